' Runs a SQL query against one of several database kinds and returns the rows as a DataSet,
' reusing named connections across calls. QueryDatabaseForDataset finds or creates a cConnection2
' by name in ConnectionStringCol, opens the provider object that matches the connection type, and
' stores it in the shared ThisConnection field. It then substitutes the library placeholder and
' hands off to GetQueryResultsDS. GetQueryResultsDS rewrites the SQL to cap the row count in the
' dialect each source expects, fills a DataTable through ADO, ODBC, SqlClient, OracleClient or an
' SAP helper, and wraps it in a new DataSet. Query errors in GetQueryResultsDS and a failed login
' are shown in message boxes, and those paths return Nothing. Two small routines open other forms.
Imports ADODB

Namespace JalveMex
Partial Public Class EXQLAction

    ''' <summary>
    ''' Returns the query result, or Nothing after the Invalid Login message. ThisConnection is left
    ''' pointing at the connection that was used, and GetQueryResultsDS reads it, so the two must
    ''' run in this order on the same instance. A non-empty WebAddress skips connection lookup
    ''' entirely and reuses whatever ThisConnection already holds.
    ''' </summary>
    Public Function QueryDatabaseForDataset(ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, ByVal SQLText As String, ByVal NumberOfRecords As Integer, ByVal tConnectionName As String, Optional ByVal WebAddress As String = "") As DataSet
        Dim ResultDataSet As New DataSet
        Dim NewConnection As Boolean = True
        If WebAddress.Length = 0 Then
            ' Connections are matched by exact, case-sensitive name. The loop does not stop at a
            ' match, so if the collection held two entries with the same name, the later one would
            ' win.
            For I = 0 To ConnectionStringCol.Count - 1
                If ConnectionStringCol(I).ConnectionName = tConnectionName Then
                    NewConnection = False
                    ThisConnection = ConnectionStringCol.Item(I)
                    ValidLogin = True
                End If
            Next
            ' No cached connection was found: build one and run the login helper for the three
            ' iSeries-style types. The connection is cached only if ValidLogin is still True
            ' afterwards. Other types have no helper call here.
            If (NewConnection) Then
                ThisConnection = New cConnection2
                ThisConnection.ConnectionName = tConnectionName
                ValidLogin = True
                Select Case QuerySource
                    Case ConnectionType.AS400

                        GetConnectedAS400(ConnectionString)
                    Case ConnectionType.iSeriesODBC

                        GetConnectedAS400ODBC(ConnectionString)
                    Case ConnectionType.iSeriesNET

                        GetConnectedAS400NET(ConnectionString)
                End Select
                If (ValidLogin) Then
                    ThisConnection.connectionstring = ConnectionString
                    ThisConnection.ConnType = QuerySource

                    ' Syntax type, pre-exec SQL and the OracleDirect flag come from the configured
                    ' connection with the same name. ConnSyntax later picks the row-limit dialect
                    ' for SystemDSN queries.
                    ThisConnection.ConnSyntax = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).Syntaxtype
                    ThisConnection.PreExecSQL = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).PreExecSQL
                    ThisConnection.OracleDirect = TheseConnections.Connections(TheseConnections.IndexFromName(ThisConnection.ConnectionName)).OracleDirect

                    ' Each type opens its own provider object on the cConnection2, and later code
                    ' reads the member that matches the type, so the type and the opened member
                    ' must agree.
                    Select Case QuerySource

                        Case ConnectionType.iSeriesNET
                            ThisConnection.iSeriesNET_CN = New System.Data.Odbc.OdbcConnection
                            ThisConnection.iSeriesNET_CN.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.iSeriesNET_CN.Open()
                        Case ConnectionType.iSeriesODBC
                            ThisConnection.iSeriesODBCN = New System.Data.Odbc.OdbcConnection
                            ThisConnection.iSeriesODBCN.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.iSeriesODBCN.Open()
                        Case ConnectionType.Oracle
                            ThisConnection.OracleNet = New System.Data.OracleClient.OracleConnection
                            ThisConnection.OracleNet.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.OracleNet.Open()
                            ' Oracle connections run RunPostConnectionSQL right after every open,
                            ' both here and on reopen below.
                            RunPostConnectionSQL()
                        Case ConnectionType.AS400
                            ThisConnection.ADODB_CN = New ADODB.Connection
                            ThisConnection.ADODB_CN.ConnectionString = ThisConnection.connectionstring
                            ThisConnection.ADODB_CN.Open()
                            ' AS400 also gets an OLE DB connection opened beside the ADO one.
                            ThisConnection.OpenOleDbBesideAdodb()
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
                    ' The connection is added only after its open succeeds. If an Open throws,
                    ' nothing is cached and the exception leaves this method.
                    ConnectionStringCol.Add(ThisConnection)
                End If
            Else
                ' For a cached connection, its provider object is reopened only if it is not open,
                ' so a closed connection is revived on the next query without rebuilding the
                ' entry.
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
            ' Web queries skip the connection checks and count as logged in.
            ValidLogin = True
        End If

        If ValidLogin Then
            ' The placeholder is replaced in these three casings only. With LibaryName MYLIB,
            ' "SELECT * FROM &LIB.ORDERS" becomes "SELECT * FROM MYLIB.ORDERS", while a spelling
            ' such as "&lIb" stays as written.
            SQLText = SQLText.Replace("&lib", ThisConnection.LibaryName)
            SQLText = SQLText.Replace("&LIB", ThisConnection.LibaryName)
            SQLText = SQLText.Replace("&Lib", ThisConnection.LibaryName)
            ResultDataSet = GetQueryResultsDS(QuerySource, ConnectionString, SQLText, NumberOfRecords, WebAddress)
            Return ResultDataSet
        Else
            ' After the message, control falls out of the function, so the caller gets Nothing.
            MsgBox("Invalid Login", , "Invalid Login")
        End If
    End Function
    ''' <summary>
    ''' Caps the rows when GetRecords is above zero (zero or less means no cap), runs SQLTEXT on the
    ''' source that QuerySource names, and returns a one-table DataSet. The Access, DSN, iSeries,
    ''' Oracle, AS400 and SAP branches read their connection from ThisConnection, while SQL Server
    ''' opens its own from ConnectionString.
    ''' </summary>
    Private Function GetQueryResultsDS(ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, ByVal SQLTEXT As String, ByVal GetRecords As Integer, Optional ByVal WebServiceAddress As String = "") As DataSet
        Dim ADOR As ADODB.Recordset
        Dim ADOAP As ADODB.RecordsetAdapter
        Dim TempDataTable = New DataTable
        Dim TDS = New DataSet
        Dim ColCount As Integer = 0
        Dim ORCN As System.Data.OracleClient.OracleConnection
        Dim ORCMD As System.Data.OracleClient.OracleCommand
        Dim ORDA As System.Data.OracleClient.OracleDataAdapter
        Dim ADODB_Command As ADODB.Command
        Dim ADODB_RowSet As ADODB.Recordset
        Dim SourceRow As DataRow
        Dim TempDataTable2 As DataTable
        Dim CompositeRow As DataRow
        Dim DecimalText As String = ""
        Dim eType As System.Type

        Try
            Dim SQLCN = New System.Data.SqlClient.SqlConnection
            Dim ADOCN = New ADODB.Connection
            ADOR = New ADODB.Recordset
            Dim DataRows As Integer = 0
            Select Case QuerySource
                Case ConnectionType.SAP
                    ' Line breaks become spaces so the keyword searches below can match across
                    ' lines.
                    SQLTEXT = SQLTEXT.Replace(vbCrLf, " ")
                    If GetRecords > 0 Then
                        ' The cap goes before the first of these keywords found, in this order.
                        ' Replace is case-sensitive and changes every occurrence, so an uppercase
                        ' WHERE inside a subquery gets the cap too. With 5, "SELECT A FROM T WHERE
                        ' X = 1" becomes "SELECT A FROM T  UP TO 5 ROWS WHERE X = 1". Lowercase
                        ' keywords fall to the Else, which appends the cap.
                        If SQLTEXT.Contains("WHERE ") = True Then
                            SQLTEXT = SQLTEXT.Replace("WHERE ", " UP TO " & GetRecords & " ROWS WHERE ")
                        ElseIf SQLTEXT.Contains("GROUP BY ") = True Then
                            SQLTEXT = SQLTEXT.Replace("GROUP BY ", " UP TO " & GetRecords & " ROWS GROUP BY ")
                        ElseIf SQLTEXT.Contains("ORDER BY ") = True Then
                            SQLTEXT = SQLTEXT.Replace("ORDER BY ", " UP TO " & GetRecords & " ROWS ORDER BY ")
                        Else
                            SQLTEXT = SQLTEXT & " UP TO " & GetRecords & " ROWS "
                        End If
                        ' Collapses the extra space that the inserts leave before UP TO, turning
                        ' the double space in the example above into one.
                        SQLTEXT = SQLTEXT.Replace("  UP TO", " UP TO")
                        SQLTEXT = SQLTEXT.Replace("   UP TO", " UP TO")
                        SQLTEXT = SQLTEXT.Replace("    UP TO", " UP TO")
                    End If
                    TempDataTable = GlobalDefResults.ExecuteSQL_SAPGlobal(SQLTEXT, ThisConnection.SAP_objZLanriDex)
                    ' A Nothing table falls out of the Select, and the function then returns
                    ' Nothing.
                    If TempDataTable IsNot Nothing Then TDS.Tables.Add(TempDataTable) : Return TDS
                Case ConnectionType.Access
                    Try
                        Dim ADOR2 As New ADODB.Recordset
                        Dim ADODA2 As New ADODB.RecordsetAdapter
                        If GetRecords > 0 Then
                            ' Only the first whole-word "SELECT", in any case, gets the limit, so
                            ' subqueries are left as written. With 10, "SELECT Name FROM T" becomes
                            ' "SELECT TOP 10  Name FROM T".
                            SQLTEXT = New System.Text.RegularExpressions.Regex("\bSELECT\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Replace(SQLTEXT, "SELECT TOP " & GetRecords & " ", 1)
                        End If
                        ' A forward-only, read-only cursor is enough because the adapter reads the
                        ' rows once into TempDataTable before the recordset is closed.
                        ADOR2.Open(SQLTEXT, ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                        ADODA2.Fill(TempDataTable, ADOR2)
                        ADOR2.Close()

                        ADODA2 = Nothing
                        TDS.Tables.Add(TempDataTable)
                        Return (TDS)
                    Catch ex As Exception
                        ' After the message, control leaves the Select and the function returns
                        ' Nothing.
                        MsgBox("Error executing SQL against MS Access " & ex.Message)
                    End Try
                Case ConnectionType.SystemDSN
                    Try
                        Dim ADOCN2 As New ADODB.Connection
                        Dim ADOR2 As New ADODB.Recordset
                        Dim ADODA2 As New ADODB.RecordsetAdapter
                        If GetRecords > 0 Then
                            ' ConnSyntax, copied from the connection settings when the connection
                            ' was made, picks the cap dialect. With 10 and Oracle syntax, "SELECT
                            ' A FROM T" becomes "SELECT * FROM (SELECT A FROM T) WHERE ROWNUM
                            ' <=10". A syntax not listed here gets no cap.
                            If ThisConnection.ConnSyntax = cSyntaxType.DB2 Then
                                SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                            Else
                                Select Case ThisConnection.ConnSyntax
                                    Case cSyntaxType.Access
                                        SQLTEXT = New System.Text.RegularExpressions.Regex("\bSELECT\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Replace(SQLTEXT, "SELECT TOP " & GetRecords & " ", 1)
                                    Case cSyntaxType.DB2
                                        SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                                    Case cSyntaxType.Oracle
                                        SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <=" & GetRecords
                                    Case cSyntaxType.SQLSERVER
                                        SQLTEXT = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                                    Case cSyntaxType.MySql
                                        SQLTEXT = SQLTEXT & " LIMIT " & GetRecords
                                End Select
                            End If
                        End If
                        ADOR2.Open(SQLTEXT, ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
                        ADODA2.Fill(TempDataTable, ADOR2)
                        ADOR2.Close()
                        ADODA2 = Nothing
                        TDS.Tables.Add(TempDataTable)
                        Return (TDS)
                    Catch ex As Exception
                        MsgBox("Error executing SQL against DSN " & ex.Message)
                    End Try

                Case ConnectionType.SQLServer
                    Try
                        ' Nothing is treated as empty so that the Length check below can run.
                        If (WebServiceAddress Is Nothing) Then WebServiceAddress = ""
                        If (WebServiceAddress.Length > 0) Then
                        Else
                            ' Uses a fresh SqlConnection built from ConnectionString, opened and
                            ' closed around this one query, rather than ThisConnection.SQL_CN.
                            Dim SQLCMD = New System.Data.SqlClient.SqlCommand
                            SQLCN.ConnectionString = ConnectionString
                            SQLCMD.Connection = SQLCN
                            ' SET ROWCOUNT stays in force for the session, so with no cap it is
                            ' reset to 0, which means no limit. With 10, the text sent is "SET
                            ' ROWCOUNT 10 " followed by the query.
                            If GetRecords > 0 Then
                                SQLCMD.CommandText = "SET ROWCOUNT " & GetRecords & " " & SQLTEXT
                            Else
                                SQLCMD.CommandText = "SET ROWCOUNT 0 " & SQLTEXT
                            End If
                            SQLCN.Open()
                            Dim SQLDA = New System.Data.SqlClient.SqlDataAdapter(SQLCMD)
                            SQLDA.Fill(TempDataTable)
                            SQLDA = Nothing
                            SQLCN.Close()
                            TDS.Tables.Add(TempDataTable)
                            Return (TDS)
                        End If
                    Catch ex As Exception
                        ' The connection may have opened before the failure, so it is closed here
                        ' rather than left open.
                        If SQLCN.State <> ConnectionState.Closed Then
                            SQLCN.Close()
                        End If
                        MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                    End Try

                Case ConnectionType.iSeriesNET
                    Try
                        Dim SQLCMD = New System.Data.Odbc.OdbcCommand
                        If GetRecords > 0 Then
                            ' The cap is appended to the end of the query text. With 10, "SELECT A
                            ' FROM T" becomes "SELECT A FROM T FETCH FIRST 10 ROWS ONLY".
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                        End If
                        Dim RowCounter As Integer = 0
                        SQLTEXT = SQLTEXT.Replace("&lib", ThisConnection.LibaryName)
                        SQLTEXT = SQLTEXT.Replace("&LIB", ThisConnection.LibaryName)
                        SQLTEXT = SQLTEXT.Replace("&Lib", ThisConnection.LibaryName)

                        SQLCMD.CommandText = SQLTEXT
                        SQLCMD.Connection = ThisConnection.iSeriesNET_CN
                        ' The timeout, in seconds, comes from the INI settings.
                        SQLCMD.CommandTimeout = ExqlINI.QueryTimeOut
                        Dim ODA = New System.Data.Odbc.OdbcDataAdapter(SQLCMD)
                        ' BeginLoadData turns off notifications, index upkeep and constraint
                        ' checks while Fill adds rows. EndLoadData turns them back on and checks
                        ' the constraints at that point.
                        TempDataTable.BeginLoadData()
                        ODA.Fill(TempDataTable)
                        TempDataTable.EndLoadData()
                        TDS.Tables.Add(TempDataTable)

                        Return (TDS)
                    Catch ex As Exception
                        MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                    End Try
                Case ConnectionType.iSeriesODBC
                    Try
                        Dim ODBCCN = New System.Data.Odbc.OdbcConnection
                        Dim SQLCMD = New System.Data.Odbc.OdbcCommand
                        If GetRecords > 0 Then
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                        End If
                        Dim RowCounter As Integer = 0
                        SQLTEXT = SQLTEXT.Replace("&lib", ThisConnection.LibaryName)
                        SQLTEXT = SQLTEXT.Replace("&LIB", ThisConnection.LibaryName)
                        SQLTEXT = SQLTEXT.Replace("&Lib", ThisConnection.LibaryName)

                        SQLCMD.CommandText = SQLTEXT
                        ' Same steps as the iSeriesNET branch, but on the iSeriesODBCN connection
                        ' object.
                        SQLCMD.Connection = ThisConnection.iSeriesODBCN
                        SQLCMD.CommandTimeout = ExqlINI.QueryTimeOut
                        Dim ODA = New System.Data.Odbc.OdbcDataAdapter(SQLCMD)
                        TempDataTable.BeginLoadData()
                        ODA.Fill(TempDataTable)
                        TempDataTable.EndLoadData()
                        TDS.Tables.Add(TempDataTable)

                        Return (TDS)
                    Catch ex As Exception
                        MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                    End Try
                Case ConnectionType.Oracle
                    Try
                        ORCN = New System.Data.OracleClient.OracleConnection
                        ORCMD = New System.Data.OracleClient.OracleCommand

                        If GetRecords > 0 Then
                            ' Wrapping the query keeps any ORDER BY inside it, so ROWNUM counts
                            ' rows coming out of the inner query. With 10, the text ends in "WHERE
                            ' ROWNUM <= 10".
                            SQLTEXT = "SELECT * FROM (" & SQLTEXT & ") WHERE ROWNUM <= " & GetRecords
                        End If
                        Dim RowCounter As Integer = 0

                        ORCMD.CommandText = SQLTEXT
                        ' Uses the Oracle connection that QueryDatabaseForDataset opened, after it
                        ' ran the post-connection SQL.
                        ORCMD.Connection = ThisConnection.OracleNet
                        ORDA = New System.Data.OracleClient.OracleDataAdapter(ORCMD)
                        TempDataTable.BeginLoadData()
                        ORDA.Fill(TempDataTable)
                        TempDataTable.EndLoadData()
                        TDS.Tables.Add(TempDataTable)
                        Return (TDS)

                    Catch ex As Exception
                        MsgBox("There is an error in the SQL Statement, " & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                    End Try
                Case ConnectionType.AS400
                    Try

                        TempDataTable2 = New DataTable
                        ADODB_RowSet = New ADODB.Recordset
                        ADODB_Command = New ADODB.Command
                        ADOAP = New ADODB.RecordsetAdapter

                        If GetRecords > 0 Then
                            SQLTEXT = SQLTEXT & " FETCH FIRST " & GetRecords & " ROWS ONLY"
                        End If

                        Dim RowCounter As Integer = 0

                        ' Reads through ADOR, the recordset created at the top of the outer Try,
                        ' so the Catch below can close it.
                        ADOR.Open(SQLTEXT, ThisConnection.ADODB_CN, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)

                        ' Raw rows land in TempDataTable2 with the types ADO reports, and the
                        ' loops below copy them into TempDataTable.
                        ADOAP.Fill(TempDataTable2, ADOR)
                        ADOR.Close()


                        ColCount = TempDataTable2.Columns.Count
                        Dim I2 As Integer = 0
                        Dim Y As Integer = 0
                        For I2 = 0 To ColCount - 1
                            ' Columns get only a name, so each one is a String column that allows
                            ' nulls, and every copied value is stored as text.
                            Dim Xcol = New DataColumn(TempDataTable2.Columns(I2).ColumnName)
                            Xcol.AllowDBNull = True

                            TempDataTable.Columns.Add(Xcol)
                        Next
                        Dim TestCount As Boolean = False
                        For Each SourceRow In TempDataTable2.Rows

                            CompositeRow = TempDataTable.NewRow
                            RowCounter += 1

                            For I2 = 0 To ColCount - 1

                                ' DBNull becomes an empty string, so callers see "" rather than
                                ' null in this source's results.
                                If SourceRow(I2) IsNot System.DBNull.Value Then
                                    eType = SourceRow(I2).GetType
                                    ' Types with an element type, such as arrays, are passed
                                    ' through CStr.
                                    If eType.HasElementType Then
                                        CompositeRow(I2) = CStr(SourceRow(I2))
                                    Else
                                        ' Decimals go through their text form with any "D"
                                        ' removed, then through CDbl. For example, 12.50 becomes
                                        ' "12.50", then 12.5, and is stored as the text of 12.5.
                                        If eType.FullName = "System.Decimal" Then
                                            DecimalText = SourceRow(I2)
                                            DecimalText = DecimalText.Replace("D", "")
                                            CompositeRow(I2) = CDbl(DecimalText)
                                        Else
                                            CompositeRow(I2) = SourceRow(I2)
                                        End If
                                    End If

                                Else
                                    CompositeRow(I2) = ""
                                End If
                            Next
                            TempDataTable.Rows.Add(CompositeRow)
                        Next

                        TempDataTable2 = Nothing
                        ADOAP = Nothing

                        TDS.Tables.Add(TempDataTable)

                        Return (TDS)
                    Catch ex As Exception
                        ' The recordset is closed only if the failure came after it was opened.
                        If ADOR.State <> ADODB.ObjectStateEnum.adStateClosed Then
                            ADOR.Close()
                            ADOR = Nothing
                        End If
                        MsgBox("There is an error in the SQL Statement, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
                    End Try
            End Select
        Catch ex As Exception
            ' Errors outside the per-source Try blocks, such as those raised while creating the
            ' ADO objects, land here.
            MsgBox("There is an error running the query, " & ex.Message, MsgBoxStyle.OkOnly, "Error in SQL")
        End Try
        ' No return value was assigned, so reaching here returns Nothing. This covers every error
        ' path and any source type not handled above.
        Exit Function

    End Function

#Region "Find Forms and Modules"
    ''' <summary>
    ''' Shows the segment list form modelessly, so the caller continues at once.
    ''' </summary>
    Sub ShowSegmentList()
        Dim ModuleList As New frm_SegmentLists
        ModuleList.Show()
    End Sub

    ''' <summary>
    ''' Opens the web page form as a modal dialog, and the call returns only when the form closes.
    ''' </summary>
    Sub Purchase()
        Dim webpage As New frmWebPage
        webpage.ShowDialog()
    End Sub
#End Region
End Class
End Namespace
