' Hosts query results as tabs on a form. The constructor stores one query's source, connection,
' SQL text and record count, and the Load handler turns them into the first frmQueryResultsV2 tab.
' AddTabResult adds more tabs built only from its own arguments. Both paths hand each new results
' form the container's HideExportOptions flag and put the container in the form's Tag. Failures
' during construction or load are written to the error log under the calling form's installed
' path.
Imports System.ComponentModel

Namespace ExecutiveDash

Public Class ResultsContainer
    Public frm As EXQLAction
    Private SQLTEXT As String
    Private GetRecords As Integer
    Private Querysource As EXQLAction.ConnectionType
    Private ConnectionString As String
    Private WebServiceAddress As String
    Public ThisQueriesName As String
    Public HideExportOptions As Boolean = False
    ''' <summary>
    ''' Only stores the settings here; no tab is built until the Load handler reads them.
    ''' </summary>
    Public Sub New(ByRef cfrm As EXQLAction, ByVal cQuerySource As EXQLAction.ConnectionType, ByVal cConnectionString As String, ByVal cSQLTEXT As String, ByVal cGetRecords As Integer, Optional ByVal cWebServiceAddress As String = "")

        ' This call is required by the designer.

        Try


            InitializeComponent()
            Querysource = cQuerySource
            ConnectionString = cConnectionString
            WebServiceAddress = cWebServiceAddress

            SQLTEXT = cSQLTEXT
            GetRecords = cGetRecords
            frm = cfrm
            ' The flag is set before Load runs, so the first tab and any later added tabs all
            ' inherit it.
            If cfrm.RunningFromExcel Then
                HideExportOptions = True
            End If


        Catch tex As Threading.ThreadAbortException
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Thread Abort")
            Me.TabControl1 = Nothing

        Catch ex As Exception
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Exception in New Results Container")
            Me.TabControl1 = Nothing

        End Try
    End Sub

 
    Private Sub frmTabs_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    Public Sub CloseAllTabForms()

        Try
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Uses none of the stored query fields, so each added tab can point at a different source or
    ''' SQL; qname becomes the tab form's ThisQueriesName.
    ''' </summary>
    Public Sub AddTabResult(ByRef cfrm As EXQLAction, ByVal cQuerySource As EXQLAction.ConnectionType, ByVal cConnectionString As String, ByVal cSQLTEXT As String, ByVal cGetRecords As Integer, Optional ByVal cWebServiceAddress As String = "", Optional ByVal qname As String = "")
        Dim NewFrm As New frmQueryResultsV2(cfrm, cQuerySource, cConnectionString, cSQLTEXT, cGetRecords, cWebServiceAddress)
        NewFrm.ThisQueriesName = qname
        NewFrm.HideExportOptions = HideExportOptions
        Dim MyNewTab As MdiTabControl.TabPage = TabControl1.TabPages.Add(NewFrm)
        NewFrm.Tag = Me
    End Sub

    Private Sub ResultsContainer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Replays the values captured in the constructor, including ThisQueriesName if the
            ' caller set it before showing the form.
            Dim NewFrm As New frmQueryResultsV2(frm, Querysource, ConnectionString, SQLTEXT, GetRecords, WebServiceAddress)
            NewFrm.ThisQueriesName = ThisQueriesName
            NewFrm.HideExportOptions = HideExportOptions
            Dim MyNewTab As MdiTabControl.TabPage = TabControl1.TabPages.Add(NewFrm)
            NewFrm.Tag = Me

        Catch tex As Threading.ThreadAbortException
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, " Results Container Load Thread Abort")
            Me.TabControl1 = Nothing

        Catch ex As Exception
            ' Unlike the thread abort branch, this one leaves TabControl1 in place.
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, " Results Container Load  Exception in New Results Container")

        End Try
    End Sub
End Class
End Namespace
