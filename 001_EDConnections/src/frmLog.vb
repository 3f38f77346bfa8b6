''' <summary>
''' Declares the frmLog class with a body that adds no members.
''' </summary>
Public Class frmLog

End Class
