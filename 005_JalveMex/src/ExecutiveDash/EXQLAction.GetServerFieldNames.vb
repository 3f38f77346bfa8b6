' Fills a caller-supplied array with the column names of one table, read from a SQL Server, AS400
' or System DSN source. The array is reset and seeded with an "*" / "All Fields" entry, and then
' one entry per column is appended through AddAvailFields. SQL Server columns come from
' information_schema with no description. The two ADODB branches read the provider's column schema
' rowset and pass along any column DESCRIPTION.
Option Explicit On

Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ADODB
Imports Microsoft.Office.Interop
Imports System.Net.Mail
Imports System.Runtime.InteropServices

Namespace ExecutiveDash
Partial Public Class EXQLAction

    ''' <summary>
    ''' AvailFields is passed ByRef and rebuilt on every call. For any QuerySource other than the
    ''' three handled, it ends with only the All Fields entry.
    ''' </summary>
    Public Sub GetServerFieldNames(ByVal tn As String, ByRef AvailFields As String(), ByVal QuerySource As ConnectionType, ByVal ConnectionString As String, Optional Username As String = "", Optional password As String = "", Optional inLib As String = "")
        '------------------------------------------------------------------
        '   pulls the available field names for the subject table
        '       if relevant to Library, remove from the name and add to the filter
        '------------------------------------------------------------------

        ' remove any comments from file names
        If tn.IndexOf("  (") > 0 Then
            ' Cuts the name at the first double-space-plus-parenthesis, so "ORDERS  (open orders)"
            ' becomes "ORDERS". A marker at position 0 is left in place because the test is > 0.
            tn = tn.Substring(0, tn.IndexOf("  ("))
        End If

        ' reset the available fields array
        AvailFields = Nothing

        ' add an All Fields prompt
        AddAvailFields(AvailFields, "*", "All Fields")


        '--------------------------------------------------------   SQL SERVER
        If QuerySource = ConnectionType.SQLServer Then
            Dim sqlCMD As SqlCommand
            Dim reader As SqlDataReader

            Dim myConnection As New SqlConnection
            myConnection.ConnectionString = ConnectionString


            sqlCMD = New SqlCommand()
            ' The table name is bound as a parameter, not concatenated. Only table_name is
            ' filtered, so every schema's table with that name adds its columns.
            sqlCMD.CommandText = "Select Column_name FROM information_schema.columns WHERE table_name = @tn"
            sqlCMD.Parameters.AddWithValue("@tn", tn)
            sqlCMD.Connection = myConnection

            ' Open sits outside the Try, so a connection failure propagates before any column is
            ' added.
            myConnection.Open()
            Try
                reader = sqlCMD.ExecuteReader()

                While reader.Read()
                    AddAvailFields(AvailFields, CStr(reader(0)), "")
                End While
                reader.Close()
            Finally
                myConnection.Close()
            End Try

            '--------------------------------------------------------   AS400
        ElseIf QuerySource = ConnectionType.AS400 Then

            Dim connectionAccess As New ADODB.Connection
            Dim rsAccessFromMainframe As New ADODB.Recordset
            Dim rsAccessFromMainframe1 As New ADODB.Recordset
            Dim rsAccessFromMainframecmd As New ADODB.Command

            If connectionAccess.State = ADODB.ObjectStateEnum.adStateClosed Then
                connectionAccess.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                connectionAccess.Open(ConnectionString)
                Try
                Dim SearchLib As String
                SearchLib = inLib
                ' Uppercasing precedes the prefix split. For example, "sales.orders" with no inLib
                ' gives SearchLib "SALES" and tn "ORDERS".
                tn = tn.ToUpper
                If SearchLib = "" AndAlso tn.IndexOf(".") > 0 Then SearchLib = tn.Substring(0, tn.IndexOf("."))
                ' When inLib is supplied, only a prefix exactly equal to inLib plus "." is
                ' removed. Any other qualifier stays in tn.
                tn = tn.Replace(SearchLib + ".", "")
                ' The restriction array maps to catalog, schema and table. Nothing leaves the
                ' catalog unrestricted, while the library restricts the schema.
                rsAccessFromMainframe =
                   connectionAccess.OpenSchema(ADODB.SchemaEnum.adSchemaColumns, New Object() {Nothing, SearchLib, tn})

                Do While Not rsAccessFromMainframe.EOF
                    ' A null DESCRIPTION becomes an empty description rather than being converted
                    ' with CStr.
                    If rsAccessFromMainframe.Fields("DESCRIPTION").Value Is DBNull.Value Then
                        AddAvailFields(AvailFields, CStr(rsAccessFromMainframe.Fields("COLUMN_NAME").Value), "")
                    Else
                        AddAvailFields(AvailFields, CStr(rsAccessFromMainframe.Fields("COLUMN_NAME").Value), CStr(rsAccessFromMainframe.Fields("DESCRIPTION").Value))
                    End If

                    rsAccessFromMainframe.MoveNext()
                Loop
                rsAccessFromMainframe.Close()
                connectionAccess.Close()
                Finally
                    ' On success, both objects are already closed and these checks do nothing.
                    ' After a failure mid-loop, they release whatever is still open.
                    If rsAccessFromMainframe.State <> ADODB.ObjectStateEnum.adStateClosed Then rsAccessFromMainframe.Close()
                    If connectionAccess.State <> ADODB.ObjectStateEnum.adStateClosed Then connectionAccess.Close()
                End Try
            End If

            '---------------------------------------------------------   SYSTEM DSN
        ElseIf QuerySource = ConnectionType.SystemDSN Then

            Dim connectionAccess As New ADODB.Connection
            Dim rsAccessFromMainframe As New ADODB.Recordset

            ' The empty Catch below swallows any error here. The caller then keeps whatever fields
            ' were added before the failure.
            Try
                If connectionAccess.State = ADODB.ObjectStateEnum.adStateClosed Then
                    connectionAccess.CursorLocation = ADODB.CursorLocationEnum.adUseServer
                    connectionAccess.ConnectionString = ConnectionString
                    connectionAccess.Open()
                End If
                ' Unlike the AS400 branch, this branch sets no schema restriction and does not
                ' uppercase, so tn must match the provider's stored name as given.
                rsAccessFromMainframe =
                   connectionAccess.OpenSchema(ADODB.SchemaEnum.adSchemaColumns, New Object() {Nothing, Nothing, tn})

                Do While Not rsAccessFromMainframe.EOF
                    If rsAccessFromMainframe.Fields("DESCRIPTION").Value Is DBNull.Value Then
                        AddAvailFields(AvailFields, CStr(rsAccessFromMainframe.Fields("COLUMN_NAME").Value), "")
                    Else
                        AddAvailFields(AvailFields, CStr(rsAccessFromMainframe.Fields("COLUMN_NAME").Value), CStr(rsAccessFromMainframe.Fields("DESCRIPTION").Value))
                    End If
                    rsAccessFromMainframe.MoveNext()
                Loop
                rsAccessFromMainframe.Close()
                connectionAccess.Close()
            Catch ex As Exception
            Finally
                ' These state checks let the Finally release the connection whether the loop
                ' finished or stopped partway.
                If rsAccessFromMainframe.State <> ADODB.ObjectStateEnum.adStateClosed Then rsAccessFromMainframe.Close()
                If connectionAccess.State <> ADODB.ObjectStateEnum.adStateClosed Then connectionAccess.Close()
            End Try
        End If
    End Sub


End Class
End Namespace
