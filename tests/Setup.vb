Namespace Tests

    ''' <summary>
    ''' Runs once before any test: the shell32 stand-in answers $COMMON_DOCUMENTS as the Common
    ''' Documents folder, so every run gets a fresh one of its own.
    ''' </summary>
    <SetUpFixture>
    Public Class Setup
        <OneTimeSetUp>
        Public Sub PointFoldersAtTemp()
            Dim docs As String = Path.Combine(Path.GetTempPath(), "edtests-" & Guid.NewGuid.ToString("N"))
            Directory.CreateDirectory(docs)
            Environment.SetEnvironmentVariable("COMMON_DOCUMENTS", docs)
        End Sub
    End Class

    ''' <summary>
    ''' Closes every message box that the code under test raises and records its text, so a
    ''' test can fail on it instead of hanging. Start it before the code runs, Stop it after.
    ''' While a test's own answerer of message boxes lives (Answerers > 0), it leaves them to that.
    ''' </summary>
    Public Class MessageBoxWatch
        Implements IDisposable
        Public ReadOnly Shown As New List(Of String)
        Public Shared Answerers As Integer
        Private WithEvents Ticker As New Timer With {.Interval = 100}

        Public Sub New()
            Ticker.Start()
        End Sub

        Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                If f.GetType.Name = "MessageBoxForm" AndAlso Answerers = 0 Then
                    Shown.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                    f.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Stop()
            Ticker.Dispose()
        End Sub
    End Class

End Namespace
