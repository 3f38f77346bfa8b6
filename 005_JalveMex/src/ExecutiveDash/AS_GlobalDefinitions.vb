' Loads the application-wide security settings into AppSecurity from DashSecurity.xml in the given
' folder. LoadSecurity first sets MasterFileName and an empty cSecurity, and it replaces that
' object by deserializing the file only when the file exists.
Imports System.Xml.Serialization

Namespace JalveMex
Module AS_GlobalDefinitions
    Public MasterFileName As String 'Name of Security File
    Public AppSecurity As cSecurity

    Public Sub LoadSecurity(ByVal filepath As String)
        Dim xfile As String
        xfile = filepath & "\DashSecurity.xml"
        MasterFileName = xfile
        AppSecurity = New cSecurity
        ' A missing file leaves the default cSecurity in place.
        If IO.File.Exists(xfile) Then
            XMLToSecurity(xfile)
        End If
    End Sub
    Private Sub XMLToSecurity(ByVal filename As String)
        Try

            Dim serial As XmlSerializer
            serial = New XmlSerializer(GetType(cSecurity))
            Using fs As New System.IO.FileStream(filename, IO.FileMode.Open)

                AppSecurity = CType(serial.Deserialize(fs), cSecurity)

                fs.Close()
            End Using


        Catch ex As Exception
            ' A failed read only shows a message, so AppSecurity stays the empty object created in
            ' LoadSecurity.
            MsgBox("Error reading XML Security definition from: " & filename & vbCrLf & ex.Message)
        End Try
    End Sub

End Module
End Namespace
