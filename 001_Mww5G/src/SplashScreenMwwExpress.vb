''' <summary>
''' Shown while Start loads; CloseSplashScreen disposes it on its own thread.
''' </summary>
Partial Public Class SplashScreenMwwExpress

End Class
