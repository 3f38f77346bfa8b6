''' <summary>
''' Test form whose button opens RibbonForm2 without blocking and shows any error raised while
''' creating or showing it in a message box.
''' </summary>
Public Class testForm

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim fRF As New RibbonForm2
            fRF.Show()

            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
