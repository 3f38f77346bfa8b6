' Holds per-user settings as public fields: a debug level, a registered identifier string, an
' online-access switch and its web location.
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Namespace ExecutiveDash

Public Class PersonalSettings
    Inherits SerializableData

    Public Enum DebugLevelType
        Detailed = 1
        KeyInformation = 2
        Procedures = 3
        SQLOnly = 4

    End Enum
    ''' <summary>
    ''' Set to Detailed explicitly, since no enum member has value 0, the value an uninitialized
    ''' field would hold.
    ''' </summary>
    Public DebugLevel As DebugLevelType = DebugLevelType.Detailed
    Public RegisteredGUID As String
    Public EnableOnlineAccess As Boolean
    Public OnlineWebLocation As String

    Public Sub UpgradeComponent()

    End Sub
End Class
End Namespace
