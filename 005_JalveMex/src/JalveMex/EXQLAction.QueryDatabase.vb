' Runs ad-hoc query text against whichever data source a named connection points at, and lists the
' tables a source offers. QueryDatabase is the entry point. Text starting with SHELL goes to
' ShellExternalProgram. Otherwise it reuses the entry in ConnectionStringCol with the same name,
' reopening it if closed, or builds, opens and caches a new one. It then rewrites the SQL and
' hands it to a results window or MDI tab. RunPostConnectionSQL reads the shared ThisConnection,
' so QueryDatabase must set and open that connection before calling it. GetAvailServerTables fills
' a string array through AddAvailTable, which grows the array by one slot per call.
Imports System
Imports System.Diagnostics
Imports System.Management
Imports System.Windows.Forms
Imports ADODB
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.odbc
Imports System.Net.Mail
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports C1.Win.C1TrueDBGrid
Imports ED_Connections.SapFunctions

Namespace JalveMex
Partial Public Class EXQLAction

    ''' <summary>
    ''' Runs the connection's PreExecSQL once, as a non-query, on an Oracle connection that
    ''' QueryDatabase has already opened. The CoreLab driver is used when OracleDirect is set,
    ''' otherwise System.Data.OracleClient. An empty PreExecSQL, or any connection type other than
    ''' Oracle, does nothing.
    ''' </summary>
    Public Sub RunPostConnectionSQL()
        If ThisConnection.PreExecSQL.Length > 0 Then
            Select Case ThisConnection.ConnType
                Case ConnectionType.Oracle

                    If ThisConnection.OracleDirect = True Then
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Adding PreExecSQL= " & ThisConnection.PreExecSQL, TraceEventType.Information)
                        Dim myTable As New DataTable
                        Dim a_oraConn As New CoreLab.Oracle.OracleConnection
                        Dim a_oraCmd As New CoreLab.Oracle.OracleCommand
                        a_oraCmd.CommandText = ThisConnection.PreExecSQL
                        ' The command runs on the cached connection stored on ThisConnection, so
                        ' that connection must already be open; QueryDatabase calls this only
                        ' straight after an Open.
                        a_oraCmd.Connection = ThisConnection.Corelab_Oracle_cn
                        a_oraCmd.ExecuteNonQuery()
                        a_oraConn.Close()
                    Else
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Adding PreExecSQL= " & ThisConnection.PreExecSQL, TraceEventType.Information)
                        Dim myTable As New DataTable
                        Dim a_oraConn As New OracleClient.OracleConnection
                        Dim a_oraCmd As New OracleClient.OracleCommand
                        a_oraCmd.CommandText = ThisConnection.PreExecSQL
                        ' Same rule as the direct branch: OracleNet must already be open when this
                        ' runs.
                        a_oraCmd.Connection = ThisConnection.OracleNet
                        a_oraCmd.ExecuteNonQuery()
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Starts a program named in SHELL text and does not wait for it. The first non-blank line
    ''' after the keyword is the executable. Each later non-blank line is appended to the arguments,
    ''' followed by a space. For example, "SHELL" + CRLF + "notepad.exe" + CRLF + "report.txt" gives
    ''' FileName "notepad.exe" and Arguments "report.txt ". "SHELL calc.exe" on a single line gives
    ''' FileName "calc.exe" and no arguments.
    ''' </summary>
    Private Sub ShellExternalProgram(ByVal sqltext As String)
        Try
            Dim arguments As String
            Dim row As Integer
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Entering ShellExternalProgram ", TraceEventType.Information)
            Dim myProcess As New Process
            Dim filename As String

            ' Drops the five-character keyword. The caller's test is case-insensitive, so "shell"
            ' and "Shell" are stripped the same way. Trim also removes the CRLF that follows the
            ' keyword.
            filename = sqltext.Substring(5).Trim
            ' CRLF is turned into "|" before splitting, so a literal "|" already in the text also
            ' acts as a line break.
            Dim newtext As String = filename.Replace(ControlChars.CrLf, "|")
            Dim LineText As String()
            LineText = newtext.Split("|"c)
            row = -1
            Dim argRow As Integer = -1
            For intX As Integer = 0 To LineText.GetUpperBound(0)
                ' Blank or whitespace-only lines are skipped everywhere, so blank lines before the
                ' program name do not take its place.
                If LineText(intX).Replace("|", "").Trim.Length = 0 Then

                ElseIf argRow = -1 Then
                    argRow = intX
                    filename = LineText(intX).Replace("|", "").Trim
                Else
                    ' arguments starts as Nothing, and VB string concatenation treats Nothing as
                    ' empty, so the first argument line needs no special case.
                    arguments = arguments + LineText(intX) + " "
                End If
            Next

            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "StartInfo.FileName = " + filename, TraceEventType.Information)
            myProcess.StartInfo.FileName = filename

            ' arguments stays Nothing when the text held only the program line, so the Arguments
            ' property is left unset.
            If Not arguments Is Nothing Then
                If arguments.Length > 0 Then
                    If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "ShellExternalProgram> -- Arguments exist >" + arguments, TraceEventType.Information)
                    myProcess.StartInfo.Arguments = arguments
                End If
            End If
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "ShellExternalProgram> Starting ****", TraceEventType.Information)
            myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Start returns once the process is launched. Failures, such as a file that cannot be
            ' found, land in the Catch below and are only logged; nothing is shown to the user.
            myProcess.Start()
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "ShellExternalProgram> ShellExternalProgram Done ****", TraceEventType.Information)
        Catch ex As Exception
            GlobalDefResults.AddToErrorLog("", "frm_SelectAdHoc:ShellExternalProgram> " & ex.Message & ", " & ex.StackTrace, TraceEventType.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Resolves a connection by tConnectionName, opens it if needed, applies library substitution
    ''' and optional app security to the SQL, then displays the results. With a non-empty WebAddress
    ''' all connection work is skipped. Any exception ends in a message box; when the open itself
    ''' fails, the new connection is not cached.
    ''' </summary>
    Public Sub QueryDatabase(ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, ByVal SQLText As String, ByVal NumberOfRecords As Integer, ByVal tConnectionName As String, Optional ByVal WebAddress As String = "", Optional ByVal QName As String = "", Optional ByVal AsDialog As Boolean = False, Optional ByVal SAP_objZLanriDex As Object = Nothing, Optional ByVal SAP_SAPFunctions As Object = Nothing)
        Try
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Entering QueryDatabase ", TraceEventType.Information)
            ' Any text whose first five characters are SHELL, in any case, is treated as a program
            ' launch, and no connection is made.
            If SQLText.ToUpper.StartsWith("SHELL") Then
                ShellExternalProgram(SQLText)
                Exit Sub
            End If
            Dim NeedsToConnect As Boolean = True
            ' A non-empty WebAddress means no database connection is looked up or opened; the
            ' login is simply treated as valid further down.
            If WebAddress.Length = 0 Then
                ' The loop does not stop at the first match, so if two cached entries share a
                ' name, the last one becomes ThisConnection.
                For intx As Integer = 0 To ConnectionStringCol.Count - 1
                    If ConnectionStringCol.Item(intx).ConnectionName = tConnectionName Then
                        NeedsToConnect = False
                        'If Connections are still good to the ADODB connections
                        ThisConnection = ConnectionStringCol.Item(intx)
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Found Connection: " + ConnectionStringCol.Item(intx).connectionstring, TraceEventType.Information)
                        ValidLogin = True
                    End If
                Next
                If NeedsToConnect Then

                    ' Fresh record for a name not yet cached. ValidLogin starts True and is tested
                    ' once the AS400-family helpers below have run.
                    ThisConnection = New cConnection2
                    ThisConnection.ConnectionName = tConnectionName
                    ValidLogin = True
                    'Only get a connection when the connections is not in place.....increases performance
                    Select Case QuerySource
                        Case ConnectionType.AS400
                            GetConnectedAS400(ConnectionString)
                        Case ConnectionType.iSeriesODBC
                            GetConnectedAS400ODBC(ConnectionString)
                        Case ConnectionType.iSeriesNET
                            GetConnectedAS400NET(ConnectionString)
                    End Select

                    ' The authorization check depends on Executingsummary (summary or detail). A
                    ' failed check exits quietly, before anything is opened or cached.
                    If ValidLogin Then
                        If Executingsummary Then
                            If Not IsAuthorizedSummary() Then
                                Exit Sub
                            End If
                        Else
                            If Not IsAuthorizedDetail() Then Exit Sub
                        End If

                        ThisConnection.connectionstring = ConnectionString
                        ThisConnection.ConnType = QuerySource
                        ' Syntax type, PreExecSQL and OracleDirect are copied from the configured
                        ' connection with the same name. RunPostConnectionSQL later reads
                        ' PreExecSQL and OracleDirect from ThisConnection, so they must be set
                        ' before the Open below.
                        ThisConnection.ConnSyntax = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).Syntaxtype
                        ThisConnection.PreExecSQL = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).PreExecSQL
                        ThisConnection.OracleDirect = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).OracleDirect
                        ' The SAP objects passed in replace the stored ones only when they are not
                        ' Nothing.
                        If ThisConnection.ConnType = ConnectionType.SAP Then
                            ThisConnection.Password = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).Password

                            If Not SAP_objZLanriDex Is Nothing Then
                                ThisConnection.SAP_objZLanriDex = SAP_objZLanriDex
                            End If
                            If Not SAP_SAPFunctions Is Nothing Then
                                ThisConnection.SAP_SapFunctions = SAP_SAPFunctions
                            End If
                        End If
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "New Connection Opening: " + ThisConnection.connectionstring, TraceEventType.Information)
                        ' Opens the driver-specific connection that matches QuerySource. A failed
                        ' Open throws to the outer Catch, so the Add to ConnectionStringCol below
                        ' is skipped and the next call tries again with a fresh record.
                        Select Case QuerySource
                            Case ConnectionType.SAP

                                ' SAP failures are written to the application log and swallowed.
                                ' Execution therefore carries on, and the SAP connection is still
                                ' cached.
                                Try
                                    GetSAPConnectionEstablished()
                                Catch ex As Exception
                                    My.Application.Log.WriteException(ex, TraceEventType.Error, ControlChars.CrLf + ex.StackTrace)
                                End Try

                            Case ConnectionType.AS400
                                ThisConnection.ADODB_CN = New ADODB.Connection
                                ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.ADODB_CN.Open()

                                ' AS400 keeps two open connections, ADODB and OLE DB, built
                                ' from the same connection string.
                                ThisConnection.OpenOleDbBesideAdodb()

                            Case ConnectionType.iSeriesNET
                                ThisConnection.iSeriesNET_CN = New OdbcConnection
                                ThisConnection.iSeriesNET_CN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.iSeriesNET_CN.Open()
                            Case ConnectionType.iSeriesODBC
                                ThisConnection.iSeriesODBCN = New OdbcConnection
                                ThisConnection.iSeriesODBCN.ConnectionString = ThisConnection.connectionstring
                                ThisConnection.iSeriesODBCN.Open()
                            Case ConnectionType.Oracle
                                ' After Open, PreExecSQL runs at once. If it throws, the
                                ' connection is closed and the error rethrown, so a half-prepared
                                ' session never reaches the cache.
                                If ThisConnection.OracleDirect = True Then
                                    ThisConnection.Corelab_Oracle_cn = New CoreLab.Oracle.OracleConnection
                                    ThisConnection.Corelab_Oracle_cn.ConnectionString = ThisConnection.connectionstring
                                    ThisConnection.Corelab_Oracle_cn.Open()
                                    Try
                                        RunPostConnectionSQL()
                                    Catch
                                        ThisConnection.Corelab_Oracle_cn.Close()
                                        Throw
                                    End Try
                                Else
                                    ThisConnection.OracleNet = New OracleClient.OracleConnection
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
                                ThisConnection.SQL_CN = New SqlConnection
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
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "New Connection OPEN", TraceEventType.Information)
                        ' Reached only when every Open succeeded (SAP errors excepted). From here
                        ' on, calls with the same name take the reuse branch.
                        ConnectionStringCol.Add(ThisConnection)

                    End If
                Else
                    ' Reuse branch: only a connection that is no longer open gets reopened. The
                    ' case is chosen by the QuerySource passed in, not by the cached ConnType.
                    Select Case QuerySource

                        Case ConnectionType.SAP
                            Try
                                GetSAPConnectionEstablished()
                            Catch ex As Exception
                                My.Application.Log.WriteException(ex, TraceEventType.Error, ControlChars.CrLf + ex.StackTrace)
                            End Try
                        Case ConnectionType.AS400
                            ' Only the ADODB connection of the AS400 pair is checked and reopened
                            ' here.
                            If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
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
                            If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Re-Opening Connection: " + ThisConnection.connectionstring, TraceEventType.Information)
                            End If
                        Case ConnectionType.Access
                            If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                                ThisConnection.ADODB_CN.Open()
                            End If

                        Case ConnectionType.Oracle
                            If ThisConnection.OracleDirect = True Then
                                ' PreExecSQL runs again only when the connection had to be
                                ' reopened, as it did on the first open; an already-open session
                                ' does not get it a second time.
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


                End If
            Else
                ' Web queries need no database login, so they go straight on to display.
                ValidLogin = True
            End If


            If ValidLogin Then


                ' Replaces the library placeholder in exactly three spellings. For example,
                ' "SELECT * FROM &lib.ORDERS" with LibaryName "PRODLIB" becomes "SELECT * FROM
                ' PRODLIB.ORDERS", while a mixed form such as "&LiB" is left unchanged.
                SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
                SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
                SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
                ' App security is active only when ASPath is configured. The user is found by the
                ' connection's UserName, and SecureSQL may rewrite the query text. A user who
                ' cannot be found, or any exception here, stops the run before anything is
                ' displayed.
                If ExqlINI.ASPath <> "" Then
                    Try
                        Dim cu As New cUser
                        Dim i As Integer = AppSecurity.IndexOf(ThisConnection.UserName)
                        If i = -1 Then
                            MsgBox("Unable to locate user in Security System!", MsgBoxStyle.Critical, "Execution Aborted")
                            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Unable to locate user in Security System!  " + ThisConnection.UserName, TraceEventType.Information)
                            Exit Sub
                        End If
                        AppSecurity.CurrentUser = AppSecurity.Users.Item(i)
                        If Not AppSecurity.CurrentUser Is Nothing Then
                            SQLText = AppSecurity.CurrentUser.SecureSQL(SQLText)
                        End If
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " + SQLText, TraceEventType.Information)
                    Catch ex As Exception
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " + SQLText, TraceEventType.Information)
                        Exit Sub
                    End Try
                End If

                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "SQL Prepared " + SQLText, TraceEventType.Information)

                ' AddToMDITabYN sends the result to an MDI tab instead of a separate window. It is
                ' reset to False afterwards, so a request for a tab applies to one query only.
                If AddToMDITabYN = False Then
                    Dim newinstance As New ResultsContainer(Me, QuerySource, ConnectionString, SQLText, NumberOfRecords, WebAddress)
                    newinstance.ThisQueriesName = QName

                    ' ShowDialog blocks until the window closes. A SystemDSN connection is then
                    ' closed, and the next call with that name reopens it in the reuse branch.
                    If AsDialog Then
                        newinstance.ShowDialog()
                        Select Case QuerySource
                            Case ConnectionType.SystemDSN
                                ThisConnection.ADODB_CN.Close()
                        End Select
                    Else
                        newinstance.Show()
                    End If
                Else
                    AddToMDITab.AddTabResult(Me, QuerySource, ConnectionString, SQLText, NumberOfRecords, WebAddress, QName)
                End If
                AddToMDITabYN = False
            Else
                MsgBox("Invalid Login", MsgBoxStyle.OkOnly, "Invalid Login")
            End If
        Catch ex As Exception
            ' Any failure in the steps above, including connection opens, is reported to the user
            ' with only the exception message.
            MsgBox("Error: " & ex.Message)
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Error in QueryDatabase  " & ex.Message, TraceEventType.Information)
        End Try


    End Sub

    ''' <summary>
    ''' Appends one entry to a ByRef array that may start as Nothing; Nothing becomes a one-element
    ''' array. Every call reallocates the array one slot larger and copies it. A non-empty
    ''' description is added in brackets: "ORDERS" with "Order header" becomes "ORDERS  (Order
    ''' header)".
    ''' </summary>
    Public Sub AddAvailTable(ByRef AvailTables() As String, ByVal tn As String, ByVal descrip As String)
        If AvailTables Is Nothing Then
            ReDim Preserve AvailTables(0)
        Else
            ReDim Preserve AvailTables(AvailTables.GetUpperBound(0) + 1)
        End If
        If descrip.Length > 0 Then
            tn = tn & "  (" & descrip & ")"
        End If

        AvailTables(AvailTables.GetUpperBound(0)) = tn

    End Sub

    ''' <summary>
    ''' Same growth and formatting rule as AddAvailTable, applied to field names.
    ''' </summary>
    Public Sub AddAvailFields(ByRef AvailFields() As String, ByVal fn As String, ByVal descrip As String)
        If AvailFields Is Nothing Then
            ReDim Preserve AvailFields(0)
        Else
            ReDim Preserve AvailFields(AvailFields.GetUpperBound(0) + 1)
        End If
        If descrip.Length > 0 Then
            fn = fn & "  (" & descrip & ")"
        End If
        AvailFields(AvailFields.GetUpperBound(0)) = fn
    End Sub
    ''' <summary>
    ''' Rebuilds AvailTables from the source's schema. It is set to Nothing first, so callers get
    ''' Nothing when no tables are found, when an error is swallowed, or for any connection type not
    ''' handled below. Each branch opens its own short-lived connection rather than using the cache.
    ''' </summary>
    Public Sub GetAvailServerTables(ByRef AvailTables() As String, ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, Optional ByVal Username As String = "", Optional ByVal password As String = "", Optional ByVal inLib As String = "")
        Dim TableCount As Integer = 0
        AvailTables = Nothing
        Select Case QuerySource
            Case ConnectionType.SQLServer
                Try
                    Dim SQLConnection As New SqlConnection
                    SQLConnection.ConnectionString = ConnectionString
                    Dim SQLCommand As New SqlCommand
                    ' Column index 2 of INFORMATION_SCHEMA.TABLES is TABLE_NAME. Views are listed
                    ' too, and no description is added.
                    SQLCommand.CommandText = "SELECT * FROM INFORMATION_SCHEMA.TABLES"
                    SQLCommand.Connection = SQLConnection
                    SQLConnection.Open()
                    Dim myReader As SqlDataReader = SQLCommand.ExecuteReader()
                    While myReader.Read()
                        AddAvailTable(AvailTables, CStr(myReader(2)), "")
                        TableCount = TableCount + 1
                    End While
                    myReader.Close()
                    SQLConnection.Close()
                Catch ex As Exception
                End Try

            Case ConnectionType.AS400
                Dim connection As New ADODB.Connection
                Dim rs As New ADODB.Recordset
                Try
                    Dim rs1 As New ADODB.Recordset, command As New ADODB.Command
                    ' This is always true for the connection just created above, so the schema
                    ' read always runs.
                    If connection.State = ADODB.ObjectStateEnum.adStateClosed Then
                        connection.CursorLocation = CursorLocationEnum.adUseServer
                        connection.Open(ConnectionString, Username, password)
                        ' The restriction array is catalog, schema, table name and table type, so
                        ' inLib limits the listing to one schema (library).
                        rs = connection.OpenSchema(SchemaEnum.adSchemaTables, _
                             New [Object]() {Nothing, inLib, Nothing, Nothing})


                        While Not rs.EOF
                            ' Only TABLE and VIEW rows are kept, compared case-insensitively. A
                            ' null DESCRIPTION becomes an empty string, so no brackets are added.
                            If UCase(rs.Fields("TABLE_TYPE").Value) = "TABLE" Or UCase(rs.Fields("TABLE_TYPE").Value) = "VIEW" Then
                                AddAvailTable(AvailTables, CStr(rs.Fields("TABLE_NAME").Value), If(IsDBNull(rs.Fields("DESCRIPTION").Value), "", CStr(rs.Fields("DESCRIPTION").Value)))
                                TableCount = TableCount + 1
                            End If

                            rs.MoveNext()
                        End While
                        rs.Close()
                        connection.Close()
                    End If
                Catch ex As Exception
                    ' On error, any recordset or connection still open is closed. Names gathered
                    ' before the failure stay in AvailTables.
                    If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
                    If connection.State = ADODB.ObjectStateEnum.adStateOpen Then connection.Close()
                End Try

            Case ConnectionType.SystemDSN

                Dim SQLConnection As New ADODB.Connection
                Dim recordset As New ADODB.Recordset
                Try
                    SQLConnection.ConnectionString = ConnectionString
                    SQLConnection.Open()
                    recordset = SQLConnection.OpenSchema(SchemaEnum.adSchemaTables)
                    While Not recordset.EOF
                        ' Every type except SYSTEM TABLE is listed. When DESCRIPTION is null, the
                        ' table type is used in its place, giving, for example, "ORDERS  (TABLE)".
                        If Not (recordset.Fields("TABLE_TYPE").Value = "SYSTEM TABLE") Then
                            TableCount = TableCount + 1
                            If recordset.Fields("DESCRIPTION").Value Is System.DBNull.Value Then
                                AddAvailTable(AvailTables, CStr(recordset.Fields("TABLE_NAME").Value), CStr(recordset.Fields("TABLE_TYPE").Value))

                            Else
                                AddAvailTable(AvailTables, CStr(recordset.Fields("TABLE_NAME").Value), CStr(recordset.Fields("DESCRIPTION").Value))
                            End If
                        End If
                        recordset.MoveNext()
                    End While
                    recordset.Close()
                    SQLConnection.Close()
                Catch ex As Exception
                    ' Same cleanup as the AS400 branch: whatever is still open is closed, and the
                    ' partial list is kept.
                    If recordset IsNot Nothing AndAlso recordset.State = ADODB.ObjectStateEnum.adStateOpen Then recordset.Close()
                    If SQLConnection.State = ADODB.ObjectStateEnum.adStateOpen Then SQLConnection.Close()
                End Try
        End Select

    End Sub

End Class

End Namespace
