' Backs a form that builds an EXQ worksheet formula and writes it into Excel. A query comes from
' the dropdown, a file dialog or an online search; LoadQueryFromFile turns it into the formula
' text, sizes the form and refills the parameter boxes. While a parameter box has focus, Timer1
' polls Excel's active cell and types its address into that box, and F4 cycles its $ locks. The
' form shares state with its other parts: myxl and OriginalCell, the target cell; LastCell and
' parmboxToEdit for capture; and fadingOut/OrigHeight for the Ctrl-key fade. btn_PushFormula_Click
' validates the inputs, writes the formula into OriginalCell and closes the form.
Imports Microsoft.Office.Interop
Imports System.Xml
Imports System.Management
Imports ADODB

Namespace JalveMex
Partial Public Class frmFormulaAssist
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates a table named Name at the given cell on the active sheet, widens it to
    ''' NumberofFields columns, writes ColumnHeadings into its header row and turns on the totals
    ''' row.
    ''' </summary>
    Private Sub AddATable(ByVal Name As String, ByVal cell As String)

        ' Attaches to an Excel instance that is already running instead of starting a new one.
        Dim x As Excel.Application = CType(GetObject(, "Excel.Application"), Excel.Application)
        Const xlSrcRange As Integer = 1
        Const xlYes As Integer = 1
        Dim rng As Excel.Range
        rng = x.Range(cell)
        Dim w As Excel.Worksheet = x.ActiveSheet
        ' Source type 1 makes a range the table's source, and the last argument 1 makes the first
        ' row the header row.
        w.ListObjects.Add(xlSrcRange, rng,  , xlYes).Name = Name

        Dim sType, sName As String

        '
        'RESIZE HERE
        '
        For Each ListObj As Excel.ListObject In w.ListObjects

            sName = ListObj.Name.ToUpper
            sType = ListObj.SourceType
            ' The new table is found again by a case-insensitive match on its name.
            If sName = Name.ToUpper Then
                If NumberofFields > 0 Then
                    ' A table made from one cell has one column, so NumberofFields - 1 more are
                    ' added; with NumberofFields = 4 the loop adds 3.
                    For i As Integer = 1 To NumberofFields - 1
                        ListObj.ListColumns.Add()
                    Next

                    'TAKE CARE OF COLUMN HEADERS
                    For i As Integer = 0 To NumberofFields - 1
                        ' ColumnHeadings is read from index 1, while the offset starts at 0 from
                        ' the table's top-left cell.
                        rng.Offset(0, i).Value = ColumnHeadings(i + 1)
                    Next
                End If

                ListObj.ShowTotals = True

                Exit For

            End If
        Next
        x = Nothing
    End Sub

    Private Sub btn_PushFormula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PushFormula.Click


        ' CutPasteFixStart is paired with CutPasteFixEnd on both exit paths: the success path and
        ' the NoQuerySelected label.
        CutPasteFixStart(ExqlINI.CutAndPasteEnglishLocale)
        Dim StartCellOK As Boolean
        Dim tCell As String
        Me.TopMost = False
        ' The form is hidden while it validates, so every failure must jump to NoQuerySelected,
        ' which shows it again.
        Me.Hide()
        Application.DoEvents()

        '
        'ADD REGULAR REPORT FOUR LINES TO EXQ LINE
        '
        If cbo_QueryNames.SelectedIndex = -1 And (txt_QueryFileName.Text.Length = 0) Then
            MsgBox("You must select a query from the dropdown list!")
            GoTo NoQuerySelected
        End If
        If rb_EXD.Checked Then

            If cbo_EXDWorksheet.SelectedIndex = -1 Then
                MsgBox("You must select a worksheet from the drop down list!")
                GoTo NoQuerySelected
            End If

            If txt_EXD_StartingCell.Text.Length = 0 Then
                MsgBox("You must select a Starting Cell, Range or Table for the top left position of the detail results!")
                GoTo NoQuerySelected
            End If
            ' A starting entry that is not a plain cell address is tried first as a table name,
            ' then as a range name. Only if both fail is the user offered a new table that carries
            ' that name.
            If IsACellRef(txt_EXD_StartingCell.Text) = False Then
                StartCellOK = isThisAListObject(txt_EXD_StartingCell.Text)
                If StartCellOK Then

                Else
                    StartCellOK = isThisARangeName(txt_EXD_StartingCell.Text)
                    If StartCellOK = False Then
                        If MsgBox("Unable find a Table or Range Name for this Starting Cell" + vbCrLf + "Would you like to Create an Excel 2007 Table?", MsgBoxStyle.YesNo, "Un-known Name or Table") = MsgBoxResult.Yes Then
                            tCell = InputBox("Where would you like the table to start (i.e. A10)", "Top Left Corner of Table")
                            ' The new table's corner must be a cell address; the table takes the
                            ' name typed as the starting cell, so the formula's reference then
                            ' resolves.
                            If tCell.Length > 0 AndAlso IsACellRef(tCell) Then
                                AddATable(txt_EXD_StartingCell.Text, tCell)
                            Else
                                MsgBox("Bad cell")
                                GoTo NoQuerySelected
                            End If
                        Else
                            GoTo NoQuerySelected
                        End If
                    End If

                End If
            End If
        End If

        If rb_EXS.Checked Then
            If txt_EXS_CellforValue.Text.Length = 0 Then
                MsgBox("You must provide a cell you would like to hold the value of the EXS")
                GoTo NoQuerySelected
            End If
        End If

        'insert eQuery
        Try
            ' The formula goes into the cell that was active when the form opened, not into the
            ' cell that is active now.
            myxl.Cells(OriginalCell.row, OriginalCell.column) = txt_EXQFormula.Text
        Catch tex As Exception
            MsgBox(tex.Message)
        End Try

        Try

        Catch Ex As Exception

        End Try

        ' Releasing myxl stops Timer1_Tick from doing any more work, since it checks myxl for
        ' Nothing first.
        myxl = Nothing

        CutPasteFixEnd(ExqlINI.CutAndPasteEnglishLocale)
        Me.Close()
        Exit Sub

' Each validation failure lands here: the form is shown and kept on top again with its inputs
' intact, so the user can correct them.
NoQuerySelected:
        CutPasteFixEnd(ExqlINI.CutAndPasteEnglishLocale)
        Me.TopMost = True
        Me.Show()

    End Sub

    Private Sub btn_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Done.Click
        Try

        Catch Ex As Exception

        End Try
        ' Closes the form without writing anything to the sheet.
        myxl = Nothing
        Me.Close()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Shared by the parameter boxes: the current active cell is taken as the baseline, so only a
    ''' later selection is captured into the box that was entered.
    ''' </summary>
    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter, TextBox2.Enter, TextBox3.Enter, TextBox4.Enter, TextBox5.Enter, TextBox6.Enter, TextBox7.Enter
        Dim MyTextBox As System.Windows.Forms.TextBox

        If myxl Is Nothing Then Exit Sub
        LastCell = myxl.ActiveCell
        MyTextBox = CType(sender, System.Windows.Forms.TextBox)
        parmboxToEdit = MyTextBox
        ' Enabled only while a parameter box has focus; TextBox1_Leave turns it off again.
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Copies the address of each new Excel selection into parmboxToEdit. Exceptions are swallowed,
    ''' so a failed call to Excel just skips that tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try
            If myxl Is Nothing = False Then
                If LastCell IsNot myxl.ActiveCell Then
                    'Need to make sure the newcell selected not to closely rearganging the input boxes to fall in line
                    Dim iRow, iCol As Integer

                    iRow = myxl.ActiveCell.Row
                    iCol = myxl.ActiveCell.Column

                    ' Selecting the formula's own cell, or the same position as LastCell, does not
                    ' change the box.
                    If Not ((OriginalCell.row = iRow) And (OriginalCell.column = iCol)) Then
                        If Not ((LastCell.row = iRow) And (LastCell.column = iCol)) Then
                            'Actually grow this by 1 position

                            Dim fromColumn As String = ""
                            Dim fromColumn2 As String = ""
                            ' Column numbers above 26 become two letters: 28 gives tempCol = 27 \
                            ' 26 = 1 ("A") and temp = 28 - 26 = 2 ("B"), so "AB"; 52 gives "AZ".
                            If iCol > 26 Then
                                Dim tempCol As Integer = (iCol - 1) \ 26
                                fromColumn = Chr(64 + tempCol)
                                Dim temp As Integer = iCol - (tempCol * 26)
                                fromColumn2 = Chr(64 + temp)
                                parmboxToEdit.Text = fromColumn & fromColumn2 + iRow.ToString
                            Else
                                parmboxToEdit.Text = Chr(64 + iCol) + iRow.ToString
                            End If

                            parmboxToEdit.Focus()
                        End If
                    End If
                End If

                ' LastCell is updated on every tick, so each selection is captured once.
                LastCell = myxl.ActiveCell
            End If

        Catch Ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Stops capture once focus leaves a parameter box, so later selections do not overwrite it.
    ''' </summary>
    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave, TextBox2.Leave, TextBox3.Leave, TextBox4.Leave, TextBox5.Leave, TextBox6.Leave, TextBox7.Leave
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Checks that a string has the shape of a single cell address once $ signs are removed. Any
    ''' character at or above "A" counts as a letter and any other character as a digit.
    ''' </summary>
    Private Function IsACellRef(ByVal ref As String) As Boolean

        ref = ref.Replace("$", "")
        Dim bIsCell As Boolean = True
        Dim AscValue As Int32
        'Assume that it is good
        Try
            Dim Letters As Integer = 0
            Dim Numbers As Boolean = False
            Dim i As Integer

            ' An empty string skips every test and returns True.
            If ref.Length > 0 Then

                For i = 0 To ref.Length - 1
                    AscValue = Asc(ref.Substring(i, 1))
                    If AscValue >= 65 Then

                        Letters += 1
                        ' A letter after a digit rejects the string, so "A1B" fails, as does
                        ' "A1:B2", because ":" is counted as a digit.
                        If Numbers Then bIsCell = False
                    Else
                        Numbers = True
                    End If
                Next

                If Not Numbers Then bIsCell = False
                ' One or two letters are needed: "AB12" passes and "ABC1" fails.
                If Letters > 2 Or Letters = 0 Then bIsCell = False
            End If

        Catch ex As Exception
            bIsCell = False
        End Try

        Return bIsCell
    End Function

    ''' <summary>
    ''' Returns the next $-lock form of a cell address, cycling A1, $A$1, $A1, A$1 and back to A1.
    ''' Any parse failure returns the input unchanged.
    ''' </summary>
    Private Function CycleCellLocks(ByVal Cell As String) As String

        Dim BackupCell As String
        BackupCell = Cell
        Try
            Dim ColLock, RowLock As Boolean
            ColLock = False
            RowLock = False
            If Cell.StartsWith("$") Then
                ColLock = True
                Cell = Cell.Substring(1)
            End If
            ' After a leading $ is stripped, any $ left can only sit before the row.
            If Cell.IndexOf("$") > 0 Then
                RowLock = True
                Cell = Cell.Replace("$", "")
            End If

            Dim i As Integer
            Dim j As String

            Dim GoodStop As Boolean = False
            i = 0
            Dim Column As String = ""
            Dim Row As Integer
            Dim tempx As String
            ' Collects letters until the first non-letter; input with no digit runs off the end,
            ' throws, and so comes back unchanged.
            Do
                tempx = Cell.Substring(i, 1)
                If Asc(tempx) >= 65 Then
                    Column += tempx
                Else
                    GoodStop = True
                End If
                i = i + 1
            Loop Until GoodStop

            Row = Int(Cell.Replace(Column, ""))
            j = ""
            ' Both conditions derive the next state from the current one; for example, ColLock
            ' only ($A1) yields "" & "A" & "$", which is A$1.
            If (Not ColLock And Not RowLock) Or (ColLock And RowLock) Then j = "$"
            j = j & Column
            If (Not ColLock And Not RowLock) Or (ColLock And Not RowLock) Then j = j & "$"
            ' Str puts a leading space before positive numbers, so Trim is needed.
            Return j & Str(Row).Trim

        Catch ex As Exception
            Return BackupCell
        End Try
    End Function

    Private Sub F4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown, TextBox2.KeyDown, TextBox3.KeyDown, TextBox4.KeyDown, TextBox5.KeyDown, TextBox6.KeyDown, TextBox7.KeyDown
        Dim myData As Object
        myData = e.KeyData

        If e.KeyCode = Keys.F4 Then
            Dim s As String
            ' The box's Tag decides which text box is cycled, so each box's Tag must match its
            ' case.
            s = sender.tag
            Select Case s

                Case "1"
                    TextBox1.Text = CycleCellLocks(TextBox1.Text)

                Case "2"
                    TextBox2.Text = CycleCellLocks(TextBox2.Text)

                Case "3"
                    TextBox3.Text = CycleCellLocks(TextBox3.Text)

                Case "4"
                    TextBox4.Text = CycleCellLocks(TextBox4.Text)

                Case "5"
                    TextBox5.Text = CycleCellLocks(TextBox5.Text)

                Case "6"
                    TextBox6.Text = CycleCellLocks(TextBox6.Text)

                Case "7"
                    TextBox7.Text = CycleCellLocks(TextBox7.Text)

                Case "8"
                    TextBox8.Text = CycleCellLocks(TextBox8.Text)

                Case "9"
                    TextBox9.Text = CycleCellLocks(TextBox9.Text)

                Case "10"
                    TextBox10.Text = CycleCellLocks(TextBox10.Text)

                Case "11"
                    TextBox11.Text = CycleCellLocks(TextBox11.Text)

                Case "12"
                    TextBox12.Text = CycleCellLocks(TextBox12.Text)

                Case "13"
                    TextBox13.Text = CycleCellLocks(TextBox13.Text)
                Case "14"
                    TextBox14.Text = CycleCellLocks(TextBox14.Text)

                Case "15"
                    TextBox15.Text = CycleCellLocks(TextBox15.Text)

                Case "16"
                    TextBox16.Text = CycleCellLocks(TextBox16.Text)

                Case "17"
                    TextBox17.Text = CycleCellLocks(TextBox17.Text)

                Case "18"
                    TextBox18.Text = CycleCellLocks(TextBox18.Text)

                Case "19"
                    TextBox19.Text = CycleCellLocks(TextBox19.Text)

                Case "20"
                    TextBox20.Text = CycleCellLocks(TextBox20.Text)

                Case "21"
                    TextBox21.Text = CycleCellLocks(TextBox21.Text)

                Case "22"
                    TextBox22.Text = CycleCellLocks(TextBox22.Text)

                Case "23"
                    TextBox23.Text = CycleCellLocks(TextBox23.Text)

                Case "24"
                    TextBox24.Text = CycleCellLocks(TextBox24.Text)

                Case "25"
                    TextBox25.Text = CycleCellLocks(TextBox25.Text)

                Case "StartCell"
                    txt_EXD_StartingCell.Text = CycleCellLocks(txt_EXD_StartingCell.Text)

                Case "EXS_CellForValue"
                    txt_EXS_CellforValue.Text = CycleCellLocks(txt_EXS_CellforValue.Text)
            End Select
        End If
        'Also check for reveral of the Selected Items
        If e.KeyCode = Keys.ControlKey Then

            ' Each Ctrl press toggles the fade: the first saves the height and starts FadeTimer,
            ' and the second restores full opacity and the saved height.
            If fadingOut Then
                FadeTimer.Enabled = False
                Me.Opacity = 1
                fadingOut = False
                Me.Height = OrigHeight
                btn_Expand.Visible = False
            Else
                btn_Expand.Visible = True
                fadingOut = True
                OrigHeight = Me.Height
                FadeTimer.Enabled = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' While fadingOut is set, each tick lowers the opacity by 0.01 until it reaches 0.3 or less,
    ''' about 70 ticks from 1. The form is also collapsed to 58 pixels.
    ''' </summary>
    Private Sub FadeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FadeTimer.Tick
        If fadingOut = False Then
            'doing nothing
        Else
            If Me.Opacity <= 0.3 Then
                FadeTimer.Enabled = False
                Exit Sub
            Else

                Me.Opacity = Me.Opacity - 0.01
                Me.Height = 58
            End If
        End If

    End Sub

    Private Sub btn_Expand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Expand.Click
        'Counting on the Control Key Up routine to actually do the work
        fadingOut = False
        FadeTimer.Enabled = False
        Me.Opacity = 1
        ' Restores the form to 568 pixels, not to OrigHeight.
        Me.Height = 5 * 100 + 68
        btn_Expand.Visible = False
    End Sub

    ''' <summary>
    ''' Keeps the radio buttons in step with the selected tab; rb_EXD and rb_EXS decide which checks
    ''' btn_PushFormula_Click runs.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.Click
        Select Case TabControl1.SelectedIndex
            Case 0
                rb_EXQ.Checked = True
            Case 1
                rb_EXD.Checked = True
            Case 2
                rb_EXS.Checked = True
            Case 3
                rb_EXI.Checked = True
            Case Else
                'Shouldn't happen
                rb_EXQ.Checked = True

        End Select
    End Sub

    ''' <summary>
    ''' Toggles between the full 632-pixel height and a compact one: 300 pixels with no query or
    ''' parameters, 300 + 25 per parameter up to 5 (3 parameters give 375), or else 430 with the
    ''' button kept visible.
    ''' </summary>
    Private Sub btn_MoreParms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_MoreParms.Click
        If Me.Height = 632 Then
            btn_MoreParms.Visible = False

            If NumOfParmsInQuery = 0 Or cbo_QueryNames.Text = "" Then
                Me.Height = 4 * 25 + 200
            Else
                If NumOfParmsInQuery <= 5 Then
                    Me.Height = 4 * 25 + 200 + (NumOfParmsInQuery * 25)
                Else
                    Me.Height = 430
                    btn_MoreParms.Visible = True
                End If
            End If
        Else
            Me.Height = 632
        End If

    End Sub

    Private Sub cbo_Aliases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_Aliases.SelectedIndexChanged
        BuildFormula()
    End Sub

    Private Sub cbo_AliasFunction_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_AliasFunction.SelectedIndexChanged
        BuildFormula()

    End Sub

    Private Sub NewFileSelected(ByVal tempname As String)

        ' Mono's dialog gives "/" paths: the folder part is put back in the form the ini holds.
        tempname = tempname.Replace(IO.Path.DirectorySeparatorChar, "\"c).Replace(ExqlINI.DefaultFolderForEDQs.Replace("/"c, "\"c), ExqlINI.DefaultFolderForEDQs)
        ' Files under the default folder are shown relative to it; a file in a subfolder gets a
        ' "...\" prefix, for example "...\Sales\a.EDQ".
        If tempname.ToUpper.StartsWith(ExqlINI.DefaultFolderForEDQs.ToUpper) Then
            tempname = tempname.Replace(ExqlINI.DefaultFolderForEDQs + "\", "")
            If tempname.Contains("\") Then
                'put the ...
                tempname = "...\" + tempname
                txt_QueryFileName.Text = tempname
            Else
                txt_QueryFileName.Text = tempname
            End If
        Else
            tempname = tempname.Replace(ExqlINI.DefaultFolderForEDQs + "\", "")
            txt_QueryFileName.Text = tempname
        End If

        ' The shortened display name, not the full path, is what gets loaded and written into the
        ' formula.
        LoadQueryFromFile(txt_QueryFileName.Text)
    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

        ' Fires only when the user confirms a file, so a cancelled dialog changes nothing.
        NewFileSelected(OpenFileDialog1.FileName)
    End Sub

    Private Sub sb_OpenFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_OpenFromFile.Click
        ' OpeningFile is True only while the dropdown is being cleared, before the dialog opens.
        OpeningFile = True
        cbo_QueryNames.SelectedText = ""
        cbo_QueryNames.Text = ""
        cbo_QueryNames.SelectedIndex = -1
        OpeningFile = False
        OpenFileDialog1.InitialDirectory = ExqlINI.DefaultFolderForEDQs
        OpenFileDialog1.Filter = "EDQ Files|*.EDQ|All Files|*.*"
        OpenFileDialog1.ShowDialog()

    End Sub

    ''' <summary>
    ''' Loads a query file, shows its flattened SQL, and builds an EXQ formula from the file name
    ''' plus one quoted argument for each parameter the SQL uses. It then sizes the form, fills the
    ''' override boxes and runs BuildFormula.
    ''' </summary>
    Private Sub LoadQueryFromFile(ByVal FullFileName As String)

        Dim iCount As Integer

        Dim argSeparator As String = ","

        Dim nmbFmt As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo

        ' When the current culture uses "," as its decimal separator, formula arguments are
        ' separated by ";".
        If nmbFmt.NumberDecimalSeparator = "," Then
            'Playing with fire Eh?
            argSeparator = ";"
        Else

        End If

        SelectedQuery = GetThisQuery(FullFileName)

        txt_QueryName.Text = SelectedQuery.QueryTitle
        If SelectedQuery.SummaryAutoGenerate Then
            If SelectedQuery.StoredAutoGeneratedEXQSql Is Nothing Then
                txt_SQL.Text = ""
            Else
                ' Line breaks are flattened: CR becomes a space and LF is removed. Double spaces
                ' are then collapsed in a single pass.
                txt_SQL.Text = SelectedQuery.StoredAutoGeneratedEXQSql.Replace(vbCr, " ").Replace(vbLf, "").Replace("  ", " ")
            End If

        Else
            If SelectedQuery.StoredEXQSql Is Nothing Then
                txt_SQL.Text = ""
            Else

                txt_SQL.Text = SelectedQuery.StoredEXQSql.Replace(vbCr, " ").Replace(vbLf, "").Replace("  ", " ")

            End If
        End If
        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "txt_SQL.Text=" + txt_SQL.Text + "=", TraceEventType.Information)

        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Calling Fill Parm Descriptions -- FROM XML", TraceEventType.Information)
        Call FillParmDescriptionsByFilename(FullFileName)
        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Return from Filling Parm Descriptions", TraceEventType.Information)

        'EnsertTheEXQ
        Dim TempFormula As String
        Try
            TempFormula = "=EXQ(" + """" + FullFileName + """"

            Dim ThisParam As QDQuery.QParameter
            For Each ThisParam In SelectedQuery.ParamCollection
                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Found Parm for this Query", TraceEventType.Information)

                Dim tpv As String

                ' A parameter with ParamSQLID 3 is searched for as "&PARM03", then as "&SPARM03".
                ' The SQL is uppercased because the binary comparison is case-sensitive.
                tpv = "&PARM" & Format(ThisParam.ParamSQLID, "00")
                iCount = InStr(txt_SQL.Text.ToUpper, tpv, CompareMethod.Binary)
                If iCount = 0 Then
                    tpv = "&SPARM" & Format(ThisParam.ParamSQLID, "00")
                    iCount = InStr(txt_SQL.Text.ToUpper, tpv, CompareMethod.Binary)
                End If
                ' Only parameters that appear in the SQL become arguments. The argument is the
                ' parameter's description, or the matched token when there is none.
                If iCount > 0 Then
                    If Not ThisParam.ParamDesc = "" Then
                        tpv = ThisParam.ParamDesc
                    End If
                    TempFormula = TempFormula & argSeparator & """" & tpv & """"
                End If
            Next
            TempFormula = TempFormula & ")"

        Catch ex As Exception
            ' If the build fails, the formula box gets a single space instead of a partial
            ' formula.
            TempFormula = " "

        End Try
        txt_EXQFormula.Text = TempFormula
        btn_MoreParms.Visible = False

        ' Up to 13 parameters, the height grows 25 pixels per parameter from 300 (4 give 400);
        ' above that it is fixed at 430 and the More button appears.
        If NumOfParmsInQuery = 0 Or FullFileName = "" Then
            Me.Height = 4 * 25 + 200
        Else
            If NumOfParmsInQuery <= 13 Then
                Me.Height = 4 * 25 + 200 + (NumOfParmsInQuery * 25)
            Else
                Me.Height = 430
                btn_MoreParms.Visible = True
            End If
        End If

        ' The override boxes are filled before BuildFormula runs, as its last step.
        FillOverrideBoxes(FullFileName)
        BuildFormula()


    End Sub

    ''' <summary>
    ''' Shows the online search modally; a query it returns through gRetrievedQuery is handled the
    ''' same way as a file picked in the dialog.
    ''' </summary>
    Private Sub sb_SearchOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_SearchOnline.Click

        EXQL.GetRegisteredUserQueryLimit()
        Dim WebSearchForm As New frmWebSearch(ExqlINI)
        WebSearchForm.ShowDialog()
        WebSearchForm.BringToFront()
        WebSearchForm.Dispose()
        If gRetrievedQuery <> "" Then
            NewFileSelected(gRetrievedQuery)
        End If
    End Sub

End Class
End Namespace
