' Hosts a web browser that opens the online search page and serves as the page's script object.
' Script calls Selected to fetch a chosen query. Selected posts to GetQuery.aspx, deserializes the
' XML reply into ThisQuery, lets the user rebind it to a local connection through
' SetNewQueryConnection, then saves it as an EDQ file through QueryToXML. These steps share
' ThisQuery, so they must run in that order. Proxy settings come from the global ExqlINI, while
' the default save folder comes from the cExqlINIFile passed to the constructor.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Namespace JalveMex
Public Class frmWebSearch

    Private ThisQuery As QDQuery
    Private exqlinir As cExqlINIFile
    ''' <summary>
    ''' The field order and types are laid out to be marshalled by StructureToPtr for
    ''' InternetSetOption.
    ''' </summary>
    Public Structure Struct_INTERNET_PROXY_INFO
#Region "Structure for the new Proxy Settings"

#End Region

        Public dwAccessType As Integer
        Public proxy As IntPtr
        Public proxyBypass As IntPtr
    End Structure

    ''' <summary>
    ''' SetLastError lets Marshal.GetLastWin32Error read the failure code after a False return.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("wininet.dll", EntryPoint:="InternetSetOption", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function InternetSetOption(ByVal hInternet As IntPtr, ByVal dwOption As Integer, ByVal lpBuffer As IntPtr, ByVal lpdwBufferLength As Integer) As Boolean

    End Function

    Private Sub frmWebSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ExqlINI.LoadINI()
            ' The placeholder GUID is cleared so that no uid parameter is sent for it.
            If SSPersonalIni.RegisteredGUID = "XXXX-XXXX-XXXX-XXXX" Then SSPersonalIni.RegisteredGUID = ""
            webBrowser1.AllowWebBrowserDrop = False
            webBrowser1.IsWebBrowserContextMenuEnabled = False
            webBrowser1.WebBrowserShortcutsEnabled = True
            webBrowser1.ObjectForScripting = Me
            ' This makes DefaultERP non-Nothing before Replace is called on it below.
            If DefaultERP Is Nothing Or DefaultERP = "" Then DefaultERP = ""
            Dim Str_searchpath As String
            ' The page name is joined to the configured location, and a "/" is inserted only when
            ' the location lacks one.
            If SSPersonalIni.OnlineWebLocation.EndsWith("/") Then
                Str_searchpath = SSPersonalIni.OnlineWebLocation & "Default.aspx"
            Else
                Str_searchpath = SSPersonalIni.OnlineWebLocation & "/Default.aspx"
            End If

            ' "+" is sent as %2B so that the server does not read it as a space in the query
            ' string.
            Dim Str_Popupparam = Str_searchpath & "?ERP=" & DefaultERP.Replace("+", "%2B")
            ' An unregistered user's settings hold no GUID at all (Nothing): Len reads that as empty.
            If Len(SSPersonalIni.RegisteredGUID) > 0 Then Str_Popupparam &= "&uid=" & SSPersonalIni.RegisteredGUID

            ' With a proxy set, the browser's proxy is switched to host:port (the Authority)
            ' before navigating.
            If ExqlINI.Proxy = True Then
                Dim strProxy As String
                Dim proxy As New System.Net.WebProxy(ExqlINI.ProxyAddress, CInt(ExqlINI.ProxyPort))
                strProxy = proxy.Address.OriginalString
                RefreshIESettings(proxy.Address.Authority)
                webBrowser1.Navigate(Str_Popupparam)
            Else
                webBrowser1.Navigate(Str_Popupparam)
            End If
        Catch ex As Exception
            MsgBox("Unable to load Online Search." & vbCrLf + ex.Message, MsgBoxStyle.Critical, "Online Search")
        End Try
    End Sub


    ''' <summary>
    ''' Public so page script can call it. edq is appended verbatim after GetQuery.aspx, so the
    ''' caller supplies the query string with its separator. Network and deserialization errors are
    ''' not caught here.
    ''' </summary>
    Public Sub Selected(ByVal edq As String)
        Dim httpUrl As String
        If SSPersonalIni.OnlineWebLocation.EndsWith("/") Then
            httpUrl = SSPersonalIni.OnlineWebLocation & "GetQuery.aspx" & edq
        Else
            httpUrl = SSPersonalIni.OnlineWebLocation & "/GetQuery.aspx" & edq
        End If
        Dim str As String = String.Empty
        Dim bytext() As Byte

        Dim xd As New XmlDocument

        Dim request As HttpWebRequest = CType(WebRequest.Create(httpUrl), HttpWebRequest)
        ' The request uses the proxy address, user name and password from the global ExqlINI, and
        ' the proxy is logged only in debug mode.
        If ExqlINI.Proxy = True Then

            Dim proxy As WebProxy = New System.Net.WebProxy(ExqlINI.ProxyAddress, CInt(ExqlINI.ProxyPort))
            Dim proxyusername As String = ExqlINI.ProxyUsername
            Dim proxypassword As String = ExqlINI.ProxyPassword

            Dim strProxy As String
            strProxy = proxy.Address.OriginalString

            Dim uri As New Uri(strProxy)
            proxy.Address = uri
            proxy.Credentials = New System.Net.NetworkCredential(proxyusername, proxypassword)
            request.Proxy = proxy

            If ExqlINI.Debug Then
                AddToErrorLog("", "WebSearch Download Proxy: " & strProxy, Diagnostics.TraceEventType.Information)
            End If
        End If
        ' The request is a POST with an empty UTF-8 body, so ContentLength is 0.
        request.Method = "POST"
        request.ContentType = "application/xml"
        bytext = Encoding.UTF8.GetBytes(String.Empty)
        request.ContentLength = bytext.Length
        Dim requestStream As Stream = request.GetRequestStream
        requestStream.Write(bytext, 0, bytext.Length)
        requestStream.Close()

        Dim wr As HttpWebResponse = CType(request.GetResponse, HttpWebResponse)
        Dim responseStream As Stream = wr.GetResponseStream()
        Dim encode As Encoding = System.Text.Encoding.GetEncoding("utf-8")

        Dim sr As New StreamReader(responseStream, encode)
        Try
            str = sr.ReadToEnd()
        Finally
            sr.Dispose()
            wr.Close()
        End Try
        ' The server sends apostrophes as the token "&SINGLETICK", and they are restored before
        ' XML parsing.
        str = str.Replace("&SINGLETICK", "'")
        sr.Dispose()
        encode = Nothing
        responseStream.Dispose()
        wr = Nothing
        requestStream.Dispose()
        request = Nothing

        Dim QuerySerializer As New XmlSerializer(GetType(QDQuery))
        Dim rstr As New System.IO.StringReader(str)
        ThisQuery = CType(QuerySerializer.Deserialize(rstr), QDQuery)
        ' The connection is chosen before saving, so the file is written with the user's local
        ' connection.
        SetNewQueryConnection()

        SaveFileDialog1.Filter = rm.GetString("ProductName") & " Query files (*.edq)|*.edq"
        ' This uses the instance given to the constructor, not the global ExqlINI.
        SaveFileDialog1.InitialDirectory = exqlinir.DefaultFolderForEDQs
        SaveFileDialog1.FileName = ThisQuery.QueryTitle & ".EDQ"
        ' If the dialog is cancelled, nothing is saved and gRetrievedQuery keeps its earlier
        ' value.
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                QueryToXML(SaveFileDialog1.FileName)
                gRetrievedQuery = SaveFileDialog1.FileName
                MsgBox("Query retrieved from web and saved!", MsgBoxStyle.Information, "Query Retrieved")
            Catch ex As Exception
                MsgBox("Unable to save EDQ file, " & ex.Message, MsgBoxStyle.Critical, "Unable to save")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Hidden from COM so page script cannot call it through ObjectForScripting.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub SetNewQueryConnection()
        Dim sc As New frm_SelectConnection(ThisQuery.ThisConnectionType)
        sc.ShowDialog()
        ' The dialog reports its choice through the global SelectedConnectionForQuery. When that
        ' is empty, the query keeps its original connection.
        If SelectedConnectionForQuery <> "" Then

            ThisQuery.ThisConnectionName = SelectedConnectionForQuery
            ' Type and ID are copied from the connection with the same name. If no name matches,
            ' only the name changes, and with duplicate names the last match wins.
            For Each dc As cDataConnections.cDataConnection In AllConnectionsCollection.Connections
                If dc.Name = SelectedConnectionForQuery Then
                    ThisQuery.ThisConnectionType = dc.DatabaseType.ToString
                    ThisQuery.ThisConnectionName = dc.Name
                    ThisQuery.ThisConnectionID = dc.ID
                End If
            Next
        End If
    End Sub

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub QueryToXML(ByVal filename As String)
        Dim QuerySerializer As New XmlSerializer(GetType(QDQuery))
        Dim writer As New StreamWriter(filename)
        Try
            QuerySerializer.Serialize(writer, ThisQuery)
        Finally
            writer.Close()
        End Try
        writer = Nothing
    End Sub

    ''' <summary>
    ''' The form must be built through this constructor, because Selected reads exqlinir for the
    ''' save folder.
    ''' </summary>
    Sub New(ByRef exql As cExqlINIFile)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        exqlinir = exql

    End Sub

    ''' <summary>
    ''' strProxy is expected as host:port. Both strings are copied to unmanaged ANSI memory, and the
    ''' structure is copied to CoTaskMem for the call.
    ''' </summary>
    Private Sub RefreshIESettings(ByVal strProxy As String)
        Dim _IPI As New Struct_INTERNET_PROXY_INFO

        _IPI.dwAccessType = 3
        _IPI.proxy = Runtime.InteropServices.Marshal.StringToHGlobalAnsi(strProxy)
        _IPI.proxyBypass = Runtime.InteropServices.Marshal.StringToHGlobalAnsi("local")

        Dim ptrIPI As IntPtr = Runtime.InteropServices.Marshal.AllocCoTaskMem(Runtime.InteropServices.Marshal.SizeOf(_IPI))
        Runtime.InteropServices.Marshal.StructureToPtr(_IPI, ptrIPI, True)

        ' The handle is IntPtr.Zero rather than a session handle. The result is only written to
        ' debug output.
        Dim B_Return As Boolean = InternetSetOption(IntPtr.Zero, 38, ptrIPI, Runtime.InteropServices.Marshal.SizeOf(_IPI))
        Debug.WriteLine(B_Return.ToString)
        ' All three unmanaged blocks are freed after the call.
        Runtime.InteropServices.Marshal.FreeCoTaskMem(ptrIPI)
        Runtime.InteropServices.Marshal.FreeHGlobal(_IPI.proxy)
        Runtime.InteropServices.Marshal.FreeHGlobal(_IPI.proxyBypass)
    End Sub

End Class
End Namespace
