Imports System.Data.SqlClient
Imports C1.Win.C1TrueDBGrid

Namespace JalveMex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmQueryResultsV2
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Designer-generated override. It releases the form's designer components and then the base
    ''' form.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if releasing a component throws, so the
        ' form's own window and base resources are still freed.
        Try
            ' Components are released only on an explicit Dispose call. When disposing is False,
            ' the call comes from finalization, and other managed objects must not be touched
            ' then. The Nothing check covers a form whose designer registered no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs last, so the base form is torn down only after the components it owns.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' The designer registers its non-control components here. Dispose above releases everything
    ''' this container holds.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

    Public frm As EXQLAction 'the form that call this form to executes queries for it ( I call it the parent form)
    Public thisConnection As cConnection 'This is nothing more than a handle that references the connection for this form
    Public SelectedAdhoc As String
    Public ThisQueriesName As String
    Private ThisDataSet As DataSet 'We will need seperate datasets if we want to do multi select SQL statements
    Private SQLReader As SqlDataReader
    Private ExportTO As String ' Holds to variable set by the user of were they want exports to go (C:\temp) (g:\work) (g:\work\archive)
    Private SQLTEXT As String
    Private GetRecords As Integer
    ''' <summary>
    ''' The type is declared on EXQLAction, so its values are the same connection kinds the calling
    ''' form works with.
    ''' </summary>
    Private Querysource As EXQLAction.ConnectionType
    Private ConnectionString As String
    Private WebServiceAddress As String   'soap connections will return a webservice address when ready to execute the query
    Private stime As DateTime   'query start time
    Private etime As DateTime  'query end time
    Private qtime As Single  'current execution time 'only used for ACCESS - ( the very first time a query is sent to access the IO for that mdb is greater the the second and all other times )

End Class

End Namespace
