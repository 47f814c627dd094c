Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.IO
Imports Interop.QBFC13
Imports Microsoft.Win32
Imports QBFCLength_FROM_13M
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Loads the settings form's logic before the settings file is read. Any error goes to L0: when
	''' testing it stops and retries the line. Otherwise it is reported as critical and execution
	''' resumes at the next statement, so startup carries on.
	''' </summary>
	Private Sub LoadOtherFormsB4ReadINI()
		
		On Error GoTo L0
		
		My.Forms.frmSettingsBase.Logical_Form_Load()
		
		If MyTesting Then
			
		End If
		
		Exit Sub
L0: 
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Load Other Forms B4 Read INI=" & Ern & " " & Erd
		If MyTesting Then
			Stop
			Resume 
		End If
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
		Resume Next
		
	End Sub
	
	
	''' <summary>
	''' Runs the startup licence and trial checks and opens the company file. It returns True only
	''' when the final SetUpAndDOAntiPiracy call succeeds, trial days remain and the expiry date is
	''' not near. pOutReason carries back why it stopped, including the markers "GoTo DoNotOpenQB"
	''' and "GoTo QBIsNotOpen" for the caller to act on.
	''' </summary>
	Private Function DoLoadAntiPri(Optional ByRef pOutReason As String = "") As Boolean
		
		On Error GoTo L3
		
		
		Dim mn As Short
		Dim scoutOrg, Company As String
		pOutReason = ""
		
		Call fnDebug("Do Load Anti Pri Entered " & "", 5, False, True, True)
		
		
		' For unattended runs with thisPV of at least 7, the company path is the path box and
		' file-name box joined with no separator added, so the path box must end in one. A missing
		' file is reported, the settings are reread, and the remaining checks are skipped.
		If chkAllowUnattended.Checked = True And thisPV >= 7 Then
			
			QBCompFile = txtQBPth.Text & txtQBFn.Text
			
			If QBCompFile = "" Then
				
			Else
				If My.Computer.FileSystem.FileExists(QBCompFile) = False Then
					' no QB file
					
					Msg = "File not found and cannot be opened." & vbCrLf & QBCompFile
					pOutReason = Msg
					DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
					Call ReadIni(Me, False, True, Nothing, False, "")
					GoTo L2
					
				End If
			End If
			
		End If
		
		' The registered organisation is only checked when it is set, and only after the Windows
		' registered-owner test passes.
		If RegisteredOrg <> "" Then
			
			' check here
			If IsWindowsRegOwnerGood(Nothing, pOutReason) Then
				Call fnDebug("Main Load Check 1111 " & pvTrial & " " & thisPV, 5, False, True, True)
				If SetUpAndDOAntiPiracy(RegisteredOrg, False, pOutReason) Then
					mn = mn
				Else
					Call fnDebug("Main Load Check 1111 B " & pvTrial & " " & thisPV, 5, False, True, True)
					
				End If
			Else
				' not good anyway
				Call fnDebug("Main Load 1111 C - Register Org not good " & RegisteredOrg, 5, False, True, True)
			End If
			
			
		Else
			
		End If
		
		' When multi-company setup fails, retB decides what happens. -9000 abandons the checks. 2
		' runs a licence check with an empty company and leaves early if that check fails or if
		' thisPV is 9.
		If DoMultiCompanySetup(pOutReason) = False Then
			mn = mn
			If retB = -9000 Then
				GoTo L2
			ElseIf retB = 2 Then
				
				Company = ""
				Call fnDebug("Main Load Check 2222 " & pvTrial & " " & thisPV, 5, False, True, True)
				If SetUpAndDOAntiPiracy(Company, True, pOutReason) = False Then
					Call fnDebug("Main Load Check 2222 B " & pvTrial & " " & thisPV, 5, False, True, True)
					GoTo L2
				Else
					If thisPV = 9 Then
						pOutReason = "GoTo DoNotOpenQB"
						GoTo L2
					End If
				End If
				
			End If
			
			
		Else
			mn = mn
		End If
		
		
		
		Company = ""
		Call fnDebug("Main Load Check 3333 " & pvTrial & " " & thisPV, 5, False, True, True)
		' A failure here only disables the tab control; the flow still goes on to try opening the
		' company file.
		If SetUpAndDOAntiPiracy(Company, False, pOutReason) = False Then
			
			' did not authorise
			SSTab1.Enabled = False
			Call fnDebug("Main Load Check 3333 B " & pvTrial & " " & thisPV, 5, False, True, True)
		End If
		
		
		
		' If the company file does not open, the processing controls are disabled. The registered
		' organisation is then looked up case-insensitively in MyRegOrgAR to set thisPV, and the
		' first match ends the search.
		If QBOpen("", QBCompFile, ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, pOutReason) = False Then
			Call fnDebug("Main Load QuickBooks not opened " & QBCompFile, 5, False, True, True)
			
			cmdGO.Enabled = False
			filIIF.Enabled = False
			
			scoutOrg = UCase(RegisteredOrg)
			If scoutOrg = "" Then
				' no org
			Else
				
				For mn = 0 To UBound(MyRegOrgAR)
					
					If scoutOrg = UCase(MyRegOrgAR(mn)) Then
						thisPV = Val(MyRegLevelAR(mn))
						thisPV = 9
						Exit For
					End If
					
				Next 
				
			End If
		End If
		
		' now we know more about trial and multi tests.
		If pvTrial Then
			
			If MyDate = "" Then
				
			Else
				
				' The trial date test only runs when MyDate is set. CDate throws on an unparseable
				' date, and that lands in the L3 handler.
				If Today < CDate(MyDate) Then
					
				Else
					
					If VB.DateAdd(Microsoft.VisualBasic.DateInterval.Day, 15, Today) < CDate(MyDate) Then
						MsgBox("Program expired on " & MyDate & " contact support@vendor.example ")
					End If
					
				End If
				
			End If
			
		End If
		
		Call fnDebug("Main Load Check 6666 " & pvTrial & " " & thisPV & " " & DordavioTeXEXEPath & "IIFImporter2", 5, False, True, True)
		' This last licence check decides the result. Failure disables the tabs; success enables
		' them and goes on to the trial and expiry tests.
		If SetUpAndDOAntiPiracy("", True, pOutReason) = False Then
			Call fnDebug("Main Load Check 6666 B " & pvTrial & " " & thisPV, 5, False, True, True)
			SSTab1.Enabled = False
			
		Else
			SSTab1.Enabled = True
			
			Call fnDebug("Main Load Check LorveTor file " & pvTrial & " " & thisPV, 5, False, True, True)
			
			If pvTrial Then
				
				If My.Computer.FileSystem.FileExists(DordavioTeXEXEPath & "DordavioTeXIIF.sys") Then
					
					Call fnDebug("Main Load LorveTor file found " & "", 5, False, True, True)
				End If
				
			End If
			
			' A trial with zero or negative days left only shows a message. The function then
			' returns False, but the tabs stay enabled.
			If pvTrial AndAlso iTrialDaysLeft <= 0 Then
				
				If MyDate <> "" Then
					MsgBox("Program trial expired on " & MyDate & " contact support@vendor.example ")
				Else
					MsgBox("Program no trial days left days=" & iTrialDaysLeft & " contact support@vendor.example ")
				End If
				
			Else
				If MyDate = "" Then
				Else
					
					' The program ends when the expiry date falls before two days from today. For
					' example, if today is the 10th and MyDate is the 11th, then 11 < 12 and it
					' closes. CloseEnd runs before End stops the process.
					If CDate(MyDate) < VB.DateAdd(Microsoft.VisualBasic.DateInterval.Day, 2, Today) Then
						
						Call fnDebug("Program expired " & pvTrial & " " & thisPV, 5, False, True, True)
						
						MsgBox("Program Expired ")
						
						Call CloseEnd()
						End
						
					End If
				End If
				' Folder-file processing is enabled only when thisPV is 9 or more.
				If thisPV >= 9 Then
					cmdProcessFoldersFile.Enabled = True
				End If
				
				' The result stays True even when QuickBooks did not open. The caller learns this
				' from the reason marker, and trial users are offered the online edition option.
				If QBOpened = False Then
					
					If pvTrial Then
						chkOnlineEdition.Enabled = True
						chkOnlineEdition.Visible = True
					End If
					
					pOutReason = "GoTo QBIsNotOpen"
					
				End If
				
				DoLoadAntiPri = True
			End If
			
		End If
		
L2: 
		' Every exit, including errors, passes through here, so the navigation panel always ends
		' up enabled exactly when the tab control is.
		FormMain.pnlNavigate.Enabled = FormMain.SSTab1.Enabled
		
		Call fnDebug("Do Load Anti Pri Exit " & DoLoadAntiPri & " " & pOutReason, 5, False, True, True)
		
		Exit Function
' An error reports as critical and resumes at L2, so the panel is still synced and the exit is
' logged.
L3: 
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Do Load Anti Pri Err=" & Ern & " " & Erd
		If MyTesting Then
			Stop
			Resume 
		End If
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
		Resume L2
	End Function
	
	
	''' <summary>
	''' Fills the form from the open company: the default-item dropdown, the class dropdown, the
	''' file list and the watched folder. When no company is open, it only calls the two bounds
	''' checks and returns False with a reason.
	''' </summary>
	Function QBInit1(Optional ByRef pOutReason As String = "") As Boolean
		
		On Error GoTo L2
		
		
		
		Dim mt As Short
		Dim retS As String
		' - - - - - - - - - - - - - - - - - - - - - - - - - - -
		If QBOpened = False Then
			
			Call CheckItemXBounds(True, 2000, 1000, -33)
			Call CheckCustomerBounds(True, 20, 100, -9, "")
			pOutReason = "QuickBooks Not opened"
			
		Else
			
			' A failed GetLists is not fatal. The item dropdown is still filled from whatever
			' ItemXFNAR and ItemXndx hold.
			If GetLists(pOutReason) = False Then
				mt = mt
			End If
			
			Call fnDebug("QuickBooks Init 1, After Get Lists " & pOutReason, 5, False, True, True)
			WhereAT = "Getting Lists Done"
			
			labIIFFolder.Text = Pth
			
			' The watcher is set under Resume Next so a bad folder or pattern does not stop
			' initialisation. If it was raising events, it is switched off here. When monitoring
			' is ticked only a message is shown; events are not turned back on in this function.
			On Error Resume Next
			With FSW
				.Path = labIIFFolder.Text
				.Filter = txtPattern.Text
				If .EnableRaisingEvents Then
					.EnableRaisingEvents = False
					If chkFolderMonitoringActive.Checked = True Then
						lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
						Call fnDebug(lblMsg.Text, 5, False, True, True)
					End If
				End If
			End With
			
			
			
			On Error GoTo L2
			
			' set file folder
			filIIF.Path = Pth
			
			
			' The leading blank entry lets no default item be chosen. Entries 0 to ItemXndx - 1
			' follow, so an ItemXndx of zero leaves only the blank.
			Call cboDefaultItem.Items.Clear()
			Call cboDefaultItem.Items.Add("")
			For mt = 0 To ItemXndx - 1
				Call cboDefaultItem.Items.Add(ItemXFNAR(mt))
			Next 
			WhereAT = "Load Gettign Classes"
			
			cboClassTrns.Items.Clear()
			cboClassTrns.Items.Add("")
			' Classes are added by full name in collection order after a blank entry. If the query
			' fails or returns nothing, only the blank remains and QBInit1 still returns True.
			If ClassQuerySub("", "", ClassCollection, Nothing, "", Nothing, "") Then
				If ClassCollection Is Nothing Then
				Else
					
					For	Each ClassRet In ClassCollection
						
						retS = ClassRet.FullName.GetValue
						cboClassTrns.Items.Add(retS)
						
						
					Next ClassRet
					
					If cboClassTrns.Items.Count = 1 Then
					Else
						If cboClassTrns.Items.Count > 1 Then
							
							
						End If
					End If
					
				End If
			End If
			
			
			QBInit1 = True
		End If
		
		
		
L1: 
		Call fnDebug("QBInit 1 Exit " & QBInit1 & " " & pOutReason, 5, False, True, True)
		Exit Function
' The error message becomes pOutReason and execution resumes at L1, so the exit is logged and the
' function returns False.
L2: 
		Ern = Err.Number
		Erd = Err.Description
		Msg = "QBInit 1 Err=" & Ern & " " & Erd
		If MyTesting Then
			Stop
			Resume 
		End If
		pOutReason = Msg
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
		Resume L1
	End Function
End Class
