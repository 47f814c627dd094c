Option Strict Off
Option Explicit On
''' <summary>
''' Settings of the import: forced and fallback customer and vendor, currency, delimiter,
''' values for blank items and accounts, customer type and active status, transaction type
''' replacements and the account overrides. The program reads the controls of the default
''' instance; SaveSettings writes every tagged control to the [frmSettings] section of the INI,
''' control arrays as Name(index)=value.
''' </summary>
Partial Friend Class frmSettings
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
