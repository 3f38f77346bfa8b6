' Drives a modal expression builder for query criteria and calculated fields. It loads the shared
' expression text from GlobalVariables, lets the user pick tables, fields and parameters from a
' tree and a list, and writes the edited text back on OK. LoadSourceBox builds the tree, and
' TreeList1_FocusedNodeChanged fills lb_Values and records TN or currentParamID.
' lb_Values_DoubleClick then turns the chosen item into an SQL fragment using those values. Before
' each insertion the current text is saved in LastExpText, which the Undo button swaps with the
' box.
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes

Partial Public Class frmBuilder
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

	''' <summary>
	''' Only one level of history exists, because every insertion overwrites LastExpText; a second
	''' click reapplies the undone text.
	''' </summary>
	Private Sub btn_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Undo.Click
		'Swap the expression text and LastExpText, so Undo button will toggle
		Dim TempText As String
		TempText = Me.txt_Expression.Text
		Me.txt_Expression.Text = Me.LastExpText
		Me.LastExpText = TempText
	End Sub

	''' <summary>
	''' Cancel marks Tag with "CANCEL" and leaves GlobalVariables.ExpressionText as loaded; only OK
	''' writes the text back.
	''' </summary>
	Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
		Me.Tag = "CANCEL"
		Me.Close()
	End Sub

	Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
		Dim found As Boolean

		' Smart parameters are inserted as "&SPARM" plus a two-digit id, e.g. "&SPARM05", exactly
		' 8 characters. Trimmed text longer than 8 that contains the marker (matched
		' case-insensitively) must hold something else, so the form stays open.
		found = txt_Expression.Text.ToUpper.IndexOf("&SPARM") >= 0
        If found Then
            If txt_Expression.Text.Trim.Length > 8 Then
                MsgBox("Smart parameter should only appear by themseleves with no other code or operators in the criteria builder", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        ' The double-quote warning is skipped for ProgressSQL92PUB syntax, whose identifiers are
        ' quoted with Chr(34) in lb_Values_DoubleClick; elsewhere answering Yes still accepts the
        ' quotes.
        If GlobalVariables.ThisConnection.Syntaxtype <> cDataConnections.cSyntaxType.ProgressSQL92PUB Then

            found = txt_Expression.Text.IndexOf(Chr(34)) >= 0
            If found Then
                If MsgBox("Double quotation marks should not be used in the criteria; replace with single quotes." & vbCrLf & _
                    "Continue anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
        End If
        ' Puts a space before each carriage return, then collapses the doubled space this creates.
        ' So "a" & vbCr becomes "a " & vbCr, and "a " & vbCr stays "a " & vbCr, leaving the last
        ' token of every line followed by a space.
        GlobalVariables.ExpressionText = txt_Expression.Text.Replace(vbCr, " " & vbCr)
        GlobalVariables.ExpressionText = GlobalVariables.ExpressionText.Replace("  " & vbCr, " " & vbCr)

        Me.Close()
	End Sub

	Private Sub frmBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'Show the data
		Me.LastExpText = GlobalVariables.ExpressionText
		txt_Expression.Text = GlobalVariables.ExpressionText

		Me.ExpText = txt_Expression.Text
		Me.LoadSourceBox()
		If GlobalVariables.ThisConnection.DatabaseType = cDataConnections.cDatabaseType.Oracle Then
			Tabctrl2.TabIndex = 2
		End If
	End Sub

	''' <summary>
	''' Builds two root nodes, "Tables" and "Parameters", whose children hold display text in column
	''' 0 and an id in column 1 (table Id or ParamSQLID). BeginUnboundLoad and EndUnboundLoad
	''' bracket the appends. A Nothing collection leaves its root childless.
	''' </summary>
	Private Sub LoadSourceBox()
		TreeList1.Nodes.Clear()
		TreeList1.BeginUnboundLoad()
		Dim parentForTablesNodes, parentForlistOfParams As TreeListNode

		' Parent id -1 makes the node a root.
		parentForTablesNodes = TreeList1.AppendNode(New Object() {"Tables", ""}, -1, 0, 0, 1)
		If Not GlobalVariables.ThisQuery.QDTables Is Nothing Then
			For i As Integer = 0 To GlobalVariables.ThisQuery.QDTables.GetUpperBound(0)
				TreeList1.AppendNode(New Object() {GlobalVariables.ThisQuery.QDTables(i).TableName, GlobalVariables.ThisQuery.QDTables(i).Id}, parentForTablesNodes.Id, 0, 0, 1)
			Next
		End If

		parentForlistOfParams = TreeList1.AppendNode(New Object() {"Parameters", ""}, -1, 0, 0, 1)
		If Not GlobalVariables.ThisQuery.ParamCollection Is Nothing Then
			Dim item As QDQuery.QParameter
			For Each item In GlobalVariables.ThisQuery.ParamCollection
				TreeList1.AppendNode(New Object() {item.ParamDesc, item.ParamSQLID}, parentForlistOfParams.Id, 0, 0, 1)
			Next
		End If

		TreeList1.EndUnboundLoad()
	End Sub

	''' <summary>
	''' Fills lb_Values from ThisQuery's parallel arrays QDAvailFields, QDAvailFieldsPrecision and
	''' QDAvailFieldsType, all indexed by i. A positive precision adds a suffix that
	''' lb_Values_DoubleClick parses: binary fields get "/B" plus the precision (16 gives
	''' "NAME/B16"), others get "/" plus ten to that power (2 gives "PRICE/100"). Zero or negative
	''' precision leaves the bare name.
	''' </summary>
	Private Sub FillLB()
		lb_Values.Items.Clear()
		For i As Integer = 0 To GlobalVariables.ThisQuery.QDAvailFields.GetUpperBound(0)
			' filter is searched for in the upper-cased field name, so only upper-case filter
			' letters can match; an empty filter lists every field through the otherwise identical
			' second branch.
			If filter <> "" Then
				If GlobalVariables.ThisQuery.QDAvailFields(i).ToUpper.IndexOf(filter) >= 0 Then
                    If GlobalVariables.ThisQuery.QDAvailFieldsPrecision(i) > 0 Then
                        If GlobalVariables.ThisQuery.QDAvailFieldsType(i) = QDQuery.QDTable.FieldType.BinaryField Then
                            lb_Values.Items.Add(GlobalVariables.ThisQuery.QDAvailFields(i) & "/B" & CStr(GlobalVariables.ThisQuery.QDAvailFieldsPrecision(i)))
                        Else
                            lb_Values.Items.Add(GlobalVariables.ThisQuery.QDAvailFields(i) & "/" & Math.Pow(10, CDbl(GlobalVariables.ThisQuery.QDAvailFieldsPrecision(i))))
                        End If
                    Else
                        lb_Values.Items.Add(GlobalVariables.ThisQuery.QDAvailFields(i))
                    End If
				End If
			Else
                If GlobalVariables.ThisQuery.QDAvailFieldsPrecision(i) > 0 Then
                    If GlobalVariables.ThisQuery.QDAvailFieldsType(i) = QDQuery.QDTable.FieldType.BinaryField Then
                        lb_Values.Items.Add(GlobalVariables.ThisQuery.QDAvailFields(i) & "/B" & CStr(GlobalVariables.ThisQuery.QDAvailFieldsPrecision(i)))
                    Else
                        lb_Values.Items.Add(GlobalVariables.ThisQuery.QDAvailFields(i) & "/" & Math.Pow(10, CDbl(GlobalVariables.ThisQuery.QDAvailFieldsPrecision(i))))
                    End If
                Else
                    lb_Values.Items.Add(GlobalVariables.ThisQuery.QDAvailFields(i))
                End If
			End If
		Next
	End Sub

	''' <summary>
	''' ExpText follows every edit of the box, including those made by Undo, Load and the
	''' smart-parameter prompt.
	''' </summary>
	Private Sub txt_Expression_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Expression.TextChanged
		Me.ExpText = txt_Expression.Text
	End Sub

	Private Sub TreeList1_FocusedNodeChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles TreeList1.FocusedNodeChanged
		Dim selectedNode As TreeListNode = TreeList1.FocusedNode
		Dim parentNode As TreeListNode
		Dim fieldName As String
		Dim tableName As String
		Dim paramText As String

		' Clearing first means a parameter id never survives a switch to a table or root node.
		currentParamID = Nothing
		If Not selectedNode Is Nothing Then
            fieldName = selectedNode.Item(0)
			If Not selectedNode.ParentNode Is Nothing Then
				parentNode = selectedNode.ParentNode
				' Any child whose parent text is not "Tables" is treated as a parameter node.
				If parentNode.Item(0) = "Tables" Then
					txt_Filter.Text = ""
					txt_Filter.Enabled = True
					Me.currentParamID = Nothing
					' The wait cursor covers GetServerFieldNames; FillLB runs after it and reads
					' ThisQuery's field arrays.
					Me.Cursor = Cursors.WaitCursor
                    tableName = selectedNode.Item(1)
					GlobalVariables.GetServerFieldNames(selectedNode.Item(0))

					Me.FillLB()
					Me.Cursor = Cursors.Default

					' TN keeps the text before the first "  (" (two spaces and a parenthesis),
					' e.g. "ORDERS  (x)" gives "ORDERS"; IndexOf > 0 keeps a name that starts with
					' that sequence whole.
					TN = selectedNode.Item(0)
					If TN.IndexOf("  (") > 0 Then
						TN = TN.Substring(0, TN.IndexOf("  ("))
					End If
				Else
					txt_Filter.Text = ""
					txt_Filter.Enabled = False
					lb_Values.Items.Clear()
					' These three pseudo items are matched by exact text in lb_Values_DoubleClick.
					lb_Values.Items.Add("<value as smart parm>")
					lb_Values.Items.Add("<value as number>")
					lb_Values.Items.Add("<value as string>")
					paramText = selectedNode.Item(1)
					' Pads a one-character id to two, so "5" gives "&PARM05" and "12" gives
					' "&PARM12"; the 8-character smart-parameter check in btn_OK_Click depends on
					' this width.
					If paramText.Length = 1 Then paramText = "0" & paramText
					Me.currentParamID = "&PARM" & paramText
				End If
			Else
				' Focusing a root node empties the list.
				lb_Values.Items.Clear()
			End If
		End If
		txt_Expression.Focus()
	End Sub

	Private Sub lb_Values_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb_Values.DoubleClick
        Dim currentTable As String
        Dim fullTableName As String
        Dim pad, postPad As String
        Dim dbtype As cDataConnections.cDatabaseType
        Dim currentPrecision As String
        Dim functionCall As String, postFunctionCall As String
        ' Every branch saves the current text into LastExpText before handing a fragment to
        ' ExpText, so Undo can revert that insertion.
        If lb_Values.SelectedItem = "<value as string>" Then
            Me.LastExpText = String.Copy(txt_Expression.Text)
            ' Quoted form for string comparisons, e.g. '&PARM05'.
            Me.ExpText = "'" & Me.currentParamID & "'"
            SetTextboxFocus()
            Exit Sub
        End If
        If lb_Values.SelectedItem = "<value as number>" Then
            Me.LastExpText = String.Copy(txt_Expression.Text)
            Me.ExpText = " " & Me.currentParamID & " " ' " " added to guarantee that there is a delimiter after the param name--can come from another table or param
            SetTextboxFocus()
            Exit Sub
        End If

        If lb_Values.SelectedItem = "<value as smart parm>" Then
            If CalculatedField Then
                MsgBox("Smart paramters are not used when building a calculated field.  They are only used in the criteria portion of the query.", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                ' A non-empty box prompts; Yes clears it so the smart parameter stands alone as
                ' btn_OK_Click requires, while No keeps the existing text.
                If txt_Expression.Text <> "" Or txt_Expression.Text <> "" Then
                    If MsgBox("Smart parameters should be specified without any operators (=,>,<,) etc.. " & vbCrLf & "Correct this usage? ", MsgBoxStyle.YesNo, "Smart Parm") = MsgBoxResult.Yes Then
                        txt_Expression.Text = ""
                    End If
                End If

                Me.LastExpText = String.Copy(txt_Expression.Text)
                ' Replacing "&P" with "&SP" turns "&PARM05" into "&SPARM05".
                Me.ExpText = " " & Me.currentParamID.Replace("&P", "&SP") & " "
                SetTextboxFocus()
                Exit Sub
            End If
        End If

        ' TN comes from the last table node focused in the tree or used by the distinct-data
        ' button.
        currentTable = Me.TN
        Me.LastExpText = String.Copy(txt_Expression.Text)

        Me.FN = CStr(lb_Values.SelectedValue)
        currentPrecision = Nothing
        ' The suffix is taken from the first "/" before the "  (" cut. For a value such as "PRICE
        ' (num)/100", currentPrecision is "/100" and FN becomes "PRICE".
        If Me.FN.IndexOf("/") > 0 Then
            currentPrecision = Me.FN.Substring(Me.FN.IndexOf("/"))
        End If
        If Me.FN.IndexOf("  (") > 0 Then
            Me.FN = Me.FN.Substring(0, Me.FN.IndexOf("  ("))
        End If

        ' Square brackets quote identifiers unless a SystemDSN connection uses ProgressSQL92PUB
        ' syntax, which uses double quotes.
        pad = "["
        postPad = "]"
        dbtype = GlobalVariables.ThisConnection.DatabaseType
        If dbtype = cDataConnections.cDatabaseType.SystemDSN Then
            If GlobalVariables.ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                pad = Chr(34)
                postPad = Chr(34)
            End If
        End If

        ' Under ProgressSQL92PUB only the part after each dot is quoted, e.g. PUB.Orders becomes
        ' PUB."Orders". Otherwise the whole name is wrapped, and SQLServer splits it at dots, so
        ' dbo.Orders becomes [dbo].[Orders].
        If GlobalVariables.NeedBrackets(currentTable) Then
            If GlobalVariables.ThisConnection.Syntaxtype = cDataConnections.cSyntaxType.ProgressSQL92PUB Then
                fullTableName = currentTable
                fullTableName = fullTableName.Replace(".", "." & pad) & postPad
            Else
                fullTableName = pad & currentTable & postPad

                If GlobalVariables.ThisConnection.DatabaseType = cDataConnections.cDatabaseType.SQLServer Then
                    fullTableName = fullTableName.Replace(".", postPad & "." & pad)
                End If
            End If
        Else
            fullTableName = currentTable
        End If

        If GlobalVariables.NeedBrackets(Me.FN) Then
            Me.FN = pad & Me.FN & postPad
        End If

        functionCall = ""
        postFunctionCall = ""
        ' A "/B16" suffix wraps the column as CAST(T.F AS VARCHAR(16)) and is cleared so it is not
        ' appended again. A suffix like "/100" stays after the column, giving T.F/100, and a
        ' Nothing precision concatenates as empty.
        If currentPrecision Is Nothing = False Then
            If currentPrecision.IndexOf("/B") >= 0 Then
                functionCall = "CAST("
                postFunctionCall = " AS VARCHAR(" & currentPrecision.Substring(currentPrecision.IndexOf("/B") + 2) & "))"
                currentPrecision = ""
            End If
        End If
        ' Leading and trailing spaces keep the fragment apart from neighbouring tokens.
        Me.ExpText = " " + functionCall + fullTableName + "." + Me.FN + currentPrecision + postFunctionCall + " "
        Me.SetTextboxFocus()
	End Sub

	Private Sub sb_GetdistinctData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_GetdistinctData.Click
		Dim selectedNode As TreeListNode = TreeList1.FocusedNode
		Dim parentNode As TreeListNode
		Dim fieldName As String
		Dim SQL As String

		' Proceeds only when a table's child is focused and lb_Values has a selection; every other
		' case jumps to NotReadyForDistinctData.
		If Not selectedNode Is Nothing Then
			fieldName = selectedNode.Item(0)
			If Not selectedNode.ParentNode Is Nothing Then
				parentNode = selectedNode.ParentNode
				If parentNode.Item(0) = "Tables" And Not lb_Values.SelectedValue Is Nothing Then
					TN = selectedNode.Item(0)
					If TN.IndexOf("  (") > 0 Then
						TN = TN.Substring(0, TN.IndexOf("  ("))
					End If
					FN = lb_Values.SelectedValue
					If FN.IndexOf("  (") > 0 Then
						FN = FN.Substring(0, FN.IndexOf("  ("))
					End If
					lb_DistinctData.Items.Clear()
					' AdvantageSQL, SystemDSN and D3RDO with Standard syntax wrap the column in
					' TRIM(CHAR(...)) in both select and order; the other types select the raw
					' column. Names are used here without the quoting applied in
					' lb_Values_DoubleClick.
					Select Case GlobalVariables.ThisConnection.DatabaseType
						Case cDataConnections.cDatabaseType.AdvantageSQL
							SQL = "SELECT DISTINCT TRIM(CHAR(" & TN & "." & FN & ")) FROM " & TN & " ORDER BY  TRIM(CHAR(" & TN & "." & FN & "))"
						Case cDataConnections.cDatabaseType.SystemDSN
							SQL = "SELECT DISTINCT TRIM(CHAR(" & TN & "." & FN & ")) FROM " & TN & " ORDER BY  TRIM(CHAR(" & TN & "." & FN & "))"
						Case cDataConnections.cDatabaseType.OleDb
							SQL = "SELECT DISTINCT " & TN & "." & FN & " FROM " & TN & " ORDER BY " & TN & "." & FN
						Case cDataConnections.cDatabaseType.Oracle
							SQL = "SELECT DISTINCT " & TN & "." & FN & " FROM " & TN & " ORDER BY " & TN & "." & FN
						Case cDataConnections.cDatabaseType.SQLServer
							SQL = "SELECT DISTINCT " & TN & "." & FN & " FROM " & TN & " ORDER BY " & TN & "." & FN
						Case cDataConnections.cDatabaseType.iSeries
							SQL = "SELECT DISTINCT " & TN & "." & FN & " FROM " & TN & " ORDER BY " & TN & "." & FN
						Case cDataConnections.cDatabaseType.MySQL
							SQL = "SELECT DISTINCT " & TN & "." & FN & " FROM " & TN & " ORDER BY " & TN & "." & FN
						Case cDataConnections.cDatabaseType.D3RDO
							Select Case GlobalVariables.ThisConnection.Syntaxtype
								Case cDataConnections.cSyntaxType.ProgressSQL92
									SQL = "SELECT DISTINCT " & TN & "." & FN & " FROM " & TN & " ORDER BY " & TN & "." & FN
								Case cDataConnections.cSyntaxType.Standard
									SQL = "SELECT DISTINCT TRIM(CHAR(" & TN & "." & FN & ")) FROM " & TN & " ORDER BY  TRIM(CHAR(" & TN & "." & FN & "))"
								Case cDataConnections.cSyntaxType.OpenEdge10
									SQL = "SELECT DISTINCT " & TN & "." & FN & " FROM " & TN & " ORDER BY " & TN & "." & FN
								Case cDataConnections.cSyntaxType.ProgressSQL92PUB
									SQL = "SELECT DISTINCT " & TN & "." & FN & " FROM " & TN & " ORDER BY " & TN & "." & FN
							End Select
					End Select
					' String.Replace is case-sensitive, so three spellings of the &LIB placeholder
					' are each replaced with the configured iSeries library name.
					SQL = SQL.Replace("&LIB", GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName)
					SQL = SQL.Replace("&Lib", GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName)
					SQL = SQL.Replace("&lib", GlobalVariables.ExqlINI.iSeriesPromptDatabaseLibName)
					FillDistinctData(SQL)
				Else
					GoTo NotReadyForDistinctData
				End If
			Else
				GoTo NotReadyForDistinctData
			End If
		Else
			GoTo NotReadyForDistinctData
		End If
		' Exit Sub keeps the success path from falling into the message label.
		Exit Sub
NotReadyForDistinctData:
		MsgBox("Unable to fill distinct values, select a field from a table and try again!")
	End Sub


End Class
