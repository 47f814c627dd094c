''' <summary>
''' The progress pop-up; the import code only hides, closes and disposes it when
''' chkShowProgressPopup is ticked.
''' </summary>
Friend Class frmProgress
    Inherits System.Windows.Forms.Form
End Class
