' Form whose continue button closes it; the button's click is its only handled event.
Namespace JalveMex
Public Class frmErrorSQL

    Private Sub btn_Continue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Continue.Click
        Me.Close()

    End Sub

End Class
End Namespace
