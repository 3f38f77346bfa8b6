' Stand-in for DevExpress XtraReports (XtraReport with bands) and XtraReports.UserDesigner (the designer form),
' written from the product's calls. A report designer is a whole program: these only let the code run.
Imports System.ComponentModel

Namespace DevExpress.XtraReports.UI

    Public Class Band
        Inherits Component
        Public Property Height As Integer
    End Class

    Public Class DetailBand
        Inherits Band
    End Class

    Public Class PageHeaderBand
        Inherits Band
    End Class

    Public Class PageFooterBand
        Inherits Band
    End Class

    Public Class XtraReport
        Inherits Component
        Implements ISupportInitialize
        Public Property DataSource As Object
        Public ReadOnly Property Bands As New List(Of Band)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraReports.UserDesigner

    ' The report designer window: an empty form that keeps the report file name.
    Public Class XRDesignFormEx
        Inherits Form
        Public Property FileName As String
    End Class

End Namespace
