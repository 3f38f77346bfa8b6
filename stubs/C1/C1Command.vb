' Stand-in for ComponentOne C1Command (C1.Win.C1Command), written from the product's calls: the command
' holder component a form's designer creates and gives its Owner form.
Imports System.ComponentModel

Namespace C1.Win.C1Command

    Public Class C1CommandHolder
        Inherits Component
        Implements ISupportInitialize

        Public Property Owner As Control

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
