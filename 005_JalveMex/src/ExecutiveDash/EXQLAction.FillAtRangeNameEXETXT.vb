Imports System.Data.SqlClient
Imports EXOpc.XMLAccess
Imports EXOPC.AccessDAL
Imports EXOPC.SqlClientDlg
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports C1.Win.C1TrueDBGrid
Imports MdiTabControl
Imports System.Drawing.Printing
Imports EXOpc.CpButton
Imports EXOpc.DXMessageBox
Imports ADODB
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.OleDb


Namespace ExecutiveDash
Partial Public Class EXQLAction

    ''' <summary>
    ''' Nothing and DBNull become ""; anything else is converted implicitly to String.
    ''' </summary>
    Private Function NN(ByVal TestItem As Object) As String
        If TestItem Is Nothing Then
            Return ""
        End If

        If TestItem Is System.DBNull.Value Then
            Return ""
        End If

        Return TestItem
    End Function


    Private Function isThisAListObject(ByVal rangename As String) As Boolean
        Dim xlApp As Object
        Dim MyListObject As Excel.ListObject
        xlApp = GetObject(, "Excel.Application")

        Dim wsheet As Object = xlApp.ActiveSheet
        isThisAListObject = False
        ' Only tables on the active sheet are searched.
        For Each MyListObject In wsheet.ListObjects
            Dim l As String = MyListObject.Name.ToUpper
            ' The table name is upper-cased before comparing, so this only matches when rangename
            ' is already upper case.
            If l = rangename Then
                isThisAListObject = True
                Exit For
            End If
        Next
        xlApp = Nothing

    End Function
    Public Function FillAtRangeNameEXETXT(ByVal rangename As String, ByVal IncludeHeadings As String, ByVal ClearSheet As String, ByVal StartingCell As String) As String

        Dim actualrow As Integer
        Dim NumberOfColumnsFillDown As Integer = 0
        Dim ActualColumnCount As Integer = 0
        Dim newrow As Integer = 0
        Dim TurnCalcToManual As Boolean = False

        GlobalDefResults.CutPasteFixStart(ExqlINI.CutAndPasteEnglishLocale)
        '  First check if there are more instructions buried in the startingcell string
        Dim tempstringarray() As String
        ' StartingCell may carry "cell:N", where N is the number of columns to fill down. A
        ' non-integer N returns "0|0" before anything is loaded.
        tempstringarray = StartingCell.Split(":")
        If tempstringarray.GetUpperBound(0) > 0 Then
            '   THIS IS THE FILL DOWN OPTION
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "   we have some fill down")
            StartingCell = tempstringarray(0)
            Try
                NumberOfColumnsFillDown = CInt(tempstringarray(1))
            Catch ex As Exception
                MsgBox("Error in Number of Columns to fill down, the value must be an integer value" & vbCrLf & "Value " & tempstringarray(1) & " could not be converted to a number ", MsgBoxStyle.Critical, "Bad value for number of columns")
                AddToErrorLog(ExqlINI.InstalledPath, "Error in FillAtActiveCellEXDTXT NumberOfColumnsFillDown bad value " & ex.Message)
                FillAtRangeNameEXETXT = newrow & "|" & ActualColumnCount
                Exit Function
            End Try
        Else
            NumberOfColumnsFillDown = 0
        End If


        Dim newsource As Object


        ' CHECK FILE EXISTS 
        '   First we need the dimensions of the file so we can ERASE the correct amount of columns and set up the size of the listobject correctly
        Dim inputfile As String = ExqlINI.ExqlMast + "\" + Environment.UserName + "exd.txt"
        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "File = " + inputfile)
        Dim rowcount As Integer = 0
        Dim CountOfColumns As Integer = 0
        Try
            If System.IO.File.Exists(inputfile) = True Then
                Dim objReader As System.IO.StreamReader
                objReader = System.IO.File.OpenText(inputfile)
                Dim mystring As String
                mystring = objReader.ReadLine()
                While (Not mystring Is Nothing)
                    ' Only the first line sets CountOfColumns (its split upper bound), while
                    ' rowcount counts every line including the header. An exception partway leaves
                    ' the counts as far as they got.
                    If rowcount = 0 Then
                        Dim tempstring As String = mystring
                        Dim lineary() As String
                        lineary = tempstring.Split("|")
                        Dim colcount As Integer = lineary.GetUpperBound(0)
                        CountOfColumns = colcount
                    End If
                    rowcount = rowcount + 1

                    mystring = objReader.ReadLine()
                End While
                objReader.Close()

            Else
                rowcount = 0

            End If
        Catch ex As Exception

        End Try
        ' end of check file exists 

        '   First thing is to check if the range name is a listobject and if not then clear the worksheet
        Dim listobj As Boolean = False
        listobj = isThisAListObject(rangename)


        '   here we are going to write all the data from the csv file to the worksheet starting with the cell sent to the function 'startingcell' 
        Dim xlApp As Excel.Application
        xlApp = GetObject(, "Excel.Application")
        ' The following two lines remove screen change results as information is fed to the spreadsheet
        xlApp.Application.ScreenUpdating = ShowEventsInExcel
        xlApp.Application.EnableEvents = ShowEventsInExcel
        If listobj = True Then
            ' try to set the original cell as the top row on a list object
            If xlApp.Calculation = Excel.XlCalculation.xlCalculationAutomatic Then
                ' this is used to turn off the stupid EXCEL 2007 autocalculate bug as it really slows down the importing of the data when there is a lot of rows.
                ' VBA should have a DoCalucalte(true / false) method as it is ridiculous setting a global variable.
                xlApp.Calculation = Excel.XlCalculation.xlCalculationManual
                ' This records that calculation was switched, so it is set back to automatic at
                ' the end only if it was automatic on entry.
                TurnCalcToManual = True

            End If
            ' Worked example: a header plus 10 data lines gives rowcount 11, which drops to 9 here
            ' and to 8 after one of the checks below. With headings off, headers shown and
            ' ClearSheet "N", no further decrement is made.
            rowcount = rowcount - 2
            ' if the include headers is turned on then we need to put the original cell one row higher as the headers will be added when thelistobject is resized.

            Dim offset As Integer = 0

            Dim MyListObject As Excel.ListObject
            MyListObject = CType(xlApp.ActiveSheet.listobjects(rangename), Excel.ListObject)
            '   if include headings is Y and the listobject
            If IncludeHeadings = "Y" And MyListObject.ShowHeaders = False Then
                MyListObject.ShowHeaders = True
            End If
            ' Appending: the table's header row holds the headings already, so the file's heading
            ' line is skipped as with "N" and the data goes below the existing rows.
            If ClearSheet = "N" Then IncludeHeadings = "N"
            If IncludeHeadings = "N" And MyListObject.ShowHeaders = False Then
                rowcount = rowcount - 1
            End If
            If IncludeHeadings = "Y" And MyListObject.ShowHeaders = True Then
                rowcount = rowcount - 1
            End If
            If IncludeHeadings = "N" And MyListObject.ShowHeaders = True And ClearSheet = "Y" Then
                rowcount = rowcount - 1
            End If

            If ClearSheet = "Y" Then
                ClearAndResizeListObject(rangename, CountOfColumns)
                offset = 0
            Else  '    if we have don't want to clear then we will get the dimensions now for the dimensions of the listobject before we add the additional rows.
                Dim wsheet As Excel.Worksheet
                wsheet = xlApp.ActiveSheet
                Dim antoher_listobject As Excel.ListObject
                Dim scn As String
                Dim foundit As Boolean = False
                For Each antoher_listobject In wsheet.ListObjects
                    scn = antoher_listobject.Name.ToUpper
                    If scn = rangename Then
                        ' For appending, offset is the table's current data row count. It stays 0
                        ' when clearing.
                        offset = antoher_listobject.ListRows.Count
                    End If
                Next

            End If

            '   Now insert rows to our data table
            InsertRowsToListObject(rangename, rowcount, CountOfColumns)
            '   Now find out if the listobject is shorter... also handles ClearSheet "Y" situation 
            '   This gets the range of the list object
            newsource = xlApp.Application.Range(rangename)
            ' Again the following three lines remove screen change results as information is fed to the spreadsheet
            xlApp.Application.ScreenUpdating = ShowEventsInExcel
            xlApp.Application.EnableEvents = ShowEventsInExcel
            '   Now set the newcell to one below the shortest row 
            '   If we are not clearing then the sourcetable will always be at least as long as the following procudure called with the ClearSheet format as settings so is always correct
            '   If clearsheet equal no then we will offset based on the original size of the listobject.

            If ClearSheet = "N" Then
                If IncludeHeadings = "Y" Then
                    ' Range("A1").Offset(row - 1, column - 1) is the range's own top-left cell.
                    ' The extra -1 leaves room for the header line, and offset skips the existing
                    ' table rows. For example, a table at C5 with 7 rows and no headings selects
                    ' C12.
                    xlApp.Range("A1").Offset(newsource.row - 2 + offset, newsource.column - 1).Select()
                Else
                    xlApp.Range("A1").Offset(newsource.row - 1 + offset, newsource.column - 1).Select()
                End If
            Else
                If IncludeHeadings = "Y" Then
                    xlApp.Range("A1").Offset(newsource.row - 2, newsource.column - 1).Select()
                Else
                    xlApp.Range("A1").Offset(newsource.row - 1, newsource.column - 1).Select()
                End If
            End If
            If IncludeHeadings = "Y" Then
                ' With headings, actualrow is one row above the range, so the header line (newrow
                ' 0) maps to that row and the first data line maps to newsource.row. %EXDROW%
                ' becomes actualrow + newrow.
                actualrow = newsource.row - 1
            Else
                actualrow = newsource.row
            End If
            ' Now the blank rows should be inserted into the listobject and the cell that is to become the top left of the listobject is now selected.
        Else
            '   now no list object we will just insert rows and name the range if we need to 
            Dim headingRow As Integer = 0
            Dim origrowcount As Integer = 0
            Dim newrowsneeded As Integer
            If xlApp.Calculation = Excel.XlCalculation.xlCalculationAutomatic Then
                ' this is used to turn off the stupid EXCEL 2007 autocalculate bug as it really slows down the importing of the data when there is a lot of rows.
                ' VBA should have a DoCalucalte(true / false) method as it is ridiculous setting a global variable.
                xlApp.Calculation = Excel.XlCalculation.xlCalculationManual
                TurnCalcToManual = True

            End If
            ' Again the following three lines remove screen change results as information is fed to the spreadsheet
            xlApp.Application.ScreenUpdating = ShowEventsInExcel
            xlApp.Application.EnableEvents = ShowEventsInExcel
            '   if one of the include headings is set to Y then we add an extra row 
            If IncludeHeadings = "Y" Then
                headingRow = 1
                ' Example with 11 lines in the file: newrowsneeded is 11 with headings and 10
                ' without. rowcount becomes 10 or 9 for ClearSheet "Y", and 11 or 10 for "N".
                newrowsneeded = rowcount - 1 + headingRow
            Else
                headingRow = 0
                newrowsneeded = rowcount - 1
            End If
            '   if we are Clearing The Sheet down existing rows included, then we reduce the total number of rows needed by one always, then if we don't want to keep the headings we reduce by one again
            '   if we are not clearing the entire sheet then we have to reduce by 1 or 2 depending on if we want to insert the headings.  Doing it this way saves us some time as we have already cleared the sheet
            If ClearSheet = "Y" Then
                If IncludeHeadings = "Y" Then
                    rowcount = rowcount - 1
                Else
                    rowcount = rowcount - 2
                End If
            Else
                If IncludeHeadings <> "Y" Then
                    rowcount = rowcount - 1
                End If
            End If
            ' Again the following three lines remove screen change results as information is fed to the spreadsheet
            xlApp.Application.ScreenUpdating = ShowEventsInExcel
            xlApp.Application.EnableEvents = ShowEventsInExcel
            If ClearSheet = "Y" Then       '    Insert the heading in the right place ; only one will be added. 
                origrowcount = 0
                '   selects the current regions since we have asked to clear the sheet remember lets make sure we know what is currently selected clear stuff 
                '   this will also select the cells we intended to for ClearSheet = Y and include headings Y
                '   only insert rows for cells that are not going to be cleared
                ClearAndResize(rangename, 1)
            Else
                Dim rng As Excel.Range
                rng = xlApp.Range(rangename)
                ' origrowcount is the number of rows the named range holds before any rows are inserted.
                origrowcount = rng.Rows.Count
            End If

            ' Again the following three lines remove screen change results as information is fed to the spreadsheet
            xlApp.Application.ScreenUpdating = ShowEventsInExcel
            xlApp.Application.EnableEvents = ShowEventsInExcel
            InsertRowsToRange(rangename, rowcount - 1, CountOfColumns, newrowsneeded)


            ' Make sur ethe cell is set

            newsource = xlApp.Application.Range(rangename)
            '   now select the new destination of the top left cell having inserted the number of rows needed including headings
            If ClearSheet = "Y" Then
                xlApp.Range("A1").Offset(newsource.row - 1, newsource.column - 1).Select()
            Else
                ' When not clearing, the data starts origrowcount rows below the range's top, after the
                ' rows it already holds.
                xlApp.Range("A1").Offset(newsource.row - 1 + origrowcount, newsource.column - 1).Select()
            End If

            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "actualrow= " & actualrow)
            actualrow = newsource.row

        End If
        ' Now the cell that is to become the top left is selected.
        ' Again the following three lines remove screen change results as information is fed to the spreadsheet
        xlApp.Application.ScreenUpdating = ShowEventsInExcel
        xlApp.Application.EnableEvents = ShowEventsInExcel
        Try
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Getting Excel Object")
            If Not xlApp Is Nothing Then

                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Checking for file to exist")
                If System.IO.File.Exists(inputfile) = True Then
                    Using objReader As New System.IO.StreamReader(inputfile)
                    If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Reading file")
                    Dim mystring As String
                    Dim myary() As String
                    Dim columncount As Integer = -1
                    If IncludeHeadings = "N" Then
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Skiping headings")
                        ' The header line is read and dropped here. An empty file leaves mystring
                        ' as Nothing, and the loop below then finds no lines.
                        mystring = objReader.ReadLine()
                        If mystring IsNot Nothing Then
                            myary = mystring.Split("|")
                            columncount = myary.GetUpperBound(0)
                        End If
                    End If
                    Do
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Reading line in loop")
                        mystring = objReader.ReadLine()
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "line=" & mystring)
                        If mystring Is Nothing Then
                            objReader.Close()
                            Exit Do
                        End If
                        myary = mystring.Split("|")
                        ' ActualColumnCount is taken from the first line written, which is the
                        ' header when headings are on. It is the upper bound, so "a|b|c|d|" gives
                        ' 4.
                        If ActualColumnCount = 0 Then
                            ActualColumnCount = myary.GetUpperBound(0)
                        End If
                        If columncount = -1 Then
                            columncount = myary.GetUpperBound(0)
                        End If
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Setting each cell with value")
                        ' The last split element is never written, so each line is expected to end
                        ' with a trailing "|". For example "a|b|c|" writes a, b and c into three
                        ' cells.
                        For i = 0 To myary.GetUpperBound(0) - 1
                            Try
                                ' %EXDROW% in a field is replaced by the row number computed from
                                ' actualrow + newrow. Other fields are written as read.
                                If NN(myary(i)).Contains("%EXDROW%") Then
                                    xlApp.ActiveCell.Offset(newrow, i).Value = NN(myary(i).Replace("%EXDROW%", CStr(actualrow + newrow)))
                                Else
                                    xlApp.ActiveCell.Offset(newrow, i).Value = NN(myary(i))
                                End If
                            Catch ex As Exception
                                ' Answering No skips only this cell and carries on. Yes stops
                                ' reading, and the reader is closed after the loop.
                                If MsgBox("Stop loading EXD Results? " & vbCrLf & ex.Message, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    ' close the file reader
                                    Exit Do
                                End If
                            End Try
                        Next
                        '   Since we have get here we must have succesfully run the line
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Moving to next line")
                        newrow = newrow + 1
                        ' This check runs after the line has been written, so the line that
                        ' crosses 65449 is still on the sheet. newrow is then the count of lines
                        ' written.
                        If ExqlINI.LimitTo64KRows = True And newrow + actualrow > 65449 Then
                            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "64k Limit reached per settings")
                            Exit Do
                        End If
                    Loop Until mystring Is Nothing
                    Try
                        objReader.Close()
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "File Closed")
                    Catch ex As Exception

                    End Try
                    Try
                        If System.IO.File.Exists(inputfile) = True Then
                            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Attempting to delete text file " & inputfile)
                            ' The file is deleted once loaded, so a second call finds no file and
                            ' loads nothing. A failed delete is only logged.
                            System.IO.File.Delete(inputfile)
                        End If
                    Catch ex As Exception
                        AddToErrorLog(ExqlINI.InstalledPath, "Error deleting text file " & ex.Message)

                    End Try
                    End Using

                End If
            Else
                MsgBox("Excel must be running to use this function")
                xlApp = Nothing
            End If


            Dim extrarows As Integer = 0
            If IncludeHeadings = "Y" Then
                extrarows = 1
            End If
            ' A workbook that was already in manual calculation is left in manual.
            If TurnCalcToManual Then
                xlApp.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            End If

            xlApp.Application.ScreenUpdating = ShowEventsInExcel
            xlApp.Application.EnableEvents = ShowEventsInExcel
            ' this should select the first cell on the sheet
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Selecting range StartingCell")
            ' This reselects the top-left cell of the named range after loading, so the selection
            ' does not sit at the end of the data.
            xlApp.Range("A1").Offset(newsource.row - 1, newsource.column - 1).Select()
            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Done FillAtRangeNameCellEXDTXT")
        Catch ex As Exception
            AddToErrorLog(ExqlINI.InstalledPath, "Error in FillAtActiveCellEXDTXT " & ex.Message)
        End Try


        If listobj = True Then
            xlApp = GetObject(, "Excel.Application")

            Dim MyListObject As Excel.ListObject
            Dim wsheet As Excel.Worksheet
            wsheet = xlApp.ActiveSheet
            MyListObject = wsheet.ListObjects(rangename)
            ' Only a table already showing totals is toggled, so ShowTotals ends as it began.
            If MyListObject.ShowTotals Then
                MyListObject.ShowTotals = False
                MyListObject.ShowTotals = True
            End If
            ' Screen updating and events are always set back to True here, whatever their state on
            ' entry or the value of ShowEventsInExcel.
            xlApp.Application.ScreenUpdating = True
            xlApp.Application.EnableEvents = True

            xlApp = Nothing

        Else
            xlApp.Application.ScreenUpdating = True
            xlApp.Application.EnableEvents = True

            xlApp = Nothing
        End If
        GlobalDefResults.CutPasteFixEnd(ExqlINI.CutAndPasteEnglishLocale)
        ' The result is "rows written|column upper bound". rows written counts the header line
        ' when headings are on, for example "11|4".
        Return newrow & "|" & ActualColumnCount

    End Function

    ''' <summary>
    ''' Empties a table down to a single blank data row, keeping its columns. A table with no data
    ''' rows is left as it is.
    ''' </summary>
    Public Sub ClearAndResizeListObject(ByVal Rangename As String, ByVal columncount As Integer)
        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Entering CClearAndResizeListObject")

        ' clear listobject by first resizing, this removes all rows and add one before clearing so that is removes all but the first row
        '   if clickonce add event handler for 'sheet activated' then it fires when you goto another sheet so stop events.

        Dim xlapp As Excel.Application
        xlapp = GetObject(, "Excel.Application")

        ' These are left False on exit. FillAtRangeNameEXETXT turns them back on at its end.
        xlapp.Application.ScreenUpdating = False
        xlapp.Application.EnableEvents = False

        Dim wsheet As Excel.Worksheet = xlapp.ActiveSheet
        Dim MyListObject As Excel.ListObject = wsheet.ListObjects(Rangename)

        '   Lets now check that there are any rows at all 
        If Not MyListObject.DataBodyRange Is Nothing Then

            '   First purge the rows
            '   Now are we showing the headings?
            Dim ci As Integer
            If MyListObject.ShowHeaders = False Then
                ' The loop bound is evaluated once, so a table with 50 rows deletes row 1
                ' forty-nine times and one row remains.
                For ci = 1 To MyListObject.DataBodyRange.Rows.Count - 1
                    MyListObject.ListRows(1).Delete()
                Next
            Else
                For ci = 1 To MyListObject.DataBodyRange.Rows.Count - 1
                    MyListObject.ListRows(1).Delete()
                Next
            End If

            '   then clear the first line.
            If columncount > MyListObject.ListColumns.Count Then
                columncount = MyListObject.ListColumns.Count
            End If

            For ci = 1 To columncount
                ' Clear removes both contents and formatting from the remaining row.
                MyListObject.ListColumns(ci).DataBodyRange.Clear()
            Next
        End If
        xlapp = Nothing
        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Exit  ClearAndResizeListObject")
    End Sub


End Class
End Namespace
