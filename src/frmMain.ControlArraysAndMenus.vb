Imports System.Data.Odbc
Imports QBFC13Lib

Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Text   'Stringbuilder is in this namespace
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	Public WithEvents chkDONTCheckSPLCrossFoot As System.Windows.Forms.CheckBox
	Public WithEvents chkIgnoreJETrnsZero As System.Windows.Forms.CheckBox
	Public WithEvents chkAutoIncResetOnFile As System.Windows.Forms.CheckBox
    Public WithEvents txtAutoIncFileSplitChar As System.Windows.Forms.TextBox
	Public WithEvents chkDoTransfer As System.Windows.Forms.CheckBox
    Public WithEvents cmdSelectAll As System.Windows.Forms.Button
    Public WithEvents cmdImportAll As System.Windows.Forms.Button
	Public WithEvents lblBlankAddressLine As System.Windows.Forms.Label

    ''' <summary>
    ''' Attaches one shared CheckStateChanged handler to every check box in each control array, so
    ''' all elements of an array react the same way. It must run after the arrays are filled, and
    ''' each call adds the handlers again, so running it twice makes each handler fire twice per
    ''' change.
    ''' </summary>
    Public Sub AddHanders()
        '    '================CheckStateChanged
        '    ' the 2 indexes included below have the same Text label for the control array set, explicit   so thnat the Hander does the  same at each instance.
        '    ' if you don't you you can forget unless you look at evey box in the Load checking the TEXTs
        '    ' see that you have a cooresponging line in AddHanders to point to a cooresponding new hander
        For Each CHK In chkRPInvRefNoInMemo
            AddHandler CHK.CheckStateChanged, AddressOf chkRPInvRefNoInMemo_CheckStateChanged
        Next
        For Each CHK In chkBillRefNoInMemo
            AddHandler CHK.CheckStateChanged, AddressOf chkBillRefNoInMemo_CheckStateChanged
        Next
        For Each CHK In chkIgnoreColumn
            AddHandler CHK.CheckStateChanged, AddressOf chkIgnoreColumn_CheckStateChanged
        Next
        For Each CHK In chkCMInvRefNoInMemo
            AddHandler CHK.CheckStateChanged, AddressOf chkCMInvRefNoInMemo_CheckStateChanged
        Next
    End Sub

    Public Sub PopulateListOFs()
        ' Each call passes the first designer control, the target array and the element count: 10
        ' frames, 2 check boxes each for the three memo options, and 8 for each ignore or replace
        ' column array.
        CommonM.MakeCtlArray(_fraBase_0, fraBase, 10, Me)
        CommonM.MakeCtlArray(_chkCMInvRefNoInMemo_0, chkCMInvRefNoInMemo, 2, Me)
        CommonM.MakeCtlArray(_chkBillRefNoInMemo_0, chkBillRefNoInMemo, 2, Me)
        CommonM.MakeCtlArray(_chkRPInvRefNoInMemo_0, chkRPInvRefNoInMemo, 2, Me)
        CommonM.MakeCtlArray(_chkIgnoreColumn_0, chkIgnoreColumn, 8, Me)
        CommonM.MakeCtlArray(_cboRepaceColumn_0, cboRepaceColumn, 8, Me)
        CommonM.MakeCtlArray(_cboIgnoreColumnType_0, cboIgnoreColumnType, 8, Me)
        CommonM.MakeCtlArray(_cboIgnoreColumn_0, cboIgnoreColumn, 8, Me)

        ' Called last because AddHanders loops over the arrays filled just above.
        AddHanders()
    End Sub

    Private Function DesignerExtension() As Boolean
        '- ADD A LINE like below, AFTER `PopulateListOFs` for EVERY procedure added
        PopulateListOFs()
        '----------------------------
        If Me.Width > Screen.PrimaryScreen.Bounds.Width Then Me.Width = Screen.PrimaryScreen.Bounds.Width
        If Me.Height > Screen.PrimaryScreen.Bounds.Height Then Me.Height = Screen.PrimaryScreen.Bounds.Height
        LastSize = Size
        MakeFrameSameAs0(fraBase, "")
    End Function

    Private Sub cboCompanyCurr_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCompanyCurr.SelectedIndexChanged
        Dim Msg As String = ""
        Dim idx As Integer
        Dim tStr As String
        ' Skipped while MainComplete is false, so combo changes made during loading or by code do
        ' not trigger a company switch.
        If Not MainComplete Then Exit Sub
        If cboCompanyCurr.Text = "" Then
            Exit Sub
        End If
        ' in tStr + want to make it just the company name without the File nmae details added tyo the select box text which uses CompaniesSepStr
        tStr = cboCompanyCurr.Text
        ' The combo text may carry file details after CompaniesSepStr; for example "A Co" &
        ' CompaniesSepStr & "file" is cut at the separator and trimmed to "A Co", which is then
        ' compared with QBCompanyName.
        idx = tStr.IndexOf(CompaniesSepStr)
        If idx > -1 Then
            tStr = Trim(VB.Left(tStr, idx))
        End If
        ' if new user selection is the same as the current QB company, nothing is done.
        ' owtherwis we have a company change
        If tStr = QBCompanyName Then Exit Sub   ' because this would happen in the routine AND cause and endless loop between !!

        ' On failure the routine's message is shown in lblMsg; on success nothing further is done
        ' here.
        If Not DoMontiorMultiCompanies(tStr, Msg) Then
            lblMsg.Text = Msg
        End If
    End Sub

    Private Sub chkDoingConversion_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDoingConversion.CheckStateChanged
        ' Checked state is made prominent (bold, 12 pt, red); unchecked returns to 8 pt and
        ' borrows chkOnlineEdition's back colour so it matches the other boxes.
        If chkDoingConversion.Checked Then
            chkDoingConversion.Font = VB6.FontChangeBold(chkDoingConversion.Font, True)
            chkDoingConversion.Font = VB6.FontChangeSize(chkDoingConversion.Font, 12)
            chkDoingConversion.BackColor = Color.Red

        Else
            chkDoingConversion.Font = VB6.FontChangeBold(chkDoingConversion.Font, False)
            chkDoingConversion.Font = VB6.FontChangeSize(chkDoingConversion.Font, 8)
            chkDoingConversion.BackColor = chkOnlineEdition.BackColor
        End If

    End Sub

    Private Sub chkQBCalcsTax_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkQBCalcsTax.CheckStateChanged
        ' The two tax options exclude each other only when one is checked; unchecking either
        ' leaves the other as it was.
        If chkQBCalcsTax.Checked = True Then chkQBCalcsTaxUse.Checked = False

    End Sub
    Private Sub chkQBCalcsTaxUse_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkQBCalcsTaxUse.CheckStateChanged
        If chkQBCalcsTaxUse.Checked = True Then chkQBCalcsTax.Checked = False

    End Sub

    Private Sub chkQBIIFSimulation_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkQBIIFSimulation.CheckStateChanged
        ' Checking simulation switches on the whole set of auto-add and all-lists/all-transactions
        ' options; unchecking it does not switch them back off.
        If chkQBIIFSimulation.Checked = True Then
            chkAddItem.Checked = True
            chkDynaAddShipMethod.Checked = True
            chkDynaAddAccnts.Checked = True
            chkDoAllLists.Checked = True
            chkDoAllTrans.Checked = True
            chkAddParents.Checked = True
            chkAddVendorIfError.Checked = True
            chkDynaAddPaymentMethod.Checked = True
            OptAddCustomersIfError.Checked = True
        End If
    End Sub


    Private Sub chkrpMulti_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRPMulti.CheckStateChanged
        If Not MainComplete Then Exit Sub
        ' Only warns; the multi option stays checked even when apply-by-amount is not selected.
        If chkRPMulti.Checked Then
            If Not optRPApplyByAmt.Checked Then
                MsgBox(chkRPMulti.Text & " only functions with Apply by Amt" & vbCrLf & ToolTip1.GetToolTip(chkRPMulti))
            End If
        End If
    End Sub

    Private Sub cmdCompanyFiles_Click()
        mnuCompanyFiles_Click(mnuCompanyFiles, New System.EventArgs())
    End Sub


    Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click

        LoadImportResults()


    End Sub
    Private Sub cmdQB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQB.Click
        LoadImportResults()
    End Sub
    Private Sub LoadImportResults()
        Dim Msg As String = ""
        ' The results window is shown only when its load routine reports success, and the returned
        ' Msg is not displayed here. An already visible window is brought forward instead of being
        ' shown again.
        If frmImportResults.Logical_Form_Load(Msg) = True Then
            If frmImportResults.Visible Then
                frmImportResults.BringToFront()
            Else
                frmImportResults.Show()
            End If
        End If
    End Sub

    Private Sub cmdStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStop.Click
        ' Only sets bStop after confirmation; nothing here halts work directly, so running work
        ' must test bStop to stop.
        retB = MsgBox("Confirm Stop", MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.Yes Then
            bStop = True
        End If

    End Sub

    Private Sub client_DownloadProgressChanged(ByVal eventSender As System.Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        L = L
        ' ProgressPercentage is a whole percent, so 45 becomes 0.45 and formats as "45.00%".
        D = e.BytesReceived / e.TotalBytesToReceive
        lblMsg.Text = "Downloading Progress " & Format(e.ProgressPercentage / 100, "00.00%")
        lblMsg.Refresh()
    End Sub


    Private Sub client_DownloadFileCompleted(ByVal eventSender As System.Object, ByVal e As Object)
        L = L
        ' Any runtime error below jumps to the handler, which builds Msg from the error number and
        ' text.
        On Error GoTo ERROR_Renamed
        cmdTest.Enabled = True
        ' The completion argument is late bound, so its Error property is read at run time, and a
        ' download error only replaces the label text.
        If e IsNot Nothing Then
            L = L
            If e.error IsNot Nothing Then lblMsg.Text = e.Error.Message
            L = L
        End If
        cmdTest.Text = "Download Complete"
        Exit Sub
ERROR_Renamed:
        Ern = VB.Err.Number
        Erd = VB.Err.Description
        Msg = "client_DownloadFileCompleted Err=" & Ern & " " & Erd
        ' In testing mode execution breaks into the debugger and retries the failing line;
        ' otherwise the error goes to DoErrorsNoReturn with a yes/no prompt.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Sub
    Function GetValueNames() As String()

    End Function
    Public Sub SetToOtherCountry(ByVal pCOuntry As String)
        '- Enable France time only for now - i will have identcal versions of Time routines that need to be called from here.
        OSCountry = "UK"

        ' Sets the country to UK and the registry short-date pattern to day/month/year, copying
        ' the same pattern into RegistryDateFormat.
        QBCountry = "UK"
        sRegistryShortDate = "dd/MM/yyyy"   ' European
        RegistryDateFormat = sRegistryShortDate
    End Sub

    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        Dim cnt As String = ""
        Dim hr, mi As String
        hr = ""
        mi = ""
        System.Diagnostics.Debugger.Break()
    End Sub

    Private Sub cmdUserQBCurr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUserQBCurr.Click
        ' Runs only when QuickBooks is open and both the company name and current file name are
        ' known.
        If (QBOpened = True) AndAlso (QBCompanyName <> "") AndAlso (QBCompanyFileNameCurr <> "") Then
            ' For "C:\Data\Books.qbw", sAR is {"C:", "Data", "Books.qbw"} and sarCnt is 2. The
            ' file box gets "Books.qbw", the last element is blanked, and the joined path is
            ' "C:\Data\" with a trailing backslash. A name with no backslash gives sarCnt 0 and
            ' leaves both boxes unchanged.
            sAR = Split(QBCompanyFileNameCurr, "\")
            sarCnt = UBound(sAR)
            '
            If sarCnt > 0 Then

                txtQBFn.Text = sAR(sarCnt)
                sAR(sarCnt) = ""
                txtQBPth.Text = Join(sAR, "\")
            End If
        Else
            MsgBox("QuickBooks File Name not available")
        End If
    End Sub

    Private Sub Form_Terminate_Renamed()
        CloseEnd()
    End Sub
    ''' <summary>
    ''' Closing the form runs the same CloseEnd shutdown as the terminate routine.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        CloseEnd()
    End Sub

    Private Sub labIIFFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles labIIFFolder.Click
        ' On Error Resume Next means a failing open ends the click quietly with no message.
        On Error Resume Next
        If labIIFFolder.Text <> "" Then
            If My.Computer.FileSystem.DirectoryExists(labIIFFolder.Text) Then
                retB = ShellExecute(0, Nothing, labIIFFolder.Text, Nothing, DordavioTeXEXEPath, SW_SHOWNORMAL)
            End If
        End If
    End Sub
    Private Sub lblWorkingFolder_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblWorkingFolder.DoubleClick
        On Error Resume Next
        ' Opens ProdPath, the working folder, without first checking that it exists.
        retB = ShellExecute(0, Nothing, ProdPath, Nothing, DordavioTeXEXEPath, SW_SHOWNORMAL)
    End Sub

    Sub mnuAddQBCompany_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddQBCompany.Click
        'MainTabSelChanged  NEEDs QBCOMPANY also added to the Tool Tips IDE Tags IN PLACE
        If thisPV < 9 Then
            lblMsg.Text = "Not supported in this edition - Diamond Edition Erequired "
            MsgBox(lblMsg.Text)
            Exit Sub
        End If
        If DoingQBOE Then
            'to Not supported in Online editions
            Exit Sub
        End If
        MultipleQBCompanies.QBDAddCompany("")
    End Sub
    Sub mnuCacheControl_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCacheControl.Click
        ' not done at this time
    End Sub
    Public Sub mnuCheckForUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCheckForUpdate.Click
        frmProductUpdate.mnuCheckForUpdate_Click()

    End Sub

    Public Sub mnuInternalSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInternalSettings.Click
        frmInternal.Logical_Form_Load()   ' does a setvisibles
        frmInternal.Show()
    End Sub

    Sub mnuFolderMonitorStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFolderMonitorStart.Click
        DoStartFolderMonitoring()
    End Sub
    ''' <summary>
    ''' Returns True when it reaches the final checkbox sync. Declining to activate jumps to ExitPt
    ''' and returns the default False, leaving the checkbox as it was.
    ''' </summary>
    Private Function DoStartFolderMonitoring(Optional ByRef pOutReason As String = "") As Boolean
        If Timer1.Enabled = True Then
            lblMsg.Text = "Folder Monitoring already set to " & txtFolderMonitoringSecs.Text & " secs "
        Else
            If Not chkFolderMonitoringActive.Checked Then
                retB = MsgBox("Folder Monitoring not set to active, Activate Now?", MsgBoxStyle.YesNo)
                ' 6 is the Yes result. MainComplete is cleared around the check so handlers that
                ' test it do not react to this programmatic change.
                If retB = MsgBoxResult.Yes Then
                    MainComplete = False
                    chkFolderMonitoringActive.Checked = True
                    MainComplete = True
                Else
                    GoTo ExitPt
                End If

            End If
            If txtFolderMonitoringSecs.Text <> "" AndAlso txtFolderMonitoringSecs.Text <> "0" Then
                ' A cycle of "30" gives 30000 ms. Answering Yes replaces it with 1 ms so the first
                ' cycle fires almost at once.
                TimerRunningLng = Val(txtFolderMonitoringSecs.Text) * 1000 ' convert to secs into msecs
                retB = MsgBox("Start a cycle now?", MsgBoxStyle.YesNo)
                If retB = MsgBoxResult.Yes Then
                    TimerRunningLng = 1   ' make it as close to instnat as possible
                End If
                Timer1.Enabled = True
                lblMsg.Text = "Time cycle set to " & txtFolderMonitoringSecs.Text & " secs "
                fnDebug(lblMsg.Text, 5, False, True, True)
                ' The start and stop menu items are kept opposite, so only one of them is enabled.
                mnuFolderMonitorStart.Enabled = False
                mnuFolderMonitorStop.Enabled = Not mnuFolderMonitorStart.Enabled
            Else
                ' A cycle of "0" selects file-change watching on the IIF list's folder instead of
                ' the timer. An empty pattern defaults to "*.iif", and that default is written
                ' back into the pattern box.
                If txtFolderMonitoringSecs.Text = "0" Then
                    FSW.Path = filIIF.Path
                    If txtPattern.Text <> "" Then
                        FSW.Filter = txtPattern.Text
                    Else
                        FSW.Filter = "*.iif"
                        txtPattern.Text = FSW.Filter
                    End If
                    FSW.NotifyFilter = IO.NotifyFilters.LastAccess Or IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName
                    FSW.EnableRaisingEvents = True
                    lblMsg.Text = "Instanst Monitoring on for folder " & FSW.Path
                Else
                    lblMsg.Text = "Time cycle is not set "
                    MsgBox(lblMsg.Text)
                    ' A blank cycle opens tab 6 and focuses the seconds box so the user can enter
                    ' one.
                    SSTab1.TabPages(6).Visible = True
                    SSTab1.SelectedIndex = 6
                    txtFolderMonitoringSecs.Focus()

                End If
            End If
        End If
        MainComplete = False
        ' The checkbox follows Timer1, so in the "0" watcher mode it ends up unchecked even though
        ' FSW is raising events.
        If Timer1.Enabled = True Then
            chkFolderMonitoringActive.Checked = True    ' = vbChecked
        Else
            chkFolderMonitoringActive.Checked = False   ' = vbUnchecked
        End If
        MainComplete = True
        DoStartFolderMonitoring = True
        fnDebug("Do Start Folder Monitoring Exit " & DoStartFolderMonitoring & " " & pOutReason, 5, False, True, True)
ExitPt:
    End Function

    Sub mnuFolderMonitorStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFolderMonitorStop.Click
        DoFolderMontitorStop()

    End Sub
    Private Function DoFolderMontitorStop(Optional ByRef pOutReason As String = "") As Boolean
        ' The watcher is always disabled, whether or not the timer was running, so one call stops
        ' both modes.
        FSW.EnableRaisingEvents = False
        If Timer1.Enabled = False Then
            lblMsg.Text = "Folder Monitoring already stopped"
        Else
            Timer1.Enabled = False
            lblMsg.Text = "Folder Monitoring Timer Stopped "
        End If
        mnuFolderMonitorStart.Enabled = True
        mnuFolderMonitorStop.Enabled = Not mnuFolderMonitorStart.Enabled
        ' seting to this zero is the only case when the correct CHKbox "not checked"  doesnt show unckeched
        ' Normally, stopping a non running montior is the case that should fox checkbox in the sense of an unset checkbox
        If Not txtFolderMonitoringSecs.Text = "0" Then
            ' The sync is wrapped in MainComplete False/True so the checkbox change does not
            ' trigger handlers that test the flag.
            MainComplete = False
            If Timer1.Enabled = True Then
                chkFolderMonitoringActive.Checked = True     ' = vbChecked
            Else
                chkFolderMonitoringActive.Checked = False    ' = vbUnchecked
            End If
            MainComplete = True
        End If
        ' Always returns True; the outcome is reported only through lblMsg and the debug log.
        DoFolderMontitorStop = True
        fnDebug(lblMsg.Text, 5, False, True, True)
    End Function
    Sub mnuCloseQB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCloseQB.Click

        If QBOpened Then
            ' Controls are turned off while the connection closes and always turned back on
            ' afterwards, even when QuickBooks was already closed.
            SetCtls(False)
            QBClose("")
            lblMsg.Text = "QuickBooks Closed "
        Else
            lblMsg.Text = "QuickBooks Already Closed"
        End If

        ' The caption is reset to the original title plus the edition name taken from pvLevelsAR
        ' at thisPV.
        Me.Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "
        SetCtls(True)

    End Sub

    Sub mnuListMappings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListMappings.Click
        ' The mappings dialog opens modally only when its load routine returns True.
        If frmListMappings.Logical_Form_Load Then
            frmListMappings.ShowDialog()
        End If
    End Sub
    Sub mnuOpenQB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenQB.Click
        DoOpenQB()
    End Sub
End Class
