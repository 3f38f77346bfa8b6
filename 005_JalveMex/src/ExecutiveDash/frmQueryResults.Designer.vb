Namespace ExecutiveDash
Partial Class frmQueryResults
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btn_Done As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_Sum As System.Windows.Forms.RadioButton
    Friend WithEvents chk_AVG As System.Windows.Forms.RadioButton
    Friend WithEvents chk_none As System.Windows.Forms.RadioButton
    Friend WithEvents DataGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents lbl_NumRecords As System.Windows.Forms.Label
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnu_SelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Copy As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_ExportToExcel As System.Windows.Forms.MenuItem
    Friend WithEvents ExportResultsToAccess As System.Windows.Forms.Button
    Friend WithEvents mnu_SumByGroup As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_RemovesumByGroup As System.Windows.Forms.MenuItem
    Friend WithEvents btn_Autosize As System.Windows.Forms.Button
    Friend WithEvents mnu_CSV As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnu_Export_PDF As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Export_RTF As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Export_XLS As System.Windows.Forms.MenuItem
    Friend WithEvents btn_SaveLayout As System.Windows.Forms.Button
    Friend WithEvents btn_DelLayout As System.Windows.Forms.Button
    Friend WithEvents Mnu_AdHocDrillDown As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQueryResults))
        Dim Style1 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style2 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style3 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style4 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style5 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style6 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style7 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style8 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style9 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style10 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style11 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style12 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style13 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Me.btn_Done = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ExportResultsToAccess = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chk_none = New System.Windows.Forms.RadioButton
        Me.chk_AVG = New System.Windows.Forms.RadioButton
        Me.chk_Sum = New System.Windows.Forms.RadioButton
        Me.DataGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnu_SumByGroup = New System.Windows.Forms.MenuItem
        Me.mnu_RemovesumByGroup = New System.Windows.Forms.MenuItem
        Me.mnu_SelectAll = New System.Windows.Forms.MenuItem
        Me.mnu_Copy = New System.Windows.Forms.MenuItem
        Me.mnu_CSV = New System.Windows.Forms.MenuItem
        Me.mnu_Export_PDF = New System.Windows.Forms.MenuItem
        Me.mnu_Export_RTF = New System.Windows.Forms.MenuItem
        Me.mnu_Export_XLS = New System.Windows.Forms.MenuItem
        Me.mnu_ExportToExcel = New System.Windows.Forms.MenuItem
        Me.Mnu_AdHocDrillDown = New System.Windows.Forms.MenuItem
        Me.lbl_NumRecords = New System.Windows.Forms.Label
        Me.btn_Autosize = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btn_SaveLayout = New System.Windows.Forms.Button
        Me.btn_DelLayout = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_Done
        '
        Me.btn_Done.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Done.Location = New System.Drawing.Point(616, 456)
        Me.btn_Done.Name = "btn_Done"
        Me.btn_Done.Size = New System.Drawing.Size(75, 23)
        Me.btn_Done.TabIndex = 2
        Me.btn_Done.Text = "Done"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(104, 456)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(128, 23)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Export To Excel"
        Me.Button2.Visible = False
        '
        'ExportResultsToAccess
        '
        Me.ExportResultsToAccess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExportResultsToAccess.Enabled = False
        Me.ExportResultsToAccess.Location = New System.Drawing.Point(8, 456)
        Me.ExportResultsToAccess.Name = "ExportResultsToAccess"
        Me.ExportResultsToAccess.Size = New System.Drawing.Size(176, 23)
        Me.ExportResultsToAccess.TabIndex = 4
        Me.ExportResultsToAccess.Text = "Export to MS Access Database"
        Me.ExportResultsToAccess.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.AddRange(New Object() {"Normal", "Inverted", "Form", "Group By", "Multiple Lines", "Hierarchial", "Multiple Lines Fixed"})
        Me.ComboBox1.Location = New System.Drawing.Point(56, 6)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(160, 21)
        Me.ComboBox1.TabIndex = 6
        Me.ComboBox1.Text = "Normal"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "View:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(384, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Odd Row:"
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(376, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Even Row:"
        Me.Label5.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chk_none)
        Me.GroupBox1.Controls.Add(Me.chk_AVG)
        Me.GroupBox1.Controls.Add(Me.chk_Sum)
        Me.GroupBox1.Location = New System.Drawing.Point(240, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(133, 40)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Footers"
        '
        'chk_none
        '
        Me.chk_none.Checked = True
        Me.chk_none.Location = New System.Drawing.Point(8, 16)
        Me.chk_none.Name = "chk_none"
        Me.chk_none.Size = New System.Drawing.Size(56, 16)
        Me.chk_none.TabIndex = 20
        Me.chk_none.TabStop = True
        Me.chk_none.Text = "None"
        '
        'chk_AVG
        '
        Me.chk_AVG.Location = New System.Drawing.Point(128, 16)
        Me.chk_AVG.Name = "chk_AVG"
        Me.chk_AVG.Size = New System.Drawing.Size(48, 16)
        Me.chk_AVG.TabIndex = 19
        Me.chk_AVG.Text = "AVG"
        Me.chk_AVG.Visible = False
        '
        'chk_Sum
        '
        Me.chk_Sum.Location = New System.Drawing.Point(72, 16)
        Me.chk_Sum.Name = "chk_Sum"
        Me.chk_Sum.Size = New System.Drawing.Size(55, 16)
        Me.chk_Sum.TabIndex = 18
        Me.chk_Sum.Text = "SUM"
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowHorizontalSplit = True
        Me.DataGrid1.AllowVerticalSplit = True
        Me.DataGrid1.AlternatingRows = True
        Me.DataGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid1.CaptionHeight = 17
        Me.DataGrid1.CaptionStyle = Style1
        Me.DataGrid1.CollapseColor = System.Drawing.Color.Black
        Me.DataGrid1.ColumnFooters = True
        Me.DataGrid1.ContextMenu = Me.ContextMenu1
        Me.DataGrid1.EditorStyle = Style2
        Me.DataGrid1.EvenRowStyle = Style3
        Me.DataGrid1.ExpandColor = System.Drawing.Color.Black
        Me.DataGrid1.FilterBar = True
        Me.DataGrid1.FilterBarStyle = Style4
        Me.DataGrid1.FooterStyle = Style5
        Me.DataGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.DataGrid1.GroupStyle = Style6
        Me.DataGrid1.HeadingStyle = Style7
        Me.DataGrid1.HighLightRowStyle = Style8
        Me.DataGrid1.Images.Add(CType(resources.GetObject("DataGrid1.Images"), System.Drawing.Image))
        Me.DataGrid1.InactiveStyle = Style9
        Me.DataGrid1.Location = New System.Drawing.Point(8, 56)
        Me.DataGrid1.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.DottedCellBorder
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.OddRowStyle = Style10
        Me.DataGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DataGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DataGrid1.PreviewInfo.ZoomFactor = 75
        Me.DataGrid1.PrintInfo.PageSettings = CType(resources.GetObject("DataGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DataGrid1.PrintInfo.ShowOptionsDialog = False
        Me.DataGrid1.RecordSelectorStyle = Style11
        Me.DataGrid1.RecordSelectorWidth = 17
        Me.DataGrid1.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.DataGrid1.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.Single
        Me.DataGrid1.RowHeight = 15
        Me.DataGrid1.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.DataGrid1.SelectedStyle = Style12
        Me.DataGrid1.Size = New System.Drawing.Size(688, 384)
        Me.DataGrid1.Style = Style13
        Me.DataGrid1.TabIndex = 20
        Me.DataGrid1.Text = "C1TrueDBGrid1"
        Me.DataGrid1.PropBag = resources.GetString("DataGrid1.PropBag")
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_SumByGroup, Me.mnu_RemovesumByGroup, Me.mnu_SelectAll, Me.mnu_Copy, Me.mnu_CSV, Me.mnu_Export_PDF, Me.mnu_Export_RTF, Me.mnu_Export_XLS, Me.mnu_ExportToExcel, Me.Mnu_AdHocDrillDown})
        '
        'mnu_SumByGroup
        '
        Me.mnu_SumByGroup.Index = 0
        Me.mnu_SumByGroup.Text = "Sum by Group"
        '
        'mnu_RemovesumByGroup
        '
        Me.mnu_RemovesumByGroup.Index = 1
        Me.mnu_RemovesumByGroup.Text = "Remove Sum by Group"
        '
        'mnu_SelectAll
        '
        Me.mnu_SelectAll.Index = 2
        Me.mnu_SelectAll.Text = "Select All"
        '
        'mnu_Copy
        '
        Me.mnu_Copy.Index = 3
        Me.mnu_Copy.Text = "Copy"
        '
        'mnu_CSV
        '
        Me.mnu_CSV.Index = 4
        Me.mnu_CSV.Text = "Export to CSV (text file)"
        '
        'mnu_Export_PDF
        '
        Me.mnu_Export_PDF.Index = 5
        Me.mnu_Export_PDF.Text = "Export to PDF"
        '
        'mnu_Export_RTF
        '
        Me.mnu_Export_RTF.Index = 6
        Me.mnu_Export_RTF.Text = "Export to RTF"
        '
        'mnu_Export_XLS
        '
        Me.mnu_Export_XLS.Index = 7
        Me.mnu_Export_XLS.Text = "Export to Excel  (Full Format)"
        '
        'mnu_ExportToExcel
        '
        Me.mnu_ExportToExcel.Index = 8
        Me.mnu_ExportToExcel.Text = "Export to Excel (Simple Table)"
        '
        'Mnu_AdHocDrillDown
        '
        Me.Mnu_AdHocDrillDown.Index = 9
        Me.Mnu_AdHocDrillDown.Text = "AdHoc Drill Down"
        '
        'lbl_NumRecords
        '
        Me.lbl_NumRecords.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_NumRecords.Location = New System.Drawing.Point(400, 464)
        Me.lbl_NumRecords.Name = "lbl_NumRecords"
        Me.lbl_NumRecords.Size = New System.Drawing.Size(187, 20)
        Me.lbl_NumRecords.TabIndex = 24
        Me.lbl_NumRecords.Text = "Query Retrieved 1 Record(s)"
        '
        'btn_Autosize
        '
        Me.btn_Autosize.Location = New System.Drawing.Point(496, 8)
        Me.btn_Autosize.Name = "btn_Autosize"
        Me.btn_Autosize.Size = New System.Drawing.Size(75, 23)
        Me.btn_Autosize.TabIndex = 25
        Me.btn_Autosize.Text = "Autosize"
        '
        'btn_SaveLayout
        '
        Me.btn_SaveLayout.Location = New System.Drawing.Point(584, 8)
        Me.btn_SaveLayout.Name = "btn_SaveLayout"
        Me.btn_SaveLayout.Size = New System.Drawing.Size(88, 23)
        Me.btn_SaveLayout.TabIndex = 26
        Me.btn_SaveLayout.Text = "Save Layout"
        '
        'btn_DelLayout
        '
        Me.btn_DelLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btn_DelLayout.Location = New System.Drawing.Point(584, 32)
        Me.btn_DelLayout.Name = "btn_DelLayout"
        Me.btn_DelLayout.Size = New System.Drawing.Size(88, 23)
        Me.btn_DelLayout.TabIndex = 27
        Me.btn_DelLayout.Text = "Delete Layout"
        Me.btn_DelLayout.UseVisualStyleBackColor = False
        '
        'frmQueryResults
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(710, 484)
        Me.Controls.Add(Me.btn_DelLayout)
        Me.Controls.Add(Me.btn_SaveLayout)
        Me.Controls.Add(Me.btn_Autosize)
        Me.Controls.Add(Me.btn_Done)
        Me.Controls.Add(Me.lbl_NumRecords)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.ExportResultsToAccess)
        Me.Controls.Add(Me.Button2)
        Me.Name = "frmQueryResults"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Results"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
