' Holds module-level catalog helpers for the exqlmast.mdb database. One routine loads a query's
' saved parameters from the SQLParms table into ThisQuery. Another imports old connection rows
' from that database into TheseConnections. The import saves the merged list to the connections
' XML file and then calls PushConnectionStringsToCatalog, which writes each connection's string
' and web-service address back to exqlMAST. Each routine opens its own OleDb connection under
' ExqlINI.ExqlMast and closes it when done, and small data classes for sort order, table/field
' pairs and drawn lines sit alongside.
Option Strict Off
Option Explicit On
Imports DevExpress.XtraTreeList
Imports CoreLab.Oracle

Partial Module GlobalVariables


#Region " Used For WhereClause Building"
    ''' <summary>
    ''' Values take the default numbering, so None is 0, Ascending 1 and Descending 2.
    ''' </summary>
    Public Enum Sort_Order
        None
        Ascending
        Descending
    End Enum
#End Region


#Region " Classes and Misc Definitions"
    ''' <summary>
    ''' Carries one field reference: the table it belongs to, by name and GUID, with the field's
    ''' name, type, precision and description.
    ''' </summary>
    Public Class TnFnPair
        Public TableName As String
        Public FieldName As String
        Public TableGUID As String
        Public FieldType As QDQuery.QDTable.FieldType
        Public FieldPrecision As Integer
        Public Description As String
    End Class

#End Region

#Region " Save and Load Queries to Individual streams "

#End Region

#Region "Parameter Procedures"

      ''' <summary>
      ''' Reads the SQLParms rows whose SQLName matches QueryName and appends a QParameter for each
      ''' usable row to ThisQuery.ParamCollection. Nothing here clears the collection first, so
      ''' existing entries stay. Errors are shown in message boxes rather than raised to the caller.
      ''' </summary>
      Public Sub LoadParametersForCatalogQuery(ByVal QueryName As String)
        Dim n As Integer
        ' n is a progress marker quoted as ID in every error message, showing how far the routine
        ' got; from 9 it rises by one per row, so a failure on the third row reports ID=12.
        n = 1

        Try
            Dim tbl As New DataTable
            Dim qOLE As OleDb.OleDbConnection
            Dim Cna As String
            Dim cmd As OleDb.OleDbCommand
            Dim da As OleDb.OleDbDataAdapter
            Dim mRow As DataRow
            qOLE = New OleDb.OleDbConnection
            Cna = ""

            cmd = New OleDb.OleDbCommand

            n = 2

            qOLE.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            Try
                n = 3
                Dim mSQL As String
                mSQL = "SELECT SQLName,ParmNum, ParmValue, ParmDscr FROM SQLParms WHERE SQLName = ?"

                cmd.CommandText = mSQL
                ' OleDb binds parameters by position to the ?, so the name is only a label; a
                ' Nothing QueryName is sent as an empty string.
                cmd.Parameters.AddWithValue("@SQLName", If(QueryName, ""))
                cmd.Connection = qOLE
                n = 4
                qOLE.Open()
                n = 5

            Catch ex As Exception
                ' This Catch only shows a message, and execution still continues to the adapter
                ' and Fill below.
                MsgBox("Error executing select against Parameters table in Catalog  ID=" & n & vbCr & " SQL is:   " & vbCr & cmd.CommandText & vbCr & ex.Message)
            End Try


            da = New OleDb.OleDbDataAdapter(cmd)
            n = 6
            Try
                da.Fill(tbl)
                n = 7
                cmd = Nothing
            Finally
                ' Closing in Finally releases the connection even when Fill throws; that exception
                ' then reaches the outer Catch.
                qOLE.Close()
            End Try
            n = 8

           
            n = 9
            For Each mRow In tbl.Rows
                n = n + 1
                Dim RowParm As New QDQuery.QParameter
                ' The collection is created lazily on the first row, so a query with no rows
                ' leaves ParamCollection as it was, possibly Nothing.
                If ThisQuery.ParamCollection Is Nothing Then ThisQuery.ParamCollection = New QDQuery.QParametersCollection
                '<create new parameter, and set it's values based on the table row (iteration)>
                If mRow.Item("ParmDscr") Is DBNull.Value Then
                    ' Rows whose description is null are skipped entirely.
                    GoTo EndOnLoadParam
                Else
                    Try

                        ' A ParmNum that cannot convert to Integer throws, so the row is reported
                        ' with the current n and not added.
                        RowParm.ParamSQLID = CInt(mRow.Item("ParmNum"))
                        Try
                            RowParm.ParamDesc = CStr(mRow.Item("ParmDscr"))
                        Catch ex As Exception
                            ' A description that cannot be converted to text falls back to this
                            ' placeholder, which the filter below treats the same as blank.
                            RowParm.ParamDesc = "No Description"
                        End Try
                        If Not mRow.Item("ParmValue") Is DBNull.Value Then
                            RowParm.ParamDefaultVal = CStr(mRow.Item("ParmValue"))
                        Else
                            RowParm.ParamDefaultVal = ""
                        End If

                        'This is being added specifically to avoid parameters getting loaded that have empty 
                        'descriptions and empty Default values.  I think this was happening inadvertantly because 
                        'of the placement of the ";" in the in the query property in the report when this query was 
                        'launched from excel
                        If ((RowParm.ParamDesc = "No Description") Or (RowParm.ParamDesc = "")) And RowParm.ParamDefaultVal = "" Then
                            ' Example: ParmDscr '' with ParmValue null gives an empty description
                            ' and an empty default, so the row is skipped; ParmDscr '' with
                            ' ParmValue '5' is kept.
                            GoTo EndOnLoadParam
                        End If
                        ThisQuery.ParamCollection.Add(RowParm)

                    Catch ex As Exception
                        MsgBox("Unable to load a parameter ID=" & n)
                    End Try
                End If

EndOnLoadParam:

            Next

        Catch ex As Exception
            MsgBox("Error retrieving Parameters from Query Catalog : ID=" & n & "  " & TheseConnections.EDashCatalogLoc & vbCr & ex.Message)
        End Try

    End Sub


#End Region

    ' import existing utility
    Public Sub ImportConnectionsFromOldDash(Optional ByVal Pathtoexql As String = "")
        ' Imports connection names from the exqlmast.mdb and writes them to the connections xml,
        ' so that all connections are handled by the connection engine. Before, connections were
        ' stored only in exqlmast.mdb with everything required for connecting via odbc.
        Dim OleConn As New OleDb.OleDbConnection
        Dim cmd As New OleDb.OleDbCommand
        Dim da As OleDb.OleDbDataAdapter
        Dim Contbl As New DataTable
        Dim j As Integer = 0      ' imported connections count
        Dim NothingToImport As Boolean = False
        ' With no path given, the catalog under ExqlINI.ExqlMast is used; a caller may pass
        ' another .mdb path instead.
        If Pathtoexql = "" Then Pathtoexql = ExqlINI.ExqlMast & "\exqlmast.mdb"
        OleConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Pathtoexql & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
        cmd.CommandText = "SELECT ConnectionName,ConnectionType,Prompt,DataSource,UserID,UserPW,DefaultDatabase,DatabasePW FROM Connections order by ConnectionName"
        cmd.Connection = OleConn
        OleConn.Open()

        Try
            Contbl.Rows.Clear()
            da = New OleDb.OleDbDataAdapter(cmd)
            da.Fill(Contbl)

        Catch ex As Exception
            ' Any Fill failure, such as a missing Connections table, is reported as nothing to
            ' import and skips the rest. An empty table instead runs the loop zero times, reports
            ' 0 imported and still saves and pushes.
            MsgBox("There are no connections in the exqlmast.mdb to import! ", MsgBoxStyle.OkOnly, "Nothing to import")
            NothingToImport = True
        End Try
        da = Nothing
        cmd = Nothing
        OleConn.Close()
        If NothingToImport = False Then


            Dim line As DataRow
            For Each line In Contbl.Rows
                ' go stays True unless an existing connection has the same name, compared
                ' case-insensitively, so re-running the import adds no duplicates. Each new entry
                ' is named before the next row is checked, so a name repeated in the table is
                ' imported only once.
                Dim go As Boolean = True
                Dim k As Integer
                If Not TheseConnections.Connections Is Nothing Then
                    For k = 0 To TheseConnections.Connections.GetUpperBound(0)
                        Dim cmp1 As String
                        cmp1 = TheseConnections.Connections(k).Name.ToUpper
                        If cmp1 = UCase(line("ConnectionName")) Then go = False
                    Next
                End If
                If go = True Then
                    Dim newConnection As Integer
                    ' AddConnection's return value is used as the index of the new entry in the
                    ' Connections array.
                    newConnection = TheseConnections.AddConnection()
                    j += 1
                    TheseConnections.Connections(newConnection).Name = CType(line("ConnectionName"), String)
                    ' nn turns DBNull into an empty string, so nullable credential columns convert
                    ' to String without error.
                    TheseConnections.Connections(newConnection).UserName = CType(nn(line("UserID")), String)
                    TheseConnections.Connections(newConnection).Password = CType(nn(line("UserPW")), String)
                    TheseConnections.Connections(newConnection).DatabasePassword = CType(nn(line("DatabasePW")), String)
                    ' Only an exact uppercase Y sets Prompt; y, N or a null value all give False.
                    If nn(line("Prompt")) = "Y" Then
                        TheseConnections.Connections(newConnection).Prompt = True
                    Else
                        TheseConnections.Connections(newConnection).Prompt = False
                    End If


                    ' ISERIES and AS400 both map to the AS400 type, with library and server taken
                    ' from DefaultDatabase and DataSource. SQLSERVER uses these columns as catalog
                    ' and data source, and ACCESS uses DataSource as the database name. Any other
                    ' type leaves the type settings as AddConnection created them.
                    Select Case UCase(line("ConnectionType"))
                        Case "ISERIES"
                            TheseConnections.Connections(newConnection).DatabaseType = cDataConnections.cDatabaseType.AS400
                            TheseConnections.Connections(newConnection).AllLibaries = CStr(line("DefaultDatabase"))
                            TheseConnections.Connections(newConnection).LibaryName = CStr(line("DefaultDatabase"))
                            TheseConnections.Connections(newConnection).ServerName = CStr(line("DataSource"))

                        Case "AS400"                  ' in ED connections the AS400 data comes over as actual server name
                            '                           and as AS400 in the exqlmast
                            TheseConnections.Connections(newConnection).DatabaseType = cDataConnections.cDatabaseType.AS400
                            TheseConnections.Connections(newConnection).AllLibaries = CStr(line("DefaultDatabase"))
                            TheseConnections.Connections(newConnection).LibaryName = CStr(line("DefaultDatabase"))
                            TheseConnections.Connections(newConnection).ServerName = CStr(line("DataSource"))

                        Case "SQLSERVER"
                            TheseConnections.Connections(newConnection).DatabaseType = cDataConnections.cDatabaseType.SQLServer
                            TheseConnections.Connections(newConnection).Catalog = CStr(line("DefaultDatabase"))
                            TheseConnections.Connections(newConnection).Datasource = CStr(line("DataSource"))

                        Case "ACCESS"
                            TheseConnections.Connections(newConnection).DatabaseType = cDataConnections.cDatabaseType.Access
                            TheseConnections.Connections(newConnection).DatabaseName = CStr(line("DataSource"))

                    End Select
                    TheseConnections.Connections(newConnection).Name = CType(line("ConnectionName"), String)     ' reset name
                End If
            Next

            ' After all rows, the merged list is saved to gConnectionsFile, and then each
            ' connection's string is written to exqlMAST.
            MsgBox(CStr(j) & " Connections imported!", MsgBoxStyle.OkOnly, "Successful connections import")
            GlobalVariables.ConnetionsToXML(gConnectionsFile)
            PushConnectionStringsToCatalog()
        End If
    End Sub

    ''' <summary>
    ''' Writes each connection's string and web-service address to the exqlMAST rows with the same
    ''' SQLConnectionName. Nothing is written when Connections holds no array. A failure for one connection is
    ''' ignored and the loop moves on to the next.
    ''' </summary>
    Public Sub PushConnectionStringsToCatalog()
        Dim OleConn As New OleDb.OleDbConnection
        Dim cmd As New OleDb.OleDbCommand


        OleConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
        cmd.Connection = OleConn
        OleConn.Open()

        If Not TheseConnections.Connections Is Nothing Then
        For x As Integer = 0 To TheseConnections.Connections.GetUpperBound(0)
            Try
                ' The parameter order must match the ? order because OleDb binds by position.
                ' Clear removes the previous statement's values before each new set is added.
                cmd.CommandText = "UPDATE exqlMAST SET SQLQueryConnectionString = ? WHERE SQLConnectionName = ?"
                cmd.Parameters.Clear()
                ' ConnectionString is called with an empty argument to build each connection's
                ' string, and a Nothing result is stored as an empty string.
                cmd.Parameters.AddWithValue("@SQLQueryConnectionString", If(TheseConnections.Connections(x).ConnectionString(""), ""))
                cmd.Parameters.AddWithValue("@SQLConnectionName", If(TheseConnections.Connections(x).Name, ""))
                cmd.ExecuteNonQuery()

                ' If the first UPDATE throws for a connection, this second one is also skipped for
                ' that connection.
                cmd.CommandText = "UPDATE exqlMAST SET FromWebService = ? WHERE SQLConnectionName = ?"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@FromWebService", If(TheseConnections.Connections(x).WebServiceAddress, ""))
                cmd.Parameters.AddWithValue("@SQLConnectionName", If(TheseConnections.Connections(x).Name, ""))
                cmd.ExecuteNonQuery()

            Catch ex As Exception
                ' trap field not updated
            End Try
        Next
        End If
        cmd = Nothing
        OleConn.Close()
    End Sub

    ''' <summary>
    ''' Returns an empty string for DBNull and the value unchanged otherwise, so callers can CStr or
    ''' compare the result without a null check; Nothing passes through as Nothing.
    ''' </summary>
    Public Function nn(ByVal x As Object) As Object
        If x Is DBNull.Value Then
            nn = ""
        Else
            nn = x
        End If
    End Function

    Class LineSegments
        Public point1 As System.Drawing.Point
        Public point2 As System.Drawing.Point
    End Class

    ''' <summary>
    ''' Holds one drawn line's endpoints, a distance, the relationship ID it belongs to, and a
    ''' GraphicsPath created anew with each instance.
    ''' </summary>
    Class MyLine
        Public Startpoint As System.Drawing.Point
        Public endpoint As System.Drawing.Point
        Public Distance As Single
        Public RelationshipID As String
        Public gp As New System.Drawing.Drawing2D.GraphicsPath
    End Class
End Module
