' Runs one SQL statement against the kind of connection it was given and loads the rows into a
' DataTable. It then shows them in a C1 TrueDBGrid with row colours, footers, group aggregates,
' saved layouts, copy, export and ad hoc drill-down. The constructor only stores the query source,
' connection string, SQL text and row cap, and all query work happens in the Load handler. Load
' picks a branch by connection type and may rewrite the SQL with a dialect-specific row cap. For
' the ADO.NET branches it first counts the rows so that a progress form, fed by
' DataTable_RowChanging, can show how far the fill has got. Later handlers read values from the
' grid rather than the table, and the owning EXQLAction in frm supplies settings, open connections
' and drill-down definitions, so it must be set before the form loads.
Option Strict Off
Option Explicit On
Imports DevExpress.Utils
Imports ADODB
Imports System
Imports System.ComponentModel
Imports System.Data
Imports C1.Win.C1TrueDBGrid
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Windows.Forms
Imports System.Threading

Namespace JalveMex
''' <summary>
''' One results window per query run; every branch of the Load handler fills thisDT or replaces it,
''' and all the menu handlers work on DataGrid1 once it is bound.
''' </summary>
Public Class frmQueryResults

    ''' <summary>
    ''' Owning action object, set by the constructor. Its ExqlINI settings, ThisConnection
    ''' connections, CurrentDetailQueryName and TheseAdhocs drill-down definitions are read
    ''' throughout, so it must not be Nothing when Load runs.
    ''' </summary>
    Public frm As EXQLAction


    Dim ThisDataSet As DataSet
    ''' <summary>
    ''' Table bound to DataGrid1. The SQL Server, Oracle and AS400 branches fill it directly, while
    ''' both iSeries branches fill a local table and then point this field at that table.
    ''' </summary>
    Dim thisDT As New DataTable
    Dim SQLReader As SqlDataReader
    Public thisConnection As frmQueryResults.cConnection
    ''' <summary>
    ''' Set by mnu_CSV_Click when the user agrees to split a large selection. SaveFileDialog1_FileOk
    ''' reads it to start a new file after 64000 rows.
    ''' </summary>
    Private multifile As Boolean = False
    ''' <summary>
    ''' Set to "PDF", "XLS" or "RTF" by the export menu handlers. SaveFileDialog1_FileOk uses it to
    ''' choose the grid's built-in exporter, and any other value leads to the delimited text writer.
    ''' </summary>
    Private ExportTO As String
    ''' <summary>
    ''' Name of the drill-down to run. ExecuteAdHocMenuSelection turns it into an index with
    ''' NameToIndex and does nothing when no index is found.
    ''' </summary>
    Public SelectedAdhoc As String
    ''' <summary>
    ''' Used as the prefix of the window title when the fetch time is shown.
    ''' </summary>
    Public ThisQueriesName As String
    ''' <summary>
    ''' Statement to run. The Load branches rewrite it in place to add row caps, so afterwards it
    ''' holds the text actually sent, which is what the error log and the debug clipboard copy
    ''' receive.
    ''' </summary>
    Private SQLTEXT As String
    ''' <summary>
    ''' Row cap from the caller. A value above zero makes Load add a cap clause; zero or less
    ''' fetches everything, and the ADO.NET branches then count rows first for the progress bar.
    ''' </summary>
    Private GetRecords As Integer
    ''' <summary>
    ''' Decides which Case of the Select in the Load handler runs.
    ''' </summary>
    Private Querysource As EXQLAction.ConnectionType
    ''' <summary>
    ''' Read only by the SQL Server branch, which builds its own SqlConnection from it. The other
    ''' branches use the connections already held by frm.ThisConnection.
    ''' </summary>
    Private ConnectionString As String
    Private WebServiceAddress As String
    ''' <summary>
    ''' Start and end of the fetch, and the elapsed seconds shown in the title; qtime is a Single,
    ''' so fractions of a second survive.
    ''' </summary>
    Private stime As Date
    Private etime As Date
    Private qtime As Single
    ''' <summary>
    ''' Progress form created with this window as its owner. It is shown in Load only when the
    ''' ProgressBar setting is on, and its pb position counts fetched rows.
    ''' </summary>
    Private pbform As New frm_Progress(Me)
    ''' <summary>
    ''' Read by DataTable_RowChanging on every fetched row while the progress handler is attached.
    ''' Setting it True ends the current fill at the next row.
    ''' </summary>
    Public abortQuery As Boolean = False

    ''' <summary>
    ''' Only stores its arguments. No connection is opened and no SQL runs until the Load event, so
    ''' the caller can still set ThisQueriesName and SelectedAdhoc after construction and before
    ''' showing the form.
    ''' </summary>
    Public Sub New(ByRef cfrm As EXQLAction, ByVal cQuerySource As EXQLAction.ConnectionType, ByVal cConnectionString As String, ByVal cSQLTEXT As String, ByVal cGetRecords As Integer, Optional ByVal cWebServiceAddress As String = "")
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Querysource = cQuerySource
        ConnectionString = cConnectionString
        WebServiceAddress = cWebServiceAddress
        SQLTEXT = cSQLTEXT
        GetRecords = cGetRecords
        ' cfrm is taken ByRef, but only the reference is kept here; the settings and connections
        ' are read through frm later.
        frm = cfrm

    End Sub

    ''' <summary>
    ''' Attached to a table's RowChanging event only for the duration of a Fill in the SQL Server,
    ''' iSeries and Oracle branches, so it runs once per incoming row. It advances the progress bar
    ''' and raises an exception when abortQuery is set. That exception leaves Fill and lands in the
    ''' branch's Catch, which recognises its message and ends the load without an error box.
    ''' </summary>
    Public Sub DataTable_RowChanging(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)

        ' The label, refreshes and DoEvents run only when the position is a multiple of 100. For
        ' example, positions 0, 100 and 200 redraw, while positions 1 to 99 only increment, which
        ' keeps redraw cost low on large fetches.
        If pbform.pb.Position Mod 100 = 0 Then
            pbform.Label1.Text = "Retrieving Record " & pbform.pb.Position & " of "
            pbform.pb.Refresh()
            pbform.Label1.Refresh()
            ' Fill runs on the UI thread, so pumping messages here is what lets the progress form
            ' repaint and react to clicks that can set abortQuery during the fetch.
            Application.DoEvents()
        End If
        ' Incremented after the check, so the label shows the count of rows reached before the
        ' current one.
        pbform.pb.Position += 1

        If abortQuery Then
            ' The catch clauses in Load compare the exception text with this exact string;
            ' changing the text here would turn an abort into an "error in the SQL" message box.
            Throw New ApplicationException("Results Aborted")
        End If
    End Sub
    ''' <summary>
    ''' Builds a count query by cutting the statement at its first FROM and prefixing SELECT
    ''' COUNT(*). The result sizes the progress bar and is never used as the real result count. For
    ''' example, "select a, b from T where x=1" becomes "SELECT COUNT(*)  from T where x=1". It
    ''' returns -1 when no FROM is found and 0 after showing an ODBC error.
    ''' </summary>
    Private Function Get_ISeriesNET_RowCount(ByRef CN As Odbc.OdbcConnection, ByVal SQLText As String) As Integer
        Try
            Dim cmd As New System.Data.Odbc.OdbcCommand
            Dim da As Data.Odbc.OdbcDataAdapter
            Dim DTPageCount As New DataTable
            Dim CalcSQL As String = SQLText
            Dim irow As DataRow, RCount As Integer
            Dim IX As Integer = CalcSQL.ToUpper.IndexOf(" FROM ")
            ' Second search for a FROM not preceded by a space, such as one that starts the text
            ' or follows a line break.
            If IX = -1 Then IX = CalcSQL.ToUpper.IndexOf("FROM ")
            If IX = -1 Then Return -1
            ' Dropping everything before FROM removes the select list, so the count works whatever
            ' columns the original query names.
            CalcSQL = CalcSQL.Substring(IX)
            CalcSQL = "SELECT COUNT(*) " & CalcSQL
            With cmd
                .Connection = CN
                .CommandText = CalcSQL
                .CommandTimeout = frm.ExqlINI.QueryTimeOut
                ' Opens the shared connection if needed and leaves it open, so the main query that
                ' follows on the same connection finds it ready.
                If CN.State = ConnectionState.Closed Then CN.Open()
            End With
            da = New Data.Odbc.OdbcDataAdapter(cmd)
            da.Fill(DTPageCount)
            RCount = 0
            ' A grouped statement returns one count per group. In that case the number of returned
            ' rows equals the number of rows the original query yields; for example, three groups
            ' give three count rows and a result of 3.
            If DTPageCount.Rows.Count > 1 Then
                RCount = DTPageCount.Rows.Count
            Else
                ' With a single row, its first column holds the count. With no rows, RCount stays
                ' 0.
                For Each irow In DTPageCount.Rows
                    RCount = irow(0)
                Next
            End If
            irow = Nothing
            da = Nothing
            Return RCount

        Catch ex As Data.Odbc.OdbcException
            ' The failure is shown to the user, and 0 becomes the progress maximum, so the main
            ' query still runs.
            MsgBox(ex.Message)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same derivation as Get_ISeriesNET_RowCount. It is called by the iSeriesODBC branch with that
    ''' branch's shared ODBC connection.
    ''' </summary>
    Private Function Get_ISeriesODBC_RowCount(ByRef CN As Odbc.OdbcConnection, ByVal SQLText As String) As Integer
        Try
            Dim cmd As New System.Data.Odbc.OdbcCommand
            Dim da As Data.Odbc.OdbcDataAdapter
            Dim DTPageCount As New DataTable
            Dim CalcSQL As String = SQLText
            Dim irow As DataRow, RCount As Integer
            Dim IX As Integer = CalcSQL.ToUpper.IndexOf(" FROM ")
            If IX = -1 Then IX = CalcSQL.ToUpper.IndexOf("FROM ")
            If IX = -1 Then Return -1
            CalcSQL = CalcSQL.Substring(IX)
            CalcSQL = "SELECT COUNT(*) " & CalcSQL
            With cmd
                .Connection = CN
                .CommandText = CalcSQL
                .CommandTimeout = frm.ExqlINI.QueryTimeOut
                If CN.State = ConnectionState.Closed Then CN.Open()
            End With
            da = New Data.Odbc.OdbcDataAdapter(cmd)
            da.Fill(DTPageCount)
            RCount = 0
            If DTPageCount.Rows.Count > 1 Then
                RCount = DTPageCount.Rows.Count
            Else
                For Each irow In DTPageCount.Rows
                    RCount = irow(0)
                Next
            End If
            irow = Nothing
            da = Nothing
            Return RCount

        Catch ex As Data.Odbc.OdbcException
            MsgBox(ex.Message)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same count derivation for SQL Server. The connection passed in is the branch's own
    ''' SqlConnection, and opening it here means it is already open when the main command runs.
    ''' </summary>
    Private Function GetSQLServerRowCount(ByRef CN As SqlConnection, ByVal SQLText As String) As Integer
        Try
            Dim cmd As New System.Data.SqlClient.SqlCommand
            Dim da As SqlDataAdapter
            Dim DTPageCount As New DataTable
            Dim CalcSQL As String = SQLText
            Dim irow As DataRow, RCount As Integer
            Dim IX As Integer = CalcSQL.ToUpper.IndexOf(" FROM ")
            If IX = -1 Then IX = CalcSQL.ToUpper.IndexOf("FROM ")
            If IX = -1 Then Return -1
            CalcSQL = CalcSQL.Substring(IX)
            CalcSQL = "SELECT COUNT(*) " & CalcSQL
            With cmd
                .Connection = CN
                .CommandText = CalcSQL
                .CommandTimeout = frm.ExqlINI.QueryTimeOut
                If CN.State = ConnectionState.Closed Then CN.Open()
            End With
            da = New SqlDataAdapter(cmd)
            da.Fill(DTPageCount)
            RCount = 0
            If DTPageCount.Rows.Count > 1 Then
                RCount = DTPageCount.Rows.Count
            Else
                For Each irow In DTPageCount.Rows
                    RCount = irow(0)
                Next
            End If
            irow = Nothing
            da = Nothing
            Return RCount

        Catch ex As SqlException
            MsgBox(ex.Message)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same count derivation against the Oracle connection. Unlike the other count functions, it
    ''' sets no CommandTimeout, so the provider default applies.
    ''' </summary>
    Private Function Get_Oracle_RowCount(ByRef CN As OracleConnection, ByVal SQLText As String) As Integer
        Try
            Dim cmd As New System.Data.OracleClient.OracleCommand
            Dim da As OracleDataAdapter
            Dim DTPageCount As New DataTable
            Dim CalcSQL As String = SQLText
            Dim irow As DataRow, RCount As Integer
            Dim IX As Integer = CalcSQL.ToUpper.IndexOf(" FROM ")
            If IX = -1 Then IX = CalcSQL.ToUpper.IndexOf("FROM ")
            If IX = -1 Then Return -1
            CalcSQL = CalcSQL.Substring(IX)
            CalcSQL = "SELECT COUNT(*) " & CalcSQL
            With cmd
                .Connection = CN
                .CommandText = CalcSQL

                If CN.State = ConnectionState.Closed Then CN.Open()
            End With
            da = New OracleDataAdapter(cmd)
            da.Fill(DTPageCount)
            RCount = 0
            If DTPageCount.Rows.Count > 1 Then
                RCount = DTPageCount.Rows.Count
            Else
                For Each irow In DTPageCount.Rows
                    RCount = irow(0)
                Next
            End If
            irow = Nothing
            da = Nothing
            Return RCount

        Catch ex As Data.Odbc.OdbcException
            MsgBox(ex.Message)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Runs the query when the form first loads. Each connection type has its own Try, so a failure
    ''' in one branch shows or logs its error and still falls through to the final label, cursor
    ''' reset, layout load and progress-form hide. Only a ThreadAbortException is handled by the
    ''' outer Try.
    ''' </summary>
    Private Sub frmQueryResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Odd and even row background colours come from red, green and blue components stored in
        ' the settings.
        DataGrid1.OddRowStyle.BackColor = Color.FromArgb(frm.ExqlINI.OR_R, frm.ExqlINI.OR_G, frm.ExqlINI.OR_B)
        DataGrid1.EvenRowStyle.BackColor = Color.FromArgb(frm.ExqlINI.ER_R, frm.ExqlINI.ER_G, frm.ExqlINI.ER_B)
        If frm.ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Load of QueryResults form", TraceEventType.Information)
        Try
            ' Locals shared by the branches: conn serves only the SQL Server branch, AdoRecordSet
            ' and AdoConnection only the AS400 branch, and dtCN is disposed in the iSeries and
            ' Oracle branches.
            Dim conn As New SqlConnection
            Dim AdoConnection As New ADODB.Connection
            Dim dtCN As New System.Data.Odbc.OdbcConnection
            Dim AdoRecordSet As New Recordset
            Dim ResultCount As Integer


            ' The wait cursor is reset by each successful branch and again after the Select, so a
            ' failing branch does not leave it showing.
            Me.Cursor = Cursors.WaitCursor
            ResultCount = 0
            lbl_NumRecords.Text = "0 records Returned"
            ' The progress form appears before any count or fetch, so it is visible while the
            ' count query runs.
            If frm.ExqlINI.ProgressBar Then
                pbform.Show()
                pbform.pb.Position += 1
            End If
            Select Case Querysource
                Case EXQLAction.ConnectionType.Access
                    Try
                        Dim AccessRecordset As New ADODB.Recordset
                        Dim A As New ADODB.RecordsetAdapter
                        If GetRecords > 0 Then
                            ' Replace changes every exact, upper-case "SELECT", so subqueries
                            ' receive the TOP clause too, while lower-case "select" is left as is.
                            ' With GetRecords 50, "SELECT a FROM t" becomes "SELECT TOP 50  a FROM
                            ' t".
                            SQLTEXT = SQLTEXT.Replace("SELECT", "SELECT TOP " & GetRecords & " ")
                        End If
                        ' Forward-only, read-only recordset. The last argument, adCmdText, makes
                        ' the string be sent as SQL text.
                        AccessRecordset.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                        A.Fill(thisDT, AccessRecordset)
                        ' The recordset is closed only after its rows have been copied into
                        ' thisDT, which then becomes the grid source. This branch attaches no
                        ' progress handler, so abortQuery has no effect here.
                        AccessRecordset.Close()
                        DataGrid1.DataSource = thisDT
                        ResultCount = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & ResultCount & " Record(s)"
                        A = Nothing
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        ' A thread abort is recognised by its message text and ends this branch
                        ' silently; any other error is shown and logged with the SQL.
                        If ex.Message = "Thread was being aborted." Then
                            Exit Try
                        Else
                            MsgBox("Error executing SQL against MS Access " & ex.Message)
                            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
                        End If
                    End Try
                ' Uses the shared ADO connection of frm.ThisConnection. The connection's syntax
                ' type, not the connection type, decides how the row cap is written.
                Case EXQLAction.ConnectionType.SystemDSN

                    Try
                        Dim adoCommand2 As New ADODB.Connection
                        Dim DsnRecordset As New Recordset
                        Dim adapter2 As New ADODB.RecordsetAdapter
                        If frm.ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "SystemDSN query setup", TraceEventType.Information)
                        If GetRecords > 0 Then
                            ' The cap is written either as TOP after SELECT, as an appended FETCH
                            ' FIRST or LIMIT clause, or by wrapping the statement in an outer
                            ' query, depending on the syntax type. A syntax type not listed leaves
                            ' the text uncapped.
                            Select Case frm.ThisConnection.ConnSyntax
                                Case EXQLAction.cSyntaxType.DB2
                                    SQLTEXT = SQLTEXT.Replace("SELECT", "SELECT TOP " & GetRecords & " ")
                                Case EXQLAction.cSyntaxType.Access
                                    SQLTEXT = SQLTEXT.Replace("SELECT", "SELECT TOP " & GetRecords & " ")
                                Case EXQLAction.cSyntaxType.Oracle
                                    SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                                Case EXQLAction.cSyntaxType.SQLServer
                                    SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
                                Case EXQLAction.cSyntaxType.DB2
                                    SQLTEXT = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                                Case EXQLAction.cSyntaxType.MySQL
                                    SQLTEXT = SQLTEXT & " LIMIT " & GetRecords
                            End Select
                        End If
                        If frm.ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DSN SQL Text set: " & SQLTEXT, TraceEventType.Information)
                        ' BeginLoadData turns off notifications, index maintenance and constraints
                        ' while the recordset rows are copied in.
                        thisDT.BeginLoadData()
                        stime = Now
                        DsnRecordset.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                        adapter2.Fill(thisDT, DsnRecordset)
                        If frm.ExqlINI.Debug = True And (thisDT Is Nothing) = False Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DSN Table filled: " & thisDT.Rows.Count, TraceEventType.Information)
                        DsnRecordset.Close()
                        etime = Now()
                        qtime = DateDiff(DateInterval.Second, etime, stime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        Me.Text = ThisQueriesName & "   Results retrieved in " & qtime & " Seconds"
                        Application.DoEvents()
                        DataGrid1.Datasource = thisdt
                        ResultCount = thisdt.rows.count
                        lbl_NumRecords.Text = "Query Retrieved " & ResultCount & " Record(s)"
                        adapter2 = Nothing
                        Me.Cursor = Cursors.Default
                    Catch eX As System.Data.OleDb.OleDbException
                        GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Error executing DSN Query OleDb.OleDbException: " & eX.Message & vbCrLf, TraceEventType.Information)
                    Catch ex As Exception
                        If ex.Message = "Thread was being aborted." Then
                            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Thread aborted" & ex.Message, TraceEventType.Information)
                        Else
                            MsgBox("Error executing SQL against DSN " & ex.Message)
                            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
                        End If
                        MsgBox("Error executing SQL against DSN " & ex.Message)
                    End Try
                ' Uses its own SqlConnection built from ConnectionString instead of a shared
                ' connection, and closes it when finished or on error.
                Case EXQLAction.ConnectionType.SQLServer
                    Try
                        If WebServiceAddress.Length > 0 Then
                        Else
                            Dim comm As New SqlCommand
                            Dim da As SqlDataAdapter
                            conn.ConnectionString = ConnectionString
                            comm.Connection = conn
                            If frm.ExqlINI.ProgressBar Then pbform.label1.Text = "Getting Record Count"
                            If GetRecords > 0 Then
                                ' SET ROWCOUNT caps the rows the following statement returns on
                                ' the server side. With GetRecords 500 the batch is "SET ROWCOUNT
                                ' 500 SELECT ...", and the progress maximum is 500, so no count
                                ' query is needed.
                                comm.CommandText = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                                If frm.ExqlINI.ProgressBar Then pbform.pb.Properties.Maximum = GetRecords
                            Else
                                ' SET ROWCOUNT 0 lifts any cap left on the session, so the full
                                ' result returns. The count query then runs on the same connection
                                ' to size the progress bar.
                                comm.CommandText = "SET ROWCOUNT 0 " & SQLTEXT
                                If frm.ExqlINI.ProgressBar Then pbform.pb.Properties.Maximum = GetSQLServerRowCount(conn, SQLTEXT)
                            End If
                            If frm.ExqlINI.ProgressBar Then
                                ' The maximum is shown as the expected total; Option Strict Off
                                ' lets the number be assigned to Text directly.
                                pbform.lb_totalrecords.Text = pbform.pb.Properties.Maximum
                                pbform.lb_totalrecords.Refresh()
                            End If
                            comm.CommandTimeout = frm.ExqlINI.QueryTimeOut
                            ' The count step may already have opened the connection; it is opened
                            ' here only when it is still closed, for example when the progress bar
                            ' is off.
                            If conn.State = ConnectionState.Closed Then conn.Open()
                            da = New SqlDataAdapter(comm)
                            If frm.ExqlINI.ProgressBar Then
                                ' The handler is attached just around the fill and removed right
                                ' after it. Later changes to thisDT, such as edits made through
                                ' the grid, then no longer move the progress bar or trigger the
                                ' abort check.
                                AddHandler thisDT.RowChanging, AddressOf DataTable_RowChanging
                            End If
                            da.Fill(thisDT)
                            If frm.ExqlINI.ProgressBar Then
                                RemoveHandler thisDT.RowChanging, AddressOf DataTable_RowChanging
                            End If
                            DataGrid1.DataSource = thisDT
                            pbform.label1.Text = "Formatting Grid "
                            pbform.label1.Refresh()
                            ResultCount = thisDT.Rows.Count
                            lbl_NumRecords.Text = "Query Retrieved " & ResultCount & " Record(s)"
                            da = Nothing
                            ' Only this branch owns its connection, so only this branch closes it;
                            ' the connections used by the other branches belong to
                            ' frm.ThisConnection and stay open.
                            conn.Close()
                            Me.Cursor = Cursors.Default
                            pbform.Hide()
                        End If
                    Catch ex As Exception
                        ' Catches the "Results Aborted" exception thrown from DataTable_RowChanging as
                        ' well as SQL errors. The connection is closed in both cases.
                        pbform.Hide()
                        ' Closes the connection on both an abort and a SQL error, since the
                        ' success path that would close it was skipped.
                        If Not conn.State = ConnectionState.Closed Then conn.Close()
                        ' An abort from DataTable_RowChanging or a thread abort ends the branch
                        ' quietly; every other error is shown with its message and logged together
                        ' with the SQL text.
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                            Exit Try
                        Else
                            MsgBox("There is an error in the SQL Statement, " & ex.Message, , "Error in SQL")
                            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
                        End If
                    End Try
                ' Fills a local table through the shared ODBC connection in frm.ThisConnection,
                ' then makes thisDT refer to that table before binding the grid.
                Case EXQLAction.ConnectionType.iSeriesNET
                    Try
                        If frm.ExqlINI.ProgressBar Then pbform.label1.Text = "Getting Record Count"
                        Dim dt As New DataTable, da As System.Data.Odbc.OdbcDataAdapter
                        Dim DtCmd As New System.Data.Odbc.OdbcCommand
                        If GetRecords > 0 Then

                            ' The cap is appended at the very end of the statement. With
                            ' GetRecords 100, "... ORDER BY x" becomes "... ORDER BY x FETCH FIRST
                            ' 100 ROWS ONLY".
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                            If frm.ExqlINI.ProgressBar Then pbform.pb.Properties.Maximum = GetRecords
                        Else
                            ' When no cap is set, the count query runs first on the same shared
                            ' connection and opens it if it is closed.
                            If frm.ExqlINI.ProgressBar Then pbform.pb.Properties.Maximum = Get_ISeriesNET_RowCount(frm.ThisConnection.iSeriesNET_CN, SQLTEXT)
                        End If
                        If frm.ExqlINI.ProgressBar Then
                            pbform.lb_totalrecords.Text = pbform.pb.Properties.Maximum
                            pbform.lb_totalrecords.Refresh()
                        End If
                        DtCmd.CommandText = SQLTEXT
                        DtCmd.Connection = frm.ThisConnection.iSeriesNET_CN
                        DtCmd.CommandTimeout = frm.ExqlINI.QueryTimeOut
                        da = New System.Data.Odbc.OdbcDataAdapter(DtCmd)
                        If frm.ExqlINI.ProgressBar Then
                            AddHandler dt.RowChanging, AddressOf DataTable_RowChanging
                        End If
                        stime = Now
                        dt.BeginLoadData()
                        ' The row handler is active during this fill, so each incoming row
                        ' advances the progress bar and an abort request stops the fill at the
                        ' next row.
                        da.Fill(dt)
                        dt.EndLoadData()
                        pbform.Hide()
                        If frm.ExqlINI.ProgressBar Then RemoveHandler dt.RowChanging, AddressOf DataTable_RowChanging
                        etime = Now()

                        ' Elapsed time is built from the minute, second and millisecond fields.
                        ' For example, a start at 12:01:05.200 gives 65.2, an end at 12:01:07.700
                        ' gives 67.7, and qtime is 2.5 seconds.
                        qtime = ((etime.Minute * 60) + etime.Second + (etime.Millisecond / 1000))
                        qtime = qtime - ((stime.Minute * 60) + stime.Second + (stime.Millisecond / 1000))
                        Me.Text = ThisQueriesName & "   Results retrieved in " & qtime & " Seconds"
                        Application.DoEvents()
                        ' From here thisDT refers to the table that was just filled, and that
                        ' table is what the grid is bound to below.
                        thisdt = dt
                        dt.Dispose()
                        da.Dispose()
                        DtCmd.Dispose()
                        dtCN.Dispose()
                        GC.Collect(GC.GetGeneration(dt))
                        dt = Nothing
                        DtCmd = Nothing
                        da = Nothing
                        dtCN = Nothing

                        DataGrid1.DataSource = thisDT

                        ResultCount = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & ResultCount & " Record(s)"
                        Application.DoEvents()
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        pbform.Hide()
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                            Exit Try
                        Else
                            ' Errors whose text contains "FETCH not expected" get a dedicated
                            ' message, because the cap added above relies on FETCH FIRST being
                            ' accepted by the server.
                            If ex.Message.IndexOf("FETCH not expected") > 0 Then
                                MsgBox("Only the green stoplight may be used with older AS400 operating systems.", MsgBoxStyle.Critical, "FETCH Not Supported")
                            Else
                                MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, , "Error in SQL")
                            End If
                        End If
                        ' An abort leaves through Exit Try before reaching this line, so only
                        ' genuine errors are logged.
                        GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
                    End Try
                ' Same flow as the iSeriesNET branch, but it counts and fetches through the
                ' iSeriesODBCN connection of frm.ThisConnection.
                Case EXQLAction.ConnectionType.iSeriesODBC
                    Try
                        If frm.ExqlINI.ProgressBar Then pbform.label1.Text = "Getting Record Count"
                        Dim dt As New DataTable, da As System.Data.Odbc.OdbcDataAdapter
                        Dim DtCmd As New System.Data.Odbc.OdbcCommand
                        If GetRecords > 0 Then
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                            If frm.ExqlINI.ProgressBar Then pbform.pb.Properties.Maximum = GetRecords
                        Else
                            If frm.ExqlINI.ProgressBar Then pbform.pb.Properties.Maximum = Get_ISeriesODBC_RowCount(frm.ThisConnection.iSeriesODBCN, SQLTEXT)
                        End If

                        If frm.ExqlINI.ProgressBar Then
                            pbform.lb_totalrecords.Text = pbform.pb.Properties.Maximum
                            pbform.lb_totalrecords.Refresh()
                        End If
                        DtCmd.CommandText = SQLTEXT
                        DtCmd.Connection = frm.ThisConnection.iSeriesODBCN
                        DtCmd.CommandTimeout = frm.ExqlINI.QueryTimeOut

                        da = New System.Data.Odbc.OdbcDataAdapter(DtCmd)
                        If frm.ExqlINI.ProgressBar Then
                            AddHandler dt.RowChanging, AddressOf DataTable_RowChanging
                        End If
                        stime = Now
                        dt.BeginLoadData()
                        da.Fill(dt)
                        dt.EndLoadData()
                        pbform.Hide()
                        If frm.ExqlINI.ProgressBar Then RemoveHandler dt.RowChanging, AddressOf DataTable_RowChanging
                        etime = Now()

                        ' Same minute, second and millisecond arithmetic as the iSeriesNET branch.
                        qtime = ((etime.Minute * 60) + etime.Second + (etime.Millisecond / 1000))
                        qtime = qtime - ((stime.Minute * 60) + stime.Second + (stime.Millisecond / 1000))
                        Me.Text = ThisQueriesName & "   Results retrieved in " & qtime & " Seconds"
                        Application.DoEvents()
                        thisdt = dt
                        dt.Dispose()
                        da.Dispose()
                        DtCmd.Dispose()
                        dtCN.Dispose()
                        GC.Collect(GC.GetGeneration(dt))
                        dt = Nothing
                        DtCmd = Nothing
                        da = Nothing
                        dtCN = Nothing

                        DataGrid1.DataSource = thisDT

                        ResultCount = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & ResultCount & " Record(s)"
                        Application.DoEvents()
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        pbform.Hide()
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                            Exit Try
                        Else
                            If ex.Message.IndexOf("FETCH not expected") > 0 Then
                                MsgBox("Only the green stoplight may be used with older AS400 operating systems.", MsgBoxStyle.Critical, "FETCH Not Supported")
                            Else
                                MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, , "Error in SQL")
                            End If
                        End If
                        GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
                    End Try
                ' Fills thisDT directly through the shared Oracle connection. The local dt is
                ' created here but receives no rows.
                Case EXQLAction.ConnectionType.Oracle
                    Try
                        Dim dt As New DataTable
                        If frm.ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - Opening ORACLE ... ", TraceEventType.Information)
                        Dim DtCmd As New System.Data.OracleClient.OracleCommand


                        If GetRecords > 0 Then
                            ' Wrapping the statement in an outer query applies the ROWNUM cap
                            ' after any ORDER BY in the inner statement. With GetRecords 20 the
                            ' text becomes "SELECT * FROM (<original>) WHERE ROWNUM <=20".
                            SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
                            If frm.ExqlINI.ProgressBar Then pbform.pb.Properties.Maximum = GetRecords
                        Else
                            ' When no cap is set, the count query opens the shared Oracle
                            ' connection if it is closed, before the main command is built.
                            If frm.ExqlINI.ProgressBar Then pbform.pb.Properties.Maximum = Get_Oracle_RowCount(frm.ThisConnection.OracleNet, SQLTEXT)
                        End If
                        If frm.ExqlINI.ProgressBar Then
                            pbform.lb_totalrecords.Text = pbform.pb.Properties.Maximum
                            pbform.lb_totalrecords.Refresh()
                        End If
                        DtCmd.CommandText = SQLTEXT
                        DtCmd.Connection = frm.ThisConnection.OracleNet
                        ' The connection state is logged in debug mode, and the connection is
                        ' opened only if neither the count step nor earlier use already opened it.
                        If DtCmd.Connection.State = ConnectionState.Open Then
                            If frm.ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE connection is open ", TraceEventType.Information)
                        Else
                            If frm.ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE connection is NOT open ", TraceEventType.Information)
                            DtCmd.Connection.Open()
                        End If
                        Dim CDA As OracleDataAdapter
                        CDA = New OracleDataAdapter(DtCmd)
                        If frm.ExqlINI.ProgressBar Then
                            ' Attached to thisDT itself because this branch fills thisDT directly,
                            ' and it is detached again once the fill ends.
                            AddHandler thisDT.RowChanging, AddressOf DataTable_RowChanging
                        End If
                        stime = Now
                        thisDT.BeginLoadData()
                        CDA.Fill(thisDT)
                        thisDT.EndLoadData()
                        etime = Now()
                        qtime = DateDiff(DateInterval.Second, etime, stime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        pbform.Hide()
                        If frm.ExqlINI.ProgressBar Then
                            RemoveHandler thisDT.RowChanging, AddressOf DataTable_RowChanging
                        End If
                        Me.Text = ThisQueriesName & "   Results retrieved in " & qtime & " Seconds"
                        dt.Dispose()
                        CDA.Dispose()
                        DtCmd.Dispose()
                        dtCN.Dispose()
                        GC.Collect(GC.GetGeneration(dt))
                        dt = Nothing
                        DtCmd = Nothing
                        cda = Nothing
                        dtCN = Nothing
                        DataGrid1.Datasource = thisDT
                        ResultCount = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & ResultCount & " Record(s)"
                        Application.DoEvents()
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        ' This Catch does not hide the progress form itself; the hide after the
                        ' Select does that, because the outer Try continues after this branch.
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                            Exit Try
                        Else
                            MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, , "Error in SQL")
                            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "There is an error in the SQL Statement, " & vbCrLf & ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
                        End If
                    End Try
                ' Fetches through the shared ADO connection into a staging table, dtCalc. It then
                ' copies every row into thisDT with rebuilt, nullable columns and fills null cells
                ' with defaults while copying.
                Case EXQLAction.ConnectionType.AS400
                    'New code getting the obscure error with all this when linked to SQL server
                    Try
                        Dim dtCalc As New DataTable
                        Dim RecRs As New Recordset
                        Dim CMD As New ADODB.Command
                        Dim A As New ADODB.RecordsetAdapter
                        If GetRecords > 0 Then
                            ' Uses the same appended FETCH FIRST cap as the iSeries branches.
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                        End If
                        Dim varRecordsAffected As Integer = 0, ColCount As Integer, colIndex As Integer, RowIndex As Integer

                        dtCalc.BeginLoadData()
                        stime = Now
                        ' Forward-only, read-only open of the statement as SQL text on the shared
                        ' ADO connection held by frm.ThisConnection.
                        AdoRecordSet.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                        A.Fill(dtCalc, AdoRecordSet)
                        dtCalc.EndLoadData()
                        etime = Now()
                        AdoRecordSet.Close()
                        qtime = DateDiff(DateInterval.Second, etime, stime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        Me.Text = ThisQueriesName & "   Results retrieved in " & qtime & " Seconds"
                        Application.DoEvents()
                        ColCount = dtCalc.Columns.Count

                        colIndex = 0
                        RowIndex = 0
                        ' Each new column keeps the source column's name and allows nulls. A new
                        ' DataColumn is typed String by default, so only Decimal source columns
                        ' keep their type, columns typed DBNull become Decimal, and every other
                        ' type arrives in thisDT as text.
                        For colIndex = 0 To ColCount - 1
                            Dim NewCol = New DataColumn(dtCalc.Columns(colIndex).ColumnName)
                            NewCol.AllowDBNull = True
                            If dtCalc.Columns(colIndex).DataType.FullName = "System.Decimal" Then
                                NewCol.DataType = dtCalc.Columns(colIndex).DataType
                            End If
                            If dtCalc.Columns(colIndex).DataType.FullName = "System.DBNull" Then
                                NewCol.DataType = System.Type.GetType("System.Decimal")
                            End If
                            thisDT.Columns.Add(NewCol)
                        Next

                        Dim bmyBadData As Boolean = False
                        ' varRecordsAffected counts the copied rows; ColCount is taken from the
                        ' staging table, so the new row has exactly the same number of columns.
                        For Each ItemFrom As System.Data.DataRow In dtCalc.Rows
                            Dim newRow As DataRow = thisDT.NewRow
                            varRecordsAffected = varRecordsAffected + 1
                            For FromCol As Integer = 0 To ColCount - 1
                                If Not ItemFrom(FromCol) Is System.DBNull.Value Then
                                    Dim ResultType As System.Type = ItemFrom(FromCol).GetType
                                    ' Values whose type has an element type, such as byte arrays,
                                    ' are converted with CStr. A failed conversion is logged with
                                    ' the SQL text and leaves that cell null.
                                    If ResultType.HasElementType Then
                                        Try
                                            newRow(FromCol) = CStr(ItemFrom(FromCol))
                                        Catch exx As Exception
                                            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "String Converter Error" & vbCrLf & exx.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
                                        End Try
                                    Else
                                        ' Any other non-null value is assigned as is, and the
                                        ' DataRow converts it to the column's type, which is
                                        ' usually String.
                                        newRow(FromCol) = ItemFrom(FromCol)
                                    End If
                                Else
                                    ' For a null source cell, the branch below writes an empty
                                    ' string to both the staging row and the new row. On a Decimal
                                    ' column either assignment throws, and the empty Catch then
                                    ' leaves the new cell null, so string columns show blanks
                                    ' instead of nulls.
                                    Try
                                        Dim ResultType As System.Type = ItemFrom(FromCol).GetType
                                        If ResultType.FullName = "System.Decimal" Then
                                            ItemFrom(FromCol) = 0
                                            newRow(FromCol) = 0
                                        Else
                                            ItemFrom(FromCol) = ""
                                            newRow(FromCol) = ""
                                        End If
                                    Catch ex12 As Exception
                                    End Try


                                End If
                            Next
                            thisDT.Rows.Add(newRow)
                        Next
                        dtCalc.Dispose()
                        A.Dispose()
                        GC.Collect(GC.GetGeneration(dtCalc))
                        dtCalc = Nothing
                        CMD = Nothing
                        A = Nothing
                        DataGrid1.DataSource = thisDT
                        ResultCount = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & ResultCount & " Record(s)"
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        If AdoConnection.State Then
                            AdoRecordSet = Nothing
                            AdoConnection.Close()
                        End If
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                            Exit Try
                        Else
                            MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, , "Error in SQL")
                            If AdoConnection.Errors.Count > 0 Then
                                Dim i As Integer
                                Dim strErrorDescrip As String
                                For i = 0 To AdoConnection.Errors.Count
                                    strErrorDescrip = strErrorDescrip & vbCrLf & "#" & AdoConnection.Errors(i).Number & "  " & AdoConnection.Errors(i).Description
                                Next i
                                MsgBox("Error message from Connection: " & strErrorDescrip, , "Additional information")
                            End If
                        End If
                        GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT, TraceEventType.Information)
                    End Try
            End Select

            ' In debug mode the final SQL text, including any cap added above, goes to the
            ' clipboard; clipboard failures are ignored.
            If GlobalDefResults.ExqlINI.Debug Then
                Try
                    Clipboard.SetDataObject(SQLTEXT)
                Catch exx As Exception
                End Try
            End If
            ' ResultCount is still 0 when the chosen branch failed, so the label then reports zero
            ' records.
            lbl_NumRecords.Text = "Query Retrieved " & ResultCount & " Record(s)"
            Me.Cursor = Cursors.Default
            ' The saved layout is applied only after the grid is bound, so it is matched against
            ' the columns actually returned.
            LoadALayout()
            pbform.Hide()
        Catch ex As Threading.ThreadAbortException
            Threading.Thread.ResetAbort()
            thisDT.Dispose()
            DataGrid1.Dispose()
            GC.Collect(GC.GetGeneration(thisDT))

            thisDT = Nothing
            ThisDataSet = Nothing
            SQLReader = Nothing
            '--necc to avoid being hung form
            pbform.Hide()
            MyBase.Dispose(True)
            Me.Close()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Closing triggers frmQueryResults_Closing, which releases the table and the grid.
    ''' </summary>
    Private Sub btn_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Done.Click
        Me.Cursor = Cursors.Default
        Me.Close()

    End Sub
    ''' <summary>
    ''' Disposes the table and the grid and clears the cached references. Dispose(True) on the base
    ''' form is also called here, while the form is still closing.
    ''' </summary>
    Private Sub frmQueryResults_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Cursor = Cursors.Default
        If thisDT Is Nothing = False Then
            thisDT.Dispose()
            GC.Collect(GC.GetGeneration(thisDT))
        End If
        If DataGrid1 Is Nothing = False Then DataGrid1.Dispose()
        thisDT = Nothing
        ThisDataSet = Nothing
        SQLReader = Nothing
        '--necc to avoid being hung form
        MyBase.Dispose(True)
    End Sub
    ''' <summary>
    ''' The combo box text is mapped to a grid view mode; the strings must match the list items
    ''' exactly, including the spelling "Hierarchial". Text that matches no Case leaves the view
    ''' unchanged.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Select Case ComboBox1.Text
            Case "Normal"
                DataGrid1.DataView = DataViewEnum.Normal
            Case "Form"
                DataGrid1.DataView = DataViewEnum.Form
            Case "Group By"
                DataGrid1.DataView = DataViewEnum.GroupBy
            Case "Multiple Lines"
                DataGrid1.DataView = DataViewEnum.Multiplelines
            Case "Hierarchial"
                DataGrid1.DataView = DataViewEnum.Hierarchical
            Case "Multiple Lines Fixed"
                DataGrid1.DataView = DataViewEnum.MultipleLinesFixed
            Case "Inverted"
                DataGrid1.DataView = DataViewEnum.Inverted
        End Select
    End Sub

    ''' <summary>
    ''' Sums every column of thisDT row by row as a Double and writes the total into the grid footer
    ''' with the same column index. A null or non-numeric cell throws, and the empty Catch then
    ''' leaves that column's footer as it was.
    ''' </summary>
    Private Sub SetFootersToSum()
        Dim ColCount As Integer, RowCount As Integer, ColumnTotal As Double
        For ColCount = 0 To thisDT.Columns.Count - 1
            ColumnTotal = CType(0, Double)
            Try
                For RowCount = 0 To thisDT.Rows.Count - 1
                    ' With Option Strict Off, the Object cell is converted at run time, so numeric
                    ' strings add as numbers while other text throws.
                    ColumnTotal = ColumnTotal + thisDT.Rows(RowCount)(ColCount)
                Next
                ' Positive totals use thousands separators and up to two decimals, and negative
                ' totals appear in parentheses. For example, 1234.567 shows as "1,234.57" and
                ' -12.5 as "(12.5)".
                DataGrid1.Columns(ColCount).FooterText = Format(ColumnTotal, "#,##0.##;(#,##0.##)")
            Catch ex0 As Exception
            End Try

        Next
    End Sub
    Private Sub SetFootersToAvg()
        Dim ColCount As Integer
        For ColCount = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(ColCount).FooterText = "Avg"
        Next
    End Sub
    ''' <summary>
    ''' Blanks every footer; used when the "none" option is chosen.
    ''' </summary>
    Private Sub SetFootersToNone()
        Dim ColCount As Integer
        For ColCount = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(ColCount).FooterText = ""
        Next
    End Sub
    ''' <summary>
    ''' Shared by all three option buttons. Changing the choice raises CheckedChanged on both the
    ''' old and the new button, and the Checked test lets only the newly selected one act.
    ''' </summary>
    Private Sub chkSummaryFooters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Sum.CheckedChanged, chk_AVG.CheckedChanged, chk_none.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            Select Case CType(sender, RadioButton).Name
                Case "chk_none"
                    SetFootersToNone()
                Case "chk_Sum"
                    SetFootersToSum()
                Case "chk_AVG"
                    SetFootersToAvg()
            End Select
        End If
    End Sub
    Private Sub DataGrid1_Expand(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BandEventArgs) Handles DataGrid1.Expand
        ' Expanding or collapsing a band changes what the grid shows, so the sums are rewritten
        ' whenever the Sum option is active.
        If chk_Sum.Checked Then SetFootersToSum()

    End Sub
    Private Sub DataGrid1_Collapse(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BandEventArgs) Handles DataGrid1.Collapse
        If chk_Sum.Checked Then SetFootersToSum()

    End Sub
    Private Sub mnu_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_SelectAll.Click
        Dim RowCount As Integer
        ' Adds every row index of the first split to the selection, so copy and export later see
        ' all rows.
        For RowCount = 0 To DataGrid1.Splits(0).Rows.Count - 1
            DataGrid1.SelectedRows.Add(RowCount)
        Next

    End Sub
    ''' <summary>
    ''' Copies the selected rows as tab-separated text, one line per row, with a tab after every
    ''' cell. Two selected rows with columns A and B give
    ''' "a1&lt;tab&gt;b1&lt;tab&gt;&lt;CRLF&gt;a2&lt;tab&gt;b2&lt;tab&gt;&lt;CRLF&gt;". When columns
    ''' are selected, only those columns are copied.
    ''' </summary>
    Private Sub CopySelectedToClipboard()
        'Temp data holder
        Dim irowcount As Long
        Dim strClipText As String
        Dim sCol As C1DataColumn
        If DataGrid1.SelectedRows.Count > 0 Then 'Something to do?

            For Each irowcount In DataGrid1.SelectedRows

                ' Column Text returns the value in the grid's current row, so the current row is
                ' moved to each selected row in turn; afterwards it rests on the last selected
                ' row.
                DataGrid1.Row = irowcount

                If DataGrid1.SelRange Then
                    'If Columns were selected rather than just rows then copy only
                    'these
                    For Each sCol In DataGrid1.SelectedCols
                        strClipText &= sCol.Text & vbTab
                    Next
                    strClipText &= vbCrLf
                Else
                    'No Columns were selected so use all columns
                    For Each sCol In DataGrid1.Columns
                        strClipText &= sCol.Text & vbTab
                    Next
                    strClipText &= vbCrLf
                End If

            Next


            'Set the clipboard
            Clipboard.SetDataObject(strClipText, False)


            'Warn if nothing selected
        Else
            MsgBox("Please select a range of cells")

        End If

    End Sub
    Private Sub mnu_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Copy.Click
        CopySelectedToClipboard()
    End Sub
    Private Sub mnu_ExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_ExportToExcel.Click
        ' Hands the grid itself to the CopyToExcel dialog, which works from the grid's own columns
        ' and rows.
        Dim f As New CopyToExcel(DataGrid1)
        f.ShowDialog()
    End Sub
    ''' <summary>
    ''' Turns on Sum aggregation and "Standard" number formatting for every column whose caption
    ''' equals the first selected column's caption. Columns are matched by caption, so all columns
    ''' sharing that caption change together.
    ''' </summary>
    Private Sub mnu_SumByGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_SumByGroup.Click
        Dim SELECTEDCOLUMNNAME As String, i As Integer
        If DataGrid1.SelectedCols.Count > 0 Then
            SELECTEDCOLUMNNAME = DataGrid1.SelectedCols(0).Caption

            For i = 0 To DataGrid1.Splits(0).DisplayColumns.Count - 1
                If DataGrid1.Columns(i).Caption = SELECTEDCOLUMNNAME Then
                    DataGrid1.Splits(0).DisplayColumns(i).DataColumn.Aggregate = AggregateEnum.Sum
                    DataGrid1.Splits(0).DisplayColumns(i).DataColumn.NumberFormat = "Standard"
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Clears the aggregate on every column whose caption matches the first selected column; the
    ''' number format set by mnu_SumByGroup_Click stays in place.
    ''' </summary>
    Private Sub mnu_RemovesumByGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_RemovesumByGroup.Click
        Dim SELECTEDCOLUMNNAME As String, i As Integer
        If DataGrid1.SelectedCols.Count > 0 Then
            SELECTEDCOLUMNNAME = DataGrid1.SelectedCols(0).Caption

            For i = 0 To DataGrid1.Splits(0).DisplayColumns.Count - 1
                If DataGrid1.Columns(i).Caption = SELECTEDCOLUMNNAME Then
                    DataGrid1.Splits(0).DisplayColumns(i).DataColumn.Aggregate = AggregateEnum.None
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Autosizes each display column of the first split to its contents.
    ''' </summary>
    Private Sub btn_Autosize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Autosize.Click
        Dim ColCount As Integer
        For ColCount = 0 To DataGrid1.Splits(0).DisplayColumns.Count - 1
            DataGrid1.Splits(0).DisplayColumns(ColCount).AutoSize()
        Next
    End Sub
    ''' <summary>
    ''' Maps Nothing and DBNull to an empty string and converts any other value with CType, so
    ''' numbers become their text form.
    ''' </summary>
    Private Function NN(ByVal TestItem As Object) As String
        If TestItem Is Nothing Then
            Return ""
        ElseIf TestItem Is System.DBNull.Value Then
            Return ""
        Else
            Return CType(TestItem, String)
        End If
    End Function
    ''' <summary>
    ''' Only prepares the save dialog; the writing happens in SaveFileDialog1_FileOk. Above 64000
    ''' selected rows the user chooses between split .csv files and a single .txt file, and smaller
    ''' selections get a single .csv file.
    ''' </summary>
    Private Sub mnu_CSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CSV.Click
        If DataGrid1.SelectedRows.Count > 0 Then 'Something to do?
            If DataGrid1.SelectedRows.Count > 64000 Then
                If MsgBox("This is a large result set would you like it broken into multiple files with up to 64k rows each?", MsgBoxStyle.YesNo, "Multiple files") = MsgBoxResult.Yes Then
                    multifile = True
                    SaveFileDialog1.Filter = "Comma Delimited File (*.csv)|*.csv"
                    SaveFileDialog1.FileName = "Results.csv"
                Else
                    multifile = False
                    SaveFileDialog1.Filter = "Text file (*.txt)|*.txt"
                    SaveFileDialog1.FileName = "Results.txt"
                End If
            Else
                SaveFileDialog1.Filter = "Comma Delimited File (*.csv)|*.csv"
                SaveFileDialog1.FileName = "Results.csv"
            End If

            SaveFileDialog1.ShowDialog()
        Else
            MsgBox("Please select a range of cells", MsgBoxStyle.Information, "Nothing selected")

        End If
    End Sub
    ''' <summary>
    ''' Writes the export once a file name is accepted. PDF, XLS and RTF use the grid's own
    ''' exporters; otherwise the grid's displayed text for the selected rows is written with a
    ''' user-chosen separator.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        Dim IncludeHeadings As Boolean, ColCount As Integer, HeaderCount As Integer, NewColCount As Integer, NewHeaderCount As Integer
        Dim headernav As Integer, DelimiterText As String, DataCell As C1.Win.C1TrueDBGrid.C1DataColumn
        Dim irowcount As Long, RowCount As Integer, FileIndex As Integer, NewRowCount As Integer
        Me.Cursor = Cursors.WaitCursor
        Select Case ExportTO
            Case "XLS"
                DataGrid1.ExportToExcel(SaveFileDialog1.FileName) 'Write out XLS File
            Case "RTF"
                DataGrid1.ExportToRTF(SaveFileDialog1.FileName) 'Write out RTF File
            Case "PDF"
                DataGrid1.ExportToPDF(SaveFileDialog1.FileName) 'Write out PDF File
            Case Else
                ' Any existing file is removed first, and the writer then creates the file anew.
                If System.IO.File.Exists(SaveFileDialog1.FileName) Then
                    System.IO.File.Delete(SaveFileDialog1.FileName)
                End If

                Dim objWriter As New System.IO.StreamWriter(SaveFileDialog1.FileName, False)

                RowCount = 0
                FileIndex = 0
                Try
                    Me.Cursor = Cursors.WaitCursor
                    headernav = 0
                    DelimiterText = ","

                    ' The separator is asked for on every text export, with a comma as the
                    ' default.
                    DelimiterText = InputBox("Character for separator", "Separator", ",")
                    ' Each caption is followed by the separator, so every line, including the
                    ' heading line, ends with a trailing separator.
                    If MsgBox("Include Column headings?", MsgBoxStyle.YesNo, "Include headings in CSV File") = MsgBoxResult.Yes Then
                        IncludeHeadings = True
                        headernav = 1
                        If DataGrid1.SelRange Then
                            For Each DataCell In DataGrid1.SelectedCols
                                objWriter.Write(NN(DataCell.Caption) & DelimiterText)
                                ColCount = ColCount + 1
                            Next
                        Else
                            'No Columns were selected so use all columns
                            For Each DataCell In DataGrid1.Columns
                                objWriter.Write(NN(DataCell.Caption) & DelimiterText)
                                HeaderCount = HeaderCount + 1
                            Next
                        End If
                    End If
                    ' Runs whether or not headings were written, so without headings the first
                    ' line of the file is empty.
                    objWriter.WriteLine()


                    'Loop through selected row and append to recordset 
                    If DataGrid1.SelectedRows.Count > 0 Then 'Something to do?
                        ' NewRowCount starts at 1 when a heading line was written and is advanced
                        ' once per data row.
                        NewRowCount = 0 + headernav
                        For Each irowcount In DataGrid1.SelectedRows
                            'Loop though rows selected
                            DataGrid1.Row = irowcount

                            RowCount = RowCount + 1
                            ' The first file receives 64000 rows. The row that pushes the count
                            ' past 64000 resets it to 0, closes the current file and becomes the
                            ' first data row of the next file.
                            If RowCount > 64000 And multifile Then
                                FileIndex = FileIndex + 1
                                'New file - as we have more than 64k records
                                RowCount = 0
                                objWriter.Close()
                                Dim strNewfile As String
                                ' The index is inserted before the first "." of the chosen path.
                                ' For example, "C:\out\Results.csv" with FileIndex 1 becomes
                                ' "C:\out\Results_1.csv".
                                strNewfile = SaveFileDialog1.FileName.Substring(0, SaveFileDialog1.FileName.IndexOf("."))
                                strNewfile = strNewfile & "_" & FileIndex
                                strNewfile = strNewfile & SaveFileDialog1.FileName.Substring(SaveFileDialog1.FileName.IndexOf("."))

                                objWriter = New System.IO.StreamWriter(strNewfile, False)
                                ' Each split file repeats the heading line when headings were
                                ' chosen, so every file can be read on its own.
                                If IncludeHeadings Then
                                    If DataGrid1.SelRange Then
                                        For Each DataCell In DataGrid1.SelectedCols
                                            objWriter.Write(NN(DataCell.Caption) & DelimiterText)
                                            NewColCount = NewColCount + 1
                                        Next
                                    Else
                                        For Each DataCell In DataGrid1.Columns
                                            objWriter.Write(NN(DataCell.Caption) & DelimiterText)
                                            NewHeaderCount = NewHeaderCount + 1
                                        Next
                                    End If
                                    objWriter.WriteLine()

                                End If
                            End If

                            'Data has to be grabbed from teh DataGrid1 as the datagrid
                            'Formats dates and numbers according to regional settings
                            'The "underlying" data source does not.

                            If DataGrid1.SelRange Then
                                'If Columns were selected rather than just rows then copy only
                                'these
                                Dim Ccount As Integer = 0
                                For Each DataCell In DataGrid1.SelectedCols
                                    ' Grid text is used, so each value is written exactly as the
                                    ' grid displays it.
                                    objWriter.Write(NN(DataCell.Text) & DelimiterText)
                                    Ccount = Ccount + 1
                                Next
                            Else
                                'No Columns were selected so use all columns
                                Dim ColumnCount As Integer = 0
                                For Each DataCell In DataGrid1.Columns
                                    objWriter.Write(NN(DataCell.Text) & DelimiterText)
                                    ColumnCount = ColumnCount + 1
                                Next
                            End If


                            'Get ready for the next line
                            NewRowCount = NewRowCount + 1
                            objWriter.WriteLine()


                        Next
                    Else
                        ' Reached only when no rows are selected; the file has already been
                        ' created by then.
                        MsgBox("Please select a range of cells")
                    End If

                    'Write out the file
                    objWriter.Close()
                    Me.Cursor = Cursors.Default
                    MsgBox("File Done", MsgBoxStyle.Information, "Complete")

                Catch ex As Exception
                    ' On any write error the message is shown and the writer is closed, so the
                    ' partial file is not left locked.
                    MsgBox("An error occured while writing file" & vbCrLf & ex.Message)
                    objWriter.Close()
                    Me.Cursor = Cursors.Default
                End Try
                Me.Cursor = Cursors.Default

        End Select

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Records the export kind and opens the save dialog; the PDF file itself is written in
    ''' SaveFileDialog1_FileOk.
    ''' </summary>
    Private Sub mnu_Export_PDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Export_PDF.Click
        '***KEEP HERE DO NOT DELETE***
        ExportTO = "PDF"
        SaveFileDialog1.Filter = "PDF File (*.PDF)|*.PDF"
        SaveFileDialog1.FileName = "Results.PDF"
        SaveFileDialog1.ShowDialog()

    End Sub


    ''' <summary>
    ''' Same as the PDF handler, but SaveFileDialog1_FileOk then calls the grid's Excel exporter.
    ''' </summary>
    Private Sub mnu_Export_XLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Export_XLS.Click
        ExportTO = "XLS"
        SaveFileDialog1.Filter = "XLS File (*.XLS)|*.XLS"
        SaveFileDialog1.FileName = "Results.XLS"
        SaveFileDialog1.ShowDialog()
    End Sub
    ''' <summary>
    ''' Same as the PDF handler, but SaveFileDialog1_FileOk then calls the grid's RTF exporter.
    ''' </summary>
    Private Sub mnu_Export_RTF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Export_RTF.Click
        ExportTO = "RTF"
        SaveFileDialog1.Filter = "RTF File (*.RTF)|*.RTF"
        SaveFileDialog1.FileName = "Results.RTF"
        SaveFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Looks for a layout file named after the current detail query in the ExqlMast folder; for
    ''' example, query "Sales" uses "&lt;ExqlMast&gt;\Sales.lay". A found file is applied to the
    ''' grid and the delete button is shown, and without a query name both layout buttons are
    ''' hidden.
    ''' </summary>
    Private Sub LoadALayout()
        Dim strLayoutName As String
        Try
            strLayoutName = frm.ExqlINI.ExqlMast & "\" & frm.CurrentDetailQueryName & ".lay"
            If System.IO.File.Exists(strLayoutName) Then
                Me.Cursor = Cursors.WaitCursor
                DataGrid1.LoadLayout(strLayoutName)
                btn_DelLayout.Visible = True
                Me.Cursor = Cursors.Default
            Else
                btn_DelLayout.Visible = False
            End If
            If frm.CurrentDetailQueryName = "" Then
                btn_DelLayout.Visible = False
                btn_SaveLayout.Visible = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' A layout that fails to load is deleted, so the next run of the query opens with the
            ' default layout instead of failing again.
            If System.IO.File.Exists(strLayoutName) Then
                System.IO.File.Delete(strLayoutName)
                btn_DelLayout.Visible = False
            End If
            Me.Cursor = Cursors.Default
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Replaces any existing layout file for the current query with the grid's present layout.
    ''' Errors are swallowed, and only the cursor is reset.
    ''' </summary>
    Private Sub btn_SaveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SaveLayout.Click
        Try
            Dim strLayoutFileName As String
            Me.Cursor = Cursors.WaitCursor
            strLayoutFileName = frm.ExqlINI.ExqlMast & "\" & frm.CurrentDetailQueryName & ".lay"
            If System.IO.File.Exists(strLayoutFileName) Then
                System.IO.File.Delete(strLayoutFileName)
            End If
            DataGrid1.SaveLayout(strLayoutFileName)
            btn_DelLayout.Visible = True
            MsgBox("Layout Saved!", MsgBoxStyle.Information, "Layout")
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default

        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Removes the layout file only; the open grid keeps its current layout until the query is run
    ''' again.
    ''' </summary>
    Private Sub btn_DelLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DelLayout.Click
        Dim strLayoutFileName As String
        Try
            Me.Cursor = Cursors.WaitCursor
            strLayoutFileName = frm.ExqlINI.ExqlMast & "\" & frm.CurrentDetailQueryName & ".lay"
            If System.IO.File.Exists(strLayoutFileName) Then
                System.IO.File.Delete(strLayoutFileName)
                MsgBox("Layout deleted!  Re-Run your query to see the default layout", MsgBoxStyle.Critical, "Layout removed")
            End If
        Catch ex As Exception
            MsgBox("Error trying to delete file:" & strLayoutFileName & vbCrLf & ex.Message)

        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Joins the current row's displayed column values with "|". Columns "A", "B" and "C" give
    ''' "A|B|C"; a "|" inside a value would shift the later fields when the string is split.
    ''' </summary>
    Private Function buildrowdata() As String
        Dim X As Integer
        For X = 0 To DataGrid1.Columns.Count - 1
            buildrowdata = buildrowdata & DataGrid1.Columns(X).Text
            If X < DataGrid1.Columns.Count - 1 Then
                buildrowdata = buildrowdata & "|"
            End If
        Next
    End Function
    ''' <summary>
    ''' Collects the drill-downs that apply to the current query and row, and only tests whether any
    ''' were found. The drill-down actually run is the one named by SelectedAdhoc, which receives up
    ''' to ten parameter values read from columns of the current grid row.
    ''' </summary>
    Private Sub ExecuteAdHocMenuSelection()
        If DataGrid1.SelectedRows.Count = 0 Then
            MsgBox("No row selected!")
            Exit Sub
        End If
        ' Built from the grid's current row; the double-click handler makes sure a row is selected
        ' before this runs.
        Dim ThisRowData As String = buildrowdata()
        Dim MyRowData() As String
        If Not ThisRowData = "" Then
            MyRowData = ThisRowData.Split("|")
        End If
        Dim enabledrilllist As String = ""
        Dim AdHocIndex As Integer, IfColNumber As String, IfColVal As String, ADHVals() As String, myval As String, P As Integer
        Dim ThisDrill As EDAdHoc.DrillDown, IMatch As Boolean = True
        ' A drill-down is considered when its DrillFromQueries text contains the current query
        ' name, compared case-insensitively as a substring. Its name is then added to
        ' enabledrilllist when IMatch is True.
        If frm.TheseAdhocs.DrillDowns IsNot Nothing Then
            For AdHocIndex = 0 To frm.TheseAdhocs.DrillDowns.GetUpperBound(0)
                'Dont show if the drillto query is the one we are currently in
                If frm.TheseAdhocs.DrillDowns(AdHocIndex).DrillFromQueries IsNot Nothing Then
                    'Dont show if it is not a drill from listed in the drilldown
                    If frm.TheseAdhocs.DrillDowns(AdHocIndex).DrillFromQueries.ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper) > -1 Then
                        ' ExecuteIf holds "<column number>|<value>,<value>...". For example,
                        ' "3|A,B" matches a row whose third column, after trimming, is exactly "A"
                        ' or "B".
                        If frm.TheseAdhocs.DrillDowns(AdHocIndex).ExecuteIf.Length > 0 Then
                            IMatch = False
                            '1st one is the col name
                            IfColNumber = frm.TheseAdhocs.DrillDowns(AdHocIndex).ExecuteIf.Substring(0, frm.TheseAdhocs.DrillDowns(AdHocIndex).ExecuteIf.IndexOf("|"))
                            '2cnd is the value to check in that col
                            IfColVal = frm.TheseAdhocs.DrillDowns(AdHocIndex).ExecuteIf.Substring(frm.TheseAdhocs.DrillDowns(AdHocIndex).ExecuteIf.IndexOf("|") + 1)
                            ADHVals = IfColVal.Split(",")
                            If ADHVals IsNot Nothing And MyRowData IsNot Nothing Then
                                ' IfColNumber is a string converted to a number at run time under
                                ' Option Strict Off. Column numbers are 1-based, so "3" reads
                                ' MyRowData(2).
                                If MyRowData.GetUpperBound(0) >= IfColNumber - 1 Then
                                    myval = MyRowData(IfColNumber - 1).Trim
                                    For P = 0 To ADHVals.GetUpperBound(0)
                                        ' The comparison is exact and case-sensitive. Only the
                                        ' cell value is trimmed, so a list written as "A, B"
                                        ' matches " B" rather than "B".
                                        If ADHVals(P) = myval Then IMatch = True
                                    Next
                                End If
                            End If
                        End If
                        If IMatch Then
                            enabledrilllist = enabledrilllist & frm.TheseAdhocs.DrillDowns(AdHocIndex).DrillDownName.ToUpper & ","
                        End If
                    End If
                End If
            Next
        End If
        ' The list only decides whether anything is available at all; which drill-down runs is
        ' decided by SelectedAdhoc below.
        If enabledrilllist.Length = 0 Then
            MsgBox("Sorry, there are no available AdHoc drilldowns available for this query!", MsgBoxStyle.Information, "No drilldown available")

        Else
            Application.DoEvents()

            Application.DoEvents()

            AdHocIndex = frm.TheseAdhocs.NameToIndex(SelectedAdhoc)
            Application.DoEvents()
            ' A NameToIndex result of -1 is treated as no match, and nothing runs.
            If AdHocIndex > -1 Then
                ThisDrill = frm.TheseAdhocs.DrillDowns(AdHocIndex)
                Dim MyEXQL As EXQLAction = New EXQLAction
                Dim ParmCount As Integer
                ' Each of the ten parameter slots stays "^" unless a matching column value is
                ' found below.
                Dim col1Val As String = "^"
                Dim col2Val As String = "^"
                Dim col3Val As String = "^"
                Dim col4Val As String = "^"
                Dim col5Val As String = "^"
                Dim col6Val As String = "^"
                Dim col7Val As String = "^"
                Dim col8Val As String = "^"
                Dim col9Val As String = "^"
                Dim col10Val As String = "^"

                ' Entry N of ColToParms feeds parameter N+1, and entries past the tenth are
                ' ignored by the Select Case below.
                For ParmCount = 0 To ThisDrill.ColToParms.GetUpperBound(0)
                    If ThisDrill.ColToParms(ParmCount).ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper & "|") > -1 Then
                        ' Takes the text from "<current query>|" up to the next comma, keeps the
                        ' part after "|", and strips quotes, brackets and apostrophes. For
                        ' example, "Orders|[CustNo],Invoices|Id" with current query "orders"
                        ' yields "CustNo".
                        Dim SourceCol As String = ThisDrill.ColToParms(ParmCount).Substring(ThisDrill.ColToParms(ParmCount).ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper & "|"))
                        SourceCol = SourceCol & ","
                        SourceCol = SourceCol.Substring(0, SourceCol.IndexOf(","))
                        SourceCol = SourceCol.Substring(SourceCol.IndexOf("|") + 1)
                        SourceCol = SourceCol.Replace("""", "").Replace("[", "").Replace("]", "")
                        SourceCol = SourceCol.Replace("'", "")
                        Try
                            With DataGrid1
                                ' Looks the column up by name in the grid and reads its displayed
                                ' text in the current row; an unknown column name throws and
                                ' leaves "^".
                                myval = .Columns(SourceCol).Text
                            End With
                        Catch ex2 As Exception
                            myval = "^"
                        End Try
                    Else
                        myval = "^"
                    End If

                    Select Case ParmCount
                        Case 0
                            col1Val = myval
                        Case 1
                            col2Val = myval
                        Case 2
                            col3Val = myval
                        Case 3
                            col4Val = myval
                        Case 4
                            col5Val = myval
                        Case 5
                            col6Val = myval
                        Case 6
                            col7Val = myval
                        Case 7
                            col8Val = myval
                        Case 8
                            col9Val = myval
                        Case 9
                            col10Val = myval
                    End Select

                Next
                DataGrid1.Row = DataGrid1.SelectedRows(0)
                ' The new action object shares this window's connection collections, so the
                ' drill-to query runs against the same set of connections.
                MyEXQL.TheseConnections = frm.TheseConnections
                MyEXQL.ConnectionStringCol = frm.ConnectionStringCol
                MyEXQL.ViewQueryDetail(ThisDrill.DrilltoQueryName, col1Val, col2Val, col3Val, col4Val, col5Val, col6Val, col7Val, col8Val, col9Val, col10Val, "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^")
                Cursor = Cursors.Default
            End If
        End If
    End Sub
    Private Sub Mnu_AdHocDrillDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_AdHocDrillDown.Click
        ExecuteAdHocMenuSelection()
    End Sub
    ''' <summary>
    ''' A double-click with no selection selects the current row first, so a drill-down can start
    ''' from a single double-clicked record. With no current row, a hint is shown instead.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        Cursor = Cursors.WaitCursor
        Application.DoEvents()
        If DataGrid1.SelectedRows.Count = 0 Then
            If DataGrid1.Row >= 0 Then DataGrid1.SelectedRows.Add(DataGrid1.Row)
        End If
        If DataGrid1.SelectedRows.Count = 0 Then
            MsgBox("Select rows with the record selector to the left of each record or Double click on a record!")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ExecuteAdHocMenuSelection()
    End Sub


    Private Sub btn_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Holds the objects and descriptive settings of one connection in public fields, with no
    ''' behaviour of its own; it is the type of the thisConnection field.
    ''' </summary>
    Public Class cConnection
        Public connectionstring As String
        Public ConnectionName As String
        Public ConnType As ConnectionType
        Public ADODB_CN As ADODB.Connection
        Public SQL_CN As SqlConnection
        Public OLEDB_CN As System.Data.OleDb.OleDbConnection
        Public OracleODBC As Odbc.OdbcConnection
        Public IBMNET_CN As System.Data.Odbc.OdbcConnection

        Public Syntaxtype As cSyntaxType
        Public ServerName As String
        Public IPAddress As String
        Public DatabaseName As String
        Public LibaryName As String
        Public AllLibaries As String
        Public UserName As String
        Public Password As String
        Public Datasource As String
        Public Catalog As String
        Public Prompt As Boolean
    End Class
    ''' <summary>
    ''' Nested enum that is separate from EXQLAction.ConnectionType, which is the enum the Load
    ''' handler switches on.
    ''' </summary>
    Public Enum ConnectionType
        iSeries
        SQLServer
        SystemDSN
        msAccess
    End Enum
    ''' <summary>
    ''' Nested enum that is separate from EXQLAction.cSyntaxType, which is the enum the SystemDSN
    ''' branch uses to choose the row-cap syntax.
    ''' </summary>
    Public Enum cSyntaxType
        DB2
        Oracle
        SQLServer
        Access
    End Enum

End Class
End Namespace
