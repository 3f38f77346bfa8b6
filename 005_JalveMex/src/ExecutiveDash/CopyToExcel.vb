' Copies the rows selected in a C1TrueDBGrid into an already running Excel instance through
' late-bound COM calls, and can also build tab-delimited text of the selection for the clipboard.
' The constructor stores the grid, and Load attaches to Excel and lists its worksheets. The copy
' button then writes headings and values cell by cell, using Offset from the start cell typed by
' the user. After every 64,000 rows it moves on to a new sheet made by AddWorksheet. The Excel
' reference myxl is shared state: Load sets it and every later Excel call depends on it, and each
' Excel session is bracketed by CutPasteFixStart and CutPasteFixEnd with the INI locale setting.
Imports System.Data
Namespace ExecutiveDash
Public Class CopyToExcel
    Inherits System.Windows.Forms.Form
    Public SGrid As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    ''' <summary>
    ''' Loaded in Load; its CutAndPasteEnglishLocale value is passed to every
    ''' CutPasteFixStart/CutPasteFixEnd pair in the form.
    ''' </summary>
    Public tmpinifile As New cExqlINIFile

    ''' <summary>
    ''' Only the grid reference is stored; all later reading of rows, columns and selections goes
    ''' through SGrid.
    ''' </summary>
    Public Sub New(ByRef dg As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SGrid = dg

    End Sub

    ''' <summary>
    ''' Late-bound Excel application object set in Load and used by GetWorksheetName, AddWorksheet
    ''' and Button1_Click; it is reset to Nothing when the form closes early or is cancelled.
    ''' </summary>
    Dim myxl As Object
    Private Sub CopyToExcel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim j As Integer
        Dim wsnames As String()
        Try
            ' Load INI
            Try
                ' An INI failure only shows a message; loading carries on with whatever tmpinifile
                ' holds.
                tmpinifile.LoadINI()
            Catch ex As Exception
                MsgBox("Error loading configuration and settings", MsgBoxStyle.OkOnly, "Error loading INI File  " & ex.Message)
            End Try

            cb_IncludeHeadings.Checked = False

            CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
            ' GetObject with no path attaches to an Excel that is already running rather than
            ' starting one; when none is running the call raises, and the outer Catch closes the
            ' form.
            myxl = GetObject(, "Excel.Application")
            If Not myxl Is Nothing Then
                cbo_SelectedSheet.Items.Clear()
                ' The array gets Count+1 slots, so with 3 sheets indices 0 to 3 exist and only 0
                ' to 2 are filled.
                ReDim wsnames(myxl.Application.Worksheets.Count)

                For j = 0 To myxl.Application.Worksheets.Count - 1
                    ' Excel worksheet collections are 1-based, hence j + 1 for the zero-based loop
                    ' index.
                    wsnames(j) = myxl.Application.Worksheets(j + 1).Name
                    cbo_SelectedSheet.Items.Add(wsnames(j))
                Next
                If cbo_SelectedSheet.Items.Count > 0 Then cbo_SelectedSheet.SelectedIndex = 0

            Else
                MsgBox("Excel must be running to use this function")
                myxl = Nothing
                Me.Close()

            End If

            ' Closes the bracket opened by CutPasteFixStart above; the Catch calls it too, so both
            ' paths end it.
            CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)

        Catch ex As Exception
            MsgBox("Excel must be running to use this feature")
            CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            myxl = Nothing
            Me.Close()
        End Try

    End Sub


    ''' <summary>
    ''' Looks WS up case-insensitively among the worksheets and appends a new sheet named WS if none
    ''' matches; WS is returned unchanged in every case, including after an error.
    ''' </summary>
    Private Function GetWorksheetName(ByVal WS As String) As String
        Try
            CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
            Dim i As Integer
            Dim isfound As Boolean = False


            For i = 1 To myxl.Worksheets.Count
                If UCase(WS) = UCase(myxl.Worksheets(i).Name) Then
                    isfound = True
                    Exit For
                End If
            Next
            If Not isfound Then
                ' The added sheet goes after the last one, so it becomes the last and index
                ' Worksheets.Count addresses it on the next line.
                myxl.ActiveWorkbook.Sheets.Add(After:=myxl.Worksheets(myxl.Worksheets.Count))
                myxl.Worksheets(myxl.Worksheets.Count).Name = WS

            End If
            CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            Return WS
        Catch ex As Exception
            MsgBox("Unable to loacate worksheet in Excel Document:" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error")
            Return WS

        End Try


    End Function

    ''' <summary>
    ''' Always creates a sheet, appending "a" until the name is unused (case-insensitive): with
    ''' "Data_1" and "Data_1a" present, "Data_1" becomes "Data_1aa". Callers must use the returned
    ''' name.
    ''' </summary>
    Private Function AddWorksheet(ByVal WS As String) As String
        Dim lp As Boolean = True
        Dim i As Integer
        While lp
            lp = False
            For i = 1 To myxl.Worksheets.Count
                If UCase(WS) = UCase(myxl.Worksheets(i).Name) Then
                    lp = True
                    Exit For

                End If
            Next
            If lp Then
                WS = WS & "a"

            End If

        End While
        myxl.ActiveWorkbook.Sheets.Add(After:=myxl.Worksheets(myxl.Worksheets.Count))

        myxl.Worksheets(myxl.Worksheets.Count).Name = WS

        Return WS
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            CutPasteFixStart(tmpinifile.CutAndPasteEnglishLocale)
            Dim Row As Long
            Dim WSName As String
            Dim NewWSName As String
            Dim SheetIndex As Integer
            Dim Col As C1.Win.C1TrueDBGrid.C1DataColumn
            Dim iHeaderRows As Integer
            Dim iRowIndex As Integer
            Dim iRowCount As Integer
            Dim iSelHeadCol As Integer
            Dim iAllHeadCol As Integer
            Dim iNewSelHeadCol As Integer
            Dim iNewAllHeadCol As Integer
            Dim iSelDataCol As Integer
            Dim iAllDataCol As Integer

            'Create a sheet for every 64,000 rows

            If SGrid.SelectedRows.Count > 1000 Then
                ' The estimate is (count * 12) / 1000 / 60, so 5,000 selected rows shows "1.0".
                If MsgBox("This will take at least " & Format(((SGrid.SelectedRows.Count * 12) / 1000) / 60, "0.0") & " Mins to complete, Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
                    ' Restores Excel redraw and the cursor before leaving, because the normal exit
                    ' at the end is skipped.
                    myxl.application.ScreenUpdating = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
            Me.Cursor = Cursors.WaitCursor

            WSName = cbo_SelectedSheet.Text


            ' A sheet name and a start cell are both required; otherwise only the prompt at the
            ' end is shown.
            If WSName.Length > 0 AndAlso Me.TextBox1.Text.Length > 0 Then
                WSName = GetWorksheetName(WSName)
                myxl.Sheets(WSName).select()

                ' TextBox1 holds an Excel address such as A5; selecting it makes ActiveCell the
                ' anchor for every Offset write below.
                myxl.Range(Me.TextBox1.Text).Select()
                iHeaderRows = 0
                If cb_IncludeHeadings.Checked Then
                    iHeaderRows = 1
                    ' SelRange picks SelectedCols over all Columns; the data loop makes the same
                    ' choice so headings line up with values.
                    If SGrid.SelRange Then
                        For Each Col In SGrid.SelectedCols
                            myxl.ActiveCell.Offset(0, iSelHeadCol).value = NN(Col.Caption)
                            iSelHeadCol = iSelHeadCol + 1
                        Next

                    Else
                        For Each Col In SGrid.Columns
                            myxl.ActiveCell.Offset(0, iAllHeadCol).value = NN(Col.Caption)
                            iAllHeadCol = iAllHeadCol + 1
                        Next
                    End If

                End If
                ' Autofit runs after the headings are written but before the data, then the start
                ' cell is reselected so ActiveCell is the anchor again.
                myxl.Columns("A:CZ").Select()  'sets range for selected columns to fit
                myxl.Selection.Columns.AutoFit()
                myxl.Range(Me.TextBox1.Text).Select()
                iRowCount = 0
                SheetIndex = 0
                If SGrid.SelectedRows.Count > 64000 Then
                    MsgBox("You have selected more than 64k rows, Multiple sheets will be use!")

                End If
                ' Redraw is turned off for the per-cell writes and turned back on at the end or in
                ' the Catch.
                myxl.application.ScreenUpdating = False
                If SGrid.SelectedRows.Count > 0 Then
                    ' Data starts one row lower when headings were written, because iHeaderRows is 1
                    ' in that case.
                    iRowIndex = 0 + iHeaderRows

                    For Each Row In SGrid.SelectedRows

                        iRowCount = iRowCount + 1
                        ' Making the row current lets Col.Text return the displayed text for that
                        ' row.
                        SGrid.Row = Row


                        ' On the 64,001st row the counter restarts at 1 and output moves to
                        ' WSName_1, then WSName_2, and so on; 130,000 rows fill WSName, WSName_1,
                        ' and 2,000 rows of WSName_2.
                        If iRowCount > 64000 Then
                            iRowCount = 1
                            SheetIndex = SheetIndex + 1

                            NewWSName = WSName & "_" & SheetIndex
                            NewWSName = AddWorksheet(NewWSName)
                            myxl.Sheets(NewWSName).select()


                            myxl.Range(Me.TextBox1.Text).Select()
                            ' The row offset restarts at iHeaderRows, so data on the new sheet
                            ' begins below its repeated headings.
                            iRowIndex = 0 + iHeaderRows
                            iNewSelHeadCol = 0
                            iNewAllHeadCol = 0
                            If cb_IncludeHeadings.Checked Then
                                iHeaderRows = 1
                                If SGrid.SelRange Then
                                    For Each Col In SGrid.SelectedCols
                                        myxl.ActiveCell.Offset(0, iNewSelHeadCol).value = NN(Col.Caption)
                                        iNewSelHeadCol = iNewSelHeadCol + 1
                                    Next
                                Else
                                    For Each Col In SGrid.Columns
                                        myxl.ActiveCell.Offset(0, iNewAllHeadCol).value = NN(Col.Caption)
                                        iNewAllHeadCol = iNewAllHeadCol + 1
                                    Next
                                End If

                            End If
                            myxl.Columns("A:CZ").Select() 'sets range for selected columns to fit
                            myxl.Selection.Columns.AutoFit()
                        End If
                        If SGrid.SelRange Then
                            iSelDataCol = 0
                            For Each Col In SGrid.SelectedCols

                                ' NN turns Nothing and DBNull into empty strings before they are
                                ' written to the cell.
                                myxl.ActiveCell.Offset(iRowIndex, iSelDataCol).value = NN(Col.Text)
                                iSelDataCol = iSelDataCol + 1
                            Next
                        Else
                            iAllDataCol = 0
                            For Each Col In SGrid.Columns

                                myxl.ActiveCell.Offset(iRowIndex, iAllDataCol).value = NN(Col.Text)
                                iAllDataCol = iAllDataCol + 1
                            Next
                        End If

                        iRowIndex = iRowIndex + 1
                    Next
                Else
                    MsgBox("Please select a range of cells")
                End If
                ' The form closes whether or not rows were selected, but the cleanup lines after
                ' this block still run.
                Me.Close()
            Else

                MsgBox("Enter a starting cell i.e. A5", MsgBoxStyle.OkOnly, "Enter Cell")

            End If
            myxl.application.ScreenUpdating = True
            Me.Cursor = Cursors.Default
            ' Ends the CutPasteFixStart bracket opened at the top of the handler.
            GlobalDefResults.CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
        Catch ex As Exception
            MsgBox("A Critical error has occured: " & ex.Message)
            CutPasteFixEnd(tmpinifile.CutAndPasteEnglishLocale)
            myxl.application.ScreenUpdating = True
            Me.Cursor = Cursors.Default

        End Try

    End Sub
    ' CopySelectedToClipboard
    Private Sub CopySelectedToClipboard()

        ' Builds one tab-separated text block: a header line of column names, then one line per
        ' selected row, and puts it on the clipboard.
        Dim ColL As String = ""
        Dim ox As Integer = 0

        Dim strOut As String = ""
        Dim DIsplayCol As C1.Win.C1TrueDBGrid.C1DisplayColumn
        ' The CurrencyManager maps a grid row bookmark to its underlying DataRowView, which gives
        ' the DataRow read in the loops below.
        Dim cm As CurrencyManager = DirectCast(Me.BindingContext(SGrid.DataSource, SGrid.DataMember),  _
        CurrencyManager)

        Dim alColHeader As ArrayList = New ArrayList 'Used to store the column header visibility

        Dim rowx As Integer

        ' In GroupBy view a selected group row has no DataRowView, so the cast fails, ox becomes 1
        ' and the copy stops with a message.
        If SGrid.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.GroupBy Then

            ox = 0

            Dim Rw As DataRow
            For Each rowx In SGrid.SelectedRows

                Try
                    Rw = DirectCast(cm.List(SGrid.RowBookmark(rowx)), DataRowView).Row
                Catch ex As Exception
                    ox = 1

                    Exit For
                End Try

            Next rowx
            If ox <> 0 Then
                MessageBox.Show("No Group Rows may be selected")
                Exit Sub
            End If

        End If

        ' With nothing selected, nothing is copied and the clipboard is left untouched.
        If SGrid.SelectedRows.Count = 0 Then
            MessageBox.Show("No grid rows were selected")
            Exit Sub
        End If

        Try

            Me.Cursor = Cursors.WaitCursor

            Application.DoEvents()

            ' output the column names
            For Each DIsplayCol In SGrid.Splits(0).DisplayColumns

                ' Double quotes are stripped from header names only; the data lookup below still
                ' uses the unmodified Name.
                ColL = DIsplayCol.Name
                ColL = ColL.Replace(Chr(34), "")

                ' A hidden column is output only when it matches a grouped column's caption; the
                ' data loop applies the same test so values stay under their headings.
                If DIsplayCol.Visible Then
                    alColHeader.Add(ColL)
                    strOut = strOut & ColL & Chr(9)
                Else
                    For ox = 0 To SGrid.GroupedColumns.Count - 1
                        If SGrid.GroupedColumns(ox).Caption = DIsplayCol.Name Then
                            alColHeader.Add(ColL)
                            strOut = strOut & ColL & Chr(9)
                        End If
                    Next
                End If

            Next
            strOut += vbCrLf

            Dim iRowCounter As Integer = 0

            For Each rowx In SGrid.SelectedRows

                Dim row As DataRow

                iRowCounter = iRowCounter + 1

                Application.DoEvents()

                SGrid.Row = rowx

                row = DirectCast(cm.List(SGrid.RowBookmark(rowx)), DataRowView).Row

                For Each DIsplayCol In SGrid.Splits(0).DisplayColumns

                    If DIsplayCol.Visible Then
                        ' Values are taken by DisplayColumn Name from the DataRow, so each display
                        ' column name must exist as a column of the underlying table, or the Catch
                        ' reports the error.
                        strOut = strOut & row.Item(DIsplayCol.Name).ToString & Chr(9)
                    Else
                        For ox = 0 To SGrid.GroupedColumns.Count - 1
                            If SGrid.GroupedColumns(ox).Caption = DIsplayCol.Name Then
                                strOut = strOut & row(DIsplayCol.Name).ToString & Chr(9)
                            End If
                        Next
                    End If

                Next
                strOut += vbCrLf

            Next

            ' Each line ends with a trailing tab before the CRLF; the previous clipboard contents
            ' are replaced.
            Clipboard.Clear()
            Clipboard.SetDataObject(strOut)
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Unable to copy the selected rows to the clipboard: " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Returns an empty string for Nothing or DBNull and CStr of anything else, so Excel cells are
    ''' never given null values.
    ''' </summary>
    Private Function NN(ByVal TestItem As Object) As String
        Dim retval As String = ""

        If TestItem Is Nothing Then Return retval
        If (TestItem Is System.DBNull.Value) Then Return retval
        retval = CStr(TestItem)
        Return retval
    End Function

    ''' <summary>
    ''' Cancel drops the Excel reference and closes without writing anything to Excel.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        myxl = Nothing
        Me.Close()

    End Sub


End Class
End Namespace
