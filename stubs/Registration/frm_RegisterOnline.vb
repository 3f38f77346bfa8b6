' Stand-in for the online registration screen (frm_RegisterOnline), a sign-in service that can't be
' had here. It says so and closes; it never registers and changes no setting.
Public Class frm_RegisterOnline
    Inherits Form

    Public Sub New()
        Dim lbl As New Label With {.Text = "Online registration is not available.", .AutoSize = True, .Location = New Point(12, 15)}
        Dim btn As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel, .Location = New Point(197, 45)}
        Text = "Register Online"
        ClientSize = New Size(284, 80)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        CancelButton = btn
        Controls.AddRange(New Control() {lbl, btn})
    End Sub
End Class
