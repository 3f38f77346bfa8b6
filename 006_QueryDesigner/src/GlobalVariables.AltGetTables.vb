' Both functions list the tables of one iSeries library by querying qsys2.SYSTABLES over ODBC,
' register each qualifying table with ThisQuery.AddAvailTable, and write a "name|text" line per
' table to a cache file named from the connection ID and library. They follow the same order:
' resolve the library name, open the shared TableSW writer, run the one-parameter query, fill a
' DataTable, close the connection, then walk the rows. AltGetTables trims TABLE_TEXT in SQL and
' accepts types P, L, A, T and V, while AltGetTablesNET accepts only P, L and A. Progress goes to
' the optional txtstatus box and StatusFrm.ProgressBar1, and any exception ends in a message box
' and a False result.
Imports System.IO
Imports DevExpress.XtraReports.UserDesigner
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports C1.Win.C1TrueDBGrid
Imports System.Resources

Partial Module GlobalVariables

    ' Global Vars used in Routines




    Public Function AltGetTables(Optional ByRef txtstatus As System.Windows.Forms.TextBox = Nothing) As Boolean

        '' added tableSW 
        Dim SrcConn As OdbcConnection = Nothing

        ' The Try starts before the writer is created, so any failure, including file creation,
        ' returns False instead of propagating.
        Try

            'Open Connection
            ' Declare variables.
            Dim CMD As OdbcCommand
            Dim DR As DataRow
            Dim DT As DataTable
            Dim strSQL As String
            Dim ODBCDApt As OdbcDataAdapter
            Dim CurrentQueryLibraryName As String


            DT = New DataTable
            SrcConn = New OdbcConnection
            CMD = New OdbcCommand

            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Using Alt for Tables list" & vbCrLf
            End If

            ' When iSeriesPromptDatabaseLibName is set, the library comes from gCurrentLibrary
            ' with "&lib" replaced instead; for example "&lib" with a prompt name of "sales"
            ' becomes "SALES".
            CurrentQueryLibraryName = ThisConnection.LibaryName.ToUpper
            If ExqlINI.iSeriesPromptDatabaseLibName <> "" Then
                CurrentQueryLibraryName = gCurrentLibrary.Replace("&lib", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            End If
            ' gCurrentLibrary is not uppercased by the Replace, so this final ToUpper makes the
            ' whole parameter value uppercase.
            CurrentQueryLibraryName = CurrentQueryLibraryName.ToUpper

            ' The file goes under the public documents folder, in company and product folders read
            ' from resources, and StreamWriter(path) replaces any existing file for this
            ' connection and library.
            TableSW = New System.IO.StreamWriter(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & CurrentQueryLibraryName & ".txt")

            ' ODBC parameters are positional, so the single ? receives the value added below and
            ' the name "@SCHEMA" is not matched against the SQL.
            strSQL = "SELECT  qsys2.SYSTABLES.TABLE_NAME, qsys2.SYSTABLES.TABLE_TYPE, qsys2.SYSTABLES.SYSTEM_TABLE_SCHEMA, TRIM(qsys2.SYSTABLES.TABLE_TEXT) as TABLE_TEXT" & _
                " FROM qsys2.SYSTABLES " & _
                " WHERE " & _
                " (((qsys2.SYSTABLES.SYSTEM_TABLE_SCHEMA)=?) ) "
            CMD.CommandText = strSQL
            CMD.Parameters.AddWithValue("@SCHEMA", CurrentQueryLibraryName)
            ' A timeout of 0 lets the catalog query wait without limit.
            CMD.CommandTimeout = 0
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "CN = " & ThisConnection.ConnectionString("") & vbCrLf
            End If
            ' SrcConn was created just above, so it is never open here and the connection string
            ' is always assigned.
            If SrcConn.State <> ConnectionState.Open Then
                SrcConn.ConnectionString = ThisConnection.ConnectionString("") ' cn


                SrcConn.Open()
            End If

            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Connection OPEN..." & vbCrLf
            End If

            ' Use ODBC adaptor

            CMD.Connection = SrcConn
            ODBCDApt = New OdbcDataAdapter(CMD)

            ' Fill table
            DT.BeginLoadData()

            ODBCDApt.Fill(DT)
            DT.EndLoadData()
            ' The connection is closed before the loop; the rows are then read from the filled
            ' DataTable.
            SrcConn.Close()

            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Table List Loaded..." & vbCrLf
            End If

            Dim count As Integer = 0

            For Each DR In DT.Rows

                If Not txtstatus Is Nothing Then
                    txtstatus.Text += vbCrLf & "Found: " & DR("TABLE_TYPE") & "  -  " & DR("TABLE_NAME")
                End If

                ' DR values are Objects and UCase converts them to strings; rows of any other type
                ' are only echoed to txtstatus and are not added or written.
                If UCase(DR("TABLE_TYPE")) = "P" Or UCase(DR("TABLE_TYPE")) = "L" Or UCase(DR("TABLE_TYPE")) = "A" Or UCase(DR("TABLE_TYPE")) = "T" Or UCase(DR("TABLE_TYPE")) = "V" Then
                    ThisQuery.AddAvailTable(Trim(DR("TABLE_NAME")), Trim(DR("TABLE_TEXT")))
                    ' Each accepted table becomes one "NAME|TEXT" line, in the order the query
                    ' returned the rows.
                    TableSW.WriteLine(Trim(DR("TABLE_NAME")) & "|" & Trim(DR("TABLE_TEXT")))
                    count = count + 1
                    ' The bar cycles instead of tracking a total: from 0, every 99 accepted tables
                    ' it resets to 0, so 150 tables leave it at 51.
                    StatusFrm.ProgressBar1.Value = StatusFrm.ProgressBar1.Value + 1
                    If StatusFrm.ProgressBar1.Value = 99 Then
                        StatusFrm.ProgressBar1.Value = 0
                    End If
                End If
                ' DoEvents lets the status box and progress bar repaint during long table lists.
                Application.DoEvents()
            Next
            ' Closing the writer flushes the buffered lines to the file.
            TableSW.Close()
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Done retrieving Tables " & vbCrLf
                txtstatus.Text += vbCrLf & " Found " & count & " tables from database"
            End If

            Return True
        Catch ee As Exception
            ' Closing an unopened OdbcConnection does not throw, so this is reached whatever step
            ' failed.
            If SrcConn IsNot Nothing Then SrcConn.Close()
            Try
                TableSW.Close()
            Catch ae As Exception

            End Try

            MsgBox("Error in Alt: " & ee.Message)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Same flow as AltGetTables apart from the SQL at 161 and the type filter at 204.
    ''' </summary>
    Public Function AltGetTablesNET(Optional ByRef txtstatus As System.Windows.Forms.TextBox = Nothing) As Boolean

        '' added tableSW 
        Dim SrcConn As OdbcConnection = Nothing

        Try

            'Open Connection
            ' Declare variables.
            Dim CMD As OdbcCommand
            Dim DR As DataRow
            Dim DT As DataTable
            Dim strSQL As String
            Dim ODBCDApt As OdbcDataAdapter
            Dim CurrentQueryLibraryName As String


            DT = New DataTable
            SrcConn = New OdbcConnection
            CMD = New OdbcCommand

            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Using NET Provider for Tables list" & vbCrLf
            End If

            CurrentQueryLibraryName = ThisConnection.LibaryName.ToUpper
            If ExqlINI.iSeriesPromptDatabaseLibName <> "" Then
                CurrentQueryLibraryName = gCurrentLibrary.Replace("&lib", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            End If
            CurrentQueryLibraryName = CurrentQueryLibraryName.ToUpper

            TableSW = New System.IO.StreamWriter(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & CurrentQueryLibraryName & ".txt")

            ' TABLE_TEXT is not trimmed in SQL here; the padding is removed only by the VB Trim
            ' calls at 205 and 206.
            strSQL = "SELECT  qsys2.SYSTABLES.TABLE_NAME, qsys2.SYSTABLES.TABLE_TYPE, qsys2.SYSTABLES.SYSTEM_TABLE_SCHEMA, qsys2.SYSTABLES.TABLE_TEXT" & _
                " FROM qsys2.SYSTABLES " & _
                " WHERE " & _
                " (((qsys2.SYSTABLES.SYSTEM_TABLE_SCHEMA)=?) ) "
            CMD.CommandText = strSQL
            CMD.Parameters.AddWithValue("@SCHEMA", CurrentQueryLibraryName)
            CMD.CommandTimeout = 0
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "CN = " & ThisConnection.ConnectionString("") & vbCrLf
            End If
            If SrcConn.State <> ConnectionState.Open Then
                SrcConn.ConnectionString = ThisConnection.ConnectionString("") ' cn
                SrcConn.Open()
            End If

            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Connection OPEN..." & vbCrLf
            End If

            ' Use ODBC adaptor

            CMD.Connection = SrcConn
            ODBCDApt = New OdbcDataAdapter(CMD)

            ' Fill table
            DT.BeginLoadData()

            ODBCDApt.Fill(DT)
            DT.EndLoadData()
            SrcConn.Close()

            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Table List Loaded..." & vbCrLf
            End If

            Dim count As Integer = 0

            For Each DR In DT.Rows

                If Not txtstatus Is Nothing Then
                    txtstatus.Text += vbCrLf & "Found: " & DR("TABLE_TYPE") & "  -  " & DR("TABLE_NAME")
                End If

                ' Only types P, L and A are accepted, so rows of type T or V are echoed to
                ' txtstatus but never added or written to the file.
                If UCase(DR("TABLE_TYPE")) = "P" Or UCase(DR("TABLE_TYPE")) = "L" Or UCase(DR("TABLE_TYPE")) = "A" Then
                    ThisQuery.AddAvailTable(Trim(DR("TABLE_NAME")), Trim(DR("TABLE_TEXT")))
                    TableSW.WriteLine(Trim(DR("TABLE_NAME")) & "|" & Trim(DR("TABLE_TEXT")))
                    count = count + 1
                    StatusFrm.ProgressBar1.Value = StatusFrm.ProgressBar1.Value + 1
                    ' The same 0 to 99 cycling as in AltGetTables.
                    If StatusFrm.ProgressBar1.Value = 99 Then
                        StatusFrm.ProgressBar1.Value = 0
                    End If
                End If
                Application.DoEvents()
            Next
            TableSW.Close()
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Done retrieving Tables " & vbCrLf
                txtstatus.Text += vbCrLf & " Found " & count & " tables from database"
            End If

            Return True
        Catch ee As Exception
            If SrcConn IsNot Nothing Then SrcConn.Close()
            Try
                TableSW.Close()
            Catch ae As Exception

            End Try

            ' The text matches AltGetTables' message, so it does not show which of the two
            ' functions failed.
            MsgBox("Error in Alt: " & ee.Message)
            Return False
        End Try


    End Function


End Module
