Partial Class frmConnections
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnections))
        Me.RibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.ApplicationMenu = New DevExpress.XtraBars.Ribbon.ApplicationMenu(Me.components)
        Me.barNew = New DevExpress.XtraBars.BarButtonItem()
        Me.barMoveConnections = New DevExpress.XtraBars.BarButtonItem()
        Me.barExit = New DevExpress.XtraBars.BarButtonItem()
        Me.barConnectionsBrowse = New DevExpress.XtraBars.BarButtonItem()
        Me.barPath = New DevExpress.XtraBars.BarStaticItem()
        Me.RibbonStatusBar = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.DefaultLookAndFeel = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grpConnectionType = New System.Windows.Forms.GroupBox()
        Me.chkSAP = New DevExpress.XtraEditors.CheckButton()
        Me.chkOracle = New DevExpress.XtraEditors.CheckButton()
        Me.chkIseries = New DevExpress.XtraEditors.CheckButton()
        Me.chkAccess = New DevExpress.XtraEditors.CheckButton()
        Me.chkDSN = New DevExpress.XtraEditors.CheckButton()
        Me.chkSQLServer = New DevExpress.XtraEditors.CheckButton()
        Me.btnTest = New DevExpress.XtraEditors.SimpleButton()
        Me.ClientPanel = New DevExpress.XtraEditors.PanelControl()
        Me.lstConnections = New System.Windows.Forms.ListBox()
        Me.btnExit = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.btnLog = New DevExpress.XtraEditors.SimpleButton()
        Me.picTestResult = New System.Windows.Forms.PictureBox()
        Me.btnNew = New DevExpress.XtraEditors.SimpleButton()
        Me.grpConnectionProperties = New System.Windows.Forms.GroupBox()
        Me.pnlOracle = New System.Windows.Forms.Panel()
        Me.btnOracleMultiOrg = New System.Windows.Forms.Button()
        Me.txtOraclePostSQL = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtOraclePort = New System.Windows.Forms.TextBox()
        Me.txtOracleSID = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtOracleConnectionName = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtOraclePwdConfirm = New System.Windows.Forms.MaskedTextBox()
        Me.txtOraclePwd = New System.Windows.Forms.MaskedTextBox()
        Me.txtOracleUsername = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtOracleHost = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.pnlAccess = New System.Windows.Forms.Panel()
        Me.txtAccessDBPwd = New System.Windows.Forms.MaskedTextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtAccessConnectionName = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtAccessPwdConfirm = New System.Windows.Forms.MaskedTextBox()
        Me.txtAccessPwd = New System.Windows.Forms.MaskedTextBox()
        Me.txtAccessUsername = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtAccessDatasource = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.pnlSQLServer = New System.Windows.Forms.Panel()
        Me.txtSQLJDEDictionary = New System.Windows.Forms.TextBox()
        Me.chkSQLJDEDictionary = New System.Windows.Forms.CheckBox()
        Me.txtSQLConnectionName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboDatasource = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSQLPwdConfirm = New System.Windows.Forms.MaskedTextBox()
        Me.txtSQLPwd = New System.Windows.Forms.MaskedTextBox()
        Me.txtSQLUsername = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSQLHost = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlSAP = New System.Windows.Forms.Panel()
        Me.txtSAPConnectionName = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtSAPPwdConfirm = New System.Windows.Forms.MaskedTextBox()
        Me.txtSAPPwd = New System.Windows.Forms.MaskedTextBox()
        Me.txtSAPUsername = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.pnlISeries = New System.Windows.Forms.Panel()
        Me.txtISJDEDictionary = New System.Windows.Forms.TextBox()
        Me.chkISJDEDataDictionary = New System.Windows.Forms.CheckBox()
        Me.chkISPromptInput = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.radISOLEDB = New System.Windows.Forms.RadioButton()
        Me.radISODBC = New System.Windows.Forms.RadioButton()
        Me.txtISLibrary = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtISConnectionName = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtISPwdConfirm = New System.Windows.Forms.MaskedTextBox()
        Me.txtISPwd = New System.Windows.Forms.MaskedTextBox()
        Me.txtISUsername = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtISHost = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.pnlDSN = New System.Windows.Forms.Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cboDSNSyntax = New System.Windows.Forms.ComboBox()
        Me.cboDSN = New System.Windows.Forms.ComboBox()
        Me.txtDSNConnectionName = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtDSNPwdConfirm = New System.Windows.Forms.MaskedTextBox()
        Me.txtDSNPwd = New System.Windows.Forms.MaskedTextBox()
        Me.txtDSNUsername = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.lbl_ID = New System.Windows.Forms.Label()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTipController = New DevExpress.Utils.ToolTipController(Me.components)
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.ApplicationMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpConnectionType.SuspendLayout()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.picTestResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpConnectionProperties.SuspendLayout()
        Me.pnlOracle.SuspendLayout()
        Me.pnlAccess.SuspendLayout()
        Me.pnlSQLServer.SuspendLayout()
        Me.pnlSAP.SuspendLayout()
        Me.pnlISeries.SuspendLayout()
        Me.pnlDSN.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonDropDownControl = Me.ApplicationMenu
        Me.RibbonControl.ApplicationIcon = My.Resources.Resources.Gear
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.barConnectionsBrowse, Me.barPath, Me.barNew, Me.barExit, Me.barMoveConnections})
        Me.RibbonControl.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl.MaxItemId = 7
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.PageCategoryAlignment = DevExpress.XtraBars.Ribbon.RibbonPageCategoryAlignment.Left
        Me.RibbonControl.PageHeaderItemLinks.Add(Me.barPath)
        Me.RibbonControl.PageHeaderItemLinks.Add(Me.barConnectionsBrowse)
        Me.RibbonControl.Size = New System.Drawing.Size(723, 53)
        Me.RibbonControl.StatusBar = Me.RibbonStatusBar
        Me.RibbonControl.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Hidden
        '
        'ApplicationMenu
        '
        Me.ApplicationMenu.BottomPaneControlContainer = Nothing
        Me.ApplicationMenu.ItemLinks.Add(Me.barNew)
        Me.ApplicationMenu.ItemLinks.Add(Me.barMoveConnections)
        Me.ApplicationMenu.ItemLinks.Add(Me.barExit, True)
        Me.ApplicationMenu.MenuDrawMode = DevExpress.XtraBars.MenuDrawMode.LargeImagesText
        Me.ApplicationMenu.Name = "ApplicationMenu"
        Me.ApplicationMenu.Ribbon = Me.RibbonControl
        Me.ApplicationMenu.RightPaneControlContainer = Nothing
        '
        'barNew
        '
        Me.barNew.Caption = "New Connection"
        Me.barNew.Glyph = My.Resources.Resources.Network_Internet
        Me.barNew.Id = 4
        Me.barNew.Name = "barNew"
        '
        'barMoveConnections
        '
        Me.barMoveConnections.Caption = "Export Connections File"
        Me.barMoveConnections.Glyph = My.Resources.Resources.connect_toNetwork_64
        Me.barMoveConnections.Id = 6
        Me.barMoveConnections.Name = "barMoveConnections"
        '
        'barExit
        '
        Me.barExit.Caption = "Exit"
        Me.barExit.Glyph = My.Resources.Resources.Red_Square_w_X_32
        Me.barExit.Id = 5
        Me.barExit.Name = "barExit"
        '
        'barConnectionsBrowse
        '
        Me.barConnectionsBrowse.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.barConnectionsBrowse.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.barConnectionsBrowse.Appearance.Options.UseBackColor = True
        Me.barConnectionsBrowse.Appearance.Options.UseForeColor = True
        Me.barConnectionsBrowse.Caption = "QDConnections.xml"
        Me.barConnectionsBrowse.Hint = "Click to change file location"
        Me.barConnectionsBrowse.Id = 2
        Me.barConnectionsBrowse.Name = "barConnectionsBrowse"
        '
        'barPath
        '
        Me.barPath.Id = 3
        Me.barPath.Name = "barPath"
        Me.barPath.ShowImageInToolbar = False
        Me.barPath.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'RibbonStatusBar
        '
        Me.RibbonStatusBar.Location = New System.Drawing.Point(0, 490)
        Me.RibbonStatusBar.Name = "RibbonStatusBar"
        Me.RibbonStatusBar.Ribbon = Me.RibbonControl
        Me.RibbonStatusBar.ShowSizeGrip = False
        Me.RibbonStatusBar.Size = New System.Drawing.Size(723, 23)
        '
        'DefaultLookAndFeel
        '
        Me.DefaultLookAndFeel.LookAndFeel.SkinName = "Lilian"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider.ContainerControl = Me
        '
        'grpConnectionType
        '
        Me.grpConnectionType.Controls.Add(Me.chkSAP)
        Me.grpConnectionType.Controls.Add(Me.chkOracle)
        Me.grpConnectionType.Controls.Add(Me.chkIseries)
        Me.grpConnectionType.Controls.Add(Me.chkAccess)
        Me.grpConnectionType.Controls.Add(Me.chkDSN)
        Me.grpConnectionType.Controls.Add(Me.chkSQLServer)
        Me.grpConnectionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpConnectionType.Location = New System.Drawing.Point(14, 25)
        Me.grpConnectionType.Name = "grpConnectionType"
        Me.grpConnectionType.Size = New System.Drawing.Size(131, 230)
        Me.grpConnectionType.TabIndex = 5
        Me.grpConnectionType.TabStop = False
        Me.grpConnectionType.Text = "Connection Type:"
        '
        'chkSAP
        '
        Me.chkSAP.AllowAllUnchecked = True
        Me.chkSAP.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSAP.Appearance.Options.UseFont = True
        Me.chkSAP.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.chkSAP.GroupIndex = 1
        Me.chkSAP.Location = New System.Drawing.Point(22, 160)
        Me.chkSAP.Name = "chkSAP"
        Me.chkSAP.Size = New System.Drawing.Size(87, 27)
        Me.chkSAP.TabIndex = 6
        Me.chkSAP.TabStop = False
        Me.chkSAP.Text = "SAP"
        '
        'chkOracle
        '
        Me.chkOracle.AllowAllUnchecked = True
        Me.chkOracle.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOracle.Appearance.Options.UseFont = True
        Me.chkOracle.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.chkOracle.GroupIndex = 1
        Me.chkOracle.Location = New System.Drawing.Point(22, 125)
        Me.chkOracle.Name = "chkOracle"
        Me.chkOracle.Size = New System.Drawing.Size(87, 27)
        Me.chkOracle.TabIndex = 2
        Me.chkOracle.TabStop = False
        Me.chkOracle.Text = "Oracle"
        '
        'chkIseries
        '
        Me.chkIseries.AllowAllUnchecked = True
        Me.chkIseries.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIseries.Appearance.Options.UseFont = True
        Me.chkIseries.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.chkIseries.GroupIndex = 1
        Me.chkIseries.Location = New System.Drawing.Point(22, 92)
        Me.chkIseries.Name = "chkIseries"
        Me.chkIseries.Size = New System.Drawing.Size(87, 27)
        Me.chkIseries.TabIndex = 3
        Me.chkIseries.TabStop = False
        Me.chkIseries.Text = "iSeries"
        '
        'chkAccess
        '
        Me.chkAccess.AllowAllUnchecked = True
        Me.chkAccess.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAccess.Appearance.Options.UseFont = True
        Me.chkAccess.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.chkAccess.GroupIndex = 1
        Me.chkAccess.Location = New System.Drawing.Point(22, 26)
        Me.chkAccess.Name = "chkAccess"
        Me.chkAccess.Size = New System.Drawing.Size(87, 27)
        Me.chkAccess.TabIndex = 4
        Me.chkAccess.TabStop = False
        Me.chkAccess.Text = "Access"
        '
        'chkDSN
        '
        Me.chkDSN.AllowAllUnchecked = True
        Me.chkDSN.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDSN.Appearance.Options.UseFont = True
        Me.chkDSN.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.chkDSN.GroupIndex = 1
        Me.chkDSN.Location = New System.Drawing.Point(22, 59)
        Me.chkDSN.Name = "chkDSN"
        Me.chkDSN.Size = New System.Drawing.Size(87, 27)
        Me.chkDSN.TabIndex = 5
        Me.chkDSN.TabStop = False
        Me.chkDSN.Text = "DSN"
        '
        'chkSQLServer
        '
        Me.chkSQLServer.AllowAllUnchecked = True
        Me.chkSQLServer.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSQLServer.Appearance.Options.UseFont = True
        Me.chkSQLServer.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.chkSQLServer.GroupIndex = 1
        Me.chkSQLServer.Location = New System.Drawing.Point(22, 193)
        Me.chkSQLServer.Name = "chkSQLServer"
        Me.chkSQLServer.Size = New System.Drawing.Size(87, 27)
        Me.chkSQLServer.TabIndex = 1
        Me.chkSQLServer.TabStop = False
        Me.chkSQLServer.Text = "SQL Server"
        '
        'btnTest
        '
        Me.btnTest.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest.Appearance.Options.UseFont = True
        Me.btnTest.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnTest.Location = New System.Drawing.Point(32, 286)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(96, 27)
        Me.btnTest.TabIndex = 40
        Me.btnTest.Text = "Test Connection"
        '
        'ClientPanel
        '
        Me.ClientPanel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ClientPanel.Controls.Add(Me.lstConnections)
        Me.ClientPanel.Controls.Add(Me.btnExit)
        Me.ClientPanel.Controls.Add(Me.btnDelete)
        Me.ClientPanel.Controls.Add(Me.btnLog)
        Me.ClientPanel.Controls.Add(Me.picTestResult)
        Me.ClientPanel.Controls.Add(Me.btnNew)
        Me.ClientPanel.Controls.Add(Me.grpConnectionProperties)
        Me.ClientPanel.Controls.Add(Me.btnSave)
        Me.ClientPanel.Controls.Add(Me.lbl_ID)
        Me.ClientPanel.Controls.Add(Me.btnTest)
        Me.ClientPanel.Controls.Add(Me.grpConnectionType)
        Me.ClientPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ClientPanel.Location = New System.Drawing.Point(0, 53)
        Me.ClientPanel.LookAndFeel.SkinName = "Lilian"
        Me.ClientPanel.MaximumSize = New System.Drawing.Size(833, 437)
        Me.ClientPanel.MinimumSize = New System.Drawing.Size(833, 437)
        Me.ClientPanel.Name = "ClientPanel"
        Me.ClientPanel.Size = New System.Drawing.Size(833, 437)
        Me.ClientPanel.TabIndex = 2
        '
        'lstConnections
        '
        Me.lstConnections.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstConnections.FormattingEnabled = True
        Me.lstConnections.Location = New System.Drawing.Point(529, 25)
        Me.lstConnections.Name = "lstConnections"
        Me.lstConnections.Size = New System.Drawing.Size(182, 342)
        Me.lstConnections.TabIndex = 47
        '
        'btnExit
        '
        Me.btnExit.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Appearance.Options.UseFont = True
        Me.btnExit.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnExit.Location = New System.Drawing.Point(640, 397)
        Me.btnExit.LookAndFeel.UseDefaultLookAndFeel = False
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(68, 27)
        Me.btnExit.TabIndex = 46
        Me.btnExit.Text = "Exit"
        '
        'btnDelete
        '
        Me.btnDelete.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Appearance.Options.UseFont = True
        Me.btnDelete.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnDelete.Location = New System.Drawing.Point(529, 397)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(68, 27)
        Me.btnDelete.TabIndex = 45
        Me.btnDelete.Text = "Delete"
        '
        'btnLog
        '
        Me.btnLog.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnLog.Location = New System.Drawing.Point(108, 358)
        Me.btnLog.Name = "btnLog"
        Me.btnLog.Size = New System.Drawing.Size(20, 18)
        Me.btnLog.TabIndex = 43
        Me.btnLog.Text = "..."
        Me.btnLog.ToolTip = "Click for more details"
        Me.btnLog.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Asterisk
        Me.btnLog.Visible = False
        '
        'picTestResult
        '
        Me.picTestResult.Location = New System.Drawing.Point(54, 319)
        Me.picTestResult.Name = "picTestResult"
        Me.picTestResult.Size = New System.Drawing.Size(58, 58)
        Me.picTestResult.TabIndex = 42
        Me.picTestResult.TabStop = False
        '
        'btnNew
        '
        Me.btnNew.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.Appearance.Options.UseFont = True
        Me.btnNew.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnNew.Location = New System.Drawing.Point(160, 397)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(68, 27)
        Me.btnNew.TabIndex = 1
        Me.btnNew.Text = "New"
        '
        'grpConnectionProperties
        '
        Me.grpConnectionProperties.Controls.Add(Me.pnlOracle)
        Me.grpConnectionProperties.Controls.Add(Me.pnlAccess)
        Me.grpConnectionProperties.Controls.Add(Me.pnlSQLServer)
        Me.grpConnectionProperties.Controls.Add(Me.pnlSAP)
        Me.grpConnectionProperties.Controls.Add(Me.pnlISeries)
        Me.grpConnectionProperties.Controls.Add(Me.pnlDSN)
        Me.grpConnectionProperties.Location = New System.Drawing.Point(160, 25)
        Me.grpConnectionProperties.Name = "grpConnectionProperties"
        Me.grpConnectionProperties.Size = New System.Drawing.Size(351, 351)
        Me.grpConnectionProperties.TabIndex = 31
        Me.grpConnectionProperties.TabStop = False
        Me.grpConnectionProperties.Text = "Connection Properties:"
        '
        'pnlOracle
        '
        Me.pnlOracle.Controls.Add(Me.btnOracleMultiOrg)
        Me.pnlOracle.Controls.Add(Me.txtOraclePostSQL)
        Me.pnlOracle.Controls.Add(Me.Label33)
        Me.pnlOracle.Controls.Add(Me.txtOraclePort)
        Me.pnlOracle.Controls.Add(Me.txtOracleSID)
        Me.pnlOracle.Controls.Add(Me.Label8)
        Me.pnlOracle.Controls.Add(Me.Label13)
        Me.pnlOracle.Controls.Add(Me.txtOracleConnectionName)
        Me.pnlOracle.Controls.Add(Me.Label7)
        Me.pnlOracle.Controls.Add(Me.txtOraclePwdConfirm)
        Me.pnlOracle.Controls.Add(Me.txtOraclePwd)
        Me.pnlOracle.Controls.Add(Me.txtOracleUsername)
        Me.pnlOracle.Controls.Add(Me.Label9)
        Me.pnlOracle.Controls.Add(Me.Label10)
        Me.pnlOracle.Controls.Add(Me.Label11)
        Me.pnlOracle.Controls.Add(Me.txtOracleHost)
        Me.pnlOracle.Controls.Add(Me.Label12)
        Me.pnlOracle.Location = New System.Drawing.Point(17, 22)
        Me.pnlOracle.Name = "pnlOracle"
        Me.pnlOracle.Size = New System.Drawing.Size(323, 312)
        Me.pnlOracle.TabIndex = 28
        Me.pnlOracle.Visible = False
        '
        'btnOracleMultiOrg
        '
        Me.btnOracleMultiOrg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOracleMultiOrg.Location = New System.Drawing.Point(253, 247)
        Me.btnOracleMultiOrg.Name = "btnOracleMultiOrg"
        Me.btnOracleMultiOrg.Size = New System.Drawing.Size(62, 24)
        Me.btnOracleMultiOrg.TabIndex = 29
        Me.btnOracleMultiOrg.Text = "Multi-Org"
        Me.btnOracleMultiOrg.UseVisualStyleBackColor = True
        '
        'txtOraclePostSQL
        '
        Me.txtOraclePostSQL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOraclePostSQL.Location = New System.Drawing.Point(146, 277)
        Me.txtOraclePostSQL.Name = "txtOraclePostSQL"
        Me.txtOraclePostSQL.Size = New System.Drawing.Size(170, 20)
        Me.txtOraclePostSQL.TabIndex = 21
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(14, 282)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(112, 13)
        Me.Label33.TabIndex = 20
        Me.Label33.Text = "Post Connection SQL:"
        '
        'txtOraclePort
        '
        Me.txtOraclePort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOraclePort.Location = New System.Drawing.Point(147, 120)
        Me.txtOraclePort.Name = "txtOraclePort"
        Me.txtOraclePort.Size = New System.Drawing.Size(170, 20)
        Me.txtOraclePort.TabIndex = 15
        '
        'txtOracleSID
        '
        Me.txtOracleSID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOracleSID.Location = New System.Drawing.Point(148, 92)
        Me.txtOracleSID.Name = "txtOracleSID"
        Me.txtOracleSID.Size = New System.Drawing.Size(170, 20)
        Me.txtOracleSID.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(15, 123)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Port:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(16, 95)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(95, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "SID on Oracle DB:"
        '
        'txtOracleConnectionName
        '
        Me.txtOracleConnectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOracleConnectionName.Location = New System.Drawing.Point(147, 13)
        Me.txtOracleConnectionName.Name = "txtOracleConnectionName"
        Me.txtOracleConnectionName.Size = New System.Drawing.Size(170, 20)
        Me.txtOracleConnectionName.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(15, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Connection Name:"
        '
        'txtOraclePwdConfirm
        '
        Me.txtOraclePwdConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOraclePwdConfirm.Location = New System.Drawing.Point(144, 218)
        Me.txtOraclePwdConfirm.Name = "txtOraclePwdConfirm"
        Me.txtOraclePwdConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOraclePwdConfirm.Size = New System.Drawing.Size(170, 20)
        Me.txtOraclePwdConfirm.TabIndex = 18
        '
        'txtOraclePwd
        '
        Me.txtOraclePwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOraclePwd.Location = New System.Drawing.Point(144, 191)
        Me.txtOraclePwd.Name = "txtOraclePwd"
        Me.txtOraclePwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOraclePwd.Size = New System.Drawing.Size(170, 20)
        Me.txtOraclePwd.TabIndex = 17
        '
        'txtOracleUsername
        '
        Me.txtOracleUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOracleUsername.Location = New System.Drawing.Point(145, 162)
        Me.txtOracleUsername.Name = "txtOracleUsername"
        Me.txtOracleUsername.Size = New System.Drawing.Size(170, 20)
        Me.txtOracleUsername.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(23, 218)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(94, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Confirm Password:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 194)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Password:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(13, 162)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(63, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "User Name:"
        '
        'txtOracleHost
        '
        Me.txtOracleHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOracleHost.Location = New System.Drawing.Point(147, 65)
        Me.txtOracleHost.Name = "txtOracleHost"
        Me.txtOracleHost.Size = New System.Drawing.Size(170, 20)
        Me.txtOracleHost.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(15, 65)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Host/IP Address:"
        '
        'pnlAccess
        '
        Me.pnlAccess.Controls.Add(Me.txtAccessDBPwd)
        Me.pnlAccess.Controls.Add(Me.Label14)
        Me.pnlAccess.Controls.Add(Me.btnBrowse)
        Me.pnlAccess.Controls.Add(Me.txtAccessConnectionName)
        Me.pnlAccess.Controls.Add(Me.Label21)
        Me.pnlAccess.Controls.Add(Me.txtAccessPwdConfirm)
        Me.pnlAccess.Controls.Add(Me.txtAccessPwd)
        Me.pnlAccess.Controls.Add(Me.txtAccessUsername)
        Me.pnlAccess.Controls.Add(Me.Label22)
        Me.pnlAccess.Controls.Add(Me.Label23)
        Me.pnlAccess.Controls.Add(Me.Label24)
        Me.pnlAccess.Controls.Add(Me.txtAccessDatasource)
        Me.pnlAccess.Controls.Add(Me.Label25)
        Me.pnlAccess.Location = New System.Drawing.Point(14, 18)
        Me.pnlAccess.Name = "pnlAccess"
        Me.pnlAccess.Size = New System.Drawing.Size(331, 312)
        Me.pnlAccess.TabIndex = 30
        Me.pnlAccess.Visible = False
        '
        'txtAccessDBPwd
        '
        Me.txtAccessDBPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccessDBPwd.Location = New System.Drawing.Point(147, 158)
        Me.txtAccessDBPwd.Name = "txtAccessDBPwd"
        Me.txtAccessDBPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAccessDBPwd.Size = New System.Drawing.Size(180, 20)
        Me.txtAccessDBPwd.TabIndex = 30
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(15, 162)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(105, 13)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "Database Password:"
        '
        'btnBrowse
        '
        Me.btnBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.Location = New System.Drawing.Point(264, 87)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(62, 24)
        Me.btnBrowse.TabIndex = 28
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtAccessConnectionName
        '
        Me.txtAccessConnectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccessConnectionName.Location = New System.Drawing.Point(147, 13)
        Me.txtAccessConnectionName.Name = "txtAccessConnectionName"
        Me.txtAccessConnectionName.Size = New System.Drawing.Size(180, 20)
        Me.txtAccessConnectionName.TabIndex = 27
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(15, 13)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(95, 13)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "Connection Name:"
        '
        'txtAccessPwdConfirm
        '
        Me.txtAccessPwdConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccessPwdConfirm.Location = New System.Drawing.Point(147, 276)
        Me.txtAccessPwdConfirm.Name = "txtAccessPwdConfirm"
        Me.txtAccessPwdConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAccessPwdConfirm.Size = New System.Drawing.Size(180, 20)
        Me.txtAccessPwdConfirm.TabIndex = 33
        '
        'txtAccessPwd
        '
        Me.txtAccessPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccessPwd.Location = New System.Drawing.Point(147, 243)
        Me.txtAccessPwd.Name = "txtAccessPwd"
        Me.txtAccessPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAccessPwd.Size = New System.Drawing.Size(180, 20)
        Me.txtAccessPwd.TabIndex = 32
        '
        'txtAccessUsername
        '
        Me.txtAccessUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccessUsername.Location = New System.Drawing.Point(147, 203)
        Me.txtAccessUsername.Name = "txtAccessUsername"
        Me.txtAccessUsername.Size = New System.Drawing.Size(180, 20)
        Me.txtAccessUsername.TabIndex = 31
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(26, 276)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(94, 13)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "Confirm Password:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(17, 247)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(56, 13)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Password:"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(15, 207)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 13)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "User Name:"
        '
        'txtAccessDatasource
        '
        Me.txtAccessDatasource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccessDatasource.Location = New System.Drawing.Point(19, 117)
        Me.txtAccessDatasource.Name = "txtAccessDatasource"
        Me.txtAccessDatasource.Size = New System.Drawing.Size(307, 20)
        Me.txtAccessDatasource.TabIndex = 29
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(15, 90)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(57, 13)
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "File Name:"
        '
        'pnlSQLServer
        '
        Me.pnlSQLServer.Controls.Add(Me.txtSQLJDEDictionary)
        Me.pnlSQLServer.Controls.Add(Me.chkSQLJDEDictionary)
        Me.pnlSQLServer.Controls.Add(Me.txtSQLConnectionName)
        Me.pnlSQLServer.Controls.Add(Me.Label1)
        Me.pnlSQLServer.Controls.Add(Me.cboDatasource)
        Me.pnlSQLServer.Controls.Add(Me.Label6)
        Me.pnlSQLServer.Controls.Add(Me.txtSQLPwdConfirm)
        Me.pnlSQLServer.Controls.Add(Me.txtSQLPwd)
        Me.pnlSQLServer.Controls.Add(Me.txtSQLUsername)
        Me.pnlSQLServer.Controls.Add(Me.Label3)
        Me.pnlSQLServer.Controls.Add(Me.Label4)
        Me.pnlSQLServer.Controls.Add(Me.Label5)
        Me.pnlSQLServer.Controls.Add(Me.txtSQLHost)
        Me.pnlSQLServer.Controls.Add(Me.Label2)
        Me.pnlSQLServer.Location = New System.Drawing.Point(7, 22)
        Me.pnlSQLServer.Name = "pnlSQLServer"
        Me.pnlSQLServer.Size = New System.Drawing.Size(338, 312)
        Me.pnlSQLServer.TabIndex = 27
        Me.pnlSQLServer.Visible = False
        '
        'txtSQLJDEDictionary
        '
        Me.txtSQLJDEDictionary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLJDEDictionary.Location = New System.Drawing.Point(158, 275)
        Me.txtSQLJDEDictionary.Name = "txtSQLJDEDictionary"
        Me.txtSQLJDEDictionary.Size = New System.Drawing.Size(170, 20)
        Me.txtSQLJDEDictionary.TabIndex = 18
        Me.ToolTipController.SetToolTip(Me.txtSQLJDEDictionary, "Enter the Library and the File of the data dictionary (ie. Lib.9210, JDEOneWorld.9" &
                "201)")
        '
        'chkSQLJDEDictionary
        '
        Me.chkSQLJDEDictionary.AutoSize = True
        Me.chkSQLJDEDictionary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSQLJDEDictionary.Location = New System.Drawing.Point(18, 277)
        Me.chkSQLJDEDictionary.Name = "chkSQLJDEDictionary"
        Me.chkSQLJDEDictionary.Size = New System.Drawing.Size(133, 17)
        Me.chkSQLJDEDictionary.TabIndex = 17
        Me.chkSQLJDEDictionary.Text = "Use JDE Dictionary at:"
        Me.chkSQLJDEDictionary.UseVisualStyleBackColor = True
        '
        'txtSQLConnectionName
        '
        Me.txtSQLConnectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLConnectionName.Location = New System.Drawing.Point(158, 13)
        Me.txtSQLConnectionName.Name = "txtSQLConnectionName"
        Me.txtSQLConnectionName.Size = New System.Drawing.Size(172, 20)
        Me.txtSQLConnectionName.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Connection Name:"
        '
        'cboDatasource
        '
        Me.cboDatasource.BackColor = System.Drawing.Color.White
        Me.cboDatasource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDatasource.FormattingEnabled = True
        Me.cboDatasource.Location = New System.Drawing.Point(156, 212)
        Me.cboDatasource.Name = "cboDatasource"
        Me.cboDatasource.Size = New System.Drawing.Size(172, 21)
        Me.cboDatasource.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 212)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Database:"
        '
        'txtSQLPwdConfirm
        '
        Me.txtSQLPwdConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLPwdConfirm.Location = New System.Drawing.Point(156, 164)
        Me.txtSQLPwdConfirm.Name = "txtSQLPwdConfirm"
        Me.txtSQLPwdConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLPwdConfirm.Size = New System.Drawing.Size(172, 20)
        Me.txtSQLPwdConfirm.TabIndex = 10
        '
        'txtSQLPwd
        '
        Me.txtSQLPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLPwd.Location = New System.Drawing.Point(157, 135)
        Me.txtSQLPwd.Name = "txtSQLPwd"
        Me.txtSQLPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLPwd.Size = New System.Drawing.Size(172, 20)
        Me.txtSQLPwd.TabIndex = 9
        '
        'txtSQLUsername
        '
        Me.txtSQLUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLUsername.Location = New System.Drawing.Point(156, 108)
        Me.txtSQLUsername.Name = "txtSQLUsername"
        Me.txtSQLUsername.Size = New System.Drawing.Size(172, 20)
        Me.txtSQLUsername.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 164)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Confirm Password:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(13, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Password:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(13, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "User Name:"
        '
        'txtSQLHost
        '
        Me.txtSQLHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLHost.Location = New System.Drawing.Point(156, 60)
        Me.txtSQLHost.Name = "txtSQLHost"
        Me.txtSQLHost.Size = New System.Drawing.Size(172, 20)
        Me.txtSQLHost.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(13, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Host/IP Address:"
        '
        'pnlSAP
        '
        Me.pnlSAP.Controls.Add(Me.txtSAPConnectionName)
        Me.pnlSAP.Controls.Add(Me.Label35)
        Me.pnlSAP.Controls.Add(Me.txtSAPPwdConfirm)
        Me.pnlSAP.Controls.Add(Me.txtSAPPwd)
        Me.pnlSAP.Controls.Add(Me.txtSAPUsername)
        Me.pnlSAP.Controls.Add(Me.Label36)
        Me.pnlSAP.Controls.Add(Me.Label37)
        Me.pnlSAP.Controls.Add(Me.Label38)
        Me.pnlSAP.Location = New System.Drawing.Point(14, 19)
        Me.pnlSAP.Name = "pnlSAP"
        Me.pnlSAP.Size = New System.Drawing.Size(323, 312)
        Me.pnlSAP.TabIndex = 32
        Me.pnlSAP.Visible = False
        '
        'txtSAPConnectionName
        '
        Me.txtSAPConnectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAPConnectionName.Location = New System.Drawing.Point(147, 13)
        Me.txtSAPConnectionName.Name = "txtSAPConnectionName"
        Me.txtSAPConnectionName.Size = New System.Drawing.Size(169, 20)
        Me.txtSAPConnectionName.TabIndex = 34
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(15, 13)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(95, 13)
        Me.Label35.TabIndex = 16
        Me.Label35.Text = "Connection Name:"
        '
        'txtSAPPwdConfirm
        '
        Me.txtSAPPwdConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAPPwdConfirm.Location = New System.Drawing.Point(146, 201)
        Me.txtSAPPwdConfirm.Name = "txtSAPPwdConfirm"
        Me.txtSAPPwdConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSAPPwdConfirm.Size = New System.Drawing.Size(169, 20)
        Me.txtSAPPwdConfirm.TabIndex = 39
        '
        'txtSAPPwd
        '
        Me.txtSAPPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAPPwd.Location = New System.Drawing.Point(146, 168)
        Me.txtSAPPwd.Name = "txtSAPPwd"
        Me.txtSAPPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSAPPwd.Size = New System.Drawing.Size(169, 20)
        Me.txtSAPPwd.TabIndex = 38
        '
        'txtSAPUsername
        '
        Me.txtSAPUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAPUsername.Location = New System.Drawing.Point(146, 128)
        Me.txtSAPUsername.Name = "txtSAPUsername"
        Me.txtSAPUsername.Size = New System.Drawing.Size(169, 20)
        Me.txtSAPUsername.TabIndex = 37
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(25, 201)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(94, 13)
        Me.Label36.TabIndex = 10
        Me.Label36.Text = "Confirm Password:"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(16, 172)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(56, 13)
        Me.Label37.TabIndex = 9
        Me.Label37.Text = "Password:"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(14, 132)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(63, 13)
        Me.Label38.TabIndex = 8
        Me.Label38.Text = "User Name:"
        '
        'pnlISeries
        '
        Me.pnlISeries.Controls.Add(Me.txtISJDEDictionary)
        Me.pnlISeries.Controls.Add(Me.chkISJDEDataDictionary)
        Me.pnlISeries.Controls.Add(Me.chkISPromptInput)
        Me.pnlISeries.Controls.Add(Me.Label26)
        Me.pnlISeries.Controls.Add(Me.radISOLEDB)
        Me.pnlISeries.Controls.Add(Me.radISODBC)
        Me.pnlISeries.Controls.Add(Me.txtISLibrary)
        Me.pnlISeries.Controls.Add(Me.Label15)
        Me.pnlISeries.Controls.Add(Me.txtISConnectionName)
        Me.pnlISeries.Controls.Add(Me.Label16)
        Me.pnlISeries.Controls.Add(Me.txtISPwdConfirm)
        Me.pnlISeries.Controls.Add(Me.txtISPwd)
        Me.pnlISeries.Controls.Add(Me.txtISUsername)
        Me.pnlISeries.Controls.Add(Me.Label17)
        Me.pnlISeries.Controls.Add(Me.Label18)
        Me.pnlISeries.Controls.Add(Me.Label19)
        Me.pnlISeries.Controls.Add(Me.txtISHost)
        Me.pnlISeries.Controls.Add(Me.Label20)
        Me.pnlISeries.Location = New System.Drawing.Point(21, 22)
        Me.pnlISeries.Name = "pnlISeries"
        Me.pnlISeries.Size = New System.Drawing.Size(327, 312)
        Me.pnlISeries.TabIndex = 29
        Me.pnlISeries.Visible = False
        '
        'txtISJDEDictionary
        '
        Me.txtISJDEDictionary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtISJDEDictionary.Location = New System.Drawing.Point(147, 279)
        Me.txtISJDEDictionary.Name = "txtISJDEDictionary"
        Me.txtISJDEDictionary.Size = New System.Drawing.Size(176, 20)
        Me.txtISJDEDictionary.TabIndex = 29
        Me.ToolTipController.SetToolTip(Me.txtISJDEDictionary, "Enter the Library and the File of the data dictionary (ie. Lib.9210, JDEOneWorld.9" &
                "201)")
        '
        'chkISJDEDataDictionary
        '
        Me.chkISJDEDataDictionary.AutoSize = True
        Me.chkISJDEDataDictionary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkISJDEDataDictionary.Location = New System.Drawing.Point(6, 279)
        Me.chkISJDEDataDictionary.Name = "chkISJDEDataDictionary"
        Me.chkISJDEDataDictionary.Size = New System.Drawing.Size(133, 17)
        Me.chkISJDEDataDictionary.TabIndex = 28
        Me.chkISJDEDataDictionary.Text = "Use JDE Dictionary at:"
        Me.chkISJDEDataDictionary.UseVisualStyleBackColor = True
        '
        'chkISPromptInput
        '
        Me.chkISPromptInput.AutoSize = True
        Me.chkISPromptInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkISPromptInput.Location = New System.Drawing.Point(147, 252)
        Me.chkISPromptInput.Name = "chkISPromptInput"
        Me.chkISPromptInput.Size = New System.Drawing.Size(101, 17)
        Me.chkISPromptInput.TabIndex = 27
        Me.chkISPromptInput.Text = "Prompt for Input"
        Me.chkISPromptInput.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(2, 60)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(91, 13)
        Me.Label26.TabIndex = 23
        Me.Label26.Text = "Connection Type:"
        '
        'radISOLEDB
        '
        Me.radISOLEDB.AutoSize = True
        Me.radISOLEDB.Checked = True
        Me.radISOLEDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radISOLEDB.Location = New System.Drawing.Point(147, 57)
        Me.radISOLEDB.Name = "radISOLEDB"
        Me.radISOLEDB.Size = New System.Drawing.Size(61, 17)
        Me.radISOLEDB.TabIndex = 20
        Me.radISOLEDB.TabStop = True
        Me.radISOLEDB.Text = "OLEDB"
        Me.radISOLEDB.UseVisualStyleBackColor = True
        '
        'radISODBC
        '
        Me.radISODBC.AutoSize = True
        Me.radISODBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radISODBC.Location = New System.Drawing.Point(247, 58)
        Me.radISODBC.Name = "radISODBC"
        Me.radISODBC.Size = New System.Drawing.Size(55, 17)
        Me.radISODBC.TabIndex = 21
        Me.radISODBC.Text = "ODBC"
        Me.radISODBC.UseVisualStyleBackColor = True
        '
        'txtISLibrary
        '
        Me.txtISLibrary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtISLibrary.Location = New System.Drawing.Point(147, 115)
        Me.txtISLibrary.Name = "txtISLibrary"
        Me.txtISLibrary.Size = New System.Drawing.Size(177, 20)
        Me.txtISLibrary.TabIndex = 23
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(3, 118)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 13)
        Me.Label15.TabIndex = 18
        Me.Label15.Text = "Library:"
        '
        'txtISConnectionName
        '
        Me.txtISConnectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtISConnectionName.Location = New System.Drawing.Point(147, 13)
        Me.txtISConnectionName.Name = "txtISConnectionName"
        Me.txtISConnectionName.Size = New System.Drawing.Size(177, 20)
        Me.txtISConnectionName.TabIndex = 19
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(3, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(95, 13)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Connection Name:"
        '
        'txtISPwdConfirm
        '
        Me.txtISPwdConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtISPwdConfirm.Location = New System.Drawing.Point(147, 219)
        Me.txtISPwdConfirm.Name = "txtISPwdConfirm"
        Me.txtISPwdConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtISPwdConfirm.Size = New System.Drawing.Size(177, 20)
        Me.txtISPwdConfirm.TabIndex = 26
        '
        'txtISPwd
        '
        Me.txtISPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtISPwd.Location = New System.Drawing.Point(147, 190)
        Me.txtISPwd.Name = "txtISPwd"
        Me.txtISPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtISPwd.Size = New System.Drawing.Size(177, 20)
        Me.txtISPwd.TabIndex = 25
        '
        'txtISUsername
        '
        Me.txtISUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtISUsername.Location = New System.Drawing.Point(147, 162)
        Me.txtISUsername.Name = "txtISUsername"
        Me.txtISUsername.Size = New System.Drawing.Size(177, 20)
        Me.txtISUsername.TabIndex = 24
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(14, 222)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(94, 13)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "Confirm Password:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(3, 193)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(56, 13)
        Me.Label18.TabIndex = 9
        Me.Label18.Text = "Password:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(2, 162)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(63, 13)
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "User Name:"
        '
        'txtISHost
        '
        Me.txtISHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtISHost.Location = New System.Drawing.Point(147, 90)
        Me.txtISHost.Name = "txtISHost"
        Me.txtISHost.Size = New System.Drawing.Size(177, 20)
        Me.txtISHost.TabIndex = 22
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(4, 90)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(88, 13)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "Host/IP Address:"
        '
        'pnlDSN
        '
        Me.pnlDSN.Controls.Add(Me.Label32)
        Me.pnlDSN.Controls.Add(Me.cboDSNSyntax)
        Me.pnlDSN.Controls.Add(Me.cboDSN)
        Me.pnlDSN.Controls.Add(Me.txtDSNConnectionName)
        Me.pnlDSN.Controls.Add(Me.Label27)
        Me.pnlDSN.Controls.Add(Me.txtDSNPwdConfirm)
        Me.pnlDSN.Controls.Add(Me.txtDSNPwd)
        Me.pnlDSN.Controls.Add(Me.txtDSNUsername)
        Me.pnlDSN.Controls.Add(Me.Label28)
        Me.pnlDSN.Controls.Add(Me.Label29)
        Me.pnlDSN.Controls.Add(Me.Label30)
        Me.pnlDSN.Controls.Add(Me.Label31)
        Me.pnlDSN.Location = New System.Drawing.Point(10, 25)
        Me.pnlDSN.Name = "pnlDSN"
        Me.pnlDSN.Size = New System.Drawing.Size(334, 312)
        Me.pnlDSN.TabIndex = 31
        Me.pnlDSN.Visible = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(144, 120)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(66, 13)
        Me.Label32.TabIndex = 26
        Me.Label32.Text = "SQL Syntax:"
        '
        'cboDSNSyntax
        '
        Me.cboDSNSyntax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDSNSyntax.FormattingEnabled = True
        Me.cboDSNSyntax.Items.AddRange(New Object() {"DB2", "Oracle", "SQL Server", "MS Access", "MySql", "Progress SQL92 PUB"})
        Me.cboDSNSyntax.Location = New System.Drawing.Point(215, 117)
        Me.cboDSNSyntax.Name = "cboDSNSyntax"
        Me.cboDSNSyntax.Size = New System.Drawing.Size(115, 21)
        Me.cboDSNSyntax.TabIndex = 36
        '
        'cboDSN
        '
        Me.cboDSN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDSN.FormattingEnabled = True
        Me.cboDSN.Location = New System.Drawing.Point(147, 84)
        Me.cboDSN.Name = "cboDSN"
        Me.cboDSN.Size = New System.Drawing.Size(183, 21)
        Me.cboDSN.TabIndex = 35
        '
        'txtDSNConnectionName
        '
        Me.txtDSNConnectionName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDSNConnectionName.Location = New System.Drawing.Point(147, 13)
        Me.txtDSNConnectionName.Name = "txtDSNConnectionName"
        Me.txtDSNConnectionName.Size = New System.Drawing.Size(183, 20)
        Me.txtDSNConnectionName.TabIndex = 34
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(15, 13)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(95, 13)
        Me.Label27.TabIndex = 16
        Me.Label27.Text = "Connection Name:"
        '
        'txtDSNPwdConfirm
        '
        Me.txtDSNPwdConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDSNPwdConfirm.Location = New System.Drawing.Point(147, 276)
        Me.txtDSNPwdConfirm.Name = "txtDSNPwdConfirm"
        Me.txtDSNPwdConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtDSNPwdConfirm.Size = New System.Drawing.Size(183, 20)
        Me.txtDSNPwdConfirm.TabIndex = 39
        '
        'txtDSNPwd
        '
        Me.txtDSNPwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDSNPwd.Location = New System.Drawing.Point(147, 243)
        Me.txtDSNPwd.Name = "txtDSNPwd"
        Me.txtDSNPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtDSNPwd.Size = New System.Drawing.Size(183, 20)
        Me.txtDSNPwd.TabIndex = 38
        '
        'txtDSNUsername
        '
        Me.txtDSNUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDSNUsername.Location = New System.Drawing.Point(147, 203)
        Me.txtDSNUsername.Name = "txtDSNUsername"
        Me.txtDSNUsername.Size = New System.Drawing.Size(183, 20)
        Me.txtDSNUsername.TabIndex = 37
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(26, 276)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(94, 13)
        Me.Label28.TabIndex = 10
        Me.Label28.Text = "Confirm Password:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(17, 247)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(56, 13)
        Me.Label29.TabIndex = 9
        Me.Label29.Text = "Password:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(15, 207)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(63, 13)
        Me.Label30.TabIndex = 8
        Me.Label30.Text = "User Name:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(15, 90)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(33, 13)
        Me.Label31.TabIndex = 4
        Me.Label31.Text = "DSN:"
        '
        'btnSave
        '
        Me.btnSave.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Appearance.Options.UseFont = True
        Me.btnSave.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnSave.Location = New System.Drawing.Point(244, 397)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(68, 27)
        Me.btnSave.TabIndex = 41
        Me.btnSave.Text = "Save"
        '
        'lbl_ID
        '
        Me.lbl_ID.AutoSize = True
        Me.lbl_ID.Location = New System.Drawing.Point(11, 409)
        Me.lbl_ID.Name = "lbl_ID"
        Me.lbl_ID.Size = New System.Drawing.Size(40, 15)
        Me.lbl_ID.TabIndex = 29
        Me.lbl_ID.Text = "lbl_ID"
        Me.lbl_ID.Visible = False
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "checkmark.png")
        Me.ImageList.Images.SetKeyName(1, "delete.png")
        '
        'frmConnections
        '
        Me.Appearance.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Appearance.Options.UseFont = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(723, 513)
        Me.Controls.Add(Me.ClientPanel)
        Me.Controls.Add(Me.RibbonStatusBar)
        Me.Controls.Add(Me.RibbonControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(731, 514)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(731, 514)
        Me.Name = "frmConnections"
        Me.Ribbon = Me.RibbonControl
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.StatusBar = Me.RibbonStatusBar
        Me.Text = "Connection Management"
        CType(Me.ApplicationMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpConnectionType.ResumeLayout(False)
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        Me.ClientPanel.PerformLayout()
        CType(Me.picTestResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpConnectionProperties.ResumeLayout(False)
        Me.pnlOracle.ResumeLayout(False)
        Me.pnlOracle.PerformLayout()
        Me.pnlAccess.ResumeLayout(False)
        Me.pnlAccess.PerformLayout()
        Me.pnlSQLServer.ResumeLayout(False)
        Me.pnlSQLServer.PerformLayout()
        Me.pnlSAP.ResumeLayout(False)
        Me.pnlSAP.PerformLayout()
        Me.pnlISeries.ResumeLayout(False)
        Me.pnlISeries.PerformLayout()
        Me.pnlDSN.ResumeLayout(False)
        Me.pnlDSN.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents ApplicationMenu As DevExpress.XtraBars.Ribbon.ApplicationMenu
    Friend WithEvents barNew As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barMoveConnections As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barExit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barConnectionsBrowse As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barPath As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents RibbonStatusBar As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents DefaultLookAndFeel As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents grpConnectionType As System.Windows.Forms.GroupBox
    Friend WithEvents ClientPanel As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnExit As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnNew As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents grpConnectionProperties As System.Windows.Forms.GroupBox
    Friend WithEvents btnOracleMultiOrg As System.Windows.Forms.Button
    Friend WithEvents txtOraclePostSQL As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtOraclePort As System.Windows.Forms.TextBox
    Friend WithEvents txtOracleSID As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtOracleConnectionName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtOraclePwdConfirm As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtOraclePwd As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtOracleUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtOracleHost As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtAccessDBPwd As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtAccessConnectionName As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtAccessPwdConfirm As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtAccessPwd As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtAccessUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtSQLJDEDictionary As System.Windows.Forms.TextBox
    Friend WithEvents chkSQLJDEDictionary As System.Windows.Forms.CheckBox
    Friend WithEvents txtSQLConnectionName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDatasource As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSQLPwdConfirm As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSAPConnectionName As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtSAPPwdConfirm As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtISJDEDictionary As System.Windows.Forms.TextBox
    Friend WithEvents chkISJDEDataDictionary As System.Windows.Forms.CheckBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents radISOLEDB As System.Windows.Forms.RadioButton
    Friend WithEvents radISODBC As System.Windows.Forms.RadioButton
    Friend WithEvents txtISLibrary As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtISConnectionName As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtISPwdConfirm As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtISPwd As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtISUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtISHost As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents cboDSNSyntax As System.Windows.Forms.ComboBox
    Friend WithEvents cboDSN As System.Windows.Forms.ComboBox
    Friend WithEvents txtDSNConnectionName As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtDSNPwdConfirm As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDSNPwd As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDSNUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lbl_ID As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTipController As DevExpress.Utils.ToolTipController
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
