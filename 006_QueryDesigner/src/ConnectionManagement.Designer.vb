<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectionManagement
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
    Friend WithEvents txt_ConnectionSQL As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btn_MultiOrg As System.Windows.Forms.Button
    Friend WithEvents chk_OracleDirect As System.Windows.Forms.CheckBox
    Friend WithEvents OracleConnection1 As CoreLab.Oracle.OracleConnection
    Friend WithEvents rb_SAP As System.Windows.Forms.RadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lb_Connections As System.Windows.Forms.ListBox
    Friend WithEvents rb_AS400 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Oracle As System.Windows.Forms.RadioButton
    Friend WithEvents rb_SQLServer As System.Windows.Forms.RadioButton
    Friend WithEvents rb_MSAccess As System.Windows.Forms.RadioButton
    Friend WithEvents rb_GenericODBC As System.Windows.Forms.RadioButton
    Friend WithEvents RB_DSN As System.Windows.Forms.RadioButton
    Friend WithEvents cb_DSNName As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents lbl_ID As System.Windows.Forms.Label
    Friend WithEvents txt_Name As System.Windows.Forms.TextBox
    Friend WithEvents txt_Server As System.Windows.Forms.TextBox
    Friend WithEvents txt_IPAddress As System.Windows.Forms.TextBox
    Friend WithEvents txt_DatabaseName As System.Windows.Forms.TextBox
    Friend WithEvents txt_Library As System.Windows.Forms.TextBox
    Friend WithEvents txt_Username As System.Windows.Forms.TextBox
    Friend WithEvents txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents btn_Exit As System.Windows.Forms.Button
    Friend WithEvents btn_Save As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chk_Prompt As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_ConnectionString As System.Windows.Forms.TextBox
    Friend WithEvents btn_TestConnection As System.Windows.Forms.Button
    Friend WithEvents txt_Status As System.Windows.Forms.TextBox
    Friend WithEvents txt_Catalog As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Datasource1 As System.Windows.Forms.TextBox
    Friend WithEvents txt_Datasource As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents txt_WebService As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btn_Browse As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txt_DatabasePassword As System.Windows.Forms.TextBox
    Friend WithEvents btn_ImportConnections As System.Windows.Forms.Button
    Friend WithEvents chk_WebService As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txt_DictionaryLocation As System.Windows.Forms.TextBox
    Friend WithEvents chk_UseJDE As System.Windows.Forms.CheckBox
    Friend WithEvents rb_AS400ODBC As System.Windows.Forms.RadioButton
    Friend WithEvents cb_DSN_SQLSyntax As System.Windows.Forms.ComboBox
    Friend WithEvents LB_SqlSyntax As System.Windows.Forms.Label
    Friend WithEvents rb_AS400NET As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConnectionManagement))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rb_SAP = New System.Windows.Forms.RadioButton
        Me.chk_OracleDirect = New System.Windows.Forms.CheckBox
        Me.rb_AS400NET = New System.Windows.Forms.RadioButton
        Me.LB_SqlSyntax = New System.Windows.Forms.Label
        Me.cb_DSN_SQLSyntax = New System.Windows.Forms.ComboBox
        Me.rb_AS400ODBC = New System.Windows.Forms.RadioButton
        Me.chk_WebService = New System.Windows.Forms.CheckBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.txt_WebService = New System.Windows.Forms.TextBox
        Me.cb_DSNName = New System.Windows.Forms.ComboBox
        Me.RB_DSN = New System.Windows.Forms.RadioButton
        Me.rb_GenericODBC = New System.Windows.Forms.RadioButton
        Me.rb_MSAccess = New System.Windows.Forms.RadioButton
        Me.rb_SQLServer = New System.Windows.Forms.RadioButton
        Me.RB_Oracle = New System.Windows.Forms.RadioButton
        Me.rb_AS400 = New System.Windows.Forms.RadioButton
        Me.btn_Browse = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.txt_Name = New System.Windows.Forms.TextBox
        Me.lb_Connections = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_Server = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txt_IPAddress = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txt_DatabaseName = New System.Windows.Forms.TextBox
        Me.txt_Library = New System.Windows.Forms.TextBox
        Me.txt_Username = New System.Windows.Forms.TextBox
        Me.txt_Password = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btn_MultiOrg = New System.Windows.Forms.Button
        Me.txt_ConnectionSQL = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.chk_UseJDE = New System.Windows.Forms.CheckBox
        Me.txt_DictionaryLocation = New System.Windows.Forms.TextBox
        Me.txt_DatabasePassword = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txt_Datasource = New System.Windows.Forms.ComboBox
        Me.txt_Catalog = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txt_ConnectionString = New System.Windows.Forms.TextBox
        Me.chk_Prompt = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txt_Datasource1 = New System.Windows.Forms.TextBox
        Me.lbl_ID = New System.Windows.Forms.Label
        Me.btn_Save = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.btn_Exit = New System.Windows.Forms.Button
        Me.btn_TestConnection = New System.Windows.Forms.Button
        Me.txt_Status = New System.Windows.Forms.TextBox
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.btn_ImportConnections = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.OracleConnection1 = New CoreLab.Oracle.OracleConnection
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rb_SAP)
        Me.GroupBox1.Controls.Add(Me.chk_OracleDirect)
        Me.GroupBox1.Controls.Add(Me.rb_AS400NET)
        Me.GroupBox1.Controls.Add(Me.LB_SqlSyntax)
        Me.GroupBox1.Controls.Add(Me.cb_DSN_SQLSyntax)
        Me.GroupBox1.Controls.Add(Me.rb_AS400ODBC)
        Me.GroupBox1.Controls.Add(Me.chk_WebService)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.txt_WebService)
        Me.GroupBox1.Controls.Add(Me.cb_DSNName)
        Me.GroupBox1.Controls.Add(Me.RB_DSN)
        Me.GroupBox1.Controls.Add(Me.rb_GenericODBC)
        Me.GroupBox1.Controls.Add(Me.rb_MSAccess)
        Me.GroupBox1.Controls.Add(Me.rb_SQLServer)
        Me.GroupBox1.Controls.Add(Me.RB_Oracle)
        Me.GroupBox1.Controls.Add(Me.rb_AS400)
        Me.GroupBox1.Controls.Add(Me.btn_Browse)
        Me.GroupBox1.Controls.Add(Me.btnClear)
        Me.GroupBox1.Location = New System.Drawing.Point(173, 44)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 340)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Database Type"
        '
        'rb_SAP
        '
        Me.rb_SAP.Location = New System.Drawing.Point(8, 100)
        Me.rb_SAP.Name = "rb_SAP"
        Me.rb_SAP.Size = New System.Drawing.Size(176, 16)
        Me.rb_SAP.TabIndex = 32
        Me.rb_SAP.Text = "SAP"
        '
        'chk_OracleDirect
        '
        Me.chk_OracleDirect.Location = New System.Drawing.Point(76, 114)
        Me.chk_OracleDirect.Name = "chk_OracleDirect"
        Me.chk_OracleDirect.Size = New System.Drawing.Size(100, 24)
        Me.chk_OracleDirect.TabIndex = 31
        Me.chk_OracleDirect.Text = "TCP/IP Direct"
        '
        'rb_AS400NET
        '
        Me.rb_AS400NET.Location = New System.Drawing.Point(8, 46)
        Me.rb_AS400NET.Name = "rb_AS400NET"
        Me.rb_AS400NET.Size = New System.Drawing.Size(192, 16)
        Me.rb_AS400NET.TabIndex = 30
        Me.rb_AS400NET.Text = "iSeries via .Net Provider"
        Me.rb_AS400NET.Visible = False
        '
        'LB_SqlSyntax
        '
        Me.LB_SqlSyntax.Location = New System.Drawing.Point(8, 224)
        Me.LB_SqlSyntax.Name = "LB_SqlSyntax"
        Me.LB_SqlSyntax.Size = New System.Drawing.Size(72, 16)
        Me.LB_SqlSyntax.TabIndex = 29
        Me.LB_SqlSyntax.Text = "SQL Syntax:"
        '
        'cb_DSN_SQLSyntax
        '
        Me.cb_DSN_SQLSyntax.Items.AddRange(New Object() {"DB2", "Oracle", "SQL Server", "MS Access", "MySql", "Progress SQL92 PUB"})
        Me.cb_DSN_SQLSyntax.Location = New System.Drawing.Point(88, 224)
        Me.cb_DSN_SQLSyntax.Name = "cb_DSN_SQLSyntax"
        Me.cb_DSN_SQLSyntax.Size = New System.Drawing.Size(121, 21)
        Me.cb_DSN_SQLSyntax.TabIndex = 28
        Me.cb_DSN_SQLSyntax.Text = "DB2"
        '
        'rb_AS400ODBC
        '
        Me.rb_AS400ODBC.Location = New System.Drawing.Point(8, 78)
        Me.rb_AS400ODBC.Name = "rb_AS400ODBC"
        Me.rb_AS400ODBC.Size = New System.Drawing.Size(176, 16)
        Me.rb_AS400ODBC.TabIndex = 27
        Me.rb_AS400ODBC.Text = "AS/400 DB2 via ODBC"
        '
        'chk_WebService
        '
        Me.chk_WebService.Location = New System.Drawing.Point(8, 256)
        Me.chk_WebService.Name = "chk_WebService"
        Me.chk_WebService.Size = New System.Drawing.Size(192, 24)
        Me.chk_WebService.TabIndex = 26
        Me.chk_WebService.Text = "Use Web Service as Source"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(128, 304)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Search Web"
        '
        'txt_WebService
        '
        Me.txt_WebService.Location = New System.Drawing.Point(8, 280)
        Me.txt_WebService.Name = "txt_WebService"
        Me.txt_WebService.Size = New System.Drawing.Size(200, 20)
        Me.txt_WebService.TabIndex = 9
        Me.txt_WebService.Text = "http:\\"
        '
        'cb_DSNName
        '
        Me.cb_DSNName.Location = New System.Drawing.Point(8, 200)
        Me.cb_DSNName.Name = "cb_DSNName"
        Me.cb_DSNName.Size = New System.Drawing.Size(200, 21)
        Me.cb_DSNName.TabIndex = 7
        '
        'RB_DSN
        '
        Me.RB_DSN.Location = New System.Drawing.Point(8, 176)
        Me.RB_DSN.Name = "RB_DSN"
        Me.RB_DSN.Size = New System.Drawing.Size(56, 24)
        Me.RB_DSN.TabIndex = 6
        Me.RB_DSN.Text = "DSN"
        '
        'rb_GenericODBC
        '
        Me.rb_GenericODBC.Location = New System.Drawing.Point(8, 312)
        Me.rb_GenericODBC.Name = "rb_GenericODBC"
        Me.rb_GenericODBC.Size = New System.Drawing.Size(176, 24)
        Me.rb_GenericODBC.TabIndex = 5
        Me.rb_GenericODBC.Text = "Generic ODBC Connection"
        Me.rb_GenericODBC.Visible = False
        '
        'rb_MSAccess
        '
        Me.rb_MSAccess.Location = New System.Drawing.Point(8, 152)
        Me.rb_MSAccess.Name = "rb_MSAccess"
        Me.rb_MSAccess.Size = New System.Drawing.Size(112, 16)
        Me.rb_MSAccess.TabIndex = 4
        Me.rb_MSAccess.Text = "Microsoft Access"
        '
        'rb_SQLServer
        '
        Me.rb_SQLServer.Location = New System.Drawing.Point(8, 136)
        Me.rb_SQLServer.Name = "rb_SQLServer"
        Me.rb_SQLServer.Size = New System.Drawing.Size(144, 16)
        Me.rb_SQLServer.TabIndex = 3
        Me.rb_SQLServer.Text = "Microsoft SQL Server"
        '
        'RB_Oracle
        '
        Me.RB_Oracle.Enabled = False
        Me.RB_Oracle.Location = New System.Drawing.Point(8, 118)
        Me.RB_Oracle.Name = "RB_Oracle"
        Me.RB_Oracle.Size = New System.Drawing.Size(104, 16)
        Me.RB_Oracle.TabIndex = 2
        Me.RB_Oracle.Text = "Oracle"
        '
        'rb_AS400
        '
        Me.rb_AS400.Location = New System.Drawing.Point(8, 62)
        Me.rb_AS400.Name = "rb_AS400"
        Me.rb_AS400.Size = New System.Drawing.Size(192, 16)
        Me.rb_AS400.TabIndex = 0
        Me.rb_AS400.Text = "AS/400 DB2 via OLEDB"
        '
        'btn_Browse
        '
        Me.btn_Browse.Location = New System.Drawing.Point(128, 152)
        Me.btn_Browse.Name = "btn_Browse"
        Me.btn_Browse.Size = New System.Drawing.Size(56, 23)
        Me.btn_Browse.TabIndex = 25
        Me.btn_Browse.Text = "Browse"
        '
        'btnClear
        '
        Me.btnClear.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnClear.Location = New System.Drawing.Point(32, 16)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(144, 24)
        Me.btnClear.TabIndex = 21
        Me.btnClear.Text = "New/Clear Fields"
        '
        'txt_Name
        '
        Me.txt_Name.Location = New System.Drawing.Point(168, 8)
        Me.txt_Name.Name = "txt_Name"
        Me.txt_Name.Size = New System.Drawing.Size(168, 20)
        Me.txt_Name.TabIndex = 1
        Me.txt_Name.Text = "TextBox1"
        '
        'lb_Connections
        '
        Me.lb_Connections.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_Connections.Location = New System.Drawing.Point(4, 44)
        Me.lb_Connections.Name = "lb_Connections"
        Me.lb_Connections.Size = New System.Drawing.Size(161, 264)
        Me.lb_Connections.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Saved Connections"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 23)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Name for this Connection:"
        '
        'txt_Server
        '
        Me.txt_Server.Location = New System.Drawing.Point(168, 32)
        Me.txt_Server.Name = "txt_Server"
        Me.txt_Server.Size = New System.Drawing.Size(168, 20)
        Me.txt_Server.TabIndex = 2
        Me.txt_Server.Text = "TextBox2"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 23)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Server Name (Host):"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "IP Address"
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 23)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Database Name"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 23)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Library"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 23)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Username:"
        '
        'txt_IPAddress
        '
        Me.txt_IPAddress.Location = New System.Drawing.Point(168, 56)
        Me.txt_IPAddress.Name = "txt_IPAddress"
        Me.txt_IPAddress.Size = New System.Drawing.Size(168, 20)
        Me.txt_IPAddress.TabIndex = 3
        Me.txt_IPAddress.Text = "TextBox3"
        Me.txt_IPAddress.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 23)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Password"
        '
        'txt_DatabaseName
        '
        Me.txt_DatabaseName.Location = New System.Drawing.Point(168, 80)
        Me.txt_DatabaseName.Name = "txt_DatabaseName"
        Me.txt_DatabaseName.Size = New System.Drawing.Size(168, 20)
        Me.txt_DatabaseName.TabIndex = 4
        Me.txt_DatabaseName.Text = "TextBox4"
        '
        'txt_Library
        '
        Me.txt_Library.Location = New System.Drawing.Point(168, 104)
        Me.txt_Library.Name = "txt_Library"
        Me.txt_Library.Size = New System.Drawing.Size(168, 20)
        Me.txt_Library.TabIndex = 5
        Me.txt_Library.Text = "TextBox5"
        Me.ToolTipController1.SetToolTip(Me.txt_Library, "Separate Multiple Libraries with a comma.")
        '
        'txt_Username
        '
        Me.txt_Username.Location = New System.Drawing.Point(168, 128)
        Me.txt_Username.Name = "txt_Username"
        Me.txt_Username.Size = New System.Drawing.Size(168, 20)
        Me.txt_Username.TabIndex = 6
        Me.txt_Username.Text = "TextBox6"
        '
        'txt_Password
        '
        Me.txt_Password.Location = New System.Drawing.Point(168, 152)
        Me.txt_Password.Name = "txt_Password"
        Me.txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_Password.Size = New System.Drawing.Size(168, 20)
        Me.txt_Password.TabIndex = 7
        Me.txt_Password.Text = "TextBox7"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.btn_MultiOrg)
        Me.Panel1.Controls.Add(Me.txt_ConnectionSQL)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.chk_UseJDE)
        Me.Panel1.Controls.Add(Me.txt_DictionaryLocation)
        Me.Panel1.Controls.Add(Me.txt_DatabasePassword)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.txt_Datasource)
        Me.Panel1.Controls.Add(Me.txt_Catalog)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.txt_ConnectionString)
        Me.Panel1.Controls.Add(Me.chk_Prompt)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.txt_Datasource1)
        Me.Panel1.Controls.Add(Me.lbl_ID)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txt_Server)
        Me.Panel1.Controls.Add(Me.txt_Name)
        Me.Panel1.Controls.Add(Me.txt_DatabaseName)
        Me.Panel1.Controls.Add(Me.txt_Username)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txt_IPAddress)
        Me.Panel1.Controls.Add(Me.txt_Library)
        Me.Panel1.Controls.Add(Me.txt_Password)
        Me.Panel1.Location = New System.Drawing.Point(401, 44)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(344, 345)
        Me.Panel1.TabIndex = 17
        '
        'btn_MultiOrg
        '
        Me.btn_MultiOrg.Location = New System.Drawing.Point(254, 317)
        Me.btn_MultiOrg.Name = "btn_MultiOrg"
        Me.btn_MultiOrg.Size = New System.Drawing.Size(80, 23)
        Me.btn_MultiOrg.TabIndex = 30
        Me.btn_MultiOrg.Text = "Multi-Org"
        Me.ToolTipController1.SetToolTip(Me.btn_MultiOrg, "This will pre-fill the ""Post Connection SQL with the correct call to establish the " & _
                "SET ID in a Multi-Org Oracle Apps Environment")
        Me.btn_MultiOrg.UseVisualStyleBackColor = True
        '
        'txt_ConnectionSQL
        '
        Me.txt_ConnectionSQL.Location = New System.Drawing.Point(168, 294)
        Me.txt_ConnectionSQL.Name = "txt_ConnectionSQL"
        Me.txt_ConnectionSQL.Size = New System.Drawing.Size(168, 20)
        Me.txt_ConnectionSQL.TabIndex = 29
        Me.ToolTipController1.SetToolTip(Me.txt_ConnectionSQL, "Enter the Libarary and File of the data dictionary, JDE One World i.e.   Lib.F9210" & _
                ",  JDE World Lib.F9201")
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(12, 296)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(144, 18)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Post Connection SQL:"
        '
        'chk_UseJDE
        '
        Me.chk_UseJDE.Location = New System.Drawing.Point(16, 272)
        Me.chk_UseJDE.Name = "chk_UseJDE"
        Me.chk_UseJDE.Size = New System.Drawing.Size(144, 24)
        Me.chk_UseJDE.TabIndex = 27
        Me.chk_UseJDE.Text = "Use JDE Dictionary at:"
        '
        'txt_DictionaryLocation
        '
        Me.txt_DictionaryLocation.Location = New System.Drawing.Point(168, 272)
        Me.txt_DictionaryLocation.Name = "txt_DictionaryLocation"
        Me.txt_DictionaryLocation.Size = New System.Drawing.Size(168, 20)
        Me.txt_DictionaryLocation.TabIndex = 26
        Me.txt_DictionaryLocation.Text = "TextBox1"
        Me.ToolTipController1.SetToolTip(Me.txt_DictionaryLocation, "Enter the Libarary and File of the data dictionary, JDE One World i.e.   Lib.F9210" & _
                ",  JDE World Lib.F9201")
        '
        'txt_DatabasePassword
        '
        Me.txt_DatabasePassword.Enabled = False
        Me.txt_DatabasePassword.Location = New System.Drawing.Point(168, 176)
        Me.txt_DatabasePassword.Name = "txt_DatabasePassword"
        Me.txt_DatabasePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_DatabasePassword.Size = New System.Drawing.Size(168, 20)
        Me.txt_DatabasePassword.TabIndex = 8
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 176)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(120, 23)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Database Password"
        '
        'txt_Datasource
        '
        Me.txt_Datasource.Location = New System.Drawing.Point(168, 200)
        Me.txt_Datasource.Name = "txt_Datasource"
        Me.txt_Datasource.Size = New System.Drawing.Size(168, 21)
        Me.txt_Datasource.TabIndex = 9
        Me.txt_Datasource.Text = "ComboBox1"
        '
        'txt_Catalog
        '
        Me.txt_Catalog.Location = New System.Drawing.Point(168, 224)
        Me.txt_Catalog.Name = "txt_Catalog"
        Me.txt_Catalog.Size = New System.Drawing.Size(168, 21)
        Me.txt_Catalog.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 248)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(144, 23)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "ODBC Connection String:"
        '
        'txt_ConnectionString
        '
        Me.txt_ConnectionString.Location = New System.Drawing.Point(168, 248)
        Me.txt_ConnectionString.Name = "txt_ConnectionString"
        Me.txt_ConnectionString.Size = New System.Drawing.Size(168, 20)
        Me.txt_ConnectionString.TabIndex = 10
        Me.txt_ConnectionString.Text = "txt_ConnectionString"
        '
        'chk_Prompt
        '
        Me.chk_Prompt.Location = New System.Drawing.Point(8, 318)
        Me.chk_Prompt.Name = "chk_Prompt"
        Me.chk_Prompt.Size = New System.Drawing.Size(104, 24)
        Me.chk_Prompt.TabIndex = 11
        Me.chk_Prompt.Text = "Prompt for Input"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 224)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 23)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Catalog"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 200)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 23)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "DataSource:"
        '
        'txt_Datasource1
        '
        Me.txt_Datasource1.Location = New System.Drawing.Point(120, 320)
        Me.txt_Datasource1.Name = "txt_Datasource1"
        Me.txt_Datasource1.Size = New System.Drawing.Size(128, 20)
        Me.txt_Datasource1.TabIndex = 8
        Me.txt_Datasource1.Text = "TextBox7"
        Me.ToolTipController1.SetToolTip(Me.txt_Datasource1, "Typically:  Library.F9210 for JDE One Word, (SQL Server: Database.Owner.Table)")
        Me.txt_Datasource1.Visible = False
        '
        'lbl_ID
        '
        Me.lbl_ID.Location = New System.Drawing.Point(40, 312)
        Me.lbl_ID.Name = "lbl_ID"
        Me.lbl_ID.Size = New System.Drawing.Size(288, 23)
        Me.lbl_ID.TabIndex = 17
        Me.lbl_ID.Visible = False
        '
        'btn_Save
        '
        Me.btn_Save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Save.Location = New System.Drawing.Point(553, 404)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.Size = New System.Drawing.Size(96, 40)
        Me.btn_Save.TabIndex = 12
        Me.btn_Save.Text = "Save"
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Location = New System.Drawing.Point(8, 420)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(160, 24)
        Me.cmdDelete.TabIndex = 19
        Me.cmdDelete.TabStop = False
        Me.cmdDelete.Text = "Delete"
        '
        'btn_Exit
        '
        Me.btn_Exit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Exit.Location = New System.Drawing.Point(665, 404)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(96, 40)
        Me.btn_Exit.TabIndex = 13
        Me.btn_Exit.Text = "Exit"
        '
        'btn_TestConnection
        '
        Me.btn_TestConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_TestConnection.Location = New System.Drawing.Point(400, 404)
        Me.btn_TestConnection.Name = "btn_TestConnection"
        Me.btn_TestConnection.Size = New System.Drawing.Size(136, 40)
        Me.btn_TestConnection.TabIndex = 23
        Me.btn_TestConnection.TabStop = False
        Me.btn_TestConnection.Text = "Test Connection"
        '
        'txt_Status
        '
        Me.txt_Status.Location = New System.Drawing.Point(168, 40)
        Me.txt_Status.Multiline = True
        Me.txt_Status.Name = "txt_Status"
        Me.txt_Status.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_Status.Size = New System.Drawing.Size(568, 352)
        Me.txt_Status.TabIndex = 8
        Me.txt_Status.Text = "Connection Status"
        Me.txt_Status.Visible = False
        '
        'btn_ImportConnections
        '
        Me.btn_ImportConnections.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_ImportConnections.Location = New System.Drawing.Point(8, 388)
        Me.btn_ImportConnections.Name = "btn_ImportConnections"
        Me.btn_ImportConnections.Size = New System.Drawing.Size(160, 23)
        Me.btn_ImportConnections.TabIndex = 24
        Me.btn_ImportConnections.TabStop = False
        Me.btn_ImportConnections.Text = "Import from Catalog"
        '
        'OracleConnection1
        '
        Me.OracleConnection1.Name = "OracleConnection1"
        Me.OracleConnection1.Owner = Me
        '
        'ConnectionManagement
        '
        Me.AcceptButton = Me.btn_Save
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(760, 464)
        Me.Controls.Add(Me.btn_ImportConnections)
        Me.Controls.Add(Me.btn_TestConnection)
        Me.Controls.Add(Me.btn_Exit)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.btn_Save)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lb_Connections)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txt_Status)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(776, 500)
        Me.MinimumSize = New System.Drawing.Size(776, 472)
        Me.Name = "ConnectionManagement"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ConnectionManagement"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
