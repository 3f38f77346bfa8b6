' Helps the user compose an EXQ worksheet formula for a query and write it into the Excel cell
' held in OriginalCell. A query arrives by file dialog, online search or dropdown. NewFileSelected
' shortens the name, and LoadQueryFromFile loads the query, shows its SQL, builds the formula
' text, sizes the form and fills the override boxes. While a parameter box has focus, Timer1 polls
' Excel's active cell and types its address into that box, and F4 cycles the box's $ locks.
' btn_PushFormula_Click validates the chosen mode, writes the formula into the original cell,
' drops myxl and closes the form.
Imports System.Globalization
Namespace ExecutiveDash
Partial Public Class frmFormulaAssist
    Inherits System.Windows.Forms.Form

    Public ExqlINI As cExqlINIFile
    ''' <summary>
    ''' Late-bound Excel application object. Once it is set to Nothing, TextBox1_Enter and
    ''' Timer1_Tick do nothing.
    ''' </summary>
    Private myxl As Object
    ''' <summary>
    ''' Cell the finished formula is written back to; Timer1_Tick never copies this cell's own
    ''' address into a parameter box.
    ''' </summary>
    Private OriginalCell As Object
    ''' <summary>
    ''' Box that Timer1_Tick writes cell addresses into; set from the sender in TextBox1_Enter.
    ''' </summary>
    Private parmboxToEdit As TextBox
    ''' <summary>
    ''' Parameter count that drives the form height in LoadQueryFromFile and btn_MoreParms_Click.
    ''' </summary>
    Private NumOfParmsInQuery As Integer
    ''' <summary>
    ''' Active cell seen on the previous poll, used to detect that the selection has moved.
    ''' </summary>
    Private LastCell As Object
    ''' <summary>
    ''' True only while sb_OpenFromFile_Click clears the query dropdown.
    ''' </summary>
    Private OpeningFile As Boolean
    Private SelectedQuery As QDQuery
    ''' <summary>
    ''' Height saved when a Ctrl press starts the fade, restored by the next Ctrl press.
    ''' </summary>
    Private OrigHeight As Integer
    Private fadingOut As Boolean

    Friend WithEvents cbo_QueryNames As System.Windows.Forms.ComboBox
    Friend WithEvents txt_QueryName As System.Windows.Forms.TextBox
    Friend WithEvents txt_EXQFormula As System.Windows.Forms.TextBox
    Friend WithEvents txt_SQL As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents txt_EXD_StartingCell As System.Windows.Forms.TextBox
    Friend WithEvents txt_EXS_CellforValue As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents rb_EXS As System.Windows.Forms.RadioButton
    Friend WithEvents rb_EXI As System.Windows.Forms.RadioButton
    Friend WithEvents rb_EXD As System.Windows.Forms.RadioButton
    Friend WithEvents rb_EXQ As System.Windows.Forms.RadioButton
    Friend WithEvents cbo_EXDWorksheet As System.Windows.Forms.ComboBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FadeTimer As System.Windows.Forms.Timer
    Friend WithEvents btn_Expand As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents btn_MoreParms As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txt_QueryFileName As System.Windows.Forms.TextBox


    ''' <summary>
    ''' The form is hidden before validation; every failed check jumps to OnErrorGoTo, which shows
    ''' the form again on top so the user can correct the input.
    ''' </summary>
    Private Sub btn_PushFormula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim errmsg As String

        ' Paired with CutPasteFixEnd just before the form closes after a successful write.
        CutPasteFixStart(ExqlINI.CutAndPasteEnglishLocale)

        Me.TopMost = False
        Me.Hide()
        ' Lets the hide take effect before any message box appears or the cell is written.
        System.Windows.Forms.Application.DoEvents()

        ' Either a dropdown selection or a loaded query file name is enough to continue.
        If cbo_QueryNames.SelectedIndex = -1 And txt_QueryFileName.Text.Length = 0 Then
            MsgBox("You must select a query from the dropdown list!")
            GoTo OnErrorGoTo
        End If

        If rb_EXD.Checked Then
            If cbo_EXDWorksheet.SelectedIndex = -1 Then
                MsgBox("You must select a worksheet from the drop down list!")
                GoTo OnErrorGoTo
            End If

            If txt_EXD_StartingCell.Text.Length = 0 Then
                MsgBox("You must select a Starting Cell, Range or Table for the top left position of the detail results!")
                GoTo OnErrorGoTo
            End If

            ' The starting cell passes if it is a cell reference, an existing table or a range
            ' name; otherwise the user may create a table at a cell they name.
            If IsACellRef(txt_EXD_StartingCell.Text) = False Then
                Dim bFound As Boolean
                bFound = isThisAListObject(txt_EXD_StartingCell.Text)
                If bFound = True Then

                Else
                    bFound = isThisARangeName(txt_EXD_StartingCell.Text)
                    If bFound = False Then
                        If MsgBox("Unable find a Table or Range Name for this Starting Cell" & vbCrLf & "Would you like to Create an Excel 2007 Table?", MsgBoxStyle.YesNo, "Un-known Name or Table") = MsgBoxResult.Yes Then
                            'Get Cell to start ListObject at and Make 
                            Dim cell As String
                            ' The answer must pass IsACellRef before AddATable is called with the
                            ' typed name and this corner cell.
                            cell = InputBox("Where would you like the table to start (i.e. A10)", "Top Left Corner of Table")
                            If IsACellRef(cell) Then
                                AddATable(txt_EXD_StartingCell.Text, cell)
                            Else
                                MsgBox("Bad cell")
                                GoTo OnErrorGoTo
                            End If
                        Else
                            GoTo OnErrorGoTo
                        End If
                    End If
                End If
            End If

        End If

        If rb_EXS.Checked Then
            If txt_EXS_CellforValue.Text.Length = 0 Then
                MsgBox("You must provide a cell you would like to hold the value of the EXS")
                GoTo OnErrorGoTo
            End If

        End If
        ' Writes the formula text by row and column through myxl's Cells collection, so it lands
        ' on the same cell even if the selection has moved.
        myxl.cells(OriginalCell.row, OriginalCell.column) = txt_EXQFormula.Text

        Try
        Catch ex As Exception

        End Try
        ' Dropping the reference turns later TextBox1_Enter and Timer1_Tick calls into no-ops.
        myxl = Nothing
        CutPasteFixEnd(ExqlINI.CutAndPasteEnglishLocale)
        Me.Close()
        Exit Sub
OnErrorGoTo:
        Me.TopMost = True
        Me.Show()

    End Sub

    ''' <summary>
    ''' Closes the form without writing anything to the sheet.
    ''' </summary>
    Private Sub btn_Done_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
        Catch ex As Exception

        End Try
        myxl = Nothing
        Me.Close()
    End Sub


    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Shared focus handler: the sender becomes the target box, and the current active cell becomes
    ''' the baseline, so only later selection changes are copied.
    ''' </summary>
    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        If myxl Is Nothing Then
            'shouldn't be able to get here
        Else
            LastCell = myxl.ActiveCell
            parmboxToEdit = sender
            Timer1.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Polling loop behind click-to-fill. It writes an address only when the selection differs from
    ''' both the original cell and the last poll. Any exception, such as no active cell, is
    ''' swallowed so the timer keeps running.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim newRow As Integer
        Dim newCol As Integer
        Dim colStr As String
        Dim colStr2 As String

        Try
            If myxl Is Nothing Then
                'do nothing
            Else
                ' "Is" compares object references; the row and column checks below decide whether
                ' the selection really moved.
                If LastCell Is myxl.ActiveCell Then
                    'do nothing
                Else 'if they are the same don't change a thing
                    newRow = myxl.ActiveCell.Row
                    newCol = myxl.ActiveCell.Column

                    If Not (OriginalCell.row = newRow And OriginalCell.column = newCol) Then
                        If Not (LastCell.row = newRow And LastCell.column = newCol) Then
                            'only put back in the textbox that has last focus if they have done something different!
                            colStr = ""
                            colStr2 = ""
                            ' Column number to letters. For example, 28 gives (27\26)=1 → "A" and
                            ' 28−26=2 → "B", so "AB"; 52 gives "A" and 26 → "Z", so "AZ". At most
                            ' two letters are produced.
                            If newCol > 26 Then
                                Dim tempcol1 As Integer
                                Dim tempcol2 As Integer
                                tempcol1 = (newCol - 1) \ 26
                                colStr = Chr(64 + tempcol1)
                                tempcol2 = newCol - (tempcol1 * 26)
                                colStr2 = Chr(64 + tempcol2)
                                parmboxToEdit.Text = colStr & colStr2 & newRow
                            Else
                                parmboxToEdit.Text = Chr(64 + newCol) & newRow
                            End If
                            ' Returns focus to the box so the user can keep editing it after
                            ' clicking in the sheet.
                            parmboxToEdit.Focus()

                        End If
                    End If
                End If
                ' Updated on every poll, even when no address was written.
                LastCell = myxl.ActiveCell

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stops polling so only the focused box receives clicked addresses.
    ''' </summary>
    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Letter test is Asc ≥ 65, so any character at or above "A" counts as a letter and anything
    ''' below it counts as a digit. "AB12" → True; "12A" → False (letter after digit); "ABC1" →
    ''' False (3 letters); "AB" → False (no digits). An empty string skips all checks and returns
    ''' True.
    ''' </summary>
    Private Function IsACellRef(ByVal ref As String) As Boolean
        'the purpose of this function is to make sure that the text passed is a valid cell reference
        'cell references have one or two letter followed by any number of numbers, so the
        'technique of this function will be to parse out "the letters" and "The numbers"
        'then test both conditions

        Dim bIsCell As Boolean
        Dim lettersection As Boolean
        Dim numbersection As Boolean
        Dim count As Integer
        Dim i As Integer


        ' Absolute markers are ignored, so "$A$1" is judged as "A1".
        ref = ref.Replace("$", "")
        bIsCell = True

        Try
            count = 0
            numbersection = False
            If Not ref.Length > 0 Then
            Else
                For i = 0 To ref.Length - 1
                    If Asc(ref.Substring(i, 1)) >= 65 Then
                        'its a letter
                        count = count + 1
                        If numbersection Then
                            'oops a number before a letter!
                            bIsCell = False
                        End If
                    Else
                        numbersection = True
                    End If
                Next

                If Not numbersection Then
                    'somehow didn't find a number
                    bIsCell = False
                End If

                If count > 2 Or count = 0 Then
                    'somehow has too many or too few letters
                    bIsCell = False
                End If
            End If

        Catch ex As Exception
            bIsCell = False
        End Try

        Return bIsCell

    End Function

    ''' <summary>
    ''' Cycles lock styles: A1 → $A$1 → $A1 → A$1 → A1. A leading "$" marks the column lock and any
    ''' later "$" marks the row lock. Input it cannot parse, such as text with no digits (Substring
    ''' runs past the end), comes back unchanged.
    ''' </summary>
    Private Function CycleCellLocks(ByVal Cell As String) As String
        Dim origcell As String = Cell
        Try
            Dim LHSAlpha As Boolean = False
            Dim RHSAlpha As Boolean = False

            If Cell.StartsWith("$") Then LHSAlpha = True : Cell = Cell.Substring(1)
            If Cell.IndexOf("$") > 0 Then RHSAlpha = True : Cell = Cell.Replace("$", "")

            Dim alpha As String
            Dim numeric As Integer
            Dim i As Integer
            Dim startofnumbers As Boolean
            startofnumbers = False

            Do
                Dim tempChar As String
                ' i starts at its default of 0; letters accumulate until the first character below
                ' "A".
                tempChar = Cell.Substring(i, 1)
                If Asc(tempChar) >= 65 Then
                    alpha = alpha & tempChar
                Else
                    startofnumbers = True
                End If
                i = i + 1
            Loop Until startofnumbers = True

            ' Int drops leading zeros, so "A01" becomes "$A$1".
            numeric = Int(Cell.Replace(alpha, ""))

            'selector decision here 

            If (Not LHSAlpha And Not RHSAlpha) Or (LHSAlpha And RHSAlpha) Then
                ' A "$" column lock is added when the input was unlocked or fully locked.
                CycleCellLocks = "$"
            End If

            CycleCellLocks = CycleCellLocks & alpha

            ' A "$" row lock is added when the input was unlocked or had only the column locked.
            If (Not LHSAlpha And Not RHSAlpha) Or (LHSAlpha And Not RHSAlpha) Then
                CycleCellLocks = CycleCellLocks & "$"
            End If

            ' Str puts a leading space before positive numbers, hence Trim.
            CycleCellLocks = CycleCellLocks & Str(numeric).Trim

        Catch ex As Exception
            CycleCellLocks = origcell
        End Try

    End Function

    ''' <summary>
    ''' Routes F4 to the box named by the sender's Tag; unknown tags are ignored. Ctrl toggles the
    ''' fade: the first press starts shrinking and fading and shows btn_Expand, and the next press
    ''' restores opacity and OrigHeight.
    ''' </summary>
    Private Sub F4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim keycomb As Object = e.KeyData
        Dim currCell As String

        If e.KeyCode = Keys.F4 Then 'If its an F4
            Dim tempstr As String
            tempstr = sender.tag
            Select Case tempstr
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

        'Make it semi transparent with CTRL Key
        If e.KeyCode = Keys.ControlKey Then
            If fadingOut Then
                FadeTimer.Enabled = False
                Me.Opacity = 1
                fadingOut = False
                Me.Height = OrigHeight
                btn_Expand.Visible = False
            Else
                btn_Expand.Visible = True
                fadingOut = True
                ' Saved before FadeTimer_Tick shrinks the form to 58.
                OrigHeight = Me.Height
                FadeTimer.Enabled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Lowers opacity by 0.01 per tick and stops at or below 0.3, about 70 ticks from fully opaque;
    ''' the height is held at 58 while fading.
    ''' </summary>
    Private Sub FadeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If fadingOut Then
            If Me.Opacity <= 0.3 Then
                FadeTimer.Enabled = False
            Else
                Me.Opacity = Me.Opacity - 0.01
                Me.Height = 58
            End If
        End If

    End Sub

    ''' <summary>
    ''' Restores a fixed height of 568 rather than OrigHeight, and cancels the fade.
    ''' </summary>
    Private Sub btn_Expand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        fadingOut = False
        FadeTimer.Enabled = False
        Me.Opacity = 1
        Me.Height = 568
        btn_Expand.Visible = False
    End Sub

    ''' <summary>
    ''' Keeps the formula-type radio buttons in step with the tab: index 0 → EXQ, 1 → EXD, 2 → EXS,
    ''' 3 → EXI, and any other index falls back to EXQ.
    ''' </summary>
    Private Sub TabControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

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
                rb_EXQ.Checked = True
        End Select

    End Sub

    Private Sub btn_MoreParms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Toggles between the full 632 height and a size from the parameter count: e.g. 3
        ' parameters give 302+3×25=377, and more than 5 give 430 with the button kept visible.
        If Me.Height = 632 Then
            btn_MoreParms.Visible = False
            If NumOfParmsInQuery = 0 Or cbo_QueryNames.Text = "" Then
                Me.Height = 302
            ElseIf NumOfParmsInQuery <= 5 Then
                Me.Height = 302 + NumOfParmsInQuery * 25
            Else
                Me.Height = 430
                btn_MoreParms.Visible = True
            End If
        Else
            Me.Height = 632
        End If

    End Sub

    Private Sub cbo_Aliases_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        BuildFormula()
    End Sub

    Private Sub cbo_AliasFunction_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        BuildFormula()
    End Sub

    ''' <summary>
    ''' Inside the default query folder, the folder prefix is stripped and a name still holding a
    ''' subfolder gets a "...\" prefix. Elsewhere, only an embedded copy of "&lt;default
    ''' folder&gt;\" is removed. The displayed text, not the original path, is what
    ''' LoadQueryFromFile receives.
    ''' </summary>
    Private Sub NewFileSelected(ByVal tempname As String)
        If tempname.ToUpper.StartsWith(ExqlINI.DefaultFolderForEDQs.ToUpper) Then

            tempname = tempname.Replace(ExqlINI.DefaultFolderForEDQs & "\", "")
            If tempname.Contains("\") Then
                tempname = "...\" & tempname
                txt_QueryFileName.Text = tempname
            Else
                txt_QueryFileName.Text = tempname
            End If
        Else
            tempname = tempname.Replace(ExqlINI.DefaultFolderForEDQs & "\", "")
            txt_QueryFileName.Text = tempname
        End If

        LoadQueryFromFile(txt_QueryFileName.Text)

    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        NewFileSelected(OpenFileDialog1.FileName)
    End Sub

    ''' <summary>
    ''' OpeningFile is raised only around the three assignments that clear the dropdown before the
    ''' file dialog opens.
    ''' </summary>
    Private Sub sb_OpenFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        'have to clear the selected value in the cbo_querynames in case we have already selected one one and then want to grab one by file
        'this selector will screw up our logic.
        OpeningFile = True
        cbo_QueryNames.SelectedText = ""
        cbo_QueryNames.Text = ""
        cbo_QueryNames.SelectedIndex = -1
        OpeningFile = False

        OpenFileDialog1.InitialDirectory = ExqlINI.DefaultFolderForEDQs
        OpenFileDialog1.ShowDialog()
    End Sub


    ''' <summary>
    ''' Loads the query, displays its SQL, builds the EXQ formula text, sizes the form, then fills
    ''' override boxes and calls BuildFormula, in that order.
    ''' </summary>
    Private Sub LoadQueryFromFile(ByVal FullFileName As String)
        'My Private work to actually open a file.


        Dim newstring As String
        Dim Pos As Integer
        Dim filecontents As String
        Dim CommaText As String
        CommaText = ","
        Dim nfi As New NumberFormatInfo
        ' Formula arguments are separated by a comma, or by a semicolon when nfi's decimal
        ' separator is a comma.
        If nfi.NumberDecimalSeparator = "," Then CommaText = ";"


        SelectedQuery = GetThisQuery(FullFileName)

        'load the values now (basically the default values in the ini file
        txt_QueryName.Text = SelectedQuery.QueryTitle
        If SelectedQuery.SummaryAutoGenerate Then
            If SelectedQuery.StoredAutoGeneratedEXQSql Is Nothing Then
                txt_SQL.Text = ""
            Else
                ' Flattened for display: CR becomes a space, LF is dropped, and one pass turns
                ' double spaces into single ones.
                txt_SQL.Text = SelectedQuery.StoredAutoGeneratedEXQSql.Replace(vbCr, " ").Replace(vbLf, "").Replace("  ", " ")
            End If
        Else
            If SelectedQuery.StoredEXQSql Is Nothing Then
                txt_SQL.Text = ""
            Else
                txt_SQL.Text = SelectedQuery.StoredEXQSql.Replace(vbCr, " ").Replace(vbLf, "").Replace("  ", " ")
            End If
        End If

        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "txt_SQL.Text=" & txt_SQL.Text & "=")

        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Calling Fill Parm Descriptions -- FROM XML")
        FillParmDescriptionsByFilename(FullFileName)
        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Return from Filling Parm Descriptions")


        Try

            Dim LongName As String

            ' Example: if parameter 1 has description "Region" and appears as &PARM01, and
            ' parameter 3 has no description and appears as &SPARM03, the text is
            ' =EXQ("file","Region","&SPARM03").
            newstring = "=EXQ(""" & FullFileName & """"

            For Each parm As QDQuery.QParameter In SelectedQuery.ParamCollection

                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Found Parm for this Query")


                ' Format "00" zero-pads the id. The search runs on the uppercased SQL, so case is
                ' ignored, and &SPARM is tried only when &PARM is absent.
                LongName = "&PARM" & Format(parm.ParamSQLID, "00")
                Pos = InStr(txt_SQL.Text.ToUpper, LongName)
                If Pos <= 0 Then
                    LongName = "&SPARM" & Format(parm.ParamSQLID, "00")
                    Pos = InStr(txt_SQL.Text.ToUpper, LongName)
                End If

                ' Parameters not referenced in the SQL get no argument.
                If Pos > 0 Then ' it DOES exist
                    If parm.ParamDesc <> "" Then LongName = parm.ParamDesc
                    newstring = newstring & CommaText & """" & LongName & """"
                End If
            Next parm
            newstring = newstring & ")"
        Catch ex As Exception
            ' Any failure while building leaves a single space as the formula.
            newstring = " "
        End Try

        txt_EXQFormula.Text = newstring
        btn_MoreParms.Visible = False
        ' Height is 302 plus 25 per parameter up to 13 (e.g. 4 → 402); above 13, the height is 430
        ' and the more-parameters button is shown.
        If NumOfParmsInQuery = 0 Or FullFileName = "" Then
            Me.Height = 302
        ElseIf NumOfParmsInQuery <= 13 Then
            Me.Height = 302 + NumOfParmsInQuery * 25
        Else
            Me.Height = 430
            btn_MoreParms.Visible = True
        End If

        FillOverrideBoxes(FullFileName)
        BuildFormula()
    End Sub

    ''' <summary>
    ''' The search form is modal; a non-empty gRetrievedQuery left after it closes is loaded like a
    ''' file chosen in the dialog.
    ''' </summary>
    Private Sub sb_SearchOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim WebForm As frmWebSearch
        WebForm = New frmWebSearch(ExqlINI)
        WebForm.ShowDialog()
        WebForm.BringToFront()
        WebForm.Dispose()
        If gRetrievedQuery <> "" Then
            NewFileSelected(gRetrievedQuery)
        End If
    End Sub
End Class
End Namespace
