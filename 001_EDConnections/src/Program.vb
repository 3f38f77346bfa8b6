' Holds the process-wide state of the connection editor and two helpers that use it.
' objQDConnections is the loaded collection of connections, and the Public fields carry the
' connection being edited or tested. rm supplies strings from the English resources in
' Language.dll. CommonDocumentsFolder asks the shell for the shared Common Documents folder and
' returns a company subfolder under it, creating that subfolder when it is missing.
' ConnectionsToXML writes objQDConnections to a file.
Imports System.CodeDom.Compiler
Imports System.Reflection
Imports System.Text
Imports System.Resources
Imports System.IO
Imports System.Xml.Serialization
Imports JalveMex
Imports Branding

Public Module GlobalFunctions

    Private CSIDL_COMMON_DOCUMENTS As Long = &H2E

    ''' <summary>
    ''' Fills a 300-character buffer through SHGetFolderPath and throws if the call returns non-zero
    ''' or leaves the buffer empty. It then appends the Company_Name resource, giving for example
    ''' "&lt;Common Documents&gt;\&lt;Company_Name&gt;". Both branches of myApp build this same
    ''' path, so the argument does not change the result.
    ''' </summary>
    Function CommonDocumentsFolder(ByVal myApp As Boolean) As String
        Dim path As New StringBuilder(300)
        If 0 <> SHGetFolderPath(IntPtr.Zero, CSIDL_COMMON_DOCUMENTS, IntPtr.Zero, _
                                0, path) Then
            Throw New Exception("Can't get Common Documents directory")
        End If
        If path.ToString.Length = 0 Then
            Throw New Exception("Path for Common Documents is nothing")
        End If

        CommonDocumentsFolder = path.ToString()
        If myApp = True Then
            If Not System.IO.Directory.Exists(CommonDocumentsFolder & "\" & rm.GetString("Company_Name") & "\") Then
                System.IO.Directory.CreateDirectory(CommonDocumentsFolder & "\" & rm.GetString("Company_Name"))
            End If
            CommonDocumentsFolder = CommonDocumentsFolder & "\" & rm.GetString("Company_Name")
        Else
            If Not System.IO.Directory.Exists(CommonDocumentsFolder & "\" & rm.GetString("Company_Name") & "\") Then
                System.IO.Directory.CreateDirectory(CommonDocumentsFolder & "\" & rm.GetString("Company_Name"))
            End If
            CommonDocumentsFolder = CommonDocumentsFolder & "\" & rm.GetString("Company_Name")
        End If
    End Function

    Declare Function SHGetFolderPath Lib "shell32.dll" Alias "SHGetFolderPathA" _
                                (ByVal hwndOwner As IntPtr, _
                                 ByVal nFolder As Integer, _
                                 ByVal hToken As IntPtr, _
                                 ByVal dwFlags As Integer, _
                                 ByVal pszPath As StringBuilder) As Integer

    Public objQDConnections As cDataConnections
    Public AllDSNs() As String

    Public ConnectionType As String
    Public ConnectionName As String
    Public Host As String
    Public Datasource As String
    Public UserName As String
    Public Password As String

    Public CurrentForm As Integer = 0
    Public ValidLogin = False
    Public EXQL As New EXQLAction

    Public testconnection As cDataConnections.cDataConnection
    Public tempCn As cDataConnections.cDataConnection
    Public OEMBranding As Branding.Images


    ''' <summary>
    ''' Initialized with the module, so Language.dll must already be in the application folder
    ''' before any member here is first used.
    ''' </summary>
    Public rm As ResourceManager = New ResourceManager("Language.English", Assembly.LoadFrom(My.Application.Info.DirectoryPath & "\Language.dll"))

    ''' <summary>
    ''' Overwrites filename with objQDConnections serialized as cDataConnections. A failure shows a
    ''' message box instead of throwing to the caller.
    ''' </summary>
    Sub ConnectionsToXML(ByVal filename As String)
        Dim oConnXMLSerial As XmlSerializer = Nothing
        Dim oConnSWriter As StreamWriter = Nothing

        Try
            oConnXMLSerial = New System.Xml.Serialization.XmlSerializer(GetType(cDataConnections))
            oConnSWriter = New StreamWriter(filename)
            oConnXMLSerial.Serialize(oConnSWriter, objQDConnections)

            oConnSWriter.Close()
            ' Clearing the writer keeps Finally from closing it a second time after a normal save.
            oConnSWriter = Nothing

        Catch ex As Exception

            MessageBox.Show("Error saving connections to XML File", "XML Error")
        Finally
            If oConnSWriter IsNot Nothing Then oConnSWriter.Close()
        End Try
    End Sub
End Module
