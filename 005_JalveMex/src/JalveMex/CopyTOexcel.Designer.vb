Namespace JalveMex
Partial Class CopyToExcel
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents cbo_SelectedSheet As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cb_IncludeHeadings As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.cbo_SelectedSheet = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.cb_IncludeHeadings = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Enter Top Left Cell for range of data to be entered:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(184, 32)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(80, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = ""
        '
        'cbo_SelectedSheet
        '
        Me.cbo_SelectedSheet.Location = New System.Drawing.Point(184, 72)
        Me.cbo_SelectedSheet.Name = "cbo_SelectedSheet"
        Me.cbo_SelectedSheet.Size = New System.Drawing.Size(160, 21)
        Me.cbo_SelectedSheet.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Select Worksheet:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(40, 146)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(208, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Export Selected Cells to Excel"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(296, 146)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Cancel"
        '
        'cb_IncludeHeadings
        '
        Me.cb_IncludeHeadings.Location = New System.Drawing.Point(187, 111)
        Me.cb_IncludeHeadings.Name = "cb_IncludeHeadings"
        Me.cb_IncludeHeadings.Size = New System.Drawing.Size(133, 21)
        Me.cb_IncludeHeadings.TabIndex = 3
        Me.cb_IncludeHeadings.Text = "Include Headings"
        '
        'CopyToExcel
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(383, 206)
        Me.Controls.Add(Me.cb_IncludeHeadings)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbo_SelectedSheet)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "CopyToExcel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copy into Excel"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
