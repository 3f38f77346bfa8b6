' Loads the list of tables a query can draw on for the current connection into ThisQuery, choosing
' the method by ThisConnection.DatabaseType. The Oracle, SQL Server, OLEDB, iSeries and AS400
' branches first look for a cache text file, named from the connection ID and library, under the
' public documents Application Data folder, and read it when it is present. Otherwise they query
' the server catalog and write each name to a new cache file through the shared TableSW writer.
' The Access and DSN branches read the ADO table schema on every call and keep no cache. A status
' form and an optional text box report progress.
#Region "Imports"

Imports CoreLab.Oracle
Imports ADODB

#End Region

Partial Module GlobalVariables
    ''' <summary>
    ''' Returns True only when a branch's Catch has set bFailed. Every successful path leaves
    ''' through Exit Function or the common end without assigning a result, which yields False. When
    ''' txtstatus is Nothing, all log lines are skipped; otherwise each step appends to its Text, so
    ''' the caller sees a growing log.
    ''' </summary>
    Public Function GetAvailServerTables(Optional ByRef txtstatus As TextBox = Nothing) As Boolean
        ' Counts only rows fetched from a server in this call; cache reads never increment it. Its
        ' only use is the "Found N tables" log line, so in the OLEDB and AS400 branches it counts
        ' accepted table types, not every schema row.
        Dim iCount = 0
        ' Cleared before any branch runs, so branches that add nothing, such as SAP or the web
        ' service case, leave the list Nothing.
        ThisQuery.QDAvailTables = Nothing
        ' A new status form is created on every call and kept in the module-level StatusFrm. It is
        ' closed at the early exits and at the common end.
        StatusFrm = New SQLTranslatorStatus
        StatusFrm.Show()
        StatusFrm.txt_Status.Text = "Establishing Connection to Database...."
        StatusFrm.ProgressBar1.Value = 1 'When they flus it kills the Progress Bar\
        ' Refresh plus DoEvents let the form paint before the connection attempt blocks the UI
        ' thread.
        StatusFrm.Refresh()
        Application.DoEvents()
        ' Set only inside Catch blocks and read once at the end to choose the return value.
        Dim bFailed As Boolean = False
        Select Case ThisConnection.DatabaseType
            ' Only resets the counter: no table is added and no file is touched, so the function
            ' reaches the common end and returns False with QDAvailTables still Nothing.
            Case cDataConnections.cDatabaseType.SAP
                Try
                    iCount = 0
                Catch ex As Exception
                    My.Application.Log.WriteException(ex, TraceEventType.Error, vbNewLine & ex.StackTrace)
                    MsgBox("SAP Connection FAILED. " & ex.Message, MsgBoxStyle.Exclamation, "Failed")
                End Try


            Case cDataConnections.cDatabaseType.Oracle
                Dim mLibraryName As String
                Try
                    ' With a direct Oracle connection the shared gCurrentLibrary is cleared, which
                    ' other code also sees. The library below therefore always falls back to the
                    ' catalog, and the cache file becomes "<ID>_<Catalog>.txt".
                    If ThisConnection.OracleDirect = True Then gCurrentLibrary = ""
                    mLibraryName = gCurrentLibrary
                    ' The whole name must equal "&LIB" in any case; it is then replaced by the
                    ' connection catalog, so "&lib" with catalog "SALES" gives "SALES". A value
                    ' that contains "&LIB" among other text is left unchanged.
                    If mLibraryName.ToUpper = "&LIB" Then
                        mLibraryName = gCurrentLibrary.ToUpper.Replace("&LIB", ThisConnection.Catalog)
                    End If
                    ' An empty library falls back to the catalog, so the cache key is empty only
                    ' if the catalog is.
                    If mLibraryName = "" Then mLibraryName = ThisConnection.Catalog
                    ' The cache path is
                    ' PublicDocumentsPath\<Company_Name>\<ProductName>\Application
                    ' Data\<ID>_<library>.txt, built the same way at every read and write below;
                    ' connection 12 with library SALES uses "12_SALES.txt". Any change to the
                    ' naming has to be made at every site, or cached lists stop being found.
                    If IO.File.Exists(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt") Then
                        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")
                        sr = New System.IO.StreamReader(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")
                        Dim strings As String()
                        Try
                            Dim AllofFile As String = sr.ReadToEnd()
                            ' The cache was written with WriteLine, so splitting only on CR leaves
                            ' the text after the final CR as the last piece: "A.T1" CR LF "A.T2"
                            ' CR LF splits into three pieces, the last holding only the line feed.
                            strings = AllofFile.Split(New Char() {Microsoft.VisualBasic.vbCr})
                            ' Trim removes that leftover line feed, so a trailing empty piece is
                            ' dropped by shrinking the array by one. An empty file gives {""},
                            ' which shrinks to a zero-length array.
                            If strings(strings.GetUpperBound(0)).Replace(Microsoft.VisualBasic.vbCr, "").Trim = "" Then
                                ReDim Preserve strings(strings.GetUpperBound(0) - 1)
                            End If
                            Application.DoEvents()
                            ' Hands all cached names to ThisQuery in one call, rather than one
                            ' AddAvailTable call per name as the server paths do.
                            ThisQuery.AddAvailTable_Mass(strings)

                            sr.Close()
                            If Not txtstatus Is Nothing Then
                                txtstatus.Text = txtstatus.Text & vbNewLine & "Tables already Cached in file:" & vbNewLine
                                txtstatus.Text = txtstatus.Text & PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt" & vbNewLine
                            End If
                        Catch ex As Exception
                            ' Any error while reading or adding cached names is ignored, with or
                            ' without the debug flag, and control still reaches Exit Select, so
                            ' the server is not queried.
                            If ExqlINI.Debug = True Then


                            End If
                        End Try
                        ' Closes the reader again for the case where the Try failed before its own
                        ' Close; closing an already closed StreamReader has no effect.
                        sr.Close()
                        ' Leaves the Select so the cached list is used; the common end then closes
                        ' the status form and returns False.
                        Exit Select
                    End If
                Catch ex2 As Exception

                End Try

                ' Errors in the cache lookup above fall into the empty Catch, so control reaches
                ' the server query with whatever library name was resolved. OracleDirect selects
                ' the imported Oracle provider and the module-level connection; otherwise
                ' System.Data.OracleClient is used.
                If ThisConnection.OracleDirect = True Then


                    Try

                        ' The connection is kept in a module-level field, so other code using that
                        ' field sees the connection opened here until it is closed after the views
                        ' are read.
                        gCN_Corelab_Oracle = New OracleConnection(ThisConnection.ConnectionString())
                        gCN_Corelab_Oracle.Open()

                        Dim GetAllObjectsCommand As OracleCommand = New OracleCommand
                        ' Creating the writer here creates or truncates the cache file before any
                        ' row is read. Tables and then views are appended to the same file, one
                        ' OWNER.NAME per line.
                        TableSW = New IO.StreamWriter(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")
                        ' The first column of ALL_TABLES is the owner, so each entry becomes owner
                        ' and table name joined by a dot, such as "HR.EMPLOYEES". Only tables
                        ' visible to the connecting user are returned.
                        GetAllObjectsCommand.CommandText = ("select * from ALL_TABLES ")
                        GetAllObjectsCommand.Connection = gCN_Corelab_Oracle
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Attempting to retrieve Tables " & vbNewLine
                            txtstatus.Text = txtstatus.Text & vbNewLine & "SQL:   " & GetAllObjectsCommand.CommandText & vbNewLine
                        End If
                        Application.DoEvents()
                        ' DoEvents before each status change keeps the form responsive, because
                        ' ExecuteReader and the row loops run on the UI thread.
                        StatusFrm.txt_Status.Text = "Attempting to retrieve Tables...."
                        StatusFrm.Refresh()
                        Dim ObjectReader As OracleDataReader = GetAllObjectsCommand.ExecuteReader
                        StatusFrm.txt_Status.Text = "Saving Tables...."
                        StatusFrm.Refresh()
                        Application.DoEvents()
                        Do While ObjectReader.Read
                            ' Each row is added to the query and written to the cache as the same
                            ' text, so a later cache read gives the same names.
                            ThisQuery.AddAvailTable(ObjectReader(0) & "." & ObjectReader("TABLE_NAME"), "")
                            TableSW.WriteLine(ObjectReader(0) & "." & ObjectReader("TABLE_NAME"))
                            iCount += 1
                            ' The bar serves as an activity indicator: it rises by one per row and
                            ' wraps to 0 at 99. Starting from 1, it reaches 99 after 98 rows and
                            ' is reset to 0, so after 150 rows it shows 52.
                            StatusFrm.ProgressBar1.Value += 1
                            If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0
                            Application.DoEvents()
                        Loop

                        StatusFrm.txt_Status.Text = "Attempting to retrieve Views...."
                        StatusFrm.Refresh()
                        Application.DoEvents()
                        ' Get Views also


                        GetAllObjectsCommand.CommandText = ("select * from ALL_VIEWS ")
                        GetAllObjectsCommand.Connection = gCN_Corelab_Oracle
                        ' The connection is still open from the table query, so this Open runs
                        ' only if something closed it in between.
                        If gCN_Corelab_Oracle.State = ConnectionState.Closed Then gCN_Corelab_Oracle.Open()
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Attempting to retrieve Tables " & vbNewLine
                            txtstatus.Text = txtstatus.Text & vbNewLine & "SQL:   " & GetAllObjectsCommand.CommandText & vbNewLine
                        End If
                        Application.DoEvents()
                        ' The command is reused for the view query. Views go into the same list
                        ' and cache file as tables, using VIEW_NAME, with the owner again taken
                        ' from the first column.
                        ObjectReader = GetAllObjectsCommand.ExecuteReader
                        StatusFrm.txt_Status.Text = "Saving Views...."
                        StatusFrm.Refresh()
                        Application.DoEvents()
                        Do While ObjectReader.Read
                            ThisQuery.AddAvailTable(ObjectReader(0) & "." & ObjectReader("VIEW_NAME"), "")
                            TableSW.WriteLine(ObjectReader(0) & "." & ObjectReader("VIEW_NAME"))
                            iCount += 1
                            StatusFrm.ProgressBar1.Value += 1
                            If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0
                            Application.DoEvents()
                        Loop
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Done retrieving Tables " & vbNewLine
                            ' The count reported here covers views as well as tables.
                            txtstatus.Text = txtstatus.Text & vbNewLine & " Found " & iCount & " tables from database"
                        End If
                        Application.DoEvents()
                        ' The writer is closed first so the cache file is complete on disk;
                        ' exiting here returns False.
                        TableSW.Close()
                        ObjectReader.Close()
                        gCN_Corelab_Oracle.Close()
                        StatusFrm.Close()
                        Exit Function
                    Catch oe As OracleException
                        ' Only OracleException is caught in the direct branch. The message is
                        ' shown but bFailed stays False, so the function still returns False;
                        ' other exception types leave the function uncaught.
                        MsgBox("Error " & oe.Message)
                        Exit Try
                    End Try
                Else
                    Dim readervar As System.Data.OracleClient.OracleDataReader

                    Try

                        Dim NativeOracleConnection As New System.Data.OracleClient.OracleConnection
                        ' Requests the connection's "ORACLENET" variant of the connection string
                        ' for the System.Data.OracleClient provider, instead of the default string
                        ' used by the direct branch.
                        NativeOracleConnection.ConnectionString = ThisConnection.ConnectionString("ORACLENET")
                        Dim GetAllObjectsCommand As New System.Data.OracleClient.OracleCommand
                        TableSW = New IO.StreamWriter(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")
                        GetAllObjectsCommand.CommandText = ("select * from ALL_TABLES ")
                        GetAllObjectsCommand.Connection = NativeOracleConnection
                        ' Failures from here on go to the Catch below, which marks the call as
                        ' failed.
                        NativeOracleConnection.Open()
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Attempting to retrieve Tables " & vbNewLine
                            txtstatus.Text = txtstatus.Text & vbNewLine & "SQL:   " & GetAllObjectsCommand.CommandText & vbNewLine
                        End If
                        Application.DoEvents()
                        StatusFrm.txt_Status.Text = "Attempting to retrieve Tables...."
                        StatusFrm.Refresh()
                        Application.DoEvents()
                        readervar = GetAllObjectsCommand.ExecuteReader
                        StatusFrm.txt_Status.Text = "Saving Tables...."
                        StatusFrm.Refresh()
                        Application.DoEvents()
                        Do While readervar.Read
                            ' Same layout as the direct branch: "OWNER.TABLE_NAME" per row, added
                            ' to the query and appended to the cache.
                            ThisQuery.AddAvailTable(readervar(0) & "." & readervar("TABLE_NAME"), "")
                            TableSW.WriteLine(readervar(0) & "." & readervar("TABLE_NAME"))
                            iCount += 1
                            StatusFrm.ProgressBar1.Value += 1
                            If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0
                            Application.DoEvents()
                        Loop
                        ' Now add views
                        StatusFrm.txt_Status.Text = "Attempting to retrieve Views...."
                        StatusFrm.Refresh()
                        Application.DoEvents()
                        GetAllObjectsCommand.CommandText = ("select * from ALL_VIEWS ")
                        GetAllObjectsCommand.Connection = NativeOracleConnection
                        If NativeOracleConnection.State = ConnectionState.Closed Then NativeOracleConnection.Open()
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Attempting to retrieve Tables " & vbNewLine
                            txtstatus.Text = txtstatus.Text & vbNewLine & "SQL:   " & GetAllObjectsCommand.CommandText & vbNewLine
                        End If
                        Application.DoEvents()
                        ' readervar is reassigned to the view reader; views are appended to the
                        ' same list and cache file.
                        readervar = GetAllObjectsCommand.ExecuteReader
                        StatusFrm.txt_Status.Text = "Saving Views...."
                        StatusFrm.Refresh()
                        Application.DoEvents()
                        Do While readervar.Read
                            ThisQuery.AddAvailTable(readervar(0) & "." & readervar("VIEW_NAME"), "")
                            TableSW.WriteLine(readervar(0) & "." & readervar("VIEW_NAME"))
                            iCount += 1
                            StatusFrm.ProgressBar1.Value += 1
                            If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0
                            Application.DoEvents()
                        Loop
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Done retrieving Tables " & vbNewLine
                            txtstatus.Text = txtstatus.Text & vbNewLine & " Found " & iCount & " tables from database"
                        End If
                        Application.DoEvents()




                        TableSW.Close()
                        readervar.Close()
                        NativeOracleConnection.Close()
                        StatusFrm.Close()
                        ' Exiting here returns False after closing the writer, reader, connection
                        ' and status form.
                        Exit Function
                    Catch ex As Exception
                        ' Any exception marks failure. The message goes only to the log box, with
                        ' no message box, and the common end closes the form and returns True.
                        bFailed = True
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Error getting Tables " & ex.Message & vbNewLine
                        End If
                        Exit Try
                    End Try

                End If

            Case cDataConnections.cDatabaseType.SQL
                ' Created outside the Try so the Catch can close it.
                Dim MyCN As New System.Data.SqlClient.SqlConnection
                Try
                    ' For a connection flagged as on a web service, nothing is queried or cached,
                    ' and the branch ends with no tables added.
                    If ThisConnection.OnWebService = True Then
                    Else
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Attempting to retrieve Tables from SQL Server" & vbNewLine

                        End If

                        Dim mLibraryName = gCurrentLibrary
                        If mLibraryName.ToUpper = "&LIB" Then
                            mLibraryName = gCurrentLibrary.ToUpper.Replace("&LIB", ThisConnection.Catalog)
                        End If
                        ' For cases where SQL has its own schema so Database.Schema.Table
                        If mLibraryName.ToUpper = "&PARM01" Then
                            Dim tmpParamIndex As Integer = 0
                            If ThisQuery.ParamCollection.Count > 0 Then
                                mLibraryName = ThisQuery.ParamCollection(tmpParamIndex).ParamDefaultVal
                            Else
                                mLibraryName = gCurrentLibrary.ToUpper.Replace("&LIB", ThisConnection.Catalog)
                            End If

                        End If
                        If mLibraryName = "" Then mLibraryName = ThisConnection.Catalog
                        ' The SQL cache holds one schema-qualified name per line with no
                        ' description, and names are added exactly as read.
                        If IO.File.Exists(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt") Then
                            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")
                            sr = New System.IO.StreamReader(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")

                            Dim Line As String
                            Try
                                ' ReadLine strips the line ends and returns Nothing at end of
                                ' file, which ends the loop; an empty file adds nothing.
                                Do
                                    Line = sr.ReadLine
                                    If Not Line Is Nothing Then
                                        ThisQuery.AddAvailTable(Line, "")
                                    End If
                                Loop Until (Line Is Nothing)
                                sr.Close()
                                If Not txtstatus Is Nothing Then
                                    txtstatus.Text = txtstatus.Text & vbNewLine & "Tables already Cached in file:" & vbNewLine
                                    txtstatus.Text = txtstatus.Text & PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt" & vbNewLine
                                End If
                            Catch ex As Exception

                            End Try
                            ' Read errors are ignored by the Catch above, so a partly read cache
                            ' still ends the branch without querying the server.
                            Exit Select
                        End If
                        MyCN.ConnectionString = ThisConnection.ConnectionString
                        Dim GetAllObjectsCommand As New System.Data.SqlClient.SqlCommand
                        ' The library names a database, quoted in brackets with any "]" doubled,
                        ' so "My]DB" becomes "[My]]DB].INFORMATION_SCHEMA.TABLES". That view lists
                        ' views as well as base tables.
                        GetAllObjectsCommand.CommandText = "SELECT * FROM [" & mLibraryName.Replace("]", "]]") & "].INFORMATION_SCHEMA.TABLES"
                        GetAllObjectsCommand.Connection = MyCN
                        MyCN.Open()
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Attempting to retrieve Tables " & vbNewLine
                            txtstatus.Text = txtstatus.Text & vbNewLine & "SQL:   " & GetAllObjectsCommand.CommandText & vbNewLine
                        End If
                        ' Opened after the connection succeeds and before the reader, so a failed
                        ' connection creates no cache file.
                        TableSW = New IO.StreamWriter(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")
                        Dim ObjectReader As System.Data.SqlClient.SqlDataReader = GetAllObjectsCommand.ExecuteReader

                        Do While ObjectReader.Read
                            ' Columns 1 and 2 of INFORMATION_SCHEMA.TABLES are TABLE_SCHEMA and
                            ' TABLE_NAME, so entries look like "dbo.Customers". This loop does not
                            ' advance the progress bar.
                            ThisQuery.AddAvailTable(ObjectReader(1) & "." & ObjectReader(2), "")
                            TableSW.WriteLine(ObjectReader(1) & "." & ObjectReader(2))
                            iCount += 1
                        Loop
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Done retrieving Tables " & vbNewLine
                            txtstatus.Text = txtstatus.Text & vbNewLine & " Found " & iCount & " tables from database"
                        End If
                        TableSW.Close()
                        ObjectReader.Close()
                        MyCN.Close()
                        StatusFrm.Close()
                        Exit Function
                    End If
                Catch ex As Exception
                    ' Closes the writer and connection that may have been opened before the
                    ' failure; the common end then returns True.
                    bFailed = True
                    If Not txtstatus Is Nothing Then
                        txtstatus.Text = txtstatus.Text & vbNewLine & "Error getting Tables " & ex.Message & vbNewLine
                    End If
                    If Not TableSW Is Nothing Then TableSW.Close()
                    MyCN.Close()
                End Try

            Case cDataConnections.cDatabaseType.OLEDB
                ' The library comes from the connection's LibaryName in upper case. When a prompt
                ' library is configured, the "&lib" token in gCurrentLibrary is replaced instead;
                ' Replace is case-sensitive, so "&lib" with prompt "prod" gives "PROD", while
                ' "&LIB" is not matched.
                Dim mLibraryName = ThisConnection.LibaryName.ToUpper
                If ExqlINI.iSeriesPromptDatabaseLibName <> "" Then mLibraryName = gCurrentLibrary.Replace("&lib", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
                ' OLEDB cache lines have the form "NAME|DESCRIPTION". Every line must contain a
                ' pipe, because strings(1) is read unconditionally and no Try surrounds this loop.
                If System.IO.File.Exists(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt") Then
                    Dim sr As System.IO.StreamReader = New System.IO.StreamReader(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")

                    Dim Line As String

                    Do
                        Line = sr.ReadLine
                        If Not Line Is Nothing Then
                            Dim strings As String() = Line.Split(New Char() {"|"})
                            ThisQuery.AddAvailTable(strings(0), strings(1))
                        Else
                            Exit Do
                        End If
                    Loop

                    sr.Close()
                Else
                    ' An alternative loader is tried first. If it returns True, the status form is
                    ' closed and the function returns False without running the ADO schema query
                    ' below.
                    If AltGetTablesOLEDB(txtstatus) Then
                        StatusFrm.ProgressBar1.Value = 0
                        StatusFrm.Close()
                        Exit Function
                    End If

                    ' Created outside the Try so the Catch can close whichever of them is open.
                    Dim ADConnection As ADODB.Connection = New ADODB.Connection
                    Dim ObjectReader As ADODB.Recordset = New ADODB.Recordset
                    Try

                        Dim tableColumns As ADODB.Recordset = New ADODB.Recordset
                        Dim GetAllObjectsCommand As ADODB.Command = New ADODB.Command()

                        ' A newly created ADO connection is closed, so this block runs on every
                        ' call that gets here.
                        If ADConnection.State = ADODB.ObjectStateEnum.adStateClosed Then

                            ADConnection.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                            ADConnection.Open(ThisConnection.ConnectionString(), ThisConnection.UserName, ThisConnection.Password)
                            If Not txtstatus Is Nothing Then
                                txtstatus.Text = txtstatus.Text & vbNewLine & "Attempting to retrieve Tables " & vbNewLine
                                Application.DoEvents()
                            End If
                            ' Status updates sit in their own Try so a failed form update cannot
                            ' abort the schema read.
                            Try
                                StatusFrm.txt_Status.Text = "Retrieving Schema from Database...Lib= " & mLibraryName
                                StatusFrm.ProgressBar1.Value = 2
                                Application.DoEvents()
                            Catch ex As Exception

                            End Try
                            Application.DoEvents()

                            ' The restriction array is catalog, schema, table name and table type.
                            ' Only the schema is fixed to the library, so every table type is
                            ' returned, and filtering by type happens in the loop.
                            ObjectReader = ADConnection.OpenSchema(ADODB.SchemaEnum.adSchemaTables, New Object() {Nothing, mLibraryName, Nothing, Nothing})
                            Application.DoEvents()
                            If Not txtstatus Is Nothing Then
                                txtstatus.Text = txtstatus.Text & "Searching for TABLE or VIEW" & vbNewLine
                            End If
                            ' The writer is created only after the schema rowset is open, so a
                            ' failed schema call creates no cache file.
                            TableSW = New IO.StreamWriter(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")
                            Do While Not ObjectReader.EOF
                                If Not txtstatus Is Nothing Then
                                    txtstatus.Text = txtstatus.Text & vbNewLine & "Found: " & ObjectReader.Fields("TABLE_TYPE").Value & "  -  " & ObjectReader.Fields("TABLE_NAME").Value
                                End If
                                ' Rows of other types, such as system tables, are logged but
                                ' neither added nor cached. The type is upper-cased first, so
                                ' "view" and "VIEW" both match.
                                If UCase(ObjectReader.Fields("TABLE_TYPE").Value) = "TABLE" Or UCase(ObjectReader.Fields("TABLE_TYPE").Value) = "VIEW" Or
                                    UCase(ObjectReader.Fields("TABLE_TYPE").Value) = "LOGICAL FILE" Or UCase(ObjectReader.Fields("TABLE_TYPE").Value) = "PHYSICAL FILE" Or
                                    UCase(ObjectReader.Fields("TABLE_TYPE").Value) = "ALIAS" Then
                                    ThisQuery.AddAvailTable(ObjectReader.Fields("TABLE_NAME").Value, Trim(ObjectReader.Fields("DESCRIPTION").Value))
                                    ' Written as "NAME|DESCRIPTION" with the description trimmed,
                                    ' the layout the cache reader above splits on the pipe.
                                    TableSW.WriteLine(ObjectReader.Fields("TABLE_NAME").Value & "|" & Trim(ObjectReader.Fields("DESCRIPTION").Value))
                                    iCount += 1
                                    StatusFrm.ProgressBar1.Value += 1
                                    If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0
                                End If
                                ObjectReader.MoveNext()
                                Application.DoEvents()
                            Loop
                            TableSW.Close()
                            ObjectReader.Close()
                            ADConnection.Close()
                            If Not txtstatus Is Nothing Then
                                txtstatus.Text = txtstatus.Text & vbNewLine & "Done retrieving Tables " & vbNewLine
                                txtstatus.Text = txtstatus.Text & vbNewLine & " Found " & iCount & " tables from database"
                            End If
                        End If
                        ' Reached after a successful read; exiting here returns False.
                        StatusFrm.ProgressBar1.Value = 0
                        StatusFrm.Close()
                        Exit Function
                    Catch ex As Exception
                        ' On failure, everything opened is closed and the user gets a message box
                        ' plus a log line. The form is only hidden here and is closed by the
                        ' common end, which returns True.
                        bFailed = True
                        If Not TableSW Is Nothing Then TableSW.Close()
                        If Not ObjectReader Is Nothing AndAlso ObjectReader.State <> ADODB.ObjectStateEnum.adStateClosed Then ObjectReader.Close()
                        If ADConnection.State <> ADODB.ObjectStateEnum.adStateClosed Then ADConnection.Close()
                        MsgBox("Error getting Tables from Server: " & vbNewLine & ex.Message)
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Error getting Tables from AS/400: " & ex.Message & vbNewLine
                        End If
                        StatusFrm.ProgressBar1.Value = 0
                        StatusFrm.Hide()

                        Exit Try

                    End Try
                End If

            ' Uses the same library and cache rules as the OLEDB branch. On a cache miss, only
            ' AltGetTablesNET is tried; if it returns False, the branch adds nothing and the
            ' function returns False.
            Case cDataConnections.cDatabaseType.iSeries
                Dim mLibraryName = ThisConnection.LibaryName.ToUpper
                If ExqlINI.iSeriesPromptDatabaseLibName <> "" Then mLibraryName = gCurrentLibrary.Replace("&lib", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
                If Not txtstatus Is Nothing Then
                    txtstatus.Text = txtstatus.Text & vbNewLine & "Checking for Tables Cached " & vbNewLine
                End If
                If System.IO.File.Exists(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt") Then
                    Dim sr As System.IO.StreamReader = New System.IO.StreamReader(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")

                    Dim Line As String

                    Do
                        Line = sr.ReadLine
                        If Not Line Is Nothing Then
                            ' As in the OLEDB branch, every cached line must contain a pipe, or
                            ' strings(1) fails.
                            Dim strings As String() = Line.Split(New Char() {"|"})
                            ThisQuery.AddAvailTable(strings(0), strings(1))
                        Else
                            Exit Do
                        End If
                    Loop

                    sr.Close()
                Else
                    If AltGetTablesNET(txtstatus) = True Then
                        StatusFrm.ProgressBar1.Value = 0
                        StatusFrm.Close()
                        Exit Function
                    End If
                End If
            ' Works like the OLEDB branch, but the ADO connection uses ConnectionStringForSchema
            ' and the log records each setup step.
            Case cDataConnections.cDatabaseType.AS400
                Dim mLibraryName = ThisConnection.LibaryName.ToUpper
                If ExqlINI.iSeriesPromptDatabaseLibName <> "" Then mLibraryName = gCurrentLibrary.Replace("&lib", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
                If Not txtstatus Is Nothing Then
                    txtstatus.Text = txtstatus.Text & vbNewLine & "Checking for Tables Cached " & vbNewLine
                End If
                If System.IO.File.Exists(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt") Then
                    Dim sr As System.IO.StreamReader = New System.IO.StreamReader(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")

                    Dim Line As String

                    Do
                        Line = sr.ReadLine
                        If Not Line Is Nothing Then
                            Dim strings As String() = Line.Split(New Char() {"|"})
                            ThisQuery.AddAvailTable(strings(0), strings(1))
                        Else
                            Exit Do
                        End If
                    Loop

                    sr.Close()
                Else
                    ' The alternative loader runs first; the ADO schema path below runs only when
                    ' it returns False.
                    If AltGetTables(txtstatus) = True Then
                        StatusFrm.ProgressBar1.Value = 0
                        StatusFrm.Close()
                        Exit Function
                    End If
                    If Not txtstatus Is Nothing Then
                        txtstatus.Text = txtstatus.Text & vbNewLine & "Querying Database for Tables .... " & vbNewLine
                    End If
                    Dim ADConnection As ADODB.Connection = New ADODB.Connection
                    If Not txtstatus Is Nothing Then
                        txtstatus.Text = txtstatus.Text & vbNewLine & "Connection Created... " & vbNewLine
                    End If
                    Dim ObjectReader As ADODB.Recordset = New ADODB.Recordset
                    Try

                        Dim tableColumns As ADODB.Recordset = New ADODB.Recordset
                        Dim GetAllObjectsCommand As ADODB.Command = New ADODB.Command()
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "All Objects created..." & vbNewLine
                        End If

                        If ADConnection.State = ADODB.ObjectStateEnum.adStateClosed Then

                            ADConnection.CursorLocation = CursorLocationEnum.adUseServer

                            If Not txtstatus Is Nothing Then
                                ' The schema connection string is echoed into the log box exactly
                                ' as returned.
                                txtstatus.Text = txtstatus.Text & vbNewLine & "CN String for Schema =" & ThisConnection.ConnectionStringForSchema & vbNewLine
                            End If

                            ' Opened with the schema connection string plus the connection's user
                            ' name and password.
                            ADConnection.Open(ThisConnection.ConnectionStringForSchema, ThisConnection.UserName, ThisConnection.Password)
                            If Not txtstatus Is Nothing Then
                                txtstatus.Text = txtstatus.Text & vbNewLine & "Connection opened with connnection for schema..." & vbNewLine
                            End If
                            If Not txtstatus Is Nothing Then
                                txtstatus.Text = txtstatus.Text & vbNewLine & "Attempting to retrieve Tables " & vbNewLine
                            End If
                            StatusFrm.txt_Status.Text = "Retrieving Schema from Database..."
                            StatusFrm.ProgressBar1.Value = 2
                            Application.DoEvents()

                            ' Same restriction as the OLEDB branch: only the schema is fixed to
                            ' the library.
                            ObjectReader = ADConnection.OpenSchema(ADODB.SchemaEnum.adSchemaTables, New Object() {Nothing, mLibraryName, Nothing, Nothing})
                            Application.DoEvents()
                            If Not txtstatus Is Nothing Then
                                txtstatus.Text = txtstatus.Text & "Searching for TABLE or VIEW" & vbNewLine
                            End If
                            TableSW = New IO.StreamWriter(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & mLibraryName & ".txt")
                            Do While Not ObjectReader.EOF
                                If Not txtstatus Is Nothing Then
                                    txtstatus.Text = txtstatus.Text & vbNewLine & "Found: " & ObjectReader.Fields("TABLE_TYPE").Value & "  -  " & ObjectReader.Fields("TABLE_NAME").Value
                                End If
                                ' Same accepted types as the OLEDB branch; other rows are logged
                                ' but skipped.
                                If UCase(ObjectReader.Fields("TABLE_TYPE").Value) = "TABLE" Or UCase(ObjectReader.Fields("TABLE_TYPE").Value) = "VIEW" Or
                                    UCase(ObjectReader.Fields("TABLE_TYPE").Value) = "LOGICAL FILE" Or UCase(ObjectReader.Fields("TABLE_TYPE").Value) = "PHYSICAL FILE" Or
                                    UCase(ObjectReader.Fields("TABLE_TYPE").Value) = "ALIAS" Then
                                    ThisQuery.AddAvailTable(ObjectReader.Fields("TABLE_NAME").Value, Trim(ObjectReader.Fields("DESCRIPTION").Value))
                                    TableSW.WriteLine(ObjectReader.Fields("TABLE_NAME").Value & "|" & Trim(ObjectReader.Fields("DESCRIPTION").Value))
                                    iCount += 1
                                    StatusFrm.ProgressBar1.Value += 1
                                    If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0
                                End If
                                ObjectReader.MoveNext()
                                Application.DoEvents()
                            Loop
                            TableSW.Close()
                            ObjectReader.Close()
                            ADConnection.Close()
                            If Not txtstatus Is Nothing Then
                                txtstatus.Text = txtstatus.Text & vbNewLine & "Done retrieving Tables " & vbNewLine
                                txtstatus.Text = txtstatus.Text & vbNewLine & " Found " & iCount & " tables from database"
                            End If
                        End If
                        StatusFrm.ProgressBar1.Value = 0
                        StatusFrm.Close()
                        Exit Function
                    Catch ex As Exception
                        ' Same cleanup as the OLEDB branch; the form is hidden here and closed by
                        ' the common end, which returns True.
                        bFailed = True
                        If Not TableSW Is Nothing Then TableSW.Close()
                        If Not ObjectReader Is Nothing AndAlso ObjectReader.State <> ADODB.ObjectStateEnum.adStateClosed Then ObjectReader.Close()
                        If ADConnection.State <> ADODB.ObjectStateEnum.adStateClosed Then ADConnection.Close()
                        MsgBox("Error getting Tables from Server : " & vbNewLine & ex.Message)
                        If Not txtstatus Is Nothing Then
                            txtstatus.Text = txtstatus.Text & vbNewLine & "Error getting Tables from AS/400: " & ex.Message & vbNewLine
                        End If
                        StatusFrm.ProgressBar1.Value = 0
                        StatusFrm.Hide()
                        Exit Try
                    End Try
                End If
            ' SystemDSN (an ODBC DSN) had no branch; this ADO schema branch is the one that
            ' handles the DSN-only Progress PUB syntax.
            Case cDataConnections.cDatabaseType.MSAccess, cDataConnections.cDatabaseType.SystemDSN
                ' Not cached: every call reads the schema from the data source again, and the
                ' progress bar is not advanced.
                Dim ADConnection As ADODB.Connection = New ADODB.Connection
                Dim ObjectReader As ADODB.Recordset = New ADODB.Recordset
                Try
                    ADConnection.ConnectionString = ThisConnection.ConnectionString()
                    ADConnection.Open()
                    If Not txtstatus Is Nothing Then
                        txtstatus.Text = txtstatus.Text & vbNewLine & "Attempting to retrieve Tables " & vbNewLine
                    End If
                    Dim mLibraryName2 = gCurrentLibrary
                    ' A non-empty gCurrentLibrary fills the schema slot, the second element of the
                    ' catalog, schema and name array. With no library, all tables are listed.
                    If mLibraryName2.Length > 0 Then
                        ObjectReader = ADConnection.OpenSchema(ADODB.SchemaEnum.adSchemaTables, New Object() {Nothing, mLibraryName2, Nothing})
                    Else
                        ObjectReader = ADConnection.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
                    End If

                    Do While Not ObjectReader.EOF
                        ' Only "SYSTEM TABLE" rows are skipped, so views and other types are
                        ' listed too.
                        If Not ObjectReader.Fields("TABLE_TYPE").Value = "SYSTEM TABLE" Then
                            iCount += 1
                            ' When the description is null, the table type, such as "TABLE" or
                            ' "VIEW", is passed as the description instead.
                            If ObjectReader.Fields("DESCRIPTION").Value Is DBNull.Value Then

                                ' With the ProgressSQL92PUB syntax each name is prefixed, so
                                ' "customer" is added as "PUB.customer".
                                If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    ThisQuery.AddAvailTable("PUB." & ObjectReader.Fields("TABLE_NAME").Value, ObjectReader.Fields("TABLE_TYPE").Value)
                                Else
                                    ThisQuery.AddAvailTable(ObjectReader.Fields("TABLE_NAME").Value, ObjectReader.Fields("TABLE_TYPE").Value)
                                End If
                            Else
                                If ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                                    ThisQuery.AddAvailTable("PUB." & ObjectReader.Fields("TABLE_NAME").Value, ObjectReader.Fields("DESCRIPTION").Value)
                                Else
                                    ThisQuery.AddAvailTable(ObjectReader.Fields("TABLE_NAME").Value, ObjectReader.Fields("DESCRIPTION").Value)
                                End If
                            End If
                        End If
                        ObjectReader.MoveNext()
                    Loop

                    ObjectReader.Close()
                    ADConnection.Close()
                    If Not txtstatus Is Nothing Then
                        txtstatus.Text = txtstatus.Text & vbNewLine & "Done retrieving Tables " & vbNewLine
                        txtstatus.Text = txtstatus.Text & vbNewLine & " Found " & iCount & " tables from database"
                    End If
                    StatusFrm.ProgressBar1.Value = 0
                    StatusFrm.Close()
                    Exit Function
                Catch ex As Exception
                    bFailed = True
                    ' A generic message box is shown and the error goes to the log box; the common
                    ' end returns True.
                    MessageBox.Show("Failed to connect to data source")
                    If Not txtstatus Is Nothing Then
                        txtstatus.Text = txtstatus.Text & vbNewLine & "Error getting Tables from AS/400: " & ex.Message & vbNewLine
                    End If
                    Exit Try

                End Try


            ' Works like the Access branch, but with no library restriction, no PUB prefix, and
            ' both "SYSTEM TABLE" and "ACCESS TABLE" rows excluded.
            Case cDataConnections.cDatabaseType.MSAccess2007
                Dim ADConnection As ADODB.Connection = New ADODB.Connection
                Dim ObjectReader As ADODB.Recordset = New ADODB.Recordset
                Try
                    ADConnection.ConnectionString = ThisConnection.ConnectionString()
                    ADConnection.Open()
                    If Not txtstatus Is Nothing Then
                        txtstatus.Text = txtstatus.Text & vbNewLine & "Attempting to retrieve Tables " & vbNewLine
                    End If
                    ObjectReader = ADConnection.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
                    Do While Not ObjectReader.EOF
                        ' And evaluates both tests, so a row is kept only if its type is neither
                        ' value.
                        If Not ObjectReader.Fields("TABLE_TYPE").Value = "SYSTEM TABLE" And Not ObjectReader.Fields("TABLE_TYPE").Value = "ACCESS TABLE" Then
                            iCount += 1
                            ' A null description is replaced by the table type, as in the Access
                            ' branch.
                            If ObjectReader.Fields("DESCRIPTION").Value Is DBNull.Value Then
                                ThisQuery.AddAvailTable(ObjectReader.Fields("TABLE_NAME").Value, ObjectReader.Fields("TABLE_TYPE").Value)
                            Else
                                ThisQuery.AddAvailTable(ObjectReader.Fields("TABLE_NAME").Value, ObjectReader.Fields("DESCRIPTION").Value)
                            End If
                        End If
                        ObjectReader.MoveNext()
                    Loop

                    ObjectReader.Close()
                    ADConnection.Close()
                    If Not txtstatus Is Nothing Then
                        txtstatus.Text = txtstatus.Text & vbNewLine & "Done retrieving Tables " & vbNewLine
                        txtstatus.Text = txtstatus.Text & vbNewLine & " Found " & iCount & " tables from database"
                    End If
                    StatusFrm.ProgressBar1.Value = 0
                    StatusFrm.Close()
                    Exit Function
                Catch ex As Exception
                    bFailed = True
                    MessageBox.Show("Failed to connect to data source")
                    If Not txtstatus Is Nothing Then
                        txtstatus.Text = txtstatus.Text & vbNewLine & "Error getting Tables from MS Access: " & ex.Message & vbNewLine
                    End If
                    Exit Try
                End Try


        End Select
        ' Common end for cache reads, caught failures and branches that add nothing. The form is
        ' closed here even when a Catch only hid it.
        StatusFrm.ProgressBar1.Value = 0
        StatusFrm.Close()
        ' True means a Catch ran; a cache read, an empty branch or a loader returning False all
        ' end as False.
        If bFailed = True Then
            Return True
        Else
            Return False
        End If

    End Function

End Module
