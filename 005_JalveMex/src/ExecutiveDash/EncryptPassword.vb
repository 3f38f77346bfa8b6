Imports System.Security.Cryptography
Imports System.Text

Namespace ExecutiveDash
Public Class EncryptPassword

    Public Overloads Shared Function EncryptString(ByVal pString As String) As String

        ' ### Create the encoding object, StringToBytes from 
        ' ### M$ PSDK DOCS
        Dim unicodeEncoding As UnicodeEncoding = New UnicodeEncoding
        Dim byteArray As Byte() = unicodeEncoding.GetBytes(pString)

        ' ### Hash the details. 
        ' ### Create the encoding object, BytesToString from 
        ' ### M$ PSDK DOCS
        Dim md5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider
        Dim EncryptedByteArray As Byte() = md5.ComputeHash(byteArray)

        Return BitConverter.ToString(EncryptedByteArray)
    End Function

End Class
End Namespace
