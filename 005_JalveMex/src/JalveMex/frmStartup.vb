' Shows a startup tips page in an embedded browser and records whether the page should keep
' appearing. On load the form reads the personal settings and the application settings. It then
' builds the page address from the configured online location and, when a proxy is enabled, passes
' that proxy to WinINet for the whole process before navigating. The close button writes the
' checkbox state into the same personal settings object and saves it, so Load must have run first
' to fill that object.
Imports System.Runtime.InteropServices

Namespace JalveMex
Public Class frmStartup
    ''' <summary>
    ''' Managed copy of the native proxy record; both IntPtr fields point to unmanaged ANSI strings
    ''' that the caller allocates and frees.
    ''' </summary>
    Public Structure Struct_INTERNET_PROXY_INFO
        Public dwAccessType As Integer
        Public proxy As IntPtr
        Public proxyBypass As IntPtr
    End Structure
    <DllImportAttribute("wininet.dll", EntryPoint:="InternetSetOption", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Private Shared Function InternetSetOption(ByVal hInternet As IntPtr, ByVal dwOption As Integer, _
        ByVal lpBuffer As IntPtr, ByVal lpdwBufferLength As Integer) As Boolean
    End Function

    ''' <summary>
    ''' The settings are loaded before the Try, so a failure while reading them leaves the handler
    ''' instead of reaching the empty Catch.
    ''' </summary>
    Private Sub frmStartup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = rm.GetString("ProductName") & " Startup Tips"

        'Retrieve SS_Personal infomation from file
        SSPersonalIni = SerializableData.Load(SSPersonalFile, GetType(PersonalSettings))

        'Retrieve JalveMex application settings
        ExqlINI.LoadINI()

        Try
            'Set Webbrowser properties
            WebBrowser1.AllowWebBrowserDrop = False
            WebBrowser1.IsWebBrowserContextMenuEnabled = False
            WebBrowser1.WebBrowserShortcutsEnabled = True
            ' Exposing the form to page script lets the startup page call this form's public
            ' members.
            WebBrowser1.ObjectForScripting = Me

            Dim strURL As String
            ' Joins the location and the page name with exactly one slash: both "base/" and "base"
            ' give "base/edashstartup.html".
            If SSPersonalIni.OnlineWebLocation.EndsWith("/") Then
                strURL = SSPersonalIni.OnlineWebLocation & "edashstartup.html"
            Else
                strURL = SSPersonalIni.OnlineWebLocation & "/edashstartup.html"
            End If
            If ExqlINI.Proxy Then
                Dim proxy As New System.Net.WebProxy(ExqlINI.ProxyAddress, CInt(ExqlINI.ProxyPort))
                Dim strProxy As String
                strProxy = proxy.Address.OriginalString
                ' Authority is host:port without the scheme, e.g. address myproxy with port "8080"
                ' gives "myproxy:8080"; a non-numeric port makes CInt throw into the Catch.
                RefreshIESettings(proxy.Address.Authority)
                If ExqlINI.Debug Then
                    AddToErrorLog("", "StartupTips Proxy: " & strProxy, TraceEventType.Information)
                End If
                WebBrowser1.Navigate(strURL)
            Else
                WebBrowser1.Navigate(strURL)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If chkAlwaysShow.Checked = True Then
            'Save setting and exit
            SSPersonalIni.ShowStartup = True
        Else
            SSPersonalIni.ShowStartup = False
        End If
        ' The whole personal settings object loaded at startup is saved, not just ShowStartup.
        SSPersonalIni.Save(SSPersonalFile)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Passes the proxy string to InternetSetOption with a null handle, so the setting applies to
    ''' the whole process, including this form's WebBrowser; the bypass string is "local".
    ''' </summary>
    Private Sub RefreshIESettings(ByVal strProxy As String)

        Dim struct_IPI As New Struct_INTERNET_PROXY_INFO

        struct_IPI.dwAccessType = 3
        struct_IPI.proxy = Marshal.StringToHGlobalAnsi(strProxy)
        struct_IPI.proxyBypass = Marshal.StringToHGlobalAnsi("local")

        Dim ptr_IPI As IntPtr

        ptr_IPI = Marshal.AllocCoTaskMem(Marshal.SizeOf(struct_IPI))
        ' StructureToPtr copies only the pointer values, so the strings stay in their own buffers
        ' and must live until InternetSetOption returns.
        Marshal.StructureToPtr(struct_IPI, ptr_IPI, True)
        Dim B_Return As Boolean
        'http://msdn.microsoft.com/en-us/library/aa385328.aspx

        B_Return = InternetSetOption(IntPtr.Zero, _
        &H26, _
        ptr_IPI, _
        Marshal.SizeOf(struct_IPI))
        ' The result only goes to debug output; a failed call does not stop navigation.
        Debug.WriteLine(B_Return.ToString)
        ' The native block and both string buffers are separate allocations, so each one is freed.
        Marshal.FreeCoTaskMem(ptr_IPI)
        Marshal.FreeHGlobal(struct_IPI.proxy)
        Marshal.FreeHGlobal(struct_IPI.proxyBypass)
    End Sub

End Class
End Namespace
