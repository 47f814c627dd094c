''' <summary>
''' Start-up window: Main shows it, SplashSetCtl writes the step being done and the company into
''' its labels, and frmMain closes it once loading is over.
''' </summary>
Friend Class frmSplash
    Inherits System.Windows.Forms.Form
End Class
