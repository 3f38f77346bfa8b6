' Shows a publisher registration page for this installation in an embedded browser. The address is
' the online location from the personal settings, plus the registration page, with the stored
' registered ID as a query value. The form relies on the personal settings having been loaded
' already, because it never loads them itself. It then reads the application settings and applies
' any configured proxy to the whole process through WinINet before navigating.
Imports System.Runtime.InteropServices
Namespace JalveMex
Public Class frmWebRegisterPublisher
    ''' <summary>
    ''' Holds the full registration address built in Load.
    ''' </summary>
    Dim webloc As String
    Public Structure Struct_INTERNET_PROXY_INFO
        Public dwAccessType As Integer
        Public proxy As IntPtr
        Public proxyBypass As IntPtr
    End Structure
    <DllImportAttribute("wininet.dll", EntryPoint:="InternetSetOption", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Private Shared Function InternetSetOption(ByVal hInternet As IntPtr, ByVal dwOption As Integer, _
        ByVal lpBuffer As IntPtr, ByVal lpdwBufferLength As Integer) As Boolean
    End Function
    Private Sub frmWebRegisterPublisher_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Get web location
        webloc = SSPersonalIni.OnlineWebLocation
        ' Adds exactly one slash, e.g. "base" becomes "base/registerpublisher.aspx?uid=" followed
        ' by the ID.
        If webloc.EndsWith("/") Then
            ' The ID is appended without URL encoding, so it reaches the server exactly as stored.
            webloc = webloc & "registerpublisher.aspx?uid=" & SSPersonalIni.RegisteredGUID
        Else
            webloc = webloc & "/registerpublisher.aspx?uid=" & SSPersonalIni.RegisteredGUID
        End If

        ' Address building sits outside the Try, so a missing online location throws out of Load
        ' instead of showing the message box.
        Try

            'Retrieve JalveMex application settings
            ExqlINI.LoadINI()
            Dim webRequest As System.Net.WebRequest
            webRequest = System.Net.WebRequest.Create(webloc)

            If ExqlINI.Proxy Then
                Dim proxy As New System.Net.WebProxy(ExqlINI.ProxyAddress, CInt(ExqlINI.ProxyPort))
                Dim strProxy As String
                strProxy = proxy.Address.OriginalString
                ' Passes host:port, e.g. "myproxy:8080"; a non-numeric port makes CInt throw into
                ' the Catch.
                RefreshIESettings(proxy.Address.Authority)
                Threading.Thread.Sleep(1000)
                WebBrowser1.Navigate(webloc)
            Else
                WebBrowser1.Navigate(webloc)
            End If
        Catch ex As Exception
            MsgBox("Error loading page." & vbCrLf & ex.Message, , "Load frmWebPage")
        End Try
    End Sub

    ''' <summary>
    ''' Same native sequence as the other forms: allocate the ANSI strings, copy the record to
    ''' unmanaged memory, set it with a null handle, then free all three allocations.
    ''' </summary>
    Private Sub RefreshIESettings(ByVal strProxy As String)

        Dim struct_IPI As New Struct_INTERNET_PROXY_INFO

        struct_IPI.dwAccessType = 3
        struct_IPI.proxy = Marshal.StringToHGlobalAnsi(strProxy)
        struct_IPI.proxyBypass = Marshal.StringToHGlobalAnsi("local")

        Dim ptr_IPI As IntPtr

        ptr_IPI = Marshal.AllocCoTaskMem(Marshal.SizeOf(struct_IPI))
        Marshal.StructureToPtr(struct_IPI, ptr_IPI, True)
        Dim B_Return As Boolean
        'http://msdn.microsoft.com/en-us/library/aa385328.aspx

        B_Return = InternetSetOption(IntPtr.Zero, _
        &H26, _
        ptr_IPI, _
        Marshal.SizeOf(struct_IPI))
        ' Only debug output records whether the call succeeded; navigation happens either way.
        Debug.WriteLine(B_Return.ToString)
        Marshal.FreeCoTaskMem(ptr_IPI)
        Marshal.FreeHGlobal(struct_IPI.proxy)
        Marshal.FreeHGlobal(struct_IPI.proxyBypass)
    End Sub
End Class
End Namespace
