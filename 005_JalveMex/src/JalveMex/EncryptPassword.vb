Imports System.Security.Cryptography
Imports System.Text
Imports System.BitConverter
Namespace JalveMex
Public Class EncryptPassword
    Public Shared Function EncryptString(ByVal pString As String) As String
        Dim unicodeEncoder As New UnicodeEncoding()
        ' UnicodeEncoding produces UTF-16 little-endian bytes, so the digest depends on that byte
        ' form of the text and not on any other encoding.
        Dim pbytes As Byte() = unicodeEncoder.GetBytes(pString)

        'now perform the hash
        Dim myMD5 As New MD5CryptoServiceProvider()
        Dim hash As Byte() = myMD5.ComputeHash(pbytes)
        ' The 16-byte MD5 digest comes back as uppercase hex pairs joined by hyphens, for example
        ' "0A-1B-…", 47 characters in all.
        Return BitConverter.ToString(hash)
    End Function
End Class
End Namespace
