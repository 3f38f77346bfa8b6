Namespace Tests

    ''' <summary>
    ''' 005's example (Excel's part for EXQLAction) run from the command line as a user runs it, on a fresh Common
    ''' Documents folder holding a connection to the local PostgreSQL (DSN EDPG) and a saved query.
    ''' </summary>
    <TestFixture> Public Class JalveMexExampleTests
        <Test> Public Sub ExqPrintsTheValueAndPutsItInTheActiveCell()
            Dim docs As String = Path.Combine(Path.GetTempPath(), "edexample-" & Guid.NewGuid.ToString("N"))
            Dim dash As String = docs & "/Fabrikam Works/Executive Dash"
            JalveMexJobsTests.LayDownCustomersOnPostgres(dash)

            Dim run As New ProcessStartInfo("mono", "JalveMexExample.exe EXQ Customers.EDQ Berlin") With {
                .WorkingDirectory = TestContext.CurrentContext.TestDirectory, .UseShellExecute = False, .RedirectStandardOutput = True}
            run.EnvironmentVariables("COMMON_DOCUMENTS") = docs
            run.EnvironmentVariables("MONO_IOMAP") = "all"
            Using example As Process = Process.Start(run)
                Dim output = example.StandardOutput.ReadToEndAsync()
                If Not example.WaitForExit(60000) Then example.Kill()
                Assert.That(output.Result.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries),
                            [Is].EqualTo({"licence: Evaluation", "EXQ -> 1", "Sheet1 row 1: 1"}))
            End Using
            Directory.Delete(docs, True)
        End Sub
    End Class

End Namespace
