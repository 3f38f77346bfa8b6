Namespace JalveMex
''' <summary>
''' The input box frmSettings asks for passwords with (missing from the code): a prompt, a text box
''' that hides what is typed when IsPassword is set, OK and Cancel. Cancel returns "" as InputBox does.
''' </summary>
Public Class MyInputDialog
    Inherits System.Windows.Forms.Form

    Public Shared Function InputBox(ByVal Prompt As String, ByVal Title As String, ByVal DefaultResponse As String, ByVal IsPassword As Boolean) As String
        Using dlg As New MyInputDialog
            Dim txt As New TextBox With {.Text = DefaultResponse, .UseSystemPasswordChar = IsPassword, .Location = New Point(12, 40), .Width = 360}
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(216, 72)}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(297, 72)}
            dlg.Controls.AddRange(New Control() {New Label With {.Text = Prompt, .AutoSize = True, .Location = New Point(12, 12)}, txt, ok, cancel})
            dlg.Text = Title
            dlg.ClientSize = New Size(384, 107)
            dlg.FormBorderStyle = FormBorderStyle.FixedDialog
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.AcceptButton = ok
            dlg.CancelButton = cancel
            If dlg.ShowDialog() = DialogResult.OK Then Return txt.Text
            Return ""
        End Using
    End Function
End Class
End Namespace
