' Runs a query against a database connection held by the owning EXQLAction form, shows the result
' so the user can pick values, and writes the pick back into frm.gSelectedVal as a bare value, a
' bracketed list or an SQL IN clause. The constructor only stores its inputs. The Load event
' drives the work in order: RunQuery, which calls GetConnected to set frm.ThisConnection and then
' fills ThisDT; a check that sets isText from the type of the first column; and LoadCombo, which
' fills the grid and the list view. Each button handler then reads ListView1.SelectedItems and
' isText, sets gSelectedVal and closes the form.
Imports System.Data.SqlClient
Imports JalveMex.EXQLAction

Namespace JalveMex
Public Class frmSelectdataItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses the branch taken in both GetConnected and RunQuery, so it must match the kind of
    ''' connection registered under tConnectionName.
    ''' </summary>
    Public QuerySource As EXQLAction.ConnectionType
    ''' <summary>
    ''' Read only when GetConnected has to build a new connection; an existing connection found by
    ''' name keeps its own string.
    ''' </summary>
    Public ConnectionString As String
    ''' <summary>
    ''' RunQuery rewrites this in place, replacing the library placeholders and applying app
    ''' security, so after Load it holds the text that was actually run.
    ''' </summary>
    Public SQLText As String
    ''' <summary>
    ''' Compared with ConnectionName on each entry of frm.ConnectionStringCol, and given to a new
    ''' connection when no entry matches.
    ''' </summary>
    Public tConnectionName As String
    ''' <summary>
    ''' When not empty, GetConnected only sets ValidLogin and opens nothing. The SQL Server branch
    ''' of RunQuery then runs no query, so ThisDT stays empty.
    ''' </summary>
    Public WebServiceAddress As String = ""
    ''' <summary>
    ''' Result table. RunQuery fills it, and Load and LoadCombo read it. It starts empty for each
    ''' form instance, and RunQuery adds its columns once per load.
    ''' </summary>
    Public ThisDT As New DataTable
    ''' <summary>
    ''' Owning form. It holds the connection collection, the current connection and the settings,
    ''' and it receives the chosen value in gSelectedVal.
    ''' </summary>
    Public frm As EXQLAction
    ''' <summary>
    ''' Set in Load from the type of column 0. In btn_Ok it decides whether values are quoted, and
    ''' the two IN buttons use it to decide whether to ask before formatting.
    ''' </summary>
    Public isText As Boolean
    ''' <summary>
    ''' Loaded in Load. Its CutAndPasteEnglishLocale value is passed to every
    ''' CutPasteFixStart/CutPasteFixEnd pair in the button handlers.
    ''' </summary>
    Public tmpinifile As New cExqlINIFile
    ''' <summary>
    ''' Only stores the arguments; no connection or query happens until the Load event. ifrm is
    ''' ByRef, but only the reference is kept in frm.
    ''' </summary>
    Public Sub New(ByRef ifrm As EXQLAction, ByVal iQuerySource As ConnectionType, ByVal iConnectionString As String, ByVal iSQLText As String, ByVal itConnectionName As String, Optional ByVal iWebServiceAddress As String = "")
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        QuerySource = iQuerySource
        ConnectionString = iConnectionString
        SQLText = iSQLText
        tConnectionName = itConnectionName
        WebServiceAddress = iWebServiceAddress
        frm = ifrm
    End Sub
    Private Sub ClearBox()
        ListView1.Items.Clear()
    End Sub
    ''' <summary>
    ''' Leaves frm.ThisConnection pointing at the connection RunQuery will use. It looks up a
    ''' connection by name; if none matches, it builds one, opens it for the chosen type and adds it
    ''' to the collection. If one matches, it reopens that connection when it is closed.
    ''' </summary>
    Private Sub GetConnected()
        Dim connIndex As Integer
        Dim ConnectNotDefined As Boolean = True
        If WebServiceAddress.Length = 0 Then
            ' The loop does not stop at the first match, so if two entries share the same name,
            ' the last one is used.
            For connIndex = 0 To (frm.ConnectionStringCol.Count - 1)
                If frm.ConnectionStringCol.Item(connIndex).ConnectionName = tConnectionName Then
                    ConnectNotDefined = False
                    frm.ThisConnection = frm.ConnectionStringCol.Item(connIndex)
                End If
            Next
            If ConnectNotDefined = True Then
                'connection is not defined yet, so use the data class members
                frm.ThisConnection = New cConnection2
                frm.ThisConnection.ConnectionName = tConnectionName
                ' Preset to True. Only the AS400 type calls GetConnectedAS400 before the check
                ' below; for every other type it stays True and the open step always runs.
                frm.ValidLogin = True
                Select Case QuerySource
                    Case ConnectionType.AS400
                        frm.GetConnectedAS400(ConnectionString)
                End Select
                ' If the AS400 login check cleared ValidLogin, the method leaves here.
                ' frm.ThisConnection is then the new, unopened cConnection2, and it is not added
                ' to the collection.
                If frm.ValidLogin = True Then
                    'connection estbalished
                    Try
                        ' The string and type are stored on the connection object first, because
                        ' each case below reads connectionstring back from it and the reuse path
                        ' later relies on ConnType.
                        frm.ThisConnection.connectionstring = ConnectionString
                        frm.ThisConnection.ConnType = QuerySource
                        ' The SAP type has no case here, so a new SAP connection is added to the
                        ' collection without being opened. RunQuery relies on
                        ' GetSAPConnectionEstablished for that type.
                        Select Case QuerySource
                            ' Both an ADODB and an OleDb connection are opened on the same string.
                            ' RunQuery's AS400 branch queries through ADODB_CN.
                            Case ConnectionType.AS400  'when entered by user use ODBC
                                frm.ThisConnection.ADODB_CN = New ADODB.Connection
                                frm.ThisConnection.ADODB_CN.ConnectionString = frm.ThisConnection.connectionstring
                                frm.ThisConnection.ADODB_CN.Open()
                                frm.ThisConnection.OLEDB_CN = New OleDb.OleDbConnection
                                frm.ThisConnection.OLEDB_CN.ConnectionString = frm.ThisConnection.connectionstring
                                frm.ThisConnection.OLEDB_CN.Open()
                            Case ConnectionType.SQLServer
                                frm.ThisConnection.SQL_CN = New SqlClient.SqlConnection
                                frm.ThisConnection.SQL_CN.ConnectionString = frm.ThisConnection.connectionstring
                                frm.ThisConnection.SQL_CN.Open()

                            Case ConnectionType.SystemDSN
                                frm.ThisConnection.ADODB_CN = New ADODB.Connection
                                frm.ThisConnection.ADODB_CN.ConnectionString = frm.ThisConnection.connectionstring
                                frm.ThisConnection.ADODB_CN.Open()

                            Case ConnectionType.ACCESS
                                frm.ThisConnection.ADODB_CN = New ADODB.Connection
                                frm.ThisConnection.ADODB_CN.ConnectionString = frm.ThisConnection.connectionstring
                                frm.ThisConnection.ADODB_CN.Open()
                            Case ConnectionType.iSeriesODBC
                                frm.ThisConnection.iSeriesODBCN = New Odbc.OdbcConnection
                                frm.ThisConnection.iSeriesODBCN.ConnectionString = frm.ThisConnection.connectionstring
                                frm.ThisConnection.iSeriesODBCN.Open()
                            ' Also an OdbcConnection, but kept in iSeriesNET_CN rather than
                            ' iSeriesODBCN. Each of the two iSeries branches in RunQuery reads its
                            ' own field.
                            Case ConnectionType.iSeriesNET
                                frm.ThisConnection.iSeriesNET_CN = New Odbc.OdbcConnection
                                frm.ThisConnection.iSeriesNET_CN.ConnectionString = frm.ThisConnection.connectionstring
                                frm.ThisConnection.iSeriesNET_CN.Open()
                            Case ConnectionType.Oracle
                                ' OracleDirect is read from the cConnection2 created above, so it
                                ' holds whatever value that class starts with; the reuse path and
                                ' RunQuery test the same flag.
                                If (frm.ThisConnection.OracleDirect) Then
                                    frm.ThisConnection.Corelab_Oracle_cn = New CoreLab.Oracle.OracleConnection
                                    frm.ThisConnection.Corelab_Oracle_cn.ConnectionString = frm.ThisConnection.connectionstring
                                    frm.ThisConnection.Corelab_Oracle_cn.Open()
                                Else
                                    frm.ThisConnection.OracleNet = New System.Data.OracleClient.OracleConnection
                                    frm.ThisConnection.OracleNet.ConnectionString = frm.ThisConnection.connectionstring
                                    frm.ThisConnection.OracleNet.Open()
                                End If

                        End Select
                        ' Reached only if the Open call succeeded. If it throws, the connection is
                        ' not added, the error is shown, and frm.ThisConnection still refers to
                        ' the unadded object.
                        frm.ConnectionStringCol.Add(frm.ThisConnection)
                    Catch ex As Exception
                        MsgBox("Error: " & ControlChars.NewLine & ex.Message)
                    End Try
                Else ' error getting connected in GetConnectedAS400
                    Exit Sub
                End If
            Else ' need to check if already connected
                ' Reuse path: a connection found by name is reopened only when it is not already
                ' open.
                Select Case QuerySource
                    Case ConnectionType.Oracle
                        If (frm.ThisConnection.OracleDirect) Then
                            If frm.ThisConnection.Corelab_Oracle_cn.State <> ConnectionState.Open Then
                                frm.ThisConnection.Corelab_Oracle_cn.Open()
                            End If
                        Else
                            If frm.ThisConnection.OracleNet.State <> ConnectionState.Open Then
                                frm.ThisConnection.OracleNet.Open()
                            End If
                        End If

                    Case ConnectionType.iSeriesODBC
                        If frm.ThisConnection.iSeriesODBCN.State <> ConnectionState.Open Then
                            frm.ThisConnection.iSeriesODBCN.Open()
                        End If

                    Case ConnectionType.iSeriesNET
                        If frm.ThisConnection.iSeriesNET_CN.State <> ConnectionState.Open Then
                            frm.ThisConnection.iSeriesNET_CN.Open()
                        End If

                    Case ConnectionType.AS400  'when entered by user use ODBC
                        If frm.ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then 'closed so open
                            frm.ThisConnection.ADODB_CN.Open()
                        End If
                    Case ConnectionType.SQLServer
                        If frm.ThisConnection.SQL_CN.State <> ConnectionState.Open Then
                            frm.ThisConnection.SQL_CN.Open()
                        End If
                    Case ConnectionType.SystemDSN
                        If frm.ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then 'closed so open
                            frm.ThisConnection.ADODB_CN.Open()
                        End If
                    Case ConnectionType.ACCESS
                        If frm.ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then 'closed so open
                            frm.ThisConnection.ADODB_CN.Open()
                        End If
                End Select
            End If
        Else
            ' Web-service path: nothing is opened or looked up, and frm.ThisConnection keeps
            ' whatever it held before.
            frm.ValidLogin = True
        End If
        If frm.ValidLogin = False Then
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Fills ThisDT from the current connection. Steps: connect; replace library placeholders;
    ''' optionally secure the SQL; then run a per-type branch. Most branches reset the cursor and
    ''' Exit Sub, skipping the reset at the end. Inner Catch blocks show a message unless the error
    ''' text is the thread-abort text; the outer Catch blocks handle everything else.
    ''' </summary>
    Private Sub RunQuery()
        Try
            ' Declared at method level so the SQL Server Catch can test its State even when the
            ' failure happened before it was pointed at the shared connection.
            Dim SqlCN_Direct As New SqlConnection
            Dim tmpAdodb_CN As New ADODB.Connection
            ' Declared at method level so the AS400 Catch can close it if the failure left it
            ' open.
            Dim tmpAdodb_RS As New ADODB.Recordset

            Dim RowCount As Integer = 0
            'we now need to figure out if we already have a connection defined
            'we need to add the connection stuff
            GetConnected()
            ' Only these three spellings are replaced; a mix such as "&lIb" stays in the SQL.
            ' Example: with LibaryName "PRODLIB", "select * from &LIB.ITEMS" becomes "select *
            ' from PRODLIB.ITEMS".
            SQLText = SQLText.Replace("&lib", frm.ThisConnection.LibaryName)
            SQLText = SQLText.Replace("&LIB", frm.ThisConnection.LibaryName)
            SQLText = SQLText.Replace("&Lib", frm.ThisConnection.LibaryName)
            ' App security is applied only when ASPath is set. The user is looked up by the
            ' connection's UserName, and SecureSQL returns the text that replaces SQLText. Any
            ' exception in the lookup is caught, and the SQL then runs unchanged.
            If frm.ExqlINI.ASPath <> "" Then
                Try
                    Dim MyAppSec As cUser = New cUser
                    AppSecurity.CurrentUser = AppSecurity.Users(AppSecurity.IndexOf(frm.ThisConnection.UserName))
                    If AppSecurity.CurrentUser IsNot Nothing Then
                        SQLText = AppSecurity.CurrentUser.SecureSQL(SQLText)
                    End If
                    If frm.ExqlINI.Debug Then
                        AddToErrorLog(frm.ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText, TraceEventType.Information)
                    End If
                Catch ex As Exception
                    If frm.ExqlINI.Debug Then
                        AddToErrorLog(frm.ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText, TraceEventType.Information)
                    End If
                End Try
            End If
            Select Case QuerySource

                Case ConnectionType.SAP

                    Try
                        ' Errors in this branch are only written to the application log with the
                        ' stack trace; no message is shown and ThisDT stays empty.
                        frm.GetSAPConnectionEstablished()  'make sure SAP connection is there localy
                        ThisDT = ExecuteSQL_SAPGlobal(SQLText, frm.ThisConnection.SAP_objZLanriDex)
                    Catch ex As Exception
                        My.Application.Log.WriteException(ex, TraceEventType.Error, vbCrLf & ex.StackTrace)
                    End Try

                Case ConnectionType.ACCESS
                    Try
                        Const adcmdText As Short = 1
                        Dim tmpTable As New ADODB.Recordset
                        Dim myDA As New ADODB.RecordsetAdapter
                        ' Opens a forward-only, read-only recordset on the shared ADODB
                        ' connection. The constant 1 passed as the last argument is the ADO
                        ' command-type value for command text.
                        tmpTable.Open(SQLText, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, adcmdText)
                        myDA.Fill(ThisDT, tmpTable)
                        tmpTable.Close()
                        RowCount = ThisDT.Rows.Count
                        myDA = Nothing
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        ' Leaving here skips the cursor reset at the end of the method, which is
                        ' why this branch resets the cursor itself first.
                        Exit Sub
                    Catch ex As Exception
                        ' Compares the message text rather than the exception type, so only a
                        ' message matching this exact English text is treated as a thread abort
                        ' and suppressed.
                        If ex.Message = "Thread was being aborted." Then
                            'DO NOTHING
                        Else
                            MsgBox("Error executing SQL against MS Access " & ex.Message)
                        End If
                    End Try

                Case ConnectionType.SystemDSN

                    Try
                        Const adcmdText As Short = 1
                        Dim localCN As New ADODB.Connection
                        Dim tmpTable As New ADODB.Recordset
                        Dim myDA As New ADODB.RecordsetAdapter
                        ' Same steps as the Access branch: a read-only forward cursor on
                        ' frm.ThisConnection.ADODB_CN, copied into ThisDT through the adapter.
                        tmpTable.Open(SQLText, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, adcmdText)
                        myDA.Fill(ThisDT, tmpTable)
                        tmpTable.Close()
                        myDA = Nothing

                        Me.Cursor = System.Windows.Forms.Cursors.Default

                        Exit Sub
                    Catch ex As Exception
                        If ex.Message = "Thread was being aborted." Then
                            'DO NOTHING
                        Else
                            MsgBox("Error executing SQL against DSN " & ex.Message)
                        End If
                    End Try
                Case ConnectionType.SQLServer
                    Try
                        'this is for web  ( not using web right now)
                        If WebServiceAddress.Length > 0 Then

                        Else
                            Dim mySql As New SqlClient.SqlCommand
                            ' Uses the shared SqlConnection stored on frm.ThisConnection, not a
                            ' new one. It is opened here if needed and closed after the fill.
                            SqlCN_Direct = frm.ThisConnection.SQL_CN

                            mySql.Connection = SqlCN_Direct
                            mySql.CommandText = SQLText
                            If SqlCN_Direct.State <> ConnectionState.Open Then SqlCN_Direct.Open()
                            Dim sda As New SqlClient.SqlDataAdapter(mySql)
                            sda.Fill(ThisDT)
                            RowCount = ThisDT.Rows.Count
                            sda = Nothing
                            ' Closing the shared connection means the next GetConnected for this
                            ' name goes through the reuse path, which reopens it because its State
                            ' is no longer Open.
                            SqlCN_Direct.Close()
                            Me.Cursor = System.Windows.Forms.Cursors.Default
                            Exit Sub
                        End If

                    Catch ex As Exception
                        ' Closes the shared connection on error too, so a later query starts from
                        ' a closed connection that GetConnected or the check before the fill will
                        ' reopen.
                        If SqlCN_Direct.State <> ConnectionState.Closed Then
                            SqlCN_Direct.Close()
                        End If

                        If ex.Message = "Thread was being aborted." Then
                            'DO NOTHING
                        Else
                            MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                        End If
                    End Try
                ' Fills a temporary table, creates matching nullable columns in ThisDT, then
                ' copies each row value by value. Array values and Decimal values are converted on
                ' the way.
                Case ConnectionType.iSeriesNET
                    Dim tmpDT As New DataTable
                    Dim mySql As New Odbc.OdbcCommand
                    Dim TDQueryAdapter As Odbc.OdbcDataAdapter
                    Dim RowsWritten As Integer = 0
                    'ODBC SQL
                    SQLText = SQLText.Replace("&lib", frm.ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&LIB", frm.ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&Lib", frm.ThisConnection.LibaryName)
                    mySql.CommandText = SQLText
                    mySql.Connection = frm.ThisConnection.iSeriesNET_CN
                    TDQueryAdapter = New Odbc.OdbcDataAdapter(mySql)
                    ThisDT.BeginLoadData()
                    TDQueryAdapter.Fill(tmpDT)
                    Dim tmpColCount As Integer = tmpDT.Columns.Count
                    Dim tmpColCount2 As Integer = 0
                    Dim recCount As Integer = 0
                    ' Each column keeps the source name and DataType. AllowDBNull is set so that
                    ' copying DBNull values into the new row is accepted.
                    For tmpColCount2 = 0 To (tmpColCount - 1)
                        Dim tmpNewCol As New DataColumn(tmpDT.Columns(tmpColCount2).ColumnName)
                        tmpNewCol.AllowDBNull = True
                        tmpNewCol.DataType = tmpDT.Columns(tmpColCount2).DataType
                        ThisDT.Columns.Add(tmpNewCol)
                    Next
                    Dim iscommaOK As Boolean = False
                    For Each tamprow As DataRow In tmpDT.Rows
                        Dim mytmpStringType As Type
                        Dim mydta As DataRow
                        mydta = ThisDT.NewRow
                        RowsWritten += 1
                        For colIndex As Integer = 0 To (tmpColCount - 1)

                            If tamprow(colIndex) IsNot DBNull.Value Then
                                mytmpStringType = tamprow(colIndex).GetType
                                ' HasElementType is true for array values such as Byte(). The
                                ' value is replaced with the text "Error Byte Data" and that text
                                ' is what gets copied.
                                If mytmpStringType.HasElementType Then
                                    tamprow(colIndex) = "Error Byte Data"
                                    mydta(colIndex) = CStr(tamprow(colIndex))
                                Else
                                    ' A Decimal is turned into text, any "D" is removed, and the
                                    ' result is parsed as a Double. Example: 12.50 becomes "12.5"
                                    ' and then 12.5. CStr and CDbl both use the current culture,
                                    ' so the decimal separator round-trips.
                                    If mytmpStringType.FullName = "System.Decimal" Then
                                        Dim tmpStringTypeStr = CStr(tamprow(colIndex))
                                        tmpStringTypeStr = tmpStringTypeStr.Replace("D", "")
                                        mydta(colIndex) = CDbl(tmpStringTypeStr)
                                    Else
                                        'just put it in 
                                        mydta(colIndex) = tamprow(colIndex)
                                    End If
                                End If
                            Else
                                mydta(colIndex) = DBNull.Value
                            End If
                        Next
                        ' The row is added only after every column has been filled, so a
                        ' conversion error in one value leaves that whole row out.
                        ThisDT.Rows.Add(mydta)
                    Next
                    tmpDT = Nothing
                    TDQueryAdapter = Nothing
                    RowCount = ThisDT.Rows.Count
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                ' Same copy-and-convert steps as the iSeriesNET branch, but the command runs on
                ' frm.ThisConnection.iSeriesODBCN.
                Case ConnectionType.iSeriesODBC
                    Dim tmpDT As New DataTable
                    Dim iSeriesODBCN As New Odbc.OdbcConnection
                    Dim mySql As New Odbc.OdbcCommand
                    Dim TDQueryAdapter As Odbc.OdbcDataAdapter
                    Dim RowsWritten As Integer = 0
                    'ODBC SQL
                    SQLText = SQLText.Replace("&lib", frm.ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&LIB", frm.ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&Lib", frm.ThisConnection.LibaryName)
                    mySql.CommandText = SQLText
                    mySql.Connection = frm.ThisConnection.iSeriesODBCN
                    TDQueryAdapter = New Odbc.OdbcDataAdapter(mySql)
                    ThisDT.BeginLoadData()
                    TDQueryAdapter.Fill(tmpDT)
                    Dim tmpColCount As Integer = tmpDT.Columns.Count
                    Dim tmpColCount2 As Integer = 0
                    Dim recCount As Integer = 0
                    For tmpColCount2 = 0 To (tmpColCount - 1)
                        Dim tmpNewCol As New DataColumn(tmpDT.Columns(tmpColCount2).ColumnName)
                        tmpNewCol.AllowDBNull = True
                        tmpNewCol.DataType = tmpDT.Columns(tmpColCount2).DataType
                        ThisDT.Columns.Add(tmpNewCol)
                    Next
                    Dim iscommaOK As Boolean = False
                    For Each tamprow As DataRow In tmpDT.Rows
                        Dim mytmpStringType As Type
                        Dim mydta As DataRow
                        mydta = ThisDT.NewRow
                        RowsWritten += 1
                        For colIndex As Integer = 0 To (tmpColCount - 1)

                            If tamprow(colIndex) IsNot DBNull.Value Then
                                mytmpStringType = tamprow(colIndex).GetType
                                If mytmpStringType.HasElementType Then
                                    tamprow(colIndex) = "Error Byte Data"
                                    mydta(colIndex) = CStr(tamprow(colIndex))
                                Else
                                    If mytmpStringType.FullName = "System.Decimal" Then
                                        Dim tmpStringTypeStr = CStr(tamprow(colIndex))
                                        tmpStringTypeStr = tmpStringTypeStr.Replace("D", "")
                                        mydta(colIndex) = CDbl(tmpStringTypeStr)
                                    Else
                                        'just put it in 
                                        mydta(colIndex) = tamprow(colIndex)
                                    End If
                                End If
                            Else
                                mydta(colIndex) = DBNull.Value
                            End If
                        Next
                        ThisDT.Rows.Add(mydta)
                    Next
                    tmpDT = Nothing
                    TDQueryAdapter = Nothing
                    RowCount = ThisDT.Rows.Count
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                ' This branch and the two iSeries branches have no inner Try. Any error other than
                ' a thread abort is caught by the general Catch at the end of RunQuery.
                Case ConnectionType.Oracle
                    ' Both Oracle paths fill ThisDT directly with no per-value conversion. They do
                    ' not exit early, so flow reaches the cursor reset after End Select.
                    If frm.ThisConnection.OracleDirect Then
                        Dim OracleCN_Direct As New CoreLab.Oracle.OracleConnection
                        Dim oracleCommand As New CoreLab.Oracle.OracleCommand
                        oracleCommand.CommandText = SQLText
                        oracleCommand.Connection = frm.ThisConnection.Corelab_Oracle_cn
                        Dim TDQueryAdapter As New CoreLab.Oracle.OracleDataAdapter(oracleCommand)
                        ThisDT.BeginLoadData()
                        TDQueryAdapter.Fill(ThisDT)
                        ThisDT.EndLoadData()
                        RowCount = ThisDT.Rows.Count
                    Else
                        Dim ORACLECn_DirectNet As New OracleClient.OracleConnection
                        Dim oracleCommand As New OracleClient.OracleCommand
                        oracleCommand.CommandText = SQLText
                        oracleCommand.Connection = frm.ThisConnection.OracleNet
                        Dim DBQueryAdapter As New OracleClient.OracleDataAdapter(oracleCommand)
                        ThisDT.BeginLoadData()
                        DBQueryAdapter.Fill(ThisDT)
                        ThisDT.EndLoadData()
                        RowCount = ThisDT.Rows.Count
                    End If


                ' Reads through ADODB into a temporary table, then copies rows like the iSeries
                ' branches. The difference is that array values are stored as CStr of the value
                ' rather than as error text.
                Case ConnectionType.AS400
                    Try
                        Const adcmdText As Short = 1
                        Dim tmpDT As New DataTable
                        Dim mystmt As New ADODB.Recordset
                        Dim mycmd As New ADODB.Command
                        Dim DBQueryAdapter As New ADODB.RecordsetAdapter
                        Dim RowsWritten As Integer = 0
                        SQLText = SQLText.Replace("&lib", frm.ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&LIB", frm.ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&Lib", frm.ThisConnection.LibaryName)

                        ' Uses the method-level recordset so the Catch below can close it.
                        tmpAdodb_RS.Open(SQLText, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, adcmdText)
                        DBQueryAdapter.Fill(tmpDT, tmpAdodb_RS)
                        tmpAdodb_RS.Close()
                        Dim tmpColCount As Integer = tmpDT.Columns.Count
                        Dim tmpColCount2 As Integer = 0
                        Dim recCount As Integer = 0
                        For tmpColCount2 = 0 To (tmpColCount - 1)
                            Dim tmpNewCol As New DataColumn(tmpDT.Columns(tmpColCount2).ColumnName)
                            tmpNewCol.AllowDBNull = True
                            tmpNewCol.DataType = tmpDT.Columns(tmpColCount2).DataType
                            ThisDT.Columns.Add(tmpNewCol)
                        Next
                        Dim iscommaOK As Boolean = False
                        For Each tamprow As DataRow In tmpDT.Rows
                            Dim mytmpStringType As Type
                            Dim mydta As DataRow
                            mydta = ThisDT.NewRow
                            RowsWritten += 1
                            For colIndex As Integer = 0 To (tmpColCount - 1)

                                If tamprow(colIndex) IsNot DBNull.Value Then
                                    mytmpStringType = tamprow(colIndex).GetType
                                    If mytmpStringType.HasElementType Then
                                        tamprow(colIndex) = tamprow(colIndex)
                                        mydta(colIndex) = CStr(tamprow(colIndex))
                                    Else
                                        If mytmpStringType.FullName = "System.Decimal" Then
                                            Dim tmpStringTypeStr = CStr(tamprow(colIndex))
                                            tmpStringTypeStr = tmpStringTypeStr.Replace("D", "")
                                            mydta(colIndex) = CDbl(tmpStringTypeStr)
                                        Else
                                            'just put it in 
                                            mydta(colIndex) = tamprow(colIndex)
                                        End If
                                    End If
                                Else
                                    mydta(colIndex) = DBNull.Value
                                End If
                            Next
                            ThisDT.Rows.Add(mydta)
                        Next
                        tmpDT = Nothing
                        DBQueryAdapter = Nothing
                        RowCount = ThisDT.Rows.Count
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    Catch ex As Exception
                        ' Closes the recordset only if the error left it open. Once a successful
                        ' Close has run, this branch does nothing.
                        If tmpAdodb_RS.State <> ADODB.ObjectStateEnum.adStateClosed Then
                            tmpAdodb_RS.Close()
                            tmpAdodb_RS = Nothing
                        End If
                        If ex.Message = "Thread was being aborted." Then
                            'DO NOTHING
                        Else
                            MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                        End If
                    End Try


            End Select
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch ex As Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()
            Me.Close()
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
        End Try

    End Sub
    ''' <summary>
    ''' Binds the grid to ThisDT, then builds the list view by hand. Each DataTable column gets a
    ''' list column; each row gets an item whose text is column 0, with the other columns as
    ''' subitems. DBNull is shown as an empty string. With no rows, the list view gets no columns or
    ''' items.
    ''' </summary>
    Private Sub LoadCombo()

        ListView1.View = View.Details

        C1TrueDBGrid1.DataSource = ThisDT
        C1TrueDBGrid1.Refresh()

        If Not (ThisDT Is Nothing) Then
            If ThisDT.Rows.Count > 0 Then
                For Each tacol As DataColumn In ThisDT.Columns
                    ListView1.Columns.Add(tacol.Caption, 20, HorizontalAlignment.Left)
                Next
                ' Items were cleared just before the loop, so tmpCount is always the index of the
                ' item added for the current row, and its subitems go on that item.
                Dim tmpCount As Integer = 0
                Dim dr As DataRow
                Dim colIndex, fieldIndex, colWidth As Integer
                ListView1.Items.Clear()
                For Each dr In ThisDT.Rows
                    If dr(0) Is DBNull.Value Then
                        ListView1.Items.Add("")
                    Else
                        ListView1.Items.Add(dr(0))
                    End If
                    For fieldIndex = 1 To (ThisDT.Columns.Count - 1) ' add subitems for the remaining fields in the Rsult set
                        If dr(fieldIndex) Is DBNull.Value Then
                            ListView1.Items.Item(tmpCount).SubItems.Add("")
                        Else
                            ListView1.Items.Item(tmpCount).SubItems.Add(dr(fieldIndex))
                        End If
                    Next
                    tmpCount += 1
                Next
                ' Gives every column an equal share of the list width, and CInt rounds the result.
                ' Example: width 500 with 3 columns gives 166.67, rounded to 167 each.
                colWidth = CInt(ListView1.Width / ListView1.Columns.Count)
                For colIndex = 0 To (ListView1.Columns.Count - 1)
                    ListView1.Columns(colIndex).Width = colWidth
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole setup when the form opens. An INI load error is reported but does not stop
    ''' the query. After the query, isText is decided before LoadCombo runs.
    ''' </summary>
    Private Sub frmSelectdataItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            tmpinifile.LoadINI()
        Catch ex As Exception
            MsgBox("Error loading configuration and settings", MsgBoxStyle.OkOnly, "Error loading INI File  " & ex.Message)
        End Try
        RunQuery()
        isText = False
        If ThisDT.Rows IsNot Nothing AndAlso ThisDT.Columns.Count > 0 Then

            ' Only String and Byte() column types mark the values as text; the repeated String
            ' labels add nothing. A failed query leaves ThisDT with no columns, so it is skipped.
            Select Case ThisDT.Columns(0).DataType.FullName
                Case "System.String"
                    isText = True
                Case "System.Byte[]"
                    isText = True
                Case "System.String"
                    isText = True
                Case "System.String"
                    isText = True
                Case "System.String"
                    isText = True
                Case "System.String"
                    isText = True
            End Select
        End If
        ' Also marks column 0 as text when its type is any array type, not only Byte().
        If ThisDT.Columns.Count > 0 AndAlso ThisDT.Columns(0).DataType.HasElementType = True Then
            isText = True
        End If
        LoadCombo()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Builds an IN clause from the selected item texts, quoting each one when isText is set and
    ''' removing the trailing comma. Example: "ABC" and "DEF" as text give " IN('ABC','DEF')"; 10
    ''' and 20 as numbers give " IN(10,20)".
    ''' </summary>
    Private Sub btn_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Ok.Click
        Try
            Dim tstring As String
            Dim astring As String
            Dim selItem As Object

            ' SelectedItems is a collection and not Nothing, so with no selection the single-item
            ' branch indexes SelectedItems(0). That throws, and the Catch sets gSelectedVal to ""
            ' and closes the form.
            If Not (ListView1.SelectedItems Is Nothing) Then

                If isText = True Then
                    If ListView1.SelectedItems.Count > 1 Then
                        tstring = " IN("
                        For Each selItem In ListView1.SelectedItems
                            tstring &= "'" & selItem.text & "',"
                        Next
                        tstring = tstring.Remove(tstring.Length - 1, 1)
                        frm.gSelectedVal = tstring & ")"
                    Else
                        astring = " IN('" & ListView1.SelectedItems(0).Text & "')"
                        frm.gSelectedVal = astring
                    End If
                Else
                    If ListView1.SelectedItems.Count > 1 Then
                        tstring = " IN("
                        For Each selItem In ListView1.SelectedItems
                            tstring &= selItem.text & ","
                        Next
                        tstring = tstring.Remove(tstring.Length - 1, 1)
                        frm.gSelectedVal = tstring & ")"
                    Else
                        astring = " IN(" & ListView1.SelectedItems(0).Text & ")"
                        frm.gSelectedVal = astring
                    End If

                End If
            Else
                frm.gSelectedVal = ""
            End If
            Me.Close()
        Catch ex As Exception
            frm.gSelectedVal = ""
            Me.Close()
            'make them start over
        End Try

    End Sub


    ''' <summary>
    ''' Clears the result so the owning form sees no selection, then closes.
    ''' </summary>
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        frm.gSelectedVal = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns only the first selected item's text, unformatted, without calling the CutPaste
    ''' locale helpers.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedItems.Count > 0 Then
            frm.gSelectedVal = ListView1.SelectedItems(0).Text
        Else
            frm.gSelectedVal = ""
        End If
        Me.Close()
    End Sub


    ''' <summary>
    ''' CutPasteFixEnd is called on the success path and in the Catch.
    ''' </summary>
    Private Sub btn_SquareBracket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SquareBracket.Click
        ' Called before the Try. Each exit below, success or Catch, calls CutPasteFixEnd with the
        ' same argument.
        CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
        Try
            Dim tstring As String
            Dim astring As String
            Dim selItem As Object
            If Not (ListView1.SelectedItems Is Nothing) Then
                If ListView1.SelectedItems.Count > 1 Then
                    ' Several items give a list with no leading space, for example "[A,B]". A
                    ' single item gives " [A]" with a leading space.
                    tstring = "["
                    For Each selItem In ListView1.SelectedItems
                        tstring &= selItem.text & ","
                    Next
                    tstring = tstring.Remove(tstring.Length - 1, 1)
                    frm.gSelectedVal = tstring & "]"
                Else
                    astring = " [" & ListView1.SelectedItems(0).Text & "]"
                    frm.gSelectedVal = astring
                End If
            Else
                frm.gSelectedVal = ""
            End If
            CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            Me.Close()
        Catch ex As Exception
            frm.gSelectedVal = ""
            CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            Me.Close()
            'make them start over
        End Try
    End Sub

    ''' <summary>
    ''' Always formats numerically without quotes. When isText is set, the user is asked to confirm
    ''' first. Example: 5 and 7 give " IN(5,7)". With no selection, SelectedItems(0) throws, and the
    ''' Catch clears the result and closes.
    ''' </summary>
    Private Sub btn_NumberIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_NumberIN.Click
        CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
        Try
            Dim tstring As String
            Dim astring As String
            Dim selItem As Object
            If Not (ListView1.SelectedItems Is Nothing) Then
                If isText Then
                    ' Answering No leaves the dialog open with gSelectedVal unchanged.
                    If MsgBox("Value(s) appear to be text, continue with IN(a,b,c) format?", MsgBoxStyle.YesNo, "Check format of IN list") = MsgBoxResult.No Then
                        ' Ends the locale fix before the early exit, so Start and End stay paired
                        ' even when the user cancels.
                        CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
                        Exit Sub
                    End If
                End If
                If ListView1.SelectedItems.Count > 1 Then
                    tstring = " IN("
                    For Each selItem In ListView1.SelectedItems
                        tstring &= selItem.text & ","
                    Next
                    tstring = tstring.Remove(tstring.Length - 1, 1)
                    frm.gSelectedVal = tstring & ")"
                Else
                    astring = " IN(" & ListView1.SelectedItems(0).Text & ")"
                    frm.gSelectedVal = astring
                End If
            Else
                frm.gSelectedVal = ""

            End If
            CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            Me.Close()
        Catch ex As Exception
            frm.gSelectedVal = ""
            CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            Me.Close()
            'make them start over
        End Try
    End Sub

    ''' <summary>
    ''' Always quotes each value. When isText is not set, the user is asked to confirm first.
    ''' Example: 1 and 2 give " IN('1','2')". Here CutPasteFixStart runs inside the Try, so if it
    ''' throws, the Catch still calls CutPasteFixEnd.
    ''' </summary>
    Private Sub btn_StringIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_StringIn.Click
        Try
            Dim tstring As String
            Dim astring As String
            Dim selItem As Object

            CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
            If Not (ListView1.SelectedItems Is Nothing) Then

                If Not isText Then
                    ' Answering No leaves the dialog open with gSelectedVal unchanged.
                    If MsgBox("Value(s) appear to be numeric continue with IN('1','2','3') format?", MsgBoxStyle.YesNo, "Check format of IN list") = MsgBoxResult.No Then
                        ' Ends the locale fix before leaving, matching the Start call above.
                        CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
                        Exit Sub
                    End If
                End If
                If ListView1.SelectedItems.Count > 1 Then
                    tstring = " IN("
                    For Each selItem In ListView1.SelectedItems
                        tstring &= "'" & selItem.text & "',"
                    Next
                    tstring = tstring.Remove(tstring.Length - 1, 1)
                    frm.gSelectedVal = tstring & ")"
                Else
                    astring = " IN('" & ListView1.SelectedItems(0).Text & "')"
                    frm.gSelectedVal = astring
                End If
            Else
                frm.gSelectedVal = ""
            End If
            CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            Me.Close()
        Catch ex As Exception
            frm.gSelectedVal = ""
            CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            Me.Close()
            'make them start over
        End Try
    End Sub


    ''' <summary>
    ''' Returns the first selected text unformatted, or "" when nothing is selected. It has no Try,
    ''' so CutPasteFixEnd runs on every path that does not throw.
    ''' </summary>
    Private Sub btn_JustValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_JustValue.Click
        CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
        If ListView1.SelectedItems.Count > 0 Then
            frm.gSelectedVal = ListView1.SelectedItems(0).Text
        Else
            frm.gSelectedVal = ""
        End If
        CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
        Me.Close()
    End Sub

  
End Class


End Namespace
