''' <summary>
''' The language assembly. Its strings are read through a ResourceManager named "Language.English".
''' </summary>
Public Class Languages
End Class
