' Builds EXQ worksheet formulas for a chosen saved query in a Windows Forms dialog, and enables
' the parameter and output fields that go with them. Choosing a query name runs the combo handler.
' It fills the parameter prompts from the shared tables DT and ParmsDT, builds the formula text,
' resizes the form and loads override boxes for SelectedQuery. Queries kept in XML files take a
' parallel path through FillParmDescriptionsByFilename. Each checkbox, radio and text handler
' calls BuildFormula so the formula follows every edit, and a few helpers attach to a running
' Excel instance to test names and create a named table.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Diagnostics
Imports Microsoft.Office.Interop

Namespace ExecutiveDash
Partial Public Class frmFormulaAssist
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fills the parameter prompts for the query named in the combo. It looks up the query row in
    ''' DT by name, shows its SQL, then walks ParmsDT for rows of that query. Each such row is
    ''' counted in NumOfParmsInQuery and enables one label and text box. Any failure, including a
    ''' name missing from DT, lands in the Catch and is only logged when debugging is on.
    ''' </summary>
    Private Sub FillParmDescriptions()
        Dim strFormulaSQL As String
        Dim strSep As String = ","

        ' Reset before counting, because the combo handler sizes the form from this count after
        ' this call returns.
        NumOfParmsInQuery = 0

        ' Picks the argument separator from the decimal separator of the NumberFormatInfo created
        ' here, so a comma-decimal format gets semicolons between arguments.
        Dim nfi As New System.Globalization.NumberFormatInfo
        If nfi.NumberDecimalSeparator = "," Then
            'Use a Semicolon instead of a Comma
            strSep = ";"
        End If
        Dim strDefaultPrompt As String
        Dim dr As DataRow
        Dim FoundDR As DataRow
        Dim strParmName As String

        Dim intParmNum As Integer
        Try
            strDefaultPrompt = "N/A"
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Trying to fill the Parm Descriptions")
            ' Called before the loop because the loop only enables labels and boxes and never
            ' disables them.
            ClearParmDescriptions()

            If Me.cbo_QueryNames.SelectedIndex >= 0 Then
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "SelectedIndex=" & Me.cbo_QueryNames.SelectedIndex)
                Me.txt_QueryName.Text = Trim(Me.cbo_QueryNames.Text)
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Me.txt_QueryName.Text=" & Me.txt_QueryName.Text & "=")
                ' Rows.Find searches DT's primary key; when the name is not there it returns
                ' Nothing and the next line throws into the Catch.
                FoundDR = DT.Rows.Find(Me.txt_QueryName.Text)
                ' Flattens line breaks: CR becomes a space, LF is dropped, then each double space
                ' becomes one, so "SELECT A" CR LF "FROM T" becomes "SELECT A FROM T". One Replace
                ' pass turns four spaces into two, not one.
                Me.txt_SQL.Text = FoundDR.Item("SQLDetail").Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, "").Replace("  ", " ")
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "txt_SQL.Text=" & txt_SQL.Text & "=")
                ' The query name is the first quoted argument; each parameter later appends a
                ' separator and its own quoted name.
                strFormulaSQL = "=EXQ(" & ControlChars.Quote & Me.txt_QueryName.Text & ControlChars.Quote


                ' With no parameter table loaded the formula is just the query name and a closing
                ' parenthesis.
                If Not ParmsDT Is Nothing Then
                    For Each dr In ParmsDT.Rows
                        ' ParmsDT holds parameters for every query; only rows whose SQLName equals
                        ' the chosen name are used.
                        If dr.Item("SQLName") = Me.txt_QueryName.Text Then
                            ' The default argument text is the marker, e.g. ParmNum 2 gives
                            ' "&PARM2". A non-empty ParmDscr replaces it and also becomes the
                            ' label prompt; otherwise the prompt stays "N/A".
                            strParmName = "&PARM" & dr.Item("ParmNum")
                            NumOfParmsInQuery += 1
                            strDefaultPrompt = "N/A"

                            If dr.Item("ParmDscr") <> "" Then
                                strParmName = dr.Item("ParmDscr")
                                strDefaultPrompt = strParmName
                            End If


                            intParmNum = CInt(dr.Item("ParmNum"))
                            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Found parm " & strParmName & " Num=" & intParmNum)
                            ' Parameter numbers 1 to 25 map to Label5..Label29 and
                            ' TextBox1..TextBox25, the labels offset by four. Other numbers are
                            ' still counted and added to the formula but enable no box.
                            Select Case intParmNum
                                Case 1
                                    Me.Label5.Text = strDefaultPrompt
                                    Me.Label5.Enabled = True
                                    Me.TextBox1.Enabled = True
                                Case 2
                                    Me.Label6.Text = strDefaultPrompt
                                    Me.Label6.Enabled = True
                                    Me.TextBox2.Enabled = True
                                Case 3
                                    Me.Label7.Text = strDefaultPrompt
                                    Me.Label7.Enabled = True
                                    Me.TextBox3.Enabled = True
                                Case 4
                                    Me.Label8.Text = strDefaultPrompt
                                    Me.Label8.Enabled = True
                                    Me.TextBox4.Enabled = True
                                Case 5
                                    Me.Label9.Text = strDefaultPrompt
                                    Me.Label9.Enabled = True
                                    Me.TextBox5.Enabled = True
                                Case 6
                                    Me.Label10.Text = strDefaultPrompt
                                    Me.Label10.Enabled = True
                                    Me.TextBox6.Enabled = True
                                Case 7
                                    Me.Label11.Text = strDefaultPrompt
                                    Me.Label11.Enabled = True
                                    Me.TextBox7.Enabled = True
                                Case 8
                                    Me.Label12.Text = strDefaultPrompt
                                    Me.Label12.Enabled = True
                                    Me.TextBox8.Enabled = True
                                Case 9
                                    Me.Label13.Text = strDefaultPrompt
                                    Me.Label13.Enabled = True
                                    Me.TextBox9.Enabled = True
                                Case 10
                                    Me.Label14.Text = strDefaultPrompt
                                    Me.Label14.Enabled = True
                                    Me.TextBox10.Enabled = True
                                Case 11
                                    Me.Label15.Text = strDefaultPrompt
                                    Me.Label15.Enabled = True
                                    Me.TextBox11.Enabled = True
                                Case 12
                                    Me.Label16.Text = strDefaultPrompt
                                    Me.Label16.Enabled = True
                                    Me.TextBox12.Enabled = True
                                Case 13
                                    Me.Label17.Text = strDefaultPrompt
                                    Me.Label17.Enabled = True
                                    Me.TextBox13.Enabled = True
                                Case 14
                                    Me.Label18.Text = strDefaultPrompt
                                    Me.Label18.Enabled = True
                                    Me.TextBox14.Enabled = True
                                Case 15
                                    Me.Label19.Text = strDefaultPrompt
                                    Me.Label19.Enabled = True
                                    Me.TextBox15.Enabled = True
                                Case 16
                                    Me.Label20.Text = strDefaultPrompt
                                    Me.Label20.Enabled = True
                                    Me.TextBox16.Enabled = True
                                Case 17
                                    Me.Label21.Text = strDefaultPrompt
                                    Me.Label21.Enabled = True
                                    Me.TextBox17.Enabled = True
                                Case 18
                                    Me.Label22.Text = strDefaultPrompt
                                    Me.Label22.Enabled = True
                                    Me.TextBox18.Enabled = True
                                Case 19
                                    Me.Label23.Text = strDefaultPrompt
                                    Me.Label23.Enabled = True
                                    Me.TextBox19.Enabled = True
                                Case 20
                                    Me.Label24.Text = strDefaultPrompt
                                    Me.Label24.Enabled = True
                                    Me.TextBox20.Enabled = True
                                Case 21
                                    Me.Label25.Text = strDefaultPrompt
                                    Me.Label25.Enabled = True
                                    Me.TextBox21.Enabled = True
                                Case 22
                                    Me.Label26.Text = strDefaultPrompt
                                    Me.TextBox22.Enabled = True
                                    Me.Label26.Enabled = True
                                Case 23
                                    Me.Label27.Text = strDefaultPrompt
                                    Me.Label27.Enabled = True
                                    Me.TextBox23.Enabled = True
                                Case 24
                                    Me.Label28.Text = strDefaultPrompt
                                    Me.Label28.Enabled = True
                                    Me.TextBox24.Enabled = True
                                Case 25
                                    Me.Label29.Text = strDefaultPrompt
                                    Me.Label29.Enabled = True
                                    Me.TextBox25.Enabled = True
                            End Select
                            strFormulaSQL &= strSep & ControlChars.Quote & strParmName & ControlChars.Quote
                        End If
                    Next
                End If
                strFormulaSQL &= ")"
            Else
                ' No selection gives an empty formula.
                strFormulaSQL = ""
            End If

        Catch ex As Exception
            ' A single space marks a failed build, as distinct from the empty string of no
            ' selection.
            strFormulaSQL = " "
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in Fill Parm Descriptions=" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as FillParmDescriptions for a query kept in an XML file. Parameters come from
    ''' SelectedQuery.ParamCollection instead of ParmsDT, and the formula starts with the full file
    ''' name instead of a query name.
    ''' </summary>
    Private Sub FillParmDescriptionsByFilename(ByVal FullFileName As String)
        Dim strFormulaSQL As String
        Dim strSep As String = ","

        NumOfParmsInQuery = 0

        Dim nfi As New System.Globalization.NumberFormatInfo
        If nfi.NumberDecimalSeparator = "," Then
            'Use a Semicolon instead of a Comma
            strSep = ";"
        End If
        Dim strDefaultPrompt As String
        Dim pDr As QDQuery.QParameter
        Dim strParmName As String
        Dim intParmNum As Integer

        Try
            strDefaultPrompt = "N/A"
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, _
                                                                 "Trying to fill the Parm Descriptions")

            ClearParmDescriptions()

            If FullFileName.Length >= 0 Then
                ' Loads from the file only when no query is selected yet, so a SelectedQuery left
                ' from earlier is reused. Callers must set it to Nothing first to load a different
                ' file.
                If SelectedQuery Is Nothing Then

                    SelectedQuery = GetQueryFromXML(FullFileName)
                End If
                If SelectedQuery.SummaryAutoGenerate Then
                    txt_SQL.Text = SelectedQuery.StoredAutoGeneratedEXQSql
                Else
                    txt_SQL.Text = SelectedQuery.StoredEXQSql
                End If
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "txt_SQL.Text=" & txt_SQL.Text & "=")
                strFormulaSQL = "=EXQ(" & ControlChars.Quote & FullFileName & ControlChars.Quote
                For Each pDr In SelectedQuery.ParamCollection
                    ' Format pads the ID to two digits, e.g. ParamSQLID 3 gives "&PARM03". The
                    ' line below turns "03" back into 3 for the Select Case.
                    strParmName = "&PARM" & Format(pDr.ParamSQLID, "00")
                    NumOfParmsInQuery += 1
                    strDefaultPrompt = "N/A"

                    If pDr.ParamDesc <> "" Then
                        strParmName = pDr.ParamDesc
                        strDefaultPrompt = strParmName
                    End If
                    intParmNum = CInt(Format(pDr.ParamSQLID, "00"))

                    If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Found parm " & strParmName & " Num=" & intParmNum)
                    Select Case intParmNum
                        Case 1
                            Me.Label5.Text = strDefaultPrompt
                            Me.Label5.Enabled = True
                            Me.TextBox1.Enabled = True
                        Case 2
                            Me.Label6.Text = strDefaultPrompt
                            Me.Label6.Enabled = True
                            Me.TextBox2.Enabled = True
                        Case 3
                            Me.Label7.Text = strDefaultPrompt
                            Me.Label7.Enabled = True
                            Me.TextBox3.Enabled = True
                        Case 4
                            Me.Label8.Text = strDefaultPrompt
                            Me.Label8.Enabled = True
                            Me.TextBox4.Enabled = True
                        Case 5
                            Me.Label9.Text = strDefaultPrompt
                            Me.Label9.Enabled = True
                            Me.TextBox5.Enabled = True
                        Case 6
                            Me.Label10.Text = strDefaultPrompt
                            Me.Label10.Enabled = True
                            Me.TextBox6.Enabled = True
                        Case 7
                            Me.Label11.Text = strDefaultPrompt
                            Me.Label11.Enabled = True
                            Me.TextBox7.Enabled = True
                        Case 8
                            Me.Label12.Text = strDefaultPrompt
                            Me.Label12.Enabled = True
                            Me.TextBox8.Enabled = True
                        Case 9
                            Me.Label13.Text = strDefaultPrompt
                            Me.Label13.Enabled = True
                            Me.TextBox9.Enabled = True
                        Case 10
                            Me.Label14.Text = strDefaultPrompt
                            Me.Label14.Enabled = True
                            Me.TextBox10.Enabled = True
                        Case 11
                            Me.Label15.Text = strDefaultPrompt
                            Me.Label15.Enabled = True
                            Me.TextBox11.Enabled = True
                        Case 12
                            Me.Label16.Text = strDefaultPrompt
                            Me.Label16.Enabled = True
                            Me.TextBox12.Enabled = True
                        Case 13
                            Me.Label17.Text = strDefaultPrompt
                            Me.Label17.Enabled = True
                            Me.TextBox13.Enabled = True
                        Case 14
                            Me.Label18.Text = strDefaultPrompt
                            Me.Label18.Enabled = True
                            Me.TextBox14.Enabled = True
                        Case 15
                            Me.Label19.Text = strDefaultPrompt
                            Me.Label19.Enabled = True
                            Me.TextBox15.Enabled = True
                        Case 16
                            Me.Label20.Text = strDefaultPrompt
                            Me.Label20.Enabled = True
                            Me.TextBox16.Enabled = True
                        Case 17
                            Me.Label21.Text = strDefaultPrompt
                            Me.Label21.Enabled = True
                            Me.TextBox17.Enabled = True
                        Case 18
                            Me.Label22.Text = strDefaultPrompt
                            Me.Label22.Enabled = True
                            Me.TextBox18.Enabled = True
                        Case 19
                            Me.Label23.Text = strDefaultPrompt
                            Me.Label23.Enabled = True
                            Me.TextBox19.Enabled = True
                        Case 20
                            Me.Label24.Text = strDefaultPrompt
                            Me.Label24.Enabled = True
                            Me.TextBox20.Enabled = True
                        Case 21
                            Me.Label25.Text = strDefaultPrompt
                            Me.Label25.Enabled = True
                            Me.TextBox21.Enabled = True
                        Case 22
                            Me.Label26.Text = strDefaultPrompt
                            Me.TextBox22.Enabled = True
                            Me.Label26.Enabled = True
                        Case 23
                            Me.Label27.Text = strDefaultPrompt
                            Me.Label27.Enabled = True
                            Me.TextBox23.Enabled = True
                        Case 24
                            Me.Label28.Text = strDefaultPrompt
                            Me.Label28.Enabled = True
                            Me.TextBox24.Enabled = True
                        Case 25
                            Me.Label29.Text = strDefaultPrompt
                            Me.Label29.Enabled = True
                            Me.TextBox25.Enabled = True
                    End Select
                    strFormulaSQL &= strSep & ControlChars.Quote & strParmName & ControlChars.Quote
                Next
                strFormulaSQL &= ")"
            Else
                strFormulaSQL = ""
            End If

        Catch ex As Exception
            strFormulaSQL = " "
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in Fill Parm Descriptions=" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Main handler for choosing a query. It does nothing while ParsingFormula or OpeningFile is
    ''' set, so selections made by code during those steps rebuild nothing. Otherwise it fills
    ''' prompts, builds the formula itself, sizes the form, loads override boxes and finally calls
    ''' BuildFormula.
    ''' </summary>
    Private Sub cbo_QueryNames_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim FoundRow As DataRow
        Dim strFormulaSQL As String
        Dim strSep As String = ","
        If ParsingFormula = False And OpeningFile = False Then
            ' A combo selection replaces any file-based query, so the file name box is emptied.
            txt_QueryFileName.Text = ""

            ' This reads the current culture's format; a culture with a decimal comma gives e.g.
            ' =EXQ("Q";"Start").
            Dim nfi As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo
            If nfi.NumberDecimalSeparator = "," Then
                'Use a Semicolon instead of a Comma
                strSep = ";"
            End If
            ' A data-bound combo can report its row type name as Text while binding; no real query
            ' is selected then.
            If Me.cbo_QueryNames.Text = "System.Data.DataRowView" Then
                Exit Sub
            End If

            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Calling Fill Parm Descriptions")
            Call FillParmDescriptions()
            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Return from Filling Parm Descriptions")

            Dim dr As DataRow
            Dim strParmName As String
            Dim intParmNum As Integer
            Dim intLocation As Integer
            Try
                ' Runs after FillParmDescriptions, so txt_SQL ends up showing the SQLBody column
                ' rather than SQLDetail.
                Me.txt_QueryName.Text = Me.cbo_QueryNames.Text
                FoundRow = DT.Rows.Find(Me.txt_QueryName.Text)
                Me.txt_SQL.Text = FoundRow.Item("SQLBody").Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, "").Replace("  ", " ")
                If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "txt_SQL.Text=" & txt_SQL.Text & "=")
                strFormulaSQL = "=EXQ(" & ControlChars.Quote & Me.txt_QueryName.Text & ControlChars.Quote
                If Not ParmsDT Is Nothing Then

                    For Each dr In ParmsDT.Rows
                        If dr.Item("SQLName") = Me.txt_QueryName.Text Then
                            If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Found Parm for this Query")
                            'Found a Match to this Query. Now get the Name and Add it to the Formula
                            strParmName = "&PARM" & dr.Item("ParmNum")
                            ' Searches upper-cased SQL, so markers match in any case. If "&PARMn"
                            ' is absent it tries the staging form "&SPARMn". A parameter whose
                            ' marker appears in neither form is left out of the formula, though
                            ' FillParmDescriptions still counted it and enabled its box.
                            intLocation = FindParmMarker(txt_SQL.Text.ToUpper, strParmName)
                            If intLocation = 0 Then
                                ' this is a Staging Parm
                                strParmName = "&SPARM" & dr.Item("ParmNum")
                                intLocation = FindParmMarker(txt_SQL.Text.ToUpper, strParmName)
                            End If

                            If intLocation > 0 Then
                                If dr.Item("ParmDscr") <> "" Then
                                    strParmName = dr.Item("ParmDscr")
                                End If
                                ' The description replaces the marker only in the formula
                                ' argument; the search above always uses the marker.
                                strFormulaSQL &= strSep & ControlChars.Quote & strParmName & ControlChars.Quote
                            End If
                        End If
                    Next

                End If
                strFormulaSQL &= ")"

            Catch ex As Exception
                ' On error the formula becomes a single space, which the copy button treats as
                ' non-empty.
                strFormulaSQL = " "
            End Try
            txt_EXQFormula.Text = strFormulaSQL

            ' The More Parms button is hidden unless the parameter count exceeds 13.
            Me.btn_MoreParms.Visible = False
            ''Added to Control Size of Form
            If NumOfParmsInQuery = 0 Or cbo_QueryNames.Text = "" Then
                Me.Height = 302
            ElseIf NumOfParmsInQuery <= 13 Then
                ' Each parameter adds 25 pixels to the 302-pixel base, e.g. 4 parameters give 402.
                ' Counts above 13 fall to the fixed 430 height below.
                Me.Height = 302 + (NumOfParmsInQuery * 25)
            Else
                Me.Height = 430
                btn_MoreParms.Visible = True
            End If

            ' Loads SelectedQuery for this name before BuildFormula, which runs last so it sees
            ' the final prompts, formula text and override boxes.
            FillOverrideBoxes()

            Call BuildFormula()
        End If
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the marker where it is not followed by a digit, or 0.
    ''' </summary>
    Private Function FindParmMarker(ByVal strSQL As String, ByVal strMarker As String) As Integer
        ' InStr is 1-based and returns 0 when the marker is absent; callers read 0 as "not found".
        Dim intPos As Integer = InStr(strSQL, strMarker)
        Do While intPos > 0
            Dim intNext As Integer = intPos + strMarker.Length
            ' A hit counts only when the marker ends the string or is not followed by a digit, so
            ' "&PARM1" never matches inside "&PARM10". In "X=&PARM10 Y=&PARM1" the hit at 3 is
            ' followed by "0" and skipped, then the search resumes at 9 and returns 13. intNext -
            ' 1 converts the 1-based position after the marker into a 0-based Chars index.
            If intNext > strSQL.Length OrElse Not Char.IsDigit(strSQL.Chars(intNext - 1)) Then
                Return intPos
            End If
            ' Resumes right after the rejected hit, so the position only moves forward and the
            ' loop ends.
            intPos = InStr(intNext, strSQL, strMarker)
        Loop
        Return 0
    End Function

    ''' <summary>
    ''' Loads SelectedQuery and fills the total override boxes from a connection type. With no file
    ''' name it resolves the query file and connection type through the DT row for txt_QueryName.
    ''' With a file name it loads that file and uses the query's own connection type. Errors are
    ''' swallowed without logging.
    ''' </summary>
    Private Sub FillOverrideBoxes(Optional ByVal FullFileName As String = "")
        Dim FoundRow As DataRow
        Try

            If FullFileName = "" Then
                FoundRow = DT.Rows.Find(Me.txt_QueryName.Text)
                ' Acts only when the combo has text and a selection; otherwise SelectedQuery keeps
                ' its earlier value.
                If Me.cbo_QueryNames.Text.Length > 0 And cbo_QueryNames.SelectedIndex > -1 Then
                    SelectedQuery = GetThisQuery(FoundRow.Item("SQLQueryFileName"))
                    If Not SelectedQuery Is Nothing Then
                        FillOverrideTotalBoxes(FoundRow.Item("SQLConnectionType"))
                    Else
                        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "SelectedQuery was NOTHING")
                    End If
                End If
            Else
                SelectedQuery = GetThisQuery(FullFileName)
                FillOverrideTotalBoxes(SelectedQuery.ThisConnectionType)
            End If

        Catch ex As Exception

        End Try

    End Sub


    Private Sub btn_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Refresh does nothing while the file-system view is enforced.
        If ExqlINI.EnforceFileSystemView = False Then
            Call RefreshQueries()
        End If
    End Sub


    Private Sub btn_Copytoclipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' An empty formula copies nothing.
        If txt_EXQFormula.Text <> "" Then
            Clipboard.SetDataObject(Me.txt_EXQFormula.Text)
            MsgBox("Formula Copied to Clipboard!", MsgBoxStyle.Information, "Clipboard")
        End If
    End Sub

    ''' <summary>
    ''' Disables every EXD and EXS output field first, then re-enables only the group for the
    ''' checked radio button. With neither EXD nor EXS checked, all of them stay disabled.
    ''' </summary>
    Private Sub EnableFieldsforSelection()
        txt_EXD_ClearRange.Enabled = False
        txt_EXD_StartingCell.Enabled = False
        txt_EXD_FillDownColumns.Enabled = False
        cbo_EXDWorksheet.Enabled = False
        txt_EXS_CellforValue.Enabled = False
        txt_EXS_Selector_Text.Enabled = False
        chk_AutoFit.Enabled = False
        chk_includeheadings.Enabled = False
        chk_ClearSheet.Enabled = False

        If Me.rb_EXD.Checked = True Then
            txt_EXD_ClearRange.Enabled = True
            txt_EXD_StartingCell.Enabled = True
            txt_EXD_FillDownColumns.Enabled = True
            cbo_EXDWorksheet.Enabled = True
            chk_AutoFit.Enabled = True
            chk_includeheadings.Enabled = True
            chk_ClearSheet.Enabled = True
        End If
        If Me.rb_EXS.Checked = True Then
            txt_EXS_CellforValue.Enabled = True
            txt_EXS_Selector_Text.Enabled = True
        End If


    End Sub
    ''' <summary>
    ''' Switches the enabled field group and rebuilds the formula for the new output kind.
    ''' </summary>
    Private Sub rb_EXQ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        EnableFieldsforSelection()
        Call BuildFormula()
    End Sub

    Private Sub chk_includeheadings_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call BuildFormula()
    End Sub

    Private Sub chk_AutoFit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call BuildFormula()
    End Sub

    ''' <summary>
    ''' Clear-sheet and clear-range are kept exclusive: checking the box empties the range text, and
    ''' typing a range unchecks the box. Here the range is emptied after BuildFormula has run.
    ''' </summary>
    Private Sub chk_ClearSheet_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call BuildFormula()
        If chk_ClearSheet.Checked = True Then
            txt_EXD_ClearRange.Text = ""
        End If

    End Sub

    Private Sub txt_EXD_ClearRange_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only a non-empty range unchecks the box, so the emptying done by the clear-sheet handler
        ' leaves the box checked.
        If txt_EXD_ClearRange.Text.Length > 0 Then
            chk_ClearSheet.Checked = False
        End If
        Call BuildFormula()
    End Sub

    Private Sub txt_EXS_Selector_Text_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call BuildFormula()
    End Sub
    Private Sub txt_EXS_CellforValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call BuildFormula()
    End Sub

    Private Sub txt_EXDWorksheet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call BuildFormula()
    End Sub

    Private Sub txt_EXD_StartingCell_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call BuildFormula()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Call BuildFormula()
    End Sub

    Private Sub cbo_EXDWorksheet_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call BuildFormula()
    End Sub

    ''' <summary>
    ''' Attaches to an already running Excel through GetObject with no path. If no instance is
    ''' running, GetObject throws before the Try and the exception reaches the caller.
    ''' </summary>
    Private Function isThisARangeName(ByVal rangename As String) As Boolean
        Dim Ex As Object = GetObject(, "Excel.Application")
        Dim xls As Excel.Application = CType(Ex, Excel.Application)
        isThisARangeName = False
        Dim oRng As Object
        Try
            ' Range resolves the text against Excel's active workbook and sheet; a name or address
            ' it cannot resolve throws, and the function returns False.
            oRng = xls.Range(rangename)
            isThisARangeName = True
        Catch ex2 As Exception
            isThisARangeName = False
        End Try
        xls = Nothing
    End Function

    ''' <summary>
    ''' Scans the tables on Excel's active sheet. Table names are upper-cased before comparison but
    ''' rangename is not, so only an upper-case argument can match.
    ''' </summary>
    Private Function isThisAListObject(ByVal rangename As String) As Boolean
        Dim ex As Object = GetObject(, "Excel.Application")
        Dim RangeObject As Excel.ListObject
        ' Late bound: ex is an Object, so ActiveSheet and ListObjects resolve at run time under
        ' Option Strict Off.
        Dim Ws As Object = ex.ActiveSheet
        isThisAListObject = False
        For Each RangeObject In Ws.ListObjects
            Dim RangeNameToCheck As String = RangeObject.Name.ToUpper
            If RangeNameToCheck = rangename Then
                ' we found it
                isThisAListObject = True
                Exit For
            End If
        Next
        ex = Nothing
    End Function


    ''' <summary>
    ''' Creates a table on Excel's active sheet from the range at cell, treating its first row as
    ''' headers, and gives it the requested name. It then widens the table to NumberofFields
    ''' columns, writes ColumnHeadings into the header cells and turns on the totals row.
    ''' </summary>
    Private Sub AddATable(ByVal Name As String, ByVal cell As String)
        Dim oex As Object = GetObject(, "Excel.Application")
        Dim ex As Excel.Application = CType(oex, Excel.Application)
        Dim CellRange As Excel.Range = ex.Range(cell)
        Dim sh As Excel.Worksheet = ex.ActiveSheet
        Dim xLo As Excel.ListObject = sh.ListObjects.AddEx( _
                    SourceType:=Excel.XlListObjectSourceType.xlSrcRange, _
                       Source:=CellRange, _
                 XlListObjectHasheaders:=Excel.XlYesNoGuess.xlYes)

        ' Assign the name to the ListObject.
        xLo.Name = Name
        Dim RangeObject As Excel.ListObject
        ' Finds the new table again by name, ignoring case.
        For Each RangeObject In sh.ListObjects
            Dim RangeNameToCheck As String = RangeObject.Name.ToUpper
            If RangeNameToCheck = Name.ToUpper Then
                ' With zero fields the table keeps the width of its source range and only gets the
                ' totals row.
                If NumberofFields > 0 Then
                    Dim iFld As Integer
                    ' Adds NumberofFields - 1 columns, so a table started on one cell ends with
                    ' NumberofFields columns; 3 fields add 2.
                    For iFld = 1 To NumberofFields - 1
                        RangeObject.ListColumns.Add()
                    Next
                    ' ColumnHeadings is read from index 1. Field iFld goes iFld columns right of
                    ' cell, so heading 1 lands in cell itself and heading 3 two columns over.
                    For iFld = 0 To NumberofFields - 1
                        CellRange.Offset(0, iFld).Value = ColumnHeadings(iFld + 1)
                    Next
                End If
                RangeObject.ShowTotals = True
                ' we found it
                Exit For
            End If
        Next

        ex = Nothing
    End Sub


End Class
End Namespace
