<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RibbonForm2
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.ApplicationMenu = New DevExpress.XtraBars.Ribbon.ApplicationMenu(Me.components)
        Me.barNewQuery = New DevExpress.XtraBars.BarButtonItem()
        Me.barOpenQuery = New DevExpress.XtraBars.BarButtonItem()
        Me.barSaveQuery = New DevExpress.XtraBars.BarButtonItem()
        Me.barAbout = New DevExpress.XtraBars.BarButtonItem()
        Me.barExit = New DevExpress.XtraBars.BarButtonItem()
        Me.barAddTable = New DevExpress.XtraBars.BarButtonItem()
        Me.barConnections = New DevExpress.XtraBars.BarButtonItem()
        Me.barBuilder = New DevExpress.XtraBars.BarButtonItem()
        Me.barCriteria = New DevExpress.XtraBars.BarButtonItem()
        Me.barSummaryType = New DevExpress.XtraBars.BarButtonItem()
        Me.barAdHocs = New DevExpress.XtraBars.BarButtonItem()
        Me.barExplorer = New DevExpress.XtraBars.BarButtonItem()
        Me.barReport = New DevExpress.XtraBars.BarButtonItem()
        Me.SplitContainerMain = New System.Windows.Forms.SplitContainer()
        Me.pnlDesign = New System.Windows.Forms.Panel()
        Me.pnlLayout = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabFields = New System.Windows.Forms.TabPage()
        Me.tabParameters = New System.Windows.Forms.TabPage()
        Me.tabSql = New System.Windows.Forms.TabPage()
        Me.tabSqlSummary = New System.Windows.Forms.TabPage()
        Me.TreeList1 = New DevExpress.XtraTreeList.TreeList()
        Me.treelistParameters = New DevExpress.XtraTreeList.TreeList()
        Me.colID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colType = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colField = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colTable = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colGroupBy = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colSort = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colSortOrder = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colVisible = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colCriteria = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colOr1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colOr2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colOr3 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colOr4 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colOr5 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colAlias = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colDescription = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colParamGUID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colParamID = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colParamDesc = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colParamDefault = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.txt_Sql = New DevExpress.XtraEditors.MemoEdit()
        Me.txt_SqlSummary = New DevExpress.XtraEditors.MemoEdit()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SplitContainerMain.Panel1.SuspendLayout()
        Me.SplitContainerMain.Panel2.SuspendLayout()
        Me.SplitContainerMain.SuspendLayout()
        Me.pnlDesign.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treelistParameters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonDropDownControl = Me.ApplicationMenu
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.barNewQuery, Me.barOpenQuery, Me.barSaveQuery, Me.barAbout, Me.barExit, Me.barAddTable, Me.barConnections, Me.barBuilder, Me.barCriteria, Me.barSummaryType, Me.barAdHocs, Me.barExplorer, Me.barReport})
        Me.RibbonControl.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl.MaxItemId = 12
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.PageHeaderItemLinks.Add(Me.barAddTable)
        Me.RibbonControl.PageHeaderItemLinks.Add(Me.barConnections)
        Me.RibbonControl.PageHeaderItemLinks.Add(Me.barBuilder)
        Me.RibbonControl.PageHeaderItemLinks.Add(Me.barCriteria)
        Me.RibbonControl.PageHeaderItemLinks.Add(Me.barSummaryType)
        Me.RibbonControl.PageHeaderItemLinks.Add(Me.barAdHocs)
        Me.RibbonControl.PageHeaderItemLinks.Add(Me.barExplorer)
        Me.RibbonControl.PageHeaderItemLinks.Add(Me.barReport)
        Me.RibbonControl.Size = New System.Drawing.Size(1060, 25)
        Me.RibbonControl.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Hidden
        '
        'ApplicationMenu
        '
        Me.ApplicationMenu.ItemLinks.Add(Me.barNewQuery)
        Me.ApplicationMenu.ItemLinks.Add(Me.barOpenQuery)
        Me.ApplicationMenu.ItemLinks.Add(Me.barSaveQuery)
        Me.ApplicationMenu.ItemLinks.Add(Me.barAbout, True)
        Me.ApplicationMenu.ItemLinks.Add(Me.barExit)
        Me.ApplicationMenu.Name = "ApplicationMenu"
        Me.ApplicationMenu.Ribbon = Me.RibbonControl
        Me.barNewQuery.Caption = "New Query"
        Me.barOpenQuery.Caption = "Open Query"
        Me.barSaveQuery.Caption = "Save Query"
        Me.barAbout.Caption = "About"
        Me.barExit.Caption = "Exit"
        Me.barAddTable.Caption = "Add Tables"
        Me.barConnections.Caption = "Connections"
        Me.barBuilder.Caption = "Calculated Field"
        Me.barCriteria.Caption = "Criteria"
        Me.barSummaryType.Caption = "Summary Type"
        Me.barAdHocs.Caption = "Ad Hoc Drilldowns"
        Me.barExplorer.Caption = "Explorer"
        Me.barReport.Caption = "Report Designer"
        '
        'SplitContainerMain
        '
        Me.SplitContainerMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerMain.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainerMain.Name = "SplitContainerMain"
        Me.SplitContainerMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainerMain.Panel1.Controls.Add(Me.pnlDesign)
        Me.SplitContainerMain.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainerMain.Size = New System.Drawing.Size(1060, 615)
        Me.SplitContainerMain.SplitterDistance = 350
        Me.SplitContainerMain.TabIndex = 1
        '
        'pnlDesign
        '
        Me.pnlDesign.AutoScroll = True
        Me.pnlDesign.Controls.Add(Me.pnlLayout)
        Me.pnlDesign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDesign.Name = "pnlDesign"
        '
        'pnlLayout
        '
        Me.pnlLayout.BackColor = System.Drawing.SystemColors.Control
        Me.pnlLayout.Location = New System.Drawing.Point(0, 0)
        Me.pnlLayout.Name = "pnlLayout"
        Me.pnlLayout.Size = New System.Drawing.Size(2000, 1500)
        Me.pnlLayout.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabFields)
        Me.TabControl1.Controls.Add(Me.tabParameters)
        Me.TabControl1.Controls.Add(Me.tabSql)
        Me.TabControl1.Controls.Add(Me.tabSqlSummary)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tabFields
        '
        Me.tabFields.Controls.Add(Me.TreeList1)
        Me.tabFields.Name = "tabFields"
        Me.tabFields.Text = "Selected Fields"
        '
        'tabParameters
        '
        Me.tabParameters.Controls.Add(Me.treelistParameters)
        Me.tabParameters.Name = "tabParameters"
        Me.tabParameters.Text = "Parameters"
        '
        'tabSql
        '
        Me.tabSql.Controls.Add(Me.txt_Sql)
        Me.tabSql.Name = "tabSql"
        Me.tabSql.Text = "SQL"
        '
        'tabSqlSummary
        '
        Me.tabSqlSummary.Controls.Add(Me.txt_SqlSummary)
        Me.tabSqlSummary.Name = "tabSqlSummary"
        Me.tabSqlSummary.Text = "Summary SQL"
        '
        'TreeList1
        '
        Me.TreeList1.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.colID, Me.colType, Me.colField, Me.colTable, Me.colGroupBy, Me.colSort, Me.colSortOrder, Me.colVisible, Me.colCriteria, Me.colOr1, Me.colOr2, Me.colOr3, Me.colOr4, Me.colOr5, Me.colAlias, Me.colDescription})
        Me.TreeList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeList1.Name = "TreeList1"
        Me.colID.Caption = "ID"
        Me.colType.Caption = "Type"
        Me.colType.Visible = True
        Me.colType.VisibleIndex = 0
        Me.colField.Caption = "Field"
        Me.colField.Visible = True
        Me.colField.VisibleIndex = 1
        Me.colTable.Caption = "Table"
        Me.colTable.Visible = True
        Me.colTable.VisibleIndex = 2
        Me.colGroupBy.Caption = "Group By"
        Me.colGroupBy.Visible = True
        Me.colGroupBy.VisibleIndex = 3
        Me.colSort.Caption = "Sort"
        Me.colSort.Visible = True
        Me.colSort.VisibleIndex = 4
        Me.colSortOrder.Caption = "Sort Order"
        Me.colSortOrder.Visible = True
        Me.colSortOrder.VisibleIndex = 5
        Me.colVisible.Caption = "Visible"
        Me.colVisible.Visible = True
        Me.colVisible.VisibleIndex = 6
        Me.colCriteria.Caption = "Criteria"
        Me.colCriteria.Visible = True
        Me.colCriteria.VisibleIndex = 7
        Me.colOr1.Caption = "Or"
        Me.colOr1.Visible = True
        Me.colOr1.VisibleIndex = 8
        Me.colOr2.Caption = "Or"
        Me.colOr2.Visible = True
        Me.colOr2.VisibleIndex = 9
        Me.colOr3.Caption = "Or"
        Me.colOr3.Visible = True
        Me.colOr3.VisibleIndex = 10
        Me.colOr4.Caption = "Or"
        Me.colOr4.Visible = True
        Me.colOr4.VisibleIndex = 11
        Me.colOr5.Caption = "Or"
        Me.colOr5.Visible = True
        Me.colOr5.VisibleIndex = 12
        Me.colAlias.Caption = "Alias"
        Me.colAlias.Visible = True
        Me.colAlias.VisibleIndex = 13
        Me.colDescription.Caption = "Description"
        '
        'treelistParameters
        '
        Me.treelistParameters.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.colParamGUID, Me.colParamID, Me.colParamDesc, Me.colParamDefault})
        Me.treelistParameters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treelistParameters.Name = "treelistParameters"
        Me.colParamGUID.Caption = "GUID"
        Me.colParamID.Caption = "SQL ID"
        Me.colParamID.Visible = True
        Me.colParamID.VisibleIndex = 0
        Me.colParamDesc.Caption = "Description"
        Me.colParamDesc.Visible = True
        Me.colParamDesc.VisibleIndex = 1
        Me.colParamDefault.Caption = "Default Value"
        Me.colParamDefault.Visible = True
        Me.colParamDefault.VisibleIndex = 2
        '
        'txt_Sql
        '
        Me.txt_Sql.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_Sql.Name = "txt_Sql"
        '
        'txt_SqlSummary
        '
        Me.txt_SqlSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_SqlSummary.Name = "txt_SqlSummary"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Queries (*.EDQ)|*.EDQ;*.edq"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "EDQ"
        Me.SaveFileDialog1.Filter = "Queries (*.EDQ)|*.EDQ"
        '
        'RibbonForm2
        '
        Me.ClientSize = New System.Drawing.Size(1060, 640)
        Me.Controls.Add(Me.SplitContainerMain)
        Me.Controls.Add(Me.RibbonControl)
        Me.Name = "RibbonForm2"
        Me.Ribbon = Me.RibbonControl
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Query Designer"
        Me.SplitContainerMain.Panel1.ResumeLayout(False)
        Me.SplitContainerMain.Panel2.ResumeLayout(False)
        Me.SplitContainerMain.ResumeLayout(False)
        Me.pnlDesign.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treelistParameters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents ApplicationMenu As DevExpress.XtraBars.Ribbon.ApplicationMenu
    Friend WithEvents barNewQuery As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barOpenQuery As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barSaveQuery As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barAbout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barExit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barAddTable As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barConnections As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barBuilder As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barCriteria As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barSummaryType As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barAdHocs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barExplorer As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barReport As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents SplitContainerMain As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlDesign As System.Windows.Forms.Panel
    Friend WithEvents pnlLayout As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabFields As System.Windows.Forms.TabPage
    Friend WithEvents tabParameters As System.Windows.Forms.TabPage
    Friend WithEvents tabSql As System.Windows.Forms.TabPage
    Friend WithEvents tabSqlSummary As System.Windows.Forms.TabPage
    Friend WithEvents TreeList1 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents treelistParameters As DevExpress.XtraTreeList.TreeList
    Friend WithEvents colID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colType As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colField As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colTable As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colGroupBy As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colSort As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colSortOrder As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colVisible As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colCriteria As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colOr1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colOr2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colOr3 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colOr4 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colOr5 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colAlias As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colDescription As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colParamGUID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colParamID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colParamDesc As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colParamDefault As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents txt_Sql As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents txt_SqlSummary As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
