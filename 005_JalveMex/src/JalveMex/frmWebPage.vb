' Opens the sales page, whose address comes from the resource strings, in an embedded browser.
' Load reads the application settings. If a proxy is enabled, Load writes it into the process-wide
' WinINet proxy settings before navigating. Any error shows a message box instead of the page.
Imports System.Runtime.InteropServices
Namespace JalveMex
Public Class frmWebPage

    Public Structure Struct_INTERNET_PROXY_INFO
        Public dwAccessType As Integer
        Public proxy As IntPtr
        Public proxyBypass As IntPtr
    End Structure

    <DllImportAttribute("wininet.dll", EntryPoint:="InternetSetOption", CharSet:=CharSet.Auto, SetLastError:=True)> _
      Private Shared Function InternetSetOption(ByVal hInternet As IntPtr, ByVal dwOption As Integer, _
      ByVal lpBuffer As IntPtr, ByVal lpdwBufferLength As Integer) As Boolean
    End Function

    Private Sub frmWebPage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            'Retrieve JalveMex application settings
            ExqlINI.LoadINI()

            ' If the resource has no url_Sales entry, WebRequest.Create receives Nothing and
            ' throws, which sends control to the message box.
            Dim strHtmlPage As String = rm.GetString("url_Sales")
            Dim webRequest As System.Net.WebRequest
            webRequest = System.Net.WebRequest.Create(strHtmlPage)

            If ExqlINI.Proxy Then
                Dim proxy As New System.Net.WebProxy(ExqlINI.ProxyAddress, CInt(ExqlINI.ProxyPort))
                Dim strProxy As String
                strProxy = proxy.Address.OriginalString
                ' Uses host:port from the Uri that WebProxy built, e.g. myproxy with port "8080"
                ' gives "myproxy:8080"; a non-numeric port makes CInt throw into the Catch.
                RefreshIESettings(proxy.Address.Authority)

                Threading.Thread.Sleep(1000)
                WebBrowser1.Navigate(strHtmlPage)
            Else
                WebBrowser1.Navigate(strHtmlPage)
            End If
        Catch ex As Exception
            MsgBox("Error loading page." & vbCrLf & ex.Message, , "Load frmWebPage")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the native proxy record from ANSI strings and applies it to the whole process through
    ''' a null handle. It then frees the record block and both strings, which are separate
    ''' allocations.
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
        ' The result is only logged for debugging; a false return still leads to navigation.
        Debug.WriteLine(B_Return.ToString)
        Marshal.FreeCoTaskMem(ptr_IPI)
        Marshal.FreeHGlobal(struct_IPI.proxy)
        Marshal.FreeHGlobal(struct_IPI.proxyBypass)
    End Sub


End Class
End Namespace
