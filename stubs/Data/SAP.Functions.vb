' Stands in for SAP.Functions, the SAP Remote Function Call COM control that 001, 005 and 006 create with
' CreateObject("SAP.Functions"): its Connection object (client, user, Password, Language, GroupName, MessageServer,
' SAPRouter, ApplicationServer, SystemID, SystemNumber, Logon, Logoff, IsConnected). No SAP system can be had here,
' so Logon answers False and IsConnected stays 0 (not connected).
Imports System.Runtime.InteropServices

Namespace SAP

    <ProgId("SAP.Functions")>
    Public Class Functions
        Public ReadOnly Property Connection As New Connection
    End Class

    Public Class Connection
        Public Property Client As String = ""
        Public Property User As String = ""
        Public Property Password As String = ""
        Public Property Language As String = ""
        Public Property GroupName As String = ""
        Public Property MessageServer As String = ""
        Public Property SAPRouter As String = ""
        Public Property ApplicationServer As String = ""
        Public Property SystemID As String = ""
        Public Property SystemNumber As String = ""
        Public ReadOnly Property IsConnected As Integer = 0

        ' hWnd and Silent as the control takes them; no logon dialog or system is available.
        Public Function Logon(hWnd As Object, Silent As Boolean) As Boolean
            Return False
        End Function

        Public Sub Logoff()
        End Sub
    End Class

End Namespace
