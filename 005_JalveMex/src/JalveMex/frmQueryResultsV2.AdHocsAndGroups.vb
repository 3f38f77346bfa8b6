' Drives the context actions of the query results grid: launching an ad hoc drilldown from the
' selected row, switching Sum aggregates on grouped columns, expanding or collapsing group rows,
' and saving row colours and right-to-left rendering to frm.ExqlINI. For a drilldown,
' ExecuteAdHocMenuSelection turns the selected row into pipe-separated values and keeps the
' entries of frm.TheseAdhocs.DrillDowns that apply to the current query. It offers their names in
' frm_SelectAdHoc, reads SelectedAdhoc after the dialog closes, and sends mapped column values to
' EXQLAction.ViewQueryDetail. For group sums, FillComboColumns lists candidate columns in
' lstGroupSums, FillSubTotalColumns ticks those already summed, and SetAggColumns clears every
' aggregate before applying Sum to the ticked ones. The region also declares a connection holder
' class and two enums.
Imports System.Data.OleDb
Imports C1.Win.C1TrueDBGrid
Imports JalveMex.EDAdHoc
Imports JalveMex.EDQuery

Namespace JalveMex
Partial Public Class frmQueryResultsV2
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

#Region "Adhoc Menu"

    ''' <summary>
    ''' Builds the list of drilldowns allowed for the selected row, asks the user to pick one, then
    ''' opens the target query with up to ten values taken from this row's columns.
    ''' </summary>
    Private Sub ExecuteAdHocMenuSelection()
        Dim thisdrilldowncol As String
        ' Matching against drilldown settings is a case-insensitive substring test, so a query
        ' named ORD also matches an entry that mentions ORDERS.
        Dim thisq As String = frm.CurrentDetailQueryName.ToUpper

        Dim frmSA As frm_SelectAdHoc
        Dim SelectedRecord As Integer
        Dim thisDDRef As DrillDown

        Dim allAdHocOK As Boolean
        Dim thisRowData As String

        Dim i As Integer
        Dim executeif As String
        Dim execfield As String
        Dim execarray() As String
        Dim execvalue As String
        Dim x As Integer


        If DataGrid1.SelectedRows.Count = 0 Then
            MsgBox("No row selected!")
            Exit Sub
        End If

        ' The first selected row is made current before the row string is built, so the values
        ' come from that row.
        DataGrid1.Row = DataGrid1.SelectedRows.Item(0)
        thisRowData = buildrowdata()
        Dim parms() As String
        ' An empty row string leaves parms as Nothing, and then no drilldown that carries an
        ' ExecuteIf condition can pass.
        If thisRowData <> "" Then
            parms = (thisRowData.Split("|"c))
        End If
        thisdrilldowncol = ""
        allAdHocOK = True
        If Not frm.TheseAdhocs.DrillDowns Is Nothing Then
            For i = 0 To frm.TheseAdhocs.DrillDowns.GetUpperBound(0)
                If Not frm.TheseAdhocs.DrillDowns(i).DrillFromQueries Is Nothing Then
                    If frm.TheseAdhocs.DrillDowns(i).DrillFromQueries.ToUpper.IndexOf(thisq) > -1 Or _
                       frm.TheseAdhocs.DrillDowns(i).DrillFromQueries.ToUpper.IndexOf(thisq & ".EDQ") > -1 Then

                        allAdHocOK = True
                        ' ExecuteIf must contain a pipe, written as field|value,value. For
                        ' "3|A,B", execfield is "3", and the trimmed third row value (parms(2))
                        ' must equal A or B exactly, including case, for the drilldown to be
                        ' offered.
                        If frm.TheseAdhocs.DrillDowns(i).ExecuteIf.Length > 0 Then
                            allAdHocOK = False
                            execfield = frm.TheseAdhocs.DrillDowns(i).ExecuteIf.Substring(0, frm.TheseAdhocs.DrillDowns(i).ExecuteIf.IndexOf("|"))
                            executeif = frm.TheseAdhocs.DrillDowns(i).ExecuteIf.Substring(frm.TheseAdhocs.DrillDowns(i).ExecuteIf.IndexOf("|") + 1)
                            execarray = (executeif.Split(","c))


                            If Not execarray Is Nothing And Not parms Is Nothing Then
                                ' execfield is 1-based. If the row has fewer values than that
                                ' position, allAdHocOK stays False and the drilldown is dropped.
                                If parms.GetUpperBound(0) >= CDbl(execfield) - 1 Then
                                    execvalue = (parms(CInt(CDbl(execfield) - 1))).Trim

                                    For x = 0 To execarray.GetUpperBound(0)

                                        If execarray(x) = execvalue Then
                                            allAdHocOK = True
                                        End If
                                    Next
                                End If
                            End If
                        End If

                        If allAdHocOK Then
                            ' The result is an upper-cased, comma-terminated list such as
                            ' "SALES,STOCK,", which is handed to the selection dialog.
                            thisdrilldowncol += frm.TheseAdhocs.DrillDowns(i).DrillDownName.ToUpper + ","
                        End If

                    End If
                End If
            Next
        End If

        If thisdrilldowncol.Length = 0 Then
            MsgBox("Sorry, there are no AdHoc drilldowns available for this query!", MsgBoxStyle.Information, "No AdHoc Query")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        frmSA = New frm_SelectAdHoc(Me)
        frmSA.Selitems = thisdrilldowncol
        frmSA.ShowDialog()
        ' Lets pending messages run after the modal dialog closes and before the choice is read.
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.DoEvents()

        ' A negative index from NameToIndex only resets the cursor and launches nothing.
        SelectedRecord = frm.TheseAdhocs.NameToIndex(SelectedAdhoc)
        System.Windows.Forms.Application.DoEvents()
        If SelectedRecord > -1 Then

            thisDDRef = frm.TheseAdhocs.DrillDowns(SelectedRecord)
            Dim eqac As New EXQLAction

            ' "^" fills every parameter slot that has no value. ViewQueryDetail takes twenty-five,
            ' and slots eleven to twenty-five are always "^".
            Dim e1 As String = "^"
            Dim e2 As String = "^"
            Dim e3 As String = "^"
            Dim e4 As String = "^"
            Dim e5 As String = "^"
            Dim e6 As String = "^"
            Dim e7 As String = "^"
            Dim e8 As String = "^"
            Dim e9 As String = "^"
            Dim e10 As String = "^"
            Dim strColumn As String


            Dim il As Integer
            Dim strField As String

            DataGrid1.Row = DataGrid1.SelectedRows.Item(0)
            If Not thisDDRef.ColToParms Is Nothing Then
                ' ColToParms entry n feeds parameter n+1, and the Select Case below keeps only
                ' entries 0 to 9. Entries that do not mention this query give "^".
                For il = 0 To thisDDRef.ColToParms.GetUpperBound(0)
                    If thisDDRef.ColToParms(il).ToUpper.IndexOf(thisq & "|") > -1 Or _
                                        thisDDRef.ColToParms(il).ToUpper.IndexOf(thisq & ".EDQ|") > -1 Then
                        ' The .EDQ form is searched first because an entry written as
                        ' ORDERS.EDQ|Col contains no ORDERS| text from which to start the cut.
                        If thisDDRef.ColToParms(il).ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper & ".EDQ|") > -1 Then
                            strField = thisDDRef.ColToParms(il).Substring(thisDDRef.ColToParms(il).ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper & ".EDQ|"))
                        Else
                            strField = thisDDRef.ColToParms(il).Substring(thisDDRef.ColToParms(il).ToUpper.IndexOf(frm.CurrentDetailQueryName.ToUpper & "|"))
                        End If
                        ' Example: "ORDERS.EDQ|[CustNo],ITEMS|Item" gets a trailing comma, is cut
                        ' at the first comma to "ORDERS.EDQ|[CustNo]", keeps the part after the
                        ' pipe, "[CustNo]", and is stripped of quotes and brackets to "CustNo".
                        strField = strField + ","
                        strField = strField.Substring(0, strField.IndexOf(","))
                        strField = strField.Substring(strField.IndexOf("|") + 1)
                        strField = strField.Replace("""", "").Replace("[", "").Replace("]", "")
                        strField = strField.Replace("'", "")
                        ' A column name the grid does not have raises an exception, and that
                        ' parameter becomes "^".
                        Try
                            strColumn = DataGrid1.Columns.Item(strField).Text
                        Catch ex As Exception
                            strColumn = "^"
                        End Try
                    Else
                        strColumn = "^"
                    End If
                    Select Case il
                        Case 0
                            e1 = strColumn
                        Case 1
                            e2 = strColumn
                        Case 2
                            e3 = strColumn
                        Case 3
                            e4 = strColumn
                        Case 4
                            e5 = strColumn
                        Case 5
                            e6 = strColumn
                        Case 6
                            e7 = strColumn
                        Case 7
                            e8 = strColumn
                        Case 8
                            e9 = strColumn
                        Case 9
                            e10 = strColumn
                    End Select
                Next
            End If

            DataGrid1.Row = DataGrid1.SelectedRows.Item(0)

            eqac.TheseConnections = frm.TheseConnections
            eqac.ConnectionStringCol = frm.ConnectionStringCol

            ' Me.Tag must hold a ResultsContainer. The AddToMDITabYN flag is set only for this
            ' call and cleared after it.
            eqac.AddToMDITab = CType(Me.Tag, ResultsContainer)
            eqac.AddToMDITabYN = True

            eqac.ViewQueryDetail(thisDDRef.DrilltoQueryName, e1, e2, e3, e4, e5, e6, e7, e8, e9, e10, _
                       "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^", "^")
            eqac.AddToMDITabYN = False
            Me.Cursor = Cursors.Default


        Else
            Me.Cursor = Cursors.Default
        End If


    End Sub


#End Region

#Region " Connection Class"
    ''' <summary>
    ''' Plain holder of connection settings, with a separate field for each provider's connection
    ''' object next to server, library and login details.
    ''' </summary>
    Public Class cConnection
        Public connectionstring As String
        Public ConnectionName As String
        Public ConnType As ConnectionType
        Public SAPConnection As Object
        Public ADODB_CN As ADODB.Connection
        Public SQL_CN As SqlClient.SqlConnection
        Public OLEDB_CN As OleDb.OleDbConnection
        Public OracleODBC As Odbc.OdbcConnection
        Public IBMNET_CN As Odbc.OdbcConnection

        Public Syntaxtype As cSyntaxType
        Public ServerName As String
        Public IPAddress As String
        Public DatabaseName As String
        Public LibaryName As String
        Public AllLibaries As String
        Public UserName As String
        Public Password As String
        Public Datasource As String
        Public Catalog As String
        Public Prompt As Boolean

    End Class
    Public Enum ConnectionType
        iSeries
        SQLServer
        SystemDSN
        msAccess
    End Enum
    Public Enum cSyntaxType
        DB2
        Oracle
        SQLServer
        Access
    End Enum

#End Region

    ''' <summary>
    ''' Uses the caption of the first selected column and sets Sum with Standard format on every
    ''' column that has that caption. The same index t1 serves both Columns and DisplayColumns, so
    ''' the two collections must stay in the same order.
    ''' </summary>
    Private Sub mnu_SumByGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_SumByGroup.Click
        If DataGrid1.SelectedCols.Count > 0 Then
            Dim thiscap As String
            Dim t1 As Integer
            thiscap = DataGrid1.SelectedCols(0).Caption
            For t1 = 0 To DataGrid1.Splits(0).DisplayColumns.Count - 1
                If DataGrid1.Columns(t1).Caption = thiscap Then
                    DataGrid1.Splits(0).DisplayColumns(t1).DataColumn.Aggregate = C1.Win.C1TrueDBGrid.AggregateEnum.Sum
                    DataGrid1.Splits(0).DisplayColumns(t1).DataColumn.NumberFormat = "Standard"
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears only the aggregate. The Standard number format set by the sum action stays.
    ''' </summary>
    Private Sub mnu_RemovesumByGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_RemovesumByGroup.Click
        If DataGrid1.SelectedCols.Count > 0 Then
            Dim thiscap As String
            Dim t1 As Integer
            thiscap = DataGrid1.SelectedCols(0).Caption
            For t1 = 0 To DataGrid1.Splits(0).DisplayColumns.Count - 1
                If DataGrid1.Columns(t1).Caption = thiscap Then
                    DataGrid1.Splits(0).DisplayColumns(t1).DataColumn.Aggregate = C1.Win.C1TrueDBGrid.AggregateEnum.None
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Offers only visible, non-string columns, by display-column name. SetAggColumns matches the
    ''' ticked items against captions, so names and captions must agree for a tick to take effect.
    ''' </summary>
    Private Sub FillComboColumns()
        Dim acc As C1DisplayColumn
        Application.DoEvents()
        lstGroupSums.Items.Clear()
        For Each acc In DataGrid1.Splits(0).DisplayColumns
            If acc.Visible Then
                If Not (DataGrid1.Columns(acc.Name).DataType.Name.ToUpper = "STRING") Then
                    lstGroupSums.Items.Add(acc.Name.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every aggregate is reset first, so an unticked column loses its sum. Only columns with an
    ''' empty or Standard format are summed, which leaves any other custom number format as it is.
    ''' </summary>
    Private Sub SetAggColumns()
        Dim myColumn As C1.Win.C1TrueDBGrid.C1DataColumn
        Application.DoEvents()
        SetAllAggsToNone()
        For Each myColumn In DataGrid1.Columns
            For i As Integer = 0 To lstGroupSums.CheckedItems.Count - 1
                If lstGroupSums.CheckedItems(i).ToString = myColumn.Caption And (myColumn.NumberFormat = "" Or myColumn.NumberFormat = "Standard") Then
                    myColumn.Aggregate = C1.Win.C1TrueDBGrid.AggregateEnum.Sum
                    myColumn.NumberFormat = "Standard"
                End If
            Next
            Application.DoEvents()
        Next
        DataGrid1.Refresh()
    End Sub


    ''' <summary>
    ''' Reapplies the sums from the current ticks.
    ''' </summary>
    Private Sub btnColumnsOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetAggColumns()

    End Sub

    Private Sub SetAllAggsToNone()
        Dim myColumn As C1.Win.C1TrueDBGrid.C1DataColumn
        Application.DoEvents()
        For Each myColumn In DataGrid1.Columns
            myColumn.Aggregate = C1.Win.C1TrueDBGrid.AggregateEnum.None
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' SelectedIndexChanged also fires when the selection moves without a tick changing. Comparing
    ''' with LastCheckedCount recomputes only when the number of ticked items changes, for example
    ''' from 2 to 3 but not from 2 to 2.
    ''' </summary>
    Private Sub lstGroupSums_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstGroupSums.SelectedIndexChanged
        If lstGroupSums.CheckedItems.Count <> LastCheckedCount Then
            SetAggColumns()
            Application.DoEvents()
            LastCheckedCount = lstGroupSums.CheckedItems.Count
        End If
    End Sub

    ''' <summary>
    ''' Syncs the list with the grid: each item whose caption belongs to a column already summed is
    ''' ticked.
    ''' </summary>
    Private Sub FillSubTotalColumns()
        Dim myColumn As C1.Win.C1TrueDBGrid.C1DataColumn
        Application.DoEvents()
        For Each myColumn In DataGrid1.Columns
            If myColumn.Aggregate = C1.Win.C1TrueDBGrid.AggregateEnum.Sum Then
                For i As Integer = 0 To lstGroupSums.Items.Count - 1
                    If lstGroupSums.Items.Item(i).ToString = myColumn.Caption Then
                        lstGroupSums.SetItemChecked(i, True)
                    End If
                Next
            End If
            Application.DoEvents()
        Next

    End Sub

    Private Sub btn_ExpandAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ExpandAll.Click
        Call ExpandAllRows()
        Application.DoEvents()
    End Sub

    Private Sub btn_CollapseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_CollapseAll.Click
        Call CollapseAllRows()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Rows.Count is read again on each pass, because expanding a group adds rows, so nested group
    ''' rows revealed by an expansion are visited too.
    ''' </summary>
    Private Sub ExpandAllRows()
        Dim i As Integer = 0
        Do While i < DataGrid1.Splits(0).Rows.Count
            If DataGrid1.Splits(0).Rows(i).RowType <> C1.Win.C1TrueDBGrid.RowTypeEnum.DataRow Then
                DataGrid1.ExpandGroupRow(i)
            End If
            i += 1
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Collapsing shrinks Rows.Count while the loop runs, so later indexes point at rows that were
    ''' below the collapsed group.
    ''' </summary>
    Private Sub CollapseAllRows()
        Dim i As Integer = 0
        Do While i < DataGrid1.Splits(0).Rows.Count
            If DataGrid1.Splits(0).Rows(i).RowType <> C1.Win.C1TrueDBGrid.RowTypeEnum.DataRow Then
                DataGrid1.CollapseGroupRow(i)
            End If
            i += 1
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Stores the new even-row RGB, repaints both row styles from the saved settings, and writes
    ''' them to the INI file. CE_Odd mirrors this for odd rows.
    ''' </summary>
    Private Sub CE_Even_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CE_Even.EditValueChanged
        frm.ExqlINI.ER_R = CE_Even.Color.R
        frm.ExqlINI.ER_G = CE_Even.Color.G
        frm.ExqlINI.ER_B = CE_Even.Color.B
        DataGrid1.OddRowStyle.BackColor = System.Drawing.Color.FromArgb(frm.ExqlINI.OR_R, frm.ExqlINI.OR_G, frm.ExqlINI.OR_B)
        DataGrid1.EvenRowStyle.BackColor = System.Drawing.Color.FromArgb(frm.ExqlINI.ER_R, frm.ExqlINI.ER_G, frm.ExqlINI.ER_B)
        Me.Cursor = Cursors.WaitCursor
        frm.ExqlINI.SaveINI()
        Me.Cursor = Cursors.Default

    End Sub


    Private Sub CE_Odd_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CE_Odd.EditValueChanged
        frm.ExqlINI.OR_R = CE_Odd.Color.R
        frm.ExqlINI.OR_G = CE_Odd.Color.G
        frm.ExqlINI.OR_B = CE_Odd.Color.B
        DataGrid1.OddRowStyle.BackColor = System.Drawing.Color.FromArgb(frm.ExqlINI.OR_R, frm.ExqlINI.OR_G, frm.ExqlINI.OR_B)
        DataGrid1.EvenRowStyle.BackColor = System.Drawing.Color.FromArgb(frm.ExqlINI.ER_R, frm.ExqlINI.ER_G, frm.ExqlINI.ER_B)
        Me.Cursor = Cursors.WaitCursor
        frm.ExqlINI.SaveINI()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Rebinds thisDT from scratch in Normal view and then returns to GroupBy view, so the grid is
    ''' rebuilt from the data table. Any failure is only shown in a message box.
    ''' </summary>
    Private Sub btn_NativeView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_NativeView.Click
        btn_NativeView.Appearance.ForeColor = System.Drawing.Color.Black
        Try
            DataGrid1.DataView = DataViewEnum.Normal
            DataGrid1.DataSource = Nothing
            DataGrid1.DataSource = thisDT
            DataGrid1.Rebind(False)

            DataGrid1.DataView = DataViewEnum.GroupBy
            DataGrid1.Refresh()

        Catch ee As Exception
            MsgBox(ee.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Logs the current setting as its integer value when debugging is on, then toggles
    ''' right-to-left rendering and saves the choice to the INI file.
    ''' </summary>
    Private Sub sb_RTL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sb_RTL.Click
        If frm.ExqlINI.Debug Then
            AddToErrorLog(frm.ExqlINI.InstalledPath, "RTL = " & CStr(CInt(DataGrid1.RightToLeft)), TraceEventType.Information)
        End If

        If Not DataGrid1.RightToLeft = RightToLeft.Yes Then

            DataGrid1.RightToLeft = RightToLeft.Yes
            frm.ExqlINI.RTLRender = True
        Else
            DataGrid1.RightToLeft = RightToLeft.No
            frm.ExqlINI.RTLRender = False
        End If
        frm.ExqlINI.SaveINI()
    End Sub

End Class

End Namespace
