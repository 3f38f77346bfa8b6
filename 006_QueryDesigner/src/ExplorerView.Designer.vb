<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExplorerView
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
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.TreeListColumn2 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.TreeListColumn3 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.TreeListColumn4 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.TreeListColumn5 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.TreeListColumn6 = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.ExpTree1 = New ExpTreeLib.ExpTree
        Me.sbr1 = New System.Windows.Forms.StatusStrip
        Me.SplitContainerFileSystem = New System.Windows.Forms.SplitContainer
        Me.lv12 = New System.Windows.Forms.ListView
        Me.ColumnHeaderName = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderSize = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderType = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderModifyDate = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ContextMenuFileSystemStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CloneQueryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteQueryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitContainerFileSystem.Panel1.SuspendLayout()
        Me.SplitContainerFileSystem.Panel2.SuspendLayout()
        Me.SplitContainerFileSystem.SuspendLayout()
        Me.ContextMenuFileSystemStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "TreeListColumn1"
        Me.TreeListColumn1.FieldName = "TreeListColumn1"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 0
        '
        'TreeListColumn2
        '
        Me.TreeListColumn2.Caption = "TreeListColumn2"
        Me.TreeListColumn2.FieldName = "TreeListColumn2"
        Me.TreeListColumn2.Name = "TreeListColumn2"
        Me.TreeListColumn2.Visible = True
        Me.TreeListColumn2.VisibleIndex = 1
        '
        'TreeListColumn3
        '
        Me.TreeListColumn3.Caption = "TreeListColumn3"
        Me.TreeListColumn3.FieldName = "TreeListColumn3"
        Me.TreeListColumn3.Name = "TreeListColumn3"
        Me.TreeListColumn3.Visible = True
        Me.TreeListColumn3.VisibleIndex = 2
        '
        'TreeListColumn4
        '
        Me.TreeListColumn4.Caption = "TreeListColumn4"
        Me.TreeListColumn4.FieldName = "TreeListColumn4"
        Me.TreeListColumn4.Name = "TreeListColumn4"
        Me.TreeListColumn4.Visible = True
        Me.TreeListColumn4.VisibleIndex = 3
        '
        'TreeListColumn5
        '
        Me.TreeListColumn5.Caption = "TreeListColumn5"
        Me.TreeListColumn5.FieldName = "TreeListColumn5"
        Me.TreeListColumn5.Name = "TreeListColumn5"
        Me.TreeListColumn5.Visible = True
        Me.TreeListColumn5.VisibleIndex = 4
        '
        'TreeListColumn6
        '
        Me.TreeListColumn6.Caption = "TreeListColumn6"
        Me.TreeListColumn6.FieldName = "TreeListColumn6"
        Me.TreeListColumn6.Name = "TreeListColumn6"
        Me.TreeListColumn6.Visible = True
        Me.TreeListColumn6.VisibleIndex = 5
        '
        'ExpTree1
        '
        Me.ExpTree1.AllowDrop = True
        Me.ExpTree1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExpTree1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExpTree1.Location = New System.Drawing.Point(0, 0)
        Me.ExpTree1.Name = "ExpTree1"
        Me.ExpTree1.ShowHiddenFolders = False
        Me.ExpTree1.ShowRootLines = False
        Me.ExpTree1.Size = New System.Drawing.Size(202, 396)
        Me.ExpTree1.StartUpDirectory = ExpTreeLib.ExpTree.StartDir.Desktop
        Me.ExpTree1.TabIndex = 5
        '
        'sbr1
        '
        Me.sbr1.Location = New System.Drawing.Point(0, 459)
        Me.sbr1.Name = "sbr1"
        Me.sbr1.Size = New System.Drawing.Size(596, 22)
        Me.sbr1.TabIndex = 8
        Me.sbr1.Text = "StatusStrip1"
        '
        'SplitContainerFileSystem
        '
        Me.SplitContainerFileSystem.Location = New System.Drawing.Point(12, 49)
        Me.SplitContainerFileSystem.Name = "SplitContainerFileSystem"
        '
        'SplitContainerFileSystem.Panel1
        '
        Me.SplitContainerFileSystem.Panel1.Controls.Add(Me.ExpTree1)
        '
        'SplitContainerFileSystem.Panel2
        '
        Me.SplitContainerFileSystem.Panel2.Controls.Add(Me.lv12)
        Me.SplitContainerFileSystem.Size = New System.Drawing.Size(572, 396)
        Me.SplitContainerFileSystem.SplitterDistance = 202
        Me.SplitContainerFileSystem.TabIndex = 9
        '
        'lv12
        '
        Me.lv12.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lv12.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderName, Me.ColumnHeaderSize, Me.ColumnHeaderType, Me.ColumnHeaderModifyDate})
        Me.lv12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv12.Location = New System.Drawing.Point(0, 0)
        Me.lv12.MultiSelect = False
        Me.lv12.Name = "lv12"
        Me.lv12.Size = New System.Drawing.Size(366, 396)
        Me.lv12.TabIndex = 8
        Me.lv12.UseCompatibleStateImageBehavior = False
        Me.lv12.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderName
        '
        Me.ColumnHeaderName.Text = "Name"
        Me.ColumnHeaderName.Width = 180
        '
        'ColumnHeaderSize
        '
        Me.ColumnHeaderSize.Text = "Size"
        Me.ColumnHeaderSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeaderSize.Width = 80
        '
        'ColumnHeaderType
        '
        Me.ColumnHeaderType.Text = "Type"
        Me.ColumnHeaderType.Width = 100
        '
        'ColumnHeaderModifyDate
        '
        Me.ColumnHeaderModifyDate.Text = "Modified"
        Me.ColumnHeaderModifyDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeaderModifyDate.Width = 80
        '
        'ContextMenuFileSystemStrip
        '
        Me.ContextMenuFileSystemStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloneQueryToolStripMenuItem, Me.DeleteQueryToolStripMenuItem})
        Me.ContextMenuFileSystemStrip.Name = "ContextMenuFileSystemStrip"
        Me.ContextMenuFileSystemStrip.Size = New System.Drawing.Size(153, 70)
        '
        'CloneQueryToolStripMenuItem
        '
        Me.CloneQueryToolStripMenuItem.Name = "CloneQueryToolStripMenuItem"
        Me.CloneQueryToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CloneQueryToolStripMenuItem.Text = "Clone Query"
        '
        'DeleteQueryToolStripMenuItem
        '
        Me.DeleteQueryToolStripMenuItem.Name = "DeleteQueryToolStripMenuItem"
        Me.DeleteQueryToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DeleteQueryToolStripMenuItem.Text = "Delete Query"
        '
        'ExplorerView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(596, 481)
        Me.Controls.Add(Me.SplitContainerFileSystem)
        Me.Controls.Add(Me.sbr1)
        Me.Name = "ExplorerView"
        Me.Text = "ExplorerView"
        Me.SplitContainerFileSystem.Panel1.ResumeLayout(False)
        Me.SplitContainerFileSystem.Panel2.ResumeLayout(False)
        Me.SplitContainerFileSystem.ResumeLayout(False)
        Me.ContextMenuFileSystemStrip.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn3 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn4 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn5 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn6 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ExpTree1 As ExpTreeLib.ExpTree
    Friend WithEvents sbr1 As System.Windows.Forms.StatusStrip
    Friend WithEvents SplitContainerFileSystem As System.Windows.Forms.SplitContainer
    Friend WithEvents lv12 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderModifyDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuFileSystemStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CloneQueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteQueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
