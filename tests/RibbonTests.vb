Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon
Imports System.Diagnostics

Namespace Tests

    ''' <summary>
    ''' 003's ribbon on the Excel and VSTO stand-ins: Excel runs with a workbook, the ribbon's Common Documents folder
    ''' holds personal settings and exql.ini, Load is raised and buttons clicked as Excel would.
    ''' </summary>
    <TestFixture>
    Public Class RibbonTests
        ''' <summary>
        ''' The Excel application and ribbon are rebuilt in StartExcel before every test, so no test
        ''' sees another test's workbook, add-ins or loaded ribbon state.
        ''' </summary>
        Private xl As Excel.Application
        Private ribbon As EDashRibbon.EDRibbon
        ''' <summary>
        ''' dash is the settings folder inside the per-test Common Documents root. oldDocs keeps the
        ''' previous environment value so RestoreFolder can put it back.
        ''' </summary>
        Private dash, oldDocs As String

        <SetUp>
        Public Sub StartExcel()
            ' The old value is read before it is replaced, because TearDown restores it. Without
            ' this step, a COMMON_DOCUMENTS value set outside the fixture would be lost for later
            ' tests.
            oldDocs = Environment.GetEnvironmentVariable("COMMON_DOCUMENTS")
            ' A new GUID-named folder under the temp path gives each test an empty Common
            ' Documents root. Settings written by one test therefore cannot reach the next.
            Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", Path.Combine(Path.GetTempPath(), "ribbontests-" & Guid.NewGuid.ToString("N")))
            xl = New Excel.Application
            xl.Workbooks.Add()
            ribbon = New EDashRibbon.EDRibbon
            dash = Path.Combine(ribbon.CommonDocumentsFolder(True), "Executive Dash")
            Directory.CreateDirectory(dash)
            ' Each test starts with an Evaluation license type and Debug=False. Tests that need
            ' other values call Settings again before RaiseLoad, which overwrites both files.
            Settings("Evaluation", "False")
        End Sub

        <TearDown>
        Public Sub RestoreFolder()
            Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", oldDocs)
        End Sub

        ''' <summary>
        ''' Writes both files the tests feed to Load: tester_PersonalSettings.xml with the given
        ''' Type, and exql.ini with a [MiscSettings] section. The Debug value is written verbatim,
        ''' so ("Professional", "true") writes "Debug=true".
        ''' </summary>
        Private Sub Settings(ByVal type As String, ByVal debug As String)
            Call New JalveMex.PersonalSettings With {.Type = type}.Save(Path.Combine(dash, "tester_PersonalSettings.xml"))
            File.WriteAllText(Path.Combine(dash, "exql.ini"), "[MiscSettings]" & vbCrLf & "Debug=" & debug & vbCrLf)
        End Sub

        Private Function Group(ByVal name As String) As RibbonGroup
            ' Single throws unless exactly one group on the first tab has this name, so a renamed
            ' or duplicated group fails the test.
            Return ribbon.Tabs(0).Groups.Single(Function(g) g.Name = name)
        End Function

        Private Function Button(ByVal name As String) As RibbonButton
            ' Flattens every group's items. For a split button, both its menu items and the split
            ' button itself are included, so nested buttons can be found by name like top-level
            ' ones.
            Dim all = ribbon.Tabs(0).Groups.SelectMany(Function(g) g.Items).SelectMany(Function(c) If(TypeOf c Is RibbonSplitButton, CType(c, RibbonSplitButton).Items.Concat({c}), {c}))
            ' Single requires exactly one match. CType then throws if the matched control is not a
            ' RibbonButton.
            Return CType(all.Single(Function(c) c.Name = name), RibbonButton)
        End Function

        ''' <summary>
        ''' A1 holds the constant 10 and A2 a formula on it that gives 20. The calculation and clone
        ''' tests trace these numbers.
        ''' </summary>
        Private Function Sales() As Excel.Worksheet
            Dim sheet As Excel.Worksheet = xl.ActiveSheet
            sheet.Name = "Sales"
            sheet.Range("A1").Value = 10
            sheet.Range("A2").Formula = "=A1*2"
            sheet.Range("C5").Select()
            Return sheet
        End Function

        <Test>
        Public Sub Load_HidesTheGroupsWhoseAddInsAreNotInstalled()
            ' Only JALVEMEX is installed. The Writeback add-in below is added but left
            ' uninstalled, which shows that being listed is not enough to show its group.
            xl.AddIns.Add("C:\AddIns\JALVEMEX.XLA").Installed = True
            xl.AddIns.Add("C:\AddIns\IXTADOR_SWB.XLA")
            ribbon.RaiseLoad()
            For Each name As String In {"EDRefreshData", "EDDrilldown", "EDTables", "EDFormulaAssistant", "EDOptions"}
                Assert.IsTrue(Group(name).Visible, name)
            Next
            Assert.IsFalse(Group("DM").Visible, "no Distribution Manager add-in")
            Assert.IsFalse(Group("SWB").Visible, "Writeback add-in listed but not installed")
        End Sub

        <Test>
        Public Sub Load_ShowsDistributionManagerForAnyOfItsAddIns()
            ' Installing only this distributor add-in shows DM while the groups checked with
            ' JALVEMEX above stay hidden.
            xl.AddIns.Add("C:\AddIns\solradex_distributor.xla").Installed = True
            ribbon.RaiseLoad()
            Assert.IsTrue(Group("DM").Visible)
            Assert.IsFalse(Group("EDRefreshData").Visible)
            Assert.IsFalse(Group("SWB").Visible)
        End Sub

        ''' <summary>
        ''' An empty type behaves like Evaluation. Only Professional hides Purchase and makes the
        ''' registration button large.
        ''' </summary>
        <TestCase("Professional", False, Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge)>
        <TestCase("Evaluation", True, Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeRegular)>
        <TestCase("", True, Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeRegular)>
        Public Sub Load_ShowsPurchaseUnlessProfessional(ByVal type As String, ByVal purchase As Boolean, ByVal registration As Microsoft.Office.Core.RibbonControlSize)
            Settings(type, "False")
            ribbon.RaiseLoad()
            Assert.AreEqual(purchase, Button("ED_Purchase").Visible)
            Assert.AreEqual(registration, Button("ED_ViewRegistration").ControlSize)
        End Sub

        ''' <summary>
        ''' The cases show that "true" in lower case also shows the group, and that an empty value
        ''' hides it.
        ''' </summary>
        <TestCase("True", True)>
        <TestCase("False", False)>
        <TestCase("true", True)>
        <TestCase("", False)>
        Public Sub Load_ShowsDebugGroupWhenIniSaysDebugTrue(ByVal debug As String, ByVal shown As Boolean)
            Settings("Professional", debug)
            ribbon.RaiseLoad()
            Assert.AreEqual(shown, Group("EDDebug").Visible)
        End Sub

        <Test>
        Public Sub CloneSheet_CopiesTheActiveSheetAfterIt()
            ' DM_Dist3 is looked up after Load with the DM add-in installed, as in the DM
            ' visibility test.
            xl.AddIns.Add("C:\AddIns\IXTADOR_DM.XLA").Installed = True
            Dim sheet As Excel.Worksheet = Sales()
            ribbon.RaiseLoad()
            Button("DM_Dist3").PerformClick()
            ' The clone is named Sales_Clone and placed right after Sales, and no other sheet is
            ' added.
            Assert.AreEqual({"Sales", "Sales_Clone"}, (From s As Excel.Worksheet In xl.Sheets Select s.Name).ToArray())
            Dim clone As Excel.Worksheet = xl.Sheets("Sales_Clone")
            Assert.AreEqual(10, clone.Range("A1").Value)
            Assert.AreEqual("=A1*2", clone.Range("A2").Formula)
            ' After cloning, the original sheet stays active and Excel is left out of cut/copy
            ' mode.
            Assert.AreSame(sheet, xl.ActiveSheet)
            Assert.IsFalse(xl.CutCopyMode)
        End Sub

        <Test>
        Public Sub CloneSheetAsValues_ReplacesFormulasWithTheirResults()
            xl.AddIns.Add("C:\AddIns\IXTADOR_DM.XLA").Installed = True
            Sales()
            ribbon.RaiseLoad()
            Button("DM_Dist4").PerformClick()
            ' The values clone takes the _Clone_Values suffix. A2 holds the constant 20 (10*2)
            ' instead of the formula.
            Dim clone As Excel.Worksheet = xl.Sheets("Sales_Clone_Values")
            Assert.AreEqual(20, clone.Range("A2").Value)
            Assert.AreEqual("20", clone.Range("A2").Formula)
        End Sub

        <Test>
        Public Sub CalculationButtons_SwitchExcelToManualAndBack()
            xl.AddIns.Add("C:\AddIns\JALVEMEX.XLA").Installed = True
            Dim sheet As Excel.Worksheet = Sales()
            ribbon.RaiseLoad()
            ' ED_Calc7 switches Excel to manual calculation and disables itself, so it cannot be
            ' pressed twice.
            Button("ED_Calc7").PerformClick()
            Assert.AreEqual(Excel.XlCalculation.xlCalculationManual, xl.Calculation)
            Assert.IsFalse(Button("ED_Calc7").Enabled)
            ' Trace: A1 becomes 5, but A2 keeps 20 until ED_Calc recalculates, then shows 5*2 =
            ' 10.
            sheet.Range("A1").Value = 5
            Assert.AreEqual(20, sheet.Range("A2").Value, "manual: not recalculated yet")
            Button("ED_Calc").PerformClick()
            Assert.AreEqual(10, sheet.Range("A2").Value, "Recalc recalculates the active sheet")
            ' ED_Calc8 restores automatic calculation and enables ED_Calc7 again.
            Button("ED_Calc8").PerformClick()
            Assert.AreEqual(Excel.XlCalculation.xlCalculationAutomatic, xl.Calculation)
            Assert.IsTrue(Button("ED_Calc7").Enabled)
        End Sub

        ' The example, run as the README says, loads the ribbon on the personal settings EXQLAction made at start-up.
        <Test>
        Public Sub Example_LoadsTheRibbonOnWhatEXQLActionMade()
            ' A unique folder is passed as TMPDIR so the example writes its files where this test
            ' can find and delete them.
            Dim tmp As String = Path.Combine(Path.GetTempPath(), "ribbonexample-" & Guid.NewGuid.ToString("N"))
            Dim info As New ProcessStartInfo("mono", "RibbonExample.exe") With {.UseShellExecute = False, .RedirectStandardOutput = True,
                .WorkingDirectory = Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../003_EDashRibbon/example/bin/Debug/net48")}
            info.EnvironmentVariables("TMPDIR") = Directory.CreateDirectory(tmp).FullName
            Using p As Process = Process.Start(info)
                ' Standard output is read to the end before WaitForExit. Waiting first could block
                ' if the child fills the redirected pipe.
                Dim output As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                ' The captured output is the failure message, so a non-zero exit shows what the
                ' example printed.
                Assert.AreEqual(0, p.ExitCode, output)
                StringAssert.Contains("group Distribution Manager: shown", output)
            End Using
            ' Single demands exactly one settings file in the Executive Dash folder that the
            ' example made under TMPDIR.
            Dim made As String = Directory.GetFiles(tmp & "/ribbon-example/Fabrikam Works/Executive Dash", "*_PersonalSettings.xml").Single()
            Assert.AreEqual("http://www.online-library.example/automation/", CType(JalveMex.SerializableData.Load(made, GetType(JalveMex.PersonalSettings)), JalveMex.PersonalSettings).OnlineWebLocation)
            ' The temporary folder is removed only when every assertion above has passed.
            Directory.Delete(tmp, True)
        End Sub

    End Class

End Namespace
