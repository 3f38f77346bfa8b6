<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelcome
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWelcome))
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.btnFinish = New DevExpress.XtraEditors.SimpleButton
        Me.DefaultLookAndFeel = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.btnRegistration = New System.Windows.Forms.Button
        Me.btnCreateConnections = New System.Windows.Forms.Button
        Me.btnQueryLocation = New System.Windows.Forms.Button
        Me.picRegistration = New System.Windows.Forms.PictureBox
        Me.cboERP = New DevExpress.XtraEditors.ComboBoxEdit
        Me.picQueryLocation = New System.Windows.Forms.PictureBox
        Me.picConnections = New System.Windows.Forms.PictureBox
        Me.ToolTipController = New DevExpress.Utils.ToolTipController(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.picRegistration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboERP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picQueryLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConnections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "checkmark16.png")
        Me.ImageList.Images.SetKeyName(1, "Delete Red 16.png")
        '
        'btnFinish
        '
        Me.btnFinish.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFinish.Appearance.Options.UseFont = True
        Me.btnFinish.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnFinish.Location = New System.Drawing.Point(366, 171)
        Me.btnFinish.LookAndFeel.SkinName = "Lilian"
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(75, 23)
        Me.btnFinish.TabIndex = 7
        Me.btnFinish.Text = "Finish"
        '
        'DefaultLookAndFeel
        '
        Me.DefaultLookAndFeel.LookAndFeel.SkinName = "Lilian"
        '
        'btnRegistration
        '
        Me.btnRegistration.BackColor = System.Drawing.Color.Transparent
        Me.btnRegistration.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRegistration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegistration.Location = New System.Drawing.Point(306, 40)
        Me.btnRegistration.Name = "btnRegistration"
        Me.btnRegistration.Size = New System.Drawing.Size(135, 23)
        Me.btnRegistration.TabIndex = 12
        Me.btnRegistration.Text = "Registration"
        Me.ToolTipController.SetToolTip(Me.btnRegistration, "Register")
        Me.btnRegistration.UseVisualStyleBackColor = False
        '
        'btnCreateConnections
        '
        Me.btnCreateConnections.BackColor = System.Drawing.Color.Transparent
        Me.btnCreateConnections.Enabled = False
        Me.btnCreateConnections.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCreateConnections.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateConnections.Location = New System.Drawing.Point(306, 69)
        Me.btnCreateConnections.Name = "btnCreateConnections"
        Me.btnCreateConnections.Size = New System.Drawing.Size(135, 23)
        Me.btnCreateConnections.TabIndex = 13
        Me.btnCreateConnections.Text = "Connections"
        Me.ToolTipController.SetToolTip(Me.btnCreateConnections, "Create connections to data")
        Me.btnCreateConnections.UseVisualStyleBackColor = False
        '
        'btnQueryLocation
        '
        Me.btnQueryLocation.BackColor = System.Drawing.Color.Transparent
        Me.btnQueryLocation.Enabled = False
        Me.btnQueryLocation.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnQueryLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnQueryLocation.Location = New System.Drawing.Point(306, 98)
        Me.btnQueryLocation.Name = "btnQueryLocation"
        Me.btnQueryLocation.Size = New System.Drawing.Size(135, 23)
        Me.btnQueryLocation.TabIndex = 14
        Me.btnQueryLocation.Text = "Query Location"
        Me.ToolTipController.SetToolTip(Me.btnQueryLocation, "Set the location of query files")
        Me.btnQueryLocation.UseVisualStyleBackColor = False
        '
        'picRegistration
        '
        Me.picRegistration.BackColor = System.Drawing.Color.Transparent
        Me.picRegistration.Location = New System.Drawing.Point(447, 47)
        Me.picRegistration.Name = "picRegistration"
        Me.picRegistration.Size = New System.Drawing.Size(16, 16)
        Me.picRegistration.TabIndex = 15
        Me.picRegistration.TabStop = False
        '
        'cboERP
        '
        Me.cboERP.EditValue = "Select ERP"
        Me.cboERP.Location = New System.Drawing.Point(306, 145)
        Me.cboERP.Name = "cboERP"
        Me.cboERP.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboERP.Properties.Appearance.Options.UseFont = True
        Me.cboERP.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.cboERP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboERP.Properties.Items.AddRange(New Object() {"", "Analyst", "BPCS 4.05CD", "BPCS 6.02", "BPCS 6.04 +", "Data Warehouse", "Designer General Ledger", "Global", "Infinium", "Jack Henry 20/20", "Jack Henry Silverlake", "JD Edwards", "Lawson", "Movex", "Northwind", "Oracle", "Other", "PeopleSoft", "Sage", "SAP"})
        Me.cboERP.Size = New System.Drawing.Size(135, 19)
        Me.cboERP.TabIndex = 17
        '
        'picQueryLocation
        '
        Me.picQueryLocation.BackColor = System.Drawing.Color.Transparent
        Me.picQueryLocation.Location = New System.Drawing.Point(447, 106)
        Me.picQueryLocation.Name = "picQueryLocation"
        Me.picQueryLocation.Size = New System.Drawing.Size(16, 16)
        Me.picQueryLocation.TabIndex = 18
        Me.picQueryLocation.TabStop = False
        '
        'picConnections
        '
        Me.picConnections.BackColor = System.Drawing.Color.Transparent
        Me.picConnections.Location = New System.Drawing.Point(447, 76)
        Me.picConnections.Name = "picConnections"
        Me.picConnections.Size = New System.Drawing.Size(16, 16)
        Me.picConnections.TabIndex = 19
        Me.picConnections.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(303, 129)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Select ERP:"
        '
        'frmWelcome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = Global.ED_Welcome.My.Resources.Resources.Splash_Screen
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(513, 436)
        Me.Controls.Add(Me.cboERP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picConnections)
        Me.Controls.Add(Me.picQueryLocation)
        Me.Controls.Add(Me.picRegistration)
        Me.Controls.Add(Me.btnQueryLocation)
        Me.Controls.Add(Me.btnCreateConnections)
        Me.Controls.Add(Me.btnRegistration)
        Me.Controls.Add(Me.btnFinish)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmWelcome"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuration"
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        CType(Me.picRegistration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboERP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picQueryLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConnections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents btnFinish As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DefaultLookAndFeel As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents btnRegistration As System.Windows.Forms.Button
    Friend WithEvents btnCreateConnections As System.Windows.Forms.Button
    Friend WithEvents btnQueryLocation As System.Windows.Forms.Button
    Friend WithEvents picRegistration As System.Windows.Forms.PictureBox
    Friend WithEvents cboERP As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents picQueryLocation As System.Windows.Forms.PictureBox
    Friend WithEvents picConnections As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTipController As DevExpress.Utils.ToolTipController
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
