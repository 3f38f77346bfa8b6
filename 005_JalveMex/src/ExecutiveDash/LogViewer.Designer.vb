Namespace ExecutiveDash
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogViewer))
        Me.lvwErrorLog = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopySelectedErrorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCopyErrors = New System.Windows.Forms.Button
        Me.btnEmailLog = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnClearLog = New System.Windows.Forms.Button
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.StatusToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.FontToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.Font8ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Font9ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Font10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Font11ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LinesToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnFindNext = New System.Windows.Forms.Button
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.clbFilter = New System.Windows.Forms.CheckedListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ContextMenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwErrorLog
        '
        Me.lvwErrorLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwErrorLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvwErrorLog.ContextMenuStrip = Me.ContextMenuStrip1
        Me.lvwErrorLog.FullRowSelect = True
        Me.lvwErrorLog.Location = New System.Drawing.Point(0, 0)
        Me.lvwErrorLog.Name = "lvwErrorLog"
        Me.lvwErrorLog.Size = New System.Drawing.Size(646, 442)
        Me.lvwErrorLog.SmallImageList = Me.ImageList1
        Me.lvwErrorLog.TabIndex = 0
        Me.lvwErrorLog.UseCompatibleStateImageBehavior = False
        Me.lvwErrorLog.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Level"
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Date and Time"
        Me.ColumnHeader2.Width = 150
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Description"
        Me.ColumnHeader3.Width = 300
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopySelectedErrorsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(183, 26)
        '
        'CopySelectedErrorsToolStripMenuItem
        '
        Me.CopySelectedErrorsToolStripMenuItem.Image = CType(resources.GetObject("CopySelectedErrorsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopySelectedErrorsToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.CopySelectedErrorsToolStripMenuItem.Name = "CopySelectedErrorsToolStripMenuItem"
        Me.CopySelectedErrorsToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.CopySelectedErrorsToolStripMenuItem.Text = "&Copy Selected Errors"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Information.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Warning.bmp")
        Me.ImageList1.Images.SetKeyName(2, "Error.bmp")
        Me.ImageList1.Images.SetKeyName(3, "Error.bmp")
        Me.ImageList1.Images.SetKeyName(4, "Information.ico")
        Me.ImageList1.Images.SetKeyName(5, "Warning.ico")
        Me.ImageList1.Images.SetKeyName(6, "Error.ico")
        Me.ImageList1.Images.SetKeyName(7, "Error.ico")
        '
        'btnCopyErrors
        '
        Me.btnCopyErrors.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopyErrors.Location = New System.Drawing.Point(652, 26)
        Me.btnCopyErrors.Name = "btnCopyErrors"
        Me.btnCopyErrors.Size = New System.Drawing.Size(121, 23)
        Me.btnCopyErrors.TabIndex = 1
        Me.btnCopyErrors.Text = "Copy Selected Errors"
        Me.btnCopyErrors.UseVisualStyleBackColor = True
        '
        'btnEmailLog
        '
        Me.btnEmailLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEmailLog.Location = New System.Drawing.Point(652, 56)
        Me.btnEmailLog.Name = "btnEmailLog"
        Me.btnEmailLog.Size = New System.Drawing.Size(120, 23)
        Me.btnEmailLog.TabIndex = 2
        Me.btnEmailLog.Text = "Email Error Log"
        Me.btnEmailLog.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(652, 115)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(119, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnClearLog
        '
        Me.btnClearLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearLog.Location = New System.Drawing.Point(652, 86)
        Me.btnClearLog.Name = "btnClearLog"
        Me.btnClearLog.Size = New System.Drawing.Size(118, 23)
        Me.btnClearLog.TabIndex = 4
        Me.btnClearLog.Text = "Clear Log"
        Me.btnClearLog.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusToolStripStatusLabel, Me.FontToolStripDropDownButton, Me.LinesToolStripStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 442)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(784, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusToolStripStatusLabel
        '
        Me.StatusToolStripStatusLabel.Name = "StatusToolStripStatusLabel"
        Me.StatusToolStripStatusLabel.Size = New System.Drawing.Size(663, 17)
        Me.StatusToolStripStatusLabel.Spring = True
        Me.StatusToolStripStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FontToolStripDropDownButton
        '
        Me.FontToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.FontToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Font8ToolStripMenuItem, Me.Font9ToolStripMenuItem, Me.Font10ToolStripMenuItem, Me.Font11ToolStripMenuItem})
        Me.FontToolStripDropDownButton.Image = CType(resources.GetObject("FontToolStripDropDownButton.Image"), System.Drawing.Image)
        Me.FontToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FontToolStripDropDownButton.Margin = New System.Windows.Forms.Padding(0, 2, 7, 0)
        Me.FontToolStripDropDownButton.Name = "FontToolStripDropDownButton"
        Me.FontToolStripDropDownButton.Size = New System.Drawing.Size(43, 20)
        Me.FontToolStripDropDownButton.Text = "8 pt."
        '
        'Font8ToolStripMenuItem
        '
        Me.Font8ToolStripMenuItem.Name = "Font8ToolStripMenuItem"
        Me.Font8ToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.Font8ToolStripMenuItem.Text = "8 pt."
        '
        'Font9ToolStripMenuItem
        '
        Me.Font9ToolStripMenuItem.Name = "Font9ToolStripMenuItem"
        Me.Font9ToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.Font9ToolStripMenuItem.Text = "9 pt."
        '
        'Font10ToolStripMenuItem
        '
        Me.Font10ToolStripMenuItem.Name = "Font10ToolStripMenuItem"
        Me.Font10ToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.Font10ToolStripMenuItem.Text = "10 pt."
        '
        'Font11ToolStripMenuItem
        '
        Me.Font11ToolStripMenuItem.Name = "Font11ToolStripMenuItem"
        Me.Font11ToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.Font11ToolStripMenuItem.Text = "11 pt."
        '
        'LinesToolStripStatusLabel
        '
        Me.LinesToolStripStatusLabel.Margin = New System.Windows.Forms.Padding(0, 3, 5, 2)
        Me.LinesToolStripStatusLabel.Name = "LinesToolStripStatusLabel"
        Me.LinesToolStripStatusLabel.Size = New System.Drawing.Size(51, 17)
        Me.LinesToolStripStatusLabel.Text = "0 Entries"
        '
        'btnFindNext
        '
        Me.btnFindNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFindNext.Location = New System.Drawing.Point(652, 416)
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.Size = New System.Drawing.Size(119, 23)
        Me.btnFindNext.TabIndex = 18
        Me.btnFindNext.Text = "Find Next"
        Me.btnFindNext.UseVisualStyleBackColor = True
        '
        'txtFind
        '
        Me.txtFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind.Location = New System.Drawing.Point(652, 388)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(119, 20)
        Me.txtFind.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(652, 372)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Find what:"
        '
        'clbFilter
        '
        Me.clbFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbFilter.CheckOnClick = True
        Me.clbFilter.FormattingEnabled = True
        Me.clbFilter.Items.AddRange(New Object() {"Information", "Warnings", "Errors"})
        Me.clbFilter.Location = New System.Drawing.Point(653, 320)
        Me.clbFilter.Name = "clbFilter"
        Me.clbFilter.Size = New System.Drawing.Size(120, 49)
        Me.clbFilter.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(652, 304)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Filter"
        '
        'LogViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 464)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.clbFilter)
        Me.Controls.Add(Me.btnFindNext)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnClearLog)
        Me.Controls.Add(Me.btnEmailLog)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCopyErrors)
        Me.Controls.Add(Me.lvwErrorLog)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LogViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Log Viewer"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwErrorLog As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnCopyErrors As System.Windows.Forms.Button
    Friend WithEvents btnEmailLog As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopySelectedErrorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnClearLog As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FontToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Font8ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Font9ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Font10ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Font11ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinesToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnFindNext As System.Windows.Forms.Button
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents clbFilter As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
End Namespace
