''' <summary>
''' Holds one shared splash-screen image that any code can read or set.
''' </summary>
Friend Class IMA
    Public Shared imaSplashScreen As System.Drawing.Image
End Class
