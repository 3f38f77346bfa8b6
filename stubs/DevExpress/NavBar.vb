' Stand-in for DevExpress XtraNavBar (explorer-bar style NavBarControl with groups hosting control containers),
' written from the product's calls. Each group is a header button (click to expand/collapse) above its container.
Imports System.ComponentModel

Namespace DevExpress.XtraNavBar

    Public Enum NavBarGroupStyle
        [Default]
        LargeIconsText
        SmallIconsText
        LargeIconsList
        SmallIconsList
        ControlContainer
    End Enum

    <Flags>
    Public Enum NavBarDragDrop
        None = 0
        AllowDrag = 1
        AllowDrop = 2
        AllowOutsideDrop = 4
        [Default] = 8
    End Enum

    Public Class NavBarItem
        Inherits Component
        Public Property Caption As String
        Public Property Name As String
    End Class

    Public Class NavBarGroupControlContainer
        Inherits Panel

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            If Parent IsNot Nothing Then Parent.PerformLayout()
        End Sub
    End Class

    Public Class NavBarGroup
        Inherits Component
        Private _expanded As Boolean
        Private _container As NavBarGroupControlContainer
        Friend ReadOnly Header As New Button With {.FlatStyle = FlatStyle.Flat, .TextAlign = ContentAlignment.MiddleLeft}
        Friend Owner As NavBarControl
        Public Property Name As String
        ''' <summary>
        ''' GroupStyle is only stored: each group shows its ControlContainer, if it has one,
        ''' whatever its style.
        ''' </summary>
        Public Property GroupStyle As NavBarGroupStyle

        Public Sub New()
            AddHandler Header.Click, Sub(s, e) Expanded = Not Expanded
        End Sub

        Public Property Caption As String
            Get
                Return Header.Text
            End Get
            Set(value As String)
                Header.Text = value
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                _expanded = value
                If Owner IsNot Nothing Then Owner.PerformLayout()
            End Set
        End Property

        Public Property ControlContainer As NavBarGroupControlContainer
            Get
                Return _container
            End Get
            Set(value As NavBarGroupControlContainer)
                _container = value
                If Owner IsNot Nothing Then Owner.PerformLayout()
            End Set
        End Property

        Public Property GroupClientHeight As Integer
            Get
                Return If(_container Is Nothing, 0, _container.Height)
            End Get
            Set(value As Integer)
                If _container IsNot Nothing Then _container.Height = value
            End Set
        End Property
    End Class

    Public Class NavBarGroupCollection
        Inherits List(Of NavBarGroup)
        Private ReadOnly _owner As NavBarControl

        Friend Sub New(owner As NavBarControl)
            _owner = owner
        End Sub

        Public Shadows Sub Add(group As NavBarGroup)
            MyBase.Add(group)
            group.Owner = _owner
            _owner.Controls.Add(group.Header)
            _owner.PerformLayout()
        End Sub

        Public Shadows Sub AddRange(groups As NavBarGroup())
            For Each g In groups
                Add(g)
            Next
        End Sub
    End Class

    Public Class OptionsNavPane
        Public Property ExpandedWidth As Integer
    End Class

    Public Class NavBarControl
        Inherits Panel
        Implements ISupportInitialize
        Public ReadOnly Property Groups As NavBarGroupCollection
        ''' <summary>
        ''' Items are only kept here and are never drawn in any group.
        ''' </summary>
        Public ReadOnly Property Items As New List(Of NavBarItem)
        Public ReadOnly Property OptionsNavPane As New OptionsNavPane
        Public Property ActiveGroup As NavBarGroup
        Public Property DragDropFlags As NavBarDragDrop
        Public Property ContentButtonHint As Object
        ''' <summary>
        ''' ActiveGroup, DragDropFlags, ContentButtonHint and View are only stored here and change
        ''' neither drawing nor dragging, unlike DevExpress.
        ''' </summary>
        Public Property View As Object

        Public Sub New()
            Groups = New NavBarGroupCollection(Me)
            AutoScroll = True
        End Sub

        ' Stacks each group's header and, when expanded, its container.
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            Dim y = AutoScrollPosition.Y
            Dim w = ClientSize.Width
            For Each g In Groups
                g.Header.SetBounds(0, y, w, 22)
                y += 22
                Dim c = g.ControlContainer
                If c IsNot Nothing Then
                    If c.Parent IsNot Me Then Controls.Add(c)
                    c.Visible = g.Expanded
                    If g.Expanded Then
                        c.SetBounds(0, y, w, c.Height, BoundsSpecified.Location Or BoundsSpecified.Width)
                        y += c.Height
                    End If
                End If
            Next
            MyBase.OnLayout(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            PerformLayout()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraNavBar.ViewInfo

    ' Names the skin a NavBarControl is drawn with; only kept.
    Public Class StandardSkinExplorerBarViewInfoRegistrator
        Public ReadOnly Property SkinName As String

        Public Sub New(skinName As String)
            Me.SkinName = skinName
        End Sub
    End Class

End Namespace
