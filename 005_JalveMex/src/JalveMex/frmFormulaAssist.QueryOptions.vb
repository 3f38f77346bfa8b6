' Drives the query-selection part of a form that builds EXQ-style worksheet formulas. Picking a
' query in cbo_QueryNames looks up its SQL row in DT and its parameter rows in ParmsDT, labels and
' enables up to 25 parameter slots, writes a formula such as =EXQ("Name","Desc") into
' txt_EXQFormula and resizes the form. FillParmDescriptionsByFilename does the same slot filling
' from a QDQuery loaded from a file. FillOverrideBoxes loads SelectedQuery so its summary
' functions and field aliases can fill the total combos. The option controls each call
' BuildFormula after a change, and the two helpers at the end inspect the running Excel instance.
' NumOfParmsInQuery is shared state: the fill methods write it and the sizing code reads it.
Imports Microsoft.Office.Interop
Imports System.Data.OracleClient


Namespace JalveMex
Partial Public Class frmFormulaAssist
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Settings object read throughout: Debug gates every AddToErrorLog call, InstalledPath is
    ''' passed to it, and EnforceFileSystemView decides whether the refresh button does anything.
    ''' </summary>
    Public ExqlINI As cExqlINIFile
    Private myxl As Object
    Private OriginalCell As Object
    Private parmboxToEdit As TextBox
    ''' <summary>
    ''' Count of ParmsDT rows or QDQuery parameters found for the current query. Each fill method
    ''' resets it to 0, and the query-change handler reads it to size the form, so a fill must run
    ''' before the sizing.
    ''' </summary>
    Private NumOfParmsInQuery As Integer
    Private LastCell As Object
    ''' <summary>
    ''' While True, selection changes in cbo_QueryNames leave the SQL, formula and parameter slots
    ''' untouched.
    ''' </summary>
    Private OpeningFile As Boolean
    ''' <summary>
    ''' Query definition shared between methods. FillOverrideBoxes assigns it,
    ''' FillParmDescriptionsByFilename only loads a file into it when it is Nothing, and
    ''' FillOverrideTotalBoxes reads its selected fields.
    ''' </summary>
    Private SelectedQuery As QDQuery
    Private OrigHeight As Integer
    Private fadingOut As Boolean

    Friend WithEvents cbo_QueryNames As System.Windows.Forms.ComboBox
    Friend WithEvents txt_QueryName As System.Windows.Forms.TextBox
    Friend WithEvents txt_EXQFormula As System.Windows.Forms.TextBox
    Friend WithEvents txt_SQL As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TextBox1 to TextBox25 take the values of parameters 1 to 25. Parameter n is paired with
    ''' label Label(n+4), so parameter 1 uses Label5 and parameter 25 uses Label29.
    ''' </summary>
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
    ''' Resets all 25 parameter slots to a disabled "N/A" label and a disabled text box. Each fill
    ''' therefore starts blank, and slots used by the previously selected query do not stay enabled.
    ''' </summary>
    Private Sub ClearParmDescriptions()
        Dim EmptyLabels As String
        EmptyLabels = "N/A"
        Me.Label5.Text = EmptyLabels
        Me.Label6.Text = EmptyLabels
        Me.Label7.Text = EmptyLabels
        Me.Label8.Text = EmptyLabels
        Me.Label9.Text = EmptyLabels
        Me.Label10.Text = EmptyLabels
        Me.Label11.Text = EmptyLabels
        Me.Label12.Text = EmptyLabels
        Me.Label13.Text = EmptyLabels
        Me.Label14.Text = EmptyLabels
        Me.Label15.Text = EmptyLabels
        Me.Label16.Text = EmptyLabels
        Me.Label17.Text = EmptyLabels
        Me.Label18.Text = EmptyLabels
        Me.Label19.Text = EmptyLabels
        Me.Label20.Text = EmptyLabels
        Me.Label21.Text = EmptyLabels
        Me.Label22.Text = EmptyLabels
        Me.Label23.Text = EmptyLabels
        Me.Label24.Text = EmptyLabels
        Me.Label25.Text = EmptyLabels
        Me.Label26.Text = EmptyLabels
        Me.Label27.Text = EmptyLabels
        Me.Label28.Text = EmptyLabels
        Me.Label29.Text = EmptyLabels

        Me.Label5.Enabled = False
        Me.Label6.Enabled = False
        Me.Label7.Enabled = False
        Me.Label8.Enabled = False
        Me.Label9.Enabled = False
        Me.Label10.Enabled = False
        Me.Label11.Enabled = False
        Me.Label12.Enabled = False
        Me.Label13.Enabled = False
        Me.Label14.Enabled = False
        Me.Label15.Enabled = False
        Me.Label16.Enabled = False
        Me.Label17.Enabled = False
        Me.Label18.Enabled = False
        Me.Label19.Enabled = False
        Me.Label20.Enabled = False
        Me.Label21.Enabled = False
        Me.Label22.Enabled = False
        Me.Label23.Enabled = False
        Me.Label24.Enabled = False
        Me.Label25.Enabled = False
        Me.Label26.Enabled = False
        Me.Label27.Enabled = False
        Me.Label28.Enabled = False
        Me.Label29.Enabled = False

        Me.TextBox1.Enabled = False
        Me.TextBox2.Enabled = False
        Me.TextBox3.Enabled = False
        Me.TextBox4.Enabled = False
        Me.TextBox5.Enabled = False
        Me.TextBox6.Enabled = False
        Me.TextBox7.Enabled = False
        Me.TextBox8.Enabled = False
        Me.TextBox9.Enabled = False
        Me.TextBox10.Enabled = False
        Me.TextBox11.Enabled = False
        Me.TextBox12.Enabled = False
        Me.TextBox13.Enabled = False
        Me.TextBox14.Enabled = False
        Me.TextBox15.Enabled = False
        Me.TextBox16.Enabled = False
        Me.TextBox17.Enabled = False
        Me.TextBox18.Enabled = False
        Me.TextBox19.Enabled = False
        Me.TextBox20.Enabled = False
        Me.TextBox21.Enabled = False
        Me.TextBox22.Enabled = False
        Me.TextBox23.Enabled = False
        Me.TextBox24.Enabled = False
        Me.TextBox25.Enabled = False
    End Sub

    ''' <summary>
    ''' Rebuilds the parameter slots for the query named in cbo_QueryNames from DT and ParmsDT, and
    ''' counts the matching parameter rows into NumOfParmsInQuery.
    ''' </summary>
    Private Sub FillParmDescriptions()
        Dim EXQStr As String

        Dim ListSeparator As String
        ListSeparator = ","

        NumOfParmsInQuery = 0
        Dim NumFormat As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo
        ' Where the culture writes decimals with a comma, Excel formulas separate arguments with
        ' semicolons, so that "1,5" stays a number; under a German culture, for example, the
        ' separator becomes ";".
        If NumFormat.NumberDecimalSeparator = ","c Then
            ListSeparator = ";"
        Else ' do nothing
        End If

        Try
            Dim EmptyLabels As String = "N/A"
            If ExqlINI.Debug = True Then
                JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Trying to fill the Parm Descriptions", TraceEventType.Information)
            End If
            Call ClearParmDescriptions
            ' With no selection (index -1) the lookup is skipped, all slots stay cleared and
            ' NumOfParmsInQuery stays 0.
            If Me.cbo_QueryNames.SelectedIndex < 0 Then
                EXQStr = ""
            Else
                If ExqlINI.Debug = True Then
                    JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "SelectedIndex=" + CStr(Me.cbo_QueryNames.SelectedIndex), TraceEventType.Information)
                End If

                Me.txt_QueryName.Text = Trim(Me.cbo_QueryNames.Text)
                If ExqlINI.Debug = True Then
                    JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Me.txt_QueryName.Text=" + txt_QueryName.Text + "=", TraceEventType.Information)
                End If
                Dim SelectedRow As DataRow
                ' Find searches DT by its primary key. If no row matches it returns Nothing, the
                ' indexing on the next line throws, and the Catch below logs the error while the
                ' slots stay cleared.
                SelectedRow = DT.Rows.Find(Me.txt_QueryName.Text)
                ' Carriage returns become spaces and line feeds are dropped, so "a" CR LF "b"
                ' becomes "a b". The single pass over double spaces only shortens runs of spaces:
                ' four spaces become two, not one.
                Me.txt_SQL.Text = SelectedRow("SQLDetail").Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, "").Replace("  ", " ")
                If ExqlINI.Debug = True Then
                    JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "txt_SQL.Text=" + txt_SQL.Text + "=", TraceEventType.Information)
                End If

                EXQStr = "=EXQ(""" + Me.txt_QueryName.Text + """"

                If ParmsDT Is Nothing Then
                    'Nothing to do here
                Else
                    ' Every ParmsDT row whose SQLName equals the query name counts as one
                    ' parameter. This includes rows with a duplicate ParmNum, whose later
                    ' description overwrites the earlier label.
                    For Each TableRow As DataRow In ParmsDT.Rows
                        If TableRow("SQLName") = Me.txt_QueryName.Text Then
                            ' Found parm record.
                            Dim ParmDscr As String, ParmNum As Integer
                            ' Without a description the formula argument is the placeholder
                            ' itself: ParmNum 3 gives "&PARM3", while the label shows "N/A".
                            ParmDscr = "&PARM" & TableRow("ParmNum")
                            NumOfParmsInQuery = NumOfParmsInQuery + 1
                            Dim ParmDscrToPrint As String
                            ParmDscrToPrint = EmptyLabels
                            If TableRow("ParmDscr") <> "" Then
                                ParmDscr = TableRow("ParmDscr")
                                ParmDscrToPrint = ParmDscr
                            Else
                            End If
                            ParmNum = TableRow("ParmNum")
                            If ExqlINI.Debug = True Then
                                JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Found parm " + ParmDscr + " Num=" + CStr(ParmNum), TraceEventType.Information)
                            End If

                            ' ParmNum 1 to 25 selects one slot. Any other number fills no slot but
                            ' is still counted and still added to the formula text.
                            Select Case ParmNum
                                Case 1 : Me.Label5.Text = ParmDscrToPrint : Me.Label5.Enabled = True : Me.TextBox1.Enabled = True
                                Case 2 : Me.Label6.Text = ParmDscrToPrint : Me.Label6.Enabled = True : Me.TextBox2.Enabled = True
                                Case 3 : Me.Label7.Text = ParmDscrToPrint : Me.Label7.Enabled = True : Me.TextBox3.Enabled = True
                                Case 4 : Me.Label8.Text = ParmDscrToPrint : Me.Label8.Enabled = True : Me.TextBox4.Enabled = True
                                Case 5 : Me.Label9.Text = ParmDscrToPrint : Me.Label9.Enabled = True : Me.TextBox5.Enabled = True
                                Case 6 : Me.Label10.Text = ParmDscrToPrint : Me.Label10.Enabled = True : Me.TextBox6.Enabled = True
                                Case 7 : Me.Label11.Text = ParmDscrToPrint : Me.Label11.Enabled = True : Me.TextBox7.Enabled = True
                                Case 8 : Me.Label12.Text = ParmDscrToPrint : Me.Label12.Enabled = True : Me.TextBox8.Enabled = True
                                Case 9 : Me.Label13.Text = ParmDscrToPrint : Me.Label13.Enabled = True : Me.TextBox9.Enabled = True
                                Case 10 : Me.Label14.Text = ParmDscrToPrint : Me.Label14.Enabled = True : Me.TextBox10.Enabled = True
                                Case 11 : Me.Label15.Text = ParmDscrToPrint : Me.Label15.Enabled = True : Me.TextBox11.Enabled = True
                                Case 12 : Me.Label16.Text = ParmDscrToPrint : Me.Label16.Enabled = True : Me.TextBox12.Enabled = True
                                Case 13 : Me.Label17.Text = ParmDscrToPrint : Me.Label17.Enabled = True : Me.TextBox13.Enabled = True
                                Case 14 : Me.Label18.Text = ParmDscrToPrint : Me.Label18.Enabled = True : Me.TextBox14.Enabled = True
                                Case 15 : Me.Label19.Text = ParmDscrToPrint : Me.Label19.Enabled = True : Me.TextBox15.Enabled = True
                                Case 16 : Me.Label20.Text = ParmDscrToPrint : Me.Label20.Enabled = True : Me.TextBox16.Enabled = True
                                Case 17 : Me.Label21.Text = ParmDscrToPrint : Me.Label21.Enabled = True : Me.TextBox17.Enabled = True
                                Case 18 : Me.Label22.Text = ParmDscrToPrint : Me.Label22.Enabled = True : Me.TextBox18.Enabled = True
                                Case 19 : Me.Label23.Text = ParmDscrToPrint : Me.Label23.Enabled = True : Me.TextBox19.Enabled = True
                                Case 20 : Me.Label24.Text = ParmDscrToPrint : Me.Label24.Enabled = True : Me.TextBox20.Enabled = True
                                Case 21 : Me.Label25.Text = ParmDscrToPrint : Me.Label25.Enabled = True : Me.TextBox21.Enabled = True
                                Case 22 : Me.Label26.Text = ParmDscrToPrint : Me.TextBox22.Enabled = True : Me.Label26.Enabled = True
                                Case 23 : Me.Label27.Text = ParmDscrToPrint : Me.Label27.Enabled = True : Me.TextBox23.Enabled = True
                                Case 24 : Me.Label28.Text = ParmDscrToPrint : Me.Label28.Enabled = True : Me.TextBox24.Enabled = True
                                Case 25 : Me.Label29.Text = ParmDscrToPrint : Me.Label29.Enabled = True : Me.TextBox25.Enabled = True
                            End Select
                            ' Worked example: query Sales with parm 1 described "Region" and parm
                            ' 2 undescribed gives =EXQ("Sales","Region","&PARM2") once the closing
                            ' bracket is added.
                            EXQStr = EXQStr & ListSeparator & """" & ParmDscr & """"
                        Else
                            ' Do nothing.
                        End If
                    Next
                End If
                EXQStr = EXQStr & ")"
            End If
        Catch MyFillError As Exception
            ' On any failure the labels keep whatever state the loop had reached, and the message
            ' is logged only when Debug is on.
            EXQStr = " "
            If ExqlINI.Debug = True Then
                JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in Fill Parm Descriptions=" + MyFillError.Message, TraceEventType.Information)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same slot filling as FillParmDescriptions, but taken from the parameter collection of a
    ''' QDQuery loaded from FullFileName instead of from DT and ParmsDT.
    ''' </summary>
    Private Sub FillParmDescriptionsByFilename(ByVal FullFileName As String)
        Dim EXQStr As String

        Dim ListSeparator As String
        ListSeparator = ","

        NumOfParmsInQuery = 0
        Dim NumFormat As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo
        If NumFormat.NumberDecimalSeparator = ","c Then
            ListSeparator = ";"
        Else ' do nothing
        End If

        Try
            Dim EmptyLabels As String = "N/A"
            If ExqlINI.Debug = True Then
                JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Trying to fill the Parm Descriptions", TraceEventType.Information)
            End If
            Call ClearParmDescriptions
            If FullFileName.Length < 0 Then
                EXQStr = ""
            Else

                ' An already loaded SelectedQuery is reused. SelectedQuery must be set to Nothing
                ' or reassigned first for a different file to be read.
                If SelectedQuery Is Nothing Then
                    SelectedQuery = GetQueryFromXML(FullFileName)
                End If
                ' SummaryAutoGenerate decides which of the two stored SQL texts is shown.
                If SelectedQuery.SummaryAutoGenerate = True Then
                    txt_SQL.Text = SelectedQuery.StoredAutoGeneratedEXQSql
                Else
                    txt_SQL.Text = SelectedQuery.StoredEXQSql
                End If
                If ExqlINI.Debug = True Then
                    JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "txt_SQL.Text=" + txt_SQL.Text + "=", TraceEventType.Information)
                End If

                ' The first formula argument here is the full file name rather than a query name
                ' from the list.
                EXQStr = "=EXQ(""" + FullFileName + """"
                Dim ParmDscr As String, ParmNum As Integer

                For Each TheParm As QDQuery.QParameter In SelectedQuery.ParamCollection
                    ' The ID is zero-padded here, so ParamSQLID 7 gives "&PARM07", unlike the
                    ' unpadded "&PARM7" that the DataTable path builds.
                    ParmDscr = "&PARM" + Format(TheParm.ParamSQLID, "00")
                    NumOfParmsInQuery = NumOfParmsInQuery + 1
                    Dim ParmDscrToPrint As String
                    ParmDscrToPrint = EmptyLabels
                    If TheParm.ParamDesc <> "" Then
                        ParmDscr = TheParm.ParamDesc
                        ParmDscrToPrint = ParmDscr
                    Else
                    End If
                    ' Format returns a string such as "07", which is converted to the Integer 7
                    ' for the Select Case below.
                    ParmNum = Format(TheParm.ParamSQLID, "00")
                    If ExqlINI.Debug = True Then
                        JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Found parm " + ParmDscr + " Num=" + CStr(ParmNum), TraceEventType.Information)
                    End If

                    Select Case ParmNum
                        Case 1 : Me.Label5.Text = ParmDscrToPrint : Me.Label5.Enabled = True : Me.TextBox1.Enabled = True
                        Case 2 : Me.Label6.Text = ParmDscrToPrint : Me.Label6.Enabled = True : Me.TextBox2.Enabled = True
                        Case 3 : Me.Label7.Text = ParmDscrToPrint : Me.Label7.Enabled = True : Me.TextBox3.Enabled = True
                        Case 4 : Me.Label8.Text = ParmDscrToPrint : Me.Label8.Enabled = True : Me.TextBox4.Enabled = True
                        Case 5 : Me.Label9.Text = ParmDscrToPrint : Me.Label9.Enabled = True : Me.TextBox5.Enabled = True
                        Case 6 : Me.Label10.Text = ParmDscrToPrint : Me.Label10.Enabled = True : Me.TextBox6.Enabled = True
                        Case 7 : Me.Label11.Text = ParmDscrToPrint : Me.Label11.Enabled = True : Me.TextBox7.Enabled = True
                        Case 8 : Me.Label12.Text = ParmDscrToPrint : Me.Label12.Enabled = True : Me.TextBox8.Enabled = True
                        Case 9 : Me.Label13.Text = ParmDscrToPrint : Me.Label13.Enabled = True : Me.TextBox9.Enabled = True
                        Case 10 : Me.Label14.Text = ParmDscrToPrint : Me.Label14.Enabled = True : Me.TextBox10.Enabled = True
                        Case 11 : Me.Label15.Text = ParmDscrToPrint : Me.Label15.Enabled = True : Me.TextBox11.Enabled = True
                        Case 12 : Me.Label16.Text = ParmDscrToPrint : Me.Label16.Enabled = True : Me.TextBox12.Enabled = True
                        Case 13 : Me.Label17.Text = ParmDscrToPrint : Me.Label17.Enabled = True : Me.TextBox13.Enabled = True
                        Case 14 : Me.Label18.Text = ParmDscrToPrint : Me.Label18.Enabled = True : Me.TextBox14.Enabled = True
                        Case 15 : Me.Label19.Text = ParmDscrToPrint : Me.Label19.Enabled = True : Me.TextBox15.Enabled = True
                        Case 16 : Me.Label20.Text = ParmDscrToPrint : Me.Label20.Enabled = True : Me.TextBox16.Enabled = True
                        Case 17 : Me.Label21.Text = ParmDscrToPrint : Me.Label21.Enabled = True : Me.TextBox17.Enabled = True
                        Case 18 : Me.Label22.Text = ParmDscrToPrint : Me.Label22.Enabled = True : Me.TextBox18.Enabled = True
                        Case 19 : Me.Label23.Text = ParmDscrToPrint : Me.Label23.Enabled = True : Me.TextBox19.Enabled = True
                        Case 20 : Me.Label24.Text = ParmDscrToPrint : Me.Label24.Enabled = True : Me.TextBox20.Enabled = True
                        Case 21 : Me.Label25.Text = ParmDscrToPrint : Me.Label25.Enabled = True : Me.TextBox21.Enabled = True
                        Case 22 : Me.Label26.Text = ParmDscrToPrint : Me.TextBox22.Enabled = True : Me.Label26.Enabled = True
                        Case 23 : Me.Label27.Text = ParmDscrToPrint : Me.Label27.Enabled = True : Me.TextBox23.Enabled = True
                        Case 24 : Me.Label28.Text = ParmDscrToPrint : Me.Label28.Enabled = True : Me.TextBox24.Enabled = True
                        Case 25 : Me.Label29.Text = ParmDscrToPrint : Me.Label29.Enabled = True : Me.TextBox25.Enabled = True
                    End Select
                    EXQStr = EXQStr & ListSeparator & """" & ParmDscr & """"
                Next
                EXQStr = EXQStr & ")"
            End If
        Catch MyFillError As Exception
            EXQStr = " "
            If ExqlINI.Debug = True Then
                JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Error in Fill Parm Descriptions=" + MyFillError.Message, TraceEventType.Information)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Main reaction to picking a query. In order, it fills the parameter slots, rebuilds txt_SQL
    ''' and the EXQ formula, resizes the form, loads the total combos and finally calls
    ''' BuildFormula.
    ''' </summary>
    Private Sub cbo_QueryNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_QueryNames.SelectedIndexChanged
        ' Do not change the sql/formula info until the form is fully loaded.
        If Not ParsingFormula And Not OpeningFile Then

            ' Picking from the list clears any file-based query name, so the two query sources are
            ' not mixed.
            Me.txt_QueryFileName.Text = ""
            Dim TempListSeparator As String
            TempListSeparator = ","

            Dim NumFormat As System.Globalization.NumberFormatInfo = System.Globalization.NumberFormatInfo.CurrentInfo
            If NumFormat.NumberDecimalSeparator = ","c Then
                TempListSeparator = ";"
            Else ' do nothing
            End If


            ' While the combo is being data bound, its Text can read as the bound row's type name
            ' instead of a query name, so the handler returns before any lookup.
            If cbo_QueryNames.Text = "System.Data.DataRowView" Then
                Exit Sub
            Else

            End If
            If ExqlINI.Debug = True Then
                JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Calling Fill Parm Descriptions", TraceEventType.Information)
            End If
            ' Must run before the sizing below, which reads the NumOfParmsInQuery that this call
            ' sets.
            Call Me.FillParmDescriptions()
            If ExqlINI.Debug = True Then
                JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Return from Filling Parm Descriptions", TraceEventType.Information)
            End If

            Dim ThisSQLStr As String, MatchCount As Integer
            Dim TempParmDescr As String
            Try
                ' Replaces the trimmed name written by FillParmDescriptions with the untrimmed
                ' combo text, which then becomes the DT key for the lookup.
                Me.txt_QueryName.Text = Me.cbo_QueryNames.Text
                Dim SelectedRow As DataRow
                SelectedRow = DT.Rows.Find(Me.txt_QueryName.Text)
                ' Replaces the SQLDetail text that FillParmDescriptions wrote with the row's
                ' SQLBody, normalised the same way. The placeholder search below runs on this
                ' text.
                Me.txt_SQL.Text = SelectedRow("SQLBody").Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, "").Replace("  ", " ")
                If ExqlINI.Debug = True Then
                    JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "txt_SQL.Text=" + txt_SQL.Text + "=", TraceEventType.Information)
                End If
                ThisSQLStr = "=EXQ(""" + Me.txt_QueryName.Text + """"


                If ParmsDT Is Nothing Then
                    'Nothing to do here
                Else
                    For Each TableRow As DataRow In ParmsDT.Rows
                        If TableRow("SQLName") = Me.txt_QueryName.Text Then
                            ' Found parm record.
                            If ExqlINI.Debug = True Then
                                JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "Found Parm for this Query", TraceEventType.Information)
                            End If
                            TempParmDescr = "&PARM" & TableRow("ParmNum")
                            ' MatchCount is 1 when the placeholder is in the SQL and not followed by a
                            ' digit ("&PARM1" does not match "&PARM10"), else 0. The SQL is
                            ' upper-cased, so "&parm2" in the SQL still matches "&PARM2".
                            MatchCount = If(System.Text.RegularExpressions.Regex.IsMatch(Me.txt_SQL.Text.ToUpper, System.Text.RegularExpressions.Regex.Escape(TempParmDescr) & "(?!\d)"), 1, 0)
                            If MatchCount = 0 Then
                                ' When neither "&PARMn" nor "&SPARMn" occurs in the SQL, the
                                ' parameter is left out of the formula, even though
                                ' FillParmDescriptions still counted it and enabled its slot.
                                TempParmDescr = "&SPARM" & TableRow("ParmNum")
                                MatchCount = If(System.Text.RegularExpressions.Regex.IsMatch(Me.txt_SQL.Text.ToUpper, System.Text.RegularExpressions.Regex.Escape(TempParmDescr) & "(?!\d)"), 1, 0)

                            End If
                            If MatchCount > 0 Then
                                If TableRow("ParmDscr") <> "" Then
                                    TempParmDescr = TableRow("ParmDscr")
                                Else
                                End If
                                ' Example: with ParmNum 2 described "Year" and "&SPARM2" in the
                                ' SQL, the formula gains ,"Year"; without a description it gains
                                ' ,"&SPARM2".
                                ThisSQLStr = ThisSQLStr & TempListSeparator + """" + TempParmDescr + """"
                            Else

                            End If
                        Else
                            ' Do nothing.
                        End If
                    Next
                End If
                ThisSQLStr = ThisSQLStr + ")"

            Catch MyHideError As Exception
                ' A failed lookup leaves a single space in the formula box. That is not empty, so
                ' the copy button still copies it.
                ThisSQLStr = " "

            End Try

            Me.txt_EXQFormula.Text = ThisSQLStr

            Me.btn_MoreParms.Visible = False
            ' Form height follows the parameter count: 0 parameters or no query give 302, 4 give
            ' 302 + 4 * 25 = 402, 13 give 627, and 14 or more fix it at 430 and show
            ' btn_MoreParms.
            If Me.NumOfParmsInQuery = 0 Or Me.cbo_QueryNames.Text = "" Then
                Me.Height = 302
            ElseIf Me.NumOfParmsInQuery <= 13 Then
                Me.Height = 302 + (Me.NumOfParmsInQuery * 25)
            Else
                Me.Height = 430
                Me.btn_MoreParms.Visible = True

            End If

            ' Runs before BuildFormula, so SelectedQuery already refers to the newly selected
            ' query when the formula is built.
            FillOverrideBoxes()
            BuildFormula()

        End If
    End Sub


    ''' <summary>
    ''' Loads SelectedQuery from one of two places and then refills the total combos from it. With
    ''' an empty FullFileName it uses the DT row of the current query; otherwise it loads
    ''' FullFileName. Any exception is swallowed.
    ''' </summary>
    Private Sub FillOverrideBoxes(Optional ByVal FullFileName As String = "")


        Try

            Dim SelectedRow As DataRow
            If FullFileName = "" Then
                ' This lookup happens before the selection check. With no matching row SelectedRow
                ' is Nothing, and the indexing inside the guard throws into the empty Catch.
                SelectedRow = DT.Rows.Find(txt_QueryName.Text)
                ' Both conditions are required, because an index of -1 means no list item is
                ' selected even when the combo shows text.
                If cbo_QueryNames.Text.Length > 0 And cbo_QueryNames.SelectedIndex > -1 Then ' needed to handle the case of no query selected

                    SelectedQuery = GetThisQuery(SelectedRow("SQLQueryFileName"))
                    If SelectedQuery IsNot Nothing Then

                        Call FillOverrideTotalBoxes(SelectedRow("SQLConnectionType"))
                    Else
                        If ExqlINI.Debug = True Then
                            JalveMex.GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "SelectedQuery was NOTHING", TraceEventType.Information)
                        End If

                    End If
                End If

            Else
                SelectedQuery = GetThisQuery(FullFileName)
                ' If GetThisQuery returns Nothing, reading ThisConnectionType throws and the Catch
                ' leaves the total combos as they were.
                Call FillOverrideTotalBoxes(SelectedQuery.ThisConnectionType)
            End If

        Catch MyOverrideError As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the EXQ tab's total boxes (missing from the code): the summary functions that EXQ reads
    ''' from "Query|Function|Alias" and the aliases of SelectedQuery's fields. Text already set from
    ''' a parsed formula is kept.
    ''' </summary>
    Private Sub FillOverrideTotalBoxes(ByVal ThisConnectionType As String)
        Dim FunctionText As String = cbo_AliasFunction.Text
        Dim AliasText As String = cbo_Aliases.Text
        cbo_AliasFunction.Items.Clear()
        cbo_Aliases.Items.Clear()
        ' Each member name of QDQuery.SummaryType becomes one upper-cased function entry; for
        ' example, a member named Sum would be listed as SUM.
        For Each FunctionName As String In [Enum].GetNames(GetType(QDQuery.SummaryType))
            cbo_AliasFunction.Items.Add(FunctionName.ToUpper)
        Next
        ' A query with no selected fields leaves the alias list empty.
        If SelectedQuery.QDSelectedFields IsNot Nothing Then
            For Each DQD As QDQuery.QDSelectedField In SelectedQuery.QDSelectedFields
                ' Double quotes, square brackets and apostrophes are stripped from each alias, so
                ' [Total Sales] is listed as Total Sales.
                cbo_Aliases.Items.Add(DQD.AliasName.Replace("""", "").Replace("[", "").Replace("]", "").Replace("'", ""))
            Next
        End If
        cbo_AliasFunction.Text = FunctionText
        cbo_Aliases.Text = AliasText
    End Sub

    Private Sub btn_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Refresh.Click
        ' When EnforceFileSystemView is set, the button does nothing and the query list is not
        ' reloaded.
        If Not ExqlINI.EnforceFileSystemView Then
            RefreshQueries()
        End If
    End Sub

    Private Sub btn_Copytoclipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Copytoclipboard.Click
        ' An empty formula copies nothing and shows no message.
        If Me.txt_EXQFormula.Text = "" Then
        Else
            System.Windows.Forms.Clipboard.SetDataObject(Me.txt_EXQFormula.Text)
            MsgBox("Formula Copied to Clipboard!", MsgBoxStyle.Information, "Clipboard")
        End If
    End Sub

    ''' <summary>
    ''' Disables every EXD and EXS option control first, then enables only those of the checked
    ''' formula type. Switching type therefore never leaves another type's fields enabled; EXQ and
    ''' EXI enable none of these controls.
    ''' </summary>
    Private Sub EnableFieldsforSelection()
        Me.txt_EXD_ClearRange.Enabled = False
        Me.txt_EXD_StartingCell.Enabled = False
        Me.txt_EXD_FillDownColumns.Enabled = False
        Me.cbo_EXDWorksheet.Enabled = False
        Me.txt_EXS_CellforValue.Enabled = False
        Me.txt_EXS_Selector_Text.Enabled = False
        Me.chk_AutoFit.Enabled = False
        Me.chk_includeheadings.Enabled = False
        Me.chk_ClearSheet.Enabled = False

        If Me.rb_EXQ.Checked = True Then
        Else
        End If
        If Me.rb_EXD.Checked = True Then
            Me.txt_EXD_ClearRange.Enabled = True
            Me.txt_EXD_StartingCell.Enabled = True
            Me.txt_EXD_FillDownColumns.Enabled = True
            Me.cbo_EXDWorksheet.Enabled = True
            Me.chk_AutoFit.Enabled = True
            Me.chk_includeheadings.Enabled = True
            Me.chk_ClearSheet.Enabled = True

        Else
        End If
        If Me.rb_EXI.Checked = True Then
        Else
        End If
        If Me.rb_EXS.Checked = True Then
            Me.txt_EXS_CellforValue.Enabled = True
            Me.txt_EXS_Selector_Text.Enabled = True
        Else
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four type buttons. A switch raises CheckedChanged on both the button
    ''' losing the check and the button gaining it, so the fields and formula are rebuilt twice.
    ''' </summary>
    Private Sub rb_EXQ_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_EXQ.CheckedChanged, rb_EXD.CheckedChanged, rb_EXI.CheckedChanged, rb_EXS.CheckedChanged
        EnableFieldsforSelection()
        BuildFormula()
    End Sub

    Private Sub chk_includeheadings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_includeheadings.CheckedChanged
        BuildFormula()
    End Sub

    Private Sub chk_AutoFit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_AutoFit.CheckedChanged
        BuildFormula()
    End Sub
    Private Sub chk_ClearSheet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_ClearSheet.CheckedChanged
        BuildFormula()
        ' Checking Clear Sheet empties the clear-range box. That raises
        ' txt_EXD_ClearRange_TextChanged, which sees length 0, leaves the box checked and rebuilds
        ' the formula again.
        If Me.chk_ClearSheet.Checked Then
            Me.txt_EXD_ClearRange.Text = ""
        Else
        End If
    End Sub

    Private Sub txt_EXD_ClearRange_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_EXD_ClearRange.TextChanged
        ' Typing a range unchecks Clear Sheet, so the two options exclude each other. The
        ' resulting chk_ClearSheet_CheckedChanged rebuilds the formula without clearing the text,
        ' because the box is now unchecked.
        If Me.txt_EXD_ClearRange.Text.Length > 0 Then
            Me.chk_ClearSheet.Checked = False
        Else
        End If
        BuildFormula()
    End Sub


    Private Sub txt_EXS_Selector_Text_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_EXS_Selector_Text.TextChanged
        BuildFormula()
    End Sub

    Private Sub txt_EXS_CellforValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_EXS_CellforValue.TextChanged
        BuildFormula()
    End Sub
    Private Sub txt_EXDWorksheet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BuildFormula()
    End Sub
    Private Sub txt_EXD_StartingCell_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_EXD_StartingCell.TextChanged
        BuildFormula()
    End Sub
    ''' <summary>
    ''' Edits in TextBox1 to TextBox7 rebuild the formula as soon as their text changes.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged, TextBox2.TextChanged, TextBox3.TextChanged, TextBox4.TextChanged, TextBox5.TextChanged, TextBox6.TextChanged, TextBox7.TextChanged
        BuildFormula()
    End Sub
    Private Sub cbo_EXDWorksheet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_EXDWorksheet.SelectedIndexChanged
        BuildFormula()
    End Sub

    ''' <summary>
    ''' Asks the running Excel instance to resolve rangename as a range: the result is True if Range
    ''' succeeds and False if it throws. GetObject sits outside the Try, so when no Excel instance
    ''' is running the error reaches the caller.
    ''' </summary>
    Private Function isThisARangeName(ByVal rangename As String) As Boolean
        Dim xlApp, ExcelRange As Object

        xlApp = GetObject(, "Excel.Application")

        isThisARangeName = False
        Try
            ' Range accepts cell addresses as well as defined names, so an address such as "A1"
            ' also returns True.
            ExcelRange = xlApp.Range(rangename) ' returns true if it is a range name
            isThisARangeName = True
        Catch ex As Exception
            isThisARangeName = False
        End Try

        xlApp = Nothing
    End Function

    ''' <summary>
    ''' Scans the table objects on the active sheet of the running Excel instance for one whose
    ''' upper-cased name equals rangename. Only the table name is upper-cased, so rangename must
    ''' already be upper case: "SALESTABLE" matches a table named SalesTable, but "SalesTable" does
    ''' not.
    ''' </summary>
    Private Function isThisAListObject(ByVal rangename As String) As Boolean
        Dim xlApp As Object, lo As Excel.ListObject

        xlApp = GetObject(, "Excel.Application")
        Dim TestSheet As Object
        TestSheet = xlApp.ActiveSheet
        Dim ListObjectName As String
        isThisAListObject = False
        For Each lo In TestSheet.ListObjects
            ListObjectName = lo.Name.ToUpper
            If ListObjectName = rangename Then
                isThisAListObject = True
                ' The scan stops at the first matching table, and tables on other sheets are never
                ' checked.
                Exit For
            End If
        Next

        xlApp = Nothing

    End Function


End Class
End Namespace
