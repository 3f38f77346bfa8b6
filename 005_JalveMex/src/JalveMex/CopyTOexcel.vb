' Copies rows selected in a C1 TrueDBGrid into a running Excel instance, driving Excel through
' late-bound automation on one shared object. Load attaches to Excel, which must already be
' running, and fills the sheet list. The export button then writes optional headings and cell
' text, starting at a cell address the user types, and moves to a new sheet after every 64000
' rows. Each block of Excel work is wrapped in a CutPasteFixStart/CutPasteFixEnd pair that uses
' the locale flag read from the INI settings in Load. A separate routine builds tab-separated text
' of the selection and puts it on the clipboard.
Imports C1.Win.C1TrueDBGrid

Namespace JalveMex
Public Class CopyToExcel
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Grid whose selected rows and columns are exported; assigned by the constructor and read by
    ''' both export paths.
    ''' </summary>
    Public SGrid As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    ''' <summary>
    ''' Settings object whose CutAndPasteEnglishLocale flag is passed to every Start/End pair, so
    ''' LoadINI in the Load handler must run before any export.
    ''' </summary>
    Public tmpinifile As New cExqlINIFile
    ''' <summary>
    ''' Excel Application reached through late binding: members such as Worksheets and ActiveCell
    ''' are resolved at run time, so a wrong member name fails only when the line executes.
    ''' </summary>
    Private myxl As Object

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Stores the grid reference passed in, so the export reads the caller's live selection rather
    ''' than a copy.
    ''' </summary>
    Public Sub New(ByRef dg As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SGrid = dg
    End Sub

#End Region

    Private Sub CopyToExcel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Try
                ' A settings failure is only reported; the form keeps loading with whatever values
                ' tmpinifile already holds.
                tmpinifile.LoadINI()
            Catch ex As Exception
                MsgBox("Error loading configuration and settings", MsgBoxStyle.OkOnly, "Error loading INI File  " & ex.Message)
            End Try

            cb_IncludeHeadings.Checked = False

            GlobalDefResults.CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
            ' GetObject with no path attaches to an Excel instance that is already running; if
            ' none exists it throws, and the outer Catch reports it and closes the form.
            myxl = GetObject(, "Excel.Application")
            If Not myxl Is Nothing Then
                cbo_SelectedSheet.Items.Clear()
                ' The VB array bound is the count, so one slot more than needed is allocated;
                ' Excel's collection is 1-based, hence the i + 1 below.
                Dim WorkSheets(myxl.Application.Worksheets.Count) As String
                For i As Integer = 0 To myxl.Application.Worksheets.Count - 1
                    WorkSheets(i) = myxl.Application.Worksheets(i + 1).Name
                    cbo_SelectedSheet.Items.Add(WorkSheets(i))
                Next

                If cbo_SelectedSheet.Items.Count > 0 Then
                    cbo_SelectedSheet.SelectedIndex = 0
                End If
            Else
                MsgBox("Excel must be running to use this function")
                myxl = Nothing
                Me.Close()
            End If
            GlobalDefResults.CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
        Catch ex As Exception
            ' The End call is repeated here so the locale setting is restored even when the Excel
            ' calls fail.
            GlobalDefResults.CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            MsgBox("Excel must be running to use this feature")
            myxl = Nothing
            Me.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Looks for a sheet whose name matches WS, ignoring case, and appends a sheet named WS at the
    ''' end if none matches. It returns WS unchanged on every path, including after an error, which
    ''' the caller then selects by that name.
    ''' </summary>
    Private Function GetWorksheetName(ByVal WS As String) As String
        Try
            GlobalDefResults.CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
            Dim Found As Boolean = False
            Dim countenum As Integer
            For countenum = 1 To myxl.Worksheets.Count
                If UCase(WS) = UCase(myxl.Worksheets(countenum).Name) Then
                    Found = True
                    Exit For
                End If
            Next
            If Found = False Then
                myxl.ActiveWorkbook.Sheets.Add _
              (After:=myxl.Worksheets(myxl.Worksheets.Count))
                myxl.Worksheets(myxl.Worksheets.Count).Name = WS
            End If
            GlobalDefResults.CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            Return WS
        Catch ex As Exception
            MsgBox("Unable to loacate worksheet in Excel Document:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error")
            Return WS
        End Try
    End Function

    ''' <summary>
    ''' Produces an unused sheet name by appending "a" until no name matches, ignoring case, then
    ''' adds that sheet last. For example, if "Data_1" and "Data_1a" exist, the new sheet is
    ''' "Data_1aa". Its Excel calls run inside the caller's Start/End pair.
    ''' </summary>
    Private Function AddWorksheet(ByVal WS As String) As String
        Dim worksheetexists As Boolean = True


        While worksheetexists = True
            worksheetexists = False
            Dim countenum As Integer
            For countenum = 1 To myxl.Worksheets.Count
                If UCase(WS) = UCase(myxl.Worksheets(countenum).Name) Then
                    worksheetexists = True
                    Exit For
                End If
            Next

            If worksheetexists = True Then
                WS += "a"
            End If
        End While

        myxl.ActiveWorkbook.Sheets.Add _
            (After:=myxl.Worksheets(myxl.Worksheets.Count))
        myxl.Worksheets(myxl.Worksheets.Count).Name = WS
        Return WS
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            GlobalDefResults.CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
            If SGrid.SelectedRows.Count > 1000 Then
                ' The estimate assumes 12 ms per row: for example, 5000 rows gives 5000*12/1000/60
                ' = 1.0 minutes.
                If MsgBox("This will take at least " & Format((SGrid.SelectedRows.Count * 12) / 1000 / 60, "0.0") & " Mins to complete, Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    myxl.application.ScreenUpdating = True
                    Me.Cursor = Cursors.Default
                    GlobalDefResults.CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
                    Exit Sub
                End If
            End If
            Me.Cursor = Cursors.WaitCursor

            ' An empty sheet name or starting cell skips the export and shows the message below.
            Dim WorksheetName As String = cbo_SelectedSheet.Text
            If WorksheetName.Length > 0 AndAlso TextBox1.Text.Length > 0 Then
                WorksheetName = GetWorksheetName(WorksheetName)
                ' Selecting the sheet makes the following Range and ActiveCell calls refer to it.
                myxl.Sheets(WorksheetName).select

                ' The typed address (for example A5) becomes the active cell, and every value
                ' below is placed by offset from it.
                myxl.Range(TextBox1.Text).Select
                Dim Row, Column, RowOffset As Integer
                Row = 0
                ' Headings take offset row 0, and Row = 1 pushes the data down one row beneath
                ' them.
                If (cb_IncludeHeadings.Checked = True) Then
                    Row = 1
                    ' SelRange set means a column range is selected, so only those columns are
                    ' exported; otherwise every grid column is.
                    If (SGrid.SelRange = True) Then
                        For Each col As C1DataColumn In SGrid.SelectedCols
                            myxl.ActiveCell.Offset(0, Column).value = NN(col.Caption)
                            Column += 1
                        Next
                    Else
                        For Each col As C1DataColumn In SGrid.Columns
                            myxl.ActiveCell.Offset(0, Column).value = NN(col.Caption)
                            Column += 1
                        Next
                    End If
                End If
                ' Column widths are fitted once here, when only the headings have been written,
                ' and are not refitted after the data.
                myxl.Columns("A:CZ").Select()
                myxl.Selection.Columns.AutoFit()

                myxl.Range(TextBox1.Text).Select()
                ' From here Column counts the rows written to the current sheet, not columns.
                Column = 0
                Dim Sheets As Integer = 0
                If SGrid.SelectedRows.Count > 64000 Then
                    MsgBox("You have selected more than 64k rows, Multiple sheets will be use!")
                End If


                ' Screen updating is turned off to speed up writing cells one at a time; it is
                ' switched back on after the export or in the Catch.
                myxl.application.ScreenUpdating = False
                If (SGrid.SelectedRows.Count() > 0) Then
                    ' RowOffset counts rows down from the anchor cell. It starts at 1 when
                    ' headings occupy the first row.
                    RowOffset = 0 + Row
                    For Each row_i As Long In SGrid.SelectedRows
                        Column += 1
                        ' Moving the grid's current row makes each column's Text return this row's
                        ' value in the loops below.
                        SGrid.Row = row_i
                        ' The 64001st row starts a new sheet named after the base sheet plus a
                        ' counter, such as "Data_1", and the count restarts at 1 for that row.
                        If Column > 64000 Then
                            Column = 1
                            Sheets += 1
                            Dim newSheet As String = WorksheetName & "_" & Sheets
                            newSheet = AddWorksheet(newSheet)
                            myxl.Sheets(newSheet).select

                            myxl.Range(TextBox1.Text).Select()
                            ' RowOffset returns to 0 or 1 so the new sheet's data starts at the
                            ' same anchor cell, below its headings when headings are on.
                            RowOffset = 0 + Row
                            If (cb_IncludeHeadings.Checked = True) Then
                                Row = 1
                                Dim HeadingColumn As Integer = 0
                                If (SGrid.SelRange = True) Then
                                    For Each col As C1DataColumn In SGrid.SelectedCols
                                        myxl.ActiveCell.Offset(0, HeadingColumn).value = NN(col.Caption)
                                        HeadingColumn += 1
                                    Next
                                Else
                                    For Each col As C1DataColumn In SGrid.Columns
                                        myxl.ActiveCell.Offset(0, HeadingColumn).value = NN(col.Caption)
                                        HeadingColumn += 1
                                    Next
                                End If
                            End If
                            myxl.Columns("A:CZ").Select()
                            myxl.Selection.Columns.AutoFit()
                        End If

                        If (SGrid.SelRange = True) Then
                            Dim ColOffset As Integer = 0
                            For Each cell As C1DataColumn In SGrid.SelectedCols
                                ' Each value goes to the anchor offset by (RowOffset, ColOffset),
                                ' so the rows and columns keep the grid's order.
                                myxl.ActiveCell.Offset(RowOffset, ColOffset).value = NN(cell.Text)
                                ColOffset += 1
                            Next

                        Else
                            Dim ColOffset As Integer = 0
                            For Each cell As C1DataColumn In SGrid.Columns
                                myxl.ActiveCell.Offset(RowOffset, ColOffset).value = NN(cell.Text)
                                ColOffset += 1
                            Next
                        End If
                        RowOffset += 1
                    Next
                Else
                    MsgBox("Please select a range of cells")
                End If
                ' The form closes whether or not any rows were exported.
                Me.Close()

            Else
                MsgBox("Enter a starting cell i.e. A5", MsgBoxStyle.OkOnly, "Enter Cell")
            End If
            myxl.application.ScreenUpdating = True
            Me.Cursor = Cursors.Default
            GlobalDefResults.CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
        Catch ex As Exception
            GlobalDefResults.CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            MsgBox("A Critical error has occured: " & ex.Message)
            myxl.application.ScreenUpdating = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds tab-separated text with a header line of column names, followed by one line per
    ''' selected row read from the bound DataRow, and replaces the clipboard contents with it. In
    ''' GroupBy view, a selected row whose bookmark does not map to a DataRowView is treated as a
    ''' group row, and the copy is cancelled.
    ''' </summary>
    Private Sub CopySelectedToClipboard()
        Dim sout As String = ""
        Dim badrows As Integer = 0
        Dim colName As String = ""
        Dim colselect As ArrayList = New ArrayList
        ' The CurrencyManager for the grid's data source and member lets RowBookmark values index
        ' the underlying list of DataRowViews.
        Dim cm As CurrencyManager = CType(Me.BindingContext(SGrid.DataSource, SGrid.DataMember), CurrencyManager)
        If SGrid.DataView = DataViewEnum.GroupBy Then
            badrows = 0

            For Each index As Integer In SGrid.SelectedRows
                Dim rowData As System.Data.DataRow
                Try
                    rowData = CType(cm.List(SGrid.RowBookmark(index)), System.Data.DataRowView).Row
                Catch ex As Exception
                    badrows = 1
                    Exit For
                End Try

            Next
            If badrows <> 0 Then
                MessageBox.Show("No Group Rows may be selected")
                Exit Sub
            End If

        End If
        If (SGrid.SelectedRows.Count = 0) Then
            MessageBox.Show("No grid rows were selected")
        Else

            Try
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
                For Each cname As C1DisplayColumn In SGrid.Splits(0).DisplayColumns
                    ' Double quotes are removed only from the header text; the row lookups below
                    ' use the column name as it is.
                    colName = cname.Name.Replace(Chr(34), "")

                    If (cname.Visible = True) Then
                        colselect.Add(colName)
                        sout &= colName & vbTab
                    Else
                        ' A hidden column is still included when its name equals the caption of a
                        ' grouped column, so grouped-by values are kept.
                        For groupcnt As Integer = 0 To SGrid.GroupedColumns.Count - 1
                            If (SGrid.GroupedColumns(groupcnt).Caption = cname.Name) Then
                                colselect.Add(colName)
                                sout &= colName & vbTab
                            End If
                        Next
                    End If
                Next
                sout &= vbCrLf
                Dim prog As Integer = 0
                For Each index As Integer In SGrid.SelectedRows
                    prog += 1
                    Application.DoEvents()
                    SGrid.Row = index
                    Dim row As System.Data.DataRow = CType(cm.List(SGrid.RowBookmark(index)), System.Data.DataRowView).Row
                    For Each cname As C1DisplayColumn In SGrid.Splits(0).DisplayColumns
                        If (cname.Visible = True) Then
                            ' Values come from the DataRow by column name, not from the grid's
                            ' formatted text.
                            sout &= row(cname.Name).ToString() & vbTab
                        Else
                            For groupcnt As Integer = 0 To SGrid.GroupedColumns.Count - 1
                                If (SGrid.GroupedColumns(groupcnt).Caption = cname.Name) Then
                                    sout &= row(cname.Name).ToString() & vbTab
                                End If
                            Next
                        End If

                    Next
                    sout &= vbCrLf
                Next
                Clipboard.Clear()
                Clipboard.SetDataObject(sout)
            Catch ex As Exception
                ' On an exception the clipboard is left unchanged and only the cursor is reset.
                Me.Cursor = Cursors.Default
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Turns Nothing and DBNull into an empty string so Excel receives a blank cell; any other
    ''' object is returned through VB's implicit conversion to String.
    ''' </summary>
    Private Function NN(ByVal TestItem As Object) As String
        If TestItem Is Nothing Then
            Return ""
        Else
            If TestItem Is DBNull.Value Then
                Return ""
            Else
                Return TestItem
            End If
        End If
    End Function

    ''' <summary>
    ''' Cancel drops this form's reference to Excel and closes the form; Excel itself stays open.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        myxl = Nothing
        Me.Close()
    End Sub
End Class
End Namespace
