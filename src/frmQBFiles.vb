Option Strict Off
Option Explicit On
''' <summary>
''' Company files: one row per QuickBooks company with its import folder, company file folder,
''' file pattern and code. When the open company matches an active row, SetQBFiles (frmMain)
''' points the import at that row's folder and pattern, %ccode% in the pattern taking the row's
''' code. txtQBNameFromFileB4 is the text that ends the company name within an import file name
''' in monitor runs. The rows are saved to the [frmQBFiles] section of the INI.
''' </summary>
Partial Friend Class frmQBFiles
    ''' <summary>
    ''' Registers the form's controls for SaveSettings and fills them from the INI the first time;
    ''' then only returns True.
    ''' </summary>
    Public Function Logical_load(Optional ByRef pOutReason As String = "") As Boolean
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

    ''' <summary>
    ''' Double-clicking a company cell fills the row with the open company's name and the folder of
    ''' its company file.
    ''' </summary>
    Private Sub lblQBCompanyName_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _lblQBCompanyName_0.DoubleClick, _lblQBCompanyName_1.DoubleClick, _lblQBCompanyName_2.DoubleClick, _lblQBCompanyName_3.DoubleClick, _lblQBCompanyName_4.DoubleClick
        Dim index As Short = GetIndex(eventSender)
        Dim p As Integer = InStrRev(qbCommon.QBCompanyFileNameCurr, "\")
        lblQBCompanyName(index).Text = qbCommon.QBCompanyName
        If p > 0 Then lblQBFile(index).Text = Microsoft.VisualBasic.Left(qbCommon.QBCompanyFileNameCurr, p)
    End Sub

    ''' <summary>
    ''' Double-clicking an import folder or company folder cell lets the user pick the folder.
    ''' </summary>
    Private Sub lblQBFolder_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _lblQBIIFDir_0.DoubleClick, _lblQBIIFDir_1.DoubleClick, _lblQBIIFDir_2.DoubleClick, _lblQBIIFDir_3.DoubleClick, _lblQBIIFDir_4.DoubleClick,
            _lblQBFile_0.DoubleClick, _lblQBFile_1.DoubleClick, _lblQBFile_2.DoubleClick, _lblQBFile_3.DoubleClick, _lblQBFile_4.DoubleClick
        Dim lbl As Label = eventSender
        Using dlg As New FolderBrowserDialog
            dlg.SelectedPath = lbl.Text
            If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then lbl.Text = dlg.SelectedPath.Replace("/", "\")
        End Using
    End Sub
End Class
