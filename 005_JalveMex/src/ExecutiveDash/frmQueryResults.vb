' Runs one query against one of several kinds of database connection when the form loads, fills a
' DataTable and binds it to a grid; the rest of the form provides layouts, footers, copying and
' exports for that grid. The constructor only stores the source kind, connection string, SQL text
' and row limit. frmQueryResults_Load then picks a branch by source kind, applies the row limit in
' that database's dialect, and may count rows first so DataTable_RowChanging can drive the
' progress display before thisDT is filled. Menu and button handlers read the selected grid rows
' to copy text, write delimited files in SaveFileDialog1_FileOk, save per-query layout files and
' start drill-down queries through a new EXQLAction built from the current row's values.
Option Explicit On 

Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO

Namespace ExecutiveDash
''' <summary>
''' The form owns the whole run. Its fields hold the stored query inputs, the filled table bound to
''' DataGrid1, and the export state that the menu handlers share with the save dialog handler.
''' </summary>
Public Class frmQueryResults
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Owning EXQLAction. Every setting read here comes through it: ExqlINI timeouts, colors, debug
    ''' flag and paths, the shared connections in ThisConnection, and the drill-down definitions.
    ''' The constructor sets it, so it is in place before Load runs.
    ''' </summary>
    Public frm As EXQLAction
    Public thisConnection As cConnection
    Private ThisDataSet As DataSet
    ''' <summary>
    ''' Table bound to DataGrid1 and read by the footer sums and the close handler. The iSeries
    ''' branches replace it with the table they filled. The AS400 branch instead adds converted
    ''' columns and rows into it.
    ''' </summary>
    Private thisDT As New DataTable
    Private SQLReader As SqlDataReader
    ''' <summary>
    ''' Set by mnu_CSV_Click and read by SaveFileDialog1_FileOk. It is not reset for small exports,
    ''' which has no effect because splitting only starts after 64000 rows.
    ''' </summary>
    Dim multifile As Boolean = False
    ''' <summary>
    ''' Export kind chosen by the last menu item: "CSV", "XLS", "RTF" or "PDF".
    ''' SaveFileDialog1_FileOk reads it, and any value other than the three grid exports takes the
    ''' delimited-text path.
    ''' </summary>
    Dim ExportTO As String
    ''' <summary>
    ''' Query text. Load rewrites it in place with the row limit, so error logs and the debug
    ''' clipboard copy hold the limited text rather than the text passed in.
    ''' </summary>
    Private SQLTEXT As String
    ''' <summary>
    ''' Row limit. A value above zero adds a dialect-specific limit and also becomes the progress
    ''' maximum. Zero or less runs the query unlimited, and it is counted first when the progress
    ''' bar is on.
    ''' </summary>
    Private GetRecords As Integer
    ''' <summary>
    ''' Chooses the branch in frmQueryResults_Load. A value with no matching Case runs nothing and
    ''' leaves a count of zero.
    ''' </summary>
    Private Querysource As EXQLAction.ConnectionType
    ''' <summary>
    ''' Used only by the SQL Server branch, which opens its own connection from it. Every other
    ''' branch uses a connection held in frm.ThisConnection.
    ''' </summary>
    Private ConnectionString As String
    ''' <summary>
    ''' When not empty, the SQL Server branch leaves before running anything.
    ''' </summary>
    Private WebServiceAddress As String
    ''' <summary>
    ''' Set around the fill in most branches to time the query. The Access and SQL Server branches
    ''' do not set them.
    ''' </summary>
    Private stime As DateTime
    Private etime As DateTime
    ''' <summary>
    ''' Seconds the fill took, shown in the title. Branches using DateDiff give whole seconds; the
    ''' iSeries branches keep fractions.
    ''' </summary>
    Dim qtime As Single
    ''' <summary>
    ''' Created with this form as its argument. It is shown only when the ProgressBar setting is on,
    ''' but several paths hide it regardless of that setting.
    ''' </summary>
    Dim pbform As New frm_Progress(Me)
    ''' <summary>
    ''' Read only in DataTable_RowChanging. Once True, the next row delivered during a fill raises
    ''' the abort exception. It has an effect only when the progress bar setting attached
    ''' DataTable_RowChanging.
    ''' </summary>
    Public abortQuery As Boolean = False
    ''' <summary>
    ''' Written into the title bar after a timed fill, so the caller sets it before the form loads.
    ''' </summary>
    Public ThisQueriesName As String
    ''' <summary>
    ''' Name looked up in frm.TheseAdhocs when a drill-down runs. It alone decides which drill-down
    ''' query starts.
    ''' </summary>
    Public SelectedAdhoc As String

    ''' <summary>
    ''' Stores the inputs only; no database work happens until the Load event. cWebServiceAddress
    ''' defaults to empty text, which lets the SQL Server branch run.
    ''' </summary>
    Public Sub New(ByRef cfrm As EXQLAction, ByVal cQuerySource As EXQLAction.ConnectionType, ByVal cConnectionString As String, ByVal cSQLTEXT As String, ByVal cGetRecords As Integer, Optional ByVal cWebServiceAddress As String = "")
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Querysource = cQuerySource
        ConnectionString = cConnectionString
        WebServiceAddress = cWebServiceAddress
        SQLTEXT = cSQLTEXT
        GetRecords = cGetRecords
        frm = cfrm
        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Attached to a table's RowChanging only while a fill runs with the progress setting on, so it
    ''' fires for each row the adapter adds. Only when pbform.pb.Position is a multiple of 100 (0,
    ''' 100, 200 and so on) does it update the label and call DoEvents. DoEvents lets queued window
    ''' messages run, so other code can set abortQuery while the fill is still going. Rows in
    ''' between only advance the counter, which keeps the cost per row low.
    ''' </summary>
    Public Sub DataTable_RowChanging(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        'Increment the progress bar, unless the maximum value is reached. 
        If pbform.pb.Position Mod 100 = 0 Then
            ' The label text ends with "of "; the total appears in lb_totalrecords, which each
            ' branch fills from the maximum before the fill.
            pbform.Label1.Text = "Retrieving Record " & pbform.pb.Position & " of "
            pbform.pb.Refresh()
            pbform.Label1.Refresh()
            Application.DoEvents()
        End If
        pbform.pb.Position += 1
        ' Throwing here unwinds out of the adapter's Fill. Every branch that attaches this handler
        ' checks for the "Results Aborted" text in its Catch and returns without a message.
        If abortQuery Then
            Throw (New ApplicationException("Results Aborted"))
        End If

    End Sub
    ''' <summary>
    ''' Builds a count query from the select text and runs it on the given ODBC connection, so the
    ''' progress display knows its maximum. The text from the first FROM onward is kept and prefixed
    ''' with SELECT COUNT(*). For example, "SELECT a, b FROM t WHERE x = 1" becomes "SELECT COUNT(*)
    ''' FROM t WHERE x = 1". It returns -1 when no FROM is found, and 0 after an ODBC error it has
    ''' shown. A closed connection is opened and left open for the main query.
    ''' </summary>
    Private Function Get_ISeriesNET_RowCount(ByRef CN As Odbc.OdbcConnection, ByVal SQLText As String) As Integer
        ' ******************************************************
        ' Description: Get a count of records for a select SQL
        ' In:      CN - Opened connection and SQLText - Select SQL
        ' Out:     Integer - count of records in select sql
        ' ******************************************************
        Try
            ' Setup new command/connection and a SqlDataAdapter
            Dim row As DataRow
            Dim CMD As New Odbc.OdbcCommand
            Dim SQLDA As Odbc.OdbcDataAdapter
            Dim DT As New DataTable
            Dim tmpCountSQl As String = SQLText
            Dim i As Integer
            ' The spaced form is searched first, so a name such as DATEFROM is passed over
            ' whenever a spaced FROM exists. The bare form then catches a FROM that follows a line
            ' break or tab, or starts the text.
            i = tmpCountSQl.ToUpper.IndexOf(" FROM ")
            If i = -1 Then
                i = tmpCountSQl.ToUpper.IndexOf("FROM ")
            End If
            If i = -1 Then
                Return (-1)
            End If

            ' In the spaced case i points at the leading space, which is why the example count
            ' text has two spaces before FROM.
            tmpCountSQl = tmpCountSQl.Substring(i)
            tmpCountSQl = "SELECT COUNT(*) " & tmpCountSQl

            ' Setup the command shell with connection and sql text
            CMD.Connection = CN
            CMD.CommandText = tmpCountSQl
            CMD.CommandTimeout = frm.ExqlINI.QueryTimeOut

            ' Fill the datatable
            If CN.State = ConnectionState.Closed Then
                CN.Open()
            End If
            SQLDA = New Odbc.OdbcDataAdapter(CMD)
            SQLDA.Fill(DT)

            ' return count of rows
            Dim mCount As Integer
            mCount = 0
            ' More than one result row means the text groups its rows, so the number of groups
            ' becomes the count; a GROUP BY over three regions gives 3. Otherwise the single cell
            ' holds the count, and an empty result leaves 0.
            If DT.Rows.Count > 1 Then
                mCount = DT.Rows.Count
            Else
                For Each row In DT.Rows
                    mCount = row(0)
                Next
            End If

            row = Nothing
            SQLDA = Nothing
            Return (mCount)
        Catch exp As Odbc.OdbcException
            ' Only driver errors are caught here; any other exception goes to the caller's Try in
            ' Load.
            MsgBox(exp.Message)
            Return (0)
        End Try
    End Function
    ''' <summary>
    ''' Same count logic as Get_ISeriesNET_RowCount. The iSeriesODBC branch calls it with the
    ''' connection held in frm.ThisConnection.iSeriesODBCN.
    ''' </summary>
    Private Function Get_ISeriesODBC_RowCount(ByRef CN As Odbc.OdbcConnection, ByVal SQLText As String) As Integer
        ' ******************************************************
        ' Description: Get a count of records for a select SQL
        ' In:      CN - Opened connection and SQLText - Select SQL
        ' Out:     Integer - count of records in select sql
        ' ******************************************************
        Try
            ' Setup new command/connection and a SqlDataAdapter
            Dim row As DataRow
            Dim CMD As New Odbc.OdbcCommand
            Dim SQLDA As Odbc.OdbcDataAdapter
            Dim DT As New DataTable
            Dim tmpCountSQl As String = SQLText
            Dim i As Integer
            i = tmpCountSQl.ToUpper.IndexOf(" FROM ")
            If i = -1 Then
                i = tmpCountSQl.ToUpper.IndexOf("FROM ")
            End If
            If i = -1 Then
                Return (-1)
            End If

            tmpCountSQl = tmpCountSQl.Substring(i)
            tmpCountSQl = "SELECT COUNT(*) " & tmpCountSQl

            ' Setup the command shell with connection and sql text
            CMD.Connection = CN
            CMD.CommandText = tmpCountSQl
            CMD.CommandTimeout = frm.ExqlINI.QueryTimeOut

            ' Fill the datatable
            If CN.State = ConnectionState.Closed Then
                CN.Open()
            End If
            SQLDA = New Odbc.OdbcDataAdapter(CMD)
            SQLDA.Fill(DT)

            ' return count of rows
            Dim mCount As Integer
            mCount = 0
            If DT.Rows.Count > 1 Then
                mCount = DT.Rows.Count
            Else
                For Each row In DT.Rows
                    mCount = row(0)
                Next
            End If

            row = Nothing
            SQLDA = Nothing
            Return (mCount)
        Catch exp As Odbc.OdbcException
            MsgBox(exp.Message)
            Return (0)
        End Try
    End Function
    ''' <summary>
    ''' Same count logic for the SQL Server branch. It opens thisSQLCN if it is closed, so the
    ''' branch later finds it open and skips its own Open. A SqlException is shown and yields 0.
    ''' </summary>
    Private Function GetSQLServerRowCount(ByRef CN As SqlConnection, ByVal SQLText As String) As Integer
        ' ******************************************************
        ' Description: Get a count of records for a select SQL
        ' In:      CN- Opened connection and SQLText - Select SQL
        ' Out:     Integer - count of records in select sql
        ' ******************************************************
        Try
            ' Setup new command/connection and a SqlDataAdapter
            Dim row As DataRow
            Dim CMD As New SqlClient.SqlCommand
            Dim SQLDA As SqlClient.SqlDataAdapter
            Dim DT As New DataTable
            Dim tmpCountSQl As String = SQLText
            Dim i As Integer
            i = tmpCountSQl.ToUpper.IndexOf(" FROM ")
            If i = -1 Then
                i = tmpCountSQl.ToUpper.IndexOf("FROM ")
            End If
            If i = -1 Then
                Return (-1)
            End If

            tmpCountSQl = tmpCountSQl.Substring(i)
            tmpCountSQl = "SELECT COUNT(*) " & tmpCountSQl

            ' Setup the command shell with connection and sql text
            CMD.Connection = CN
            CMD.CommandText = tmpCountSQl
            ' The count uses the same timeout setting as the main query, so a slow count can time
            ' out on its own.
            CMD.CommandTimeout = frm.ExqlINI.QueryTimeOut

            ' Fill the datatable
            If CN.State = ConnectionState.Closed Then
                CN.Open()
            End If
            SQLDA = New SqlDataAdapter(CMD)
            SQLDA.Fill(DT)

            ' return count of rows
            Dim mCount As Integer
            mCount = 0
            If DT.Rows.Count > 1 Then
                mCount = DT.Rows.Count
            Else
                For Each row In DT.Rows
                    mCount = row(0)
                Next
            End If

            row = Nothing
            SQLDA = Nothing
            Return (mCount)
        Catch exp As SqlException
            MsgBox(exp.Message)
            Return (0)
        End Try
    End Function
    ''' <summary>
    ''' Same count logic for the Oracle branch. Unlike the other three count functions it sets no
    ''' command timeout, so the provider default applies.
    ''' </summary>
    Private Function Get_Oracle_RowCount(ByRef CN As OracleClient.OracleConnection, ByVal SQLText As String) As Integer
        ' ******************************************************
        ' Description: Get a count of records for a select SQL
        ' In:      CN- Opened connection and SQLText - Select SQL
        ' Out:     Integer - count of records in select sql
        ' ******************************************************
        Try
            Dim row As DataRow
            Dim CMD As New OracleClient.OracleCommand
            Dim SQLDA As OracleClient.OracleDataAdapter
            Dim DT As New DataTable
            Dim tmpCountSQl As String = SQLText
            Dim i As Integer
            i = tmpCountSQl.ToUpper.IndexOf(" FROM ")
            If i = -1 Then
                i = tmpCountSQl.ToUpper.IndexOf("FROM ")
            End If
            If i = -1 Then
                Return (-1)
            End If

            tmpCountSQl = tmpCountSQl.Substring(i)
            tmpCountSQl = "SELECT COUNT(*) " & tmpCountSQl

            ' Setup the command shell with connection and sql text
            CMD.Connection = CN
            CMD.CommandText = tmpCountSQl
            'don't do timeouts for the little sql it does

            ' Fill the datatable
            If CN.State = ConnectionState.Closed Then
                CN.Open()
            End If
            SQLDA = New OracleClient.OracleDataAdapter(CMD)
            SQLDA.Fill(DT)

            ' return count of rows
            Dim mCount As Integer
            mCount = 0
            If DT.Rows.Count > 1 Then
                mCount = DT.Rows.Count
            Else
                For Each row In DT.Rows
                    mCount = row(0)
                Next
            End If

            row = Nothing
            SQLDA = Nothing
            Return (mCount)
        Catch exp As OracleClient.OracleException
            MsgBox(exp.Message)
            Return (0)
        End Try
    End Function
    ''' <summary>
    ''' Enums nested in this form. The branch tests in frmQueryResults_Load use the enums of the
    ''' same names on EXQLAction, which have members such as Oracle, AS400 and MySql.
    ''' </summary>
    Public Enum ConnectionType
        iSeries
        SQLServer
        SystemDSN
        msAccess
    End Enum
    Public Enum cSyntaxType
        DB2
        Oracle
        SQLServer
        Access
    End Enum
    ''' <summary>
    ''' Holds one set of connection details: a slot for each driver kind, the dialect used for row
    ''' limits, and login and location values. The thisConnection field is typed as this class.
    ''' </summary>
    Public Class cConnection
        Public connectionstring As String
        Public ConnectionName As String
        Public ConnType As ConnectionType
        Public ADODB_CN As ADODB.Connection
        Public SQL_CN As SqlConnection
        Public OLEDB_CN As OleDbConnection
        Public OracleODBC As Data.Odbc.OdbcConnection
        Public IBMNET_CN As Data.Odbc.OdbcConnection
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
    ''' Does all database work on Load. It colors the grid, may show the progress form, then runs at
    ''' most one Case chosen by Querysource. Each Case applies the row limit, fills a DataTable,
    ''' binds it to DataGrid1 and sets the count label. Each Case's own Catch shows and logs errors,
    ''' except the abort messages. After the Select, the count label is written again, a saved
    ''' layout is applied and the progress form is hidden.
    ''' </summary>
    Private Sub frmQueryResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Odd and even row colors come from separate red, green and blue settings. Each must lie
        ' from 0 to 255 or FromArgb throws, and these lines run before the outer Try.
        DataGrid1.OddRowStyle.BackColor = System.Drawing.Color.FromArgb(frm.ExqlINI.OR_R, frm.ExqlINI.OR_G, frm.ExqlINI.OR_B)
        DataGrid1.EvenRowStyle.BackColor = System.Drawing.Color.FromArgb(frm.ExqlINI.ER_R, frm.ExqlINI.ER_G, frm.ExqlINI.ER_B)

        If frm.ExqlINI.Debug Then
            AddToErrorLog(frm.ExqlINI.InstalledPath, "Load of QueryResults form")
        End If

        Try
            ' Locals shared by all branches are created up front. thisODBCCN is only disposed by
            ' the branches, and thisADODBRS is the recordset the AS400 branch opens.
            Dim thisSQLCN As SqlClient.SqlConnection = New SqlClient.SqlConnection()
            Dim thisADODBCN As ADODB.Connection = New ADODB.ConnectionClass
            Dim thisODBCCN As System.Data.Odbc.OdbcConnection = New Odbc.OdbcConnection
            Dim thisADODBRS As ADODB.Recordset = New ADODB.RecordsetClass
            Me.Cursor = Cursors.WaitCursor

            Dim Cnt As Integer = 0
            lbl_NumRecords.Text = "0 records Returned"

            ' The progress form appears before any count query or fill, so the count step's label
            ' is visible while the count runs.
            If frm.ExqlINI.ProgressBar Then
                pbform.Show()
                pbform.pb.Position += 1
            End If
            Select Case Querysource
                Case EXQLAction.ConnectionType.Access
                    Try
                        Dim Thisresultset As New ADODB.Recordset
                        Dim thisoleadapter As New OleDbDataAdapter
                        ' Only the first upper-case word "SELECT" is changed, and lower-case
                        ' "select" is ignored. Example with 50: "SELECT a
                        ' FROM t" becomes "SELECT TOP 50  a FROM t".
                        If GetRecords > 0 Then
                            SQLTEXT = (New System.Text.RegularExpressions.Regex("\bSELECT\b")).Replace(SQLTEXT, "SELECT TOP " & GetRecords & " ", 1)
                        End If

                        ' Forward-only, read-only cursor; the last option is adCmdText. The recordset
                        ' must stay open until the adapter has copied it.
                        Thisresultset.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                        ' This branch records no start or end time, so the title bar is not
                        ' changed for Access results.
                        thisoleadapter.Fill(thisDT, Thisresultset)
                        Thisresultset.Close()
                        DataGrid1.DataSource = thisDT

                        Cnt = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & Cnt & " Record(s)"
                        thisoleadapter = Nothing
                        Me.Cursor = Cursors.Default

                    Catch ex As Exception
                        ' A thread abort arrives with this message and is ignored here. The
                        ' runtime raises the abort again when the Catch ends, so the outer
                        ' ThreadAbortException handler still runs.
                        If ex.Message = "Thread was being aborted." Then
                        Else
                            MsgBox("Error executing SQL against MS Access " & ex.Message)
                            AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                        End If
                    End Try
                ' Queries go through the shared ADO connection frm.ThisConnection.ADODB_CN. The
                ' limit syntax follows frm.ThisConnection.ConnSyntax rather than the source kind.
                Case EXQLAction.ConnectionType.SystemDSN
                    Dim RS As ADODB.Recordset = Nothing
                    Try
                        Dim DSNCN As ADODB.Connection = New ADODB.ConnectionClass
                        RS = New ADODB.RecordsetClass
                        Dim thisoleadapter As New OleDbDataAdapter


                        If frm.ExqlINI.Debug Then
                            AddToErrorLog(frm.ExqlINI.InstalledPath, "SystemDSN query setup")
                        End If
                        If GetRecords > 0 Then
                            ' Examples with a limit of 50 on "SELECT a FROM t". Access gives
                            ' "SELECT TOP 50  a FROM t", and unlike the Access branch it replaces
                            ' every upper-case SELECT, subqueries included. DB2 appends " FETCH
                            ' FIRST 50 ROWS ONLY". Oracle wraps the text as "SELECT * FROM (SELECT
                            ' a FROM t) WHERE ROWNUM <=50". MySql appends " LIMIT 50". A syntax
                            ' with no Case runs unlimited.
                            Select Case frm.ThisConnection.ConnSyntax
                                Case EXQLAction.cSyntaxType.Access
                                    SQLTEXT = SQLTEXT.Replace("SELECT", "SELECT TOP " & GetRecords & " ")
                                Case EXQLAction.cSyntaxType.DB2
                                    SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                                Case EXQLAction.cSyntaxType.Oracle
                                    SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
                                Case EXQLAction.cSyntaxType.SQLServer
                                    ' SET ROWCOUNT stays in effect for the session, so it is reset
                                    ' to 0 on the shared connection once this query has finished.
                                    SQLTEXT = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                                Case EXQLAction.cSyntaxType.MySql
                                    SQLTEXT = SQLTEXT & " LIMIT " & GetRecords
                            End Select
                        End If

                        If frm.ExqlINI.Debug Then
                            AddToErrorLog(frm.ExqlINI.InstalledPath, "DSN SQL Text set: " & SQLTEXT)
                        End If

                        ' BeginLoadData suspends notifications, index maintenance and constraint
                        ' checks on thisDT while the adapter adds rows.
                        thisDT.BeginLoadData()
                        stime = Now
                        RS.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                        thisoleadapter.Fill(thisDT, RS)


                        If frm.ExqlINI.Debug Then
                            If Not thisDT Is Nothing Then
                                AddToErrorLog(frm.ExqlINI.InstalledPath, "DSN Table filled: " & thisDT.Rows.Count)
                            End If
                        End If


                        RS.Close()
                        etime = Now

                        ' DateDiff counts whole seconds between the two Now values, so fills under
                        ' a second usually show 0.
                        qtime = DateDiff(DateInterval.Second, stime, etime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                        Me.Text = ThisQueriesName & "   Results retrieved in " & qtime & " Seconds"
                        System.Windows.Forms.Application.DoEvents()
                        DataGrid1.DataSource = thisDT
                        Cnt = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & Cnt & " Record(s)"
                        thisoleadapter = Nothing
                        Me.Cursor = Cursors.Default
                    Catch exp As OleDb.OleDbException
                        ' OleDb errors get their own message and a log entry without the SQL text.
                        ' Any other error logs the SQL text too, unless it is the thread-abort
                        ' message.
                        MsgBox("Error executing SQL against DSN " + exp.Message)
                        AddToErrorLog(frm.ExqlINI.InstalledPath, "Error executing DSN Query OleDb.OleDbException: " & exp.Message & vbCrLf)
                    Catch ex As Exception
                        If ex.Message = "Thread was being aborted." Then
                            AddToErrorLog(frm.ExqlINI.InstalledPath, "Thread aborted" & ex.Message)
                        Else
                            MsgBox("Error executing SQL against DSN " + ex.Message)
                            AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                        End If
                    Finally
                        ' Finally runs on success and failure alike, so the recordset is closed
                        ' even when Fill throws. The state check avoids a second Close after the
                        ' normal path has already closed it.
                        If Not RS Is Nothing AndAlso RS.State <> ObjectStateEnum.adStateClosed Then
                            RS.Close()
                        End If
                        ' Tests the same limit and syntax as the prefix step, so the reset runs
                        ' only when SET ROWCOUNT was sent. A failing reset is only logged, so the
                        ' query's own message stays the one the user sees.
                        If GetRecords > 0 And frm.ThisConnection.ConnSyntax = EXQLAction.cSyntaxType.SQLServer Then
                            Try
                                frm.ThisConnection.ADODB_CN.Execute("SET ROWCOUNT 0")
                            Catch resetEx As Exception
                                AddToErrorLog(frm.ExqlINI.InstalledPath, resetEx.Message)
                            End Try
                        End If
                    End Try

                Case EXQLAction.ConnectionType.SQLServer
                    Try
                        ' A web service address makes this branch do nothing. Exit Select leaves
                        ' the whole Select, thisDT stays empty and the label reports 0 records.
                        If WebServiceAddress.Length > 0 Then
                            Exit Select
                        End If
                        Dim SqlComm As SqlClient.SqlCommand = New SqlClient.SqlCommand()
                        ' Opens a connection of its own from the stored connection string rather
                        ' than a shared one. It is closed after the fill or in the Catch.
                        thisSQLCN.ConnectionString = ConnectionString
                        SqlComm.Connection = thisSQLCN
                        If frm.ExqlINI.ProgressBar Then
                            pbform.Label1.Text = "Getting Record Count"
                        End If
                        ' The limit rides in the same batch, as in "SET ROWCOUNT 50 SELECT a FROM
                        ' t". Without a limit, "SET ROWCOUNT 0 " is still prefixed, which clears
                        ' any limit left on the session.
                        If GetRecords > 0 Then
                            SqlComm.CommandText = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                            If frm.ExqlINI.ProgressBar Then
                                pbform.pb.Properties.Maximum = GetRecords
                            End If
                        Else
                            SqlComm.CommandText = "SET ROWCOUNT 0 " & SQLTEXT
                            If frm.ExqlINI.ProgressBar Then
                                ' Counting runs a separate query before the real one, so an
                                ' unlimited query makes two trips when the progress bar is on. A
                                ' result of -1 (no FROM found) or 0 (error) becomes the maximum as
                                ' is.
                                pbform.pb.Properties.Maximum = GetSQLServerRowCount(thisSQLCN, SQLTEXT)
                            End If
                        End If
                        If frm.ExqlINI.ProgressBar Then
                            pbform.lb_totalrecords.Text = pbform.pb.Properties.Maximum
                            pbform.lb_totalrecords.Refresh()
                        End If

                        SqlComm.CommandTimeout = frm.ExqlINI.QueryTimeOut

                        If thisSQLCN.State = ConnectionState.Closed Then
                            thisSQLCN.Open()
                        End If
                        Dim sqlDA As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SqlComm)
                        If frm.ExqlINI.ProgressBar Then
                            ' Hooked only for the duration of the fill and removed right after, so
                            ' later changes to thisDT do not move the progress counter.
                            ' RemoveHandler works with a new delegate because delegates to the
                            ' same method and instance compare equal.
                            AddHandler thisDT.RowChanging, New DataRowChangeEventHandler(AddressOf DataTable_RowChanging)
                        End If
                        sqlDA.Fill(thisDT)
                        If frm.ExqlINI.ProgressBar Then
                            RemoveHandler thisDT.RowChanging, New DataRowChangeEventHandler(AddressOf DataTable_RowChanging)
                        End If
                        DataGrid1.DataSource = thisDT
                        ' The label text is set even when the progress form was never shown.
                        pbform.Label1.Text = "Formatting Grid "
                        pbform.Label1.Refresh()
                        Cnt = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & Cnt & " Record(s)"
                        sqlDA = Nothing
                        ' Closing right after the fill returns this connection; a closed
                        ' connection does not affect the filled table.
                        thisSQLCN.Close()
                        Me.Cursor = Cursors.Default
                        pbform.Hide()
                    Catch ex As Exception
                        pbform.Hide()
                        If thisSQLCN.State <> ConnectionState.Closed Then thisSQLCN.Close()
                        ' Abort messages end without a message or log entry; every other error is
                        ' shown and logged with the SQL text.
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then

                        Else
                            MsgBox("There is an error in the SQL Statement, " & ex.Message, , "Error in SQL")
                            AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                        End If

                    End Try
                ' Uses the shared ODBC connection frm.ThisConnection.iSeriesNET_CN without opening
                ' it in the branch itself. The count call opens it when the progress bar is on.
                ' Otherwise the adapter's Fill opens a closed connection and closes it again
                ' afterwards.
                Case EXQLAction.ConnectionType.iSeriesNET
                    Try
                        If frm.ExqlINI.ProgressBar Then
                            pbform.Label1.Text = "Getting Record Count"
                        End If
                        Dim thisNETDT As New DataTable
                        Dim odbcCM As Odbc.OdbcCommand = New Odbc.OdbcCommand


                        If GetRecords > 0 Then
                            ' Appends the DB2 limit clause: "SELECT a FROM t" with 50 becomes
                            ' "SELECT a FROM t FETCH FIRST 50 ROWS ONLY". With a limit, no count
                            ' query runs, because the limit is the progress maximum.
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                            If frm.ExqlINI.ProgressBar Then
                                pbform.pb.Properties.Maximum = GetRecords
                            End If
                        Else
                            If frm.ExqlINI.ProgressBar Then
                                pbform.pb.Properties.Maximum = Get_ISeriesNET_RowCount(frm.ThisConnection.iSeriesNET_CN, SQLTEXT)
                            End If
                        End If
                        If frm.ExqlINI.ProgressBar Then
                            pbform.lb_totalrecords.Text = pbform.pb.Properties.Maximum
                            pbform.lb_totalrecords.Refresh()
                        End If

                        odbcCM.CommandText = SQLTEXT
                        ' The command timeout comes from the same setting as the count query,
                        ' which sets it on its own command.
                        odbcCM.Connection = frm.ThisConnection.iSeriesNET_CN
                        odbcCM.CommandTimeout = frm.ExqlINI.QueryTimeOut
                        Dim odbcDA As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(odbcCM)

                        If frm.ExqlINI.ProgressBar Then
                            AddHandler thisNETDT.RowChanging, New DataRowChangeEventHandler(AddressOf DataTable_RowChanging)
                        End If

                        stime = Now
                        ' Rows load into a table local to this branch, which becomes thisDT only
                        ' after timing. A failed fill therefore leaves thisDT as it was created.
                        thisNETDT.BeginLoadData()
                        odbcDA.Fill(thisNETDT)
                        thisNETDT.EndLoadData()
                        ' Hidden after every successful fill, whether or not the progress setting
                        ' showed it.
                        pbform.Hide()
                        If frm.ExqlINI.ProgressBar Then
                            RemoveHandler thisNETDT.RowChanging, New DataRowChangeEventHandler(AddressOf DataTable_RowChanging)
                        End If
                        etime = Now
                        Dim stime_seconds, etime_seconds As Int32
                        ' The result is the full difference between the two times. Example:
                        ' 10:15:20.250 to 10:15:23.750 gives 3.5 seconds.
                        stime_seconds = (CInt(stime.Minute) * 60) + CInt(stime.Second)
                        etime_seconds = (CInt(etime.Minute) * 60) + CInt(etime.Second)
                        qtime = CSng(etime.Subtract(stime).TotalSeconds)

                        Me.Text = ThisQueriesName & "   Results retrieved in " & qtime & " Seconds"
                        System.Windows.Forms.Application.DoEvents()
                        ' From here thisDT and thisNETDT name the same table object, and setting
                        ' thisNETDT to Nothing below drops only the local reference.
                        thisDT = thisNETDT
                        thisNETDT.Dispose()
                        odbcDA.Dispose()
                        odbcCM.Dispose()
                        thisODBCCN.Dispose()

                        GC.Collect(GC.GetGeneration(thisNETDT))
                        thisNETDT = Nothing
                        odbcCM = Nothing
                        odbcDA = Nothing
                        thisODBCCN = Nothing
                        DataGrid1.DataSource = thisDT
                        Cnt = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & Cnt & " Record(s)"
                        System.Windows.Forms.Application.DoEvents()
                        Me.Cursor = Cursors.Default

                    Catch ex As Exception
                        pbform.Hide()
                        ' Abort messages show nothing, but unlike the SQL Server branch every
                        ' error here, aborts included, is logged. Error text containing "FETCH not
                        ' expected" points at the added FETCH FIRST clause, and the user gets the
                        ' dedicated message instead of the generic one.
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                        ElseIf ex.Message.IndexOf("FETCH not expected") > 0 Then
                            MsgBox("Only the green stoplight may be used with older AS400 operating systems.", MsgBoxStyle.Critical, "FETCH Not Supported")
                        Else
                            MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, , "Error in SQL")
                        End If
                        AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                    End Try
                ' Same flow as the iSeriesNET branch, on frm.ThisConnection.iSeriesODBCN, with
                ' Get_ISeriesODBC_RowCount for the count.
                Case EXQLAction.ConnectionType.iSeriesODBC
                    Try
                        If frm.ExqlINI.ProgressBar Then
                            pbform.Label1.Text = "Getting Record Count"
                        End If
                        Dim thisODBCDT As New DataTable
                        Dim odbcCM As Odbc.OdbcCommand = New Odbc.OdbcCommand


                        If GetRecords > 0 Then
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                            If frm.ExqlINI.ProgressBar Then
                                pbform.pb.Properties.Maximum = GetRecords
                            End If
                        Else
                            If frm.ExqlINI.ProgressBar Then
                                pbform.pb.Properties.Maximum = Get_ISeriesODBC_RowCount(frm.ThisConnection.iSeriesODBCN, SQLTEXT)
                            End If
                        End If
                        If frm.ExqlINI.ProgressBar Then
                            pbform.lb_totalrecords.Text = pbform.pb.Properties.Maximum
                            pbform.lb_totalrecords.Refresh()
                        End If

                        odbcCM.CommandText = SQLTEXT
                        odbcCM.Connection = frm.ThisConnection.iSeriesODBCN
                        odbcCM.CommandTimeout = frm.ExqlINI.QueryTimeOut
                        Dim odbcDA As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(odbcCM)

                        If frm.ExqlINI.ProgressBar Then
                            AddHandler thisODBCDT.RowChanging, New DataRowChangeEventHandler(AddressOf DataTable_RowChanging)
                        End If

                        stime = Now
                        thisODBCDT.BeginLoadData()
                        odbcDA.Fill(thisODBCDT)
                        thisODBCDT.EndLoadData()
                        pbform.Hide()
                        If frm.ExqlINI.ProgressBar Then
                            RemoveHandler thisODBCDT.RowChanging, New DataRowChangeEventHandler(AddressOf DataTable_RowChanging)
                        End If
                        etime = Now
                        Dim stime_seconds, etime_seconds As Int32
                        stime_seconds = (CInt(stime.Minute) * 60) + CInt(stime.Second)
                        etime_seconds = (CInt(etime.Minute) * 60) + CInt(etime.Second)
                        qtime = CSng(etime.Subtract(stime).TotalSeconds)

                        Me.Text = ThisQueriesName & "   Results retrieved in " & qtime & " Seconds"

                        System.Windows.Forms.Application.DoEvents()
                        thisDT = thisODBCDT
                        thisODBCDT.Dispose()
                        odbcDA.Dispose()
                        odbcCM.Dispose()
                        thisODBCCN.Dispose()

                        GC.Collect(GC.GetGeneration(thisODBCDT))
                        thisODBCDT = Nothing
                        odbcCM = Nothing
                        odbcDA = Nothing
                        thisODBCCN = Nothing

                        DataGrid1.DataSource = thisDT
                        Cnt = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & Cnt & " Record(s)"
                        System.Windows.Forms.Application.DoEvents()
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        pbform.Hide()
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                        ElseIf ex.Message.IndexOf("FETCH not expected") > 0 Then
                            MsgBox("Only the green stoplight may be used with older AS400 operating systems.", MsgBoxStyle.Critical, "FETCH Not Supported")
                        Else
                            MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, , "Error in SQL")
                        End If
                        AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                    End Try
                ' Fills thisDT directly from the shared frm.ThisConnection.OracleNet connection,
                ' with ROWNUM wrapping for the limit.
                Case EXQLAction.ConnectionType.Oracle

                    Try
                        Dim DT As New DataTable


                        If frm.ExqlINI.Debug Then
                            AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - Opening ORACLE ... ")
                        End If
                        ' Create the command object.
                        Dim OraCom As New OracleClient.OracleCommand

                        If GetRecords > 0 Then
                            ' Wrapping applies the row cut after the inner query's own ORDER BY,
                            ' so "SELECT a FROM t ORDER BY a" with 50 keeps the first 50 sorted
                            ' rows.
                            SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords

                            If frm.ExqlINI.ProgressBar Then
                                pbform.pb.Properties.Maximum = GetRecords
                            End If
                        Else
                            If frm.ExqlINI.ProgressBar Then
                                pbform.pb.Properties.Maximum = Get_Oracle_RowCount(frm.ThisConnection.OracleNet, SQLTEXT)
                            End If
                        End If
                        If frm.ExqlINI.ProgressBar Then
                            pbform.lb_totalrecords.Text = pbform.pb.Properties.Maximum
                            pbform.lb_totalrecords.Refresh()
                        End If

                        OraCom.CommandText = SQLTEXT
                        OraCom.Connection = frm.ThisConnection.OracleNet


                        ' Opens the shared connection only when it is not already open, and the
                        ' branch does not close it.
                        If OraCom.Connection.State = ConnectionState.Open Then
                            If frm.ExqlINI.Debug Then
                                AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE connection is open ")
                            End If
                        Else
                            If frm.ExqlINI.Debug Then
                                AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE connection is NOT open ")
                            End If
                            OraCom.Connection.Open()
                        End If

                        Dim OraDA As New OracleClient.OracleDataAdapter(OraCom)


                        If frm.ExqlINI.ProgressBar Then
                            AddHandler thisDT.RowChanging, New DataRowChangeEventHandler(AddressOf DataTable_RowChanging)
                        End If
                        stime = Now
                        thisDT.BeginLoadData()
                        ' Unlike the iSeries branches, rows go straight into thisDT. An abort
                        ' thrown from the progress handler leaves the rows added so far in it,
                        ' unbound.
                        OraDA.Fill(thisDT)
                        thisDT.EndLoadData()
                        etime = Now

                        qtime = DateDiff(DateInterval.Second, stime, etime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                        pbform.Hide()
                        If frm.ExqlINI.ProgressBar Then
                            RemoveHandler thisDT.RowChanging, New DataRowChangeEventHandler(AddressOf DataTable_RowChanging)
                        End If
                        Me.Text = ThisQueriesName & "   Results retrieved in " & qtime & " Seconds"
                        DT.Dispose()
                        OraDA.Dispose()
                        OraCom.Dispose()
                        thisODBCCN.Dispose()
                        GC.Collect(GC.GetGeneration(DT))
                        DT = Nothing
                        OraCom = Nothing
                        OraDA = Nothing
                        thisODBCCN = Nothing
                        DataGrid1.DataSource = thisDT
                        Cnt = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & Cnt & " Record(s)"
                        System.Windows.Forms.Application.DoEvents()
                        Me.Cursor = Cursors.Default


                    Catch ex As Exception
                        ' This Catch does not hide the progress form; the Hide after the Select
                        ' does, because control continues there after any branch's Catch.
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                        Else
                            MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, , "Error in SQL")
                            AddToErrorLog(frm.ExqlINI.InstalledPath, "There is an error in the SQL Statement, " & vbCrLf & ex.Message & vbCrLf & SQLTEXT)
                        End If
                    End Try

                ' Opens an ADO recordset on the shared connection and fills a local DT. It then
                ' rebuilds every column in thisDT and copies each row with null replacement. The
                ' grid is bound to thisDT, not DT.
                Case EXQLAction.ConnectionType.AS400
                    Try
                        Dim DT As New DataTable
                        Dim thisADODBRD As ADODB.Recordset = New ADODB.RecordsetClass

                        Dim thisADODBCmd As ADODB.Command = New ADODB.Command
                        Dim OleDAD As New OleDb.OleDbDataAdapter
                        If GetRecords > 0 Then
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                        End If
                        Dim columnCount As Integer
                        Dim AType As Type
                        Dim NewRecs As Integer = 0

                        DT.BeginLoadData()
                        stime = Now()
                        ' Uses the thisADODBRS recordset created at the top of Load, so the Catch
                        ' below can close it.
                        thisADODBRS.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                        OleDAD.Fill(DT, thisADODBRS)
                        DT.EndLoadData()
                        etime = Now()
                        thisADODBRS.Close()

                        qtime = DateDiff(DateInterval.Second, stime, etime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        Me.Text = ThisQueriesName & "   Results retrieved in " & qtime & " Seconds"

                        System.Windows.Forms.Application.DoEvents()


                        ' A new DataColumn holds String unless its type is changed. Only Decimal
                        ' source columns stay Decimal, and columns the provider typed as DBNull
                        ' become Decimal. Dates, integers and every other type become text.
                        columnCount = DT.Columns.Count
                        Dim x As Integer = 0
                        Dim ccount As Integer = 0
                        For x = 0 To columnCount - 1
                            Dim col As New DataColumn(DT.Columns(x).ColumnName)
                            col.AllowDBNull = True
                            If DT.Columns(x).DataType.FullName = "System.Decimal" Then
                                col.DataType = DT.Columns(x).DataType
                            End If
                            If DT.Columns(x).DataType.FullName = "System.DBNull" Then
                                col.DataType = Type.GetType("System.Decimal")
                            End If
                            thisDT.Columns.Add(col)
                        Next

                        Dim NoNull As Boolean = False
                        Dim thisRow As DataRow
                        ' Copies each row. With column types Decimal, Decimal, String, the row
                        ' (12.5, NULL, "AB") becomes (12.5, 0, "AB"). A NULL in a date source
                        ' column fails when "" is written into DT; the empty Catch swallows that,
                        ' so the copied cell stays null.
                        For Each row As DataRow In DT.Rows
                            thisRow = thisDT.NewRow()
                            NewRecs += 1
                            For i As Integer = 0 To columnCount - 1
                                If Not row(i) Is System.DBNull.Value Then
                                    AType = row(i).GetType
                                    ' HasElementType is true for array values, such as the Byte()
                                    ' arrays binary columns return. These go through CStr, and a
                                    ' failed conversion is logged with the SQL while the cell
                                    ' stays null.
                                    If AType.HasElementType Then
                                        Try
                                            thisRow(i) = CStr(row(i))
                                        Catch sEx As Exception
                                            AddToErrorLog(frm.ExqlINI.InstalledPath, "String Converter Error" & vbCrLf & sEx.Message & vbCrLf & SQLTEXT)
                                        End Try
                                    Else
                                        ' Any other value goes into a String or Decimal column and
                                        ' is converted by the DataTable; an Integer 7 becomes "7"
                                        ' in a text column.
                                        thisRow(i) = row(i)
                                    End If
                                Else
                                    Try
                                        AType = DT.Columns(i).DataType
                                        If AType.FullName = "System.Decimal" Then
                                            row(i) = 0
                                            thisRow(i) = 0
                                        Else
                                            row(i) = ""
                                            thisRow(i) = ""
                                        End If
                                    Catch nullEx As Exception
                                    End Try
                                End If
                            Next
                            thisDT.Rows.Add(thisRow)
                        Next row

                        DT.Dispose()
                        OleDAD.Dispose()
                        GC.Collect(GC.GetGeneration(DT))
                        DT = Nothing
                        thisADODBCmd = Nothing
                        OleDAD = Nothing
                        DataGrid1.DataSource = thisDT
                        Cnt = thisDT.Rows.Count
                        lbl_NumRecords.Text = "Query Retrieved " & Cnt & " Record(s)"

                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        ' Only an open recordset is closed, because the normal path may already
                        ' have closed it before the error.
                        If thisADODBRS.State <> ObjectStateEnum.adStateClosed Then
                            thisADODBRS.Close()
                            thisADODBRS = Nothing
                        End If
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then

                        Else
                            MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, , "Error in SQL")
                            ' ADO keeps provider errors on the connection's Errors collection.
                            ' Each is listed by number and description in a second message box
                            ' after the general one.
                            If frm.ThisConnection.ADODB_CN.Errors.Count > 0 Then
                                Dim strError As String
                                Dim i As Integer = 0
                                For i = 0 To frm.ThisConnection.ADODB_CN.Errors.Count - 1
                                    strError &= vbCrLf & "#" & frm.ThisConnection.ADODB_CN.Errors(i).Number & "  " & frm.ThisConnection.ADODB_CN.Errors(i).Description
                                Next
                                MsgBox("Error message from Connection: " & strError, , "Additional information")
                            End If
                        End If
                        AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                    End Try
            End Select
            ' Reads the debug flag from GlobalDefResults rather than frm. When it is on, the final
            ' SQL text, limits included, goes to the clipboard, and clipboard failures are
            ' ignored.
            If GlobalDefResults.ExqlINI.Debug Then
                Try
                    Clipboard.SetDataObject(SQLTEXT)
                Catch exp As Exception

                End Try

            End If
            ' Written again on every path, so a branch that failed early or did nothing ends with
            ' "Query Retrieved 0 Record(s)".
            lbl_NumRecords.Text = "Query Retrieved " & Cnt & " Record(s)"
            Me.Cursor = Cursors.Default

            ' Applied after DataGrid1 has its data source, whichever branch ran.
            LoadALayout()

            pbform.Hide()

        Catch ex As Threading.ThreadAbortException
            ' A ThreadAbortException is raised again at the end of each branch's general Catch, so
            ' it arrives here. ResetAbort stops it from travelling further, then the table and
            ' grid are freed and the form closes.
            Threading.Thread.ResetAbort()
            thisDT.Dispose()
            DataGrid1.Dispose()
            GC.Collect(GC.GetGeneration(thisDT))
            thisDT = Nothing
            ThisDataSet = Nothing
            SQLReader = Nothing
            pbform.Hide()
            MyBase.Dispose(True)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Closing raises frmQueryResults_Closing, which frees the table and grid.
    ''' </summary>
    Private Sub btn_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Done.Click
        Me.Cursor = Cursors.Default
        Me.Close()
    End Sub

    ''' <summary>
    ''' Frees thisDT and DataGrid1 on every close path. Dispose(True) leaves the form disposed, so
    ''' it cannot be shown again.
    ''' </summary>
    Private Sub frmQueryResults_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing


        Me.Cursor = Cursors.Default
        If Not thisDT Is Nothing Then
            thisDT.Dispose()
            GC.Collect(GC.GetGeneration(thisDT))
        End If
        If Not DataGrid1 Is Nothing Then
            DataGrid1.Dispose()
        End If

        thisDT = Nothing
        ThisDataSet = Nothing
        SQLReader = Nothing
        MyBase.Dispose(True)
    End Sub

    ''' <summary>
    ''' Maps the combo text to a grid view mode. Texts must match exactly, including the spelling
    ''' "Hierarchial"; any other text leaves the view unchanged.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Select Case ComboBox1.Text

            Case "Normal"
                DataGrid1.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.Normal
            Case "Form"
                DataGrid1.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.Form
            Case "Group By"
                DataGrid1.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.GroupBy
            Case "Multiple Lines"
                DataGrid1.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.MultipleLines
            Case "Hierarchial"
                DataGrid1.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.Hierarchical
            Case "Multiple Lines Fixed"
                DataGrid1.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.MultipleLinesFixed
            Case "Inverted"
                DataGrid1.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.Inverted
        End Select
    End Sub

    ''' <summary>
    ''' Sums every row of thisDT column by column, whatever filter or grouping the grid shows, and
    ''' writes the total into the grid column with the same index. Values 1200.5 and -2435 give
    ''' -1234.5, shown as "(1,234.5)", and a total of 1000 shows as "1,000". A null or non-numeric
    ''' cell throws, and the empty Catch leaves that column's footer as it was.
    ''' </summary>
    Private Sub SetFootersToSum()
        ' ******************************************************
        ' Description: Gets the column total and sets the column footer to that value
        ' ******************************************************
        Dim i As Integer
        Dim j As Integer
        Dim ColTotal As Double
        For i = 0 To thisDT.Columns.Count - 1
            ColTotal = 0
            Try
                For j = 0 To thisDT.Rows.Count - 1
                    ColTotal += thisDT.Rows(j)(i)
                Next
                DataGrid1.Columns(i).FooterText = Format(ColTotal, "#,##0.##;(#,##0.##)")
            Catch ex As Exception
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Writes the literal text "Avg" into every footer; no average is computed.
    ''' </summary>
    Private Sub SetFootersToAvg()
        ' ******************************************************
        ' Description: Set column footers to Avg
        ' ******************************************************
        Dim i As Integer
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).FooterText = "Avg"
        Next
    End Sub
    Private Sub SetFootersToNone()
        ' ******************************************************
        ' Description: Set column footers to Blank
        ' ******************************************************
        Dim i As Integer
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).FooterText = ""
        Next
    End Sub
    ''' <summary>
    ''' One handler serves three radio buttons. CheckedChanged also fires on the button being
    ''' cleared, so only the newly checked one acts, chosen by control name.
    ''' </summary>
    Private Sub chkSummaryFooters_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Sum.CheckedChanged, chk_none.CheckedChanged, chk_AVG.CheckedChanged
        ' ******************************************************
        ' Description: Select the method that total footers will display
        ' ******************************************************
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
    ''' <summary>
    ''' Sums are rewritten after a band expands or collapses, but only while Sum is the selected
    ''' footer mode.
    ''' </summary>
    Private Sub DataGrid1_Expand(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BandEventArgs) Handles DataGrid1.Expand
        If chk_Sum.Checked Then
            SetFootersToSum()
        End If
    End Sub
    Private Sub DataGrid1_Collapse(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BandEventArgs) Handles DataGrid1.Collapse
        If chk_Sum.Checked Then
            SetFootersToSum()
        End If
    End Sub
    ''' <summary>
    ''' Adds every row index of the first split to the selection. Copy and CSV export both walk
    ''' SelectedRows, so this makes them cover every row.
    ''' </summary>
    Private Sub mnu_SelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_SelectAll.Click
        For i As Integer = 0 To DataGrid1.Splits(0).Rows.Count - 1
            DataGrid1.SelectedRows.Add(i)
        Next
    End Sub
    ''' <summary>
    ''' Sets DataGrid1.Row to each selected row index so that column Text reads that row; the
    ''' current row ends on the last selected one. With SelRange on, only the selected columns are
    ''' copied, otherwise every column. Each cell is followed by a tab and each row by a line break,
    ''' so two rows of two cells give "A&lt;tab&gt;B&lt;tab&gt;" and "C&lt;tab&gt;D&lt;tab&gt;".
    ''' Passing False keeps the data on the clipboard only while the program runs.
    ''' </summary>
    Private Sub CopySelectedToClipboard()
        ' ******************************************************
        ' Description: Copy selected rows to clipboard
        ' ******************************************************
        If DataGrid1.SelectedRows.Count > 0 Then
            Dim myCol As C1.Win.C1TrueDBGrid.C1DataColumn
            Dim myrow As Long
            Dim sData As String
            For Each myrow In DataGrid1.SelectedRows
                DataGrid1.Row = myrow
                If DataGrid1.SelRange = True Then
                    For Each myCol In DataGrid1.SelectedCols
                        sData += myCol.Text & vbTab
                    Next myCol
                    sData += vbCrLf
                Else
                    For Each myCol In DataGrid1.Columns
                        sData += myCol.Text & vbTab
                    Next myCol
                    sData += vbCrLf
                End If
            Next myrow
            Clipboard.SetDataObject(sData, False)
        Else
            MsgBox("Please select a range of cells")
        End If
    End Sub


    Private Sub mnu_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Copy.Click
        CopySelectedToClipboard()
    End Sub

    ''' <summary>
    ''' Hands the grid to CopyToExcel in a modal dialog; this form waits until that dialog closes.
    ''' </summary>
    Private Sub mnu_ExportToExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_ExportToExcel.Click
        Dim frmCE As New CopyToExcel(DataGrid1)
        frmCE.ShowDialog()
    End Sub

    ''' <summary>
    ''' Takes the caption of the first selected column and sets a Sum aggregate with "Standard"
    ''' number format on each first-split display column with that caption. Other selected columns
    ''' are ignored.
    ''' </summary>
    Private Sub mnu_SumByGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_SumByGroup.Click
        ' ******************************************************
        ' Description: Group data by select columns
        ' ******************************************************
        If DataGrid1.SelectedCols.Count > 0 Then
            Dim mCaption As String = DataGrid1.SelectedCols.Item(0).Caption
            For i As Integer = 0 To DataGrid1.Splits(0).DisplayColumns.Count - 1
                If DataGrid1.Columns(i).Caption = mCaption Then
                    DataGrid1.Splits(0).DisplayColumns(i).DataColumn.Aggregate = C1.Win.C1TrueDBGrid.AggregateEnum.Sum
                    DataGrid1.Splits(0).DisplayColumns(i).DataColumn.NumberFormat = "Standard"
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears the aggregate for columns matching the first selected caption. The "Standard" number
    ''' format set by the sum menu stays.
    ''' </summary>
    Private Sub mnu_RemovesumByGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_RemovesumByGroup.Click
        If DataGrid1.SelectedCols.Count > 0 Then
            Dim mCaption As String = DataGrid1.SelectedCols.Item(0).Caption
            For i As Integer = 0 To DataGrid1.Splits(0).DisplayColumns.Count - 1
                If DataGrid1.Columns(i).Caption = mCaption Then
                    DataGrid1.Splits(0).DisplayColumns(i).DataColumn.Aggregate = C1.Win.C1TrueDBGrid.AggregateEnum.None
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sizes each display column of the first split to its contents; other splits are left alone.
    ''' </summary>
    Private Sub btn_Autosize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Autosize.Click
        For i As Integer = 0 To DataGrid1.Splits(0).DisplayColumns.Count - 1
            DataGrid1.Splits(0).DisplayColumns(i).AutoSize()
        Next
    End Sub
    ''' <summary>
    ''' Turns Nothing and DBNull into empty text so that writing never fails on them. Any other
    ''' object is returned through its string conversion.
    ''' </summary>
    Private Function NN(ByVal TestItem As Object) As String
        If TestItem Is Nothing Then
            Return ""
        End If
        If TestItem Is DBNull.Value Then
            Return ""
        End If
        Return TestItem
    End Function
    ''' <summary>
    ''' Only prepares the dialog; the file is written in SaveFileDialog1_FileOk. Above 64000
    ''' selected rows, Yes keeps .csv and sets multifile so the writer splits the output into files
    ''' of up to 64000 rows. No writes one file, offered with a .txt name.
    ''' </summary>
    Private Sub mnu_CSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CSV.Click

        ' ******************************************************
        ' Description: Export query data to CSV function
        '******************************************************
        ExportTO = "CSV"
        If DataGrid1.SelectedRows.Count > 0 Then
            ' Uses the same 64000-row threshold at which SaveFileDialog1_FileOk starts a new file.
            If DataGrid1.SelectedRows.Count > 64000 Then
                Dim result As MsgBoxResult = MsgBox("This is a large result set would you like it broken into multiple files with up to 64k rows each?", MsgBoxStyle.YesNo, "Multiple files")
                If result = MsgBoxResult.Yes Then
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
    ''' Runs once the user confirms a file name. XLS, RTF and PDF go straight to the grid's own
    ''' exporters. Anything else writes delimited text of the selected rows, reading each row by
    ''' making it current and taking each column's Text.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        Me.Cursor = Cursors.WaitCursor
        Select Case ExportTO
            Case "XLS"
                DataGrid1.ExportToExcel(SaveFileDialog1.FileName)
            Case "RTF"
                DataGrid1.ExportToRTF(SaveFileDialog1.FileName)
            Case "PDF"
                DataGrid1.ExportToPDF(SaveFileDialog1.FileName)
            Case Else
                Dim stream As StreamWriter
                Dim TotalCount As Integer = 0
                Dim FileCounter As Integer = 0
                'Check for an existing file matching file name pick-up and delete it first
                If File.Exists(SaveFileDialog1.FileName) Then
                    File.Delete(SaveFileDialog1.FileName)
                End If

                'Open file for writing from the beginning
                stream = New StreamWriter(SaveFileDialog1.FileName, False)
                Try
                    Dim ThisColumn As C1.Win.C1TrueDBGrid.C1DataColumn
                    Dim i As Integer
                    Me.Cursor = Cursors.WaitCursor
                    Dim counter As Long
                    Dim Headercount As Integer = 0
                    Dim Separator As String = ","
                    ' The separator is asked for on every export. Cancel returns empty text, which
                    ' writes values with nothing between them. Values are written unquoted, so a
                    ' separator inside a value splits it.
                    Separator = InputBox("Character for separator", "Separator", ",")
                    If MsgBox("Include Column headings?", MsgBoxStyle.YesNo, "Include headings in CSV File") = MsgBoxResult.Yes Then
                        ' Headings use column captions, with a separator after each one including
                        ' the last, matching the trailing separator on data lines. Headercount
                        ' keeps the choice so that each split file repeats the headings.
                        Dim HR As Boolean = True
                        If HR Then
                            Headercount = 1
                        End If
                        Dim ColCount As Integer = 0
                        If DataGrid1.SelRange = True Then
                            For Each ThisColumn In DataGrid1.SelectedCols
                                stream.Write(NN(ThisColumn.Caption) & Separator)
                                ColCount += 1
                            Next
                        Else
                            For Each ThisColumn In DataGrid1.Columns
                                stream.Write(NN(ThisColumn.Caption) & Separator)
                                i += 1
                            Next
                        End If
                        stream.WriteLine()
                    End If

                    If DataGrid1.SelectedRows.Count > 0 Then
                        Dim Rowsofar As Integer = 0 + Headercount
                        For Each counter In DataGrid1.SelectedRows
                            DataGrid1.Row = counter
                            TotalCount += 1
                            ' TotalCount counts data rows in the current file. With 130000 rows,
                            ' rows 1 to 64000 go to Results.csv. The 64001st row opens
                            ' Results_1.csv and restarts the count at 1, so Results_1.csv gets
                            ' 64000 rows and Results_2.csv the last 2000.
                            If TotalCount > 64000 And multifile Then
                                FileCounter = FileCounter + 1
                                TotalCount = 1
                                stream.Close()
                                Dim tempFileName As String
                                ' The name is cut at the last "." in the whole path. Example:
                                ' C:\data\Results.csv gives C:\data\Results_1.csv.
                                tempFileName = SaveFileDialog1.FileName.Substring(0, SaveFileDialog1.FileName.LastIndexOf("."))
                                tempFileName = tempFileName & "_" & FileCounter
                                tempFileName = tempFileName & SaveFileDialog1.FileName.Substring(SaveFileDialog1.FileName.LastIndexOf("."))

                                ' Each split file is created fresh; an existing file with the same
                                ' suffixed name is overwritten.
                                stream = New StreamWriter(tempFileName, False)
                                If Not Headercount = 0 Then
                                    If DataGrid1.SelRange = True Then
                                        For Each ThisColumn In DataGrid1.SelectedCols
                                            stream.Write(NN(ThisColumn.Caption) & Separator)
                                            i += 1
                                        Next
                                    Else
                                        For Each ThisColumn In DataGrid1.Columns
                                            stream.Write(NN(ThisColumn.Caption) & Separator)
                                            i += 1
                                        Next
                                    End If
                                    stream.WriteLine()
                                End If

                            End If
                            If DataGrid1.SelRange = True Then
                                Dim ColumnNumber As Integer = 0
                                For Each ThisColumn In DataGrid1.SelectedCols
                                    stream.Write(NN(ThisColumn.Text) & Separator)
                                    ColumnNumber += 1
                                Next
                            Else
                                Dim ColumnNumber As Integer = 0
                                For Each ThisColumn In DataGrid1.Columns
                                    stream.Write(NN(ThisColumn.Text) & Separator)
                                    ColumnNumber += 1
                                Next
                            End If
                            Rowsofar += 1
                            stream.WriteLine()
                        Next
                    Else
                        MsgBox("Please select a range of cells")
                    End If


                    stream.Close()
                    Me.Cursor = Cursors.Default

                    MsgBox("File Done", MsgBoxStyle.Information, "Complete")

                Catch exp As Exception
                    ' The stream is closed on error, so rows written before the failure stay in
                    ' the file.
                    MsgBox("An error occured while writing file" & vbCrLf & exp.Message)
                    stream.Close()
                    Me.Cursor = Cursors.Default
                End Try
                Me.Cursor = Cursors.Default
        End Select
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picks the PDF exporter, which SaveFileDialog1_FileOk uses once a name is confirmed.
    ''' </summary>
    Private Sub mnu_Export_PDF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Export_PDF.Click
        ExportTO = "PDF"
        SaveFileDialog1.Filter = "PDF File (*.PDF)|*.PDF"
        SaveFileDialog1.FileName = "Results.PDF"
        SaveFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Picks the grid's Excel exporter; the row splitting of the CSV path does not apply.
    ''' </summary>
    Private Sub mnu_Export_XLS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Export_XLS.Click
        ExportTO = "XLS"
        SaveFileDialog1.Filter = "XLS File (*.XLS)|*.XLS"
        SaveFileDialog1.FileName = "Results.XLS"
        SaveFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Picks the RTF exporter, which SaveFileDialog1_FileOk uses once a name is confirmed.
    ''' </summary>
    Private Sub mnu_Export_RTF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Export_RTF.Click
        ExportTO = "RTF"
        SaveFileDialog1.Filter = "RTF File (*.RTF)|*.RTF"
        SaveFileDialog1.FileName = "Results.RTF"
        SaveFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Layout files live in ExqlMast, named after frm.CurrentDetailQueryName plus ".lay"; query
    ''' "Sales" loads ExqlMast\Sales.lay. A layout that exists but fails to load is deleted, so the
    ''' next run falls back to the default grid. With no current query name, both layout buttons are
    ''' hidden.
    ''' </summary>
    Private Sub LoadALayout()
        Dim mfilename As String = ""
        Try
            mfilename = frm.ExqlINI.ExqlMast & "\" & frm.CurrentDetailQueryName & ".lay"
            If File.Exists(mfilename) Then
                Me.Cursor = Cursors.WaitCursor
                DataGrid1.LoadLayout(mfilename)
                btn_DelLayout.Visible = True
                Me.Cursor = Cursors.Default
            Else
                btn_DelLayout.Visible = False
            End If

            If frm.CurrentDetailQueryName = "" Then
                btn_DelLayout.Visible = False
                btn_SaveLayout.Visible = False
            End If

        Catch exp As Exception
            Me.Cursor = Cursors.Default
            If File.Exists(mfilename) Then
                File.Delete(mfilename)
                btn_DelLayout.Visible = False
            End If
            Me.Cursor = Cursors.Default
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Replaces any saved layout for the current query with the grid's present layout. It uses the
    ''' same path LoadALayout reads on the next run.
    ''' </summary>
    Private Sub btn_SaveLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SaveLayout.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim mfilename As String = frm.ExqlINI.ExqlMast & "\" & frm.CurrentDetailQueryName & ".lay"
            If File.Exists(mfilename) Then
                File.Delete(mfilename)
            End If
            DataGrid1.SaveLayout(mfilename)
            btn_DelLayout.Visible = True
            MsgBox("Layout Saved!", MsgBoxStyle.Information, "Layout")
            Me.Cursor = Cursors.Default
        Catch exp As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error trying to save layout:" & vbCrLf & exp.Message)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Deletes the layout file. The open grid keeps its layout until the query runs again, as the
    ''' message tells the user.
    ''' </summary>
    Private Sub btn_DelLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DelLayout.Click
        Dim mfilename As String
        Try
            Me.Cursor = Cursors.WaitCursor
            mfilename = frm.ExqlINI.ExqlMast & "\" & frm.CurrentDetailQueryName & ".lay"
            If File.Exists(mfilename) Then
                File.Delete(mfilename)
                MsgBox("Layout deleted!  Re-Run your query to see the default layout", MsgBoxStyle.Critical, "Layout removed")
            End If
        Catch exp As Exception
            MsgBox("Error trying to delete file:" & mfilename & vbCrLf & exp.Message)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Joins the current row's column texts with "|", for example "A|B|C". A "|" inside a value
    ''' splits into extra items and shifts every later position.
    ''' </summary>
    Private Function buildrowdata() As String
        Dim rowData As String
        For i As Integer = 0 To DataGrid1.Columns.Count - 1
            rowData &= DataGrid1.Columns(i).Text
            If i < DataGrid1.Columns.Count - 1 Then
                rowData &= "|"
            End If
        Next
        Return rowData
    End Function

    ''' <summary>
    ''' Starts a drill-down from the first selected row. It first lists drill-downs whose
    ''' DrillFromQueries text contains this query's name, compared in upper case as a substring, and
    ''' whose ExecuteIf condition, if any, matches the row. An empty list stops with a message. The
    ''' list only gates the call: the drill-down that runs is the one named by SelectedAdhoc, and
    ''' nothing runs when that name is not found.
    ''' </summary>
    Private Sub ExecuteAdHocMenuSelection()
        If DataGrid1.SelectedRows.Count = 0 Then
            MsgBox("No row selected!")
            Exit Sub
        End If

        ' *************************************************************
        ' * Build array (dataitem) of selected row
        ' *************************************************************
        DataGrid1.Row = DataGrid1.SelectedRows(0)
        ' buildrowdata reads DataGrid1.Row, which has just been set to the first selected row.
        Dim mRowData As String = buildrowdata()
        Dim dataitems() As String
        ' dataitems stays Nothing when the row text is empty, and then no ExecuteIf condition can
        ' pass.
        If mRowData <> "" Then
            dataitems = mRowData.Split("|")
        End If

        Dim myindex As Integer
        Dim adhocs As String = ""
        Dim passall As Boolean = True

        ' *************************************************************
        ' * Get a list of adhocs that apply to this query window
        ' *************************************************************
        If frm.TheseAdhocs.DrillDowns Is Nothing = False Then
            For myindex = 0 To frm.TheseAdhocs.DrillDowns.GetUpperBound(0)
                If Not frm.TheseAdhocs.DrillDowns(myindex).DrillFromQueries Is Nothing Then
                    If frm.TheseAdhocs.DrillDowns(myindex).DrillFromQueries.ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper) > -1 Then
                        'If there are execute conditions, check those 
                        If frm.TheseAdhocs.DrillDowns(myindex).ExecuteIf.Length > 0 Then
                            ' ExecuteIf holds a 1-based column number, a bar, then comma-separated
                            ' values. "3|A,B" passes when the trimmed third cell equals "A" or
                            ' "B". A row with fewer columns fails.
                            passall = False


                            Dim mfield As String
                            Dim mval As String
                            mfield = frm.TheseAdhocs.DrillDowns(myindex).ExecuteIf.Substring(0, frm.TheseAdhocs.DrillDowns(myindex).ExecuteIf.IndexOf("|"))
                            mval = frm.TheseAdhocs.DrillDowns(myindex).ExecuteIf.Substring(frm.TheseAdhocs.DrillDowns(myindex).ExecuteIf.IndexOf("|") + 1)
                            Dim mexecuteIfVals() As String
                            mexecuteIfVals = mval.Split(",")
                            If mexecuteIfVals Is Nothing = False And dataitems Is Nothing = False Then
                                If dataitems.GetUpperBound(0) >= (mfield - 1) Then
                                    Dim mdatavalue As String
                                    mdatavalue = dataitems(CInt(mfield - 1)).Trim
                                    For lp As Integer = 0 To mexecuteIfVals.GetUpperBound(0)
                                        If mexecuteIfVals(lp) = mdatavalue Then
                                            passall = True
                                        End If
                                    Next
                                End If
                            End If
                        End If
                        If passall Then
                            ' Names are collected upper-cased with a trailing comma, but the text
                            ' serves only the emptiness test below.
                            adhocs &= frm.TheseAdhocs.DrillDowns(myindex).DrillDownName.ToUpper & ","
                        End If
                    End If
                End If
            Next
        End If
        If adhocs.Length = 0 Then
            MsgBox("Sorry, there are no available AdHoc drilldowns available for this query!", MsgBoxStyle.Information, "No drilldown available")
            Exit Sub
        End If

        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.DoEvents()
        Dim selectedadhocIndex As Integer
        ' The row conditions above do not restrict this lookup; SelectedAdhoc picks the drill-down
        ' once at least one qualified.
        selectedadhocIndex = frm.TheseAdhocs.NameToIndex(SelectedAdhoc)
        System.Windows.Forms.Application.DoEvents()
        Dim thisAdHocDrillDown As EDAdHoc.DrillDown
        If selectedadhocIndex > -1 Then
            thisAdHocDrillDown = frm.TheseAdhocs.DrillDowns(selectedadhocIndex)
            'Now that we know which drill down is selected, build the query parameter for it based on this query's results
            Dim tempAction As New EXQLAction
            Dim parm1 As String = "^"
            Dim parm2 As String = "^"
            Dim parm3 As String = "^"
            Dim parm4 As String = "^"
            Dim parm5 As String = "^"
            Dim parm6 As String = "^"
            Dim parm7 As String = "^"
            Dim parma As String = "^"
            Dim parm8 As String = "^"
            Dim parm9 As String = "^"

            ' Each ColToParms entry holds "query|caption" pairs separated by commas, and the pair
            ' for this query names the column whose current-row text becomes the parameter. For
            ' query Q1 and entry "Q1|[Cust No],Q2|Item", the pair is cut out, brackets and quotes
            ' are removed, and the text of column "Cust No" is used. A missing pair or an unknown
            ' column gives "^".
            For i As Integer = 0 To thisAdHocDrillDown.ColToParms.GetUpperBound(0)
                Dim tmpCaption As String
                Dim tmpValue As String
                If thisAdHocDrillDown.ColToParms(i).ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper & "|") > -1 Then
                    tmpCaption = thisAdHocDrillDown.ColToParms(i).Substring(thisAdHocDrillDown.ColToParms(i).ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper & "|"))
                    tmpCaption &= ","
                    tmpCaption = tmpCaption.Substring(0, tmpCaption.IndexOf(","))
                    tmpCaption = tmpCaption.Substring(tmpCaption.IndexOf("|") + 1)
                    tmpCaption = tmpCaption.Replace("""", "").Replace("[", "").Replace("]", "")
                    tmpCaption = tmpCaption.Replace("'", "")
                    Try
                        tmpValue = DataGrid1.Columns(tmpCaption).Text
                    Catch exp As Exception
                        tmpValue = "^"
                    End Try

                Else
                    tmpValue = "^"
                End If
                ' Entry i fills argument i+1 of ViewQueryDetail: the eighth entry goes to parma,
                ' which the call passes eighth. Entries beyond the tenth are ignored, and every
                ' later argument is "^".
                Select Case i
                    Case 0
                        parm1 = tmpValue
                    Case 1
                        parm2 = tmpValue
                    Case 2
                        parm3 = tmpValue
                    Case 3
                        parm4 = tmpValue
                    Case 4
                        parm5 = tmpValue
                    Case 5
                        parm6 = tmpValue
                    Case 6
                        parm7 = tmpValue
                    Case 7
                        parma = tmpValue
                    Case 8
                        parm8 = tmpValue
                    Case 9
                        parm9 = tmpValue
                End Select
            Next
            ' Makes the first selected row current before the drilldown starts. The parameter
            ' values above were read from that same row.
            DataGrid1.Row = DataGrid1.SelectedRows(0)
            ' The new EXQLAction shares this form's connection collections before the drill-down
            ' query runs.
            tempAction.TheseConnections = frm.TheseConnections
            tempAction.ConnectionStringCol = frm.ConnectionStringCol
            tempAction.ViewQueryDetail(thisAdHocDrillDown.DrilltoQueryName, parm1, parm2, parm3, parm4, parm5, parm6, parm7, parma, parm8, parm9, "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^")

            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub Mnu_AdHocDrillDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mnu_AdHocDrillDown.Click
        ExecuteAdHocMenuSelection()
    End Sub

    ''' <summary>
    ''' Double-click selects the current row when nothing is selected, then runs the drill-down for
    ''' the first selected row. With no current row, it asks the user to select one.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        Me.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()
        If DataGrid1.SelectedRows.Count = 0 Then
            If DataGrid1.Row >= 0 Then
                DataGrid1.SelectedRows.Add(DataGrid1.Row)
            End If
        End If
        If DataGrid1.SelectedRows.Count = 0 Then
            MsgBox("Select rows with the record selector to the left of each record or Double click on a record!")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ExecuteAdHocMenuSelection()

    End Sub

    Private Sub btn_Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
End Namespace
