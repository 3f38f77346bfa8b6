' Stand-in for Microsoft Outlook (Microsoft.Office.Interop.Outlook), a host program that can't be had here, written
' from the project's calls (005 LogViewer's e-mail of the log): a mail item, when displayed, is written as a file to
' the outbox folder ($OUTLOOK_OUTBOX, else <temp>/Outlook) instead of opening Outlook's window.
Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum
    Public Enum OlAttachmentType
        olByValue = 1
    End Enum

    Public Interface _Application
        Function CreateItem(ByVal ItemType As OlItemType) As Object
    End Interface

    Public Class Application
        Implements _Application
        Public Function CreateItem(ByVal ItemType As OlItemType) As Object Implements _Application.CreateItem
            Return New MailItem
        End Function
    End Class

    Public Class MailItem
        Public Property [To] As String
        Public Property Subject As String
        Public Property Body As String
        Public ReadOnly Property Attachments As New Attachments
        ''' <summary>Writes the message, with its attachments' paths, to a file in the outbox folder.</summary>
        Public Sub Display(Optional ByVal Modal As Object = Nothing)
            Dim outbox As String = If(Environment.GetEnvironmentVariable("OUTLOOK_OUTBOX"), IO.Path.Combine(IO.Path.GetTempPath(), "Outlook"))
            IO.Directory.CreateDirectory(outbox)
            Dim text As New Text.StringBuilder()
            text.AppendLine("To: " & [To]).AppendLine("Subject: " & Subject)
            For Each f As String In Attachments.Files
                text.AppendLine("Attachment: " & f)
            Next
            text.AppendLine().AppendLine(Body)
            IO.File.WriteAllText(IO.Path.Combine(outbox, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & ".eml"), text.ToString())
        End Sub
    End Class

    Public Class Attachments
        Friend ReadOnly Files As New List(Of String)
        ''' <summary>Outlook refuses a file that isn't there.</summary>
        Public Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal DisplayName As Object = Nothing) As Object
            If Not IO.File.Exists(CStr(Source)) Then Throw New IO.FileNotFoundException("Cannot find this file. Verify the path and file name are correct.", CStr(Source))
            Files.Add(CStr(Source))
            Return Source
        End Function
    End Class

End Namespace
