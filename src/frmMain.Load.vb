Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form


    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim t As String
        Dim sFO As String
        Dim sF As Short
        Dim fiB As Boolean
        Dim fiC As Boolean
        Dim fS As Boolean
        Dim DisableRunBoth As Boolean
        Dim WCnt As Integer
        Dim sCurrCountrySel As String
        Dim sAR() As String
        Dim sOldAC As String
        Dim sAction As String
        Dim i As Integer
        Dim thisCC As String
        Dim sCurrDesc As String
        Dim iTmp As Integer
        Dim sAns As String
        Dim sCaption As String
        Dim sTmpIF As String
        Dim sMLS As String

        ' t is passed into QBInit1, DoFolderMonitor and the command routines, and after a failure
        ' its contents are appended to the logged message.
        t = ""
        On Error GoTo TheEnd
        ' When the product path is still empty, aIIFImporterM.Main is called first, so the path
        ' can be set before the splash, the log cleanup and the tilde-file removal below read
        ' OSCommon.ProdPath.
        If OSCommon.ProdPath = "" Then
            sFO = ""
            aIIFImporterM.Main(sFO)
        End If
        CommonM.CreateCtlCollection(Me, -3)
        DesignerExtension()

        CommonM.SplashSetCtl(OSCommon.ProdPath, frmSplash.lblWorkingFolder)
        lblMsgCurr = lblMsg
        lblWorkingFolder.Text = "Double Click to explore Working Folder=" & OSCommon.ProdPath
        lblMsg.Text = "Starting up Build " & CommonM.AppVer
        ' Outside testing, the extra tab pages are removed from SSTab1 and the internal settings
        ' menu is hidden.
        If Not MyTesting Then
            CommonM.RemoveTabPages(SSTab1, False)
        End If
        lblCopyRight.Text = My.Application.Info.Copyright
        SSTab1.SelectedIndex = 0
        OrigCaption = Me.Text & " Bld " & CommonM.AppVer
        mnuCacheControl.Enabled = False
        If Not MyTesting Then
            mnuInternalSettings.Visible = False
        End If

        ' While today is before MyDate, the trial flag is cleared and the level is forced to 9.
        ' From MyDate onward the first test fails and the second always holds, so the expiry
        ' message is shown instead.
        If MyDate <> "" Then
            If Today < CDate(MyDate) Then
                pvTrial = False
                thisPV = 9
            ElseIf Today.AddDays(15) > CDate(MyDate) Then
                MsgBox("Program will expire on " & MyDate & " contact support@vendor.example ", MsgBoxStyle.OkOnly)
            End If
        End If
        ' If the ignore-column list fails to load, a testing run stops here. Any other run carries
        ' on with startup.
        If Not LoadIgnoreCols() Then
            i = i
            If MyTesting Then Return
        End If
        sFO = "Load Command =" & CommonM.MyCommand
        sF = 5
        fiB = False
        fiC = True
        fS = True
        ' Every log call in this method first reloads sFO, sF, fiB, fiC and fS, always with sF =
        ' 5, fiB False and fiC and fS True.
        CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
        ' Debug, error and program logs in WorkPath are pruned, using the day counts held on the
        ' settings form. All three calls pass the same "_" argument and the same flags.
        DeleteOldFiles(WorkPath, "Debug*.log", FormSettingsBase.txtDeleteDaysDebugErr.Text, "_", "", False)
        DeleteOldFiles(WorkPath, "Err*.log", FormSettingsBase.txtDeleteDaysErrLog.Text, "_", "", False)
        DeleteOldFiles(WorkPath, "IIFImporter2*.log", FormSettingsBase.txtDeleteDaysErrLog.Text, "_", "", False)

        'delete all tilda files in product folder
        sFO = OSCommon.ProdPath
        ' sFO is the folder without its trailing backslash and is used for the enumeration. Kill
        ' appends the pattern directly to ProdPath, so that call relies on ProdPath ending in a
        ' separator.
        If sFO.EndsWith("\") Then
            sFO = VB.Left(sFO, VB.Len(sFO) - 1)
        End If
        ' Kill raises an error when no file matches, so it only runs after the enumeration finds a
        ' tilde file. It runs under Resume Next, so a locked file cannot stop startup.
        If IO.Directory.EnumerateFiles(sFO, "~*.*", SearchOption.TopDirectoryOnly).Any() Then
            On Error Resume Next
            Kill(OSCommon.ProdPath & "~*.*")
            On Error GoTo TheEnd
        End If

        CommonM.SplashSetCtl("Initializing", Nothing)
        On Error GoTo TheEnd

        ' The price level collections are emptied before any list is fetched from the company
        ' file, so items from an earlier load cannot remain.
        CommonM.CollectionClear(qbCommon.PriceLevelItemCollection)
        CommonM.CollectionClear(qbCommon.PriceLevelCollection)

        LoadOtherFormsB4ReadINI()


        ' With the old-app-ID option checked, the application ID and login in QBUnique are
        ' replaced before QBInit1 makes any connection.
        If FormSettingsBase.chkQBOEUseOldAppID.Checked Then
            QBUnique.cAppID = "YOUR_APP_ID"
            QBUnique.cAppLogin = "YOUR_APP_LOGIN"
        End If

        ' The online-edition check state is captured here, before any ReadIni call can change it.
        OriginalchkOnlineEdition = chkOnlineEdition.CheckState

        ' sAR is sized to 21 slots and filled with the control names, including * wildcards, that
        ' are passed to the first ReadIni. WCnt ends one past the last name and is then stepped
        ' back, so 9 names leave WCnt at 8 and sAR(0 to 8).
        WCnt = 20
        ReDim sAR(WCnt)
        WCnt = 0
        sAR(WCnt) = "chkOnlineEdition" : WCnt = WCnt + 1
        sAR(WCnt) = "cboCountry" : WCnt = WCnt + 1
        sAR(WCnt) = "chkAllowUnattended" : WCnt = WCnt + 1
        sAR(WCnt) = "txtQB*" : WCnt = WCnt + 1

        sAR(WCnt) = "chkDontUseIncludedElements" : WCnt = WCnt + 1
        sAR(WCnt) = "chkFileMappingEnabled" : WCnt = WCnt + 1
        sAR(WCnt) = "txtFileMappingFFn" : WCnt = WCnt + 1
        sAR(WCnt) = "cboZeroTaxItem" : WCnt = WCnt + 1

        sAR(WCnt) = "optStop*" : WCnt = WCnt + 1
        WCnt = WCnt - 1
        ReDim Preserve sAR(WCnt)

        CommonM.ReadIni(Me, False, True, sAR, False, "")

        ' QBCountry takes the combo text before the first space. For example, "US United States"
        ' gives InStr = 3, and Left(…, 2) gives "US".
        If cboQBCountry.Text <> "" Then
            QBCountry = cboQBCountry.Text
            WCnt = InStr(QBCountry, " ")
            If WCnt > 0 Then
                QBCountry = Trim(VB.Left(QBCountry, WCnt - 1))
            End If
        End If
        ' Turning on file mapping always forces unattended runs to be allowed.
        If chkFileMappingEnabled.Checked Then
            chkAllowUnattended.Checked = True
        End If

        ' For the CA country code, sales tax handling is switched off, and the result is logged
        ' just below.
        If QBCountry = "CA" OrElse (QBCountry = "CA" AndAlso cboQBCountry.Text = "") Then
            DoSalesTax = False
        End If

        sFO = "Load - Do Sales Tax set to " & DoSalesTax & " Countries " & cboQBCountry.Text & "/" & QBCountry
        sF = 5
        fiB = False
        fiC = True
        fS = True
        CommonM.fnDebug(sFO, sF, fiB, fiC, fS)

        ' Included return elements are marked as unsupported when the internal setting asks for it
        ' or when the online edition is in use.
        If frmInternal.chkDontUseIncludedElements.Checked OrElse DoingQBOE Then
            IncludeRetElNOTSupported = True
        End If


        qbCommon.QBCompFile = ""
        DoLoadAntiPri("")
        sFO = "Program continuing " & pvTrial & " " & thisPV
        sF = 5
        fiB = False
        fiC = True
        fS = True
        CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
        'Get latest options values
        CommonM.ReadIni(Me, False, True, Nothing, False, "")
        ' This reads the debug level after the second full ReadIni. Val of empty text is 0, so an
        ' empty box is set to 5 below.
        CommonM.DebugLevel = Val(FormSettingsBase.txtDebugLevel.Text)

        If FormSettingsBase.txtDebugLevel.Text = "" Then
            CommonM.DebugLevel = 5

        End If
        ' ReadIni may have changed the country combo, so QBCountry is refreshed from it unless
        ' B4DLM returns an empty string.
        sCaption = Trim(CommonM.B4DLM(cboQBCountry.Text, " ", "", Nothing, ""))
        If sCaption <> "" Then QBCountry = sCaption

        sCurrCountrySel = ""
        ' With a company open, its host country replaces the INI value. The loop then selects the
        ' combo item whose first two characters match it, and sCurrCountrySel records a changed
        ' selection so it can be reapplied after the later full ReadIni.
        If Not qbCommon.QBOpened Then
            lblMsg.Text = CommonM.AccntAP & " not opened"
        Else
            If HostRet IsNot Nothing Then
                QBCountry = HostRet.Country.GetValue()
                cboQBCountry.Text = QBCountry
                sFO = "Load setting country to " & QBCountry & " cbo=" & cboQBCountry.Text & "index=" & cboQBCountry.SelectedIndex
                sF = 5
                fiB = False
                fiC = True
                fS = True
                CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                sCurrDesc = QBCountry
            End If
            ' If HostRet is Nothing, sCurrDesc is still empty, so no non-empty item can match and
            ' the selection is left as it was.
            For WCnt = 0 To cboQBCountry.Items.Count - 1
                If cboQBCountry.Items(WCnt).ToString() <> "" AndAlso sCurrDesc = VB.Left(cboQBCountry.Items(WCnt).ToString(), 2) Then
                    If cboQBCountry.SelectedIndex <> WCnt Then
                        thisCC = cboQBCountry.Text
                        cboQBCountry.SelectedIndex = WCnt
                        sFO = "Load setting country index to " & sCurrDesc & " cbo=" & cboQBCountry.Text & " was " & thisCC & " index=" & cboQBCountry.SelectedIndex & "/" & WCnt
                        sF = 5
                        fiB = False
                        fiC = True
                        fS = True
                        CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                        sCurrCountrySel = sCurrDesc
                    End If
                    Exit For
                End If
            Next

        End If

        SetUpCaption()

        CommonM.SplashSetCtl("Getting Lists", Nothing)
        On Error GoTo TheEnd
        sCaption = CommonM.B4DLM(cboQBCountry.Text, " ", "", Nothing, "")
        If sCaption <> "" Then QBCountry = sCaption

        ' Without a country and with a company open, the import controls are disabled and Load
        ' returns at once. MainComplete is still set to True on this path.
        If Len(QBCountry) = 0 AndAlso qbCommon.QBOpened Then
            Msg = "There is no country selected. Please select it then a restart will be required."
            retB = MsgBox(Msg, vbInformation)
            cmdGO.Enabled = False
            filIIF.Enabled = False
            MainComplete = True
            Exit Sub
        End If
        WhereAT = "Getting Lists"
        sFO = "Load, prior Get Lists "
        sF = 5
        fiB = False
        fiC = True
        fS = True
        CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
        ' A failed QBInit1 is only logged. Startup continues, and the later steps test
        ' qbCommon.QBOpened before touching the company.
        If Not QBInit1(t) Then
            i = i
            sFO = "Load QuickBooks Init 1 failed " & t
            sF = 5
            fiB = False
            fiC = True
            fS = True
            CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
        Else
            sFO = "INFO" & vbTab & vbTab & vbTab & "Open " & CommonM.AccntAP & " company=" & qbCommon.QBCompanyName & " file=" & qbCommon.QBCompanyFileNameCurr
            CommonM.WriteLog(sFO, False, False, "", "", "", "", "", "")
        End If
        LoadOtherForms()

        'now we got all determine the number of extra rows required and redim them
        ReDim AccntOverridesTrnsTypeAR(FormSettings.cboAccntOverride.Count - 1, 0)
        ' Both override arrays get one row per cboAccntOverride entry and a second dimension of 0.
        ' This happens after LoadOtherForms has built those controls.
        ReDim AccntOverridesAccntIfItsAR(FormSettings.cboAccntOverride.Count - 1, 0)

        ' The blank entry comes first in this list, so no item type has to be chosen.
        FormSettings.cboItemTypeBlank.Items.Clear()
        FormSettings.cboItemTypeBlank.Items.Add("")
        FormSettings.cboItemTypeBlank.Items.Add("SERV")
        FormSettings.cboItemTypeBlank.Items.Add("INVENTORY")
        FormSettings.cboItemTypeBlank.Items.Add("PART")
        FormSettings.cboItemTypeBlank.Items.Add("OTHC")



        CommonM.SplashSetCtl("Read ini file", Nothing)

        On Error GoTo TheEnd
        ' This third ReadIni passes True as its first argument, unlike the earlier calls, and runs
        ' after the other forms are loaded. The debug level is then re-taken with the same
        ' empty-box fallback to 5.
        CommonM.ReadIni(Me, True, True, Nothing, False, "")
        WhereAT = "Load Getting Classes"
        CommonM.DebugLevel = Val(FormSettingsBase.txtDebugLevel.Text)
        If FormSettingsBase.txtDebugLevel.Text = "" Then
            CommonM.DebugLevel = 5

        End If


        ' This only runs when the host country changed the combo selection above. It puts that
        ' selection back if the full ReadIni replaced it.
        If Len(sCurrCountrySel) > 0 Then
            For WCnt = 0 To cboQBCountry.Items.Count - 1
                If cboQBCountry.Items(WCnt).ToString() <> "" AndAlso sCurrCountrySel = VB.Left(cboQBCountry.Items(WCnt).ToString(), 2) Then
                    cboQBCountry.SelectedIndex = WCnt
                    sFO = "Load setting country index again to " & QBCountry & " cbo=" & cboQBCountry.Text & "index=" & cboQBCountry.SelectedIndex
                    sF = 5
                    fiB = False
                    fiC = True
                    fS = True
                    CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                    Exit For
                End If
            Next
        End If


        CommonM.SplashSetCtl("Build combos", Nothing)
        On Error GoTo TheEnd
        'gather folder list

        If Len(filIIF.Path) = 0 Then
            filIIF.Path = CommonM.Pth
        End If
        ' When no file is selected, the loop leaves WCnt equal to Items.Count, and the next test
        ' then selects the first file. An empty list is left untouched.
        For WCnt = 0 To filIIF.Items.Count - 1
            If filIIF.GetSelected(WCnt) Then Exit For
        Next
        If filIIF.Items.Count >= 1 AndAlso WCnt >= filIIF.Items.Count Then
            filIIF.SetSelected(0, True)
        End If

        labIIFFolder.Text = filIIF.Path
        ' The watcher is set up under Resume Next, so a bad folder or pattern is ignored. It is
        ' re-armed here only if it was already raising events and monitoring is checked. Otherwise
        ' it stays off until the zero-seconds check near the end of Load.
        On Error Resume Next
        FSW.Path = labIIFFolder.Text
        FSW.Filter = txtPattern.Text
        If FSW.EnableRaisingEvents Then
            FSW.EnableRaisingEvents = False
            FSW.Path = labIIFFolder.Text
            FSW.Filter = txtPattern.Text
            If chkFolderMonitoringActive.Checked Then
                lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                FSW.NotifyFilter = System.IO.NotifyFilters.LastAccess Or System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.DirectoryName
                FSW.EnableRaisingEvents = True
                CommonM.fnDebug(lblMsg.Text, sF, fiB, fiC, fS)

            End If
        End If
        On Error GoTo TheEnd
        ReplaceIt = False
        If ReplaceIt Then
            WCnt = 0
            ReplaceFromAR(WCnt) = qbCommon.Invoice
            ReplaceToAR(WCnt) = "SALESORD"
            WCnt = WCnt + 1
            repNdx = WCnt

        End If
        SetQBFiles()

        txtQBPth.Text = SlashAdd(txtQBPth.Text)
        qbPth = txtQBPth.Text
        ' Accounts are fetched only when a company is open, account checking is on and the check
        ' uses the export file.
        If qbCommon.QBOpened AndAlso chkCheckAccnts.Checked AndAlso optCheckAccntUseExportFile.Checked Then
            GetAccounts()
        End If


        ' With whitespace cleanup enabled and a company open, CustomerQuerySub is called up front
        ' with qbCommon.CustomerCollection as its target list.
        If chkRemoveExtraWhiteSpacesIfErr.Checked AndAlso qbCommon.QBOpened Then
            Dim pIC As Interop.QBFC13.ICustomerRet = Nothing
            Dim CustNameStr As String = ""
            Dim CustActiveStr As String = ""
            CustomerQuerySub(pIC, CustNameStr, CustActiveStr, qbCommon.CustomerCollection, Nothing, Nothing, Nothing, "", "", "", "", "", "", True, 500, 0, False, False, "")

        End If
        CommonM.SplashSetCtl("Setting Level", Nothing)

        On Error GoTo TheEnd
        CommonM.SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
        WhereAT = "load back from Set pv"

        ' From here on, errors are skipped instead of reaching TheEnd. The one exception is the
        ' tilde cleanup in the import-all path, which switches the TheEnd handler back on.
        On Error Resume Next

        frmSplash.Close()

        'Now process the filter text
        filIIF.Pattern = txtPattern.Text
        ' The file list is filtered by txtPattern as loaded from the INI.
        filIIF.Refresh()
        ' The zero-tax warning applies only when sales tax is on, no zero-tax item is chosen,
        ' qbCommon.PaySalesTax is not below 0, tax warnings are not ignored and the online edition
        ' is not in use.
        If qbCommon.QBOpened AndAlso DoSalesTax AndAlso cboZeroTaxItem.Text = "" AndAlso qbCommon.PaySalesTax > -1 AndAlso Not chkIgnoreTaxWarnings.Checked AndAlso Not DoingQBOE Then
            Msg = "Zero Sales Tax Item Missing and may be required for proper tax Calculations "
            CommonM.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, False)
        End If
        ReadCTLFile(lblMsg.Text)

        ' MainComplete is set before any unattended run starts, so every path below sees startup
        ' as finished.
        MainComplete = True

        If MainCaptionB4Company = "" Then MainCaptionB4Company = Me.Text


        ' Even without a company connection, the command arguments are parsed, so a batch
        ' companies file can still be processed from here.
        If Not qbCommon.QBOpened Then
            sOldAC = ""
            If OSCommon.OsIsVista Then sOldAC = "For Vista User Access Control must be ON. Check your Vista Settings. "
            If OSCommon.OsIsVista Then sOldAC = "For Windows Vista like systems User Access Control must be ON. Check your Windows Settings. "

            Msg = CommonM.AccntAP & " could not be opened please check the settings and restart" & vbCrLf & vbCrLf & sOldAC
            SSTab1.SelectedIndex = 0
            sFO = "Load, Doing Command Args DoNotOpen Stuff 2"
            sF = 5
            fS = True
            fiC = True
            fiB = False
            CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
            If Not CommonM.DoCommandArgs(False, "") Then i = i

            If BatchCompaniesFileBol Then
                On Error Resume Next
                frmSplash.Close()
                SplashSkipBol = True
                On Error Resume Next
                CommonM.ReadIni(Me, False, True, Nothing, False, "")
                If Not DoCmdProcessFoldersFile(t) Then
                    i = i
                End If
                sFO = "Load -Completed Process Folders File "
                sF = 5
                fS = True
                fiC = True
                fiB = False
                CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                sFO = "Load - Batch Companies Completed  " & CommonM.CloseDownWhenDoneBol & ",CloseDownWhenDoneIfNoErrorsBol" & CommonM.CloseDownWhenDoneIfNoErrorsBol & ",CloseDownWhenDoneIfNoErrWarnsBol=" & CommonM.CloseDownWhenDoneIfNoErrWarnsBol
                sF = 5
                fS = True
                fiC = True
                fiB = False
                CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                ' CloseDownWhenDoneBol always closes. Otherwise the program closes only when the
                ' no-errors option is set and TheCountsAR(0) is 0, or the no-errors-or-warnings
                ' option is set and both TheCountsAR(0) and TheCountsAR(1) are 0. For example, the
                ' no-errors option with TheCountsAR(0) = 2 jumps past CloseEnd.
                If Not CommonM.CloseDownWhenDoneBol Then
                    If CommonM.CloseDownWhenDoneIfNoErrorsBol AndAlso CommonM.TheCountsAR(0) = 0 Then
                    ElseIf CommonM.CloseDownWhenDoneIfNoErrWarnsBol AndAlso CommonM.TheCountsAR(0) = 0 AndAlso CommonM.TheCountsAR(1) = 0 Then
                    Else
                        GoTo DoneWCO
                    End If

                End If
                sFO = "Close Down from main (2)"
                sF = 5
                fS = True
                fiC = True
                fiB = False
                CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                CommonM.CloseEnd()

            End If
DoneWCO:

            ' With no connection, file mapping just notes the failure and finishes. A trial run or
            ' a level below 9 raises a critical message. A full level of 9 or more enables the
            ' folders-file button.
            If chkFileMappingEnabled.Checked Then
                lblMsg.Text &= " Cannot connect to " & CommonM.AccntAP
                GoTo AllDone

            ElseIf pvTrial OrElse thisPV < 9 Then
                i = i
                CommonM.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & lblMsg.Text, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                GoTo AllDone

            ElseIf Not pvTrial AndAlso thisPV >= 9 Then
                cmdProcessFoldersFile.Enabled = True
            End If
            i = i


        End If
        ' A command with no "/" and with FileToImport set imports that single file and then
        ' closes. Otherwise, at level 5 or above, the switches are parsed by DoCommandArgs and the
        ' INI is read again afterwards.
        If Not MyCommand = "" Then
            WCnt = InStr(MyCommand, "/")
            If WCnt = 0 AndAlso FileToImport <> "" Then
                DoTheFile("")
                sFO = "Auto Close (FLFG)" & CommonM.MyCommand
                sF = 5
                fiB = False
                fiC = True
                fS = True
                CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                CommonM.CloseEnd()

            ElseIf thisPV >= 5 Then

                sFO = "Load, Doing Command Args 1"
                sF = 5
                fiB = False
                fiC = True
                fS = True
                CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                If Not CommonM.DoCommandArgs(False, "") Then i = i
                'This is where we start doing all the commands
                CommonM.ReadIni(Me, False, True, Nothing, False, "")

                ' The import-all, FTP and batch-companies paths are mutually exclusive, and they
                ' are tried in that order.
                If ImportAllBol Then

                    sFO = "Main Load - Importing ALL "
                    sF = 5
                    fiB = False
                    fiC = True
                    fS = True
                    CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                    ' Batch importing is refused when the disposition is don't-rename and none of
                    ' delete, move or rename-done is chosen.
                    If optDispRenameFileDont.Checked AndAlso ((Not optDispDeleteFile.Checked AndAlso Not optDispMoveFile.Checked) AndAlso (Not optDispRenameFileDone.Checked)) Then
                        CommonM.Msg = "Batch importing or folder monitoring requires that the input file dispostion be set to delete or move"
                        lblMsg.Text = CommonM.Msg
                        CommonM.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        GoTo CantDO

                    End If


                    'delete any that might be left over from last run
                    'delete all tilda files in product folder
                    sFO = OSCommon.ProdPath
                    If sFO.EndsWith("\") Then
                        sFO = VB.Left(sFO, VB.Len(sFO) - 1)
                    End If
                    If IO.Directory.EnumerateFiles(sFO, "~*.*", SearchOption.TopDirectoryOnly).Any() Then
                        On Error Resume Next
                        Kill(OSCommon.ProdPath & "~*.*")
                        On Error GoTo TheEnd
                    End If

                    ' Tilde files left from an earlier run are removed before monitoring starts.
                    ' The DoingMonitorRun flag is cleared once DoFolderMonitor returns.
                    If Not DoFolderMonitor(t) Then
                        t = "Folder monitoring failed " & t
                    End If
                    DoingMonitorRun = False

                ElseIf DoFTPImport Then

                    lblMsg.Text = lblMsg.Text & "Doing FTP Import"
                    CommonM.fnDebug(lblMsg.Text, sF, fiB, fiC, fS)

                    ' DoingFTPRun is set only for the duration of the download-and-import call. A
                    ' testing run stays open afterwards, while every other run closes at once.
                    DoingFTPRun = True
                    If Not DoCmdFTPDownloadAndImport(t) Then i = i

                    DoingFTPRun = False
                    If MyTesting Then
                        i = i
                    Else
                        CommonM.CloseEnd()

                    End If
                    DoFTPImport = False

                ElseIf BatchCompaniesFileBol Then
                    If Not DoCmdProcessFoldersFile(t) Then
                        sFO = "Process Folders File failed " & t
                        sF = 5
                        fiB = False
                        fiC = True
                        fS = True
                        CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                    End If

                End If
                ' After any command-line run, the same close-down rule as above decides between
                ' CloseEnd and going on to CantDO.
                ImportAllBol = False
                sFO = "Load - Batch Companies Complete " & CommonM.CloseDownWhenDoneBol & ",CloseDownWhenDoneIfNoErrorsBol" & CommonM.CloseDownWhenDoneIfNoErrorsBol & ",CloseDownWhenDoneIfNoErrWarnsBol=" & CommonM.CloseDownWhenDoneIfNoErrWarnsBol
                sF = 5
                fiB = False
                fiC = True
                fS = True
                CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                If Not CommonM.CloseDownWhenDoneBol Then
                    If CommonM.CloseDownWhenDoneIfNoErrorsBol AndAlso CommonM.TheCountsAR(0) = 0 Then
                    ElseIf CommonM.CloseDownWhenDoneIfNoErrWarnsBol AndAlso CommonM.TheCountsAR(0) = 0 AndAlso CommonM.TheCountsAR(1) = 0 Then
                    Else
                        GoTo CantDO
                    End If

                End If
                sFO = "Close Down from main"
                sF = 5
                fiB = False
                fiC = True
                fS = True
                CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                CommonM.CloseEnd()


            End If
        End If
' CantDO is reached both by jumps and by falling through, so the caption, ignore-column and
' licence steps below always run.
CantDO:
        sFO = "Main Load - CantDO "
        sF = 5
        fiB = False
        fiC = True
        fS = True
        CommonM.fnDebug(sFO, sF, fiB, fiC, fS)

        ' Any requests left pending in RequestMsgSet are cleared before the form becomes
        ' interactive.
        If RequestMsgSet IsNot Nothing Then RequestMsgSet.ClearRequests()
        If Not Me.Text.Contains("Bld") Then Me.Text = Me.Text & " Bld " & CommonM.AppVer
        If MainCaptionB4Company = "" Then MainCaptionB4Company = Me.Text

        'Check that columns are not hidden
        If CommonM.thisPV >= 7 Then
            ' At level 7 or above, the message notes when any ignore-column box is checked, and
            ' stops at the first one found.
            For i = 0 To chkIgnoreColumn.Count - 1
                If chkIgnoreColumn(i).Checked Then
                    lblMsg.Text = "There are columns being ignored"
                    Exit For

                End If
            Next
        End If

        If MyCommand <> "" AndAlso qbCommon.QBOpened Then
            lblMsg.Text = lblMsg.Text & ", Cmd=" & CommonM.MyCommand
            sFO = "Main Load - command " & lblMsg.Text
            sF = 5
            fiB = False
            fiC = True
            fS = True
            CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
            ' An "Import=" command or a bare file path is split into folder and pattern. For
            ' example, "Import=C:\In\*.iif" gives sAction "C:\In\*.iif", and Split yields a last
            ' element of "*.iif". That element is blanked and the rest joined as "C:\In\".
            If UCase(VB.Left(MyCommand, Len("Import="))) = UCase("Import=") OrElse FileToImport = MyCommand Then
                If UCase(VB.Left(MyCommand, Len("Import="))) = UCase("Import=") Then
                    sAction = Trim(Mid(MyCommand, Len("Import=") + 1))
                Else
                    sAction = MyCommand
                End If
                CommonM.sAR = Split(sAction, "\")
                iTmp = UBound(CommonM.sAR)
                If iTmp < 0 Then
                    sTmpIF = sAction
                Else
                    sTmpIF = CommonM.sAR(iTmp)
                    CommonM.sAR(iTmp) = ""
                    sMLS = Join(CommonM.sAR, "\")
                    'strip off its last file spec and use it, then put back the last part in its right place
                    filIIF.Path = sMLS

                End If

                filIIF.Pattern = sTmpIF
                filIIF.Refresh()


                ' Every matching file is selected, the import runs as though GO had been clicked,
                ' and the program always closes afterwards.
                DoSelectAll()
                sFO = "Load Doing Files " & filIIF.Path & "\" & sTmpIF
                sF = 5
                fiB = False
                fiC = True
                fS = True
                CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
                Fn = ""
                DoCmdGoClick()  'Just go do it
                CommonM.CloseEnd()

            End If


        End If

        ' A monitoring interval of "0" seconds with a company open switches on the file watcher
        ' events.
        If chkFolderMonitoringActive.Checked AndAlso txtFolderMonitoringSecs.Text = "0" AndAlso qbCommon.QBOpened Then
            FSW.NotifyFilter = System.IO.NotifyFilters.LastAccess Or System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.DirectoryName
            FSW.EnableRaisingEvents = True

        End If

        If MyCommand = "" OrElse lblMsg.Text = "" Then
            lblMsg.Text = "Ready for importing Build " & AppVer & " " & MyCommand
        Else
            lblMsg.Text = "Ready for importing " & lblMsg.Text
        End If


        ' When a product message and end date exist, the message is shown first in the status
        ' text. If the grace period has ended or ProductStatus is nonzero, controls are disabled.
        ' Otherwise Load skips ahead to NotAuthValid.
        If Not pvTrial Then
            If ProductMsgDate <> "" AndAlso ProductEndDate > #12:00:00 AM# Then
                lblMsg.Text = ProductMsgDate & " " & lblMsg.Text
                If ProductMsgDate <> "" AndAlso ProductEndDate > #12:00:00 AM# AndAlso Today.Date > ProductEndGraceDateEnd Then
                ElseIf ProductStatus <> 0 Then
                Else
                    GoTo NotAuthValid

                End If

                'its beyond the end and grace
                If Not qbCommon.IsSampleCompany Then DisableRunBoth = True
                sFO = "CRITICAL" & vbTab & ProductMsgDate
                CommonM.WriteLog(sFO, False, False, "", "", "", "", "", "")
                MsgBox(ProductMsgDate, MsgBoxStyle.OkOnly)

            End If

        End If
NotAuthValid:
        ' When the activation file is missing from the CTL folder, the run is disabled, unless it
        ' is a testing run, the customer was found, it is a trial or the company is a sample.
        TheFFN = OSCommon.CTLPath & ActRegFn
        If Not MyTesting AndAlso Not MyCustFound AndAlso Not pvTrial AndAlso Not qbCommon.IsSampleCompany AndAlso
            Not My.Computer.FileSystem.FileExists(TheFFN) Then
            DisableRunBoth = True
            Msg = "New Licensing requires re-activation from our Help, Activate/Registration menu in order to function. This program will not function until activated. "
            lblMsg.Text = Msg & lblMsg.Text
            sFO = "CRITICAL" & vbTab & lblMsg.Text
            CommonM.WriteLog(sFO, False, False, "", "", "", "", "", "")
            MsgBox(Msg, MsgBoxStyle.OkOnly)

        End If

        pnlNavigate.Top = SSTab1.Top
        pnlNavigate.Left = SSTab1.Left

        ' The export mode is the opposite of the normal-mode check box.
        SetExpertMode(Not chkNormalMode.Checked)

        ' Disabling the tab, the buttons and the menus blocks imports. pvTrial is also set to
        ' True, so later checks treat the run as a trial.
        If DisableRunBoth Then
            sFO = "Main Disabling controls "
            sF = 5
            fiB = False
            fiC = True
            fS = True
            CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
            SSTab1.Enabled = False
            cmdGO.Enabled = False
            mnuEdit.Enabled = False
            mnuFolderMonitorStart.Enabled = False
            mnuFolderMonitorStop.Enabled = False
            cmdFTPDownloadAndImport.Enabled = False
            cmdFTPDownloadOnly.Enabled = False
            FTPDownloadAndImportToolStripMenuItem.Enabled = False
            FTPSettingToolStripMenuItem.Enabled = False
            pnlNavigate.Enabled = False
            pvTrial = True
        End If
AllDone:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' The navigation panel follows SSTab1, so disabling the tab also disables the panel. It is
        ' set on both sides of the log call.
        FormMain.pnlNavigate.Enabled = FormMain.SSTab1.Enabled
        WhereAT = "Load Completed "
        sFO = "Load Completed "
        sF = 5
        fiB = False
        fiC = True
        fS = True
        CommonM.fnDebug(sFO, sF, fiB, fiC, fS)
        FormMain.pnlNavigate.Enabled = FormMain.SSTab1.Enabled
        Exit Sub

' In testing, TheEnd breaks into the debugger and retries the failing statement.
TheEnd:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Load Err=" & Ern & " " & Erd
        If MyTesting Then
            System.Diagnostics.Debugger.Break()
            Resume
        End If
        ' A qbCommon type-initializer failure calls GetQBFC, and on success the failing statement
        ' is retried.
        If InStr(Erd, "qbCommon") > 0 AndAlso InStr(Erd, "type initializer") > 0 Then
            'our types failed to initialize lets try work around
            If GetQBFC(sAns) Then
                Resume
            End If

        End If
        ' Error 53 is file not found. For an Interop.QBFC file, the statement is retried only if
        ' GetQBFC succeeds and retB is vbYes. Otherwise the GetQBFC text is added to the message.
        If Ern = 53 AndAlso Erd.Contains("Interop.QBFC") Then
            If GetQBFC(sAns) Then
                If retB = vbYes Then
                    Resume

                End If
            End If
            Msg = Msg & vbCrLf & vbCrLf & sAns

        End If

        MsgBox("Main " & Msg, MsgBoxStyle.OkOnly)
        CommonM.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' After the error is reported, execution continues with the statement after the one that
        ' failed.
        Resume Next

    End Sub


End Class
