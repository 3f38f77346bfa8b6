' Does Excel's part for 005's EXQLAction, on the Excel stand-in: Excel runs with a workbook (a range named DETAIL at
' A3:C3, A1 active), its add-in creates EXQLAction and asks for the licence, and the worksheet function or macro
' named on the command line is called; "+" joins calls made in the same Excel session. See the README.
'   JalveMexExample.exe EXQ Customers.EDQ Berlin
'   JalveMexExample.exe BuildDetailList Customers.EDQ "" + FillAtRangeNameEXETXT DETAIL Y N A3
Imports Microsoft.Office.Interop

Module Program
    ''' <summary>The macros that 003's ribbon runs, by the EXQLAction member each stands for.</summary>
    ReadOnly Macros As New Dictionary(Of String, String) From {
        {"ShowSettings_ED", "ED_ShowSettings"}, {"ExecutiveDash_ManageConnections", "ManageConnections"}, {"ExecutiveDash_ViewErrorLog", "ViewErrorLog"},
        {"RefreshFromCatalog", "RefreshFromQueryCatalog"}, {"ExecutiveDash_ViewRegistration", "ShowRegistration"}, {"Purchase", "PurchaseLicense"}}

    <STAThread()> Sub Main(ByVal args() As String)
        Dim xl As New Excel.Application
        xl.Workbooks.Add()
        xl.Names.Add("DETAIL", "=Sheet1!$A$3:$C$3")
        xl.Range("A1").Select()
        Dim exql As Object = CreateObject("JalveMex.EXQLAction")
        exql.GetRegisteredUserQueryLimit()
        Console.WriteLine("licence: {0}", exql.GetLicenseType())

        Dim calls As New List(Of List(Of String)) From {New List(Of String)}
        For Each a As String In args
            If a = "+" Then calls.Add(New List(Of String)) Else calls.Last.Add(a)
        Next
        For Each c As List(Of String) In calls
            Dim name As String = If(Macros.ContainsKey(c(0)), Macros(c(0)), c(0))
            Dim result As Object = CallByName(exql, name, CallType.Method, c.Skip(1).ToArray())
            ' A worksheet function's value goes into the cell that holds it.
            If name = "EXQ" Or name = "EXS" Then xl.ActiveCell.Value = result
            Console.WriteLine("{0} -> {1}", name, result)
        Next
        ' Excel keeps running while a window that a call opened is open.
        Do While Application.OpenForms.Count > 0
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        For r As Integer = 1 To 30
            Dim row As String = String.Join(" | ", Enumerable.Range(1, 8).Select(Function(k) CStr(xl.Cells(r, k).Value))).TrimEnd(" "c, "|"c)
            If row <> "" Then Console.WriteLine("Sheet1 row {0}: {1}", r, row)
        Next
    End Sub
End Module
