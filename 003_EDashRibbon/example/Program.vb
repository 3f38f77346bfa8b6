' Does Excel's part for the ribbon add-in, on the Excel and VSTO stand-ins: Excel runs with a workbook and the add-ins
' installed, it loads the ribbon, and the user clicks Clone Sheet and the calculation buttons.
' Run: MONO_IOMAP=all xvfb-run -a mono RibbonExample.exe (the Common Documents folder is a temporary one).
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon

Module Program
    Sub Main()
        Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", Path.Combine(Path.GetTempPath(), "ribbon-example"))
        Dim ribbon As New EDashRibbon.EDRibbon

        ' Excel starts with a workbook and the JalveMex and Distribution Manager add-ins installed. The JalveMex add-in
        ' opens first and creates EXQLAction, whose start-up makes exql.ini and the personal settings the ribbon loads.
        Dim xl As New Excel.Application
        xl.AddIns.Add("C:\Program Files\Fabrikam Works\JALVEMEX.XLA").Installed = True
        xl.AddIns.Add("C:\Program Files\Fabrikam Works\IXTADOR_DM.XLA").Installed = True
        CreateObject("JalveMex.EXQLAction")
        Dim sales As Excel.Worksheet = xl.Workbooks.Add().Sheets(1)
        sales.Name = "Sales"
        sales.Range("A1").Value = 10
        sales.Range("A2").Value = 32
        sales.Range("A3").Formula = "=SUM(A1:A2)"

        ribbon.RaiseLoad()
        For Each g As RibbonGroup In ribbon.Tabs(0).Groups
            Console.WriteLine("group {0}: {1}", g.Label, If(g.Visible, "shown", "hidden"))
        Next

        Click(ribbon, "DM_Dist3")
        Dim clone As Excel.Worksheet = xl.Sheets("Sales_Clone")
        Console.WriteLine("Clone Sheet -> sheets: {0}; active: {1}; Sales_Clone!A3 = {2} -> {3}",
                          String.Join(", ", (From s As Excel.Worksheet In xl.Sheets Select s.Name)), CType(xl.ActiveSheet, Excel.Worksheet).Name,
                          clone.Range("A3").Formula, clone.Range("A3").Value)

        Click(ribbon, "ED_Calc7")
        sales.Range("A1").Value = 20
        Console.WriteLine("Manual Calculation -> {0}; A1 = 20, Sales!A3 = {1}", xl.Calculation, sales.Range("A3").Value)
        Click(ribbon, "ED_Calc3")
        Console.WriteLine("Recalc Worksheet -> Sales!A3 = {0}", sales.Range("A3").Value)
        Click(ribbon, "ED_Calc8")
        Console.WriteLine("Automatic Calculation -> {0}", xl.Calculation)
    End Sub

    ''' <summary>The user clicks the ribbon button of that name (in a group or a split button's menu).</summary>
    Sub Click(ByVal ribbon As OfficeRibbon, ByVal name As String)
        For Each g As RibbonGroup In ribbon.Tabs(0).Groups
            For Each c As RibbonControl In g.Items
                Dim menu As List(Of RibbonControl) = If(TypeOf c Is RibbonSplitButton, CType(c, RibbonSplitButton).Items, New List(Of RibbonControl))
                For Each b As RibbonControl In menu.Concat({c})
                    If b.Name = name Then CType(b, RibbonButton).PerformClick() : Return
                Next
            Next
        Next
    End Sub
End Module
