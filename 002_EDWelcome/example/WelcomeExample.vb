''' <summary>
''' Opens the welcome window as EDInstaller1.Install does: a Yes answer means the user cancelled the install.
''' </summary>
Module WelcomeExample
    <STAThread()> Sub Main()
        Dim welcome As ED_Welcome.frmWelcome = New ED_Welcome.frmWelcome
        If welcome.ShowDialog = DialogResult.Yes Then
            Console.WriteLine("Installation was cancelled by user.")
        Else
            Console.WriteLine("Welcome window closed.")
        End If
    End Sub
End Module
