<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSummaryType
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btn_Done As System.Windows.Forms.Button
    Friend WithEvents btn_RemoveSummary As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rb_Sum As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Count As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Min As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Max As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Avg As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Embedded As System.Windows.Forms.RadioButton
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btn_Done = New System.Windows.Forms.Button
        Me.btn_RemoveSummary = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rb_Embedded = New System.Windows.Forms.RadioButton
        Me.rb_Avg = New System.Windows.Forms.RadioButton
        Me.rb_Max = New System.Windows.Forms.RadioButton
        Me.rb_Min = New System.Windows.Forms.RadioButton
        Me.rb_Count = New System.Windows.Forms.RadioButton
        Me.rb_Sum = New System.Windows.Forms.RadioButton
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_Done
        '
        Me.btn_Done.Location = New System.Drawing.Point(160, 232)
        Me.btn_Done.Name = "btn_Done"
        Me.btn_Done.Size = New System.Drawing.Size(56, 32)
        Me.btn_Done.TabIndex = 0
        Me.btn_Done.Text = "Save"
        '
        'btn_RemoveSummary
        '
        Me.btn_RemoveSummary.Location = New System.Drawing.Point(16, 232)
        Me.btn_RemoveSummary.Name = "btn_RemoveSummary"
        Me.btn_RemoveSummary.Size = New System.Drawing.Size(56, 32)
        Me.btn_RemoveSummary.TabIndex = 1
        Me.btn_RemoveSummary.Text = "Remove"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rb_Embedded)
        Me.GroupBox1.Controls.Add(Me.rb_Avg)
        Me.GroupBox1.Controls.Add(Me.rb_Max)
        Me.GroupBox1.Controls.Add(Me.rb_Min)
        Me.GroupBox1.Controls.Add(Me.rb_Count)
        Me.GroupBox1.Controls.Add(Me.rb_Sum)
        Me.GroupBox1.Location = New System.Drawing.Point(40, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(144, 184)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Summary Type"
        '
        'rb_Embedded
        '
        Me.rb_Embedded.Location = New System.Drawing.Point(24, 149)
        Me.rb_Embedded.Name = "rb_Embedded"
        Me.rb_Embedded.Size = New System.Drawing.Size(80, 24)
        Me.rb_Embedded.TabIndex = 5
        Me.rb_Embedded.Text = "Embedded"
        '
        'rb_Avg
        '
        Me.rb_Avg.Location = New System.Drawing.Point(24, 124)
        Me.rb_Avg.Name = "rb_Avg"
        Me.rb_Avg.Size = New System.Drawing.Size(64, 24)
        Me.rb_Avg.TabIndex = 4
        Me.rb_Avg.Text = "Avg"
        '
        'rb_Max
        '
        Me.rb_Max.Location = New System.Drawing.Point(24, 99)
        Me.rb_Max.Name = "rb_Max"
        Me.rb_Max.Size = New System.Drawing.Size(64, 24)
        Me.rb_Max.TabIndex = 3
        Me.rb_Max.Text = "Max"
        '
        'rb_Min
        '
        Me.rb_Min.Location = New System.Drawing.Point(24, 74)
        Me.rb_Min.Name = "rb_Min"
        Me.rb_Min.Size = New System.Drawing.Size(64, 24)
        Me.rb_Min.TabIndex = 2
        Me.rb_Min.Text = "Min"
        '
        'rb_Count
        '
        Me.rb_Count.Location = New System.Drawing.Point(24, 49)
        Me.rb_Count.Name = "rb_Count"
        Me.rb_Count.Size = New System.Drawing.Size(64, 24)
        Me.rb_Count.TabIndex = 1
        Me.rb_Count.Text = "Count"
        '
        'rb_Sum
        '
        Me.rb_Sum.Location = New System.Drawing.Point(24, 24)
        Me.rb_Sum.Name = "rb_Sum"
        Me.rb_Sum.Size = New System.Drawing.Size(64, 24)
        Me.rb_Sum.TabIndex = 0
        Me.rb_Sum.Text = "Sum"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Location = New System.Drawing.Point(88, 232)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(56, 32)
        Me.btn_Cancel.TabIndex = 3
        Me.btn_Cancel.Text = "Cancel"
        '
        'frmSummaryType
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(224, 278)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btn_RemoveSummary)
        Me.Controls.Add(Me.btn_Done)
        Me.Name = "frmSummaryType"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Summary Type"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
