Option Strict Off
Option Explicit On
''' <summary>
''' Internal settings: switches for file reading, parsing and QuickBooks messages, saved to the
''' [frmInternal] section of the INI. cboSort and filFind are hidden work lists, not settings.
''' </summary>
Partial Friend Class frmInternal
    ''' <summary>
    ''' Registers the form's controls for SaveSettings and fills them from the INI the first time;
    ''' then only returns True.
    ''' </summary>
    Public Function Logical_Form_Load(Optional ByRef pOutReason As String = "") As Boolean
        Return LoadSettingsForm(Me, pOutReason)
    End Function

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        DoCloseSaveSettings(Me)
    End Sub

    Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
        DoSaveSettings(Me)
    End Sub

    Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
        DoReturn(Me)
    End Sub

    Private Sub Form_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        HideOnUserClose(Me, eventArgs)
    End Sub
End Class
