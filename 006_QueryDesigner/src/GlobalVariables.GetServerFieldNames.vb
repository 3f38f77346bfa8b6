' Loads the column list of one table into ThisQuery's available-field collections, reading the
' table's metadata from whichever kind of database ThisConnection points at. GetServerFieldNames
' clears those collections and adds a "*" entry. It then branches on ThisConnection.DatabaseType:
' SAP through GetAvailSAPFields, SQL Server through INFORMATION_SCHEMA, Oracle through
' ALL_TAB_COLUMNS, iSeries, Access and ODBC through ADO OpenSchema, and .NET providers through
' AltGetFieldsNET. In the branches that read metadata here, each column is classed as text,
' number, date, boolean or unknown from its type name or code and passed to
' ThisQuery.AddAvailFields, with a key flag, precision and description where the branch can get
' them. The shared StatusFrm form shows progress during the load and is hidden at the end, and
' errors are reported in message boxes rather than thrown to the caller.
Option Strict Off
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports ADODB
Imports System.Data.OracleClient
Imports CoreLab.Oracle

Partial Module GlobalVariables


    ''' <summary>
    ''' Takes a table name, possibly followed by two spaces and a parenthesised suffix, and fills
    ''' ThisQuery with that table's fields. It returns nothing and reports its own errors. The form
    ''' tn must take depends on the branch: database.schema.table for SQL Server, owner.table for
    ''' Oracle, an optional library prefix for iSeries, and any dotted prefix is dropped for Access.
    ''' </summary>
    Sub GetServerFieldNames(ByVal tn As String)
        ' Holds the SQL Server query text so the SqlException handler can show it with the error
        ' message.
        Dim sCMD As String

        Try
            Try
                ' A suffix starting with two spaces and "(" is cut off, so "ORDERS  (Order
                ' header)" becomes "ORDERS". Because the test is IndexOf > 0, a name that begins
                ' with the marker is left as is, and -1 (no marker) skips the cut.
                If tn.IndexOf("  (") > 0 Then
                    tn = tn.Substring(0, tn.IndexOf("  ("))
                End If
            Catch ex As Exception

            End Try
            ' Setting these to Nothing drops the fields of any table loaded before. The branches
            ' below only add through AddAvailFields.
            ThisQuery.QDAvailFields = Nothing
            ThisQuery.QDAvailFieldsPrecision = Nothing
            ThisQuery.QDAvailFieldsType = Nothing
            ThisQuery.QDAvailFieldsKey = Nothing
            ThisQuery.QDAvailFieldsDescription = Nothing
            ' The "*" entry is added before any column, with Unknown type, no key, precision -1
            ' and an empty description. A branch that finds no columns therefore still leaves this
            ' one entry.
            ThisQuery.AddAvailFields("*", "All Fields", QDQuery.QDTable.FieldType.Unknown, False, -1, "")

            ' Status form setup is best-effort: a failure here is ignored and the lookup still
            ' runs, although the branches below use StatusFrm without this guard.
            Try
                StatusFrm = New SQLTranslatorStatus()
                StatusFrm.Show()
                StatusFrm.txt_Status.Text = "Establishing Connection to Database...."
                StatusFrm.ProgressBar1.Value = 1
            Catch ex As Exception

            End Try

            ' Only the branch for the connection's type runs, and a DatabaseType not listed here
            ' adds nothing beyond "*".
            Select Case ThisConnection.DatabaseType
                Case cDataConnections.cDatabaseType.SAPHybrid
                    ' read the x fields and grab those out so that the user has to deal with a full list
                    Dim dtSAPFields As DataTable
                    ' The returned table is read by position. Column 0 is passed as the field
                    ' name, 1 holds the type code, 2 is passed as the second AddAvailFields
                    ' argument, and 3 holds the key marker.
                    dtSAPFields = GetAvailSAPFields(tn)
                    If dtSAPFields Is Nothing Then
                        ' With no table returned, the list stays at just "*", and control goes
                        ' straight to the status reset after the Select.
                        Exit Select
                    End If
                    For Each dr As DataRow In dtSAPFields.Rows
                        ' Only an "X" in column 3, in either case since the value is upper-cased,
                        ' marks a key. A blank, any other text or DBNull, whose ToString is empty,
                        ' all give False.
                        Dim isKeyField As Boolean = False
                        ' FIRST add the only key fields to our query table setup
                        If ((dr.Item(3).ToString.ToUpper()) = "X") Then
                            isKeyField = True
                        Else
                            isKeyField = False
                        End If

                        ' Type codes are compared upper-cased, so "numc" goes to TextField and
                        ' "quan" to NumberField, and any code not named becomes Unknown. These
                        ' calls use the four-argument AddAvailFields form, without precision or
                        ' description.
                        Select Case dr.Item(1).ToString.ToUpper
                            Case "CHAR", "NUMC", "UNIT", "CUKY"
                                ThisQuery.AddAvailFields(dr.Item(0), dr.Item(2), QDQuery.QDTable.FieldType.TextField, isKeyField)
                            Case "INT1", "INT4", "CLNT", "TIMS", "QUAN", "CURR"
                                ThisQuery.AddAvailFields(dr.Item(0), dr.Item(2), QDQuery.QDTable.FieldType.NumberField, isKeyField)
                            Case Else
                                ThisQuery.AddAvailFields(dr.Item(0), dr.Item(2), QDQuery.QDTable.FieldType.Unknown, isKeyField)
                        End Select
                    Next
                Case cDataConnections.cDatabaseType.SQLServer
                    Try
                        ' When the connection goes through a web service, this branch adds no
                        ' columns and the list holds only "*".
                        If ThisConnection.OnWebService Then
                        Else
                            Dim cn As New SqlClient.SqlConnection
                            ' cnKeys is a second connection to the same server, passed to
                            ' GetPrecision_SQL. Those lookups therefore don't share cn, which
                            ' holds an open reader for the whole loop.
                            Dim cnKeys As New SqlClient.SqlConnection
                            cn.ConnectionString = gSQLCnStr
                            Dim cmd As New SqlClient.SqlCommand
                            Dim dr As SqlClient.SqlDataReader
                            ' tn is expected as database.schema.table, with pos(0) the database
                            ' and pos(2) the table. A name with fewer than three parts throws
                            ' here. Only SqlException is caught in this case, so that error goes
                            ' to the outer handler, which shows it and hides the status form.
                            Dim pos() As String = tn.Split(".")


                            ' A database part of "&PARM01", in any case, is a placeholder replaced
                            ' by the default value of the query's first parameter. With no
                            ' parameters it stays as the literal text.
                            If pos(0).ToUpper = "&PARM01" Then
                                If ThisQuery.ParamCollection.Count > 0 Then
                                    pos(0) = ThisQuery.ParamCollection.Item(0).ParamDefaultVal
                                End If
                            End If
                            ' cnKeys is opened only when the data dictionary is used. Otherwise it
                            ' stays closed, and the Finally below just closes it again.
                            If ThisConnection.UseDataDictionary Then
                                cnKeys.ConnectionString = gSQLCnStr
                                cnKeys.Open()
                            End If

                            Dim sDatabase As String = pos(0)
                            ' The database name goes into the SQL as a bracketed identifier,
                            ' because it can't be a parameter. Surrounding brackets are trimmed
                            ' and any inner "]" is doubled, so "[Sales]" gives "[Sales]" and "a]b"
                            ' gives "[a]]b]". An empty part gets no brackets.
                            If sDatabase.Length > 0 Then sDatabase = "[" & sDatabase.Trim("["c, "]"c).Replace("]", "]]") & "]"

                            ' The query lists each column of the table in ordinal order. Through
                            ' the LEFT OUTER JOIN, CONSTRAINT_TYPE is "PRIMARY KEY" for
                            ' primary-key columns and NULL for all the rest. Only the table name
                            ' is matched and pos(1), the schema part, is not used, so columns of
                            ' same-named tables in other schemas of that database are returned as
                            ' well.
                            cmd.CommandText = "SELECT C.TABLE_NAME ,C.COLUMN_NAME,C.ORDINAL_POSITION,C.DATA_TYPE"
                            cmd.CommandText += " ,TC.CONSTRAINT_TYPE FROM " & sDatabase & ".INFORMATION_SCHEMA.COLUMNS C"
                            cmd.CommandText += " LEFT OUTER JOIN (" & sDatabase & ".INFORMATION_SCHEMA.KEY_COLUMN_USAGE KCU"
                            cmd.CommandText += " INNER JOIN " & sDatabase & ".INFORMATION_SCHEMA.TABLE_CONSTRAINTS TC"
                            cmd.CommandText += " ON KCU.TABLE_NAME = TC.TABLE_NAME"
                            cmd.CommandText += " AND KCU.CONSTRAINT_NAME = TC.CONSTRAINT_NAME"
                            cmd.CommandText += " AND TC.CONSTRAINT_TYPE = 'PRIMARY KEY')"
                            cmd.CommandText += " ON C.TABLE_NAME = KCU.TABLE_NAME"
                            cmd.CommandText += " AND C.COLUMN_NAME = KCU.COLUMN_NAME"
                            cmd.CommandText += " WHERE C.TABLE_NAME = @TableName"
                            cmd.CommandText += " ORDER BY C.ORDINAL_POSITION"
                            ' The table name goes in as a parameter, so it needs no quoting. It is
                            ' pos(2), the third dot-separated part.
                            cmd.Parameters.AddWithValue("@TableName", pos(2))
                            sCMD = cmd.CommandText
                            cmd.Connection = cn
                            Try
                            cn.Open()
                            ' DoEvents lets the status form repaint between the blocking open and
                            ' query calls.
                            System.Windows.Forms.Application.DoEvents()
                            dr = cmd.ExecuteReader
                            System.Windows.Forms.Application.DoEvents()
                            ' Each row read becomes one AddAvailFields call, so the fields keep
                            ' the table's column order.
                            While dr.Read
                                Dim sDataType As String
                                System.Windows.Forms.Application.DoEvents()
                                Dim nPrecision As Integer = -1
                                Dim Description As String
                                Dim sColValue As String

                                ' FIRST add the only key fields to our query table setup
                                If isSQLServer2005() Then
                                    ' The 2005 variant also gets the database part, after any
                                    ' &PARM01 substitution, while the older one gets only the
                                    ' table and column names. The result is passed with " ."
                                    ' removed as the second AddAvailFields argument and whole as
                                    ' the last.
                                    Description = GetSQLServerFieldDescription2005(dr.Item("TABLE_NAME"), dr.Item("COLUMN_NAME"), pos(0))
                                Else
                                    Description = GetSQLServerFieldDescription(dr.Item("TABLE_NAME"), dr.Item("COLUMN_NAME"))
                                End If


                                If ThisConnection.UseDataDictionary Then
                                    sColValue = dr.Item("COLUMN_NAME")
                                    ' The precision lookup is skipped only when the table part
                                    ' of tn is exactly "F9210", so "db.dbo.F9210" matches.
                                    ' nPrecision then stays at -1.
                                    If pos(2) <> "F9210" Then
                                        nPrecision = GetPrecision_SQL(tn, sColValue, cnKeys, Description)
                                    End If
                                End If
                                sDataType = dr.Item("DATA_TYPE")
                                Dim isKeyField As Boolean = False
                                ' Now add to the rest of the QueryTable based on the data type
                                If Not (dr.Item("CONSTRAINT_TYPE") Is DBNull.Value) Then
                                    If dr.Item("CONSTRAINT_TYPE").ToString = "PRIMARY KEY" Then
                                        isKeyField = True
                                    End If
                                End If
                                ' Type names are matched case-sensitively in lower case. Any type
                                ' not listed, for example datetime2 or timestamp, falls to Case Else
                                ' and becomes a text field.
                                Select Case sDataType
                                    Case "char", "text", "memo", "varchar", "ntext", "nvarchar", "nchar", "xml", "uniqueidentifier"
                                        ThisQuery.AddAvailFields(dr.Item("COLUMN_NAME"), Description.Replace(" .", ""), QDQuery.QDTable.FieldType.TextField, isKeyField, nPrecision, Description)

                                    Case "float", "decimal", "integer", "int", "smallint", "tinyint", "bigint", "real", _
                                    "money", "numeric", "bit"
                                        ThisQuery.AddAvailFields(dr.Item("COLUMN_NAME"), Description.Replace(" .", ""), QDQuery.QDTable.FieldType.NumberField, isKeyField, nPrecision, Description)
                                    Case "datetime", "date", "smalldatetime"
                                        ThisQuery.AddAvailFields(dr.Item("COLUMN_NAME"), Description.Replace(" .", ""), QDQuery.QDTable.FieldType.DateField, isKeyField, nPrecision, Description)
                                    Case Else
                                        ' default it to a text field
                                        ThisQuery.AddAvailFields(dr.Item("COLUMN_NAME"), Description.Replace(" .", ""), QDQuery.QDTable.FieldType.TextField, isKeyField, nPrecision, Description)
                                End Select
                            End While
                            Finally
                                ' The Finally closes the reader and both connections whether the
                                ' loop ends normally or throws. Closing cnKeys does nothing when
                                ' it was never opened.
                                If dr IsNot Nothing Then dr.Close()
                                cn.Close()
                                cnKeys.Close()
                            End Try
                        End If

                    Catch ex As SqlClient.SqlException
                        ' Only SQL errors are handled here. The message shows the error text and
                        ' the query from sCMD, and any other exception passes to the outer
                        ' handler.
                        MsgBox("Error retrieving field names from SQL Server: " & vbCrLf & ex.Message & vbCrLf & sCMD)
                        ' After this Close, the Hide at the end runs inside its own Try, so a
                        ' failure on the closed form is swallowed there.
                        StatusFrm.Close()
                    End Try
                Case cDataConnections.cDatabaseType.DotNet
                    ' New .Net Providers
                    Try
                        ' AltGetFieldsNET does the whole lookup for this type. True closes the
                        ' status form and leaves the Select. On False nothing else is tried, and
                        ' the form is only hidden at the end.
                        If AltGetFieldsNET(tn) Then
                            StatusFrm.Close()
                            Exit Select
                        End If
                    Catch ex As Exception
                        MsgBox("Error retrieving field names from .NET Provider: " & vbCrLf & ex.Message & vbCrLf)
                        StatusFrm.Close()
                    End Try
                Case cDataConnections.cDatabaseType.iSeriesODBC, cDataConnections.cDatabaseType.iSeriesOLEDB
                    Try

                        ' Each iSeries type first tries its own helper, AltGetFields for ODBC or
                        ' AltGetFieldsOLEDB for OLE DB. Only when that helper returns False does
                        ' the ADO OpenSchema path below run.
                        If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC Then
                            If AltGetFields(tn) Then
                                StatusFrm.Close()
                                Exit Select
                            End If
                        Else
                            If AltGetFieldsOLEDB(tn) Then
                                StatusFrm.Close()
                                Exit Select
                            End If
                        End If

                        Dim cnOrigQDT As New ADODB.Connection
                        Dim rsA, rsB, rsKeyColumns As New ADODB.Recordset
                        Dim cmd As New ADODB.Command

                        ' A Connection just created is closed, so this block always runs.
                        If cnOrigQDT.State = ADODB.ObjectStateEnum.adStateClosed Then
                            System.Windows.Forms.Application.DoEvents()

                            cnOrigQDT.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                            If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC Then
                                ' ODBC opens with the schema-specific connection string, OLE DB
                                ' with the general one.
                                cnOrigQDT.Open(ThisConnection.ConnectionStringForSchema)
                            Else
                                cnOrigQDT.Open(ThisConnection.ConnectionString(""))
                            End If
                            ' If tn = User Schema then table name has a . in it
                            Dim catalogName As String

                            ' If catalog was specific as Schema.TABLE then seperate out the catalog name and run the OpenSchema on just that table name 
                            catalogName = gCurrentLibrary.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
                            ' Catalog and table are both upper-cased, with &LIB replaced by the
                            ' configured prompt library. Then the current library's prefix is
                            ' removed from tn. Replace removes that prefix text wherever it occurs
                            ' in tn, not only at the start.
                            tn = tn.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
                            If catalogName <> "" Then tn = tn.Replace(catalogName & ".", "")
                            ' A dotted prefix that remains becomes the catalog. With library
                            ' "mylib" and tn "mylib.orders", the catalog is "MYLIB" and tn is
                            ' "ORDERS". With tn "OTHER.ORDERS", the catalog becomes "OTHER" and tn
                            ' "ORDERS". A leading dot (IndexOf 0) is not treated as a prefix.
                            If tn.IndexOf(".") > 0 Then
                                catalogName = tn.Substring(0, tn.IndexOf("."))
                                tn = tn.ToUpper.Replace(catalogName & ".", "")
                            End If

                            ' The bar is set to 2 here, and the row loop counts on from there.
                            StatusFrm.txt_Status.Text = "Retrieving Schema from Database for: " & tn
                            StatusFrm.ProgressBar1.Value = 2
                            System.Windows.Forms.Application.DoEvents()

                            'First try it with schema name and tablename
                            rsA = cnOrigQDT.OpenSchema(ADODB.SchemaEnum.adSchemaColumns, New Object() {Nothing, catalogName, tn})

                            ' The restriction array is catalog, schema, table, with catalogName in
                            ' the schema position. If that finds no rows, the lookup is retried
                            ' with an empty schema value, and catalogName stays empty after that.
                            If rsA.EOF Then
                                ' Try it by tablename only
                                catalogName = ""
                                rsA = cnOrigQDT.OpenSchema(ADODB.SchemaEnum.adSchemaColumns, New Object() {Nothing, catalogName, tn})
                            End If

                            System.Windows.Forms.Application.DoEvents()

                            Dim cn2 As New ADODB.Connection
                            Dim cnOdbc As New System.Data.Odbc.OdbcConnection

                            Dim SearchKey As String
                            ' sDescription is declared once outside the loop and passed to the
                            ' precision helpers on each row. It is not reset between rows.
                            Dim sDescription As String = ""

                            ' At most one of cnOdbc and cn2 is opened, chosen by DatabaseType: an
                            ' ODBC.NET connection for iSeriesODBC and a second ADO connection for
                            ' OLE DB. Both exist only for the data-dictionary lookups.
                            If ThisConnection.UseDataDictionary Then
                                If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC Then
                                    cnOdbc.ConnectionString = ThisConnection.ConnectionString("")
                                    cnOdbc.Open()
                                Else
                                    cn2.Open(ThisConnection.ConnectionString(""))
                                End If

                            End If
                            ' The loop reads rsA until EOF. An empty result from both OpenSchema
                            ' calls adds nothing, leaving only "*".
                            While Not (rsA.EOF)
                                System.Windows.Forms.Application.DoEvents()
                                Dim nPrecision As Integer = -1

                                If ThisConnection.UseDataDictionary Then
                                    SearchKey = rsA.Fields.Item("COLUMN_NAME").Value
                                    ' As in the SQL Server branch, a table named exactly F9210
                                    ' skips the precision lookup and keeps -1. tn was upper-cased
                                    ' above, so "f9210" also matches here.
                                    If tn <> "F9210" Then
                                        If ThisConnection.DatabaseType = cDataConnections.cDatabaseType.iSeriesODBC Then
                                            nPrecision = GetPrecision_ODBC(tn, SearchKey, cnOdbc, sDescription)
                                        Else
                                            nPrecision = GetPrecision(tn, SearchKey, cn2, sDescription)
                                        End If
                                    End If
                                End If

                                ' A description from the data dictionary takes precedence.
                                ' Otherwise the DESCRIPTION column of the schema rowset is used,
                                ' and when that is DBNull the field gets an empty description
                                ' through the shorter AddAvailFields form. Every call in this
                                ' branch passes False for the key flag.
                                If sDescription.Length > 0 And ThisConnection.UseDataDictionary Then
                                    Dim strDescription As String = sDescription
                                    ' DATA_TYPE comes back as a number, and with Option Strict Off
                                    ' it is converted to its decimal text. The Case labels below
                                    ' are therefore numeric codes written as strings, and a code
                                    ' not listed falls to Unknown.
                                    Dim strDataType As String = rsA.Fields.Item("DATA_TYPE").Value


                                    Select Case strDataType
                                        Case "129", "128"
                                            ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.TextField, False, nPrecision, strDescription)
                                        Case "14", "131"
                                            ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.NumberField, False, nPrecision, strDescription)
                                        Case Else
                                            ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.Unknown, False, nPrecision, strDescription)
                                    End Select
                                Else
                                    If rsA.Fields.Item("DESCRIPTION").Value Is DBNull.Value Then
                                        Dim strDataType As String = rsA.Fields.Item("DATA_TYPE").Value

                                        Select Case strDataType
                                            Case "129", "128"
                                                ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.TextField, False, nPrecision)
                                            Case "14", "131"
                                                ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.NumberField, False, nPrecision)
                                            Case Else
                                                ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.Unknown, False, nPrecision)
                                        End Select
                                    Else
                                        Dim strDescription As String = rsA.Fields.Item("DESCRIPTION").Value
                                        Dim strDataType As String = rsA.Fields.Item("DATA_TYPE").Value

                                        Select Case strDataType
                                            Case "129", "128"
                                                ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.TextField, False, nPrecision, strDescription)
                                            Case "14", "131"
                                                ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.NumberField, False, nPrecision, strDescription)
                                            Case Else
                                                ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.Unknown, False, nPrecision, strDescription)
                                        End Select
                                    End If
                                End If

                                ' The bar counts rows and wraps. Starting from 2, the 97th row
                                ' brings it to 99, which is reset to 0, so the value cycles
                                ' instead of growing past 99.
                                StatusFrm.ProgressBar1.Value += 1
                                If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0
                                rsA.MoveNext()
                            End While
                            rsA.Close()
                            cnOdbc.Close()
                            ' ADO raises an error when closing an object that is already closed,
                            ' hence the state check on cn2. Closing the ODBC.NET connection needs
                            ' no check.
                            If cn2.State <> ADODB.ObjectStateEnum.adStateClosed Then cn2.Close()

                            cnOrigQDT.Close()
                            System.Windows.Forms.Application.DoEvents()
                        End If
                    Catch ex As Exception
                        MsgBox("Error retrieving field names: " & vbCrLf & ex.Message)
                        StatusFrm.Close()
                    End Try

                Case cDataConnections.cDatabaseType.Oracle
                    If ThisConnection.OracleDirect Then
                        ' The direct branch uses the shared gCN_Corelab_Oracle. Any earlier
                        ' connection is closed and replaced, and the new one is left open after
                        ' this method.
                        If gCN_Corelab_Oracle IsNot Nothing Then gCN_Corelab_Oracle.Close()
                        gCN_Corelab_Oracle = New CoreLab.Oracle.OracleConnection(ThisConnection.ConnectionString(""))
                        gCN_Corelab_Oracle.Open()
                        Dim Command1 As New CoreLab.Oracle.OracleCommand
                        ' Oracle columns never get a precision lookup, so every field in both
                        ' Oracle branches gets -1.
                        Dim precision As Integer = -1
                        Dim sDescription As String
                        ' tn is expected as owner.table. pos(1) filters the query, and pos(0) is
                        ' compared with each row's first column, OWNER in ALL_TAB_COLUMNS. A name
                        ' without a dot throws here, and in this branch that goes to the outer
                        ' handler.
                        Dim pos() As String = tn.Split(".")

                        Command1.CommandText = "SELECT * from ALL_TAB_COLUMNS  WHERE Table_Name=:TableName"
                        Command1.Parameters.Add(New CoreLab.Oracle.OracleParameter("TableName", pos(1)))
                        Command1.Connection = gCN_Corelab_Oracle
                        Dim rdr1 As CoreLab.Oracle.OracleDataReader = Command1.ExecuteReader
                        While rdr1.Read
                            ' The owner comparison is exact and case-sensitive, so "scott.EMP"
                            ' does not match owner SCOTT. Rows for the same table under other
                            ' owners are skipped, but they still advance the progress bar.
                            If pos(0) = rdr1.Item(0) Then

                                Try
                                    ' A failed description lookup leaves an empty description
                                    ' instead of stopping the load.
                                    sDescription = GetOracleFieldDescriptionCoreLabs(tn, rdr1.Item("COLUMN_NAME"))
                                Catch ex As Exception
                                    sDescription = ""
                                End Try

                                ' Column 3 of ALL_TAB_COLUMNS is DATA_TYPE. CHAR, NCHAR, VARCHAR2,
                                ' VARCHAR and RAW become text, NUMBER and FLOAT become numbers,
                                ' DATE becomes a date, and anything else, such as TIMESTAMP or
                                ' CLOB, is Unknown. The second argument is empty for every call,
                                ' and the description goes only in the last.
                                Dim sDataType As String = rdr1.Item(3)
                                Select Case sDataType
                                    Case "CHAR", "NCHAR"
                                        ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.TextField, False, precision, sDescription)
                                    Case "NUMBER", "FLOAT"
                                        ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.NumberField, False, precision, sDescription)
                                    Case "DATE"
                                        ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.DateField, False, precision, sDescription)
                                    Case "VARCHAR2"
                                        ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.TextField, False, precision, sDescription)
                                    Case "VARCHAR", "RAW"
                                        ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.TextField, False, precision, sDescription)
                                    Case Else
                                        ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.Unknown, False, precision, sDescription)
                                End Select
                            End If
                            ' Progress advances for every row read and wraps at 99 as in the
                            ' iSeries branch. DoEvents runs per row here.
                            StatusFrm.ProgressBar1.Value += 1
                            If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0
                            System.Windows.Forms.Application.DoEvents()
                        End While
                        rdr1.Close()
                    Else
                        Try
                            ' Without OracleDirect, System.Data.OracleClient is used with the
                            ' "ORACLENET" form of the connection string. This connection is local
                            ' and is closed at the end of the normal path.
                            Dim cnOrigQDT As New OracleClient.OracleConnection
                            cnOrigQDT.ConnectionString = ThisConnection.ConnectionString("ORACLENET")
                            Dim precision As Integer = -1
                            Dim sDescription As String
                            Dim Command1 As New OracleClient.OracleCommand
                            ' The same owner.table split applies. Here a name without a dot is
                            ' caught by the general Exception handler below rather than by the
                            ' outer one.
                            Dim pos() As String = tn.Split(".")

                            Command1.CommandText = "SELECT * from ALL_TAB_COLUMNS  WHERE Table_Name=:TableName"
                            Command1.Parameters.Add(New OracleClient.OracleParameter("TableName", pos(1)))
                            Command1.Connection = cnOrigQDT
                            StatusFrm.txt_Status.Text = "Opening Oracle  Connection to: " & tn
                            StatusFrm.ProgressBar1.Value = 2
                            System.Windows.Forms.Application.DoEvents()
                            cnOrigQDT.Open()
                            StatusFrm.txt_Status.Text = "Retrieving Schema from Database for: " & tn
                            StatusFrm.ProgressBar1.Value = 2
                            System.Windows.Forms.Application.DoEvents()
                            Dim rdr1 As OracleClient.OracleDataReader = Command1.ExecuteReader

                            While rdr1.Read
                                ' The owner match and the type mapping are the same as in the
                                ' direct branch, but descriptions come from
                                ' GetOracleFieldDescription.
                                If pos(0) = rdr1.Item(0) Then

                                    Try
                                        sDescription = GetOracleFieldDescription(tn, rdr1.Item("COLUMN_NAME"))
                                    Catch ex As Exception
                                        sDescription = ""
                                    End Try

                                    Dim sDataType As String = rdr1.Item(3)
                                    Select Case sDataType
                                        Case "CHAR", "NCHAR"
                                            ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.TextField, False, precision, sDescription)
                                        Case "NUMBER", "FLOAT"
                                            ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.NumberField, False, precision, sDescription)
                                        Case "DATE"
                                            ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.DateField, False, precision, sDescription)
                                        Case "VARCHAR2"
                                            ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.TextField, False, precision, sDescription)
                                        Case "VARCHAR", "RAW"
                                            ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.TextField, False, precision, sDescription)
                                        Case Else
                                            ThisQuery.AddAvailFields(rdr1.Item("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.Unknown, False, precision, sDescription)
                                            If ExqlINI.Debug Then
                                            End If
                                    End Select
                                End If
                                StatusFrm.ProgressBar1.Value += 1
                                If StatusFrm.ProgressBar1.Value = 99 Then StatusFrm.ProgressBar1.Value = 0
                            End While
                            rdr1.Close()
                            cnOrigQDT.Close()
                        Catch ex As OracleClient.OracleException
                            ' OracleException gets its own message, and any other error, including
                            ' a bad tn split, gets the general one. Both handlers close the status
                            ' form.
                            MsgBox("Error retrieving OracleClient field names: " & vbCrLf & ex.Message)
                            StatusFrm.Close()
                        Catch ex As Exception
                            MsgBox("Error retrieving field names: " & vbCrLf & ex.Message)
                            StatusFrm.Close()
                        End Try
                    End If


                Case cDataConnections.cDatabaseType.MSAccess
                    ' The connection and recordset are created outside the Try so that the Finally
                    ' can check and close them.
                    Dim cnOrigQDT As New ADODB.Connection
                    Dim rsA As New ADODB.Recordset
                    Try

                        If cnOrigQDT.State = ADODB.ObjectStateEnum.adStateClosed Then
                            System.Windows.Forms.Application.DoEvents()

                            cnOrigQDT.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                            cnOrigQDT.ConnectionString = ThisConnection.ConnectionString("")

                            cnOrigQDT.Open()
                        End If
                        System.Windows.Forms.Application.DoEvents()


                        ' MS Access Databases wants the tablename by itself
                        If tn.IndexOf(".") > 0 Then
                            ' Everything up to the first dot is dropped, so "dbo.Orders" gives
                            ' "Orders" and "a.b.c" gives "b.c". A leading dot (IndexOf 0) keeps
                            ' the name whole.
                            tn = tn.Substring(tn.IndexOf(".") + 1)
                        End If
                        ' Only the table restriction is set, so catalog and schema are not
                        ' filtered.
                        rsA = cnOrigQDT.OpenSchema(ADODB.SchemaEnum.adSchemaColumns, New Object() {Nothing, Nothing, tn})
                        System.Windows.Forms.Application.DoEvents()

                        While Not (rsA.EOF)
                            System.Windows.Forms.Application.DoEvents()
                            ' Columns without a description use the three-argument AddAvailFields
                            ' form. Those with one pass False as the key flag and -1 as precision.
                            ' Codes not in the lists fall to Unknown.
                            If rsA.Fields.Item("DESCRIPTION").Value Is DBNull.Value Then
                                Dim strDataType As String = rsA.Fields.Item("DATA_TYPE").Value

                                Select Case strDataType

                                    Case "11"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.BooleanField)
                                    Case "130", "129"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.TextField)
                                    Case "2", "3", "131", "16", "20", "5", "4", "131"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.NumberField)
                                    Case "135"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.DateField)
                                    Case Else
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.Unknown)
                                End Select

                            Else
                                Dim strDescription As String = rsA.Fields.Item("DESCRIPTION").Value
                                Dim strDataType As String = rsA.Fields.Item("DATA_TYPE").Value

                                Select Case strDataType

                                    Case "11"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.BooleanField, False, -1, strDescription)
                                    Case "130", "129"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.TextField, False, -1, strDescription)
                                    Case "2", "3", "131", "16", "20", "5", "4", "131"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.NumberField, False, -1, strDescription)
                                    Case "135"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.DateField, False, -1, strDescription)
                                    Case Else
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.Unknown, False, -1, strDescription)
                                End Select
                            End If


                            rsA.MoveNext()
                        End While
                        rsA.Close()
                        cnOrigQDT.Close()
                    Catch ex As Exception
                        ' Any failure in this branch, whether connecting or reading, shows this
                        ' one message, and the Finally then closes whatever is still open.
                        MessageBox.Show("Failed to connect to data source")
                    Finally
                        ' Both objects are checked by state because on the normal path they are
                        ' already closed, and ADO raises an error when closing a closed object.
                        If rsA.State <> ADODB.ObjectStateEnum.adStateClosed Then rsA.Close()
                        If cnOrigQDT.State <> ADODB.ObjectStateEnum.adStateClosed Then cnOrigQDT.Close()
                    End Try
                ' The full tn, dots included, is used as the table restriction. Unlike the Access
                ' branch, no prefix is removed.
                Case cDataConnections.cDatabaseType.ODBC
                    Dim cnOrigQDT As New ADODB.Connection
                    Dim rsA As New ADODB.Recordset
                    Try

                        If cnOrigQDT.State = ADODB.ObjectStateEnum.adStateClosed Then
                            System.Windows.Forms.Application.DoEvents()

                            cnOrigQDT.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                            cnOrigQDT.ConnectionString = ThisConnection.ConnectionString("")
                            ' The connection string was set on the property, so Open is called
                            ' with an empty string.
                            cnOrigQDT.Open("")
                        End If
                        System.Windows.Forms.Application.DoEvents()

                        rsA = cnOrigQDT.OpenSchema(ADODB.SchemaEnum.adSchemaColumns, New Object() {Nothing, Nothing, tn})
                        System.Windows.Forms.Application.DoEvents()

                        While Not (rsA.EOF)
                            System.Windows.Forms.Application.DoEvents()
                            ' This follows the Access branch, with two differences. Every call
                            ' here passes False and -1, including the ones without a description.
                            ' The code lists also differ: "6" counts as a number and "7" as a
                            ' date.
                            If rsA.Fields.Item("DESCRIPTION").Value Is DBNull.Value Then
                                Dim strDataType As String = rsA.Fields.Item("DATA_TYPE").Value

                                Select Case strDataType

                                    Case "11"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.BooleanField, False, -1)
                                    Case "130", "129"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.TextField, False, -1)
                                    Case "2", "3", "131", "5", "6", "4"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.NumberField, False, -1)
                                    Case "135", "7"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.DateField, False, -1)
                                    Case Else
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, "", QDQuery.QDTable.FieldType.Unknown, False, -1)
                                End Select

                            Else
                                Dim strDescription As String = rsA.Fields.Item("DESCRIPTION").Value
                                Dim strDataType As String = rsA.Fields.Item("DATA_TYPE").Value

                                Select Case strDataType

                                    Case "11"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.BooleanField, False, -1, strDescription)
                                    Case "130", "129"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.TextField, False, -1, strDescription)
                                    Case "2", "3", "131", "5", "6", "4"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.NumberField, False, -1, strDescription)
                                    Case "135", "7"
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.DateField, False, -1, strDescription)
                                    Case Else
                                        ThisQuery.AddAvailFields(rsA.Fields.Item("COLUMN_NAME").Value, strDescription.Replace(" .", ""), QDQuery.QDTable.FieldType.Unknown, False, -1, strDescription)
                                End Select
                            End If


                            rsA.MoveNext()
                        End While
                        rsA.Close()
                        cnOrigQDT.Close()
                    Catch ex As Exception
                        MessageBox.Show("Failed to connect to MS Access data source")
                    Finally
                        If rsA.State <> ADODB.ObjectStateEnum.adStateClosed Then rsA.Close()
                        If cnOrigQDT.State <> ADODB.ObjectStateEnum.adStateClosed Then cnOrigQDT.Close()
                    End Try

            End Select
            ' This runs after every branch, including those that already closed the status form.
            ' The Try keeps a failure on that form from reaching the outer handler.
            Try
                ' Erase our status and reset for next call
                StatusFrm.ProgressBar1.Value = 0
                StatusFrm.Hide()
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' The outer handler catches whatever the branches let through, such as a short tn in
            ' the SQL Server or direct Oracle branch or an error raised by GetAvailSAPFields. It
            ' hides the status form only if one exists.
            MsgBox("Error retrieving field names: " & vbCrLf & ex.Message)
            If Not StatusFrm Is Nothing Then StatusFrm.Hide()
        End Try


    End Sub



End Module
