Partial Public Class frmBuilder
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txt_Expression = New System.Windows.Forms.TextBox

        Me.btn_Plus = New DevExpress.XtraEditors.SimpleButton

        Me.Btn_Minus = New DevExpress.XtraEditors.SimpleButton

        Me.btn_Div = New DevExpress.XtraEditors.SimpleButton

        Me.Btn_Mult = New DevExpress.XtraEditors.SimpleButton

        Me.btn_AndSym = New DevExpress.XtraEditors.SimpleButton

        Me.btn_Equals = New DevExpress.XtraEditors.SimpleButton

        Me.btn_GT = New DevExpress.XtraEditors.SimpleButton

        Me.btn_LT = New DevExpress.XtraEditors.SimpleButton

        Me.btn_NotEqual = New DevExpress.XtraEditors.SimpleButton

        Me.btn_AND = New DevExpress.XtraEditors.SimpleButton

        Me.btn_OR = New DevExpress.XtraEditors.SimpleButton

        Me.btn_NOT = New DevExpress.XtraEditors.SimpleButton

        Me.btn_LIKE = New DevExpress.XtraEditors.SimpleButton

        Me.btn_LeftP = New DevExpress.XtraEditors.SimpleButton

        Me.btn_RightP = New DevExpress.XtraEditors.SimpleButton

        Me.TreeList1 = New DevExpress.XtraTreeList.TreeList

        Me.SourceType = New DevExpress.XtraTreeList.Columns.TreeListColumn

        Me.ID = New DevExpress.XtraTreeList.Columns.TreeListColumn

        Me.lb_Values = New DevExpress.XtraEditors.ListBoxControl

        Me.btn_OK = New DevExpress.XtraEditors.SimpleButton

        Me.btn_Cancel = New DevExpress.XtraEditors.SimpleButton

        Me.btn_Undo = New DevExpress.XtraEditors.SimpleButton

        Me.Panel1 = New System.Windows.Forms.Panel

        Me.Panel2 = New System.Windows.Forms.Panel

        Me.Panel3 = New System.Windows.Forms.Panel

        Me.lb_DistinctData = New DevExpress.XtraEditors.ListBoxControl

        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu

        Me.mnu_addAsString = New System.Windows.Forms.MenuItem

        Me.mnu_AddAsNumeric = New System.Windows.Forms.MenuItem

        Me.sb_GetdistinctData = New DevExpress.XtraEditors.SimpleButton

        Me.Splitter2 = New System.Windows.Forms.Splitter

        Me.Splitter1 = New System.Windows.Forms.Splitter

        Me.sb_Between = New DevExpress.XtraEditors.SimpleButton

        Me.sb_Trim = New DevExpress.XtraEditors.SimpleButton

        Me.sb_Date = New DevExpress.XtraEditors.SimpleButton

        Me.sb_in = New DevExpress.XtraEditors.SimpleButton

        Me.sb_Distinct = New DevExpress.XtraEditors.SimpleButton

        Me.sb_DateJulian = New DevExpress.XtraEditors.SimpleButton

        Me.sb_DateJulian6 = New DevExpress.XtraEditors.SimpleButton

        Me.sb_CurrentDate = New DevExpress.XtraEditors.SimpleButton

        Me.sb_90DaysAgo = New DevExpress.XtraEditors.SimpleButton

        Me.sb_DateJulian7 = New DevExpress.XtraEditors.SimpleButton

        Me.sb_CaseBuilder = New DevExpress.XtraEditors.SimpleButton

        Me.txt_Filter = New System.Windows.Forms.TextBox

        Me.Label1 = New System.Windows.Forms.Label

        Me.Label2 = New System.Windows.Forms.Label

        Me.Tabctrl2 = New System.Windows.Forms.TabControl

        Me.TabPage1 = New System.Windows.Forms.TabPage

        Me.TabPage3 = New System.Windows.Forms.TabPage

        Me.sb_90DaysAgoOracle = New DevExpress.XtraEditors.SimpleButton

        Me.sb_CaseBuilderOracle = New DevExpress.XtraEditors.SimpleButton

        Me.sb_DateJulian7Oracle = New DevExpress.XtraEditors.SimpleButton

        Me.sb_DateJulian6Oracle = New DevExpress.XtraEditors.SimpleButton

        Me.sb_CurrentDateOracle = New DevExpress.XtraEditors.SimpleButton

        Me.TabPage2 = New System.Windows.Forms.TabPage

        Me.sb_DateJulianSQL = New DevExpress.XtraEditors.SimpleButton

        Me.sb_DateSQL = New DevExpress.XtraEditors.SimpleButton

        Me.sb_90DaysAgoSQL = New DevExpress.XtraEditors.SimpleButton

        Me.sb_CurrentDateSQL = New DevExpress.XtraEditors.SimpleButton

        Me.sb_DateJulian7SQL = New DevExpress.XtraEditors.SimpleButton

        Me.sb_DateJulian6SQL = New DevExpress.XtraEditors.SimpleButton

        Me.sb_CaseBuilderSQL = New DevExpress.XtraEditors.SimpleButton

        Me.TabPage4 = New System.Windows.Forms.TabPage

        Me.SB_WINDOWSUSER = New DevExpress.XtraEditors.SimpleButton

        Me.SB_USER = New DevExpress.XtraEditors.SimpleButton

        Me.SB_EXDROW = New DevExpress.XtraEditors.SimpleButton

        Me.sb_COALESCE = New DevExpress.XtraEditors.SimpleButton

        Me.sb_IncreaseFont = New DevExpress.XtraEditors.SimpleButton

        Me.sb_DecreaseFont = New DevExpress.XtraEditors.SimpleButton
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lb_Values, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.lb_DistinctData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tabctrl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        'txt_Expression
        Me.txt_Expression.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txt_Expression.Location = New System.Drawing.Point(8, 8)
        Me.txt_Expression.Multiline = True
        Me.txt_Expression.Name = "txt_Expression"
        Me.txt_Expression.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_Expression.Size = New System.Drawing.Size(520, 232)
        Me.txt_Expression.TabIndex = 0
        'btn_Plus
        Me.btn_Plus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Plus.Location = New System.Drawing.Point(8, 248)
        Me.btn_Plus.Name = "btn_Plus"
        Me.btn_Plus.Size = New System.Drawing.Size(24, 24)
        Me.btn_Plus.TabIndex = 1
        Me.btn_Plus.Text = "+"
        'Btn_Minus
        Me.Btn_Minus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Minus.Location = New System.Drawing.Point(32, 248)
        Me.Btn_Minus.Name = "Btn_Minus"
        Me.Btn_Minus.Size = New System.Drawing.Size(24, 24)
        Me.Btn_Minus.TabIndex = 2
        Me.Btn_Minus.Text = "-"
        'btn_Div
        Me.btn_Div.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Div.Location = New System.Drawing.Point(56, 248)
        Me.btn_Div.Name = "btn_Div"
        Me.btn_Div.Size = New System.Drawing.Size(24, 24)
        Me.btn_Div.TabIndex = 3
        Me.btn_Div.Text = "/"
        'Btn_Mult
        Me.Btn_Mult.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Mult.Location = New System.Drawing.Point(80, 248)
        Me.Btn_Mult.Name = "Btn_Mult"
        Me.Btn_Mult.Size = New System.Drawing.Size(24, 24)
        Me.Btn_Mult.TabIndex = 4
        Me.Btn_Mult.Text = "*"
        'btn_AndSym
        Me.btn_AndSym.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_AndSym.Location = New System.Drawing.Point(104, 248)
        Me.btn_AndSym.Name = "btn_AndSym"
        Me.btn_AndSym.Size = New System.Drawing.Size(24, 24)
        Me.btn_AndSym.TabIndex = 5
        Me.btn_AndSym.Text = "&&"
        'btn_Equals
        Me.btn_Equals.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Equals.Location = New System.Drawing.Point(128, 248)
        Me.btn_Equals.Name = "btn_Equals"
        Me.btn_Equals.Size = New System.Drawing.Size(24, 24)
        Me.btn_Equals.TabIndex = 6
        Me.btn_Equals.Text = "="
        'btn_GT
        Me.btn_GT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_GT.Location = New System.Drawing.Point(152, 248)
        Me.btn_GT.Name = "btn_GT"
        Me.btn_GT.Size = New System.Drawing.Size(24, 24)
        Me.btn_GT.TabIndex = 7
        Me.btn_GT.Text = ">"
        'btn_LT
        Me.btn_LT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_LT.Location = New System.Drawing.Point(176, 248)
        Me.btn_LT.Name = "btn_LT"
        Me.btn_LT.Size = New System.Drawing.Size(24, 24)
        Me.btn_LT.TabIndex = 8
        Me.btn_LT.Text = "<"
        'btn_NotEqual
        Me.btn_NotEqual.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_NotEqual.Location = New System.Drawing.Point(200, 248)
        Me.btn_NotEqual.Name = "btn_NotEqual"
        Me.btn_NotEqual.Size = New System.Drawing.Size(48, 24)
        Me.btn_NotEqual.TabIndex = 9
        Me.btn_NotEqual.Text = "<>"
        'btn_AND
        Me.btn_AND.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_AND.Location = New System.Drawing.Point(272, 248)
        Me.btn_AND.Name = "btn_AND"
        Me.btn_AND.Size = New System.Drawing.Size(40, 24)
        Me.btn_AND.TabIndex = 10
        Me.btn_AND.Text = "AND"
        'btn_OR
        Me.btn_OR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_OR.Location = New System.Drawing.Point(312, 248)
        Me.btn_OR.Name = "btn_OR"
        Me.btn_OR.Size = New System.Drawing.Size(40, 24)
        Me.btn_OR.TabIndex = 11
        Me.btn_OR.Text = "OR"
        'btn_NOT
        Me.btn_NOT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_NOT.Location = New System.Drawing.Point(352, 248)
        Me.btn_NOT.Name = "btn_NOT"
        Me.btn_NOT.Size = New System.Drawing.Size(40, 24)
        Me.btn_NOT.TabIndex = 12
        Me.btn_NOT.Text = "NOT"
        'btn_LIKE
        Me.btn_LIKE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_LIKE.Location = New System.Drawing.Point(392, 248)
        Me.btn_LIKE.Name = "btn_LIKE"
        Me.btn_LIKE.Size = New System.Drawing.Size(40, 24)
        Me.btn_LIKE.TabIndex = 13
        Me.btn_LIKE.Text = "LIKE"
        'btn_LeftP
        Me.btn_LeftP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_LeftP.Location = New System.Drawing.Point(248, 248)
        Me.btn_LeftP.Name = "btn_LeftP"
        Me.btn_LeftP.Size = New System.Drawing.Size(24, 24)
        Me.btn_LeftP.TabIndex = 14
        Me.btn_LeftP.Text = "("
        'btn_RightP
        Me.btn_RightP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_RightP.Location = New System.Drawing.Point(504, 248)
        Me.btn_RightP.Name = "btn_RightP"
        Me.btn_RightP.Size = New System.Drawing.Size(24, 24)
        Me.btn_RightP.TabIndex = 15
        Me.btn_RightP.Text = ")"
        'TreeList1
        Me.TreeList1.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TreeList1.Appearance.Empty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TreeList1.Appearance.Empty.Options.UseBackColor = True
        Me.TreeList1.Appearance.Empty.Options.UseForeColor = True
        Me.TreeList1.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.TreeList1.Appearance.EvenRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TreeList1.Appearance.EvenRow.Options.UseBackColor = True
        Me.TreeList1.Appearance.EvenRow.Options.UseForeColor = True
        Me.TreeList1.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.TreeList1.Appearance.FocusedCell.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TreeList1.Appearance.FocusedCell.Options.UseBackColor = True
        Me.TreeList1.Appearance.FocusedCell.Options.UseForeColor = True
        Me.TreeList1.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TreeList1.Appearance.FocusedRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TreeList1.Appearance.FocusedRow.Options.UseBackColor = True
        Me.TreeList1.Appearance.FocusedRow.Options.UseForeColor = True
        Me.TreeList1.Appearance.FooterPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TreeList1.Appearance.FooterPanel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TreeList1.Appearance.FooterPanel.Options.UseBackColor = True
        Me.TreeList1.Appearance.FooterPanel.Options.UseForeColor = True
        Me.TreeList1.Appearance.GroupButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TreeList1.Appearance.GroupButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TreeList1.Appearance.GroupButton.Options.UseBackColor = True
        Me.TreeList1.Appearance.GroupButton.Options.UseForeColor = True
        Me.TreeList1.Appearance.GroupFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(202, Byte), Integer))
        Me.TreeList1.Appearance.GroupFooter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TreeList1.Appearance.GroupFooter.Options.UseBackColor = True
        Me.TreeList1.Appearance.GroupFooter.Options.UseForeColor = True
        Me.TreeList1.Appearance.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TreeList1.Appearance.HeaderPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.TreeList1.Appearance.HeaderPanel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TreeList1.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.TreeList1.Appearance.HeaderPanel.Options.UseFont = True
        Me.TreeList1.Appearance.HeaderPanel.Options.UseForeColor = True
        Me.TreeList1.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TreeList1.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.TreeList1.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.TreeList1.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.TreeList1.Appearance.HorzLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TreeList1.Appearance.HorzLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TreeList1.Appearance.HorzLine.Options.UseBackColor = True
        Me.TreeList1.Appearance.HorzLine.Options.UseForeColor = True
        Me.TreeList1.Appearance.OddRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TreeList1.Appearance.OddRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TreeList1.Appearance.OddRow.Options.UseBackColor = True
        Me.TreeList1.Appearance.OddRow.Options.UseForeColor = True
        Me.TreeList1.Appearance.Preview.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TreeList1.Appearance.Preview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TreeList1.Appearance.Preview.Options.UseBackColor = True
        Me.TreeList1.Appearance.Preview.Options.UseForeColor = True
        Me.TreeList1.Appearance.Row.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TreeList1.Appearance.Row.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TreeList1.Appearance.Row.Options.UseBackColor = True
        Me.TreeList1.Appearance.Row.Options.UseForeColor = True
        Me.TreeList1.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(10, Byte), Integer), CType(CType(10, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TreeList1.Appearance.SelectedRow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TreeList1.Appearance.SelectedRow.Options.UseBackColor = True
        Me.TreeList1.Appearance.SelectedRow.Options.UseForeColor = True
        Me.TreeList1.Appearance.TreeLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TreeList1.Appearance.TreeLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TreeList1.Appearance.TreeLine.Options.UseBackColor = True
        Me.TreeList1.Appearance.TreeLine.Options.UseForeColor = True
        Me.TreeList1.Appearance.VertLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TreeList1.Appearance.VertLine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TreeList1.Appearance.VertLine.Options.UseBackColor = True
        Me.TreeList1.Appearance.VertLine.Options.UseForeColor = True
        Me.TreeList1.Appearance.VertLine.Options.UseTextOptions = True
        Me.TreeList1.Appearance.VertLine.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.TreeList1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.TreeList1.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.SourceType, Me.ID})
        Me.TreeList1.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeList1.Location = New System.Drawing.Point(0, 0)
        Me.TreeList1.Name = "TreeList1"
        Me.TreeList1.OptionsBehavior.Editable = False
        Me.TreeList1.OptionsBehavior.ShowToolTips = False
        Me.TreeList1.Size = New System.Drawing.Size(240, 276)
        Me.TreeList1.TabIndex = 16
        'SourceType
        Me.SourceType.Caption = "Source"
        Me.SourceType.FieldName = "TreeListColumn1"
        Me.SourceType.Name = "SourceType"
        Me.SourceType.OptionsColumn.AllowSort = False
        Me.SourceType.Visible = True
        Me.SourceType.VisibleIndex = 0
        'ID
        Me.ID.Caption = "ID"
        Me.ID.FieldName = "TreeListColumn1"
        Me.ID.Name = "ID"
        Me.ID.OptionsColumn.AllowSort = False
        'lb_Values
        Me.lb_Values.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.lb_Values.Appearance.Options.UseBackColor = True
        Me.lb_Values.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.lb_Values.Dock = System.Windows.Forms.DockStyle.Left
        Me.lb_Values.ItemHeight = 15
        Me.lb_Values.Location = New System.Drawing.Point(0, 0)
        Me.lb_Values.Name = "lb_Values"
        Me.lb_Values.Size = New System.Drawing.Size(280, 276)
        Me.lb_Values.TabIndex = 17
        'btn_OK
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.Location = New System.Drawing.Point(680, 8)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(64, 23)
        Me.btn_OK.TabIndex = 18
        Me.btn_OK.Text = "OK"
        'btn_Cancel
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.Location = New System.Drawing.Point(616, 8)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(56, 23)
        Me.btn_Cancel.TabIndex = 19
        Me.btn_Cancel.Text = "Cancel"
        'btn_Undo
        Me.btn_Undo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Undo.Location = New System.Drawing.Point(544, 8)
        Me.btn_Undo.Name = "btn_Undo"
        Me.btn_Undo.Size = New System.Drawing.Size(64, 23)
        Me.btn_Undo.TabIndex = 20
        Me.btn_Undo.Text = "Undo"
        'Panel1
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.TreeList1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 302)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(760, 280)
        Me.Panel1.TabIndex = 21
        'Panel2
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.Splitter2)
        Me.Panel2.Controls.Add(Me.lb_Values)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(243, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(513, 276)
        Me.Panel2.TabIndex = 20
        'Panel3
        Me.Panel3.Controls.Add(Me.lb_DistinctData)
        Me.Panel3.Controls.Add(Me.sb_GetdistinctData)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(283, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(230, 276)
        Me.Panel3.TabIndex = 21
        'lb_DistinctData
        Me.lb_DistinctData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_DistinctData.Appearance.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_DistinctData.Appearance.Options.UseFont = True
        Me.lb_DistinctData.ContextMenu = Me.ContextMenu1
        Me.lb_DistinctData.ItemHeight = 20
        Me.lb_DistinctData.Location = New System.Drawing.Point(0, 24)
        Me.lb_DistinctData.Name = "lb_DistinctData"
        Me.lb_DistinctData.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lb_DistinctData.Size = New System.Drawing.Size(229, 256)
        Me.lb_DistinctData.TabIndex = 0
        'ContextMenu1
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_addAsString, Me.mnu_AddAsNumeric})
        'mnu_addAsString
        Me.mnu_addAsString.Index = 0
        Me.mnu_addAsString.Text = "Add as string list"
        'mnu_AddAsNumeric
        Me.mnu_AddAsNumeric.Index = 1
        Me.mnu_AddAsNumeric.Text = "Add as numeric list"
        'sb_GetdistinctData
        Me.sb_GetdistinctData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sb_GetdistinctData.Location = New System.Drawing.Point(0, 0)
        Me.sb_GetdistinctData.Name = "sb_GetdistinctData"
        Me.sb_GetdistinctData.Size = New System.Drawing.Size(229, 23)
        Me.sb_GetdistinctData.TabIndex = 1
        Me.sb_GetdistinctData.Text = "Get Values"
        'Splitter2
        Me.Splitter2.Location = New System.Drawing.Point(280, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(3, 276)
        Me.Splitter2.TabIndex = 20
        Me.Splitter2.TabStop = False
        'Splitter1
        Me.Splitter1.Location = New System.Drawing.Point(240, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 276)
        Me.Splitter1.TabIndex = 18
        Me.Splitter1.TabStop = False
        'sb_Between
        Me.sb_Between.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_Between.Location = New System.Drawing.Point(528, 248)
        Me.sb_Between.Name = "sb_Between"
        Me.sb_Between.Size = New System.Drawing.Size(224, 24)
        Me.sb_Between.TabIndex = 22
        Me.sb_Between.Text = "BETWEEN <expr> AND <expr>"
        Me.sb_Between.ToolTip = "Inclusive Between two values, cannot use wildcards"
        'sb_Trim
        Me.sb_Trim.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_Trim.Location = New System.Drawing.Point(102, 32)
        Me.sb_Trim.Name = "sb_Trim"
        Me.sb_Trim.Size = New System.Drawing.Size(96, 24)
        Me.sb_Trim.TabIndex = 23
        Me.sb_Trim.Text = "TRIM ( <expr> )"
        Me.sb_Trim.ToolTip = "Removes Leading and Trailing spaces"
        'sb_Date
        Me.sb_Date.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_Date.Location = New System.Drawing.Point(6, 128)
        Me.sb_Date.Name = "sb_Date"
        Me.sb_Date.Size = New System.Drawing.Size(192, 24)
        Me.sb_Date.TabIndex = 24
        Me.sb_Date.Text = "YYYYMMDD Numeric Date to Date "
        Me.sb_Date.ToolTip = "Convert a date stored in an 8 digit numeric field to an actual Date Type field.  " & _
        "Insert the numeric field between the brackets after the keyword CHAR "
        'sb_in
        Me.sb_in.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_in.Location = New System.Drawing.Point(6, 152)
        Me.sb_in.Name = "sb_in"
        Me.sb_in.Size = New System.Drawing.Size(192, 24)
        Me.sb_in.TabIndex = 25
        Me.sb_in.Text = "In ('x','x')"
        Me.sb_in.ToolTip = "Valid if value is listed in the comma delineated list."
        'sb_Distinct
        Me.sb_Distinct.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_Distinct.Location = New System.Drawing.Point(432, 248)
        Me.sb_Distinct.Name = "sb_Distinct"
        Me.sb_Distinct.Size = New System.Drawing.Size(72, 23)
        Me.sb_Distinct.TabIndex = 26
        Me.sb_Distinct.Text = "DISTINCT"
        Me.sb_Distinct.ToolTip = "Use in a Calculated field prior to a field name to remove duplicate entries"
        'sb_DateJulian
        Me.sb_DateJulian.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_DateJulian.Location = New System.Drawing.Point(6, 56)
        Me.sb_DateJulian.Name = "sb_DateJulian"
        Me.sb_DateJulian.Size = New System.Drawing.Size(192, 24)
        Me.sb_DateJulian.TabIndex = 27
        Me.sb_DateJulian.Text = "YYDDD Julian date to Date "
        Me.sb_DateJulian.ToolTip = "Convert a date stored in an 5 digit numeric field to an actual Date Type field.  " & _
        "Insert the numeric field between the brackets after the keyword CHAR "
        'sb_DateJulian6
        Me.sb_DateJulian6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_DateJulian6.Location = New System.Drawing.Point(6, 80)
        Me.sb_DateJulian6.Name = "sb_DateJulian6"
        Me.sb_DateJulian6.Size = New System.Drawing.Size(192, 24)
        Me.sb_DateJulian6.TabIndex = 28
        Me.sb_DateJulian6.Text = "CYYDDD Julian date to Date "
        Me.sb_DateJulian6.ToolTip = "Convert a date stored in an 6 digit numeric field to an actual Date Type field.  " & _
        "Insert the numeric field between the brackets after the keyword CHAR "
        'sb_CurrentDate
        Me.sb_CurrentDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_CurrentDate.Location = New System.Drawing.Point(6, 8)
        Me.sb_CurrentDate.Name = "sb_CurrentDate"
        Me.sb_CurrentDate.Size = New System.Drawing.Size(96, 24)
        Me.sb_CurrentDate.TabIndex = 29
        Me.sb_CurrentDate.Text = "Current Date"
        Me.sb_CurrentDate.ToolTip = "Removes Leading and Trailing spaces"
        'sb_90DaysAgo
        Me.sb_90DaysAgo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_90DaysAgo.Location = New System.Drawing.Point(6, 32)
        Me.sb_90DaysAgo.Name = "sb_90DaysAgo"
        Me.sb_90DaysAgo.Size = New System.Drawing.Size(96, 24)
        Me.sb_90DaysAgo.TabIndex = 30
        Me.sb_90DaysAgo.Text = "90 Days Ago"
        Me.sb_90DaysAgo.ToolTip = "Removes Leading and Trailing spaces"
        'sb_DateJulian7
        Me.sb_DateJulian7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_DateJulian7.Location = New System.Drawing.Point(6, 104)
        Me.sb_DateJulian7.Name = "sb_DateJulian7"
        Me.sb_DateJulian7.Size = New System.Drawing.Size(192, 24)
        Me.sb_DateJulian7.TabIndex = 32
        Me.sb_DateJulian7.Text = "YYYYDDD Julian Date to Date "
        Me.sb_DateJulian7.ToolTip = "Convert a date stored in an 7 digit numeric field to an actual Date Type field. "
        'sb_CaseBuilder
        Me.sb_CaseBuilder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_CaseBuilder.Location = New System.Drawing.Point(102, 8)
        Me.sb_CaseBuilder.Name = "sb_CaseBuilder"
        Me.sb_CaseBuilder.Size = New System.Drawing.Size(96, 24)
        Me.sb_CaseBuilder.TabIndex = 31
        Me.sb_CaseBuilder.Text = "CASE Builder"
        Me.sb_CaseBuilder.ToolTip = "Removes Leading and Trailing spaces"
        'txt_Filter
        Me.txt_Filter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_Filter.Enabled = False
        Me.txt_Filter.Location = New System.Drawing.Point(376, 277)
        Me.txt_Filter.Name = "txt_Filter"
        Me.txt_Filter.Size = New System.Drawing.Size(144, 20)
        Me.txt_Filter.TabIndex = 22
        'Label1
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(8, 281)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 16)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Select a field or parameter from below"
        'Label2
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(248, 281)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 16)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Filter Field Listings by:"
        'Tabctrl2
        Me.Tabctrl2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tabctrl2.Controls.Add(Me.TabPage1)
        Me.Tabctrl2.Controls.Add(Me.TabPage3)
        Me.Tabctrl2.Controls.Add(Me.TabPage2)
        Me.Tabctrl2.Controls.Add(Me.TabPage4)
        Me.Tabctrl2.Location = New System.Drawing.Point(536, 40)
        Me.Tabctrl2.Name = "Tabctrl2"
        Me.Tabctrl2.SelectedIndex = 0
        Me.Tabctrl2.Size = New System.Drawing.Size(216, 208)
        Me.Tabctrl2.TabIndex = 34
        'TabPage1
        Me.TabPage1.Controls.Add(Me.sb_DateJulian6)
        Me.TabPage1.Controls.Add(Me.sb_in)
        Me.TabPage1.Controls.Add(Me.sb_DateJulian)
        Me.TabPage1.Controls.Add(Me.sb_Date)
        Me.TabPage1.Controls.Add(Me.sb_CurrentDate)
        Me.TabPage1.Controls.Add(Me.sb_Trim)
        Me.TabPage1.Controls.Add(Me.sb_90DaysAgo)
        Me.TabPage1.Controls.Add(Me.sb_DateJulian7)
        Me.TabPage1.Controls.Add(Me.sb_CaseBuilder)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(208, 182)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "iSeries"
        'TabPage3
        Me.TabPage3.Controls.Add(Me.sb_90DaysAgoOracle)
        Me.TabPage3.Controls.Add(Me.sb_CaseBuilderOracle)
        Me.TabPage3.Controls.Add(Me.sb_DateJulian7Oracle)
        Me.TabPage3.Controls.Add(Me.sb_DateJulian6Oracle)
        Me.TabPage3.Controls.Add(Me.sb_CurrentDateOracle)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(208, 182)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Oracle"
        'sb_90DaysAgoOracle
        Me.sb_90DaysAgoOracle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_90DaysAgoOracle.Location = New System.Drawing.Point(6, 32)
        Me.sb_90DaysAgoOracle.Name = "sb_90DaysAgoOracle"
        Me.sb_90DaysAgoOracle.Size = New System.Drawing.Size(96, 24)
        Me.sb_90DaysAgoOracle.TabIndex = 37
        Me.sb_90DaysAgoOracle.Text = "90 Days Ago"
        Me.sb_90DaysAgoOracle.ToolTip = "Removes Leading and Trailing spaces"
        'sb_CaseBuilderOracle
        Me.sb_CaseBuilderOracle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_CaseBuilderOracle.Location = New System.Drawing.Point(102, 8)
        Me.sb_CaseBuilderOracle.Name = "sb_CaseBuilderOracle"
        Me.sb_CaseBuilderOracle.Size = New System.Drawing.Size(96, 24)
        Me.sb_CaseBuilderOracle.TabIndex = 36
        Me.sb_CaseBuilderOracle.Text = "CASE Builder"
        Me.sb_CaseBuilderOracle.ToolTip = "Removes Leading and Trailing spaces"
        'sb_DateJulian7Oracle
        Me.sb_DateJulian7Oracle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_DateJulian7Oracle.Location = New System.Drawing.Point(8, 104)
        Me.sb_DateJulian7Oracle.Name = "sb_DateJulian7Oracle"
        Me.sb_DateJulian7Oracle.Size = New System.Drawing.Size(192, 24)
        Me.sb_DateJulian7Oracle.TabIndex = 35
        Me.sb_DateJulian7Oracle.Text = "YYYYDDD Julian Date to Date "
        Me.sb_DateJulian7Oracle.ToolTip = "Convert a date stored in an 7 digit numeric field to an actual Date Type field. "
        'sb_DateJulian6Oracle
        Me.sb_DateJulian6Oracle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_DateJulian6Oracle.Location = New System.Drawing.Point(8, 79)
        Me.sb_DateJulian6Oracle.Name = "sb_DateJulian6Oracle"
        Me.sb_DateJulian6Oracle.Size = New System.Drawing.Size(192, 24)
        Me.sb_DateJulian6Oracle.TabIndex = 34
        Me.sb_DateJulian6Oracle.Text = "CYYDDD Julian date to Date "
        Me.sb_DateJulian6Oracle.ToolTip = "Convert a date stored in an 6 digit numeric field to an actual Date Type field.  " & _
        "Insert the numeric field between the brackets after the keyword CHAR "
        'sb_CurrentDateOracle
        Me.sb_CurrentDateOracle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_CurrentDateOracle.Location = New System.Drawing.Point(6, 8)
        Me.sb_CurrentDateOracle.Name = "sb_CurrentDateOracle"
        Me.sb_CurrentDateOracle.Size = New System.Drawing.Size(96, 24)
        Me.sb_CurrentDateOracle.TabIndex = 30
        Me.sb_CurrentDateOracle.Text = "Current Date"
        Me.sb_CurrentDateOracle.ToolTip = "Removes Leading and Trailing spaces"
        'TabPage2
        Me.TabPage2.Controls.Add(Me.sb_DateJulianSQL)
        Me.TabPage2.Controls.Add(Me.sb_DateSQL)
        Me.TabPage2.Controls.Add(Me.sb_90DaysAgoSQL)
        Me.TabPage2.Controls.Add(Me.sb_CurrentDateSQL)
        Me.TabPage2.Controls.Add(Me.sb_DateJulian7SQL)
        Me.TabPage2.Controls.Add(Me.sb_DateJulian6SQL)
        Me.TabPage2.Controls.Add(Me.sb_CaseBuilderSQL)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(208, 182)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "SQLServer"
        'sb_DateJulianSQL
        Me.sb_DateJulianSQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_DateJulianSQL.Location = New System.Drawing.Point(6, 56)
        Me.sb_DateJulianSQL.Name = "sb_DateJulianSQL"
        Me.sb_DateJulianSQL.Size = New System.Drawing.Size(192, 24)
        Me.sb_DateJulianSQL.TabIndex = 38
        Me.sb_DateJulianSQL.Text = "YYDDD Julian date to Date "
        Me.sb_DateJulianSQL.ToolTip = "Convert a date stored in an 5 digit numeric field to an actual Date Type field.  " & _
        "Insert the numeric field between the brackets after the keyword CHAR "
        'sb_DateSQL
        Me.sb_DateSQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_DateSQL.Location = New System.Drawing.Point(6, 128)
        Me.sb_DateSQL.Name = "sb_DateSQL"
        Me.sb_DateSQL.Size = New System.Drawing.Size(192, 24)
        Me.sb_DateSQL.TabIndex = 37
        Me.sb_DateSQL.Text = "YYYYMMDD Numeric Date to Date "
        Me.sb_DateSQL.ToolTip = "Convert a date stored in an 8 digit numeric field to an actual Date Type field.  " & _
        "Insert the numeric field between the brackets after the keyword CHAR "
        'sb_90DaysAgoSQL
        Me.sb_90DaysAgoSQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_90DaysAgoSQL.Location = New System.Drawing.Point(6, 32)
        Me.sb_90DaysAgoSQL.Name = "sb_90DaysAgoSQL"
        Me.sb_90DaysAgoSQL.Size = New System.Drawing.Size(96, 24)
        Me.sb_90DaysAgoSQL.TabIndex = 36
        Me.sb_90DaysAgoSQL.Text = "90 Days Ago"
        Me.sb_90DaysAgoSQL.ToolTip = "Removes Leading and Trailing spaces"
        'sb_CurrentDateSQL
        Me.sb_CurrentDateSQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_CurrentDateSQL.Location = New System.Drawing.Point(6, 8)
        Me.sb_CurrentDateSQL.Name = "sb_CurrentDateSQL"
        Me.sb_CurrentDateSQL.Size = New System.Drawing.Size(96, 24)
        Me.sb_CurrentDateSQL.TabIndex = 35
        Me.sb_CurrentDateSQL.Text = "Current Date"
        Me.sb_CurrentDateSQL.ToolTip = "Removes Leading and Trailing spaces"
        'sb_DateJulian7SQL
        Me.sb_DateJulian7SQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_DateJulian7SQL.Location = New System.Drawing.Point(6, 104)
        Me.sb_DateJulian7SQL.Name = "sb_DateJulian7SQL"
        Me.sb_DateJulian7SQL.Size = New System.Drawing.Size(192, 24)
        Me.sb_DateJulian7SQL.TabIndex = 34
        Me.sb_DateJulian7SQL.Text = "YYYYDDD Julian Date to Date "
        Me.sb_DateJulian7SQL.ToolTip = "Convert a date stored in an 7 digit numeric field to an actual Date Type field. "
        'sb_DateJulian6SQL
        Me.sb_DateJulian6SQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_DateJulian6SQL.Location = New System.Drawing.Point(6, 80)
        Me.sb_DateJulian6SQL.Name = "sb_DateJulian6SQL"
        Me.sb_DateJulian6SQL.Size = New System.Drawing.Size(192, 24)
        Me.sb_DateJulian6SQL.TabIndex = 33
        Me.sb_DateJulian6SQL.Text = "CYYDDD Julian date to Date "
        Me.sb_DateJulian6SQL.ToolTip = "Convert a date stored in an 6 digit numeric field to an actual Date Type field.  " & _
        "Insert the numeric field between the brackets after the keyword CHAR "
        'sb_CaseBuilderSQL
        Me.sb_CaseBuilderSQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_CaseBuilderSQL.Location = New System.Drawing.Point(102, 8)
        Me.sb_CaseBuilderSQL.Name = "sb_CaseBuilderSQL"
        Me.sb_CaseBuilderSQL.Size = New System.Drawing.Size(96, 24)
        Me.sb_CaseBuilderSQL.TabIndex = 32
        Me.sb_CaseBuilderSQL.Text = "CASE Builder"
        Me.sb_CaseBuilderSQL.ToolTip = "Removes Leading and Trailing spaces"
        'TabPage4
        Me.TabPage4.Controls.Add(Me.SB_WINDOWSUSER)
        Me.TabPage4.Controls.Add(Me.SB_USER)
        Me.TabPage4.Controls.Add(Me.SB_EXDROW)
        Me.TabPage4.Controls.Add(Me.sb_COALESCE)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(208, 182)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Misc"
        'SB_WINDOWSUSER
        Me.SB_WINDOWSUSER.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SB_WINDOWSUSER.Location = New System.Drawing.Point(6, 98)
        Me.SB_WINDOWSUSER.Name = "SB_WINDOWSUSER"
        Me.SB_WINDOWSUSER.Size = New System.Drawing.Size(126, 24)
        Me.SB_WINDOWSUSER.TabIndex = 33
        Me.SB_WINDOWSUSER.Text = "%WINDOWSUSER%"
        Me.SB_WINDOWSUSER.ToolTip = "Replaced by the Windows User ID of user executing this query."
        'SB_USER
        Me.SB_USER.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SB_USER.Location = New System.Drawing.Point(6, 68)
        Me.SB_USER.Name = "SB_USER"
        Me.SB_USER.Size = New System.Drawing.Size(126, 24)
        Me.SB_USER.TabIndex = 32
        Me.SB_USER.Text = "%USER%"
        Me.SB_USER.ToolTip = "Replaced by the username in the connection to the data"
        'SB_EXDROW
        Me.SB_EXDROW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SB_EXDROW.Location = New System.Drawing.Point(6, 38)
        Me.SB_EXDROW.Name = "SB_EXDROW"
        Me.SB_EXDROW.Size = New System.Drawing.Size(126, 24)
        Me.SB_EXDROW.TabIndex = 31
        Me.SB_EXDROW.Text = "%EXDROW%"
        Me.SB_EXDROW.ToolTip = "Replaced by the ROW number of the Excel row when used as detail results in and EXD" & _
        " formula"
        'sb_COALESCE
        Me.sb_COALESCE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_COALESCE.Location = New System.Drawing.Point(6, 8)
        Me.sb_COALESCE.Name = "sb_COALESCE"
        Me.sb_COALESCE.Size = New System.Drawing.Size(126, 24)
        Me.sb_COALESCE.TabIndex = 30
        Me.sb_COALESCE.Text = "COALESCE"
        Me.sb_COALESCE.ToolTip = "Returns first Non Null value"
        'sb_IncreaseFont
        Me.sb_IncreaseFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_IncreaseFont.Location = New System.Drawing.Point(528, 273)
        Me.sb_IncreaseFont.Name = "sb_IncreaseFont"
        Me.sb_IncreaseFont.Size = New System.Drawing.Size(24, 24)
        Me.sb_IncreaseFont.TabIndex = 35
        Me.sb_IncreaseFont.Text = "A+"
        'sb_DecreaseFont
        Me.sb_DecreaseFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.sb_DecreaseFont.Location = New System.Drawing.Point(558, 273)
        Me.sb_DecreaseFont.Name = "sb_DecreaseFont"
        Me.sb_DecreaseFont.Size = New System.Drawing.Size(24, 24)
        Me.sb_DecreaseFont.TabIndex = 36
        Me.sb_DecreaseFont.Text = "A-"
        'frmBuilder
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(760, 582)
        Me.Controls.Add(Me.sb_DecreaseFont)
        Me.Controls.Add(Me.sb_IncreaseFont)
        Me.Controls.Add(Me.Tabctrl2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.sb_Distinct)
        Me.Controls.Add(Me.sb_Between)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btn_Undo)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_RightP)
        Me.Controls.Add(Me.btn_LeftP)
        Me.Controls.Add(Me.btn_LIKE)
        Me.Controls.Add(Me.btn_NOT)
        Me.Controls.Add(Me.btn_OR)
        Me.Controls.Add(Me.btn_AND)
        Me.Controls.Add(Me.btn_NotEqual)
        Me.Controls.Add(Me.btn_LT)
        Me.Controls.Add(Me.btn_GT)
        Me.Controls.Add(Me.btn_Equals)
        Me.Controls.Add(Me.btn_AndSym)
        Me.Controls.Add(Me.Btn_Mult)
        Me.Controls.Add(Me.btn_Div)
        Me.Controls.Add(Me.Btn_Minus)
        Me.Controls.Add(Me.btn_Plus)
        Me.Controls.Add(Me.txt_Expression)
        Me.Controls.Add(Me.txt_Filter)
        Me.MinimumSize = New System.Drawing.Size(432, 424)
        Me.Name = "frmBuilder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Builder"
        CType(Me.TreeList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lb_Values, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.lb_DistinctData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tabctrl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
