''' <summary>
''' The startup splash, shown by the application until the main form has loaded.
''' </summary>
Public Class LoadSplashScreen

End Class
