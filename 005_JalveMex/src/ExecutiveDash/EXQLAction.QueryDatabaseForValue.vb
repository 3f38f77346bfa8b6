' Runs a SQL statement against one of several database back ends and returns the first column of
' the first row as text, with 0 standing in for any failure or empty result. A named connection is
' looked up in ConnectionStringCol. On a miss, a new cConnection2 is built, takes its syntax and
' pre-exec settings from TheseConnections, opens its driver-specific connection, and is added to
' the collection; on a hit, the cached connection is only reopened if it is closed. The members
' ThisConnection and ValidLogin carry the chosen connection and the login result from the connect
' step to the query step, so those steps must run in that order within one call. Before it runs,
' the SQL gets its library placeholders filled and, when app security is configured, is rewritten
' for the current user. A helper masks password values in connection strings written to the debug
' log.
Imports C1.Win.C1TrueDBGrid
Imports ADODB
Imports System.Windows.Forms
Imports Microsoft.Office
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Data.Odbc
Imports System.Text.RegularExpressions

Namespace ExecutiveDash
Partial Public Class EXQLAction


#Region "iSeries"

    ''' <summary>
    ''' Control passes through four stages in order: find or open the connection named
    ''' tConnectionName, fill library placeholders, apply per-user security rewriting, then run the
    ''' query with the driver that QuerySource selects. Each early exit returns 0, which the String
    ''' return type turns into the text "0", so a caller cannot tell a real zero from a failure or
    ''' an empty result. A non-empty WebServiceAddress skips the whole connection stage and treats
    ''' the login as valid.
    ''' </summary>
    Public Function QueryDatabaseForValue(ByVal QuerySource As EXQLAction.ConnectionType, _
                                          ByVal ConnectionString As String, ByVal SQLText As String, ByVal tConnectionName As String, _
                                          Optional ByVal WebServiceAddress As String = "") As String

        ' ValidConnection stays True only when no cached entry has the requested name; True
        ' selects the branch that builds and opens a new connection, and False selects the branch
        ' that reuses ThisConnection.
        Dim ValidConnection As Boolean = True
        ' A Nothing address is turned into empty text so the Length checks here and in the SQL
        ' Server case cannot fail.
        If WebServiceAddress Is Nothing Then WebServiceAddress = ""
        If WebServiceAddress.Length = 0 Then

            ' Linear search by name. The loop does not stop at a match, so if two entries share a
            ' name, the later one becomes ThisConnection.
            For i As Integer = 0 To ConnectionStringCol.Count - 1
                If ConnectionStringCol.Item(i).ConnectionName = tConnectionName Then
                    If ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "QueryDatabaseforvalue Connection Already Found")
                        ' Connection strings pass through MaskConnectionSecret before logging so
                        ' password values are starred out in the error log.
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Using connection string : " & MaskConnectionSecret(ConnectionStringCol.Item(i).connectionstring))
                    End If

                    ValidConnection = False
                    ThisConnection = ConnectionStringCol.Item(i)

                End If
            Next

            If ValidConnection = True Then
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "QueryDatabaseforvalue New Connection")
                ' A fresh cConnection2 replaces ThisConnection; it is filled in below and only
                ' joins ConnectionStringCol after every open step succeeds.
                ThisConnection = New cConnection2
                ThisConnection.ConnectionName = tConnectionName
                ' ValidLogin is set True before the login helpers run; for types without a helper
                ' in the Select below, nothing in this method changes it before the check that
                ' follows.
                ValidLogin = True
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Prep to Get Connected")
                ' Only the three iSeries types run a login helper at this point; SQL Server,
                ' Oracle, Access, SystemDSN and the rest go straight to the authorization check.
                Select Case QuerySource

                    Case EXQLAction.ConnectionType.AS400
                        Me.GetConnectedAS400(ConnectionString)
                        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "After Get Connected iSeries ValidLogin=" & ValidLogin)

                    Case EXQLAction.ConnectionType.iSeriesODBC
                        Me.GetConnectedAS400ODBC(ConnectionString)
                        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "After Get Connected ODBC ValidLogin=" & ValidLogin)


                    Case EXQLAction.ConnectionType.iSeriesNET
                        Me.GetConnectedAS400NET(ConnectionString)
                        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "After Get Connected NET ValidLogin=" & ValidLogin)

                End Select

                ' Returns 0 when ValidLogin is False after the login step, before anything is
                ' opened or cached.
                If ValidLogin = False Then Return 0

                ' Authorization is checked after login but before any settings are copied or
                ' connections opened, so a refused user leaves no new entry in
                ' ConnectionStringCol.
                If Not IsAuthorizedSummary() Then
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Not authorized for summary")
                    Return 0
                End If

                Try
                    If ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Setting up ThisConnection =" & ThisConnection.ConnectionName & "=")
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "IndexFromName = " & TheseConnections.IndexFromName(ThisConnection.ConnectionName))
                    End If

                    ' The index into TheseConnections decides where the syntax, pre-exec SQL,
                    ' Oracle driver choice and SAP password come from.
                    Dim iFound As Integer = TheseConnections.IndexFromName(ThisConnection.ConnectionName)
                    If iFound < 0 Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "*****  UNABLE TO FIND CONNECTION IN Collection!!! May need to restart Excel")
                    End If


                    ThisConnection.connectionstring = ConnectionString
                    ThisConnection.ConnType = QuerySource

                    ' Without a matching definition, the connection falls back to DB2 syntax with
                    ' no pre-exec SQL; OracleDirect and Password keep the values the new
                    ' cConnection2 was created with.
                    If iFound = -1 Then
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "***** Defaulting to a DB2 format")
                        ThisConnection.ConnSyntax = EXQLAction.cSyntaxType.DB2

                        ThisConnection.PreExecSQL = ""
                    Else
                        ThisConnection.ConnSyntax = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).Syntaxtype

                        ThisConnection.PreExecSQL = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).PreExecSQL
                        ThisConnection.OracleDirect = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).OracleDirect

                        ' The stored password is copied only for SAP connections; no other type
                        ' receives a password here.
                        If ThisConnection.ConnType = EXQLAction.ConnectionType.SAP Then
                            ThisConnection.Password = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).Password
                        End If

                    End If

                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "ThisConnection.connectionstring=" & MaskConnectionSecret(ThisConnection.connectionstring))
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "ThisConnection.ConnSyntax=" & ThisConnection.ConnSyntax)

                    ' Opens the driver object that the query stage uses for this type; each type
                    ' fills a different field of ThisConnection, and the query stage reads that
                    ' same field.
                    Select Case QuerySource

                        Case EXQLAction.ConnectionType.SAP


                            ' SAP setup errors are logged and swallowed on this path, so execution
                            ' continues and the connection is still added to ConnectionStringCol.
                            Try
                                GetSAPConnectionEstablished()

                            Catch ex As Exception
                                My.Application.Log.WriteException(ex, TraceEventType.Error, vbCrLf & ex.StackTrace)
                            End Try
                        Case EXQLAction.ConnectionType.Oracle

                            ' OracleDirect selects the CoreLab provider; otherwise
                            ' System.Data.OracleClient is used. In both cases RunPostConnectionSQL
                            ' runs right after Open.
                            If ThisConnection.OracleDirect Then
                                ThisConnection.Corelab_Oracle_cn = New CoreLab.Oracle.OracleConnection
                                ThisConnection.Corelab_Oracle_cn.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.Corelab_Oracle_cn.Open()
                                RunPostConnectionSQL()

                            Else
                                ThisConnection.OracleNet = New System.Data.OracleClient.OracleConnection
                                ThisConnection.OracleNet.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.OracleNet.Open()
                                RunPostConnectionSQL()
                            End If

                        Case EXQLAction.ConnectionType.iSeriesNET
                            ThisConnection.iSeriesNET_CN = New Odbc.OdbcConnection
                            ThisConnection.iSeriesNET_CN.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.iSeriesNET_CN.Open()

                        Case EXQLAction.ConnectionType.iSeriesODBC
                            ThisConnection.iSeriesODBCN = New Odbc.OdbcConnection
                            ThisConnection.iSeriesODBCN.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.iSeriesODBCN.Open()

                        ' AS400 opens both an ADODB and an OLE DB connection on the same string;
                        ' the query stage reads through the ADODB one.
                        Case EXQLAction.ConnectionType.AS400
                            ThisConnection.ADODB_CN = New Connection
                            ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.ADODB_CN.Open()

                            ThisConnection.OLEDB_CN = New OleDb.OleDbConnection
                            ThisConnection.OLEDB_CN.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.OLEDB_CN.Open()

                        Case EXQLAction.ConnectionType.SQLServer
                            ThisConnection.SQL_CN = New SqlClient.SqlConnection
                            ThisConnection.SQL_CN.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.SQL_CN.Open()

                        ' SystemDSN and Access both go through ADODB, so the query stage can read
                        ' either with a Recordset.
                        Case EXQLAction.ConnectionType.SystemDSN
                            ThisConnection.ADODB_CN = New Connection
                            ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Trying to open connection: " & MaskConnectionSecret(ThisConnection.connectionstring))
                            ThisConnection.ADODB_CN.Open()
                            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Connection Open Successfully")


                        Case EXQLAction.ConnectionType.Access
                            ThisConnection.ADODB_CN = New Connection
                            ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.ADODB_CN.Open()

                    End Select
                    ' Caching happens only here, after every open step above has succeeded. Types
                    ' with no case above, such as MySQL and GenericODBC, are cached without any
                    ' connection being opened. A failure jumps to the Catch instead, so the name
                    ' stays uncached and the next call tries a fresh connection.
                    ConnectionStringCol.Add(ThisConnection)

                Catch ex As Exception
                    ' Best-effort cleanup of the ADODB, OLE DB and Oracle objects created before
                    ' the failure; a close error is ignored so the user sees the original open
                    ' error.
                    Try
                        If ThisConnection.ADODB_CN IsNot Nothing AndAlso ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateClosed Then ThisConnection.ADODB_CN.Close()
                        If ThisConnection.OLEDB_CN IsNot Nothing Then ThisConnection.OLEDB_CN.Close()
                        If ThisConnection.Corelab_Oracle_cn IsNot Nothing Then ThisConnection.Corelab_Oracle_cn.Close()
                        If ThisConnection.OracleNet IsNot Nothing Then ThisConnection.OracleNet.Close()
                    Catch closeEx As Exception
                        ' The open error is the one reported below.
                    End Try

                    MsgBox("Error: " & vbCrLf & ex.Message)
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error Opening connection : " & ex.Message)
                    Return 0
                End Try
            Else

                ' Reuse path: each cached connection is reopened only if it is not open. MySQL
                ' and GenericODBC are used as they are.
                ValidLogin = True
                Try
                    Select Case QuerySource
                        ' SAP setup is rerun on every reuse, not only when a link is down, and
                        ' here its errors reach the Catch below, unlike on the new-connection
                        ' path.
                        Case EXQLAction.ConnectionType.SAP


                            GetSAPConnectionEstablished()


                        Case EXQLAction.ConnectionType.iSeriesODBC
                            If ThisConnection.iSeriesODBCN.State <> ConnectionState.Open Then
                                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Opening ODBC Connection=")
                                ThisConnection.iSeriesODBCN.Open()
                            End If


                        ' RunPostConnectionSQL runs only when the Oracle connection had to be
                        ' reopened, matching what the new-connection path does after its first
                        ' Open.
                        Case EXQLAction.ConnectionType.Oracle
                            If ThisConnection.OracleDirect Then
                                If ThisConnection.Corelab_Oracle_cn.State <> ConnectionState.Open Then
                                    ThisConnection.Corelab_Oracle_cn.Open()
                                    RunPostConnectionSQL()
                                End If
                            Else
                                If ThisConnection.OracleNet.State <> ConnectionState.Open Then
                                    ThisConnection.OracleNet.Open()
                                    RunPostConnectionSQL()
                                End If
                            End If
                        Case EXQLAction.ConnectionType.iSeriesNET
                            If ThisConnection.iSeriesNET_CN.State <> ConnectionState.Open Then
                                ThisConnection.iSeriesNET_CN.Open()
                            End If


                        ' Only the ADODB half of an AS400 connection is checked and reopened,
                        ' since the query stage reads only through that one.
                        Case EXQLAction.ConnectionType.AS400
                            If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                            End If


                        Case EXQLAction.ConnectionType.SQLServer
                            If ThisConnection.SQL_CN.State <> ConnectionState.Open Then
                                ThisConnection.SQL_CN.Open()
                            End If


                        Case EXQLAction.ConnectionType.SystemDSN

                            If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Previous Connection -ReOpened : " & MaskConnectionSecret(ThisConnection.connectionstring))
                            End If

                        Case EXQLAction.ConnectionType.Access
                            If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                            End If
                        Case EXQLAction.ConnectionType.MySQL
                            'ok
                        Case EXQLAction.ConnectionType.GenericODBC
                            'ok
                    End Select

                Catch ex As Exception

                    ' A reopen failure shows the message and returns 0; the entry stays in
                    ' ConnectionStringCol, so the next call with this name tries to reopen it
                    ' again.
                    MsgBox("Error: " & vbCrLf & ex.Message)
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error re-Opening connection : " & ex.Message)

                    Return 0
                End Try
            End If 'ValidConnection
        Else
            ' With a web service address, the lookup and open steps are skipped, so ThisConnection
            ' keeps whatever it held before this call.
            ValidLogin = True
        End If 'Web Service

        If ValidLogin = False Then Return 0

        ' Fills the &lib placeholder with the connection's library name, in these three spellings
        ' only. For example, with LibaryName PRODLIB, "SELECT COUNT(*) FROM &lib.ORDERS" becomes
        ' "SELECT COUNT(*) FROM PRODLIB.ORDERS", while a mixed spelling such as "&lIb" is left as
        ' it is.
        SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
        SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
        SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)


        ' App security runs only when ExqlINI.ASPath is set; it maps the connection's user name to
        ' a security user and lets that user rewrite the SQL.
        If ExqlINI.ASPath <> "" Then
            Try
                Dim tmpUser As New cUser

                ' An index of -1 means the name is not in AppSecurity; the query is then aborted
                ' with a message rather than run unchanged.
                Dim CrrentUser As Integer = AS_GlobalDefinitions.AppSecurity.IndexOf(ThisConnection.UserName)
                If CrrentUser = -1 Then
                    MsgBox("Unable to locate user in Security System!", MsgBoxStyle.Critical, "Execution Aborted")
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Unable to locate user in Security System!  " & ThisConnection.UserName)
                    Return 0
                End If

                ' CurrentUser is set on AppSecurity itself, so it still points at this
                ' connection's user after the method returns. SecureSQL is applied only when that
                ' item is not Nothing.
                AS_GlobalDefinitions.AppSecurity.CurrentUser = AS_GlobalDefinitions.AppSecurity.Users.Item(CrrentUser)
                If Not AS_GlobalDefinitions.AppSecurity.CurrentUser Is Nothing Then SQLText = AS_GlobalDefinitions.AppSecurity.CurrentUser.SecureSQL(SQLText)
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText)
            Catch ex As Exception
                If (ExqlINI.Debug) Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText)

                ' Any error in the security step returns 0 instead of running the SQL as it was
                ' before rewriting.
                Return 0
            End Try

        End If


        ' The SQL put on the clipboard is the final text, after placeholder filling and security
        ' rewriting.
        If (ExqlINI.Debug) Then
            Try
                System.Windows.Forms.Clipboard.SetDataObject(SQLText)

            Catch ex As Exception
                'Just in case its running in the Opticon CE Scanner where this is not available.
            End Try

        End If

        ' Each case returns the first column of the first row. Types without a case here, such as
        ' MySQL and GenericODBC, fall to the final Return 0.
        Select Case QuerySource

            Case EXQLAction.ConnectionType.SAP
                Try
                    Dim tmpData As New DataTable
                    ' tmpData is replaced by the table that ExecuteSQL_SAPGlobal returns; a
                    ' Nothing result or a table with no rows yields 0.
                    tmpData = GlobalDefResults.ExecuteSQL_SAPGlobal(SQLText, ThisConnection.SAP_objZLanriDex)
                    If tmpData Is Nothing Then Return 0
                    If tmpData.Rows.Count > 0 Then
                        Return tmpData.Rows(0).Item(0)
                    Else
                        Return 0
                    End If
                Catch ex As Exception
                    ' Errors are logged through the two-argument AddToErrorLog and then fall
                    ' through to the final Return 0.
                    GlobalDefResults.AddToErrorLog("GlobalDefinitions:ExecuteSQLCustomGL> " & ex.Message & ", " & ex.StackTrace, 2)
                End Try
            Case EXQLAction.ConnectionType.SystemDSN
                Try
                    Dim rst As New Recordset
                    Dim da As New OleDb.OleDbDataAdapter
                    Dim destTable As New DataTable
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Running Query: " & SQLText)
                    ' A forward-only, read-only Recordset is enough because it is read once,
                    ' straight into destTable, by the OleDbDataAdapter Fill overload that accepts
                    ' an ADODB object.
                    rst.Open(SQLText, ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                    da.Fill(destTable, rst)
                    If ExqlINI.Debug And Not destTable Is Nothing Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Table filled rows: " & destTable.Rows.Count)

                    rst.Close()
                    da = Nothing
                    ' There is no row-count check here: an empty result makes Rows(0) throw, and
                    ' the general Catch below logs it and returns 0.
                    Return destTable.Rows(0).Item(0)
                Catch ex As OleDb.OleDbException
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing DSN Query OleDb.OleDbException: " & ex.Message & vbCrLf)
                    Return 0
                Catch ex As Exception

                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing DSN Query Exception: " & ex.Message & vbCrLf)
                    Return 0
                End Try

            Case EXQLAction.ConnectionType.Access
                Try
                    Dim rst As New Recordset
                    Dim da As New OleDb.OleDbDataAdapter
                    Dim destTable As New DataTable


                    rst.Open(SQLText, ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                    da.Fill(destTable, rst)
                    rst.Close()
                    da = Nothing
                    ' Unlike SystemDSN, an empty Access result is checked and returns 0 without an
                    ' exception.
                    If destTable.Rows.Count > 0 Then
                        Return destTable.Rows(0).Item(0)
                    Else
                        Return 0
                    End If


                Catch ex As Exception

                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing Access Query : " & ex.Message & vbCrLf)
                    Return 0
                End Try

            Case EXQLAction.ConnectionType.SQLServer
                Try
                    ' With a web service address, no SQL connection was opened, so Exit Try leaves
                    ' the Case and the method ends at the final Return 0.
                    If WebServiceAddress.Length > 0 Then
                        Exit Try
                    End If
                    Dim destTable As New DataTable
                    Dim oCmd As New SqlCommand
                    oCmd.Connection = ThisConnection.SQL_CN
                    ' SET ROWCOUNT 0 clears any row limit left on the session before the caller's
                    ' SQL runs in the same batch. For example, "SELECT SUM(Qty) FROM Orders" is
                    ' sent as "SET ROWCOUNT 0 SELECT SUM(Qty) FROM Orders".
                    oCmd.CommandText = "SET ROWCOUNT 0 " & SQLText
                    oCmd.CommandTimeout = ExqlINI.QueryTimeOut
                    Dim da As New SqlDataAdapter(oCmd)
                    da.Fill(destTable)
                    da = Nothing
                    ' An empty result throws on Rows(0) and is caught below, returning 0.
                    Return destTable.Rows(0).Item(0)
                Catch ex As Exception
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing SQL Server Query : " & ex.Message & vbCrLf)
                    Return 0
                End Try

            Case EXQLAction.ConnectionType.iSeriesNET
                Try


                    Dim oCmd As New Odbc.OdbcCommand
                    ' The placeholders were already filled before the security step, so these
                    ' repeats only change the text if the rewritten SQL brought one back.
                    SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
                    oCmd.CommandText = SQLText      'New
                    oCmd.CommandTimeout = ExqlINI.QueryTimeOut      'New
                    Dim Start3 As DateTime = Now

                    oCmd.Connection = ThisConnection.iSeriesNET_CN



                    ' ExecuteScalar returns the first column of the first row, or Nothing when
                    ' there are no rows; the String variable takes its text through implicit
                    ' conversion.
                    Dim getScalar As String = oCmd.ExecuteScalar()
                    Dim Done3 As DateTime = Now
                    If ExqlINI.Debug Then
                        ' Elapsed seconds between the start and finish times. For example, a
                        ' start at 5:10.250 and a finish at 5:12.750 log 2.5.
                        Dim TimeTaken3 As Single = CSng((Done3 - Start3).TotalSeconds)
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "     *** EXQ Query Time iSeriesNET = " & TimeTaken3)
                    End If

                    ' Nothing, meaning no rows, returns 0.
                    If getScalar IsNot Nothing Then
                        Return getScalar

                    End If
                    Return 0
                Catch ex As Exception
                    ' Logs the error, adds the SQL text in debug mode, then falls through to the final Return 0.
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing iSeriesNET Query : " & ex.Message & vbCrLf)
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error Executing SQLtext = " & SQLText)
                End Try
            ' Same scalar pattern as iSeriesNET, but on the iSeriesODBCN connection; on error, the
            ' Catch logs and execution continues to the final Return 0.
            Case EXQLAction.ConnectionType.iSeriesODBC
                Try
                    Dim destTable As New DataTable
                    Dim ODBCSource As New Odbc.OdbcConnection
                    Dim oCmd As New Odbc.OdbcCommand
                    SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
                    oCmd.CommandText = SQLText      'New
                    oCmd.CommandTimeout = ExqlINI.QueryTimeOut      'New
                    Dim Start3 As DateTime = Now

                    oCmd.Connection = ThisConnection.iSeriesODBCN
                    Dim getScalar As String = oCmd.ExecuteScalar()
                    Dim Done3 As DateTime = Now
                    If ExqlINI.Debug Then
                        Dim TimeTaken3 As Single = CSng((Done3 - Start3).TotalSeconds)
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "     *** EXQ Query Time iSeriesODBC = " & TimeTaken3)
                    End If
                    If getScalar IsNot Nothing Then
                        Return getScalar

                    End If
                    Return 0
                Catch ex As Exception
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing iSeriesODBC Query : " & ex.Message & vbCrLf)
                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error Executing SQLtext = " & SQLText)
                End Try

            ' OracleDirect chooses between the CoreLab and System.Data.OracleClient objects,
            ' matching whichever one the connection stage opened.
            Case EXQLAction.ConnectionType.Oracle
                If ThisConnection.OracleDirect Then
                    Try
                        Dim destTable As New DataTable
                        Dim oCmd As New CoreLab.Oracle.OracleCommand
                        SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
                        oCmd.CommandText = SQLText      'New
                        oCmd.Connection = ThisConnection.Corelab_Oracle_cn
                        Dim da As New CoreLab.Oracle.OracleDataAdapter(oCmd)
                        ' BeginLoadData and EndLoadData turn off notifications, index upkeep and
                        ' constraint checks while Fill loads rows, then restore them.
                        destTable.BeginLoadData()
                        da.Fill(destTable)

                        destTable.EndLoadData()
                        ' ValidLogin already passed the check above, so the first cell is
                        ' returned; an empty table throws on Rows(0), which the Catch logs before
                        ' execution falls through to the final Return 0.
                        If ValidLogin Then

                            Return destTable.Rows(0).Item(0)


                        End If
                        Return 0
                    Catch ex As Exception
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing Oracle Query : " & ex.Message & vbCrLf)
                    End Try
                Else
                    Try
                        Dim destTable As New DataTable
                        Dim oCmd As New OracleClient.OracleConnection
                        Dim OraCmd As New OracleClient.OracleCommand
                        SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
                        OraCmd.CommandText = SQLText      'New
                        OraCmd.Connection = ThisConnection.OracleNet
                        Dim da As New OracleClient.OracleDataAdapter(OraCmd)
                        destTable.BeginLoadData()
                        da.Fill(destTable)

                        destTable.EndLoadData()
                        If ValidLogin Then

                            Return destTable.Rows(0).Item(0)


                        End If
                        Return 0
                    Catch ex As Exception
                        GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing Oracle Query : " & ex.Message & vbCrLf)
                    End Try
                End If

            ' The recordset is declared outside Try so the Catch can close it if an error leaves
            ' it open.
            Case EXQLAction.ConnectionType.AS400
                Dim rstCrnt As New Recordset
                Try
                    Dim destTable As New DataTable
                    Dim temptable As New Recordset

                    Dim oCmd2 As New Command
                    Dim da As New OleDb.OleDbDataAdapter
                    Dim myCommand As New OleDb.OleDbCommand
                    Dim tmpdt2 As New DataTable
                    Dim iRunningCount As Integer = 0
                    SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)

                    rstCrnt.Open(SQLText, ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)


                    ' Fill reads the whole ADODB recordset into destTable, and the recordset is
                    ' closed straight after; the copy loop below works only on destTable.
                    da.Fill(destTable, rstCrnt)
                    rstCrnt.Close()

                    Dim i As Integer = destTable.Columns.Count
                    Dim colCount As Integer = 0
                    Dim rowCount As Integer = 0

                    ' Builds tmpdt2 with the same column names. A DataColumn created with only a
                    ' name has type String, so every value copied into tmpdt2 is stored as text.
                    For colCount = 0 To i - 1
                        Dim tmpColName As String = destTable.Columns.Item(colCount).ColumnName
                        Dim tmpColumn As New DataColumn(tmpColName)
                        tmpColumn.AllowDBNull = True
                        tmpdt2.Columns.Add(tmpColumn)
                    Next

                    Dim Replacement As String = ""
                    Dim tmp2du As Boolean = False
                    For Each drwSource As DataRow In destTable.Rows

                        Dim drwNew As DataRow = tmpdt2.NewRow()

                        iRunningCount += 1
                        For colCount = 0 To i - 1
                            If Not drwSource(colCount) Is DBNull.Value Then
                                Dim tp As Type
                                tp = drwSource(colCount).GetType
                                ' Values whose type has an element type, such as arrays, are
                                ' copied through CStr.
                                If tp.HasElementType Then
                                    drwNew(colCount) = CStr(drwSource(colCount))
                                Else
                                    ' Decimals are turned into text, stripped of every "D"
                                    ' character, then parsed with CDbl before going into the text
                                    ' column; for example, a Decimal 12.50 gives "12.50", then
                                    ' 12.5.
                                    If tp.FullName = "System.Decimal" Then

                                        Replacement = CStr(drwSource(colCount))
                                        Replacement = Replacement.Replace("D", "")
                                        drwNew(colCount) = CDbl(Replacement)

                                    Else
                                        drwNew(colCount) = drwSource(colCount)
                                    End If
                                End If
                            Else
                                ' A null is written as empty text in the copy, and in the source only
                                ' when its column holds text.
                                If destTable.Columns(colCount).DataType Is GetType(String) Then drwSource(colCount) = ""
                                drwNew(colCount) = ""
                            End If


                        Next
                        tmpdt2.Rows.Add(drwNew)
                    Next

                    destTable = Nothing

                    da = Nothing


                    If ValidLogin Then

                        ' Only the first cell of the converted table is returned, as text; an
                        ' empty table throws here and the Catch returns 0.
                        Return tmpdt2.Rows(0).Item(0)


                    End If
                    Return 0

                Catch ex As Exception
                    ' Closes the recordset only if it is still open, since a failure in Open or
                    ' Fill can leave it open or closed.
                    If rstCrnt IsNot Nothing AndAlso rstCrnt.State <> ADODB.ObjectStateEnum.adStateClosed Then
                        rstCrnt.Close()
                        rstCrnt = Nothing
                    End If

                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error executing iSeries Query : " & ex.Message & vbCrLf)
                    Return 0
                End Try


        End Select

        ' Reached by the SAP, iSeries and Oracle cases after a logged error, by SQL Server with a
        ' web service address, and by types with no execution case.
        Return 0
    End Function

    ''' <summary>
    ''' Hides password values before connection strings are logged. The case-insensitive pattern
    ''' matches password or pwd, optional spaces, an equals sign and everything up to the next
    ''' semicolon, and keeps the key as written. For example, "Server=s1;PWD = abc;Uid=u" becomes
    ''' "Server=s1;PWD=*****;Uid=u". Nothing is returned as Nothing.
    ''' </summary>
    Private Shared Function MaskConnectionSecret(ByVal ConnectionText As String) As String
        If ConnectionText Is Nothing Then Return ConnectionText
        Return Regex.Replace(ConnectionText, "(password|pwd)\s*=\s*[^;]*", "$1=*****", RegexOptions.IgnoreCase)
    End Function


#End Region

End Class
End Namespace
