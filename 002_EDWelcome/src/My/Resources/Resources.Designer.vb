Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The project's resources (Resources.resx): the welcome window's background picture.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ED_Welcome.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Splash_Screen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Splash_Screen"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
