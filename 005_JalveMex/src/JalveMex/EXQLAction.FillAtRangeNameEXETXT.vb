' Loads a pipe-delimited text file written for the current user into a named range or table in the
' running Excel instance, then deletes the file. FillAtRangeNameEXETXT reads the file twice. The
' first pass counts lines and fields so the target can be cleared or grown. The second pass writes
' each line cell by cell, offset from an anchor cell that is selected beforehand.
' isThisAListObject picks between the table branch and the plain-range branch, NN turns null cell
' values into empty strings, and the CutPasteFixStart/CutPasteFixEnd pair wraps both returns.
Option Strict Off
Option Explicit On

Imports JalveMex.GlobalDefResults
Imports JalveMex.gCombineQueryGroups
Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Imports JalveMex.basconstants
Imports JalveMex.ExqlConfigEditor
Imports JalveMex.gExqlINI
Imports JalveMex.cXMLFile

Namespace JalveMex
Partial Public Class EXQLAction



    ''' <summary>
    ''' Maps Nothing and DBNull to an empty string so the later Contains and Replace calls never run
    ''' on a null value; anything else is cast to String.
    ''' </summary>
    Private Function NN(ByVal TestItem As Object) As String
        If TestItem Is Nothing Then Return ""
        If TestItem Is System.DBNull.Value Then Return ""
        Return CType(TestItem, String)
    End Function

    ''' <summary>
    ''' Finds a table with this name on the active sheet of the running Excel instance. Only the
    ''' table names are uppercased, so the caller must pass rangename in upper case or no match is
    ''' found.
    ''' </summary>
    Private Function isThisAListObject(ByVal rangename As String) As Boolean
        Dim xApp As Object
        Dim thisobject As Microsoft.Office.Interop.Excel.ListObject
        xApp = GetObject(, "Excel.Application")
        Dim xSheet As Object = xApp.ActiveSheet
        isThisAListObject = False
        For Each thisobject In xSheet.ListObjects
            Dim t As String = thisobject.Name.ToUpper
            If t = rangename Then
                isThisAListObject = True
                Exit For
            End If
        Next
        xApp = Nothing
    End Function


    ''' <summary>
    ''' Returns "rowsWritten|columnUpperBound", or "0|0" on a bad fill-down suffix. IncludeHeadings
    ''' and ClearSheet are compared only with "Y" and "N", and rangename must be upper case for the
    ''' table checks to match.
    ''' </summary>
    Public Function FillAtRangeNameEXETXT(ByVal rangename As String, ByVal IncludeHeadings As String, ByVal ClearSheet As String, ByVal StartingCell As String) As String

        Dim actualrow As Integer
        Dim filecolumncount As Integer
        Dim filerowcount As Integer
        Dim j As Integer = 0
        Dim rowcount As Integer = 0
        Dim columncount As Integer = 0
        Dim UsedCalculation As Boolean = False
        ' Every return path calls CutPasteFixEnd with the same setting, so this start call stays
        ' paired with it.
        GlobalDefResults.CutPasteFixStart(ExqlINI.CutAndPasteEnglishLocale)

        ' Check for Fill Down Columns
        Dim TmpStartingCell As String = StartingCell

        ' StartingCell may carry a ":count" suffix, for example "B2:3", which splits into "B2" and
        ' "3"; the cell part replaces StartingCell.
        Dim ValueArray() As String = TmpStartingCell.Split(":")

        If ValueArray.GetUpperBound(0) > 0 Then
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "   we have some fill down", TraceEventType.Information)
            StartingCell = ValueArray(0)
            Try
                ' With Option Strict Off the text converts implicitly, so a non-numeric count such
                ' as "B2:x" throws and ends the method early.
                j = ValueArray(1)
            Catch ex As Exception
                MsgBox("Error in Number of Columns to fill down, the value must be an integer value" & vbCrLf & "Value " & ValueArray(1) & " could not be converted to a number ", MsgBoxStyle.Critical, "Bad value for number of columns")
                AddToErrorLog(ExqlINI.InstalledPath, "Error in FillAtActiveCellEXDTXT NumberOfColumnsFillDown bad value " & ex.Message, TraceEventType.Information)
                GlobalDefResults.CutPasteFixEnd(ExqlINI.CutAndPasteEnglishLocale)
                ' This returns "0|0" because nothing has been counted or written yet.
                Return CStr(rowcount) & "|" & CStr(columncount)
            End Try
        Else
            j = 0
        End If


        ' The source file is named from the Windows user name, so each user loads only the file
        ' produced for them.
        Dim inputfile As String = ExqlINI.ExqlMast & "\" & Environment.UserName & "exd.txt"
        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "File = " & inputfile, TraceEventType.Information)

        filerowcount = 0

        filecolumncount = 0
        Try

            If System.IO.File.Exists(inputfile) Then


                Dim objReader As StreamReader = File.OpenText(inputfile)

                Dim sLine As String = objReader.ReadLine()
                While Not sLine Is Nothing

                    If filerowcount = 0 Then
                        Dim FileValueArray() As String = sLine.Split("|")
                        ' GetUpperBound gives the field count minus one. The first line "a|b|c|"
                        ' splits into four elements, so filecolumncount is 3. Only the first line
                        ' sets it.
                        filecolumncount = FileValueArray.GetUpperBound(0)
                    End If
                    filerowcount += 1
                    sLine = objReader.ReadLine()

                End While
                objReader.Close()
            Else
                ' Exceptions during counting are swallowed, so a read failure leaves whatever
                ' counts were reached so far.
                filerowcount = 0
            End If
        Catch e As Exception
        End Try


        Dim xApp As Microsoft.Office.Interop.Excel.Application
        Dim IsItAList As Boolean = False
        Dim oRng As Object

        'Check if rangename is a List Object (Excel 2003 or Higher)

        IsItAList = isThisAListObject(rangename)

        ' A fresh typed reference to the running Excel instance. GetObject fails if Excel is not
        ' running.
        xApp = CType(GetObject(, "Excel.Application"), Microsoft.Office.Interop.Excel.Application)
        xApp.Application.ScreenUpdating = ShowEventsInExcel
        xApp.Application.EnableEvents = ShowEventsInExcel

        If IsItAList = True Then

            ' Calculation is switched to manual only if it was automatic, and UsedCalculation
            ' records that so it is restored later and not forced on otherwise.
            If xApp.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic Then
                xApp.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual
                UsedCalculation = True
            End If

            ' Tracing an 11-line file (one heading plus ten data lines): filerowcount becomes 9
            ' here, before the heading adjustments below.
            filerowcount = filerowcount - 2

            Dim origrowcount As Integer = 0

            Dim xSheet As Object = xApp.ActiveSheet

            Dim MyListObject As Microsoft.Office.Interop.Excel.ListObject = xSheet.listobjects(rangename)

            If IncludeHeadings = "Y" And MyListObject.ShowHeaders = False Then MyListObject.ShowHeaders = True
            ' Appending: the table's header row holds the headings already, so the file's heading
            ' line is skipped as with "N" and the data goes below the existing rows.
            If ClearSheet = "N" Then IncludeHeadings = "N"
            ' After the line above, only three cases reach here. A header-less table loses one
            ' more row. A cleared table with headers loses one more row. Appending to a table with
            ' headers keeps the count, so the 11-line file passes 9 when appending and 8 when
            ' clearing.
            If IncludeHeadings = "N" And MyListObject.ShowHeaders = False Then filerowcount = filerowcount - 1
            If IncludeHeadings = "Y" And MyListObject.ShowHeaders = True Then filerowcount = filerowcount - 1
            If IncludeHeadings = "N" And MyListObject.ShowHeaders = True And ClearSheet = "Y" Then filerowcount = filerowcount - 1

            ' On append, origrowcount holds the table's current row count so the writes start
            ' below the existing data.
            If ClearSheet = "Y" Then
                ClearAndResizeListObject(rangename, filecolumncount)
                origrowcount = 0
            Else
                Dim wsheet As Microsoft.Office.Interop.Excel.Worksheet = xApp.ActiveSheet
                Dim thisobject As Microsoft.Office.Interop.Excel.ListObject
                Dim s As String
                For Each thisobject In wsheet.ListObjects
                    s = thisobject.Name.ToUpper
                    If s = rangename Then
                        origrowcount = thisobject.ListRows.Count
                    End If
                Next
            End If


            ' The table is grown before any writes, so cell writes land inside the table rather
            ' than below it.
            InsertRowsToListObject(rangename, filerowcount, filecolumncount)

            ' A table name used as a range reference gives the table's data body, so oRng.row is
            ' its first data row.
            oRng = xApp.Application.Range(rangename)
            xApp.Application.ScreenUpdating = ShowEventsInExcel
            xApp.Application.EnableEvents = ShowEventsInExcel

            ' The selected cell becomes the ActiveCell that every write below is offset from. With
            ' headings it is one row higher, so the file's heading line fills the header row.
            If ClearSheet = "N" Then
                If IncludeHeadings = "Y" Then
                    xApp.Range("A1").Offset(oRng.row - 2 + origrowcount, oRng.column - 1).Select()
                Else
                    xApp.Range("A1").Offset(oRng.row - 1 + origrowcount, oRng.column - 1).Select()
                End If
            Else
                If IncludeHeadings = "Y" Then
                    xApp.Range("A1").Offset(oRng.row - 2, oRng.column - 1).Select()
                Else
                    xApp.Range("A1").Offset(oRng.row - 1, oRng.column - 1).Select()
                End If
            End If


            ' actualrow is the sheet row of the first line written, and it feeds the %EXDROW%
            ' substitution and the 64K check.
            If IncludeHeadings = "Y" Then
                actualrow = oRng.row - 1 + origrowcount
            Else
                actualrow = oRng.row + origrowcount
            End If

        Else

            Dim origrowcount As Integer = 0
            Dim firsrow As Integer = 0
            Dim rangerowcount As Integer

            If xApp.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic Then
                xApp.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual
                UsedCalculation = True
            End If

            xApp.Application.ScreenUpdating = ShowEventsInExcel
            xApp.Application.EnableEvents = ShowEventsInExcel

            ' rangerowcount is passed to InsertRowsToRange separately from filerowcount. An
            ' 11-line file gives 11 with headings and 10 without.
            If IncludeHeadings = "Y" Then
                firsrow = 1
                rangerowcount = filerowcount - 1 + firsrow
            Else
                firsrow = 0
                rangerowcount = filerowcount - 1
            End If

            ' Continuing the 11-line example with clearing: filerowcount becomes 10 with headings
            ' and 9 without, and one less again is passed as the insert count below.
            If ClearSheet = "Y" Then
                If IncludeHeadings = "Y" Then
                    filerowcount = filerowcount - 1
                Else
                    filerowcount = filerowcount - 2
                End If
            Else
                If IncludeHeadings = "Y" Then
                Else
                    filerowcount = filerowcount - 1

                End If
            End If


            xApp.Application.ScreenUpdating = ShowEventsInExcel
            xApp.Application.EnableEvents = ShowEventsInExcel
            ' Clearing shrinks the range to one row and starts at its top. Appending counts the
            ' range's existing rows so writing starts after them.
            If ClearSheet = "Y" Then
                origrowcount = 0
                ClearAndResize(rangename, 1)
            Else
                Dim rng As Microsoft.Office.Interop.Excel.Range = xApp.Range(rangename)
                origrowcount = rng.Rows.Count
            End If

            xApp.Application.ScreenUpdating = ShowEventsInExcel
            xApp.Application.EnableEvents = ShowEventsInExcel

            InsertRowsToRange(rangename, filerowcount - 1, filecolumncount, rangerowcount)

            oRng = xApp.Application.Range(rangename)
            ' The selection sets the anchor for the write loop. When appending, it skips past
            ' origrowcount existing rows.
            If ClearSheet = "Y" Then
                xApp.Range("A1").Offset(oRng.row - 1, oRng.column - 1).Select()
            Else
                xApp.Range("A1").Offset(oRng.row - 1 + origrowcount, oRng.column - 1).Select()
            End If
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "actualrow= " & CStr(actualrow), TraceEventType.Information)
            ' For a range starting at row 5 with 3 existing rows being appended to, actualrow is
            ' 8.
            actualrow = oRng.row + origrowcount

        End If


        xApp.Application.ScreenUpdating = ShowEventsInExcel
        xApp.Application.EnableEvents = ShowEventsInExcel

        Try

            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Getting Excel Object", TraceEventType.Information)
            If Not xApp Is Nothing Then


                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Checking for file to exist", TraceEventType.Information)
                If System.IO.File.Exists(inputfile) Then

                    Dim objReader As New System.IO.StreamReader(inputfile)
                    If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Reading file", TraceEventType.Information)
                    Dim linecount As Integer = -1
                    Dim line As String
                    Dim LineValueArray() As String
                    ' Without headings the file's first line is read and discarded, so it never
                    ' reaches the sheet.
                    If IncludeHeadings = "N" Then

                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Skiping headings", TraceEventType.Information)
                        line = objReader.ReadLine()
                        If Not line Is Nothing Then
                            LineValueArray = line.Split("|")
                            linecount = LineValueArray.GetUpperBound(0)
                        End If
                    End If
                    Do

                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Reading line in loop", TraceEventType.Information)
                        line = objReader.ReadLine()
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "line=" & line, TraceEventType.Information)

                        If line Is Nothing Then
                            objReader.Close()
                            Exit Do
                        End If


                        LineValueArray = line.Split("|")

                        ' columncount comes only from the first line written. That is the heading
                        ' line when IncludeHeadings is "Y".
                        If columncount = 0 Then
                            columncount = LineValueArray.GetUpperBound(0)
                        End If

                        If linecount = -1 Then
                            linecount = LineValueArray.GetUpperBound(0)
                        End If

                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Setting each cell with value", TraceEventType.Information)
                        ' The loop stops one element before the last, so the text after the final
                        ' "|" is never written. The line "a|b|c|" fills three cells.
                        For i As Integer = 0 To LineValueArray.GetUpperBound(0) - 1
                            Try
                                ' %EXDROW% becomes the sheet row the value lands on. The third
                                ' line written with actualrow 8 gets 10, which lets the file carry
                                ' row-relative formulas.
                                If NN(LineValueArray(i)).Contains("%EXDROW%") Then
                                    xApp.ActiveCell.Offset(rowcount, i).Value = NN(LineValueArray(i).Replace("%EXDROW%", CStr(actualrow + rowcount)))
                                Else
                                    xApp.ActiveCell.Offset(rowcount, i).Value = NN(LineValueArray(i))
                                End If
                            Catch ex As Exception
                                ' Answering Yes abandons the whole load; answering No skips only
                                ' this cell.
                                If MsgBox("Stop loading EXD Results? " & vbCrLf & ex.Message, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    Exit Do
                                End If
                            End Try
                        Next
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Moving to next line", TraceEventType.Information)
                        ' rowcount counts lines written, so it becomes the rows part of the return
                        ' value.
                        rowcount += 1
                        ' With the limit on, loading stops once rowcount plus actualrow passes
                        ' 65449, even if lines remain.
                        If ExqlINI.LimitTo64KRows = True And rowcount + actualrow > 65449 Then
                            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "64k Limit reached per settings", TraceEventType.Information)
                            Exit Do
                        End If


                    Loop While line Is Nothing = False

                    ' The reader may already be closed by the end-of-file exit, so this second
                    ' close is wrapped and its errors are ignored.
                    Try
                        objReader.Close()
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "File Closed", TraceEventType.Information)
                    Catch ex As Exception

                    End Try

                    ' Deleting the file means each export is loaded once. A failed delete is only
                    ' logged, and the file stays for the next call.
                    Try
                        If System.IO.File.Exists(inputfile) Then
                            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Attempting to delete text file " & inputfile, TraceEventType.Information)
                            System.IO.File.Delete(inputfile)
                        End If
                    Catch ex52 As Exception
                        AddToErrorLog(ExqlINI.InstalledPath, "Error deleting text file " & ex52.Message, TraceEventType.Information)
                    End Try

                End If
            Else
                MsgBox("Excel must be running to use this function")
                xApp = Nothing
            End If

            Dim hdrrow As Integer = 0

            If IncludeHeadings = "Y" Then
                hdrrow = 1
            End If

            ' Calculation is restored only if this method turned it off.
            If UsedCalculation = True Then
                xApp.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
            End If

            xApp.Application.ScreenUpdating = ShowEventsInExcel
            xApp.Application.EnableEvents = ShowEventsInExcel
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Selecting range StartingCell", TraceEventType.Information)
            ' The final selection is the first cell of the named range, whatever the heading or
            ' append choices were.
            xApp.Range("A1").Offset(oRng.row - 1, oRng.column - 1).Select()
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Done FillAtRangeNameCellEXDTXT", TraceEventType.Information)

        Catch ex As Exception
            ' The restore is repeated here so an error during the load does not leave Excel in
            ' manual calculation.
            AddToErrorLog(ExqlINI.InstalledPath, "Error in FillAtActiveCellEXDTXT " & ex.Message, TraceEventType.Information)
            If UsedCalculation = True Then
                xApp.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationAutomatic
            End If
        End Try

        If IsItAList = True Then
            xApp = CType(GetObject(, "Excel.Application"), Microsoft.Office.Interop.Excel.Application)
            Dim xSheet As Microsoft.Office.Interop.Excel.Worksheet = xApp.ActiveSheet
            Dim thelistobject As Microsoft.Office.Interop.Excel.ListObject

            thelistobject = xSheet.ListObjects(rangename)

            ' Turning totals off and on again rebuilds the totals row of a table that shows one,
            ' placing it below the rows just added.
            If thelistobject.ShowTotals Then
                thelistobject.ShowTotals = False
                thelistobject.ShowTotals = True
            End If
            xApp.Application.ScreenUpdating = True
            xApp.Application.EnableEvents = True
            xApp = Nothing
        Else
            xApp.Application.ScreenUpdating = True
            xApp.Application.EnableEvents = True
            xApp = Nothing
        End If
        ' Screen updating and events are forced back on, not restored to their earlier values,
        ' before the matching CutPasteFixEnd runs.
        GlobalDefResults.CutPasteFixEnd(ExqlINI.CutAndPasteEnglishLocale)
        Return CStr(rowcount) & "|" & CStr(columncount)

    End Function

End Class
End Namespace
