Imports System
Imports System.Security
Imports System.Text
Imports System.Net
Imports System.Xml
Imports System.IO 'For the stream
Imports System.Xml.Serialization  'For serializing an object to xml
Namespace ExecutiveDash
Public Class frmWebSearch
    Private ThisQuery As QDQuery
    Private exqlinir As cExqlINIFile

    Private Sub frmWebSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Disable any reaction to URL from Online to EXE & back
            If SSPersonalIni.RegisteredGUID = "XXXX-XXXX-XXXX-XXXX" Then SSPersonalIni.RegisteredGUID = ""

            Me.webBrowser1.AllowWebBrowserDrop = False
            Me.webBrowser1.IsWebBrowserContextMenuEnabled = False
            Me.webBrowser1.WebBrowserShortcutsEnabled = True

            Me.webBrowser1.ObjectForScripting = Me

            If DefaultERP Is Nothing Or DefaultERP = "" Then DefaultERP = ""
            Dim Location As String = SSPersonalIni.OnlineWebLocation & "?ERP=" & DefaultERP.Replace("+", "%2B")
            If SSPersonalIni.RegisteredGUID.Length > 0 Then
                Location &= "&uid=" & SSPersonalIni.RegisteredGUID
            End If
            Me.webBrowser1.Navigate(Location)
        Catch ex As Exception
            MsgBox("Unable to load the online page, " & ex.Message, MsgBoxStyle.Critical, "Unable to load")
        End Try
    End Sub
    ' This is a callback function from Javascript, calling ExexDash.Selected(eid)
    Public Sub Selected(ByVal edq As String)

        Dim Location As String
        If SSPersonalIni.OnlineWebLocation.EndsWith("/") Then
            Location = SSPersonalIni.OnlineWebLocation & "GetQuery.aspx" & edq
        Else
            Location = SSPersonalIni.OnlineWebLocation & "/GetQuery.aspx" & edq
        End If
        Dim xmlQueryResponse As String = String.Empty


        Dim xmldQueryResponse As New XmlDocument()

        'Create a new request, connecting to xml file on server
        Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(Location)
        request.Method = "POST"

        request.ContentType = "application/xml"
        Dim byteXML() As Byte = UTF8Encoding.UTF8.GetBytes(String.Empty)
        request.ContentLength = byteXML.Length
        Dim requestStream As Stream = request.GetRequestStream()
        'Write XML data into the Request Stream object
        requestStream.Write(byteXML, 0, byteXML.Length)
        'Close the Stream Object. No need to explicity "Flush" as close method will close the stream and also flush any contents to underlying storage.
        requestStream.Close()
        'Get the response from the server into a "WebResponse" object
        Dim response As System.Net.WebResponse = request.GetResponse()
        Try
        'Retrieve the response data stream
        Dim responseStream As System.IO.Stream = response.GetResponseStream()
        'Convert the stream data to string data
        Dim encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
        Dim readStream As New System.IO.StreamReader(responseStream, encode)
        xmlQueryResponse = readStream.ReadToEnd()
        xmlQueryResponse = xmlQueryResponse.Replace("&SINGLETICK", "'")

        'Clean up
        readStream.Dispose()
        encode = Nothing
        responseStream.Dispose()
        Finally
            response.Close()
        End Try
        response = Nothing
        requestStream.Dispose()
        request = Nothing


        Dim QuerySerialize As New XmlSerializer(GetType(QDQuery))
        Dim xmlSR As New StringReader(xmlQueryResponse)
        ThisQuery = QuerySerialize.Deserialize(xmlSR)
        ' Now select the connection
        SetNewQueryConnection()

        SaveFileDialog1.Filter = "Executive Dash Query files (*.edq)|*.edq"
        SaveFileDialog1.InitialDirectory = ExqlINI.DefaultFolderForEDQs
        SaveFileDialog1.FileName = ThisQuery.QueryTitle & ".EDQ"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                QueryToXML(SaveFileDialog1.FileName)
                gRetrievedQuery = SaveFileDialog1.FileName
                MsgBox("Query retrieve from web and saved!" & ControlChars.NewLine & ControlChars.NewLine & "Continue browsing or close this window from the top right", MsgBoxStyle.Information, "Query Retrieved")
            Catch ex As Exception
                MsgBox("Unable to save EDQ file, " & ex.Message, MsgBoxStyle.Critical, "Unable to save")
            End Try
        End If

    End Sub

    Public Sub SetNewQueryConnection()
        Dim SelectConnectionObj As New frm_SelectConnection(ThisQuery.ThisConnectionType)
        SelectConnectionObj.ShowDialog()

        Dim selectedConnection As String = SelectedConnectionForQuery
        If Not selectedConnection = "" Then
            'Make sure to retain selected connection in the ThisQuery struture
            ThisQuery.ThisConnectionName = selectedConnection
            Dim OneConnection As ExecutiveDash.cDataConnections.cDataConnection
            For Each OneConnection In GlobalDefResults.AllConnectionsCollection.Connections
                If OneConnection.Name = selectedConnection Then
                    ThisQuery.ThisConnectionType = OneConnection.DatabaseType.ToString()
                    ThisQuery.ThisConnectionName = OneConnection.Name
                    ThisQuery.ThisConnectionID = OneConnection.ID
                End If
            Next
        End If
    End Sub

    Public Sub QueryToXML(ByVal filename As String)
        Dim QuerySerialize As New XmlSerializer(GetType(QDQuery))
        Dim xmlWriter As New StreamWriter(filename)
        QuerySerialize.Serialize(xmlWriter, ThisQuery)
        xmlWriter.Close()
        xmlWriter = Nothing
    End Sub


    Public Sub New(ByRef exql As cExqlINIFile)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        exqlinir = exql
    End Sub

End Class
End Namespace
