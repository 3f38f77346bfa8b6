Option Explicit On 

Partial Public Class AS400Login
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
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_HostName As System.Windows.Forms.TextBox
    Friend WithEvents txt_DatabaseLibName As System.Windows.Forms.TextBox
    Friend WithEvents txt_UserID As System.Windows.Forms.TextBox
    Friend WithEvents txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents SimpleButton1 As System.Windows.Forms.Button
    Friend WithEvents cbo_DatabaseLibName As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AS400Login))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txt_HostName = New System.Windows.Forms.TextBox
        Me.txt_DatabaseLibName = New System.Windows.Forms.TextBox
        Me.txt_UserID = New System.Windows.Forms.TextBox
        Me.txt_Password = New System.Windows.Forms.TextBox
        Me.cbo_DatabaseLibName = New System.Windows.Forms.ComboBox
        Me.btn_OK = New System.Windows.Forms.Button
        Me.SimpleButton1 = New System.Windows.Forms.Button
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
        Me.Label2.Text = "Database Lib Name:"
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
        Me.txt_HostName.TabIndex = 0
        '
        'txt_DatabaseLibName
        '
        Me.txt_DatabaseLibName.Location = New System.Drawing.Point(128, 264)
        Me.txt_DatabaseLibName.Name = "txt_DatabaseLibName"
        Me.txt_DatabaseLibName.Size = New System.Drawing.Size(144, 20)
        Me.txt_DatabaseLibName.TabIndex = 1
        Me.txt_DatabaseLibName.TabStop = False
        Me.txt_DatabaseLibName.Text = "TextBox2"
        Me.txt_DatabaseLibName.Visible = False
        '
        'txt_UserID
        '
        Me.txt_UserID.Location = New System.Drawing.Point(136, 106)
        Me.txt_UserID.Name = "txt_UserID"
        Me.txt_UserID.Size = New System.Drawing.Size(144, 20)
        Me.txt_UserID.TabIndex = 2
        Me.txt_UserID.Text = "TextBox3"
        '
        'txt_Password
        '
        Me.txt_Password.Location = New System.Drawing.Point(136, 143)
        Me.txt_Password.Name = "txt_Password"
        Me.txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_Password.Size = New System.Drawing.Size(144, 20)
        Me.txt_Password.TabIndex = 3
        '
        'cbo_DatabaseLibName
        '
        Me.cbo_DatabaseLibName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_DatabaseLibName.Location = New System.Drawing.Point(136, 72)
        Me.cbo_DatabaseLibName.Name = "cbo_DatabaseLibName"
        Me.cbo_DatabaseLibName.Size = New System.Drawing.Size(144, 21)
        Me.cbo_DatabaseLibName.TabIndex = 1
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(24, 210)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(72, 48)
        Me.btn_OK.TabIndex = 6
        Me.btn_OK.Text = "Login"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(208, 210)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(72, 48)
        Me.SimpleButton1.TabIndex = 7
        Me.SimpleButton1.Text = "Cancel"
        Me.SimpleButton1.UseVisualStyleBackColor = True
        '
        'AS400Login
        '
        Me.AcceptButton = Me.btn_OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(295, 285)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.cbo_DatabaseLibName)
        Me.Controls.Add(Me.txt_Password)
        Me.Controls.Add(Me.txt_UserID)
        Me.Controls.Add(Me.txt_DatabaseLibName)
        Me.Controls.Add(Me.txt_HostName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(311, 321)
        Me.MinimumSize = New System.Drawing.Size(311, 321)
        Me.Name = "AS400Login"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "AS/400 Login"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
