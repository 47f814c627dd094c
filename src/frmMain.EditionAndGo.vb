Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports QBFC13Lib

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decides which edition this run uses and whether it is a trial, storing the result in thisPV,
    ''' pvTrial and iTrialDaysLeft for the rest of the program. An expired trial jumps to DAPEnd
    ''' without setting the result, so it returns False. The normal paths reach the assignment to
    ''' True and return True. pReportErr controls whether message boxes are shown, and pOutReason
    ''' receives the text of the last problem found.
    ''' </summary>
    Function SetUpAndDOAntiPiracy(Optional ByVal pName As String = "", Optional ByVal pReportErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim i, n, o As Short
        Dim t, x, y, msgi, zInfo As String
        Dim zCompInfoGrp As Boolean

        On Error GoTo derrazTry

        ' retB is shared with the other prompts, so it is cleared before this function's own
        ' message boxes reuse it.
        retB = 0
        pOutReason = ""

        fnDebug("SUADAP, Entry " & pName, 5)

        ' The testing path defaults to edition 7 without a trial and skips all licensing. The
        ' MyTesting checks after DAPExit also skip every prompt.
        If MyTesting Then
            If thisPV < 0 Then thisPV = 7
            SetUpAndDOAntiPiracy = True
            pvTrial = False
            GoTo DAPExit
        End If

        t = (QBCompanyName)  ' nb us the qb func not the global
        ' A caller-supplied name replaces the open company name as the key for the customer
        ' lookup.
        If pName <> "" Then t = pName

        ' The value returned here becomes the edition only when thisPV has not already been set,
        ' as the check below shows.
        i = CustomerSetup(t, True)  'get version, # computers, trial, sets cust# 

        If IsSampleCompany Then
            pvTrial = False
            If thisPV < 0 Then thisPV = 7
            SetUpAndDOAntiPiracy = True
            GoTo DAPExit
        End If

        If MyTesting Then
            If thisPV < 0 Then thisPV = i
            SetUpAndDOAntiPiracy = True
            pReportErr = False
            GoTo DAPExit
        End If

        ' Once thisPV is 0 or more, the licence branch below is skipped and only the GO button is
        ' enabled.
        If thisPV < 0 Then thisPV = i

        ' numbers are lower lesser products: 7=Gold, licensed, multi installs  1, 3, 5 single, 5 trial (only 3 transactions)
        ' if call cames from disp form then dont do anything (just return true)
        ' pv = -1  returns in sam as defualt, gold and edu are multi maybe with other ltos as well  
        If Not thisPV > -1 Then ' not a sam comp
            If Not pvTrial Then    ' not trial reg version, gold, edu 
                cmdGO.Enabled = True
            Else
                ' is trial
                If thisPV <= -1 Then ' not a sam comp and trial
                    'is trial, force users to think to sam, silver, etc
                    Dim zMyChk As Short

                    Const ci = "1"
                    zMyChk = 7
                    If Not IsSampleCompany Then
                        ' The result packs the edition and the trial days into one signed number.
                        ' It is decoded below only when it is negative.
                        i = DoAntiPiracy("IIFI02", "T", CStr(zMyChk), ci, False, False, "", "", 0, Nothing, AntiPCustAR, False, False, False, False, "")
                        i = i  ' returns values multiply by - 10,000 then decimal system with first 2 being main edition (7=gold), then trial day count then .0001; on trial versions have to go back to 7 from 5 for gold
                        n = i

                        fnDebug("SUADAP, DAP return " & i)
                        ' Worked example: a return of -10023 becomes 10023, then 23 after
                        ' subtracting 10000. That gives iTrialDaysLeft = 23 \ 10 = 2 and thisPV =
                        ' 23 - 20 = 3.
                        If i < 0 Then
                            i = Math.Abs(i)
                            i = i - 10000  ' 60003
                            iTrialDaysLeft = i \ 10   '0002  3 digits
                            thisPV = i - (iTrialDaysLeft * 10)
                            ' A raw value closer to zero than -10000 goes negative after the
                            ' subtraction and is treated as expired. For example, -9995 becomes
                            ' 9995, then -5.
                            If i < 0 Then ' trial expired
                                lblMsg.Text = "Trial expired - contact LorveTor Sales - www.LorveTor.com"
                                lblMsg.ForeColor = Color.Red
                                Me.Text = Me.Text & " " & lblMsg.Text
                                pOutReason = lblMsg.Text

                                fnDebug(lblMsg.Text & i)
                                If pReportErr Then
                                    VB.MsgBox("Trial Expired ")
                                    ' Disabling the tab control also disables the navigation panel
                                    ' at DAPEnd, because that panel copies the tab control's
                                    ' Enabled state.
                                    SSTab1.Enabled = False       '_11 May 2016 so can see it if close form does not work for some unknown reason
                                End If
                                GoTo DAPEnd
                            Else
                                Dim qr As Date

                                msgi = ""
                                If pvTrialMax > 0 Then msgi = "Limited to " & pvTrialMax & " imports file transactions/lists "

                                qr = Today

                                ' The end date is today plus the remaining days, computed through
                                ' OLE Automation date values.
                                MyDate = CStr(Date.FromOADate(qr.ToOADate + iTrialDaysLeft))

                                zInfo = " Trial Ends in " & iTrialDaysLeft & " days (to " & MyDate & " ). Running as " & pvLevelsAR(thisPV) & " Edition " & msgi
                                ' use control and this function so can see from all other modules ========================
                                fnDebug(zInfo)
                                MsgBox(zInfo)
                            End If ' trial expired else
                        Else ' not < 0 
                            ' A zero result has no encoded meaning here, so the program closes
                            ' with a generic licensing message.
                            If i = 0 Then
                                Const cmsg As String = "Unspecified error in licensing"
                                CloseWmsg(cmsg)
                            Else
                                '  end of antip check below
                                ucQBCompanyName = UCase(QBCompanyName)
                                t = ucQBCompanyName

                                For n = 0 To UBound(AntiPCustAR)
                                    If AntiPCustAR(n) <> "" Then
                                        ' Spaces, commas, periods, backslashes and apostrophes are
                                        ' removed from both names before matching. For example,
                                        ' "Acme, Inc." and "acme inc" both become ACMEINC.
                                        x = Replace(Replace(Replace(Replace(Replace(ucQBCompanyName, " ", ""), ",", ""), ".", ""), "\", ""), "'", "")
                                        y = UCase(Replace(Replace(Replace(Replace(Replace(Replace(AntiPCustAR(n), " ", ""), ",", ""), ".", ""), ".", ""), "\", ""), "'", ""))
                                        ' A substring match is enough: the registered entry only
                                        ' has to appear somewhere inside the normalized company
                                        ' name.
                                        If InStr(x, y) > 0 Then
                                            ' Example: a return of 107 with a matching customer
                                            ' entry gives edition 7 and clears the trial flags.
                                            thisPV = i - 100  'editions start at 101, 102, to 
                                            pvTrial = False
                                            bPVItFree = False
                                            Exit For
                                        End If
                                    End If
                                Next

                                '  '####Did not expire and not sample company
                                fnDebug("SUADAP, fall thru " & i)
                                ' A leading tilde on the first entry switches to an exact
                                ' comparison against the Windows registered organization name.
                                ' Each entry's first character and any remaining tildes are
                                ' dropped before comparing.
                                If VB.Left(AntiPCustAR(0), 1) = "~" Then ' if ukn cross check to see if reg org name
                                    ' and  go
                                    fnDebug("SUADAP, ent " & i)
                                    t = UCase(RegisteredOrg)  '(cr = Reg or from os)
                                    For o = 0 To UBound(AntiPCustAR)
                                        ' +4 as many as 4 custo super active running per QB, close enough
                                        zInfo = Replace(UCase(Mid(AntiPCustAR(o), 2)), "~", "")
                                        ' An empty registered organization name never matches, so
                                        ' a blank entry cannot grant edition 9.
                                        If t = zInfo And t <> "" Then
                                            thisPV = 9   ' ???   if reg as platinum no access to sample company err and no stringent licensing here to prevent non paying users
                                            pvTrial = False
                                            If Not QBOpened Then Me.Text = Me.Text & " " & pvLevelsAR(thisPV) & " for " & RegisteredOrg
                                            Exit For
                                        End If
                                    Next
                                End If

                            End If
                        End If
                    End If
                Else ' is trial
                    ' end is trial


                End If

                ' If no rule above produced an edition, the user chooses between continuing
                ' unregistered and terminating the program.
                If thisPV < 0 Then


                    pOutReason = "This company file / organization is not registered, continue?  " & QBCompanyName & " for Windows Registered Organziation " & RegisteredOrg
                    fnDebug("SUADAP, " & pOutReason)
                    If pReportErr Then
                        retB = VB.MsgBox(pOutReason & vbCrLf & "YES to continue, NO to TERMINATE", MsgBoxStyle.YesNo)
                        If retB = MsgBoxResult.No Then
                            CloseEnd()
                        End If
                    End If

                    ' test  make sure they want to register
                End If  ' <0 version


            End If  ' if not trial 

        Else
            cmdGO.Enabled = True
        End If ' if not sam comp

        'end ordinary lngrp processing

DAPExit:
        ' Trial runs and sample company runs get the edition prompt here, once per process,
        ' because pvTrialEdAsked is only set in the shown code.
        If pvTrial Or IsSampleCompany Then
            If Not MyTesting Then
                If thisPV > -1 Then
                    retB = 0
                    If Not chkSystemService.Checked Then
                        If Not pvTrialEdAsked Then
                            t = ""
                            If IsSampleCompany Then t = " is Sample Company "
                            retB = VB.MsgBox(t & "Running as " & pvLevelsAR(thisPV) & " Edition " & zInfo & vbCrLf _
                            & vbCrLf & "Do you want to run as a different edition?", MsgBoxStyle.YesNo)
                            pvTrialEdAsked = True      ' only ask once when doing and reset when set set up anti piracy is called
                            If retB = MsgBoxResult.Yes Then
                                ' Yes selects 5 and No selects 3. Cancel selects 9 and sets the
                                ' trial transaction cap to 60. Every choice must be a valid index
                                ' into pvLevelsAR.
                                retB = VB.MsgBox("YES to run as Silver, No to run as Standard, Cancel to run as Diamond ", MsgBoxStyle.YesNoCancel)
                                If retB <> MsgBoxResult.Cancel Then
                                    If retB = MsgBoxResult.Yes Then
                                        thisPV = 5
                                    Else
                                        thisPV = 3   ' standard = reg not trial
                                    End If
                                Else
                                    thisPV = 9    ' is 9
                                    pvTrialMax = 60
                                End If
                                lblMsg.Text = "Running as " & pvLevelsAR(thisPV) & " Edition "
                                fnDebug(lblMsg.Text)

                            End If '        end ans yes to ed ask
                        End If ' end if or first chk edisav asked
                    End If ' end if not adv serv
                End If ' thispv > -1
                'end setup ed
                zInfo = ""
                ' zInfo was cleared above, so the summary box appears only for a trial with a
                ' known edition.
                If pvTrial Then
                    If thisPV > -1 Then
                        zInfo = "Trial Ends in " & iTrialDaysLeft & " days. Running as " & pvLevelsAR(thisPV) & " Edition " &
                        "Limited to " & pvTrialMax & " transactions "
                    End If
                End If
                If zInfo <> "" Then MsgBox(zInfo)
            End If
        End If
        '   12-18 auto anti piracy temp
        If IsSampleCompany Then
            pvTrial = False
            ' The sample company always ends as a non-trial run that returns True, whatever the
            ' earlier branches decided.
            If thisPV < 0 Then thisPV = 5
            SetUpAndDOAntiPiracy = True
            Msg = "Sample Company, running as " & pvLevelsAR(thisPV) & " Edition"
            If Not MyTesting Then MyMsgBox(Msg)
        End If

        fnDebug("Set Up AndAlso DAP " & CStr(thisPV) & pvTrial)

        SetUpAndDOAntiPiracy = True

DAPEnd:
        ' Both the normal exit and the expired-trial exit pass through here, keeping navigation in
        ' step with the tab control.
        FormMain.pnlNavigate.Enabled = FormMain.SSTab1.Enabled

        Exit Function
        '   end 
derrazTry:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "SUADAP, Licensing problem  Err=" & Ern & " " & Erd
        ' While testing, execution stops in the debugger and then retries the failing statement.
        ' Otherwise the error closes the program with the error details.
        If MyTesting Then Stop : Resume
        CloseWmsg(Msg)

    End Function

	Private Sub cmdSelectAll_click() Handles cmdSelectAll.Click
        Call DoSelectAll()
	End Sub

	Private Sub DoSelectAll()

		Dim i As Integer


		' An empty list runs no iterations and leaves nothing selected.
		For i = 0 To filIIF.Items.Count - 1
			filIIF.SetSelected(i, True)
		Next 
	End Sub

	Private Function DoTheFile(Optional ByRef pOutReason As String = "") As Boolean
        Dim b As Boolean
        ' The reason text from PreDoIt is passed back through the caller's ByRef argument.
        b = PreDoIt(pOutReason)
        DoTheFile = b

	End Function

    Private Sub cmdGO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGO.Click
        Call DoCmdGoClick()
    End Sub
    '-----
    Private Sub DoCmdGoClick()

        ' The dated product message only matters once the grace end date has passed. Any answer
        ' other than Yes returns before the controls are touched.
        If ProductMsgDate <> "" Then
            If ProductEndGraceDateEnd < Today Then  '9/23 supress msg after grace period = 22 is what will be shown on flash after.
                retB = VB.MsgBox(ProductMsgDate & vbCrLf & "YES to Continue otherwise will not import", MsgBoxStyle.YesNoCancel)
                If retB <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If
        End If

        ' Controls stay disabled while the company file is opened and PreDoIt runs. They are
        ' re-enabled whatever PreDoIt returns.
        SetCtls(False)
        If Not QBOpened Then DoOpenQB()

        If Not PreDoIt() Then L = L
        SetCtls(True)
    End Sub


    Private Function CheckRequirements(Optional ByRef pOutReason As String = "") As Boolean

        CheckRequirements = False
        retB = 0
        ' Folder monitoring cannot work with the do-nothing file disposition. The settings tab is
        ' brought forward and the offending option focused so the user can change it.
        If chkFolderMonitoringActive.Checked = True Then
            If optDispRenameFileDont.Checked Then
                pOutReason = "Folder monitoring requires a file disposition other then none/do nothing"
                retB = MsgBox(pOutReason)
                SSTab1.TabPages.Item(1).Visible = True
                SSTab1.SelectedIndex = 1
                optDispRenameFileDont.Focus()
                GoTo CheckRequirementsExit
            End If
        End If
        If DoingQBOE Then
            ' This only fills Msg; the requirements check carries on and can still pass.
            If optRPApplyAuto.Checked Then
                Msg = "QuickBooks Online does not support Auto Applying of customer payments to invoices"
            End If
        End If

        If cboItemsForCreditMemo.Text <> "" Then
            ' The final argument asks the query to report its failure text through pOutReason,
            ' which is then prefixed with the item name.
            If Not ItemQuerySub(cboItemsForCreditMemo.Text, "", "", "", "", "", "", "", Nothing, Nothing, Nothing, , Nothing, Nothing, True, pOutReason) Then
                pOutReason = "Item Query Failed for settings item =" & cboItemsForCreditMemo.Text & " " & pOutReason
                MsgBox(pOutReason)
                GoTo CheckRequirementsExit
            End If
        End If

        ' The result becomes True only when every check above was passed without a jump to the
        ' exit label.
        CheckRequirements = True
CheckRequirementsExit:
        ' The result and reason are logged on every exit, whether the check passed or failed.
        fnDebug("Check Requirements Exit " & CheckRequirements & " " & pOutReason)

    End Function

#Enable Warning BC42105  ' Function doesn't return a value on all code paths
End Class
