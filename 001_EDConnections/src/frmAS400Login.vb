' A login dialog that copies the host, user ID and password from the shared testconnection object
' into its text boxes on load. It fills the library list from that object's comma-separated
' AllLibaries. Pressing login writes all four values back into testconnection, sets ValidLogin to
' True and closes. Cancel closes without touching testconnection or ValidLogin. Both buttons
' change colour while the mouse is over them.
Imports JalveMex
Imports System.Windows.Forms

Public Class frmAS400Login

    Private Sub AS400Login_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Tab order runs host name, library, user ID, then password.
        txt_HostName.TabIndex = 0
        cbo_DatabaseLibName.TabIndex = 1
        txt_UserID.TabIndex = 2
        txt_Password.TabIndex = 3
        LoadLibBox()
        txt_HostName.Text = testconnection.ServerName
        txt_UserID.Text = testconnection.UserName
        txt_Password.Text = testconnection.Password
    End Sub

    Private Sub LoadLibBox()

        cbo_DatabaseLibName.Enabled = True
        cbo_DatabaseLibName.Items.Clear()
        Dim temp As String = testconnection.AllLibaries
        Dim tempArray As System.Array, counter As Integer
        ' Each comma-separated part is trimmed on both sides, so "A, B ,C" gives the items A, B
        ' and C.
        tempArray = temp.Split(",")
        For counter = 0 To tempArray.GetUpperBound(0)
            cbo_DatabaseLibName.Items.Add(RTrim(LTrim(CStr(tempArray(counter)))))

        Next counter
        ' Splitting an empty list still gives one blank entry, so index 0 always exists. The saved
        ' LibaryName is reselected when it is in the list; otherwise the first library is shown.
        cbo_DatabaseLibName.SelectedIndex = Math.Max(0, cbo_DatabaseLibName.Items.IndexOf(Trim(testconnection.LibaryName)))
    End Sub

    Private Sub btnLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogin.Click

        Dim objConnect As New cDataConnections.cDataConnection
        Me.Cursor = Cursors.WaitCursor

        ' The combo's current Text is what gets saved as LibaryName.
        testconnection.LibaryName = cbo_DatabaseLibName.Text
        testconnection.ServerName = txt_HostName.Text
        testconnection.UserName = txt_UserID.Text
        testconnection.Password = txt_Password.Text
        ' ValidLogin is only set on this path.
        ValidLogin = True

        Me.Close()
    End Sub

    Private Sub btnLogin_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogin.MouseEnter
        MouseEnter(btnLogin)
    End Sub

    Private Sub btnLogin_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles btnLogin.MouseLeave
        MouseLeave(btnLogin)
    End Sub


    Private Sub btn_stdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_stdCancel.Click
        Me.Close()
    End Sub

    Private Sub btn_stdCancel_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles btn_stdCancel.MouseEnter
        MouseEnter(btn_stdCancel)
    End Sub

    Private Sub btn_stdCancel_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles btn_stdCancel.MouseLeave
        MouseLeave(btn_stdCancel)
    End Sub

    Private Sub MouseEnter(ByVal button As DevExpress.XtraEditors.SimpleButton)
        ' Both gradient ends get the same colour, so the hovered button shows one flat fill.
        button.Appearance.BackColor = System.Drawing.Color.FromArgb(200, 223, 142)
        button.Appearance.BackColor2 = System.Drawing.Color.FromArgb(200, 223, 142)
    End Sub

    Private Sub MouseLeave(ByVal button As DevExpress.XtraEditors.SimpleButton)
        ' New Color equals Color.Empty, which clears both hover colours set in MouseEnter.
        button.Appearance.BackColor = New System.Drawing.Color
        button.Appearance.BackColor2 = New System.Drawing.Color
    End Sub

End Class
