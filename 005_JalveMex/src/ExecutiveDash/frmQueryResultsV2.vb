' Runs one SQL query against the connection kind the caller picked, loads the rows into a
' DataTable bound to a grouping C1 TrueDBGrid, and then offers layout, copy, export, subtotal and
' drill-down tools over that grid. The constructor stores the connection kind, SQL text, row limit
' and parent EXQLAction, and the Load handler does the rest in order. It applies a
' dialect-specific row cap, times the fill and binds thisDT, then fills the subtotal list, applies
' any default layout, ticks the subtotals that layout summed and sizes the navigation panel. Saved
' layouts are .lay files in one folder per query, and a Default_ copy marks the layout loaded on
' open. The bLoading flag stops layout reloads while the layout combo is being rebuilt or saved.
' Drill-downs read the selected row's column texts, match them against the parent's drill-down
' definitions and open the target query in a new results tab.
#Region " Imports"
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports ADODB
Imports C1.Win.C1TrueDBGrid
Imports DevExpress.XtraNavBar
Imports DevExpress.Utils
Imports System.Drawing.Drawing2D
Imports CoreLab.Oracle
Imports System.IO
#End Region

Namespace ExecutiveDash
Public Class frmQueryResultsV2
    ''' <summary>
    ''' Set while the layout combo is rebuilt or a layout is saved or removed;
    ''' cmbLayouts_SelectedIndexChanged returns at once while it is True, so changes the code itself
    ''' makes to the combo do not load a layout file.
    ''' </summary>
    Private bLoading As Boolean = False
#Region "Enumerations"
    ''' <summary>
    ''' Local connection and syntax kinds that only type the fields of cConnection; the Load handler
    ''' switches on the EXQLAction enums instead.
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
#End Region
    ''' <summary>
    ''' Plain holder of connection settings and open connection objects, one field per provider,
    ''' with no behaviour of its own; the queries in Load go through frm.ThisConnection, not through
    ''' this type.
    ''' </summary>
    Public Class cConnection
        Public connectionstring As String
        Public ConnectionName As String
        Public ConnType As ConnectionType
        Public SAPConnection As Object
        Public ADODB_CN As ADODB.Connection
        Public SQL_CN As SqlConnection
        Public OLEDB_CN As OleDbConnection
        Public OracleODBC As System.Data.Odbc.OdbcConnection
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
    ''' Read after the frm_SelectAdHoc dialog, which is given this form, closes; it names the chosen
    ''' drill-down, and a name with no match gives index -1 so nothing opens.
    ''' </summary>
    Public SelectedAdhoc As String         'Contains the Selected Adhoc
    Public ThisQueriesName As String        'Contains the query's name
    Public frm As EXQLAction
    Public thisConnection As cConnection    'Stores connection details
    Private ThisDataSet As DataSet
    ''' <summary>
    ''' The one table bound to DataGrid1; every query branch fills or replaces it, and the footer
    ''' sums, copy, native-view reset and Closing handler all read it.
    ''' </summary>
    Private thisDT As New DataTable
    Private SQLReader As SqlDataReader
    ''' <summary>
    ''' Set in mnu_CSV_Click and read by the delimited writer in SaveFileDialog1_FileOk to start a
    ''' new file every 64000 rows.
    ''' </summary>
    Private multifile As Boolean = False
    ''' <summary>
    ''' Picks the writer in SaveFileDialog1_FileOk: XLS, RTF and PDF go to the grid's own exporters,
    ''' and any other value, such as the empty string mnu_CSV_Click sets, falls through to the
    ''' delimited text writer.
    ''' </summary>
    Private ExportTO As String
    Private SQLTEXT As String
    ''' <summary>
    ''' Row cap for the query: any value above zero is written into the SQL text in the form each
    ''' branch's dialect needs, and zero or less runs the query with no cap.
    ''' </summary>
    Private GetRecords As Integer
    Private Querysource As EXQLAction.ConnectionType
    Private ConnectionString As String
    Private WebServiceAddress As String
    ''' <summary>
    ''' Wall-clock times taken around each fill; their difference in seconds, qtime, feeds the
    ''' record-count label.
    ''' </summary>
    Private stime, etime As DateTime
    Private qtime As Single
    Public HideExportOptions As Boolean = False
    Public abortQuery As Boolean = False
    ''' <summary>
    ''' Checked-item count of lstGroupSums at the last aggregate rebuild, so
    ''' lstGroupSums_SelectedIndexChanged rebuilds only when that count changes.
    ''' </summary>
    Private LastCheckedCount As Integer = 0
    ''' <summary>
    ''' Stores the query inputs for the Load handler, which does all the querying. ThisQueriesName
    ''' is not a parameter, so it must be set before the form loads because Load copies it into the
    ''' title. When the parent runs from Excel, HideExportOptions later hides the PDF, RTF and XLS
    ''' menus.
    ''' </summary>
    Public Sub New(ByRef cfrm As EXQLAction, ByVal cQuerySource As EXQLAction.ConnectionType, ByVal cConnectionString As String, ByVal cSQLTEXT As String, ByVal cGetRecords As Integer, Optional ByVal cWebServiceAddress As String = "")
        MyBase.New()
        Me.InitializeComponent()
        Querysource = cQuerySource
        ConnectionString = cConnectionString
        WebServiceAddress = cWebServiceAddress
        SQLTEXT = cSQLTEXT
        GetRecords = cGetRecords
        frm = cfrm
        If cfrm.RunningFromExcel Then HideExportOptions = True

    End Sub
    ''' <summary>
    ''' Turns Nothing and DBNull into an empty string so captions and cell text can be joined into
    ''' export lines; any other value is converted to String on return.
    ''' </summary>
    Private Function NN(ByVal TestItem As Object) As String
        If TestItem Is Nothing Then Return ""
        If TestItem Is DBNull.Value Then Return ""
        Return TestItem
    End Function
    ''' <summary>
    ''' Runs the query synchronously while the form loads. Each branch caps rows in its SQL dialect,
    ''' copies the final SQL to the clipboard and times the fill. It then binds thisDT and records
    ''' the row count. Errors show a message box, but one whose message equals the thread-abort text
    ''' shows no box.
    ''' </summary>
    Private Sub frmQueryResultsV2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim tmpSecs As Double
        Control.CheckForIllegalCrossThreadCalls = False ' Ignore cross thread calls
        ' Grid direction and odd/even row colours come from the INI settings, and the two colour
        ' editors are set to match so later edits start from the stored colours.
        If frm.ExqlINI.RTLRender = True Then DataGrid1.RightToLeft = RightToLeft.Yes Else DataGrid1.RightToLeft = RightToLeft.No
        DataGrid1.OddRowStyle.BackColor = Color.FromArgb(frm.ExqlINI.OR_R, frm.ExqlINI.OR_G, frm.ExqlINI.OR_B)
        DataGrid1.EvenRowStyle.BackColor = Color.FromArgb(frm.ExqlINI.ER_R, frm.ExqlINI.ER_G, frm.ExqlINI.ER_B)
        CE_Odd.Color = Color.FromArgb(frm.ExqlINI.OR_R, frm.ExqlINI.OR_G, frm.ExqlINI.OR_B)
        CE_Even.Color = Color.FromArgb(frm.ExqlINI.ER_R, frm.ExqlINI.ER_G, frm.ExqlINI.ER_B)
        If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "Load of QueryResults form")

        Try
            Me.Text = ThisQueriesName
            ' The grid opens in group-by view; the copy, select-all and expand/collapse code all
            ' deal with the group rows this view adds.
            Me.DataGrid1.DataView = DataViewEnum.GroupBy

            ' The layout combo is filled before the query runs; FillLayoutList holds bLoading, so
            ' any selection it makes does not load a layout here.
            Call fillLayoutList()
            Me.Cursor = Cursors.WaitCursor
            Dim tmpCount As Integer = 0
            lbl_NumRecords.Text = "0 records Returned"
            ' Exactly one branch runs, chosen by the connection kind given to the constructor; a
            ' kind with no branch leaves the grid unbound and the count at zero.
            Select Case Querysource
                Case EXQLAction.ConnectionType.SAP
                    Try
                        ' The SAP branch passes the SQL text unchanged to ExecuteSQL_SAPGlobal, so
                        ' no row cap is added and no time is measured; the label then reports
                        ' 0.0000 seconds.
                        thisDT = ExecuteSQL_SAPGlobal(SQLTEXT, frm.ThisConnection.SAP_objZLanriDex)
                        Application.DoEvents()
                        DataGrid1.DataSource = thisDT
                        tmpCount = thisDT.Rows.Count
                        Application.DoEvents()
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        Call AddToErrorLog("GlobalDefinitions:ExecuteSQLCustomGL> " & ex.Message & ", " & ex.StackTrace, 2)
                    End Try
                Case EXQLAction.ConnectionType.Access
                    Try
                        Dim mdb As New ADODB.Recordset, oleDA As New OleDb.OleDbDataAdapter
                        ' The row limit is added by rewriting the SQL text, turning "SELECT" into
                        ' "SELECT TOP n ". The match is case-sensitive and changes only the first
                        ' whole word. Example: with GetRecords = 500, "SELECT a FROM t" becomes
                        ' "SELECT TOP 500  a FROM t".
                        If GetRecords > 0 Then SQLTEXT = (New System.Text.RegularExpressions.Regex("\bSELECT\b")).Replace(SQLTEXT, "SELECT TOP " & GetRecords & " ", 1)
                        ' The final SQL text, cap included, goes to the clipboard so the user can
                        ' paste the statement that actually ran; a busy or unavailable clipboard
                        ' must not stop the query, hence the empty Catch.
                        Try
                            Clipboard.Clear()
                            Clipboard.SetDataObject(SQLTEXT)
                        Catch ex As Exception
                        End Try
                        stime = Now()
                        ' The SQL text is read once, forward only, through a read-only cursor.
                        mdb.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                        ' OleDbDataAdapter.Fill accepts an ADODB Recordset and copies its rows
                        ' into thisDT, creating columns from the recordset's fields.
                        oleDA.Fill(thisDT, mdb)
                        mdb.Close()
                        etime = Now()
                        ' Elapsed time is the difference of the two timestamps in seconds.
                        ' Example: a start at 10:02:05.250 and an end at 10:03:07.500 give 62.25
                        ' seconds elapsed.
                        qtime = CSng((etime - stime).TotalSeconds)
                        tmpSecs = qtime
                        Application.DoEvents()
                        DataGrid1.DataSource = thisDT
                        tmpCount = thisDT.Rows.Count
                        Application.DoEvents()
                        oleDA = Nothing
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        ' An error whose message is the thread-abort text is ignored here without
                        ' logging; every other error is shown and logged together with the SQL
                        ' text.
                        If ex.Message = "Thread was being aborted." Then
                        Else
                            MsgBox("Error executing SQL against MS Access " & ex.Message)
                            AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                        End If
                    End Try
                Case EXQLAction.ConnectionType.SystemDSN
                    ' rec is declared outside the Try so the Finally block can still close it when
                    ' Open or Fill fails partway.
                    Dim rec As New ADODB.Recordset
                    Try
                        Dim msDSN As New ADODB.Connection, adp As New OleDb.OleDbDataAdapter
                        If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "SystemDSN query setup")
                        ' The cap depends on the DSN's SQL dialect. With GetRecords = 100 and
                        ' SELECT a FROM t: DB2 appends FETCH FIRST 100 ROWS ONLY, and Oracle gives
                        ' SELECT * FROM (SELECT a FROM t) WHERE ROWNUM <=100. SQL Server prefixes
                        ' SET ROWCOUNT 100, and MySql appends LIMIT 100. A dialect with no case
                        ' runs with no cap.
                        If GetRecords > 0 Then
                            Select Case frm.ThisConnection.ConnSyntax
                                Case EXQLAction.cSyntaxType.DB2 : SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                                ' String.Replace changes every SELECT in the text, subqueries
                                ' included, and matches case exactly; the Access branch above
                                ' changes only the first whole word.
                                Case EXQLAction.cSyntaxType.Access : SQLTEXT = SQLTEXT.Replace("SELECT", "SELECT TOP " & GetRecords & " ")
                                Case EXQLAction.cSyntaxType.DB2 : SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                                Case EXQLAction.cSyntaxType.Oracle : SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
                                Case EXQLAction.cSyntaxType.SQLServer : SQLTEXT = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                                Case EXQLAction.cSyntaxType.MySql : SQLTEXT = SQLTEXT & " LIMIT " & GetRecords
                            End Select
                        End If
                        Try
                            Clipboard.Clear()
                            Clipboard.SetDataObject(SQLTEXT)
                        Catch ex As Exception
                        End Try
                        If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "DSN SQL Text set: " & SQLTEXT)
                        ' BeginLoadData suspends notifications, index upkeep and constraint checks
                        ' while rows arrive; EndLoadData turns them back on once the fill is done.
                        thisDT.BeginLoadData()
                        stime = Now()
                        rec.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                        adp.Fill(thisDT, rec)
                        thisDT.EndLoadData()
                        If frm.ExqlINI.Debug = True And Not thisDT Is Nothing Then AddToErrorLog(frm.ExqlINI.InstalledPath, "DSN Table filled: " & thisDT.Rows.Count)
                        rec.Close()
                        etime = Now()
                        qtime = CSng((etime - stime).TotalSeconds)
                        tmpSecs = qtime
                        Application.DoEvents()
                        DataGrid1.DataSource = thisDT
                        tmpCount = thisDT.Rows.Count
                        adp = Nothing
                        Me.Cursor = Cursors.Default
                    Catch OLeEX As OleDb.OleDbException            'COM error
                        MsgBox("Error executing SQL against DSN " & OLeEX.Message)
                        AddToErrorLog(frm.ExqlINI.InstalledPath, "Error executing DSN Query OleDb.OleDbException: " & OLeEX.Message & vbCrLf)
                    Catch ex As Exception
                        If ex.Message = "Thread was being aborted." Then
                            AddToErrorLog(frm.ExqlINI.InstalledPath, "Thread aborted" & ex.Message)
                        Else
                            MsgBox("Error executing SQL against DSN " & ex.Message)
                            AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                        End If
                    Finally
                        ' Finally runs after success and failure alike. It closes the recordset if
                        ' the Try left it open. For SQL Server syntax it also sets the session's
                        ' SET ROWCOUNT back to 0. ADODB_CN is the parent's connection and is not
                        ' closed here, so the cap would otherwise apply to later statements run on
                        ' it.
                        If rec.State <> ADODB.ObjectStateEnum.adStateClosed Then rec.Close()
                        If GetRecords > 0 And frm.ThisConnection.ConnSyntax = EXQLAction.cSyntaxType.SQLServer Then
                            Try
                                frm.ThisConnection.ADODB_CN.Execute("SET ROWCOUNT 0")
                            Catch resetEx As Exception
                                AddToErrorLog(frm.ExqlINI.InstalledPath, resetEx.Message)
                            End Try
                        End If
                    End Try

                Case EXQLAction.ConnectionType.SQLServer
                    ' The SQL Server branch opens its own connection from the constructor's
                    ' connection string and closes it after the fill or in the Catch.
                    Dim sqlCN As New System.Data.SqlClient.SqlConnection
                    Try
                        ' When a web service address was given, Exit Try leaves the branch before
                        ' any query runs, so the grid stays unbound and the label reports 0
                        ' records.
                        If Me.WebServiceAddress.Length > 0 Then Exit Try
                        Dim cmd As New SqlCommand()
                        sqlCN.ConnectionString = ConnectionString
                        cmd.Connection = sqlCN
                        ' The row setting travels in the same batch as the query, e.g. GetRecords
                        ' = 250 gives SET ROWCOUNT 250 SELECT ..., and no cap sends SET ROWCOUNT 0
                        ' instead. SQLTEXT itself is left unchanged, so the error log records the
                        ' query without this prefix.
                        If GetRecords > 0 Then
                            cmd.CommandText = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                        Else
                            cmd.CommandText = "SET ROWCOUNT 0 " & SQLTEXT
                        End If
                        Try
                            Clipboard.Clear()
                            Clipboard.SetDataObject(cmd.CommandText)
                        Catch ex As Exception
                        End Try
                        ' QueryTimeOut from the INI bounds the command's run time in seconds;
                        ' SqlCommand treats 0 as no limit.
                        cmd.CommandTimeout = frm.ExqlINI.QueryTimeOut
                        If sqlCN.State = ConnectionState.Closed Then sqlCN.Open()
                        Dim da As New SqlDataAdapter(cmd)
                        stime = Now()
                        da.Fill(thisDT)
                        etime = Now()
                        qtime = CSng((etime - stime).TotalSeconds)
                        tmpSecs = qtime
                        Application.DoEvents()
                        DataGrid1.DataSource = thisDT
                        tmpCount = thisDT.Rows.Count
                        da = Nothing
                        sqlCN.Close()
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        If sqlCN.State <> ConnectionState.Closed Then sqlCN.Close()
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                        Else
                            MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                            AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                        End If
                    End Try
                ' Both iSeries branches fill a local table first and only then point thisDT at it,
                ' so thisDT is untouched if the fill fails. The cap is appended to the end of the
                ' statement, e.g. GetRecords = 50 adds FETCH FIRST 50 ROWS ONLY.
                Case EXQLAction.ConnectionType.iSeriesNET
                    Try
                        'Main iSeries connection
                        Dim tmpDT As New DataTable
                        Dim cmd As New OdbcCommand
                        If GetRecords > 0 Then SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                        Try
                            Clipboard.Clear()
                            Clipboard.SetDataObject(SQLTEXT)
                        Catch ex As Exception
                        End Try
                        cmd.CommandText = SQLTEXT
                        cmd.Connection = frm.ThisConnection.iSeriesNET_CN
                        cmd.CommandTimeout = frm.ExqlINI.QueryTimeOut
                        Dim da As New OdbcDataAdapter(cmd)
                        stime = Now()
                        tmpDT.BeginLoadData()
                        da.Fill(tmpDT)
                        tmpDT.EndLoadData()
                        etime = Now()
                        qtime = CSng((etime - stime).TotalSeconds)
                        tmpSecs = qtime
                        Application.DoEvents()
                        thisDT = tmpDT
                        tmpDT.Dispose()
                        da.Dispose()
                        cmd.Dispose()
                        System.GC.Collect(GC.GetGeneration(tmpDT))
                        tmpDT = Nothing
                        cmd = Nothing
                        da = Nothing
                        DataGrid1.DataSource = thisDT
                        tmpCount = thisDT.Rows.Count
                        Application.DoEvents()

                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                        ElseIf ex.Message.IndexOf("FETCH not expected") > 0 Then
                            MsgBox("Only the green stoplight may be used with older AS400 operating systems.", MsgBoxStyle.Critical, "FETCH Not Supported")
                        Else
                            MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                        End If
                        AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                    End Try
                ' Same steps as the iSeriesNET branch, run on the parent's iSeriesODBCN connection
                ' instead.
                Case EXQLAction.ConnectionType.iSeriesODBC
                    Try
                        'Main iSeries connection
                        Dim tmpDT As New DataTable
                        Dim cmd As New OdbcCommand
                        If GetRecords > 0 Then SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                        Try
                            Clipboard.Clear()
                            Clipboard.SetDataObject(SQLTEXT)
                        Catch ex As Exception
                        End Try
                        cmd.CommandText = SQLTEXT
                        cmd.Connection = frm.ThisConnection.iSeriesODBCN
                        cmd.CommandTimeout = frm.ExqlINI.QueryTimeOut
                        Dim da As New OdbcDataAdapter(cmd)
                        stime = Now()
                        tmpDT.BeginLoadData()
                        da.Fill(tmpDT)
                        tmpDT.EndLoadData()
                        etime = Now()

                        qtime = CSng((etime - stime).TotalSeconds)
                        tmpSecs = qtime
                        Application.DoEvents()
                        thisDT = tmpDT

                        tmpDT.Dispose()
                        da.Dispose()
                        cmd.Dispose()
                        System.GC.Collect(GC.GetGeneration(tmpDT))
                        tmpDT = Nothing
                        cmd = Nothing
                        da = Nothing
                        DataGrid1.DataSource = thisDT
                        tmpCount = thisDT.Rows.Count
                        Application.DoEvents()

                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                        ElseIf ex.Message.IndexOf("FETCH not expected") > 0 Then
                            MsgBox("Only the green stoplight may be used with older AS400 operating systems.", MsgBoxStyle.Critical, "FETCH Not Supported")
                        Else
                            MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                        End If
                        AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                    End Try
                Case EXQLAction.ConnectionType.Oracle
                    ' OracleDirect selects the CoreLab OracleCommand on Corelab_Oracle_cn;
                    ' otherwise the System.Data.OracleClient path below runs on OracleNet. Both
                    ' wrap the statement to cap rows, e.g. GetRecords = 20 gives SELECT * FROM
                    ' (original) WHERE ROWNUM <=20. Both also open the parent's connection if it
                    ' is not open and leave it open afterwards.
                    If frm.ThisConnection.OracleDirect = True Then
                        Try
                            If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - Opening ORACLE ... ")
                            Dim cmd As New OracleCommand
                            If GetRecords > 0 Then SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
                            Try
                                Clipboard.Clear()
                                Clipboard.SetDataObject(SQLTEXT)
                            Catch ex As Exception
                            End Try
                            cmd.CommandText = SQLTEXT
                            cmd.Connection = frm.ThisConnection.Corelab_Oracle_cn
                            If cmd.Connection.State = ConnectionState.Open Then
                                If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE TCP/IP connection is open ")
                            Else
                                If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE TCP/IP  connection is NOT open ")
                                cmd.Connection.Open()
                            End If
                            Dim da As New OracleDataAdapter(cmd)
                            stime = Now()
                            thisDT.BeginLoadData()
                            da.Fill(thisDT)   'This is direct, v9.2.0.0 default
                            thisDT.EndLoadData()
                            etime = Now()
                            qtime = CSng((etime - stime).TotalSeconds)
                            tmpSecs = qtime
                            da.Dispose() : cmd.Dispose()
                            cmd = Nothing : da = Nothing
                            DataGrid1.DataSource = thisDT
                            tmpCount = thisDT.Rows.Count
                            Application.DoEvents()
                            Me.Cursor = Cursors.Default
                        Catch ex As Exception
                            If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                            Else
                                MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                                AddToErrorLog(frm.ExqlINI.InstalledPath, "There is an error in the SQL Statement, " & vbCrLf & ex.Message & vbCrLf & SQLTEXT)
                            End If
                        End Try
                        ' Exit Select ends the Oracle case after the direct path, whether it
                        ' succeeded or not, so the OracleClient path never runs as a second
                        ' attempt.
                        Exit Select
                    End If
                    Try
                        Dim tmpDT As New DataTable
                        If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - Opening ORACLE ... ")
                        Dim cmd As New OracleClient.OracleCommand
                        If GetRecords > 0 Then
                            SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
                            If frm.ExqlINI.ProgressBar = True Then

                            End If
                        Else
                            If frm.ExqlINI.ProgressBar = True Then

                            End If
                        End If
                        Try
                            Clipboard.Clear()
                            Clipboard.SetDataObject(SQLTEXT)
                        Catch ex As Exception
                        End Try
                        cmd.CommandText = SQLTEXT
                        cmd.Connection = frm.ThisConnection.OracleNet
                        If cmd.Connection.State = ConnectionState.Open Then
                            If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE connection is open ")
                        Else
                            If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "DEBUG - ORACLE connection is NOT open ")
                            cmd.Connection.Open()
                        End If
                        Dim da As New OracleClient.OracleDataAdapter(cmd)
                        stime = Now()
                        thisDT.BeginLoadData()
                        da.Fill(thisDT)   'This is direct, v9.2.0.0 default
                        thisDT.EndLoadData()
                        etime = Now()
                        qtime = CSng((etime - stime).TotalSeconds)
                        tmpSecs = qtime
                        tmpDT.Dispose()
                        da.Dispose()
                        cmd.Dispose()
                        System.GC.Collect(GC.GetGeneration(tmpDT))
                        tmpDT = Nothing
                        cmd = Nothing
                        da = Nothing
                        DataGrid1.DataSource = thisDT
                        tmpCount = thisDT.Rows.Count
                        Application.DoEvents()
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                        Else
                            MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                            AddToErrorLog(frm.ExqlINI.InstalledPath, "There is an error in the SQL Statement, " & vbCrLf & ex.Message & vbCrLf & SQLTEXT)
                        End If
                    End Try
                ' The AS400 branch reads through the parent's ADODB connection into tmpDT, then
                ' copies it row by row into thisDT with rebuilt column types and with nulls
                ' replaced, so the grid shows no DBNull for this source.
                Case EXQLAction.ConnectionType.AS400
                    Dim tmpMDB As New ADODB.Recordset
                    Try
                        Dim tmpDT As New DataTable
                        Dim rst As New ADODB.Recordset
                        Dim adoCmd As New ADODB.Command
                        Dim oleDA As New OleDb.OleDbDataAdapter
                        If GetRecords > 0 Then SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"

                        Dim thisrow As Integer = 0
                        Try
                            Clipboard.Clear()
                            Clipboard.SetDataObject(SQLTEXT)
                        Catch ex As Exception
                        End Try
                        tmpDT.BeginLoadData()
                        stime = Now()

                        tmpMDB.Open(SQLTEXT, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                        oleDA.Fill(tmpDT, tmpMDB)

                        tmpDT.EndLoadData()
                        etime = Now()

                        tmpMDB.Close()
                        qtime = CSng((etime - stime).TotalSeconds)
                        tmpSecs = qtime
                        Application.DoEvents()
                        Dim cols As Integer = tmpDT.Columns.Count
                        Dim r As Integer = 0
                        Dim c As Integer = 0
                        ' Each new column allows nulls. A Decimal source column stays Decimal and
                        ' a column typed DBNull becomes Decimal. Any other type keeps the
                        ' DataColumn default, String, so dates and integers arrive as text.
                        For r = 0 To cols - 1
                            Dim dc As New DataColumn(tmpDT.Columns(r).ColumnName)
                            dc.AllowDBNull = True
                            If tmpDT.Columns(r).DataType.FullName = "System.Decimal" Then dc.DataType = tmpDT.Columns(r).DataType
                            If tmpDT.Columns(r).DataType.FullName = "System.DBNull" Then dc.DataType = Type.GetType("System.Decimal")
                            thisDT.Columns.Add(dc)
                        Next
                        Dim rowtypefix As Boolean = False
                        ' For every source row a new target row is built cell by cell and added to
                        ' thisDT; thisrow only counts the rows.
                        For Each thisrowitem As DataRow In tmpDT.Rows
                            Dim TestRow As DataRow
                            TestRow = thisDT.NewRow
                            thisrow += 1
                            For c = 0 To cols - 1
                                If thisrowitem(c) IsNot DBNull.Value Then
                                    Dim mytype As Type
                                    mytype = thisrowitem(c).GetType()
                                    ' Array-typed values, found through HasElementType, are stored
                                    ' through a String conversion; a failed conversion is logged
                                    ' and that cell of the new row is left unset.
                                    If mytype.HasElementType Then
                                        'fix string
                                        Try
                                            Dim thisval As Object
                                            thisval = thisrowitem(c)
                                            thisrowitem(c) = thisval
                                            TestRow(c) = CType(thisrowitem(c), String)
                                        Catch ex As Exception
                                            AddToErrorLog(frm.ExqlINI.InstalledPath, "String Converter Error" & vbCrLf & ex.Message & vbCrLf & SQLTEXT)
                                        End Try
                                    Else
                                        TestRow(c) = thisrowitem(c)
                                    End If
                                Else
                                    ' A null becomes 0 when the source column is Decimal and an
                                    ' empty string otherwise, written to both the source row and
                                    ' the new row. Example: a row (NULL, NULL) over columns typed
                                    ' Decimal and String ends up as (0, "") in thisDT. Errors in
                                    ' this step are ignored.
                                    Try
                                        Dim mytype As Type
                                        mytype = tmpDT.Columns(c).DataType
                                        If mytype.FullName = "System.Decimal" Then
                                            thisrowitem(c) = 0
                                            TestRow(c) = 0
                                        Else
                                            thisrowitem(c) = ""
                                            TestRow(c) = ""
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            Next
                            thisDT.Rows.Add(TestRow)
                        Next
                        tmpDT.Dispose()
                        oleDA.Dispose()
                        System.GC.Collect(GC.GetGeneration(tmpDT))
                        tmpDT = Nothing
                        adoCmd = Nothing
                        oleDA = Nothing
                        DataGrid1.DataSource = thisDT
                        tmpCount = thisDT.Rows.Count
                        Me.Cursor = Cursors.Default
                    Catch ex As Exception
                        ' ADODB State is a bit mask, so the open bit is tested with And before
                        ' closing.
                        If (tmpMDB.State And CInt(ADODB.ObjectStateEnum.adStateOpen)) <> 0 Then tmpMDB.Close()
                        tmpMDB = Nothing
                        If ex.Message = "Thread was being aborted." Or ex.Message = "Results Aborted" Then
                        Else
                            MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                        End If
                        AddToErrorLog(frm.ExqlINI.InstalledPath, ex.Message & vbCrLf & SQLTEXT)
                    End Try

            End Select
            ' With debug on, the clipboard receives SQLTEXT once more; for SQL Server this
            ' replaces the batch copied earlier with the text without its SET ROWCOUNT prefix.
            If GlobalDefResults.ExqlINI.Debug = True Then
                Try
                    Clipboard.SetDataObject(SQLTEXT)
                Catch ex As Exception
                End Try
            End If
            ' Example: 120 rows fetched in 0.453 seconds give Query Retrieved 120 Record(s) in
            ' 0.4530 Seconds. tmpSecs stays 0 for the SAP branch and for any branch that failed
            ' before it was timed.
            lbl_NumRecords.Text = "Query Retrieved " & tmpCount & " Record(s) in " & Format$(tmpSecs, "0.0000") & " Seconds"
            Me.Cursor = Cursors.Default
            ' Order matters here. FillComboColumns lists the non-string columns, and
            ' LoadDefaultLayout may then apply a layout whose columns carry Sum aggregates.
            ' FillSubTotalColumns ticks the list entries for those columns, so it needs both
            ' earlier steps done.
            Call FillComboColumns()
            LoadDefaultLayout()
            FillSubTotalColumns()
            SetNavPanel()
            If Me.HideExportOptions = True Then
                mnu_Export_PDF.Visible = False
                mnu_Export_RTF.Visible = False
                mnu_Export_XLS.Visible = False
            End If
        Catch ex As System.Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()
            thisDT.Dispose()
            Me.DataGrid1.Dispose()
            GC.Collect(GC.GetGeneration(thisDT))
            thisDT = Nothing
            ThisDataSet = Nothing
            SQLReader = Nothing
            MyBase.Dispose(True)
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Releases the result table and the grid when the form closes and drops the references to the
    ''' table, data set and reader.
    ''' </summary>
    Private Sub frmQueryResultsV2_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Me.Cursor = Cursors.Default
        If Not thisDT Is Nothing Then thisDT.Dispose() : GC.Collect(GC.GetGeneration(thisDT))
        If Not Me.DataGrid1 Is Nothing Then Me.DataGrid1.Dispose()
        thisDT = Nothing
        ThisDataSet = Nothing
        SQLReader = Nothing
        MyBase.Dispose(True)


    End Sub
    Private Sub cboGridView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Sizes each column of the first split to its content; DoEvents between columns keeps the
    ''' window painting on wide results.
    ''' </summary>
    Private Sub btn_Autosize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Autosize.Click
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        For i As Integer = 0 To DataGrid1.Splits(0).DisplayColumns.Count - 1
            DataGrid1.Splits(0).DisplayColumns(i).AutoSize()
            Application.DoEvents()
        Next
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Applies the panel state stored on the parent, so a new results form opens with the panel as
    ''' it was last left. Expanded, the panel is 155 wide and the grid sits at x 165 with width form
    ''' width minus 185. Collapsed, the panel is 5 wide and the grid sits at x 5 with width minus
    ''' 23. Example: on a 1000-pixel form the grid is 815 wide expanded and 977 collapsed.
    ''' </summary>
    Private Sub SetNavPanel()
        If frm.HideNavPanel = True Then
            btn_HideShow.Text = ">>>"
            Dim NewPoint As New Point
            NewPoint.X = 5 : NewPoint.Y = 30
            Me.NavBarControl1.Width = 5
            Me.DataGrid1.Location = NewPoint
            Dim tmpSize As Size = Me.DataGrid1.Size
            tmpSize.Width = Me.Width - 23
            DataGrid1.Size = tmpSize
        Else
            btn_HideShow.Text = "<<<"
            Dim NewPoint As New Point
            NewPoint.X = 165 : NewPoint.Y = 30
            Me.NavBarControl1.Width = 155
            Me.DataGrid1.Location = NewPoint
            Dim tmpSize As Size = Me.DataGrid1.Size
            tmpSize.Width = Me.Width - 185
            DataGrid1.Size = tmpSize
        End If
    End Sub
    ''' <summary>
    ''' Toggles on the panel's current width, with 155 meaning expanded, using the same geometry as
    ''' SetNavPanel, and writes the new state back to frm.HideNavPanel for the next results form.
    ''' </summary>
    Private Sub btn_HideShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_HideShow.Click
        If Me.NavBarControl1.Width = 155 Then
            btn_HideShow.Text = ">>>"
            Dim NewPoint As New Point
            NewPoint.X = 5 : NewPoint.Y = 30
            Me.NavBarControl1.Width = 5
            Me.DataGrid1.Location = NewPoint
            Dim tmpSize As Size = Me.DataGrid1.Size
            tmpSize.Width = Me.Width - 23
            DataGrid1.Size = tmpSize
            frm.HideNavPanel = True
        Else
            btn_HideShow.Text = "<<<"
            Dim NewPoint As New Point
            NewPoint.X = 165 : NewPoint.Y = 30
            Me.NavBarControl1.Width = 155
            Me.DataGrid1.Location = NewPoint
            Dim tmpSize As Size = Me.DataGrid1.Size
            tmpSize.Width = Me.Width - 185
            DataGrid1.Size = tmpSize
            frm.HideNavPanel = False
        End If
    End Sub
    ''' <summary>
    ''' Keeps the navigation container 420 pixels shorter than the form; e.g. a form 900 pixels high
    ''' gives a 480-pixel container.
    ''' </summary>
    Private Sub frmQueryResultsV2_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        NavBarGroupControlContainer4.Height = Me.Height - 420
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Adds up each thisDT column over all rows and writes the total into the grid footer at the
    ''' same column index. A value that cannot be added ends that column in the empty Catch, so such
    ''' columns keep their previous footer. Format example: 1234.5 shows as 1,234.5 and -1234.5 as
    ''' (1,234.5).
    ''' </summary>
    Private Sub SetFootersToSum()
        For C As Integer = 0 To thisDT.Columns.Count - 1
            Dim total As Double = 0
            Try
                For r As Integer = 0 To thisDT.Rows.Count - 1
                    total = total + thisDT.Rows(r).Item(C)
                Next
                DataGrid1.Columns(C).FooterText = Format$(total, "#,##0.##;(#,##0.##)")
            Catch
            End Try
        Next
    End Sub
    Private Sub SetFootersToAvg()
        For C As Integer = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(C).FooterText = "Avg"
        Next
    End Sub
    Private Sub SetFootersToNone()
        For C As Integer = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(C).FooterText = ""
        Next
    End Sub
    ''' <summary>
    ''' The button caption holds the state: Sum Footers means no sums are shown, and each click
    ''' switches both the footers and the caption.
    ''' </summary>
    Private Sub sb_Footers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_Footers.Click
        If sb_Footers.Text = "Sum Footers" Then
            Call SetFootersToSum()
            sb_Footers.Text = "Remove Footers"
        Else
            Call SetFootersToNone()
            sb_Footers.Text = "Sum Footers"
        End If
    End Sub
#Region "Layout manipulation"
    ''' <summary>
    ''' Saves the grid layout as name.lay in the query's folder under LayoutRoot. An empty combo
    ''' asks for a new name, and a named combo asks whether to overwrite, with No asking for a new
    ''' name. An empty name from either prompt ends without saving. Choosing default first deletes
    ''' every Default_ file in the folder and then writes a second copy as Default_name.lay, so at
    ''' most one default exists.
    ''' </summary>
    Private Sub btnSaveLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveLayout.Click
        bLoading = True
        Dim newLayoutName As String = ""
        Dim SetAsDefault As Boolean = False
        If cmbLayouts.Text.Trim = "" Then
            newLayoutName = InputBox("Enter new layout name")
            If newLayoutName = "" Then
                bLoading = False
                Exit Sub
            End If
            cmbLayouts.Text = newLayoutName
            If MsgBox("Set this layout as the default layout for this query?", vbYesNo, "Set default") = MsgBoxResult.Yes Then
                SetAsDefault = True
            Else
                SetAsDefault = False
            End If
        ElseIf Not cmbLayouts.Text.Trim = "" Then
            If MsgBox("Overwrite layout " & cmbLayouts.Text.Trim & "?", vbYesNo, "Overwrite or Create New") = MsgBoxResult.No Then
                newLayoutName = InputBox("Enter new layout name")
                If newLayoutName = "" Then
                    bLoading = False
                    Exit Sub
                End If
                cmbLayouts.Text = newLayoutName
            End If
            newLayoutName = cmbLayouts.Text
            If MsgBox("Set this layout as the default layout for this query?", vbYesNo, "Set default") = MsgBoxResult.Yes Then
                SetAsDefault = True
            Else
                SetAsDefault = False
            End If
        End If
        If SetAsDefault = True Then
            DeleteAllDefaultFiles()
        End If

        If newLayoutName.Trim <> "" Then
            Me.Cursor = Cursors.WaitCursor
            Dim i As Integer = 0
            ' Column filters are cleared before saving, so stored layouts never carry filter text.
            For i = 0 To DataGrid1.Columns.Count - 1
                If Not DataGrid1.Columns(i).FilterText = "" Then DataGrid1.Columns(i).FilterText = ""
            Next
            Dim tmpDefaultName As String
            Dim LayoutPath As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName
            Dim FullTempName As String = LayoutPath & "\" & newLayoutName.Trim & ".lay"
            tmpDefaultName = LayoutPath & "\Default_" & newLayoutName.Trim & ".lay"
            Try
                If Directory.Exists(LayoutPath) = False Then Directory.CreateDirectory(LayoutPath)
                ' An existing file with the same name is deleted first so SaveLayout writes a
                ' fresh file.
                If File.Exists(FullTempName) Then File.Delete(FullTempName)
                DataGrid1.SaveLayout(FullTempName)
                If SetAsDefault = True Then
                    Try
                        If File.Exists(tmpDefaultName) Then File.Delete(tmpDefaultName)
                        DataGrid1.SaveLayout(tmpDefaultName)
                    Catch ex As Exception

                    End Try
                End If
                ' Tag holds the layout name that FillLayoutList selects again after it rebuilds
                ' the combo.
                cmbLayouts.Tag = newLayoutName
                Call FillLayoutList()
                MsgBox("Layout saved at: " & FullTempName, MsgBoxStyle.Information, "Executive Dash Layout Saved")
            Catch ex As Exception
                MessageBox.Show("Error encountered trying to save the grid layout to " & vbCrLf & FullTempName & vbCrLf & "Error Message: " & ex.Message)
            End Try
            Me.Cursor = Cursors.Default
        End If
        bLoading = False
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Deletes the named layout and its Default_ copy where present, then rebuilds the combo with
    ''' no selection; the grid's current arrangement is not changed by the removal.
    ''' </summary>
    Private Sub btnRemoveLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveLayout.Click
        bLoading = True
        If cmbLayouts.Text.Trim <> "" Then
            Dim LayoutPath As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName
            Dim FullName As String
            Dim FullDefaultName As String
            FullName = LayoutPath & "\" & cmbLayouts.Text.Trim & ".lay"
            FullDefaultName = LayoutPath & "\Default_" & cmbLayouts.Text.Trim & ".lay"
            Try
                If (File.Exists(FullName)) Then
                    File.Delete(FullName)
                    MsgBox("Layout removed! ", MsgBoxStyle.Critical, "Layout removed")
                End If
                If (File.Exists(FullDefaultName)) Then
                    File.Delete(FullDefaultName)
                    MsgBox("Default layout removed! ", MsgBoxStyle.Critical, "Default Layout removed")
                End If
                cmbLayouts.Tag = ""
                Call FillLayoutList()
                cmbLayouts.SelectedIndex = -1
                Me.Cursor = Cursors.WaitCursor
                DataGrid1.ResumeLayout()
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                MessageBox.Show("Error encountered trying to remove the grid layout " & FullName & "Error Message: " & ex.Message)
            End Try
        End If
        bLoading = False
    End Sub
    ''' <summary>
    ''' Loads the chosen layout only when the user changes the selection; bLoading filters out the
    ''' changes made by the layout code itself.
    ''' </summary>
    Private Sub cmbLayouts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLayouts.SelectedIndexChanged
        If bLoading = True Then Exit Sub
        LoadLayout(cmbLayouts.Text)
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Clears every column filter, then loads name.lay from the query's layout folder; a load error
    ''' is shown in a message, and Tag is set to the combo text either way.
    ''' </summary>
    Sub LoadLayout(ByVal LayoutName As String)
        System.Windows.Forms.Application.DoEvents()
        Dim LayoutPath As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName  ' basedirectory\gridlayouts\Queryname
        '# Direct load by caption.
        Dim FullName As String
        Dim FullDefaultName As String
        FullName = LayoutPath & "\" & LayoutName & ".lay"
        FullDefaultName = LayoutPath & "\Default_" & LayoutName & ".lay"
        Try
            Dim i As Integer = 0
            For i = 0 To DataGrid1.Columns.Count - 1
                If Not DataGrid1.Columns(i).FilterText = "" Then DataGrid1.Columns(i).FilterText = ""
            Next
            DataGrid1.LoadLayout(FullName)
        Catch ex As Exception
            MessageBox.Show("Error encountered trying to load the grid layout from " & FullName & "Error Message: " & ex.Message)
        End Try
        cmbLayouts.Tag = cmbLayouts.Text
    End Sub
    ''' <summary>
    ''' Deletes each .lay file whose name starts with Default_ in the current query's folder; a file
    ''' error stops the sweep and is logged without a message.
    ''' </summary>
    Sub DeleteAllDefaultFiles()
        Dim LayoutPath As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName  ' basedirectory\gridlayouts\Queryname
        Dim strippedname As String
        Dim location As Integer
        Try
            If (Directory.Exists(LayoutPath)) Then
                Dim listing() As String = Directory.GetFiles(LayoutPath, "*.lay")
                For Each tempstr As String In listing
                    location = tempstr.LastIndexOf("\"c)
                    strippedname = tempstr.Substring(location + 1).Replace(".lay", "")
                    If strippedname.StartsWith("Default_") Then
                        File.Delete(tempstr)
                    End If
                Next
            End If
        Catch ex As Exception
            AddToErrorLog(frm.ExqlINI.InstalledPath, "Error in DeleteAllDefaultFiles ")
        End Try
    End Sub
    ''' <summary>
    ''' Finds the first Default_ file in the folder listing and puts its plain name in the combo's
    ''' Tag and text. It then clears the filters and loads that file. The native-view button turns
    ''' red to show that a saved layout is applied. With no folder or no default file, nothing is
    ''' loaded.
    ''' </summary>
    Sub LoadDefaultLayout()
        Dim DefaultLayout As String = ""
        Try
            Dim LayoutPath As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName  ' basedirectory\gridlayouts\Queryname
            If (Directory.Exists(LayoutPath)) Then
                Dim listing() As String = Directory.GetFiles(LayoutPath, "*.lay")
                Dim strippedname As String
                Dim location As Integer
                For Each tempstr As String In listing
                    location = tempstr.LastIndexOf("\"c)
                    strippedname = tempstr.Substring(location + 1).Replace(".lay", "")
                    If strippedname.StartsWith("Default_") Then
                        DefaultLayout = strippedname
                        cmbLayouts.Tag = strippedname.Replace("Default_", "")
                        cmbLayouts.Text = cmbLayouts.Tag
                        Exit For
                    End If
                Next
                If Not DefaultLayout = "" Then
                    '# Direct load by caption.
                    Dim FullName As String
                    FullName = LayoutPath & "\" & DefaultLayout & ".lay"
                    Try
                        Dim i As Integer = 0
                        For i = 0 To DataGrid1.Columns.Count - 1
                            If Not DataGrid1.Columns(i).FilterText = "" Then DataGrid1.Columns(i).FilterText = ""
                        Next
                        DataGrid1.LoadLayout(FullName)
                        btn_NativeView.Appearance.ForeColor = Color.Red
                    Catch ex As Exception
                        MessageBox.Show("Error encountered trying to load the grid layout from " & FullName & "Error Message: " & ex.Message)
                    End Try
                End If
            End If
        Catch ex As Exception
            AddToErrorLog(frm.ExqlINI.InstalledPath, "Error loading default layout " & ex.Message)
        End Try
    End Sub
    Private Sub btnRestoreDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRestoreDefault.Click
        LoadDefaultLayout()
        If cmbLayouts.Text = "" Then
            MsgBox("No default layout defined", MsgBoxStyle.Information, "No default available")
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the layout combo from the .lay files in the query's folder, leaving out Default_
    ''' copies, and selects the name held in Tag again. A Tag not in the list gives index -1,
    ''' meaning no selection. bLoading stays True throughout so these changes load no layout.
    ''' </summary>
    Sub FillLayoutList()
        System.Windows.Forms.Application.DoEvents()
        Dim LayoutPath As String = frm.ExqlINI.LayoutRoot & "\" & frm.CurrentDetailQueryName  ' basedirectory\gridlayouts\Queryname
        bLoading = True
        Try
            cmbLayouts.Text = ""
            cmbLayouts.Items.Clear()
            If (Directory.Exists(LayoutPath)) Then
                Dim listing() As String = Directory.GetFiles(LayoutPath, "*.lay")
                Dim strippedname As String
                Dim location As Integer
                For Each tempstr As String In listing
                    location = tempstr.LastIndexOf("\"c)
                    strippedname = tempstr.Substring(location + 1).Replace(".lay", "")
                    If Not strippedname.StartsWith("Default_") Then cmbLayouts.Items.Add(strippedname)
                Next
                If Not cmbLayouts.Tag Is Nothing Then
                    If Not cmbLayouts.Tag.ToString = "" Then
                        Dim tmpindex As Integer
                        tmpindex = cmbLayouts.Items.IndexOf(cmbLayouts.Tag.ToString)
                        cmbLayouts.SelectedIndex = tmpindex
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error encountered trying to populate the grid layout list from " & LayoutPath & "Error Message: " & ex.Message)
        End Try
        bLoading = False
    End Sub
#End Region

    ''' <summary>
    ''' Copies selected grid cells to the clipboard as tab-separated text, one line per row, with a
    ''' tab after every field. Selected columns with no rows copy those columns for every split row.
    ''' Selected columns and rows copy their intersection. Rows alone copy every visible column plus
    ''' any column hidden by grouping. Example with headings: rows Bob/3 and Ann/5 under Name and
    ''' Qty give Name&lt;tab&gt;Qty&lt;tab&gt;, then Bob&lt;tab&gt;3&lt;tab&gt;, then
    ''' Ann&lt;tab&gt;5&lt;tab&gt;.
    ''' </summary>
    Private Sub CopySelectedToClipboard(ByVal WithHeadings As Boolean)
        Dim tmpRow As DataRow
        Dim X As Integer
        Dim y1 As Integer
        Dim tmpColumnName As String = ""
        X = 0
        Dim tmpData As String = ""
        Dim col1 As C1DisplayColumn
        Dim c1col As C1.Win.C1TrueDBGrid.C1DataColumn
        Dim tmpColumns As New ArrayList
        Dim AllCount As Integer = 0
        ' An empty result ends the copy at once; otherwise the clipboard is emptied before any
        ' text is built.
        If thisDT.Rows.Count = 0 Then Exit Sub
        Clipboard.Clear()
        Clipboard.SetDataObject(tmpData)
        Dim thisCM As CurrencyManager
        ' The CurrencyManager maps a grid row bookmark to the DataRowView it displays, which is
        ' how each copied row reads its values from the table.
        thisCM = CType(Me.BindingContext(DataGrid1.DataSource, DataGrid1.DataMember), CurrencyManager)

        ' In group-by view with grouped columns, whole-column copies are refused because the split
        ' rows include group headers. A selected group row is found when its bookmark does not
        ' resolve to a DataRowView, which makes the cast throw.
        If DataGrid1.DataView = DataViewEnum.GroupBy And CType(DataGrid1.GroupedColumns, System.Collections.ICollection).Count > 0 Then
            X = 0
            If CType(DataGrid1.SelectedRows, System.Collections.ICollection).Count = 0 Then
                If CType(DataGrid1.SelectedCols, System.Collections.ICollection).Count > 0 Then
                    MessageBox.Show("Cannot copy column(s) across grouped rows!")
                    Exit Sub
                End If
            Else
                For Each y1 In DataGrid1.SelectedRows
                    Try
                        tmpRow = CType(thisCM.List(DataGrid1.RowBookmark(y1)), DataRowView).Row
                    Catch ex As Exception
                        X = 1
                        Exit For
                    End Try
                Next
                If X <> 0 Then
                    MessageBox.Show("No Group Rows may be selected")
                    Exit Sub
                End If
            End If
        End If
        ' With neither rows nor columns selected, the copy stops here with a message.
        If CType(DataGrid1.SelectedRows, System.Collections.ICollection).Count = 0 And CType(DataGrid1.SelectedCols, System.Collections.ICollection).Count = 0 Then
            MessageBox.Show("No grid rows or columns were selected")
            Exit Sub
        End If
        ' tmpColumns lists the visible display column names with quotes removed; selected columns
        ' not in it are skipped, so hidden columns are never copied when columns are selected.
        tmpColumns.Clear()
        For Each col1 In DataGrid1.Splits(0).DisplayColumns
            tmpColumnName = col1.Name.Replace("""", "")
            If col1.Visible = True Then tmpColumns.Add(tmpColumnName)
        Next

        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If WithHeadings = True Then
                If CType(DataGrid1.SelectedCols, System.Collections.ICollection).Count > 0 Then
                    For Each c1col In DataGrid1.SelectedCols
                        tmpColumnName = c1col.Caption.Replace("""", "")
                        If tmpColumns.IndexOf(tmpColumnName) >= 0 Then tmpData = tmpData & tmpColumnName & vbTab
                    Next
                Else
                    For Each col1 In DataGrid1.Splits(0).DisplayColumns
                        tmpColumnName = col1.Name.Replace("""", "")
                        If col1.Visible = True Then
                            tmpData = tmpData & tmpColumnName & vbTab
                        Else
                            ' Columns hidden by grouping are still written, matched by caption
                            ' against the grouped columns, so the grouped values stay in the copy.
                            For i As Integer = 0 To CType(DataGrid1.GroupedColumns, System.Collections.ICollection).Count - 1
                                If CType(DataGrid1.GroupedColumns, C1DataColumnCollection).Item(i).Caption = col1.Name Then
                                    tmpData = tmpData & tmpColumnName & vbTab
                                End If
                            Next
                        End If

                    Next
                End If
                tmpData = tmpData & vbCrLf
            End If

            Dim TotalRows As Integer
            TotalRows = 0
            If CType(DataGrid1.SelectedCols, System.Collections.ICollection).Count > 0 Then
                If CType(DataGrid1.SelectedRows, System.Collections.ICollection).Count = 0 Then
                    ' Every row of split 0 is visited, and DataGrid1.Row moves to each one while
                    ' the label shows progress; AllCount is set to the split's row count
                    ' afterwards.
                    For j As Integer = 0 To CType(Me.DataGrid1.Splits(0).Rows, System.Collections.ICollection).Count - 1
                        TotalRows += 1
                        Me.lbl_RowsCopied.Text = "Copying Row " & TotalRows
                        Application.DoEvents()
                        DataGrid1.Row = j
                        tmpRow = CType(thisCM.List(DataGrid1.RowBookmark(j)), DataRowView).Row
                        For Each c1col In DataGrid1.SelectedCols
                            tmpColumnName = c1col.Caption.Replace("""", "")
                            If tmpColumns.IndexOf(tmpColumnName) >= 0 Then tmpData = tmpData & tmpRow.Item(c1col.Caption).ToString & vbTab
                        Next
                        tmpData = tmpData & vbCrLf
                    Next
                    AllCount = CType(Me.DataGrid1.Splits(0).Rows, System.Collections.ICollection).Count
                Else
                    For Each y1 In DataGrid1.SelectedRows
                        TotalRows += 1
                        AllCount += 1
                        Me.lbl_RowsCopied.Text = "Copying Row " & TotalRows
                        Application.DoEvents()
                        DataGrid1.Row = y1
                        tmpRow = CType(thisCM.List(DataGrid1.RowBookmark(y1)), DataRowView).Row
                        For Each c1col In DataGrid1.SelectedCols
                            tmpColumnName = c1col.Caption.Replace("""", "")
                            If tmpColumns.IndexOf(tmpColumnName) >= 0 Then tmpData = tmpData & tmpRow.Item(c1col.Caption).ToString & vbTab
                        Next
                        tmpData = tmpData & vbCrLf
                    Next

                End If
            Else
                For Each y1 In DataGrid1.SelectedRows
                    TotalRows += 1
                    AllCount += 1
                    Me.lbl_RowsCopied.Text = "Copying Row " & TotalRows
                    Application.DoEvents()
                    DataGrid1.Row = y1
                    tmpRow = CType(thisCM.List(DataGrid1.RowBookmark(y1)), DataRowView).Row
                    For Each col1 In DataGrid1.Splits(0).DisplayColumns
                        If col1.Visible = True Then
                            tmpData = tmpData & tmpRow.Item(col1.Name).ToString & vbTab
                        Else
                            For i As Integer = 0 To CType(DataGrid1.GroupedColumns, System.Collections.ICollection).Count - 1
                                If CType(DataGrid1.GroupedColumns, C1DataColumnCollection).Item(i).Caption = col1.Name Then tmpData = tmpData & tmpRow.Item(col1.Name).ToString & vbTab
                            Next
                        End If

                    Next
                    tmpData = tmpData & vbCrLf
                Next

            End If
            Me.lbl_RowsCopied.Text = ""
            Clipboard.Clear()
            Clipboard.SetDataObject(tmpData)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Me.lbl_RowsCopied.Text = ""
            MessageBox.Show("Error copying rows to the Window's Clipboard: " & ex.Message)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        ' AllCount is the number of rows written. The message and the clearing of the selection
        ' follow a copy that completed.
        MessageBox.Show(AllCount & " rows copied to the Window's Clipboard.")
        DataGrid1.SelectedRows.Clear()
    End Sub
    Private Sub mnu_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Copy.Click
        CopySelectedToClipboard(False)
    End Sub
    Private Sub mnu_CopyToClipboardWheadingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CopyToClipboardWheadingsToolStripMenuItem.Click
        CopySelectedToClipboard(True)
    End Sub
    ''' <summary>
    ''' Both Excel actions open the CopyToExcel dialog over this grid.
    ''' </summary>
    Private Sub mnu_ExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_ExportToExcel.Click
        Dim cpy As New CopyToExcel(Me.DataGrid1)
        cpy.ShowDialog()
    End Sub
    Private Sub btn_ExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ExportExcel.Click
        Dim excel As New CopyToExcel(Me.DataGrid1)
        excel.ShowDialog()
    End Sub
    ''' <summary>
    ''' Runs when the user confirms a file name. XLS, RTF and PDF are written by the grid's own
    ''' exporters, and Exit Try skips the text writer. Otherwise the selected rows are written as
    ''' delimited text, after asking for a separator (comma offered) and whether to include
    ''' headings. Every field, the last one included, is followed by the separator.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        Me.Cursor = Cursors.WaitCursor
        Try
            Select Case ExportTO
                Case "XLS"
                    Me.DataGrid1.ExportToExcel(Me.SaveFileDialog1.FileName)
                    Exit Try

                Case "RTF"
                    Me.DataGrid1.ExportToRTF(Me.SaveFileDialog1.FileName)
                    Exit Try
                Case "PDF"
                    Me.DataGrid1.ExportToPDF(Me.SaveFileDialog1.FileName)
                    Exit Try
            End Select
            Dim ThisPath As String
            If File.Exists(Me.SaveFileDialog1.FileName) Then
                File.Delete(Me.SaveFileDialog1.FileName)
            End If

            Dim thisSW As New StreamWriter(Me.SaveFileDialog1.FileName, False)
            Dim RowCount As Integer = 0
            Dim FileCount As Integer = 0
            Dim IncludeHeaders As Boolean
            Try
                Me.Cursor = Cursors.WaitCursor
                Dim tmpCount, tmpDisplayCount As Integer
                Dim thiscol As C1.Win.C1TrueDBGrid.C1DataColumn
                Dim z As Integer = 0
                Dim delimiter As String = ","
                delimiter = InputBox("Character for separator", "Separator", ",")
                If MsgBox("Include Column headings?", vbYesNo, "Include headings in CSV File") = MsgBoxResult.Yes Then
                    IncludeHeaders = True
                    z = 1
                    ' SelRange True means a cell block is selected, so only the selected columns
                    ' are written; otherwise every grid column is. Headings and data make the same
                    ' choice, so they line up.
                    If Me.DataGrid1.SelRange Then
                        For Each thiscol In CType(Me.DataGrid1.SelectedCols, System.Collections.ICollection)
                            thisSW.Write(NN(thiscol.Caption) & delimiter)
                            tmpCount = tmpCount + 1
                        Next
                    Else
                        For Each thiscol In CType(Me.DataGrid1.Columns, System.Collections.ICollection)
                            thisSW.Write(NN(thiscol.Caption) & delimiter)
                            tmpDisplayCount = tmpDisplayCount + 1
                        Next
                    End If
                    thisSW.WriteLine()
                End If

                If CType(Me.DataGrid1.SelectedRows, System.Collections.ICollection).Count > 0 Then
                    Dim rownum As Integer = 0 + z
                    Dim row As Long
                    ' Setting DataGrid1.Row to each selected row makes each column's Text return
                    ' that row's displayed value, which is what gets written.
                    For Each row In CType(Me.DataGrid1.SelectedRows, System.Collections.ICollection)
                        Me.DataGrid1.Row = row
                        RowCount = RowCount + 1

                        ' With splitting on, the 64001st row closes the current file and opens one
                        ' with a running suffix before the extension, repeating the headings.
                        ' Example: Results.csv holds rows 1 to 64000, Results_1.csv starts with
                        ' row 64001, and RowCount restarts at 1.
                        If RowCount > 64000 And Me.multifile = True Then
                            FileCount += 1
                            RowCount = 1
                            thisSW.Close()

                            ThisPath = Me.SaveFileDialog1.FileName.Substring(0, Me.SaveFileDialog1.FileName.LastIndexOf("."))
                            ThisPath = ThisPath & "_" & FileCount
                            ThisPath &= Me.SaveFileDialog1.FileName.Substring(Me.SaveFileDialog1.FileName.LastIndexOf("."))
                            thisSW = New StreamWriter(ThisPath, False)
                            If IncludeHeaders = True Then
                                If Me.DataGrid1.SelRange Then
                                    For Each thiscol In CType(Me.DataGrid1.SelectedCols, System.Collections.ICollection)
                                        thisSW.Write(NN(thiscol.Caption) & delimiter)
                                        tmpCount = tmpCount + 1
                                    Next
                                Else
                                    For Each thiscol In CType(Me.DataGrid1.Columns, System.Collections.ICollection)
                                        thisSW.Write(NN(thiscol.Caption) & delimiter)
                                        tmpDisplayCount = tmpDisplayCount + 1
                                    Next
                                End If
                                thisSW.WriteLine()
                            End If
                        End If
                        If Me.DataGrid1.SelRange Then
                            Dim tmpIndex As Integer = 0

                            For Each thiscol In CType(Me.DataGrid1.SelectedCols, System.Collections.ICollection)
                                thisSW.Write(NN(thiscol.Text) & delimiter)
                                tmpIndex += 1
                            Next
                        Else
                            Dim tmpIndex As Integer = 0
                            For Each thiscol In CType(Me.DataGrid1.Columns, System.Collections.ICollection)
                                thisSW.Write(NN(thiscol.Text) & delimiter)
                                tmpIndex += 1
                            Next
                        End If
                        rownum = rownum + 1
                        thisSW.WriteLine()
                    Next
                Else
                    MsgBox("Please select a range of cells")
                End If
                thisSW.Close()
                Me.Cursor = Cursors.Default
                MsgBox("File Done", MsgBoxStyle.Information, "Complete")
            Catch ex As Exception
                MsgBox("An error occured while writing file" & vbCrLf & ex.Message)
                thisSW.Close()
                Me.Cursor = Cursors.Default
            End Try
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox("An error occured while writing file" & vbCrLf & ex.Message)
            AddToErrorLog(frm.ExqlINI.InstalledPath, "Error in Export from SaveFileDialog1 " & ex.Message)
        End Try
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Clearing ExportTO sends the dialog result to the delimited writer. Above 64000 selected rows
    ''' the user chooses between split .csv files and one .txt file. At or below that, a single .csv
    ''' is offered, and nothing opens without a row selection.
    ''' </summary>
    Private Sub mnu_CSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CSV.Click
        ExportTO = ""
        If Me.DataGrid1.SelectedRows.Count > 0 Then
            If Me.DataGrid1.SelectedRows.Count > 64000 Then
                If MsgBox("This is a large result set would you like it broken into multiple files with up to 64k rows each?", vbYesNo, "Multiple files") = MsgBoxResult.Yes Then
                    multifile = True
                    SaveFileDialog1.Filter = ("Comma Delimited File (*.csv)|*.csv")
                    SaveFileDialog1.FileName = "Results.csv"
                Else
                    multifile = False
                    SaveFileDialog1.Filter = ("Text file (*.txt)|*.txt")
                    SaveFileDialog1.FileName = "Results.txt"
                End If
            Else
                SaveFileDialog1.Filter = ("Comma Delimited File (*.csv)|*.csv")
                SaveFileDialog1.FileName = "Results.csv"
            End If

            ' Call the ShowDialog method to show the dialog box.
            SaveFileDialog1.ShowDialog()

        Else
            MsgBox("Please select a range of cells", MsgBoxStyle.Information, "Nothing selected")
        End If
    End Sub
    ''' <summary>
    ''' Each export menu records its format in ExportTO and opens the shared save dialog; the
    ''' writing happens in SaveFileDialog1_FileOk.
    ''' </summary>
    Private Sub mnu_Export_PDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Export_PDF.Click
        ExportTO = "PDF"
        SaveFileDialog1.Filter = ("PDF File (*.PDF)|*.PDF")
        SaveFileDialog1.FileName = "Results.PDF"
        ' Call the ShowDialog method to show the dialog box.
        SaveFileDialog1.ShowDialog()
    End Sub
    Private Sub mnu_Export_XLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Export_XLS.Click
        ExportTO = "XLS"
        SaveFileDialog1.Filter = ("XLS File (*.XLS)|*.XLS")
        SaveFileDialog1.FileName = "Results.XLS"
        ' Call the ShowDialog method to show the dialog box.
        SaveFileDialog1.ShowDialog()
    End Sub
    Private Sub mnu_Export_RTF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Export_RTF.Click
        ExportTO = "RTF"
        SaveFileDialog1.Filter = ("RTF File (*.RTF)|*.RTF")
        SaveFileDialog1.FileName = "Results.RTF"
        ' Call the ShowDialog method to show the dialog box.
        SaveFileDialog1.ShowDialog()
    End Sub
    ''' <summary>
    ''' A filter changes which rows the grid shows, so the selection is cleared and the counter
    ''' shows 0.
    ''' </summary>
    Private Sub DataGrid1_AfterFilter(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FilterEventArgs) Handles DataGrid1.AfterFilter
        DataGrid1.SelectedRows.Clear()
        Me.lblRowsSelected.Text = CType(DataGrid1.SelectedRows, System.Collections.ICollection).Count.ToString("N0")
    End Sub
    Private Sub DataGrid1_SelChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles DataGrid1.SelChange
        Me.lblRowsSelected.Text = CType(DataGrid1.SelectedRows, System.Collections.ICollection).Count.ToString("N0")
    End Sub
    ''' <summary>
    ''' In group-by view all groups are expanded first, so every data row has a split row index.
    ''' Then only rows of type DataRow are selected, skipping group headers. The label shows the
    ''' total with separators, e.g. 12,345.
    ''' </summary>
    Private Sub SelectAllRows()
        DataGrid1.SelectedRows.Clear()
        If DataGrid1.DataView = DataViewEnum.GroupBy Then ExpandAllRows()
        For i As Integer = 0 To CType(DataGrid1.Splits(0).Rows, System.Collections.ICollection).Count - 1
            If DataGrid1.Splits(0).Rows(i).RowType = RowTypeEnum.DataRow Then
                DataGrid1.SelectedRows.Add(i)
            End If
            Application.DoEvents()
        Next
        Me.lblRowsSelected.Text = CType(DataGrid1.SelectedRows, System.Collections.ICollection).Count.ToString("N0")
    End Sub
    Private Sub mnu_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_SelectAll.Click
        SelectAllRows()
    End Sub
    Private Sub btn_SelectAllRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectAllRows.Click
        SelectAllRows()
    End Sub
    Private Sub btn_UnselectAllRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_UnselectAllRows.Click
        DataGrid1.SelectedRows.Clear()
        Me.lblRowsSelected.Text = CType(DataGrid1.SelectedRows, System.Collections.ICollection).Count.ToString("N0")
    End Sub
    ''' <summary>
    ''' A double-click with nothing selected selects the current row and then starts the drill-down
    ''' for it.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        If CType(DataGrid1.SelectedRows, System.Collections.ICollection).Count = 0 AndAlso DataGrid1.Row >= 0 Then
            DataGrid1.SelectedRows.Add(DataGrid1.Row)
        End If

        If CType(DataGrid1.SelectedRows, System.Collections.ICollection).Count = 0 Then
            MsgBox("Select rows with the record selector to the left of each record or Double click on a record!")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Call ExecuteAdHocMenuSelection()

    End Sub
#Region "DrillDown"
    Private Sub Mnu_AdHocDrillDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_AdHocDrillDown.Click
        Call ExecuteAdHocMenuSelection()
    End Sub
    ''' <summary>
    ''' Joins the current row's column texts with | in column order, e.g. ACME, 12, West gives
    ''' ACME|12|West; ExecuteAdHocMenuSelection splits the result to test ExecuteIf conditions by
    ''' column number.
    ''' </summary>
    Private Function buildrowdata() As String
        Dim tmpstr As String
        For c As Integer = 0 To DataGrid1.Columns.Count - 1
            tmpstr &= DataGrid1.Columns(c).Text
            If c < DataGrid1.Columns.Count - 1 Then tmpstr &= "|"
        Next
        Return tmpstr
    End Function
    ''' <summary>
    ''' Offers the drill-downs whose DrillFromQueries text contains the current query name in upper
    ''' case, and opens the chosen one in a new results tab with values from the first selected row.
    ''' </summary>
    Private Sub ExecuteAdHocMenuSelection()
        Dim ThisQueryname As String = Me.frm.CurrentDetailQueryName.ToUpper
        If CType(DataGrid1.SelectedRows, System.Collections.ICollection).Count = 0 Then
            MsgBox("No row selected!")
            Exit Sub
        End If
        ' The first selected row becomes the current row so that column Text and buildrowdata read
        ' its values.
        DataGrid1.Row = DataGrid1.SelectedRows(0)
        Dim thisRowData As String = buildrowdata()

        Dim thisParams() As String

        If thisRowData <> "" Then
            thisParams = thisRowData.Split("|")
        End If
        Dim tmpadhocs As String = ""
        Dim tmpRowOK As Boolean = True
        If Not frm.TheseAdhocs.DrillDowns Is Nothing Then
            For x As Integer = 0 To frm.TheseAdhocs.DrillDowns.GetUpperBound(0)
                If (Not frm.TheseAdhocs.DrillDowns(x).DrillFromQueries Is Nothing) Then
                    If frm.TheseAdhocs.DrillDowns(x).DrillFromQueries.ToUpper.IndexOf(ThisQueryname) > -1 Or frm.TheseAdhocs.DrillDowns(x).DrillFromQueries.ToUpper.IndexOf(ThisQueryname & ".EDQ") > -1 Then
                        tmpRowOK = True
                        ' An ExecuteIf condition has the form column|v1,v2,... with a 1-based
                        ' column number. The drill-down is offered only if that column's trimmed
                        ' text equals one of the values exactly. Example: 3|A,B is offered on row
                        ' X|Y|A but not on X|Y|C.
                        If frm.TheseAdhocs.DrillDowns(x).ExecuteIf.Length > 0 Then
                            tmpRowOK = False
                            Dim tmpColToNum As String = frm.TheseAdhocs.DrillDowns(x).ExecuteIf.Substring(0, frm.TheseAdhocs.DrillDowns(x).ExecuteIf.IndexOf("|"))
                            Dim tmpValue As String = frm.TheseAdhocs.DrillDowns(x).ExecuteIf.Substring(frm.TheseAdhocs.DrillDowns(x).ExecuteIf.IndexOf("|") + 1)
                            Dim VList() As String = tmpValue.Split(",")
                            If Not VList Is Nothing And Not thisParams Is Nothing AndAlso thisParams.GetUpperBound(0) >= (CDbl(tmpColToNum) - 1) Then
                                Dim tmpColComp As String = thisParams(CDbl(tmpColToNum) - 1).Trim
                                For tmpI As Integer = 0 To VList.GetUpperBound(0)
                                    If VList(tmpI) = tmpColComp Then tmpRowOK = True
                                Next
                            End If
                        End If
                        ' Names build up as a comma-terminated list, e.g. SALES,ORDERS, which is
                        ' handed to the selection dialog.
                        If tmpRowOK = True Then tmpadhocs &= frm.TheseAdhocs.DrillDowns(x).DrillDownName.ToUpper & ","
                    End If
                End If
            Next
        End If
        If tmpadhocs.Length = 0 Then

            MsgBox("Sorry, there are no AdHoc drilldowns available for this query!", MsgBoxStyle.Information, "No AdHoc Query")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        Dim dlg As New frm_SelectAdHoc(Me)
        dlg.Selitems = tmpadhocs
        dlg.ShowDialog()
        Application.DoEvents()
        Application.DoEvents()
        ' SelectedAdhoc is read once the dialog closes; NameToIndex gives -1 when nothing matched,
        ' and then nothing opens.
        Dim Adhocindex As Integer = frm.TheseAdhocs.NameToIndex(Me.SelectedAdhoc)
        Application.DoEvents()
        If Adhocindex > -1 Then
            Dim tmpDrilldown As EDAdHoc.DrillDown
            tmpDrilldown = Me.frm.TheseAdhocs.DrillDowns(Adhocindex)
            Dim NewQueryDetail As New EXQLAction
            ' Up to ten parameters are passed, one per ColToParms entry by position. ^ marks a
            ' parameter with no value, and entries after the tenth are ignored.
            Dim X1 As String = "^", X2 As String = "^", X3 As String = "^", X4 As String = "^", X5 As String = "^", X6 As String = "^", X7 As String = "^", X8 As String = "^", X9 As String = "^", X10 As String = "^"
            If Not tmpDrilldown.ColToParms Is Nothing Then
                For tmpY As Integer = 0 To tmpDrilldown.ColToParms.GetUpperBound(0)
                    Dim tmpvalue As String
                    ' An entry applies only if it names this query followed by |. The column name
                    ' is the text after that | up to the next comma, with quotes, brackets and
                    ' apostrophes removed. For example, SALES|[Cust No],ORDERS|x gives Cust No,
                    ' whose text in the current row becomes the parameter. A column the grid lacks
                    ' yields ^.
                    If tmpDrilldown.ColToParms(tmpY).ToUpper.IndexOf(ThisQueryname & "|") > -1 Or tmpDrilldown.ColToParms(tmpY).ToUpper.IndexOf(ThisQueryname & ".EDQ|") > -1 Then
                        Dim tmpstr As String
                        If tmpDrilldown.ColToParms(tmpY).ToUpper.Contains(".EDQ") Then
                            tmpstr = tmpDrilldown.ColToParms(tmpY).Substring(tmpDrilldown.ColToParms(tmpY).ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper & ".EDQ|"))
                        Else
                            tmpstr = tmpDrilldown.ColToParms(tmpY).Substring(tmpDrilldown.ColToParms(tmpY).ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper & "|"))
                        End If

                        tmpstr &= ","
                        tmpstr = tmpstr.Substring(0, tmpstr.IndexOf(","))
                        tmpstr = tmpstr.Substring(tmpstr.IndexOf("|") + 1) ' take the column name
                        tmpstr = tmpstr.Replace("""", "").Replace("[", "").Replace("]", "")
                        tmpstr = tmpstr.Replace("'", "")
                        Try
                            tmpvalue = DataGrid1.Columns(tmpstr).Text
                        Catch ex As Exception
                            tmpvalue = "^"
                        End Try

                    Else
                        tmpvalue = "^"
                    End If
                    Select Case tmpY
                        Case 0 : X1 = tmpvalue
                        Case 1 : X2 = tmpvalue
                        Case 2 : X3 = tmpvalue
                        Case 3 : X4 = tmpvalue
                        Case 4 : X5 = tmpvalue
                        Case 5 : X6 = tmpvalue
                        Case 6 : X7 = tmpvalue
                        Case 7 : X8 = tmpvalue
                        Case 8 : X9 = tmpvalue
                        Case 9 : X10 = tmpvalue
                    End Select
                Next
            End If
            ' The selected row is made current again, then ViewQueryDetail runs the target query
            ' with the ten values and ^ in the fifteen remaining slots. AddToMDITabYN is True only
            ' around this call, with this form's container given as the target tab.
            DataGrid1.Row = DataGrid1.SelectedRows(0)
            NewQueryDetail.TheseConnections = frm.TheseConnections
            NewQueryDetail.ConnectionStringCol = Me.frm.ConnectionStringCol
            NewQueryDetail.AddToMDITab = CType(Me.Tag, ResultsContainer)
            NewQueryDetail.AddToMDITabYN = True
            NewQueryDetail.ViewQueryDetail(tmpDrilldown.DrilltoQueryName,
                X1, X2, X3, X4, X5, X6, X7, X8, X9, X10, "^",
                "^", "^", "^", "^", "^", "^", "^", "^", "^",
                "^", "^", "^", "^", "^")
            NewQueryDetail.AddToMDITabYN = False
            Me.Cursor = Cursors.Default
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Takes the first selected column and gives the matching grid column a Sum aggregate in
    ''' Standard number format, pairing display and data columns by index.
    ''' </summary>
    Private Sub mnu_SumByGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_SumByGroup.Click

        If CType(DataGrid1.SelectedCols, System.Collections.ICollection).Count > 0 Then
            Dim SelColName As String = CType(Me.DataGrid1.SelectedCols, C1DataColumnCollection)(0).Caption
            For i As Integer = 0 To CType(DataGrid1.Splits(0).DisplayColumns, System.Collections.ICollection).Count - 1
                If DataGrid1.Columns(i).Caption = SelColName Then
                    DataGrid1.Splits(0).DisplayColumns(i).DataColumn.Aggregate = AggregateEnum.Sum
                    DataGrid1.Splits(0).DisplayColumns(i).DataColumn.NumberFormat = "Standard"
                End If
            Next
        End If
    End Sub
    Private Sub mnu_RemovesumByGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_RemovesumByGroup.Click
        If CType(DataGrid1.SelectedCols, System.Collections.ICollection).Count > 0 Then
            Dim SelColName As String = CType(Me.DataGrid1.SelectedCols, C1DataColumnCollection)(0).Caption
            For i As Integer = 0 To CType(DataGrid1.Splits(0).DisplayColumns, System.Collections.ICollection).Count - 1
                If DataGrid1.Columns(i).Caption = SelColName Then
                    DataGrid1.Splits(0).DisplayColumns(i).DataColumn.Aggregate = AggregateEnum.None
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Lists each visible column whose data type is not String in lstGroupSums as a candidate for
    ''' group sums.
    ''' </summary>
    Private Sub FillComboColumns()
        System.Windows.Forms.Application.DoEvents()
        lstGroupSums.Items.Clear()
        For Each C As C1.Win.C1TrueDBGrid.C1DisplayColumn In DataGrid1.Splits(0).DisplayColumns
            If C.Visible = True Then
                If Not DataGrid1.Columns(C.Name).DataType.Name.ToUpper = "STRING" Then
                    lstGroupSums.Items.Add(C.Name.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds group aggregates from the checked list. All aggregates are cleared first. Each
    ''' checked column whose number format is empty or Standard then gets Sum with Standard format,
    ''' and a column with any other format stays unsummed.
    ''' </summary>
    Private Sub SetAggColumns()
        System.Windows.Forms.Application.DoEvents()
        Call SetAllAggsToNone()
        Dim R As Integer = 0
        For Each c As C1.Win.C1TrueDBGrid.C1DataColumn In DataGrid1.Columns
            For R = 0 To Me.lstGroupSums.CheckedItems.Count - 1
                If lstGroupSums.CheckedItems.Item(R).ToString = c.Caption And (c.NumberFormat = "" Or c.NumberFormat = "Standard") Then
                    c.Aggregate = C1.Win.C1TrueDBGrid.AggregateEnum.Sum
                    c.NumberFormat = "Standard"
                End If
            Next

            System.Windows.Forms.Application.DoEvents()
        Next
        DataGrid1.Refresh()
    End Sub
    Private Sub btnColumnsOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetAggColumns()
    End Sub
    Private Sub SetAllAggsToNone()
        System.Windows.Forms.Application.DoEvents()
        For Each c As C1.Win.C1TrueDBGrid.C1DataColumn In DataGrid1.Columns
            c.Aggregate = C1.Win.C1TrueDBGrid.AggregateEnum.None
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' The checked count is compared with the last one seen, so the rebuild runs only when that
    ''' count differs.
    ''' </summary>
    Private Sub lstGroupSums_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstGroupSums.SelectedIndexChanged
        If Not lstGroupSums.CheckedItems.Count = LastCheckedCount Then
            Call SetAggColumns()
            System.Windows.Forms.Application.DoEvents()
            LastCheckedCount = lstGroupSums.CheckedItems.Count
        End If
    End Sub
    ''' <summary>
    ''' Ticks the list entries of columns that already carry Sum, as a loaded layout may set, so the
    ''' list agrees with the grid.
    ''' </summary>
    Private Sub FillSubTotalColumns()
        System.Windows.Forms.Application.DoEvents()
        For Each c As C1.Win.C1TrueDBGrid.C1DataColumn In Me.DataGrid1.Columns
            If c.Aggregate = C1.Win.C1TrueDBGrid.AggregateEnum.Sum Then
                For R As Integer = 0 To lstGroupSums.Items.Count - 1
                    If lstGroupSums.Items.Item(R).ToString = c.Caption Then
                        lstGroupSums.SetItemChecked(R, True)
                    End If
                Next
            End If
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub
    Private Sub btn_ExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ExpandAll.Click
        ExpandAllRows()
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Private Sub btn_CollapseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CollapseAll.Click
        CollapseAllRows()
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' The row count is read again on each pass because expanding a group inserts rows, so groups
    ''' nested inside a newly opened group are reached as the loop moves on.
    ''' </summary>
    Private Sub ExpandAllRows()
        Dim Rownum As Integer = 0
        Do While Rownum < CType(DataGrid1.Splits(0).Rows, System.Collections.ICollection).Count
            If DataGrid1.Splits(0).Rows(Rownum).RowType <> RowTypeEnum.DataRow Then
                DataGrid1.ExpandGroupRow(Rownum)
            End If
            Rownum = Rownum + 1
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub
    ''' <summary>
    ''' Collapses each group row it meets; the count is read again on each pass because collapsing
    ''' removes rows.
    ''' </summary>
    Private Sub CollapseAllRows()
        Dim Rownum As Integer = 0
        Do While Rownum < CType(DataGrid1.Splits(0).Rows, System.Collections.ICollection).Count
            If DataGrid1.Splits(0).Rows(Rownum).RowType <> RowTypeEnum.DataRow Then
                DataGrid1.CollapseGroupRow(Rownum)
            End If
            Rownum = Rownum + 1
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub
    ''' <summary>
    ''' A colour change is written into the shared INI settings and saved at once, and both row
    ''' styles are reapplied from those settings.
    ''' </summary>
    Private Sub CE_Even_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CE_Even.EditValueChanged
        frm.ExqlINI.ER_R = CE_Even.Color.R
        frm.ExqlINI.ER_G = CE_Even.Color.G
        frm.ExqlINI.ER_B = CE_Even.Color.B
        DataGrid1.OddRowStyle.BackColor = Color.FromArgb(frm.ExqlINI.OR_R, frm.ExqlINI.OR_G, frm.ExqlINI.OR_B)
        DataGrid1.EvenRowStyle.BackColor = Color.FromArgb(frm.ExqlINI.ER_R, frm.ExqlINI.ER_G, frm.ExqlINI.ER_B)
        Me.Cursor = Cursors.WaitCursor
        frm.ExqlINI.SaveINI()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CE_Odd_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CE_Odd.EditValueChanged
        frm.ExqlINI.OR_R = CE_Odd.Color.R
        frm.ExqlINI.OR_G = CE_Odd.Color.G
        frm.ExqlINI.OR_B = CE_Odd.Color.B
        DataGrid1.OddRowStyle.BackColor = Color.FromArgb(frm.ExqlINI.OR_R, frm.ExqlINI.OR_G, frm.ExqlINI.OR_B)
        DataGrid1.EvenRowStyle.BackColor = Color.FromArgb(frm.ExqlINI.ER_R, frm.ExqlINI.ER_G, frm.ExqlINI.ER_B)
        Me.Cursor = Cursors.WaitCursor
        frm.ExqlINI.SaveINI()
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Switches to normal view, rebinds thisDT and returns to group-by view, rebuilding the grid
    ''' from the query result. The black caption undoes the red mark that LoadDefaultLayout sets
    ''' when a saved layout is applied.
    ''' </summary>
    Private Sub btn_NativeView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_NativeView.Click
        btn_NativeView.Appearance.ForeColor = Color.Black
        Try
            Me.DataGrid1.DataView = DataViewEnum.Normal
            DataGrid1.DataSource = Nothing
            DataGrid1.DataSource = thisDT
            Me.DataGrid1.Rebind(False)
            Me.DataGrid1.DataView = DataViewEnum.GroupBy
            DataGrid1.Refresh()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles right-to-left display and saves the choice, which the Load handler applies to the
    ''' next results form.
    ''' </summary>
    Private Sub sb_RTL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_RTL.Click
        If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "RTL = " & DataGrid1.RightToLeft)
        If DataGrid1.RightToLeft <> RightToLeft.Yes Then
            DataGrid1.RightToLeft = RightToLeft.Yes
            frm.ExqlINI.RTLRender = True
        Else
            DataGrid1.RightToLeft = RightToLeft.No
            frm.ExqlINI.RTLRender = False
        End If
        frm.ExqlINI.SaveINI()

    End Sub
End Class
End Namespace
