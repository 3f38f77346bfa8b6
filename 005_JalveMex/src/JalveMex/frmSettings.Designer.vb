Namespace JalveMex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txt_DefaultLib = New System.Windows.Forms.TextBox
        Me.txt_NoRecFound = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txt_DetailSubWarn = New System.Windows.Forms.TextBox
        Me.txt_DetailFirstWarn = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.btn_Save = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.chk_EnhancedLogging = New System.Windows.Forms.CheckBox
        Me.chk_EnableDesigner = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.chk_ProgressBar = New System.Windows.Forms.CheckBox
        Me.txt_QueryTimeout = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chk_CutandPaste = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.chk_64kLimit = New System.Windows.Forms.CheckBox
        Me.btn_ViewErrorLog = New System.Windows.Forms.Button
        Me.OracleConnection1 = New CoreLab.Oracle.OracleConnection
        Me.chk_Enable2007ListObjects = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog_ForEDQs = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog_ForEDQs = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog4 = New System.Windows.Forms.OpenFileDialog
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.cbo_erp = New System.Windows.Forms.ComboBox
        Me.txtTimeout = New System.Windows.Forms.MaskedTextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtProxyPassword = New System.Windows.Forms.TextBox
        Me.txtProxyUsername = New System.Windows.Forms.TextBox
        Me.txtProxyPort = New System.Windows.Forms.TextBox
        Me.txtProxyAddress = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUsername = New System.Windows.Forms.Label
        Me.lblProxyPort = New System.Windows.Forms.Label
        Me.lblProxyAddress = New System.Windows.Forms.Label
        Me.chkProxy = New System.Windows.Forms.CheckBox
        Me.btn_RegisterOnline = New System.Windows.Forms.Button
        Me.chk_EnableCollaborativeAccess = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.OnlineWebAddress = New System.Windows.Forms.TextBox
        Me.chkStartup = New System.Windows.Forms.CheckBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chk_AppSecurity = New System.Windows.Forms.CheckBox
        Me.txt_AppSecLoc = New System.Windows.Forms.TextBox
        Me.btn_AppSecBrowse = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txt_Password = New System.Windows.Forms.TextBox
        Me.chk_Secure = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.chk_RTL = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.btn_BrowseLayouts = New System.Windows.Forms.Button
        Me.txt_LayoutFolder = New System.Windows.Forms.TextBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.chk_EnforceFileSystemView = New System.Windows.Forms.CheckBox
        Me.btn_BrowseForEDQs = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txt_DefaultFolderForEDQs = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chk_SharedConnections = New System.Windows.Forms.CheckBox
        Me.btn_Browse = New System.Windows.Forms.Button
        Me.txt_MastLoc = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.txtWebResponse = New System.Windows.Forms.RichTextBox
        Me.btnWebRequest = New System.Windows.Forms.Button
        Me.txtWebRequest = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.Button5 = New System.Windows.Forms.Button
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_DefaultLib)
        Me.GroupBox1.Controls.Add(Me.txt_NoRecFound)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(480, 83)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'txt_DefaultLib
        '
        Me.txt_DefaultLib.Location = New System.Drawing.Point(285, 42)
        Me.txt_DefaultLib.Name = "txt_DefaultLib"
        Me.txt_DefaultLib.Size = New System.Drawing.Size(100, 20)
        Me.txt_DefaultLib.TabIndex = 1
        Me.txt_DefaultLib.Text = "txt_DefaultLib"
        '
        'txt_NoRecFound
        '
        Me.txt_NoRecFound.Location = New System.Drawing.Point(285, 16)
        Me.txt_NoRecFound.Name = "txt_NoRecFound"
        Me.txt_NoRecFound.Size = New System.Drawing.Size(100, 20)
        Me.txt_NoRecFound.TabIndex = 0
        Me.txt_NoRecFound.Text = "txt_NoRecFound"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(272, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Default Library name where host queries are located:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(272, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Spreadsheet cell display when 'No Record Found':"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txt_DetailSubWarn)
        Me.GroupBox2.Controls.Add(Me.txt_DetailFirstWarn)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 120)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(480, 96)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Detail Queries 'Display Warning' Controls"
        Me.GroupBox2.Visible = False
        '
        'txt_DetailSubWarn
        '
        Me.txt_DetailSubWarn.Location = New System.Drawing.Point(360, 56)
        Me.txt_DetailSubWarn.Name = "txt_DetailSubWarn"
        Me.txt_DetailSubWarn.Size = New System.Drawing.Size(100, 20)
        Me.txt_DetailSubWarn.TabIndex = 3
        Me.txt_DetailSubWarn.Text = "txt_DefaultLib"
        '
        'txt_DetailFirstWarn
        '
        Me.txt_DetailFirstWarn.Location = New System.Drawing.Point(360, 24)
        Me.txt_DetailFirstWarn.Name = "txt_DetailFirstWarn"
        Me.txt_DetailFirstWarn.Size = New System.Drawing.Size(100, 20)
        Me.txt_DetailFirstWarn.TabIndex = 2
        Me.txt_DetailFirstWarn.Text = "txt_NoRecFound"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(336, 23)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Number of detail records displayed prior to subsequent warnings:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(288, 23)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Number of detail records displayed prior to first warning:"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Location = New System.Drawing.Point(415, 415)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 11
        Me.btn_Cancel.Text = "&Cancel"
        '
        'btn_Save
        '
        Me.btn_Save.Location = New System.Drawing.Point(301, 416)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.Size = New System.Drawing.Size(75, 23)
        Me.btn_Save.TabIndex = 10
        Me.btn_Save.Text = "&Save"
        '
        'chk_EnhancedLogging
        '
        Me.chk_EnhancedLogging.Location = New System.Drawing.Point(26, 342)
        Me.chk_EnhancedLogging.Name = "chk_EnhancedLogging"
        Me.chk_EnhancedLogging.Size = New System.Drawing.Size(128, 24)
        Me.chk_EnhancedLogging.TabIndex = 2
        Me.chk_EnhancedLogging.Text = "Enhanced Logging"
        '
        'chk_EnableDesigner
        '
        Me.chk_EnableDesigner.Location = New System.Drawing.Point(26, 318)
        Me.chk_EnableDesigner.Name = "chk_EnableDesigner"
        Me.chk_EnableDesigner.Size = New System.Drawing.Size(128, 24)
        Me.chk_EnableDesigner.TabIndex = 1
        Me.chk_EnableDesigner.Text = "Enable Designer"
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(229, 318)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(63, 56)
        Me.Panel1.TabIndex = 11
        '
        'chk_ProgressBar
        '
        Me.chk_ProgressBar.Location = New System.Drawing.Point(26, 366)
        Me.chk_ProgressBar.Name = "chk_ProgressBar"
        Me.chk_ProgressBar.Size = New System.Drawing.Size(184, 24)
        Me.chk_ProgressBar.TabIndex = 4
        Me.chk_ProgressBar.Text = "Enable Query Progress Bar"
        '
        'txt_QueryTimeout
        '
        Me.txt_QueryTimeout.Location = New System.Drawing.Point(386, 316)
        Me.txt_QueryTimeout.Name = "txt_QueryTimeout"
        Me.txt_QueryTimeout.Size = New System.Drawing.Size(104, 20)
        Me.txt_QueryTimeout.TabIndex = 7
        Me.txt_QueryTimeout.Text = "90"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(298, 318)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Query Timeout:"
        '
        'chk_CutandPaste
        '
        Me.chk_CutandPaste.Location = New System.Drawing.Point(301, 337)
        Me.chk_CutandPaste.Name = "chk_CutandPaste"
        Me.chk_CutandPaste.Size = New System.Drawing.Size(185, 21)
        Me.chk_CutandPaste.TabIndex = 8
        Me.chk_CutandPaste.Text = "Mixed Regional Settings"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(13, 102)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 16)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Options:"
        '
        'chk_64kLimit
        '
        Me.chk_64kLimit.Location = New System.Drawing.Point(26, 396)
        Me.chk_64kLimit.Name = "chk_64kLimit"
        Me.chk_64kLimit.Size = New System.Drawing.Size(184, 24)
        Me.chk_64kLimit.TabIndex = 5
        Me.chk_64kLimit.Text = "Limit EXD to 64K rows/sheet"
        '
        'btn_ViewErrorLog
        '
        Me.btn_ViewErrorLog.Location = New System.Drawing.Point(145, 342)
        Me.btn_ViewErrorLog.Name = "btn_ViewErrorLog"
        Me.btn_ViewErrorLog.Size = New System.Drawing.Size(65, 23)
        Me.btn_ViewErrorLog.TabIndex = 3
        Me.btn_ViewErrorLog.Text = "View Log"
        Me.btn_ViewErrorLog.UseVisualStyleBackColor = True
        '
        'OracleConnection1
        '
        Me.OracleConnection1.Name = "OracleConnection1"
        Me.OracleConnection1.Owner = Me
        '
        'chk_Enable2007ListObjects
        '
        Me.chk_Enable2007ListObjects.Location = New System.Drawing.Point(26, 415)
        Me.chk_Enable2007ListObjects.Name = "chk_Enable2007ListObjects"
        Me.chk_Enable2007ListObjects.Size = New System.Drawing.Size(184, 24)
        Me.chk_Enable2007ListObjects.TabIndex = 6
        Me.chk_Enable2007ListObjects.Text = "Enable Excel 2007 List Objects"
        '
        'OpenFileDialog_ForEDQs
        '
        Me.OpenFileDialog_ForEDQs.FileName = "OpenFileDialog4"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.cbo_erp)
        Me.TabPage4.Controls.Add(Me.txtTimeout)
        Me.TabPage4.Controls.Add(Me.Label19)
        Me.TabPage4.Controls.Add(Me.txtProxyPassword)
        Me.TabPage4.Controls.Add(Me.txtProxyUsername)
        Me.TabPage4.Controls.Add(Me.txtProxyPort)
        Me.TabPage4.Controls.Add(Me.txtProxyAddress)
        Me.TabPage4.Controls.Add(Me.lblPassword)
        Me.TabPage4.Controls.Add(Me.lblUsername)
        Me.TabPage4.Controls.Add(Me.lblProxyPort)
        Me.TabPage4.Controls.Add(Me.lblProxyAddress)
        Me.TabPage4.Controls.Add(Me.chkProxy)
        Me.TabPage4.Controls.Add(Me.btn_RegisterOnline)
        Me.TabPage4.Controls.Add(Me.chk_EnableCollaborativeAccess)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.Label9)
        Me.TabPage4.Controls.Add(Me.OnlineWebAddress)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(472, 150)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Online"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'cbo_erp
        '
        Me.cbo_erp.FormattingEnabled = True
        Me.cbo_erp.Items.AddRange(New Object() {"", "Analyst", "BPCS 4.05CD", "BPCS 6.02", "BPCS 6.04 +", "Data Warehouse", "Designer General Ledger", "Global", "Infinium", "Jack Henry 20/20", "Jack Henry Silverlake", "JD Edwards", "Lawson", "Movex", "Northwind", "Oracle", "Other", "PeopleSoft", "Sage", "SAP"})
        Me.cbo_erp.Location = New System.Drawing.Point(16, 123)
        Me.cbo_erp.Name = "cbo_erp"
        Me.cbo_erp.Size = New System.Drawing.Size(239, 21)
        Me.cbo_erp.TabIndex = 9
        '
        'txtTimeout
        '
        Me.txtTimeout.Location = New System.Drawing.Point(68, 50)
        Me.txtTimeout.Mask = "00000"
        Me.txtTimeout.Name = "txtTimeout"
        Me.txtTimeout.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTimeout.Size = New System.Drawing.Size(38, 20)
        Me.txtTimeout.TabIndex = 2
        Me.txtTimeout.Text = "5"
        Me.txtTimeout.ValidatingType = GetType(Integer)
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(14, 53)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 13)
        Me.Label19.TabIndex = 43
        Me.Label19.Text = "Timeout:"
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Enabled = False
        Me.txtProxyPassword.Location = New System.Drawing.Point(365, 115)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtProxyPassword.Size = New System.Drawing.Size(74, 20)
        Me.txtProxyPassword.TabIndex = 8
        '
        'txtProxyUsername
        '
        Me.txtProxyUsername.Enabled = False
        Me.txtProxyUsername.Location = New System.Drawing.Point(365, 94)
        Me.txtProxyUsername.Name = "txtProxyUsername"
        Me.txtProxyUsername.Size = New System.Drawing.Size(74, 20)
        Me.txtProxyUsername.TabIndex = 7
        '
        'txtProxyPort
        '
        Me.txtProxyPort.Enabled = False
        Me.txtProxyPort.Location = New System.Drawing.Point(366, 71)
        Me.txtProxyPort.Name = "txtProxyPort"
        Me.txtProxyPort.Size = New System.Drawing.Size(40, 20)
        Me.txtProxyPort.TabIndex = 6
        Me.txtProxyPort.Text = "80"
        '
        'txtProxyAddress
        '
        Me.txtProxyAddress.Enabled = False
        Me.txtProxyAddress.Location = New System.Drawing.Point(366, 50)
        Me.txtProxyAddress.Name = "txtProxyAddress"
        Me.txtProxyAddress.Size = New System.Drawing.Size(88, 20)
        Me.txtProxyAddress.TabIndex = 5
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Enabled = False
        Me.lblPassword.Location = New System.Drawing.Point(309, 118)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 41
        Me.lblPassword.Text = "Password:"
        '
        'lblUsername
        '
        Me.lblUsername.AutoSize = True
        Me.lblUsername.Enabled = False
        Me.lblUsername.Location = New System.Drawing.Point(302, 97)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(63, 13)
        Me.lblUsername.TabIndex = 40
        Me.lblUsername.Text = "User Name:"
        '
        'lblProxyPort
        '
        Me.lblProxyPort.AutoSize = True
        Me.lblProxyPort.Enabled = False
        Me.lblProxyPort.Location = New System.Drawing.Point(336, 74)
        Me.lblProxyPort.Name = "lblProxyPort"
        Me.lblProxyPort.Size = New System.Drawing.Size(29, 13)
        Me.lblProxyPort.TabIndex = 37
        Me.lblProxyPort.Text = "Port:"
        '
        'lblProxyAddress
        '
        Me.lblProxyAddress.AutoSize = True
        Me.lblProxyAddress.Enabled = False
        Me.lblProxyAddress.Location = New System.Drawing.Point(317, 53)
        Me.lblProxyAddress.Name = "lblProxyAddress"
        Me.lblProxyAddress.Size = New System.Drawing.Size(48, 13)
        Me.lblProxyAddress.TabIndex = 36
        Me.lblProxyAddress.Text = "Address:"
        '
        'chkProxy
        '
        Me.chkProxy.AutoSize = True
        Me.chkProxy.Location = New System.Drawing.Point(204, 52)
        Me.chkProxy.Name = "chkProxy"
        Me.chkProxy.Size = New System.Drawing.Size(108, 17)
        Me.chkProxy.TabIndex = 4
        Me.chkProxy.Text = "Use Proxy Server"
        Me.chkProxy.UseVisualStyleBackColor = True
        '
        'btn_RegisterOnline
        '
        Me.btn_RegisterOnline.Location = New System.Drawing.Point(17, 76)
        Me.btn_RegisterOnline.Name = "btn_RegisterOnline"
        Me.btn_RegisterOnline.Size = New System.Drawing.Size(132, 23)
        Me.btn_RegisterOnline.TabIndex = 3
        Me.btn_RegisterOnline.Text = "View Registration"
        Me.btn_RegisterOnline.UseVisualStyleBackColor = True
        '
        'chk_EnableCollaborativeAccess
        '
        Me.chk_EnableCollaborativeAccess.AutoSize = True
        Me.chk_EnableCollaborativeAccess.Location = New System.Drawing.Point(295, 5)
        Me.chk_EnableCollaborativeAccess.Name = "chk_EnableCollaborativeAccess"
        Me.chk_EnableCollaborativeAccess.Size = New System.Drawing.Size(161, 17)
        Me.chk_EnableCollaborativeAccess.TabIndex = 0
        Me.chk_EnableCollaborativeAccess.Text = "Enable Collaborative Access"
        Me.chk_EnableCollaborativeAccess.UseVisualStyleBackColor = True
        Me.chk_EnableCollaborativeAccess.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(14, 108)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 18)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Default ERP:"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 5)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(272, 22)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Default http address for online community:"
        '
        'OnlineWebAddress
        '
        Me.OnlineWebAddress.Location = New System.Drawing.Point(15, 27)
        Me.OnlineWebAddress.Name = "OnlineWebAddress"
        Me.OnlineWebAddress.Size = New System.Drawing.Size(440, 20)
        Me.OnlineWebAddress.TabIndex = 1
        Me.OnlineWebAddress.Text = "http://community.example/portal/"
        '
        'chkStartup
        '
        Me.chkStartup.AutoSize = True
        Me.chkStartup.Location = New System.Drawing.Point(301, 370)
        Me.chkStartup.Name = "chkStartup"
        Me.chkStartup.Size = New System.Drawing.Size(153, 17)
        Me.chkStartup.TabIndex = 9
        Me.chkStartup.Text = "Show Startup Tips in Excel"
        Me.chkStartup.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(472, 150)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Application Security"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chk_AppSecurity)
        Me.GroupBox4.Controls.Add(Me.txt_AppSecLoc)
        Me.GroupBox4.Controls.Add(Me.btn_AppSecBrowse)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.txt_Password)
        Me.GroupBox4.Controls.Add(Me.chk_Secure)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(457, 104)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Security"
        '
        'chk_AppSecurity
        '
        Me.chk_AppSecurity.Location = New System.Drawing.Point(24, 48)
        Me.chk_AppSecurity.Name = "chk_AppSecurity"
        Me.chk_AppSecurity.Size = New System.Drawing.Size(168, 24)
        Me.chk_AppSecurity.TabIndex = 6
        Me.chk_AppSecurity.Text = "Enable Application Security"
        Me.chk_AppSecurity.Visible = False
        '
        'txt_AppSecLoc
        '
        Me.txt_AppSecLoc.Enabled = False
        Me.txt_AppSecLoc.Location = New System.Drawing.Point(24, 72)
        Me.txt_AppSecLoc.Name = "txt_AppSecLoc"
        Me.txt_AppSecLoc.Size = New System.Drawing.Size(393, 20)
        Me.txt_AppSecLoc.TabIndex = 4
        Me.txt_AppSecLoc.Visible = False
        '
        'btn_AppSecBrowse
        '
        Me.btn_AppSecBrowse.Location = New System.Drawing.Point(192, 48)
        Me.btn_AppSecBrowse.Name = "btn_AppSecBrowse"
        Me.btn_AppSecBrowse.Size = New System.Drawing.Size(56, 23)
        Me.btn_AppSecBrowse.TabIndex = 3
        Me.btn_AppSecBrowse.Text = "Browse"
        Me.btn_AppSecBrowse.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(246, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 17)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Password:"
        Me.Label5.Visible = False
        '
        'txt_Password
        '
        Me.txt_Password.Location = New System.Drawing.Point(317, 16)
        Me.txt_Password.Name = "txt_Password"
        Me.txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_Password.Size = New System.Drawing.Size(100, 20)
        Me.txt_Password.TabIndex = 1
        Me.txt_Password.Visible = False
        '
        'chk_Secure
        '
        Me.chk_Secure.Location = New System.Drawing.Point(24, 14)
        Me.chk_Secure.Name = "chk_Secure"
        Me.chk_Secure.Size = New System.Drawing.Size(216, 24)
        Me.chk_Secure.TabIndex = 0
        Me.chk_Secure.Text = "Enable Connection based Security"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.chk_RTL)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(472, 150)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Result Layouts"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chk_RTL
        '
        Me.chk_RTL.Location = New System.Drawing.Point(15, 92)
        Me.chk_RTL.Name = "chk_RTL"
        Me.chk_RTL.Size = New System.Drawing.Size(185, 21)
        Me.chk_RTL.TabIndex = 16
        Me.chk_RTL.Text = "Render Right to Left"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btn_BrowseLayouts)
        Me.GroupBox5.Controls.Add(Me.txt_LayoutFolder)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(454, 80)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Layout file Location - *.lay"
        '
        'btn_BrowseLayouts
        '
        Me.btn_BrowseLayouts.Location = New System.Drawing.Point(386, 24)
        Me.btn_BrowseLayouts.Name = "btn_BrowseLayouts"
        Me.btn_BrowseLayouts.Size = New System.Drawing.Size(56, 23)
        Me.btn_BrowseLayouts.TabIndex = 1
        Me.btn_BrowseLayouts.Text = "Browse"
        '
        'txt_LayoutFolder
        '
        Me.txt_LayoutFolder.Location = New System.Drawing.Point(16, 24)
        Me.txt_LayoutFolder.Name = "txt_LayoutFolder"
        Me.txt_LayoutFolder.Size = New System.Drawing.Size(362, 20)
        Me.txt_LayoutFolder.TabIndex = 0
        Me.txt_LayoutFolder.Text = "TextBox1"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chk_EnforceFileSystemView)
        Me.TabPage1.Controls.Add(Me.btn_BrowseForEDQs)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.txt_DefaultFolderForEDQs)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(472, 150)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Queries"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chk_EnforceFileSystemView
        '
        Me.chk_EnforceFileSystemView.Location = New System.Drawing.Point(230, 87)
        Me.chk_EnforceFileSystemView.Name = "chk_EnforceFileSystemView"
        Me.chk_EnforceFileSystemView.Size = New System.Drawing.Size(152, 24)
        Me.chk_EnforceFileSystemView.TabIndex = 11
        Me.chk_EnforceFileSystemView.Text = "Enforce File System View"
        '
        'btn_BrowseForEDQs
        '
        Me.btn_BrowseForEDQs.Location = New System.Drawing.Point(392, 111)
        Me.btn_BrowseForEDQs.Name = "btn_BrowseForEDQs"
        Me.btn_BrowseForEDQs.Size = New System.Drawing.Size(56, 23)
        Me.btn_BrowseForEDQs.TabIndex = 10
        Me.btn_BrowseForEDQs.Text = "Browse"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 89)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(272, 22)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Default folder for EDQ files"
        '
        'txt_DefaultFolderForEDQs
        '
        Me.txt_DefaultFolderForEDQs.Location = New System.Drawing.Point(21, 114)
        Me.txt_DefaultFolderForEDQs.Name = "txt_DefaultFolderForEDQs"
        Me.txt_DefaultFolderForEDQs.Size = New System.Drawing.Size(360, 20)
        Me.txt_DefaultFolderForEDQs.TabIndex = 8
        Me.txt_DefaultFolderForEDQs.Text = "TextBox1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chk_SharedConnections)
        Me.GroupBox3.Controls.Add(Me.btn_Browse)
        Me.GroupBox3.Controls.Add(Me.txt_MastLoc)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(454, 80)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Query Catalog Location - EXQLMAST.MDB"
        '
        'chk_SharedConnections
        '
        Me.chk_SharedConnections.Location = New System.Drawing.Point(16, 48)
        Me.chk_SharedConnections.Name = "chk_SharedConnections"
        Me.chk_SharedConnections.Size = New System.Drawing.Size(448, 24)
        Me.chk_SharedConnections.TabIndex = 2
        Me.chk_SharedConnections.Text = "Use shared connections file QDConnections.xml in same location"
        '
        'btn_Browse
        '
        Me.btn_Browse.Location = New System.Drawing.Point(386, 24)
        Me.btn_Browse.Name = "btn_Browse"
        Me.btn_Browse.Size = New System.Drawing.Size(56, 23)
        Me.btn_Browse.TabIndex = 1
        Me.btn_Browse.Text = "Browse"
        '
        'txt_MastLoc
        '
        Me.txt_MastLoc.Location = New System.Drawing.Point(16, 24)
        Me.txt_MastLoc.Name = "txt_MastLoc"
        Me.txt_MastLoc.Size = New System.Drawing.Size(360, 20)
        Me.txt_MastLoc.TabIndex = 0
        Me.txt_MastLoc.Text = "TextBox1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Location = New System.Drawing.Point(16, 121)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(480, 176)
        Me.TabControl1.TabIndex = 16
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.txtWebResponse)
        Me.TabPage9.Controls.Add(Me.btnWebRequest)
        Me.TabPage9.Controls.Add(Me.txtWebRequest)
        Me.TabPage9.Controls.Add(Me.Label18)
        Me.TabPage9.Controls.Add(Me.Label17)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(472, 150)
        Me.TabPage9.TabIndex = 4
        Me.TabPage9.Text = "Web Request"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'txtWebResponse
        '
        Me.txtWebResponse.Location = New System.Drawing.Point(101, 59)
        Me.txtWebResponse.Name = "txtWebResponse"
        Me.txtWebResponse.ReadOnly = True
        Me.txtWebResponse.Size = New System.Drawing.Size(355, 74)
        Me.txtWebResponse.TabIndex = 5
        Me.txtWebResponse.Text = ""
        '
        'btnWebRequest
        '
        Me.btnWebRequest.Location = New System.Drawing.Point(356, 28)
        Me.btnWebRequest.Name = "btnWebRequest"
        Me.btnWebRequest.Size = New System.Drawing.Size(100, 23)
        Me.btnWebRequest.TabIndex = 4
        Me.btnWebRequest.Text = "Submit Request"
        Me.btnWebRequest.UseVisualStyleBackColor = True
        '
        'txtWebRequest
        '
        Me.txtWebRequest.Location = New System.Drawing.Point(101, 30)
        Me.txtWebRequest.Name = "txtWebRequest"
        Me.txtWebRequest.Size = New System.Drawing.Size(249, 20)
        Me.txtWebRequest.TabIndex = 3
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 62)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(84, 13)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Web Response:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(19, 33)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(76, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Web Request:"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.CheckBox1)
        Me.TabPage5.Controls.Add(Me.Button1)
        Me.TabPage5.Controls.Add(Me.Label11)
        Me.TabPage5.Controls.Add(Me.TextBox1)
        Me.TabPage5.Controls.Add(Me.GroupBox6)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(472, 150)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Queries"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(230, 87)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(152, 24)
        Me.CheckBox1.TabIndex = 11
        Me.CheckBox1.Text = "Enforce File System View"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(392, 111)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(56, 23)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Browse"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 89)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(272, 22)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Default folder for EDQ files"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(21, 114)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(360, 20)
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.Text = "TextBox1"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CheckBox2)
        Me.GroupBox6.Controls.Add(Me.Button2)
        Me.GroupBox6.Controls.Add(Me.TextBox2)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(454, 80)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Query Catalog Location - EXQLMAST.MDB"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(16, 48)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(448, 24)
        Me.CheckBox2.TabIndex = 2
        Me.CheckBox2.Text = "Use shared connections file QDConnections.xml in same location"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(386, 24)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(56, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Browse"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(16, 24)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(360, 20)
        Me.TextBox2.TabIndex = 0
        Me.TextBox2.Text = "TextBox1"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.CheckBox3)
        Me.TabPage6.Controls.Add(Me.GroupBox7)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(472, 150)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Result Layouts"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(15, 92)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(185, 21)
        Me.CheckBox3.TabIndex = 16
        Me.CheckBox3.Text = "Render Right to Left"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Button3)
        Me.GroupBox7.Controls.Add(Me.TextBox3)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(454, 80)
        Me.GroupBox7.TabIndex = 8
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Layout file Location - *.lay"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(386, 24)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(56, 23)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Browse"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(16, 24)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(362, 20)
        Me.TextBox3.TabIndex = 0
        Me.TextBox3.Text = "TextBox1"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.GroupBox8)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(472, 150)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "Application Security"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CheckBox4)
        Me.GroupBox8.Controls.Add(Me.TextBox4)
        Me.GroupBox8.Controls.Add(Me.Button4)
        Me.GroupBox8.Controls.Add(Me.Label12)
        Me.GroupBox8.Controls.Add(Me.TextBox5)
        Me.GroupBox8.Controls.Add(Me.CheckBox5)
        Me.GroupBox8.Location = New System.Drawing.Point(3, 5)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(457, 104)
        Me.GroupBox8.TabIndex = 8
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Security"
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(24, 48)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(168, 24)
        Me.CheckBox4.TabIndex = 6
        Me.CheckBox4.Text = "Enable Application Security"
        Me.CheckBox4.Visible = False
        '
        'TextBox4
        '
        Me.TextBox4.Enabled = False
        Me.TextBox4.Location = New System.Drawing.Point(24, 72)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(393, 20)
        Me.TextBox4.TabIndex = 4
        Me.TextBox4.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(192, 48)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(56, 23)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "Browse"
        Me.Button4.Visible = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(246, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 17)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Password:"
        Me.Label12.Visible = False
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(317, 16)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox5.Size = New System.Drawing.Size(100, 20)
        Me.TextBox5.TabIndex = 1
        Me.TextBox5.Visible = False
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(24, 14)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(216, 24)
        Me.CheckBox5.TabIndex = 0
        Me.CheckBox5.Text = "Enable Connection based Security"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Label13)
        Me.TabPage8.Controls.Add(Me.Label14)
        Me.TabPage8.Controls.Add(Me.TextBox6)
        Me.TabPage8.Controls.Add(Me.TextBox7)
        Me.TabPage8.Controls.Add(Me.CheckBox6)
        Me.TabPage8.Controls.Add(Me.CheckBox7)
        Me.TabPage8.Controls.Add(Me.Button5)
        Me.TabPage8.Controls.Add(Me.CheckBox8)
        Me.TabPage8.Controls.Add(Me.Label15)
        Me.TabPage8.Controls.Add(Me.ComboBox1)
        Me.TabPage8.Controls.Add(Me.Label16)
        Me.TabPage8.Controls.Add(Me.TextBox8)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(472, 150)
        Me.TabPage8.TabIndex = 3
        Me.TabPage8.Text = "Online"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Enabled = False
        Me.Label13.Location = New System.Drawing.Point(320, 88)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "Port:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Enabled = False
        Me.Label14.Location = New System.Drawing.Point(301, 62)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Address:"
        '
        'TextBox6
        '
        Me.TextBox6.Enabled = False
        Me.TextBox6.Location = New System.Drawing.Point(355, 85)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(40, 20)
        Me.TextBox6.TabIndex = 23
        Me.TextBox6.Text = "80"
        '
        'TextBox7
        '
        Me.TextBox7.Enabled = False
        Me.TextBox7.Location = New System.Drawing.Point(355, 59)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(100, 20)
        Me.TextBox7.TabIndex = 22
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(176, 61)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(108, 17)
        Me.CheckBox6.TabIndex = 21
        Me.CheckBox6.Text = "Use Proxy Server"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(295, 123)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(113, 17)
        Me.CheckBox7.TabIndex = 20
        Me.CheckBox7.Text = "Show Startup Tips"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(16, 57)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(143, 23)
        Me.Button5.TabIndex = 18
        Me.Button5.Text = "Register Online"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(295, 5)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(161, 17)
        Me.CheckBox8.TabIndex = 16
        Me.CheckBox8.Text = "Enable Collaborative Access"
        Me.CheckBox8.UseVisualStyleBackColor = True
        Me.CheckBox8.Visible = False
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(13, 102)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 18)
        Me.Label15.TabIndex = 15
        Me.Label15.Text = "Default ERP:"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"", "Analyst", "BPCS 4.05CD", "BPCS 6.02", "BPCS 6.04 +", "Data Warehouse", "Designer General Ledger", "Global", "Infinium", "Jack Henry 20/20", "Jack Henry Silverlake", "JD Edwards", "Lawson", "Movex", "Northwind", "Oracle", "Other", "PeopleSoft", "SAP"})
        Me.ComboBox1.Location = New System.Drawing.Point(16, 123)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(239, 21)
        Me.ComboBox1.TabIndex = 19
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(12, 5)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(272, 22)
        Me.Label16.TabIndex = 10
        Me.Label16.Text = "Default http address for online community:"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(15, 27)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(440, 20)
        Me.TextBox8.TabIndex = 17
        Me.TextBox8.Text = "http://community.example/portal/"
        '
        'frmSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(507, 459)
        Me.Controls.Add(Me.chk_Enable2007ListObjects)
        Me.Controls.Add(Me.btn_ViewErrorLog)
        Me.Controls.Add(Me.chk_64kLimit)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.chk_CutandPaste)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txt_QueryTimeout)
        Me.Controls.Add(Me.chk_ProgressBar)
        Me.Controls.Add(Me.chkStartup)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.chk_EnableDesigner)
        Me.Controls.Add(Me.chk_EnhancedLogging)
        Me.Controls.Add(Me.btn_Save)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(523, 495)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(523, 495)
        Me.Name = "frmSettings"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_NoRecFound As System.Windows.Forms.TextBox
    Friend WithEvents txt_DefaultLib As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_Save As System.Windows.Forms.Button
    Friend WithEvents txt_DetailSubWarn As System.Windows.Forms.TextBox
    Friend WithEvents txt_DetailFirstWarn As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chk_EnhancedLogging As System.Windows.Forms.CheckBox
    Friend WithEvents chk_EnableDesigner As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chk_ProgressBar As System.Windows.Forms.CheckBox
    Friend WithEvents txt_QueryTimeout As System.Windows.Forms.TextBox
    Friend WithEvents chk_CutandPaste As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog3 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chk_64kLimit As System.Windows.Forms.CheckBox
    Friend WithEvents btn_ViewErrorLog As System.Windows.Forms.Button
    Friend WithEvents OracleConnection1 As CoreLab.Oracle.OracleConnection
    Friend WithEvents chk_Enable2007ListObjects As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog_ForEDQs As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog_ForEDQs As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog4 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents btn_RegisterOnline As System.Windows.Forms.Button
    Friend WithEvents chk_EnableCollaborativeAccess As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cbo_erp As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents OnlineWebAddress As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_AppSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents txt_AppSecLoc As System.Windows.Forms.TextBox
    Friend WithEvents btn_AppSecBrowse As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents chk_Secure As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chk_RTL As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_BrowseLayouts As System.Windows.Forms.Button
    Friend WithEvents txt_LayoutFolder As System.Windows.Forms.TextBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents chk_EnforceFileSystemView As System.Windows.Forms.CheckBox
    Friend WithEvents btn_BrowseForEDQs As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_DefaultFolderForEDQs As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_SharedConnections As System.Windows.Forms.CheckBox
    Friend WithEvents btn_Browse As System.Windows.Forms.Button
    Friend WithEvents txt_MastLoc As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents chkStartup As System.Windows.Forms.CheckBox
    Friend WithEvents chkProxy As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyPort As System.Windows.Forms.Label
    Friend WithEvents lblProxyAddress As System.Windows.Forms.Label
    Friend WithEvents txtProxyPort As System.Windows.Forms.TextBox
    Friend WithEvents txtProxyAddress As System.Windows.Forms.TextBox
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents btnWebRequest As System.Windows.Forms.Button
    Friend WithEvents txtWebRequest As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtWebResponse As System.Windows.Forms.RichTextBox
    Friend WithEvents txtTimeout As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
End Class
End Namespace
