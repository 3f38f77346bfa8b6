' Builds a CASE expression as text in MemoEdit1 and hands it back to the caller through
' QueryDesigner.GlobalVariables.ExpressionText. Each Add click appends one WHEN/THEN pair, Add
' Else appends an ELSE line, and Done appends END. Each Build button opens frmBuilder modally,
' reads the result from the same shared ExpressionText, and then empties it. The operator combo
' shows or hides the second WHEN operand. The Closing handler asks for confirmation whenever the
' memo still holds text.
Partial Public Class frm_CaseBuilder
    Inherits System.Windows.Forms.Form
    Dim ThisText As String

    Public Sub New(ByRef CurrentString As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ThisText = CurrentString
    End Sub

    Private Sub sb_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Done.Click
        ' END is added directly after the last line's vbNewLine, and the finished text is appended
        ' to whatever ExpressionText already holds.
        MemoEdit1.Text = MemoEdit1.Text & "END"

        QueryDesigner.GlobalVariables.ExpressionText = QueryDesigner.GlobalVariables.ExpressionText & MemoEdit1.Text
        ' The memo is emptied before Close so that the Closing handler sees zero length and closes
        ' without asking for confirmation.
        MemoEdit1.Text = ""

        Me.Close()
    End Sub

    Private Sub frm_CaseBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The second-operand controls start hidden and stay hidden until an operator past index 0
        ' is chosen.
        txt_When2.Visible = False
        sb_Build2.Visible = False
        sb_Field2.Visible = False
        sb_Parm2.Visible = False

    End Sub

    Private Sub sb_AddExpression_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_AddExpression.Click
        ' Nothing compares as 0 for an Integer, so the CASE header is added only when the memo is
        ' empty. For example, with an empty memo, When1 "a", operator "=", When2 "1" and Then "x",
        ' the memo becomes "CASE", "WHEN a = 1", "THEN x".
        If MemoEdit1.Text.Length = Nothing Then
            MemoEdit1.Text = "CASE" & vbNewLine
        End If

        MemoEdit1.Text = MemoEdit1.Text & "WHEN " & txt_When1.Text & " " & cb_Operator.Text & " " & txt_When2.Text & vbNewLine
        MemoEdit1.Text = MemoEdit1.Text & "THEN " & txt_Then.Text & vbNewLine
    End Sub

    Private Sub sb_AddElse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_AddElse.Click
        MemoEdit1.Text = MemoEdit1.Text & "ELSE " & txt_Else.Text & vbNewLine

        txt_Else.Text = ""
    End Sub

    Private Sub sb_Build1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Build1.Click
        Dim frmX As New frmBuilder(False)

        frmX.ShowDialog()

        ' The shared text is read only after the modal builder returns. Clearing it afterwards
        ' stops the value from reaching the next Build call or the append done by Done.
        txt_When1.Text = QueryDesigner.GlobalVariables.ExpressionText
        QueryDesigner.GlobalVariables.ExpressionText = ""
    End Sub

    Private Sub sb_Build3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Build3.Click
        Dim frmX As New frmBuilder(False)

        frmX.ShowDialog()

        txt_Then.Text = QueryDesigner.GlobalVariables.ExpressionText
        QueryDesigner.GlobalVariables.ExpressionText = ""
    End Sub

    Private Sub sb_Build2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Build2.Click
        Dim frmX As New frmBuilder(False)

        frmX.ShowDialog()

        txt_When2.Text = QueryDesigner.GlobalVariables.ExpressionText
        QueryDesigner.GlobalVariables.ExpressionText = ""
    End Sub
    Private Sub sb_Build4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Build4.Click
        Dim frmX As New frmBuilder(False)

        frmX.ShowDialog()

        txt_Else.Text = QueryDesigner.GlobalVariables.ExpressionText
        QueryDesigner.GlobalVariables.ExpressionText = ""
    End Sub

    Private Sub cb_Operator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_Operator.SelectedIndexChanged
        ' Index 0 and no selection (-1) both hide the second operand and blank its text, so the
        ' WHEN line then ends with two spaces.
        If cb_Operator.SelectedIndex > 0 Then
            txt_When2.Visible = True
            sb_Build2.Visible = True
            sb_Field2.Visible = True
            sb_Parm2.Visible = True
        Else
            txt_When2.Text = ""
            txt_When2.Visible = False
            sb_Build2.Visible = False
            sb_Field2.Visible = False
            sb_Parm2.Visible = False
        End If
    End Sub

    Private Sub sb_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Clear.Click
        MemoEdit1.Text = ""
    End Sub

    Private Sub sb_Larger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Larger.Click
        MemoEdit1.Font = New System.Drawing.Font(MemoEdit1.Font.Name, MemoEdit1.Font.Size + 2, MemoEdit1.Font.Style)
    End Sub

    Private Sub sb_Smaller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Smaller.Click
        ' The step is skipped when the new size would not be positive; for example, a 2-point font
        ' stays at 2.
        If MemoEdit1.Font.Size - 2 <= 0 Then
            Exit Sub
        End If

        MemoEdit1.Font = New System.Drawing.Font(MemoEdit1.Font.Name, MemoEdit1.Font.Size - 2, MemoEdit1.Font.Style)

    End Sub

    Private Sub sb_ClearFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_ClearFields.Click
        txt_When1.Text = ""
        txt_When2.Text = ""
        txt_Then.Text = ""
        ' Setting the index to -1 raises SelectedIndexChanged, which hides and clears the
        ' second-operand controls.
        cb_Operator.SelectedIndex = -1
        cb_Operator.Text = ""
    End Sub
    Private Sub sb_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Cancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The handler runs on every close, including Cancel. Answering No keeps the form open with the
    ''' memo unchanged.
    ''' </summary>
    Private Sub frm_CaseBuilder_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If MemoEdit1.Text.Length > 0 Then
            Dim result As MsgBoxResult = MsgBox("You have data in your case statement do you really want to cancel?", MsgBoxStyle.YesNo)

            If result = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

End Class
