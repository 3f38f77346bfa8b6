Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports JalveMex
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports System.Net
''' <summary>
''' Shows the startup splash form and runs the program's start-up sequence behind it. On load it
''' paints the image, finds the shared documents folder and the interactive user, and loads that
''' user's settings XML into SSPersonalIni. A one-second timer then loads the INI settings and,
''' unless bypassed, repeats the license check until it passes or the user declines. Finally it
''' either exits in viewer mode or creates and shows the designer form and hides itself.
''' ConnectionStatus and CheckLic rely on SSPersonalIni and CurrentUser, so they need the Load
''' handler to have run first.
''' </summary>
Public Class SplashScreen

    Public EXQL As New EXQLAction
    ''' <summary>
    ''' Fills the StringBuilder with a known folder path and returns 0 on success; the buffer is
    ''' sized to 300 characters by each caller.
    ''' </summary>
    Declare Function SHGetFolderPath Lib "shell32.dll" Alias "SHGetFolderPathA" (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal pszPath As System.Text.StringBuilder) As Integer

    ''' <summary>
    ''' Per-user settings read from XML in SplashScreen_Load; ConnectionStatus reads the web
    ''' location, GUID and license from it.
    ''' </summary>
    Public SSPersonalIni As PersonalSettings

    Private CommonDocs As String
    Private SSPersonalFile As String
    ''' <summary>
    ''' Windows account name from GetCurrentUser, used both in the settings file name and in the
    ''' status query string.
    ''' </summary>
    Private CurrentUser As String
    Private CSIDL_COMMON_DOCUMENTS As Long = &H2E

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Initialize()

    End Sub

    Private Sub Initialize()
        ' Builds the title from the version parts, e.g. 2, 1, 15 gives "Query Designer  V2R1M15".
        Me.Text = "Query Designer  V" & version.Major & "R" & version.Minor & "M" & version.Build

    End Sub


    ''' <summary>
    ''' Empty override, so the base background painting is skipped.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)

    End Sub

    Function CommonDocumentsFolder(ByVal myApp As Boolean) As String

        Dim result As String

        Dim path As New System.Text.StringBuilder(300)

        ' A nonzero return means the shell call failed, and an empty buffer is treated the same
        ' way, so callers get either a usable path or an exception.
        If SHGetFolderPath(IntPtr.Zero, CSIDL_COMMON_DOCUMENTS, _
        IntPtr.Zero, 0, path) <> 0 Then
            Throw New Exception("Can't get Common Documents directory")
        End If

        If path.ToString.Length = 0 Then
            Throw New Exception("Path for Common Documents is nothing")
        End If

        result = path.ToString

        ' Either value of myApp creates the CompanyName subfolder if needed and returns its path
        ' without a trailing backslash.
        If myApp = True Then
            If Not System.IO.Directory.Exists(result & "\" & My.Application.Info.CompanyName & "\") Then System.IO.Directory.CreateDirectory(result & "\" & My.Application.Info.CompanyName)
            result = result & "\" & My.Application.Info.CompanyName
        Else
            If Not System.IO.Directory.Exists(result & "\" & My.Application.Info.CompanyName & "\") Then System.IO.Directory.CreateDirectory(result & "\" & My.Application.Info.CompanyName)
            result = result & "\" & My.Application.Info.CompanyName
        End If

        Return result

    End Function

    Private Sub SplashScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub


    Private Sub SplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Image.FromFile throws if the file is missing, and Load has no handler for that.
        Dim ImagePath As String = My.Application.Info.DirectoryPath & "\OEM\Splash.jpg"

        Me.BackgroundImage = Image.FromFile(ImagePath)

        ' Shows and repaints the splash before the slower WMI and XML work below, so the image is
        ' on screen while it runs.
        Me.Show()
        Me.Refresh()

        CommonDocs = CommonDocumentsFolder(True)

        GetCurrentUser()

        SSPersonalFile = CommonDocs & "\" & rm.GetString("ProductName") & "\" & CurrentUser & "_PersonalSettings.xml"
        SSPersonalIni = SerializableData.Load(SSPersonalFile, GetType(PersonalSettings))

        ProgressBarControl1.Position = 10
        Me.Cursor = Cursors.WaitCursor


        '-- Common Documents Folder
        Dim lngCSIDL As Long = &H2E '(for common documents)
        Dim lngRV As Long
        Dim objPath As New System.Text.StringBuilder(300)
        ' Repeats the common-documents lookup to set PublicDocumentsPath, which is only assigned
        ' when the returned path is non-empty.
        lngRV = SHGetFolderPath(IntPtr.Zero, lngCSIDL, IntPtr.Zero, 0, objPath)
        If lngRV <> 0 Then Throw New System.ApplicationException("Can't get window's directory")
        If objPath.ToString.Length > 0 Then PublicDocumentsPath = objPath.ToString


        Application.DoEvents()
        ' Defers the license and designer start-up to Timer1_Tick about one second after Load,
        ' once the splash is already visible.
        Timer1.Interval = 1000
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Finds the user who owns an explorer.exe process through WMI, falling back to the process's
    ''' own user name.
    ''' </summary>
    Private Sub GetCurrentUser()
        ' Obtain in-process WMI object for Win32_Process.
        Dim objClass As New Management.SelectQuery("Win32_Process")

        Dim objSearch As New Management.ManagementObjectSearcher(objClass)
        Dim objCollection As Management.ManagementObjectCollection = objSearch.Get

        ' Enumerate the resulting collection.
        For Each objItem As Management.ManagementObject In objCollection

            ' Access properties of a WMI object.
            If objItem("Name").ToString.ToUpper = "EXPLORER.EXE" Then
                ' Pass array of strings to method.
                Dim args(1) As String
                ' GetOwner writes the user name into args(0) and the domain into args(1); with
                ' several explorer.exe processes, the last one enumerated wins.
                objItem.InvokeMethod("GetOwner", DirectCast(args, Object()))
                CurrentUser = args(0)
            End If
        Next

        ' Both no match and an empty owner lead to Environment.UserName, so CurrentUser is never
        ' Nothing after this method.
        If CurrentUser Is Nothing Then CurrentUser = ""
        If CurrentUser = "" Then
            EXQL.AddtoEventLog("SplashScreen_Old: CurrentUser='', Get WindowsIdentity")

            CurrentUser = System.Environment.UserName
        End If
        EXQL.AddtoEventLog("SplashScreen_Old: CurrentUser = " & CurrentUser)

    End Sub
    ''' <summary>
    ''' Returns "OK" for an HTTP 200 reply; any other status gives "Not Connected", and any failure
    ''' returns the exception message as the status.
    ''' </summary>
    Public Function ConnectionStatus() As String
        Dim Status As String
        Dim strUrl As String

        EXQL.reloadPersonalSettings()

        strUrl = SSPersonalIni.OnlineWebLocation

        Try
            Dim myWebRequest As System.Net.WebRequest
            Dim myHttpWebResponse As System.Net.HttpWebResponse
            Dim Parms As String
            Parms = ""
            ' Adds the slash only when it is missing, so "site" and "site/" both give
            ' "site/userstatus.aspx".
            If SSPersonalIni.OnlineWebLocation.EndsWith("/") = True Then
                strUrl = SSPersonalIni.OnlineWebLocation & "userstatus.aspx"
            Else
                strUrl = SSPersonalIni.OnlineWebLocation & "/userstatus.aspx"
            End If

            Parms = Parms & "?uid=" & SSPersonalIni.RegisteredGUID
            Parms = Parms & "&windowsuser=" & CurrentUser
            Parms = Parms & "&licensekey=" & SSPersonalIni.License

            strUrl = strUrl & Parms

            myWebRequest = System.Net.WebRequest.Create(strUrl)

            myWebRequest.Timeout = 20000
            ' GetResponse throws a WebException for error status codes, so those usually end in
            ' the Catch and return its message.
            myHttpWebResponse = DirectCast(myWebRequest.GetResponse(), HttpWebResponse)

            If myHttpWebResponse.StatusCode = HttpStatusCode.OK Then
                Status = "OK"
            Else
                Status = "Not Connected"
            End If
        Catch ex As Exception
            Status = ex.Message
        End Try


        Return Status

    End Function


    Private Function CheckLic() As Boolean
        Dim Valid As Boolean
        Dim RegisteredGUID As String = EXQL.GetRegisteredGUID
        Dim ValidString As String
        ' When the status is not "OK", the message box calls ConnectionStatus again, making a
        ' second web request, and Valid starts out True.
        If ConnectionStatus() <> "OK" Then
            MessageBox.Show("Connection Status:" & vbCrLf & ConnectionStatus, "Connection Status", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Valid = True
        End If

        ValidString = EXQL.GetValidateUser

        ' "True" passes only with a non-empty registered GUID and an "Enterprise" license type;
        ' any other string leaves Valid unchanged except for the two cases handled below.
        If ValidString = "True" Then
            If RegisteredGUID > "" Then
                EXQL.GetRegisteredUserQueryLimit()
                ' Sets the shared LicenseType, which the upgrade prompt in Timer1_Tick puts into
                ' its message.
                LicenseType = EXQL.GetLicenseType()
                If LicenseType = "Enterprise" Then
                    Valid = True
                Else
                    Valid = False
                End If
            Else
                Valid = False
            End If
        Else
            If ValidString = "False" Then
                MessageBox.Show(ValidString, "User-Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Valid = False
            End If

            If ValidString = "KeyServices:ValidLicenseKey> Validation Error: The license key was not found in the database." Then
                Valid = False
            End If
        End If

        Return Valid

    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Stops the timer first so this start-up sequence runs once even though the interval
            ' keeps going.
            Timer1.Enabled = False
            Label1.Refresh()
            ProgressBarControl1.Position = 30
            ProgressBarControl1.Refresh()
            Application.DoEvents()

            Application.DoEvents()

            Dim x As String = ExqlINI.LoadINI()


            ' When the executable's folder differs from this fixed path, InstalledPath is set to
            ' the actual folder.
            If Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf("\")) <> "C:\Analytics\QueryDesigner\bin" Then
                ExqlINI.InstalledPath = Application.ExecutablePath.Substring(0, Application.ExecutablePath.LastIndexOf("\"))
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
            ' Repeats the check after each registration attempt; it leaves on bypass, on a passing
            ' check, or on any exception, and declining the upgrade closes the splash and returns.
            Do
                Try
                    If ExqlINI.LicByPass Then
                        Exit Do
                    Else
                        If CheckLic() = False Then
                            If MessageBox.Show("Must have an Enterprise license to open Query Designer." & vbCrLf & vbCrLf & "Would you like to upgrade your " & LicenseType & " license now?", "Query Designer", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                                Dim EXQL As New EXQLAction
                                Me.SendToBack()
                                EXQL.ShowRegistration()
                                Me.BringToFront()
                            Else
                                Me.Close()
                                Exit Sub
                            End If
                        Else
                            Exit Do
                        End If
                    End If
                Catch ex As Exception
                    Exit Do
                End Try
            Loop
            If ExqlINI.Debug Then
            End If
            ProgressBarControl1.Position = 90
            ProgressBarControl1.Refresh()
            Application.DoEvents()


            ' Viewer mode ends the program here instead of opening the designer.
            If ExqlINI.StartAsViewer = True Then

                MsgBox(rm.GetString("ProductName") & " - Restricted to use in Excel as viewer only", MsgBoxStyle.Critical, "Designer Restricted")
                Me.Cursor = Cursors.Default
                Application.Exit()
                If ExqlINI.Debug Then
                End If
            Else

                If ExqlINI.Debug Then
                End If
                ' The new designer form is kept in DesignerForm and shown; the splash is only
                ' hidden afterwards, not closed.
                DesignerForm = New RibbonForm2

                If ExqlINI.Debug Then
                End If

                Me.Cursor = Cursors.Default
                ProgressBarControl1.Position = 100
                ProgressBarControl1.Refresh()

                Application.DoEvents()
                If ExqlINI.Debug Then
                End If
                DesignerForm.Show()

            End If
            Application.DoEvents()
            Me.Hide()
            Application.DoEvents()
        Catch ex As Exception
            MsgBox("A critical Error has occured starting the Query Designer " & ex.Message)
            Application.Exit()

        End Try

    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Me.Close()
    End Sub

End Class
