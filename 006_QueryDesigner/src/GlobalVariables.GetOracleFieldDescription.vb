' Looks up a column's description in Oracle's DICT_COLUMNS view, using the ORACLENET connection
' string from the shared ThisConnection. It returns an empty string when no row matches or when
' any error occurs.
Imports System.Data.OleDb
Imports System.Diagnostics
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports System.Data.Odbc
Imports ADODB

Module GlobalVariables

#Region " Global Variables "
    ''' <summary>
    ''' Must be assigned before GetOracleFieldDescription runs, since that function reads its
    ''' connection string here outside the Try, so the call throws.
    ''' </summary>
    Public ThisConnection As cDataConnections.cDataConnection
#End Region

#Region " Function to get Oracle Fields "
    Public Function GetOracleFieldDescription(ByVal tn As String, ByVal fn As String) As String
        Dim sFieldDescription As String
        Dim oConn As New OracleConnection
        Dim oDR As OracleDataReader
        Dim oCo As OracleCommand

        oConn.ConnectionString = ThisConnection.ConnectionString("ORACLENET")

        If ExqlINI.Debug = True Then Debug.WriteLine(oConn.ConnectionString)

        If ExqlINI.Debug = True Then Debug.WriteLine(oConn.ConnectionString)
        oCo = New OracleCommand
        Try
            oCo.CommandText = "SELECT * FROM DICT_COLUMNS "
            oCo.CommandText &= "WHERE TABLE_NAME = :tn AND "
            oCo.CommandText &= " COLUMN_NAME = :fn "
            ' Bound by name to :tn and :fn, so the names never enter the SQL text.
            ' Added as parameter objects: Mono's OracleParameterCollection has no AddWithValue.
            oCo.Parameters.Add(New OracleParameter("tn", tn))
            oCo.Parameters.Add(New OracleParameter("fn", fn))
            oCo.Connection = oConn
            oConn.Open()
            Application.DoEvents()
            oDR = oCo.ExecuteReader
            Application.DoEvents()

            sFieldDescription = ""
            While oDR.Read()
                ' Each row overwrites the previous value, so with several matches the last row's
                ' third column (ordinal 2) wins, and with no rows the result stays "".
                sFieldDescription = oDR(2)
            End While

            oConn.Close()

            GetOracleFieldDescription = sFieldDescription
        Catch ex As Exception
            If Not oConn Is Nothing Then
                If oConn.State <> ConnectionState.Closed Then
                    oConn.Close()
                    oConn = Nothing
                End If
            End If
            ' Any failure yields "", the same as a column without a description, so callers cannot
            ' tell the two apart.
            GetOracleFieldDescription = ""
        End Try

    End Function
#End Region

End Module
