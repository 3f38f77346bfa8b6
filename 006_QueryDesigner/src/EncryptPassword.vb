Imports System
Imports System.Text
Imports System.Security.Cryptography
Public Class EncryptPassword
    ''' <summary>
    ''' Hashes the UTF-16 bytes of the input with MD5 and returns the 16 bytes as dash-separated hex
    ''' pairs, for example "3F-A2-…", 47 characters.
    ''' </summary>
    Public Shared Function EncryptString(ByVal pString As String) As String
        Dim clearBytes As Byte() = (New UnicodeEncoding()).GetBytes(pString)

        Dim hasher As MD5 = New MD5CryptoServiceProvider()

        Dim hashedBytes As Byte() = hasher.ComputeHash(clearBytes)

        EncryptString = BitConverter.ToString(hashedBytes)
    End Function
End Class
