Partial Public Class frmBuilder
    Inherits System.Windows.Forms.Form

    Friend WithEvents sb_in As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lb_DistinctData As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents sb_GetdistinctData As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnu_addAsString As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_AddAsNumeric As System.Windows.Forms.MenuItem
    Friend WithEvents sb_Distinct As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_DateJulian As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_DateJulian6 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_CurrentDate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_90DaysAgo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_CaseBuilder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_DateJulian7 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_Filter As System.Windows.Forms.TextBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents sb_CaseBuilderSQL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_DateJulian6SQL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_DateJulian7SQL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_90DaysAgoSQL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Tabctrl2 As System.Windows.Forms.TabControl
    Friend WithEvents sb_CurrentDateSQL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_DateSQL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_DateJulianSQL As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents sb_CurrentDateOracle As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_DateJulian6Oracle As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_DateJulian7Oracle As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents sb_COALESCE As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_CaseBuilderOracle As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_IncreaseFont As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_DecreaseFont As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SB_EXDROW As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SB_WINDOWSUSER As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SB_USER As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_90DaysAgoOracle As DevExpress.XtraEditors.SimpleButton

End Class
