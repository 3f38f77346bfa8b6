<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAS400Login
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAS400Login))
        Me.txt_Password = New System.Windows.Forms.TextBox
        Me.txt_UserID = New System.Windows.Forms.TextBox
        Me.txt_DatabaseLibName = New System.Windows.Forms.TextBox
        Me.txt_HostName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btn_stdCancel = New DevExpress.XtraEditors.SimpleButton
        Me.btnLogin = New DevExpress.XtraEditors.SimpleButton
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder
        Me.cbo_DatabaseLibName = New System.Windows.Forms.ComboBox
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txt_Password
        '
        Me.txt_Password.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Password.Location = New System.Drawing.Point(132, 134)
        Me.txt_Password.Name = "txt_Password"
        Me.txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_Password.Size = New System.Drawing.Size(144, 20)
        Me.txt_Password.TabIndex = 3
        '
        'txt_UserID
        '
        Me.txt_UserID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_UserID.Location = New System.Drawing.Point(132, 98)
        Me.txt_UserID.Name = "txt_UserID"
        Me.txt_UserID.Size = New System.Drawing.Size(144, 20)
        Me.txt_UserID.TabIndex = 2
        '
        'txt_DatabaseLibName
        '
        Me.txt_DatabaseLibName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_DatabaseLibName.Location = New System.Drawing.Point(122, 237)
        Me.txt_DatabaseLibName.Name = "txt_DatabaseLibName"
        Me.txt_DatabaseLibName.Size = New System.Drawing.Size(144, 20)
        Me.txt_DatabaseLibName.TabIndex = 6
        Me.txt_DatabaseLibName.TabStop = False
        Me.txt_DatabaseLibName.Visible = False
        '
        'txt_HostName
        '
        Me.txt_HostName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_HostName.Location = New System.Drawing.Point(132, 25)
        Me.txt_HostName.Name = "txt_HostName"
        Me.txt_HostName.Size = New System.Drawing.Size(144, 20)
        Me.txt_HostName.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Password:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 17)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "User ID:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 17)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Database Lib Name:"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 32)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Host Name or IP Address:"
        '
        'btn_stdCancel
        '
        Me.btn_stdCancel.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_stdCancel.Appearance.Options.UseFont = True
        Me.btn_stdCancel.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btn_stdCancel.Location = New System.Drawing.Point(178, 197)
        Me.btn_stdCancel.Name = "btn_stdCancel"
        Me.btn_stdCancel.Size = New System.Drawing.Size(98, 27)
        Me.btn_stdCancel.TabIndex = 5
        Me.btn_stdCancel.Text = "Cancel"
        '
        'btnLogin
        '
        Me.btnLogin.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogin.Appearance.Options.UseFont = True
        Me.btnLogin.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnLogin.Location = New System.Drawing.Point(12, 197)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(98, 27)
        Me.btnLogin.TabIndex = 4
        Me.btnLogin.Text = "Login"
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Owner = Me
        '
        'cbo_DatabaseLibName
        '
        Me.cbo_DatabaseLibName.FormattingEnabled = True
        Me.cbo_DatabaseLibName.Location = New System.Drawing.Point(132, 64)
        Me.cbo_DatabaseLibName.Name = "cbo_DatabaseLibName"
        Me.cbo_DatabaseLibName.Size = New System.Drawing.Size(140, 21)
        Me.cbo_DatabaseLibName.TabIndex = 1
        '
        'frmAS400Login
        '
        Me.AcceptButton = Me.btnLogin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 236)
        Me.Controls.Add(Me.cbo_DatabaseLibName)
        Me.Controls.Add(Me.btn_stdCancel)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.txt_Password)
        Me.Controls.Add(Me.txt_UserID)
        Me.Controls.Add(Me.txt_DatabaseLibName)
        Me.Controls.Add(Me.txt_HostName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(300, 272)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 272)
        Me.Name = "frmAS400Login"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login"
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents txt_UserID As System.Windows.Forms.TextBox
    Friend WithEvents txt_DatabaseLibName As System.Windows.Forms.TextBox
    Friend WithEvents txt_HostName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_stdCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnLogin As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents cbo_DatabaseLibName As System.Windows.Forms.ComboBox
End Class
