' Saves an object to an XML file and reads it back, using XmlSerializer over a FileStream. Save
' serializes the instance's runtime type, so derived classes write their own members. When the
' file is missing, Load builds a default instance, calls UpgradeComponent on it late-bound, and
' saves it.
Namespace JalveMex
Public Class SerializableData

    Public Sub Save(ByVal fileName As String)
        Try
            ' FileMode.Create truncates any existing file, so each save fully replaces the
            ' previous content.
            Using SW As New System.IO.FileStream(fileName, IO.FileMode.Create)

            'Invoke .NET serialization.
            Dim xs As New System.Xml.Serialization.XmlSerializer(Me.GetType)
            xs.Serialize(SW, Me)

            End Using
        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try


    End Sub

    Public Shared Function Load(ByVal fileName As String, ByVal objectType As Type) As Object
        Try

            If System.IO.File.Exists(fileName) Then
                Using SR As New System.IO.FileStream(fileName, IO.FileMode.Open)

                'Invoke .NET deserialization.
                Dim xs As New System.Xml.Serialization.XmlSerializer(objectType)
                Load = xs.Deserialize(SR)

                End Using
            Else
                ' Activator.CreateInstance needs objectType to have a public parameterless
                ' constructor.
                Load = Activator.CreateInstance(objectType)

                ' Only the file name after the last backslash is kept, so C:\x\cfg.xml is saved as
                ' the public documents path plus \cfg.xml.
                Load.UpgradeComponent()
                'save value into file so we’ll find it next time
                Load.Save(GlobalDefResults.gPublicDocumentsPath & "\" & fileName.Substring(fileName.LastIndexOf("\") + 1))
            End If

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try
    End Function

End Class
End Namespace
