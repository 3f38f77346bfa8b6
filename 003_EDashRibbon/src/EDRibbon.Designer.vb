Partial Class EDRibbon
    Inherits Microsoft.Office.Tools.Ribbon.OfficeRibbon

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Overrides OfficeRibbon to dispose the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EDTab = New Microsoft.Office.Tools.Ribbon.RibbonTab
        Me.EDDebug = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.ED_ViewLog = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.EDRefreshData = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.ED_RefreshQueries = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator1 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.ED_Calc = New Microsoft.Office.Tools.Ribbon.RibbonSplitButton
        Me.ED_Calc2 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ED_Calc3 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ED_Calc4 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ED_Calc5 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ED_Calc7 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ED_Calc8 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ED_Calc9 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator2 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.ED_GenEXD = New Microsoft.Office.Tools.Ribbon.RibbonSplitButton
        Me.ED_GenEXD1 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ED_GenEXD2 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ED_GenEXD3 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ED_GenEXD4 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.EDDrilldown = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.ED_DrillDown = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.EDTables = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.ED_InsertTable = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator9 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.ED_PivotTable = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.EDFormulaAssistant = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.ED_FormulaAssistant = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.EDOptions = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.ED_Settings = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator10 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.ED_Connections = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.EDPurchase = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.ED_Purchase = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ED_ViewRegistration = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.DM = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.DM_Dist = New Microsoft.Office.Tools.Ribbon.RibbonSplitButton
        Me.DM_Dist1 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.DM_Dist2 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.DM_Dist3 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.DM_Dist4 = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator3 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.DM_CreateNewDMControl = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator4 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.DM_MaintainSpecs = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator5 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.DM_Settings = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.SWB = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.SWB_BrowseDatabase = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator6 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.SWB_BuildTemplate = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator7 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.SWB_WriteBack = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator8 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.SWB_Settings = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.EDTab.SuspendLayout()
        Me.EDDebug.SuspendLayout()
        Me.EDRefreshData.SuspendLayout()
        Me.EDDrilldown.SuspendLayout()
        Me.EDTables.SuspendLayout()
        Me.EDFormulaAssistant.SuspendLayout()
        Me.EDOptions.SuspendLayout()
        Me.EDPurchase.SuspendLayout()
        Me.DM.SuspendLayout()
        Me.SWB.SuspendLayout()
        Me.SuspendLayout()
        '
        'EDTab
        '
        Me.EDTab.Groups.Add(Me.EDDebug)
        Me.EDTab.Groups.Add(Me.EDRefreshData)
        Me.EDTab.Groups.Add(Me.EDDrilldown)
        Me.EDTab.Groups.Add(Me.EDTables)
        Me.EDTab.Groups.Add(Me.EDFormulaAssistant)
        Me.EDTab.Groups.Add(Me.EDOptions)
        Me.EDTab.Groups.Add(Me.EDPurchase)
        Me.EDTab.Groups.Add(Me.DM)
        Me.EDTab.Groups.Add(Me.SWB)
        Me.EDTab.Label = "Executive Dash"
        Me.EDTab.Name = "EDTab"
        '
        'EDDebug
        '
        Me.EDDebug.Items.Add(Me.ED_ViewLog)
        Me.EDDebug.Label = "Debug"
        Me.EDDebug.Name = "EDDebug"
        '
        'ED_ViewLog
        '
        Me.ED_ViewLog.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ED_ViewLog.Label = "View the Error Log"
        Me.ED_ViewLog.Name = "ED_ViewLog"
        Me.ED_ViewLog.OfficeImageId = "FilePrintPreview"
        Me.ED_ViewLog.ScreenTip = "View logging information"
        Me.ED_ViewLog.ShowImage = True
        '
        'EDRefreshData
        '
        Me.EDRefreshData.Items.Add(Me.ED_RefreshQueries)
        Me.EDRefreshData.Items.Add(Me.Separator1)
        Me.EDRefreshData.Items.Add(Me.ED_Calc)
        Me.EDRefreshData.Items.Add(Me.Separator2)
        Me.EDRefreshData.Items.Add(Me.ED_GenEXD)
        Me.EDRefreshData.Label = "Refresh Data"
        Me.EDRefreshData.Name = "EDRefreshData"
        '
        'ED_RefreshQueries
        '
        Me.ED_RefreshQueries.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ED_RefreshQueries.Label = "Refresh Queries"
        Me.ED_RefreshQueries.Name = "ED_RefreshQueries"
        Me.ED_RefreshQueries.OfficeImageId = "FunctionsLookupReferenceInsertGallery"
        Me.ED_RefreshQueries.ScreenTip = "Clear memory of query definitions since last use"
        Me.ED_RefreshQueries.ShowImage = True
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'ED_Calc
        '
        Me.ED_Calc.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ED_Calc.Items.Add(Me.ED_Calc2)
        Me.ED_Calc.Items.Add(Me.ED_Calc3)
        Me.ED_Calc.Items.Add(Me.ED_Calc4)
        Me.ED_Calc.Items.Add(Me.ED_Calc5)
        Me.ED_Calc.Items.Add(Me.ED_Calc7)
        Me.ED_Calc.Items.Add(Me.ED_Calc8)
        Me.ED_Calc.Items.Add(Me.ED_Calc9)
        Me.ED_Calc.Label = "Recalc"
        Me.ED_Calc.Name = "ED_Calc"
        Me.ED_Calc.OfficeImageId = "Refresh"
        '
        'ED_Calc2
        '
        Me.ED_Calc2.Label = "Workbook"
        Me.ED_Calc2.Name = "ED_Calc2"
        Me.ED_Calc2.OfficeImageId = "CalculateSheet"
        Me.ED_Calc2.ScreenTip = "Recalculate all formulas and cells in the workbook"
        Me.ED_Calc2.ShowImage = True
        '
        'ED_Calc3
        '
        Me.ED_Calc3.Label = "Worksheet"
        Me.ED_Calc3.Name = "ED_Calc3"
        Me.ED_Calc3.OfficeImageId = "Calculator"
        Me.ED_Calc3.ScreenTip = "Recalculate all formulas and cells on this sheet"
        Me.ED_Calc3.ShowImage = True
        '
        'ED_Calc4
        '
        Me.ED_Calc4.Label = "Selection"
        Me.ED_Calc4.Name = "ED_Calc4"
        Me.ED_Calc4.OfficeImageId = "Calculator"
        Me.ED_Calc4.ScreenTip = "Recalculate all formulas and cells in the selected range"
        Me.ED_Calc4.ShowImage = True
        '
        'ED_Calc5
        '
        Me.ED_Calc5.Label = "Full"
        Me.ED_Calc5.Name = "ED_Calc5"
        Me.ED_Calc5.OfficeImageId = "CalculateFull"
        Me.ED_Calc5.ScreenTip = "Forces a full calculation of the data in all open workbooks"
        Me.ED_Calc5.ShowImage = True
        '
        'ED_Calc7
        '
        Me.ED_Calc7.Label = "Set Workbook to Manual Calculation"
        Me.ED_Calc7.Name = "ED_Calc7"
        Me.ED_Calc7.OfficeImageId = "AcceptInvitation"
        Me.ED_Calc7.ShowImage = True
        '
        'ED_Calc8
        '
        Me.ED_Calc8.Label = "Set Workbook to Automatic Calculation"
        Me.ED_Calc8.Name = "ED_Calc8"
        Me.ED_Calc8.OfficeImageId = "AcceptInvitation"
        Me.ED_Calc8.ShowImage = True
        '
        'ED_Calc9
        '
        Me.ED_Calc9.Label = "Refresh All"
        Me.ED_Calc9.Name = "ED_Calc9"
        Me.ED_Calc9.OfficeImageId = "ServerRestoreSqlDatabase"
        Me.ED_Calc9.ShowImage = True
        '
        'Separator2
        '
        Me.Separator2.Name = "Separator2"
        '
        'ED_GenEXD
        '
        Me.ED_GenEXD.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ED_GenEXD.Items.Add(Me.ED_GenEXD1)
        Me.ED_GenEXD.Items.Add(Me.ED_GenEXD2)
        Me.ED_GenEXD.Items.Add(Me.ED_GenEXD3)
        Me.ED_GenEXD.Items.Add(Me.ED_GenEXD4)
        Me.ED_GenEXD.Label = "Generate EXD(s)"
        Me.ED_GenEXD.Name = "ED_GenEXD"
        Me.ED_GenEXD.OfficeImageId = "FileWorkflowTasks"
        '
        'ED_GenEXD1
        '
        Me.ED_GenEXD1.Label = "All"
        Me.ED_GenEXD1.Name = "ED_GenEXD1"
        Me.ED_GenEXD1.ShowImage = True
        '
        'ED_GenEXD2
        '
        Me.ED_GenEXD2.Label = "Selected"
        Me.ED_GenEXD2.Name = "ED_GenEXD2"
        Me.ED_GenEXD2.ShowImage = True
        '
        'ED_GenEXD3
        '
        Me.ED_GenEXD3.Label = "All (w/ Refresh All)"
        Me.ED_GenEXD3.Name = "ED_GenEXD3"
        Me.ED_GenEXD3.ScreenTip = "Executes all EXD and Refreshes all external data ranges and PivotTable reports in" & _
            " the workbook"
        Me.ED_GenEXD3.ShowImage = True
        '
        'ED_GenEXD4
        '
        Me.ED_GenEXD4.Label = "Selected (w/ Refresh All)"
        Me.ED_GenEXD4.Name = "ED_GenEXD4"
        Me.ED_GenEXD4.ScreenTip = "Executes this EXD Refreshes all external data ranges and PivotTable reports in th" & _
            "e workbook"
        Me.ED_GenEXD4.ShowImage = True
        '
        'EDDrilldown
        '
        Me.EDDrilldown.Items.Add(Me.ED_DrillDown)
        Me.EDDrilldown.Label = "Drill Down"
        Me.EDDrilldown.Name = "EDDrilldown"
        '
        'ED_DrillDown
        '
        Me.ED_DrillDown.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ED_DrillDown.Label = "Drill Down"
        Me.ED_DrillDown.Name = "ED_DrillDown"
        Me.ED_DrillDown.OfficeImageId = "ZoomPrintPreviewExcel"
        Me.ED_DrillDown.ScreenTip = "Perform drill down"
        Me.ED_DrillDown.ShowImage = True
        '
        'EDTables
        '
        Me.EDTables.Items.Add(Me.ED_InsertTable)
        Me.EDTables.Items.Add(Me.Separator9)
        Me.EDTables.Items.Add(Me.ED_PivotTable)
        Me.EDTables.Label = "Tables"
        Me.EDTables.Name = "EDTables"
        '
        'ED_InsertTable
        '
        Me.ED_InsertTable.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ED_InsertTable.Label = "Insert Table"
        Me.ED_InsertTable.Name = "ED_InsertTable"
        Me.ED_InsertTable.OfficeImageId = "TableInsertExcel"
        Me.ED_InsertTable.ScreenTip = "Insert Table"
        Me.ED_InsertTable.ShowImage = True
        '
        'Separator9
        '
        Me.Separator9.Name = "Separator9"
        '
        'ED_PivotTable
        '
        Me.ED_PivotTable.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ED_PivotTable.Label = "Summarize with Pivot Table"
        Me.ED_PivotTable.Name = "ED_PivotTable"
        Me.ED_PivotTable.OfficeImageId = "TableSummarizeWithPivot"
        Me.ED_PivotTable.ScreenTip = "Summarize with Pivot Table"
        Me.ED_PivotTable.ShowImage = True
        '
        'EDFormulaAssistant
        '
        Me.EDFormulaAssistant.Items.Add(Me.ED_FormulaAssistant)
        Me.EDFormulaAssistant.Label = "Formula Assistant"
        Me.EDFormulaAssistant.Name = "EDFormulaAssistant"
        '
        'ED_FormulaAssistant
        '
        Me.ED_FormulaAssistant.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ED_FormulaAssistant.Label = "Formula Assistant"
        Me.ED_FormulaAssistant.Name = "ED_FormulaAssistant"
        Me.ED_FormulaAssistant.OfficeImageId = "CreateQueryFromWizard"
        Me.ED_FormulaAssistant.ScreenTip = "Formula Assistant"
        Me.ED_FormulaAssistant.ShowImage = True
        '
        'EDOptions
        '
        Me.EDOptions.Items.Add(Me.ED_Settings)
        Me.EDOptions.Items.Add(Me.Separator10)
        Me.EDOptions.Items.Add(Me.ED_Connections)
        Me.EDOptions.Label = "Options"
        Me.EDOptions.Name = "EDOptions"
        '
        'ED_Settings
        '
        Me.ED_Settings.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ED_Settings.Label = "Settings"
        Me.ED_Settings.Name = "ED_Settings"
        Me.ED_Settings.OfficeImageId = "ControlsGallery"
        Me.ED_Settings.ShowImage = True
        '
        'Separator10
        '
        Me.Separator10.Name = "Separator10"
        '
        'ED_Connections
        '
        Me.ED_Connections.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ED_Connections.Label = "Manage Connections"
        Me.ED_Connections.Name = "ED_Connections"
        Me.ED_Connections.OfficeImageId = "PageMenu"
        Me.ED_Connections.ShowImage = True
        '
        'EDPurchase
        '
        Me.EDPurchase.Items.Add(Me.ED_Purchase)
        Me.EDPurchase.Items.Add(Me.ED_ViewRegistration)
        Me.EDPurchase.Label = "Licensing"
        Me.EDPurchase.Name = "EDPurchase"
        '
        'ED_Purchase
        '
        Me.ED_Purchase.Label = "Purchase"
        Me.ED_Purchase.Name = "ED_Purchase"
        Me.ED_Purchase.OfficeImageId = "DatabasePermissionsMenu"
        Me.ED_Purchase.ShowImage = True
        Me.ED_Purchase.Visible = False
        '
        'ED_ViewRegistration
        '
        Me.ED_ViewRegistration.Label = "View Registration"
        Me.ED_ViewRegistration.Name = "ED_ViewRegistration"
        Me.ED_ViewRegistration.OfficeImageId = "ContactPictureMenu"
        Me.ED_ViewRegistration.ShowImage = True
        '
        'DM
        '
        Me.DM.Items.Add(Me.DM_Dist)
        Me.DM.Items.Add(Me.Separator3)
        Me.DM.Items.Add(Me.DM_CreateNewDMControl)
        Me.DM.Items.Add(Me.Separator4)
        Me.DM.Items.Add(Me.DM_MaintainSpecs)
        Me.DM.Items.Add(Me.Separator5)
        Me.DM.Items.Add(Me.DM_Settings)
        Me.DM.Label = "Distribution Manager"
        Me.DM.Name = "DM"
        '
        'DM_Dist
        '
        Me.DM_Dist.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.DM_Dist.Items.Add(Me.DM_Dist1)
        Me.DM_Dist.Items.Add(Me.DM_Dist2)
        Me.DM_Dist.Items.Add(Me.DM_Dist3)
        Me.DM_Dist.Items.Add(Me.DM_Dist4)
        Me.DM_Dist.Label = "Distribute"
        Me.DM_Dist.Name = "DM_Dist"
        Me.DM_Dist.OfficeImageId = "DistributionListUpdateMembers"
        '
        'DM_Dist1
        '
        Me.DM_Dist1.Label = "All"
        Me.DM_Dist1.Name = "DM_Dist1"
        Me.DM_Dist1.ScreenTip = "All"
        Me.DM_Dist1.ShowImage = True
        '
        'DM_Dist2
        '
        Me.DM_Dist2.Label = "Selected"
        Me.DM_Dist2.Name = "DM_Dist2"
        Me.DM_Dist2.ScreenTip = "Selected"
        Me.DM_Dist2.ShowImage = True
        '
        'DM_Dist3
        '
        Me.DM_Dist3.Label = "Clone Sheet"
        Me.DM_Dist3.Name = "DM_Dist3"
        Me.DM_Dist3.ScreenTip = "Clone Sheet"
        Me.DM_Dist3.ShowImage = True
        '
        'DM_Dist4
        '
        Me.DM_Dist4.Label = "Clone Sheet as Values"
        Me.DM_Dist4.Name = "DM_Dist4"
        Me.DM_Dist4.ScreenTip = "Clone Sheet as Values"
        Me.DM_Dist4.ShowImage = True
        '
        'Separator3
        '
        Me.Separator3.Name = "Separator3"
        '
        'DM_CreateNewDMControl
        '
        Me.DM_CreateNewDMControl.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.DM_CreateNewDMControl.Label = "Create New Control Sheet"
        Me.DM_CreateNewDMControl.Name = "DM_CreateNewDMControl"
        Me.DM_CreateNewDMControl.OfficeImageId = "CreateQueryFromWizard"
        Me.DM_CreateNewDMControl.ScreenTip = "Create New Control Sheet"
        Me.DM_CreateNewDMControl.ShowImage = True
        '
        'Separator4
        '
        Me.Separator4.Name = "Separator4"
        '
        'DM_MaintainSpecs
        '
        Me.DM_MaintainSpecs.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.DM_MaintainSpecs.Label = "Maintain Specs"
        Me.DM_MaintainSpecs.Name = "DM_MaintainSpecs"
        Me.DM_MaintainSpecs.OfficeImageId = "TableDesign"
        Me.DM_MaintainSpecs.ScreenTip = "Maintain Specs"
        Me.DM_MaintainSpecs.ShowImage = True
        '
        'Separator5
        '
        Me.Separator5.Name = "Separator5"
        '
        'DM_Settings
        '
        Me.DM_Settings.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.DM_Settings.Label = "Settings"
        Me.DM_Settings.Name = "DM_Settings"
        Me.DM_Settings.OfficeImageId = "ControlsGallery"
        Me.DM_Settings.ScreenTip = "Settings"
        Me.DM_Settings.ShowImage = True
        '
        'SWB
        '
        Me.SWB.Items.Add(Me.SWB_BrowseDatabase)
        Me.SWB.Items.Add(Me.Separator6)
        Me.SWB.Items.Add(Me.SWB_BuildTemplate)
        Me.SWB.Items.Add(Me.Separator7)
        Me.SWB.Items.Add(Me.SWB_WriteBack)
        Me.SWB.Items.Add(Me.Separator8)
        Me.SWB.Items.Add(Me.SWB_Settings)
        Me.SWB.Label = "Spreadsheet Writeback"
        Me.SWB.Name = "SWB"
        '
        'SWB_BrowseDatabase
        '
        Me.SWB_BrowseDatabase.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.SWB_BrowseDatabase.Label = "Browse Database"
        Me.SWB_BrowseDatabase.Name = "SWB_BrowseDatabase"
        Me.SWB_BrowseDatabase.OfficeImageId = "ImportMoreMenu"
        Me.SWB_BrowseDatabase.ScreenTip = "Browse Database"
        Me.SWB_BrowseDatabase.ShowImage = True
        '
        'Separator6
        '
        Me.Separator6.Name = "Separator6"
        '
        'SWB_BuildTemplate
        '
        Me.SWB_BuildTemplate.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.SWB_BuildTemplate.Label = "Build a Template"
        Me.SWB_BuildTemplate.Name = "SWB_BuildTemplate"
        Me.SWB_BuildTemplate.OfficeImageId = "QueryBuilder"
        Me.SWB_BuildTemplate.ScreenTip = "Build a Template"
        Me.SWB_BuildTemplate.ShowImage = True
        '
        'Separator7
        '
        Me.Separator7.Name = "Separator7"
        '
        'SWB_WriteBack
        '
        Me.SWB_WriteBack.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.SWB_WriteBack.Label = "Write Back"
        Me.SWB_WriteBack.Name = "SWB_WriteBack"
        Me.SWB_WriteBack.OfficeImageId = "TableDrawTable"
        Me.SWB_WriteBack.ScreenTip = "Write Back"
        Me.SWB_WriteBack.ShowImage = True
        '
        'Separator8
        '
        Me.Separator8.Name = "Separator8"
        '
        'SWB_Settings
        '
        Me.SWB_Settings.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.SWB_Settings.Label = "Settings"
        Me.SWB_Settings.Name = "SWB_Settings"
        Me.SWB_Settings.OfficeImageId = "ControlsGallery"
        Me.SWB_Settings.ScreenTip = "Settings"
        Me.SWB_Settings.ShowImage = True
        '
        'EDRibbon
        '
        Me.Name = "EDRibbon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.EDTab)
        Me.EDTab.ResumeLayout(False)
        Me.EDTab.PerformLayout()
        Me.EDDebug.ResumeLayout(False)
        Me.EDDebug.PerformLayout()
        Me.EDRefreshData.ResumeLayout(False)
        Me.EDRefreshData.PerformLayout()
        Me.EDDrilldown.ResumeLayout(False)
        Me.EDDrilldown.PerformLayout()
        Me.EDTables.ResumeLayout(False)
        Me.EDTables.PerformLayout()
        Me.EDFormulaAssistant.ResumeLayout(False)
        Me.EDFormulaAssistant.PerformLayout()
        Me.EDOptions.ResumeLayout(False)
        Me.EDOptions.PerformLayout()
        Me.EDPurchase.ResumeLayout(False)
        Me.EDPurchase.PerformLayout()
        Me.DM.ResumeLayout(False)
        Me.DM.PerformLayout()
        Me.SWB.ResumeLayout(False)
        Me.SWB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EDTab As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents EDDebug As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ED_ViewLog As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents EDRefreshData As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ED_RefreshQueries As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents ED_Calc As Microsoft.Office.Tools.Ribbon.RibbonSplitButton
    Friend WithEvents ED_Calc2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_Calc3 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_Calc4 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_Calc5 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_Calc7 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_Calc8 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_Calc9 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator2 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents ED_GenEXD As Microsoft.Office.Tools.Ribbon.RibbonSplitButton
    Friend WithEvents ED_GenEXD1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_GenEXD2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_GenEXD3 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_GenEXD4 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents EDDrilldown As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ED_DrillDown As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents EDTables As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ED_InsertTable As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_PivotTable As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents EDFormulaAssistant As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ED_FormulaAssistant As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents EDOptions As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ED_Settings As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents DM As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents DM_Dist As Microsoft.Office.Tools.Ribbon.RibbonSplitButton
    Friend WithEvents Separator3 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents DM_CreateNewDMControl As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator4 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents DM_MaintainSpecs As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator5 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents DM_Settings As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents DM_Dist1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents DM_Dist2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents DM_Dist3 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents DM_Dist4 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents SWB As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Separator9 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents SWB_BrowseDatabase As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator6 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents SWB_BuildTemplate As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator7 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents SWB_WriteBack As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator8 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents SWB_Settings As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator10 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents ED_Connections As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ED_Purchase As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents EDPurchase As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents ED_ViewRegistration As Microsoft.Office.Tools.Ribbon.RibbonButton

End Class
