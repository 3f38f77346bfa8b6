''' <summary>
''' Opens resources embedded in the running assembly by name, prefixing the file name with the
''' assembly name with spaces made underscores, so "My App" and "a.txt" give "My_App.a.txt".
''' </summary>
Friend Class APP

    Shared m_Assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
    Shared m_AssemblyPath As String = m_Assembly.GetName.Name.Replace(" ", "_")


    Public Shared Function GetResource(ByVal FileName As String) As System.IO.Stream
        Return m_Assembly.GetManifestResourceStream(m_AssemblyPath & "." & FileName)
    End Function

End Class
