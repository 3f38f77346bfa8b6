Namespace JalveMex
''' <summary>
''' The log viewer's entry dialog (missing from the code): shows the level, date and message of the
''' entry at intIndex of the viewer's list, in the list's font.
''' </summary>
Public Class ErrorProperties
    Inherits System.Windows.Forms.Form
    Public objErrorsCollection As ListView.ListViewItemCollection
    Public intIndex As Integer
    Public objFont As Font

    Private Sub ErrorProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim itm As ListViewItem = objErrorsCollection(intIndex)
        Text = "Error Properties"
        Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical, .Font = objFont, _
            .Text = "Level: " & itm.Text & vbCrLf & "Date: " & itm.SubItems(1).Text & vbCrLf & vbCrLf & itm.SubItems(2).Text})
    End Sub
End Class
End Namespace
