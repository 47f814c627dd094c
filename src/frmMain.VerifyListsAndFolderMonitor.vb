Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC13

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the current transaction's terms, sales rep, ship method, payment method and three
    ''' account fields against the cached company lists, using case-insensitive linear scans. Each
    ''' missing name is appended to the shared Msg, and the function returns True only when Msg is
    ''' still empty at the end. pType is only written to the log.
    ''' </summary>
    Public Function VerifyAllListsInLists(Optional ByRef pType As String = "") As Boolean
        'this is slow so only used in a special case when they request it
        Dim xx As Integer
        Dim s, sTT As String
        Dim i As Integer
        Dim TFound As Boolean
        ' When full verification is off, every value passes and the list scans are skipped.
        If Not chkVerifyAll.Checked Then
            VerifyAllListsInLists = True
            GoTo ExitTop
        End If
        fnDebug("Verify All Lists In Lists Entered " & pType, 5, False, True, True)
        '29/04/08
        Msg = ""
        'verify in order as above
        'termsnames
        GetIfThere(s, sNdxAR, pgmFTerms, Flds, False, 0, False, True, True, True, True)
        If Len(s) > 0 Then
            For i = 0 To TermsNdx - 1
                If UCase(s) = UCase(TermsNamesAR(i)) Then GoTo SkipTRM 'found
            Next i
            Msg = Msg & "Terms (" & s & ") "
        End If
SkipTRM:
        'now check Rep in our list
        'salesrepnames
        GetIfThere(s, sNdxAR, pgmfREP, Flds, False, 0, False, True, True, True, True)
        If Len(s) > 0 Then
            ' Reps are matched by initials, not by name. The value goes through GetRepInits, and
            ' the trimmed, upper-cased sTT is compared with SalesRepInitialsAR. The message still
            ' shows the original value s.
            TFound = GetRepInits(sTT, s)
            sTT = UCase(Trim(sTT))
            For i = 0 To SalesRepNdx - 1
                If sTT = UCase(SalesRepInitialsAR(i)) Then GoTo SkipREP 'found
            Next i
            Msg = Msg & "salesrep (" & s & ") "
        End If
SkipREP:
        'ShipMethodNames
        GetIfThere(s, sNdxAR, fSHIPVIA, Flds, False, 0, False, True, True, True, True)
        If Len(s) > 0 Then
            For i = 0 To ShipMethodNdx - 1
                If UCase(s) = UCase(ShipMethodNamesAR(i)) Then GoTo SkipSHM 'found
            Next i
            Msg = Msg & "ShipMethod (" & s & ") "
        End If
SkipSHM:
        'now check PMETH's in our list
        'PaymentMethodNames
        GetIfThere(s, sNdxAR, fPAYMETH, Flds, False, 0, False, True, True, True, True)
        If Len(s) > 0 Then
            For i = 0 To PaymentMethodNdx - 1
                If UCase(s) = UCase(PaymentMethodNamesAR(i)) Then GoTo SkipPMETHS 'found
            Next i
            Msg = Msg & "PaymentMethod (" & s & ") "
        End If
SkipPMETHS:

        'now check accounts
        GetIfThere(s, sNdxAR, pgmFAccnt, Flds, False, 0, False, True, True, True, True)
        If Len(s) > 0 Then
            ' sTT now carries the main account name into the GetAccntFnFrom calls for the asset
            ' and COGS fields below.
            sTT = s
            For i = 0 To AccountNdx - 1
                If UCase(s) = UCase(AccountFNAR(i)) Then GoTo SkipFAc 'found
            Next i
            'try adding account if selected
            If chkDynaAddAccnts.Checked Then
                If Not AccountAddSub(s, ENAccountType.atIncome, "", "", "", "", "", "", "") Then
                    SkipSPLs = False
                    ' A Cancel answer stored in retB stops the remaining checks, and the function
                    ' returns False.
                    If retB = MsgBoxResult.Cancel Then GoTo ExitTop
                End If
            Else
                Msg = Msg & "Account (" & s & ") "
            End If
        End If
SkipFAc:
        'Check acounts 
        GetIfThere(s, sNdxAR, fASSETACCNT, Flds, False, 0, False, True, True, True, True)
        ' The raw field value is passed in parentheses, which hands GetAccntFnFrom a copy. The s
        ' that is checked afterwards is always the function's return value.
        s = GetAccntFnFrom(sTT, sNdxAR, fASSETACCNT, Flds, xx, (s), False, "", "")
        If Len(s) > 0 Then
            For i = 0 To AccountNdx - 1
                If UCase(s) = UCase(AccountFNAR(i)) Then GoTo SkipACC 'found
            Next i
            'try adding account if selected
            If chkDynaAddAccnts.Checked Then
                If Not AccountAddSub(s, ENAccountType.atOtherAsset, "", "", "", "", "", "", "") Then
                    ' Cancel here leaves the function directly, so unlike the other Cancel paths,
                    ' the exit log line below is not written.
                    If retB = MsgBoxResult.Cancel Then Exit Function
                End If
            Else
                Msg = Msg & "Account (" & s & ") "
            End If
        End If
SkipACC:

        GetIfThere(s, sNdxAR, fCOGSACCNT, Flds, False, 0, False, True, True, True, True)
        s = GetAccntFnFrom(sTT, sNdxAR, fCOGSACCNT, Flds, xx, (s), False, "", "")
        If Len(s) > 0 Then
            For i = 0 To AccountNdx - 1
                If UCase(s) = UCase(AccountFNAR(i)) Then GoTo SkipCOGSACC 'found
            Next i
            'try adding account if selected
            If chkDynaAddAccnts.Checked Then
                If Not AccountAddSub(s, ENAccountType.atCostOfGoodsSold, "", "", "", "", "", "", "") Then
                    SkipSPLs = False
                    If retB = MsgBoxResult.Cancel Then GoTo ExitTop
                End If
            Else
                Msg = Msg & "Account (" & s & ") "
            End If
        End If
SkipCOGSACC:
        ' Only reported names fill Msg. Accounts added dynamically never do, so a run that adds
        ' accounts can still return True.
        If Len(Msg) = 0 Then
            VerifyAllListsInLists = True 'ok continue
        End If
ExitTop:
        fnDebug("Verify All List In Lists Exit " & VerifyAllListsInLists, 5, False, True, True)
    End Function

    ''' <summary>
    ''' Logical_Form_Load receives the current status text before lblMsg is overwritten below. If it
    ''' reports failure, no dialog is shown.
    ''' </summary>
    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        Dim OKForm As Boolean
        OKForm = frmAbout.Logical_Form_Load(0, lblMsg.Text)
        If Not OKForm Then
            L = L 'stop here
            Exit Sub
        End If
        lblMsg.Text = "Display About "
        frmAbout.ShowDialog()

    End Sub

    Public Sub mnuGo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGo.Click
        ' Menu clicks are ignored until main loading has finished.
        If Not MainComplete Then Exit Sub
        DoCmdGoClick()
    End Sub


    Private Sub cmdDeleteCompany_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteCompany.Click
        Dim s As String
        If cboCompanyCurr.Items.Count = 0 Then Return
        ' Removal needs edition level 9 or higher. Below that, the edition name is taken from
        ' pvLevelsAR only when thisPV is a valid index. For example, thisPV = -1 or any value past
        ' the array end shows "Unknown".
        If thisPV < 9 Then
            s = "Unknown"
            If thisPV > -1 Then
                If thisPV < pvLevelsAR.Length Then s = pvLevelsAR(thisPV)
            End If
            MsgBox("Not supported by this edition " & s)
            Exit Sub
        End If
        retB = MsgBox("Are your sure you want to remove " & cboCompanyCurr.Text & " from the company list? It doesn't delete your QuickBooks data.", MsgBoxStyle.YesNo)
        If retB <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        '22/04/07 skip the QuickBooks removal if were a JUST a OE entry
        If Not DoingQBOE Then
            'note this will remove all, prob a lot are already removed, esp if using more than one.
            MultipleQBCompanies.DoRemoveQBDCompany("")
        End If
        cboCompanyCurr.Items.RemoveAt(cboCompanyCurr.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Opens the local PDF from ProdPath through ShellExecute. If the file is missing, the default
    ''' MsgBox has only an OK button, so the web copy is opened whatever the user does.
    ''' </summary>
    Public Sub mnuSeeDoc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeeDoc.Click
        Dim s As String = "Operations.pdf"
        Dim path As String = ProdPath & s
        If My.Computer.FileSystem.FileExists(path) Then
            retB = ShellExecute(0, Nothing, path, Nothing, DordavioTeXEXEPath, SW_SHOWNORMAL)
        Else
            retB = MsgBox(s & " not available. Try downloading from our web site?")
            path = "https://www.product-docs.example/doc/IIFImporter2/" & s
            retB = ShellExecute(0, Nothing, path, Nothing, DordavioTeXEXEPath, SW_SHOWNORMAL)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as mnuSeeDoc_Click, but s is reused to hold the web address.
    ''' </summary>
    Public Sub mnuSeeReadMe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeeReadMe.Click
        Dim s As String = "Readme.pdf"
        Dim path As String = ProdPath & s
        If My.Computer.FileSystem.FileExists(path) Then
            retB = ShellExecute(0, Nothing, path, Nothing, DordavioTeXEXEPath, SW_SHOWNORMAL)
        Else
            retB = MsgBox(s & " not available. Try downloading from our web site?")
            s = "https://www.product-docs.example/doc/IIFImporter2/" & s
            retB = ShellExecute(0, Nothing, s, Nothing, DordavioTeXEXEPath, SW_SHOWNORMAL)
        End If
    End Sub

    Public Sub mnuSettingsBasic_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSettingsBasic.Click
        If Not frmSettingsBase.Logical_Form_Load() Then Exit Sub
        ' The basic settings form opens modeless, while mnuViewSettings_Click below opens its form
        ' modally.
        frmSettingsBase.Show()
    End Sub

    Public Sub mnuViewSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewSettings.Click
        If Not frmSettings.Logical_Form_Load Then Exit Sub
        frmSettings.ShowDialog()
    End Sub

    Private Sub optDispMoveFile_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDispMoveFile.CheckedChanged
        ' CheckedChanged fires on both check and uncheck. Only the transition to checked is
        ' validated.
        If Not eventSender.Checked Then Exit Sub
        'I wonder if I should check do folder exists if changed by user but not through loadmain? well sav okay I guess its ok
        'shd probably do want ypu want check on GUI change only, done. Actually, this handles clicks, changes must be through settings form
        If Not MainComplete Then Exit Sub
        txtDispMoveToFolder.Text = Trim(txtDispMoveToFolder.Text)
        ' Validation uses s, the result of FolderAddDefault, but the "does not exists" message
        ' shows the raw text box value.
        Dim s As String = FolderAddDefault(txtDispMoveToFolder.Text)
        If optDispMoveFile.Checked Then 'require a folder for this, I guess I could loose a little but taok this excuse to do it any way
            If s = "" Then 'check not blank
                Msg = "Move to folder cannot be blank "
                retB = MsgBox(Msg, MsgBoxStyle.Information)
                Exit Sub
            End If
            ' Worked cases: with no company name and s = "C:\Done", only the existence check runs.
            ' With company "ABC" and s = "C:\Done\%qbn%", the check is skipped and the block below
            ' tests "C:\Done\ABC". With company "ABC" and no token, both blocks run, and the
            ' Replace changes nothing.
            If QBCompanyName = "" OrElse InStr(s, "%qbn%") = 0 Then
                If Not My.Computer.FileSystem.DirectoryExists(s) Then
                    Msg = txtDispMoveToFolder.Text & " does not exists"
                    retB = MsgBox(Msg, MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If
            If QBCompanyName <> "" OrElse InStr(s, "%qbn%") > 0 Then 'this will append company name if %qbn% is in the path so we must reflect that (also users disable feature could map to a different company if wrong item selected in list??)
                s = Replace(s, "%qbn%", QBCompanyName)
                If Not My.Computer.FileSystem.DirectoryExists(s) Then 'yes there is no folder so create it?
                    Msg = s & " does not exists Create it?"
                    retB = MsgBox(Msg, MsgBoxStyle.YesNo)
                    ' Declining leaves the folder missing, but the move option stays checked.
                    If retB = MsgBoxResult.Yes Then
                        My.Computer.FileSystem.CreateDirectory(s)
                    End If
                End If
            End If
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Each tick subtracts Interval from TimerRunningLng, and a scan runs only when that countdown
    ''' reaches zero. With an Interval of 1000 and 30 seconds entered, a scan runs about every 30
    ''' ticks.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' This local Msg hides the shared Msg, so the monitor's reason text does not overwrite it.
        Dim Msg As String = ""
        ' The timer is stopped while the tick is handled, so a long import or a message box cannot
        ' start another overlapping scan.
        Timer1.Enabled = False
        TimerRunningLng = TimerRunningLng - Timer1.Interval
        If TimerRunningLng <= 0 Then
            ' A False result leaves Timer1 disabled, which stops monitoring until it is started
            ' again.
            If Not DoFolderMonitor(Msg) Then GoTo LOOP_OUT
            ' Val returns 0 for non-numeric text, so the countdown resets to 0 and the next tick
            ' scans again. "30" gives 30000 ms.
            TimerRunningLng = Val(txtFolderMonitoringSecs.Text) * 1000 'reset now
        End If
        ' Unchecking the box ends the cycle at the next tick, because the timer is not re-enabled.
        If chkFolderMonitoringActive.Checked Then
            ' The countdown is shown in whole seconds; for example, 25000 shows as "25".
            lblMsg.Text = "Folder Monitor Timer Running, To Go=" & VB6.Format(TimerRunningLng / 1000, "#,##0") & " secs"
            Timer1.Enabled = True
        End If
LOOP_OUT:

    End Sub

    ''' <summary>
    ''' Imports every file listed in filIIF using the monitoring stop option. The current manual
    ''' stop choice is saved in rButton, replaced with the monitoring choice, and restored after
    ''' PreDoIt. Controls are disabled around the run. A failure reported by PreDoIt still returns
    ''' True, with its reason left in pOutReason.
    ''' </summary>
    Public Function DoFolderMonitor(Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Short
        Dim rButton As System.Windows.Forms.RadioButton
        On Error GoTo ErrGoTop
        fnDebug("Do Folder Monitory Entered path=" & filIIF.Path, 5, False, True, True)
        retB = 0 'ok
        pOutReason = "" 'none
        SetCtls(False)
        filIIF.Refresh()
        DoingMonitorRun = True 'will abort dispactivity etc
        ' If no manual option is checked, rButton stays Nothing and the restore step is skipped.
        If optStopOnAll.Checked = True Then
            rButton = optStopOnAll
        ElseIf optStopOnError.Checked = True Then
            rButton = optStopOnError
        ElseIf optStopOnWarning.Checked = True Then
            rButton = optStopOnWarning
        ElseIf optStopOnNone.Checked = True Then
            rButton = optStopOnNone
        End If
        'test statuses and restore after
        If optStopOnNoneMonitoring.Checked = True Then
            optStopOnNone.Checked = True
        ElseIf optStopOnErrorMonitoring.Checked = True Then
            optStopOnError.Checked = True
        ElseIf optStopOnWarningMonitoring.Checked = True Then
            optStopOnWarning.Checked = True
        ElseIf optStopOnAlMonitoring.Checked = True Then
            optStopOnAll.Checked = True
        End If
        fnDebug("Do Folder Monitor Total count=" & filIIF.Items.Count & " selecting all path=" & filIIF.Path & " pattern=" & filIIF.Pattern, 5, False, True, True)
        For i = 0 To filIIF.Items.Count - 1
            filIIF.SetSelected(i, True)
        Next i
        If filIIF.Items.Count > 0 Then 'only call if atk
            For i = 0 To filIIF.Items.Count - 1
                filIIF.SetSelected(i, True) 'patch to fix already set problem w/ ctrl A
            Next i
            ' The result of PreDoIt does not change the return value. Its reason only reaches the
            ' exit log through pOutReason.
            If Not PreDoIt(pOutReason) Then
                i = i
            End If
        Else
            fnDebug("Do Folder Monitor nothing to do selected count=" & filIIF.Items.Count & " selecteditems count=" & filIIF.SelectedItems.Count & " nothing to do  path=" & filIIF.Path & " pattern=" & filIIF.Pattern, 5, False, True, True)
        End If
        ' An error jumps past these lines to LOOP_OUT. In that case the error handler restores
        ' the stop option and calls SetCtls(True) before continuing.
        If Not rButton Is Nothing Then rButton.Checked = True
        DoFolderMonitor = False
        SetCtls(True)
        If Not chkFolderMonitoringActive.Checked Then lblMsg.Text = "Monitoring has been deactivated " & lblMsg.Text
        DoFolderMonitor = True
LOOP_OUT:
        fnDebug("Do Folder Monitoring Exit " & DoFolderMonitor & " " & pOutReason & " lblmsg=" & lblMsg.Text & " Count=" & filIIF.Items.Count, 5, False, True, True)
        Exit Function
ErrGoTop:
        pOutReason = "Do Folder Monitor Err=" & Err.Number & " " & pOutReason
        ' Under MyTesting, Stop breaks into the debugger, and Resume re-runs the statement that
        ' failed.
        If MyTesting Then
            Stop
            Resume
        End If
        ' After the error is reported, the function continues at LOOP_OUT and returns whatever
        ' value it held when the error was raised.
        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        'continue
        If Not rButton Is Nothing Then rButton.Checked = True
        SetCtls(True)
        Resume LOOP_OUT
    End Function

    ''' <summary>
    ''' The start number is checked only while auto-increment is on. A blank entry cancels the focus
    ''' change without a message box, and numeric text passes. Otherwise the scan stops at the last
    ''' non-digit character, so "INV100" stops at k = 3 and is accepted.
    ''' </summary>
    Private Sub txtAutoIncInvoices_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAutoIncInvoices.Validating
        ' Cancel starts as a copy of eventArgs.Cancel and is written back at EventExitSub, so
        ' every GoTo path sets the event result.
        Dim Cancel As Boolean = eventArgs.Cancel
        txtAutoIncInvoices.Text = Trim(txtAutoIncInvoices.Text)
        If Not chkAutoIncInvoices.Checked Then GoTo EventExitSub
        If Len(txtAutoIncInvoices.Text) = 0 Then
            Msg = "Auto Increment start number is blank"
            Cancel = True
            GoTo EventExitSub
        End If
        If IsNumeric(txtAutoIncInvoices.Text) Then GoTo EventExitSub
        Dim k As Integer
        Dim s As String
        s = txtAutoIncInvoices.Text
        For k = Len(s) To 0 Step -1
            If Not IsNumeric(Mid(s, k, 1)) Then Exit For
        Next k
        If k = Len(s) Then
            Cancel = True
            Msg = "Auto Increment start number is invalid"
            MsgBox(Msg, MsgBoxStyle.Information, "IIFImporter2")
        End If
EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Applies the same rules as txtAutoIncInvoices_Validating to the estimates start number.
    ''' </summary>
    Private Sub txtAutoIncEstimates_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAutoIncEstimates.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        txtAutoIncEstimates.Text = Trim(txtAutoIncEstimates.Text)
        If Not chkAutoIncEstimates.Checked Then GoTo EventExitSub
        If Len(txtAutoIncEstimates.Text) = 0 Then
            Msg = "Auto Increment start number is blank"
            Cancel = True
            GoTo EventExitSub
        End If
        If IsNumeric(txtAutoIncEstimates.Text) Then GoTo EventExitSub
        Dim k As Integer
        Dim s As String
        s = txtAutoIncEstimates.Text
        For k = Len(s) To 0 Step -1
            If Not IsNumeric(Mid(s, k, 1)) Then Exit For
        Next k
        If k = Len(s) Then
            Cancel = True
            Msg = "Auto Increment start number is invalid"
            MsgBox(Msg, MsgBoxStyle.Information, "IIFImporter2")
        End If
EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Applies the same rules as txtAutoIncInvoices_Validating to the sales receipts start number.
    ''' </summary>
    Private Sub txtAutoIncSalesReceipts_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAutoIncSalesReceipts.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        txtAutoIncSalesReceipts.Text = Trim(txtAutoIncSalesReceipts.Text)
        If Not chkAutoIncSalesReceipts.Checked Then GoTo EventExitSub
        If Len(txtAutoIncSalesReceipts.Text) = 0 Then
            Msg = "Auto Increment start number is blank"
            Cancel = True
            GoTo EventExitSub
        End If
        If IsNumeric(txtAutoIncSalesReceipts.Text) Then GoTo EventExitSub
        Dim k As Integer
        Dim s As String
        s = txtAutoIncSalesReceipts.Text
        For k = Len(s) To 0 Step -1
            If Not IsNumeric(Mid(s, k, 1)) Then Exit For
        Next k
        If k = Len(s) Then
            Cancel = True
            Msg = "Auto Increment start number is invalid"
            MsgBox(Msg, MsgBoxStyle.Information, "IIFImporter2")
        End If
EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Applies the same rules as txtAutoIncInvoices_Validating to the sales orders start number.
    ''' </summary>
    Private Sub txtAutoIncSalesOrders_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAutoIncSalesOrders.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        txtAutoIncSalesOrders.Text = Trim(txtAutoIncSalesOrders.Text)
        If Not chkAutoIncSalesOrders.Checked Then GoTo EventExitSub
        If Len(txtAutoIncSalesOrders.Text) = 0 Then
            Msg = "Auto Increment start number is blank"
            Cancel = True
            GoTo EventExitSub
        End If
        If IsNumeric(txtAutoIncSalesOrders.Text) Then GoTo EventExitSub
        Dim k As Integer
        Dim s As String
        s = txtAutoIncSalesOrders.Text
        For k = Len(s) To 0 Step -1
            If Not IsNumeric(Mid(s, k, 1)) Then Exit For
        Next k
        If k = Len(s) Then
            Cancel = True
            Msg = "Auto Increment start number is invalid"
            MsgBox(Msg, MsgBoxStyle.Information, "IIFImporter2")
        End If
EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub
End Class
