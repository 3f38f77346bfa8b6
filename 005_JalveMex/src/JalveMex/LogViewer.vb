' Reads the application's default text log into memory, parses its tab-separated lines into a list
' view filtered by record type, and lets the user search, copy, email or clear the entries. On
' load, the form flushes and closes the default log writer so it can read the file, caches the
' text in strFileContents, then calls LoadLogRecords. Checking or unchecking a filter rebuilds
' arrFilter and reparses the same cached text without reading the file again. Find-next keeps its
' position in intFindIndex between clicks, and editing the search text resets it. Emailing reuses
' one Outlook application object, whose reference is dropped when the form closes.
Imports Microsoft.Office.Interop

Namespace JalveMex
Public Class LogViewer

    ''' <summary>
    ''' Record type names to show. LoadLogRecords compares each line's second field against these
    ''' with a case-sensitive match, so this list must be set before that method first runs.
    ''' </summary>
    Private arrFilter As ArrayList
    ''' <summary>
    ''' Full path of the log file: read on load, attached to the email and truncated by Clear Log.
    ''' </summary>
    Private strFile As String
    ''' <summary>
    ''' Cached file text; filter changes reparse this instead of the file.
    ''' </summary>
    Private strFileContents As String = String.Empty
    Private objApplication As Outlook._Application
    Private objMessage As Outlook.MailItem

#Region " Form Events "

    Private Sub LogViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not objMessage Is Nothing Then objMessage = Nothing
        If Not objApplication Is Nothing Then objApplication = Nothing
    End Sub

#End Region

#Region " Form Procedures "

    ''' <summary>
    ''' Expects lines of at least five tab fields: field 1 is the type, 2 the image index, 3 the
    ''' date and 4 the message (subitems 1 and 2). Field 0 is not used.
    ''' </summary>
    Private Sub LoadLogRecords()
        Dim arrLogEntries As String()
        Dim arrFields As String()
        Dim itmX As ListViewItem
        Dim strEntry As String

        ' Lines end in CR LF or LF alone.
        arrLogEntries = strFileContents.Replace(ControlChars.Cr, "").Split(ControlChars.Lf)

        ' Load the list view
        lvwErrorLog.Items.Clear()
        ' Each bad line is caught inside the loop, so EndUpdate below is always reached.
        lvwErrorLog.BeginUpdate()

        ' Iterate through each line of the string array
        For Each strEntry In arrLogEntries
            ' A blank line ends the whole load, not just that line. The empty element left after a
            ' final LF stops the loop there.
            If strEntry.Trim.Length = 0 Then Exit For
            ' A line with too few fields, or a non-numeric image index, throws and is skipped
            ' silently.
            Try
                arrFields = strEntry.Split(ControlChars.Tab)
                ' Test for filter
                If arrFilter.Contains(arrFields(1)) Then
                    ' 1st field holds type of record
                    itmX = New ListViewItem
                    With itmX
                        .Text = arrFields(1)
                        .ImageIndex = CInt(arrFields(2))
                        .SubItems.Add(arrFields(3))
                        .SubItems.Add(arrFields(4))
                    End With
                    lvwErrorLog.Items.Add(itmX)
                End If
            Catch ex As Exception
                ' do nothing
            End Try
        Next

        lvwErrorLog.EndUpdate()

        ' extra code to insure that the top item is set
        If lvwErrorLog.Items.Count > 0 Then
            ' Column 2 holds the message, sized to its longest visible text.
            lvwErrorLog.AutoResizeColumn(2, ColumnHeaderAutoResizeStyle.ColumnContent)
            ' Scrolls to the last entry, the end of the file.
            lvwErrorLog.TopItem = lvwErrorLog.Items(lvwErrorLog.Items.Count - 1)
        End If

        ' Display number of errors
        LinesToolStripStatusLabel.Text = lvwErrorLog.Items.Count.ToString("###,##0") & " Entries"

    End Sub

    Private Sub LogViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim srErrorFile As IO.StreamReader
        Dim intCount As Integer

        ' Shows and paints the form with the wait cursor before the file read blocks the UI
        ' thread.
        Me.Show()
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        Application.DoEvents()

        ' Check all filter boxes
        For intCount = 0 To clbFilter.Items.Count - 1
            ' All boxes start checked, matching the three names added to arrFilter below.
            clbFilter.SetItemCheckState(intCount, CheckState.Checked)
        Next

        ' Set filter array
        arrFilter = New ArrayList
        arrFilter.Add("Information")
        arrFilter.Add("Warning")
        arrFilter.Add("Error")

        ' Only IO errors are caught; if the read fails, strFileContents stays as it was, so the
        ' list normally loads empty.
        Try
            ' Capture the file name
            strFile = ErrorEventLog.LogFile.DefaultFileLogWriter.FullLogFileName

            ' Force flush and then close the default writer
            ErrorEventLog.LogFile.DefaultFileLogWriter.Flush()
            ' Closing releases the writer's hold on the file so the StreamReader can open it.
            ErrorEventLog.LogFile.DefaultFileLogWriter.Close()

            ' Open a file reader and bring in the current file
            srErrorFile = New IO.StreamReader(strFile)
            strFileContents = srErrorFile.ReadToEnd
            srErrorFile.Close()
            srErrorFile.Dispose()
        Catch ioE As IO.IOException
            AddToErrorLog("", "LogViewer:LogViewer_Load> " & ioE.Message & ", " & ioE.StackTrace, TraceEventType.Information)
        End Try

        LoadLogRecords()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnCopyErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyErrors.Click
        Dim intCount As Integer
        Dim strCopiedErrors As String = String.Empty
        Dim strMessage As String

        ' With nothing selected, the clipboard is left unchanged.
        If lvwErrorLog.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' Each selected message must look like "Class:Method> text". For
        ' "LogViewer:btnEmailLog_Click> Boom" this gives Class "LogViewer", Method
        ' "btnEmailLog_Click" and Description "Boom". The +2 skips the '>' and one space. A
        ' message without '>', or without ':' before it, makes Substring throw.
        For intCount = 0 To lvwErrorLog.SelectedIndices.Count - 1
            ' Each block ends with two NewLines, and the Remove after the loop drops the last two
            ' characters.
            strCopiedErrors &= "Source:" & ControlChars.Tab & ControlChars.Tab & rm.GetString("ProductName") & ControlChars.NewLine
            strCopiedErrors &= "Date:" & ControlChars.Tab & ControlChars.Tab & lvwErrorLog.Items(lvwErrorLog.SelectedIndices(intCount)).SubItems(1).Text & ControlChars.NewLine
            strCopiedErrors &= "Level:" & ControlChars.Tab & ControlChars.Tab & lvwErrorLog.Items(lvwErrorLog.SelectedIndices(intCount)).Text & ControlChars.NewLine
            strMessage = lvwErrorLog.Items(lvwErrorLog.SelectedIndices(intCount)).SubItems(2).Text
            strMessage = strMessage.Substring(0, strMessage.IndexOf(">"))
            strCopiedErrors &= "Class:" & ControlChars.Tab & ControlChars.Tab & strMessage.Substring(0, strMessage.LastIndexOf(":")) & ControlChars.NewLine
            strCopiedErrors &= "Method:" & ControlChars.Tab & ControlChars.Tab & strMessage.Substring(strMessage.LastIndexOf(":") + 1) & ControlChars.NewLine
            strMessage = lvwErrorLog.Items(lvwErrorLog.SelectedIndices(intCount)).SubItems(2).Text
            strCopiedErrors &= "Description:" & ControlChars.Tab & strMessage.Substring(strMessage.IndexOf(">") + 2) & ControlChars.NewLine & ControlChars.NewLine
        Next

        ' Remove last carriage return
        strCopiedErrors = strCopiedErrors.Remove(strCopiedErrors.Length - 2)

        ' Set to clipboard
        My.Computer.Clipboard.SetText(strCopiedErrors)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CopySelectedErrorsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopySelectedErrorsToolStripMenuItem.Click
        ' The menu item shares the button's handler.
        btnCopyErrors_Click(sender, e)
    End Sub

    Private Sub btnEmailLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmailLog.Click

        Try
            ' Created once and reused by later clicks.
            If objApplication Is Nothing Then objApplication = New Outlook.Application

            ' CreateItem returns Object, so it is cast to MailItem.
            objMessage = CType(objApplication.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
            With objMessage
                .To = rm.GetString("url_Helpdesk")
                .Subject = rm.GetString("ProductName") & " Error Log"
                .Body = "Attached is the " & rm.GetString("ProductName") & " error log."
                ' Attaches a copy of the log file, placed first in the body.
                .Attachments.Add(strFile, Outlook.OlAttachmentType.olByValue, 1)
                .Display(Me)
            End With
        Catch ex As Exception
            ' Any failure, including Outlook being unavailable, is logged, and the user is told to
            ' send the file by hand.
            AddToErrorLog("", "LogViewer:btnEmailLog_Click> " & ex.Message & ", " & ex.StackTrace, TraceEventType.Information)
            MessageBox.Show("Unable to generate an email message with the log file attached." & ControlChars.NewLine & _
                            "Please send an email message to " & rm.GetString("url_Helpdesk") & ControlChars.NewLine & _
                            "with the following file attached " & ControlChars.NewLine & strFile, _
                            rm.GetString("ProductName"), _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub btnClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearLog.Click
        ' Clear file contents
        My.Computer.FileSystem.WriteAllText(strFile, Nothing, False)
        ' The cache is cleared too, so a later filter change does not bring back the old entries.
        strFileContents = String.Empty
        lvwErrorLog.Items.Clear()
        ' Display number of errors
        LinesToolStripStatusLabel.Text = "0 Entries"
    End Sub

    Private Sub lvwErrorLog_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwErrorLog.DoubleClick
        ' Display view error dialog
        Using dlgError As New ErrorProperties
            With dlgError
                .objErrorsCollection = lvwErrorLog.Items
                ' SelectedIndices(0) needs a selected item, which a double-click on a row
                ' supplies.
                .intIndex = lvwErrorLog.SelectedIndices(0)
                .objFont = lvwErrorLog.Font
            End With
            dlgError.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The four font handlers differ only in point size. Each keeps the family but resets the style
    ''' to Regular.
    ''' </summary>
    Private Sub Font8ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Font8ToolStripMenuItem.Click
        FontToolStripDropDownButton.Text = "8 pt."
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
    ''' Index of the last match. -1 means the next search starts at item 0. It starts at 0, but
    ''' typing the search text raises TextChanged, which sets it to -1.
    ''' </summary>
    Private intFindIndex As Integer
    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Dim intSavFindIndex As Integer
        Dim blnFound As Boolean

        ' Check for no string to find
        If txtFind.Text.Trim.Length = 0 Then
            Exit Sub
        End If

        ' Clear selection list
        lvwErrorLog.SelectedItems.Clear()

        ' Save current item index
        blnFound = False
        intSavFindIndex = intFindIndex

        ' The field itself is the loop variable, so after Exit For it keeps the match index and
        ' the next click resumes after it. For matches at 3 and 7, clicks select 3, then 7, then
        ' report the end, and the next click wraps to 3.
        For intFindIndex = intFindIndex + 1 To lvwErrorLog.Items.Count - 1
            ' Test for text in current item, index 2
            If lvwErrorLog.Items(intFindIndex).SubItems(2).Text.ToLower.IndexOf(txtFind.Text.ToLower) <> -1 Then
                ' Set selected item and de/select
                lvwErrorLog.Items(intFindIndex).Selected = True
                lvwErrorLog.Select()
                ' Extra code to insure item is displayed
                lvwErrorLog.TopItem = lvwErrorLog.Items(intFindIndex)
                blnFound = True
                Exit For
            End If
        Next

        ' A completed loop leaves intFindIndex at Count, so it is reset to -1 below.
        If blnFound = False Then
            MessageBox.Show("End of log reached.", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Reselects the previous match only if it is still in range, since the list may have
            ' been refiltered to fewer items.
            If intSavFindIndex <> -1 AndAlso intSavFindIndex < lvwErrorLog.Items.Count Then
                lvwErrorLog.Items(intSavFindIndex).Selected = True
                lvwErrorLog.Select()
            End If
            intFindIndex = -1
        End If
    End Sub

    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown
        ' Enter runs the same search as the button; the handler ignores its arguments.
        If e.KeyCode = Keys.Enter Then btnFindNext_Click(Nothing, Nothing)
    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        ' New search text starts again from the top.
        intFindIndex = -1
    End Sub

    Private Sub clbFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clbFilter.SelectedIndexChanged
        Dim strItem As String

        ' Diable list box
        clbFilter.Enabled = False

        ' Reset filter array
        arrFilter = New ArrayList
        For Each strItem In clbFilter.CheckedItems
            If strItem = "Information" Then
                arrFilter.Add(strItem)
            Else
                ' The last character is dropped from every item except "Information" so it matches
                ' the type field text in the log.
                arrFilter.Add(strItem.Substring(0, strItem.Length - 1))
            End If
        Next

        ' Reload logs
        LoadLogRecords()

        ' Enable list box
        clbFilter.Enabled = True
    End Sub

#End Region

End Class
End Namespace
