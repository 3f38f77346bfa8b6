Namespace JalveMex
Partial Class frm_Progress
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pb As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lb_totalrecords As System.Windows.Forms.Label
    Friend WithEvents sb_Abort As DevExpress.XtraEditors.SimpleButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pb = New DevExpress.XtraEditors.ProgressBarControl
        Me.Label1 = New System.Windows.Forms.Label
        Me.lb_totalrecords = New System.Windows.Forms.Label
        Me.sb_Abort = New DevExpress.XtraEditors.SimpleButton
        CType(Me.pb.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb
        '
        Me.pb.Location = New System.Drawing.Point(0, 0)
        Me.pb.Name = "pb"
        CType(Me.pb.Properties, DevExpress.XtraEditors.Repository.RepositoryItemBaseProgressBar).ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Broken
        Me.pb.Properties.Step = 1
        Me.pb.Size = New System.Drawing.Size(424, 32)
        Me.pb.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(224, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lb_totalrecords
        '
        Me.lb_totalrecords.Location = New System.Drawing.Point(232, 40)
        Me.lb_totalrecords.Name = "lb_totalrecords"
        Me.lb_totalrecords.Size = New System.Drawing.Size(100, 23)
        Me.lb_totalrecords.TabIndex = 2
        Me.lb_totalrecords.Text = "Label2"
        '
        'sb_Abort
        '
        Me.sb_Abort.Location = New System.Drawing.Point(344, 40)
        Me.sb_Abort.Name = "sb_Abort"
        Me.sb_Abort.Size = New System.Drawing.Size(75, 23)
        Me.sb_Abort.TabIndex = 3
        Me.sb_Abort.Text = "Abort"
        '
        'frm_Progress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(424, 62)
        Me.ControlBox = False
        Me.Controls.Add(Me.sb_Abort)
        Me.Controls.Add(Me.lb_totalrecords)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pb)
        Me.Name = "frm_Progress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Progress"
        CType(Me.pb.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
