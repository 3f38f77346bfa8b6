''' <summary>
''' Values the installer's steps share. PublicDocumentsPath is the Common Documents folder that
''' GetPublicDocumentsPath and CreateDirStructure fill.
''' </summary>
Module GlobalRefs
    Public PublicDocumentsPath As String
End Module
