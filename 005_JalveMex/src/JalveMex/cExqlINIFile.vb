Imports System.IO
Imports System.Resources
Imports System.Reflection
Namespace JalveMex
Public Class cExqlINIFile
    Public wLocationX As Integer
    Public wLocationY As Integer
    Public wWindowState As Windows.Forms.FormWindowState 'NORMAL, MINIMIZED, MAXIMIZED'
    Public RTLRender As Boolean
    Public QueryTimeOut As String
    Public ProgressBar As Boolean
    ''' <summary>
    ''' Holds the file path last used. LoadINI recomputes the default path each time, but a FileName
    ''' passed to SaveINI stays here for later argument-free saves.
    ''' </summary>
    Public IniPath As String
    Public Lang_en_US As Boolean
    Public Lang_es As Boolean
    Public ExqlMast As String
    Public PublicRoot As String
    Public LayoutRoot As String
    Public config As String
    Public installed As String
    Public CBS As Boolean
    Public CBS_pw As String
    Public ER_R As Integer 'Enabled Row  RGB  224,224,224  GRAY
    Public ER_G As Integer
    Public ER_B As Integer
    Public OR_R As Integer 'Disabled Row  RGB  255, 255, 255    WHITE
    Public OR_G As Integer
    Public OR_B As Integer
    Public SharedConnections As Boolean
    Public LicByPass As Boolean
    Public ASPath As String
    ''' <summary>
    ''' Read from the same key as installed, then rewritten in LoadINI. SaveINI never writes it
    ''' back.
    ''' </summary>
    Public InstalledPath As String
    Public NoRecordFound As String
    Public DetailFirstWarning As Integer
    Public DetailSubsqWarning As Integer
    Public HostQueryLib As String
    Public Internal As String
    Public Debug As Boolean
    Public SignOnHostName As String
    Public SignOnUserID As String
    Public SignOnDatabaseLibName As String
    Public MyAccountsPass As String
    Public StartAsViewer As Boolean
    Public SQLServerPromptHostName As String
    Public SQLServerPromptDatabaseLibName As String
    Public SQLServerPromptPublicUserID As String
    Public SQLServerPromptDatabasePW As String
    Public iSeriesPromptHostName As String 'server nAME
    Public iSeriesPromptDatabaseLibName As String 'database lib nam
    Public iSeriesPromptUserID As String 'userid
    Public iSeriesPromptDatabasePW As String
    Public CutAndPasteEnglishLocale As Boolean
    Public LimitTo64KRows As Boolean
    Public Excel2007ListObjects As Boolean
    Public DefaultFolderForEDQs As String
    Public StartInFileSystemView As Boolean
    Public EnforceFileSystemView As Boolean
    Public ERP As String
    Public Proxy As Boolean
    Public ProxyAddress As String
    Public ProxyPort As String
    Public ProxyUsername As String
    Public ProxyPassword As String
    Public OnlineTimeout As String
    ''' <summary>
    ''' Created with each instance, the resource manager loads "Language.English" from Language.dll
    ''' in the program folder. Its "Company_Name" and "ProductName" strings build every default path
    ''' below, so creating this object fails if that assembly cannot be loaded.
    ''' </summary>
    Public rm As New System.Resources.ResourceManager("Language.English", System.Reflection.Assembly.LoadFrom(My.Application.Info.DirectoryPath & "\Language.dll")) 'This is Global Resource Manager
    ''' <summary>
    ''' Replaced with a new instance on every LoadINI and SaveINI call. It is Nothing until one of
    ''' them finds an existing file.
    ''' </summary>
    Public objIniFile As INIFile

    ''' <summary>
    ''' Fills every public field from the INI file, one key at a time, in the order shown. Missing
    ''' keys take the defaults passed as the third argument. If no file can be found or copied, it
    ''' shows a message and returns with all fields unchanged.
    ''' </summary>
    Public Sub LoadINI(Optional ByVal FileName As String = "")
        Try
            ' Default location is the public documents folder, then the resource Company_Name and
            ' ProductName folders, then exql.ini. For example,
            ' "<public>\<Company>\<Product>\exql.ini".
            IniPath = GlobalDefResults.gPublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\exql.ini"
            ' A non-empty FileName replaces the default entirely, and the seeding step below then
            ' applies to that path.
            If FileName <> "" Then IniPath = FileName
            ' A first start with no installer run finds the shipped Components\EXQL.ini beside the program, and gets the
            ' Application Data folder for the connections, as the installer lays them down.
            If Not File.Exists(IniPath) And File.Exists(My.Application.Info.DirectoryPath & "\Components\EXQL.ini") Then
                ' The substring cuts IniPath at its last backslash, so
                ' "<public>\<Company>\<Product>\exql.ini" gives
                ' "<public>\<Company>\<Product>\Application Data". CreateDirectory also builds any
                ' missing parent folders, which File.Copy needs because it will not create the
                ' target's folder.
                Directory.CreateDirectory(IniPath.Substring(0, IniPath.LastIndexOf("\")) & "\Application Data")
                File.Copy(My.Application.Info.DirectoryPath & "\Components\EXQL.ini", IniPath)
            End If
            If File.Exists(IniPath) Then
                objIniFile = New INIFile(IniPath)
            Else
                MsgBox("No INI information available at " & vbCrLf & IniPath)
                Exit Sub
            End If
            ' The ERP value is also copied into the shared GlobalDefResults.DefaultERP, so code
            ' outside this class sees it without holding this object.
            ERP = objIniFile.GetString("MiscSettings", "ERP", "")
            GlobalDefResults.DefaultERP = ERP
            ' Values come back as text and are converted implicitly to each field's type. A stored
            ' value that is not a number, or not True or False for Boolean fields, throws. The
            ' Catch below then stops the load, leaving every later field at its previous value.
            wLocationX = objIniFile.GetString("MiscSettings", "wLocationX", 1)
            wLocationY = objIniFile.GetString("MiscSettings", "wLocationY", 1)
            ' The default 0 is FormWindowState.Normal, 1 is Minimized and 2 is Maximized.
            wWindowState = objIniFile.GetString("MiscSettings", "wWindowState", 0)
            EnforceFileSystemView = objIniFile.GetString("MiscSettings", "EnforceFileSystemView", True)
            StartInFileSystemView = objIniFile.GetString("MiscSettings", "StartInFileSystemView", True)
            DefaultFolderForEDQs = objIniFile.GetString("MiscSettings", "DefaultFolderForEDQs", GlobalDefResults.gPublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Queries")
            Excel2007ListObjects = objIniFile.GetString("MiscSettings", "Excel2007ListObjects", True)
            LimitTo64KRows = objIniFile.GetString("MiscSettings", "LimitTo64KRows", True)
            CutAndPasteEnglishLocale = objIniFile.GetString("MiscSettings", "CutAndPasteEnglishLocale", False)
            RTLRender = objIniFile.GetString("MiscSettings", "RTLRender", False)
            QueryTimeOut = objIniFile.GetString("MiscSettings", "QueryTimeOut", "120")
            ProgressBar = objIniFile.GetString("MiscSettings", "ProgressBar", False)
            ' The key is spelled "SharedConnectiions" here and in SaveINI. Both must change
            ' together, or saved values stop being read back.
            SharedConnections = objIniFile.GetString("MiscSettings", "SharedConnectiions", True)
            Debug = objIniFile.GetString("MiscSettings", "Debug", False)
            ' StartAsViewer is stored under the key "Viewer", not under its own name.
            StartAsViewer = objIniFile.GetString("MiscSettings", "Viewer", False)
            ' LicByPass is True only when HelpLevel is exactly the text "1.33". Any other value,
            ' including the "1.0" used when the key is missing, gives False. SaveINI writes one of
            ' these two strings back.
            If objIniFile.GetString("MiscSettings", "HelpLevel", "1.0") = "1.33" Then LicByPass = True Else LicByPass = False
            ASPath = objIniFile.GetString("DataLocations", "ASPath", "")
            ' These six integers are the red, green and blue parts of the two row colours. The
            ' defaults 224 and 255 match the field comments.
            ER_R = objIniFile.GetString("MiscSettings", "ER_R", 224)
            ER_G = objIniFile.GetString("MiscSettings", "ER_G", 224)
            ER_B = objIniFile.GetString("MiscSettings", "ER_B", 224)
            OR_R = objIniFile.GetString("MiscSettings", "OR_R", 255)
            OR_G = objIniFile.GetString("MiscSettings", "OR_G", 255)
            OR_B = objIniFile.GetString("MiscSettings", "OR_B", 255)
            Lang_en_US = objIniFile.GetString("Language", "en-US", True)
            Lang_es = objIniFile.GetString("Language", "es", False)
            CBS = objIniFile.GetString("MiscSettings", "CBS", False)
            CBS_pw = objIniFile.GetString("MiscSettings", "CBS_pw", "")
            ' The default here is the same Application Data folder that the seeding step above
            ' creates beside the INI file.
            ExqlMast = objIniFile.GetString("DataLocations", "ExQLMast", GlobalDefResults.gPublicDocumentsPath & "\" & rm.GetString("Company_Name") & "\" & rm.GetString("ProductName") & "\Application Data")
            PublicRoot = objIniFile.GetString("DataLocations", "PublicRoot", "")
            LayoutRoot = objIniFile.GetString("DataLocations", "LayoutRoot", "")
            config = objIniFile.GetString("DataLocations", "Config", "")
            installed = objIniFile.GetString("DataLocations", "Installed", "")
            ' InstalledPath reads the same key as installed. Only its copy gets the case-sensitive
            ' prefix replacement, so "C:\Analytics\QueryDesigner\bin\x" becomes "C:\Program
            ' Files\<Company>\x". Text without that prefix is left unchanged.
            InstalledPath = objIniFile.GetString("DataLocations", "Installed", "")
            InstalledPath = InstalledPath.Replace("C:\Analytics\QueryDesigner\bin", "C:\Program Files\" & rm.GetString("Company_Name"))

            NoRecordFound = objIniFile.GetString("MiscSettings", "NoRecordFound", "")
            ' The string defaults "500" and "1000" are converted to Integer like the stored
            ' values.
            DetailFirstWarning = objIniFile.GetString("MiscSettings", "DetailFirstWarning", "500")
            DetailSubsqWarning = objIniFile.GetString("MiscSettings", "DetailSubsqWarning", "1000")
            HostQueryLib = objIniFile.GetString("MiscSettings", "HostQueryLib", "")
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
            ' The fallback "5" applies only when the read gives Nothing. An empty string is kept
            ' as it is.
            If OnlineTimeout Is Nothing Then
                OnlineTimeout = "5"
            End If
        Catch ex As Exception
            ' Fields read before the failing key keep their new values, and objIniFile stays open
            ' on the file.
            MsgBox("Error loading from INI File " & ex.Message, , "Error loading INI File")
        End Try
    End Sub
    ''' <summary>
    ''' Maps Nothing to an empty string and returns any other input unchanged, so callers can
    ''' concatenate or compare without a null check.
    ''' </summary>
    Public Function NN(ByVal inst As String) As String
        If inst Is Nothing Then Return "" Else Return inst
    End Function
    ''' <summary>
    ''' Writes every persisted field back under the same sections and keys LoadINI reads. The file
    ''' must already exist, because this method only reports a missing file and never creates one.
    ''' In practice, a LoadINI that found or seeded the file, or an explicit FileName, has to come
    ''' first.
    ''' </summary>
    Public Sub SaveINI(Optional ByVal FileName As String = "")
        Try
            ' Passing a FileName permanently retargets IniPath, so later saves without an argument
            ' go to the same file.
            If FileName <> "" Then IniPath = FileName
            If File.Exists(IniPath) Then
                objIniFile = New INIFile(IniPath)
            Else
                MsgBox("No INI information available" & IniPath)
                Exit Sub
            End If
            ' Non-string fields are converted to text by implicit conversion. For example, a
            ' Boolean becomes "True" or "False", which LoadINI turns back into the same value.
            objIniFile.WriteString("MiscSettings", "ERP", ERP)
            objIniFile.WriteString("MiscSettings", "wLocationX", wLocationX)
            objIniFile.WriteString("MiscSettings", "wLocationY", wLocationY)
            objIniFile.WriteString("MiscSettings", "wWindowState", wWindowState)
            objIniFile.WriteString("MiscSettings", "EnforceFileSystemView", EnforceFileSystemView)
            objIniFile.WriteString("MiscSettings", "StartInFileSystemView", StartInFileSystemView)
            objIniFile.WriteString("MiscSettings", "DefaultFolderForEDQs", DefaultFolderForEDQs)
            objIniFile.WriteString("MiscSettings", "Excel2007ListObjects", Excel2007ListObjects)
            objIniFile.WriteString("MiscSettings", "LimitTo64KRows", LimitTo64KRows)
            objIniFile.WriteString("MiscSettings", "CutAndPasteEnglishLocale", CutAndPasteEnglishLocale)
            objIniFile.WriteString("MiscSettings", "QueryTimeOut", QueryTimeOut)
            objIniFile.WriteString("MiscSettings", "RTLRender", RTLRender)
            objIniFile.WriteString("MiscSettings", "ProgressBar", ProgressBar)
            ' Keeps the HelpLevel round trip with LoadINI. True is written as "1.33", and False as
            ' "1.0", which reads back as False.
            If LicByPass = True Then objIniFile.WriteString("MiscSettings", "HelpLevel", "1.33") Else objIniFile.WriteString("MiscSettings", "HelpLevel", "1.0")
            objIniFile.WriteString("DataLocations", "ASPath", ASPath)
            objIniFile.WriteString("MiscSettings", "ER_R", ER_R)
            objIniFile.WriteString("MiscSettings", "ER_G", ER_G)
            objIniFile.WriteString("MiscSettings", "ER_B", ER_B)
            objIniFile.WriteString("MiscSettings", "OR_R", OR_R)
            objIniFile.WriteString("MiscSettings", "OR_G", OR_G)
            objIniFile.WriteString("MiscSettings", "OR_B", OR_B)
            objIniFile.WriteString("Language", "en-US", Lang_en_US)
            objIniFile.WriteString("Language", "es", Lang_es)
            ' Uses the same "SharedConnectiions" spelling as LoadINI so the value round-trips.
            objIniFile.WriteString("MiscSettings", "SharedConnectiions", SharedConnections)
            objIniFile.WriteString("MiscSettings", "Debug", Debug)
            objIniFile.WriteString("MiscSettings", "Viewer", StartAsViewer)
            objIniFile.WriteString("MiscSettings", "CBS", CBS)
            objIniFile.WriteString("MiscSettings", "CBS_pw", CBS_pw)
            objIniFile.WriteString("DataLocations", "ExQLMast", ExqlMast)
            objIniFile.WriteString("DataLocations", "PublicRoot", PublicRoot)
            objIniFile.WriteString("DataLocations", "LayoutRoot", LayoutRoot)
            objIniFile.WriteString("DataLocations", "Config", config)
            ' Only the raw installed value is saved. The prefix-replaced InstalledPath is rebuilt
            ' on every load rather than stored.
            objIniFile.WriteString("DataLocations", "Installed", installed)
            objIniFile.WriteString("MiscSettings", "NoRecordFound", NoRecordFound)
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
            ' An OnlineTimeout that was Nothing at load was already replaced with "5", so that
            ' value is written out here.
            objIniFile.WriteString("MiscSettings", "OnlineTimeout", OnlineTimeout)

        Catch ex As Exception
            ' Keys written before the failure stay in the file, so the file may hold a mix of new
            ' and old values.
            MsgBox("Error saving INI File " & ex.Message, , "Error saving INI File")
        End Try
    End Sub
End Class
End Namespace
