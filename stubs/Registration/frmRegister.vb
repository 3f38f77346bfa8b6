' Stand-in for ED_Register.frmRegister, the product's registration screen (a sign-in service that
' can't be had here). It says so and closes with Cancel; it never registers and changes no setting.
Namespace ED_Register
    Public Class frmRegister
        Inherits Form

        ' Read by the welcome window after an OK; stays False as nothing is ever registered here.
        Public blnSkipRegistration As Boolean = False

        Public Sub New()
            Dim lbl As New Label With {.Text = "Registration is not available.", .AutoSize = True, .Location = New Point(12, 15)}
            Dim btn As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel, .Location = New Point(197, 45)}
            Text = "Register"
            ClientSize = New Size(284, 80)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            CancelButton = btn
            Controls.AddRange(New Control() {lbl, btn})
        End Sub
    End Class
End Namespace
