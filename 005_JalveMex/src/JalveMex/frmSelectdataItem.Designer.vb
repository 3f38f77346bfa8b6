Namespace JalveMex
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectdataItem
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectdataItem))
        Me.btn_Ok = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.btn_SquareBracket = New System.Windows.Forms.Button
        Me.btn_NumberIN = New System.Windows.Forms.Button
        Me.btn_JustValue = New System.Windows.Forms.Button
        Me.btn_StringIn = New System.Windows.Forms.Button
        Me.C1TrueDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        CType(Me.C1TrueDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_Ok
        '
        Me.btn_Ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Ok.Location = New System.Drawing.Point(344, 192)
        Me.btn_Ok.Name = "btn_Ok"
        Me.btn_Ok.Size = New System.Drawing.Size(75, 23)
        Me.btn_Ok.TabIndex = 0
        Me.btn_Ok.Text = "OK"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.Location = New System.Drawing.Point(344, 264)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 1
        Me.btn_Cancel.Text = "Cancel"
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(8, 8)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(408, 178)
        Me.ListView1.TabIndex = 4
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'btn_SquareBracket
        '
        Me.btn_SquareBracket.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_SquareBracket.Location = New System.Drawing.Point(16, 192)
        Me.btn_SquareBracket.Name = "btn_SquareBracket"
        Me.btn_SquareBracket.Size = New System.Drawing.Size(320, 23)
        Me.btn_SquareBracket.TabIndex = 5
        Me.btn_SquareBracket.Text = "Insert all selected values in a Bracket List [val1,val2,val3]"
        '
        'btn_NumberIN
        '
        Me.btn_NumberIN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_NumberIN.Location = New System.Drawing.Point(16, 216)
        Me.btn_NumberIN.Name = "btn_NumberIN"
        Me.btn_NumberIN.Size = New System.Drawing.Size(320, 23)
        Me.btn_NumberIN.TabIndex = 6
        Me.btn_NumberIN.Text = "Insert all selected values with an IN list  IN(1,2,3)"
        '
        'btn_JustValue
        '
        Me.btn_JustValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_JustValue.Location = New System.Drawing.Point(16, 264)
        Me.btn_JustValue.Name = "btn_JustValue"
        Me.btn_JustValue.Size = New System.Drawing.Size(320, 23)
        Me.btn_JustValue.TabIndex = 7
        Me.btn_JustValue.Text = "Insert just the first value selected"
        '
        'btn_StringIn
        '
        Me.btn_StringIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_StringIn.Location = New System.Drawing.Point(16, 240)
        Me.btn_StringIn.Name = "btn_StringIn"
        Me.btn_StringIn.Size = New System.Drawing.Size(320, 23)
        Me.btn_StringIn.TabIndex = 8
        Me.btn_StringIn.Text = "Insert all selected values with an IN list  IN('val1','val2','val3')"
        '
        'C1TrueDBGrid1
        '
        Me.C1TrueDBGrid1.AllowUpdate = False
        Me.C1TrueDBGrid1.AlternatingRows = True
        Me.C1TrueDBGrid1.FilterBar = True
        Me.C1TrueDBGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.C1TrueDBGrid1.Images.Add(CType(resources.GetObject("C1TrueDBGrid1.Images"), System.Drawing.Image))
        Me.C1TrueDBGrid1.Location = New System.Drawing.Point(8, 52)
        Me.C1TrueDBGrid1.Name = "C1TrueDBGrid1"
        Me.C1TrueDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1TrueDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1TrueDBGrid1.PreviewInfo.ZoomFactor = 75
        Me.C1TrueDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("C1TrueDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.C1TrueDBGrid1.Size = New System.Drawing.Size(419, 134)
        Me.C1TrueDBGrid1.TabIndex = 9
        Me.C1TrueDBGrid1.Text = "C1TrueDBGrid1"
        Me.C1TrueDBGrid1.Visible = False
        Me.C1TrueDBGrid1.PropBag = resources.GetString("C1TrueDBGrid1.PropBag")
        '
        'frmSelectdataItem
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(432, 302)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.C1TrueDBGrid1)
        Me.Controls.Add(Me.btn_StringIn)
        Me.Controls.Add(Me.btn_JustValue)
        Me.Controls.Add(Me.btn_NumberIN)
        Me.Controls.Add(Me.btn_SquareBracket)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Ok)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectdataItem"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Item"
        CType(Me.C1TrueDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents C1TrueDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents btn_Ok As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents btn_SquareBracket As System.Windows.Forms.Button
    Friend WithEvents btn_NumberIN As System.Windows.Forms.Button
    Friend WithEvents btn_JustValue As System.Windows.Forms.Button
    Friend WithEvents btn_StringIn As System.Windows.Forms.Button
#End Region

End Class
End Namespace
