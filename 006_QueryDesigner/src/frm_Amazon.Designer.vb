<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Amazon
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
        Me.txt_DomainName = New System.Windows.Forms.TextBox()
        Me.txt_PrivateKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_AccessKey = New System.Windows.Forms.TextBox()
        Me.btn_CreateDomain = New System.Windows.Forms.Button()
        Me.btn_ListDomains = New System.Windows.Forms.Button()
        Me.lb_Domains = New System.Windows.Forms.ListBox()
        Me.btn_delDomain = New System.Windows.Forms.Button()
        Me.btn_GetMetadata = New System.Windows.Forms.Button()
        Me.lb_Metadata = New System.Windows.Forms.ListBox()
        Me.txt_MyAttribute = New System.Windows.Forms.TextBox()
        Me.btn_PutAttribute = New System.Windows.Forms.Button()
        Me.txt_MyAttribVal = New System.Windows.Forms.TextBox()
        Me.btn_SelectStar = New System.Windows.Forms.Button()
        Me.lb_SelectResult = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'txt_DomainName
        '
        Me.txt_DomainName.Location = New System.Drawing.Point(28, 111)
        Me.txt_DomainName.Name = "txt_DomainName"
        Me.txt_DomainName.Size = New System.Drawing.Size(100, 20)
        Me.txt_DomainName.TabIndex = 11
        Me.txt_DomainName.Text = "MyDomain"
        '
        'txt_PrivateKey
        '
        Me.txt_PrivateKey.Location = New System.Drawing.Point(134, 59)
        Me.txt_PrivateKey.Name = "txt_PrivateKey"
        Me.txt_PrivateKey.Size = New System.Drawing.Size(280, 20)
        Me.txt_PrivateKey.TabIndex = 10
        Me.txt_PrivateKey.Text = "YOUR_SECRET_KEY"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Private Key"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Access Key"
        '
        'txt_AccessKey
        '
        Me.txt_AccessKey.Location = New System.Drawing.Point(134, 17)
        Me.txt_AccessKey.Name = "txt_AccessKey"
        Me.txt_AccessKey.Size = New System.Drawing.Size(280, 20)
        Me.txt_AccessKey.TabIndex = 7
        Me.txt_AccessKey.Text = "YOUR_ACCESS_KEY"
        '
        'btn_CreateDomain
        '
        Me.btn_CreateDomain.Location = New System.Drawing.Point(134, 109)
        Me.btn_CreateDomain.Name = "btn_CreateDomain"
        Me.btn_CreateDomain.Size = New System.Drawing.Size(97, 23)
        Me.btn_CreateDomain.TabIndex = 6
        Me.btn_CreateDomain.Text = "Create Domain"
        Me.btn_CreateDomain.UseVisualStyleBackColor = True
        '
        'btn_ListDomains
        '
        Me.btn_ListDomains.Location = New System.Drawing.Point(27, 149)
        Me.btn_ListDomains.Name = "btn_ListDomains"
        Me.btn_ListDomains.Size = New System.Drawing.Size(97, 23)
        Me.btn_ListDomains.TabIndex = 12
        Me.btn_ListDomains.Text = "List Domains"
        Me.btn_ListDomains.UseVisualStyleBackColor = True
        '
        'lb_Domains
        '
        Me.lb_Domains.FormattingEnabled = True
        Me.lb_Domains.Location = New System.Drawing.Point(28, 178)
        Me.lb_Domains.Name = "lb_Domains"
        Me.lb_Domains.Size = New System.Drawing.Size(120, 173)
        Me.lb_Domains.TabIndex = 13
        '
        'btn_delDomain
        '
        Me.btn_delDomain.Location = New System.Drawing.Point(28, 357)
        Me.btn_delDomain.Name = "btn_delDomain"
        Me.btn_delDomain.Size = New System.Drawing.Size(75, 23)
        Me.btn_delDomain.TabIndex = 14
        Me.btn_delDomain.Text = "Delete Domain"
        Me.btn_delDomain.UseVisualStyleBackColor = True
        '
        'btn_GetMetadata
        '
        Me.btn_GetMetadata.Location = New System.Drawing.Point(166, 255)
        Me.btn_GetMetadata.Name = "btn_GetMetadata"
        Me.btn_GetMetadata.Size = New System.Drawing.Size(90, 23)
        Me.btn_GetMetadata.TabIndex = 15
        Me.btn_GetMetadata.Text = "Get MetaData"
        Me.btn_GetMetadata.UseVisualStyleBackColor = True
        '
        'lb_Metadata
        '
        Me.lb_Metadata.FormattingEnabled = True
        Me.lb_Metadata.Location = New System.Drawing.Point(390, 255)
        Me.lb_Metadata.Name = "lb_Metadata"
        Me.lb_Metadata.Size = New System.Drawing.Size(147, 173)
        Me.lb_Metadata.TabIndex = 16
        '
        'txt_MyAttribute
        '
        Me.txt_MyAttribute.Location = New System.Drawing.Point(284, 181)
        Me.txt_MyAttribute.Name = "txt_MyAttribute"
        Me.txt_MyAttribute.Size = New System.Drawing.Size(100, 20)
        Me.txt_MyAttribute.TabIndex = 17
        Me.txt_MyAttribute.Text = "LastName"
        '
        'btn_PutAttribute
        '
        Me.btn_PutAttribute.Location = New System.Drawing.Point(496, 178)
        Me.btn_PutAttribute.Name = "btn_PutAttribute"
        Me.btn_PutAttribute.Size = New System.Drawing.Size(90, 23)
        Me.btn_PutAttribute.TabIndex = 18
        Me.btn_PutAttribute.Text = "Put Attribute"
        Me.btn_PutAttribute.UseVisualStyleBackColor = True
        '
        'txt_MyAttribVal
        '
        Me.txt_MyAttribVal.Location = New System.Drawing.Point(390, 181)
        Me.txt_MyAttribVal.Name = "txt_MyAttribVal"
        Me.txt_MyAttribVal.Size = New System.Drawing.Size(100, 20)
        Me.txt_MyAttribVal.TabIndex = 19
        Me.txt_MyAttribVal.Text = "Myval"
        '
        'btn_SelectStar
        '
        Me.btn_SelectStar.Location = New System.Drawing.Point(154, 181)
        Me.btn_SelectStar.Name = "btn_SelectStar"
        Me.btn_SelectStar.Size = New System.Drawing.Size(90, 23)
        Me.btn_SelectStar.TabIndex = 20
        Me.btn_SelectStar.Text = "Select * "
        Me.btn_SelectStar.UseVisualStyleBackColor = True
        '
        'lb_SelectResult
        '
        Me.lb_SelectResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_SelectResult.FormattingEnabled = True
        Me.lb_SelectResult.HorizontalScrollbar = True
        Me.lb_SelectResult.Location = New System.Drawing.Point(12, 437)
        Me.lb_SelectResult.Name = "lb_SelectResult"
        Me.lb_SelectResult.Size = New System.Drawing.Size(758, 95)
        Me.lb_SelectResult.TabIndex = 21
        '
        'frm_Amazon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 583)
        Me.Controls.Add(Me.lb_SelectResult)
        Me.Controls.Add(Me.btn_SelectStar)
        Me.Controls.Add(Me.txt_MyAttribVal)
        Me.Controls.Add(Me.btn_PutAttribute)
        Me.Controls.Add(Me.txt_MyAttribute)
        Me.Controls.Add(Me.lb_Metadata)
        Me.Controls.Add(Me.btn_GetMetadata)
        Me.Controls.Add(Me.btn_delDomain)
        Me.Controls.Add(Me.lb_Domains)
        Me.Controls.Add(Me.btn_ListDomains)
        Me.Controls.Add(Me.txt_DomainName)
        Me.Controls.Add(Me.txt_PrivateKey)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_AccessKey)
        Me.Controls.Add(Me.btn_CreateDomain)
        Me.Name = "frm_Amazon"
        Me.Text = "frm_Amazon"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_DomainName As System.Windows.Forms.TextBox
    Friend WithEvents txt_PrivateKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_AccessKey As System.Windows.Forms.TextBox
    Friend WithEvents btn_CreateDomain As System.Windows.Forms.Button
    Friend WithEvents btn_ListDomains As System.Windows.Forms.Button
    Friend WithEvents lb_Domains As System.Windows.Forms.ListBox
    Friend WithEvents btn_delDomain As System.Windows.Forms.Button
    Friend WithEvents btn_GetMetadata As System.Windows.Forms.Button
    Friend WithEvents lb_Metadata As System.Windows.Forms.ListBox
    Friend WithEvents txt_MyAttribute As System.Windows.Forms.TextBox
    Friend WithEvents btn_PutAttribute As System.Windows.Forms.Button
    Friend WithEvents txt_MyAttribVal As System.Windows.Forms.TextBox
    Friend WithEvents btn_SelectStar As System.Windows.Forms.Button
    Friend WithEvents lb_SelectResult As System.Windows.Forms.ListBox
End Class
