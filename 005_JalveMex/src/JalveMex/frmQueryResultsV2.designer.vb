Namespace JalveMex
Partial Class frmQueryResultsV2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQueryResultsV2))
        Me.NavBarControl1 = New DevExpress.XtraNavBar.NavBarControl
        Me.nbGroupGridViews = New DevExpress.XtraNavBar.NavBarGroup
        Me.NavBarGroupControlContainer1 = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.btn_Autosize = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Footers = New DevExpress.XtraEditors.SimpleButton
        Me.NavBarGroupControlContainer2 = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.sb_RTL = New DevExpress.XtraEditors.SimpleButton
        Me.btn_NativeView = New DevExpress.XtraEditors.SimpleButton
        Me.CE_Odd = New DevExpress.XtraEditors.ColorEdit
        Me.CE_Even = New DevExpress.XtraEditors.ColorEdit
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbLayouts = New System.Windows.Forms.ComboBox
        Me.btnRestoreDefault = New DevExpress.XtraEditors.SimpleButton
        Me.btnRemoveLayout = New DevExpress.XtraEditors.SimpleButton
        Me.btnSaveLayout = New DevExpress.XtraEditors.SimpleButton
        Me.NavBarGroupControlContainer3 = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnu_SumByGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_RemovesumByGroup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_SelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_CopyToClipboardWheadingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_CSV = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Export_PDF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Export_RTF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_Export_XLS = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu_ExportToExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.Mnu_AdHocDrillDown = New System.Windows.Forms.ToolStripMenuItem
        Me.btn_ExportExcel = New DevExpress.XtraEditors.SimpleButton
        Me.btn_UnselectAllRows = New DevExpress.XtraEditors.SimpleButton
        Me.btn_SelectAllRows = New DevExpress.XtraEditors.SimpleButton
        Me.NavBarGroupControlContainer4 = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.btn_CollapseAll = New DevExpress.XtraEditors.SimpleButton
        Me.btn_ExpandAll = New DevExpress.XtraEditors.SimpleButton
        Me.lstGroupSums = New System.Windows.Forms.CheckedListBox
        Me.nbGroupGridLayouts = New DevExpress.XtraNavBar.NavBarGroup
        Me.nbGroupGridData = New DevExpress.XtraNavBar.NavBarGroup
        Me.GridGroups = New DevExpress.XtraNavBar.NavBarGroup
        Me.NavBarItem1 = New DevExpress.XtraNavBar.NavBarItem
        Me.btn_HideShow = New DevExpress.XtraEditors.SimpleButton
        Me.DataGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.lbl_NumRecords = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.lblRowsSelected = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbl_RowsCopied = New System.Windows.Forms.Label
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NavBarControl1.SuspendLayout()
        Me.NavBarGroupControlContainer1.SuspendLayout()
        Me.NavBarGroupControlContainer2.SuspendLayout()
        CType(Me.CE_Odd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CE_Even.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NavBarGroupControlContainer3.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.NavBarGroupControlContainer4.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NavBarControl1
        '
        Me.NavBarControl1.ActiveGroup = Me.nbGroupGridViews
        Me.NavBarControl1.AllowDrop = False
        Me.NavBarControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NavBarControl1.ContentButtonHint = Nothing
        Me.NavBarControl1.Controls.Add(Me.NavBarGroupControlContainer1)
        Me.NavBarControl1.Controls.Add(Me.NavBarGroupControlContainer2)
        Me.NavBarControl1.Controls.Add(Me.NavBarGroupControlContainer3)
        Me.NavBarControl1.Controls.Add(Me.NavBarGroupControlContainer4)
        Me.NavBarControl1.DragDropFlags = CType(0, DevExpress.XtraNavBar.NavBarDragDrop)
        Me.NavBarControl1.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.nbGroupGridViews, Me.nbGroupGridLayouts, Me.nbGroupGridData, Me.GridGroups})
        Me.NavBarControl1.Items.AddRange(New DevExpress.XtraNavBar.NavBarItem() {Me.NavBarItem1})
        Me.NavBarControl1.Location = New System.Drawing.Point(5, 29)
        Me.NavBarControl1.Name = "NavBarControl1"
        Me.NavBarControl1.OptionsNavPane.ExpandedWidth = 155
        Me.NavBarControl1.Size = New System.Drawing.Size(155, 475)
        Me.NavBarControl1.TabIndex = 0
        Me.NavBarControl1.Text = "NavBarControl1"
        Me.NavBarControl1.View = New DevExpress.XtraNavBar.ViewInfo.StandardSkinExplorerBarViewInfoRegistrator("Lilian")
        '
        'nbGroupGridViews
        '
        Me.nbGroupGridViews.Caption = "Grid Views"
        Me.nbGroupGridViews.ControlContainer = Me.NavBarGroupControlContainer1
        Me.nbGroupGridViews.Expanded = True
        Me.nbGroupGridViews.GroupClientHeight = 62
        Me.nbGroupGridViews.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.nbGroupGridViews.Name = "nbGroupGridViews"
        '
        'NavBarGroupControlContainer1
        '
        Me.NavBarGroupControlContainer1.Controls.Add(Me.btn_Autosize)
        Me.NavBarGroupControlContainer1.Controls.Add(Me.sb_Footers)
        Me.NavBarGroupControlContainer1.Name = "NavBarGroupControlContainer1"
        Me.NavBarGroupControlContainer1.Size = New System.Drawing.Size(153, 61)
        Me.NavBarGroupControlContainer1.TabIndex = 0
        '
        'btn_Autosize
        '
        Me.btn_Autosize.Location = New System.Drawing.Point(5, 4)
        Me.btn_Autosize.Name = "btn_Autosize"
        Me.btn_Autosize.Size = New System.Drawing.Size(144, 23)
        Me.btn_Autosize.TabIndex = 0
        Me.btn_Autosize.Text = "Autofit Grid Columns"
        '
        'sb_Footers
        '
        Me.sb_Footers.Location = New System.Drawing.Point(4, 30)
        Me.sb_Footers.Name = "sb_Footers"
        Me.sb_Footers.Size = New System.Drawing.Size(146, 23)
        Me.sb_Footers.TabIndex = 27
        Me.sb_Footers.Text = "Sum Footers"
        '
        'NavBarGroupControlContainer2
        '
        Me.NavBarGroupControlContainer2.Controls.Add(Me.sb_RTL)
        Me.NavBarGroupControlContainer2.Controls.Add(Me.btn_NativeView)
        Me.NavBarGroupControlContainer2.Controls.Add(Me.CE_Odd)
        Me.NavBarGroupControlContainer2.Controls.Add(Me.CE_Even)
        Me.NavBarGroupControlContainer2.Controls.Add(Me.Label3)
        Me.NavBarGroupControlContainer2.Controls.Add(Me.Label2)
        Me.NavBarGroupControlContainer2.Controls.Add(Me.cmbLayouts)
        Me.NavBarGroupControlContainer2.Controls.Add(Me.btnRestoreDefault)
        Me.NavBarGroupControlContainer2.Controls.Add(Me.btnRemoveLayout)
        Me.NavBarGroupControlContainer2.Controls.Add(Me.btnSaveLayout)
        Me.NavBarGroupControlContainer2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.NavBarGroupControlContainer2.Name = "NavBarGroupControlContainer2"
        Me.NavBarGroupControlContainer2.Size = New System.Drawing.Size(153, 139)
        Me.NavBarGroupControlContainer2.TabIndex = 1
        '
        'sb_RTL
        '
        Me.sb_RTL.Location = New System.Drawing.Point(63, 118)
        Me.sb_RTL.Margin = New System.Windows.Forms.Padding(1)
        Me.sb_RTL.Name = "sb_RTL"
        Me.sb_RTL.Size = New System.Drawing.Size(28, 20)
        Me.sb_RTL.TabIndex = 10
        Me.sb_RTL.Text = "RTL"
        Me.sb_RTL.ToolTip = "Select this option to render text Right to Left"
        '
        'btn_NativeView
        '
        Me.btn_NativeView.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btn_NativeView.Appearance.Options.UseForeColor = True
        Me.btn_NativeView.Location = New System.Drawing.Point(78, 76)
        Me.btn_NativeView.Margin = New System.Windows.Forms.Padding(1)
        Me.btn_NativeView.Name = "btn_NativeView"
        Me.btn_NativeView.Size = New System.Drawing.Size(74, 23)
        Me.btn_NativeView.TabIndex = 9
        Me.btn_NativeView.Text = "Use Native"
        Me.btn_NativeView.ToolTip = "Select this to remove any user layouts applied to this grid."
        '
        'CE_Odd
        '
        Me.CE_Odd.EditValue = System.Drawing.Color.Empty
        Me.CE_Odd.Location = New System.Drawing.Point(102, 118)
        Me.CE_Odd.Margin = New System.Windows.Forms.Padding(1)
        Me.CE_Odd.Name = "CE_Odd"
        Me.CE_Odd.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CE_Odd.Size = New System.Drawing.Size(48, 20)
        Me.CE_Odd.TabIndex = 6
        '
        'CE_Even
        '
        Me.CE_Even.EditValue = System.Drawing.Color.Empty
        Me.CE_Even.Location = New System.Drawing.Point(6, 118)
        Me.CE_Even.Margin = New System.Windows.Forms.Padding(1)
        Me.CE_Even.Name = "CE_Even"
        Me.CE_Even.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CE_Even.Size = New System.Drawing.Size(49, 20)
        Me.CE_Even.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(92, 104)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Odd Rows"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 104)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Even Rows"
        '
        'cmbLayouts
        '
        Me.cmbLayouts.FormattingEnabled = True
        Me.cmbLayouts.Location = New System.Drawing.Point(5, 3)
        Me.cmbLayouts.Margin = New System.Windows.Forms.Padding(1)
        Me.cmbLayouts.Name = "cmbLayouts"
        Me.cmbLayouts.Size = New System.Drawing.Size(145, 21)
        Me.cmbLayouts.TabIndex = 4
        '
        'btnRestoreDefault
        '
        Me.btnRestoreDefault.Location = New System.Drawing.Point(4, 76)
        Me.btnRestoreDefault.Margin = New System.Windows.Forms.Padding(1)
        Me.btnRestoreDefault.Name = "btnRestoreDefault"
        Me.btnRestoreDefault.Size = New System.Drawing.Size(67, 23)
        Me.btnRestoreDefault.TabIndex = 3
        Me.btnRestoreDefault.Text = "Use Default"
        Me.btnRestoreDefault.ToolTip = "Select this to apply the saved default layout"
        '
        'btnRemoveLayout
        '
        Me.btnRemoveLayout.Location = New System.Drawing.Point(4, 51)
        Me.btnRemoveLayout.Margin = New System.Windows.Forms.Padding(1)
        Me.btnRemoveLayout.Name = "btnRemoveLayout"
        Me.btnRemoveLayout.Size = New System.Drawing.Size(148, 23)
        Me.btnRemoveLayout.TabIndex = 2
        Me.btnRemoveLayout.Text = "Remove Layout From List"
        '
        'btnSaveLayout
        '
        Me.btnSaveLayout.Location = New System.Drawing.Point(5, 26)
        Me.btnSaveLayout.Margin = New System.Windows.Forms.Padding(1)
        Me.btnSaveLayout.Name = "btnSaveLayout"
        Me.btnSaveLayout.Size = New System.Drawing.Size(147, 23)
        Me.btnSaveLayout.TabIndex = 1
        Me.btnSaveLayout.Text = "Save Current Layout"
        '
        'NavBarGroupControlContainer3
        '
        Me.NavBarGroupControlContainer3.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NavBarGroupControlContainer3.Controls.Add(Me.btn_ExportExcel)
        Me.NavBarGroupControlContainer3.Controls.Add(Me.btn_UnselectAllRows)
        Me.NavBarGroupControlContainer3.Controls.Add(Me.btn_SelectAllRows)
        Me.NavBarGroupControlContainer3.Name = "NavBarGroupControlContainer3"
        Me.NavBarGroupControlContainer3.Size = New System.Drawing.Size(153, 71)
        Me.NavBarGroupControlContainer3.TabIndex = 2
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_SumByGroup, Me.mnu_RemovesumByGroup, Me.mnu_SelectAll, Me.mnu_Copy, Me.mnu_CopyToClipboardWheadingsToolStripMenuItem, Me.mnu_CSV, Me.mnu_Export_PDF, Me.mnu_Export_RTF, Me.mnu_Export_XLS, Me.mnu_ExportToExcel, Me.Mnu_AdHocDrillDown})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(240, 246)
        '
        'mnu_SumByGroup
        '
        Me.mnu_SumByGroup.Name = "mnu_SumByGroup"
        Me.mnu_SumByGroup.Size = New System.Drawing.Size(239, 22)
        Me.mnu_SumByGroup.Text = "Sum By Group"
        '
        'mnu_RemovesumByGroup
        '
        Me.mnu_RemovesumByGroup.Name = "mnu_RemovesumByGroup"
        Me.mnu_RemovesumByGroup.Size = New System.Drawing.Size(239, 22)
        Me.mnu_RemovesumByGroup.Text = "Remove Sum By Group"
        '
        'mnu_SelectAll
        '
        Me.mnu_SelectAll.Name = "mnu_SelectAll"
        Me.mnu_SelectAll.Size = New System.Drawing.Size(239, 22)
        Me.mnu_SelectAll.Text = "Select All"
        '
        'mnu_Copy
        '
        Me.mnu_Copy.Name = "mnu_Copy"
        Me.mnu_Copy.Size = New System.Drawing.Size(239, 22)
        Me.mnu_Copy.Text = "Copy To Clipboard"
        '
        'mnu_CopyToClipboardWheadingsToolStripMenuItem
        '
        Me.mnu_CopyToClipboardWheadingsToolStripMenuItem.Name = "mnu_CopyToClipboardWheadingsToolStripMenuItem"
        Me.mnu_CopyToClipboardWheadingsToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.mnu_CopyToClipboardWheadingsToolStripMenuItem.Text = "Copy To Clipboard w/headings"
        '
        'mnu_CSV
        '
        Me.mnu_CSV.Name = "mnu_CSV"
        Me.mnu_CSV.Size = New System.Drawing.Size(239, 22)
        Me.mnu_CSV.Text = "Export to CSV Text File"
        '
        'mnu_Export_PDF
        '
        Me.mnu_Export_PDF.Name = "mnu_Export_PDF"
        Me.mnu_Export_PDF.Size = New System.Drawing.Size(239, 22)
        Me.mnu_Export_PDF.Text = "Export to PDF"
        '
        'mnu_Export_RTF
        '
        Me.mnu_Export_RTF.Name = "mnu_Export_RTF"
        Me.mnu_Export_RTF.Size = New System.Drawing.Size(239, 22)
        Me.mnu_Export_RTF.Text = "Export to RTF"
        '
        'mnu_Export_XLS
        '
        Me.mnu_Export_XLS.Name = "mnu_Export_XLS"
        Me.mnu_Export_XLS.Size = New System.Drawing.Size(239, 22)
        Me.mnu_Export_XLS.Text = "Export to Excel (Full Format)"
        '
        'mnu_ExportToExcel
        '
        Me.mnu_ExportToExcel.Name = "mnu_ExportToExcel"
        Me.mnu_ExportToExcel.Size = New System.Drawing.Size(239, 22)
        Me.mnu_ExportToExcel.Text = "Export to Excel (Simple Table)"
        Me.mnu_ExportToExcel.Visible = False
        '
        'Mnu_AdHocDrillDown
        '
        Me.Mnu_AdHocDrillDown.Name = "Mnu_AdHocDrillDown"
        Me.Mnu_AdHocDrillDown.Size = New System.Drawing.Size(239, 22)
        Me.Mnu_AdHocDrillDown.Text = "Ad Hoc Drill Down"
        '
        'btn_ExportExcel
        '
        Me.btn_ExportExcel.Appearance.Options.UseTextOptions = True
        Me.btn_ExportExcel.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btn_ExportExcel.Location = New System.Drawing.Point(5, 28)
        Me.btn_ExportExcel.Name = "btn_ExportExcel"
        Me.btn_ExportExcel.Size = New System.Drawing.Size(144, 41)
        Me.btn_ExportExcel.TabIndex = 2
        Me.btn_ExportExcel.Text = "Export Underlying data to Excel"
        '
        'btn_UnselectAllRows
        '
        Me.btn_UnselectAllRows.Location = New System.Drawing.Point(73, 1)
        Me.btn_UnselectAllRows.Name = "btn_UnselectAllRows"
        Me.btn_UnselectAllRows.Size = New System.Drawing.Size(77, 22)
        Me.btn_UnselectAllRows.TabIndex = 1
        Me.btn_UnselectAllRows.Text = "Unselect All"
        '
        'btn_SelectAllRows
        '
        Me.btn_SelectAllRows.Location = New System.Drawing.Point(4, 1)
        Me.btn_SelectAllRows.Name = "btn_SelectAllRows"
        Me.btn_SelectAllRows.Size = New System.Drawing.Size(67, 22)
        Me.btn_SelectAllRows.TabIndex = 0
        Me.btn_SelectAllRows.Text = "Select All"
        '
        'NavBarGroupControlContainer4
        '
        Me.NavBarGroupControlContainer4.Controls.Add(Me.btn_CollapseAll)
        Me.NavBarGroupControlContainer4.Controls.Add(Me.btn_ExpandAll)
        Me.NavBarGroupControlContainer4.Controls.Add(Me.lstGroupSums)
        Me.NavBarGroupControlContainer4.Name = "NavBarGroupControlContainer4"
        Me.NavBarGroupControlContainer4.Size = New System.Drawing.Size(153, 95)
        Me.NavBarGroupControlContainer4.TabIndex = 3
        '
        'btn_CollapseAll
        '
        Me.btn_CollapseAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_CollapseAll.Location = New System.Drawing.Point(77, 70)
        Me.btn_CollapseAll.Name = "btn_CollapseAll"
        Me.btn_CollapseAll.Size = New System.Drawing.Size(67, 22)
        Me.btn_CollapseAll.TabIndex = 30
        Me.btn_CollapseAll.Text = "Collapse All"
        '
        'btn_ExpandAll
        '
        Me.btn_ExpandAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_ExpandAll.Location = New System.Drawing.Point(5, 70)
        Me.btn_ExpandAll.Name = "btn_ExpandAll"
        Me.btn_ExpandAll.Size = New System.Drawing.Size(67, 22)
        Me.btn_ExpandAll.TabIndex = 29
        Me.btn_ExpandAll.Text = "Expand All"
        '
        'lstGroupSums
        '
        Me.lstGroupSums.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstGroupSums.FormattingEnabled = True
        Me.lstGroupSums.Location = New System.Drawing.Point(4, 4)
        Me.lstGroupSums.Name = "lstGroupSums"
        Me.lstGroupSums.Size = New System.Drawing.Size(146, 49)
        Me.lstGroupSums.TabIndex = 28
        '
        'nbGroupGridLayouts
        '
        Me.nbGroupGridLayouts.Caption = "Grid Layouts"
        Me.nbGroupGridLayouts.ControlContainer = Me.NavBarGroupControlContainer2
        Me.nbGroupGridLayouts.Expanded = True
        Me.nbGroupGridLayouts.GroupClientHeight = 140
        Me.nbGroupGridLayouts.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.nbGroupGridLayouts.Name = "nbGroupGridLayouts"
        '
        'nbGroupGridData
        '
        Me.nbGroupGridData.Caption = "Grid Data"
        Me.nbGroupGridData.ControlContainer = Me.NavBarGroupControlContainer3
        Me.nbGroupGridData.Expanded = True
        Me.nbGroupGridData.GroupClientHeight = 72
        Me.nbGroupGridData.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.nbGroupGridData.Name = "nbGroupGridData"
        '
        'GridGroups
        '
        Me.GridGroups.Caption = "Groups and Subtotals"
        Me.GridGroups.ControlContainer = Me.NavBarGroupControlContainer4
        Me.GridGroups.Expanded = True
        Me.GridGroups.GroupClientHeight = 96
        Me.GridGroups.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.GridGroups.Name = "GridGroups"
        '
        'NavBarItem1
        '
        Me.NavBarItem1.Caption = "NavBarItem1"
        Me.NavBarItem1.Name = "NavBarItem1"
        '
        'btn_HideShow
        '
        Me.btn_HideShow.Location = New System.Drawing.Point(7, 3)
        Me.btn_HideShow.Name = "btn_HideShow"
        Me.btn_HideShow.Size = New System.Drawing.Size(33, 23)
        Me.btn_HideShow.TabIndex = 1
        Me.btn_HideShow.Text = "<<<"
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowHorizontalSplit = True
        Me.DataGrid1.AllowVerticalSplit = True
        Me.DataGrid1.AlternatingRows = True
        Me.DataGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid1.ColumnFooters = True
        Me.DataGrid1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGrid1.FilterBar = True
        Me.DataGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.DataGrid1.Images.Add(CType(resources.GetObject("DataGrid1.Images"), System.Drawing.Image))
        Me.DataGrid1.Location = New System.Drawing.Point(165, 30)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DataGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DataGrid1.PreviewInfo.ZoomFactor = 75
        Me.DataGrid1.PrintInfo.PageSettings = CType(resources.GetObject("DataGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DataGrid1.Size = New System.Drawing.Size(509, 474)
        Me.DataGrid1.TabIndex = 21
        Me.DataGrid1.Text = "C1TrueDBGrid1"
        Me.DataGrid1.PropBag = resources.GetString("DataGrid1.PropBag")
        '
        'lbl_NumRecords
        '
        Me.lbl_NumRecords.Location = New System.Drawing.Point(46, 3)
        Me.lbl_NumRecords.Name = "lbl_NumRecords"
        Me.lbl_NumRecords.Size = New System.Drawing.Size(373, 20)
        Me.lbl_NumRecords.TabIndex = 25
        Me.lbl_NumRecords.Text = "Query Retrieved 1 Record(s)"
        '
        'lblRowsSelected
        '
        Me.lblRowsSelected.AutoSize = True
        Me.lblRowsSelected.Location = New System.Drawing.Point(578, 10)
        Me.lblRowsSelected.Name = "lblRowsSelected"
        Me.lblRowsSelected.Size = New System.Drawing.Size(96, 13)
        Me.lblRowsSelected.TabIndex = 26
        Me.lblRowsSelected.Text = "No Rows Selected"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(490, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Rows Selected:"
        '
        'lbl_RowsCopied
        '
        Me.lbl_RowsCopied.Location = New System.Drawing.Point(372, 6)
        Me.lbl_RowsCopied.Name = "lbl_RowsCopied"
        Me.lbl_RowsCopied.Size = New System.Drawing.Size(112, 20)
        Me.lbl_RowsCopied.TabIndex = 28
        Me.lbl_RowsCopied.Text = " "
        '
        'frmQueryResultsV2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(677, 505)
        Me.Controls.Add(Me.lbl_NumRecords)
        Me.Controls.Add(Me.lbl_RowsCopied)
        Me.Controls.Add(Me.lblRowsSelected)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.btn_HideShow)
        Me.Controls.Add(Me.NavBarControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmQueryResultsV2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmQueryResultsV2"
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NavBarControl1.ResumeLayout(False)
        Me.NavBarGroupControlContainer1.ResumeLayout(False)
        Me.NavBarGroupControlContainer2.ResumeLayout(False)
        Me.NavBarGroupControlContainer2.PerformLayout()
        CType(Me.CE_Odd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CE_Even.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NavBarGroupControlContainer3.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.NavBarGroupControlContainer4.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
