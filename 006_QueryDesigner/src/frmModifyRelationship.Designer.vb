<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmModifyRelationship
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

    Friend WithEvents btn_OK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_Cancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lb_RightTable As System.Windows.Forms.Label
    Friend WithEvents lb_LeftTable As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Lb_LeftColumnName As System.Windows.Forms.Label
    Friend WithEvents lb_RightColumnName As System.Windows.Forms.Label
    Friend WithEvents rb_Standard As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Left As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Right As System.Windows.Forms.RadioButton
    Friend WithEvents btn_DeleteRelationship As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chk_Rel_TrimFields As System.Windows.Forms.CheckBox
    Friend WithEvents txt_tb1Prefix As System.Windows.Forms.TextBox
    Friend WithEvents txt_tb2Prefix As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txt_tb2Suffix As System.Windows.Forms.TextBox
    Friend WithEvents txt_tb1Suffix As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_DeleteAllRelationship As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btn_OK = New DevExpress.XtraEditors.SimpleButton
        Me.btn_Cancel = New DevExpress.XtraEditors.SimpleButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lb_RightTable = New System.Windows.Forms.Label
        Me.lb_LeftTable = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rb_Right = New System.Windows.Forms.RadioButton
        Me.rb_Left = New System.Windows.Forms.RadioButton
        Me.rb_Standard = New System.Windows.Forms.RadioButton
        Me.Lb_LeftColumnName = New System.Windows.Forms.Label
        Me.lb_RightColumnName = New System.Windows.Forms.Label
        Me.btn_DeleteRelationship = New DevExpress.XtraEditors.SimpleButton
        Me.chk_Rel_TrimFields = New System.Windows.Forms.CheckBox
        Me.txt_tb1Prefix = New System.Windows.Forms.TextBox
        Me.txt_tb2Prefix = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txt_tb2Suffix = New System.Windows.Forms.TextBox
        Me.txt_tb1Suffix = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btn_DeleteAllRelationship = New DevExpress.XtraEditors.SimpleButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(240, 336)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(96, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "OK"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Location = New System.Drawing.Point(424, 336)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(96, 23)
        Me.btn_Cancel.TabIndex = 1
        Me.btn_Cancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Left Table Name"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Right Table Name"
        '
        'lb_RightTable
        '
        Me.lb_RightTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_RightTable.Location = New System.Drawing.Point(40, 72)
        Me.lb_RightTable.Name = "lb_RightTable"
        Me.lb_RightTable.Size = New System.Drawing.Size(232, 23)
        Me.lb_RightTable.TabIndex = 6
        Me.lb_RightTable.Text = "Label4"
        '
        'lb_LeftTable
        '
        Me.lb_LeftTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_LeftTable.Location = New System.Drawing.Point(40, 72)
        Me.lb_LeftTable.Name = "lb_LeftTable"
        Me.lb_LeftTable.Size = New System.Drawing.Size(224, 23)
        Me.lb_LeftTable.TabIndex = 7
        Me.lb_LeftTable.Text = "Label3"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Left Column Name"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Right Column Name"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rb_Right)
        Me.GroupBox1.Controls.Add(Me.rb_Left)
        Me.GroupBox1.Controls.Add(Me.rb_Standard)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 200)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 104)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        '
        'rb_Right
        '
        Me.rb_Right.Location = New System.Drawing.Point(8, 64)
        Me.rb_Right.Name = "rb_Right"
        Me.rb_Right.Size = New System.Drawing.Size(568, 24)
        Me.rb_Right.TabIndex = 2
        Me.rb_Right.Text = "Include ALL records from Right table and only those records from left table where" & _
            " the joined fields are equal."
        '
        'rb_Left
        '
        Me.rb_Left.Location = New System.Drawing.Point(8, 40)
        Me.rb_Left.Name = "rb_Left"
        Me.rb_Left.Size = New System.Drawing.Size(560, 24)
        Me.rb_Left.TabIndex = 1
        Me.rb_Left.Text = "Include ALL records from left table and only those records from right table where " & _
            "the joined fields are equal."
        '
        'rb_Standard
        '
        Me.rb_Standard.Checked = True
        Me.rb_Standard.Location = New System.Drawing.Point(8, 16)
        Me.rb_Standard.Name = "rb_Standard"
        Me.rb_Standard.Size = New System.Drawing.Size(496, 24)
        Me.rb_Standard.TabIndex = 0
        Me.rb_Standard.TabStop = True
        Me.rb_Standard.Text = "Only include rows where the joined fields from both tables are equal."
        '
        'Lb_LeftColumnName
        '
        Me.Lb_LeftColumnName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lb_LeftColumnName.Location = New System.Drawing.Point(40, 120)
        Me.Lb_LeftColumnName.Name = "Lb_LeftColumnName"
        Me.Lb_LeftColumnName.Size = New System.Drawing.Size(216, 23)
        Me.Lb_LeftColumnName.TabIndex = 11
        Me.Lb_LeftColumnName.Text = "Label5"
        '
        'lb_RightColumnName
        '
        Me.lb_RightColumnName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_RightColumnName.Location = New System.Drawing.Point(40, 120)
        Me.lb_RightColumnName.Name = "lb_RightColumnName"
        Me.lb_RightColumnName.Size = New System.Drawing.Size(232, 23)
        Me.lb_RightColumnName.TabIndex = 12
        Me.lb_RightColumnName.Text = "Label5"
        '
        'btn_DeleteRelationship
        '
        Me.btn_DeleteRelationship.Location = New System.Drawing.Point(32, 336)
        Me.btn_DeleteRelationship.Name = "btn_DeleteRelationship"
        Me.btn_DeleteRelationship.Size = New System.Drawing.Size(130, 23)
        Me.btn_DeleteRelationship.TabIndex = 13
        Me.btn_DeleteRelationship.Text = "Delete Relation"
        '
        'chk_Rel_TrimFields
        '
        Me.chk_Rel_TrimFields.Location = New System.Drawing.Point(32, 312)
        Me.chk_Rel_TrimFields.Name = "chk_Rel_TrimFields"
        Me.chk_Rel_TrimFields.Size = New System.Drawing.Size(104, 24)
        Me.chk_Rel_TrimFields.TabIndex = 14
        Me.chk_Rel_TrimFields.Text = "Trim Both fields"
        '
        'txt_tb1Prefix
        '
        Me.txt_tb1Prefix.Location = New System.Drawing.Point(72, 24)
        Me.txt_tb1Prefix.Name = "txt_tb1Prefix"
        Me.txt_tb1Prefix.Size = New System.Drawing.Size(176, 20)
        Me.txt_tb1Prefix.TabIndex = 15
        '
        'txt_tb2Prefix
        '
        Me.txt_tb2Prefix.Location = New System.Drawing.Point(72, 24)
        Me.txt_tb2Prefix.Name = "txt_tb2Prefix"
        Me.txt_tb2Prefix.Size = New System.Drawing.Size(176, 20)
        Me.txt_tb2Prefix.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Prefix"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 16)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Prefix"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 152)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 16)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Suffix"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(24, 156)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 16)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Suffix"
        '
        'txt_tb2Suffix
        '
        Me.txt_tb2Suffix.Location = New System.Drawing.Point(72, 152)
        Me.txt_tb2Suffix.Name = "txt_tb2Suffix"
        Me.txt_tb2Suffix.Size = New System.Drawing.Size(176, 20)
        Me.txt_tb2Suffix.TabIndex = 20
        '
        'txt_tb1Suffix
        '
        Me.txt_tb1Suffix.Location = New System.Drawing.Point(72, 152)
        Me.txt_tb1Suffix.Name = "txt_tb1Suffix"
        Me.txt_tb1Suffix.Size = New System.Drawing.Size(176, 20)
        Me.txt_tb1Suffix.TabIndex = 19
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txt_tb1Prefix)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txt_tb1Suffix)
        Me.GroupBox2.Controls.Add(Me.lb_LeftTable)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Lb_LeftColumnName)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(280, 184)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Left Table"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txt_tb2Prefix)
        Me.GroupBox3.Controls.Add(Me.txt_tb2Suffix)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.lb_RightTable)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.lb_RightColumnName)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(296, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(296, 184)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Right Table"
        '
        'btn_DeleteAllRelationship
        '
        Me.btn_DeleteAllRelationship.Location = New System.Drawing.Point(32, 365)
        Me.btn_DeleteAllRelationship.Name = "btn_DeleteAllRelationship"
        Me.btn_DeleteAllRelationship.Size = New System.Drawing.Size(130, 23)
        Me.btn_DeleteAllRelationship.TabIndex = 25
        Me.btn_DeleteAllRelationship.Text = "Delete All Relationships"
        '
        'frmModifyRelationship
        '
        Me.AcceptButton = Me.btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(608, 392)
        Me.Controls.Add(Me.btn_DeleteAllRelationship)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.chk_Rel_TrimFields)
        Me.Controls.Add(Me.btn_DeleteRelationship)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_OK)
        Me.Name = "frmModifyRelationship"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Relationship Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
