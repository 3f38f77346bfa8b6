Partial Class frmNewQuery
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

    Friend WithEvents lb_Connections As System.Windows.Forms.ListBox
    Friend WithEvents txtQueryName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_NewConnection As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Btn_OK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_Cancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txt_QueryDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lb_Connections = New System.Windows.Forms.ListBox()
        Me.txtQueryName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_NewConnection = New DevExpress.XtraEditors.SimpleButton()
        Me.Btn_OK = New DevExpress.XtraEditors.SimpleButton()
        Me.btn_Cancel = New DevExpress.XtraEditors.SimpleButton()
        Me.txt_QueryDescription = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lb_Connections
        '
        Me.lb_Connections.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lb_Connections.Location = New System.Drawing.Point(72, 152)
        Me.lb_Connections.Name = "lb_Connections"
        Me.lb_Connections.Size = New System.Drawing.Size(216, 199)
        Me.lb_Connections.TabIndex = 3
        '
        'txtQueryName
        '
        Me.txtQueryName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQueryName.Location = New System.Drawing.Point(72, 40)
        Me.txtQueryName.MaxLength = 34
        Me.txtQueryName.Name = "txtQueryName"
        Me.txtQueryName.Size = New System.Drawing.Size(216, 20)
        Me.txtQueryName.TabIndex = 1
        Me.txtQueryName.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Enter a Name for this Query:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Select your Connection"
        '
        'btn_NewConnection
        '
        Me.btn_NewConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_NewConnection.Location = New System.Drawing.Point(248, 120)
        Me.btn_NewConnection.Name = "btn_NewConnection"
        Me.btn_NewConnection.Size = New System.Drawing.Size(40, 23)
        Me.btn_NewConnection.TabIndex = 5
        Me.btn_NewConnection.TabStop = False
        Me.btn_NewConnection.Text = "NEW"
        '
        'Btn_OK
        '
        Me.Btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_OK.Location = New System.Drawing.Point(72, 368)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.TabIndex = 4
        Me.Btn_OK.Text = "OK"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.Location = New System.Drawing.Point(208, 368)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.TabIndex = 7
        Me.btn_Cancel.TabStop = False
        Me.btn_Cancel.Text = "Cancel"
        '
        'txt_QueryDescription
        '
        Me.txt_QueryDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_QueryDescription.Location = New System.Drawing.Point(72, 88)
        Me.txt_QueryDescription.MaxLength = 99
        Me.txt_QueryDescription.Name = "txt_QueryDescription"
        Me.txt_QueryDescription.Size = New System.Drawing.Size(216, 20)
        Me.txt_QueryDescription.TabIndex = 2
        Me.txt_QueryDescription.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(240, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Enter a Description: (Optional)"
        '
        'frmNewQuery
        '
        Me.AcceptButton = Me.Btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(360, 398)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_QueryDescription)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.btn_NewConnection)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtQueryName)
        Me.Controls.Add(Me.lb_Connections)
        Me.MinimumSize = New System.Drawing.Size(328, 320)
        Me.Name = "frmNewQuery"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Query Name and Connection"
        Me.ResumeLayout(False)

    End Sub

End Class
