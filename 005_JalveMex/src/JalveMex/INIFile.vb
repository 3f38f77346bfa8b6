Imports System.IO
' Stands in for the INI reader/writer the code took from iniFile.dll (GetPrivateProfileString style):
' New(path), GetString(section, key, default) and WriteString(section, key, value), sections and keys
' matched without regard to case. In the global namespace so 006's cExqlINIFile reaches it as well.
Public Class INIFile
    Private FileName As String

    Public Sub New(ByVal Path As String)
        FileName = Path
    End Sub

    Private Function IsKey(ByVal Line As String, ByVal Key As String) As Boolean
        ' Only the text before the first "=" is compared, trimmed, so " Path = x" matches key
        ' "path"; a line with no "=" never matches.
        Return Line.Contains("=") AndAlso String.Equals(Line.Substring(0, Line.IndexOf("=")).Trim, Key, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
        Dim InSection As Boolean = False
        For Each Line As String In File.ReadAllLines(FileName)
            Line = Line.Trim
            If Line.StartsWith("[") Then
                ' Any line starting with "[" switches sections, and Trim strips every bracket, so
                ' "[[Main]]" also counts as section Main.
                InSection = String.Equals(Line.Trim("["c, "]"c), Section, StringComparison.OrdinalIgnoreCase)
            ElseIf InSection AndAlso IsKey(Line, Key) Then
                ' The value is everything after the first "=", trimmed, so "a = b=c" gives "b=c";
                ' the first matching key wins.
                Return Line.Substring(Line.IndexOf("=") + 1).Trim
            End If
        Next
        Return DefaultValue
    End Function

    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        Dim Lines As New List(Of String)
        ' A missing file starts an empty list, so WriteString creates the file.
        If File.Exists(FileName) Then Lines.AddRange(File.ReadAllLines(FileName))
        Dim SectionAt As Integer = -1
        For i As Integer = 0 To Lines.Count - 1
            Dim Line As String = Lines(i).Trim
            If Line.StartsWith("[") Then
                ' Reaching the next header ends the search, so only the first copy of a repeated
                ' section is updated.
                If SectionAt >= 0 Then Exit For
                If String.Equals(Line.Trim("["c, "]"c), Section, StringComparison.OrdinalIgnoreCase) Then SectionAt = i
            ElseIf SectionAt >= 0 AndAlso IsKey(Line, Key) Then
                Lines(i) = Key & "=" & Value
                File.WriteAllLines(FileName, Lines.ToArray)
                Exit Sub
            End If
        Next
        If SectionAt < 0 Then
            Lines.Add("[" & Section & "]")
            SectionAt = Lines.Count - 1
        End If
        ' New keys go right after the header, ahead of existing keys; a missing section is first
        ' appended at the end.
        Lines.Insert(SectionAt + 1, Key & "=" & Value)
        File.WriteAllLines(FileName, Lines.ToArray)
    End Sub
End Class
