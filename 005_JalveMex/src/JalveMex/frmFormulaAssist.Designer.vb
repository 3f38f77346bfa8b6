Namespace JalveMex
Partial Class frmFormulaAssist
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
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_Refresh As System.Windows.Forms.Button
    Friend WithEvents btn_Copytoclipboard As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txt_EXD_FillDownColumns As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents txt_EXS_Selector_Text As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txt_EXD_ClearRange As System.Windows.Forms.TextBox
    Friend WithEvents chk_ClearSheet As System.Windows.Forms.CheckBox
    Friend WithEvents chk_AutoFit As System.Windows.Forms.CheckBox
    Friend WithEvents chk_includeheadings As System.Windows.Forms.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents LabelWorksheet As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents btn_PushFormula As System.Windows.Forms.Button
    Friend WithEvents btn_Done As System.Windows.Forms.Button
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents sb_OpenFromFile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_SearchOnline As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tab_EXQ As System.Windows.Forms.TabPage
    Friend WithEvents cbo_AliasFunction As System.Windows.Forms.ComboBox
    Friend WithEvents cbo_Aliases As System.Windows.Forms.ComboBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents tab_EXD As System.Windows.Forms.TabPage
    Friend WithEvents tab_EXS As System.Windows.Forms.TabPage
    Friend WithEvents tab_EXI As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox


#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormulaAssist))
        Me.cbo_QueryNames = New System.Windows.Forms.ComboBox
        Me.txt_QueryName = New System.Windows.Forms.TextBox
        Me.txt_EXQFormula = New System.Windows.Forms.TextBox
        Me.txt_SQL = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btn_Refresh = New System.Windows.Forms.Button
        Me.btn_Copytoclipboard = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txt_EXD_FillDownColumns = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.cbo_EXDWorksheet = New System.Windows.Forms.ComboBox
        Me.txt_EXS_CellforValue = New System.Windows.Forms.TextBox
        Me.txt_EXS_Selector_Text = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.txt_EXD_ClearRange = New System.Windows.Forms.TextBox
        Me.chk_ClearSheet = New System.Windows.Forms.CheckBox
        Me.chk_AutoFit = New System.Windows.Forms.CheckBox
        Me.chk_includeheadings = New System.Windows.Forms.CheckBox
        Me.txt_EXD_StartingCell = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.LabelWorksheet = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.rb_EXS = New System.Windows.Forms.RadioButton
        Me.rb_EXI = New System.Windows.Forms.RadioButton
        Me.rb_EXD = New System.Windows.Forms.RadioButton
        Me.rb_EXQ = New System.Windows.Forms.RadioButton
        Me.TextBox25 = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.btn_PushFormula = New System.Windows.Forms.Button
        Me.btn_Done = New System.Windows.Forms.Button
        Me.Label36 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FadeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btn_Expand = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button1 = New System.Windows.Forms.Button
        Me.sb_OpenFromFile = New DevExpress.XtraEditors.SimpleButton
        Me.sb_SearchOnline = New DevExpress.XtraEditors.SimpleButton
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tab_EXQ = New System.Windows.Forms.TabPage
        Me.cbo_AliasFunction = New System.Windows.Forms.ComboBox
        Me.cbo_Aliases = New System.Windows.Forms.ComboBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.tab_EXD = New System.Windows.Forms.TabPage
        Me.tab_EXS = New System.Windows.Forms.TabPage
        Me.tab_EXI = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btn_MoreParms = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.txt_QueryFileName = New System.Windows.Forms.TextBox
        Me.TabControl1.SuspendLayout()
        Me.tab_EXQ.SuspendLayout()
        Me.tab_EXD.SuspendLayout()
        Me.tab_EXS.SuspendLayout()
        Me.tab_EXI.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbo_QueryNames
        '
        Me.cbo_QueryNames.Location = New System.Drawing.Point(80, 8)
        Me.cbo_QueryNames.Name = "cbo_QueryNames"
        Me.cbo_QueryNames.Size = New System.Drawing.Size(312, 21)
        Me.cbo_QueryNames.TabIndex = 0
        Me.cbo_QueryNames.Text = "cbo_QueryNames"
        '
        'txt_QueryName
        '
        Me.txt_QueryName.Location = New System.Drawing.Point(400, 8)
        Me.txt_QueryName.Name = "txt_QueryName"
        Me.txt_QueryName.Size = New System.Drawing.Size(184, 20)
        Me.txt_QueryName.TabIndex = 1
        Me.txt_QueryName.Text = "txt_QueryName"
        Me.txt_QueryName.Visible = False
        '
        'txt_EXQFormula
        '
        Me.txt_EXQFormula.Location = New System.Drawing.Point(56, 402)
        Me.txt_EXQFormula.Multiline = True
        Me.txt_EXQFormula.Name = "txt_EXQFormula"
        Me.txt_EXQFormula.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_EXQFormula.Size = New System.Drawing.Size(328, 32)
        Me.txt_EXQFormula.TabIndex = 2
        Me.txt_EXQFormula.Text = "txt_EXQFormula"
        Me.txt_EXQFormula.Visible = False
        '
        'txt_SQL
        '
        Me.txt_SQL.Location = New System.Drawing.Point(480, 432)
        Me.txt_SQL.Multiline = True
        Me.txt_SQL.Name = "txt_SQL"
        Me.txt_SQL.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_SQL.Size = New System.Drawing.Size(56, 64)
        Me.txt_SQL.TabIndex = 3
        Me.txt_SQL.Text = "txt_SQL"
        Me.txt_SQL.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(424, 432)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "SQL:"
        Me.Label2.Visible = False
        '
        'btn_Refresh
        '
        Me.btn_Refresh.Location = New System.Drawing.Point(416, 416)
        Me.btn_Refresh.Name = "btn_Refresh"
        Me.btn_Refresh.Size = New System.Drawing.Size(112, 23)
        Me.btn_Refresh.TabIndex = 6
        Me.btn_Refresh.Text = "&Refresh"
        Me.btn_Refresh.Visible = False
        '
        'btn_Copytoclipboard
        '
        Me.btn_Copytoclipboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Copytoclipboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Copytoclipboard.Location = New System.Drawing.Point(8, 8)
        Me.btn_Copytoclipboard.Name = "btn_Copytoclipboard"
        Me.btn_Copytoclipboard.Size = New System.Drawing.Size(128, 24)
        Me.btn_Copytoclipboard.TabIndex = 99
        Me.btn_Copytoclipboard.Text = "&Copy to Clipboard"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Query Name:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 234)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 16)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "&&PARM"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(152, 234)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(48, 20)
        Me.TextBox1.TabIndex = 16
        Me.TextBox1.Tag = "1"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(152, 258)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(48, 20)
        Me.TextBox2.TabIndex = 18
        Me.TextBox2.Tag = "2"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 258)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 16)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "&&PARM"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(152, 282)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(48, 20)
        Me.TextBox3.TabIndex = 20
        Me.TextBox3.Tag = "3"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 282)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 16)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "&&PARM"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(152, 306)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(48, 20)
        Me.TextBox4.TabIndex = 22
        Me.TextBox4.Tag = "4"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 306)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 16)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "&&PARM"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(152, 330)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(48, 20)
        Me.TextBox5.TabIndex = 24
        Me.TextBox5.Tag = "5"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 330)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(136, 16)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "&&PARM"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(152, 354)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(48, 20)
        Me.TextBox6.TabIndex = 26
        Me.TextBox6.Tag = "6"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 354)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(136, 16)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "&&PARM"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(152, 378)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(48, 20)
        Me.TextBox7.TabIndex = 28
        Me.TextBox7.Tag = "7"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 378)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(136, 16)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "&&PARM"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(152, 402)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(48, 20)
        Me.TextBox8.TabIndex = 30
        Me.TextBox8.Tag = "8"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 402)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(136, 16)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "&&PARM"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(152, 426)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(48, 20)
        Me.TextBox9.TabIndex = 32
        Me.TextBox9.Tag = "9"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 426)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(136, 16)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "&&PARM"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(152, 450)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(48, 20)
        Me.TextBox10.TabIndex = 34
        Me.TextBox10.Tag = "10"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 450)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 16)
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "&&PARM"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(152, 474)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(48, 20)
        Me.TextBox11.TabIndex = 36
        Me.TextBox11.Tag = "11"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 474)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(136, 16)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "&&PARM"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(152, 498)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(48, 20)
        Me.TextBox12.TabIndex = 38
        Me.TextBox12.Tag = "12"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 498)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(136, 16)
        Me.Label16.TabIndex = 37
        Me.Label16.Text = "&&PARM"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(152, 522)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(48, 20)
        Me.TextBox13.TabIndex = 40
        Me.TextBox13.Tag = "13"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(8, 522)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(136, 16)
        Me.Label17.TabIndex = 39
        Me.Label17.Text = "&&PARM"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(352, 234)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(48, 20)
        Me.TextBox14.TabIndex = 42
        Me.TextBox14.Tag = "14"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(208, 234)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(136, 16)
        Me.Label18.TabIndex = 41
        Me.Label18.Text = "&&PARM"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(352, 258)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(48, 20)
        Me.TextBox15.TabIndex = 44
        Me.TextBox15.Tag = "15"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(208, 258)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(136, 16)
        Me.Label19.TabIndex = 43
        Me.Label19.Text = "&&PARM"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(352, 282)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(48, 20)
        Me.TextBox16.TabIndex = 46
        Me.TextBox16.Tag = "16"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(208, 282)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(136, 16)
        Me.Label20.TabIndex = 45
        Me.Label20.Text = "&&PARM"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(352, 306)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(48, 20)
        Me.TextBox17.TabIndex = 48
        Me.TextBox17.Tag = "17"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(208, 306)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(136, 16)
        Me.Label21.TabIndex = 47
        Me.Label21.Text = "&&PARM"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(352, 330)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(48, 20)
        Me.TextBox18.TabIndex = 50
        Me.TextBox18.Tag = "18"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(208, 330)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(136, 16)
        Me.Label22.TabIndex = 49
        Me.Label22.Text = "&&PARM"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(352, 354)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(48, 20)
        Me.TextBox19.TabIndex = 52
        Me.TextBox19.Tag = "19"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(208, 354)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(136, 16)
        Me.Label23.TabIndex = 51
        Me.Label23.Text = "&&PARM"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(352, 378)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(48, 20)
        Me.TextBox20.TabIndex = 54
        Me.TextBox20.Tag = "20"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(208, 378)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(136, 16)
        Me.Label24.TabIndex = 53
        Me.Label24.Text = "&&PARM"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(352, 402)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(48, 20)
        Me.TextBox21.TabIndex = 56
        Me.TextBox21.Tag = "21"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(208, 402)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(136, 16)
        Me.Label25.TabIndex = 55
        Me.Label25.Text = "&&PARM"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(352, 426)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(48, 20)
        Me.TextBox22.TabIndex = 58
        Me.TextBox22.Tag = "22"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(208, 426)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(136, 16)
        Me.Label26.TabIndex = 57
        Me.Label26.Text = "&&PARM"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(352, 450)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(48, 20)
        Me.TextBox23.TabIndex = 60
        Me.TextBox23.Tag = "23"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(208, 450)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(136, 16)
        Me.Label27.TabIndex = 59
        Me.Label27.Text = "&&PARM"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(352, 474)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(48, 20)
        Me.TextBox24.TabIndex = 62
        Me.TextBox24.Tag = "24"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(208, 474)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(136, 16)
        Me.Label28.TabIndex = 61
        Me.Label28.Text = "&&PARM"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_EXD_FillDownColumns
        '
        Me.txt_EXD_FillDownColumns.Location = New System.Drawing.Point(330, 56)
        Me.txt_EXD_FillDownColumns.Name = "txt_EXD_FillDownColumns"
        Me.txt_EXD_FillDownColumns.Size = New System.Drawing.Size(32, 20)
        Me.txt_EXD_FillDownColumns.TabIndex = 6
        Me.txt_EXD_FillDownColumns.Tag = "FillDownColumns"
        Me.ToolTip1.SetToolTip(Me.txt_EXD_FillDownColumns, "The number of columns that contain formulas to the right of the results grid.  The" & _
                "se columns will fill down to match the number of records in the results.  Valid " & _
                "values are 1,2,3,4 etc...")
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(218, 56)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(104, 16)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "Fill Down Columns"
        '
        'cbo_EXDWorksheet
        '
        Me.cbo_EXDWorksheet.Location = New System.Drawing.Point(96, 32)
        Me.cbo_EXDWorksheet.Name = "cbo_EXDWorksheet"
        Me.cbo_EXDWorksheet.Size = New System.Drawing.Size(268, 21)
        Me.cbo_EXDWorksheet.TabIndex = 2
        '
        'txt_EXS_CellforValue
        '
        Me.txt_EXS_CellforValue.Location = New System.Drawing.Point(136, 56)
        Me.txt_EXS_CellforValue.Name = "txt_EXS_CellforValue"
        Me.txt_EXS_CellforValue.Size = New System.Drawing.Size(100, 20)
        Me.txt_EXS_CellforValue.TabIndex = 16
        Me.txt_EXS_CellforValue.Tag = "EXS_CellForValue"
        '
        'txt_EXS_Selector_Text
        '
        Me.txt_EXS_Selector_Text.Location = New System.Drawing.Point(136, 32)
        Me.txt_EXS_Selector_Text.Name = "txt_EXS_Selector_Text"
        Me.txt_EXS_Selector_Text.Size = New System.Drawing.Size(100, 20)
        Me.txt_EXS_Selector_Text.TabIndex = 15
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 56)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(100, 16)
        Me.Label38.TabIndex = 14
        Me.Label38.Text = "Cell for Value"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(8, 32)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(100, 16)
        Me.Label37.TabIndex = 13
        Me.Label37.Text = "Selector Text"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(176, 80)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(192, 16)
        Me.Label31.TabIndex = 10
        Me.Label31.Text = "Clear a Range of Cells i.e. A6:D16"
        '
        'txt_EXD_ClearRange
        '
        Me.txt_EXD_ClearRange.Location = New System.Drawing.Point(184, 96)
        Me.txt_EXD_ClearRange.Name = "txt_EXD_ClearRange"
        Me.txt_EXD_ClearRange.Size = New System.Drawing.Size(100, 20)
        Me.txt_EXD_ClearRange.TabIndex = 11
        '
        'chk_ClearSheet
        '
        Me.chk_ClearSheet.Location = New System.Drawing.Point(16, 112)
        Me.chk_ClearSheet.Name = "chk_ClearSheet"
        Me.chk_ClearSheet.Size = New System.Drawing.Size(162, 19)
        Me.chk_ClearSheet.TabIndex = 9
        Me.chk_ClearSheet.Text = "Clear Sheet/Range/Table"
        '
        'chk_AutoFit
        '
        Me.chk_AutoFit.Location = New System.Drawing.Point(16, 96)
        Me.chk_AutoFit.Name = "chk_AutoFit"
        Me.chk_AutoFit.Size = New System.Drawing.Size(144, 16)
        Me.chk_AutoFit.TabIndex = 8
        Me.chk_AutoFit.Text = "Auto Fit Column Sizes"
        '
        'chk_includeheadings
        '
        Me.chk_includeheadings.Location = New System.Drawing.Point(16, 80)
        Me.chk_includeheadings.Name = "chk_includeheadings"
        Me.chk_includeheadings.Size = New System.Drawing.Size(160, 16)
        Me.chk_includeheadings.TabIndex = 7
        Me.chk_includeheadings.Text = "Include Column Headings"
        '
        'txt_EXD_StartingCell
        '
        Me.txt_EXD_StartingCell.Location = New System.Drawing.Point(140, 53)
        Me.txt_EXD_StartingCell.Name = "txt_EXD_StartingCell"
        Me.txt_EXD_StartingCell.Size = New System.Drawing.Size(72, 20)
        Me.txt_EXD_StartingCell.TabIndex = 4
        Me.txt_EXD_StartingCell.Tag = "StartCell"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(3, 57)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(137, 20)
        Me.Label30.TabIndex = 3
        Me.Label30.Text = "Starting Cell/Range/Table"
        '
        'LabelWorksheet
        '
        Me.LabelWorksheet.Location = New System.Drawing.Point(7, 32)
        Me.LabelWorksheet.Name = "LabelWorksheet"
        Me.LabelWorksheet.Size = New System.Drawing.Size(64, 16)
        Me.LabelWorksheet.TabIndex = 1
        Me.LabelWorksheet.Text = "Worksheet"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(8, 8)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(344, 24)
        Me.Label34.TabIndex = 7
        Me.Label34.Text = "Simply opens the Detail portion of the query in the Results viewer."
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(8, 8)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(336, 24)
        Me.Label35.TabIndex = 6
        Me.Label35.Text = "Opens a Selector window with the values returned from the query."
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(8, 8)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(344, 16)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "Directly inserts the Detail results of the query into the spreadsheet."
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(8, 8)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(352, 16)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "Returns a single value from the EXQ(Summary) portion of the query."
        '
        'rb_EXS
        '
        Me.rb_EXS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_EXS.Location = New System.Drawing.Point(0, 40)
        Me.rb_EXS.Name = "rb_EXS"
        Me.rb_EXS.Size = New System.Drawing.Size(48, 24)
        Me.rb_EXS.TabIndex = 3
        Me.rb_EXS.Text = "EXS"
        '
        'rb_EXI
        '
        Me.rb_EXI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_EXI.Location = New System.Drawing.Point(0, 72)
        Me.rb_EXI.Name = "rb_EXI"
        Me.rb_EXI.Size = New System.Drawing.Size(48, 24)
        Me.rb_EXI.TabIndex = 2
        Me.rb_EXI.Text = "EXI"
        '
        'rb_EXD
        '
        Me.rb_EXD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_EXD.Location = New System.Drawing.Point(8, 120)
        Me.rb_EXD.Name = "rb_EXD"
        Me.rb_EXD.Size = New System.Drawing.Size(48, 24)
        Me.rb_EXD.TabIndex = 1
        Me.rb_EXD.Text = "EXD"
        '
        'rb_EXQ
        '
        Me.rb_EXQ.Checked = True
        Me.rb_EXQ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_EXQ.Location = New System.Drawing.Point(8, 96)
        Me.rb_EXQ.Name = "rb_EXQ"
        Me.rb_EXQ.Size = New System.Drawing.Size(48, 24)
        Me.rb_EXQ.TabIndex = 0
        Me.rb_EXQ.TabStop = True
        Me.rb_EXQ.Text = "EXQ"
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(352, 498)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(48, 20)
        Me.TextBox25.TabIndex = 66
        Me.TextBox25.Tag = "25"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(208, 498)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(136, 16)
        Me.Label29.TabIndex = 65
        Me.Label29.Text = "&&PARM"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn_PushFormula
        '
        Me.btn_PushFormula.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_PushFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_PushFormula.Location = New System.Drawing.Point(264, 8)
        Me.btn_PushFormula.Name = "btn_PushFormula"
        Me.btn_PushFormula.Size = New System.Drawing.Size(128, 24)
        Me.btn_PushFormula.TabIndex = 100
        Me.btn_PushFormula.Text = "&Paste to Excel"
        '
        'btn_Done
        '
        Me.btn_Done.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Done.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Done.Location = New System.Drawing.Point(332, 8)
        Me.btn_Done.Name = "btn_Done"
        Me.btn_Done.Size = New System.Drawing.Size(36, 24)
        Me.btn_Done.TabIndex = 68
        Me.btn_Done.Text = "&Done"
        Me.btn_Done.Visible = False
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(8, 104)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(248, 16)
        Me.Label36.TabIndex = 69
        Me.Label36.Text = "Use Cell References for the parameters below"
        '
        'FadeTimer
        '
        Me.FadeTimer.Interval = 10
        '
        'btn_Expand
        '
        Me.btn_Expand.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btn_Expand.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Expand.Location = New System.Drawing.Point(0, 0)
        Me.btn_Expand.Name = "btn_Expand"
        Me.btn_Expand.Size = New System.Drawing.Size(416, 24)
        Me.btn_Expand.TabIndex = 70
        Me.btn_Expand.Text = "EXPAND"
        Me.btn_Expand.UseVisualStyleBackColor = False
        Me.btn_Expand.Visible = False
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(352, 86)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(16, 16)
        Me.Button1.TabIndex = 70
        Me.Button1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Button1, "Click here to release focus and allow editing in Excel")
        '
        'sb_OpenFromFile
        '
        Me.sb_OpenFromFile.Image = My.Resources.Resources.Folder
        Me.sb_OpenFromFile.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.sb_OpenFromFile.Location = New System.Drawing.Point(314, 29)
        Me.sb_OpenFromFile.Name = "sb_OpenFromFile"
        Me.sb_OpenFromFile.Size = New System.Drawing.Size(40, 43)
        Me.sb_OpenFromFile.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.sb_OpenFromFile, "Open From File")
        '
        'sb_SearchOnline
        '
        Me.sb_SearchOnline.Image = My.Resources.Resources.SearchGlobal32
        Me.sb_SearchOnline.Location = New System.Drawing.Point(360, 29)
        Me.sb_SearchOnline.Name = "sb_SearchOnline"
        Me.sb_SearchOnline.Size = New System.Drawing.Size(44, 43)
        Me.sb_SearchOnline.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.sb_SearchOnline, "Search Online")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tab_EXQ)
        Me.TabControl1.Controls.Add(Me.tab_EXD)
        Me.TabControl1.Controls.Add(Me.tab_EXS)
        Me.TabControl1.Controls.Add(Me.tab_EXI)
        Me.TabControl1.Location = New System.Drawing.Point(0, 56)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(408, 165)
        Me.TabControl1.TabIndex = 4
        Me.TabControl1.TabStop = False
        '
        'tab_EXQ
        '
        Me.tab_EXQ.Controls.Add(Me.Label36)
        Me.tab_EXQ.Controls.Add(Me.cbo_AliasFunction)
        Me.tab_EXQ.Controls.Add(Me.cbo_Aliases)
        Me.tab_EXQ.Controls.Add(Me.Button1)
        Me.tab_EXQ.Controls.Add(Me.Label42)
        Me.tab_EXQ.Controls.Add(Me.Label39)
        Me.tab_EXQ.Controls.Add(Me.Label40)
        Me.tab_EXQ.Controls.Add(Me.Label32)
        Me.tab_EXQ.Location = New System.Drawing.Point(4, 22)
        Me.tab_EXQ.Name = "tab_EXQ"
        Me.tab_EXQ.Size = New System.Drawing.Size(400, 139)
        Me.tab_EXQ.TabIndex = 0
        Me.tab_EXQ.Text = "EXQ"
        '
        'cbo_AliasFunction
        '
        Me.cbo_AliasFunction.Location = New System.Drawing.Point(72, 64)
        Me.cbo_AliasFunction.Name = "cbo_AliasFunction"
        Me.cbo_AliasFunction.Size = New System.Drawing.Size(144, 21)
        Me.cbo_AliasFunction.TabIndex = 2
        '
        'cbo_Aliases
        '
        Me.cbo_Aliases.Location = New System.Drawing.Point(72, 40)
        Me.cbo_Aliases.Name = "cbo_Aliases"
        Me.cbo_Aliases.Size = New System.Drawing.Size(144, 21)
        Me.cbo_Aliases.TabIndex = 1
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(224, 40)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(144, 64)
        Me.Label42.TabIndex = 21
        Me.Label42.Text = "Specify a new field to total.      If not specified the originally designed " & _
            "EXQ Summary field is used."
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(8, 66)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(64, 16)
        Me.Label39.TabIndex = 18
        Me.Label39.Text = "Total Type"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(8, 42)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(64, 16)
        Me.Label40.TabIndex = 17
        Me.Label40.Text = "Total Field"
        '
        'tab_EXD
        '
        Me.tab_EXD.Controls.Add(Me.Label33)
        Me.tab_EXD.Controls.Add(Me.txt_EXD_StartingCell)
        Me.tab_EXD.Controls.Add(Me.Label30)
        Me.tab_EXD.Controls.Add(Me.LabelWorksheet)
        Me.tab_EXD.Controls.Add(Me.txt_EXD_FillDownColumns)
        Me.tab_EXD.Controls.Add(Me.Label41)
        Me.tab_EXD.Controls.Add(Me.cbo_EXDWorksheet)
        Me.tab_EXD.Controls.Add(Me.chk_AutoFit)
        Me.tab_EXD.Controls.Add(Me.chk_includeheadings)
        Me.tab_EXD.Controls.Add(Me.Label31)
        Me.tab_EXD.Controls.Add(Me.txt_EXD_ClearRange)
        Me.tab_EXD.Controls.Add(Me.chk_ClearSheet)
        Me.tab_EXD.Location = New System.Drawing.Point(4, 22)
        Me.tab_EXD.Name = "tab_EXD"
        Me.tab_EXD.Size = New System.Drawing.Size(400, 139)
        Me.tab_EXD.TabIndex = 1
        Me.tab_EXD.Text = "EXD"
        '
        'tab_EXS
        '
        Me.tab_EXS.Controls.Add(Me.txt_EXS_CellforValue)
        Me.tab_EXS.Controls.Add(Me.txt_EXS_Selector_Text)
        Me.tab_EXS.Controls.Add(Me.Label38)
        Me.tab_EXS.Controls.Add(Me.Label37)
        Me.tab_EXS.Controls.Add(Me.Label35)
        Me.tab_EXS.Location = New System.Drawing.Point(4, 22)
        Me.tab_EXS.Name = "tab_EXS"
        Me.tab_EXS.Size = New System.Drawing.Size(400, 139)
        Me.tab_EXS.TabIndex = 2
        Me.tab_EXS.Text = "EXS"
        '
        'tab_EXI
        '
        Me.tab_EXI.Controls.Add(Me.Label34)
        Me.tab_EXI.Location = New System.Drawing.Point(4, 22)
        Me.tab_EXI.Name = "tab_EXI"
        Me.tab_EXI.Size = New System.Drawing.Size(400, 139)
        Me.tab_EXI.TabIndex = 3
        Me.tab_EXI.Text = "EXI"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.btn_PushFormula)
        Me.Panel1.Controls.Add(Me.btn_Done)
        Me.Panel1.Controls.Add(Me.btn_Copytoclipboard)
        Me.Panel1.Controls.Add(Me.btn_MoreParms)
        Me.Panel1.Location = New System.Drawing.Point(0, 560)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(416, 40)
        Me.Panel1.TabIndex = 72
        '
        'btn_MoreParms
        '
        Me.btn_MoreParms.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_MoreParms.Location = New System.Drawing.Point(376, 8)
        Me.btn_MoreParms.Name = "btn_MoreParms"
        Me.btn_MoreParms.Size = New System.Drawing.Size(32, 23)
        Me.btn_MoreParms.TabIndex = 74
        Me.btn_MoreParms.Text = "All"
        Me.btn_MoreParms.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rb_EXI)
        Me.GroupBox1.Controls.Add(Me.rb_EXS)
        Me.GroupBox1.Controls.Add(Me.rb_EXQ)
        Me.GroupBox1.Controls.Add(Me.rb_EXD)
        Me.GroupBox1.Location = New System.Drawing.Point(424, 176)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(40, 160)
        Me.GroupBox1.TabIndex = 73
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        Me.GroupBox1.Visible = False
        '
        'txt_QueryFileName
        '
        Me.txt_QueryFileName.Location = New System.Drawing.Point(8, 32)
        Me.txt_QueryFileName.Name = "txt_QueryFileName"
        Me.txt_QueryFileName.Size = New System.Drawing.Size(300, 20)
        Me.txt_QueryFileName.TabIndex = 1
        Me.txt_QueryFileName.Tag = "1"
        '
        'frmFormulaAssist
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 596)
        Me.Controls.Add(Me.sb_SearchOnline)
        Me.Controls.Add(Me.txt_QueryFileName)
        Me.Controls.Add(Me.sb_OpenFromFile)
        Me.Controls.Add(Me.txt_EXQFormula)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btn_Expand)
        Me.Controls.Add(Me.TextBox25)
        Me.Controls.Add(Me.TextBox24)
        Me.Controls.Add(Me.TextBox23)
        Me.Controls.Add(Me.TextBox22)
        Me.Controls.Add(Me.TextBox21)
        Me.Controls.Add(Me.TextBox20)
        Me.Controls.Add(Me.TextBox19)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.TextBox13)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txt_SQL)
        Me.Controls.Add(Me.txt_QueryName)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btn_Refresh)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbo_QueryNames)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(424, 632)
        Me.MinimumSize = New System.Drawing.Size(390, 90)
        Me.Name = "frmFormulaAssist"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Formula Assistant"
        Me.TopMost = True
        Me.TabControl1.ResumeLayout(False)
        Me.tab_EXQ.ResumeLayout(False)
        Me.tab_EXD.ResumeLayout(False)
        Me.tab_EXD.PerformLayout()
        Me.tab_EXS.ResumeLayout(False)
        Me.tab_EXS.PerformLayout()
        Me.tab_EXI.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region
End Class
End Namespace
