Public Class MyDesignForm
    Public myds As DataSet

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The shared query title and report file name must be set before this form loads.
    ''' </summary>
    Private Sub MyDesignForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Name = ThisQuery.QueryTitle
        Me.FileName = gReportFileName
    End Sub
End Class
