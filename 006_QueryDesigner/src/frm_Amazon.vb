' Declares a public class with no members, so its instances hold no state.
Imports System.Web
Imports System.Security.Cryptography


Public Class frm_Amazon

End Class
