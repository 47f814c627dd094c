Partial Public Class frmIXTALIA2AscendMain
  Inherits System.Windows.Forms.Form

  Private Sub txtPattern_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPattern.TextChanged
    ' Trimming here changes Text again, which raises TextChanged once more; the second pass finds
    ' nothing to trim, so the loop stops there.
    txtPattern.Text = Trim$(txtPattern.Text)
    lstFiles.Pattern = txtPattern.Text
  End Sub
  Private Sub FormHouseTimer()
  End Sub
  ''' <summary>
  ''' Returns True only when the company list loads and either the FTP folder fetch succeeds or it
  ''' was not requested at start. A failed company load leaves the reason in pOutReason and skips
  ''' the folder fetch.
  ''' </summary>
  Private Function FormHouseKeeper(Optional ByRef pOutReason As String = "") As Boolean
    ' V6 Stuff
    ' need to change for state change

    Dim SI As Integer
    Dim bOK As Boolean
    Dim SCompList As String
    Dim SMsg As String
    Dim SFFn As String
    SMsg = ""
    SCompList = ""
    SFFn = ""
    'Creates part of the main data dictionary with companies based on file system
    If Not aIXTALIA2Ascend.CompanyLoadFile(SCompList) Then
      pOutReason = "Company files failed to load " & SCompList
      GoTo FormHouseKeeperExit
    End If
    lblMsg.Text = "Companies loaded count=" & aIXTALIA2Ascend.CompanyNdx
    lblMsg.Refresh()
    If chkLoadFoldersAtStart.Checked Then
      lblMsg.Text = "Getting folders from ftp site"
      lblMsg.Refresh()
      ' A failed folder fetch leaves bOK False but still appends the build to the caption below;
      ' the reason stays in pOutReason.
      If Not DocmdGetDirectoriesInFolder(pOutReason) Then
        SI = SI
      Else
        lblMsg.Text = "Getting folders from ftp site successed. Click on folder/company to get list of files"
        lblMsg.Refresh()
        bOK = True
      End If
    Else
      bOK = True
    End If
    ' cmdConnect_Click can call this again, and the check keeps the build text from being appended
    ' to the caption a second time.
    If Not Me.Text.Contains("Bld") Then
      Me.Text &= " Bld " & AppVer
    End If
FormHouseKeeperExit:
    fnDebug("Form House Keeper " & bOK & " " & pOutReason)
    Return bOK
FormHouseKeeperErr:
    Ern = Err.Number
    Erd = Err.Description
    Msg = "Get Files In Folder List Err=" & Ern & " " & Erd
    If MyTesting Then
      Stop
      Resume
    End If
    pOutReason = Msg
    DoErrorsNoReturnCancelStop(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    Exit Function
  End Function

  Private Sub cmdSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveSettings.Click
    iniChanged = True
    SaveSettingsDoIt(Me)
  End Sub

  Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    ' Disabling first makes each Enable produce a single tick, and TimerFunction is cleared so
    ' "Main" runs only once per request.
    Timer1.Enabled = False
    Select Case TimerFunction
      Case "Main"
        FormHouseTimer()
        TimerFunction = ""
    End Select
  End Sub

  Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
    retB = MsgBox("Are you sure you want to save the settings and close the program?", MsgBoxStyle.YesNo)
    If retB = MsgBoxResult.Yes Then
      ' The settings are marked as changed before the form's save, the same as the Save Settings
      ' button does.
      iniChanged = True
      SaveSettingsDoIt(Me)
      CloseEnd()
    End If
  End Sub

  Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
    retB = MsgBox("Are you sure you want to close the program and NOT save the settings?", MsgBoxStyle.YesNo)
    If retB = MsgBoxResult.Yes Then
      CloseEnd()
    End If

  End Sub


  Private Sub lstCompanyFolders_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCompanyFolders.SelectedIndexChanged
    GetFilesInFolderByPatttern()
  End Sub
  ''' <summary>
  ''' Fills the server file list for the selected company, one file type at a time from
  ''' lstFolderToUse, and then checks every listed file. The listing runs only when
  ''' chkGetFilesWhenFolderSelected is on. The status text and the enabled Download and Convert
  ''' button are set even when no company is selected.
  ''' </summary>
  Private Function GetFilesInFolderByPatttern(Optional ByVal pClear As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
    ' This get file by pattern, all by company
    'Second version uses install base.  Essentilly it get all the files for a company
    Dim SI As Integer
    Dim bOK As Boolean
    Dim SCompany As String
    Dim SMsg As String
    Dim SErn, SErd As String
    Dim I As Short
    SI = 0
    SCompany = ""
    SMsg = ""
    SErn = ""
    SErd = ""
    I = 0
    'load list of files with this to download files
    If lstCompanyFolders.SelectedItems.Count > 0 Then
      cmdDownloadFilesForCompany.Enabled = True
      SCompany = lstCompanyFolders.SelectedItem
      aIXTALIA2Ascend.TheCompany = SCompany
      lblMsg.Text = "Selected company=" & aIXTALIA2Ascend.TheCompany
      lblMsg.Refresh()
      For I = 0 To lstFolderToUse.Items.Count - 1
        aIXTALIA2Ascend.TheType = lstFolderToUse.Items(I)
        SI = SI
        If chkGetFilesWhenFolderSelected.Checked Then
          ' The first argument is True only on the first pass (I = 0), so the called routine can
          ' tell the first file type from the later ones; a failure shows its reason and moves on
          ' to the next type.
          If Not DoCmdGetFilesInFolderByPattern(I = 0, pOutReason) Then
            SI = SI
            lblMsg.Text = pOutReason
            bOK = True
          End If
        End If
      Next
      ' All entries start checked, so a download right after a company is selected takes every
      ' listed file.
      FilesInCheckSub(lstFTPFileIn, True)
    Else
      cmdDownloadFilesForCompany.Enabled = False
    End If
    lblMsg.Text = "Company Files listed. Click on Download and Convert to convert.  Count=" & lstFTPFileIn.Items.Count
    cmdDownloadAndConvert.Enabled = True
    cmdDownloadAndConvert.Focus()
    bOK = True
GetFilesInFolderByPattternSub_disp:
    Return bOK
  End Function
  Private Sub cmdDownloadFilesForCompany_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownloadFilesForCompany.Click
    DataPath = txtOutPath.Text
    ' Passing lblMsg.Text ByRef copies the returned failure reason back into the label when the
    ' call ends.
    If DocmdDownloadFilesForCompany(, , lblMsg.Text) Then
      FilesInSelect(lstFiles, True)
      FilesInSelect(lstFilesDownloaded, True)
    End If
  End Sub
  ''' <summary>
  ''' For each file type it collects the checked server files tagged with that type, downloads them
  ''' from the folder URL/type/company/ into DataPath, can then delete them from the server, and
  ''' lists them locally. Returns True if at least one type downloaded successfully.
  ''' </summary>
  Private Function DocmdDownloadFilesForCompany(Optional ByVal pCompany As String = "", Optional ByVal pFolder As String = "", Optional ByRef pOutReason As String = "") As Boolean
    ' THis assume that the file is being loaded with Oblique files
    Dim SI As Integer
    Dim LI As Integer
    Dim SErn As String
    Dim OBSFFns() As String
    Dim FIFns() As String
    Dim SAAInvFiles() As String
    Dim SFolder As String
    Dim SData As String
    Dim ITYpe As String
    Dim SLine As String
    Dim I As Short
    SI = 0
    SData = ""
    SErn = ""
    SLine = ""
    Dim ok As Boolean
    SFolder = aIXTALIA2Ascend.TheCompany
    ITYpe = ""
    If pCompany <> "" Then
      SFolder = pCompany
    End If
    If pFolder <> "" Then
      ITYpe = pFolder
    End If
    DataPath = txtOutPath.Text
    ' Controls are disabled for the whole run, and every exit path, including a mapping failure,
    ' passes through the exit label where they are enabled again.
    SetCtls(False)
    ReDim SAAInvFiles(1) 'one in case GI and PO
    txtFTPURL.Text = Trim$(txtFTPURL.Text)
    txtFTPUser.Text = Trim$(txtFTPUser.Text)
    txtFTPPw.Text = Trim$(txtFTPPw.Text)
    lstFilesDownloaded.Items.Clear()
    lstFiles.Items.Clear()
    lstFiles.Path = DataPath
    lstFiles.Pattern = "*.*"
    ' create download items for each types
    Erase OBSFFns
    Erase FIFns
    For I = 0 To lstFolderToUse.Items.Count - 1
      aIXTALIA2Ascend.TheType = lstFolderToUse.Items(I)
      SI = SI
      ' A mapping failure for any type stops all remaining types at once.
      If Not MappingHouseKeeper(, aIXTALIA2Ascend.TheType, , pOutReason) Then
        SI = SI
        GoTo DownLoadFilesForFileTypeExit
      End If
      SI = SI
      ' The arrays are resized for each type, which also clears them, so names from the previous
      ' type are not downloaded again. Unchecked or mismatched positions stay Nothing.
      ReDim OBSFFns(lstFTPFileIn.Items.Count - 1)
      ReDim FIFns(lstFTPFileIn.Items.Count - 1)
      For LI = 0 To lstFTPFileIn.Items.Count - 1
        SErn = ""
        If lstFTPFileIn.GetItemChecked(LI) Then
          SLine = lstFTPFileIn.Items(LI).ToString
          ' The returned text is kept as the file name, and the value B4DLM leaves in SErn is
          ' compared with the current type.
          SData = B4DLM(SLine, sepCommon, "", Nothing, SErn)
          If SErn <> aIXTALIA2Ascend.TheType Then
            GoTo NxtFile
          End If
          OBSFFns(LI) = SData 'only need a list of the downloaded files
        End If
        'Add call here for different downloads
NxtFile:
      Next LI
      lblMsg.Text = "Downloaded files for type " & aIXTALIA2Ascend.TheType
      lblMsg.Refresh()
      FTP = New DordavioTeXFTPClass.FTPClass
      Dim RemoteFTPFolder As String = slashAddBack(txtFTPURL.Text, "/") & aIXTALIA2Ascend.TheType & "/" & aIXTALIA2Ascend.TheCompany & "/"
      ' The client is rooted at the type and company folder, so the bare file names in OBSFFns are
      ' resolved against that folder.
      Dim FTPClient As DordavioTeXFTPclient.FTPClient = New DordavioTeXFTPclient.FTPClient(RemoteFTPFolder, Trim$(txtFTPUser.Text), DecodePSWD(Trim$(txtFTPPw.Text)), True)
      FTP.URLBase = txtFTPURL.Text
      FTP.UserName = txtFTPUser.Text
      FTP.Password = DecodePSWD(txtFTPPw.Text)
      ' Entries that are Nothing join as empty text, so an empty result means no checked file
      ' carried this type and the download is skipped.
      SData = Join(OBSFFns, "")
      If SData <> "" Then
        If FTPClient.DownloadFiles(OBSFFns, Nothing, DataPath, chkFTPOverwrite.Checked, Nothing, pOutReason) Then
          SI = SI
          lblMsg.Text = "Files downloaded count=" & Format(lstFTPFileIn.Items.Count, "#,###,##0")
          lblMsg.Refresh()
          If optFTPDeleteAfterDownload.Checked Then
            ' In testing mode execution breaks into the debugger instead of deleting, so a test
            ' run never removes server files.
            If MyTesting Then
              Stop
            Else
              For SI = 0 To UBound(OBSFFns)
                If OBSFFns(SI) <> "" Then FTPClient.FtpDelete(OBSFFns(SI))
              Next
              lblMsg.Text = "Files downloaded and deleted count=" & Format(lstFTPFileIn.Items.Count, "#,###,##0")
              lblMsg.Refresh()
            End If
          Else
            lblMsg.Text = "Files downloaded count=" & Format(lstFTPFileIn.Items.Count, "#,###,##0")
            lblMsg.Refresh()
          End If
          ' Entries from every type then build up in the two local lists.
          If I = 0 Then
            lstFilesDownloaded.Items.Clear()
            lstFiles.Items.Clear()
          End If
          For SI = 0 To UBound(OBSFFns)
            If OBSFFns(SI) <> "" Then
              ' The "     (" + type suffix records which type each local entry came from; for
              ' example, X.CSV of type AP shows as "X.CSV     (AP".
              lstFilesDownloaded.Items.Add(OBSFFns(SI) & "     (" & aIXTALIA2Ascend.TheType)
              lstFiles.Items.Add(OBSFFns(SI) & "     (" & aIXTALIA2Ascend.TheType)
            End If
          Next
          ok = True
        Else
          pOutReason = "Files downloaded failed " & pOutReason
          lblMsg.Text = pOutReason
          lblMsg.Refresh()
        End If
      Else
        ' The reason is appended to, not replaced, so several types without files build up one
        ' combined message.
        pOutReason &= " No files to download"
        fnDebug("Do cmd download files for Copmany " & pOutReason)
      End If
    Next
    lblMsg.Text = "Downloaded files for types complete files=" & Format(lstFilesDownloaded.Items.Count, "#,###,##0")
    lblMsg.Refresh()
DownLoadFilesForFileTypeExit:
    SetCtls(True)
    Return ok
  End Function
  Private Sub cmdSelectAllFTPFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAllFTPFiles.Click
    FilesInCheckSub(lstFTPFileIn, True)
  End Sub
  ''' <summary>
  ''' Sets every item to the given checked state; an empty list is left unchanged.
  ''' </summary>
  Private Sub FilesInCheckSub(ByVal pLst As CheckedListBox, ByVal pTF As Boolean)
    Dim I As Integer
    For I = 0 To pLst.Items.Count - 1
      pLst.SetItemChecked(I, pTF)
    Next
  End Sub
  Private Sub cmdDeSelectAllFTPFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeSelectAllFTPFiles.Click
    FilesInCheckSub(lstFTPFileIn, False)
  End Sub

  Private Sub cmdTest3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest3.Click
    Stop
  End Sub
  ''' <summary>
  ''' Selection follows the ListBox's SelectionMode: in single-selection mode each call replaces the
  ''' previous one, so only the last item stays selected.
  ''' </summary>
  Private Sub FilesInSelect(ByVal pLst As ListBox, ByVal pTF As Boolean)
    Dim I As Integer
    For I = 0 To pLst.Items.Count - 1
      pLst.SetSelected(I, pTF)
    Next
  End Sub


  Private Sub cmdSelectAllFLocalFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAllFLocalFiles.Click
    FilesInSelect(lstFiles, True)
    FilesInSelect(lstFilesDownloaded, True)
  End Sub
  Private Sub cmdDeSelectAllLocalFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeSelectAllLocalFiles.Click
    FilesInSelect(lstFiles, False)
    FilesInSelect(lstFilesDownloaded, False)
  End Sub

  Private Sub cmdConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConvert.Click
    Dim I As Integer
    I = 0
    ' Both local lists are fully selected before conversion; any failure reason is copied back
    ' into lblMsg.Text through the ByRef argument.
    FilesInSelect(lstFiles, True)
    FilesInSelect(lstFilesDownloaded, True)
    If Not DocmdConvertDownloadedFiles(lblMsg.Text) Then
      I = I
    End If
  End Sub
  Private Sub cmdDownloadAndConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownloadAndConvert.Click
    Dim I As Integer
    Dim SpscLast As String
    Dim SCompany As String
    Dim SFolder As String
    I = 0
    SpscLast = ""
    SCompany = ""
    SFolder = ""
    lblMsg.Text = "Staring download for files "
    lblMsg.Refresh()
    DataPath = txtOutPath.Text
    ' Conversion runs only when the download reported success, and a conversion failure's reason
    ' is shown in the label.
    If DocmdDownloadFilesForCompany(, , lblMsg.Text) Then
      FilesInSelect(lstFiles, True)
      FilesInSelect(lstFilesDownloaded, True)
      SpscLast = ""
      If Not DocmdConvertDownloadedFiles(SpscLast) Then
        lblMsg.Text = SpscLast
        I = I
      Else
        I = I
      End If
    Else
      I = I
    End If
    Return
Download_And_ConvertExit:
  End Sub

  ''' <summary>
  ''' Wraps the entered password between digits taken from the Timer clock, then raises each
  ''' character's code by its 1-based position. For example, with ITime 43512 and ITime2 43512, the
  ''' password "ab" becomes "3512ab43512"; its first character "3" (code 51) plus 1 gives "4". PSWD
  ''' keeps the entry as it was before the change.
  ''' </summary>
  Public Sub DoTxtPW()
    Dim I As Integer
    Dim II As Integer
    Dim ITime As Integer
    Dim ITime2 As Integer
    Dim ITime3 As Integer
    Dim Itime4 As Integer
    Dim Value As String
    Dim SData As String
    Dim SDTime As String
    Dim SDTime1 As String
    Dim SDTime2 As String
    Dim S2 As String
    Dim S22 As String

    Value = ""
    SData = ""
    SDTime = ""
    SDTime1 = ""
    SDTime2 = ""
    S2 = ""
    S22 = ""

    PSWD = txtFTPPw.Text
    I = Len(txtFTPPw.Text)
    ITime = Timer()
    ' Sleep gets the last two characters of Timer's text multiplied by 3 as milliseconds, so
    ' ITime2 usually differs from ITime.
    Sleep(Microsoft.VisualBasic.Right(Timer(), 2) * 3) 'make a kind of random wait
    ITime2 = Timer()
    PSWD = txtFTPPw.Text
    txtFTPPw.Text = Microsoft.VisualBasic.Right(ITime, 4) & txtFTPPw.Text & Microsoft.VisualBasic.Right(ITime2, 5)
    S2 = txtFTPPw.Text
    For I = 1 To Len(S2)
      Value = Asc(Mid(S2, I, 1))
      Value = Value + I
      SData = SData & Chr(Value)
      txtFTPPw.Text = SData
    Next I
  End Sub

  Private Sub cmdConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConnect.Click
    Dim I As Integer
    I = 0

    ' Each step's failure reason lands in lblMsg through the ByRef argument, and the first failure
    ' stops the sequence.
    If Not FormHouseKeeper(lblMsg.Text) Then
      I = I
      GoTo ftpclientExit
    End If
    If Not DocmdGetDirectoriesInFolder(lblMsg.Text) Then
      I = I
      GoTo ftpclientExit
    End If
    Return
ftpclientExit:
  End Sub
  Private Sub cmdBrowseOutPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseOutPath.Click
    DoBrowseOutPath("O", 0)
  End Sub
  ''' <summary>
  ''' Opens the folder dialog at DataPath, then stores the chosen folder with SlashAdd applied in
  ''' CommonM.Pth, the text box and DataPath so all three agree. The dialog result is not checked,
  ''' so a cancel stores DataPath itself again, with SlashAdd applied.
  ''' </summary>
  Private Sub DoBrowseOutPath(Optional ByRef pHow As String = "O", Optional ByRef pFilterIndex As Short = 0)
    ' common browse and call to open file utility
    ' place that calls common browse should load DataPath before calling
    ' Also check DataPath on return to make sure that it is ok
    Dim SI As Integer
    Dim SJ As Integer
    Dim Ci As Integer
    Dim SintPth As Integer
    Dim SData As String
    Dim SExt As String
    Dim SPath As String
    Dim SFFn As String
    Dim S2FFn As String
    Dim SCommand As String
    SI = 0
    SData = ""
    SExt = ""
    SPath = ""
    SFFn = ""
    S2FFn = ""
    SCommand = ""
    On Error GoTo cmdBrowseErr
    fnDebug("cmdBrowse _Click Entered ")
    With CDFolder
      fnDebug("Do Browse out path entered ")
      SI = InStr(SFFn, ".")
      If SI > 0 Then SData = Microsoft.VisualBasic.Left(SFFn, SI - 1)
      .SelectedPath = DataPath
      If pHow = "S" Then
        .ShowDialog()
      Else
        .ShowDialog()
      End If
      fnDebug("cmdCD_Click showopen returned " & SFFn)
      lblMsg.Text = ""
      CommonM.Pth = SlashAdd(.SelectedPath.Replace("/", "\"))
      txtOutPath.Text = CommonM.Pth
      DataPath = CommonM.Pth
      fnDebug("Browse folder returned OK " & CommonM.Pth)
    End With
    Exit Sub
' Errors are logged and shown in the label and do not change the stored path.
cmdBrowseErr:

    Ern = Err.Number
    Erd = Err.Description
    Msg = "Do Browse Out Path Err=" & Ern & " " & Erd
    If MyTesting Then
      Stop
      Resume
    End If
    fnDebug(Msg)
    lblMsg.Text = Msg
  End Sub
  ''' <summary>
  ''' Deletes one fixed server file through FtpDelete using the form's credentials; only the last
  ''' assignment to SFFn is used, and a failure reason goes into lblMsg.
  ''' </summary>
  Private Sub cmdTestDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestDel.Click
    Dim I As Integer
    I = 0
    Dim FTPClient As DordavioTeXFTPclient.FTPClient
    Dim SFFn As String
    Dim SData As String
    Dim SMsg As String
    Dim pFTPURL As String
    Dim pFTPUser As String
    Dim pFTPPw As String
    SFFn = ""
    SData = ""
    SMsg = ""
    pFTPURL = ""
    pFTPUser = ""
    pFTPPw = ""
    On Error GoTo TestDelErr
    pFTPURL = txtFTPURL.Text
    pFTPUser = txtFTPUser.Text
    pFTPPw = DecodePSWD(txtFTPPw.Text)
    FTPClient = New DordavioTeXFTPclient.FTPClient(pFTPURL, pFTPUser, DecodePSWD(pFTPPw), True)
    SFFn = "AP/SAMPLECO/SamplecoAP1-880.CSV"
    SFFn = "AP/SAMPLECO/SamplecoAP1-907.CSV"
    SFFn = "AP/SAMPLECO/UsertestAP1-895B.CSV"
    If Not FTPClient.FtpDelete(SFFn, lblMsg.Text) Then
      I = I
    Else
      lblMsg.Text = "Deleted " & SFFn
    End If
    FTPClient = Nothing
    Exit Sub
TestDelErr:
    Ern = Err.Number
    Erd = Err.Description
    Msg = "Test Del Err=" & Ern & " " & Erd
    If MyTesting Then
      Stop
      Resume
    End If
  End Sub

  Private Sub txtOutPath_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtOutPath.Validating
    txtOutPath.Text = Trim$(txtOutPath.Text)
    If txtOutPath.Text = "" Then
      MsgBox("Output path cannot be blank")
      ' The Cancel value comes from MainComplete, so before MainComplete is True the message
      ' appears but focus can still leave the box.
      e.Cancel = MainComplete
    ElseIf Not My.Computer.FileSystem.DirectoryExists(txtOutPath.Text) Then
      MsgBox("Output path not found " & txtOutPath.Text)
      e.Cancel = MainComplete
    End If
  End Sub

  Private Sub lblWorkingFolder_DBLClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblWorkingFolder.Click
    Dim SCmd As String
    ' Failures to start Explorer are ignored because of On Error Resume Next.
    On Error Resume Next
    SCmd = WinDir & "\Explorer.exe /e, """ & ProdPath & """"
    retB = Shell(SCmd, AppWinStyle.NormalFocus, False)
  End Sub
  ''' <summary>
  ''' Returns True when the local file was deleted or local deletion is not selected; a blank name
  ''' or a missing file returns False with the reason. Error 70 asks the user whether to retry.
  ''' </summary>
  Private Function DoLocalFileDisp(ByVal pFFn As String, Optional ByRef pOutReason As String = "") As Boolean
    Dim SI As Integer
    Dim SS As String

    SI = 0
    SS = ""
    On Error GoTo DoLocalFileDispErr
    If pFFn = "" Then
      pOutReason = "File Name is blank"
      Exit Function
    End If
    If optLocalDeleteConvert.Checked Then
      If Not My.Computer.FileSystem.FileExists(pFFn) Then
        pOutReason = "File does not exist " & pFFn
        GoTo DoLocalFileDispExit
      End If
      Kill(pFFn)
    End If
    DoLocalFileDisp = True
DoLocalFileDispExit:
    Exit Function
DoLocalFileDispErr:
    Ern = Err.Number
    Erd = Err.Description
    Msg = "Do Local File Disp Err=" & Ern & Erd
    If Ern = 70 Then
      Msg = "File to be deleted locked by another program. Please YES after you release it to retry, No to terminate the program or Cancel to ignore" & vbCrLf & vbCrLf & pFFn & vbCrLf & vbCrLf & Msg
      DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & Msg, , MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
      ' When retB is Yes, Resume runs Kill again; any other answer goes to the exit, and the
      ' function returns False.
      If retB = MsgBoxResult.Yes Then Resume
      Resume DoLocalFileDispExit
    End If
  End Function

End Class
