' Drives an already running Excel instance through COM to shape worksheet areas and fill them with
' pipe-delimited data read from a per-user text file. ClearAndResize empties a named range and
' shrinks it. InsertRowsToListObject grows a table, while InsertRowsToRange grows a named range by
' copying rows and then redefines the name. FillAtActiveCellEXDTXT writes the file's lines
' starting at the active cell, can fill formulas down in extra columns to the right, deletes the
' file and returns "lines written|ColItems". Text that IsACellRef rejects as a cell address is
' handed to FillAtRangeNameEXETXT instead.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.EventArgs
Imports IXTADOR_GDD
Imports ADODB
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ExecutiveDash
Partial Public Class EXQLAction
    ' the ClearAndResize subrutine clears the contents of a range in 
    ' an excel sheet and resizes the range to one row
    Public Sub ClearAndResize(ByVal Rangename As String, Optional ByVal filldowncol As Integer = 0)
        If ExqlINI.Debug Then
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Entering Clear and Resize")
        End If
        Dim xlapp As Excel.Application
        ' GetObject with no path attaches to the Excel instance that is already running rather
        ' than starting one, so Excel must be open when this is called.
        xlapp = GetObject(, "Excel.Application")

        ' Both settings follow ShowEventsInExcel here and again at the end of the method, so
        ' Excel's earlier values are not put back.
        xlapp.Application.ScreenUpdating = Me.ShowEventsInExcel
        xlapp.Application.EnableEvents = Me.ShowEventsInExcel

        If ExqlINI.Debug Then
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, " Calling Clear contents")
        End If
        xlapp.Application.Range(Rangename).Rows.ClearContents()
        If filldowncol = 0 Then
            xlapp.Application.Range(Rangename).ClearContents()
        End If
        If ExqlINI.Debug Then
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, " Calling resize to 1 row")
        End If
        ' A one-row range is left as it is; rows are only deleted when the range spans more than
        ' one row.
        If xlapp.Application.Range(Rangename).Rows.Count > 1 Then
            If filldowncol > 0 Then
                Dim origrows As Integer = xlapp.Application.Range(Rangename).Rows.Count

                ' With fill-down columns, origrows-2 sheet rows are deleted one at a time, always
                ' at the range's third row, leaving two rows. For example, a 10-row range at row 5
                ' loses row 7 eight times, so rows 5 and 6 remain.
                For xxx As Integer = 1 To origrows - 2
                    xlapp.Application.Range("a1").Offset(xlapp.Application.Range(Rangename).Row + 1, 0).EntireRow.Delete()
                Next

            Else
                ' Resize takes the first Count-1 rows from the top, and their whole sheet rows are
                ' deleted. For example, a 10-row range at row 5 loses rows 5–13, and the old last
                ' row moves up to become the name's single row.
                xlapp.Application.Range(Rangename).Resize(xlapp.Application.Range(Rangename).Rows.Count - 1).EntireRow.Delete()
            End If

        End If
        xlapp.Application.ScreenUpdating = Me.ShowEventsInExcel
        xlapp.Application.EnableEvents = Me.ShowEventsInExcel
        ' Only this reference is dropped; the Excel instance keeps running.
        xlapp = Nothing
        If ExqlINI.Debug Then
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Exit  ClearAndResize")
        End If
    End Sub
    ' the InsertRowsToListObject subrutine resizes a listobject in an excel sheet
    Public Sub InsertRowsToListObject(ByVal Rangename As String, ByVal NumRows As Integer, ByVal colcount As Integer)
        If ExqlINI.Debug Then
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Entering InsertRowsToListObject")
        End If
        ' A NumRows of zero or less does nothing apart from the debug logging.
        If NumRows > 0 Then
            Dim xlapp As Excel.Application

            xlapp = GetObject(, "Excel.Application")
            Dim xlsheet As Excel.Worksheet
            xlsheet = xlapp.ActiveSheet
            Dim xllistObj As Excel.ListObject
            ' The table is looked up by name on the active sheet only, so the caller must activate
            ' the sheet that holds it first.
            xllistObj = xlsheet.ListObjects(Rangename)
            If ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "  Trying to resize range")
            End If
            ' Unlike the other methods, events and screen updating are forced off here and forced
            ' back on afterwards, whatever ShowEventsInExcel holds.
            xlapp.Cursor = Excel.XlMousePointer.xlWait
            xlapp.EnableEvents = False
            xlapp.ScreenUpdating = False
            ' The loop runs NumRows + 1 times, so one row more than NumRows is appended; for
            ' example, NumRows 3 adds 4 rows at the bottom of the table.
            For crx As Integer = 1 To NumRows + 1
                xllistObj.ListRows.AddEx()
            Next
            If ExqlINI.Debug Then
                xllistObj.Comment = "Wow a comment"
            End If
            xlapp.EnableEvents = True
            xlapp.ScreenUpdating = True
            xlapp.Cursor = Excel.XlMousePointer.xlDefault

            xlapp = Nothing

        End If
        If ExqlINI.Debug Then
            GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Exit InsertRowsToListObject")
        End If

    End Sub
    ' the InsertRowsToRange subrutine resizes a range in an excel sheet
    ' this is only called for older Excel versions not supporting
    ' insertrowstoList object and is limited to adding a max of 64K row.
    Public Sub InsertRowsToRange(ByVal Rangename As String, ByVal NumRows As Integer, ByVal colcount As Integer, ByVal TotalRows As Integer)
        ' Nothing, including the debug logging, happens when NumRows is zero or less.
        If NumRows > 0 Then
            If ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Entering InsertRowsToRange")
            End If
            Dim xlapp As Excel.Application

            xlapp = GetObject(, "Excel.Application")
            xlapp.Application.ScreenUpdating = Me.ShowEventsInExcel
            xlapp.Application.EnableEvents = Me.ShowEventsInExcel
            Dim xlrange As Excel.Range = xlapp.Application.Range(Rangename)
            ' Application.Rows refers to the active sheet, so the named range must be on the
            ' active sheet. Each pass copies sheet row top+i and inserts the copy above row
            ' top+i+1. For example, with the range starting at row 5, pass 1 copies row 6 into row
            ' 7 and pass 2 copies row 7 into row 8, so the range's second row is repeated NumRows
            ' times.
            For i As Integer = 1 To NumRows


                xlapp.Application.Rows(xlapp.Application.Range(Rangename).Cells.Row + i).select()
                xlapp.Application.Selection.copy()
                xlapp.Application.Rows(xlapp.Application.Range(Rangename).Cells.Row + i + 1).Select()
                xlapp.Application.Selection.Insert(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)
            Next



            If ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Entering InsertRowsToRange")
            End If


            ' The name is read again because the insertions may have changed what it refers to.
            xlrange = xlapp.Application.Range(Rangename)
            If ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "  Trying to resize range")
            End If
            ' If the row count differs from TotalRows, Names.Add redefines the name in place as
            ' TotalRows rows by colcount columns from the same top-left cell; Offset(0) keeps that
            ' corner unchanged.
            If xlapp.Application.Range(Rangename).Rows.Count <> TotalRows Then

                xlapp.Application.Names.Add(Rangename, xlrange.Offset(0).Resize(TotalRows, colcount))
            End If
            xlapp.Application.ScreenUpdating = Me.ShowEventsInExcel
            xlapp.Application.EnableEvents = Me.ShowEventsInExcel

            xlapp = Nothing

            If ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Exit InsertRowsToRange")
            End If
        End If
    End Sub

    ' this is a local function used to test for text being a cell reference or a range name
    ' it dates back to my first EXQL VB 6 program.  most of the time now it checks for a range name.
    ' only a very special few call exds with a cell reference in the filltxt file
    Private Function IsACellRef(ByVal ref As String) As Boolean
        ' Dollar signs are removed so that an absolute address such as $B$12 is tested the same
        ' way as B12.
        ref = ref.Replace("$", "")
        IsACellRef = True
        Try
            Dim letters As Integer
            Dim letterThenNumber As Boolean

            letters = 0
            letterThenNumber = False

            If ref.Length > 0 Then


                For i As Integer = 0 To ref.Length - 1
                    ' Any character with code 65 or above, including lowercase letters, counts as
                    ' a letter; any letter that follows a lower-coded character such as a digit
                    ' makes the result False. For example, "AB12C" fails.
                    If Asc(ref.Substring(i, 1)) >= 65 Then
                        letters = letters + 1
                        If Not (letterThenNumber) Then
                        Else
                            IsACellRef = False
                        End If
                    Else
                        letterThenNumber = True
                    End If
                Next
                ' At least one non-letter is required, so a plain name like "SalesData" is
                ' rejected. One or two letters are also required, so "ABC1" is rejected while
                ' "B12" passes. An empty string skips every test and stays True.
                If Not letterThenNumber Then
                    IsACellRef = False
                End If

                If letters > 2 Or letters = 0 Then
                    IsACellRef = False
                End If
            End If
        Catch ex As Exception
            IsACellRef = False
        End Try


    End Function

    ' Fill At Active Cell is the main function called to fill exd based text files into excel
    ' it makes every effort to be optimized for speed.  by loading the 
    ' array from the text file and looping columns instead of row it is the fastest
    Public Function FillAtActiveCellEXDTXT(ByVal IncludeHeadings As String, ByVal StartingCell As String, ByVal ClearSheet As String) As String
        Dim Dstr As String

        Dim ColItems As Integer
        Dim xlapp As Object

        Dim connstr As String
        '' read the actual row cell is starting in. 
        Dim startingdrow As Integer
        Dim StartingCellRange As String = StartingCell

        ' StartingCell may be given as "cell:n", where n is the number of fill-down columns; for
        ' example, "B5:2" splits into "B5" and "2".
        Dim arrlocstr() As String = StartingCellRange.Split(CType(":", Char))
        Dim StartingCol As String = arrlocstr(0)


        ' Anything that is not a one- or two-letter cell address is treated as a defined name, and
        ' that method's result is returned unchanged.
        If Not IsACellRef(StartingCol) Then
            ' '' this is actually the name of a defined excel range to reference the range/cell to load at active cell
            ' '' if on data tab
            connstr = FillAtRangeNameEXETXT(StartingCol, IncludeHeadings, ClearSheet, StartingCell)
            Return connstr
        End If
        ' CutPasteFixStart is matched by CutPasteFixEnd on both of the return paths below.
        GlobalDefResults.CutPasteFixStart(Me.ExqlINI.CutAndPasteEnglishLocale)
        Dim CellStarting As Integer = 0
        ColItems = 0
        Try
            ' The sheet row is taken by dropping the column letters: "B5" gives 5 on the first
            ' try. "AB12" first gives "B12", which fails to convert, so the second try gives 12.
            ' If both fail, startingdrow stays 0 without any message.
            Dstr = arrlocstr(0)
            Dstr = Dstr.Substring(1)
            Try
                startingdrow = CType(Dstr, Integer)

            Catch ex As Exception
                startingdrow = CType(Dstr.Substring(1), Integer)
            End Try
            If Me.ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "actualrow= " & startingdrow)
            End If

        Catch ex As Exception


        End Try
        Dim filldowncolumns As Integer
        ' When there is a fill-down part, StartingCell is cut back to just the cell so that the
        ' later Range calls get a plain address. A non-integer count shows a message and returns
        ' "0|0" before Excel is touched.
        If arrlocstr.GetUpperBound(0) > 0 Then
            If Me.ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "   we have some fill down")
            End If
            StartingCell = arrlocstr(0)
            Try
                filldowncolumns = CType(arrlocstr(1), Integer)
            Catch ex As Exception
                MsgBox("Error in Number of Columns to fill down, the value must be an integer value" & vbCrLf & _
                 "Value " & arrlocstr(1) & " could not be converted to a number ", MsgBoxStyle.Critical, "Bad value for number of columns")
                GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Error in FillAtActiveCellEXDTXT NumberOfColumnsFillDown bad value " & ex.Message)
                connstr = CellStarting & "|" & ColItems
                GlobalDefResults.CutPasteFixEnd(Me.ExqlINI.CutAndPasteEnglishLocale)
                Return connstr
            End Try
        Else
            filldowncolumns = 0
        End If

        ' The data file is named after the Windows user inside the ExqlMast folder, so each user
        ' reads their own file.
        Dim actualtextfile As String = Me.ExqlINI.ExqlMast & "\" & System.Environment.UserName & "exd.txt"
        If Me.ExqlINI.Debug Then
            GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "File = " & actualtextfile)
        End If

        Try

            If Me.ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Getting Excel Object")
            End If
            ' xlapp is late-bound Object, so members such as ActiveCell and range are resolved at
            ' run time.
            xlapp = GetObject(, "Excel.Application")
            If Not xlapp Is Nothing Then
                'the calling program must prepare the excel address before calling this function.


                If Me.ExqlINI.Debug Then
                    GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Checking for file to exist")
                End If
                If File.Exists(actualtextfile) Then
                    Dim adotextfile As StreamReader = New StreamReader(actualtextfile)
                    ' the dowhile loop is used to read from the adotextfile and load each row and column
                    ' this is done in memory to try to keep it as fast as possible.

                    If Me.ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Reading file")
                    End If
                    ' Only "N" skips the file's first line as headings; any other value, including
                    ' "Y", writes that line like the data lines.
                    If IncludeHeadings = "N" Then
                        If Me.ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Skiping headings")
                        End If
                        Dstr = adotextfile.ReadLine
                    End If
                    Dim linein() As String
                    Do


                        If Me.ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Reading line in loop")
                        End If
                        Dstr = adotextfile.ReadLine
                        If Me.ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "line=" & Dstr)
                        End If

                        ' ReadLine returns Nothing at end of file, which closes the reader and
                        ' ends the loop here.
                        If Dstr Is Nothing Then
                            adotextfile.Close()
                            Exit Do
                        End If
                        linein = Dstr.Split(CType("|", Char))
                        ' ColItems is set from the first line only and equals the field count
                        ' minus one. The loop below writes fields 0 to UpperBound-1, so the field
                        ' after the last "|" is never written; for example, "a|b|c|" gives 4
                        ' fields, ColItems 3, and three cells.
                        If ColItems = 0 Then
                            ColItems = linein.GetUpperBound(0)
                        End If
                        If Me.ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Setting each cell with value")
                        End If
                        For count1 As Integer = 0 To linein.GetUpperBound(0) - 1
                            Try
                                ' %EXDROW% becomes the sheet row of the line being written,
                                ' startingdrow + CellStarting; for example, with a start at row 5,
                                ' the third line written (CellStarting 2) gets 7.
                                If NN(linein(count1)).Contains("%EXDROW%") Then


                                    xlapp.ActiveCell.Offset(CellStarting, count1).value = NN(linein(count1).Replace("%EXDROW%", CType(startingdrow + CellStarting, String)))
                                Else
                                    xlapp.ActiveCell.Offset(CellStarting, count1).value = NN(linein(count1))
                                End If

                                ' load cell with the value from the textfile row


                            Catch ex As Exception
                                ' Answering Yes ends the whole read loop, and the reader is closed
                                ' further down. Answering No skips only this cell.
                                If MsgBox("Stop loading EXD Results? " & vbCrLf & _
                                    ex.Message, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    Exit Do
                                End If
                            End Try
                        Next
                        If Me.ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Moving to next line")
                        End If
                        CellStarting = CellStarting + 1
                        ' With LimitTo64KRows set, loading stops once the next row would pass
                        ' 65449. For example, starting at row 1, the loop ends after 65449 lines.
                        ' Both branches exit; only the logging differs.
                        If Me.ExqlINI.LimitTo64KRows And (CellStarting + startingdrow) > 65449 Then
                            If Me.ExqlINI.Debug Then
                                GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "64k Limit reached per settings")
                                Exit Do
                            Else
                                Exit Do
                            End If

                        End If
                    Loop While Not Dstr Is Nothing
                    Try
                        adotextfile.Close()
                        If Me.ExqlINI.Debug Then
                            GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "File Closed")
                        End If
                    Catch ex As System.Exception
                    End Try

                Else


                End If
            Else
                MsgBox("Excel must be running to use this function")
                xlapp = Nothing

            End If

            ' Subtracting ic leaves out a written heading line, so fill-down runs only when more
            ' than one data row was written.
            Dim checkblank As Integer = CellStarting
            Dim ic As Integer = 0
            If IncludeHeadings = "Y" Then
                ic = 1
            End If
            If checkblank - ic > 1 Then
                If filldowncolumns > 0 Then
                    If Me.ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Processing Filldown")
                    End If

                    ' For each fill-down column k, the selection runs from the first data row to
                    ' the last written row in the column at offset ColItems+k-1, just right of the
                    ' data, and FillDown copies its top cell into the rest. For example, starting
                    ' at B5 with headings "Y", ColItems 3 and 10 lines written, column E rows 6–14
                    ' are filled from E6.
                    For filldownloop As Integer = 1 To filldowncolumns
                        ' The start cell is selected again so that ActiveCell is the anchor for
                        ' the offsets on the next line.
                        xlapp.range(StartingCell, StartingCell).select()
                        xlapp.Range(xlapp.ActiveCell.Offset(ic, ColItems + filldownloop - 1), xlapp.ActiveCell.Offset(CellStarting - 1, ColItems + filldownloop - 1)).Select()
                        xlapp.Selection.FillDown()

                    Next


                End If

            Else
                GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Skipping Filldown only 1 or 0 rows returned in EXD")
            End If
            Try
                ' The data file is deleted after every load, whether or not any rows were written;
                ' a failure to delete is only logged.
                If File.Exists(actualtextfile) Then
                    If Me.ExqlINI.Debug Then
                        GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Attempting to delete text file: " & actualtextfile)
                    End If
                    File.Delete(actualtextfile)
                End If

            Catch ex As System.Exception
                GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Error deleting text file " & ex.Message)

            End Try
            If Me.ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Selecting range StartingCell")
            End If
            ' The start cell is selected again so the sheet ends positioned where the data begins.
            xlapp.range(StartingCell, StartingCell).select()

            If Me.ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Done FillAtActiveCellEXDTXT")
            End If


        Catch ex As Exception
            GlobalDefResults.AddToErrorLog(Me.ExqlINI.InstalledPath, "Error in FillAtActiveCellEXDTXT " & ex.Message)

        End Try
        GlobalDefResults.CutPasteFixEnd(Me.ExqlINI.CutAndPasteEnglishLocale)
        ' The result is "lines written|ColItems", for example "11|3"; the line count includes a
        ' heading line when one was written.
        Return CellStarting & "|" & ColItems
    End Function


End Class
End Namespace
