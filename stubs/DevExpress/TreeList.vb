' Stand-in for DevExpress XtraTreeList (TreeList with columns, unbound nodes holding a value per column, FocusedNode),
' written from the product's calls. The tree is a WinForms TreeView; a node shows its visible columns' values.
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

        Public Sub New()
            HideSelection = False
            FullRowSelect = True
        End Sub

        Public Sub BeginUnboundLoad()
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
