Namespace JalveMex
'The data object
Public Class PersonalSettings : Inherits SerializableData
    Public MaxUniqueQueries As Integer

    ''' <summary>
    ''' Starts as Detailed for a new record instead of 0, the default for an Integer-backed enum.
    ''' </summary>
    Public DebugLevel As DebugLevelType = DebugLevelType.Detailed
    ''' <summary>
    ''' Members begin at 1, so a value of 0 matches no named level.
    ''' </summary>
    Enum DebugLevelType As Integer
        Detailed = 1
        KeyInformation = 2
        Procedures = 3
        SQLOnly = 4
    End Enum

    'Registration Properties
    Public RegisteredGUID As String
    Public License As String
    Public Type As String
    Public EnableOnlineAccess As Boolean
    Public OnlineWebLocation As String


    'User Information Properties
    Public FirstName As String
    Public LastName As String
    Public Company As String
    Public Address1 As String
    Public Address2 As String
    Public City As String
    Public State As String
    Public Zip As String
    Public Country As String
    Public Phone As String
    Public Ext As String

    ''The Resaves made to Master.mdb over time

    'Resave 11/22/2007
    Public ShowStartup As Boolean

    Public A25B567401E14DB8BEA As String

    'NOTE - Since this is a DO object, this possibly would not be ran unless you are making additions that this routine is made to
    Public Sub UpgradeComponent()

    End Sub
End Class

End Namespace
