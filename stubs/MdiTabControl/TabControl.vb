' Stands in for MdiTabControl, the tab control that 005's ResultsContainer fills with result forms:
' TabControl (the designer's Alignment, MenuRenderer, SmoothingMode, TabBorderEnhanceWeight, TabCloseButtonImage*,
' TabsDirection) and TabPages.Add(form) returning a TabPage. A working control: each form is hosted in the page
' area, its tab (captioned with the form's Text) selects it, the tab's x closes the form, and a closed form's tab goes.
Imports System.Drawing.Drawing2D

Namespace MdiTabControl

    Public Class TabControl
        Inherits UserControl

        Public Enum TabAlignment
            Top
            Bottom
        End Enum
        Public Enum Weight
            Soft = 1
            Medium = 2
            Heavy = 3
        End Enum
        Public Enum FlowDirection
            LeftToRight
            RightToLeft
        End Enum

        ''' <summary>
        ''' This stub never reads these styling properties: the strip always docks at the top, flows
        ''' left to right and closes with a text x. The library's control uses them to place and
        ''' draw its tabs.
        ''' </summary>
        Public Property Alignment As TabAlignment
        Public Property MenuRenderer As ToolStripRenderer
        Public Property SmoothingMode As SmoothingMode
        Public Property TabBorderEnhanceWeight As Weight
        Public Property TabCloseButtonImage As Image
        Public Property TabCloseButtonImageDisabled As Image
        Public Property TabCloseButtonImageHot As Image
        Public Property TabsDirection As FlowDirection

        Public ReadOnly TabPages As TabPageCollection
        Friend ReadOnly Strip As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True}
        Friend ReadOnly Area As New Panel With {.Dock = DockStyle.Fill}

        Public Sub New()
            TabPages = New TabPageCollection(Me)
            Controls.Add(Area)
            Controls.Add(Strip)
        End Sub

        Public Property SelectedTab As TabPage
            Get
                Return TabPages.Items.Find(Function(p) p.Form.Visible)
            End Get
            Set(page As TabPage)
                For Each p In TabPages.Items
                    p.Form.Visible = p Is page
                    p.Caption.Font = New Font(Font, If(p Is page, FontStyle.Bold, FontStyle.Regular))
                Next
            End Set
        End Property
    End Class

    Public Class TabPageCollection
        Private ReadOnly Owner As TabControl
        Friend ReadOnly Items As New List(Of TabPage)

        Friend Sub New(owner As TabControl)
            Me.Owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ' Hosts the form as a page and selects it.
        Public Function Add(form As Form) As TabPage
            Dim page As New TabPage(form)
            form.TopLevel = False
            form.FormBorderStyle = FormBorderStyle.None
            form.Dock = DockStyle.Fill
            Owner.Area.Controls.Add(form)
            Owner.Strip.Controls.Add(page.Tab)
            Items.Add(page)
            AddHandler page.Caption.Click, Sub() Owner.SelectedTab = page
            AddHandler page.CloseButton.Click, Sub() form.Close()
            AddHandler form.FormClosed, Sub()
                                            Items.Remove(page)
                                            Owner.Strip.Controls.Remove(page.Tab)
                                            Owner.Area.Controls.Remove(form)
                                            If Items.Count > 0 Then Owner.SelectedTab = Items(Items.Count - 1)
                                        End Sub
            form.Show()
            Owner.SelectedTab = page
            Return page
        End Function
    End Class

    Public Class TabPage
        Public ReadOnly Property Form As Form
        Friend ReadOnly Tab As New FlowLayoutPanel With {.AutoSize = True, .BorderStyle = BorderStyle.FixedSingle, .Margin = New Padding(1)}
        Friend ReadOnly Caption As New Label With {.AutoSize = True, .Padding = New Padding(4)}
        Friend ReadOnly CloseButton As New Label With {.Text = "x", .AutoSize = True, .Padding = New Padding(4)}

        Friend Sub New(form As Form)
            Me.Form = form
            Caption.Text = form.Text
            AddHandler form.TextChanged, Sub() Caption.Text = form.Text
            Tab.Controls.Add(Caption)
            Tab.Controls.Add(CloseButton)
        End Sub
    End Class

End Namespace
