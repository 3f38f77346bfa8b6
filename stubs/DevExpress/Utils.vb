' Stand-in for DevExpress Utils (appearance objects, ToolTipController) and LookAndFeel,
' written from the calls in the product's forms. Appearance colours/fonts are applied to the owning control.
Imports System.ComponentModel

Namespace DevExpress.Utils

    Public Enum WordWrap
        [Default]
        Wrap
        NoWrap
    End Enum

    Public Enum HorzAlignment
        [Default]
        Near
        Center
        Far
    End Enum

    Public Enum ToolTipIconType
        None
        Application
        Asterisk
        [Error]
        Exclamation
        Hand
        Information
        Question
        Warning
    End Enum

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property WordWrap As WordWrap
        Public Property HAlignment As HorzAlignment
    End Class

    ' Holds the colours and font of a control; where an owner control is given they are applied to it.
    Public Class AppearanceObject
        Private ReadOnly _owner As Control
        Private _backColor, _foreColor As Color
        Private _font As Font
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions
        ''' <summary>
        ''' This stub stores BackColor2 but never passes it to the owner control, so no gradient is
        ''' painted. In DevExpress it is the second colour of a gradient fill.
        ''' </summary>
        Public Property BackColor2 As Color

        Public Sub New()
        End Sub

        Public Sub New(owner As Control)
            _owner = owner
        End Sub

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                If _owner IsNot Nothing Then _owner.BackColor = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
                If _owner IsNot Nothing Then _owner.ForeColor = value
            End Set
        End Property

        Public Property Font As Font
            Get
                Return If(_font, If(_owner IsNot Nothing, _owner.Font, Nothing))
            End Get
            Set(value As Font)
                _font = value
                If _owner IsNot Nothing AndAlso value IsNot Nothing Then _owner.Font = value
            End Set
        End Property
    End Class

    ' Shows tool tips on controls through a WinForms ToolTip.
    Public Class ToolTipController
        Inherits Component
        Private ReadOnly _tip As New ToolTip

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub SetToolTip(control As Control, text As String)
            _tip.SetToolTip(control, text)
        End Sub

        ''' <summary>
        ''' This stub only stores the icon type and never hands it to the inner WinForms ToolTip, so
        ''' tips show no icon. The DevExpress controller draws the chosen icon.
        ''' </summary>
        Public Property ToolTipIconType As ToolTipIconType

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace

Namespace DevExpress.LookAndFeel

    ' Skins are not drawn; the chosen names are kept.
    Public Class UserLookAndFeel
        Public Property SkinName As String
        Public Property UseDefaultLookAndFeel As Boolean = True
    End Class

    Public Class DefaultLookAndFeel
        Inherits Component
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class

End Namespace
