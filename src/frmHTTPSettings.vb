Option Strict Off
Option Explicit On

''' <summary>
''' frmMain's HTTP settings: the address of the remote folder and its login, kept in the INI
''' under [frmHTTPSettings], the control names being the keys.
''' </summary>
Friend Class frmHTTPSettings
    Inherits System.Windows.Forms.Form

    Private LoadedOnce As Boolean

    ''' <summary>
    ''' Registers the controls for the INI and reads them from it the first time. The dialog has a
    ''' single page, so pTabNo is not used. Always True.
    ''' </summary>
    Public Function Logical_Form_Load(Optional ByVal pTabNo As Integer = 0, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        If Not LoadedOnce Then
            CreateCtlCollection(Me, -3)
            ReadIni(Me, False, True, Nothing, False, pOutReason)
            LoadedOnce = True
        End If
        Return True
    End Function

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
