' Shows the application's log file in a list view so entries can be filtered by level, searched,
' copied to the clipboard, mailed through the Outlook interop library, or cleared. On load the
' form flushes and closes the shared log writer, then reads the whole file into memory once.
' LoadLogRecords then parses that text into rows using the current level filter, and the filter
' list calls it again whenever its checks change. Find, copy and the properties dialog all work on
' the rows now in the list, not on the file.
Imports System.IO
Imports Microsoft.Office.Interop

Namespace ExecutiveDash
Public Class LogViewer

    ''' <summary>
    ''' Index of the last search match; -1 means the next search starts at the first row.
    ''' </summary>
    Private intFindIndex As Integer
    ''' <summary>
    ''' Level names a line's second column must match to be listed.
    ''' </summary>
    Private arrFilter As ArrayList
    ''' <summary>
    ''' Log file path found at load; the email and clear handlers both need it.
    ''' </summary>
    Private strFile As String
    ''' <summary>
    ''' Whole file text, read once so that filter changes re-parse it without reading the file
    ''' again.
    ''' </summary>
    Private strFileContents As String = String.Empty
    Private objApplication As Outlook._Application
    Private objMessage As Outlook.MailItem

    Private Sub LogViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Only the form's references to the mail item and application are dropped here.
        If Not objMessage Is Nothing Then
            objMessage = Nothing
        End If

        If Not objApplication Is Nothing Then
            objApplication = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the list from strFileContents, keeping only lines whose level is in arrFilter.
    ''' </summary>
    Private Sub LoadLogRecords()

        Dim objItem As ListViewItem
        Dim strRow As String
        Dim arrColumns() As String
        Dim objException As System.Exception

        ' Splitting on carriage return alone leaves each following line's line feed at the start
        ' of column 0, which is never read.
        Dim arrLines() As String = strFileContents.Split(ControlChars.Cr)

        lvwErrorLog.Items.Clear()
        ' BeginUpdate stops the list repainting for every added row until EndUpdate.
        lvwErrorLog.BeginUpdate()

        For Each strRow In arrLines

            ' Parsing stops at the first blank line, so any rows after it are never shown.
            If strRow.Trim.Length = 0 Then
                ' End of stream
                Exit For
            End If

            Try

                ' Columns are tab-separated: 1 is the level, 2 the image index, 3 the date and 4
                ' the description.
                arrColumns = strRow.Split(ControlChars.Tab)

                If arrFilter.Contains(arrColumns(1)) Then ' log level

                    objItem = New ListViewItem

                    With objItem

                        .Text = arrColumns(1) ' log level
                        ' The string is converted to an integer here, so a non-numeric value
                        ' throws and the line is skipped.
                        .ImageIndex = arrColumns(2) ' image list index
                        .SubItems.Add(arrColumns(3)) ' date and time
                        .SubItems.Add(arrColumns(4)) ' description

                    End With

                    lvwErrorLog.Items.Add(objItem)

                End If

            Catch objException

                ' Ignore invalid lines and continue 

            End Try

        Next

        lvwErrorLog.EndUpdate()

        ' Verify that there are items prior to trying to set their properties.
        If lvwErrorLog.Items.Count > 0 Then
            ' Column 2 is the description column; it is sized only when rows exist.
            lvwErrorLog.AutoResizeColumn(2, ColumnHeaderAutoResizeStyle.ColumnContent)
            ' Scrolls so the last row read from the file is in view.
            lvwErrorLog.TopItem = lvwErrorLog.Items(lvwErrorLog.Items.Count - 1)
        End If

        ' The format adds thousands separators, so 1234 rows show as "1,234 Entries" and none as
        ' "0 Entries".
        LinesToolStripStatusLabel.Text = lvwErrorLog.Items.Count.ToString("###,##0") & " Entries"

    End Sub

    Private Sub LogViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim sdrLogFile As StreamReader
        Dim intX As Integer
        Dim objException As IOException

        ' The form is shown and repainted with a wait cursor before the file is read, so it is
        ' visible while loading.
        Me.Show()
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        Application.DoEvents()

        ' Set filters
        For intX = 0 To clbFilter.Items.Count - 1
            ' Every filter box starts checked, matching the three levels added to arrFilter below.
            clbFilter.SetItemCheckState(intX, CheckState.Checked)
        Next
        arrFilter = New ArrayList
        arrFilter.Add("Information")
        arrFilter.Add("Warning")
        arrFilter.Add("Error")

        Try

            ' Retrieve log file
            strFile = GlobalDefResults.ErrorEventLog.LogFile.DefaultFileLogWriter.FullLogFileName
            ' The writer is flushed and closed first so buffered entries reach the file before it
            ' is read.
            GlobalDefResults.ErrorEventLog.LogFile.DefaultFileLogWriter.Flush()
            GlobalDefResults.ErrorEventLog.LogFile.DefaultFileLogWriter.Close()

            sdrLogFile = New StreamReader(strFile)
            strFileContents = sdrLogFile.ReadToEnd()

            sdrLogFile.Close()
            sdrLogFile.Dispose()

        Catch objException

            ' Only IOException is caught; strFileContents then stays empty and the list loads with
            ' no rows.
            GlobalDefResults.AddToErrorLog("LogViewer:LogViewer_Load> " & objException.Message & ", " & objException.StackTrace, TraceEventType.Error)

        End Try

        LoadLogRecords()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Builds one labelled block of text per selected row and puts the result on the clipboard.
    ''' </summary>
    Private Sub btnCopyErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyErrors.Click

        Dim intX As Integer
        Dim strError As String
        Dim strSelections As String = String.Empty

        If lvwErrorLog.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        For intX = 0 To lvwErrorLog.SelectedIndices.Count - 1

            strSelections += "Source:" & ControlChars.Tab & ControlChars.Tab & My.Application.Info.Title & ControlChars.Cr & ControlChars.Lf
            ' SubItems(0) is the item's own text, so SubItems(1) is the date and SubItems(2) the
            ' description.
            strSelections += "Date:" & ControlChars.Tab & ControlChars.Tab & lvwErrorLog.Items(lvwErrorLog.SelectedIndices(intX)).SubItems(1).Text & ControlChars.Cr & ControlChars.Lf
            strSelections += "Level:" & ControlChars.Tab & ControlChars.Tab & lvwErrorLog.Items(lvwErrorLog.SelectedIndices(intX)).Text & ControlChars.Cr & ControlChars.Lf

            strError = lvwErrorLog.Items(lvwErrorLog.SelectedIndices(intX)).SubItems(2).Text
            ' Descriptions are expected to look like "Class:Method> text". For
            ' "LogViewer:btnEmailLog_Click> Disk full" this keeps "LogViewer:btnEmailLog_Click".
            strError = strError.Substring(0, strError.IndexOf(">"))

            ' Text before the last colon is the class ("LogViewer") and text after it is the
            ' method ("btnEmailLog_Click").
            strSelections += "Class:" & ControlChars.Tab & ControlChars.Tab & strError.Substring(0, strError.LastIndexOf(":")) & ControlChars.Cr & ControlChars.Lf
            strSelections += "Method:" & ControlChars.Tab & ControlChars.Tab & strError.Substring(strError.LastIndexOf(":") + 1) & ControlChars.Cr & ControlChars.Lf

            strError = lvwErrorLog.Items(lvwErrorLog.SelectedIndices(intX)).SubItems(2).Text
            ' Skips the ">" and the space after it, giving "Disk full".
            strSelections += "Description:" & ControlChars.Tab & strError.Substring(strError.IndexOf(">") + 2) & ControlChars.Cr & ControlChars.Lf & ControlChars.Lf

        Next

        ' Each block ends in CR, LF, LF; dropping the last two characters removes the blank line
        ' after the final block.
        strSelections = strSelections.Remove(strSelections.Length - 2)

        ' Copy the selected errors to the clipboard
        My.Computer.Clipboard.SetText(strSelections)

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CopySelectedErrorsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopySelectedErrorsToolStripMenuItem.Click

        btnCopyErrors_Click(sender, e)

    End Sub

    Private Sub btnEmailLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailLog.Click

        Dim objException As System.Exception

        Try

            If objApplication Is Nothing Then
                ' One application object is created and reused by later clicks until the form
                ' closes.
                objApplication = New Outlook.Application
            End If

            objMessage = objApplication.CreateItem(Outlook.OlItemType.olMailItem)

            With objMessage
                .To = "helpdesk@support.example"
                .Subject = My.Application.Info.Title & " Error Log"
                .Body = "Attached is the " & My.Application.Info.Title & " error log."
                ' The log file is attached by value at position 1 of the message body.
                .Attachments.Add(strFile, Outlook.OlAttachmentType.olByValue, 1)
                .Display(Me)
            End With

        Catch objException

            GlobalDefResults.AddToErrorLog("LogViewer:btnEmailLog_Click> " & objException.Message & ", " & objException.StackTrace, TraceEventType.Error)

            ' If the message cannot be built, the user is shown the file path so they can send it
            ' by hand.
            MessageBox.Show("Unable to generate an email message with the log file attached." & ControlChars.Cr & ControlChars.Lf & _
                            "Please send an email message to helpdesk@support.example" & ControlChars.Cr & ControlChars.Lf & _
                            "with the following file attached " & ControlChars.Cr & ControlChars.Lf & _
                            strFile, _
                            My.Application.Info.Title, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)

        End Try

    End Sub

    Private Sub btnClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearLog.Click

        ' Passing Nothing with append set to False truncates the file to empty.
        My.Computer.FileSystem.WriteAllText(strFile, Nothing, False)
        strFileContents = String.Empty

        lvwErrorLog.Items.Clear()
        LinesToolStripStatusLabel.Text = "0 Entries"

    End Sub

    Private Sub lvwErrorLog_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwErrorLog.DoubleClick

        Using frmProperties As New ErrorProperties

            With frmProperties
                ' The dialog gets the whole item collection and the selected row's index, not just
                ' that row.
                .objErrorsCollection = lvwErrorLog.Items
                ' Relies on the double-click having selected a row first.
                .intIndex = lvwErrorLog.SelectedIndices(0)

                .objFont = lvwErrorLog.Font
            End With

            frmProperties.ShowDialog(Me)

        End Using

    End Sub

    Private Sub Font8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Font8ToolStripMenuItem.Click

        FontToolStripDropDownButton.Text = "8 pt."
        ' Each size handler keeps the current font family and uses regular style.
        lvwErrorLog.Font = New Font(lvwErrorLog.Font.FontFamily, 8, FontStyle.Regular)

    End Sub

    Private Sub Font9ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Font9ToolStripMenuItem.Click

        FontToolStripDropDownButton.Text = "9 pt."
        lvwErrorLog.Font = New Font(lvwErrorLog.Font.FontFamily, 9, FontStyle.Regular)

    End Sub

    Private Sub Font10ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Font10ToolStripMenuItem.Click

        FontToolStripDropDownButton.Text = "10 pt."
        lvwErrorLog.Font = New Font(lvwErrorLog.Font.FontFamily, 10, FontStyle.Regular)

    End Sub

    Private Sub Font11ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Font11ToolStripMenuItem.Click

        FontToolStripDropDownButton.Text = "11 pt."
        lvwErrorLog.Font = New Font(lvwErrorLog.Font.FontFamily, 11, FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' Case-insensitive search of descriptions, starting at the row after the last match. With
    ''' matches at rows 3 and 7, searches from -1 select 3, then 7; the next search finds nothing,
    ''' reselects 7 and resets to -1 so the following search starts again at row 0.
    ''' </summary>
    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click

        Dim intStartIndex As Integer
        Dim blnFound As Boolean

        If txtFind.Text.Trim.Length = 0 Then
            Exit Sub
        End If

        lvwErrorLog.SelectedItems.Clear()
        blnFound = False

        intStartIndex = intFindIndex

        ' The field itself is the loop counter, so after a match it holds that row's index for the
        ' next call.
        For intFindIndex = intFindIndex + 1 To lvwErrorLog.Items.Count - 1
            If lvwErrorLog.Items(intFindIndex).SubItems(2).Text.ToLower.IndexOf(txtFind.Text.ToLower) <> -1 Then
                ' Match found
                lvwErrorLog.Items(intFindIndex).Selected = True
                lvwErrorLog.Select() ' Required to maintain focus on shown "selected" items
                lvwErrorLog.TopItem = lvwErrorLog.Items(intFindIndex)
                blnFound = True
                Exit For
            End If
        Next

        If blnFound = False Then
            MessageBox.Show("End of log reached.", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            ' The start index is checked because it can be -1 or past the end if the list was
            ' reloaded.
            If intStartIndex <> -1 AndAlso intStartIndex < lvwErrorLog.Items.Count Then
                lvwErrorLog.Items(intStartIndex).Selected = True
                lvwErrorLog.Select() ' Required to maintain focus on shown "selected" items
            End If
            intFindIndex = -1
        End If

    End Sub

    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' The handler ignores its arguments, so Nothing is passed.
            btnFindNext_Click(Nothing, Nothing)
        End If

    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged

        ' Reset index when user changes search text
        intFindIndex = -1

    End Sub

    ''' <summary>
    ''' Rebuilds arrFilter from the checked boxes and reloads the list.
    ''' </summary>
    Private Sub clbFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles clbFilter.SelectedIndexChanged

        Dim objItem As String

        ' The list is disabled while rows are rebuilt so it cannot be changed during the reload.
        clbFilter.Enabled = False

        arrFilter = New ArrayList

        For Each objItem In clbFilter.CheckedItems

            ' TrimEnd removes every trailing "s", turning a plural label such as "Errors" into the
            ' level name "Error".
            arrFilter.Add(objItem.TrimEnd("s"c))

        Next

        LoadLogRecords()

        clbFilter.Enabled = True

    End Sub

End Class
End Namespace
