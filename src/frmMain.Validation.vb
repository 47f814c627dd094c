Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when execution reaches the end; each failed check jumps to ExitHandler0,
    ''' so the result stays False. pReportErr controls only the replacement-rule error dialogs,
    ''' because the move-folder failure always shows a MsgBox. pOutReason receives the failure
    ''' message.
    ''' </summary>
    Public Function CommonValidate(Optional ByRef pReportErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean ' true if successful else false
        Const cTrue As Boolean = True
        Const cFalse As Boolean = False

        Dim cntr As Integer
        Dim cntr2 As Integer
        Dim LWR As Integer
        Dim JPP As Integer
        Dim ws As String
        Dim ws1 As String
        Dim comp As String
        Dim FullFolder As String
        Dim comp2 As String
        Dim msg As String
        Dim style As MsgBoxStyle
        Dim Title As Short
        Dim DefaultValue As Boolean
        Dim Startup As Boolean
        Dim AbortRetryIgnoreValue As Boolean
        Dim DoDialog As Boolean
        Dim DoGetResult As Boolean

        On Error GoTo ErrHandler0

        ' Was and To entries are paired by index, so cboTrnsTypeTo must have at least as many
        ' items as cboTrnsTypeWas. Empty Was entries are skipped. For example, Was "CHECK" with To
        ' "CHECK" fails, and so do two non-empty Was entries that are both "CHECK".
        If FormSettings.chkReplaceTransTypes.Checked Then
            LWR = FormSettings.cboTrnsTypeWas.Count
            For cntr = 0 To FormSettings.cboTrnsTypeWas.Count - 1
                comp = FormSettings.cboTrnsTypeWas.Item(cntr).Text
                If Len(comp) > 0 Then
                    ws1 = FormSettings.cboTrnsTypeTo.Item(cntr).Text
                    If comp = ws1 Then
                        CommonM.Msg = "from/to trns type are the same " & FormSettings.cboTrnsTypeWas.Item(cntr).Text
                        pOutReason = CommonM.Msg
                        If pReportErr Then _
                        CommonM.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, True)
                        GoTo ExitHandler0
                    Else
                        ' Compares only against later entries, so each duplicate pair is tested
                        ' once and the first pair found is the one reported.
                        For cntr2 = cntr + 1 To FormSettings.cboTrnsTypeWas.Count - 1
                            comp2 = FormSettings.cboTrnsTypeWas.Item(cntr2).Text
                            If Len(comp2) > 0 Then
                                If comp = comp2 Then
                                    CommonM.Msg = "Mutliple trns type are the same " & comp2
                                    pOutReason = CommonM.Msg
                                    If pReportErr Then _
                                    CommonM.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, True)
                                    GoTo ExitHandler0
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        If optDispMoveFile.Checked Then
            ' Replaces the %qbn% token with the company name before the existence check, so a
            ' per-company folder is validated as it will actually be used.
            FullFolder = FolderAddDefault(Replace(txtDispMoveToFolder.Text, "%qbn%", QBCommon.QBCompanyName))

            ' On failure, switches to tab 6 and focuses the move option so the user lands on the
            ' setting at fault.
            If Len(FullFolder) = 0 OrElse Not My.Computer.FileSystem.DirectoryExists(FullFolder) Then
                CommonM.Msg = "File disposition set to move to folder but folder is blank or does not exists"
                CommonM.retB = MsgBox(CommonM.Msg, MsgBoxStyle.Information)
                SSTab1.SelectedIndex = 6
                If optDispMoveFile.Visible Then optDispMoveFile.Focus()
                pOutReason = CommonM.Msg
                GoTo ExitHandler0
            End If
        End If

        ' Reached only after every enabled check has passed.
        CommonValidate = cTrue
ExitHandler0:
        ' Logs the outcome and reason on both the success and failure paths.
        CommonM.fnDebug("Common Validate Exit " & CommonValidate & " " & pOutReason, 5, False, True, True)
        Exit Function

' Records the error and reports it, then falls out of the function with the result still False. In
' testing mode, Stop followed by Resume re-runs the failing statement.
ErrHandler0:
        Ern = Err.Number : Erd = Err.Description
        CommonM.Msg = "Common validate Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        CommonM.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        SkipSPLs = False
    End Function

    ''' <summary>
    ''' Trims the box in place and then checks the file only when the dictionary option is on.
    ''' Setting Cancel keeps focus here until the file exists. Nothing is checked while the box is
    ''' empty or before MainComplete is set.
    ''' </summary>
    Private Sub txtCFDictFile_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtCFDictFile.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim CurrentFN As String
        Dim WriteErr As Boolean

        txtCFDictFile.Text = Trim(txtCFDictFile.Text)
        CurrentFN = txtCFDictFile.Text

        If CurrentFN = "" Or Not MainComplete Then Exit Sub

        If chkCFUseDictionaryFile.Checked Then
            WriteErr = CheckFile(CurrentFN)
            Cancel = WriteErr
            If Cancel Then MsgBox("CustFld dictionary file not found " & vbCrLf & CurrentFN)
        End If
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Runs the same check as the Validating handler when the option is toggled, but can only warn,
    ''' because this event has no Cancel.
    ''' </summary>
    Private Sub chkCFUseDictionaryFile_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCFUseDictionaryFile.CheckStateChanged
        Dim CurrentFN As String
        Dim WriteErr As Boolean

        txtCFDictFile.Text = Trim(txtCFDictFile.Text)
        CurrentFN = txtCFDictFile.Text

        If CurrentFN = "" OrElse Not MainComplete Then Exit Sub

        If chkCFUseDictionaryFile.Checked Then
            WriteErr = CheckFile(CurrentFN)
            If WriteErr Then MsgBox("CustFld dictionary file not found " & vbCrLf & CurrentFN)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the file is missing, so callers treat True as an error. A name with no
    ''' backslash, such as "dict.txt", splits into one element (UBound 0) and gets ProdPath in
    ''' front, while "C:\x\dict.txt" (UBound 2) is used as is. The split overwrites the shared sAR
    ''' and sarCnt.
    ''' </summary>
    Private Function CheckFile(ByRef pFn As Object) As Boolean
        Dim Fn As String

        Fn = pFn
        sAR = Split(Fn, "\")
        sarCnt = UBound(sAR)
        If sarCnt < 1 Then Fn = ProdPath & Fn
        If Not My.Computer.FileSystem.FileExists(Fn) Then
            CheckFile = True
        End If

    End Function

    ''' <summary>
    ''' Starts the browse with an empty initial folder, so it opens at the current watched folder in
    ''' labIIFFolder.
    ''' </summary>
    Private Sub txtDispMoveToFolder_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDispMoveToFolder.DoubleClick
        Dim cancel As Boolean
        DoDispFolderBrowse("", "")
    End Sub

    ''' <summary>
    ''' Changes the watched folder, file list and pattern only when DoBrowse succeeds, labIIFFolder
    ''' holds no "*", and a non-empty path comes back. Errors are logged and reported, then
    ''' execution resumes at the exit log.
    ''' </summary>
    Public Sub DoDispFolderBrowse(Optional ByVal pInitFolder As String = "", Optional ByRef pOutReason As String = "")
        Const cTrue As Boolean = True
        Const cFalse As Boolean = False
        Dim DoCancel As Boolean
        Dim BrowseOK As Boolean
        Dim valu1, cntr As Integer
        Dim FolderParts() As String
        Dim ubnd1, ubnd2 As Integer
        Dim InitFolder As String
        Dim NewFolder As String
        Dim parts() As String

        On Error GoTo ErrHandler0
        pOutReason = ""
        fnDebug("Do Disp Folder Browse Entry  pInitFolder=" & pInitFolder & " ,lblNavigateFolderName=" & lblNavigateFolderName.Text _
          & " filIIF=" & filIIF.Text & " labIIFFolder=" & labIIFFolder.Text, 5, False, True, True)

        ' An empty pInitFolder means the browse starts from the current watched folder.
        If pInitFolder = "" Then InitFolder = labIIFFolder.Text Else InitFolder = pInitFolder

        fnDebug("Do Disp Folder Browse doing browse  pInitFolder=" & InitFolder, 5, False, True, True)

        If DoBrowse(InitFolder, "", NewFolder, "", 1) Then

            ' A "*" in the current folder label skips the whole update.
            If InStr(labIIFFolder.Text, "*") = 0 Then

                If Len(NewFolder) > 0 Then
                    ' For "C:\In\jan.iif", FolderParts is {"C:","In","jan.iif"} and parts is
                    ' {"jan","iif"}. Blanking the last element makes the Join give "C:\In\" with a
                    ' trailing backslash, and the shared Fn becomes "jan.iif".
                    FolderParts = Split(NewFolder, "\")

                    ubnd1 = UBound(FolderParts)
                    parts = Split(FolderParts(ubnd1), ".")
                    ubnd2 = UBound(parts)

                    FolderParts(ubnd1) = ""
                    Fn = Join(parts, ".")
                    labIIFFolder.Text = Join(FolderParts, "\")

                    ' A running watcher is stopped before its Path and Filter change, then
                    ' restarted. A stopped watcher stays stopped.
                    If FSW.EnableRaisingEvents Then
                        FSW.EnableRaisingEvents = cFalse
                        FSW.Path = labIIFFolder.Text
                        FSW.Filter = txtPattern.Text
                        lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                        FSW.NotifyFilter = NotifyFilters.DirectoryName Or NotifyFilters.FileName Or NotifyFilters.LastAccess
                        FSW.EnableRaisingEvents = cTrue
                        fnDebug(lblMsg.Text, 5, False, True, True)
                    End If
                    filIIF.Path = labIIFFolder.Text
                    Refresh()
                    filIIF.Refresh()

                    ' The extension is the text after the last dot, so "jan.iif" gives "*.iif". A
                    ' name with no dot, such as "jan", gives "*.jan".
                    txtPattern.Text = "*." & parts(ubnd2)
                    filIIF.Pattern = txtPattern.Text

                    ' Selects the first list entry exactly equal to the picked file name, if the
                    ' new pattern lists it.
                    For valu1 = 0 To filIIF.Items.Count - 1
                        If filIIF.Items(valu1) = Fn Then
                            filIIF.SetSelected(valu1, True)
                            Exit For
                        End If
                    Next
                    ' Rebuilds the label from filIIF.Path, so the label shows the path as the file
                    ' list holds it, followed by a backslash.
                    labIIFFolder.Text = filIIF.Path & "\"

                    ' Re-targets the watcher a second time because the first update used the old
                    ' pattern; this pass applies the new "*.ext" filter and the rebuilt folder.
                    If FSW.EnableRaisingEvents Then
                        FSW.EnableRaisingEvents = cFalse
                        FSW.Path = labIIFFolder.Text
                        FSW.Filter = txtPattern.Text
                        lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                        FSW.NotifyFilter = NotifyFilters.DirectoryName Or NotifyFilters.FileName Or NotifyFilters.LastAccess
                        FSW.EnableRaisingEvents = cTrue
                        fnDebug(lblMsg.Text, 5, False, True, True)
                    End If

                    ' Stores the final folder in the shared Pth.
                    Pth = labIIFFolder.Text
                    Refresh()
                    BrowseOK = cTrue
                End If
            End If
        End If
ExitHandler0:
        fnDebug("Do Disp Folder Browse Exit " & BrowseOK & " " & pOutReason & " lblNavigateFolderName=" & lblNavigateFolderName.Text _
          & " filIIF=" & filIIF.Text & " labIIFFolder=" & labIIFFolder.Text, 5, False, True, True)
        Exit Sub
' Resumes at ExitHandler0 so the exit log always runs, even after an error.
ErrHandler0:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do disp Folder Browse Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume ExitHandler0
    End Sub

    ''' <summary>
    ''' Repeats the DoDispFolderBrowse steps, with two differences: it starts DoBrowse from
    ''' labIIFFolder with an "*.iif" filter, and it writes no entry or exit log. Its return value is
    ''' never assigned.
    ''' </summary>
    Public Function DoDispFolderBrowseOld() As Object
        Dim valu1, i As Integer
        Dim arstring() As String
        Dim newfile() As String
        Dim NewFolder As String

        On Error GoTo ErrHandler0

        ' Nothing changes unless the browse succeeds, the label has no "*", and a path comes back.
        If DoBrowse(labIIFFolder.Text, "*.iif", NewFolder, "", 1) Then
            If InStr(labIIFFolder.Text, "*") = 0 Then
                If Len(NewFolder) > 0 Then
                    arstring = Split(NewFolder, "\")

                    valu1 = UBound(arstring)

                    newfile = Split(arstring(valu1), ".")

                    arstring(valu1) = ""

                    Fn = Join(newfile, ".")

                    labIIFFolder.Text = Join(arstring, "\")

                    If FSW.EnableRaisingEvents Then
                        FSW.EnableRaisingEvents = False
                        FSW.Path = labIIFFolder.Text
                        FSW.Filter = txtPattern.Text
                        lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                        FSW.NotifyFilter = System.IO.NotifyFilters.DirectoryName Or System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.LastAccess
                        FSW.EnableRaisingEvents = True
                        fnDebug(lblMsg.Text, 5, False, True, True)
                    End If

                    filIIF.Path = labIIFFolder.Text

                    Refresh()
                    filIIF.Refresh()

                    ' Uses the last dot segment, just as DoDispFolderBrowse does.
                    txtPattern.Text = "*." & newfile(UBound(newfile))
                    filIIF.Pattern = txtPattern.Text
                    For i = 0 To filIIF.Items.Count - 1
                        If filIIF.Items(i) = Fn Then
                            filIIF.SetSelected(i, True)
                            Exit For
                        End If
                    Next i

                    labIIFFolder.Text = filIIF.Path & "\"

                    ' Re-applies the watcher settings so the new pattern becomes its filter.
                    If FSW.EnableRaisingEvents Then
                        FSW.EnableRaisingEvents = False
                        FSW.Path = labIIFFolder.Text
                        FSW.Filter = txtPattern.Text
                        lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                        FSW.NotifyFilter = System.IO.NotifyFilters.DirectoryName Or System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.LastAccess
                        FSW.EnableRaisingEvents = True
                        fnDebug(lblMsg.Text, 5, False, True, True)
                    End If

                    Pth = labIIFFolder.Text

                    Refresh()
                End If
            End If
        End If
ExitHandler0:
        Exit Function
ErrHandler0:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do disp Folder Browse Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        GoTo ExitHandler0
    End Function

    ''' <summary>
    ''' Trims the box and prefixes a bare name such as "Done" with ProdPath, then adds a trailing
    ''' slash through SlashAdd. Cancel keeps focus here while the folder is missing. An empty box is
    ''' accepted.
    ''' </summary>
    Private Sub txtDispMoveToFolder_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDispMoveToFolder.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim ws As String

        txtDispMoveToFolder.Text = Trim(txtDispMoveToFolder.Text)
        ws = txtDispMoveToFolder.Text

        If Len(ws) = 0 Then Exit Sub

        sAR = Split(ws, "\")
        sarCnt = UBound(sAR)
        If sarCnt = 0 Then ws = ProdPath & ws
        ws = SlashAdd(ws)

        If optDispMoveFile.Checked Then
            ' With move selected, a path containing %qbn% is checked as typed, token included,
            ' only while no company name is known. Once a company name exists, a tokenised path is
            ' not checked here; CommonValidate checks it after substitution.
            If QBCommon.QBCompanyName = "" OrElse InStr(ws, "%qbn%") = 0 Then
                If Not My.Computer.FileSystem.DirectoryExists(ws) Then
                    Msg = ws & " does not exists"
                    retB = MsgBox(Msg, MsgBoxStyle.Information)
                    Cancel = True
                End If
            End If
        Else
            ' When move is not selected, the token is substituted first and the resulting folder
            ' must exist.
            ws = Replace(ws, "%qbn%", QBCommon.QBCompanyName)
            If Not My.Computer.FileSystem.DirectoryExists(ws) Then
                Msg = ws & " does not exists"
                retB = MsgBox(Msg, MsgBoxStyle.Information)
                Cancel = True
            End If
        End If

        eventArgs.Cancel = Cancel

    End Sub

    ''' <summary>
    ''' Trims the box and, while mapping is enabled, keeps focus here until the file exists. A bare
    ''' name is looked up under ProdPath, as in CheckFile. Nothing is checked before MainComplete is
    ''' set or while the box is empty.
    ''' </summary>
    Private Sub txtFileMappingFFn_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtFileMappingFFn.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim Fn As String

        txtFileMappingFFn.Text = Trim(txtFileMappingFFn.Text)

        If Not MainComplete Then Exit Sub
        If txtFileMappingFFn.Text = "" Then Exit Sub
        Fn = txtFileMappingFFn.Text

        sAR = Split(Fn, "\")
        sarCnt = UBound(sAR)
        If sarCnt = 0 Then Fn = ProdPath & Fn

        If chkFileMappingEnabled.Checked Then
            If Not My.Computer.FileSystem.FileExists(Fn) Then
                MsgBox("File not found " & Fn)
                Cancel = True
            End If
        End If

        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Applies each edit to the file list immediately. On Error Resume Next means an error from
    ''' setting the pattern or refreshing never reaches the user while they type.
    ''' </summary>
    Private Sub txtPattern_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPattern.TextChanged
        Dim incoming_name As String
        Dim incoming_ext As String

        On Error Resume Next
        filIIF.Pattern = txtPattern.Text
        filIIF.Refresh()
    End Sub

    ''' <summary>
    ''' Has an empty body, so a call does nothing.
    ''' </summary>
    Private Sub chks_Click(ByRef index As Short)
    End Sub

End Class
