' Wraps a Logging.Log that writes Excel.log into a CompanyName\Title folder under Common
' Documents, and masks password values before writing. The constructor resolves and creates that
' folder, deletes an oversized old log, and then configures the file writer. AddToErrorLog
' flattens line breaks, blanks one password value, and prefixes the date and time.
Imports System.Text
Imports System.IO
Imports System.Diagnostics
Namespace JalveMex
Public Class AppLogging
    Public LogFile As New Logging.Log
    Public LogPath As String
    Private CSIDL_COMMON_DOCUMENTS As Long = &H2E

    Public Declare Ansi Function SHGetFolderPath Lib "shell32.dll" Alias "SHGetFolderPathA" (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal pszPath As StringBuilder) As Integer

    Public Sub New()

        'added 7/19/2011 added to get common documents folder for application log file

        LogPath = CommonDocumentsFolder()
        If File.Exists(LogPath & "\" & "Excel.log") Then
            Dim finfo As System.IO.FileInfo
            finfo = New System.IO.FileInfo(LogPath & "\" & "Excel.log")

            ' A log over 4,000,000 bytes is deleted so the writer starts a fresh file; smaller
            ' logs are appended to.
            If finfo.Length > 4000000 Then
                File.Delete(LogPath & "\" & "Excel.log")

            End If
        End If
        LogFile.DefaultFileLogWriter.CustomLocation = LogPath
        LogFile.DefaultFileLogWriter.BaseFileName = "Excel"
        ' Each entry goes to the file at once: nothing waits in a buffer that is lost at exit.
        LogFile.DefaultFileLogWriter.AutoFlush = True

        ' When the disk is full, entries are dropped instead of raising an error.
        LogFile.DefaultFileLogWriter.DiskSpaceExhaustedBehavior = Logging.DiskSpaceExhaustedOption.DiscardMessages

    End Sub
    'added 7/19/2011

    Public Function CommonDocumentsFolder() As String
        Dim Path As String
        Dim path2 As New StringBuilder(300)
        ' A nonzero HRESULT converts to True, so any failure throws. A zero result with an empty
        ' buffer throws as well.
        If SHGetFolderPath(0, CSIDL_COMMON_DOCUMENTS, 0, 0, path2) Then
            Throw New Exception("Can't get Common Documents directory")
        Else
            If path2.ToString.Length = 0 Then
                Throw New Exception("Path for Common Documents is nothing")
            End If
        End If

        Path = path2.ToString()
        'Check/Create Company Directory
        If Not Directory.Exists(Path & "\" & My.Application.Info.CompanyName & "\") Then
            Directory.CreateDirectory(path & "\" & My.Application.Info.CompanyName)

        End If
        'append company name
        Path = path & "\" & My.Application.Info.CompanyName
        ''Check/Create application directory
        If Not Directory.Exists(Path & "\" & My.Application.Info.Title) Then
            Directory.CreateDirectory(path & "\" & My.Application.Info.Title)
        End If
        'append product name
        Path = path & "\" & My.Application.Info.Title

        Return Path
    End Function
    ''' <summary>
    ''' Checks PASSWD= (the value ends at a space), then PWD= and PASSWORD= (the value ends at a
    ''' semicolon). A later match overwrites start and length, so only the last matched key is
    ''' masked.
    ''' </summary>
    Public Sub AddToErrorLog(ByVal message As String, ByVal severity As TraceEventType)
        Dim start As Integer
        Dim length As Integer
        ' Any exception is swallowed, and that entry is not logged.
        Try
            message = message.Replace(vbCrLf, " || ")
            If message.ToUpper.IndexOf("PASSWD=") <> -1 Then
                start = message.ToUpper.IndexOf("PASSWD=") + 7
                length = message.IndexOf(" ", start)
            End If
            If message.ToUpper.IndexOf("PWD=") <> -1 Then
                start = message.ToUpper.IndexOf("PWD=") + 4
                length = message.IndexOf(";", start)
            End If
            If message.ToUpper.IndexOf("PASSWORD=") <> -1 Then
                start = message.ToUpper.IndexOf("PASSWORD=") + 9
                length = message.IndexOf(";", start)
            End If

            ' Both values are 0 when no key matched, so the block is skipped. For "uid=a;pwd=xy;",
            ' start is 10 and the semicolon is at 12, so length is 2 and "xy" is masked. With no
            ' terminator, IndexOf gives -1, so the mask runs to the end of the message.
            If start <> length AndAlso start > 0 AndAlso start < message.Length Then
                If length < start Then
                    length = message.Length - start
                Else
                    length = length - start
                End If
                ' Replace swaps every occurrence of the value text in the message, not just the
                ' one at start.
                message = message.Replace(message.Substring(start, length), "*****")

            End If

            LogFile.WriteEntry(Date.Now.ToShortDateString & " " & Date.Now.ToLongTimeString & vbTab & message, severity)

        Catch ex As Exception

        End Try
    End Sub

End Class

End Namespace
