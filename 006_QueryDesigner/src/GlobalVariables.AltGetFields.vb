' Builds the list of available fields for a table by reading its column metadata from the IBM i
' catalog view qsys2.SYSCOLUMNS over ODBC and passing each column to ThisQuery.AddAvailFields as a
' text, number, binary or unknown field. AltGetFields and AltGetFieldsNET first split a possibly
' library-qualified table name into library and table, then optionally ask a data-dictionary
' helper for each column's precision and label, which replaces the catalog's column text. Both
' report progress on StatusFrm and call DoEvents so the form stays responsive while they run. The
' remaining functions return a single column description from SQL Server or Oracle catalogs, or an
' empty string when nothing is found or an error occurs.
Imports System.Data.OleDb
Imports QueryDesigner.cDictionary

Imports ADODB
Imports QueryDesigner.cExQL
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Reflection
Imports CoreLab.Oracle
Partial Module GlobalVariables
#Region " Global Variables "
    '==================================================================================
    '==================================================================================
#End Region


#Region " DEV ONLY! "
#End Region

    ''' <summary>
    ''' Loads the columns of table tn from qsys2.SYSCOLUMNS into ThisQuery as available fields,
    ''' optionally taking precision and labels from the data dictionary. Any exception outside the
    ''' inner query attempts ends in the Catch, and the function returns False.
    ''' </summary>
    Public Function AltGetFields(ByVal tn As String) As Boolean
        Dim SchemaAdo As ADODB.Connection = Nothing
        Dim ODBCCn As New System.Data.Odbc.OdbcConnection
        Try
            Dim dt As New System.Data.DataTable
            Dim adapt As OdbcDataAdapter
            Dim ODBCCnD As OdbcConnection
            ODBCCnD = New OdbcConnection
            Dim ODBCCmD As OdbcCommand
            Dim ODBCEx As OdbcException
            ODBCCmD = New OdbcCommand
            Dim ColumnsSQL As String
            Dim dr As DataRow


            Dim ColumnName As String
            Dim PromptCondition As String
            Dim DataFormat As String
            Dim i As Integer

            Dim LibraryName As String
            ' Both names are upper-cased and the "&LIB" placeholder is replaced with the
            ' configured prompt library. Worked example: gCurrentLibrary "mylib" and tn
            ' "mylib.orders" give LibraryName "MYLIB" and tn "MYLIB.ORDERS", and the prefix strip
            ' leaves tn as "ORDERS".
            LibraryName = gCurrentLibrary.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            tn = tn.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            If LibraryName <> "" Then tn = tn.Replace(LibraryName & ".", "")
            ' A qualifier other than the current library survives the strip above and takes over
            ' as the library. For example, "OTHER.ORDERS" gives LibraryName "OTHER" and tn
            ' "ORDERS". The test is > 0, so a name that starts with a dot is not split.
            If tn.IndexOf(".") > 0 Then
                LibraryName = tn.Substring(0, tn.IndexOf("."))
                tn = tn.ToUpper.Replace(LibraryName & ".", "")
            End If

            StatusFrm.txt_Status.Text = "Retrieving Schema from Database for: " & tn
            ' The bar starts at 2 and gains one step for each column in the loop below.
            StatusFrm.ProgressBar1.Value = 2
            Application.DoEvents()

            ' Dictionary lookups use ODBCCn for iSeriesODBC connections and this ADO connection
            ' for every other type. Neither is opened when UseDataDictionary is off, which is why
            ' the closing code checks the ADO state before calling Close.
            SchemaAdo = New ConnectionClass

            If ThisConnection.UseDataDictionary Then

                If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC Then
                    ODBCCn.ConnectionString = ThisConnection.ConnectionString
                    ODBCCn.Open()
                Else
                    SchemaAdo.Open(ThisConnection.ConnectionString, "", "", ADODB.ConnectOptionEnum.adConnectUnspecified)
                End If

            End If

            ' Only the system schema name and the table name filter the rows, and ORDINAL_POSITION
            ' keeps the fields in table order.
            ColumnsSQL = "SELECT  qsys2.SYSCOLUMNS.COLUMN_NAME, qsys2.SYSCOLUMNS.TABLE_NAME, qsys2.SYSCOLUMNS.DATA_TYPE, qsys2.SYSCOLUMNS.TABLE_SCHEMA, qsys2.SYSCOLUMNS.COLUMN_TEXT FROM qsys2.SYSCOLUMNS " & " WHERE  (((qsys2.SYSCOLUMNS.SYSTEM_TABLE_SCHEMA)=?) ) AND (((qsys2.SYSCOLUMNS.TABLE_NAME)=?) ) ORDER BY qsys2.SYSCOLUMNS.ORDINAL_POSITION"
            ODBCCmD.CommandText = ColumnsSQL
            ' ODBC binds "?" markers by position, not by name, so these two values must be added
            ' in the same order as the markers in the SQL.
            ODBCCmD.Parameters.AddWithValue("@LibraryName", LibraryName)
            ODBCCmD.Parameters.AddWithValue("@TableName", tn)

            ' A timeout of zero lets the catalog query wait without limit.
            ODBCCmD.CommandTimeout = 0
            If ExqlINI.Debug Then
            End If
            ' The catalog query runs on its own connection, separate from the dictionary
            ' connection opened above.
            If ODBCCnD.State <> ConnectionState.Open Then
                ODBCCnD.ConnectionString = ThisConnection.ConnectionString
                ODBCCnD.Open()
            End If

            Dim success As Boolean
            success = False

            Try
                ODBCCmD.Connection = ODBCCnD
                adapt = New OdbcDataAdapter(ODBCCmD)
                ' BeginLoadData turns off notifications and constraint checks while Fill adds
                ' rows, and EndLoadData turns them back on.
                dt.BeginLoadData()
                adapt.Fill(dt)
                dt.EndLoadData()
                ' This connection is closed as soon as the rows are in dt, so only the dictionary
                ' connection stays open during the loop.
                ODBCCnD.Close()
                success = True
            Catch ex As OdbcException
                ODBCEx = ex
            End Try

            ' If the ordered query fails, the same query runs again without ORDER BY. If that also
            ' fails, the last ODBC error is raised and the function returns False.
            If Not success Then
                Try
                    ' Only CommandText changes, so the two parameters added earlier are reused
                    ' unchanged.
                    ColumnsSQL = "SELECT  qsys2.SYSCOLUMNS.COLUMN_NAME, qsys2.SYSCOLUMNS.TABLE_NAME, qsys2.SYSCOLUMNS.DATA_TYPE, qsys2.SYSCOLUMNS.TABLE_SCHEMA, qsys2.SYSCOLUMNS.COLUMN_TEXT FROM qsys2.SYSCOLUMNS " & " WHERE  (((qsys2.SYSCOLUMNS.SYSTEM_TABLE_SCHEMA)=?) ) AND (((qsys2.SYSCOLUMNS.TABLE_NAME)=?) ) "
                    ODBCCmD.CommandText = ColumnsSQL
                    If ExqlINI.Debug Then
                    End If
                    ' After a failed Fill the connection is usually still open, so this reopens it
                    ' only if it was closed.
                    If ODBCCnD.State <> ConnectionState.Open Then
                        ODBCCnD.ConnectionString = ThisConnection.ConnectionString
                        ODBCCnD.Open()
                    End If
                    ODBCCmD.Connection = ODBCCnD
                    adapt = New OdbcDataAdapter(ODBCCmD)
                    dt.BeginLoadData()
                    adapt.Fill(dt)
                    dt.EndLoadData()
                    ODBCCnD.Close()
                    success = True
                Catch ex As OdbcException
                    ODBCEx = ex
                End Try

            End If
            If Not success Then
                ODBCCnD.Close()
                Throw ODBCEx
            End If


            For Each dr In dt.Rows

                System.Windows.Forms.Application.DoEvents()

                Dim iPrecision As Integer = -1
                Dim sLabel As String = ""
                If ThisConnection.UseDataDictionary Then

                    ' Precision stays -1 and the label stays empty unless a dictionary lookup
                    ' fills them in.
                    ColumnName = dr("COLUMN_NAME")

                    ' For a table named F9210, the dictionary lookup is skipped and the catalog
                    ' text is kept.
                    If tn = "F9210" Then
                        sLabel = ""
                    Else
                        If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC Then
                            ' The helper fills sLabel through its ByRef argument and returns the
                            ' precision.
                            iPrecision = GetPrecision_ODBC(tn, ColumnName, ODBCCn, sLabel)
                        Else
                            iPrecision = GetPrecision(tn, ColumnName, SchemaAdo, sLabel)
                        End If
                    End If


                End If
                ' A non-empty dictionary label is written into the row, so the branches below
                ' treat it as the column description.
                If sLabel.Length > 0 And ThisConnection.UseDataDictionary Then
                    dr("COLUMN_TEXT") = sLabel
                Else

                End If

                ' A null COLUMN_TEXT cannot go through Trim, so this branch adds the field with
                ' empty description and label.
                If dr("COLUMN_TEXT") Is System.DBNull.Value Then
                    DataFormat = dr("DATA_TYPE")

                    ' Both the catalog type names and numeric codes are matched, and the numeric
                    ' codes are strings here because DATA_TYPE is compared as text.
                    Select Case DataFormat
                        Case "CHAR", "VARCHAR", "129", "128"
                            ThisQuery.AddAvailFields(dr("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.TextField, False, iPrecision, "")
                        Case "DECIMAL", "NUMERIC", "14", "131"
                            ThisQuery.AddAvailFields(dr("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.NumberField, False, iPrecision, "")
                        Case Else
                            ThisQuery.AddAvailFields(dr("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.Unknown, False, iPrecision, "")
                    End Select
                Else

                    Dim ColumnDescription As String
                    Dim DataFormatDescription As String
                    ' Trimming comes before the dot removal. For example, "Order Number . . ."
                    ' becomes "Order Number" for the field description, while the trimmed text
                    ' with its dots is passed as the last argument.
                    ColumnDescription = Trim(dr("COLUMN_TEXT"))
                    DataFormat = Trim(dr("DATA_TYPE"))

                    Select Case DataFormat
                        Case "CHAR", "VARCHAR", "129", "128"
                            ThisQuery.AddAvailFields(dr("COLUMN_NAME"), ColumnDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.TextField, False, iPrecision, ColumnDescription)
                        Case "DECIMAL", "NUMERIC", "14", "131"
                            ThisQuery.AddAvailFields(dr("COLUMN_NAME"), ColumnDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.NumberField, False, iPrecision, ColumnDescription)
                        Case Else
                            ThisQuery.AddAvailFields(dr("COLUMN_NAME"), ColumnDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.Unknown, False, iPrecision, ColumnDescription)
                    End Select

                End If
                ' Progress wraps to 0 once it reaches 99. For example, 97 columns take the bar
                ' from 2 to 99, and then it resets.
                StatusFrm.ProgressBar1.Value += 1
                If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0


            Next

            System.Windows.Forms.Application.DoEvents()
            ' ODBCCn is closed even if it was never opened, and the ADO connection is closed only
            ' when its state shows it open.
            ODBCCn.Close()
            If SchemaAdo IsNot Nothing AndAlso SchemaAdo.State <> ObjectStateEnum.adStateClosed Then SchemaAdo.Close()
            Return True
        Catch ex As Exception
            ' This is reached by any error, including the ODBC error raised after both query
            ' attempts fail, and it releases both dictionary connections.
            ODBCCn.Close()
            If SchemaAdo IsNot Nothing AndAlso SchemaAdo.State <> ObjectStateEnum.adStateClosed Then SchemaAdo.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same flow as AltGetFields, but with a single ODBC dictionary connection and
    ''' GetPrecision_NET, no retry without ORDER BY, and binary detection from CCSID. Any error is
    ''' shown in a message box and the function returns False.
    ''' </summary>
    Public Function AltGetFieldsNET(ByVal tn As String) As Boolean
        Dim ODBCCnD As OdbcConnection
        ODBCCnD = New OdbcConnection
        Dim SchemaAdo As New OdbcConnection
        Try
            Dim dt As New System.Data.DataTable
            Dim adapt As OdbcDataAdapter
            Dim ODBCCmD As OdbcCommand
            Dim ODBCEx As OdbcException
            ODBCCmD = New OdbcCommand
            Dim ColumnsSQL As String
            Dim dr As DataRow


            Dim ColumnName As String
            Dim PromptCondition As String
            Dim DataFormat As String
            Dim i As Integer

            Dim LibraryName As String
            LibraryName = gCurrentLibrary.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            tn = tn.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            If LibraryName <> "" Then tn = tn.Replace(LibraryName & ".", "")
            If tn.IndexOf(".") > 0 Then
                LibraryName = tn.Substring(0, tn.IndexOf("."))
                tn = tn.ToUpper.Replace(LibraryName & ".", "")
            End If

            StatusFrm.txt_Status.Text = "Retrieving Schema from Database for: " & tn
            StatusFrm.ProgressBar1.Value = 2
            Application.DoEvents()




            ' The variable is named SchemaAdo, but here it is an ODBC connection, opened only when
            ' the data dictionary is used.
            If ThisConnection.UseDataDictionary Then
                SchemaAdo.ConnectionString = ThisConnection.ConnectionString
                SchemaAdo.Open()
            End If

            ' CCSID and Character_Maximum_Length are added to the query so that character columns
            ' can be classified as binary below.
            ColumnsSQL = "SELECT  qsys2.SYSCOLUMNS.COLUMN_NAME, qsys2.SYSCOLUMNS.TABLE_NAME, qsys2.SYSCOLUMNS.DATA_TYPE, qsys2.SYSCOLUMNS.TABLE_SCHEMA, qsys2.SYSCOLUMNS.COLUMN_TEXT, qsys2.SYSCOLUMNS.CCSID, qsys2.SYSCOLUMNS.Character_Maximum_Length FROM qsys2.SYSCOLUMNS " & " WHERE  (((qsys2.SYSCOLUMNS.SYSTEM_TABLE_SCHEMA)=?) ) AND (((qsys2.SYSCOLUMNS.TABLE_NAME)=?) ) ORDER BY qsys2.SYSCOLUMNS.ORDINAL_POSITION"
            ODBCCmD.CommandText = ColumnsSQL
            ODBCCmD.Parameters.AddWithValue("@LibraryName", LibraryName)
            ODBCCmD.Parameters.AddWithValue("@TableName", tn)

            ODBCCmD.CommandTimeout = 0

            If ODBCCnD.State <> ConnectionState.Open Then
                ODBCCnD.ConnectionString = ThisConnection.ConnectionString
                ODBCCnD.Open()
            End If

            ' No fallback query exists here: a failed Fill goes straight to the Catch.
            ODBCCmD.Connection = ODBCCnD
            adapt = New OdbcDataAdapter(ODBCCmD)
            dt.BeginLoadData()
            adapt.Fill(dt)
            dt.EndLoadData()
            ODBCCnD.Close()


            For Each dr In dt.Rows

                System.Windows.Forms.Application.DoEvents()

                Dim iPrecision As Integer = -1
                Dim sLabel As String = ""
                If ThisConnection.UseDataDictionary Then

                    ColumnName = dr("COLUMN_NAME")

                    ' For any table other than F9210, the helper supplies the precision and fills
                    ' sLabel by reference.
                    If tn <> "F9210" Then
                        iPrecision = GetPrecision_NET(tn, ColumnName, SchemaAdo, sLabel)
                    End If



                End If
                If sLabel.Length > 0 And ThisConnection.UseDataDictionary Then
                    dr("COLUMN_TEXT") = sLabel
                End If

                If dr("COLUMN_TEXT") Is System.DBNull.Value Then
                    DataFormat = dr("DATA_TYPE")

                    Select Case DataFormat
                        Case "CHAR", "VARCHAR", "129", "128"
                            ' A character column with CCSID 65535 is added as a binary field, with
                            ' its catalog maximum length used as the precision in place of the
                            ' dictionary value.
                            If dr("CCSID") = 65535 Then
                                Dim ps As Integer = dr("Character_Maximum_Length")
                                ThisQuery.AddAvailFields(dr("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.BinaryField, False, ps, "")
                            Else
                                ThisQuery.AddAvailFields(dr("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.TextField, False, iPrecision, "")
                            End If

                        Case "DECIMAL", "NUMERIC", "14", "131"
                            ThisQuery.AddAvailFields(dr("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.NumberField, False, iPrecision, "")
                        Case Else
                            ThisQuery.AddAvailFields(dr("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.Unknown, False, iPrecision, "")
                    End Select
                Else

                    Dim ColumnDescription As String
                    Dim DataFormatDescription As String
                    ColumnDescription = Trim(dr("COLUMN_TEXT"))
                    DataFormat = Trim(dr("DATA_TYPE"))

                    Select Case DataFormat
                        Case "CHAR", "VARCHAR", "129", "128"
                            If dr("CCSID") = 65535 Then
                                Dim ps As Integer = dr("Character_Maximum_Length")
                                ThisQuery.AddAvailFields(dr("COLUMN_NAME"), ColumnDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.BinaryField, False, ps, ColumnDescription)
                            Else
                                ' The Replace result becomes the field description, and the
                                ' untouched trimmed text is passed last, exactly as in
                                ' AltGetFields.
                                ThisQuery.AddAvailFields(dr("COLUMN_NAME"), ColumnDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.TextField, False, iPrecision, ColumnDescription)
                            End If
                        Case "DECIMAL", "NUMERIC", "14", "131"
                            ThisQuery.AddAvailFields(dr("COLUMN_NAME"), ColumnDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.NumberField, False, iPrecision, ColumnDescription)
                        Case Else
                            ThisQuery.AddAvailFields(dr("COLUMN_NAME"), ColumnDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.Unknown, False, iPrecision, ColumnDescription)
                    End Select

                End If
                ' This is the same wrap-around progress as in AltGetFields: the bar resets to 0 on
                ' reaching 99.
                StatusFrm.ProgressBar1.Value += 1
                If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0


            Next

            System.Windows.Forms.Application.DoEvents()
            SchemaAdo.Close()
            Return True
        Catch ex As Exception
            ' Both connections are closed before the error text is shown, so the message box does
            ' not leave a connection open while the user reads it.
            ODBCCnD.Close()
            SchemaAdo.Close()
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a column description through the sysobjects, syscolumns and sysproperties catalog
    ''' tables, joined on object id and column id. The connection comes from gSQLCnStr, not from
    ''' ThisConnection.
    ''' </summary>
    Public Function GetSQLServerFieldDescription(ByVal tn As String, ByVal fn As String) As String
        Dim MSSCm As SqlCommand = New SqlCommand
        Dim MSSrCn As SqlConnection = New SqlConnection
        Try
            MSSrCn.ConnectionString = gSQLCnStr
            MSSCm.CommandText = "SELECT SYSOBJECTS.name,  SYSCOLUMNS.name, sysproperties.value FROM "
            MSSCm.CommandText &= "SYSOBJECTS INNER JOIN SYSCOLUMNS ON SYSOBJECTS.ID = SYSCOLUMNS.ID INNER JOIN "
            MSSCm.CommandText &= "sysproperties ON  ( "
            MSSCm.CommandText &= "sysproperties.ID = SYSCOLUMNS.ID AND "
            MSSCm.CommandText &= "SYSCOLUMNS.COLID = sysproperties.SMALLID) "
            MSSCm.CommandText &= "WHERE SYSOBJECTS.NAME = @tn AND "
            MSSCm.CommandText &= "SYSCOLUMNS.NAME = @fn "
            ' Table and column names are passed as named SQL parameters and matched exactly
            ' against the catalog names.
            MSSCm.Parameters.AddWithValue("@tn", tn)
            MSSCm.Parameters.AddWithValue("@fn", fn)

            MSSCm.Connection = MSSrCn
            MSSrCn.Open()
            System.Windows.Forms.Application.DoEvents()
            Dim r2 As SqlDataReader
            r2 = MSSCm.ExecuteReader
            System.Windows.Forms.Application.DoEvents()
            Dim retS As String = ""
            ' Each row read overwrites retS, so the value from the last matching row is returned.
            ' When no rows match, the result is an empty string.
            While r2.Read
                retS = r2.Item(2)
            End While
            MSSrCn.Close()
            Return retS

        Catch ex As Exception
            If Not MSSrCn Is Nothing Then
                If MSSrCn.State <> ConnectionState.Closed Then
                    MSSrCn.Close()
                    MSSrCn = Nothing
                End If
            End If
            Return ""
        End Try
    End Function

    Public Function isSQLServer2005() As Boolean
        Dim MSSCm As SqlCommand = New SqlCommand
        Dim MSSrCn As SqlConnection = New SqlConnection
        Try

            MSSrCn.ConnectionString = gSQLCnStr
            MSSCm.CommandText = "select @@Version  "


            MSSCm.Connection = MSSrCn
            MSSrCn.Open()
            System.Windows.Forms.Application.DoEvents()
            Dim r2 As SqlDataReader
            r2 = MSSCm.ExecuteReader
            System.Windows.Forms.Application.DoEvents()
            Dim retS As String = ""
            While r2.Read
                ' If several rows came back, only the last one read would be tested.
                retS = r2.Item(0)
            End While
            MSSrCn.Close()

            If retS.ToUpper.Contains("SERVER 2005") Then
                Return True
            Else
                Return False
            End If


        Catch ex As Exception
            If Not MSSrCn Is Nothing Then
                If MSSrCn.State <> ConnectionState.Closed Then
                    MSSrCn.Close()
                    MSSrCn = Nothing
                End If
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads a column's MS_Description extended property from the sys catalog views of the named
    ''' database, with the same last-row and empty-on-error behaviour as the older lookup.
    ''' </summary>
    Public Function GetSQLServerFieldDescription2005(ByVal tn As String, ByVal fn As String, ByVal Catalog As String) As String
        Dim MSSCm As SqlCommand = New SqlCommand
        Dim MSSrCn As SqlConnection = New SqlConnection
        Try

            MSSrCn.ConnectionString = gSQLCnStr
            MSSCm.CommandText = "select  ex.value as description  "
            ' The catalog name is joined into the text as a three-part prefix, so the views of
            ' that database are read regardless of the connection's default database. Object names
            ' cannot be passed as parameters.
            MSSCm.CommandText &= "from " & Catalog & ".sys.tables t," & Catalog & ".sys.columns c," & Catalog & ".sys.extended_properties ex  "
            ' Only column-level properties match, because minor_id is tied to the column id and
            ' the class must be OBJECT_OR_COLUMN.
            MSSCm.CommandText &= "WHERE t.object_id = c.object_ID and ex.major_id = c.object_id AND ex.minor_id = c.column_id  AND ex.name = 'MS_Description'  "
            MSSCm.CommandText &= "AND ex.class_desc = 'OBJECT_OR_COLUMN' AND t.name = @tn AND c.name = @fn"
            MSSCm.Parameters.AddWithValue("@tn", tn)
            MSSCm.Parameters.AddWithValue("@fn", fn)

            MSSCm.Connection = MSSrCn
            MSSrCn.Open()
            System.Windows.Forms.Application.DoEvents()
            Dim r2 As SqlDataReader
            r2 = MSSCm.ExecuteReader
            System.Windows.Forms.Application.DoEvents()
            Dim retS As String = ""
            While r2.Read
                ' The column is read by its alias "description", so the SELECT list can change
                ' without shifting an index.
                retS = r2.Item("description")
            End While
            MSSrCn.Close()
            Return retS

        Catch ex As Exception
            If Not MSSrCn Is Nothing Then
                If MSSrCn.State <> ConnectionState.Closed Then
                    MSSrCn.Close()
                    MSSrCn = Nothing
                End If
            End If
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the third column of the last DICT_COLUMNS row matching the table and column names,
    ''' or an empty string when nothing matches or an error occurs.
    ''' </summary>
    Public Function GetOracleFieldDescriptionCoreLabs(ByVal tn As String, ByVal fn As String) As String
        Dim RE2Cn As CoreLab.Oracle.OracleConnection = New CoreLab.Oracle.OracleConnection

        ' The connection string is set before the Try, so an error here reaches the caller instead
        ' of returning an empty string.
        RE2Cn.ConnectionString = ThisConnection.ConnectionString()

        Dim REOCm As New CoreLab.Oracle.OracleCommand
        Try
            REOCm.CommandText = "SELECT * FROM DICT_COLUMNS "
            REOCm.CommandText &= "WHERE TABLE_NAME = :tn AND "
            REOCm.CommandText &= " COLUMN_NAME = :fn "
            ' The parameters are created from the command and named without the colon, to bind the
            ' :tn and :fn markers in the SQL.
            Dim tnParam As System.Data.Common.DbParameter = REOCm.CreateParameter()
            tnParam.ParameterName = "tn"
            tnParam.Value = tn
            REOCm.Parameters.Add(tnParam)
            Dim fnParam As System.Data.Common.DbParameter = REOCm.CreateParameter()
            fnParam.ParameterName = "fn"
            fnParam.Value = fn
            REOCm.Parameters.Add(fnParam)

            REOCm.Connection = RE2Cn
            RE2Cn.Open()
            System.Windows.Forms.Application.DoEvents()
            Dim r2 As OracleDataReader
            r2 = REOCm.ExecuteReader
            System.Windows.Forms.Application.DoEvents()
            Dim retS As String = ""
            While r2.Read
                ' Index 2 depends on the column order of SELECT *, so the description must be the
                ' third column of DICT_COLUMNS.
                retS = r2.Item(2)
            End While
            RE2Cn.Close()
            Return retS

        Catch ex As Exception
            ' The connection is closed only if it is not already closed, and then the reference is
            ' released.
            If Not RE2Cn Is Nothing Then
                If RE2Cn.State <> ConnectionState.Closed Then
                    RE2Cn.Close()
                    RE2Cn = Nothing
                End If
            End If
            Return ""
        End Try
    End Function

End Module
