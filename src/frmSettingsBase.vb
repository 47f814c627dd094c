Option Strict Off
Option Explicit On
''' <summary>
''' Basic settings: the QuickBooks list cache, logs and debug level, cost rounding and the
''' miscellaneous import options. The program reads the controls of the default instance, and
''' SaveSettings writes every tagged control to the [frmSettingsBase] section of the INI.
''' </summary>
Partial Friend Class frmSettingsBase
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

''' <summary>
''' What the five settings forms (frmSettingsBase, frmSettings, frmInternal, frmQBFiles,
''' frmListMappings) share: their default instances hold the settings the program reads.
''' </summary>
Friend Module SettingsFormsM

    ''' <summary>
    ''' A form not yet in FormsAR is registered (CreateCtlCollection, which SaveSettings needs) and
    ''' filled from its INI section; a registered one keeps the values the user has set since.
    ''' Returns False on an error, with the message in pOutReason.
    ''' </summary>
    Function LoadSettingsForm(ByVal pForm As Form, ByRef pOutReason As String) As Boolean
        On Error GoTo ErrorHandler
        pOutReason = ""
        If GetARCollNdxFromFormName(pForm.Name) = 0 Then
            CreateCtlCollection(pForm, -3)
            ReadIni(pForm, False, True, Nothing, False, pOutReason)
        End If
        Return True
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Load " & pForm.Name & " Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        fnDebug(Msg, 5, False, True, True)
        pOutReason = Msg
        Return False
    End Function

    ''' <summary>
    ''' The close box only hides a modeless settings form: closing would dispose the default
    ''' instance, and the settings the program reads with it.
    ''' </summary>
    Sub HideOnUserClose(ByVal pForm As Form, ByVal e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing AndAlso Not pForm.Modal Then
            e.Cancel = True
            DoReturn(pForm)
        End If
    End Sub
End Module
