' Stand-in for the VSTO ribbon (Microsoft.Office.Tools.Ribbon) and Microsoft.Office.Core's RibbonControlSize, written
' from 003's ribbon: the ribbon, its tabs, groups and controls hold what the designer sets, and the host raises
' Load (RaiseLoad, as Excel does when it shows the ribbon) and Click (PerformClick, on a shown, enabled button).
Imports System.ComponentModel

Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum
End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As RibbonControl
        Public Sub New(ByVal control As RibbonControl)
            Me.Control = control
        End Sub
    End Class

    Public Class RibbonComponent
        Inherits Component
        Public Property Name As String
        Public Property Label As String
        Public Property Visible As Boolean = True
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(Optional ByVal performLayout As Boolean = True)
        End Sub
        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class OfficeRibbon
        Inherits RibbonComponent
        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Event Load As EventHandler(Of RibbonUIEventArgs)
        ''' <summary>What Excel does when it shows the ribbon.</summary>
        Public Sub RaiseLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonControl
        Inherits RibbonComponent
        Public Property Enabled As Boolean = True
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
        Public Property OfficeImageId As String
        Public Property ScreenTip As String
        Public Property ShowImage As Boolean
        Public Event Click As EventHandler(Of RibbonControlEventArgs)
        ''' <summary>The user clicks the button: only a shown, enabled one reacts.</summary>
        Public Sub PerformClick()
            If Visible AndAlso Enabled Then RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonSplitButton
        Inherits RibbonButton
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

End Namespace
