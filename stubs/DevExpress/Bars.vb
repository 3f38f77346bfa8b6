' Stand-in for DevExpress XtraBars (bar items raising ItemClick) and XtraBars.Ribbon (RibbonForm, RibbonControl,
' ApplicationMenu, RibbonStatusBar), written from the product's calls. The ribbon is a ToolStrip: its application
' button drops down the application menu's items, and the page header items are buttons on its right.
Imports System.ComponentModel
Imports System.Linq
Imports DevExpress.Utils

Namespace DevExpress.XtraBars

    Public Enum MenuDrawMode
        [Default]
        LargeImagesText
        SmallImagesText
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As BarItem

        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class BarItem
        Inherits Component
        Private _caption As String = ""
        Private _glyph As Image
        Public Property Id As Integer
        Public Property Name As String
        Public Property Hint As String
        Public ReadOnly Property Appearance As New AppearanceObject
        Public Event ItemClick As ItemClickEventHandler
        Friend Event Changed As EventHandler

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Glyph As Image
            Get
                Return _glyph
            End Get
            Set(value As Image)
                _glyph = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Sub PerformClick()
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub
    End Class

    Public Class BarButtonItem
        Inherits BarItem
    End Class

    Public Class BarStaticItem
        Inherits BarItem
        Public Property ShowImageInToolbar As Boolean = True
        Public Property TextAlignment As StringAlignment
    End Class

    Public Class BarItemLink
        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property BeginGroup As Boolean

        Public Sub New(item As BarItem, beginGroup As Boolean)
            Me.Item = item
            Me.BeginGroup = beginGroup
        End Sub
    End Class

    Public Class BarItemLinkCollection
        Inherits List(Of BarItemLink)
        Friend Event Changed As EventHandler

        Public Shadows Function Add(item As BarItem) As BarItemLink
            Return Add(item, False)
        End Function

        Public Shadows Function Add(item As BarItem, beginGroup As Boolean) As BarItemLink
            Dim link As New BarItemLink(item, beginGroup)
            MyBase.Add(link)
            RaiseEvent Changed(Me, EventArgs.Empty)
            Return link
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraBars.Ribbon

    Public Enum RibbonPageCategoryAlignment
        [Default]
        Left
        Right
    End Enum

    Public Enum RibbonQuickAccessToolbarLocation
        [Default]
        Above
        Below
        Hidden
    End Enum

    Public Class RibbonForm
        Inherits Form
        Public Property Ribbon As RibbonControl
        Public Property StatusBar As RibbonStatusBar
        Public ReadOnly Property Appearance As AppearanceObject

        Public Sub New()
            Appearance = New AppearanceObject(Me)
        End Sub
    End Class

    Public Class ApplicationMenu
        Inherits Component
        Implements ISupportInitialize
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        ''' <summary>
        ''' MenuDrawMode is stored but Rebuild never reads it, so the menu looks the same for every
        ''' mode.
        ''' </summary>
        Public Property MenuDrawMode As MenuDrawMode
        Public Property Name As String
        Public Property Ribbon As RibbonControl
        ''' <summary>
        ''' Neither pane container is shown in this stub, while DevExpress displays these controls
        ''' beside or below the application menu.
        ''' </summary>
        Public Property BottomPaneControlContainer As Control
        Public Property RightPaneControlContainer As Control

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RibbonControl
        Inherits ToolStrip
        Private _menu As ApplicationMenu
        Private _icon As Image
        ''' <summary>
        ''' Adding an item to Items puts nothing on the strip; only items linked through the
        ''' application menu or PageHeaderItemLinks are shown.
        ''' </summary>
        Public Shadows ReadOnly Property Items As New List(Of BarItem)
        Public ReadOnly Property PageHeaderItemLinks As New BarItemLinkCollection
        Public Property MaxItemId As Integer
        ''' <summary>
        ''' PageCategoryAlignment and ToolbarLocation are stored only; nothing here lays out page
        ''' categories or a quick access toolbar.
        ''' </summary>
        Public Property PageCategoryAlignment As RibbonPageCategoryAlignment
        Public Property ToolbarLocation As RibbonQuickAccessToolbarLocation
        Public Property StatusBar As RibbonStatusBar

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            Dock = DockStyle.Top
            GripStyle = ToolStripGripStyle.Hidden
            AddHandler PageHeaderItemLinks.Changed, AddressOf LinksChanged
        End Sub

        Public Property ApplicationButtonDropDownControl As Object
            Get
                Return _menu
            End Get
            Set(value As Object)
                If _menu IsNot Nothing Then RemoveHandler _menu.ItemLinks.Changed, AddressOf LinksChanged
                _menu = TryCast(value, ApplicationMenu)
                If _menu IsNot Nothing Then AddHandler _menu.ItemLinks.Changed, AddressOf LinksChanged
                LinksChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property ApplicationIcon As Image
            Get
                Return _icon
            End Get
            Set(value As Image)
                _icon = value
                LinksChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub LinksChanged(sender As Object, e As EventArgs)
            If IsHandleCreated Then Rebuild()
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Rebuild()
        End Sub

        Private Sub Rebuild()
            MyBase.Items.Clear()
            If _menu IsNot Nothing Then
                Dim appButton As New ToolStripDropDownButton(If(_icon Is Nothing, "Menu", ""), _icon)
                For Each link In _menu.ItemLinks
                    If link.BeginGroup Then appButton.DropDownItems.Add(New ToolStripSeparator)
                    appButton.DropDownItems.Add(MakeItem(link.Item, New ToolStripMenuItem))
                Next
                MyBase.Items.Add(appButton)
            End If
            ' Right-aligned items are placed from the right edge, so they are added last first to keep their order.
            For Each link In Enumerable.Reverse(PageHeaderItemLinks)
                Dim tsi = MakeItem(link.Item, If(TypeOf link.Item Is BarStaticItem, CType(New ToolStripLabel, ToolStripItem), New ToolStripButton))
                tsi.Alignment = ToolStripItemAlignment.Right
                MyBase.Items.Add(tsi)
            Next
        End Sub

        ' Shows a bar item on a tool strip item that follows its caption and raises its ItemClick.
        Private Function MakeItem(item As BarItem, tsi As ToolStripItem) As ToolStripItem
            Dim update = Sub()
                             tsi.Text = item.Caption
                             tsi.Image = item.Glyph
                             ' Only Caption and Glyph raise Changed, so a Hint or
                             ' Appearance.ForeColor set after the strip is built is not shown,
                             ' unlike DevExpress.
                             tsi.ToolTipText = item.Hint
                             If item.Appearance.ForeColor <> Color.Empty Then tsi.ForeColor = item.Appearance.ForeColor
                         End Sub
            update()
            AddHandler item.Changed, Sub(s, e) update()
            AddHandler tsi.Click, Sub(s, e) item.PerformClick()
            Return tsi
        End Function
    End Class

    Public Class RibbonStatusBar
        Inherits StatusStrip
        Public Property Ribbon As RibbonControl

        Public Property ShowSizeGrip As Boolean
            Get
                Return SizingGrip
            End Get
            Set(value As Boolean)
                SizingGrip = value
            End Set
        End Property
    End Class

End Namespace
