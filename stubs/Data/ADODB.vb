' Stands in for ADODB, the COM ActiveX Data Objects library, as 001, 005 and 006 call it: Connection (Open, Close,
' State, ConnectionString, CursorLocation, Execute, OpenSchema of tables/columns, Errors), Recordset (Open, State, EOF,
' MoveNext, Fields("x").Value, Close), Command and the enums they pass. The work is handed on to System.Data.Odbc:
' an ODBC string ("DSN=..." or "Driver={...};...", as ADO's MSDASQL provider takes it) reaches a database through
' unixODBC. OLE DB providers (Provider=IBMDA400, Microsoft.Jet...) can't be had here: Open says so.
' RecordsetAdapter fills a DataTable from a Recordset, as OleDbDataAdapter.Fill(DataTable, Recordset) does on
' Windows (Mono's OleDbDataAdapter throws "OleDb is not implemented").
Imports System.Data
Imports System.Data.Common
Imports System.Data.Odbc

Namespace ADODB

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Enum CursorLocationEnum
        adUseServer = 2
        adUseClient = 3
    End Enum

    Public Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
    End Enum

    Public Enum CommandTypeEnum
        adCmdText = 1
        adCmdTable = 2
        adCmdStoredProc = 4
    End Enum

    Public Enum ConnectOptionEnum
        adConnectUnspecified = -1
    End Enum

    Public Enum SchemaEnum
        adSchemaColumns = 4
        adSchemaTables = 20
    End Enum

    ' The DATA_TYPE numbers of the columns schema (OLE DB type indicators).
    Public Enum DataTypeEnum
        adSmallInt = 2
        adInteger = 3
        adSingle = 4
        adDouble = 5
        adBoolean = 11
        adTinyInt = 16
        adBigInt = 20
        adChar = 129
        adWChar = 130
        adNumeric = 131
        adDBDate = 133
        adDBTimeStamp = 135
    End Enum

    Public Class [Error]
        Public Number As Integer
        Public Description As String
    End Class

    Public Class Connection
        Public Property ConnectionString As String = ""
        ''' <summary>
        ''' Stored but never read: every Recordset is filled in full on the client, even for
        ''' adUseServer, the default.
        ''' </summary>
        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
        Public ReadOnly Errors As New List(Of [Error])
        Friend Odbc As OdbcConnection

        Public ReadOnly Property State As Integer
            Get
                Return If(Odbc IsNot Nothing AndAlso Odbc.State = ConnectionState.Open, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public Sub Open(Optional ConnectionString As String = "", Optional UserID As String = "", Optional Password As String = "", Optional Options As Integer = ConnectOptionEnum.adConnectUnspecified)
            If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
            Dim b As New DbConnectionStringBuilder(True)
            b.ConnectionString = Me.ConnectionString
            If b.ContainsKey("Provider") Then
                If Not CStr(b("Provider")).ToUpper.StartsWith("MSDASQL") Then Throw New NotSupportedException("The OLE DB provider '" & CStr(b("Provider")) & "' is not available here; only ODBC connection strings (DSN=... or Driver={...}) open.")
                b.Remove("Provider")
            End If
            Rename(b, "User ID", "UID") : Rename(b, "Password", "PWD")
            If UserID <> "" Then b("UID") = UserID
            If Password <> "" Then b("PWD") = Password
            Odbc = New OdbcConnection(b.ConnectionString)
            Track(Sub() Odbc.Open())
        End Sub

        Private Shared Sub Rename(b As DbConnectionStringBuilder, k As String, odbcKey As String)
            If b.ContainsKey(k) Then b(odbcKey) = b(k) : b.Remove(k)
        End Sub

        Public Sub Close()
            If Odbc IsNot Nothing Then Odbc.Close()
        End Sub

        ' Runs SQL; a row-returning statement gives a Recordset, another one sets RecordsAffected.
        Public Function Execute(CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional Options As Integer = -1) As Recordset
            Dim n As Integer
            ' Options is ignored, and the returned Recordset keeps State adStateClosed even when
            ' it holds rows, where ADO returns an open one.
            Execute = Query(CommandText, Nothing, n)
            RecordsAffected = n
        End Function

        Friend Function Query(CommandText As String, Parameters As List(Of Object), ByRef RecordsAffected As Integer) As Recordset
            Dim rs As New Recordset, n As Integer
            Track(Sub()
                      Using cmd As New OdbcCommand(CommandText, Odbc)
                          If Parameters IsNot Nothing Then
                              For Each p In Parameters : cmd.Parameters.AddWithValue("?", p) : Next
                          End If
                          Using r = cmd.ExecuteReader()
                              For i = 0 To r.FieldCount - 1
                                  rs.Table.Columns.Add(r.GetName(i), r.GetFieldType(i))
                              Next
                              Dim values(r.FieldCount - 1) As Object
                              Do While r.FieldCount > 0 AndAlso r.Read()
                                  r.GetValues(values) : rs.Table.Rows.Add(values)
                              Loop
                              n = r.RecordsAffected
                          End Using
                      End Using
                  End Sub)
            RecordsAffected = n
            Return rs
        End Function

        ' The tables and columns schemas are read from information_schema (OdbcConnection.GetSchema fails under Mono).
        ' Restrictions are catalog, schema, table[, type]; Nothing or "" leaves that part unfiltered.
        Public Function OpenSchema(Schema As SchemaEnum, Optional Restrictions As Object = Nothing) As Recordset
            Dim sql As String, names = {"table_catalog", "table_schema", "table_name", "table_type"}
            If Schema = SchemaEnum.adSchemaTables Then
                sql = "SELECT table_catalog AS TABLE_CATALOG, table_schema AS TABLE_SCHEMA, table_name AS TABLE_NAME, CASE WHEN table_schema IN ('information_schema','pg_catalog','mysql','performance_schema','sys') THEN 'SYSTEM TABLE' WHEN table_type = 'BASE TABLE' THEN 'TABLE' ELSE table_type END AS TABLE_TYPE, '' AS DESCRIPTION FROM information_schema.tables WHERE 1=1"
            Else
                sql = "SELECT table_catalog AS TABLE_CATALOG, table_schema AS TABLE_SCHEMA, table_name AS TABLE_NAME, column_name AS COLUMN_NAME, ordinal_position AS ORDINAL_POSITION, data_type AS TYPE_NAME, '' AS DESCRIPTION FROM information_schema.columns WHERE 1=1"
            End If
            Dim values As New List(Of Object)
            ' A table given as schema.table (a table picked with a library) restricts that schema and table.
            If Restrictions IsNot Nothing AndAlso UBound(Restrictions) >= 2 AndAlso TypeOf Restrictions(2) Is String AndAlso CStr(Restrictions(2)).Contains(".") Then
                Dim parts = CStr(Restrictions(2)).Split("."c)
                Restrictions = New Object() {Restrictions(0), parts(parts.Length - 2), parts(parts.Length - 1)}
            End If
            If Restrictions IsNot Nothing Then
                ' The fourth restriction, TABLE_TYPE for adSchemaTables, is ignored in this stub,
                ' though ADO filters on it.
                For i = 0 To Math.Min(UBound(Restrictions), 2)
                    If Not IsNothing(Restrictions(i)) AndAlso Not IsDBNull(Restrictions(i)) AndAlso CStr(Restrictions(i)) <> "" Then
                        sql &= " AND UPPER(" & names(i) & ") = UPPER(?)" : values.Add(CStr(Restrictions(i)))
                    End If
                Next
            End If
            ' These rowsets carry fewer columns than ADO's TABLES and COLUMNS schema rowsets, and
            ' DESCRIPTION is always empty.
            Dim rs = Query(sql & If(Schema = SchemaEnum.adSchemaTables, " ORDER BY 3", " ORDER BY 2, 3, 5"), values, 0)
            If Schema = SchemaEnum.adSchemaColumns Then
                rs.Table.Columns.Add("DATA_TYPE", GetType(Integer))
                For Each row As DataRow In rs.Table.Rows
                    row("DATA_TYPE") = TypeNumber(CStr(row("TYPE_NAME")).ToLower)
                Next
            End If
            Return rs
        End Function

        Private Shared Function TypeNumber(t As String) As DataTypeEnum
            Select Case t
                Case "boolean", "bit" : Return DataTypeEnum.adBoolean
                Case "smallint" : Return DataTypeEnum.adSmallInt
                Case "integer", "int", "mediumint" : Return DataTypeEnum.adInteger
                Case "bigint" : Return DataTypeEnum.adBigInt
                Case "tinyint" : Return DataTypeEnum.adTinyInt
                Case "real", "float" : Return DataTypeEnum.adSingle
                Case "double precision", "double" : Return DataTypeEnum.adDouble
                Case "numeric", "decimal" : Return DataTypeEnum.adNumeric
                Case "date" : Return DataTypeEnum.adDBDate
                Case "character", "char" : Return DataTypeEnum.adChar
            End Select
            If t.StartsWith("timestamp") OrElse t = "datetime" Then Return DataTypeEnum.adDBTimeStamp
            Return DataTypeEnum.adWChar
        End Function

        ' ADO lists a provider's errors in Errors; ODBC errors are copied there before they are raised.
        Friend Sub Track(work As Action)
            Errors.Clear()
            Try
                work()
            Catch ex As OdbcException
                For Each e As OdbcError In ex.Errors
                    ' Number takes the driver's native code here; ADO keeps that in
                    ' Error.NativeError and gives Number its own error code.
                    Errors.Add(New [Error] With {.Number = e.NativeError, .Description = e.Message})
                Next
                Throw
            End Try
        End Sub
    End Class

    Public Class Field
        Friend Rs As Recordset
        Public ReadOnly Property Name As String
        Friend Sub New(rs As Recordset, name As String)
            Me.Rs = rs : Me.Name = name
        End Sub
        ''' <summary>
        ''' Read-only in this stub; ADO's Field.Value can also be assigned.
        ''' </summary>
        Public ReadOnly Property Value As Object
            Get
                If Rs.EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
                Return Rs.Table.Rows(Rs.Position)(Name)
            End Get
        End Property
    End Class

    Public Class Fields
        Friend Rs As Recordset
        Default Public ReadOnly Property Item(Index As Object) As Field
            Get
                Dim c = If(TypeOf Index Is String, Rs.Table.Columns(CStr(Index)), Rs.Table.Columns(CInt(Index)))
                If c Is Nothing Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & CStr(Index))
                Return New Field(Rs, c.ColumnName)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Rs.Table.Columns.Count
            End Get
        End Property
    End Class

    ' Rows are read in full when opened; the cursor then walks them forward.
    Public Class Recordset
        Friend Table As New DataTable
        Friend Position As Integer
        Public ReadOnly Fields As New Fields With {.Rs = Me}
        Public State As Integer = ObjectStateEnum.adStateClosed

        ''' <summary>
        ''' CursorType and LockType are ignored; the rows are always a read-only copy.
        ''' </summary>
        Public Sub Open(Source As Object, ActiveConnection As Object, Optional CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly, Optional LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly, Optional Options As Integer = -1)
            Dim cn As Connection = TryCast(ActiveConnection, Connection)
            If cn Is Nothing Then cn = New Connection : cn.Open(CStr(ActiveConnection))
            Table = cn.Execute(CStr(Source)).Table
            Position = 0 : State = ObjectStateEnum.adStateOpen
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return Position >= Table.Rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            ' Past the end this only raises Position; ADO raises an error when MoveNext is called
            ' while EOF is True.
            Position += 1
        End Sub

        Public Sub Close()
            Table = New DataTable : Position = 0 : State = ObjectStateEnum.adStateClosed
        End Sub
    End Class

    ''' <summary>
    ''' Empty here: none of ADO Command's members exist.
    ''' </summary>
    Public Class Command
    End Class

    ' The COM interop classes behind Connection and Recordset, which 006 creates by name.
    Public Class ConnectionClass
        Inherits Connection
    End Class
    Public Class RecordsetClass
        Inherits Recordset
    End Class

    Public Class RecordsetAdapter
        Inherits System.ComponentModel.Component
        ' Copies the recordset's remaining rows into dataTable, adding the columns it lacks, and returns the row count.
        Public Function Fill(dataTable As DataTable, ADODBRecordSet As Recordset) As Integer
            Dim src = ADODBRecordSet.Table
            For Each c As DataColumn In src.Columns
                If Not dataTable.Columns.Contains(c.ColumnName) Then dataTable.Columns.Add(c.ColumnName, c.DataType)
            Next
            Dim n = 0
            Do While Not ADODBRecordSet.EOF
                Dim row = dataTable.NewRow()
                For Each c As DataColumn In src.Columns
                    row(c.ColumnName) = src.Rows(ADODBRecordSet.Position)(c)
                Next
                dataTable.Rows.Add(row) : n += 1
                ADODBRecordSet.MoveNext()
            Loop
            Return n
        End Function
    End Class

End Namespace
