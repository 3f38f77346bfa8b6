Imports System.IO
Imports System.Windows.Forms
Public Class cExqlINIFile

    Public wLocationX As Integer
    Public wLocationY As Integer
    Public wWindowState As FormWindowState
    Public RTLRender As Boolean
    Public ProgressBar As Boolean
    Public LayoutPanelwidth As Integer
    Public TreelistWidth As Integer
    Public VerticalHeight As Integer
    Public FrmHeight As Integer
    Public FrmWidth As Integer
    Public SharedConnections As Boolean
    Public Debug As Boolean
    Public StartAsViewer As Boolean
    Public LicByPass As Boolean

    Public ASPath As String
    Public Lang_en_US As Boolean
    Public Lang_es As Boolean
    Public CBS As Boolean
    Public CBS_pw As String
    Public IniPath As String
    Public TableSpacing As String
    Public ViewSQL As String
    Public ViewParms As String
    'AS Colors
    Public ER_R As Integer
    Public ER_G As Integer
    Public ER_B As Integer
    Public OR_R As Integer
    Public OR_G As Integer
    Public OR_B As Integer

    Public ExqlMast As String
    Public PublicRoot As String
    Public LayoutRoot As String
    Public config As String
    Public installed As String
    Public InstalledPath As String

    Public NoRecordFound As String
    Public DetailFirstWarning As Integer
    Public DetailSubsqWarning As Integer
    Public HostQueryLib As String
    Public Internal As String
    Public SignOnHostName As String
    Public SignOnUserID As String
    Public SignOnDatabaseLibName As String
    Public MyAccountsPass As String
    Public SQLServerPromptHostName As String
    Public SQLServerPromptDatabaseLibName As String
    Public SQLServerPromptPublicUserID As String
    Public SQLServerPromptDatabasePW As String
    Public iSeriesPromptHostName As String
    Public iSeriesPromptDatabaseLibName As String
    Public iSeriesPromptUserID As String
    Public iSeriesPromptDatabasePW As String
    Public InstallVersion As String
    Public CutAndPasteEnglishLocale As Boolean
    Public LimitTo64KRows As Boolean
    Public Excel2007ListObjects As Boolean
    Public DefaultFolderForEDQs As String
    Public StartInFileSystemView As Boolean
    Public EnforceFileSystemView As Boolean
    Public RegisteredGUID As String

    Public Proxy As Boolean
    Public ProxyAddress As String
    Public ProxyPort As String
    Public ProxyUsername As String
    Public ProxyPassword As String

    Public OnlineTimeout As String  'OnLine Operations Timeout

    Public objIniFile As INIFile


    Public Function LoadINI() As String

        Dim sResult As String = ""
        Try
            ' The settings file lives at
            ' <PublicDocumentsPath>\<Company_Name>\<ProductName>\exql.ini, and the
            ' DefaultFolderForEDQs and ExQLMast defaults below use the same root. SaveINI rewrites
            ' whatever path is stored here, so LoadINI must run first.
            IniPath = GlobalVariables.PublicDocumentsPath & "\" & GlobalVariables.rm.GetString("Company_Name") & "\" & GlobalVariables.rm.GetString("ProductName") & "\exql.ini"
            ' LoadINI never creates the file. When it is missing, the user gets a message and the
            ' function exits before sResult is returned, so the caller gets Nothing rather than
            ' "", "FIRST" or "ERROR", and every field keeps its previous value.
            If File.Exists(IniPath) Then
                objIniFile = New INIFile(IniPath)
            Else
                MsgBox("No Previous INI information available")
                Exit Function
            End If

            RegisteredGUID = objIniFile.GetString("MiscSettings", "RegisteredGUID", "")

            ' The value read here is converted implicitly to Integer. Stored text that is not
            ' numeric throws, which lands in the Catch and returns "ERROR", leaving this and every
            ' later field unread.
            wLocationX = objIniFile.GetString("MiscSettings", "wLocationX", 1)
            wLocationY = objIniFile.GetString("MiscSettings", "wLocationY", 1)
            ' The stored number is cast to the FormWindowState enum. The default 0 is
            ' FormWindowState.Normal, and SaveINI writes the enum back with CInt, so the value
            ' round-trips as a plain integer.
            wWindowState = objIniFile.GetString("MiscSettings", "wWindowState", 0)
            ' The Boolean fields are converted from the stored text. SaveINI writes them back as
            ' "True" or "False", which convert cleanly on the next load.
            EnforceFileSystemView = objIniFile.GetString("MiscSettings", "EnforceFileSystemView", True)
            StartInFileSystemView = objIniFile.GetString("MiscSettings", "StartInFileSystemView", True)
            LimitTo64KRows = objIniFile.GetString("MiscSettings", "LimitTo64KRows", True)
            DefaultFolderForEDQs = objIniFile.GetString("MiscSettings", "DefaultFolderForEDQs", GlobalVariables.PublicDocumentsPath & "\" & GlobalVariables.rm.GetString("Company_Name") & "\" & GlobalVariables.rm.GetString("ProductName") & "\Queries")
            Excel2007ListObjects = objIniFile.GetString("MiscSettings", "Excel2007ListObjects", True)
            RTLRender = objIniFile.GetString("MiscSettings", "RTLRender", False)
            CutAndPasteEnglishLocale = objIniFile.GetString("MiscSettings", "CutAndPasteEnglishLocale", False)
            ProgressBar = objIniFile.GetString("MiscSettings", "ProgressBar", False)

            ExqlMast = objIniFile.GetString("DataLocations", "ExQLMast", GlobalVariables.PublicDocumentsPath & "\" & GlobalVariables.rm.GetString("Company_Name") & "\" & GlobalVariables.rm.GetString("ProductName") & "\Application Data")
            ' In Visual Basic, comparing a String with Nothing also matches "", so an ExQLMast
            ' entry that comes back empty makes LoadINI return "FIRST". Loading still continues
            ' through the remaining keys.
            If ExqlMast = Nothing Then
                sResult = "FIRST"
            Else
            End If

            PublicRoot = objIniFile.GetString("DataLocations", "PublicRoot", "")
            LayoutRoot = objIniFile.GetString("DataLocations", "LayoutRoot", "")

            ' LicByPass is True only when HelpLevel reads exactly "1.33". Any other text,
            ' including a missing key that falls back to "1.0", gives False. SaveINI writes the
            ' flag back as one of those two strings.
            If objIniFile.GetString("MiscSettings", "HelpLevel", "1.0") = "1.33" Then
                LicByPass = True
            Else
                LicByPass = False
            End If

            ASPath = objIniFile.GetString("DataLocations", "ASPath", "")
            Dim StdPath As String = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf(Path.DirectorySeparatorChar)) & "\Application Data"

            ' This key is spelled "SharedConnectiions" both here and in SaveINI. Changing the
            ' spelling on only one side would break the round trip, and the value would silently
            ' fall back to True.
            SharedConnections = objIniFile.GetString("MiscSettings", "SharedConnectiions", True)
            Debug = objIniFile.GetString("MiscSettings", "Debug", False)

            StartAsViewer = objIniFile.GetString("MiscSettings", "Viewer", False)

            ' The two language flags are read independently. Nothing here stops both from being
            ' True or both from being False.
            Lang_en_US = objIniFile.GetString("Language", "en-US", True)
            Lang_es = objIniFile.GetString("Language", "es", False)

            ' These layout sizes are stored as pixel integers. Their defaults are a 536 panel
            ' width, 536 tree list width, 350 vertical height and an 800 by 544 form.
            LayoutPanelwidth = objIniFile.GetString("MiscSettings", "LayoutPanelwidth", 536)
            TreelistWidth = objIniFile.GetString("MiscSettings", "TreelistWidth", 536)
            VerticalHeight = objIniFile.GetString("MiscSettings", "VerticalHeight", 350)
            FrmHeight = objIniFile.GetString("MiscSettings", "FrmHeight", 544)
            FrmWidth = objIniFile.GetString("MiscSettings", "FrmWidth", 800)

            'E/R colors
            ER_R = objIniFile.GetString("MiscSettings", "ER_R", 224)
            ER_G = objIniFile.GetString("MiscSettings", "ER_G", 224)
            ER_B = objIniFile.GetString("MiscSettings", "ER_B", 224)
            OR_R = objIniFile.GetString("MiscSettings", "OR_R", 255)
            OR_G = objIniFile.GetString("MiscSettings", "OR_G", 255)
            OR_B = objIniFile.GetString("MiscSettings", "OR_B", 255)

            CBS = objIniFile.GetString("MiscSettings", "CBS", False)
            CBS_pw = objIniFile.GetString("MiscSettings", "CBS_pw", "")
            TableSpacing = objIniFile.GetString("MiscSettings", "TableSpacing", "60")
            ' ViewSQL and ViewParms are kept as strings, not Booleans, so they hold the text
            ' "False" or "True" exactly as stored.
            ViewSQL = objIniFile.GetString("MiscSettings", "ViewSQL", "False")
            ViewParms = objIniFile.GetString("MiscSettings", "ViewParms", "False")

            ' The default is the executable's folder, found by cutting ExecutablePath at its last
            ' directory separator. For example, D:\App\bin\x.exe gives D:\App\bin.
            InstalledPath = objIniFile.GetString("DataLocations", "Installed", Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf(Path.DirectorySeparatorChar)))
            ' Replace swaps one fixed build-folder path for a fixed install path. The match is
            ' case-sensitive, so other casings pass through unchanged, and the replaced value is
            ' what SaveINI later writes back as Installed.
            InstalledPath = InstalledPath.Replace("C:\Analytics\QueryDesigner\bin", "C:\Program Files\Fabrikam Executive Dash")

            Me.config = objIniFile.GetString("DataLocations", "Config", "")
            ' installed mirrors InstalledPath after the replacement. SaveINI writes installed, not
            ' InstalledPath.
            Me.installed = InstalledPath

            InstallVersion = objIniFile.GetString("DataLocations", "Version", "")

            'Not INI But Required
            NoRecordFound = objIniFile.GetString("MiscSettings", "NoRecordFound", "NR")
            ' The string defaults "500" and "1000" are converted to the Integer fields, so a
            ' non-numeric stored value raises an error here.
            DetailFirstWarning = objIniFile.GetString("MiscSettings", "DetailFirstWarning", "500")
            DetailSubsqWarning = objIniFile.GetString("MiscSettings", "DetailSubsqWarning", "1000")
            HostQueryLib = objIniFile.GetString("MiscSettings", "HostQueryLib", "QGPL")
            Internal = objIniFile.GetString("MiscSettings", "Internal", "")

            SignOnHostName = objIniFile.GetString("SignOn", "HostName", "")
            SignOnUserID = objIniFile.GetString("SignOn", "UserID", "")
            SignOnDatabaseLibName = objIniFile.GetString("SignOn", "DatabaseLibName", "")
            MyAccountsPass = objIniFile.GetString("MyAccounts", "Pass", "")

            SQLServerPromptHostName = objIniFile.GetString("SQLServerPrompt", "HostName", "")
            SQLServerPromptDatabaseLibName = objIniFile.GetString("SQLServerPrompt", "DatabaseLibName", "")
            SQLServerPromptPublicUserID = objIniFile.GetString("SQLServerPrompt", "UserID", "")
            SQLServerPromptDatabasePW = objIniFile.GetString("SQLServerPrompt", "DatabasePW", "")

            iSeriesPromptHostName = objIniFile.GetString("iSeriesPrompt", "HostName", "")
            iSeriesPromptDatabaseLibName = objIniFile.GetString("iSeriesPrompt", "DatabaseLibName", "")
            iSeriesPromptUserID = objIniFile.GetString("iSeriesPrompt", "UserID", "")
            iSeriesPromptDatabasePW = objIniFile.GetString("iSeriesPrompt", "DatabasePW", "")
            Proxy = objIniFile.GetString("MiscSettings", "Proxy", False)
            ProxyAddress = objIniFile.GetString("MiscSettings", "ProxyAddress", "")
            ProxyPort = objIniFile.GetString("MiscSettings", "ProxyPort", "")
            ProxyUsername = objIniFile.GetString("MiscSettings", "ProxyUsername", "")
            ProxyPassword = objIniFile.GetString("MiscSettings", "ProxyPassword", "")
            OnlineTimeout = objIniFile.GetString("MiscSettings", "OnlineTimeout", "")
            ' An OnlineTimeout that is missing or empty becomes "5". Saving therefore persists "5"
            ' even if the file held nothing.
            If String.IsNullOrEmpty(OnlineTimeout) Then OnlineTimeout = "5"

        Catch Ex As Exception
            ' Any failure during loading shows the message and returns "ERROR". Fields assigned
            ' before the failing key keep their new values, and the rest keep their old ones.
            MsgBox("Error loading from INI File " & Ex.Message, , "Error loading INI File")
            Return "ERROR"
        End Try
        Return sResult

    End Function

    ''' <summary>
    ''' NN maps Nothing to "" and passes any other string through unchanged, including "".
    ''' </summary>
    Function NN(ByVal inst As String) As String
        If inst Is Nothing Then
            Return ""
        Else
            Return inst
        End If
    End Function

    ''' <summary>
    ''' SaveINI writes every field back to the same sections and keys LoadINI reads, so each value
    ''' round-trips. It relies on IniPath having been set by LoadINI.
    ''' </summary>
    Public Sub SaveINI()
        'This assumes all properties have been set
        Try
            ' If IniPath was never set, or the file has since been removed, File.Exists returns
            ' False. The sub then only shows the message and writes nothing, because SaveINI never
            ' creates the file.
            If File.Exists(IniPath) Then
                objIniFile = New INIFile(IniPath)
            Else
                MsgBox("No INI information available")
                Exit Sub
            End If
            If GlobalVariables.ExqlINI.Debug Then
            End If

            'Object Properties
            objIniFile.WriteString("MiscSettings", "RegisteredGUID", RegisteredGUID)
            ' The integer, Boolean and enum fields are passed to WriteString directly and
            ' converted to text on the way in. LoadINI converts them back on the next load.
            objIniFile.WriteString("MiscSettings", "wLocationX", wLocationX)
            objIniFile.WriteString("MiscSettings", "wLocationY", wLocationY)
            objIniFile.WriteString("MiscSettings", "wWindowState", CInt(wWindowState))
            objIniFile.WriteString("MiscSettings", "EnforceFileSystemView", EnforceFileSystemView)
            objIniFile.WriteString("MiscSettings", "StartInFileSystemView", StartInFileSystemView)
            objIniFile.WriteString("MiscSettings", "DefaultFolderForEDQs", DefaultFolderForEDQs)
            objIniFile.WriteString("MiscSettings", "LimitTo64KRows", LimitTo64KRows)
            objIniFile.WriteString("MiscSettings", "CutAndPasteEnglishLocale", CutAndPasteEnglishLocale)
            objIniFile.WriteString("MiscSettings", "RTLRender", RTLRender)
            objIniFile.WriteString("MiscSettings", "ProgressBar", ProgressBar)

            'Gold Book Settings
            If LicByPass Then
                objIniFile.WriteString("MiscSettings", "HelpLevel", "1.33")
            Else
                objIniFile.WriteString("MiscSettings", "HelpLevel", "1.0")
            End If
            objIniFile.WriteString("DataLocations", "ASPath", ASPath)
            objIniFile.WriteString("MiscSettings", "Viewer", StartAsViewer)

            objIniFile.WriteString("MiscSettings", "ER_R", ER_R)
            objIniFile.WriteString("MiscSettings", "ER_G", ER_G)
            objIniFile.WriteString("MiscSettings", "ER_B", ER_B)
            objIniFile.WriteString("MiscSettings", "OR_R", OR_R)
            objIniFile.WriteString("MiscSettings", "OR_G", OR_G)
            objIniFile.WriteString("MiscSettings", "OR_B", OR_B)

            objIniFile.WriteString("MiscSettings", "SharedConnectiions", SharedConnections)
            objIniFile.WriteString("MiscSettings", "Debug", Debug)

            objIniFile.WriteString("MiscSettings", "LayoutPanelwidth", LayoutPanelwidth)
            objIniFile.WriteString("MiscSettings", "TreelistWidth", TreelistWidth)
            objIniFile.WriteString("MiscSettings", "VerticalHeight", VerticalHeight)
            objIniFile.WriteString("MiscSettings", "FrmHeight", FrmHeight)
            objIniFile.WriteString("MiscSettings", "FrmWidth", FrmWidth)

            objIniFile.WriteString("Language", "en-US", Lang_en_US)
            objIniFile.WriteString("Language", "es", Lang_es)

            objIniFile.WriteString("MiscSettings", "CBS", CBS)
            objIniFile.WriteString("MiscSettings", "CBS_pw", CBS_pw)

            objIniFile.WriteString("MiscSettings", "TableSpacing", TableSpacing)
            objIniFile.WriteString("MiscSettings", "ViewSQL", ViewSQL)
            objIniFile.WriteString("MiscSettings", "ViewParms", ViewParms)

            objIniFile.WriteString("DataLocations", "ExQLMast", ExqlMast)
            objIniFile.WriteString("DataLocations", "PublicRoot", PublicRoot)
            objIniFile.WriteString("DataLocations", "LayoutRoot", LayoutRoot)

            objIniFile.WriteString("DataLocations", "Config", Me.config)
            ' Installed is saved from the installed field, which LoadINI set from InstalledPath
            ' after the path replacement.
            objIniFile.WriteString("DataLocations", "Installed", Me.installed)

            objIniFile.WriteString("DataLocations", "Version", InstallVersion)


            'Not INI But Required
            objIniFile.WriteString("MiscSettings", "NoRecordFound", NoRecordFound)
            ' The two detail warning thresholds are saved as their integer text, for example "500"
            ' and "1000" when the defaults were loaded.
            objIniFile.WriteString("MiscSettings", "DetailFirstWarning", DetailFirstWarning)
            objIniFile.WriteString("MiscSettings", "DetailSubsqWarning", DetailSubsqWarning)
            objIniFile.WriteString("MiscSettings", "HostQueryLib", HostQueryLib)

            objIniFile.WriteString("MiscSettings", "Internal", Internal)

            objIniFile.WriteString("SignOn", "HostName", SignOnHostName)
            objIniFile.WriteString("SignOn", "UserID", SignOnUserID)
            objIniFile.WriteString("SignOn", "DatabaseLibName", SignOnDatabaseLibName)
            objIniFile.WriteString("MyAccounts", "Pass", MyAccountsPass)

            objIniFile.WriteString("SQLServerPrompt", "HostName", SQLServerPromptHostName)
            objIniFile.WriteString("SQLServerPrompt", "DatabaseLibName", SQLServerPromptDatabaseLibName)
            objIniFile.WriteString("SQLServerPrompt", "UserID", SQLServerPromptPublicUserID)
            objIniFile.WriteString("SQLServerPrompt", "DatabasePW", SQLServerPromptDatabasePW)

            objIniFile.WriteString("iSeriesPrompt", "HostName", iSeriesPromptHostName)
            objIniFile.WriteString("iSeriesPrompt", "DatabaseLibName", iSeriesPromptDatabaseLibName)
            objIniFile.WriteString("iSeriesPrompt", "UserID", iSeriesPromptUserID)
            objIniFile.WriteString("iSeriesPrompt", "DatabasePW", iSeriesPromptDatabasePW)

            objIniFile.WriteString("MiscSettings", "Proxy", Proxy)
            objIniFile.WriteString("MiscSettings", "ProxyAddress", ProxyAddress)
            objIniFile.WriteString("MiscSettings", "ProxyPort", ProxyPort)
            objIniFile.WriteString("MiscSettings", "ProxyUsername", ProxyUsername)
            objIniFile.WriteString("MiscSettings", "ProxyPassword", ProxyPassword)
            ' OnlineTimeout is written as whatever string the field holds. After a load this is at
            ' least "5".
            objIniFile.WriteString("MiscSettings", "OnlineTimeout", OnlineTimeout)

        Catch Ex As Exception
            ' A write failure shows the message and stops. Keys written before the failure stay
            ' updated in the file, and the rest are left as they were.
            MsgBox("Error saving INI File " & Ex.Message, , "Error saving INI File")
            Exit Sub
        End Try
    End Sub


End Class
