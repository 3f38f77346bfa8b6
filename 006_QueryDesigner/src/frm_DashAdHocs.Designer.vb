Partial Public Class frm_DashAdHocs

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lst_AdhocListbox As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents txt_AdHocName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chk_lst_AppearOn As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbl_p1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cbe_p1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbl_p2 As System.Windows.Forms.Label
    Friend WithEvents cbe_p2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbl_p3 As System.Windows.Forms.Label
    Friend WithEvents cbe_p3 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbl_p4 As System.Windows.Forms.Label
    Friend WithEvents cbe_p4 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbl_p5 As System.Windows.Forms.Label
    Friend WithEvents lbl_p6 As System.Windows.Forms.Label
    Friend WithEvents lbl_p10 As System.Windows.Forms.Label
    Friend WithEvents lbl_p9 As System.Windows.Forms.Label
    Friend WithEvents lbl_p8 As System.Windows.Forms.Label
    Friend WithEvents lbl_p7 As System.Windows.Forms.Label
    Friend WithEvents cbe_AdHocQueryToRun As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbe_p7 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbe_p8 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbe_p9 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbe_p10 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbe_p6 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbe_p5 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents sb_Done As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_save As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_New As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_SaveParameters As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_DelAdhoc As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_EIfColName As System.Windows.Forms.TextBox
    Friend WithEvents txt_EIfValues As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lst_AdhocListbox = New DevExpress.XtraEditors.ListBoxControl()
        Me.txt_AdHocName = New DevExpress.XtraEditors.TextEdit()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chk_lst_AppearOn = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.cbe_AdHocQueryToRun = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbe_p1 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbl_p1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.sb_SaveParameters = New DevExpress.XtraEditors.SimpleButton()
        Me.lbl_p7 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.cbe_p7 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbl_p8 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cbe_p8 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbl_p9 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cbe_p9 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbl_p10 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cbe_p10 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbl_p6 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cbe_p6 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbl_p5 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cbe_p5 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbl_p4 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cbe_p4 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbl_p3 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbe_p3 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbl_p2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbe_p2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.btn_DelAdhoc = New DevExpress.XtraEditors.SimpleButton()
        Me.sb_New = New DevExpress.XtraEditors.SimpleButton()
        Me.sb_Done = New DevExpress.XtraEditors.SimpleButton()
        Me.sb_save = New DevExpress.XtraEditors.SimpleButton()
        Me.txt_EIfColName = New System.Windows.Forms.TextBox()
        Me.txt_EIfValues = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        CType(Me.lst_AdhocListbox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_AdHocName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chk_lst_AppearOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbe_AdHocQueryToRun.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbe_p1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.cbe_p7.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbe_p8.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbe_p9.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbe_p10.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbe_p6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbe_p5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbe_p4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbe_p3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbe_p2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Avaliable Ad Hoc Definitions"
        '
        'lst_AdhocListbox
        '
        Me.lst_AdhocListbox.HorizontalScrollbar = True
        Me.lst_AdhocListbox.ItemHeight = 15
        Me.lst_AdhocListbox.Location = New System.Drawing.Point(8, 32)
        Me.lst_AdhocListbox.Name = "lst_AdhocListbox"
        Me.lst_AdhocListbox.Size = New System.Drawing.Size(213, 392)
        Me.lst_AdhocListbox.TabIndex = 2
        '
        'txt_AdHocName
        '
        Me.txt_AdHocName.EditValue = ""
        Me.txt_AdHocName.Location = New System.Drawing.Point(352, 16)
        Me.txt_AdHocName.Name = "txt_AdHocName"
        Me.txt_AdHocName.Size = New System.Drawing.Size(419, 20)
        Me.txt_AdHocName.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(227, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Ad Hoc Name:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(224, 107)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 24)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Select Queries this Ad Hoc should be available from:"
        '
        'chk_lst_AppearOn
        '
        Me.chk_lst_AppearOn.HorizontalScrollbar = True
        Me.chk_lst_AppearOn.Location = New System.Drawing.Point(227, 145)
        Me.chk_lst_AppearOn.Name = "chk_lst_AppearOn"
        Me.chk_lst_AppearOn.Size = New System.Drawing.Size(234, 280)
        Me.chk_lst_AppearOn.TabIndex = 7
        '
        'cbe_AdHocQueryToRun
        '
        Me.cbe_AdHocQueryToRun.EditValue = "ComboBoxEdit1"
        Me.cbe_AdHocQueryToRun.Location = New System.Drawing.Point(352, 40)
        Me.cbe_AdHocQueryToRun.Name = "cbe_AdHocQueryToRun"
        Me.cbe_AdHocQueryToRun.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_AdHocQueryToRun.Size = New System.Drawing.Size(419, 20)
        Me.cbe_AdHocQueryToRun.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(227, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 32)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Query To Run when selected"
        '
        'cbe_p1
        '
        Me.cbe_p1.EditValue = "ComboBoxEdit2"
        Me.cbe_p1.Location = New System.Drawing.Point(192, 24)
        Me.cbe_p1.Name = "cbe_p1"
        Me.cbe_p1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_p1.Size = New System.Drawing.Size(112, 20)
        Me.cbe_p1.TabIndex = 10
        '
        'lbl_p1
        '
        Me.lbl_p1.Location = New System.Drawing.Point(16, 24)
        Me.lbl_p1.Name = "lbl_p1"
        Me.lbl_p1.Size = New System.Drawing.Size(136, 16)
        Me.lbl_p1.TabIndex = 12
        Me.lbl_p1.Text = "Parameters"
        Me.lbl_p1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(152, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 16)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "USE"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.sb_SaveParameters)
        Me.GroupBox1.Controls.Add(Me.lbl_p7)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.cbe_p7)
        Me.GroupBox1.Controls.Add(Me.lbl_p8)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.cbe_p8)
        Me.GroupBox1.Controls.Add(Me.lbl_p9)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.cbe_p9)
        Me.GroupBox1.Controls.Add(Me.lbl_p10)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.cbe_p10)
        Me.GroupBox1.Controls.Add(Me.lbl_p6)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.cbe_p6)
        Me.GroupBox1.Controls.Add(Me.lbl_p5)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.cbe_p5)
        Me.GroupBox1.Controls.Add(Me.lbl_p4)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.cbe_p4)
        Me.GroupBox1.Controls.Add(Me.lbl_p3)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.cbe_p3)
        Me.GroupBox1.Controls.Add(Me.lbl_p2)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.cbe_p2)
        Me.GroupBox1.Controls.Add(Me.lbl_p1)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.cbe_p1)
        Me.GroupBox1.Location = New System.Drawing.Point(467, 145)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(312, 296)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Parameters"
        '
        'sb_SaveParameters
        '
        Me.sb_SaveParameters.Location = New System.Drawing.Point(96, 264)
        Me.sb_SaveParameters.Name = "sb_SaveParameters"
        Me.sb_SaveParameters.Size = New System.Drawing.Size(208, 23)
        Me.sb_SaveParameters.TabIndex = 44
        Me.sb_SaveParameters.Text = "Save Parameters"
        Me.sb_SaveParameters.Visible = False
        '
        'lbl_p7
        '
        Me.lbl_p7.Location = New System.Drawing.Point(16, 168)
        Me.lbl_p7.Name = "lbl_p7"
        Me.lbl_p7.Size = New System.Drawing.Size(136, 16)
        Me.lbl_p7.TabIndex = 42
        Me.lbl_p7.Text = "Parameters"
        Me.lbl_p7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(152, 168)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(32, 16)
        Me.Label27.TabIndex = 43
        Me.Label27.Text = "USE"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbe_p7
        '
        Me.cbe_p7.EditValue = "ComboBoxEdit12"
        Me.cbe_p7.Location = New System.Drawing.Point(192, 168)
        Me.cbe_p7.Name = "cbe_p7"
        Me.cbe_p7.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_p7.Size = New System.Drawing.Size(112, 20)
        Me.cbe_p7.TabIndex = 41
        '
        'lbl_p8
        '
        Me.lbl_p8.Location = New System.Drawing.Point(16, 192)
        Me.lbl_p8.Name = "lbl_p8"
        Me.lbl_p8.Size = New System.Drawing.Size(136, 16)
        Me.lbl_p8.TabIndex = 39
        Me.lbl_p8.Text = "Parameters"
        Me.lbl_p8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(152, 192)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(32, 16)
        Me.Label25.TabIndex = 40
        Me.Label25.Text = "USE"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbe_p8
        '
        Me.cbe_p8.EditValue = "ComboBoxEdit11"
        Me.cbe_p8.Location = New System.Drawing.Point(192, 192)
        Me.cbe_p8.Name = "cbe_p8"
        Me.cbe_p8.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_p8.Size = New System.Drawing.Size(112, 20)
        Me.cbe_p8.TabIndex = 38
        '
        'lbl_p9
        '
        Me.lbl_p9.Location = New System.Drawing.Point(16, 216)
        Me.lbl_p9.Name = "lbl_p9"
        Me.lbl_p9.Size = New System.Drawing.Size(136, 16)
        Me.lbl_p9.TabIndex = 36
        Me.lbl_p9.Text = "Parameters"
        Me.lbl_p9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(152, 216)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(32, 16)
        Me.Label23.TabIndex = 37
        Me.Label23.Text = "USE"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbe_p9
        '
        Me.cbe_p9.EditValue = "ComboBoxEdit10"
        Me.cbe_p9.Location = New System.Drawing.Point(192, 216)
        Me.cbe_p9.Name = "cbe_p9"
        Me.cbe_p9.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_p9.Size = New System.Drawing.Size(112, 20)
        Me.cbe_p9.TabIndex = 35
        '
        'lbl_p10
        '
        Me.lbl_p10.Location = New System.Drawing.Point(16, 240)
        Me.lbl_p10.Name = "lbl_p10"
        Me.lbl_p10.Size = New System.Drawing.Size(136, 16)
        Me.lbl_p10.TabIndex = 33
        Me.lbl_p10.Text = "Parameters"
        Me.lbl_p10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(152, 240)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 16)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "USE"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbe_p10
        '
        Me.cbe_p10.EditValue = "ComboBoxEdit9"
        Me.cbe_p10.Location = New System.Drawing.Point(192, 240)
        Me.cbe_p10.Name = "cbe_p10"
        Me.cbe_p10.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_p10.Size = New System.Drawing.Size(112, 20)
        Me.cbe_p10.TabIndex = 32
        '
        'lbl_p6
        '
        Me.lbl_p6.Location = New System.Drawing.Point(16, 144)
        Me.lbl_p6.Name = "lbl_p6"
        Me.lbl_p6.Size = New System.Drawing.Size(136, 16)
        Me.lbl_p6.TabIndex = 27
        Me.lbl_p6.Text = "Parameters"
        Me.lbl_p6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(152, 144)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(32, 16)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "USE"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbe_p6
        '
        Me.cbe_p6.EditValue = "ComboBoxEdit7"
        Me.cbe_p6.Location = New System.Drawing.Point(192, 144)
        Me.cbe_p6.Name = "cbe_p6"
        Me.cbe_p6.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_p6.Size = New System.Drawing.Size(112, 20)
        Me.cbe_p6.TabIndex = 26
        '
        'lbl_p5
        '
        Me.lbl_p5.Location = New System.Drawing.Point(16, 120)
        Me.lbl_p5.Name = "lbl_p5"
        Me.lbl_p5.Size = New System.Drawing.Size(136, 16)
        Me.lbl_p5.TabIndex = 24
        Me.lbl_p5.Text = "Parameters"
        Me.lbl_p5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(152, 120)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 16)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "USE"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbe_p5
        '
        Me.cbe_p5.EditValue = "ComboBoxEdit6"
        Me.cbe_p5.Location = New System.Drawing.Point(192, 120)
        Me.cbe_p5.Name = "cbe_p5"
        Me.cbe_p5.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_p5.Size = New System.Drawing.Size(112, 20)
        Me.cbe_p5.TabIndex = 23
        '
        'lbl_p4
        '
        Me.lbl_p4.Location = New System.Drawing.Point(16, 96)
        Me.lbl_p4.Name = "lbl_p4"
        Me.lbl_p4.Size = New System.Drawing.Size(136, 16)
        Me.lbl_p4.TabIndex = 21
        Me.lbl_p4.Text = "Parameters"
        Me.lbl_p4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(152, 96)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 16)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "USE"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbe_p4
        '
        Me.cbe_p4.EditValue = "ComboBoxEdit5"
        Me.cbe_p4.Location = New System.Drawing.Point(192, 96)
        Me.cbe_p4.Name = "cbe_p4"
        Me.cbe_p4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_p4.Size = New System.Drawing.Size(112, 20)
        Me.cbe_p4.TabIndex = 20
        '
        'lbl_p3
        '
        Me.lbl_p3.Location = New System.Drawing.Point(16, 72)
        Me.lbl_p3.Name = "lbl_p3"
        Me.lbl_p3.Size = New System.Drawing.Size(136, 16)
        Me.lbl_p3.TabIndex = 18
        Me.lbl_p3.Text = "Parameters"
        Me.lbl_p3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(152, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 16)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "USE"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbe_p3
        '
        Me.cbe_p3.EditValue = "ComboBoxEdit4"
        Me.cbe_p3.Location = New System.Drawing.Point(192, 72)
        Me.cbe_p3.Name = "cbe_p3"
        Me.cbe_p3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_p3.Size = New System.Drawing.Size(112, 20)
        Me.cbe_p3.TabIndex = 17
        '
        'lbl_p2
        '
        Me.lbl_p2.Location = New System.Drawing.Point(16, 48)
        Me.lbl_p2.Name = "lbl_p2"
        Me.lbl_p2.Size = New System.Drawing.Size(136, 16)
        Me.lbl_p2.TabIndex = 15
        Me.lbl_p2.Text = "Parameters"
        Me.lbl_p2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(152, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "USE"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbe_p2
        '
        Me.cbe_p2.EditValue = "ComboBoxEdit3"
        Me.cbe_p2.Location = New System.Drawing.Point(192, 48)
        Me.cbe_p2.Name = "cbe_p2"
        Me.cbe_p2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbe_p2.Size = New System.Drawing.Size(112, 20)
        Me.cbe_p2.TabIndex = 14
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(8, 456)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(56, 23)
        Me.SimpleButton1.TabIndex = 15
        Me.SimpleButton1.Text = "Clone"
        Me.SimpleButton1.Visible = False
        '
        'btn_DelAdhoc
        '
        Me.btn_DelAdhoc.Location = New System.Drawing.Point(16, 432)
        Me.btn_DelAdhoc.Name = "btn_DelAdhoc"
        Me.btn_DelAdhoc.Size = New System.Drawing.Size(40, 23)
        Me.btn_DelAdhoc.TabIndex = 16
        Me.btn_DelAdhoc.Text = "Del"
        '
        'sb_New
        '
        Me.sb_New.Location = New System.Drawing.Point(181, 432)
        Me.sb_New.Name = "sb_New"
        Me.sb_New.Size = New System.Drawing.Size(40, 23)
        Me.sb_New.TabIndex = 17
        Me.sb_New.Text = "New"
        '
        'sb_Done
        '
        Me.sb_Done.Location = New System.Drawing.Point(691, 441)
        Me.sb_Done.Name = "sb_Done"
        Me.sb_Done.Size = New System.Drawing.Size(88, 23)
        Me.sb_Done.TabIndex = 18
        Me.sb_Done.Text = "Done"
        '
        'sb_save
        '
        Me.sb_save.Location = New System.Drawing.Point(595, 441)
        Me.sb_save.Name = "sb_save"
        Me.sb_save.Size = New System.Drawing.Size(88, 23)
        Me.sb_save.TabIndex = 19
        Me.sb_save.Text = "Save"
        '
        'txt_EIfColName
        '
        Me.txt_EIfColName.Location = New System.Drawing.Point(120, 19)
        Me.txt_EIfColName.Name = "txt_EIfColName"
        Me.txt_EIfColName.Size = New System.Drawing.Size(72, 20)
        Me.txt_EIfColName.TabIndex = 21
        '
        'txt_EIfValues
        '
        Me.txt_EIfValues.Location = New System.Drawing.Point(120, 48)
        Me.txt_EIfValues.Name = "txt_EIfValues"
        Me.txt_EIfValues.Size = New System.Drawing.Size(72, 20)
        Me.txt_EIfValues.TabIndex = 22
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 16)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Column # :"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 16)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Value(s)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txt_EIfColName)
        Me.GroupBox2.Controls.Add(Me.txt_EIfValues)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(563, 65)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(208, 80)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Execute If"
        '
        'frm_DashAdHocs
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(784, 476)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.sb_save)
        Me.Controls.Add(Me.sb_Done)
        Me.Controls.Add(Me.sb_New)
        Me.Controls.Add(Me.btn_DelAdhoc)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cbe_AdHocQueryToRun)
        Me.Controls.Add(Me.chk_lst_AppearOn)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_AdHocName)
        Me.Controls.Add(Me.lst_AdhocListbox)
        Me.Controls.Add(Me.Label1)
        Me.MaximumSize = New System.Drawing.Size(800, 512)
        Me.MinimumSize = New System.Drawing.Size(800, 512)
        Me.Name = "frm_DashAdHocs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ad Hoc Query Development"
        CType(Me.lst_AdhocListbox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_AdHocName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chk_lst_AppearOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbe_AdHocQueryToRun.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbe_p1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.cbe_p7.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbe_p8.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbe_p9.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbe_p10.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbe_p6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbe_p5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbe_p4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbe_p3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbe_p2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
