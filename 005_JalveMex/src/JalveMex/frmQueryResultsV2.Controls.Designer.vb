Namespace JalveMex
    Partial Class frmQueryResultsV2
        Inherits System.Windows.Forms.Form

        Friend WithEvents NavBarControl1 As DevExpress.XtraNavBar.NavBarControl
        Friend WithEvents nbGroupGridViews As DevExpress.XtraNavBar.NavBarGroup
        Friend WithEvents nbGroupGridLayouts As DevExpress.XtraNavBar.NavBarGroup
        Friend WithEvents nbGroupGridData As DevExpress.XtraNavBar.NavBarGroup
        Friend WithEvents NavBarItem1 As DevExpress.XtraNavBar.NavBarItem
        Friend WithEvents NavBarGroupControlContainer1 As DevExpress.XtraNavBar.NavBarGroupControlContainer
        Friend WithEvents btn_Autosize As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents NavBarGroupControlContainer2 As DevExpress.XtraNavBar.NavBarGroupControlContainer
        Friend WithEvents NavBarGroupControlContainer3 As DevExpress.XtraNavBar.NavBarGroupControlContainer
        Friend WithEvents btn_UnselectAllRows As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents btn_SelectAllRows As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents btnRestoreDefault As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents btnRemoveLayout As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents btnSaveLayout As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents btn_HideShow As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents btn_ExportExcel As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents DataGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Friend WithEvents lbl_NumRecords As System.Windows.Forms.Label
        Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
        Friend WithEvents sb_Footers As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents lblRowsSelected As System.Windows.Forms.Label
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents mnu_SumByGroup As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnu_RemovesumByGroup As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnu_SelectAll As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnu_Copy As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnu_CSV As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnu_Export_PDF As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnu_Export_RTF As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnu_Export_XLS As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnu_ExportToExcel As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents Mnu_AdHocDrillDown As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents lbl_RowsCopied As System.Windows.Forms.Label
        Friend WithEvents lstGroupSums As System.Windows.Forms.CheckedListBox
        Friend WithEvents NavBarGroupControlContainer4 As DevExpress.XtraNavBar.NavBarGroupControlContainer
        Friend WithEvents btn_CollapseAll As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents btn_ExpandAll As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents GridGroups As DevExpress.XtraNavBar.NavBarGroup
        Friend WithEvents mnu_CopyToClipboardWheadingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents cmbLayouts As System.Windows.Forms.ComboBox
        Friend WithEvents Label3 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents CE_Odd As DevExpress.XtraEditors.ColorEdit
        Friend WithEvents CE_Even As DevExpress.XtraEditors.ColorEdit
        Friend WithEvents btn_NativeView As DevExpress.XtraEditors.SimpleButton
        Friend WithEvents sb_RTL As DevExpress.XtraEditors.SimpleButton
    End Class
End Namespace
