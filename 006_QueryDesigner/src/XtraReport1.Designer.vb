Imports Microsoft.VisualBasic
Imports System
Imports DevExpress.XtraReports.UI

Public Class XtraReport1
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Component Designer.
    Dim components As System.ComponentModel.IContainer

    'Usage of this constructor adds report to Container.
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        Me.DataSource = ReportDS

        'This line is required for report Container support. 
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        Me.DataSource = ReportDS

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Report overrides dispose method for clearing resources.
    Overrides Protected Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            If (Not (components) Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand

    Private WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Private WithEvents PageFooter As DevExpress.XtraReports.UI.PageFooterBand

    'Required by the Component Designer.
    'Can be modified using the Component Designer.
    'Do not modify using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        ' 
        ' Detail
        ' 
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()

        ' 
        ' PageHeader
        ' 
        Me.PageHeader = New DevExpress.XtraReports.UI.PageHeaderBand()
        Me.PageHeader.Height = 30

        ' 
        ' PageFooter
        ' 
        Me.PageFooter = New DevExpress.XtraReports.UI.PageFooterBand()
        Me.PageFooter.Height = 30

        ' 
        ' XtraReport1
        ' 
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.PageHeader, Me.PageFooter})
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

End Class
