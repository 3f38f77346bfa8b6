' Builds the query designer's lists of available tables and fields by reading the IBM i catalog
' views qsys2.SYSTABLES and qsys2.SYSCOLUMNS through ADO. Each query runs on an ADODB connection
' opened from ThisConnection, and the recordset is copied into a DataTable with
' OleDbDataAdapter.Fill before any rows are processed. The rows are then passed to
' ThisQuery.AddAvailTable or ThisQuery.AddAvailFields, and the StatusFrm progress bar advances
' with each one. CloseAdo is the shared cleanup on both normal and error paths.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports System.Runtime.InteropServices
Imports System.Data.OracleClient
Imports System.Text
Imports System.Data.Odbc
Imports System.IO


Partial Module GlobalVariables



    ''' <summary>
    ''' Returns True once the table list is loaded and written to the cache file. It returns False
    ''' after an error has been shown in a message box. Every status line is guarded, so passing no
    ''' TextBox just runs silently.
    ''' </summary>
    Public Function AltGetTablesOLEDB(Optional ByRef txtstatus As TextBox = Nothing) As Boolean
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim cnn As ADODB.Connection = Nothing
        Try
            Dim tbl As DataTable = New DataTable
            Dim ProcessORender As ADODB.Recordset = New ADODB.Recordset
            Dim cmd As ADODB.Command = New ADODB.Command
            Dim schema As String
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Using Alt for Tables list" & vbCrLf
            End If
            ' By default the schema is the connection's library. When a prompt library name is
            ' set, the schema comes from gCurrentLibrary with "&lib" swapped for that name
            ' instead. For example, "&libX" with prompt "abc" gives "abcX", which becomes "ABCX"
            ' after the ToUpper that follows.
            schema = ThisConnection.LibaryName.ToUpper
            If ExqlINI.iSeriesPromptDatabaseLibName <> "" Then
                schema = gCurrentLibrary.Replace("&lib", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            End If
            schema = schema.ToUpper
            ' TableSW is a module-level writer. It creates one cache file per connection ID and
            ' schema, and each kept table is written to it as NAME|TEXT.
            TableSW = New System.IO.StreamWriter(PublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data\" & ThisConnection.ID & "_" & schema & ".txt")
            cnn = New ADODB.Connection
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Connection Created... " & vbCrLf
            End If
            cnn.CursorLocation = ADODB.CursorLocationEnum.adUseServer
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "CN String for Schema =" & ThisConnection.ConnectionString("") & vbCrLf
            End If
            cnn.Open(ThisConnection.ConnectionString(""), ThisConnection.UserName, ThisConnection.Password)
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Connection OPEN..." & vbCrLf
            End If

            Dim temps As String
            ' Single quotes in the schema are doubled so the value stays inside the SQL literal.
            ' For example, O'X is sent as 'O''X'.
            temps = "SELECT  qsys2.SYSTABLES.TABLE_NAME, qsys2.SYSTABLES.TABLE_TYPE, qsys2.SYSTABLES.SYSTEM_TABLE_SCHEMA, TRIM(qsys2.SYSTABLES.TABLE_TEXT) as TABLE_TEXT FROM qsys2.SYSTABLES  WHERE  (((qsys2.SYSTABLES.SYSTEM_TABLE_SCHEMA)='" & schema.Replace("'", "''") & "') ) "
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & temps
                Application.DoEvents()
            End If

            If cnn Is Nothing Then
                If Not txtstatus Is Nothing Then
                    txtstatus.Text += vbCrLf & "cntmp became nothing"
                End If
            End If
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Executing SQL... "
                txtstatus.ScrollToCaret()
            End If
            ' DoEvents runs before and after the blocking Open so the form can repaint while the
            ' catalog query runs.
            Application.DoEvents()
            rs.Open(temps, cnn)
            Application.DoEvents()
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Recordset Open"
            End If

            Dim da As OleDbDataAdapter = New OleDbDataAdapter
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Beginning Data Load"
                txtstatus.ScrollToCaret()
                Application.DoEvents()
            End If
            ' BeginLoadData suspends notifications and constraint checks while Fill copies the ADO
            ' recordset into the DataTable. EndLoadData turns them back on after the recordset is
            ' closed.
            tbl.BeginLoadData()
            da.Fill(tbl, rs)
            If Not rs Is Nothing Then
                rs.Close()
            Else
                If Not txtstatus Is Nothing Then
                    txtstatus.Text += vbCrLf & "Return table was nothing"
                End If
            End If
            If Not tbl Is Nothing Then
                tbl.EndLoadData()
            Else
                If Not txtstatus Is Nothing Then
                    txtstatus.Text += vbCrLf & "Return table was nothing"
                End If
            End If
            ' The connection is closed before the rows are walked, so the loop below reads only
            ' the in-memory table.
            If Not cnn Is Nothing Then
                cnn.Close()
            Else
                If Not txtstatus Is Nothing Then
                    txtstatus.Text += vbCrLf & "Connection was nothing"
                End If
            End If

            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Table List Loaded..." & vbCrLf
            End If


            Dim cnt As Integer = 0
            If Not tbl Is Nothing Then
                For Each row As DataRow In tbl.Rows
                    If Not txtstatus Is Nothing Then
                        txtstatus.Text += vbCrLf & "Found: " & row("TABLE_TYPE") & "  -  " & row("TABLE_NAME")
                    End If
                    ' Only rows whose TABLE_TYPE is P, L, A, T or V are added and counted. The
                    ' "Found" line above still logs every row.
                    If UCase(row("TABLE_TYPE")) = "P" Or UCase(row("TABLE_TYPE")) = "L" Or UCase(row("TABLE_TYPE")) = "A" Or UCase(row("TABLE_TYPE")) = "T" Or UCase(row("TABLE_TYPE")) = "V" Then

                        ThisQuery.AddAvailTable(Trim(row("TABLE_NAME")), Trim(row("TABLE_TEXT")))
                        TableSW.WriteLine(Trim(row("TABLE_NAME")) & "|" & Trim(row("TABLE_TEXT")))
                        cnt += 1
                        ' The progress bar counts up one step per kept table and wraps to 0 when
                        ' it reaches 99. For example, the 100th table shows 0, not 100.
                        StatusFrm.ProgressBar1.Value += 1
                        If StatusFrm.ProgressBar1.Value = 99 Then
                            StatusFrm.ProgressBar1.Value = 0
                        End If
                    End If

                    Application.DoEvents()
                Next
            End If


            TableSW.Close()
            If Not txtstatus Is Nothing Then
                txtstatus.Text += vbCrLf & "Done retrieving Tables " & vbCrLf
                txtstatus.Text += vbCrLf & " Found " & cnt & " tables from database"
            End If
            Return True

        Catch exp As OleDbException
            ' An exception from closing the writer is swallowed so that the ADO cleanup and the
            ' message still run. This branch has no Return, so the function falls through and
            ' returns False.
            Try
                TableSW.Close()
            Catch exp2 As Exception
            End Try
            CloseAdo(rs, cnn)
            MsgBox("Error in Alt get tables via OLEDB,: " & exp.Message)
        Catch ex As Exception
            Try
                TableSW.Close()
            Catch ex2 As Exception
            End Try
            CloseAdo(rs, cnn)
            MsgBox("Error in Alt  get tables via OLEDB: " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads the columns of table tn, in ordinal order, into ThisQuery's available fields. Any
    ''' exception is caught and the open objects are closed without a message, so callers just
    ''' receive False.
    ''' </summary>
    Public Function AltGetFieldsOLEDB(ByVal tn As String) As Boolean
        Dim cnn2 As ADODB.Connection = Nothing
        Dim rs As ADODB.Recordset = New ADODB.Recordset
        Dim cnn As ADODB.Connection = New ADODB.Connection
        Try
            Dim tbl As DataTable = New DataTable

            Dim ProcessORender As ADODB.Recordset = New ADODB.Recordset
            Dim cmd As ADODB.Command = New ADODB.Command
            ' Both the library and the table name are uppercased before "&LIB" is replaced, so the
            ' placeholder matches in any case. A prefix equal to the current library is then
            ' removed from tn.
            Dim ilibary As String = gCurrentLibrary.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            tn = tn.ToUpper.Replace("&LIB", ExqlINI.iSeriesPromptDatabaseLibName.ToUpper)
            If ilibary <> "" Then tn = tn.Replace(ilibary & ".", "")
            ' If tn still has a qualifier, the text before its first dot becomes the library. For
            ' example, "OTHER.F2" gives ilibary "OTHER" and tn "F2".
            If tn.IndexOf(".") > 0 Then
                ilibary = tn.Substring(0, tn.IndexOf("."))
                tn = tn.ToUpper.Replace(ilibary & ".", "")
            End If

            StatusFrm.txt_Status.Text = "Retrieving Schema from Database for: " & tn
            StatusFrm.ProgressBar1.Value = 2
            Application.DoEvents()

            ' cnn2 is opened with empty credentials, and only when the data dictionary is in use.
            ' It stays open through the column loop for GetPrecision.
            cnn2 = New ADODB.Connection

            If ThisConnection.UseDataDictionary Then
                cnn2.Open(ThisConnection.ConnectionString(""), "", "")
            End If
            Dim temps As String
            temps = "SELECT  qsys2.SYSCOLUMNS.COLUMN_NAME, qsys2.SYSCOLUMNS.TABLE_NAME, qsys2.SYSCOLUMNS.DATA_TYPE, " & _
                    "qsys2.SYSCOLUMNS.TABLE_SCHEMA, qsys2.SYSCOLUMNS.COLUMN_TEXT " & _
                    "FROM qsys2.SYSCOLUMNS  WHERE  (((qsys2.SYSCOLUMNS.SYSTEM_TABLE_SCHEMA)='" & ilibary.Replace("'", "''") & "') ) " & _
                    "AND (((qsys2.SYSCOLUMNS.TABLE_NAME)='" & tn.Replace("'", "''") & "') ) ORDER BY qsys2.SYSCOLUMNS.ORDINAL_POSITION"
            ' The catalog query uses its own connection and the stored user name and password.
            ' That connection is closed before the loop starts.
            cnn.Open(ThisConnection.ConnectionString(""), ThisConnection.UserName, ThisConnection.Password)
            ' The cursor is forward-only and read-only, and adCmdText sends temps as SQL text.
            rs.Open(temps, cnn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)
            Dim da As OleDbDataAdapter = New OleDbDataAdapter
            tbl.BeginLoadData()
            da.Fill(tbl, rs)
            rs.Close()
            tbl.EndLoadData()
            cnn.Close()

            For Each row As DataRow In tbl.Rows
                Application.DoEvents()
                ' flength stays -1 and fieldtext stays empty unless the data dictionary is used
                ' and the table is not F9210. In that case GetPrecision supplies the length, and a
                ' non-empty fieldtext replaces the catalog's column text.
                Dim flength As Integer = -1
                Dim fieldtext As String = ""
                If ThisConnection.UseDataDictionary Then
                    Dim colName As String = ""
                    colName = CStr(row("COLUMN_NAME"))

                    If tn <> "F9210" Then
                        flength = GetPrecision(tn, colName, cnn2, fieldtext)
                    Else
                        fieldtext = ""
                    End If
                End If
                If fieldtext.Length > 0 And ThisConnection.UseDataDictionary Then
                    row("COLUMN_TEXT") = fieldtext
                End If
                ' When the column has no text, the field is added with empty descriptions. The
                ' type is still chosen from DATA_TYPE, where the listed numeric codes and type
                ' names share a case.
                If row("COLUMN_TEXT") Is System.DBNull.Value Then
                    Select Case CStr(row("DATA_TYPE"))
                        Case "129", "128", "CHAR", "VARCHAR"
                            ThisQuery.AddAvailFields(row("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.TextField, False, flength, "")
                        Case "14", "131", "DECIMAL", "NUMERIC"
                            ThisQuery.AddAvailFields(row("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.NumberField, False, flength, "")

                        Case Else
                            ThisQuery.AddAvailFields(row("COLUMN_NAME"), "", QDQuery.QDTable.FieldType.Unknown, False, flength, "")
                    End Select
                Else
                    ' The second argument is the trimmed text with each " ." removed, and the raw
                    ' trimmed text goes last. For example, "Order No . . ." becomes "Order No".
                    Dim fld_Desc As String = Trim(row("COLUMN_TEXT"))
                    Dim data_Type As String = Trim(row("DATA_TYPE"))
                    Select Case data_Type
                        Case "129", "128", "CHAR", "VARCHAR"
                            ThisQuery.AddAvailFields(row("COLUMN_NAME"), fld_Desc.Replace(" .", ""), QDQuery.QDTable.FieldType.TextField, False, flength, fld_Desc)
                        Case "14", "131", "DECIMAL", "NUMERIC"
                            ThisQuery.AddAvailFields(row("COLUMN_NAME"), fld_Desc.Replace(" .", ""), QDQuery.QDTable.FieldType.NumberField, False, flength, fld_Desc)

                        Case Else
                            ThisQuery.AddAvailFields(row("COLUMN_NAME"), fld_Desc.Replace(" .", ""), QDQuery.QDTable.FieldType.Unknown, False, flength, fld_Desc)
                    End Select
                End If

                StatusFrm.ProgressBar1.Value += 1
                If StatusFrm.ProgressBar1.Value = 99 Then
                    StatusFrm.ProgressBar1.Value = 0
                End If
            Next

            Application.DoEvents()
            ' CloseAdo checks State before closing, so a cnn2 that was never opened is left alone.
            CloseAdo(Nothing, cnn2)

            Return True

        Catch ex As Exception
            CloseAdo(rs, cnn)
            CloseAdo(Nothing, cnn2)
        End Try
    End Function

    ''' <summary>
    ''' Closes the recordset and then the connection, skipping Nothing and already-closed objects.
    ''' Each close has its own Try, so a failure on the recordset still lets the connection close.
    ''' Errors from either close are discarded.
    ''' </summary>
    Private Sub CloseAdo(ByVal rs As ADODB.Recordset, ByVal cnn As ADODB.Connection)
        Try
            If Not rs Is Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        Catch
        End Try
        Try
            If Not cnn Is Nothing AndAlso cnn.State <> ADODB.ObjectStateEnum.adStateClosed Then cnn.Close()
        Catch
        End Try
    End Sub


End Module
