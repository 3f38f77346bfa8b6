' Declares an empty form class with no members of its own.
Namespace JalveMex
Public Class frm_WebResults

End Class
End Namespace
