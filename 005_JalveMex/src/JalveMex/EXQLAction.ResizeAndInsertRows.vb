' Clears, shrinks and grows Excel tables (ListObjects) and named ranges in the Excel instance that
' is already running, which each public method reaches through GetObject. ClearAndResizeListObject
' and ClearAndResize cut a table or named range back to a small stub of rows.
' InsertRowsToListObject and InsertRowsToRange grow one, either by appending table rows or by
' copying a row downward and then redefining the name. Each public method turns off screen
' updating and events around its work, sets them again afterwards, and writes entry and exit lines
' to the error log when ExqlINI.Debug is set. IsACellRef is a separate text check for short
' A1-style cell references.
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports excel = Microsoft.Office.Interop.Excel
Imports System.Diagnostics
Imports System.IO.Path
Imports System.Management
Imports DevExpress
Imports Microsoft.Office.Interop

Namespace JalveMex
Partial Public Class EXQLAction

#Region "Methods"

    ''' <summary>
    ''' Empties a table on the active sheet down to one data row and keeps each cleared column's
    ''' number format; a table with no body rows is left as it is.
    ''' </summary>
    Public Sub ClearAndResizeListObject(ByVal Rangename As String, ByVal columncount As Integer)
        '   quick method to clear a named list object 
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Entering CClearAndResizeListObject", TraceEventType.Information)
        Dim x As excel.Application
        x = CType(GetObject(, "Excel.Application"), excel.Application)
        x.Application.ScreenUpdating = False
        x.Application.EnableEvents = False
        Dim xws As excel.Worksheet
        xws = x.ActiveSheet

        Dim ListObject As excel.ListObject
        ' The table is looked up only on the active sheet, so it must be on that sheet when this
        ' runs.
        ListObject = xws.ListObjects(Rangename)


        'Save Colum Numberformats
        Dim arColnumNumberformat(ListObject.HeaderRowRange.Count - 1) As String
        ' Formats are read from the first body row before any rows go, because Clear below removes
        ' formatting as well as values.
        If Not ListObject.DataBodyRange Is Nothing Then

            For index = 0 To ListObject.ListColumns.Count - 1
                arColnumNumberformat(index) = ListObject.DataBodyRange(1, index + 1).NumberFormat
            Next

            ' Remove the header row if it is turned off so that your delete doesn't damage the list object
            If ListObject.ShowHeaders = False Then
                ' The loop bound is fixed when the loop starts, so with 5 body rows ListRows(1) is
                ' deleted 4 times and the original last row is the one left; either header setting
                ' takes this same path.
                For i = 1 To ListObject.DataBodyRange.Rows.Count - 1
                    ListObject.ListRows(1).Delete()
                Next i
            Else
                For i = 1 To ListObject.DataBodyRange.Rows.Count - 1
                    ListObject.ListRows(1).Delete()
                Next i

            End If


            ' Capping the count keeps the loop from indexing past the last column; columns beyond
            ' columncount keep their values.
            If columncount > ListObject.ListColumns.Count Then
                columncount = ListObject.ListColumns.Count

            End If

            For i = 1 To columncount
                ' Clear wipes values and formats, so the saved first-row format is put straight
                ' back.
                ListObject.ListColumns(i).DataBodyRange.Clear()
                ListObject.ListColumns(i).DataBodyRange.NumberFormat = arColnumNumberformat(i - 1)

            Next i

        End If

        x.Application.ScreenUpdating = True
        x.Application.EnableEvents = True
        x = Nothing
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Exit  ClearAndResizeListObject", TraceEventType.Information)
    End Sub

    ''' <summary>
    ''' Clears a named range's contents and deletes rows: with filldowncol 0 only one row remains,
    ''' and with a positive filldowncol the first two rows remain.
    ''' </summary>
    Public Sub ClearAndResize(ByVal Rangename As String, Optional ByVal filldowncol As Integer = 0)
        '   quick method to clear a named range and resize it to one row 
        Dim x As excel.Application
        Dim z As Integer
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Entering Clear and Resize", TraceEventType.Information)
        x = CType(GetObject(, "Excel.Application"), excel.Application)
        ' Both here and at the end these are set to ShowEventsInExcel, so the method leaves Excel
        ' at that value and not at its earlier settings.
        x.Application.ScreenUpdating = ShowEventsInExcel
        x.Application.EnableEvents = ShowEventsInExcel
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, " Calling Clear contents", TraceEventType.Information)
        x.Application.Range(Rangename).Rows.ClearContents()
        If filldowncol = 0 Then x.Application.Range(Rangename).ClearContents()
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, " Calling resize to 1 row", TraceEventType.Information)
        If x.Application.Range(Rangename).Rows.Count > 1 Then
            If filldowncol > 0 Then
                z = x.Application.Range(Rangename).Rows.Count()
                For i = 1 To z - 2
                    ' A1 offset by the range's first row plus one lands on the range's third row;
                    ' for a 6-row range starting at row 5, row 7 is deleted 4 times, leaving rows
                    ' 5 and 6.
                    x.Application.Range("a1", "a1").Offset(x.Application.Range(Rangename).Row + 1, 0).EntireRow.Delete()
                Next i
            Else
                ' Deletes every row but the last, e.g. rows 5 to 9 of a range covering 5 to 10, so
                ' old row 10 moves up to row 5.
                x.Application.Range(Rangename).Resize(x.Application.Range(Rangename).Rows.Count() - 1).EntireRow.Delete()
            End If
        End If
        x.Application.ScreenUpdating = ShowEventsInExcel
        x.Application.EnableEvents = ShowEventsInExcel
        x = Nothing
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Exit  ClearAndResize", TraceEventType.Information)
    End Sub

    ''' <summary>
    ''' Appends NumRows + 1 rows to the end of a table on the active sheet, so 3 gives 4 new rows;
    ''' zero or a negative count only logs.
    ''' </summary>
    Public Sub InsertRowsToListObject(ByVal Rangename As String, ByVal NumRows As Integer, ByVal colcount As Integer)
        '   quick method to add rows to a list object
        '   exactly like intsert rows to range but it was easier to precook it 
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Entering InsertRowsToListObject", TraceEventType.Information)

        If NumRows > 0 Then

            Dim x As excel.Application
            x = CType(GetObject(, "Excel.Application"), excel.Application)
            Dim xws As excel.Worksheet
            xws = x.ActiveSheet

            Dim ListObject As excel.ListObject
            ListObject = xws.ListObjects(Rangename)

            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "  Trying to resize range", TraceEventType.Information)

            x.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait
            x.EnableEvents = False
            x.ScreenUpdating = False


            For i = 1 To NumRows + 1
                ListObject.ListRows.AddEx()
            Next i


            ' In debug mode the table's comment is overwritten as a visible marker.
            If ExqlINI.Debug Then ListObject.Comment = "Wow a comment"

        
            x.EnableEvents = True
            x.ScreenUpdating = True

            x.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault

            x = Nothing


        End If
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Exit InsertRowsToListObject", TraceEventType.Information)
    End Sub


    ''' <summary>
    ''' Grows a named range by copying a row downward, then points the name at TotalRows rows by
    ''' colcount columns from the same top-left cell.
    ''' </summary>
    Public Sub InsertRowsToRange(ByVal Rangename As String, ByVal NumRows As Integer, ByVal colcount As Integer, ByVal TotalRows As Integer)
        If NumRows > 0 Then
            Dim x As excel.Application
            Dim i As Integer
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Entering InsertRowsToRange", TraceEventType.Information)
            x = CType(GetObject(, "Excel.Application"), excel.Application)
            x.Application.ScreenUpdating = ShowEventsInExcel
            x.Application.EnableEvents = ShowEventsInExcel

            Dim MYrange As excel.Range

            MYrange = x.Application.Range(Rangename)

            ' For a range starting at row 5 and NumRows 2, the first pass copies row 6 and inserts
            ' it above row 7, and the second copies that new row 7 above row 8, so the range's
            ' second row is repeated NumRows times; this goes through Selection and the clipboard,
            ' so both change.
            For i = 1 To NumRows
                x.Application.Rows(x.Application.Range(Rangename).Cells.Row + i).select
                x.Selection.copy()
                x.Application.Rows(x.Application.Range(Rangename).Cells.Row + i + 1).select
                x.Selection.Insert(Shift:=Excel.XlInsertShiftDirection.xlShiftDown)
            Next i

            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Entering InsertRowsToRange", TraceEventType.Information)
            ' The range is read again because the insertions may have moved or grown it.
            MYrange = x.Application.Range(Rangename)


            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "  Trying to resize range", TraceEventType.Information)

            If x.Application.Range(Rangename).Rows.Count <> TotalRows Then
                ' Names.Add with an existing name replaces what it refers to; Offset(0) keeps the
                ' top-left cell, so only the size changes.
                x.Application.Names.Add(Name:=Rangename, RefersTo:=MYrange.Offset(0).Resize(TotalRows, colcount))
            End If

            x.Application.ScreenUpdating = ShowEventsInExcel
            x.Application.EnableEvents = ShowEventsInExcel
            x = Nothing
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Exit InsertRowsToRange", TraceEventType.Information)
        End If
    End Sub

    ''' <summary>
    ''' Accepts one or two letters followed only by non-letters once dollar signs are removed:
    ''' "$A$1" and "AB12" pass, while "ABC1", "1A" and "A1:B2" fail, the last because B follows the
    ''' colon.
    ''' </summary>
    Private Function IsACellRef(ByVal ref As String) As Boolean
        ref = ref.Replace("$", "")
        IsACellRef = True
        Try
            Dim letters As Integer = 0
            Dim letterThenNumber As Boolean = False
            If ref.Length > 0 Then
                For i As Integer = 0 To ref.Length - 1
                    ' Any character code of 65 or above counts as a letter, lowercase included,
                    ' and everything below, punctuation too, counts like a digit.
                    If Asc(ref.Substring(i, 1)) >= 65 Then
                        letters += 1
                        If letterThenNumber = True Then
                            IsACellRef = False
                        End If
                    Else
                        letterThenNumber = True
                    End If
                Next
                ' Letters with nothing after them, such as "AB", fail.
                If letterThenNumber = False Then IsACellRef = False
                If letters > 2 Or letters = 0 Then IsACellRef = False
            End If
        Catch ex As Exception

            ' Any exception during the scan makes the result False.
            IsACellRef = False
        End Try
    End Function
#End Region

End Class


End Namespace
