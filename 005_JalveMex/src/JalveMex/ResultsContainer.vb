' Shows query results in a window that holds one tab per result set. The constructor stores one
' query's source, connection string, SQL text, record count and web service address. On Load, the
' first frmQueryResultsV2 tab is built from those stored values. AddTabResult adds more result
' tabs to the same tab control. Each tab gets a Tag pointing back to this container and inherits
' its HideExportOptions flag.
Imports System
Imports System.Diagnostics
Imports System.Windows.Forms
Imports MdiTabControl

Namespace JalveMex
Public Class ResultsContainer
    Inherits System.Windows.Forms.Form
    Public frm As EXQLAction
    ''' <summary>
    ''' These fields only carry the first query's settings from the constructor to the Load handler.
    ''' </summary>
    Dim SQLTEXT As String
    Dim GetRecords As Integer
    Dim Querysource As EXQLAction.ConnectionType
    Dim ConnectionString As String
    Dim WebServiceAddress As String
    Public ThisQueriesName As String
    Public HideExportOptions As Boolean = False

    Public Sub New(ByRef cfrm As EXQLAction, _
                    ByVal cQuerySource As EXQLAction.ConnectionType, _
                    ByVal cConnectionString As String, ByVal cSQLTEXT As String, _
                    ByVal cGetRecords As Integer, _
                    Optional ByVal cWebServiceAddress As String = "")

        Try
            InitializeComponent()

            Querysource = cQuerySource
            ConnectionString = cConnectionString
            WebServiceAddress = cWebServiceAddress
            SQLTEXT = cSQLTEXT
            GetRecords = cGetRecords
            frm = cfrm
            ' When the caller runs from Excel, export options are hidden. The flag is copied onto
            ' every results tab created afterward.
            If cfrm.RunningFromExcel = True Then
                HideExportOptions = True
            End If

        Catch ex As Threading.ThreadAbortException
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Thread Abort", Diagnostics.TraceEventType.Information)
            ' With TabControl1 cleared, the Load handler's later TabPages.Add fails and is caught
            ' by its general handler.
            Me.TabControl1 = Nothing

        Catch exp As Exception
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Exception in New Results Container", Diagnostics.TraceEventType.Information)
            Me.TabControl1 = Nothing
        End Try
    End Sub


    Private Sub frmTabs_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    Public Sub CloseAllTabForms()
        Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds another query's results as a new tab. Unlike Load, there is no Try block here, so a
    ''' failure building the tab reaches the caller.
    ''' </summary>
    Public Sub AddTabResult(ByRef cfrm As EXQLAction, _
                    ByVal cQuerySource As EXQLAction.ConnectionType, _
                    ByVal cConnectionString As String, ByVal cSQLTEXT As String, _
                    ByVal cGetRecords As Integer, _
                    Optional ByVal cWebServiceAddress As String = "", Optional ByVal qname As String = "")

        Dim NewFrm As New frmQueryResultsV2(cfrm, cQuerySource, cConnectionString, cSQLTEXT, cGetRecords, cWebServiceAddress)
        NewFrm.ThisQueriesName = qname
        NewFrm.HideExportOptions = Me.HideExportOptions
        Dim newtp As MdiTabControl.TabPage = TabControl1.TabPages.Add(NewFrm)

        NewFrm.Tag = Me

    End Sub

    Private Sub ResultsContainer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' This builds the first tab from the values saved in the constructor, with the query
            ' name taken from ThisQueriesName.
            Dim NewFrm As New frmQueryResultsV2(frm, Querysource, ConnectionString, SQLTEXT, GetRecords, WebServiceAddress)
            NewFrm.ThisQueriesName = Me.ThisQueriesName
            NewFrm.HideExportOptions = Me.HideExportOptions

            Dim newtp As MdiTabControl.TabPage = Me.TabControl1.TabPages.Add(NewFrm)

            NewFrm.Tag = Me

        Catch ex As Threading.ThreadAbortException
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, " Results Container Load Thread Abort", Diagnostics.TraceEventType.Information)
            Me.TabControl1 = Nothing


        Catch exp As Exception
            ' This handler only logs the exception text and leaves TabControl1 in place, unlike
            ' the thread-abort handler above.
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, " Results Container Load  Exception in New Results Container: " & exp.ToString(), Diagnostics.TraceEventType.Information)

        End Try

    End Sub

End Class
End Namespace
