Imports ADODB
Imports System.IO
Imports System.Text
Imports System.Data.OracleClient
Imports System.Threading
Imports System.Management
Imports System.Net
Imports System.Security.Permissions
Imports System.Data.OleDb

Namespace JalveMex
Partial Public Class EXQLAction

    ''' <summary>
    ''' Sets GlobalDefResults.MaxUniqueQueries, LicenseType and ValidateUser from the online
    ''' userstatus page, lets a locally stored key raise the limit, and saves type and limit into
    ''' the personal settings file. When the request or the parsing fails, the inner Catch rebuilds
    ''' the same values from what was saved last time. The two paths must therefore keep identical
    ''' key checks and the same save at the end.
    ''' </summary>
    Public Sub GetRegisteredUserQueryLimit()
        'limit number of queries if user is registered in ExQL 
        '-1 unlimited, otherwise a positive integer to check against
        Dim wrWebRequest As System.Net.WebRequest
        Dim resp As System.Net.HttpWebResponse
        Dim sPathAndQuery As String
        reloadPersonalSettings()
        ' Baseline limit of 2. Every branch below either keeps this restricted value or replaces
        ' it, and 99999 is used as the unlimited marker.
        GlobalDefResults.MaxUniqueQueries = 2

        Try
            Dim strLicense As String
            strLicense = ""

            Dim subresults() As String

            sPathAndQuery = GlobalDefResults.SSPersonalIni.OnlineWebLocation
            Try
                Dim Parms As String = ""
                ' Either form of base location ends up with exactly one slash before the page
                ' name.
                If GlobalDefResults.SSPersonalIni.OnlineWebLocation.EndsWith("/") Then
                    sPathAndQuery = GlobalDefResults.SSPersonalIni.OnlineWebLocation & "userstatus.aspx"
                Else
                    sPathAndQuery = GlobalDefResults.SSPersonalIni.OnlineWebLocation & "/userstatus.aspx"
                End If

                ' The registration GUID, the Windows user found by GetCurrentUser and the stored
                ' license key go out as query-string values. If CurrentUser has not been set yet,
                ' the server receives an empty user.
                Parms &= "?uid=" & GlobalDefResults.SSPersonalIni.RegisteredGUID
                Parms &= "&windowsuser=" & CurrentUser
                Parms &= "&licensekey=" & GlobalDefResults.SSPersonalIni.License
                sPathAndQuery &= Parms

                wrWebRequest = System.Net.WebRequest.Create(sPathAndQuery)

                If ExqlINI.Proxy Then
                    ' The proxy is built from the INI host and port, its address is parsed back
                    ' into a Uri and reassigned, and the INI user name and password become its
                    ' credentials. The same block recurs in SetStandardUser and
                    ' IsConnectionAvailable, so a change here belongs in all three.
                    Dim proxy As New WebProxy(ExqlINI.ProxyAddress, CInt(ExqlINI.ProxyPort))
                    Dim username As String = ExqlINI.ProxyUsername
                    Dim password As String = ExqlINI.ProxyPassword
                    Dim ProxyAddress = proxy.Address.OriginalString
                    Dim uri As Uri = New System.Uri(ProxyAddress)
                    proxy.Address = uri
                    proxy.Credentials = New System.Net.NetworkCredential(username, password)
                    wrWebRequest.Proxy = proxy
                    If ExqlINI.Debug Then
                        AddtoEventLog("GetRegisteredUserQueryLimit Proxy: " & ProxyAddress)
                    End If
                End If

                If ExqlINI.Debug Then
                    AddtoEventLog("GetRegisteredUserQueryLimit: " & sPathAndQuery)
                End If
                ' OnlineTimeout holds seconds: 30 gives a limit of 30000 milliseconds. A value
                ' beyond Short range overflows in CShort and lands in the Catch below.
                wrWebRequest.Timeout = CShort(ExqlINI.OnlineTimeout) * 1000
                ' GetResponse blocks for up to the timeout. An HTTP error status raises a
                ' WebException here, so that case also takes the offline fallback in the Catch.
                resp = wrWebRequest.GetResponse()
                If ExqlINI.Debug Then
                    AddtoEventLog("GetRegisteredUserQueryLimit Status: " & resp.StatusCode)
                End If
                If ExqlINI.Debug Then
                    AddtoEventLog("GetRegisteredUserQueryLimit StatusDescription: " & resp.StatusDescription)
                End If
                ' The status description carries semicolon-separated fields: 0 license type, 1
                ' email-validated flag, 2 query limit, 3 user state. A reply of
                ' "Standard;TRUE;50;Enabled" sets type Standard, user state Enabled, limit 50 and
                ' a validated email.
                If (resp.StatusCode = HttpStatusCode.OK) And (resp.StatusDescription.Contains(";") = True) Then
                    subresults = resp.StatusDescription.Split(";")
                    GlobalDefResults.LicenseType = subresults(0)
                    GlobalDefResults.ValidateUser = subresults(3)
                    If (subresults.GetUpperBound(0) = 3) Or (subresults.GetUpperBound(0) = 1) Then
                        ' The limit field is compared with -1 through late-bound conversion. "-1"
                        ' becomes 99999, any other number is taken as is, and a non-numeric field
                        ' throws into the Catch.
                        If subresults(2).ToUpper = -1 Then
                            GlobalDefResults.MaxUniqueQueries = 99999
                        Else
                            GlobalDefResults.MaxUniqueQueries = CInt(subresults(2))
                        End If
                        Dim sValidated As String
                        sValidated = subresults(1)
                        ' Only FALSE, in any case, marks the email as unvalidated and switches
                        ' online access off. Any other text switches it on.
                        If sValidated.ToUpper = "FALSE" Then
                            GlobalDefResults.blnValidatedEmail = False
                            GlobalDefResults.SSPersonalIni.EnableOnlineAccess = False
                            GlobalDefResults.AddToErrorLog("", "User has not been validated via email - Query limiter in effect (2)", TraceEventType.Warning)
                        Else
                            GlobalDefResults.blnValidatedEmail = True
                            GlobalDefResults.SSPersonalIni.EnableOnlineAccess = True
                        End If
                    End If
                Else
                    ' A non-OK status or a description without a semicolon counts as an evaluation
                    ' user limited to 2 queries.
                    GlobalDefResults.MaxUniqueQueries = 2
                    GlobalDefResults.LicenseType = "Evaluation"
                End If
                ' With manual registration, only the first and last characters of the stored key
                ' matter. HexToString reads them together as one hex byte, and the result must be
                ' S or P to grant Standard or Professional with 99999 queries. Anything else
                ' leaves the server's answer untouched.
                If GlobalDefResults.bManualReg Then

                    Dim sl As String
                    sl = GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Substring(0, 1) & GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Substring(GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Length - 1, 1)
                    sl = HexToString(sl)
                    If sl = "S" Then
                        GlobalDefResults.LicenseType = "Standard"
                        GlobalDefResults.MaxUniqueQueries = 99999
                    ElseIf sl = "P" Then
                        GlobalDefResults.LicenseType = "Professional"
                        GlobalDefResults.MaxUniqueQueries = 99999
                    End If
                Else
                    'new licensing code
                    If GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA <> Nothing Then
                        Dim sl As String
                        Dim sUser As String
                        ' The newer scheme also ties the key to the user. Its middle characters,
                        ' without the first and last, must equal CurrentUser in StringToHex form
                        ' with the spaces stripped, so user "ab" needs a middle of "6162". Only
                        ' then do the outer two characters choose S or P as in the manual case.
                        sl = GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Substring(0, 1) & GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Substring(GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Length - 1, 1)
                        sUser = StringToHex(CurrentUser)
                        If GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Substring(1, GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Length - 2) = sUser.Replace(" ", "") Then
                            sl = HexToString(sl)
                            If sl = "S" Then
                                GlobalDefResults.LicenseType = "Standard"
                                GlobalDefResults.MaxUniqueQueries = 99999
                            ElseIf sl = "P" Then
                                GlobalDefResults.LicenseType = "Professional"
                                GlobalDefResults.MaxUniqueQueries = 99999
                            End If
                        End If
                    End If
                End If
                ' This check comes after the key tests, so a disabled user gets 0 queries even
                ' with a Standard or Professional key.
                If GlobalDefResults.ValidateUser = "Disabled" Then
                    GlobalDefResults.MaxUniqueQueries = 0
                End If
                GlobalDefResults.SSPersonalIni.Type = GlobalDefResults.LicenseType
                GlobalDefResults.SSPersonalIni.MaxUniqueQueries = GlobalDefResults.MaxUniqueQueries
                ' Saving here lets the Catch reuse this type and limit the next time the server
                ' cannot be reached.
                GlobalDefResults.SSPersonalIni.Save(GlobalDefResults.SSPersonalFile)
                resp.Close()
                resp = Nothing
                wrWebRequest = Nothing
            Catch ex As Exception
                GlobalDefResults.AddToErrorLog("", "Unable to get max Queries from Online system " & ex.Message, TraceEventType.Error)
                ' Offline fallback from the saved limit: 0 is replaced by 2 and written back, a
                ' positive value is reused, and a negative one gives 2 without touching the saved
                ' value.
                If GlobalDefResults.SSPersonalIni.MaxUniqueQueries = 0 Then
                    GlobalDefResults.MaxUniqueQueries = 2
                    GlobalDefResults.SSPersonalIni.MaxUniqueQueries = GlobalDefResults.MaxUniqueQueries
                ElseIf GlobalDefResults.SSPersonalIni.MaxUniqueQueries > 0 Then
                    GlobalDefResults.MaxUniqueQueries = GlobalDefResults.SSPersonalIni.MaxUniqueQueries
                Else
                    GlobalDefResults.MaxUniqueQueries = 2
                End If
                ' Any non-empty saved type is reused. A saved type of Nothing compares as empty
                ' and is replaced by Evaluation.
                If GlobalDefResults.SSPersonalIni.Type > "" Then
                    GlobalDefResults.LicenseType = GlobalDefResults.SSPersonalIni.Type
                Else
                    GlobalDefResults.SSPersonalIni.Type = "Evaluation"
                    GlobalDefResults.LicenseType = GlobalDefResults.SSPersonalIni.Type
                End If
                'evaluation of license used toevaluate search and number of queries allowed
                'check to ensure that the license is converetd to string
                If GlobalDefResults.bManualReg Then
                    ' These are the same key checks as on the online path, so a valid key still
                    ' grants 99999 while offline.
                    Dim sl As String
                    sl = GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Substring(0, 1) & GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Substring(GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Length - 1, 1)
                    sl = HexToString(sl)
                    If sl = "S" Then
                        GlobalDefResults.LicenseType = "Standard"
                        GlobalDefResults.MaxUniqueQueries = 99999
                    ElseIf sl = "P" Then
                        GlobalDefResults.LicenseType = "Professional"
                        GlobalDefResults.MaxUniqueQueries = 99999
                    End If
                Else
                    'new licensing code
                    If GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA <> Nothing Then
                        Dim sl As String
                        Dim sUser As String
                        sl = GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Substring(0, 1) & GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Substring(GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Length - 1, 1)
                        sUser = StringToHex(CurrentUser)
                        If GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Substring(1, GlobalDefResults.SSPersonalIni.A25B567401E14DB8BEA.Length - 2) = sUser.Replace(" ", "") Then
                            sl = HexToString(sl)
                            If sl = "S" Then
                                GlobalDefResults.LicenseType = "Standard"
                                GlobalDefResults.MaxUniqueQueries = 99999
                            ElseIf sl = "P" Then
                                GlobalDefResults.LicenseType = "Professional"
                                GlobalDefResults.MaxUniqueQueries = 99999
                            End If
                        End If
                    End If
                End If
                ' Saved again so the fallback values, including a replaced 0 limit, carry over to
                ' the next call.
                GlobalDefResults.SSPersonalIni.Type = GlobalDefResults.LicenseType
                GlobalDefResults.SSPersonalIni.MaxUniqueQueries = GlobalDefResults.MaxUniqueQueries
                GlobalDefResults.SSPersonalIni.Save(GlobalDefResults.SSPersonalFile)
            End Try

        Catch ex As Exception
            ' Reached only when the inner Catch itself throws. MaxUniqueQueries then keeps the
            ' last value assigned before the throw.
            GlobalDefResults.AddToErrorLog("", "Error in GetRegisteredUserQueryLimit " & ex.Message, TraceEventType.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Fills CurrentUser with the owner of the first explorer.exe process that WMI reports, falling
    ''' back to the environment user name when that yields nothing. The result feeds both the
    ''' userstatus query and the user match in the license key check, so a change in how it is found
    ''' changes which keys match.
    ''' </summary>
    Private Sub GetCurrentUser()
        ' Loaded first so that the Debug flag and InstalledPath used in the logging below hold
        ' current INI values.
        ExqlINI.LoadINI()
        ' WMI is not there under Mono (SelectQuery throws NotImplementedException): the user name below is used then.
        Try
        Dim objSelectQuery As New System.Management.SelectQuery("Win32_Process")
        Using objSearcher As New System.Management.ManagementObjectSearcher(objSelectQuery)
        Using objResults As System.Management.ManagementObjectCollection = objSearcher.Get()
        ' Processes come in WMI enumeration order and the first explorer.exe matched wins, which
        ' decides the user when several people are logged on.
        For Each objManagement As System.Management.ManagementObject In objResults
            Try
            If objManagement.Item("Name").ToString.ToUpper = "EXPLORER.EXE" Then
                If ExqlINI.Debug Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "GetCurrentUser Proc: " & objManagement.Item("Name"), TraceEventType.Information)
                End If
                ' GetOwner writes the user name into element 0 and the domain into element 1 of
                ' this two-element array.
                Dim args(1) As String
                objManagement.InvokeMethod("GetOwner", args)
                If ExqlINI.Debug Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "GetCurrentUser User: " & args(0), TraceEventType.Information)
                End If
                CurrentUser = args(0)
                Exit For
            End If
            Finally
                ' This also runs for the matching object, because Exit For leaves through this
                ' Finally.
                objManagement.Dispose()
            End Try
        Next
        End Using
        End Using
        Catch ex As Exception
            AddtoEventLog("EXQLAction: WMI " & ex.Message)
        End Try
        ' Normalized so that string calls on CurrentUser, such as StringToHex, never see Nothing.
        If CurrentUser Is Nothing Then
            CurrentUser = ""
        End If
        If CurrentUser = "" Then
            AddtoEventLog("EXQLAction: CurrentUser='', Get WindowsIdentity")
            CurrentUser = System.Environment.UserName
        End If
        AddtoEventLog("EXQLAction: CurrentUser = " & CurrentUser)
    End Sub

    ''' <summary>
    ''' Asks the online setuserrole page to set this registration to the standard role with a query
    ''' limit of 2. Returns "OK" when the server answers 200 with the exact description Success, and
    ''' the server's description for any other answer. Returns Nothing when an exception is caught,
    ''' since the function value is then never assigned.
    ''' </summary>
    Public Function SetStandardUser() As String
        Dim wrWebRequest As System.Net.WebRequest
        Dim resp As System.Net.HttpWebResponse
        Dim sPathAndQuery As String = GlobalDefResults.SSPersonalIni.OnlineWebLocation

        Try
            Dim Parms As String = ""
            If GlobalDefResults.SSPersonalIni.OnlineWebLocation.EndsWith("/") Then
                sPathAndQuery = GlobalDefResults.SSPersonalIni.OnlineWebLocation & "setuserrole.aspx"
            Else
                sPathAndQuery = GlobalDefResults.SSPersonalIni.OnlineWebLocation & "/setuserrole.aspx"
            End If

            Parms &= "?UID=" & GlobalDefResults.SSPersonalIni.RegisteredGUID
            Parms &= "&Role=standard"
            Parms &= "&QueryLimit=2"
            sPathAndQuery &= Parms

            wrWebRequest = System.Net.WebRequest.Create(sPathAndQuery)
            If ExqlINI.Proxy Then
                Dim proxy As New WebProxy(ExqlINI.ProxyAddress, CInt(ExqlINI.ProxyPort))
                Dim username As String = ExqlINI.ProxyUsername
                Dim password As String = ExqlINI.ProxyPassword
                Dim ProxyAddress = proxy.Address.OriginalString
                Dim uri As Uri = New System.Uri(ProxyAddress)
                proxy.Address = uri
                proxy.Credentials = New System.Net.NetworkCredential(username, password)
                wrWebRequest.Proxy = proxy
            End If

            wrWebRequest.Timeout = CShort(ExqlINI.OnlineTimeout) * 1000
            resp = wrWebRequest.GetResponse()
            If ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "SetUserRole GUID: " & GlobalDefResults.SSPersonalIni.RegisteredGUID, TraceEventType.Information)
            End If
            If ExqlINI.Debug Then
                GlobalDefResults.AddToErrorLog("", "SetUserRole: " & sPathAndQuery, TraceEventType.Information)
            End If
            If (resp.StatusCode = HttpStatusCode.OK) And (resp.StatusDescription = "Success") Then
                SetStandardUser = "OK"
                If ExqlINI.Debug Then
                    GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "SetUserRole StatusDescription: " & SetStandardUser, TraceEventType.Information)
                End If
            Else
                SetStandardUser = resp.StatusDescription
                GlobalDefResults.AddToErrorLog(ExqlINI.InstalledPath, "SetUserRole StatusDescription: " & SetStandardUser, TraceEventType.Error)
            End If
            resp.Close()
            resp = Nothing
            wrWebRequest = Nothing
        Catch ex As Exception
            GlobalDefResults.AddToErrorLog("", "Error in SetStandardUser: " & ex.Message, TraceEventType.Error)
        End Try

    End Function

    Public Function GetLicenseType() As String

        Return GlobalDefResults.LicenseType
    End Function

    Public Function GetValidateUser() As String
        Return GlobalDefResults.ValidateUser
    End Function

    ''' <summary>
    ''' The Boolean flag is returned converted to the text True or False.
    ''' </summary>
    Public Function GetUserConfirmed() As String
        Return GlobalDefResults.blnValidatedEmail
    End Function

    ''' <summary>
    ''' Each call makes a full online refresh through GetRegisteredUserQueryLimit before reading the
    ''' saved limit. At that point the saved limit equals GlobalDefResults.MaxUniqueQueries.
    ''' </summary>
    Public Function GetMaxQueries()
        GetRegisteredUserQueryLimit()
        Dim iMaxQueries As Integer = GlobalDefResults.SSPersonalIni.MaxUniqueQueries
        Return iMaxQueries
    End Function

    Public Function GetRegisteredGUID()
        Dim sGUID As String = GlobalDefResults.SSPersonalIni.RegisteredGUID
        Return sGUID
    End Function

    Public Sub ShowRegistration()
        Dim rf As New frm_RegisterOnline
        rf.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opened non-modally, unlike the other forms here, and only while the personal setting asks
    ''' for it.
    ''' </summary>
    Public Sub ShowStartup()
        If GlobalDefResults.SSPersonalIni.ShowStartup Then
            Dim frm As New frmStartup
            frm.Show()
        End If
    End Sub

    Public Function GetText(ByVal key As String) As String
        Return rm.GetString(key)
    End Function

    ''' <summary>
    ''' True only when the base online location answers with status 200. Any other status or any
    ''' exception yields False, with exception messages written to the event log.
    ''' </summary>
    Public Function IsConnectionAvailable() As Boolean
        Try
            Dim objWebReq As HttpWebRequest = CType(WebRequest.Create(GlobalDefResults.SSPersonalIni.OnlineWebLocation), HttpWebRequest)
            If ExqlINI.Proxy Then
                Dim proxy As New WebProxy(ExqlINI.ProxyAddress, CInt(ExqlINI.ProxyPort))
                Dim username As String = ExqlINI.ProxyUsername
                Dim password As String = ExqlINI.ProxyPassword
                Dim ProxyAddress = proxy.Address.OriginalString
                Dim uri As Uri = New System.Uri(ProxyAddress)
                proxy.Address = uri
                proxy.Credentials = New System.Net.NetworkCredential(username, password)
                objWebReq.Proxy = proxy
                If ExqlINI.Debug Then
                    AddtoEventLog("IsConnectionAvailable Proxy: " & ProxyAddress)
                End If
            End If
            Dim objWebRes As HttpWebResponse = CType(objWebReq.GetResponse, HttpWebResponse)

            If objWebRes.StatusCode = HttpStatusCode.OK Then
                IsConnectionAvailable = True
            End If
            objWebRes.Close()

        Catch webEx As WebException
            AddtoEventLog("IsConnectionAvailable: " & webEx.Message)
            Return False
        Catch ex As Exception
            AddtoEventLog("IsConnectionAvailable: " & ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Refreshes the query limit first, then opens the search dialog modally and returns whatever
    ''' query it left in gRetrievedQuery.
    ''' </summary>
    Public Function SearchOnline() As String
        GetRegisteredUserQueryLimit()
        ' A query retrieved online is given one of these connections (frm_SelectConnection), as in FormulaAssist.
        GlobalDefResults.AllConnectionsCollection = TheseConnections
        ' Cleared before the dialog so that a query from an earlier search is not returned when
        ' the user closes without choosing one.
        GlobalDefResults.gRetrievedQuery = String.Empty
        Dim wb As New frmWebSearch(ExqlINI)
        wb.ShowDialog()
        wb.BringToFront()
        If GlobalDefResults.gRetrievedQuery <> "" Then Return GlobalDefResults.gRetrievedQuery
        ' When nothing was retrieved, 0 is returned, converted to the string "0".
        Return 0
    End Function

    ''' <summary>
    ''' Registers the add-in under HKCU Software\Microsoft\Office\Excel\Addins with the name from
    ''' Registry_RibbonName. It creates each missing key level and writes only the values that are
    ''' not present yet. The Manifest value is checked first and written last, so a run that fails
    ''' partway leaves no Manifest and the next call tries again.
    ''' </summary>
    Public Sub LoadRibbon()
        Dim sKey As String
        Dim rKey As Microsoft.Win32.RegistryKey
        Dim sKeyFound As Boolean = False
        AddtoEventLog("Begin LoadRibbon: " & rm.GetString("Registry_RibbonName"))
        Try
            ' Registry.GetValue returns Nothing when the key or value is absent, so a first run
            ' falls through to the key creation below.
            sKey = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\Excel\Addins\" & rm.GetString("Registry_RibbonName"), "Manifest", Nothing)
            If Not sKey = Nothing Then
                'ignore if already exists
                AddtoEventLog("Ribbon already loaded")
                Exit Sub
            End If
            rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office", True)
            ' Each missing level is created so that the OpenSubKey call on the deeper path that
            ' follows finds its key.
            For i As Integer = 0 To rKey.SubKeyCount - 1
                If rKey.GetSubKeyNames(i) = "Excel" Then
                    sKeyFound = True
                    Exit For
                End If
            Next
            'create key if not found
            If sKeyFound = False Then
                rKey.CreateSubKey("Excel").Close()
            End If
            sKeyFound = False
            rKey.Close()
            rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\Excel", True)
            For i As Integer = 0 To rKey.SubKeyCount - 1
                If rKey.GetSubKeyNames(i) = "Addins" Then
                    sKeyFound = True
                    Exit For
                End If
            Next
            'create key if not found
            If sKeyFound = False Then
                rKey.CreateSubKey("Addins").Close()
            End If
            sKeyFound = False
            rKey.Close()
            rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\Excel\Addins", True)
            For i As Integer = 0 To rKey.SubKeyCount - 1
                If rKey.GetSubKeyNames(i) = rm.GetString("Registry_RibbonName") Then
                    sKeyFound = True
                    Exit For
                End If
            Next
            'create key if not found
            If sKeyFound = False Then
                rKey.CreateSubKey(rm.GetString("Registry_RibbonName")).Close()
            End If
            sKeyFound = False
            sKey = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\Excel\Addins\" & rm.GetString("Registry_RibbonName"), "Description", Nothing)
            'create key if not found
            If sKey Is Nothing Then
                ' rKey still points at the Addins key here. Each value block closes the current
                ' handle and reopens the add-in's own key as writable before calling SetValue.
                rKey.Close()
                rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\Excel\Addins\" & rm.GetString("Registry_RibbonName"), True)
                rKey.SetValue("Description", rm.GetString("Registry_RibbonName") & " - Excel Add-in created with Visual Studio Tools for Office", Microsoft.Win32.RegistryValueKind.String)
            Else

            End If
            sKey = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\Excel\Addins\" & rm.GetString("Registry_RibbonName"), "FriendlyName", Nothing)
            'create key if not found
            If sKey Is Nothing Then
                rKey.Close()
                rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\Excel\Addins\" & rm.GetString("Registry_RibbonName"), True)
                rKey.SetValue("FriendlyName", rm.GetString("Registry_RibbonName"), Microsoft.Win32.RegistryValueKind.String)
            Else

            End If
            sKey = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\Excel\Addins\" & rm.GetString("Registry_RibbonName"), "LoadBehavior", Nothing)
            'create key if not found
            If sKey Is Nothing Then
                rKey.Close()
                rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\Excel\Addins\" & rm.GetString("Registry_RibbonName"), True)
                ' 3 asks Office to load the add-in at startup.
                rKey.SetValue("LoadBehavior", 3, Microsoft.Win32.RegistryValueKind.DWord)
            Else

            End If
            'add deployment file to trigger the addin
            sKey = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Office\Excel\Addins\" & rm.GetString("Registry_RibbonName"), "Manifest", Nothing)
            'create key if not found
            If sKey Is Nothing Then
                rKey.Close()
                rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Office\Excel\Addins\" & rm.GetString("Registry_RibbonName"), True)
                ' Points to the .vsto file in this assembly's folder. The |vstolocal suffix tells
                ' the Office runtime to load it from that folder.
                rKey.SetValue("Manifest", My.Application.Info.DirectoryPath & "\" & rm.GetString("Registry_RibbonName") & ".vsto|vstolocal", Microsoft.Win32.RegistryValueKind.String)
            Else

            End If


            AddtoEventLog("Ribbon created and will be loaded after Excel restart")
        Catch ex As Exception
            AddtoEventLog("Ribbon creation failed: " & ex.Message)
        Finally
            ' rKey stays Nothing if the failure came before the first OpenSubKey, hence the check.
            If rKey IsNot Nothing Then rKey.Close()
        End Try

    End Sub

    ''' <summary>
    ''' True only when the proxy dialog closes with OK.
    ''' </summary>
    Public Function UseProxy() As Boolean
        Dim frmPrx As frmProxy
        frmPrx = New frmProxy
        frmPrx.ShowDialog()
        If frmPrx.DialogResult = Windows.Forms.DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Re-reads the INI and returns the proxy flag, address, port, user name and password joined by
    ''' commas in that order.
    ''' </summary>
    Public Function GetProxyCredentials() As String
        ExqlINI.LoadINI()
        Dim result As String
        result = ExqlINI.Proxy & "," & _
            ExqlINI.ProxyAddress & "," & _
            ExqlINI.ProxyPort & "," & _
            ExqlINI.ProxyUsername & "," & _
            ExqlINI.ProxyPassword
        Return result
    End Function

    Public Sub PurchaseLicense()
        Dim wp As New frmWebPage
        wp.ShowDialog()
    End Sub

    Public Sub RegisterPublisher()
        Dim wp As New frmWebRegisterPublisher
        wp.ShowDialog()
    End Sub


    ''' <summary>
    ''' Turns each character's code into two uppercase hex digits, each preceded by a space: "Ab"
    ''' gives " 41 62". An empty input leaves sTmp unassigned, so the function returns Nothing.
    ''' </summary>
    Public Function StringToHex(ByVal strToHex As String) As String
        Dim l As Long
        Dim s As String
        Dim sTmp As String

        For l = 1 To Len(strToHex)
            s = Hex$(Asc(Mid$(strToHex, l, 1)))
            ' Codes below 16 get a leading zero so that every character takes two digits.
            If Len(s) = 1 Then
                s = "0" & s
            End If
            sTmp = sTmp + Space(1) + s
        Next l

        StringToHex = sTmp
    End Function

    ''' <summary>
    ''' Reads the input two characters at a time as hex and turns each pair back into a character:
    ''' "4142" gives "AB". With an odd length the last digit is read alone, and an empty input
    ''' returns Nothing.
    ''' </summary>
    Public Function HexToString(ByVal HexToStr As String) As String
        Dim sTmp As String
        Dim sVal As String
        Dim i As Integer
        With Me
            For i = 1 To HexToStr.Length Step 2
                sVal = Mid$(HexToStr, i, 2)
                sTmp = sTmp + Chr(Val("&h" & sVal))
            Next
        End With
        HexToString = sTmp
    End Function

End Class
End Namespace
