' An about form whose load handler puts the version in the title bar, with a close button and an
' update routine that warns the user to close Excel, then opens a maximized browser on an updates
' page.
Imports System.Windows.Forms
Imports System.Diagnostics
Public Class frm_About

#Region "Dim Variables"
#End Region
    Private Sub btn_CheckforUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("Before installing any updates ensure you have closed Excel and the Query Designer", MsgBoxStyle.Information, "Updates")
        Dim objStartInfo As New ProcessStartInfo("IExplore.exe")
        objStartInfo.WindowStyle = ProcessWindowStyle.Maximized
        objStartInfo.Arguments = "http://updates.example/productupdates.aspx?id=7"
        System.Diagnostics.Process.Start(objStartInfo)
    End Sub

    Private Sub frm_About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Major 2, Minor 1 and Build 5 give the title 'Query Designer V2R1M5'.
        Me.Text = "Query Designer V" & GlobalVariables.version.Major & "R" & GlobalVariables.version.Minor & "M" & GlobalVariables.version.Build
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Me.Close()
    End Sub
End Class
