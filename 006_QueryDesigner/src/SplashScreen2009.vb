Imports C1.Win.C1TrueDBGrid
Imports System.IO
Imports System.Runtime.InteropServices

Imports DevExpress.XtraPrinting
Imports System.Text
Imports System.Diagnostics
''' <summary>
''' Splash form that shows startup progress. It resolves the current user and their personal
''' settings file, then reads the INI file. A license-check loop then decides whether to open the
''' designer window, exit, or close.
''' </summary>
Public Class SplashScreen2009

    ''' <summary>
    ''' Common Documents path with the Company_Name subfolder added, as returned by
    ''' CommonDocumentsFolder(True). It is set in Load before the personal settings path is built
    ''' from it.
    ''' </summary>
    Dim CommonDocs As String
    ''' <summary>
    ''' Filled by GetCurrentUser during Load; both the personal settings file name and the
    ''' windowsuser query parameter in ConnectionStatus depend on it being set first.
    ''' </summary>
    Dim CurrentUser As String
    Dim CSIDL_COMMON_DOCUMENTS As Long = 46

    ''' <summary>
    ''' The Ansi alias means the folder path comes back in the StringBuilder as an ANSI string. A
    ''' return value of zero means success; any other value is an error code, and callers throw on
    ''' it.
    ''' </summary>
    Public Declare Ansi Function SHGetFolderPath Lib "shell32.dll" Alias "SHGetFolderPathA" (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal pszPath As StringBuilder) As Integer

    Private Sub Splash2009_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackgroundImage = rm.GetObject("Splash")
        ' Builds a compact version tag, so version 3.1 build 25 shows as "V3R1M25".
        Label2.Text = "V" & version.Major & "R" & version.Minor & "M" & version.Build
        Label1.Text = rm.GetString("ProductName_Splash")
        ' Product names longer than 15 characters switch to a 12-point bold font so the title
        ' still fits on the splash.
        If Label1.Text.Length > 15 Then
            Label1.Font = New Font("Times New Roman", 12, FontStyle.Bold)
        End If
        ' Showing and repainting here lets the splash appear before the slower folder, WMI and
        ' settings work below blocks the UI thread.
        Me.Show()
        Me.Refresh()

        ' Any failure of the shell call or empty path throws out of Load, since nothing here
        ' catches it.
        CommonDocs = CommonDocumentsFolder(True)

        GetCurrentUser()

        SSPersonalFile = CommonDocs & "\" & rm.GetString("ProductName") & "\" & CurrentUser & "_PersonalSettings.xml"
        SSPersonalIni = DirectCast(SerializableData.Load(SSPersonalFile, GetType(PersonalSettings)), PersonalSettings)

        ProgressBarControl1.Position = 10

        Me.Cursor = Cursors.WaitCursor
        Dim winDir As IntPtr = Nothing
        ' Same folder ID as CSIDL_COMMON_DOCUMENTS, so PublicDocumentsPath receives the bare
        ' Common Documents path, without the Company_Name subfolder CommonDocs has.
        Dim CSIDL_VALUE As Long = 46
        Dim sb As New StringBuilder(300)
        Dim rtn As Integer = SHGetFolderPath(winDir, CInt(CSIDL_VALUE), winDir, 0, sb)

        ' A nonzero result converts to True here, so any error code throws, while success with an
        ' empty path just leaves PublicDocumentsPath unchanged.
        If rtn Then
            Throw New ApplicationException("Can't get window's directory")
        Else
            If sb.ToString.Length > 0 Then
                PublicDocumentsPath = sb.ToString
            End If
        End If
        Application.DoEvents()

        ' The heavy startup work is deferred to the first timer tick, one second after Load, so
        ' the splash and its 10% progress are visible first.
        Timer1.Interval = 1000
        Timer1.Enabled = True


    End Sub

    ''' <summary>
    ''' Finds the owner of the first explorer.exe process WMI returns, taking it as the interactive
    ''' user even when the program runs under another account. With several logged-on users,
    ''' whichever shell process is enumerated first wins.
    ''' </summary>
    Private Sub GetCurrentUser()

        Dim objWMIService As System.Management.ManagementObject
        Dim objItems As System.Management.ManagementObjectCollection

        ' Any WMI failure is swallowed, including one partway through, which also skips the
        ' Dispose calls below.
        Try ' where WMI is missing (Mono), the fallback below takes this machine's user name
        Dim objWMIQuery = New System.Management.SelectQuery("Win32_Process")
        Dim objWMISearch = New System.Management.ManagementObjectSearcher(objWMIQuery)
        Dim strUser As String

        objItems = objWMISearch.Get
        For Each objWMIService In objItems
            If objWMIService("Name").ToString.ToUpper = "EXPLORER.EXE" Then
                If ExqlINI.Debug Then EXQL.AddtoEventLog("SplashScreen2009 > GetCurrentUser Proc: " & objWMIService("Name"))
                Dim astr(1) As String
                ' GetOwner writes its output parameters into the array: element 0 receives the
                ' user name, element 1 the domain.
                objWMIService.InvokeMethod("GetOwner", astr)
                If ExqlINI.Debug Then EXQL.AddtoEventLog("SplashScreen2009 > GetCurrentUser User: " & astr(0))
                strUser = astr(0)
                CurrentUser = strUser
                Exit For
            End If
        Next
        objItems.Dispose()
        objWMISearch.Dispose()
        Catch ex As Exception
        End Try

        ' Covers both no explorer.exe being found and the WMI path failing, so CurrentUser is
        ' never left as Nothing.
        If CurrentUser Is Nothing Then
            CurrentUser = ""
        End If
        If CurrentUser = "" Then
            EXQL.AddtoEventLog("SplashScreen2009: CurrentUser='', Get WindowsIdentity")
            CurrentUser = System.Environment.UserName()
        End If
        EXQL.AddtoEventLog("SplashScreen2009: CurrentUser = " & CurrentUser)

    End Sub

    ''' <summary>
    ''' Calls the online userstatus.aspx page and returns "OK", "Not Connected", or the text of
    ''' whatever exception occurred, so callers must compare against "OK" rather than test for
    ''' success.
    ''' </summary>
    Public Function ConnectionStatus() As String

        EXQL.reloadPersonalSettings()
        Dim ExqlProxy As String
        ExqlProxy = SSPersonalIni.OnlineWebLocation
        Try
            Dim paras As String = ""
            If SSPersonalIni.OnlineWebLocation.EndsWith("/") Then
                ExqlProxy = SSPersonalIni.OnlineWebLocation & "userstatus.aspx"
            Else
                ExqlProxy = SSPersonalIni.OnlineWebLocation & "/userstatus.aspx"
            End If
            paras = paras & "?uid=" & SSPersonalIni.RegisteredGUID
            paras = paras & "&windowsuser=" & CurrentUser
            paras = paras & "&licensekey=" & SSPersonalIni.License
            ExqlProxy = ExqlProxy & paras
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(ExqlProxy)
            ' When the INI enables a proxy, the request goes through it with the configured user
            ' name and password.
            If ExqlINI.Proxy Then
                Dim ExqlwebProxy As New System.Net.WebProxy(ExqlINI.ProxyAddress, CInt(ExqlINI.ProxyPort))
                Dim ExqluserName As String = ExqlINI.ProxyUsername
                Dim _Exqlpassword As String = ExqlINI.ProxyPassword
                Dim _act As String = ExqlwebProxy.Address.OriginalString
                Dim uri As New System.Uri(_act)
                ExqlwebProxy.Address = uri
                ExqlwebProxy.Credentials = New System.Net.NetworkCredential(ExqluserName, _Exqlpassword)
                request.Proxy = ExqlwebProxy
            End If
            ' OnlineTimeout is a string of seconds; "5" gives a 5000 ms timeout. A non-numeric
            ' value or one above the Short range throws, and the message is returned by the Catch
            ' below.
            request.Timeout = CShort(ExqlINI.OnlineTimeout) * 1000
            ' Error statuses usually raise a WebException rather than reaching the Else branch, so
            ' the caller mostly sees the exception message instead of "Not Connected".
            Dim response As System.Net.HttpWebResponse = request.GetResponse
            If response.StatusCode = System.Net.HttpStatusCode.OK Then
                ConnectionStatus = "OK"

            Else
                ConnectionStatus = "Not Connected"
            End If

        Catch ex As Exception
            ConnectionStatus = ex.Message

        End Try

    End Function
    Private Function CheckLic() As Boolean

    End Function
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Disabling the timer first makes this startup sequence run only once, even though the
            ' handler runs for a long time and shows dialogs.
            Timer1.Enabled = False
            Label1.Refresh()

            ProgressBarControl1.Position = 30
            ProgressBarControl1.Refresh()
            Application.DoEvents()

            Application.DoEvents()

            Dim ExqlIniFile As String = ExqlINI.LoadINI
            TableSpacing = ExqlINI.TableSpacing ' how far in the table boxes and the table picker draw their tags

            ' An empty timeout in the INI falls back to 5 seconds, which ConnectionStatus
            ' multiplies into milliseconds.
            If ExqlINI.OnlineTimeout.Length < 1 Then
                ExqlINI.OnlineTimeout = "5"
            End If

            ' When the executable runs from anywhere other than this fixed folder, its directory
            ' is recorded in the INI. For example, D:\Apps\QD\QD.exe stores "D:\Apps\QD".
            If Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf(Path.DirectorySeparatorChar)) <> "C:\Analytics\QueryDesigner\bin" Then
                ExqlINI.installed = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf(Path.DirectorySeparatorChar))
                ExqlINI.InstalledPath = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf(Path.DirectorySeparatorChar))
                ExqlINI.SaveINI()
            End If

            Try
            Catch ex As Exception
            End Try

            ProgressBarControl1.Position = 50
            ProgressBarControl1.Refresh()
            Application.DoEvents()

            ProgressBarControl1.Position = 60
            ProgressBarControl1.Refresh()
            Application.DoEvents()

            ProgressBarControl1.Position = 70
            ProgressBarControl1.Refresh()
            Application.DoEvents()
            If ExqlINI.Debug Then
            End If


            ' Repeats the license check until a license type permits opening the designer. Upgrade
            ' prompts and license switching loop back so the new license is re-read; disabled,
            ' unconfirmed or declined cases close the splash with Exit Sub.
            Do While True

                EXQL.AddtoEventLog("***Begin LicenseCheck***")
                Try

                    isConnectionAvailable = EXQL.IsConnectionAvailable

                    EXQL.AddtoEventLog("isConnectionAvailable: " & isConnectionAvailable)
                    ' With LicByPass set, no license data is fetched and the designer always
                    ' opens.
                    If ExqlINI.LicByPass Then
                        Exit Do
                    End If

                    EXQL.GetRegisteredUserQueryLimit()

                    LicenseType = EXQL.GetLicenseType
                    UserConfirmed = EXQL.GetUserConfirmed
                    ValidLicense = EXQL.GetValidateUser
                    EXQL.AddtoEventLog("LicenseType: " & LicenseType)
                    EXQL.AddtoEventLog("UserConfirmed: " & UserConfirmed)
                    EXQL.AddtoEventLog("ValidLicense: " & ValidLicense)
                    EXQL.AddtoEventLog("MaxQueries: " & SSPersonalIni.MaxUniqueQueries)
                    If ValidLicense = "Disabled" Then
                        MessageBox.Show("This application has been disabled. " & _
                                        "Please contact the " & rm.GetString("Company_Name") & " helpdesk.", "Application Disabled", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()
                        Exit Sub
                    End If

                    ' Classic, Professional and any unmatched type fall through to Exit Do and
                    ' open the designer. Evaluation opens it unless Company_Name contains
                    ' "Global"; Standard opens it only after an upgrade loops back and the license
                    ' is re-read.
                    Select Case LicenseType

                        Case "Trial"

                            'Must be connected and confirmed
                            If isConnectionAvailable Then
                                If UserConfirmed = "True" Then
                                    If ValidLicense = "True" Then
                                        Exit Do
                                    Else
                                        'Try to log in to server with another license get and try again
                                        EXQL.AddtoEventLog("License could not be validated: " & ValidLicense)
                                        EXQL.SetStandardUser()
                                        LicenseType = EXQL.GetLicenseType
                                        Continue Do
                                    End If
                                Else
                                    MessageBox.Show("You must confirm your registration before opening " _
                                        & rm.GetString("ProductName") & "." _
                                        & vbNewLine & vbNewLine _
                                        & "Please check your email for registration confirmation.", _
                                        "Unconfirmed " & LicenseType & " Registration", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Me.Close()
                                    Exit Sub
                                End If
                            Else
                                MessageBox.Show(rm.GetString("ProductName") _
                                    & " must have an active internet connection to proceed.", "Not Connected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                EXQL.AddtoEventLog("Cannot open Query Designer, no active connection - " & LicenseType)
                                Me.Close()
                                Exit Sub
                            End If

                        Case "Evaluation"

                            If rm.GetString("Company_Name").Contains("Global") Then
                                If MessageBox.Show("A Professional license is required to open Query Designer, but you may continue to use " & rm.GetString("ProductName") & " in Excel." & vbNewLine & vbNewLine & "Would you like to upgrade your " & LicenseType & " license now?", "Query Designer", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                                    Dim actionform As New JalveMex.EXQLAction
                                    Me.SendToBack()
                                    ' After the registration dialog returns, Continue Do re-reads
                                    ' every license value, so a successful upgrade is picked up on
                                    ' the next pass.
                                    actionform.ShowRegistration()
                                    Me.BringToFront()
                                    Continue Do
                                Else
                                    Me.Close()
                                    Exit Sub
                                End If
                            End If
                            Exit Select

                        Case "Classic"
                            Exit Select

                        Case "Standard"
                            If MessageBox.Show("Must have a Professional license to open Query Designer." & vbNewLine & vbNewLine & "Would you like to upgrade your " & LicenseType & " license now?", "Query Designer", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                                Dim actionform As New JalveMex.EXQLAction
                                Me.SendToBack()
                                actionform.ShowRegistration()
                                Me.BringToFront()
                                Continue Do
                            Else
                                Me.Close()
                                Exit Sub
                            End If
                        Case "Professional"

                    End Select
                    Exit Do

                Catch ex As Exception
                    ' VB compares a Nothing string equal to "", so an empty or never-assigned
                    ' ValidLicense blocks startup. Any other value lets startup continue despite
                    ' the exception.
                    If ValidLicense = Nothing Then
                        MessageBox.Show("Must have a Professional license to open Query Designer.", "Connection failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.Close()
                        Exit Sub
                    End If
                    Exit Do

                End Try
            Loop

            EXQL.AddtoEventLog("***LicenseCheck complete***")
            ProgressBarControl1.Position = 90
            ProgressBarControl1.Refresh()
            Application.DoEvents()

            ' A viewer-only setting shuts the whole application down here instead of opening the
            ' designer.
            If ExqlINI.StartAsViewer Then
                MsgBox(rm.GetString("ProductName") & " - Restricted to use in Excel as viewer only", MsgBoxStyle.Critical, "Designer Restricted")
                Me.Cursor = Cursors.Default
                Application.Exit()
            Else
                DesignerForm = New RibbonForm2
                Me.Cursor = Cursors.Default
                ProgressBarControl1.Position = 100
                ProgressBarControl1.Refresh()
                Application.DoEvents()
                EXQL.AddtoEventLog("Show Query Designer")
                ' The splash is hidden rather than closed once the designer is shown.
                Me.Hide()
                DesignerForm.Show()
            End If


            Application.DoEvents()
            Me.Hide()
            Application.DoEvents()

        Catch ex As Exception
            ' Startup errors end the application, but the sample connection lines after this Try
            ' still run. The Exit Sub paths in the loop skip them.
            MsgBox("A critical Error has occured starting the Query Designer " & ex.Message)
            EXQL.AddtoEventLog("A critical Error has occured starting the Query Designer " & ex.Message)
            Application.Exit()
        End Try

        EXQL.AddtoEventLog("Create NWind connection")
        ' Runs only after the startup path above completes or fails, never when the license loop
        ' closed the splash.
        EXQL.CreateSampleConnection()
        EXQL.AddtoEventLog("Finished SplashScreen load")
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the Common Documents folder with a Company_Name subfolder appended, creating that
    ''' subfolder if missing, without a trailing backslash. As written, both values of myApp produce
    ''' the same folder.
    ''' </summary>
    Public Function CommonDocumentsFolder(ByVal myApp As Boolean) As String
        Dim winDir As IntPtr = Nothing
        Dim sb As New StringBuilder(300)
        Dim rtn As Integer = SHGetFolderPath(winDir, CInt(CSIDL_COMMON_DOCUMENTS), winDir, 0, sb)
        ' A nonzero shell result, or an empty path on success, throws rather than returning a
        ' relative or empty folder.
        If rtn Then
            Throw New Exception("Can't get Common Documents directory")
        Else
            If sb.ToString.Length = 0 Then
                Throw New Exception("Path for Common Documents is nothing")
            End If
            Dim str = sb.ToString
            CommonDocumentsFolder = str

            If myApp Then
                ' The existence check uses a trailing backslash but creation and the returned path
                ' do not; CreateDirectory also succeeds when the folder already exists.
                If Not Directory.Exists(str & "\" & rm.GetString("Company_Name") & "\") Then
                    Directory.CreateDirectory(str & "\" & rm.GetString("Company_Name"))
                End If
                CommonDocumentsFolder = str & "\" & rm.GetString("Company_Name")
            Else
                If Not Directory.Exists(str & "\" & rm.GetString("Company_Name") & "\") Then
                    Directory.CreateDirectory(str & "\" & rm.GetString("Company_Name"))
                End If
                CommonDocumentsFolder = str & "\" & rm.GetString("Company_Name")
            End If


        End If

    End Function

End Class
