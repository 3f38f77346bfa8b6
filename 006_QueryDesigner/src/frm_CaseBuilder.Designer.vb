Partial Public Class frm_CaseBuilder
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cb_Operator As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents sb_Field1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Parm1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Parm2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Field2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Parm3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Field3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents MemoEdit1 As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents sb_Done As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Cancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Build1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Build3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Build2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_AddExpression As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txt_When1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txt_When2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txt_Then As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents sb_parm4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Build4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_field4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txt_Else As DevExpress.XtraEditors.TextEdit
    Friend WithEvents sb_AddElse As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Clear As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Larger As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Smaller As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_ClearFields As DevExpress.XtraEditors.SimpleButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_CaseBuilder))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txt_When1 = New DevExpress.XtraEditors.TextEdit
        Me.txt_When2 = New DevExpress.XtraEditors.TextEdit
        Me.cb_Operator = New DevExpress.XtraEditors.ComboBoxEdit
        Me.Label3 = New System.Windows.Forms.Label
        Me.txt_Then = New DevExpress.XtraEditors.TextEdit
        Me.sb_Field1 = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Parm1 = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Parm2 = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Field2 = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Parm3 = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Field3 = New DevExpress.XtraEditors.SimpleButton
        Me.MemoEdit1 = New DevExpress.XtraEditors.MemoEdit
        Me.sb_Done = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Cancel = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Build1 = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Build3 = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Build2 = New DevExpress.XtraEditors.SimpleButton
        Me.sb_AddExpression = New DevExpress.XtraEditors.SimpleButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.sb_ClearFields = New DevExpress.XtraEditors.SimpleButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.sb_parm4 = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Build4 = New DevExpress.XtraEditors.SimpleButton
        Me.sb_field4 = New DevExpress.XtraEditors.SimpleButton
        Me.txt_Else = New DevExpress.XtraEditors.TextEdit
        Me.Label4 = New System.Windows.Forms.Label
        Me.sb_AddElse = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Clear = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Larger = New DevExpress.XtraEditors.SimpleButton
        Me.sb_Smaller = New DevExpress.XtraEditors.SimpleButton
        CType(Me.txt_When1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_When2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb_Operator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_Then.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.txt_Else.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "CASE"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "WHEN"
        '
        'txt_When1
        '
        Me.txt_When1.EditValue = ""
        Me.txt_When1.Location = New System.Drawing.Point(64, 34)
        Me.txt_When1.Name = "txt_When1"
        Me.txt_When1.Size = New System.Drawing.Size(232, 20)
        Me.txt_When1.TabIndex = 0
        '
        'txt_When2
        '
        Me.txt_When2.EditValue = ""
        Me.txt_When2.Location = New System.Drawing.Point(448, 34)
        Me.txt_When2.Name = "txt_When2"
        Me.txt_When2.Size = New System.Drawing.Size(216, 20)
        Me.txt_When2.TabIndex = 3
        '
        'cb_Operator
        '
        Me.cb_Operator.EditValue = ""
        Me.cb_Operator.Location = New System.Drawing.Point(368, 34)
        Me.cb_Operator.Name = "cb_Operator"
        Me.cb_Operator.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cb_Operator.Properties.Items.AddRange(New Object() {"", "=", ">", "<", "<=", ">=", "<>"})
        Me.cb_Operator.Size = New System.Drawing.Size(56, 20)
        Me.cb_Operator.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "THEN"
        '
        'txt_Then
        '
        Me.txt_Then.EditValue = ""
        Me.txt_Then.Location = New System.Drawing.Point(64, 63)
        Me.txt_Then.Name = "txt_Then"
        Me.txt_Then.Size = New System.Drawing.Size(232, 20)
        Me.txt_Then.TabIndex = 4
        '
        'sb_Field1
        '
        Me.sb_Field1.Location = New System.Drawing.Point(360, 64)
        Me.sb_Field1.Name = "sb_Field1"
        Me.sb_Field1.Size = New System.Drawing.Size(40, 23)
        Me.sb_Field1.TabIndex = 20
        Me.sb_Field1.TabStop = False
        Me.sb_Field1.Text = "Field"
        Me.sb_Field1.Visible = False
        '
        'sb_Parm1
        '
        Me.sb_Parm1.Location = New System.Drawing.Point(400, 64)
        Me.sb_Parm1.Name = "sb_Parm1"
        Me.sb_Parm1.Size = New System.Drawing.Size(44, 23)
        Me.sb_Parm1.TabIndex = 21
        Me.sb_Parm1.TabStop = False
        Me.sb_Parm1.Text = "Parm"
        Me.sb_Parm1.Visible = False
        '
        'sb_Parm2
        '
        Me.sb_Parm2.Location = New System.Drawing.Point(488, 56)
        Me.sb_Parm2.Name = "sb_Parm2"
        Me.sb_Parm2.Size = New System.Drawing.Size(44, 23)
        Me.sb_Parm2.TabIndex = 23
        Me.sb_Parm2.TabStop = False
        Me.sb_Parm2.Text = "Parm"
        Me.sb_Parm2.Visible = False
        '
        'sb_Field2
        '
        Me.sb_Field2.Location = New System.Drawing.Point(448, 56)
        Me.sb_Field2.Name = "sb_Field2"
        Me.sb_Field2.Size = New System.Drawing.Size(40, 23)
        Me.sb_Field2.TabIndex = 22
        Me.sb_Field2.TabStop = False
        Me.sb_Field2.Text = "Field"
        Me.sb_Field2.Visible = False
        '
        'sb_Parm3
        '
        Me.sb_Parm3.Location = New System.Drawing.Point(104, 88)
        Me.sb_Parm3.Name = "sb_Parm3"
        Me.sb_Parm3.Size = New System.Drawing.Size(44, 23)
        Me.sb_Parm3.TabIndex = 25
        Me.sb_Parm3.TabStop = False
        Me.sb_Parm3.Text = "Parm"
        Me.sb_Parm3.Visible = False
        '
        'sb_Field3
        '
        Me.sb_Field3.Location = New System.Drawing.Point(64, 88)
        Me.sb_Field3.Name = "sb_Field3"
        Me.sb_Field3.Size = New System.Drawing.Size(40, 23)
        Me.sb_Field3.TabIndex = 24
        Me.sb_Field3.TabStop = False
        Me.sb_Field3.Text = "Field"
        Me.sb_Field3.Visible = False
        '
        'MemoEdit1
        '
        Me.MemoEdit1.EditValue = ""
        Me.MemoEdit1.Location = New System.Drawing.Point(16, 224)
        Me.MemoEdit1.Name = "MemoEdit1"
        Me.MemoEdit1.Size = New System.Drawing.Size(728, 296)
        Me.MemoEdit1.TabIndex = 26
        Me.MemoEdit1.TabStop = False
        '
        'sb_Done
        '
        Me.sb_Done.Location = New System.Drawing.Point(680, 536)
        Me.sb_Done.Name = "sb_Done"
        Me.sb_Done.Size = New System.Drawing.Size(75, 23)
        Me.sb_Done.TabIndex = 8
        Me.sb_Done.Text = "Done"
        '
        'sb_Cancel
        '
        Me.sb_Cancel.Location = New System.Drawing.Point(592, 536)
        Me.sb_Cancel.Name = "sb_Cancel"
        Me.sb_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.sb_Cancel.TabIndex = 28
        Me.sb_Cancel.TabStop = False
        Me.sb_Cancel.Text = "Cancel"
        '
        'sb_Build1
        '
        Me.sb_Build1.Location = New System.Drawing.Point(296, 31)
        Me.sb_Build1.Name = "sb_Build1"
        Me.sb_Build1.Size = New System.Drawing.Size(56, 24)
        Me.sb_Build1.TabIndex = 29
        Me.sb_Build1.TabStop = False
        Me.sb_Build1.Text = "Builder"
        '
        'sb_Build3
        '
        Me.sb_Build3.Location = New System.Drawing.Point(296, 61)
        Me.sb_Build3.Name = "sb_Build3"
        Me.sb_Build3.Size = New System.Drawing.Size(56, 23)
        Me.sb_Build3.TabIndex = 30
        Me.sb_Build3.TabStop = False
        Me.sb_Build3.Text = "Builder"
        '
        'sb_Build2
        '
        Me.sb_Build2.Location = New System.Drawing.Point(664, 32)
        Me.sb_Build2.Name = "sb_Build2"
        Me.sb_Build2.Size = New System.Drawing.Size(56, 23)
        Me.sb_Build2.TabIndex = 31
        Me.sb_Build2.TabStop = False
        Me.sb_Build2.Text = "Builder"
        '
        'sb_AddExpression
        '
        Me.sb_AddExpression.Location = New System.Drawing.Point(512, 96)
        Me.sb_AddExpression.Name = "sb_AddExpression"
        Me.sb_AddExpression.Size = New System.Drawing.Size(208, 23)
        Me.sb_AddExpression.TabIndex = 5
        Me.sb_AddExpression.Text = "ADD Expression"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.sb_ClearFields)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.sb_AddExpression)
        Me.Panel1.Controls.Add(Me.sb_Field1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.sb_Field2)
        Me.Panel1.Controls.Add(Me.sb_Parm2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txt_When2)
        Me.Panel1.Controls.Add(Me.cb_Operator)
        Me.Panel1.Controls.Add(Me.txt_When1)
        Me.Panel1.Controls.Add(Me.sb_Build1)
        Me.Panel1.Controls.Add(Me.sb_Build2)
        Me.Panel1.Controls.Add(Me.sb_Parm1)
        Me.Panel1.Controls.Add(Me.sb_Parm3)
        Me.Panel1.Controls.Add(Me.sb_Build3)
        Me.Panel1.Controls.Add(Me.sb_Field3)
        Me.Panel1.Controls.Add(Me.txt_Then)
        Me.Panel1.Location = New System.Drawing.Point(16, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(728, 128)
        Me.Panel1.TabIndex = 33
        '
        'sb_ClearFields
        '
        Me.sb_ClearFields.Location = New System.Drawing.Point(64, 96)
        Me.sb_ClearFields.Name = "sb_ClearFields"
        Me.sb_ClearFields.Size = New System.Drawing.Size(88, 23)
        Me.sb_ClearFields.TabIndex = 33
        Me.sb_ClearFields.TabStop = False
        Me.sb_ClearFields.Text = "Clear Fields"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.sb_parm4)
        Me.Panel2.Controls.Add(Me.sb_Build4)
        Me.Panel2.Controls.Add(Me.sb_field4)
        Me.Panel2.Controls.Add(Me.txt_Else)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.sb_AddElse)
        Me.Panel2.Location = New System.Drawing.Point(16, 152)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(728, 64)
        Me.Panel2.TabIndex = 34
        '
        'sb_parm4
        '
        Me.sb_parm4.Location = New System.Drawing.Point(104, 28)
        Me.sb_parm4.Name = "sb_parm4"
        Me.sb_parm4.Size = New System.Drawing.Size(44, 23)
        Me.sb_parm4.TabIndex = 33
        Me.sb_parm4.TabStop = False
        Me.sb_parm4.Text = "Parm"
        Me.sb_parm4.Visible = False
        '
        'sb_Build4
        '
        Me.sb_Build4.Location = New System.Drawing.Point(344, 5)
        Me.sb_Build4.Name = "sb_Build4"
        Me.sb_Build4.Size = New System.Drawing.Size(56, 23)
        Me.sb_Build4.TabIndex = 34
        Me.sb_Build4.TabStop = False
        Me.sb_Build4.Text = "Builder"
        '
        'sb_field4
        '
        Me.sb_field4.Location = New System.Drawing.Point(64, 28)
        Me.sb_field4.Name = "sb_field4"
        Me.sb_field4.Size = New System.Drawing.Size(40, 23)
        Me.sb_field4.TabIndex = 32
        Me.sb_field4.TabStop = False
        Me.sb_field4.Text = "Field"
        Me.sb_field4.Visible = False
        '
        'txt_Else
        '
        Me.txt_Else.EditValue = ""
        Me.txt_Else.Location = New System.Drawing.Point(64, 7)
        Me.txt_Else.Name = "txt_Else"
        Me.txt_Else.Size = New System.Drawing.Size(272, 20)
        Me.txt_Else.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 16)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "ELSE"
        '
        'sb_AddElse
        '
        Me.sb_AddElse.Location = New System.Drawing.Point(512, 5)
        Me.sb_AddElse.Name = "sb_AddElse"
        Me.sb_AddElse.Size = New System.Drawing.Size(208, 23)
        Me.sb_AddElse.TabIndex = 7
        Me.sb_AddElse.Text = "ADD Else"
        '
        'sb_Clear
        '
        Me.sb_Clear.Location = New System.Drawing.Point(40, 528)
        Me.sb_Clear.Name = "sb_Clear"
        Me.sb_Clear.Size = New System.Drawing.Size(75, 23)
        Me.sb_Clear.TabIndex = 35
        Me.sb_Clear.TabStop = False
        Me.sb_Clear.Text = "Clear"
        '
        'sb_Larger
        '
        Me.sb_Larger.Location = New System.Drawing.Point(128, 528)
        Me.sb_Larger.Name = "sb_Larger"
        Me.sb_Larger.Size = New System.Drawing.Size(40, 24)
        Me.sb_Larger.TabIndex = 36
        Me.sb_Larger.TabStop = False
        Me.sb_Larger.Text = "A+"
        '
        'sb_Smaller
        '
        Me.sb_Smaller.Location = New System.Drawing.Point(168, 528)
        Me.sb_Smaller.Name = "sb_Smaller"
        Me.sb_Smaller.Size = New System.Drawing.Size(32, 24)
        Me.sb_Smaller.TabIndex = 37
        Me.sb_Smaller.TabStop = False
        Me.sb_Smaller.Text = "A-"
        '
        'frm_CaseBuilder
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(760, 582)
        Me.Controls.Add(Me.sb_Smaller)
        Me.Controls.Add(Me.sb_Larger)
        Me.Controls.Add(Me.sb_Clear)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.sb_Cancel)
        Me.Controls.Add(Me.sb_Done)
        Me.Controls.Add(Me.MemoEdit1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_CaseBuilder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Case Builder"
        CType(Me.txt_When1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_When2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cb_Operator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_Then.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.txt_Else.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
