''' <summary>
''' Shows the licence text that SecurityIncludeM reads into lstReadMe, as a dialog. Accept sets
''' bLicenseAccepted, Decline clears it; the caller ends the program when it is not set.
''' </summary>
Friend Class frmReadMe
    Inherits System.Windows.Forms.Form

    Private Sub cmdAccept_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAccept.Click
        bLicenseAccepted = True
        Close()
    End Sub

    Private Sub cmdDecline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDecline.Click
        bLicenseAccepted = False
        Close()
    End Sub
End Class
