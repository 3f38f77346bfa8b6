<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableSelector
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
    Friend WithEvents btn_add As System.Windows.Forms.Button
    Friend WithEvents Btn_cancel As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents cboLibrary As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_spaceRight As System.Windows.Forms.Button
    Friend WithEvents btn_SpaceLeft As System.Windows.Forms.Button
    Friend WithEvents btn_Refresh As System.Windows.Forms.Button
    Friend WithEvents txt_StartsWith As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chk_SearchName As System.Windows.Forms.CheckBox
    Friend WithEvents chk_SearchDescription As System.Windows.Forms.CheckBox
    Friend WithEvents btn_SAPSearch As System.Windows.Forms.Button
    Friend WithEvents lbl_NumTables As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TableSelector))
        Me.btn_add = New System.Windows.Forms.Button
        Me.Btn_cancel = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.cboLibrary = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btn_spaceRight = New System.Windows.Forms.Button
        Me.btn_SpaceLeft = New System.Windows.Forms.Button
        Me.btn_Refresh = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.txt_StartsWith = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lbl_NumTables = New System.Windows.Forms.Label
        Me.chk_SearchName = New System.Windows.Forms.CheckBox
        Me.chk_SearchDescription = New System.Windows.Forms.CheckBox
        Me.btn_SAPSearch = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btn_add
        '
        Me.btn_add.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_add.Location = New System.Drawing.Point(8, 464)
        Me.btn_add.Name = "btn_add"
        Me.btn_add.Size = New System.Drawing.Size(56, 32)
        Me.btn_add.TabIndex = 0
        Me.btn_add.Text = "Add"
        '
        'Btn_cancel
        '
        Me.Btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_cancel.Location = New System.Drawing.Point(278, 464)
        Me.Btn_cancel.Name = "Btn_cancel"
        Me.Btn_cancel.Size = New System.Drawing.Size(56, 32)
        Me.Btn_cancel.TabIndex = 1
        Me.Btn_cancel.Text = "Done"
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox1.Location = New System.Drawing.Point(8, 104)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(326, 342)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 2
        Me.ListBox1.TabStop = False
        '
        'cboLibrary
        '
        Me.cboLibrary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLibrary.Location = New System.Drawing.Point(8, 24)
        Me.cboLibrary.Name = "cboLibrary"
        Me.cboLibrary.Size = New System.Drawing.Size(254, 21)
        Me.cboLibrary.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Library"
        '
        'btn_spaceRight
        '
        Me.btn_spaceRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_spaceRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_spaceRight.Location = New System.Drawing.Point(302, 72)
        Me.btn_spaceRight.Name = "btn_spaceRight"
        Me.btn_spaceRight.Size = New System.Drawing.Size(32, 24)
        Me.btn_spaceRight.TabIndex = 5
        Me.btn_spaceRight.TabStop = False
        Me.btn_spaceRight.Text = "->"
        Me.ToolTip1.SetToolTip(Me.btn_spaceRight, "Increase Spacing between table name and description")
        '
        'btn_SpaceLeft
        '
        Me.btn_SpaceLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SpaceLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SpaceLeft.Location = New System.Drawing.Point(270, 72)
        Me.btn_SpaceLeft.Name = "btn_SpaceLeft"
        Me.btn_SpaceLeft.Size = New System.Drawing.Size(32, 24)
        Me.btn_SpaceLeft.TabIndex = 6
        Me.btn_SpaceLeft.TabStop = False
        Me.btn_SpaceLeft.Text = "<-"
        Me.ToolTip1.SetToolTip(Me.btn_SpaceLeft, "Decrease Spacing between table name and description")
        '
        'btn_Refresh
        '
        Me.btn_Refresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Refresh.BackColor = System.Drawing.Color.White
        Me.btn_Refresh.ImageIndex = 1
        Me.btn_Refresh.ImageList = Me.ImageList1
        Me.btn_Refresh.Location = New System.Drawing.Point(270, 8)
        Me.btn_Refresh.Name = "btn_Refresh"
        Me.btn_Refresh.Size = New System.Drawing.Size(64, 64)
        Me.btn_Refresh.TabIndex = 7
        Me.btn_Refresh.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btn_Refresh, "Refresh list from Database")
        Me.btn_Refresh.UseVisualStyleBackColor = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        '
        'txt_StartsWith
        '
        Me.txt_StartsWith.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_StartsWith.Location = New System.Drawing.Point(80, 48)
        Me.txt_StartsWith.Name = "txt_StartsWith"
        Me.txt_StartsWith.Size = New System.Drawing.Size(182, 20)
        Me.txt_StartsWith.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Search For:"
        '
        'lbl_NumTables
        '
        Me.lbl_NumTables.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_NumTables.Location = New System.Drawing.Point(88, 464)
        Me.lbl_NumTables.Name = "lbl_NumTables"
        Me.lbl_NumTables.Size = New System.Drawing.Size(120, 23)
        Me.lbl_NumTables.TabIndex = 10
        '
        'chk_SearchName
        '
        Me.chk_SearchName.AutoSize = True
        Me.chk_SearchName.Checked = True
        Me.chk_SearchName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SearchName.Location = New System.Drawing.Point(11, 76)
        Me.chk_SearchName.Name = "chk_SearchName"
        Me.chk_SearchName.Size = New System.Drawing.Size(73, 17)
        Me.chk_SearchName.TabIndex = 11
        Me.chk_SearchName.Text = "File Name"
        Me.chk_SearchName.UseVisualStyleBackColor = True
        '
        'chk_SearchDescription
        '
        Me.chk_SearchDescription.AutoSize = True
        Me.chk_SearchDescription.Location = New System.Drawing.Point(91, 76)
        Me.chk_SearchDescription.Name = "chk_SearchDescription"
        Me.chk_SearchDescription.Size = New System.Drawing.Size(79, 17)
        Me.chk_SearchDescription.TabIndex = 12
        Me.chk_SearchDescription.Text = "Description"
        Me.chk_SearchDescription.UseVisualStyleBackColor = True
        '
        'btn_SAPSearch
        '
        Me.btn_SAPSearch.Location = New System.Drawing.Point(176, 72)
        Me.btn_SAPSearch.Name = "btn_SAPSearch"
        Me.btn_SAPSearch.Size = New System.Drawing.Size(51, 23)
        Me.btn_SAPSearch.TabIndex = 13
        Me.btn_SAPSearch.Text = "Search"
        Me.btn_SAPSearch.UseVisualStyleBackColor = True
        '
        'TableSelector
        '
        Me.AcceptButton = Me.Btn_cancel
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(342, 510)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_SAPSearch)
        Me.Controls.Add(Me.chk_SearchDescription)
        Me.Controls.Add(Me.chk_SearchName)
        Me.Controls.Add(Me.lbl_NumTables)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt_StartsWith)
        Me.Controls.Add(Me.btn_Refresh)
        Me.Controls.Add(Me.btn_SpaceLeft)
        Me.Controls.Add(Me.btn_spaceRight)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboLibrary)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Btn_cancel)
        Me.Controls.Add(Me.btn_add)
        Me.MinimumSize = New System.Drawing.Size(160, 232)
        Me.Name = "TableSelector"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tables"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
