''' <summary>
''' Picks another library (another database on SQL Server) for a table box. The choice is handed
''' back in Tag; an empty Tag means nothing was chosen.
''' </summary>
Public Class frm_LibSelect

    Private Sub frm_LibSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Tag = ""
        If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SQLServer Then
            Me.Text = "Select Database"
            For Each RowData As DataRow In GetSQLSeverCatalogs.Rows
                lb_Libraries.Items.Add(CStr(RowData.Item(0)))
            Next
        ElseIf ThisConnection.AllLibaries IsNot Nothing Then
            For Each LibName As String In ThisConnection.AllLibaries.Split(CChar(","))
                If LibName.Trim.Length > 0 Then lb_Libraries.Items.Add(LibName.Trim)
            Next
        End If
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click, lb_Libraries.DoubleClick
        If lb_Libraries.SelectedItem IsNot Nothing Then Me.Tag = CStr(lb_Libraries.SelectedItem)
        Me.Close()
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Tag = ""
        Me.Close()
    End Sub
End Class
