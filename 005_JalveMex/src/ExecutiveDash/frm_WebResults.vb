' Declares an empty frm_WebResults class with no members.
Namespace ExecutiveDash
Public Class frm_WebResults

End Class
End Namespace
