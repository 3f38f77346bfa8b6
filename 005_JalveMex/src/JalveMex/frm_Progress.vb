Namespace JalveMex
Public Class frm_Progress
    Dim Parentf As frmQueryResults

    ''' <summary>
    ''' frmQ must not be Nothing, or clicking Abort throws.
    ''' </summary>
    Public Sub New(ByRef frmQ As frmQueryResults)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Parentf = frmQ
    End Sub

    Private Sub frm_Progress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub sb_Abort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Abort.Click
        ' Only sets a flag on the results form; nothing here stops the query itself.
        Parentf.abortQuery = True
    End Sub
End Class
End Namespace
