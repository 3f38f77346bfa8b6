' Fills the caller's AvailFields array with the column names of one table or view, each with a
' description where the source supplies one, ahead of a leading "*" entry meaning all fields. Each
' entry goes through AddAvailFields, and QuerySource picks the path. SQL Server is read through
' information_schema.columns. An AS400 connection is read through the ADODB column schema,
' filtered by library and table. A System DSN is read through the same schema filtered by table
' name alone. The array is cleared first, so each call replaces the previous list rather than
' adding to it.
#Region "Imports"
Imports System
Imports System.Data.OleDb
Imports System.Security
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports ADODB
Imports DevExpress.Utils
Imports DevExpress.XtraBars
#End Region
Namespace JalveMex
Partial Public Class EXQLAction
#Region "GetServerFieldNames"
    Public Sub GetServerFieldNames(ByVal tn As String, ByRef AvailFields() As String, ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, Optional ByVal Username As String = "", Optional ByVal password As String = "", Optional ByVal inLib As String = "")
        ' A display suffix starting with two spaces and a parenthesis is cut off before lookup, so
        ' "ORDERS  (view)" becomes "ORDERS". The test is > 0, so a name that starts with that
        ' suffix is left whole.
        Dim HasSuffix As Boolean = tn.IndexOf("  (") > 0
        If HasSuffix = True Then tn = tn.Substring(0, tn.IndexOf("  ("))
        ' Erase sets the ByRef array to Nothing, so the "*" entry added next is always the first
        ' item.
        Erase AvailFields
        '------------------------------------------------------------------------------------------------
        'Load (*) option for Selecting All Fields
        '------------------------------------------------------------------------------------------------
        AddAvailFields(AvailFields, "*", "All Fields")
        '------------------------------------------------------------------------------------------------
        Select Case QuerySource
            ' This branch has no Catch, so connection or query errors reach the caller.
            Case ConnectionType.SQLServer
                Dim ShowTables As ConnectionType
                Dim CN As New SqlConnection
                CN.ConnectionString = ConnectionString
                Dim VRS As SqlDataReader = Nothing
                Dim CMD As New SqlCommand
                ' The filter is on table_name only, so a table name present in several schemas
                ' returns the columns of each.
                CMD.CommandText = "Select Column_name FROM information_schema.columns WHERE table_name = @tn"
                CMD.Parameters.AddWithValue("@tn", tn)
                CMD.Connection = CN
                Try
                    CN.Open()
                    VRS = CMD.ExecuteReader()
                    Do While VRS.Read
                        AddAvailFields(AvailFields, VRS.Item(0), "")
                    Loop
                    VRS.Close()
                    CN.Close()
                Finally
                    If VRS IsNot Nothing Then VRS.Close()
                    CN.Close()
                End Try
            ' This branch has no Catch, so open or schema errors reach the caller after the
            ' Finally closes what is open.
            Case ConnectionType.AS400
                '---------------------------------------------------------------------------------------------
                'Get Available Fields
                '----------------------------------------------------------------------------------------------------------------
                Dim conn As New ADODB.Connection
                Dim rsCol As New ADODB.Recordset, rsFields As New ADODB.Recordset, cmdA400 As New ADODB.Command

                If conn.State = ADODB.ObjectStateEnum.adStateClosed Then
                    '-------------------------------------------------------------------------------------------------
                    'inLib : Used to read from specific Libraries on CUBE
                    '-------------------------------------------------------------------------------------------------
                    conn.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                    Try
                    conn.Open(ConnectionString)
                    Dim CurrentLib As String = inLib
                    ' The name is uppercased before the prefix is removed, so inLib must be
                    ' uppercase to match; with inLib "LIB1", "lib1.orders" becomes "ORDERS". When
                    ' inLib is empty the name's own prefix is the library.
                    tn = tn.ToUpper
                    If CurrentLib = "" AndAlso tn.IndexOf(".") > 0 Then CurrentLib = tn.Substring(0, tn.IndexOf("."))
                    tn = tn.Replace(CurrentLib & ".", "")
                    ' The restriction array is catalog, schema and table, with the library used as
                    ' the schema. The table name here is the uppercased name with its library
                    ' prefix removed.
                    rsCol = conn.OpenSchema(ADODB.SchemaEnum.adSchemaColumns, New Object() {Nothing, CurrentLib, tn})
                    Do While Not rsCol.EOF
                        ' When the column has no description, an empty description is passed
                        ' instead of DBNull.
                        If rsCol.Fields("DESCRIPTION").Value Is System.DBNull.Value Then
                            AddAvailFields(AvailFields, rsCol.Fields("COLUMN_NAME").Value, "")
                        Else
                            AddAvailFields(AvailFields, rsCol.Fields("COLUMN_NAME").Value, rsCol.Fields("DESCRIPTION").Value)
                        End If
                        rsCol.MoveNext()
                    Loop
                    rsCol.Close()
                    conn.Close()
                    Finally
                        ' The Finally closes the recordset and connection only if they are still
                        ' open, so the closes inside the Try are not repeated.
                        If rsCol IsNot Nothing AndAlso rsCol.State <> ADODB.ObjectStateEnum.adStateClosed Then rsCol.Close()
                        If conn.State <> ADODB.ObjectStateEnum.adStateClosed Then conn.Close()
                    End Try
                End If
            ' Errors in this branch are caught and dropped, so the caller gets whatever fields
            ' were added before the failure, at least the "*" entry.
            Case ConnectionType.SystemDSN
                '---------------------------------------------------------------------------------------------
                'Get Available Fields
                '----------------------------------------------------------------------------------------------------------------
                Dim Sconn As New ADODB.Connection
                Dim rsCol As New ADODB.Recordset
                Try
                    If Sconn.State = ADODB.ObjectStateEnum.adStateClosed Then
                        Sconn.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                        Sconn.ConnectionString = ConnectionString
                        Sconn.Open()
                    End If
                    ' Only the table name restricts the schema here, with no catalog or schema
                    ' given. Unlike the AS400 branch, the name is used as passed, without
                    ' uppercasing or prefix removal.
                    rsCol = Sconn.OpenSchema(ADODB.SchemaEnum.adSchemaColumns, New Object() {Nothing, Nothing, tn})
                    Do While Not rsCol.EOF
                        If rsCol.Fields("DESCRIPTION").Value Is System.DBNull.Value Then
                            AddAvailFields(AvailFields, rsCol.Fields("COLUMN_NAME").Value, "")
                        Else
                            AddAvailFields(AvailFields, rsCol.Fields("COLUMN_NAME").Value, rsCol.Fields("DESCRIPTION").Value)
                        End If
                        rsCol.MoveNext()
                    Loop
                    rsCol.Close()
                    Sconn.Close()
                Catch ex As Exception

                Finally
                    ' These closes run after success, after a caught error, or after a failed
                    ' open, and each checks the state first.
                    If rsCol IsNot Nothing AndAlso rsCol.State <> ADODB.ObjectStateEnum.adStateClosed Then rsCol.Close()
                    If Sconn.State <> ADODB.ObjectStateEnum.adStateClosed Then Sconn.Close()
                End Try
        End Select
    End Sub
#End Region
End Class
End Namespace
