' Runs a SQL query against one of several database back ends and returns the rows as a DataSet,
' while caching one open connection per connection name. QueryDatabaseForDataset finds or builds
' the named cConnection2 and opens the driver objects that match its ConnectionType. It stores
' that entry in ThisConnection and in ConnectionStringCol, and then passes control to
' GetQueryResultsDS. GetQueryResultsDS reads ThisConnection for the live connection, the library
' name and the syntax type, adds a row limit in the dialect of the back end, and fills a
' DataTable. Errors on both paths are shown in a message box and turn into a Nothing result rather
' than an exception.
Imports System.Data.OleDb
Imports ADODB
Imports System.Data.OracleClient
Namespace ExecutiveDash
Partial Public Class EXQLAction
    
    ''' <summary>
    ''' Entry point for a query. The connection step runs only when WebAddress is empty; with a
    ''' WebAddress it skips all connection work and goes straight to the query. On success it
    ''' returns a DataSet with one table. After an invalid login, or after any error shown by
    ''' GetQueryResultsDS, it returns Nothing.
    ''' </summary>
    Public Function QueryDatabaseForDataset(ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, ByVal SQLText As String, ByVal NumberOfRecords As Integer, ByVal tConnectionName As String, Optional ByVal WebAddress As String = "") As DataSet
        Dim dstResults As New DataSet
        Dim i As Integer
        Dim tAddNewConnection As Boolean

        ' Assumes a new connection is needed until the cache search below finds an entry with the
        ' same name.
        tAddNewConnection = True
        If WebAddress.Length = 0 Then

            ' The loop never exits early, so if two cached entries share a name, the last one
            ' found becomes ThisConnection.
            For i = 0 To ConnectionStringCol.Count - 1
                If ConnectionStringCol.Item(i).ConnectionName = tConnectionName Then
                    tAddNewConnection = False
                    Me.ThisConnection = ConnectionStringCol.Item(i)
                End If
            Next

            If tAddNewConnection = True Then
                ThisConnection = New cConnection2
                ThisConnection.ConnectionName = tConnectionName
                ' ValidLogin is set True before the connect helpers run, so a connection is only
                ' configured and cached if it is still True after them. Only the AS400,
                ' iSeriesODBC and iSeriesNET types call a helper here; the other types always
                ' count as a valid login.
                ValidLogin = True
                Select Case QuerySource
                    Case ConnectionType.AS400
                        GetConnectedAS400(ConnectionString)
                    Case ConnectionType.iSeriesODBC
                        GetConnectedAS400ODBC(ConnectionString)
                    Case ConnectionType.iSeriesNET
                        GetConnectedAS400NET(ConnectionString)
                End Select
                If ValidLogin = True Then
                    ThisConnection.connectionstring = ConnectionString
                    ThisConnection.ConnType = QuerySource
                    ' The syntax type, pre-exec SQL and Oracle flag come from the TheseConnections
                    ' entry that has the same name, looked up by IndexFromName for each field.
                    ' ConnSyntax later decides how the DSN branch of GetQueryResultsDS limits
                    ' rows.
                    ThisConnection.ConnSyntax = Me.TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).Syntaxtype
                    ThisConnection.PreExecSQL = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).PreExecSQL
                    ThisConnection.OracleDirect = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).OracleDirect
                    ' Creates and opens the driver object that GetQueryResultsDS will use for this
                    ' type. MySQL, GenericODBC and SAP have no case, so they are cached with no
                    ' open driver object.
                    Select Case QuerySource
                        Case ConnectionType.iSeriesNET
                            ThisConnection.iSeriesNET_CN = New System.Data.Odbc.OdbcConnection
                            ThisConnection.iSeriesNET_CN.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.iSeriesNET_CN.Open()

                        Case ConnectionType.iSeriesODBC
                            ThisConnection.iSeriesODBCN = New System.Data.Odbc.OdbcConnection
                            ThisConnection.iSeriesODBCN.ConnectionString = Me.ThisConnection.connectionstring
                            ThisConnection.iSeriesODBCN.Open()
                        Case ConnectionType.Oracle
                            ThisConnection.OracleNet = New System.Data.OracleClient.OracleConnection
                            ThisConnection.OracleNet.ConnectionString = Me.ThisConnection.connectionstring
                            ThisConnection.OracleNet.Open()
                            ' RunPostConnectionSQL is called right after each Oracle open, both
                            ' here and on the reopen path below.
                            RunPostConnectionSQL()
                        Case ConnectionType.AS400
                            ' AS400 opens two connections on the same string, an ADODB one and an
                            ' OLE DB one. The query itself runs over ADODB_CN.
                            ThisConnection.ADODB_CN = New ConnectionClass
                            ThisConnection.ADODB_CN.ConnectionString = Me.ThisConnection.connectionstring
                            ThisConnection.ADODB_CN.Open()
                            ThisConnection.OLEDB_CN = New System.Data.OleDb.OleDbConnection
                            ThisConnection.OLEDB_CN.ConnectionString = Me.ThisConnection.connectionstring
                            ThisConnection.OLEDB_CN.Open()

                        Case ConnectionType.SQLServer
                            ThisConnection.SQL_CN = New System.Data.SqlClient.SqlConnection
                            ThisConnection.SQL_CN.ConnectionString = Me.ThisConnection.connectionstring
                            ThisConnection.SQL_CN.Open()
                        Case ConnectionType.SystemDSN
                            ThisConnection.ADODB_CN = New ConnectionClass
                            ThisConnection.ADODB_CN.ConnectionString = Me.ThisConnection.connectionstring
                            ThisConnection.ADODB_CN.Open()
                        Case ConnectionType.Access
                            ThisConnection.ADODB_CN = New ConnectionClass
                            ThisConnection.ADODB_CN.ConnectionString = Me.ThisConnection.connectionstring
                            ThisConnection.ADODB_CN.Open()

                    End Select
                    ' The entry is cached only after a valid login, so a later call with the same
                    ' name takes the reuse branch instead of connecting again.
                    ConnectionStringCol.Add(ThisConnection)
                End If

            Else
                ' A cached connection may have been closed since it was stored, so the driver
                ' object for this type is reopened if it is not open. Each type checks the same
                ' field it uses for queries, which for AS400 is the ADODB connection.
                Select Case QuerySource
                    Case ConnectionType.iSeriesNET
                        If ThisConnection.iSeriesNET_CN.State <> ConnectionState.Open Then
                            ThisConnection.iSeriesNET_CN.Open()
                        End If

                    Case ConnectionType.iSeriesODBC
                        If ThisConnection.iSeriesODBCN.State <> ConnectionState.Open Then
                            ThisConnection.iSeriesODBCN.Open()
                        End If

                    Case ConnectionType.Oracle
                        If ThisConnection.OracleNet.State <> ConnectionState.Open Then
                            ThisConnection.OracleNet.Open()
                            RunPostConnectionSQL()
                        End If

                    Case ConnectionType.AS400
                        If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                            ThisConnection.ADODB_CN.Open()
                        End If
                    Case ConnectionType.SQLServer
                        If ThisConnection.SQL_CN.State <> ConnectionState.Open Then
                            ThisConnection.SQL_CN.Open()
                        End If
                    Case ConnectionType.SystemDSN
                        If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                            ThisConnection.ADODB_CN.Open()
                        End If
                    Case ConnectionType.Access
                        If ThisConnection.ADODB_CN.State <> ADODB.ObjectStateEnum.adStateOpen Then
                            ThisConnection.ADODB_CN.Open()
                        End If

                End Select

            End If
        Else
            ' A web address bypasses the login checks, so the query step below always runs on that
            ' path.
            ValidLogin = True
        End If

        If ValidLogin Then
            ' Replaces the library placeholder with the library name of the current connection, in
            ' three spellings only. For example, with LibaryName "PRODLIB", "SELECT * FROM
            ' &lib.ITEMS" becomes "SELECT * FROM PRODLIB.ITEMS". Other mixes of upper and lower
            ' case are left as they are.
            SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
            SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
            SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
            dstResults = GetQueryResultsDS(QuerySource, ConnectionString, SQLText, NumberOfRecords, WebAddress)
            Return dstResults
        Else
            ' The MsgBox call blocks until the user closes it, and the caller gets Nothing instead
            ' of an exception.
            MsgBox("Invalid Login", vbOKOnly, "Invalid Login")
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Runs SQLTEXT over the connection that matches QuerySource and returns a DataSet with one
    ''' table. GetRecords greater than zero limits the number of rows, and zero or less means no
    ''' limit. Each error is caught and shown in a message box. Control then falls to End Function,
    ''' so the result is Nothing; the result is also Nothing for the MySQL, GenericODBC and SAP
    ''' types, which have no case here.
    ''' </summary>
    Private Function GetQueryResultsDS(ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, ByVal SQLTEXT As String, ByVal GetRecords As Integer, Optional ByVal WebServiceAddress As String = "") As DataSet
        Dim dtbResult As New DataTable


        Dim aCol As DataColumn
        Dim r As Integer
        Dim rs As DataRow
        Dim outrow As DataRow
        Dim FirstRow As Boolean
        Dim col As Integer
        Dim dstResults As New DataSet
        Try
            ' These locals are used only by the SQLServer branch (SQL_CN) and the AS400 branch
            ' (as400RS and AS400_CN). They are declared outside the Select so that the SQLServer
            ' catch block can still reach SQL_CN.
            Dim SQL_CN As New System.Data.SqlClient.SqlConnection
            Dim AS400_CN As New ConnectionClass
            Dim as400RS As New RecordsetClass
            Dim RecordCount As Integer = 0


            Select Case QuerySource
                Case ConnectionType.Access
                    Try
                        Dim ADORS As New RecordsetClass
                        Dim dba As New OleDbDataAdapter

                        ' Access limits rows with TOP, placed after the SELECT keyword. For
                        ' example, with GetRecords 10, "SELECT A FROM T" becomes "SELECT TOP 10  A
                        ' FROM T".
                        If GetRecords > 0 Then
                            SQLTEXT = SQLTEXT.Replace("SELECT", "SELECT TOP " & GetRecords & " ")
                        End If
                        ' Opens a forward-only, read-only ADO recordset on the cached ADODB
                        ' connection. OleDbDataAdapter.Fill can read an ADO recordset into a
                        ' DataTable, so it is used here to copy the rows across.
                        ADORS.Open(SQLTEXT, ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                        dba.Fill(dtbResult, ADORS)
                        ADORS.Close()
                        dba = Nothing
                        dstResults.Tables.Add(dtbResult)
                        Return dstResults
                    Catch ex As Exception
                        MsgBox("Error executing SQL against MS Access " & ex.Message)
                    End Try

                Case ConnectionType.SystemDSN
                    Try
                        Dim ADORS_DSN As New ConnectionClass
                        Dim ADORS As New RecordsetClass
                        Dim dba As New OleDbDataAdapter


                        If GetRecords > 0 Then
                            ' The DSN path can reach any engine, so the row limit follows the
                            ' ConnSyntax copied from the settings when the connection was created.
                            ' With GetRecords 5 and the query "SELECT A FROM T": DB2 appends "
                            ' FETCH FIRST 5 ROWS ONLY"; Oracle wraps it as "SELECT * FROM (SELECT
                            ' A FROM T) WHERE ROWNUM <=5"; SQL Server prefixes "SET ROWCOUNT 5 ";
                            ' MySql appends " LIMIT 5". ProgressSQL92PUB matches no case, so the
                            ' query is left unlimited.
                            Select Case Me.ThisConnection.ConnSyntax
                                Case cSyntaxType.Access
                                    SQLTEXT = SQLTEXT.Replace("SELECT", "SELECT TOP " & GetRecords & " ")
                                Case cSyntaxType.DB2
                                    SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                                Case cSyntaxType.Oracle
                                    SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
                                Case cSyntaxType.SQLServer
                                    SQLTEXT = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                                Case cSyntaxType.MySql
                                    SQLTEXT = SQLTEXT & " LIMIT " & GetRecords
                            End Select
                        End If
                        ADORS.Open(SQLTEXT, ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                        dba.Fill(dtbResult, ADORS)
                        ADORS.Close()
                        dba = Nothing
                        dstResults.Tables.Add(dtbResult)
                        Return dstResults
                    Catch ex As Exception
                        MsgBox("Error executing SQL against DSN " & ex.Message)
                    End Try
                Case ConnectionType.SQLServer
                    Try


                        ' Treats a Nothing address as empty so that the Length test below cannot
                        ' fail on it.
                        If WebServiceAddress Is Nothing Then
                            WebServiceAddress = ""
                        End If

                        ' When a web service address is given, Exit Select leaves the Select
                        ' without running a query, and the method returns Nothing.
                        If WebServiceAddress.Length > 0 Then
                            Exit Select
                        End If


                        Dim SQL_CMD As New System.Data.SqlClient.SqlCommand



                        ' Unlike the other branches, SQL Server does not use the cached SQL_CN. It
                        ' opens a fresh connection from the ConnectionString argument and closes
                        ' it again after the fill.
                        SQL_CN.ConnectionString = ConnectionString
                        SQL_CMD.Connection = SQL_CN
                        ' SET ROWCOUNT n caps the rows returned by the statement that follows, and
                        ' SET ROWCOUNT 0 removes the cap. Both branches therefore send the same
                        ' form of batch, for example "SET ROWCOUNT 20 SELECT ...".
                        If GetRecords > 0 Then
                            SQL_CMD.CommandText = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                        Else
                            SQL_CMD.CommandText = "SET ROWCOUNT 0 " & SQLTEXT
                        End If

                        SQL_CN.Open()
                        Dim da As New System.Data.SqlClient.SqlDataAdapter(SQL_CMD)
                        da.Fill(dtbResult)
                        da = Nothing
                        SQL_CN.Close()
                        dstResults.Tables.Add(dtbResult)
                        Return dstResults
                    Catch ex As Exception
                        ' Closes the connection that was opened for this call before the error is
                        ' shown, so a failed query does not leave it open.
                        If SQL_CN.State <> ConnectionState.Closed Then
                            SQL_CN.Close()
                        End If

                        MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                    End Try


                Case ConnectionType.iSeriesNET

                    Try

                        Dim ODBC_CMD As New System.Data.Odbc.OdbcCommand
                        ' DB2 for iSeries limits rows with a trailing FETCH FIRST clause. For
                        ' example, with GetRecords 100, "SELECT * FROM X" becomes "SELECT * FROM X
                        ' FETCH FIRST 100 ROWS ONLY".
                        If GetRecords > 0 Then
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                        End If

                        Dim da As System.Data.Odbc.OdbcDataAdapter
                        Dim c As Integer = 0

                        ' Repeats the library substitution that the caller already did. Once the
                        ' caller has replaced the placeholders, these lines change nothing unless
                        ' the library name itself contains a placeholder.
                        SQLTEXT = SQLTEXT.Replace("&lib", Me.ThisConnection.LibaryName)
                        SQLTEXT = SQLTEXT.Replace("&LIB", Me.ThisConnection.LibaryName)
                        SQLTEXT = SQLTEXT.Replace("&Lib", Me.ThisConnection.LibaryName)
                        ODBC_CMD.CommandText = SQLTEXT
                        ODBC_CMD.Connection = ThisConnection.iSeriesNET_CN
                        ' The command timeout comes from ExqlINI.QueryTimeOut, so long iSeries
                        ' queries are bounded by that setting rather than by the driver default.
                        ODBC_CMD.CommandTimeout = ExqlINI.QueryTimeOut
                        da = New System.Data.Odbc.OdbcDataAdapter(ODBC_CMD)
                        ' BeginLoadData turns off notifications, index upkeep and constraint
                        ' checks while Fill loads the table. EndLoadData turns them back on and
                        ' checks the constraints once at the end.
                        dtbResult.BeginLoadData()
                        da.Fill(dtbResult)
                        dtbResult.EndLoadData()
                        dstResults.Tables.Add(dtbResult)
                        Return dstResults
                    Catch ex As Exception
                        MsgBox("There is an error in the SQL Statement, " & Chr(13) & Chr(10) & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                    End Try

                Case ConnectionType.iSeriesODBC

                    Try
                        Dim myconnection As New System.Data.Odbc.OdbcConnection

                        Dim ODBC_CMD As New System.Data.Odbc.OdbcCommand
                        If GetRecords > 0 Then
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                        End If

                        Dim da As System.Data.Odbc.OdbcDataAdapter
                        Dim c As Integer = 0


                        SQLTEXT = SQLTEXT.Replace("&lib", Me.ThisConnection.LibaryName)
                        SQLTEXT = SQLTEXT.Replace("&LIB", Me.ThisConnection.LibaryName)
                        SQLTEXT = SQLTEXT.Replace("&Lib", Me.ThisConnection.LibaryName)
                        ODBC_CMD.CommandText = SQLTEXT
                        ' Same steps as the iSeriesNET branch, but the command runs over the
                        ' cached iSeriesODBCN connection.
                        ODBC_CMD.Connection = ThisConnection.iSeriesODBCN
                        ODBC_CMD.CommandTimeout = ExqlINI.QueryTimeOut
                        da = New System.Data.Odbc.OdbcDataAdapter(ODBC_CMD)
                        dtbResult.BeginLoadData()
                        da.Fill(dtbResult)
                        dtbResult.EndLoadData()
                        dstResults.Tables.Add(dtbResult)
                        Return dstResults
                    Catch ex As Exception
                        MsgBox("There is an error in the SQL Statement, " & Chr(13) & Chr(10) & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                    End Try

                Case ConnectionType.Oracle

                    Try

                        Dim ORACLE_CN As New System.Data.OracleClient.OracleConnection
                        Dim ORACLE_CMD As New System.Data.OracleClient.OracleCommand

                        ' Oracle has no TOP or LIMIT in this form, so the query is wrapped and
                        ' filtered on ROWNUM. For example, with GetRecords 3 the query becomes
                        ' "SELECT * FROM (<query>) WHERE ROWNUM <= 3".
                        If GetRecords > 0 Then
                            SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <= " & GetRecords
                        End If

                        Dim da As System.Data.OracleClient.OracleDataAdapter
                        Dim c As Integer = 0
                        ORACLE_CMD.CommandText = SQLTEXT
                        ' Runs on the cached OracleNet connection that the caller opened and,
                        ' where needed, reopened.
                        ORACLE_CMD.Connection = ThisConnection.OracleNet
                        da = New System.Data.OracleClient.OracleDataAdapter(ORACLE_CMD)
                        dtbResult.BeginLoadData()
                        da.Fill(dtbResult)
                        dtbResult.EndLoadData()
                        dstResults.Tables.Add(dtbResult)
                        Return dstResults

                    Catch ex As Exception
                        MsgBox("There is an error in the SQL Statement, " & Chr(13) & Chr(10) & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                    End Try
                    


                Case ConnectionType.AS400
                    Try

                        Dim newTable As DataTable
                        Dim lc As Integer
                        Dim tBolean As Boolean
                        Dim tStringValue As String
                        Dim tValueType As System.Type

                        newTable = New DataTable

                        Dim AS400_RS As New RecordsetClass
                        Dim AS400_Cmd As New CommandClass
                        Dim dba As New OleDbDataAdapter


                        If GetRecords > 0 Then
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                        End If
                        Dim c As Integer = 0

                        ' Loads the recordset into a temporary typed table, newTable, over the
                        ' cached ADODB connection. The rows are then copied into dtbResult below.
                        as400RS.Open(SQLTEXT, ThisConnection.ADODB_CN, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
                        dba.Fill(newTable, as400RS)
                        as400RS.Close()
                        Dim cols As Integer = newTable.Columns.Count
                        Dim i As Integer = 0
                        For i = 0 To cols - 1
                            ' A DataColumn built from a name alone has DataType String, so every
                            ' column of the result is a string column. Each value written into the
                            ' row below is therefore stored as text.
                            aCol = New DataColumn(newTable.Columns(i).ColumnName)
                            aCol.AllowDBNull = True
                            dtbResult.Columns.Add(aCol)

                        Next
                        FirstRow = False

                        For Each rs In newTable.Rows
                            outrow = dtbResult.NewRow
                            c = c + 1
                            For col = 0 To cols - 1
                                ' Copies each field with a rule for its case. A field with an
                                ' array type goes through CStr. A Decimal is formatted, any "D" is
                                ' removed, and the text is parsed with CDbl. Any other value is
                                ' copied as it is. DBNull becomes an empty string, so the result
                                ' holds no nulls. For example, a Decimal 12.50 becomes "12.50",
                                ' then the Double 12.5, and is stored as "12.5" under a culture
                                ' that uses a period.
                                If rs(col) IsNot System.DBNull.Value Then
                                    tValueType = rs(col).GetType
                                    If tValueType.HasElementType Then
                                        outrow(col) = CStr(rs(col))
                                    Else
                                        If tValueType.FullName = "System.Decimal" Then
                                            tStringValue = CStr(rs(col))
                                            tStringValue = tStringValue.Replace("D", "")
                                            outrow(col) = CDbl(tStringValue)
                                        Else
                                            outrow(col) = rs(col)
                                        End If
                                    End If
                                Else
                                    rs(col) = ""
                                    outrow(col) = ""
                                End If

                            Next
                            dtbResult.Rows.Add(outrow)

                        Next
                        ' Releasing the references leaves only dtbResult, which is added to the
                        ' returned DataSet.
                        newTable = Nothing
                        dba = Nothing
                        dstResults.Tables.Add(dtbResult)
                        Return dstResults

                    Catch ex As Exception
                        If AS400_CN.State <> ObjectStateEnum.adStateClosed Then
                            as400RS = Nothing
                            AS400_CN.Close()
                        End If

                        MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")

                    End Try


            End Select
        Catch ex As Exception
            ' Catches errors raised outside the inner handlers, such as one thrown while creating
            ' the ADO objects declared at the top of the Try. Control then reaches End Function,
            ' so the result is Nothing.
            MsgBox("There is an error running the query, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
        End Try


    End Function

    ''' <summary>
    ''' Opens a new, non-modal segment list form each time it is called; several copies can be open
    ''' at once.
    ''' </summary>
    Sub ShowSegmentList()
        Dim segL As New frm_SegmentLists
        segL.Show()


    End Sub

    ''' <summary>
    ''' Selects both the driver object that QueryDatabaseForDataset opens and the branch that
    ''' GetQueryResultsDS runs. MySQL, GenericODBC and SAP have no branch in GetQueryResultsDS.
    ''' </summary>
    Public Enum ConnectionType
        AS400
        SQLServer
        Oracle
        Access
        MySQL
        GenericODBC
        SystemDSN
        iSeriesODBC
        iSeriesNET
        SAP
    End Enum

    ''' <summary>
    ''' One cached connection entry, keyed by ConnectionName. Only the driver field that matches
    ''' ConnType is filled, and AS400 fills two of them, ADODB_CN and OLEDB_CN.
    ''' </summary>
    Public Class cConnection2
        Public connectionstring As String
        Public ConnectionName As String
        Public ConnType As ConnectionType
        ''' <summary>
        ''' ConnSyntax is the field that GetQueryResultsDS reads when choosing the DSN row-limit
        ''' dialect. Syntaxtype is the name of the field that the settings side uses as the source
        ''' for it.
        ''' </summary>
        Public ConnSyntax As cSyntaxType
        Public Syntaxtype As cSyntaxType
        Public ADODB_CN As ADODB.Connection
        Public iSeriesODBCN As System.Data.Odbc.OdbcConnection

        Public iSeriesNET_CN As System.Data.Odbc.OdbcConnection

        Public SQL_CN As System.Data.SqlClient.SqlConnection
        Public OLEDB_CN As System.Data.OleDb.OleDbConnection


        Public OracleNet As System.Data.OracleClient.OracleConnection
        Public Corelab_Oracle_cn As CoreLab.Oracle.OracleConnection
        Public SAPConnection As Object
        Public SAP_objZLanriDex As Object
        Public SAP_SapFunctions As Object

        Public ServerName As String
        Public IPAddress As String

        Public DatabaseName As String
        ''' <summary>
        ''' Replaces the "&amp;lib", "&amp;LIB" and "&amp;Lib" placeholders in query text.
        ''' </summary>
        Public LibaryName As String
        Public AllLibaries As String
        Public UserName As String
        Public Password As String
        Public Datasource As String
        Public Catalog As String
        Public Prompt As Boolean
        ''' <summary>
        ''' Copied from the connection settings when the entry is created.
        ''' </summary>
        Public PreExecSQL As String
        Public OracleDirect As Boolean
    End Class

    ''' <summary>
    ''' A typed list of QDQuery objects built on CollectionBase. Add and Item cast through the
    ''' untyped inner list.
    ''' </summary>
    Class cls_QueryCollection : Inherits CollectionBase
        Public Sub Add(ByVal aQuery As QDQuery)
            List.Add(aQuery)
        End Sub
        Public Sub Remove(ByVal index As Integer)
            ' An out-of-range index shows a message and leaves the list unchanged instead of
            ' throwing.
            If index > Count - 1 Or index < 0 Then

                MessageBox.Show("Index not valid!")
            Else
                List.RemoveAt(index)
            End If
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As QDQuery
            Get
                ' Item does no range check here, so an invalid index raises the exception from the
                ' inner list.
                Return CType(List.Item(index), QDQuery)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A typed list of cConnection2 entries with the same Add, Remove and Item pattern as
    ''' cls_QueryCollection.
    ''' </summary>
    Class QConnectionsCollection : Inherits CollectionBase

        Public Sub Add(ByVal aConnection As cConnection2)
            List.Add(aConnection)
        End Sub
        Public Sub Remove(ByVal index As Integer)

            ' As in the query collection, a bad index shows a message and removes nothing.
            If index > Count - 1 Or index < 0 Then

                MessageBox.Show("Index not valid!")
            Else
                List.RemoveAt(index)
            End If
        End Sub
        Default Public ReadOnly Property Item(ByVal index As Integer) As cConnection2

            Get
                Return CType(List.Item(index), cConnection2)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' The SQL dialect that decides how the DSN path limits rows. ProgressSQL92PUB has no case in
    ''' that Select, so its queries are sent without a limit.
    ''' </summary>
    Public Enum cSyntaxType
        DB2
        Oracle
        SQLServer
        Access
        MySql
        ProgressSQL92PUB
    End Enum
End Class

End Namespace
