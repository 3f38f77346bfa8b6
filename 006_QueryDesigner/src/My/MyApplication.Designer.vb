Option Strict On
Option Explicit On


Namespace My
    
    Partial Friend Class MyApplication
        
        ' The program starts with SplashScreen2009. The splash hides itself and shows RibbonForm2
        ' (DesignerForm), which then becomes the main form, so the program ends when it closes.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.QueryDesigner.SplashScreen2009
            AddHandler Me.MainForm.VisibleChanged, Sub() If DesignerForm IsNot Nothing Then Me.MainForm = DesignerForm
        End Sub
    End Class
End Namespace
