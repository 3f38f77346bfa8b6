' Inserts ExpText into txt_Expression at the caret, then refocuses the box and leaves the caret
' just after the inserted text.
Partial Public Class frmBuilder
    Inherits System.Windows.Forms.Form

#Region "WinFormDesigner"
    Private Sub SetTextboxFocus()
        ' Saved first because assigning Text resets the caret; with the caret at 4 and a
        ' three-character ExpText, it ends at 7.
        Dim selectionstart As Integer = txt_Expression.SelectionStart
        txt_Expression.Text = txt_Expression.Text.Insert(txt_Expression.SelectionStart, ExpText)
        txt_Expression.Focus()
        txt_Expression.SelectionStart = selectionstart + Len(ExpText)
    End Sub
#End Region

End Class
