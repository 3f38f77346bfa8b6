Option Strict Off
Option Explicit On
Imports DevExpress.XtraEditors
Namespace ExecutiveDash
Module GlobalDefResults
    ''' <summary>
    ''' The RFC's RETCODE is compared with this value, and a match is treated as a failure.
    ''' </summary>
    Public Const tloRfcConnected As Short = 1
    Public gPublicDocumentsPath As String
    Private gCN_Corelab_Oracle As CoreLab.Oracle.OracleConnection
    Public gRetrievedQuery As String

    Public AllConnectionsCollection As cDataConnections
    Public DefaultERP As String
    Public b_EnableOnlineAccess As Boolean


    Public TempGUID As String = ""

    Public ExqlINI As cExqlINIFile = New cExqlINIFile
    Public ErrorEventLog As AppLogging = New AppLogging
    Public SelectedConnectionForQuery As String = ""
    Public SelectedConnectionType As String = ""
    Public SSPersonalFile As String
    Public SSPersonalIni As PersonalSettings

    ''' <summary>
    ''' Runs SQL text through a late-bound SAP RFC function object and returns its OUTRECS table as
    ''' a DataTable. It returns Nothing when the call throws, when the return code matches
    ''' tloRfcConnected, or when convertOutTable finds no columns.
    ''' </summary>
    Public Function ExecuteSQL_SAPGlobal(ByVal SQLText As String, ByVal zObj As Object) As DataTable

        Dim ret As DataTable

        ' Pumps pending UI messages before the blocking RFC call, and again after it.
        Application.DoEvents()

        Try
            ' Line feeds and carriage returns become spaces, so the statement is sent on one line.
            If SQLText.IndexOf(ControlChars.Lf) >= -1 Then
                SQLText = SQLText.Replace(ControlChars.Lf, " ")
            End If
            If SQLText.IndexOf(ControlChars.Cr) >= -1 Then
                SQLText = SQLText.Replace(ControlChars.Cr, " ")
            End If
            Try
                ' Puts the flattened SQL on the clipboard. A failure here is only logged and does
                ' not stop the query.
                Clipboard.SetDataObject(SQLText, False)

            Catch ex As Exception
                AddToErrorLog("GlobalDefinitions:ExecuteSQL_SAPGlobal> " & ex.Message & ", " & ex.StackTrace, 4)
            End Try
            Application.DoEvents()

        Catch ex As Exception
            AddToErrorLog("GlobalDefinitions:ExecuteSQL_SAPGlobal> " & ex.Message & ", " & ex.StackTrace, 2)
        End Try

        Dim o_RetCode, o_ReturnMsg As Object, InputTable As Object

        Try
            ' The object must expose SQLSTATEMENT as an export, OUTRECS as a table, and RETCODE
            ' and RETMSG as imports. Any other shape throws and is logged by the outer Catch.
            zObj.exports("SQLSTATEMENT") = SQLText
            zObj.call()

            InputTable = zObj.tables("OUTRECS")
            o_RetCode = zObj.imports("RETCODE")
            o_ReturnMsg = zObj.imports("RETMSG")
            Try
                Dim oMsg As String
                oMsg = o_ReturnMsg.value
                ' Any non-empty RETMSG is shown to the user before the return code is checked. A
                ' message containing "operator" also gets a hint about spacing.
                If Not oMsg Is Nothing Then
                    If Not oMsg = "" Then
                        If oMsg.Contains("operator") Then
                            MsgBox(oMsg & ControlChars.CrLf & ControlChars.CrLf & "Ensure you have spaces following operators, like = 2001 not =2001", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error returned from Global SAP RFC")
                        Else
                            MsgBox(oMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error returned from Global SAP RFC")
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try

            ' This throw skips the conversion, so the Catch logs it and ret stays Nothing.
            If o_RetCode.value = tloRfcConnected Then
                Throw New Exception(o_ReturnMsg.value)
            End If
            ret = convertOutTable(InputTable)

            If (Not (ret Is Nothing)) Then

                If (Not (SQLText.IndexOf("/*")) = -1) And (Not (SQLText.IndexOf("*/")) = -1) Then

                    Dim strCommaList As String = SQLText.Substring(SQLText.IndexOf("/*") + 2, SQLText.IndexOf("*/") - SQLText.IndexOf("/*") - 2)
                    Dim aryCommaList As String()
                    aryCommaList = strCommaList.Split(",")

                    If aryCommaList.Length > 0 Then
                        Dim g As Integer
                        For g = 0 To Math.Min(ret.Columns.Count, aryCommaList.Length) - 1
                            ret.Columns(g).ColumnName = aryCommaList(g).TrimStart(CType(Nothing, Char())).TrimEnd(CType(Nothing, Char()))

                        Next
                    End If
                End If

            End If

        Catch ex As Exception
            AddToErrorLog("GlobalDefinitions:ExecuteSQL_SAPGlobal> " & ex.Message & ", " & ex.StackTrace, 2)

        End Try

        Application.DoEvents()

        Return ret

    End Function

    ''' <summary>
    ''' Builds a DataTable from a late-bound table whose cells are pipe-delimited strings, with
    ''' 1-based Cell(row, col) indexing.
    ''' </summary>
    Public Function convertOutTable(ByVal InTBL As Object) As DataTable
        Dim OutTable As DataTable = New DataTable
        Dim Values As String()
        Dim col As Integer, row As Integer
        Dim r As DataRow
        Dim oColumnCount As Integer
        Dim zTextRow As String

        Try
            oColumnCount = 0
            ' The column count comes only from the first cell. For "A|B|C" that is 3. Zero rows or
            ' a blank first cell returns Nothing.
            If InTBL.RowCount > 0 Then
                zTextRow = InTBL.Cell(1, 1)
                If zTextRow.Trim.Length = 0 Then
                    oColumnCount = 0
                Else
                    Values = zTextRow.Split("|")
                    oColumnCount = Values.GetUpperBound(0) + 1
                End If
            End If
            If oColumnCount = 0 Then
                Return Nothing
            End If

            Dim Col1 As System.Data.DataColumn

            Dim vLoop1 As Integer
            For vLoop1 = 0 To oColumnCount - 1
                Col1 = New System.Data.DataColumn
                OutTable.Columns.Add(Col1)
            Next

            ' Every cell, not every row, becomes its own DataRow. A cell with fewer pieces leaves
            ' the trailing columns DBNull.
            For row = 1 To InTBL.RowCount
                For col = 1 To InTBL.ColumnCount
                    zTextRow = InTBL.Cell(row, col)

                    Values = zTextRow.Split("|")
                    r = OutTable.NewRow

                    For vLoop1 = 0 To Values.GetUpperBound(0)
                        ' A cell with more pieces than the first cell throws here. The Catch then
                        ' returns the rows added so far.
                        r(vLoop1) = Values(vLoop1)
                    Next

                    OutTable.Rows.Add(r)
                Next
            Next
        Catch ex As Exception
            MsgBox("Error converting Z Table to DT " & ex.Message)
            AddToErrorLog("GlobalDefinitions:ConvertOutTable> " & ex.Message & ", " & ex.StackTrace, 2)
        End Try

        Return OutTable
    End Function

    ''' <summary>
    ''' Callers in this file pass a message and a numeric level. When S is numeric, the first
    ''' argument is logged, always at Information level.
    ''' </summary>
    Public Sub AddToErrorLog(ByVal FilePath As String, ByVal S As String)
        ExecutiveDash.ErrorEventLog.AddToErrorLog("Unknown:Unknown> " & If(IsNumeric(S), FilePath, S), TraceEventType.Information)
    End Sub

    ''' <summary>
    ''' Captured when the module is first initialized, on whichever thread touches it first.
    ''' </summary>
    Dim oldCI As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

    ''' <summary>
    ''' Switches the current thread to en-US. It must be paired with CutPasteFixEnd using the same
    ''' apply value, or the culture is not restored.
    ''' </summary>
    Public Sub CutPasteFixStart(ByVal apply As Boolean)
        If apply = True Then
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        End If
    End Sub

    Public Sub CutPasteFixEnd(ByVal apply As Boolean)
        If apply = True Then
            ' Restores the culture captured at module initialization, not the culture that was
            ' current when CutPasteFixStart ran.
            System.Threading.Thread.CurrentThread.CurrentCulture = oldCI
        End If
    End Sub


End Module
End Namespace
