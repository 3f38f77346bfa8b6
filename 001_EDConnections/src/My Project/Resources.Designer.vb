Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ED_Connections.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Gear() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Gear"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Network_Internet() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Network_Internet"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property connect_toNetwork_64() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("connect_toNetwork_64"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Red_Square_w_X_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Red_Square_w_X_32"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
