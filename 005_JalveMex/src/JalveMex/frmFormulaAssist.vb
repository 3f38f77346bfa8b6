' Lets a user edit a worksheet formula that calls EXQ, EXD, EXI or EXS. On load it attaches to the
' running Excel instance and, unless the file-system view is enforced, loads the query catalog
' from a Jet database into DT and ParmsDT. It then parses the active cell's formula back into the
' controls: the query name or query file, the alias parts, the EXD or EXS options and up to 25
' parameter boxes. BuildFormula does the reverse, joining the controls into txt_EXQFormula.
' Parsing and building must agree on argument order: the quoted query first, then the function's
' fixed options, then the parameters.
Imports JalveMex.ixtadorExcel
Imports JalveMex.IXTADOR_Ex_Aces_Processing
Imports JalveMex.modIXTADOR.ModIxtaDor
Imports JalveMex.modExql
Imports JalveMex.modGeneral
Imports JalveMex.GlobalDefAndClasses

Imports C1.Win.C1TrueDBDropdown
Imports System
Imports MdiTabControl
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports System.Management

Namespace JalveMex
Partial Public Class frmFormulaAssist
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set from the form that opens this one; the two query readers below only forward their calls
    ''' to it.
    ''' </summary>
    Private EXQL As EXQLAction
    ' The catalog tables, list separator and query readers are those of the EXQLAction that opens the form.
    Private DT, ParmsDT As DataTable
    ''' <summary>
    ''' Replaced in BuildFormula by the current culture's list separator, so the value copied in the
    ''' constructor does not affect the formula that is built.
    ''' </summary>
    Private gListSeparator As String
    ''' <summary>
    ''' Holds the query name taken from the cell formula; it is cleared when parsing fails or the
    ''' name is not in the catalog list.
    ''' </summary>
    Private qname As String = ""
    ''' <summary>
    ''' Set True at the start of ParseCurrentFormula and reset by the Load handler once parsing
    ''' returns.
    ''' </summary>
    Private ParsingFormula As Boolean
    Private NumberofFields As Integer
    Private ColumnHeadings() As String
    ''' <summary>
    ''' The constructor takes the catalog tables, the INI settings and the list separator from the
    ''' calling EXQLAction; the Load handler then relies on all of them.
    ''' </summary>
    Public Sub New(ByRef cfrm As EXQLAction)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        EXQL = cfrm
        ExqlINI = cfrm.ExqlINI
        DT = cfrm.DT
        ParmsDT = cfrm.ParmsDT
        gListSeparator = cfrm.gListSeparator
    End Sub
    Private Sub frmFormulaAssist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The finished formula goes to the cell that is active when the assistant opens.
        myxl = GetObject(, "Excel.Application")
        OriginalCell = myxl.ActiveCell
        ' With the file-system view enforced the catalog is not loaded, so cbo_QueryNames stays
        ' empty. ParseCurrentFormula then adds ".EDQ" to the name and takes the query-file path
        ' instead.
        If Not ExqlINI.EnforceFileSystemView Then RefreshQueries()
        ' The catalog must be loaded before this call, because the parse looks the query name up
        ' in cbo_QueryNames.
        ParseCurrentFormula()
        ParsingFormula = False
    End Sub
    Private Function GetThisQuery(ByVal QueryFileName As String) As QDQuery
        Return EXQL.GetThisQuery(QueryFileName)
    End Function
    Private Function GetQueryFromXML(ByVal filename As String) As QDQuery
        Return EXQL.GetQueryFromXML(filename)
    End Function

    ''' <summary>
    ''' Reads the active cell's formula, splits it on the list separator and maps the pieces onto
    ''' the controls by position. For =EXQ("Sales",A1,B2) with "," as the separator, the trailing
    ''' ")" is removed and the split gives =EXQ("Sales", A1 and B2. That yields qname Sales, the
    ''' function name EXQ, TextBox1 = A1 and TextBox2 = B2. Errors from each later step are logged
    ''' and the next step still runs.
    ''' </summary>
    Private Sub ParseCurrentFormula()

        ParsingFormula = True
        Dim UsedQueryFileName As Boolean = False

        Dim TextSplitter As String
        Dim nfi As New System.Globalization.NumberFormatInfo()

        cbo_AliasFunction.Text = ""
        cbo_Aliases.Text = ""
        ' The formula is split with the same culture list separator that BuildFormula uses, so a
        ' formula built here can be parsed back.
        TextSplitter = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
        cbo_QueryNames.SelectedIndex = -1 'Have to reset it the first time thru
        Dim iAddLabel As Integer
        cbo_QueryNames.SelectedIndex = -1
        If nfi.NumberDecimalSeparator = "," Then
            TextSplitter = ";"
        Else

        End If

        'First we will retrieve formula
        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Retrieving formula from Excel's active cell: ", TraceEventType.Information)

        Dim FormulaFromCell As String = myxl.activecell.formula
        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Parsing formula-->" & FormulaFromCell & "<--", TraceEventType.Information)

        ' Drops a leading minus so the function name can still be isolated. Replace acts on every
        ' "=-" in the text, not only the first.
        If FormulaFromCell.StartsWith("=-") Then FormulaFromCell = FormulaFromCell.Replace("=-", "=")
        If FormulaFromCell.Length > 0 Then

            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Now Parsing formula-->" & FormulaFromCell & "<--", TraceEventType.Information)
            Try

                FormulaFromCell = Trim(FormulaFromCell)
                ' Removes the last character, which is expected to be the closing parenthesis, so
                ' the final argument has no ")" attached.
                FormulaFromCell = FormulaFromCell.Remove(FormulaFromCell.Length - 1, 1)

                ' A separator inside a quoted argument also splits, so quoted texts containing the
                ' separator shift every later position.
                Dim splitedFormula As String() = FormulaFromCell.Split(TextSplitter)
                Dim iRightMatch As Integer

                Try
                    If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Extracting name splitedFormula(0)=" & splitedFormula(0), TraceEventType.Information)
                    ' Takes everything from the first quote on, then strips the quotes, so
                    ' =EXQ("Sales" gives Sales. With no quote, IndexOf is -1 and Substring throws.
                    ' The catch logs and clears qname, so no earlier query name is carried over.
                    qname = splitedFormula(0).Substring(splitedFormula(0).IndexOf(""""))
                    qname = qname.Replace("""", "")
                Catch ex As Exception
                    If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Error parsing qname splitedFormula(0)=" & splitedFormula(0), TraceEventType.Information)
                    qname = ""
                End Try
                ' In file-system view every name becomes a file name. For example, "Sales" becomes
                ' "Sales.EDQ", and "Sales|Fn|Al" becomes "Sales.EDQ|Fn|Al", with the extension
                ' inserted before the first bar.
                If ExqlINI.EnforceFileSystemView And qname.Length > 0 Then
                    If qname.Contains("|") Then
                        If qname.ToUpper.Contains(".EDQ") Then
                        Else
                            qname = qname.Insert(qname.IndexOf("|"), ".EDQ")
                        End If
                    Else
                        If Not qname.ToUpper.EndsWith(".EDQ") Then qname = qname & ".EDQ"
                    End If
                End If
                ' The alias form packs three parts into the one quoted argument. If there are
                ' fewer than three parts, qname and whichever alias parts exist are set before the
                ' index error shows a message box.
                If qname.IndexOf("|") >= 0 Then
                    'Alternate version: ="QueryName|Alias Function|Some ALias"
                    Dim splitedQname As String() = qname.Split("|")
                    Try


                        qname = splitedQname(0)
                        cbo_AliasFunction.Text = splitedQname(1)
                        cbo_Aliases.Text = splitedQname(2)
                    Catch ex As Exception
                        MsgBox("Error " & ex.Message)
                    End Try

                End If


                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Looking for:-" & qname & "- In list of queries", TraceEventType.Information)
                ' A name containing ".EDQ" anywhere is treated as a query file and loaded from
                ' disk; any other name must match a catalog entry exactly.
                If qname.ToUpper.Contains(".EDQ") Then
                    txt_QueryFileName.Text = qname
                    UsedQueryFileName = True
                    LoadQueryFromFile(txt_QueryFileName.Text)
                Else
                    ' When the name is not found, the debug log lists every entry in the dropdown
                    ' for comparison, and qname is cleared so the later steps see no query.
                    If cbo_QueryNames.FindStringExact(qname) = -1 Then ' we did not find the query
                        cbo_QueryNames.SelectedIndex = -1
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Did not find the query in the dropdown box", TraceEventType.Information)
                        If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Count of dropdownbox=" & cbo_QueryNames.Items.Count, TraceEventType.Information)
                        For iRightMatch = 0 To cbo_QueryNames.Items.Count - 1
                            If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, iRightMatch & " -" & cbo_QueryNames.Items(iRightMatch) & "-", TraceEventType.Information)
                        Next
                        qname = ""
                    Else
                        cbo_QueryNames.SelectedIndex = cbo_QueryNames.FindStringExact(qname)
                    End If
                End If
                ' Variable SI SQL Name is found allow the parameters to be filled and set this query as the one to be passed after the user if done selecting parms

                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Index= " & cbo_QueryNames.FindStringExact(qname), TraceEventType.Information)

                'Now time to read the parm list
                Dim strippedFormula As String
                strippedFormula = Trim(splitedFormula(0))
                strippedFormula = strippedFormula.Replace(Chr(34) & qname & Chr(34), "")
                ' Cutting at the first "(" is what isolates the function name, so this still works
                ' when qname no longer matches the quoted text (after the alias split or the added
                ' ".EDQ"). With no "(" at all, Remove throws and the outer handler logs the error.
                strippedFormula = strippedFormula.Remove(strippedFormula.IndexOf("("), strippedFormula.Length - strippedFormula.IndexOf("("))
                strippedFormula = strippedFormula.Replace("=", "")
                strippedFormula = strippedFormula.Replace(" ", "")
                Dim QueryDirection As String = strippedFormula.ToUpper
                '    'Determine what type of call we have here: EXQ, EXI, EXD or EXS or others?
                Select Case QueryDirection
                    Case "EXQ"
                        rb_EXQ.Checked = True
                        iAddLabel = 1
                        TabControl1.SelectedIndex = 0
                    Case "EXD"
                        rb_EXD.Checked = True
                        TabControl1.SelectedIndex = 1
                        ' EXD's fixed arguments are, in order: worksheet, cell or cell range,
                        ' include headings, autofit and clear sheet. BuildFormula writes them in
                        ' that same order.
                        cbo_EXDWorksheet.SelectedIndex = cbo_EXDWorksheet.FindStringExact(splitedFormula(1).Replace("""", ""))
                        Dim StartCell As String = splitedFormula(2).Replace("""", "")
                        Dim EndCell As String
                        ' For "A1:D1", A1 goes to the starting cell and D1 to the fill-down box. A
                        ' colon in the first position fails the "> 0" test, so the whole text is
                        ' kept as the starting cell.
                        If StartCell.IndexOf(":") > 0 Then
                            Dim splitedCell As String() = StartCell.Split(":")
                            StartCell = splitedCell(0)
                            EndCell = splitedCell(1)
                            txt_EXD_StartingCell.Text = StartCell
                            txt_EXD_FillDownColumns.Text = EndCell
                        Else
                            txt_EXD_StartingCell.Text = splitedFormula(2).Replace("""", "")
                            txt_EXD_FillDownColumns.Text = ""
                        End If

                        If splitedFormula(3).Replace("""", "").ToUpper = "Y" Then
                            chk_includeheadings.Checked = True
                        Else
                            chk_includeheadings.Checked = False
                        End If
                        If splitedFormula(4).Replace("""", "").ToUpper = "Y" Then
                            chk_AutoFit.Checked = True
                        Else
                            chk_AutoFit.Checked = False
                        End If
                        If splitedFormula(5).Replace("""", "").ToUpper = "Y" Then
                            chk_ClearSheet.Checked = True
                        Else
                            chk_ClearSheet.Checked = False
                        End If
                        ' The fifth option holds either Y, N or a range to clear. Any value other
                        ' than Y or N, for example "B2:F40", goes to the clear-range box and
                        ' leaves the clear-sheet box unchecked.
                        If splitedFormula(5).Replace("""", "").ToUpper <> "Y" And splitedFormula(5).Replace("""", "").ToUpper <> "N" Then
                            txt_EXD_ClearRange.Text = splitedFormula(5).Replace("""", "")
                        Else
                            txt_EXD_ClearRange.Text = ""
                        End If
                        iAddLabel = 6
                    Case "EXI"
                        rb_EXI.Checked = True
                        TabControl1.SelectedIndex = 3
                        iAddLabel = 1
                    Case "EXS"
                        TabControl1.SelectedIndex = 2
                        rb_EXS.Checked = True
                        txt_EXS_Selector_Text.Text = splitedFormula(1).Replace("""", "")
                        ' The value cell keeps its text exactly as written, because BuildFormula
                        ' writes it without quotes, as a cell reference.
                        txt_EXS_CellforValue.Text = splitedFormula(2)
                        iAddLabel = 3

                End Select

                ' Fills the boxes until the first index past the end of splitedFormula throws. The
                ' throw is swallowed, so the remaining boxes keep whatever text they already had.
                ' Parameters keep their quotes exactly as they appear in the formula.
                Try
                    TextBox1.Text = splitedFormula(iAddLabel)
                    TextBox2.Text = splitedFormula(iAddLabel + 1)
                    TextBox3.Text = splitedFormula(iAddLabel + 2)
                    TextBox4.Text = splitedFormula(iAddLabel + 3)
                    TextBox5.Text = splitedFormula(iAddLabel + 4)
                    TextBox6.Text = splitedFormula(iAddLabel + 5)
                    TextBox7.Text = splitedFormula(iAddLabel + 6)
                    TextBox8.Text = splitedFormula(iAddLabel + 7)
                    TextBox9.Text = splitedFormula(iAddLabel + 8)
                    TextBox10.Text = splitedFormula(iAddLabel + 9)
                    TextBox11.Text = splitedFormula(iAddLabel + 10)
                    TextBox12.Text = splitedFormula(iAddLabel + 11)
                    TextBox13.Text = splitedFormula(iAddLabel + 12)
                    TextBox14.Text = splitedFormula(iAddLabel + 13)
                    TextBox15.Text = splitedFormula(iAddLabel + 14)
                    TextBox16.Text = splitedFormula(iAddLabel + 15)
                    TextBox17.Text = splitedFormula(iAddLabel + 16)
                    TextBox18.Text = splitedFormula(iAddLabel + 17)
                    TextBox19.Text = splitedFormula(iAddLabel + 18)
                    TextBox20.Text = splitedFormula(iAddLabel + 19)
                    TextBox21.Text = splitedFormula(iAddLabel + 20)
                    TextBox22.Text = splitedFormula(iAddLabel + 21)
                    TextBox23.Text = splitedFormula(iAddLabel + 22)
                    TextBox24.Text = splitedFormula(iAddLabel + 23)
                    TextBox25.Text = splitedFormula(iAddLabel + 24)
                Catch ex As Exception
                End Try
                'Now Fill the parms: what type of fill do we need
                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "CALLING to FillParmDescriptions", TraceEventType.Information)

                Try
                    ' A query named by file has its parameter descriptions read by file name; a
                    ' catalog query uses the selected dropdown entry.
                    If UsedQueryFileName Then
                        FillParmDescriptionsByFilename(qname)
                    Else
                        FillParmDescriptions()
                    End If
                Catch ex As Exception
                    AddToErrorLog(ExqlINI.InstalledPath, "Error parsing the original formula error in FillParmDescriptions " & ex.Message, TraceEventType.Information)
                End Try
                AddToErrorLog(ExqlINI.InstalledPath, "Done FillParmDescriptions: index = " & cbo_QueryNames.SelectedIndex, TraceEventType.Information)

                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "CALLING to Enable Fields for Selection", TraceEventType.Information)

                Try
                    EnableFieldsforSelection()
                Catch ex As Exception
                    AddToErrorLog(ExqlINI.InstalledPath, "Error parsing the original formula error in EnableFieldsforSelection " & ex.Message, TraceEventType.Information)
                End Try
                AddToErrorLog(ExqlINI.InstalledPath, "Done EnableFieldsforSelection: index = " & cbo_QueryNames.SelectedIndex, TraceEventType.Information)

                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "CALLING to FillOverrideBoxes", TraceEventType.Information)

                Try
                    FillOverrideBoxes("")
                Catch ex As Exception
                    AddToErrorLog(ExqlINI.InstalledPath, "Error parsing the original formula error in Filling Override Boxes " & ex.Message, TraceEventType.Information)
                End Try
                AddToErrorLog(ExqlINI.InstalledPath, "Done FillOverrideBoxes: index = " & cbo_QueryNames.SelectedIndex, TraceEventType.Information)

                If ExqlINI.Debug Then AddToErrorLog(ExqlINI.InstalledPath, "Setting Window height", TraceEventType.Information)
                ' With no parameters or no query, the height is 302. Up to 13 parameters add 25
                ' each, so 5 parameters give 302 + 5 × 25 = 427. More than 13 fix the height at
                ' 430 and show btn_MoreParms.
                If NumOfParmsInQuery = 0 Or (cbo_QueryNames.Text = "" And txt_QueryFileName.Text = "") Then
                    Me.Height = 302
                Else
                    If NumOfParmsInQuery <= 13 Then
                        Me.Height = (302 + ((NumOfParmsInQuery) * 25))
                    Else
                        Me.Height = 430
                        btn_MoreParms.Visible = True
                    End If
                End If
                AddToErrorLog(ExqlINI.InstalledPath, "Done ParseCurrentFormula: index = " & cbo_QueryNames.SelectedIndex, TraceEventType.Information)

            Catch ex As Exception
                ' Any error not handled by the inner blocks ends the parse here, leaving the
                ' controls as far as they were filled.
                AddToErrorLog(ExqlINI.InstalledPath, "Error parsing the original formula: " & ex.Message, TraceEventType.Information)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reloads the catalog. DT gets one row per query and ParmsDT one row per parameter, and the
    ''' dropdown is bound to DT. The wait cursor is restored in Finally even when loading fails.
    ''' </summary>
    Private Sub RefreshQueries()

        Dim myConn As New OleDb.OleDbConnection
        Try
            Me.Cursor = Cursors.WaitCursor
            cbo_QueryNames.Text = ""
            txt_QueryName.Text = ""
            txt_SQL.Text = ""
            txt_EXQFormula.Text = ""
            ' Clear removes rows but keeps the columns, so Fill appends the fresh rows into the
            ' existing schema.
            DT.Clear()
            ParmsDT.Clear()
            Dim cmd As OleDb.OleDbCommand
            Me.Cursor = Cursors.WaitCursor
            cmd = New OleDb.OleDbCommand

            myConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ExqlINI.ExqlMast & "\exqlmast.mdb;Jet OLEDB:Database Password=<DATABASE_PASSWORD>"
            cmd.CommandText = "SELECT SQLName,SQLConnectionName,SQLDescription,SQLBody,SQLDetail,SQLConnectionType,SQLQueryFileName FROM exqlMAST ORDER BY SQLName"
            cmd.Connection = myConn
            myConn.Open()

            Dim da As New OleDb.OleDbDataAdapter(cmd)

            da.Fill(DT)

            Dim pk(0) As DataColumn
            Dim queryNameColumn As DataColumn
            queryNameColumn = DT.Columns(0)
            pk(0) = queryNameColumn
            ' The primary key is set on SQLName, the first selected column. A duplicate name in
            ' the catalog makes this assignment throw, and the catch shows the message box.
            DT.PrimaryKey = pk

            ' Ordering by SQLName then ParmNum keeps each query's parameters together and in
            ' numeric order.
            cmd.CommandText = "SELECT SQLName,ParmNum,ParmDscr FROM SQLParms ORDER BY SQLName, ParmNum"


            da = New OleDb.OleDbDataAdapter(cmd)

            da.Fill(ParmsDT)
            da = Nothing

            ' Binding to DT shows SQLName in the list. Clearing the text afterwards leaves no
            ' query chosen until the formula is parsed.
            cbo_QueryNames.DataSource = DT
            cbo_QueryNames.DisplayMember = "SQLName"
            cmd = Nothing

            myConn.Close()
            cbo_QueryNames.Text = ""


            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox("Error retrieving Queries from Catalog" & ex.Message, , "Error in Catalog")
        Finally
            ' Runs after an error as well. Closing a connection that is already closed does
            ' nothing, so the earlier Close in the Try does no harm.
            myConn.Close()
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Writes the formula into txt_EXQFormula from the current controls. Every piece ends with a
    ''' separator, and the last separator is swapped for ")" at the end.
    ''' </summary>
    Private Sub BuildFormula()

        gListSeparator = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
        Dim quote As String
        Dim separator As String
        Dim Querynametopass As String
        ' A query file name wins over the dropdown. If neither is set, Querynametopass stays
        ' Nothing, and in VB Nothing = "" is True, so the formula box is cleared.
        If txt_QueryFileName.Text.Length > 0 Then

            Querynametopass = txt_QueryFileName.Text
        ElseIf cbo_QueryNames.SelectedIndex > -1 Then
            Querynametopass = cbo_QueryNames.Text
        End If

        If Querynametopass = "" Then
            txt_EXQFormula.Text = ""
            Exit Sub
        Else

            separator = gListSeparator
            quote = Chr(34)

            If rb_EXQ.Checked Then

                ' The alias form is written only when both alias boxes have text; it matches the
                ' "|" split in ParseCurrentFormula.
                If cbo_AliasFunction.Text.Length > 0 And cbo_Aliases.Text.Length > 0 Then
                    txt_EXQFormula.Text = "=EXQ(" & quote & Querynametopass & "|" & cbo_AliasFunction.Text & "|" & cbo_Aliases.Text & quote & separator
                Else
                    txt_EXQFormula.Text = "=EXQ(" & quote & Querynametopass & quote & separator

                End If
            End If
            If rb_EXD.Checked Then

                txt_EXQFormula.Text = "=EXD(" & quote & Querynametopass & quote & separator
                txt_EXQFormula.Text &= quote & cbo_EXDWorksheet.Text & quote & separator
                If txt_EXD_FillDownColumns.Text.Length > 0 Then
                    ' The start cell and fill-down cell are joined as one quoted "start:end"
                    ' argument, which the parse splits again on ":".
                    txt_EXQFormula.Text &= quote & txt_EXD_StartingCell.Text & ":" & txt_EXD_FillDownColumns.Text & quote & separator
                Else
                    txt_EXQFormula.Text &= quote & txt_EXD_StartingCell.Text & quote & separator
                End If

                If chk_includeheadings.Checked Then
                    txt_EXQFormula.Text &= quote & "Y" & quote & separator
                Else
                    txt_EXQFormula.Text &= quote & "N" & quote & separator
                End If
                If chk_AutoFit.Checked Then
                    txt_EXQFormula.Text &= quote & "Y" & quote & separator
                Else
                    txt_EXQFormula.Text &= quote & "N" & quote & separator

                End If
                ' Clear sheet takes precedence over the clear range, and N is written only when
                ' both are empty, so the fifth argument is always present.
                If chk_ClearSheet.Checked Then
                    txt_EXQFormula.Text &= quote & "Y" & quote & separator
                ElseIf txt_EXD_ClearRange.Text.Length > 0 Then

                    txt_EXQFormula.Text &= quote & txt_EXD_ClearRange.Text & quote & separator
                Else
                    txt_EXQFormula.Text &= quote & "N" & quote & separator

                End If

            End If
            If rb_EXI.Checked Then

                txt_EXQFormula.Text = "=EXI(" & quote & Querynametopass & quote & separator

            End If
            If rb_EXS.Checked Then
                txt_EXQFormula.Text = "=EXS(" & quote & Querynametopass & quote & separator

                txt_EXQFormula.Text &= quote & txt_EXS_Selector_Text.Text & quote & separator
                ' The value cell is written without quotes, so Excel reads it as a cell reference.
                txt_EXQFormula.Text &= txt_EXS_CellforValue.Text & separator
            End If

            ' Label5 through Label29 pair in order with TextBox1 through TextBox25. Any label
            ' reading "N/A" leaves its box out, and the remaining parameters close up with no gap.
            If Label5.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox1.Text & separator
            If Label6.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox2.Text & separator
            If Label7.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox3.Text & separator
            If Label8.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox4.Text & separator
            If Label9.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox5.Text & separator
            If Label10.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox6.Text & separator
            If Label11.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox7.Text & separator
            If Label12.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox8.Text & separator
            If Label13.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox9.Text & separator
            If Label14.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox10.Text & separator
            If Label15.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox11.Text & separator
            If Label16.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox12.Text & separator
            If Label17.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox13.Text & separator
            If Label18.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox14.Text & separator
            If Label19.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox15.Text & separator
            If Label20.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox16.Text & separator
            If Label21.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox17.Text & separator
            If Label22.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox18.Text & separator
            If Label23.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox19.Text & separator
            If Label24.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox20.Text & separator
            If Label25.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox21.Text & separator
            If Label26.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox22.Text & separator
            If Label27.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox23.Text & separator
            If Label28.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox24.Text & separator
            If Label29.Text <> "N/A" Then txt_EXQFormula.Text &= TextBox25.Text & separator


            ' Replaces the trailing separator with ")". For EXQ on Sales with "," as the separator
            ' and A1, B2 active, =EXQ("Sales",A1,B2, becomes =EXQ("Sales",A1,B2).
            txt_EXQFormula.Text = txt_EXQFormula.Text.Remove(txt_EXQFormula.Text.Length - 1, 1) & ")"
        End If


    End Sub


End Class
End Namespace
