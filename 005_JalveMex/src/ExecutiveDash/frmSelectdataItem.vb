' A pick-list dialog that runs one SQL statement against a data source of the calling EXQLAction
' form, shows the rows, and hands the user's chosen values back to that form. On Load it reads the
' INI settings and calls RunQuery, which first calls GetConnected to find or open the connection
' named tConnectionName and then fills ThisDT through the branch for QuerySource. Load then sets
' isText from the type of the first column and calls LoadCombo to fill the grid and the list view.
' Each button or double-click writes frm.gSelectedVal as an IN list, a bracket list or a bare
' value, then closes the form. All connection state lives on frm and is shared with it.
Namespace ExecutiveDash
Public Class frmSelectdataItem
    ''' <summary>
    ''' Chooses the branch taken in both GetConnected and RunQuery. The SAP type has a branch only
    ''' in RunQuery.
    ''' </summary>
    Public QuerySource As EXQLAction.ConnectionType
    ''' <summary>
    ''' Used only when ConnectionStringCol holds no connection named tConnectionName. A reused
    ''' connection keeps the string it was created with.
    ''' </summary>
    Public ConnectionString As String
    ''' <summary>
    ''' RunQuery rewrites this in place: it replaces the library tokens and may pass the text
    ''' through SecureSQL before running it.
    ''' </summary>
    Public SQLText As String
    ''' <summary>
    ''' Compared with ConnectionName for an exact match when GetConnected searches
    ''' frm.ConnectionStringCol.
    ''' </summary>
    Public tConnectionName As String
    ''' <summary>
    ''' When non-empty, GetConnected opens nothing and the SQLServer branch of RunQuery skips its
    ''' query, so ThisDT stays empty on that path.
    ''' </summary>
    Public WebServiceAddress As String = ""
    ''' <summary>
    ''' The only result holder. RunQuery fills it, Load reads the type of its first column, and
    ''' LoadCombo binds and lists it. The AS400 and iSeries branches add their columns to it one by
    ''' one.
    ''' </summary>
    Public ThisDT As New DataTable
    ''' <summary>
    ''' The calling form. This dialog reads and writes its ThisConnection, ConnectionStringCol and
    ''' ValidLogin, and writes its gSelectedVal as the result of the dialog.
    ''' </summary>
    Public frm As EXQLAction
    ''' <summary>
    ''' True when the first column holds strings or arrays. It decides whether btn_Ok quotes values
    ''' and which IN buttons ask for confirmation first.
    ''' </summary>
    Public isText As Boolean
    ''' <summary>
    ''' Loaded in the Load handler. Its CutAndPasteEnglishLocale value is passed to each
    ''' CutPasteFixStart/CutPasteFixEnd pair in the button handlers.
    ''' </summary>
    Public tmpinifile As New cExqlINIFile

    ''' <summary>
    ''' Only stores the arguments. No connection is made and no query runs until the Load event, so
    ''' the caller can still change the public fields between construction and showing the form.
    ''' </summary>
    Public Sub New(ByRef ifrm As EXQLAction, ByVal iQuerySource As EXQLAction.ConnectionType, ByVal iConnectionString As String, ByVal iSQLText As String, ByVal itConnectionName As String, Optional ByVal iWebServiceAddress As String = "")
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        QuerySource = iQuerySource
        ConnectionString = iConnectionString
        SQLText = iSQLText
        tConnectionName = itConnectionName

        WebServiceAddress = iWebServiceAddress
        'Add any initialization after the InitializeComponent() call
        frm = ifrm
    End Sub

    ''' <summary>
    ''' Removes the list rows but leaves the column headers that LoadCombo added.
    ''' </summary>
    Private Sub ClearBox()
        ListView1.Items.Clear()
    End Sub
    ''' <summary>
    ''' Leaves frm.ThisConnection pointing at a connection for tConnectionName. It reuses a matching
    ''' entry in ConnectionStringCol and reopens it if closed, or else builds, opens and registers a
    ''' new one. With a web service address it only sets ValidLogin.
    ''' </summary>
    Private Sub GetConnected()
        Dim DoesNotexist As Boolean = True
        If WebServiceAddress.Length = 0 Then
            ' The loop has no early exit, so if two entries share the name, the last one is the
            ' one kept.
            For I As Integer = 0 To (frm.ConnectionStringCol.Count - 1)
                If frm.ConnectionStringCol.Item(I).ConnectionName = tConnectionName Then
                    DoesNotexist = False
                    frm.ThisConnection = CType(frm.ConnectionStringCol.Item(I), EXQLAction.cConnection2)
                End If
            Next
            If DoesNotexist Then
                frm.ThisConnection = New EXQLAction.cConnection2
                frm.ThisConnection.ConnectionName = tConnectionName
                ' ValidLogin is set True first, so only GetConnectedAS400 can clear it. Every
                ' other type goes straight on to opening.
                frm.ValidLogin = True
                Select Case QuerySource
                    Case EXQLAction.ConnectionType.AS400
                        frm.GetConnectedAS400(ConnectionString)
                End Select
                ' Returning here leaves frm.ThisConnection as the new, unopened object, and it is
                ' not added to ConnectionStringCol.
                If frm.ValidLogin = False Then
                    Exit Sub
                End If
                Try
                    frm.ThisConnection.connectionstring = ConnectionString
                    frm.ThisConnection.ConnType = QuerySource
                    Select Case QuerySource
                        Case EXQLAction.ConnectionType.AS400
                            ' AS400 opens both an ADODB and an OleDb connection on the same
                            ' string. RunQuery's AS400 branch reads only through ADODB_CN.
                            frm.ThisConnection.ADODB_CN = New ADODB.Connection
                            frm.ThisConnection.ADODB_CN.ConnectionString = frm.ThisConnection.connectionstring
                            frm.ThisConnection.ADODB_CN.Open()
                            frm.ThisConnection.OLEDB_CN = New System.Data.OleDb.OleDbConnection
                            frm.ThisConnection.OLEDB_CN.ConnectionString = frm.ThisConnection.connectionstring
                            frm.ThisConnection.OLEDB_CN.Open()
                        Case EXQLAction.ConnectionType.SQLServer
                            frm.ThisConnection.SQL_CN = New System.Data.SqlClient.SqlConnection
                            frm.ThisConnection.SQL_CN.ConnectionString = frm.ThisConnection.connectionstring
                            frm.ThisConnection.SQL_CN.Open()
                        Case EXQLAction.ConnectionType.SystemDSN
                            frm.ThisConnection.ADODB_CN = New ADODB.Connection
                            frm.ThisConnection.ADODB_CN.ConnectionString = frm.ThisConnection.connectionstring
                            frm.ThisConnection.ADODB_CN.Open()
                        Case EXQLAction.ConnectionType.Access
                            frm.ThisConnection.ADODB_CN = New ADODB.Connection
                            frm.ThisConnection.ADODB_CN.ConnectionString = frm.ThisConnection.connectionstring
                            frm.ThisConnection.ADODB_CN.Open()
                        Case EXQLAction.ConnectionType.iSeriesODBC
                            frm.ThisConnection.iSeriesODBCN = New System.Data.Odbc.OdbcConnection
                            frm.ThisConnection.iSeriesODBCN.ConnectionString = frm.ThisConnection.connectionstring
                            frm.ThisConnection.iSeriesODBCN.Open()
                        Case EXQLAction.ConnectionType.iSeriesNET
                            frm.ThisConnection.iSeriesNET_CN = New System.Data.Odbc.OdbcConnection
                            frm.ThisConnection.iSeriesNET_CN.ConnectionString = frm.ThisConnection.connectionstring
                            frm.ThisConnection.iSeriesNET_CN.Open()

                        Case EXQLAction.ConnectionType.Oracle
                            ' OracleDirect is read from the cConnection2 created just above, so
                            ' the choice of provider comes from that object's own initial value.
                            If frm.ThisConnection.OracleDirect Then
                                frm.ThisConnection.Corelab_Oracle_cn = New CoreLab.Oracle.OracleConnection
                                frm.ThisConnection.Corelab_Oracle_cn.ConnectionString = frm.ThisConnection.connectionstring
                                frm.ThisConnection.Corelab_Oracle_cn.Open()
                            Else
                                frm.ThisConnection.OracleNet = New System.Data.OracleClient.OracleConnection
                                frm.ThisConnection.OracleNet.ConnectionString = frm.ThisConnection.connectionstring
                                frm.ThisConnection.OracleNet.Open()
                            End If
                    End Select
                    ' Registered only after its Open succeeded. Later calls with the same name
                    ' then take the reuse branch instead of opening again.
                    frm.ConnectionStringCol.Add(frm.ThisConnection)
                Catch ex As Exception
                    ' Only an ADODB connection is closed on failure. frm.ThisConnection stays
                    ' assigned to the failed object and is not registered.
                    If frm.ThisConnection.ADODB_CN IsNot Nothing AndAlso frm.ThisConnection.ADODB_CN.State = ADODB.ObjectStateEnum.adStateOpen Then frm.ThisConnection.ADODB_CN.Close()
                    MsgBox("Error: " & vbCrLf & ex.Message)
                    Exit Sub
                End Try
            Else
                ' Reuse path: each type reopens its stored connection only when it is not already
                ' open. SAP matches no case here, so nothing is done for it.
                Select Case QuerySource
                    Case EXQLAction.ConnectionType.Oracle
                        If frm.ThisConnection.OracleDirect Then
                            If frm.ThisConnection.Corelab_Oracle_cn.State = ConnectionState.Open Then
                            Else
                                frm.ThisConnection.Corelab_Oracle_cn.Open()
                            End If
                        Else
                            If (frm.ThisConnection.OracleNet.State = ConnectionState.Open) Then
                            Else
                                frm.ThisConnection.OracleNet.Open()
                            End If
                        End If
                    Case EXQLAction.ConnectionType.iSeriesODBC
                        If (frm.ThisConnection.iSeriesODBCN.State = ConnectionState.Open) Then
                        Else
                            frm.ThisConnection.iSeriesODBCN.Open()
                        End If
                    Case EXQLAction.ConnectionType.iSeriesNET
                        If (frm.ThisConnection.iSeriesNET_CN.State = ConnectionState.Open) Then
                        Else
                            frm.ThisConnection.iSeriesNET_CN.Open()
                        End If
                    Case EXQLAction.ConnectionType.AS400
                        If (frm.ThisConnection.ADODB_CN.State = ADODB.ObjectStateEnum.adStateOpen) Then
                        Else
                            frm.ThisConnection.ADODB_CN.Open()
                        End If

                    Case EXQLAction.ConnectionType.SQLServer
                        If (frm.ThisConnection.SQL_CN.State = ConnectionState.Open) Then
                        Else
                            frm.ThisConnection.SQL_CN.Open()
                        End If
                    Case EXQLAction.ConnectionType.SystemDSN
                        If (frm.ThisConnection.ADODB_CN.State = ADODB.ObjectStateEnum.adStateOpen) Then
                        Else
                            frm.ThisConnection.ADODB_CN.Open()
                        End If
                    Case EXQLAction.ConnectionType.Access
                        If (frm.ThisConnection.ADODB_CN.State = ADODB.ObjectStateEnum.adStateOpen) Then
                        Else
                            frm.ThisConnection.ADODB_CN.Open()
                        End If
                End Select
            End If
        Else
            ' A web-service source needs no database connection, so frm.ThisConnection is left as
            ' it was.
            frm.ValidLogin = True
        End If
    End Sub
    ''' <summary>
    ''' Connects, substitutes the library name, optionally applies application security, then fills
    ''' ThisDT in the branch for QuerySource. Most branches exit straight after a fill. Errors
    ''' inside a branch are shown in a message box, except for SAP, whose errors go only to the
    ''' application log.
    ''' </summary>
    Private Sub RunQuery()
        Try
            Dim CnSQL As New System.Data.SqlClient.SqlConnection
            Dim AdoCN As New ADODB.Connection
            Dim RS As New ADODB.Recordset
            Dim Index As Integer = 0

            GetConnected()
            ' Only these three spellings are replaced. For example, with LibaryName "PRODLIB",
            ' "SELECT * FROM &Lib.ITEMS" becomes "SELECT * FROM PRODLIB.ITEMS", while a spelling
            ' such as "&lIB" is left unchanged.
            SQLText = SQLText.Replace("&lib", frm.ThisConnection.LibaryName)
            SQLText = SQLText.Replace("&LIB", frm.ThisConnection.LibaryName)
            SQLText = SQLText.Replace("&Lib", frm.ThisConnection.LibaryName)
            ' Application security runs only when ASPath is set. The user is looked up by the
            ' connection's UserName.
            If frm.ExqlINI.ASPath <> "" Then
                Try
                    Dim Sec1 As New cUser
                    ' If this lookup throws, the outer Catch only writes a log entry in debug
                    ' mode, and the query then runs with SQLText as it stands.
                    AppSecurity.CurrentUser = AppSecurity.Users.Item(AppSecurity.IndexOf(frm.ThisConnection.UserName))
                    If AppSecurity.CurrentUser Is Nothing Then
                    Else
                        Try
                            ' If SecureSQL fails, the whole query is abandoned, so ThisDT stays
                            ' empty and the list opens blank.
                            SQLText = AppSecurity.CurrentUser.SecureSQL(SQLText)
                        Catch secureEx As Exception
                            If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText)
                            MsgBox("Error applying application security to the SQL Statement, " & secureEx.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End Try
                    End If
                    If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText)
                Catch exception As Exception
                    If frm.ExqlINI.Debug = True Then AddToErrorLog(frm.ExqlINI.InstalledPath, "Error in App Security in use NewSQL=  " & SQLText)
                End Try
            End If
            Select Case QuerySource
                Case EXQLAction.ConnectionType.SAP
                    Try
                        ' The SAP connection is set up here instead of in GetConnected. ThisDT is
                        ' replaced by the table the call returns.
                        frm.GetSAPConnectionEstablished()
                        ThisDT = GlobalDefResults.ExecuteSQL_SAPGlobal(SQLText, frm.ThisConnection.SAP_objZLanriDex)
                    Catch ex As Exception
                        My.Application.Log.WriteException(ex, TraceEventType.Error, vbCrLf & ex.StackTrace)
                    End Try
                Case EXQLAction.ConnectionType.Access
                    Try
                        Dim rsado As New ADODB.Recordset
                        Dim dataAdapter As New System.Data.OleDb.OleDbDataAdapter

                        ' OleDbDataAdapter.Fill copies the ADO recordset into the DataTable.
                        rsADO.Open(SQLText, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                        ' A forward-only, read-only cursor is enough because Fill reads each
                        ' record once.
                        dataAdapter.Fill(ThisDT, rsADO)
                        rsADO.Close()
                        Index = ThisDT.Rows.Count
                        dataAdapter = Nothing
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    Catch ex As Exception
                        ' The message text identifies a ThreadAbortException. The runtime raises
                        ' that exception again at the end of this Catch, so the outer handler
                        ' still receives it.
                        If (ex.Message = "Thread was being aborted.") Then
                            ' Do Nothing
                        Else
                            MsgBox("Error executing SQL against MS Access " & ex.Message)
                        End If
                    End Try
                Case EXQLAction.ConnectionType.SystemDSN

                    Try

                        Dim nConn As New ADODB.Connection
                        Dim rsADO As New ADODB.Recordset
                        Dim dataAdapter As New System.Data.OleDb.OleDbDataAdapter
                        rsADO.Open(SQLText, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                        dataAdapter.Fill(ThisDT, rsADO)
                        rsADO.Close()
                        dataAdapter = Nothing
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    Catch ex As Exception
                        If (ex.Message = "Thread was being aborted.") Then
                            ' Do Nothing
                        Else
                            MsgBox("Error executing SQL against DSN " & ex.Message)
                        End If
                    End Try
                Case EXQLAction.ConnectionType.SQLServer


                    Try
                        ' With a web service address the GoTo jumps to the label at the end of
                        ' this case. No query runs and control falls through to the cursor reset
                        ' after End Select.
                        If (WebServiceAddress.Length > 0) Then GoTo noconnectionneeded
                        Dim SQLcmd As New System.Data.SqlClient.SqlCommand
                        Dim dataAdapter As System.Data.SqlClient.SqlDataAdapter
                        ' Uses the shared SQL_CN and closes it after the fill. The reuse branch of
                        ' GetConnected reopens it on the next call.
                        CnSQL = frm.ThisConnection.SQL_CN

                        SQLcmd.Connection = CnSQL
                        SQLcmd.CommandText = SQLText


                        If CnSQL.State = ConnectionState.Open Then
                        Else
                            CnSQL.Open()
                        End If

                        dataAdapter = New System.Data.SqlClient.SqlDataAdapter(SQLcmd)
                        dataAdapter.Fill(ThisDT)
                        Index = ThisDT.Rows.Count
                        dataAdapter = Nothing
                        CnSQL.Close()
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    Catch ex As Exception
                        ' The shared connection is closed on error as well, so it is not left open
                        ' for the next caller.
                        If CnSQL.State <> ConnectionState.Closed Then CnSQL.Close()
                        If (ex.Message = "Thread was being aborted.") Then
                            ' Do Nothing
                        Else
                            MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                        End If
                    End Try
noconnectionneeded:

                Case EXQLAction.ConnectionType.iSeriesNET

                    ' Fills a temporary table, then copies it into ThisDT column by column and row
                    ' by row, turning Decimal values into Double on the way. Errors here have no
                    ' local Try and reach the outer Catch.
                    Dim DT As New DataTable
                    Dim iCMD As New System.Data.Odbc.OdbcCommand
                    Dim dataAdapter As System.Data.Odbc.OdbcDataAdapter
                    Dim ncols As Integer
                    Dim tDatatType As System.Type
                    Dim DataString As String
                    Dim tnewcol As DataColumn
                    Dim RowCnt As Integer = 0

                    SQLText = SQLText.Replace("&lib", frm.ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&LIB", frm.ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&Lib", frm.ThisConnection.LibaryName)
                    iCMD.CommandText = SQLText
                    iCMD.Connection = frm.ThisConnection.iSeriesNET_CN
                    dataAdapter = New System.Data.Odbc.OdbcDataAdapter(iCMD)
                    ThisDT.BeginLoadData()
                    dataAdapter.Fill(DT)
                    ncols = DT.Columns.Count
                    Dim tRow As DataRow
                    Dim tnewrow As DataRow
                    Dim xcnt As Integer = 0
                    Dim RecNo As Integer = 0
                    Dim x1 As Integer = 0
                    ' Each column is recreated in ThisDT with the same name and type and with
                    ' nulls allowed.
                    For I = 0 To ncols - 1
                        tnewcol = New DataColumn(DT.Columns(I).ColumnName)
                        tnewcol.AllowDBNull = True
                        tnewcol.DataType = DT.Columns(I).DataType
                        ThisDT.Columns.Add(tnewcol)
                    Next
                    Dim UseODBC As Boolean = False
                    For Each tRow In DT.Rows
                        tnewrow = ThisDT.NewRow
                        RowCnt += 1
                        For J = 0 To ncols - 1
                            ' Nulls are kept as DBNull, which the list shows as a blank cell.
                            If tRow(J) Is DBNull.Value Then
                                tnewrow(J) = DBNull.Value
                            Else
                                tDatatType = tRow(J).GetType
                                ' HasElementType is true for array values such as Byte(). These
                                ' are copied into ThisDT as they are.
                                If tDatatType.HasElementType Then
                                    'Is Data Binary 
                                    tnewrow(J) = tRow(J)
                                Else
                                    ' Decimal values pass through text: a value of 12.50 gives the
                                    ' string "12.50", which has no "D" to strip, and CDbl turns it
                                    ' into 12.5. The value is then stored back into a column whose
                                    ' type is still Decimal.
                                    If tDatatType.FullName = "System.Decimal" Then
                                        'Dirty hack may not work for all types of Decimals ....
                                        DataString = CStr(tRow(J))
                                        DataString = DataString.Replace("D", "")
                                        tnewrow(J) = CDbl(DataString)
                                    Else
                                        tnewrow(J) = tRow(J)
                                    End If
                                End If
                            End If

                        Next
                        ThisDT.Rows.Add(tnewrow)
                    Next

                    DT = Nothing
                    dataAdapter = Nothing
                    Index = ThisDT.Rows.Count
                    Me.Cursor = Cursors.Default
                    Exit Sub
                ' Does the same copy as the iSeriesNET branch, but over the iSeriesODBCN
                ' connection.
                Case EXQLAction.ConnectionType.iSeriesODBC
                    Dim DT As New DataTable
                    Dim OdbcCn As New System.Data.Odbc.OdbcConnection
                    Dim iCMD As New System.Data.Odbc.OdbcCommand
                    Dim dataAdapter As System.Data.Odbc.OdbcDataAdapter
                    Dim ncols As Integer
                    Dim tDatatType As System.Type
                    Dim DataString As String
                    Dim tnewcol As DataColumn
                    Dim RowCnt As Integer = 0

                    SQLText = SQLText.Replace("&lib", frm.ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&LIB", frm.ThisConnection.LibaryName)
                    SQLText = SQLText.Replace("&Lib", frm.ThisConnection.LibaryName)
                    iCMD.CommandText = SQLText
                    iCMD.Connection = frm.ThisConnection.iSeriesODBCN
                    dataAdapter = New System.Data.Odbc.OdbcDataAdapter(iCMD)
                    ThisDT.BeginLoadData()
                    dataAdapter.Fill(DT)
                    ncols = DT.Columns.Count
                    Dim tRow As DataRow
                    Dim tnewrow As DataRow
                    Dim xcnt As Integer = 0
                    Dim RecNo As Integer = 0
                    Dim x1 As Integer = 0
                    For I = 0 To ncols - 1
                        tnewcol = New DataColumn(DT.Columns(I).ColumnName)
                        tnewcol.AllowDBNull = True
                        tnewcol.DataType = DT.Columns(I).DataType
                        ThisDT.Columns.Add(tnewcol)
                    Next
                    Dim UseODBC As Boolean = False
                    For Each tRow In DT.Rows
                        tnewrow = ThisDT.NewRow
                        RowCnt += 1
                        For J = 0 To ncols - 1
                            If tRow(J) Is DBNull.Value Then
                                tnewrow(J) = DBNull.Value
                            Else
                                tDatatType = tRow(J).GetType
                                If tDatatType.HasElementType Then
                                    'Is Data Binary 
                                    tnewrow(J) = tRow(J)
                                Else
                                    If tDatatType.FullName = "System.Decimal" Then
                                        'Dirty hack may not work for all types of Decimals ....
                                        DataString = CStr(tRow(J))
                                        DataString = DataString.Replace("D", "")
                                        tnewrow(J) = CDbl(DataString)
                                    Else
                                        tnewrow(J) = tRow(J)
                                    End If
                                End If
                            End If

                        Next
                        ThisDT.Rows.Add(tnewrow)
                    Next

                    DT = Nothing
                    dataAdapter = Nothing
                    Index = ThisDT.Rows.Count
                    Me.Cursor = Cursors.Default
                    Exit Sub
                Case EXQLAction.ConnectionType.Oracle
                    ' Oracle fills ThisDT directly, with no type conversion. Exit Select leads to
                    ' the cursor reset after End Select, and errors reach the outer Catch.
                    If frm.ThisConnection.OracleDirect Then
                        Dim OracleCn As New CoreLab.Oracle.OracleConnection
                        Dim SQLcmd As New CoreLab.Oracle.OracleCommand
                        Dim dataAdapter As CoreLab.Oracle.OracleDataAdapter
                        SQLcmd.CommandText = SQLText
                        SQLcmd.Connection = frm.ThisConnection.Corelab_Oracle_cn
                        dataAdapter = New CoreLab.Oracle.OracleDataAdapter(SQLcmd)
                        ThisDT.BeginLoadData()
                        dataAdapter.Fill(ThisDT)
                        ThisDT.EndLoadData()
                        Index = ThisDT.Rows.Count
                        Exit Select
                    Else
                        Dim OracleCn As New System.Data.OracleClient.OracleConnection
                        Dim SQLcmd As New System.Data.OracleClient.OracleCommand
                        Dim dataAdapter As System.Data.OracleClient.OracleDataAdapter
                        SQLcmd.CommandText = SQLText
                        SQLcmd.Connection = frm.ThisConnection.OracleNet
                        dataAdapter = New System.Data.OracleClient.OracleDataAdapter(SQLcmd)
                        ThisDT.BeginLoadData()
                        dataAdapter.Fill(ThisDT)
                        ThisDT.EndLoadData()
                        Index = ThisDT.Rows.Count
                        Exit Select
                    End If
                ' Reads through an ADODB recordset on ADODB_CN into a temporary table via OleDb,
                ' then copies it into ThisDT the same way the iSeries branches do.
                Case EXQLAction.ConnectionType.AS400
                    Try
                        Dim DT As New DataTable
                        Dim irs As New ADODB.Recordset
                        Dim iCMD As New ADODB.Command
                        Dim dataAdapter As New System.Data.OleDb.OleDbDataAdapter
                        Dim ncols As Integer

                        Dim DataString As String
                        Dim RowCnt As Integer = 0
                        SQLText = SQLText.Replace("&lib", frm.ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&LIB", frm.ThisConnection.LibaryName)
                        SQLText = SQLText.Replace("&Lib", frm.ThisConnection.LibaryName)
                        RS.Open(SQLText, frm.ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                        dataAdapter.Fill(DT, RS)
                        RS.Close()
                        ncols = DT.Columns.Count
                        Dim tRow As DataRow
                        Dim tnewrow As DataRow
                        Dim tnewcol As DataColumn
                        Dim xcnt As Integer = 0
                        Dim RecNo As Integer = 0
                        Dim x1 As Integer = 0
                        Dim tdatatype As System.Type
                        For I = 0 To ncols - 1
                            tnewcol = New DataColumn(DT.Columns(I).ColumnName)
                            tnewcol.AllowDBNull = True
                            tnewcol.DataType = DT.Columns(I).DataType
                            ThisDT.Columns.Add(tnewcol)
                        Next
                        Dim UseODBC As Boolean = False
                        For Each tRow In DT.Rows
                            tnewrow = ThisDT.NewRow
                            RowCnt += 1
                            For J = 0 To ncols - 1
                                If tRow(J) Is DBNull.Value Then
                                    ' Unlike the iSeries branches, a null becomes an empty string
                                    ' here, both in the source row and in the copy.
                                    tRow(J) = ""
                                    tnewrow(J) = ""
                                Else
                                    tdatatype = tRow(J).GetType
                                    ' The AS400 branch keeps array values as they are.
                                    If tdatatype.HasElementType Then
                                        'Is Data Binary 
                                        tRow(J) = tRow(J)
                                        tnewrow(J) = tRow(J)
                                    Else
                                        If tdatatype.FullName = "System.Decimal" Then
                                            'Dirty hack may not work for all types of Decimals ....
                                            DataString = CStr(tRow(J))
                                            DataString = DataString.Replace("D", "")
                                            tnewrow(J) = CDbl(DataString)
                                        Else
                                            tnewrow(J) = tRow(J)
                                        End If
                                    End If
                                End If
                            Next
                            ThisDT.Rows.Add(tnewrow)
                        Next

                        DT = Nothing
                        dataAdapter = Nothing
                        Index = ThisDT.Rows.Count
                        Me.Cursor = Cursors.Default
                        Exit Sub
                    Catch ex As Exception
                        If (AdoCN.State) Then
                            RS = Nothing
                            AdoCN.Close()
                        End If
                        If (ex.Message = "Thread was being aborted.") Then
                            ' Do Nothing
                        Else
                            MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                        End If
                    End Try
            End Select
            Me.Cursor = Cursors.Default
        Catch ex As System.Threading.ThreadAbortException
            System.Threading.Thread.ResetAbort()
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
        End Try
    End Sub
    ''' <summary>
    ''' Binds the grid to ThisDT, then fills the details list view: one header per column caption,
    ''' one item per row with column 0 as the item text and the other columns as subitems, and nulls
    ''' shown as blanks.
    ''' </summary>
    Private Sub LoadCombo()

        ListView1.View = View.Details

        C1TrueDBGrid1.DataSource = ThisDT
        C1TrueDBGrid1.Refresh()
        ' With zero rows no headers are added, so the list view stays empty and every selection
        ' button finds nothing selected.
        If Not (ThisDT Is Nothing) Then
            If ThisDT.Rows.Count > 0 Then
                Dim Colitem As System.Data.DataColumn
                For Each Colitem In ThisDT.Columns
                    ListView1.Columns.Add(Colitem.Caption, 20, HorizontalAlignment.Left)
                Next

                Dim RowItem As DataRow
                Dim ItemCnt As Integer

                ItemCnt = 0
                ListView1.Items.Clear()
                For Each RowItem In ThisDT.Rows

                    If RowItem(0) Is DBNull.Value Then
                        ListView1.Items.Add("")
                    Else
                        ListView1.Items.Add(RowItem(0))
                    End If

                    For I = 1 To ThisDT.Columns.Count - 1
                        If RowItem(I) Is DBNull.Value Then
                            ' Items.Add appends, so ItemCnt is always the index of the item just
                            ' added for this row.
                            ListView1.Items(ItemCnt).SubItems.Add("")
                        Else
                            ListView1.Items(ItemCnt).SubItems.Add(RowItem(I))
                        End If
                    Next
                    ItemCnt += 1
                Next
                ' Splits the width evenly. With a width of 500 and 3 columns, 166.67 rounds to
                ' 167, so each column is 167 wide.
                Dim tWidth As Integer = CInt(ListView1.Width / ListView1.Columns.Count)
                For I = 0 To ListView1.Columns.Count - 1
                    ListView1.Columns(I).Width = tWidth
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole load sequence on the UI thread before the form is first shown: settings,
    ''' query, text detection, then list.
    ''' </summary>
    Private Sub frmSelectdataItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            tmpinifile.LoadINI()
        Catch exINI As Exception
            ' An INI failure is only reported. Loading goes on, and tmpinifile keeps whatever
            ' values it had before LoadINI.
            MsgBox("Error loading configuration and settings", MsgBoxStyle.OkOnly, "Error loading INI File  " & exINI.Message)
        End Try

        RunQuery()
        '***********************INITIAIIZE IS TEXT***********************5
        isText = False 'default is not Text wait to see if data is Text
        ' Only the first column is checked, because every button reads the item Text, which is
        ' taken from column 0.
        If Not (ThisDT.Rows Is Nothing) AndAlso ThisDT.Columns.Count > 0 Then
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
        ' Any array type in the first column, not only Byte(), marks the list as text.
        If ThisDT.Columns.Count > 0 AndAlso ThisDT.Columns(0).DataType.HasElementType Then
            isText = True
        End If
        '****************************************************************
        LoadCombo()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds an IN clause from the selected items, quoted or not according to isText. For example,
    ''' text items O'Neil and Smith give " IN('O''Neil','Smith')", and numbers 10 and 20 give "
    ''' IN(10,20)".
    ''' </summary>
    Private Sub btn_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Ok.Click
        Dim ItemX As Object
        Try
            ' SelectedItems is never Nothing on a ListView. With nothing selected, Item(0) throws
            ' and the Catch sets gSelectedVal to "" before closing.
            If Not (ListView1.SelectedItems Is Nothing) Then
                If isText Then 'We are a String list
                    If ListView1.SelectedItems.Count > 1 Then
                        Dim ForText As String = " IN("
                        For Each ItemX In ListView1.SelectedItems
                            ' Each embedded single quote is doubled so that it stays inside the
                            ' SQL string literal.
                            ForText = ForText & "'" & CStr(ItemX.text).Replace("'", "''") & "',"
                        Next
                        ' Drops the trailing comma left by the loop before the closing parenthesis
                        ' is added.
                        ForText = ForText.Remove(ForText.Length - 1, 1)
                        frm.gSelectedVal = ForText & ")"

                    Else
                        Dim ForText As String = " IN('" & ListView1.SelectedItems.Item(0).Text.Replace("'", "''") & "')"
                        frm.gSelectedVal = ForText
                    End If
                Else 'We are a Number list
                    If ListView1.SelectedItems.Count > 1 Then
                        Dim ForText As String = " IN("
                        For Each ItemX In ListView1.SelectedItems
                            ForText = ForText & ItemX.text & ","
                        Next
                        ForText = ForText.Remove(ForText.Length - 1, 1)
                        frm.gSelectedVal = ForText & ")"

                    Else
                        Dim ForText As String = " IN(" & ListView1.SelectedItems.Item(0).Text & ")"
                        frm.gSelectedVal = ForText
                    End If
                End If
            Else
                frm.gSelectedVal = ""
            End If
            Me.Close()
        Catch ex As Exception
            frm.gSelectedVal = ""
            Me.Close()
        End Try
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        frm.gSelectedVal = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' A double-click returns the bare text of the first selected item, with no IN wrapper and no
    ''' quoting.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        If Not (ListView1.SelectedItems Is Nothing) Then
            frm.gSelectedVal = ListView1.SelectedItems.Item(0).Text

        Else
            frm.gSelectedVal = ""

        End If
        Me.Close()


    End Sub

    ''' <summary>
    ''' Returns the selection as "[a,b]". A single item gets a leading space, as " [a]".
    ''' CutPasteFixEnd is called on both the normal path and the error path, pairing the
    ''' CutPasteFixStart at the top.
    ''' </summary>
    Private Sub btn_SquareBracket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SquareBracket.Click
        CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
        Dim ItemX As Object
        Try
            If Not (ListView1.SelectedItems Is Nothing) Then
                If ListView1.SelectedItems.Count > 1 Then
                    Dim ForText As String = "["
                    For Each ItemX In ListView1.SelectedItems
                        ForText = ForText & ItemX.text & ","
                    Next
                    ForText = ForText.Remove(ForText.Length - 1, 1)
                    frm.gSelectedVal = ForText & "]"
                Else
                    Dim ForText As String = " [" & ListView1.SelectedItems.Item(0).Text & "]"
                    frm.gSelectedVal = ForText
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
        End Try
    End Sub


    ''' <summary>
    ''' Builds an unquoted IN list. When the data looks like text, the user must confirm first, and
    ''' answering No returns without closing and without changing gSelectedVal.
    ''' </summary>
    Private Sub btn_NumberIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_NumberIN.Click
        CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
        Dim ItemX As Object

        Try
            If Not (ListView1.SelectedItems Is Nothing) Then
                If isText Then
                    If MsgBox("Value(s) appear to be text, continue with IN(a,b,c) format?", MsgBoxStyle.YesNo, "Check format of IN list") = MsgBoxResult.No Then
                        CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
                        Exit Sub
                    End If
                End If

                If ListView1.SelectedItems.Count > 1 Then
                    Dim ForText As String = " IN("
                    For Each ItemX In ListView1.SelectedItems
                        ForText = ForText & ItemX.text & ","
                    Next
                    ForText = ForText.Remove(ForText.Length - 1, 1)
                    frm.gSelectedVal = ForText & ")"
                Else
                    ' Values go in as they appear in the list, so a single selection of 42 gives "
                    ' IN(42)".
                    Dim ForText As String = " IN(" & ListView1.SelectedItems.Item(0).Text & ")"
                    frm.gSelectedVal = ForText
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
        End Try
    End Sub

    ''' <summary>
    ''' Builds a quoted IN list whatever the column type, asking for confirmation when the data
    ''' looks numeric. Here CutPasteFixStart is inside the Try, so its errors also lead to the Catch
    ''' that clears gSelectedVal.
    ''' </summary>
    Private Sub btn_StringIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_StringIn.Click
        Dim ItemX As Object
        Try
            CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
            If Not (ListView1.SelectedItems Is Nothing) Then
                If Not isText Then
                    If MsgBox("Value(s) appear to be numeric continue with IN('1','2','3') format?", MsgBoxStyle.YesNo, "Check format of IN list") = MsgBoxResult.No Then
                        CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
                        Exit Sub
                    End If
                End If
                If ListView1.SelectedItems.Count > 1 Then
                    Dim ForText As String = " IN("
                    For Each ItemX In ListView1.SelectedItems
                        ForText = ForText & "'" & CStr(ItemX.text).Replace("'", "''") & "',"
                    Next
                    ForText = ForText.Remove(ForText.Length - 1, 1)
                    frm.gSelectedVal = ForText & ")"
                Else
                    Dim ForText As String = " IN('" & ListView1.SelectedItems.Item(0).Text.Replace("'", "''") & "')"
                    frm.gSelectedVal = ForText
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
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text of the first selected item. The Count check takes the place of a Try,
    ''' giving "" when nothing is selected.
    ''' </summary>
    Private Sub btn_JustValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_JustValue.Click
        CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)

        If ListView1.SelectedItems.Count > 0 Then

            frm.gSelectedVal = ListView1.SelectedItems.Item(0).Text
        Else
            frm.gSelectedVal = ""
        End If

        CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
        Me.Close()
    End Sub
End Class
End Namespace
