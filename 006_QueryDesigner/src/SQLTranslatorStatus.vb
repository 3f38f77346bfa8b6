''' <summary>
''' A Windows Forms window whose constructor runs InitializeComponent after the base Form
''' constructor.
''' </summary>
Public Class SQLTranslatorStatus
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region
End Class
