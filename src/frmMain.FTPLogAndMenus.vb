Option Strict Off
Option Explicit On


Imports System.ComponentModel
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports IIFImporter2.qbCommon
Imports IIFImporter2.CommonM
Imports IIFImporter2.aIIFImporterM

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	Private StepThruBackColorOle As Object
	
	
	''' <summary>
	''' Downloads every remote file through frmFTPSettings, replaces the filIIF list with the
	''' downloaded names, selects them all and hands off to PreDoIt. Controls are disabled for the
	''' run and re-enabled at the end. The function returns True on every path, so callers learn of
	''' a failure only through lblMsg or pOutReason, which receives PreDoIt's reason.
	''' </summary>
	Public Function DoCmdFTPDownloadAndImport(Optional ByRef pOutReason As String = "") As Boolean
		
		Dim rc As Integer
		Dim rcOpt As Integer
		Dim tinstr As String
		Dim tNotExpr As String
		Dim tFilter As String
		Dim tXName As String
		Dim outReason As String = ""
		
		
		
		' Cleared first so a caller never sees a reason left over from an earlier run.
		pOutReason = ""
		
		
		SetCtls(False)
		fnDebug("cmd FTP Download AndAlso Import Entered ", 5, False, True, True)
		
		With frmFTPSettings
			
			' ReturnNow is set for the whole download and is cleared at the exit label, which
			' every path reaches, including both early exits.
			.ReturnNow = True
			
			' On a failed download the form shows the reason from frmFTPSettings and skips the
			' import.
			If .DoCmdDownloadAll(outReason) = False Then
				
				lblMsg.Text = outReason
				GoTo DoCmdFTPDoenloadAndImportExit
				
			End If
			
			' The old list is dropped and each downloaded name is selected as it is added, so the
			' count check below sees every file, and an empty download leaves zero selected.
			filIIF.Items.Clear()
			For rc = 0 To .lstFTPFileIn.Items.Count - 1
				filIIF.Items.Add((.lstFTPFileIn.Items(rc).ToString()))
				filIIF.SetSelected(rc, True)
			Next 
			
			If filIIF.SelectedItems.Count = 0 Then
				lblMsg.Text = "Nothing to import "
				GoTo DoCmdFTPDoenloadAndImportExit
			End If
			
			fnDebug("cmdFTPDownloadAndImport download complete ", 5, False, True, True)
			' The clipboard is treated as disabled when the base settings disable it or when
			' optStopOnNone is checked.
			bClipBoardDisabled = frmSettingsBase.chkClipboardDisabled.Checked Or optStopOnNone.Checked
			
			SetCtls((False))
			' with logging, set it up only once so all disp messages are appended to log
			If txtRowStart.Text = "" Then txtRowStart.Text = "1"
			If PreDoIt(pOutReason) = False Then
			End If
			' All done ?
			CloseSS()
			
			' Both early exits jump here, inside the With block, so ReturnNow is reset whether or
			' not anything was imported.
			DoCmdFTPDoenloadAndImportExit: 
			
			.ReturnNow = False
			
		End With
		
		DoCmdFTPDownloadAndImport = True
		
		SetCtls((True))
		fnDebug("Do Cmd FTP Download and Import Exit " & DoCmdFTPDownloadAndImport & " " & pOutReason, 5, False, True, True)
		
	End Function
	
	
	''' <summary>
	''' Runs the download without importing, then re-enables the controls.
	''' </summary>
	Private Sub cmdFTPDownloadOnly_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFTPDownloadOnly.Click
		DoFTPDownloadONly()
		SetCtls((True))
	End Sub
	
	''' <summary>
	''' Downloads like DoCmdFTPDownloadAndImport but never imports and does not reload filIIF from
	''' the downloaded list. It only reselects whatever filIIF already holds, and ReturnNow is reset
	''' on every path.
	''' </summary>
	Private Sub DoFTPDownloadONly()
		
		Dim rc As Integer
		Dim rcOpt As Integer
		Dim tinstr As String
		Dim tNotExpr As String
		Dim tFilter As String
		Dim tXName As String
		Dim outReason As String = ""
		
		fnDebug("cmdFTPDownloadAndImport Entered ", 5, False, True, True)
		
		With frmFTPSettings
			
			.ReturnNow = True
			
			If .DoCmdDownloadAll(outReason) = False Then
				
				lblMsg.Text = outReason
				GoTo DoFTPDownloadONLyExit
				
			End If
			
			' Selects every entry already in filIIF, so the empty check counts the existing list.
			For rc = 0 To filIIF.Items.Count - 1
				filIIF.SetSelected(rc, True)
			Next 
			
			If filIIF.SelectedItems.Count = 0 Then
				lblMsg.Text = "Nothing to import "
				GoTo DoCmdFTPDoenloadAndImportExit2
			End If
			
			
			
			' Both labels fall through to the same reset of ReturnNow.
			DoCmdFTPDoenloadAndImportExit2: 
			
			DoFTPDownloadONLyExit: 
			
			.ReturnNow = False
			
		End With
		
		SetCtls((True))
		
	End Sub
	
	
	Private Sub FTPDownloadAndImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FTPDownloadAndImportToolStripMenuItem.Click
		Call DoCmdFTPDownloadAndImport()
		
		SetCtls(True)
	End Sub
	Private Sub FTPDownloadONLYToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FTPDownloadONLYToolStripMenuItem.Click
		Call DoFTPDownloadONly()
		
		SetCtls(True)
	End Sub
	
	''' <summary>
	''' The remote folder options are shown only while folders are marked as remote.
	''' </summary>
	Private Sub chkFoldersAreRemote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFoldersAreRemote.CheckedChanged
		grpRemoteFolders.Visible = chkFoldersAreRemote.Checked
	End Sub
	
	''' <summary>
	''' FTP settings take precedence when both boxes are checked. When neither is checked, no dialog
	''' opens. Each dialog is shown only if its Logical_Form_Load returns True.
	''' </summary>
	Private Sub cmdRemoteConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoteConfig.Click
		If chkRemoteFoldersFTP.Checked = True Then
			If frmFTPSettings.Logical_Form_Load() = True Then
				frmFTPSettings.ShowDialog()
			End If
		ElseIf chkRemoteFoldersHTTP.Checked = True Then 
			If frmHTTPSettings.Logical_Form_Load(0, "") = True Then
				frmHTTPSettings.ShowDialog()
			End If
		End If
		Me.Show()
	End Sub
	
	Private Sub FTPSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FTPSettingToolStripMenuItem.Click
		If frmFTPSettings.Logical_Form_Load() = True Then
			frmFTPSettings.ShowDialog()
		End If
	End Sub
	
	Private Sub HTTPSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HTTPSettingsToolStripMenuItem.Click
		If frmHTTPSettings.Logical_Form_Load(0, "") = True Then
			frmHTTPSettings.ShowDialog()
		End If
	End Sub
	
	''' <summary>
	''' Closes the error log if it is open, then copies it beside itself under the same name
	''' prefixed with "~". The copy is opened with ShellExecute, so its viewer never holds the live
	''' log. Afterwards the log is reopened in APPEND mode, but only if it was open before.
	''' </summary>
	Public Sub mnuHelpSeeLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSeeLog.Click
		
		Dim newF As String
		Dim Fext As String
		Dim Fn As String
		Dim FDir As String
		Dim l As Integer
		Dim ErrLog As Boolean
		Dim errMFN As String
		Dim ErrFileDte As String
		
		errMFN = ""
		Fn = ""
		Fext = ""
		ErrFileDte = ""
		
		On Error GoTo mnuHelpSeeLogErr
		
		' The open state and the file name are captured before closing, so the log can be restored
		' after viewing.
		ErrLog = ErrLogOpened
		errMFN = TheErrFFN
		
		If ErrLogOpened = True Then CloseErrLog()
		If TheErrFFN = "" Then
			lblMsg.Text = "No Error log file set "
			MsgBox(lblMsg.Text)
			GoTo mnuHelpSeeLogExit
		End If
		
		' filFind searches ProdPath for the log name. No match reports not found, more than one
		' match asks the user to select, and exactly one match leads to the copy.
		filFind.Path = ProdPath
		filFind.FileName = TheErrFFN
		filFind.Refresh()
		
		' separate name and extension
		
		
		sAR = Split(TheErrFFN, "\")
		' The full path is split on backslashes, and its last element is the file name. For
		' example, C:\Logs\err.txt gives three parts and sarCnt 2, so the copy becomes
		' C:\Logs\~err.txt. A name with no backslash gives sarCnt 0 and exits silently.
		sarCnt = UBound(sAR)
		If sarCnt < 1 Then GoTo mnuHelpSeeLogExit
		' When logs carry no date and time, sar2Cnt is set to -2 instead of splitting the file
		' name on underscores.
		If frmSettingsBase.chkErrLogNoDateTime.Checked Then
			sar2Cnt = -2
		Else
		sAR2 = Split(sAR(sarCnt), "_")
		sar2Cnt = UBound(sAR2)
		End If
		sAR(sarCnt) = "~" & sAR(sarCnt)
		If filFind.Items.Count = 0 Then
			lblMsg.Text = "No Error log files found for name " & filFind.Pattern & " in " & filFind.Path
			MsgBox(lblMsg.Text)
		ElseIf filFind.Items.Count > 1 Then 
			lblMsg.Text = "Multiple Err logs found. Please select "
			MsgBox(lblMsg.Text)
		Else
			newF = Join(sAR, "\")
			If My.Computer.FileSystem.FileExists(TheErrFFN) = False Then
				MsgBox("Log file not found " & vbCrLf & TheErrFFN)
				GoTo mnuHelpSeeLogExit
			End If
			' Overwrite is True, so a copy left by an earlier viewing is replaced.
			My.Computer.FileSystem.CopyFile(TheErrFFN, newF, True)
			' ShellExecute does not wait for the opener. The one-second pause with DoEvents comes
			' before the log is reopened.
			l = ShellExecute(0, Nothing, newF, Nothing, DordavioTeXEXEPath, SW_SHOWNORMAL)
			Call DoEvents()
			Call Sleep(1000)
			
		End If
		
		GoTo mnuHelpSeeLogExit
		
		mnuHelpSeeLogErr: 
		Ern = Err.Number
		Erd = Err.Description
		
		Msg = "mnu Help See Log Err=" & Ern & " " & Erd
		' The message treats error 70 as the file being in use. The user can cancel, or press OK
		' to retry.
		If Ern = 70 Then
			Msg = "Another process is using the file(s). Hit OK when it is freed" & vbCrLf & TheErrFFN & vbCrLf & "or" & newF & vbCrLf & Msg & vbCrLf
			DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
			' A retB of 2 cancels the operation. Any other value lets Resume retry the statement
			' that failed.
			If retB = MsgBoxResult.Cancel Then
				lblMsg.Text = "Operation canceled (mnuVL(22)"
				GoTo mnuHelpSeeLogExit
			End If
			Resume 
		End If
		' In testing, Stop breaks into the debugger, and Resume then retries the failing
		' statement.
		If MyTesting = True Then
			Stop
			MyMsgBox(Msg, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
			Resume 
		End If
		' Every other error is reported as CRITICAL and then falls through to the exit label, which
		' reopens the log as every other way out does.
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
		
		mnuHelpSeeLogExit: 
		If ErrLog = True Then OpenErrLog("APPEND", True, True, "")
		
	End Sub
	
	Private Sub lblCopyRight_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblCopyRight.DoubleClick
		If InStr(lblCopyRight.Text, "is an update available") > 0 Then frmProductUpdate.DoCheckForUpdate("")
	End Sub
	
	''' <summary>
	''' Each file the watcher reports is appended to filIIF by full path, and DoFolderMonitor then
	''' processes the list. Leaving through Exit Sub inside SyncLock still releases the lock.
	''' </summary>
	Private Sub FSW_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FSW.Created
		
		Dim tListIndex As Integer
		Dim tStr As String
		Dim tAns As String
		
		tStr = ""
		tAns = ""
		
		' Share with both void fol monitor and console start thread
		SyncLock "FSW_Created"
			tStr = e.Name
			tStr = e.FullPath
			filIIF.Items.Add((tStr))
			' Share with both void fol monitor and console start thread
			
			
			If DoFolderMonitor(tAns) = False Then
				Exit Sub
			End If
		End SyncLock
		
		
	End Sub
	''' <summary>
	''' Does nothing until MainComplete is set. Turning monitoring on requires a file disposition
	''' other than "don't rename". A seconds value of exactly "0", blank or non-numeric starts the
	''' FileSystemWatcher on filIIF.Path with txtPattern as its filter. A positive value turns the
	''' watcher off and, once the user confirms, runs Timer1. For example, "30" sets TimerRunningLng
	''' to 30000 ms.
	''' </summary>
	Private Sub chkFolderMonitoringActive_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFolderMonitoringActive.CheckStateChanged
		Dim ans As String
		Dim tFolder As String
		
		ans = ""
		
		If MainComplete = False Then
			' Do not change while program load
		Else
			txtDispMoveToFolder.Text = Trim(txtDispMoveToFolder.Text)
			tFolder = txtDispMoveToFolder.Text
			If chkFolderMonitoringActive.Checked Then
				If optDispRenameFileDont.Checked = True Then
					ans = "Folder Monitoring Requires File disposition to be set - so that the same files are not imported over and over."
					MsgBox("Folder Monitoring Requires File disposit to be set - so that the same files are not imported over and over.")
					chkFolderMonitoringActive.Checked = False
					GoTo chkFolderMonitorExit
				End If
				
				' Only the exact text "0" selects instant mode. "0.0" or "-5" is numeric but not
				' above zero, so it reports an invalid value.
				If IsNumeric(txtFolderMonitoringSecs.Text) = True Then
					If txtFolderMonitoringSecs.Text = "0" Then
						FSW.Filter = txtPattern.Text
						FSW.Path = filIIF.Path
						' FileName is in the notify filter, so new files raise Created.
						FSW.NotifyFilter = IO.NotifyFilters.LastAccess Or IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName
						FSW.EnableRaisingEvents = True
						lblMsg.Text = "Folder instant monitor is active"
					ElseIf Val(txtFolderMonitoringSecs.Text) > 0 Then 
						FSW.EnableRaisingEvents = False
						lblMsg.Text = "Folder monitor is active" & " time in secs=" & txtFolderMonitoringSecs.Text
					Else
						lblMsg.Text = "Folder monitoring value is invalid=" & txtFolderMonitoringSecs.Text
					End If
					ans = lblMsg.Text
				ElseIf txtFolderMonitoringSecs.Text = "" Then 
					FSW.Filter = txtPattern.Text
					FSW.Path = filIIF.Path
					FSW.NotifyFilter = IO.NotifyFilters.LastAccess Or IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName
					FSW.EnableRaisingEvents = True
					lblMsg.Text = "Folder instant monitor is active"
					ans = lblMsg.Text
				Else
					FSW.Filter = txtPattern.Text
					FSW.Path = filIIF.Path
					FSW.NotifyFilter = IO.NotifyFilters.LastAccess Or IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName
					FSW.EnableRaisingEvents = True
					lblMsg.Text = "Folder instant monitor is active"
					ans = lblMsg.Text
				End If
			Else
				FSW.EnableRaisingEvents = False
				lblMsg.Text = "Folder monitor is off "
				ans = lblMsg.Text
			End If
			' Only the local tFolder is resolved, and txtDispMoveToFolder keeps the text as typed.
			' A name with no backslash, such as Done, becomes SlashAdd(ProdPath & "Done"), and
			' %qbn% is replaced by the company name. A blank folder is left as is.
			If tFolder = "" Then ' Okay
				L = L
			Else
				sAR = Split(tFolder, "\")
				sarCnt = UBound(sAR)
				If sarCnt = 0 Then
					tFolder = SlashAdd(ProdPath & tFolder)
				End If
				tFolder = Replace(tFolder, "%qbn%", QBCompanyName)
			End If
			If chkFolderMonitoringActive.Checked AndAlso optDispRenameFileDont.Checked = True Then
				ans = "Input file disposition must be set for Folder Monitoring"
				MsgBox(ans)
				chkFolderMonitoringActive.Checked = False
				GoTo chkFolderMonitorExit
			End If
			If chkFolderMonitoringActive.Checked Then
				If optDispMoveFile.Checked = True Then
					' Move disposition needs the resolved folder to exist. Otherwise the handler
					' reports it and exits before the timer or the menus are touched.
					If My.Computer.FileSystem.DirectoryExists(tFolder) = False Then
						lblMsg.Text = "Move to folder is invalid " & tFolder
						ans = lblMsg.Text
						DoErrorsNoReturn(lblMsg.Text, "INFO" & vbTab & lblMsg.Text, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, True)
						GoTo chkFolderMonitorExit
					End If
				End If
				' In timer mode the watcher is off, so the user is asked to start. Yes converts
				' seconds to milliseconds, enables Timer1 and swaps the Start and Stop menus.
				If FSW.EnableRaisingEvents = False Then
					lblMsg.Text = "Folder Monitoring activated but must be started. Timer set for " & txtFolderMonitoringSecs.Text & " secs. Start Now?"
					fnDebug(lblMsg.Text, 5, False, True, True)
					retB = MsgBox(lblMsg.Text, MsgBoxStyle.YesNo)
					If retB = MsgBoxResult.Yes Then
						TimerRunningLng = Val(txtFolderMonitoringSecs.Text) * 1000
						Timer1.Enabled = True
						mnuFolderMonitorStart.Enabled = False
						mnuFolderMonitorStop.Enabled = Not mnuFolderMonitorStart.Enabled
					End If
				End If
			Else
				' Turning monitoring off stops the timer and re-enables only the Start menu.
				Timer1.Enabled = False
				lblMsg.Text = "Folder Monitoring disabled"
				fnDebug(lblMsg.Text, 5, False, True, True)
				mnuFolderMonitorStart.Enabled = True
				mnuFolderMonitorStop.Enabled = Not mnuFolderMonitorStart.Enabled
			End If
			' While the watcher is running, both the Start and Stop menus are disabled.
			If FSW.EnableRaisingEvents = True Then
				mnuFolderMonitorStart.Enabled = False
				mnuFolderMonitorStop.Enabled = False
			End If
			Call Sleep(1000)
			Call DoEvents()
			
			' Files already listed are offered for import. With RunSilent there is no prompt, and
			' retB stays 0, which counts as Yes.
			If chkFolderMonitoringActive.Checked AndAlso filIIF.Items.Count > 0 Then
				fnDebug("chkFolderMonitoringActive_CheckStateChanged - monitor on and has files count=" & filIIF.SelectedIndices.Count, 5, False, True, True)
				retB = 0
				If RunSilent = False Then
					retB = MsgBox("Folder contains " & filIIF.Items.Count & " files to be imported. Do them now?", MsgBoxStyle.YesNo)
				End If
				If retB = MsgBoxResult.Yes OrElse retB = 0 Then
					If DoFolderMonitor(ans) = False Then
					End If
				End If
			End If
			
			chkFolderMonitorExit: 
			' Every path after load completes logs the final ans here.
			fnDebug("chk Folder Monitoring Active Check State Changed exit " & ans, 5, False, True, True)
			
		End If
		
	End Sub
	''' <summary>
	''' A blank value is accepted. Otherwise the value must pass CheckNumerics for 0 to 86400, and
	''' Cancel keeps focus in the box until it does.
	''' </summary>
	Private Sub txtFolderMonitoringSecs_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtFolderMonitoringSecs.Validating
		
		Dim rc As Integer
		Dim tAns As String
		
		rc = 0
		
		txtFolderMonitoringSecs.Text = Trim(txtFolderMonitoringSecs.Text)
		If txtFolderMonitoringSecs.Text = "" Then
		Else
			
			If CheckNumerics(txtFolderMonitoringSecs.Text, 0, 86400, False, False, True, tAns) = False Then
				MsgBox("Invalid Montinor seconds.  Must be 0-86400 " & tAns)
				eventArgs.Cancel = True
			End If
			
		End If
		
	End Sub
	
	''' <summary>
	''' Opens ReleaseNotes.txt from ProdPath with its associated program via ShellExecute. If the
	''' file is missing, it shows a message and then opens the web copy, whatever the message box
	''' returns.
	''' </summary>
	Public Sub mnuSeeReleaseNotes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeeReleaseNotes.Click
		
		Dim LorvetorWeb As String
		Dim SDir As String
		Dim SFFN As String
		
		LorvetorWeb = "ReleaseNotes.txt"
		SDir = ProdPath
		' ProdPath is joined without a separator, so it must already end with one.
		SFFN = SDir & LorvetorWeb
		If My.Computer.FileSystem.FileExists(SFFN) = True Then
			retB = ShellExecute(0, Nothing, SFFN, Nothing, DordavioTeXEXEPath, SW_SHOWNORMAL)
		Else
			retB = MsgBox(LorvetorWeb & " not available. Try downloading from our web site?")
			LorvetorWeb = "https://www.LorveTor.example/Doc/IIFImporter2/" & LorvetorWeb
			retB = ShellExecute(0, Nothing, LorvetorWeb, Nothing, DordavioTeXEXEPath, SW_SHOWNORMAL)
		End If
		
	End Sub
	
	''' <summary>
	''' Always opens the web copy, even when a local file exists.
	''' </summary>
	Private Sub SeeReleaseNotesFromOurWebSiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeeReleaseNotesFromOurWebSiteToolStripMenuItem.Click
		Dim SFFN As String
		
		SFFN = "ReleaseNotes.txt"
		SFFN = "https://www.LorveTor.example/Doc/IIFImporter2/" & SFFN
		retB = ShellExecute(0, Nothing, SFFN, Nothing, DordavioTeXEXEPath, SW_SHOWNORMAL)
		
	End Sub
	Private Sub PayForRenewalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PayForRenewalToolStripMenuItem.Click
		DoPayForRenewal("")
	End Sub
	
	Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
		DoCloseSaveSettings(Me)
	End Sub
	
	Private Sub ReturnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReturnToolStripMenuItem.Click
		DoReturn(Me)
	End Sub
	
	Private Sub SaveSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSettingsToolStripMenuItem.Click
		DoSaveSettings(Me)
		lblMsg.Text = "Settings Saved"
	End Sub
	
	Private Sub IncreaseFontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncreaseFontToolStripMenuItem.Click
		' The font is changed in steps of two points, up here and down in the handler below.
		DoFontSize(Me, 2)
	End Sub
	
	Private Sub DecreaseFontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DecreaseFontToolStripMenuItem.Click
		DoFontSize(Me, -2)
	End Sub
	
	Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
		' LastSize is passed on every resize so DoFormScreenChanged can compare it against the new
		' size.
		DoFormScreenChanged(Me, LastSize)
	End Sub
	
	Private Sub CloseToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
		DoCloseSaveSettings(Me)
	End Sub
	
	Private Sub NvigationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NvigationToolStripMenuItem.Click
		
	End Sub
	
	Private Sub ExpertModeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpertModeToolStripMenuItem.Click
		SetExpertMode(True)
	End Sub
	
	''' <summary>
	''' True shows the expert tabs and hides the navigation panel, and False does the reverse, so
	''' exactly one of the two is visible. chkNormalMode always mirrors the guided view.
	''' </summary>
	Private Sub SetExpertMode(ByVal pTF As Boolean)
		
		pnlNavigate.Visible = Not pTF
		SSTab1.Visible = pTF
		chkNormalMode.Checked = Not pTF
	End Sub
	
	Private Sub NormalModeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalModeToolStripMenuItem.Click
		SetExpertMode(False)
	End Sub
	
	Private Sub cmdExpertMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExpertMode.Click
		SetExpertMode(True)
	End Sub
	
	Private Sub cmdNormalMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNormalMode.Click
		' The folder and file shown in the expert view are copied into the guided labels before
		' switching.
		lblNavigateFolderName.Text = labIIFFolder.Text
		lblNavigateFileName.Text = filIIF.FileName
		SetExpertMode(False)
	End Sub
	
	''' <summary>
	''' After browsing, both labels are reread from labIIFFolder and filIIF, not from what was
	''' passed to DoDispFolderBrowse. Go is enabled only once a browse has run.
	''' </summary>
	Private Sub cmdNavigateBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigateBrowse.Click
		fnDebug("cmd cmdNavigateBrowse B4 lblNavigateFolderName=" & lblNavigateFolderName.Text & " filIIF=" & filIIF.Text & " labIIFFolder=" & labIIFFolder.Text, 5, False, True, True)
		Call DoDispFolderBrowse(lblNavigateFolderName.Text, "")
		fnDebug("cmd cmdNavigateBrowse after lblNavigateFolderName=" & lblNavigateFolderName.Text & " filIIF=" & filIIF.Text & " labIIFFolder=" & labIIFFolder.Text, 5, False, True, True)
		lblNavigateFileName.Text = filIIF.Text
		lblNavigateFolderName.Text = labIIFFolder.Text
		cmdNavigateGo.Enabled = True
	End Sub
	
	Private Sub cmdNavigateGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNavigateGo.Click
		DoCmdGoClick()
	End Sub
	
	Private Sub pnlNavigate_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pnlNavigate.Paint
		' Rebuilt on every paint so the tooltip shows the current QBCompanyName.
		Call ToolTip1.SetToolTip(cmdQB, "See Import Results." & vbCrLf & "Connected to" & QBCompanyName)
		
	End Sub
	
	

	Private Sub BuyMeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuyMeToolStripMenuItem.Click
		Dim SFFN As String
		Dim tVerLevel As String
		
		tVerLevel = ""
		' The version level option is filled only when thisPV is above zero. Otherwise the
		' purchase page gets an empty opt value.
		If thisPV > 0 Then tVerLevel = pvLevelsAR(thisPV)
		
		SFFN = "https://www.lorvetor.example/ZenCart/index.php?main_page=product_info&cPath=2_19&products_id=" & LorveTorProductID & "&opt=" & tVerLevel & SFFN
		retB = ShellExecute(0, Nothing, SFFN, Nothing, LorveTorPath, 1)
	End Sub
	''' <summary>
	''' The original back color is saved in StepThruBackColorOle as an OLE color when checked and restored from it
	''' when unchecked. Unchecking before any check would restore from an unset StepThruBackColorOle.
	''' </summary>
	Private Sub chkStepThru_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStepThru.CheckStateChanged
		If chkStepThru.Checked Then
			StepThruBackColorOle = System.Drawing.ColorTranslator.ToOle(chkStepThru.BackColor)
			chkStepThru.BackColor = System.Drawing.Color.Red
			chkStepThru.Font = VB6.FontChangeBold(chkStepThru.Font, True)
		Else
			chkStepThru.BackColor = System.Drawing.ColorTranslator.FromOle(StepThruBackColorOle)
			chkStepThru.Font = VB6.FontChangeBold(chkStepThru.Font, False)
		End If
	End Sub
	
    Private Sub chkInvoiceAutoApply_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInvoiceAutoApply.CheckedChanged
        ' Auto apply is shown bold while checked and regular otherwise.
        If chkInvoiceAutoApply.Checked Then
            chkInvoiceAutoApply.Font = New Drawing.Font(chkInvoiceAutoApply.Font, FontStyle.Bold)
        Else
            chkInvoiceAutoApply.Font = New Drawing.Font(chkInvoiceAutoApply.Font, FontStyle.Regular)
        End If
    End Sub
    ''' <summary>
    ''' Not found as error and leave as is are mutually exclusive. Checking one clears the other,
    ''' while unchecking leaves the other alone, so both may end up off.
    ''' </summary>
    Private Sub chkInvoiceAutoRefNotFndIsErr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInvoiceAutoRefNotFndIsErr.CheckedChanged
        If Me.chkInvoiceAutoRefNotFndIsErr.Checked = True Then Me.chkInvoiceAutoRefNotFndLeave.Checked = False
    End Sub
    Private Sub chkInvoiceAutoRefNotFndLeave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInvoiceAutoRefNotFndLeave.CheckedChanged
        If Me.chkInvoiceAutoRefNotFndLeave.Checked = True Then Me.chkInvoiceAutoRefNotFndIsErr.Checked = False
    End Sub
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ' Passes an empty string to DoDeleteFromLog.
        DoDeleteFromLog("")
    End Sub
End Class
