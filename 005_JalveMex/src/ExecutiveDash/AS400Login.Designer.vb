Namespace JalveMex
Partial Class AS400Login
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
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents txt_HostName As System.Windows.Forms.TextBox
	Friend WithEvents txt_DatabaseLibName As System.Windows.Forms.TextBox
	Friend WithEvents txt_UserID As System.Windows.Forms.TextBox
	Friend WithEvents txt_Password As System.Windows.Forms.TextBox
	Friend WithEvents btn_stdLogin As System.Windows.Forms.Button
	Friend WithEvents btn_stdCancel As System.Windows.Forms.Button
	Friend WithEvents cbo_DatabaseLibName As System.Windows.Forms.ComboBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.txt_HostName = New System.Windows.Forms.TextBox
		Me.txt_DatabaseLibName = New System.Windows.Forms.TextBox
		Me.txt_UserID = New System.Windows.Forms.TextBox
		Me.txt_Password = New System.Windows.Forms.TextBox
		Me.cbo_DatabaseLibName = New System.Windows.Forms.ComboBox
		Me.btn_stdLogin = New System.Windows.Forms.Button
		Me.btn_stdCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(16, 26)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(80, 32)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Host Name or IP Address:"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(16, 71)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(112, 17)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "Database Lib Name"
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(16, 107)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(100, 17)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "User ID:"
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(16, 145)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(100, 16)
		Me.Label4.TabIndex = 3
		Me.Label4.Text = "Password:"
		'
		'txt_HostName
		'
		Me.txt_HostName.Location = New System.Drawing.Point(136, 32)
		Me.txt_HostName.Name = "txt_HostName"
		Me.txt_HostName.Size = New System.Drawing.Size(144, 20)
		Me.txt_HostName.TabIndex = 1
		Me.txt_HostName.Text = "txt_HostName"
		'
		'txt_DatabaseLibName
		'
		Me.txt_DatabaseLibName.Location = New System.Drawing.Point(128, 256)
		Me.txt_DatabaseLibName.Name = "txt_DatabaseLibName"
		Me.txt_DatabaseLibName.Size = New System.Drawing.Size(144, 20)
		Me.txt_DatabaseLibName.TabIndex = 2
		Me.txt_DatabaseLibName.TabStop = False
		Me.txt_DatabaseLibName.Text = "TextBox2"
		Me.txt_DatabaseLibName.Visible = False
		'
		'txt_UserID
		'
		Me.txt_UserID.Location = New System.Drawing.Point(136, 105)
		Me.txt_UserID.Name = "txt_UserID"
		Me.txt_UserID.Size = New System.Drawing.Size(144, 20)
		Me.txt_UserID.TabIndex = 3
		Me.txt_UserID.Text = "TextBox3"
		'
		'txt_Password
		'
		Me.txt_Password.Location = New System.Drawing.Point(136, 141)
		Me.txt_Password.Name = "txt_Password"
		Me.txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txt_Password.Size = New System.Drawing.Size(144, 20)
		Me.txt_Password.TabIndex = 4
		'
		'cbo_DatabaseLibName
		'
		Me.cbo_DatabaseLibName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbo_DatabaseLibName.Location = New System.Drawing.Point(136, 68)
		Me.cbo_DatabaseLibName.Name = "cbo_DatabaseLibName"
		Me.cbo_DatabaseLibName.Size = New System.Drawing.Size(144, 21)
		Me.cbo_DatabaseLibName.TabIndex = 2
		'
		'btn_stdLogin
		'
		Me.btn_stdLogin.Location = New System.Drawing.Point(178, 208)
		Me.btn_stdLogin.Name = "btn_stdLogin"
		Me.btn_stdLogin.Size = New System.Drawing.Size(84, 42)
		Me.btn_stdLogin.TabIndex = 10
		Me.btn_stdLogin.Text = "Login"
		Me.btn_stdLogin.UseVisualStyleBackColor = True
		'
		'btn_stdCancel
		'
		Me.btn_stdCancel.Location = New System.Drawing.Point(41, 208)
		Me.btn_stdCancel.Name = "btn_stdCancel"
		Me.btn_stdCancel.Size = New System.Drawing.Size(87, 42)
		Me.btn_stdCancel.TabIndex = 11
		Me.btn_stdCancel.Text = "Cancel"
		Me.btn_stdCancel.UseVisualStyleBackColor = True
		'
		'AS400Login
		'
		Me.AcceptButton = Me.btn_stdLogin
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(295, 285)
		Me.Controls.Add(Me.btn_stdCancel)
		Me.Controls.Add(Me.btn_stdLogin)
		Me.Controls.Add(Me.cbo_DatabaseLibName)
		Me.Controls.Add(Me.txt_Password)
		Me.Controls.Add(Me.txt_UserID)
		Me.Controls.Add(Me.txt_DatabaseLibName)
		Me.Controls.Add(Me.txt_HostName)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Name = "AS400Login"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "AS/400 Login"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

End Class
End Namespace
