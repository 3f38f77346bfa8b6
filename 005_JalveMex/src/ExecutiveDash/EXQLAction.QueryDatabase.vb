' Opens or reuses a named database connection, prepares the query text and hands it to a results
' window or MDI tab; query text that starts with SHELL instead launches an external program.
' QueryDatabase fills the shared ThisConnection, either from the ConnectionStringCol cache or by
' building and opening a new one. It must do so before RunPostConnectionSQL, which only reads
' ThisConnection. ValidLogin and AddToMDITabYN are shared flags that QueryDatabase reads and
' resets. GetAvailServerTables lists a server's tables into a string array that AddAvailTable
' grows one slot at a time.
Imports System
Imports System.Data
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports CoreLab.Oracle

Imports System.Data.SqlClient
Imports System.Math
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.ComponentModel
Imports DevExpress.XtraNavBar
Imports System.Runtime.InteropServices.Marshal
Imports DevExpress.Utils.Frames


Namespace ExecutiveDash
Partial Public Class EXQLAction


    ''' <summary>
    ''' Runs the connection's PreExecSQL on the already open Oracle connection held in
    ''' ThisConnection, and does nothing for other connection types or when PreExecSQL is empty.
    ''' QueryDatabase calls it right after each Oracle Open, on both the new and the reopen paths.
    ''' So ThisConnection.OracleDirect and the matching connection object must already be set and
    ''' open. Errors from ExecuteNonQuery are not caught here; they propagate to the caller.
    ''' </summary>
    Public Sub RunPostConnectionSQL()
        If ThisConnection.PreExecSQL.Length > 0 Then
            Select Case ThisConnection.ConnType
                Case ConnectionType.Oracle
                    ' OracleDirect picks the CoreLab provider connection (Corelab_Oracle_cn)
                    ' instead of the System.Data.OracleClient one (OracleNet), matching the choice
                    ' QueryDatabase made when opening.
                    If ThisConnection.OracleDirect Then
                        If ExqlINI.Debug = True Then AddToErrorLog(ExqlINI.InstalledPath, "Adding PreExecSQL= " & ThisConnection.PreExecSQL)

                        Dim tbl As New DataTable  'DataTable
                        Dim myConnection As New CoreLab.Oracle.OracleConnection
                        Dim cmd As New CoreLab.Oracle.OracleCommand

                        cmd.CommandText = ThisConnection.PreExecSQL
                        ' The command runs on the stored, open session rather than a new
                        ' connection, so whatever PreExecSQL sets stays in effect for the queries
                        ' that follow on that session.
                        cmd.Connection = ThisConnection.Corelab_Oracle_cn
                        cmd.ExecuteNonQuery()
                        myConnection.Close()
                    Else
                        If ExqlINI.Debug = True Then AddToErrorLog(ExqlINI.InstalledPath, "Adding PreExecSQL= " & ThisConnection.PreExecSQL)
                        Dim tbl As New DataTable  'DataTable
                        Dim myConnection As New OracleClient.OracleConnection
                        Dim cmd As New OracleClient.OracleCommand

                        cmd.CommandText = ThisConnection.PreExecSQL
                        cmd.Connection = ThisConnection.OracleNet
                        cmd.ExecuteNonQuery()
                    End If
            End Select
        End If

    End Sub


    ''' <summary>
    ''' Starts an external program described by query text that begins with the five letters SHELL.
    ''' The first non-blank line after that word is the program; each later non-blank line becomes
    ''' an argument. The process is started without waiting for it, and any failure is only written
    ''' to the error log, never rethrown to QueryDatabase.
    ''' </summary>
    Private Sub ShellExternalProgram(ByVal sqltext As String)
        Try
            Dim I As Integer
            Dim ProgramName As String

            If ExqlINI.Debug = True Then
                AddToErrorLog(ExqlINI.InstalledPath, "Entering ShellExternalProgram ")
            End If

            Dim newPSI As New Process()

            ' QueryDatabase only calls this after StartsWith("SHELL") on the uppercased text, so
            ' the first five characters are always that word in some casing.
            ProgramName = sqltext.Substring(5).Trim 'remove the word shell and extraspaces

            Dim ArrayofCommands() As String
            ' Line breaks are turned into pipes before splitting, so both CRLF and literal pipe
            ' characters separate entries. Example: "SHELL notepad.exe" CRLF "C:\a.txt" gives
            ' {"notepad.exe", "C:\a.txt"}.
            ArrayofCommands = ProgramName.Replace(vbCrLf, "|").Split("|")
            Dim ProgramNumber As Integer = -1
            Dim ProgramArguments As String
            For I = 0 To ArrayofCommands.GetUpperBound(0)
                ' Blank entries, such as the ones left by consecutive line breaks, are skipped and
                ' never become the program or an argument.
                If ArrayofCommands(I).Replace("|", "").Trim.Length = 0 Then Continue For
                ' ProgramNumber stays -1 until the first non-blank entry is seen; that entry is
                ' the program and every later entry is appended to the arguments with a trailing
                ' space. In the example, the arguments become "C:\a.txt ".
                If ProgramNumber = -1 Then
                    'Program
                    ProgramNumber = I
                    ProgramName = ArrayofCommands(I).Replace("|", "").Trim

                Else
                    'arguments
                    ProgramArguments += ArrayofCommands(I) & " "
                End If
            Next

            If ExqlINI.Debug = True Then
                AddToErrorLog(ExqlINI.InstalledPath, "StartInfo.FileName = " & ProgramName)
            End If
            newPSI.StartInfo.FileName = ProgramName
            ' Arguments are assigned only when at least one non-blank line followed the program
            ' line; otherwise StartInfo.Arguments keeps its default.
            If Not ProgramArguments Is Nothing AndAlso ProgramArguments.Length > 0 Then
                If ExqlINI.Debug = True Then
                    AddToErrorLog(ExqlINI.InstalledPath, "ShellExternalProgram> -- Arguments exist >" & ProgramArguments)
                End If
                newPSI.StartInfo.Arguments = ProgramArguments
            End If

            If ExqlINI.Debug = True Then
                AddToErrorLog(ExqlINI.InstalledPath, "ShellExternalProgram> Starting ****")
            End If
            newPSI.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Start returns as soon as the process is launched, so QueryDatabase exits right
            ' after, without any connection or result window.
            newPSI.Start()
            If ExqlINI.Debug = True Then
                AddToErrorLog(ExqlINI.InstalledPath, "ShellExternalProgram> ShellExternalProgram Done ****")
            End If

        Catch ex As Exception
            AddToErrorLog("frm_SelectAdHoc:ShellExternalProgram> " & ex.Message & ", " & ex.StackTrace, 2)
        End Try

    End Sub

    ''' <summary>
    ''' Entry point for running a query. It starts an external program for SHELL text, or finds or
    ''' opens the connection named tConnectionName and stores it in ThisConnection. It then
    ''' substitutes the library placeholder, applies application security and shows the results in a
    ''' ResultsContainer or an MDI tab. Any exception is caught at the end and shown to the user, so
    ''' the caller never sees one.
    ''' </summary>
    Public Sub QueryDatabase(ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, ByVal SQLText As String, _
        ByVal NumberOfRecords As Integer, ByVal tConnectionName As String, Optional ByVal WebAddress As String = "", Optional ByVal QName As String = "", _
        Optional ByVal AsDialog As Boolean = False, Optional ByVal SAP_objZLanriDex As Object = Nothing, Optional ByVal SAP_SAPFunctions As Object = Nothing)


        Try
            If ExqlINI.Debug = True Then
                AddToErrorLog(ExqlINI.InstalledPath, "Entering QueryDatabase ")
            End If

            'CHECK TO SEE IF QUERY IS JUST A SHELL OF A FORM
            If SQLText.ToUpper.StartsWith("SHELL") Then
                ' The uppercase test makes "shell", "Shell" and "SHELL" all take this path; Exit
                ' Sub skips all connection and login work.
                ShellExternalProgram(SQLText)
                Exit Sub
            End If


            ' Stays True unless the loop below finds a cached connection with the same name, which
            ' decides between opening a new connection and reusing one.
            Dim ConnectionHasNotBeenOpened As Boolean = True

            ' With a web address, no connection is looked up or opened; the steps after this use
            ' whatever ThisConnection already held.
            If WebAddress.Length = 0 Then
                'Check for New Connection


                For IC As Integer = 0 To ConnectionStringCol.Count - 1
                    ' The loop does not stop at the first match, so if two cached entries share a
                    ' name, the last one wins.
                    If ConnectionStringCol.Item(IC).ConnectionName = tConnectionName Then
                        ConnectionHasNotBeenOpened = False
                        ThisConnection = ConnectionStringCol.Item(IC) 'Pull the connection used to query the server
                        If ExqlINI.Debug = True Then
                            AddToErrorLog(ExqlINI.InstalledPath, "Found Connection: " & ConnectionStringCol.Item(IC).connectionstring)
                        End If
                        ValidLogin = True
                    End If
                Next

                If ConnectionHasNotBeenOpened = True Then
                    ThisConnection = New cConnection2
                    ThisConnection.ConnectionName = tConnectionName

                    ' ValidLogin is set before the AS400 and iSeries helper calls below and read
                    ' afterwards; connection types without a helper reach that check with it still
                    ' True.
                    ValidLogin = True

                    Select Case QuerySource
                        Case ConnectionType.iSeriesNET
                            GetConnectedAS400NET(ConnectionString)
                        Case ConnectionType.iSeriesODBC
                            GetConnectedAS400ODBC(ConnectionString)
                        Case ConnectionType.AS400
                            GetConnectedAS400(ConnectionString)
                    End Select


                    'CHECK FOR SECURE LOGIN
                    If ValidLogin = True Then
                        ' Executingsummary decides which authorization check applies. A refusal
                        ' exits silently, before the connection is opened or cached.
                        If Executingsummary = True Then
                            If IsAuthorizedSummary() = False Then
                                Exit Sub
                            End If
                        Else
                            If IsAuthorizedDetail() = False Then
                                Exit Sub
                            End If
                        End If

                        ThisConnection.connectionstring = ConnectionString
                        ThisConnection.ConnType = QuerySource

                        ' The syntax, PreExecSQL and OracleDirect settings are copied from the
                        ' saved connection definition with the same name before opening, because
                        ' the Oracle branch and RunPostConnectionSQL read them from
                        ' ThisConnection.
                        ThisConnection.ConnSyntax = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).Syntaxtype
                        ThisConnection.PreExecSQL = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).PreExecSQL
                        ThisConnection.OracleDirect = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).OracleDirect


                        'New SAP connection add password to connection object
                        If ThisConnection.ConnType = ConnectionType.SAP Then
                            ThisConnection.Password = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).Password
                            ' The SAP objects are stored only when the caller passed them;
                            ' otherwise the new connection keeps its defaults.
                            If SAP_objZLanriDex IsNot Nothing Then
                                ThisConnection.SAP_objZLanriDex = SAP_objZLanriDex
                            End If
                            If SAP_SAPFunctions IsNot Nothing Then
                                ThisConnection.SAP_SapFunctions = SAP_SAPFunctions
                            End If

                        End If

                        If ExqlINI.Debug = True Then
                            AddToErrorLog(ExqlINI.InstalledPath, "New Connection Opening: " & ThisConnection.connectionstring)
                        End If
                        'Opening a new Connection

                        Select Case QuerySource
                            Case ConnectionType.SAP
                                ' SAP errors are only written to the application log, so execution
                                ' continues and the connection is still added to the cache below.
                                Try
                                    GetSAPConnectionEstablished()

                                Catch ex As Exception
                                    My.Application.Log.WriteException(ex, TraceEventType.Error, vbNewLine + ex.StackTrace)
                                End Try

                            Case ConnectionType.AS400 ' Get Connected to the AS400


                                ' An AS400 connection keeps two open connections on the same
                                ' connection string: an ADODB one and an OleDb one.
                                ThisConnection.ADODB_CN = New ADODB.Connection
                                ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.ADODB_CN.Open()

                                ThisConnection.OLEDB_CN = New OleDb.OleDbConnection ' Establish based connection for getting SQL based data
                                ThisConnection.OLEDB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.OLEDB_CN.Open()

                            Case ConnectionType.iSeriesNET
                                ThisConnection.iSeriesNET_CN = New Odbc.OdbcConnection() ' Establish based connection for getting SQL based data
                                ThisConnection.iSeriesNET_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.iSeriesNET_CN.Open()
                            Case ConnectionType.iSeriesODBC
                                ThisConnection.iSeriesODBCN = New Odbc.OdbcConnection() ' Establish based connection for getting SQL based data
                                ThisConnection.iSeriesODBCN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.iSeriesODBCN.Open()

                            Case ConnectionType.Oracle

                                ' OracleDirect selects the CoreLab provider; otherwise
                                ' System.Data.OracleClient is used. In both cases PreExecSQL runs
                                ' immediately after Open.
                                If ThisConnection.OracleDirect Then
                                    ThisConnection.Corelab_Oracle_cn = New CoreLab.Oracle.OracleConnection() ' Establish based connection for getting SQL based data
                                    ThisConnection.Corelab_Oracle_cn.ConnectionString = ThisConnection.connectionstring
                                    ThisConnection.Corelab_Oracle_cn.Open()
                                    ' If PreExecSQL fails, the new connection is closed and the
                                    ' error is rethrown. This skips the Add to
                                    ' ConnectionStringCol, so a failed connection is never cached,
                                    ' and the outer Catch reports the message.
                                    Try
                                        RunPostConnectionSQL()
                                    Catch
                                        ThisConnection.Corelab_Oracle_cn.Close()
                                        Throw
                                    End Try
                                Else
                                    ThisConnection.OracleNet = New OracleClient.OracleConnection()
                                    ThisConnection.OracleNet.ConnectionString = ThisConnection.connectionstring
                                    ThisConnection.OracleNet.Open()
                                    Try
                                        RunPostConnectionSQL()
                                    Catch
                                        ThisConnection.OracleNet.Close()
                                        Throw
                                    End Try
                                End If


                            Case ConnectionType.SQLServer
                                ThisConnection.SQL_CN = New System.Data.SqlClient.SqlConnection
                                ThisConnection.SQL_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.SQL_CN.Open()
                            Case ConnectionType.SystemDSN
                                ThisConnection.ADODB_CN = New ADODB.Connection
                                ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.ADODB_CN.Open()

                            Case ConnectionType.Access
                                ThisConnection.ADODB_CN = New ADODB.Connection
                                ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.ADODB_CN.Open()

                        End Select

                        If ExqlINI.Debug = True Then
                            AddToErrorLog(ExqlINI.InstalledPath, "New Connection OPEN")
                        End If

                        ' Only a connection whose open steps did not throw reaches the cache;
                        ' later calls with the same name take the reuse branch instead of opening
                        ' again.
                        ConnectionStringCol.Add(ThisConnection)
                    End If 'checking validlogin is not true
                Else
                    'user selected an existing connection use it
                    Select Case QuerySource
                        ' On the reuse branch, each type reopens its stored connection only when
                        ' it is not already open; types without a case here are used as they are.
                        Case ConnectionType.SAP
                            Try
                                GetSAPConnectionEstablished()
                            Catch ex As Exception
                                My.Application.Log.WriteException(ex, TraceEventType.Error, vbNewLine + ex.StackTrace)
                            End Try

                        Case ConnectionType.AS400 ' Get Connected to the AS400
                            ' Any state other than adStateOpen is reopened with the stored
                            ' connection string.
                            If ThisConnection.ADODB_CN.State <> ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                            End If

                        Case ConnectionType.iSeriesNET
                            If ThisConnection.iSeriesNET_CN.State <> ConnectionState.Open Then
                                ThisConnection.iSeriesNET_CN.Open()
                            End If
                        Case ConnectionType.iSeriesODBC
                            If ThisConnection.iSeriesODBCN.State <> ConnectionState.Open Then
                                ThisConnection.iSeriesODBCN.Open()
                            End If

                        Case ConnectionType.SQLServer
                            If ThisConnection.SQL_CN.State <> ConnectionState.Open Then
                                ThisConnection.SQL_CN.Open()
                            End If
                        Case ConnectionType.SystemDSN
                            If ThisConnection.ADODB_CN.State <> ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                                If ExqlINI.Debug = True Then
                                    AddToErrorLog(ExqlINI.InstalledPath, "Re-Opening Connection: " & ThisConnection.connectionstring)
                                End If
                            End If

                        Case ConnectionType.Access
                            If ThisConnection.ADODB_CN.State <> ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                            End If

                        Case ConnectionType.Oracle
                            ' After a reopen, PreExecSQL runs again, since the reopened connection
                            ' is a new session; an already open connection skips it.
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

                    End Select

                End If  'check for connection has not been opened
            Else
                ' Web queries are treated as logged in without any connection or authorization
                ' check.
                ValidLogin = True
            End If 'Webaddress.length = 0

            ' Everything below needs ValidLogin, which stays False only if it was cleared on the
            ' new-connection path. The placeholder replacements cover only the spellings &lib,
            ' &LIB and &Lib; other casings such as &lIb are left in the SQL.
            If ValidLogin = True Then

                'Prepare SQL script to be used

                SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName) 'changing pre-defined SQL
                SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName) 'changing pre-defined SQL
                SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName) 'changing pre-defined SQL

                ' A non-empty ASPath turns on application security. The user must be found in
                ' AppSecurity, and the SQL is passed through that user's SecureSQL before it runs.
                If ExqlINI.ASPath <> "" Then
                    Try
                        'Application Security is in use
                        Dim CU As New cUser
                        ' The lookup uses ThisConnection.UserName; a result of -1 means the user
                        ' is not listed, and the query is aborted with a message.
                        Dim IX As Integer = AppSecurity.IndexOf(ThisConnection.UserName)
                        If IX = -1 Then
                            MsgBox("Unable to locate user in Security System!", MsgBoxStyle.Critical, "Execution Aborted")
                            If ExqlINI.Debug = True Then
                                AddToErrorLog(ExqlINI.InstalledPath, "Unable to locate user in Security System!  " & ThisConnection.UserName)
                            End If
                            Exit Sub
                        End If
                        AppSecurity.CurrentUser = AppSecurity.Users(IX)
                        ' SecureSQL replaces SQLText, so the rest of the method and the result
                        ' window only see the secured text.
                        If AppSecurity.CurrentUser Is Nothing = False Then
                            SQLText = AppSecurity.CurrentUser.SecureSQL(SQLText)
                        End If

                        If ExqlINI.Debug = True Then
                            AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText)
                        End If

                    Catch ex As Exception
                        If ExqlINI.Debug = True Then
                            AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText)
                        End If
                        ' Any error while applying security aborts the query, and it is logged
                        ' only in debug mode, so the user sees no message.
                        Exit Sub

                    End Try

                End If

                If ExqlINI.Debug = True Then
                    AddToErrorLog(ExqlINI.InstalledPath, "SQL Prepared " & SQLText)
                End If

                ' AddToMDITabYN chooses between a standalone ResultsContainer and a tab in the MDI
                ' window; both receive the same source, connection string, SQL, record limit and
                ' web address.
                If Me.AddToMDITabYN = False Then

                    Dim newrslt As New ResultsContainer(Me, QuerySource, ConnectionString, SQLText, NumberOfRecords, WebAddress)

                    newrslt.ThisQueriesName = QName
                    ' A dialog blocks until the user closes the results, which makes it safe to
                    ' close a SystemDSN ADODB connection afterwards. The next call with that name
                    ' then reopens it through the reuse branch.
                    If AsDialog Then
                        newrslt.ShowDialog()


                        Select Case QuerySource
                            Case ConnectionType.SystemDSN
                                ThisConnection.ADODB_CN.Close()
                        End Select


                    Else
                        ' A modeless window returns at once, so the connection stays open for the
                        ' window to use.
                        newrslt.Show()
                    End If
                Else
                    Me.AddToMDITab.AddTabResult(Me, QuerySource, ConnectionString, SQLText, NumberOfRecords, WebAddress, QName)
                End If 'TO CHECK IF I AM ADDING TO MDI WINDOW

                ' The flag is reset after every run, so a request to add to the MDI tab applies to
                ' a single call only.
                Me.AddToMDITabYN = False

            Else
                ' Reached only when ValidLogin was cleared on the new-connection path before the
                ' login check.
                MsgBox("Invalid Login", , "Invalid Login")
            End If

        Catch ex As Exception
            ' Errors from opening connections, PreExecSQL or showing results all end here; they
            ' are shown in a message box and logged only in debug mode.
            MsgBox("Error: " & ex.Message)

            If ExqlINI.Debug = True Then
                AddToErrorLog(ExqlINI.InstalledPath, "Error in QueryDatabase  " & ex.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Appends one entry to a ByRef array, growing it by one element per call with ReDim Preserve.
    ''' A Nothing array becomes a single element. A non-empty description is added after two spaces
    ''' in parentheses: "ORDERS" with "Open orders" gives "ORDERS  (Open orders)", while an empty
    ''' description leaves just "ORDERS".
    ''' </summary>
    Public Sub AddAvailTable(ByRef AvailTables() As String, ByVal tn As String, ByVal descrip As String)
        If AvailTables Is Nothing Then
            ReDim Preserve AvailTables(0)
        Else
            ReDim Preserve AvailTables(AvailTables.GetUpperBound(0) + 1)
        End If
        If descrip.Length > 0 Then tn = tn & "  (" & descrip & ")"
        AvailTables(AvailTables.GetUpperBound(0)) = tn
    End Sub

    ''' <summary>
    ''' Same growth and formatting rule as AddAvailTable, applied to field names: a Nothing array
    ''' becomes one element, and a non-empty description is appended in parentheses after two
    ''' spaces.
    ''' </summary>
    Public Sub AddAvailFields(ByRef AvailFields() As String, ByVal fn As String, ByVal descrip As String)
        If AvailFields Is Nothing Then
            ReDim Preserve AvailFields(0)
        Else
            ReDim Preserve AvailFields(AvailFields.GetUpperBound(0) + 1)
        End If
        If descrip.Length > 0 Then fn = fn & "  (" & descrip & ")"
        AvailFields(AvailFields.GetUpperBound(0)) = fn
    End Sub

    ''' <summary>
    ''' Fills AvailTables with the table names of a server for the SQL Server, AS400 and SystemDSN
    ''' types. Each branch opens its own short-lived connection rather than using ThisConnection.
    ''' The array is reset to Nothing first, so other types, an empty result or an early error leave
    ''' it as Nothing. Errors are swallowed, so a failure partway keeps the names read so far.
    ''' </summary>
    Public Sub GetAvailServerTables(ByRef AvailTables() As String, ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, Optional ByVal Username As String = "", Optional ByVal password As String = "", Optional ByVal inLib As String = "")
        Dim icnt As Integer = 0

        AvailTables = Nothing

        Select Case QuerySource
            Case ConnectionType.SQLServer
                Try
                    Dim cn As New SqlConnection
                    cn.ConnectionString = ConnectionString
                    Dim cmd As New SqlCommand
                    ' In INFORMATION_SCHEMA.TABLES the column at index 2 is TABLE_NAME; no filter
                    ' is applied, so views are listed along with base tables.
                    cmd.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES"
                    cmd.Connection = cn
                    cn.Open()
                    Dim r As SqlDataReader = cmd.ExecuteReader
                    Do While r.Read()
                        AddAvailTable(AvailTables, r(2), "")
                        icnt = icnt + 1
                    Loop
                    r.Close()
                    cn.Close()
                Catch ex As Exception

                End Try

            Case ConnectionType.AS400
                Dim cn As New ADODB.Connection
                Dim cmd As ADODB.Command
                Dim r As ADODB.Recordset
                Dim r2 As ADODB.Recordset
                Try
                    r = New ADODB.Recordset
                    r2 = New ADODB.Recordset
                    cmd = New ADODB.Command
                    If cn.State = ObjectStateEnum.adStateClosed Then
                        cn.CursorLocation = CursorLocationEnum.adUseServer
                        ' The user name and password are passed to Open separately rather than
                        ' inside the connection string, and a server-side cursor is set before
                        ' opening.
                        cn.Open(ConnectionString, Username, password)
                        ' The restriction array follows the ADO order catalog, schema, table and
                        ' type, so inLib limits the listing to one library or schema.
                        r = cn.OpenSchema(SchemaEnum.adSchemaTables, New Object() {Nothing, inLib, Nothing, Nothing})
                        Do While Not r.EOF
                            ' Only rows whose TABLE_TYPE is TABLE or VIEW in any casing are kept;
                            ' a null DESCRIPTION becomes an empty string, so the name appears
                            ' without parentheses.
                            If UCase(r.Fields("TABLE_TYPE").Value) = "TABLE" Or UCase(r.Fields("TABLE_TYPE").Value) = "VIEW" Then
                                AddAvailTable(AvailTables, r.Fields("TABLE_NAME").Value, If(IsDBNull(r.Fields("DESCRIPTION").Value), "", r.Fields("DESCRIPTION").Value))
                                icnt = icnt + 1
                            End If
                            r.MoveNext()
                        Loop
                        r.Close()
                        cn.Close()
                    End If

                Catch ex As Exception
                Finally
                    ' The Finally closes the recordset and connection only if an error left them
                    ' open; on success both were already closed inside the Try.
                    If r IsNot Nothing AndAlso r.State = ObjectStateEnum.adStateOpen Then r.Close()
                    If cn.State = ObjectStateEnum.adStateOpen Then cn.Close()
                End Try
            Case ConnectionType.SystemDSN
                Dim cn As New ADODB.Connection
                Dim r As New ADODB.Recordset
                Try
                    cn.ConnectionString = ConnectionString
                    cn.Open()
                    r = cn.OpenSchema(SchemaEnum.adSchemaTables)
                    Do While Not r.EOF
                        ' Every type except exactly SYSTEM TABLE is listed. When a row has no
                        ' description, its table type is shown in the parentheses instead, for
                        ' example "Customers  (TABLE)".
                        If Not r.Fields("TABLE_TYPE").Value = "SYSTEM TABLE" Then
                            icnt = icnt + 1
                            If r.Fields("DESCRIPTION").Value Is DBNull.Value Then
                                AddAvailTable(AvailTables, r.Fields("TABLE_NAME").Value, r.Fields("TABLE_TYPE").Value)
                            Else
                                AddAvailTable(AvailTables, r.Fields("TABLE_NAME").Value, r.Fields("DESCRIPTION").Value)

                            End If

                        End If
                        r.MoveNext()
                    Loop
                    r.Close()
                    cn.Close()
                Catch ex As Exception

                Finally
                    ' As in the AS400 branch, this cleanup only acts when an exception skipped the
                    ' normal Close calls.
                    If r IsNot Nothing AndAlso r.State = ObjectStateEnum.adStateOpen Then r.Close()
                    If cn.State = ObjectStateEnum.adStateOpen Then cn.Close()
                End Try

        End Select

    End Sub

End Class
End Namespace
