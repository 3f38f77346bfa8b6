' Looks up a field's decimal precision and description in a data-dictionary table, lists a table's
' primary keys through the OLE DB schema API, and lists the databases on a SQL Server. There is
' one precision variant for each connection kind: SqlClient, ADO, and two for ODBC. Each variant
' queries FRCDEC (and usually FROWDI) for the row whose FRDTAI equals the field name without its
' first two characters. Each one turns the first row into an integer, where -1 means not found or
' unusable. All of them read shared state from ThisConnection, gCurrentLibrary and ExqlINI. The
' caller passes in the connection. A variant opens it only if it is closed, and the precision
' variants leave it open afterwards.
Imports System.Windows.Forms
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports QueryDesigner.cDataConnections
Imports ED_Connections
Imports Branding.BrandingFunctions
Imports QueryDesigner.cMDC
Imports System.Management

Partial Module GlobalVariables


    ''' <summary>
    ''' Returns FRCDEC from the first matching row as an Integer. A missing row, a blank value or a
    ''' non-numeric value gives -1, and a failed row read gives 0. descrip gets the trimmed FROWDI,
    ''' or "" for F9201 dictionaries, and it is left as passed in when no row matches.
    ''' </summary>
    Public Function GetPrecision_SQL(ByVal tn As String, ByVal fn As String, ByRef cntmp As SqlConnection, ByRef descrip As String) As Integer
        'Taken from designer 2, used to be called GetPrecision
        Dim hasDisplaySuffix As Boolean
        ' Strips a display suffix that begins with two spaces and a parenthesis, so "ORDERS
        ' (Order header)" becomes "ORDERS". IndexOf > 0 means a name that starts with the suffix
        ' is left unchanged.
        hasDisplaySuffix = (tn.IndexOf("  (") > 0)
        If hasDisplaySuffix = True Then
            tn = tn.Substring(0, tn.IndexOf("  ("))
        End If

        Dim SQL As String
        Dim fieldprecision As Integer = -1
        Dim cmd As SqlCommand
        Dim dt As DataTable
        Dim da As SqlDataAdapter
        Dim tmpprecision As String
        Dim val As Integer

        Try
            dt = New DataTable
            ' The caller owns cntmp. It is opened here with ThisConnection's string only when it
            ' is closed, and it is not closed again, so it can be reused across calls.
            If cntmp.State = ConnectionState.Closed Then
                cntmp.ConnectionString = ThisConnection.ConnectionString
                cntmp.Open()
            End If

            ' Lets pending window messages run, so the UI keeps repainting during the lookup.
            ' Event handlers may run in the middle of this method.
            Application.DoEvents()


            Application.DoEvents()
            ' Dictionaries whose table name contains F9201 are queried for FRCDEC alone. This
            ' variant matches the text at any position, including the start. The OLE DB and ODBC
            ' variants use > 0, so a name that starts with F9201 takes the two-column branch
            ' there.
            If ThisConnection.DataDictionaryLibTable.ToUpper.IndexOf("F9201") >= 0 Then
                SQL = "Select FRCDEC from " & ThisConnection.DataDictionaryLibTable & " WHERE FRDTAI = @FRDTAI"
            Else
                SQL = "Select FRCDEC,FROWDI from " & ThisConnection.DataDictionaryLibTable & " WHERE FRDTAI = @FRDTAI"
            End If

            cmd = New SqlCommand()
            cmd.Connection = cntmp
            cmd.CommandText = SQL
            ' The first two characters of fn are dropped before matching, so "SDDOCO" is looked up
            ' as "DOCO". If fn is shorter than two characters, Substring throws, the outer handler
            ' shows a message, and -1 is returned.
            cmd.Parameters.AddWithValue("@FRDTAI", fn.Substring(2))

            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            Application.DoEvents()
            If dt.Rows.Count > 0 Then
                Application.DoEvents()
                Try
                    ' Assigning the cell Object to a String relies on implicit conversion. If that
                    ' conversion or the description read fails, control goes to the catch below.
                    tmpprecision = dt.Rows(0)(0) ' the column number comes from the query above 
                    If ThisConnection.DataDictionaryLibTable.ToUpper.IndexOf("F9201") >= 0 Then
                        descrip = ""
                    Else
                        descrip = dt.Rows(0)(1)
                        descrip = descrip.Trim
                    End If

                Catch ex As Exception
                    ' " " is a sentinel that turns into precision 0. A failure while reading the
                    ' description also lands here and discards a precision that was already read,
                    ' so the result is 0.
                    tmpprecision = " "
                    descrip = ""
                End Try

                If tmpprecision = " " Then ' we're dealing with a default description
                    fieldprecision = 0
                Else

                    ' Spaces are removed before parsing, so " 2 " becomes "2" and gives 2. A
                    ' stored value of two or more spaces becomes "" and leaves the result at -1.
                    tmpprecision = tmpprecision.Replace(" ", "")
                    If tmpprecision.Length > 0 Then
                        Try
                            ' The implicit String-to-Integer conversion throws on text such as
                            ' "N/A", which gives -1.
                            val = tmpprecision
                            fieldprecision = val
                        Catch ex As Exception
                            fieldprecision = -1
                        End Try
                    End If
                End If

            End If

            dt = Nothing
            da = Nothing
            Application.DoEvents()
            Return fieldprecision
        Catch ex As Exception
            ' Any failure before a value is parsed falls through to the final Return with
            ' fieldprecision still at -1, once the user has been told.
            MsgBox("Error retrieving Precision from Data Dictionary: " & vbCrLf & ex.Message)
        End Try

        Return fieldprecision

    End Function

    ''' <summary>
    ''' Has the same contract as GetPrecision_SQL but runs over an ADO connection. If the
    ''' description cannot be read, it retries the precision alone instead of treating the whole row
    ''' as a default.
    ''' </summary>
    Public Function GetPrecision(ByVal tn As String, ByVal fn As String, ByRef cntmp As ADODB.Connection, ByRef descrip As String) As Integer
        ' taken from designer 2, used to be called GetPrecision_OLEDB
        Dim hasDisplaySuffix As Boolean
        hasDisplaySuffix = (tn.IndexOf("  (") > 0)
        If hasDisplaySuffix = True Then
            tn = tn.Substring(0, tn.IndexOf("  ("))
        End If

        Dim SQL As String
        Dim fieldprecision As Integer = -1
        Dim cmd As ADODB.Command
        Dim rst, rstx, rsty As ADODB.Recordset
        Dim tmpLib As String
        Dim dt As DataTable
        Dim da As OleDbDataAdapter
        Dim tmpprecision As String
        Dim val As Integer

        Try
            rst = New ADODB.Recordset
            rstx = New ADODB.Recordset
            rsty = New ADODB.Recordset
            cmd = New ADODB.Command
            dt = New DataTable
            da = New OleDbDataAdapter
            If cntmp.State = ADODB.ObjectStateEnum.adStateClosed Then
                ' Opens the caller's closed ADO connection with ThisConnection's string and empty
                ' user and password arguments. The connection stays open after the call.
                cntmp.Open(ThisConnection.ConnectionString, "", "", ADODB.ConnectOptionEnum.adConnectUnspecified)
            End If
            Application.DoEvents()
            ' Resolves "&LIB" to the configured library name, then removes a qualifying library
            ' from tn. With gCurrentLibrary "&LIB.X" it uses the default library. "OTHERLIB.F4211"
            ' becomes tmpLib "OTHERLIB" and tn "F4211".
            tmpLib = gCurrentLibrary.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            tn = tn.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            If tmpLib <> "" Then tn = tn.Replace(tmpLib & ".", "") ' get rid of default library specified
            If tn.IndexOf(".") > 0 Then
                tmpLib = tn.Substring(0, tn.IndexOf("."))
                tn = tn.ToUpper.Replace(tmpLib & ".", "") ' get rid of specified library
            End If
            Application.DoEvents()
            If ThisConnection.DataDictionaryLibTable.ToUpper.IndexOf("F9201") > 0 Then
                ' The value is embedded as a literal with single quotes doubled, so O'X is sent as
                ' 'O''X'.
                SQL = "Select FRCDEC from " & ThisConnection.DataDictionaryLibTable & " WHERE FRDTAI = '" & fn.Substring(2).Replace("'", "''") & "'"
            Else
                SQL = "Select FRCDEC,FROWDI from " & ThisConnection.DataDictionaryLibTable & " WHERE FRDTAI = '" & fn.Substring(2).Replace("'", "''") & "'"
            End If

            rst.Open(SQL, cntmp, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
            ' This OleDbDataAdapter.Fill overload copies the rows of the open ADO recordset into
            ' dt, so the rest of the method works on a DataTable as the other variants do.
            da.Fill(dt, rst)

            Application.DoEvents()
            If dt.Rows.Count > 0 Then
                Application.DoEvents()
                Try
                    tmpprecision = dt.Rows(0)(0) ' the column number comes from the query above 
                    If ThisConnection.DataDictionaryLibTable.ToUpper.IndexOf("F9201") > 0 Then
                        descrip = ""
                    Else
                        descrip = dt.Rows(0)(1)
                        descrip = descrip.Trim
                    End If
                Catch ex As Exception
                    ' The retry reads only column 0, so a precision survives even when FROWDI
                    ' cannot be converted. In that case descrip becomes "".
                    Try
                        tmpprecision = dt.Rows(0)(0) ' the column number comes from the query above 
                        descrip = ""
                    Catch ex2 As Exception
                        ' added this catch, because the returned field was a BLOB, so we could not get the description when using OLEDB Connection
                        If ex2.Message.IndexOf("from type'Byte()") > 0 Then
                            ' The hint shown depends on whether the error text contains the Byte()
                            ' conversion wording. Otherwise a generic ODBC suggestion is shown.
                            MsgBox("Unable to get precision with OLEDB Connection, try connection type ODBC" & vbCrLf & ex2.Message, MsgBoxStyle.Information, "ODBC Required")
                        Else
                            MsgBox("Error retrieving Precision from Data Dictionary, try ODBC type of connection: " & vbCrLf & ex2.Message)
                        End If

                        ' When even the precision cannot be read, the user has already been
                        ' warned, and the sentinel makes the result 0 rather than -1.
                        tmpprecision = " "
                    End Try
                End Try

                If tmpprecision = " " Then ' we're dealing with a default description
                    fieldprecision = 0
                Else
                    tmpprecision = tmpprecision.Replace(" ", "")
                    If tmpprecision.Length > 0 Then
                        Try
                            val = tmpprecision
                            fieldprecision = val
                        Catch ex As Exception
                            fieldprecision = -1
                        End Try
                    End If
                End If
            End If

            ' Closes the recordset on the normal path. The Finally block checks the state first,
            ' so it closes the recordset only if an exception left it open, never twice.
            rst.Close()
            Application.DoEvents()
            Return fieldprecision
        Catch ex As Exception
            ' This covers failures outside the row read, such as opening or filling, and uses the
            ' same Byte() text check to choose the message.
            If ex.Message.IndexOf("from type'Byte()") > 0 Then
                MsgBox("Unable to get precision with OLEDB Connection, change this connection type to ODBC", MsgBoxStyle.Information, "ODBC Required")
            Else
                MsgBox("Error retrieving Precision from Data Dictionary: " & vbCrLf & ex.Message)
            End If

        Finally
            ' rst can be Nothing here if the Try failed before the recordsets were created.
            If rst IsNot Nothing AndAlso rst.State = ADODB.ObjectStateEnum.adStateOpen Then rst.Close()
        End Try

        Return fieldprecision

    End Function

    ''' <summary>
    ''' Has the same contract as GetPrecision_SQL over an ODBC connection. ODBC binds "?"
    ''' placeholders by position, so the parameter name given below is not used for matching.
    ''' </summary>
    Public Function GetPrecision_ODBC(ByVal tn As String, ByVal fn As String, ByRef cntmp As OdbcConnection, ByRef descrip As String) As Integer
        'Taken from designer 2, used to be named GetPrecision_ODBC
        ' This may never be the correct routine on an ODBC connection to an iSeries.  June 2004
        Dim hasDisplaySuffix As Boolean
        hasDisplaySuffix = (tn.IndexOf("  (") > 0)
        If hasDisplaySuffix = True Then
            tn = tn.Substring(0, tn.IndexOf("  ("))
        End If

        Dim SQL As String
        Dim fieldprecision As Integer = -1
        Dim cmd As OdbcCommand
        Dim dt As DataTable
        Dim da As OdbcDataAdapter
        Dim tmpprecision As String
        Dim tmpLib As String
        Dim val As Integer

        Try
            dt = New DataTable
            If cntmp.State = ConnectionState.Closed Then
                cntmp.ConnectionString = ThisConnection.ConnectionString
                cntmp.Open()
            End If

            Application.DoEvents()
            tmpLib = gCurrentLibrary.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            tn = tn.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            If tmpLib <> "" Then tn = tn.Replace(tmpLib & ".", "") ' get rid of default library specified
            If tn.IndexOf(".") > 0 Then
                tmpLib = tn.Substring(0, tn.IndexOf("."))
                tn = tn.ToUpper.Replace(tmpLib & ".", "") ' get rid of specified library
            End If
            Application.DoEvents()
            ' A table name that starts with F9201 gives IndexOf 0 and selects the two-column
            ' query.
            If ThisConnection.DataDictionaryLibTable.ToUpper.IndexOf("F9201") > 0 Then
                SQL = "Select FRCDEC from " & ThisConnection.DataDictionaryLibTable & " WHERE FRDTAI = ?"
            Else
                SQL = "Select FRCDEC,FROWDI from " & ThisConnection.DataDictionaryLibTable & " WHERE FRDTAI = ?"
            End If

            cmd = New OdbcCommand()
            cmd.Connection = cntmp
            cmd.CommandText = SQL
            cmd.Parameters.AddWithValue("@FRDTAI", fn.Substring(2))

            da = New OdbcDataAdapter(cmd)
            da.Fill(dt)
            Application.DoEvents()
            If dt.Rows.Count > 0 Then
                Application.DoEvents()
                Try
                    tmpprecision = dt.Rows(0)(0) ' the column number comes from the query above 
                    If ThisConnection.DataDictionaryLibTable.ToUpper.IndexOf("F9201") > 0 Then
                        descrip = ""
                    Else
                        descrip = dt.Rows(0)(1)
                        descrip = descrip.Trim
                    End If

                Catch ex As Exception
                    tmpprecision = " "
                    descrip = ""
                End Try

                If tmpprecision = " " Then ' we're dealing with a default description
                    fieldprecision = 0
                Else
                    tmpprecision = tmpprecision.Replace(" ", "")
                    If tmpprecision.Length > 0 Then
                        Try
                            val = tmpprecision
                            fieldprecision = val
                        Catch ex As Exception
                            fieldprecision = -1
                        End Try
                    End If
                End If
            End If

            dt = Nothing
            da = Nothing
            Application.DoEvents()
            Return fieldprecision
        Catch ex As Exception
            MsgBox("Error retrieving Precision from Data Dictionary: " & vbCrLf & ex.Message)
        End Try

        Return fieldprecision

    End Function

    ''' <summary>
    ''' Always selects both columns, whatever the dictionary table is. descrip is assigned
    ''' untrimmed, and it is not cleared when the row read fails.
    ''' </summary>
    Public Function GetPrecision_NET(ByVal tn As String, ByVal fn As String, ByRef cntmp As OdbcConnection, ByRef descrip As String) As Integer
        'Taken from designer 2, used to be called GetPrecision_ODBCnet
        ' This may never be the correct routine on an ODBC connection to an iSeries.  June 2004
        Dim hasDisplaySuffix As Boolean
        hasDisplaySuffix = (tn.IndexOf("  (") > 0)
        If hasDisplaySuffix = True Then
            tn = tn.Substring(0, tn.IndexOf("  ("))
        End If

        Dim SQL As String
        Dim fieldprecision As Integer = -1
        Dim cmd As OdbcCommand
        Dim dt As DataTable
        Dim da As OdbcDataAdapter
        Dim tmpprecision As String
        Dim tmpLib As String
        Dim val As Integer

        Try
            dt = New DataTable
            If cntmp.State = ConnectionState.Closed Then
                cntmp.ConnectionString = ThisConnection.ConnectionString
                cntmp.Open()
            End If

            Application.DoEvents()
            tmpLib = gCurrentLibrary.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            tn = tn.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            If tmpLib <> "" Then tn = tn.Replace(tmpLib & ".", "") ' get rid of default library specified
            If tn.IndexOf(".") > 0 Then
                tmpLib = tn.Substring(0, tn.IndexOf("."))
                tn = tn.ToUpper.Replace(tmpLib & ".", "") ' get rid of specified library
            End If
            Application.DoEvents()
            SQL = "Select FRCDEC,FROWDI from " & ThisConnection.DataDictionaryLibTable & " WHERE FRDTAI = ?"

            cmd = New OdbcCommand()
            cmd.Connection = cntmp
            cmd.CommandText = SQL
            cmd.Parameters.AddWithValue("@FRDTAI", fn.Substring(2))

            da = New OdbcDataAdapter(cmd)
            da.Fill(dt)
            Application.DoEvents()
            If dt.Rows.Count > 0 Then
                Application.DoEvents()
                Try
                    tmpprecision = dt.Rows(0)(0) ' the column number comes from the query above 
                    ' The description keeps any padding stored in FROWDI, unlike the other
                    ' variants, which trim it.
                    descrip = dt.Rows(0)(1)
                Catch ex As Exception
                    ' If column 0 cannot be read, descrip keeps the caller's value. If only column
                    ' 1 fails, descrip also keeps the caller's value and the precision already
                    ' read becomes 0.
                    tmpprecision = " "
                End Try

                If tmpprecision = " " Then ' we're dealing with a default description
                    fieldprecision = 0
                Else
                    tmpprecision = tmpprecision.Replace(" ", "")
                    If tmpprecision.Length > 0 Then
                        Try
                            val = tmpprecision
                            fieldprecision = val
                        Catch ex As Exception
                            fieldprecision = -1
                        End Try
                    End If
                End If
            End If

            dt = Nothing
            da = Nothing
            Application.DoEvents()
            Return fieldprecision
        Catch ex As Exception
            MsgBox("Error retrieving Precision from Data Dictionary: " & vbCrLf & ex.Message)
        End Try

        Return fieldprecision

    End Function

    ''' <summary>
    ''' Resets the query's available-field list to a single "All Fields" entry, then reads the
    ''' primary-key schema for tn while a status window shows progress. Only the MSAccess_OLEDB
    ''' database type queries anything.
    ''' </summary>
    Public Sub GetPrimaryKeys(ByVal tn As String)

        Dim hasDisplaySuffix As Boolean
        hasDisplaySuffix = (tn.IndexOf("  (") > 0)
        If hasDisplaySuffix = True Then
            tn = tn.Substring(0, tn.IndexOf("  ("))
        End If

        ' Clearing the list before adding "*" ensures that the wildcard entry is the only field
        ' that survives the reset.
        ThisQuery.QDAvailFields = Nothing
        ThisQuery.AddAvailFields("*", "All Fields", QDQuery.QDTable.FieldType.Unknown, False, -1, "")
        ' The status window is shown before any work starts and is closed in the outer Finally
        ' block, even when the schema call throws. The exception still reaches the caller, because
        ' there is no Catch.
        Dim tmpc As New SQLTranslatorStatus
        tmpc.Show()
        tmpc.txt_Status.Text = "Establishing Connection to Database...."
        tmpc.ProgressBar1.Value = 1
        Try
        Select Case ThisConnection.DatabaseType
            ' SQL Server connections take no action here, so only the field-list reset takes
            ' effect.
            Case cDatabaseType.SQLServer

            Case cDatabaseType.MSAccess_OLEDB
                Dim cnx As OleDbConnection
                Dim cny As OleDbConnection
                cnx = New OleDbConnection
                ' A separate connection is built from ThisConnection's string, so the caller's
                ' connections are never opened or closed by this lookup.
                cny = New OleDbConnection(ThisConnection.ConnectionString)
                Dim dt As DataTable

                cny.Open()
                Try
                Application.DoEvents()
                Dim tmpLib As String
                tmpLib = gCurrentLibrary.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
                tn = tn.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
                If tmpLib <> "" Then tn = tn.Replace(tmpLib & ".", "") ' get rid of default library specified
                If tn.IndexOf(".") > 0 Then
                    tmpLib = tn.Substring(0, tn.IndexOf("."))
                    tn = tn.ToUpper.Replace(tmpLib & ".", "") ' get rid of specified library
                End If
                tmpc.txt_Status.Text = "Retrieving Schema from Database for: " & tn
                tmpc.ProgressBar1.Value = 2
                Application.DoEvents()
                ' The restrictions are catalog, schema and table. Nothing leaves the catalog
                ' unrestricted. tmpLib is the library taken from tn if tn was qualified, and
                ' otherwise the resolved default library.
                dt = cny.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, New Object() _
                        {Nothing, tmpLib, tn})
                Application.DoEvents()
                Finally
                    ' Closes the schema connection even when name parsing or GetOleDbSchemaTable
                    ' throws.
                    cny.Close()
                End Try

        End Select

        Finally
        tmpc.ProgressBar1.Value = 0
        tmpc.Hide()
        tmpc.Close()
        End Try

    End Sub

    ' This function obtains full list of SQL Server Catalogs
    Public Function GetSQLSeverCatalogs() As DataTable
        ' Returns an empty table for any database type other than SQL Server, so callers can bind
        ' the result without checking the type.
        Dim tbl As New DataTable()
        If ThisConnection.DatabaseType = cDatabaseType.SQLServer Then
            'GO on and populate catalogue list with SQL Server catalog names
            Dim sqlCon As New SqlConnection()
            ' The string gives only server, user and password and has no database name. For
            ' example, Datasource "SRV1" gives "Data Source=SRV1;User ID=u;Password=p;", which
            ' connects to the login's default database.
            sqlCon.ConnectionString = "Data Source=" & ThisConnection.Datasource & ";" & "User ID=" & ThisConnection.UserName & ";Password=" & ThisConnection.Password & ";"
            Dim sqlCmd As New SqlCommand()

            sqlCmd.CommandType = CommandType.StoredProcedure
            sqlCmd.CommandText = "sp_databases"
            ' A four-second limit keeps an unresponsive server from holding up the caller for the
            ' default timeout.
            sqlCmd.CommandTimeout = 4
            sqlCmd.Connection = sqlCon

            sqlCon.Open()
            Try

            Dim da2 As New SqlDataAdapter(sqlCmd)
            ' sp_databases returns one row per database that the login can see. Fill adds those
            ' rows to tbl, which the method returns after the connection is closed.
            da2.Fill(tbl)
            Finally
                sqlCon.Close()
            End Try
            'This is the list of all available catalogs in SQL Server
        End If
        Return tbl
    End Function

End Module
