''' <summary>
''' Holds per-user options and registration contact details as public fields on a SerializableData
''' subclass. DebugLevel starts at Detailed, and every other field keeps its type's default until it
''' is assigned.
''' </summary>
Public Class PersonalSettings : Inherits SerializableData
#Region " Fields "
    Public MaxUniqueQueries As Integer
    Public DebugLevel As DebugLevelType = DebugLevelType.Detailed
    Public RegisteredGUID As String
    Public License As String
    Public [Type] As String
    Public EnableOnlineAccess As Boolean
    Public OnlineWebLocation As String

    Public FirstName As String
    Public LastName As String
    Public Company As String
    Public Address1 As String
    Public Address2 As String
    Public City As String
    Public State As String
    Public Zip As String
    Public Phone As String
    Public Ext As String
    Public ShowStartup As Boolean

    Public A25B567401E14DB8BEA As String
#End Region

    Public Sub UpgradeComponent()

    End Sub

    ''' <summary>
    ''' The values start at 1, so an Integer left at 0 matches no named level. The DebugLevel
    ''' initializer keeps the field from starting there.
    ''' </summary>
    Public Enum DebugLevelType
        Detailed = 1
        KeyInformation = 2
        Procedures = 3
        SQLOnly = 4
    End Enum
End Class
