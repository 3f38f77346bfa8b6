' Stand-in for GetObject's reach into COM's running-object table, which Mono's VB runtime lacks. A Public Module in
' the global namespace, so the project's unqualified GetObject(, "Excel.Application") calls bind here unchanged:
' they get the running Excel stand-in; other requests go on to Microsoft.VisualBasic's GetObject.
Public Module RunningObjects
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If String.IsNullOrEmpty(PathName) AndAlso String.Equals([Class], "Excel.Application", StringComparison.OrdinalIgnoreCase) Then
            If Microsoft.Office.Interop.Excel.Application.Running Is Nothing Then Throw New Exception("Cannot create ActiveX component.")
            Return Microsoft.Office.Interop.Excel.Application.Running
        End If
        Return Interaction.GetObject(PathName, [Class])
    End Function
End Module
