''' <summary>
''' Lets the user choose how a field is summarized and reports the choice through MakesummaryField,
''' MakeSummaryFieldType and CancelFunction. Load checks the option matching the current type and
''' sets CancelFunction True, so closing the window by any route but Done or Remove Summary counts
''' as cancelling. Done sets MakesummaryField True with the checked type. Remove Summary sets it
''' False. Both clear CancelFunction.
''' </summary>
Public Class frmSummaryType

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        MakesummaryField = False

    End Sub



    Private Sub btn_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Done.Click
        MakesummaryField = True

        ' If no option is checked, MakeSummaryFieldType keeps the value it had when the form
        ' opened.
        If rb_Avg.Checked = True Then
            MakeSummaryFieldType = QDQuery.SummaryType.Avg
        End If
        If rb_Count.Checked = True Then
            MakeSummaryFieldType = QDQuery.SummaryType.Count
        End If
        If rb_Max.Checked = True Then
            MakeSummaryFieldType = QDQuery.SummaryType.Max
        End If

        If rb_Min.Checked = True Then
            MakeSummaryFieldType = QDQuery.SummaryType.Min
        End If
        If rb_Sum.Checked = True Then
            MakeSummaryFieldType = QDQuery.SummaryType.Sum
        End If
        If rb_Embedded.Checked = True Then
            MakeSummaryFieldType = QDQuery.SummaryType.Embedded
        End If

        CancelFunction = False

        Me.Close()
    End Sub

    Private Sub btn_RemoveSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_RemoveSummary.Click
        ' MakeSummaryFieldType is left unchanged here.
        MakesummaryField = False
        CancelFunction = False
        Me.Close()
    End Sub

    Private Sub frmSummaryType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case MakeSummaryFieldType
            Case QDQuery.SummaryType.Avg
                rb_Avg.Checked = True
            Case QDQuery.SummaryType.Count
                rb_Count.Checked = True
            Case QDQuery.SummaryType.Max
                rb_Max.Checked = True
            Case QDQuery.SummaryType.Min
                rb_Min.Checked = True
            Case QDQuery.SummaryType.Sum
                rb_Sum.Checked = True
            Case QDQuery.SummaryType.Embedded
                rb_Embedded.Checked = True
        End Select

        CancelFunction = True
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        CancelFunction = True
        Me.Close()
    End Sub
End Class
