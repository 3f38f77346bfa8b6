' Looks up one scalar value from a database and returns it as a string, opening or reusing a named
' connection held in the shared ConnectionStringCol collection and the shared ThisConnection
' field. QueryDatabaseForValue first searches that collection by connection name. If nothing
' matches, it runs a login step for the iSeries types, checks summary authorization, copies syntax
' and pre-exec settings from TheseConnections, opens the driver object for the connection type,
' and caches the connection once the open step completes. Before querying, the SQL gets its
' library token replaced and, when an App Security path is set, is rewritten for the current user.
' Most failure paths return the string "0" instead of raising.
Imports System.Data.Odbc
Imports excel = Microsoft.Office.Interop.Excel
Imports System.Drawing
Imports ADODB
Imports ED_Connections

Namespace JalveMex
Partial Public Class EXQLAction

#Region "Querying in General Substitution Variables"

    ''' <summary>
    ''' QuerySource picks both the driver object opened and the branch that runs the query;
    ''' tConnectionName is the cache key. The result is the first column of the first row converted
    ''' with CStr, or "0" when the query gives no value or fails.
    ''' </summary>
    Public Function QueryDatabaseForValue(ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, _
                                          ByVal SQLText As String, ByVal tConnectionName As String, Optional ByVal WebServiceAddress As String = "") As String

        ' Stays True only when no cached connection has the requested name, which sends control
        ' into the create-and-open path below.
        Dim FirstTime As Boolean = True
        Dim n As Integer
        ' A Nothing address is treated as empty, so the Length check on the next line cannot fail
        ' on a null reference.
        If WebServiceAddress Is Nothing Then WebServiceAddress = ""
        ' Any non-empty web service address skips the whole connect-or-reuse section and jumps to
        ' the ValidLogin = True line further down.
        If WebServiceAddress.Length = 0 Then
            ' The loop has no Exit For, so if the collection holds two entries with the same name,
            ' the last match becomes ThisConnection.
            For n = 0 To ConnectionStringCol.Count - 1
                If ConnectionStringCol(n).ConnectionName = tConnectionName Then
                    ' Found previous connection of this name, re-use it!
                    If ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "QueryDatabaseforvalue Connection Already Found", TraceEventType.Information)
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Using connection : " & ConnectionStringCol(n).ConnectionName, TraceEventType.Information)
                    End If
                    ' Marks the call as a reuse, so the later Else branch only reopens driver
                    ' objects that have gone closed instead of building new ones.
                    FirstTime = False
                    ThisConnection = ConnectionStringCol(n)
                    ValidLogin = True

                End If
            Next n
            If FirstTime = True Then ' Did not find a previously connected system, create new cConnection object
                If ExqlINI.Debug Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "QueryDatabaseforvalue New Connection", TraceEventType.Information)
                End If
                ' A fresh object is created here but is only added to ConnectionStringCol after
                ' the open step in the Try below succeeds. A failed attempt is therefore not
                ' cached, and the next call with the same name tries again from scratch.
                ThisConnection = New cConnection2
                ThisConnection.ConnectionName = tConnectionName
                'Pop up Login screens to validate user
                ValidLogin = True

                If ExqlINI.Debug Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Prep to Get Connected", TraceEventType.Information)
                End If
                ' Only the three iSeries types run a login routine here. Every other type goes on
                ' with ValidLogin still True from the assignment above, and ValidLogin is checked
                ' again right after this Select.
                Select Case QuerySource
                    Case ConnectionType.AS400
                        GetConnectedAS400(ConnectionString)
                        If ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "After Get Connected iSeries ValidLogin=" & CStr(ValidLogin), TraceEventType.Information)
                        End If
                    Case ConnectionType.iSeriesODBC
                        GetConnectedAS400ODBC(ConnectionString)
                        If ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "After Get Connected ODBC ValidLogin=" & CStr(ValidLogin), TraceEventType.Information)
                        End If
                    Case ConnectionType.iSeriesNET
                        GetConnectedAS400NET(ConnectionString)
                        If ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "After Get Connected NET ValidLogin=" & CStr(ValidLogin), TraceEventType.Information)
                        End If
                End Select

                ' ValidLogin is read after the login routine, so whatever that routine leaves in
                ' it decides whether a connection is opened or "0" is returned at the Else.
                If ValidLogin = True Then ' Try to make a new connection
                    ' When summary authorization fails, "0" comes back before anything is opened
                    ' or cached.
                    If Not IsAuthorizedSummary() Then ' We already tried to get connected and failed authorization
                        If ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Not authorized for summary", TraceEventType.Information)
                        End If
                        Return CStr(0)
                    End If
                    Try

                        If ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Setting up ThisConnection =" & ThisConnection.ConnectionName & "=", TraceEventType.Information)
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "IndexFromName = " & CStr(TheseConnections.IndexFromName(ThisConnection.ConnectionName)), TraceEventType.Information)
                        End If
                        ' ConnIndex is the position of this name in TheseConnections. A negative
                        ' value is logged here, and -1 in particular chooses the DB2 default
                        ' below.
                        Dim ConnIndex As Integer = TheseConnections.IndexFromName(ThisConnection.ConnectionName)
                        If ConnIndex < 0 Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "*****  UNABLE TO FIND CONNECTION IN Collection!!! May need to restart Excel", TraceEventType.Information)
                        End If

                        ' The connection string and type are stored on the object before the
                        ' driver objects are built, because every open call below reads
                        ' ThisConnection.connectionstring rather than the parameter.
                        ThisConnection.connectionstring = ConnectionString
                        ThisConnection.ConnType = QuerySource
                        If ConnIndex = -1 Then
                            ' This is the case when it comes from the EX_SetLibraryList and it was not found in the selection by user
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "***** Defaulting to a DB2 format", TraceEventType.Information)
                            ' With no configured entry to copy from, the syntax falls back to DB2
                            ' and no pre-exec SQL is set.
                            ThisConnection.ConnSyntax = cSyntaxType.DB2
                            ThisConnection.PreExecSQL = ""
                        Else
                            ' Syntax, pre-exec SQL and the OracleDirect flag are copied from the
                            ' configured entry, so a later edit to TheseConnections does not reach
                            ' a connection that is already cached.
                            ThisConnection.ConnSyntax = CType(TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).Syntaxtype, cSyntaxType)
                            ThisConnection.PreExecSQL = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).PreExecSQL
                            ThisConnection.OracleDirect = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).OracleDirect
                            If ThisConnection.ConnType = ConnectionType.SAP Then
                                ' The stored password is copied only for SAP connections.
                                ThisConnection.Password = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).Password
                            End If
                        End If
                        If ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "ThisConnection.ConnectionName=" & ThisConnection.ConnectionName, TraceEventType.Information)
                        End If
                        If ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "ThisConnection.ConnSyntax=" & CStr(ThisConnection.ConnSyntax), TraceEventType.Information)
                        End If
                        ' Builds and opens the driver object for the type. Each type fills its own
                        ' field, and the query branch further down reads that same field.
                        Select Case QuerySource
                            Case ConnectionType.SAP
                                Try
                                    ' A failure to establish SAP is only logged here. The
                                    ' connection is still added to the cache on the following
                                    ' lines.
                                    GetSAPConnectionEstablished()
                                Catch ex As Exception
                                    My.Application.Log.WriteException(ex, TraceEventType.Error, vbCrLf & ex.StackTrace)
                                End Try
                            Case ConnectionType.Oracle
                                ' OracleDirect chooses the CoreLab provider over
                                ' System.Data.OracleClient. The same flag picks the matching query
                                ' branch later, so the two must stay in step.
                                If ThisConnection.OracleDirect Then
                                    ThisConnection.Corelab_Oracle_cn = New CoreLab.Oracle.OracleConnection()
                                    ThisConnection.Corelab_Oracle_cn.ConnectionString = ThisConnection.connectionstring 'Assign the connection string.
                                    ThisConnection.Corelab_Oracle_cn.Open()
                                    ' Runs only after Open succeeds. The reuse path calls it again
                                    ' after a reopen, so its session setup is applied on every
                                    ' fresh open.
                                    RunPostConnectionSQL()
                                Else
                                    ThisConnection.OracleNet = New System.Data.OracleClient.OracleConnection
                                    ThisConnection.OracleNet.ConnectionString = ThisConnection.connectionstring
                                    ThisConnection.OracleNet.Open()
                                    RunPostConnectionSQL()
                                End If
                            Case ConnectionType.iSeriesNET
                                ThisConnection.iSeriesNET_CN = New System.Data.Odbc.OdbcConnection
                                ThisConnection.iSeriesNET_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.iSeriesNET_CN.Open()
                            Case ConnectionType.iSeriesODBC
                                ThisConnection.iSeriesODBCN = New System.Data.Odbc.OdbcConnection
                                ThisConnection.iSeriesODBCN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.iSeriesODBCN.Open()
                            Case ConnectionType.AS400
                                ' AS400 opens both an ADODB and an OleDb connection with the same
                                ' string. The AS400 query branch below reads only ADODB_CN.
                                ThisConnection.ADODB_CN = New ADODB.Connection
                                ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.ADODB_CN.Open()
                                ThisConnection.OLEDB_CN = New System.Data.OleDb.OleDbConnection
                                ThisConnection.OLEDB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.OLEDB_CN.Open()
                            Case ConnectionType.SQLServer
                                ThisConnection.SQL_CN = New System.Data.SqlClient.SqlConnection
                                ThisConnection.SQL_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.SQL_CN.Open()
                            Case ConnectionType.SystemDSN
                                ThisConnection.ADODB_CN = New ADODB.Connection
                                ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                                If ExqlINI.Debug Then
                                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Trying to open connection: " & ThisConnection.ConnectionName, TraceEventType.Information)
                                End If
                                ThisConnection.ADODB_CN.Open()
                                If ExqlINI.Debug Then
                                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Connection Open Successfully", TraceEventType.Information)
                                End If
                            Case ConnectionType.Access
                                ThisConnection.ADODB_CN = New ADODB.Connection
                                ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.ADODB_CN.Open()
                        End Select

                        ' The connection is cached only after the Select completes without an
                        ' exception. Later calls with this name then take the reuse path.
                        ConnectionStringCol.Add(ThisConnection)
                    Catch ex As Exception
                        ' Only the ADODB and the two Oracle driver objects are closed here, each
                        ' only when it exists and is not already closed.
                        If ThisConnection.ADODB_CN IsNot Nothing AndAlso ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateClosed Then ThisConnection.ADODB_CN.Close()
                        If ThisConnection.Corelab_Oracle_cn IsNot Nothing AndAlso ThisConnection.Corelab_Oracle_cn.State = ConnectionState.Open Then ThisConnection.Corelab_Oracle_cn.Close()
                        If ThisConnection.OracleNet IsNot Nothing AndAlso ThisConnection.OracleNet.State = ConnectionState.Open Then ThisConnection.OracleNet.Close()

                        MsgBox("Error: " & vbCrLf & ex.Message)
                        If ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error Opening connection : " & ex.Message, TraceEventType.Information)
                        End If
                        ' The half-built connection is not cached, so a later call starts again
                        ' from the create path.
                        Return CStr(0)
                    End Try
                Else
                    Return CStr(0)
                End If
            Else ' Get connectionstring from previous time
                ' On reuse, each type is reopened only if its driver object reports a closed
                ' state. SAP is the exception: it is re-established on every call.
                Try
                    Select Case QuerySource
                        Case ConnectionType.SAP
                            GetSAPConnectionEstablished()
                        Case ConnectionType.iSeriesODBC
                            If ThisConnection.iSeriesODBCN.State <> ConnectionState.Open Then
                                If ExqlINI.Debug Then
                                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Opening ODBC Connection=", TraceEventType.Information)
                                End If
                                ThisConnection.iSeriesODBCN.Open()
                            End If
                        Case ConnectionType.Oracle
                            If ThisConnection.OracleDirect Then
                                If ThisConnection.Corelab_Oracle_cn.State <> ConnectionState.Open Then
                                    ThisConnection.Corelab_Oracle_cn.Open()
                                    ' Reopening Oracle also reruns the post-connection SQL,
                                    ' because a reopened session does not keep the earlier setup.
                                    RunPostConnectionSQL()
                                End If
                            Else
                                If ThisConnection.OracleNet.State <> ConnectionState.Open Then
                                    ThisConnection.OracleNet.Open()
                                    RunPostConnectionSQL()
                                End If
                            End If
                        Case ConnectionType.iSeriesNET
                            If ThisConnection.iSeriesNET_CN.State <> ConnectionState.Open Then
                                ThisConnection.iSeriesNET_CN.Open()
                            End If
                        Case ConnectionType.AS400
                            ' Only ADODB_CN is checked for AS400, since the AS400 query reads that
                            ' object and not OLEDB_CN.
                            If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                            End If
                        Case ConnectionType.SQLServer
                            If ThisConnection.SQL_CN.State <> ConnectionState.Open Then
                                ThisConnection.SQL_CN.Open()
                            End If
                        Case ConnectionType.SystemDSN ' Most ODBCS automaticly reopen when needed
                            If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                                If ExqlINI.Debug Then
                                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Previous Connection -ReOpened : " & ThisConnection.ConnectionName, TraceEventType.Information)
                                End If
                            End If
                        Case ConnectionType.Access
                            If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                            End If
                    End Select
                Catch ex As Exception
                    ' A failed reopen leaves the cached entry in place, so the next call with this
                    ' name tries to reopen it again.
                    MsgBox("Error: " & vbCrLf & ex.Message)
                    If ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error re-Opening connection : " & ex.Message, TraceEventType.Information)
                    End If
                    Return CStr(0)
                End Try
            End If
        Else
            ' The web service path never sets up a connection here, but ValidLogin is forced True
            ' so the check below does not end the call.
            ValidLogin = True   ' For Web Service code so login section is skipped

        End If


        ' On the reuse path ValidLogin is reset to True, because only connections that passed
        ' login are cached.
        If ValidLogin = False Then Return CStr(0)
        '  Get connected, now query the system

        SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
        ' Replaces the library token in three exact spellings. For example, with LibaryName
        ' "PRODLIB", "SELECT COUNT(*) FROM &LIB.ORDERS" becomes "SELECT COUNT(*) FROM
        ' PRODLIB.ORDERS". Any other casing, such as "&lIb", is left unchanged.
        SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
        SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)


        'Used by Security to replace database names in SQL tables (in FROM and JOIN clause)


        If ExqlINI.ASPath <> "" Then ' If there is an App Security path present, parse out the SQL
            ' The user is found by the UserName of the current connection. A user that cannot be
            ' found stops the query with a message box and "0".
            Try
                Dim u As New cUser
                Dim UserIndex As Integer
                UserIndex = AS_GlobalDefinitions.AppSecurity.IndexOf(ThisConnection.UserName)
                If UserIndex = -1 Then
                    MsgBox("Unable to locate user in Security System!", MsgBoxStyle.Critical, "Execution Aborted")
                    If ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Unable to locate user in Security System!  " & ThisConnection.UserName, TraceEventType.Information)
                    End If
                    Return CStr(0)
                End If
                ' CurrentUser is set on the shared AppSecurity object before SecureSQL runs, so
                ' the rewrite uses this connection's user.
                AS_GlobalDefinitions.AppSecurity.CurrentUser = AS_GlobalDefinitions.AppSecurity.Users(UserIndex) ' Indentify the current user
                If AS_GlobalDefinitions.AppSecurity.CurrentUser IsNot Nothing Then SQLText = AS_GlobalDefinitions.AppSecurity.CurrentUser.SecureSQL(SQLText)
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText, TraceEventType.Information)
            Catch ex As Exception
                ' Any exception during the security rewrite returns "0", so the query never runs
                ' with SQL that has not been rewritten.
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText, TraceEventType.Information)
                Return CStr(0)
            End Try

        End If



        ' In debug mode the final SQL text is copied to the clipboard. Clipboard errors are
        ' swallowed so they cannot affect the query.
        If ExqlINI.Debug Then
            Try
                Clipboard.SetDataObject(SQLText)
            Catch ex As Exception
            End Try
        End If

        ' Each branch runs the query through the driver object opened for its type and returns the
        ' first cell. Branches that fall out of the Select reach the final Return, which gives
        ' "0".
        Select Case QuerySource

            Case ConnectionType.SAP
                Try
                    Dim dt As New System.Data.DataTable
                    ' The SAP helper gets the SQL plus the SAP object held on the connection. Both
                    ' a Nothing table and an empty table give "0".
                    dt = GlobalDefResults.ExecuteSQL_SAPGlobal(SQLText, ThisConnection.SAP_objZLanriDex)
                    If dt Is Nothing Then Return CStr(0)
                    If dt.Rows.Count > 0 Then Return CStr(dt.Rows(0).Item(0))
                    Return CStr(0)
                Catch ex As Exception
                    ' The exception is logged and not returned, so control falls through to the
                    ' final "0".
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "GlobalDefinitions:ExecuteSQLCustomGL> " & ex.Message & ", " & ex.StackTrace, TraceEventType.Information)
                End Try

            Case ConnectionType.SystemDSN
                Try
                    Dim o_recordset As ADODB.Recordset = New ADODB.Recordset
                    Dim dbAdapter As New ADODB.RecordsetAdapter
                    Dim dbDataset As New DataTable
                    If ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Running Query: " & SQLText, TraceEventType.Information)
                    End If
                    ' The last argument adCmdText makes the SQL run as text. The cursor is
                    ' forward-only and read-only, which is enough for one pass into the DataTable.
                    o_recordset.Open(SQLText, ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                    dbAdapter.Fill(dbDataset, o_recordset)
                    If ExqlINI.Debug And Not dbDataset Is Nothing Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Table filled rows: " & CStr(dbDataset.Rows.Count), TraceEventType.Information)
                    o_recordset.Close()
                    dbAdapter = Nothing
                    ' There is no row-count check before this line. An empty result throws when
                    ' row 0 is read, and the Catch below turns that into "0".
                    Return CStr(dbDataset.Rows(0).Item(0))
                Catch OLEDBex As OleDb.OleDbException
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing DSN Query OleDb.OleDbException: " & OLEDBex.Message & vbCrLf, TraceEventType.Information)
                    Return CStr(0)
                Catch ex As Exception
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing DSN Query Exception: " & ex.Message & vbCrLf, TraceEventType.Information)
                    Return CStr(0)
                End Try

            Case ConnectionType.Access
                Try
                    Dim o_recordset As ADODB.Recordset = New ADODB.Recordset
                    Dim dbAdapter As New ADODB.RecordsetAdapter
                    Dim dbDataset As New DataTable
                    o_recordset.Open(SQLText, ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                    dbAdapter.Fill(dbDataset, o_recordset)
                    o_recordset.Close()
                    dbAdapter = Nothing
                    ' Unlike the SystemDSN branch, an empty Access result is checked here and
                    ' returns "0" directly.
                    If dbDataset.Rows.Count > 0 Then
                        Return CStr(dbDataset.Rows(0).Item(0))
                    End If
                    Return CStr(0)
                Catch ex As Exception
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing Access Query : " & ex.Message & vbCrLf, TraceEventType.Information)

                    Return CStr(0)
                End Try

            Case ConnectionType.SQLServer
                Try
                    ' A SQL Server call that carries a web service address runs no query. Exit
                    ' Select leads to the final Return "0".
                    If WebServiceAddress.Length > 0 Then
                        Exit Select
                    End If
                    Dim dbDataset As New DataTable
                    Dim dbcommand As System.Data.SqlClient.SqlCommand
                    dbcommand = New System.Data.SqlClient.SqlCommand()
                    dbcommand.Connection = ThisConnection.SQL_CN
                    ' SET ROWCOUNT 0 removes any session row limit for this batch. Only the first
                    ' cell of the returned table is used.
                    dbcommand.CommandText = "SET ROWCOUNT 0 " & SQLText  ' Set no limit on records returned
                    ' QueryTimeOut is converted with CInt. SqlCommand reads it as seconds, so a
                    ' value of 30 allows thirty seconds before the call throws and this branch
                    ' returns "0".
                    dbcommand.CommandTimeout = CInt(ExqlINI.QueryTimeOut)
                    Dim dbAdapter As System.Data.SqlClient.SqlDataAdapter
                    dbAdapter = New System.Data.SqlClient.SqlDataAdapter(dbcommand)
                    dbAdapter.Fill(dbDataset)
                    dbAdapter = Nothing
                    Return CStr(dbDataset.Rows(0).Item(0))
                Catch ex As Exception
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing SQL Server Query : " & ex.Message & vbCrLf, TraceEventType.Information)
                    Return CStr(0)
                End Try


            Case ConnectionType.iSeriesNET
                Try
                    Dim cmdTmp As New Odbc.OdbcCommand
                    SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
                    cmdTmp.CommandText = SQLText
                    cmdTmp.CommandTimeout = CInt(ExqlINI.QueryTimeOut)
                    Dim e As DateTime = Now
                    cmdTmp.Connection = ThisConnection.iSeriesNET_CN
                    ' ExecuteScalar returns the first column of the first row. With no rows it
                    ' returns Nothing, which makes the check below return "0".
                    Dim s As String = CStr(cmdTmp.ExecuteScalar)
                    Dim e2 As DateTime = Now
                    If ExqlINI.Debug Then
                        Dim sec As Single
                        ' The elapsed time is the difference of the two timestamps. For example, a
                        ' start of 12:05:10.250 and an end of 12:05:12.750 give a logged time of
                        ' 2.5 seconds.
                        sec = CSng((e2 - e).TotalSeconds)
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "     *** EXQ Query Time iSeriesNET = " & CStr(sec), TraceEventType.Information)
                    End If
                    If Not s Is Nothing Then Return s
                    Return CStr(0)
                Catch ex As Exception
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing iSeriesNET Query : " & ex.Message & vbCrLf, TraceEventType.Information)
                    If ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error Executing SQLtext = " & SQLText, TraceEventType.Information)
                    End If
                    Return CStr(0)
                End Try

            Case ConnectionType.iSeriesODBC
                Try
                    Dim dtODBC As New DataTable
                    Dim odbN As New Odbc.OdbcConnection
                    Dim cmdTmp As New Odbc.OdbcCommand
                    SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
                    cmdTmp.CommandText = SQLText
                    cmdTmp.CommandTimeout = CInt(ExqlINI.QueryTimeOut)
                    Dim e As DateTime = Now
                    cmdTmp.Connection = ThisConnection.iSeriesODBCN
                    ' Runs on the cached iSeriesODBCN connection, so the connection created on the
                    ' line above is never opened or used by the query.
                    Dim s As String = CStr(cmdTmp.ExecuteScalar)
                    Dim e2 As DateTime = Now
                    If ExqlINI.Debug Then
                        Dim sec As Single
                        sec = CSng((e2 - e).TotalSeconds)
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "     *** EXQ Query Time iSeriesODBC = " & CStr(sec), TraceEventType.Information)
                    End If
                    If Not s Is Nothing Then Return s
                    Return CStr(0)
                Catch ex As Exception
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing iSeriesODBC Query : " & ex.Message & vbCrLf, TraceEventType.Information)
                    If ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error Executing SQLtext = " & SQLText, TraceEventType.Information)
                    End If
                    Return CStr(0)
                End Try

            Case ConnectionType.Oracle

                ' The provider chosen here must match the one opened earlier for this connection,
                ' because each branch reads only its own connection field.
                If ThisConnection.OracleDirect Then
                    Try
                        Dim dtOracle As New DataTable
                        Dim cmnd As New CoreLab.Oracle.OracleCommand


                        SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
                        cmnd.CommandText = SQLText
                        cmnd.Connection = ThisConnection.Corelab_Oracle_cn
                        Dim adptr As New CoreLab.Oracle.OracleDataAdapter(cmnd)
                        ' BeginLoadData pauses notifications and constraint checks while Fill
                        ' loads rows, and EndLoadData turns them back on.
                        dtOracle.BeginLoadData()
                        adptr.Fill(dtOracle)
                        dtOracle.EndLoadData()
                        ' If the table is empty, reading row 0 throws. The Catch only logs it, and
                        ' the method returns "0" at the end.
                        If ValidLogin = True Then
                            Return CStr(dtOracle.Rows(0).Item(0))
                        Else
                            Return CStr(0)
                        End If
                    Catch ex As Exception
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing Oracle Query : " & ex.Message & vbCrLf, TraceEventType.Information)
                    End Try

                Else
                    Try
                        Dim dtOracle As New DataTable
                        Dim ocn As New OracleClient.OracleConnection
                        Dim cmnd As New OracleClient.OracleCommand
                        SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
                        cmnd.CommandText = SQLText
                        cmnd.Connection = ThisConnection.OracleNet
                        Dim adptr As New OracleClient.OracleDataAdapter(cmnd)
                        dtOracle.BeginLoadData()
                        adptr.Fill(dtOracle)
                        dtOracle.EndLoadData()
                        If ValidLogin = True Then
                            Return CStr(dtOracle.Rows(0).Item(0))
                        Else
                            Return CStr(0)
                        End If
                    Catch ex As Exception
                        ' As in the direct branch, the error is logged and control reaches the
                        ' final Return "0".
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing Oracle Query : " & ex.Message & vbCrLf, TraceEventType.Information)
                    End Try
                End If


            Case ConnectionType.AS400
                Dim ColFound As Boolean
                Dim rstmp As New ADODB.Recordset
                Try
                    Dim dtAS400 As New DataTable
                    Dim rsC As New ADODB.Recordset
                    Dim cmnd As New ADODB.Command
                    Dim oadp As New ADODB.RecordsetAdapter
                    Dim olecmnd As New OleDb.OleDbCommand
                    Dim dtTmp As New DataTable
                    Dim ParameterCount As Integer = 0

                    SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)


                    ' The query runs through ADODB with a forward-only, read-only cursor. The
                    ' recordset is closed as soon as the adapter has copied it into dtAS400.
                    rstmp.Open(SQLText, ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                    oadp.Fill(dtAS400, rstmp)
                    rstmp.Close()
                    Dim NumCols As Integer = dtAS400.Columns.Count
                    Dim RecordCounter As Integer = 0
                    Dim CurrentColumn As Integer = 0
                    Dim myColumn As DataColumn
                    For CurrentColumn = 0 To NumCols - 1
                        ' Each column is copied by name only, so the copy columns use the default
                        ' DataColumn type and accept DBNull.
                        myColumn = New DataColumn(dtAS400.Columns.Item(CurrentColumn).ColumnName)
                        myColumn.AllowDBNull = True
                        dtTmp.Columns.Add(myColumn)
                    Next CurrentColumn
                    ColFound = False
                    For Each dr As DataRow In dtAS400.Rows
                        Dim row As DataRow = dtTmp.NewRow()
                        RecordCounter = RecordCounter + 1
                        For CurrentColumn = 0 To NumCols - 1
                            If Not dr.Item(CurrentColumn) Is DBNull.Value Then
                                Dim colType As Type = dr.Item(CurrentColumn).GetType()
                                ' Array-typed cells are stored as their CStr text, and other
                                ' non-decimal values are copied as they are.
                                If colType.HasElementType Then
                                    row(CurrentColumn) = CStr(dr.Item(CurrentColumn))
                                ElseIf colType.FullName = "System.Decimal" Then
                                    ' Decimals go through text, have every "D" removed, and are
                                    ' then parsed with CDbl before being stored in the copy.
                                    Dim s As String = CStr(dr.Item(CurrentColumn))
                                    s = s.Replace("D", "")
                                    row(CurrentColumn) = CDbl(s)
                                Else
                                    row.Item(CurrentColumn) = dr.Item(CurrentColumn)
                                End If
                            Else
                                dr.Item(CurrentColumn) = DBNull.Value
                                ' A null cell becomes an empty string in the copy. A null first
                                ' cell therefore returns "" rather than "0".
                                row.Item(CurrentColumn) = ""
                            End If
                        Next CurrentColumn
                        dtTmp.Rows.Add(row)
                    Next
                    dtAS400 = Nothing
                    oadp = Nothing
                    If ValidLogin = True Then
                        ' Only the first cell of the copied table is returned. With no rows,
                        ' reading row 0 throws, and the Catch below returns "0".
                        Return CStr(dtTmp.Rows(0).Item(0))
                    Else
                        ' Login invalid
                        Return CStr(0)
                    End If

                Catch ex As Exception
                    ' The recordset may still be open if Fill or the copy loop failed, so it is
                    ' closed here before the error is logged.
                    If Not rstmp.State = CInt(ADODB.ObjectStateEnum.adStateClosed) Then
                        rstmp.Close()
                        rstmp = Nothing
                    End If

                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing iSeries Query : " & ex.Message & vbCrLf, TraceEventType.Information)
                    Return CStr(0)
                End Try
        End Select

        ' Reached by the SAP and Oracle branches after a caught error, by a SQL Server call that
        ' carries a web service address, and by any connection type with no query branch.
        Return CStr(0)
    End Function


#End Region

End Class
End Namespace
