Namespace JalveMex
Public Class frm_SegmentLists
    Public ExqlINI As New cExqlINIFile

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Settings are read each time the form loads, not when it is constructed.
    ''' </summary>
    Private Sub frm_SegmentLists_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ExqlINI.LoadINI()
    End Sub
End Class
End Namespace
