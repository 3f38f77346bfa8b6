''' <summary>
''' The product's OEM branding images. The programs only hold an instance (OEMBranding); no image
''' of it is read yet, so it has no members.
''' </summary>
Public Class Images
End Class
