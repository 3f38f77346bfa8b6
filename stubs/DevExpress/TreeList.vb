' Stand-in for DevExpress XtraTreeList (TreeList with columns, unbound nodes holding a value per column, FocusedNode),
' written from the product's calls. The tree is a WinForms TreeView; a node shows its visible columns' values, each in a
' cell. Where OptionsBehavior.Editable, a cell is edited in place as in DevExpress: a click on a cell of the focused row,
' or F2/Enter on the focused cell (Left/Right move between cells), opens a text editor whose text goes into the node as
' it is typed (in the type the cell held; a ribbon click takes no focus, so the code reads the typed value); Enter or
' leaving closes it, Esc puts the old value back.
Imports System.ComponentModel
Imports System.Linq
Imports DevExpress.Utils
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Namespace DevExpress.XtraTreeList.Columns

    Public Class OptionsColumn
        Public Property AllowSort As Boolean = True
    End Class

    Public Class TreeListColumn
        Inherits Component
        Public Property Caption As String
        Public Property FieldName As String
        Public Property Name As String
        Public Property Visible As Boolean
        Public Property VisibleIndex As Integer = -1
        Public Property SortOrder As SortOrder
        Public ReadOnly Property OptionsColumn As New OptionsColumn
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Nodes

    ' A node holding one value per column of its TreeList.
    Public Class TreeListNode
        Inherits TreeNode
        Private ReadOnly _values As Object()
        Public ReadOnly Property Id As Integer

        Friend Sub New(id As Integer, values As Object())
            Me.Id = id
            _values = If(values, New Object() {})
        End Sub

        Default Public Property Item(column As Object) As Object
            Get
                Dim i = IndexOf(column)
                Return If(i >= 0 AndAlso i < _values.Length, _values(i), Nothing)
            End Get
            Set(value As Object)
                Dim i = IndexOf(column)
                If i >= 0 AndAlso i < _values.Length Then _values(i) = value
                Dim tl = TryCast(TreeView, TreeList)
                If tl IsNot Nothing Then Text = tl.DisplayText(_values)
            End Set
        End Property

        Private Function IndexOf(column As Object) As Integer
            Dim tl = TryCast(TreeView, TreeList)
            If TypeOf column Is TreeListColumn Then Return If(tl Is Nothing, -1, tl.Columns.IndexOf(CType(column, TreeListColumn)))
            If TypeOf column Is String AndAlso tl IsNot Nothing Then Return tl.Columns.FindIndex(Function(c) c.FieldName = CStr(column))
            Return CInt(column)
        End Function

        Public ReadOnly Property ParentNode As TreeListNode
            Get
                Return TryCast(Parent, TreeListNode)
            End Get
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraTreeList

    Public Class FocusedNodeChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property OldNode As TreeListNode
        Public ReadOnly Property Node As TreeListNode

        Public Sub New(oldNode As TreeListNode, node As TreeListNode)
            Me.OldNode = oldNode
            Me.Node = node
        End Sub
    End Class

    Public Delegate Sub FocusedNodeChangedEventHandler(sender As Object, e As FocusedNodeChangedEventArgs)

    Public Class TreeListOptionsBehavior
        Public Property Editable As Boolean = True
        Public Property ShowToolTips As Boolean = True
    End Class

    Public Class TreeListAppearanceCollection
        Public ReadOnly Property Empty As New AppearanceObject
        Public ReadOnly Property EvenRow As New AppearanceObject
        Public ReadOnly Property FocusedCell As New AppearanceObject
        Public ReadOnly Property FocusedRow As New AppearanceObject
        Public ReadOnly Property FooterPanel As New AppearanceObject
        Public ReadOnly Property GroupButton As New AppearanceObject
        Public ReadOnly Property GroupFooter As New AppearanceObject
        Public ReadOnly Property HeaderPanel As New AppearanceObject
        Public ReadOnly Property HideSelectionRow As New AppearanceObject
        Public ReadOnly Property HorzLine As New AppearanceObject
        Public ReadOnly Property OddRow As New AppearanceObject
        Public ReadOnly Property Preview As New AppearanceObject
        Public ReadOnly Property Row As New AppearanceObject
        Public ReadOnly Property SelectedRow As New AppearanceObject
        Public ReadOnly Property TreeLine As New AppearanceObject
        Public ReadOnly Property VertLine As New AppearanceObject
    End Class

    Public Class TreeList
        Inherits TreeView
        Implements ISupportInitialize
        Private _lastId As Integer = -1
        Private _focused As TreeListNode
        Public ReadOnly Property Columns As New List(Of TreeListColumn)
        Public ReadOnly Property OptionsBehavior As New TreeListOptionsBehavior
        Public ReadOnly Property Appearance As New TreeListAppearanceCollection
        Public Shadows Property BorderStyle As XtraEditors.Controls.BorderStyles
        Public Event FocusedNodeChanged As FocusedNodeChangedEventHandler

        Private _cell As Integer, _clickOnFocused As Boolean, _editNode As TreeListNode, _editColumn As TreeListColumn, _oldValue As Object
        Private WithEvents Editor As New TextBox With {.Visible = False}

        Public Sub New()
            HideSelection = False
            FullRowSelect = True
            DrawMode = TreeViewDrawMode.OwnerDrawText
            Controls.Add(Editor)
        End Sub

        Private Function ShownColumns() As List(Of TreeListColumn)
            Return Columns.Where(Function(c) c.Visible AndAlso c.VisibleIndex >= 0).OrderBy(Function(c) c.VisibleIndex).ToList()
        End Function

        ' Cells of 110 pixels, narrower where that would put the count shown columns (at least one) past the right edge
        ' (all stay in view, as with DevExpress' AutoWidth).
        Private Function CellWidth(x As Integer, count As Integer) As Integer
            Return Math.Max(1, Math.Min(110, (ClientSize.Width - x) \ count))
        End Function

        ' Cell k of a row whose text starts at x (the last cell reaches the right edge).
        Private Function CellBounds(x As Integer, y As Integer, height As Integer, k As Integer, count As Integer) As Rectangle
            Dim w = CellWidth(x, count)
            Return New Rectangle(x + k * w, y, If(k = count - 1, Math.Max(w, ClientSize.Width - x - k * w), w), height)
        End Function

        Protected Overrides Sub OnDrawNode(e As DrawTreeNodeEventArgs)
            Dim node = TryCast(e.Node, TreeListNode), cols = ShownColumns()
            If node Is Nothing OrElse cols.Count = 0 OrElse e.Bounds.Height = 0 Then e.DrawDefault = True : Return
            Dim selected = node Is SelectedNode
            Using back As New SolidBrush(If(selected, SystemColors.Highlight, BackColor))
                e.Graphics.FillRectangle(back, New Rectangle(e.Bounds.X, e.Bounds.Y, Math.Max(0, ClientSize.Width - e.Bounds.X), e.Bounds.Height))
            End Using
            For k = 0 To cols.Count - 1
                Dim r = CellBounds(e.Bounds.X, e.Bounds.Y, e.Bounds.Height, k, cols.Count)
                TextRenderer.DrawText(e.Graphics, Convert.ToString(node.Item(cols(k))), Font, r, If(selected, SystemColors.HighlightText, ForeColor), TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
                If selected AndAlso k = _cell AndAlso OptionsBehavior.Editable Then ControlPaint.DrawFocusRectangle(e.Graphics, r)
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            _clickOnFocused = SelectedNode IsNot Nothing AndAlso GetNodeAt(0, e.Y) Is SelectedNode
            MyBase.OnMouseDown(e)
        End Sub

        ' A click picks the cell under the mouse; on the focused row it opens the cell's editor.
        Protected Overrides Sub OnNodeMouseClick(e As TreeNodeMouseClickEventArgs)
            MyBase.OnNodeMouseClick(e)
            Dim count = ShownColumns().Count
            If Not OptionsBehavior.Editable OrElse e.Button <> MouseButtons.Left OrElse count = 0 OrElse e.X < e.Node.Bounds.X Then Return
            _cell = Math.Min((e.X - e.Node.Bounds.X) \ CellWidth(e.Node.Bounds.X, count), count - 1)
            Invalidate()
            If _clickOnFocused Then ShowEditor()
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If OptionsBehavior.Editable AndAlso FocusedNode IsNot Nothing Then
                Select Case e.KeyCode
                    Case Keys.F2, Keys.Enter : ShowEditor() : e.Handled = True : Return
                    Case Keys.Left, Keys.Right
                        _cell = Math.Max(0, Math.Min(_cell + If(e.KeyCode = Keys.Left, -1, 1), ShownColumns().Count - 1))
                        Invalidate() : e.Handled = True : Return
                End Select
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ' Opens the text editor over the focused cell.
        Private Sub ShowEditor()
            Dim cols = ShownColumns()
            If FocusedNode Is Nothing OrElse cols.Count = 0 Then Return
            _editColumn = cols(Math.Min(_cell, cols.Count - 1)) : _oldValue = FocusedNode.Item(_editColumn)
            Editor.Bounds = CellBounds(FocusedNode.Bounds.X, FocusedNode.Bounds.Y, FocusedNode.Bounds.Height + 4, cols.IndexOf(_editColumn), cols.Count)
            Editor.Text = Convert.ToString(_oldValue)
            _editNode = FocusedNode
            Editor.Visible = True
            Editor.Focus()
            Editor.SelectAll()
        End Sub

        ' The typed text into the cell, converted to the type the cell held (text that doesn't convert yet is left out).
        Private Sub Editor_TextChanged(sender As Object, e As EventArgs) Handles Editor.TextChanged
            If _editNode Is Nothing Then Return
            Try
                _editNode.Item(_editColumn) = If(_oldValue Is Nothing OrElse TypeOf _oldValue Is String, Editor.Text, Convert.ChangeType(Editor.Text, _oldValue.GetType))
            Catch ex As FormatException
            End Try
        End Sub

        ' Closes the editor, keeping the typed value or putting the old one back.
        Private Sub CloseEditor(Optional keep As Boolean = True)
            If _editNode Is Nothing Then Return
            If Not keep Then _editNode.Item(_editColumn) = _oldValue
            _editNode = Nothing
            Editor.Visible = False
            Invalidate()
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs) Handles Editor.KeyDown
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then CloseEditor(e.KeyCode = Keys.Enter) : Focus() : e.Handled = True : e.SuppressKeyPress = True
        End Sub

        Private Sub Editor_Leave(sender As Object, e As EventArgs) Handles Editor.Leave
            CloseEditor()
        End Sub

        Public Sub BeginUnboundLoad()
            CloseEditor()
            BeginUpdate()
        End Sub

        Public Sub EndUnboundLoad()
            EndUpdate()
        End Sub

        ' Adds a node holding nodeData (one value per column) under the node with Id parentNodeId (-1: at the root).
        Public Function AppendNode(nodeData As Object, parentNodeId As Integer, imageIndex As Integer, selectImageIndex As Integer, stateImageIndex As Integer) As TreeListNode
            Dim values = TryCast(nodeData, Object())
            _lastId += 1
            Dim node As New TreeListNode(_lastId, values) With {.Text = DisplayText(values), .ImageIndex = imageIndex, .SelectedImageIndex = selectImageIndex, .StateImageIndex = stateImageIndex}
            Dim parentNode = FindNodeByID(parentNodeId, Nodes)
            If parentNode Is Nothing Then Nodes.Add(node) Else parentNode.Nodes.Add(node)
            Return node
        End Function

        Private Function FindNodeByID(id As Integer, nodes As TreeNodeCollection) As TreeListNode
            If id < 0 Then Return Nothing
            For Each n As TreeListNode In nodes
                If n.Id = id Then Return n
                Dim found = FindNodeByID(id, n.Nodes)
                If found IsNot Nothing Then Return found
            Next
            Return Nothing
        End Function

        ' The values of the visible columns in their visible order (the first value when no column is shown).
        Friend Function DisplayText(values As Object()) As String
            If values Is Nothing OrElse values.Length = 0 Then Return ""
            Dim shown = Columns.Where(Function(c) c.Visible AndAlso c.VisibleIndex >= 0).OrderBy(Function(c) c.VisibleIndex).ToList()
            If shown.Count = 0 Then Return Convert.ToString(values(0))
            Return String.Join("  ", shown.Select(Function(c) Columns.IndexOf(c)).Where(Function(i) i < values.Length).Select(Function(i) Convert.ToString(values(i))))
        End Function

        Public Property FocusedNode As TreeListNode
            Get
                Return TryCast(SelectedNode, TreeListNode)
            End Get
            Set(value As TreeListNode)
                SelectedNode = value
            End Set
        End Property

        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            Dim old = _focused
            _focused = FocusedNode
            RaiseEvent FocusedNodeChanged(Me, New FocusedNodeChangedEventArgs(old, _focused))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
