Namespace ExecutiveDash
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
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btn_Browse As System.Windows.Forms.Button
    Friend WithEvents txt_MastLoc As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_Secure As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents chk_SharedConnections As System.Windows.Forms.CheckBox
    Friend WithEvents chk_EnhancedLogging As System.Windows.Forms.CheckBox
    Friend WithEvents chk_EnableDesigner As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_AppSecBrowse As System.Windows.Forms.Button
    Friend WithEvents txt_AppSecLoc As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chk_AppSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents chk_ProgressBar As System.Windows.Forms.CheckBox
    Friend WithEvents txt_QueryTimeout As System.Windows.Forms.TextBox
    Friend WithEvents chk_CutandPaste As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_BrowseLayouts As System.Windows.Forms.Button
    Friend WithEvents txt_LayoutFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog3 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chk_RTL As System.Windows.Forms.CheckBox
    Friend WithEvents chk_64kLimit As System.Windows.Forms.CheckBox
    Friend WithEvents btn_ViewErrorLog As System.Windows.Forms.Button
    Friend WithEvents OracleConnection1 As CoreLab.Oracle.OracleConnection
    Friend WithEvents chk_Enable2007ListObjects As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_DefaultFolderForEDQs As System.Windows.Forms.TextBox
    Friend WithEvents btn_BrowseForEDQs As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog_ForEDQs As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog_ForEDQs As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chk_EnforceFileSystemView As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog4 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents OnlineWebAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbo_erp As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chk_EnableCollaborativeAccess As System.Windows.Forms.CheckBox
    Friend WithEvents btn_RegisterOnline As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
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
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chk_SharedConnections = New System.Windows.Forms.CheckBox
        Me.btn_Browse = New System.Windows.Forms.Button
        Me.txt_MastLoc = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chk_AppSecurity = New System.Windows.Forms.CheckBox
        Me.txt_AppSecLoc = New System.Windows.Forms.TextBox
        Me.btn_AppSecBrowse = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txt_Password = New System.Windows.Forms.TextBox
        Me.chk_Secure = New System.Windows.Forms.CheckBox
        Me.chk_EnhancedLogging = New System.Windows.Forms.CheckBox
        Me.chk_EnableDesigner = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.chk_ProgressBar = New System.Windows.Forms.CheckBox
        Me.txt_QueryTimeout = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chk_CutandPaste = New System.Windows.Forms.CheckBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.chk_EnforceFileSystemView = New System.Windows.Forms.CheckBox
        Me.btn_BrowseForEDQs = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txt_DefaultFolderForEDQs = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.chk_RTL = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.btn_BrowseLayouts = New System.Windows.Forms.Button
        Me.txt_LayoutFolder = New System.Windows.Forms.TextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.btn_RegisterOnline = New System.Windows.Forms.Button
        Me.chk_EnableCollaborativeAccess = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.cbo_erp = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.OnlineWebAddress = New System.Windows.Forms.TextBox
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
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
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
        Me.txt_DefaultLib.TabIndex = 3
        Me.txt_DefaultLib.Text = "txt_DefaultLib"
        '
        'txt_NoRecFound
        '
        Me.txt_NoRecFound.Location = New System.Drawing.Point(285, 16)
        Me.txt_NoRecFound.Name = "txt_NoRecFound"
        Me.txt_NoRecFound.Size = New System.Drawing.Size(100, 20)
        Me.txt_NoRecFound.TabIndex = 2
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
        Me.btn_Cancel.Location = New System.Drawing.Point(298, 364)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 5
        Me.btn_Cancel.Text = "&Cancel"
        '
        'btn_Save
        '
        Me.btn_Save.Location = New System.Drawing.Point(418, 364)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.Size = New System.Drawing.Size(75, 23)
        Me.btn_Save.TabIndex = 6
        Me.btn_Save.Text = "&Save"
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
        '
        'txt_AppSecLoc
        '
        Me.txt_AppSecLoc.Enabled = False
        Me.txt_AppSecLoc.Location = New System.Drawing.Point(24, 72)
        Me.txt_AppSecLoc.Name = "txt_AppSecLoc"
        Me.txt_AppSecLoc.Size = New System.Drawing.Size(393, 20)
        Me.txt_AppSecLoc.TabIndex = 4
        '
        'btn_AppSecBrowse
        '
        Me.btn_AppSecBrowse.Location = New System.Drawing.Point(192, 48)
        Me.btn_AppSecBrowse.Name = "btn_AppSecBrowse"
        Me.btn_AppSecBrowse.Size = New System.Drawing.Size(56, 23)
        Me.btn_AppSecBrowse.TabIndex = 3
        Me.btn_AppSecBrowse.Text = "Browse"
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
        'chk_EnhancedLogging
        '
        Me.chk_EnhancedLogging.Location = New System.Drawing.Point(26, 342)
        Me.chk_EnhancedLogging.Name = "chk_EnhancedLogging"
        Me.chk_EnhancedLogging.Size = New System.Drawing.Size(128, 24)
        Me.chk_EnhancedLogging.TabIndex = 9
        Me.chk_EnhancedLogging.Text = "Enhanced Logging"
        '
        'chk_EnableDesigner
        '
        Me.chk_EnableDesigner.Location = New System.Drawing.Point(26, 318)
        Me.chk_EnableDesigner.Name = "chk_EnableDesigner"
        Me.chk_EnableDesigner.Size = New System.Drawing.Size(128, 24)
        Me.chk_EnableDesigner.TabIndex = 10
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
        Me.chk_ProgressBar.TabIndex = 12
        Me.chk_ProgressBar.Text = "Enable Query Progress Bar"
        '
        'txt_QueryTimeout
        '
        Me.txt_QueryTimeout.Location = New System.Drawing.Point(386, 316)
        Me.txt_QueryTimeout.Name = "txt_QueryTimeout"
        Me.txt_QueryTimeout.Size = New System.Drawing.Size(104, 20)
        Me.txt_QueryTimeout.TabIndex = 13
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
        Me.chk_CutandPaste.TabIndex = 15
        Me.chk_CutandPaste.Text = "Mixed Regional Settings"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(16, 121)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(480, 176)
        Me.TabControl1.TabIndex = 16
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
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.btn_RegisterOnline)
        Me.TabPage4.Controls.Add(Me.chk_EnableCollaborativeAccess)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.cbo_erp)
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
        'btn_RegisterOnline
        '
        Me.btn_RegisterOnline.Location = New System.Drawing.Point(16, 59)
        Me.btn_RegisterOnline.Name = "btn_RegisterOnline"
        Me.btn_RegisterOnline.Size = New System.Drawing.Size(143, 23)
        Me.btn_RegisterOnline.TabIndex = 17
        Me.btn_RegisterOnline.Text = "Register Online"
        Me.btn_RegisterOnline.UseVisualStyleBackColor = True
        '
        'chk_EnableCollaborativeAccess
        '
        Me.chk_EnableCollaborativeAccess.AutoSize = True
        Me.chk_EnableCollaborativeAccess.Location = New System.Drawing.Point(295, 5)
        Me.chk_EnableCollaborativeAccess.Name = "chk_EnableCollaborativeAccess"
        Me.chk_EnableCollaborativeAccess.Size = New System.Drawing.Size(161, 17)
        Me.chk_EnableCollaborativeAccess.TabIndex = 16
        Me.chk_EnableCollaborativeAccess.Text = "Enable Collaborative Access"
        Me.chk_EnableCollaborativeAccess.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(13, 102)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 18)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Default ERP:"
        '
        'cbo_erp
        '
        Me.cbo_erp.FormattingEnabled = True
        Me.cbo_erp.Items.AddRange(New Object() {"", "Analyst", "BPCS 4.05CD", "BPCS 6.02", "BPCS 6.04 +", "Data Warehouse", "Designer General Ledger", "Global", "Infinium", "Jack Henry 20/20", "Jack Henry Silverlake", "JDE", "Lawson", "Movex", "Oracle", "Other", "PeopleSoft", "SAP"})
        Me.cbo_erp.Location = New System.Drawing.Point(16, 123)
        Me.cbo_erp.Name = "cbo_erp"
        Me.cbo_erp.Size = New System.Drawing.Size(239, 21)
        Me.cbo_erp.TabIndex = 14
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 5)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(272, 22)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Default http address for online community."
        '
        'OnlineWebAddress
        '
        Me.OnlineWebAddress.Location = New System.Drawing.Point(15, 30)
        Me.OnlineWebAddress.Name = "OnlineWebAddress"
        Me.OnlineWebAddress.Size = New System.Drawing.Size(440, 20)
        Me.OnlineWebAddress.TabIndex = 1
        Me.OnlineWebAddress.Text = "http://www.online-community.example/osa/"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(13, 102)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 16)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Folder locations:"
        '
        'chk_64kLimit
        '
        Me.chk_64kLimit.Location = New System.Drawing.Point(26, 396)
        Me.chk_64kLimit.Name = "chk_64kLimit"
        Me.chk_64kLimit.Size = New System.Drawing.Size(184, 24)
        Me.chk_64kLimit.TabIndex = 17
        Me.chk_64kLimit.Text = "Limit EXD to 64K rows/sheet"
        '
        'btn_ViewErrorLog
        '
        Me.btn_ViewErrorLog.Location = New System.Drawing.Point(145, 342)
        Me.btn_ViewErrorLog.Name = "btn_ViewErrorLog"
        Me.btn_ViewErrorLog.Size = New System.Drawing.Size(65, 23)
        Me.btn_ViewErrorLog.TabIndex = 18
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
        Me.chk_Enable2007ListObjects.TabIndex = 19
        Me.chk_Enable2007ListObjects.Text = "Enable Excel 2007 List Objects"
        '
        'OpenFileDialog_ForEDQs
        '
        Me.OpenFileDialog_ForEDQs.FileName = "OpenFileDialog4"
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
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.chk_EnableDesigner)
        Me.Controls.Add(Me.chk_EnhancedLogging)
        Me.Controls.Add(Me.btn_Save)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "frmSettings"
        Me.Text = "Executive Dash Settings Version V11.R0.M24"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
