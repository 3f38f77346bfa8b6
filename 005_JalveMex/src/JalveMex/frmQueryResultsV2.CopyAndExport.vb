' Copies or exports the rows a user selects in a C1 TrueDBGrid and keeps the selected-row count
' label up to date. The clipboard copy looks up each selected grid row through the form's
' CurrencyManager to find its DataRow, then builds tab-separated text. Each export menu first sets
' the shared ExportTO field, and the CSV menu also sets multifile. The menu then shows
' SaveFileDialog1, whose FileOk handler chooses the export path from those fields, so they must be
' set before the dialog opens. Helpers select every data row, clear the selection, or select the
' current row on double click before running the ad hoc drill-down.
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.IO
Imports System

Namespace JalveMex
Partial Public Class frmQueryResultsV2
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds tab-separated text from the selection and puts it on the clipboard, in one of three
    ''' shapes. Selected columns with no selected rows copies those columns for every row of split
    ''' 0. Selected columns with selected rows copies just those cells. Selected rows alone copies
    ''' every visible column plus hidden grouped columns. Each cell is followed by a tab and each
    ''' row by a CRLF, so cells 5 and x give 5, tab, x, tab, then a new line. WithHeadings adds one
    ''' line of column names first, built by the same rules.
    ''' </summary>
    Private Sub CopySelectedToClipboard(ByVal WithHeadings As Boolean)

        Dim i As Integer = 0
        Dim clipText As String = ""
        Dim Rowindx As Integer
        Dim row As DataRow
        Dim ColumnIndex As Integer
        ' Holds the names of the visible display columns; a selected column is copied only when
        ' its caption appears in this list.
        Dim vlist As New ArrayList
        Dim total As Integer = 0
        Dim grdcol As C1.Win.C1TrueDBGrid.C1DataColumn

        Dim bm As CurrencyManager
        Dim c1col As C1.Win.C1TrueDBGrid.C1DisplayColumn

        ' With no rows in thisDT nothing is copied and the clipboard is left as it was.
        If thisDT.Rows.Count = 0 Then Exit Sub

        ' Emptying the clipboard first means any later early return or failure leaves it holding
        ' an empty string rather than older content.
        Clipboard.Clear()
        Clipboard.SetDataObject(clipText)
        ' This CurrencyManager turns a grid row bookmark into the underlying DataRowView; every
        ' row lookup below goes through it.
        bm = Me.BindingContext(Me.DataGrid1.DataSource, Me.DataGrid1.DataMember)

        ' In a grouped view with grouped columns, copying columns with no rows selected is
        ' refused, and every selected row must resolve to a DataRowView.
        If DataGrid1.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.GroupBy And DataGrid1.GroupedColumns.Count > 0 Then
            i = 0
            If DataGrid1.SelectedRows.Count = 0 Then
                If DataGrid1.SelectedCols.Count > 0 Then
                    MessageBox.Show("Cannot copy column(s) across grouped rows!")
                    Exit Sub
                End If
            Else
                For Each Rowindx In DataGrid1.SelectedRows
                    Try

                        ' The cast throws for a row not backed by a DataRowView; the message below
                        ' treats such rows as group rows, and one failure stops the whole copy.
                        row = CType(bm.List(DataGrid1.RowBookmark(Rowindx)), DataRowView).Row

                    Catch ex As Exception

                        i = 1
                        Exit For

                    End Try
                Next
                If i <> 0 Then
                    MessageBox.Show("No Group Rows may be selected")
                    Exit Sub
                End If
            End If
        End If

        ' With neither rows nor columns selected, only a message is shown and the clipboard keeps
        ' the empty string set above.
        If DataGrid1.SelectedRows.Count = 0 And DataGrid1.SelectedCols.Count = 0 Then
            MessageBox.Show("No grid rows or columns were selected")
        Else
            Dim ColName As String = ""
            vlist.Clear()
            For Each c1col In DataGrid1.Splits(0).DisplayColumns
                ' Double quotes are stripped here and from captions below so that the two compare
                ' equal in vlist.IndexOf.
                ColName = c1col.Name.Replace(Chr(34), "")
                If c1col.Visible Then vlist.Add(ColName)
            Next
            Try
                Me.Cursor = Cursors.WaitCursor
                ' DoEvents lets the wait cursor paint before the long loop starts.
                Application.DoEvents()
                If WithHeadings Then
                    If DataGrid1.SelectedCols.Count > 0 Then

                        'column headings
                        For Each grdcol In DataGrid1.SelectedCols
                            ColName = grdcol.Caption.Replace(Chr(34), "")
                            ' Only captions that match a visible display column name become
                            ' headings, the same filter the value loops use, so headings and
                            ' values line up.
                            If vlist.IndexOf(ColName) >= 0 Then
                                clipText = clipText + ColName & Chr(9)
                            End If
                        Next

                    Else
                        ' With no columns selected, headings are every visible display column plus
                        ' each hidden column whose name equals a grouped column's caption, which
                        ' matches the value loop further down.
                        For Each c1col In DataGrid1.Splits(0).DisplayColumns
                            ColName = c1col.Name.Replace(Chr(34), "")
                            If c1col.Visible Then
                                clipText = clipText + ColName & Chr(9)
                            Else
                                For ColumnIndex = 0 To DataGrid1.GroupedColumns.Count - 1
                                    If DataGrid1.GroupedColumns(ColumnIndex).Caption = c1col.Name Then

                                        clipText = clipText + ColName & Chr(9)
                                    End If
                                Next
                            End If
                        Next
                    End If

                    clipText = clipText & vbNewLine

                End If
                Dim Rcnt As Integer = 0
                If DataGrid1.SelectedCols.Count > 0 Then
                    If DataGrid1.SelectedRows.Count = 0 Then
                        ' Columns selected but no rows: every row of split 0 is copied, and total
                        ' becomes the full row count. In a grouped view with grouped columns this
                        ' case has already returned above.
                        For Rowindx = 0 To DataGrid1.Splits(0).Rows.Count - 1
                            Rcnt += 1
                            ' DoEvents after updating the label lets the progress text repaint on
                            ' each row.
                            lbl_RowsCopied.Text = "Copying Row " & Rcnt
                            Application.DoEvents()
                            ' Moves the grid's current row along with the copy; the values
                            ' themselves come from the DataRow found through the bookmark.
                            DataGrid1.Row = Rowindx

                            row = CType(bm.List(DataGrid1.RowBookmark(Rowindx)), DataRowView).Row
                            For Each grdcol In DataGrid1.SelectedCols
                                ColName = grdcol.Caption.Replace(Chr(34), "")
                                If vlist.IndexOf(ColName) >= 0 Then
                                    ' The column caption is used as the DataRow column name. If no
                                    ' data column has that name, the indexer throws and control
                                    ' goes to the Catch below.
                                    clipText = clipText + row(grdcol.Caption).ToString & Chr(9)
                                End If
                            Next

                            clipText = clipText & vbNewLine
                        Next
                        total = DataGrid1.Splits(0).Rows.Count

                    Else
                        ' Selected rows together with selected columns: only those cells are
                        ' copied, in selected-column order.
                        For Each Rowindx In DataGrid1.SelectedRows
                            Rcnt += 1
                            total += 1
                            lbl_RowsCopied.Text = "Copying Row " & Rcnt
                            Application.DoEvents()
                            DataGrid1.Row = Rowindx

                            row = CType(bm.List(DataGrid1.RowBookmark(Rowindx)), DataRowView).Row
                            For Each grdcol In DataGrid1.SelectedCols
                                ColName = grdcol.Caption.Replace(Chr(34), "")
                                If vlist.IndexOf(ColName) >= 0 Then
                                    clipText = clipText + row(grdcol.Caption).ToString & Chr(9)
                                End If
                            Next
                            clipText = clipText & vbNewLine
                        Next

                    End If
                Else
                    ' Rows selected without columns: every visible display column is copied, read
                    ' from the DataRow by display column name.
                    For Each Rowindx In DataGrid1.SelectedRows
                        Rcnt += 1
                        total += 1
                        lbl_RowsCopied.Text = "Copying Row " & Rcnt
                        Application.DoEvents()
                        DataGrid1.Row = Rowindx

                        row = CType(bm.List(DataGrid1.RowBookmark(Rowindx)), DataRowView).Row

                        For Each c1col In DataGrid1.Splits(0).DisplayColumns
                            If c1col.Visible Then
                                clipText = clipText + row(c1col.Name).ToString & Chr(9)
                            Else
                                ' A hidden column is still copied when its name matches a grouped
                                ' column's caption, so values stay under the headings built
                                ' earlier.
                                For ColumnIndex = 0 To DataGrid1.GroupedColumns.Count - 1
                                    If DataGrid1.GroupedColumns(ColumnIndex).Caption = c1col.Name Then
                                        clipText = clipText + row(c1col.Name).ToString & Chr(9)
                                    End If
                                Next

                            End If

                        Next
                        clipText = clipText & vbNewLine
                    Next
                End If
                lbl_RowsCopied.Text = ""
                Clipboard.Clear()
                ' The built text replaces the clipboard only after every row has been read without
                ' error.
                Clipboard.SetDataObject(clipText)
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                lbl_RowsCopied.Text = ""
                MessageBox.Show("An error occured while copying rows" & vbNewLine & ex.Message)
                Exit Sub
            End Try
            Me.Cursor = Cursors.Default
            MessageBox.Show(total & " rows copied to the Window's Clipboard.")
            ' A successful copy clears the row selection.
            DataGrid1.SelectedRows.Clear()

        End If
    End Sub

    ''' <summary>
    ''' Copies values only, without a heading line.
    ''' </summary>
    Private Sub mnu_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Copy.Click
        CopySelectedToClipboard(False)
    End Sub

    ''' <summary>
    ''' Copies with a heading line first.
    ''' </summary>
    Private Sub mnu_CopyToClipboardWheadingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CopyToClipboardWheadingsToolStripMenuItem.Click
        CopySelectedToClipboard(True)
    End Sub


    ''' <summary>
    ''' Both the Excel menu item and the button pass the grid to a modal CopyToExcel dialog.
    ''' </summary>
    Private Sub mnu_ExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_ExportToExcel.Click
        Dim frm As New CopyToExcel(DataGrid1)
        frm.ShowDialog()
    End Sub

    Private Sub btn_ExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ExportExcel.Click
        Dim frm As New CopyToExcel(DataGrid1)
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs when the user confirms the save dialog, and ExportTO, set by the handler that opened
    ''' it, picks the format. XLS, RTF and PDF use the grid's own export methods. Any other value
    ''' writes a delimited text file here; mnu_CSV_Click sets CSV for this path.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        Me.Cursor = Cursors.WaitCursor
        Try
            Select Case ExportTO
                Case "XLS"
                    DataGrid1.ExportToExcel(SaveFileDialog1.FileName)
                Case "RTF"
                    DataGrid1.ExportToRTF(SaveFileDialog1.FileName)
                Case "PDF"
                    DataGrid1.ExportToPDF(SaveFileDialog1.FileName)
                Case Else
                    If File.Exists(SaveFileDialog1.FileName) Then
                        File.Delete(SaveFileDialog1.FileName)
                    End If
                    Dim sw As New StreamWriter(SaveFileDialog1.FileName, False)
                    Dim z As Integer = 0
                    Dim filenum As Integer = 0
                    Try
                        Me.Cursor = Cursors.WaitCursor
                        Dim thiscol As C1.Win.C1TrueDBGrid.C1DataColumn
                        Dim i As Long
                        Dim c As Integer = 0
                        Dim headings As Boolean
                        Dim delim As String = ","
                        ' Every field, heading or value, is followed by the chosen separator, so
                        ' values A and B with a comma give A,B, with a trailing separator.
                        delim = InputBox("Character for separator", "Separator", ",")
                        If MsgBox("Include Column headings?", MsgBoxStyle.YesNo, "Include headings in CSV File") = vbYes Then
                            headings = True
                            c = 1
                            ' When SelRange is true only the selected columns are written,
                            ' otherwise every column in DataGrid1.Columns. Each value row makes
                            ' the same test, so headings and values match.
                            If DataGrid1.SelRange Then
                                Dim j As Integer
                                For Each thiscol In DataGrid1.SelectedCols
                                    sw.Write(NN(thiscol.Caption) & delim)
                                    j = j + 1
                                Next
                            Else
                                Dim j As Integer
                                For Each thiscol In DataGrid1.Columns
                                    sw.Write(NN(thiscol.Caption) & delim)
                                    j = j + 1
                                Next
                            End If
                            sw.WriteLine()
                        End If

                        ' Only selected rows are exported. With none, a message is shown and the
                        ' file is closed holding at most the heading line.
                        If DataGrid1.SelectedRows.Count > 0 Then
                            Dim cnt As Integer = 0 + c
                            For Each i In DataGrid1.SelectedRows
                                ' Setting the grid's current row is what lets each column's Text
                                ' below return this row's value.
                                DataGrid1.Row = i
                                z = z + 1
                                ' z counts the rows in the current file. Example: rows 1 to 64,000
                                ' go to Results.csv; row 64,001 closes it, opens Results_1.csv and
                                ' resets z to 1, counting that row.
                                If z > 64000 And multifile Then
                                    ' Start new file
                                    filenum = filenum + 1
                                    z = 1
                                    sw.Close()
                                    ' The part number goes before the extension: Results.csv
                                    ' becomes Results plus _1 plus .csv, that is Results_1.csv,
                                    ' then Results_2.csv on the next split.
                                    Dim fn As String = SaveFileDialog1.FileName.Substring(0, SaveFileDialog1.FileName.LastIndexOf("."))
                                    fn = fn & "_" & filenum
                                    fn = fn & SaveFileDialog1.FileName.Substring(SaveFileDialog1.FileName.LastIndexOf("."))
                                    sw = New StreamWriter(fn, False)
                                    ' Each new part repeats the heading line, so every file can be
                                    ' read on its own.
                                    If headings Then
                                        If DataGrid1.SelRange Then
                                            Dim j As Integer
                                            For Each thiscol In DataGrid1.SelectedCols
                                                sw.Write(NN(thiscol.Caption) & delim)
                                                j = j + 1
                                            Next
                                        Else
                                            Dim j As Integer
                                            For Each thiscol In DataGrid1.Columns
                                                sw.Write(NN(thiscol.Caption) & delim)
                                                j = j + 1
                                            Next
                                        End If
                                        sw.WriteLine()
                                    End If
                                End If

                                If DataGrid1.SelRange Then
                                    Dim cols As Integer = 0
                                    For Each thiscol In DataGrid1.SelectedCols
                                        sw.Write(NN(thiscol.Text) & delim)
                                        cols += 1
                                    Next
                                Else
                                    Dim cols As Integer = 0
                                    For Each thiscol In DataGrid1.Columns
                                        sw.Write(NN(thiscol.Text) & delim)
                                        cols += 1
                                    Next
                                End If
                                cnt = cnt + 1
                                sw.WriteLine()
                            Next
                        Else
                            MsgBox("Please select a range of cells")
                        End If
                        ' Closing the writer flushes the last file and releases it.
                        sw.Close()
                        Me.Cursor = Cursors.Default
                        MsgBox("File Done", MsgBoxStyle.Information, "Complete")
                    Catch ex As Exception
                        ' This handler covers the CSV writing loop only: it reports the error and
                        ' closes the writer but does not write to the error log.
                        MsgBox("An error occured while writing file" & vbNewLine & ex.Message)
                        sw.Close()
                        Me.Cursor = Cursors.Default
                    End Try
                    Me.Cursor = Cursors.Default
            End Select
        Catch ex As Exception
            ' Catches failures of the three grid exporters and of deleting or opening the target
            ' file, shows the message and records it through AddToErrorLog.
            MsgBox("An error occured while writing file" & vbNewLine & ex.Message)
            GlobalDefResults.AddToErrorLog(frm.ExqlINI.InstalledPath, "Error in Export from SaveFileDialog1 " & ex.Message, TraceEventType.Information)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' CSV export needs selected rows. Above 64,000 rows the user chooses between several .csv
    ''' files of at most 64,000 rows each, which sets multifile True, or one .txt file, which sets
    ''' it False.
    ''' </summary>
    Private Sub mnu_CSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_CSV.Click
        If DataGrid1.SelectedRows.Count > 0 Then
            ExportTO = "CSV"
            If DataGrid1.SelectedRows.Count > 64000 Then
                If MsgBox("This is a large result set would you like it broken into multiple files with up to 64k rows each?", MsgBoxStyle.YesNo, "Multiple files") = MsgBoxResult.Yes Then
                    multifile = True
                    SaveFileDialog1.Filter = "Comma Delimited File (*.csv)|*.csv"
                    SaveFileDialog1.FileName = "Results.csv"
                Else
                    multifile = False
                    SaveFileDialog1.Filter = "Text file (*.txt)|*.txt"
                    SaveFileDialog1.FileName = "Results.txt"
                End If
            Else
                ' At or below 64,000 rows multifile keeps its earlier value. That does no harm,
                ' because the per-file row counter in FileOk can never pass 64,000 here.
                SaveFileDialog1.Filter = "Comma Delimited File (*.csv)|*.csv"
                SaveFileDialog1.FileName = "Results.csv"
            End If
            ' FileOk does the writing; cancelling the dialog exports nothing.
            SaveFileDialog1.ShowDialog()
        Else
            MsgBox("Please select a range of cells", MsgBoxStyle.Information, "Nothing selected")
        End If
    End Sub

    ''' <summary>
    ''' Each format menu sets ExportTO before ShowDialog because the FileOk handler reads it to
    ''' choose the exporter. The filter and default name match that format.
    ''' </summary>
    Private Sub mnu_Export_PDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Export_PDF.Click
        ExportTO = "PDF"
        SaveFileDialog1.Filter = "PDF File (*.PDF)|*.PDF"
        SaveFileDialog1.FileName = "Results.PDF"
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub mnu_Export_XLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Export_XLS.Click
        ExportTO = "XLS"
        SaveFileDialog1.Filter = "XLS File (*.XLS)|*.XLS"
        SaveFileDialog1.FileName = "Results.XLS"
        SaveFileDialog1.ShowDialog()
    End Sub

    Private Sub mnu_Export_RTF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Export_RTF.Click
        ExportTO = "RTF"
        SaveFileDialog1.Filter = "RTF File (*.RTF)|*.RTF"
        SaveFileDialog1.FileName = "Results.RTF"
        SaveFileDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Every filter clears the row selection and shows the new count of zero.
    ''' </summary>
    Private Sub DataGrid1_AfterFilter(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FilterEventArgs) Handles DataGrid1.AfterFilter
        DataGrid1.SelectedRows.Clear()
        lblRowsSelected.Text = DataGrid1.SelectedRows.Count.ToString("N0")
    End Sub

    ''' <summary>
    ''' Keeps the selected-row label in step with each selection change, formatted with N0 so 64000
    ''' shows as 64,000.
    ''' </summary>
    Private Sub DataGrid1_SelChange(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles DataGrid1.SelChange
        lblRowsSelected.Text = DataGrid1.SelectedRows.Count.ToString("N0")
    End Sub

    ''' <summary>
    ''' Selects every data row after first clearing the selection. In GroupBy view ExpandAllRows is
    ''' called first. Rows of any type other than DataRow are skipped, which keeps the selection
    ''' acceptable to the grouped-view check in the clipboard copy.
    ''' </summary>
    Private Sub SelectAllRows()
        DataGrid1.SelectedRows.Clear()
        If Me.DataGrid1.DataView = C1.Win.C1TrueDBGrid.DataViewEnum.GroupBy Then
            Me.ExpandAllRows()
        End If
        Dim i As Integer
        For i = 0 To Me.DataGrid1.Splits(0).Rows.Count - 1
            If Me.DataGrid1.Splits(0).Rows(i).RowType = C1.Win.C1TrueDBGrid.RowTypeEnum.DataRow Then
                Me.DataGrid1.SelectedRows.Add(i)
            End If
            ' DoEvents on each row keeps the form responsive while a large result set is selected.
            Application.DoEvents()
        Next
        Me.lblRowsSelected.Text = Me.DataGrid1.SelectedRows.Count.ToString("N0")
    End Sub

    Private Sub mnu_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_SelectAll.Click
        SelectAllRows()
    End Sub

    Private Sub btn_SelectAllRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SelectAllRows.Click
        SelectAllRows()
    End Sub

    ''' <summary>
    ''' Clears the selection and resets the label to the new count.
    ''' </summary>
    Private Sub btn_UnselectAllRows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_UnselectAllRows.Click
        DataGrid1.SelectedRows.Clear()
        lblRowsSelected.Text = DataGrid1.SelectedRows.Count.ToString("N0")
    End Sub

    ''' <summary>
    ''' With nothing selected, the double-clicked current row is selected. If Row is below zero,
    ''' nothing is added, and a hint is shown instead of the drill-down. The wait cursor is reset in
    ''' this method only on that hint path.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        If Me.DataGrid1.SelectedRows.Count = 0 Then
            If Me.DataGrid1.Row >= 0 Then
                Me.DataGrid1.SelectedRows.Add(Me.DataGrid1.Row)
            End If
        End If

        If Me.DataGrid1.SelectedRows.Count = 0 Then
            MsgBox("Select rows with the record selector to the left of each record or Double click on a record!")
            Me.Cursor = Cursors.Default
        Else
            ExecuteAdHocMenuSelection()
        End If
    End Sub

    ''' <summary>
    ''' The menu drill-down runs on whatever is already selected, without the double-click fallback
    ''' of selecting the current row.
    ''' </summary>
    Private Sub Mnu_AdHocDrillDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mnu_AdHocDrillDown.Click
        ExecuteAdHocMenuSelection()
    End Sub

    ''' <summary>
    ''' Joins the Text of every grid column for the current row with a bar between values and none
    ''' at the end, so A, B, C gives A|B|C; with no columns it returns Nothing.
    ''' </summary>
    Private Function buildrowdata() As String
        Dim i As Integer
        Dim rtn As String
        For i = 0 To DataGrid1.Columns.Count - 1
            rtn = rtn & DataGrid1.Columns(i).Text
            If i < DataGrid1.Columns.Count - 1 Then
                rtn = rtn & "|"
            End If
        Next
        Return rtn
    End Function

End Class
End Namespace
