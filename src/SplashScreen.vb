''' <summary>
''' The small window shown while frmMain loads; frmMain_Load writes each loading step in
''' lblLoading.
''' </summary>
Public Class SplashScreen

End Class
