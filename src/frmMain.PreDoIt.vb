Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.FileIO
Imports QBFC13Lib
Imports System.Diagnostics
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The error handler compares this text with the start of WhereAT, using Len of this constant
    ''' as the width, and appends WhereAT to the message only when they match.
    ''' </summary>
    Private Const PreDoDoDisp As String = "Pre Do It Do Disp "

    Function PreDoIt(Optional ByRef pOutReason As String = "") As Boolean

        ' Cleared before anything else, so state left by an earlier run cannot reach this one.
        bDoingDict = False
        DictFFn = ""

        Dim ThisStr As String
        ThisStr = "Pre Do it Entered "
        fnDebug(ThisStr, 5, False, True, True)

        WhereAT = "Pre Do It Entry "
        ' From here a runtime error jumps to PreDoIt_ERROR, which chooses between retrying the
        ' statement, going on, or leaving through PreDoIt_Exit.
        On Error GoTo PreDoIt_ERROR

        If thisPV >= 8 Then
            ' The reset is done before any file is read, so numbering restarts for this run: the
            ' first journal takes 1, and so does the first invoice.
            If chkAutoIncResetOnFile.Checked Then
                Me.txtAutoIncJournal.Text = "1"
                txtAutoIncInvoices.Text = "1"
                txtAutoIncEstimates.Text = "1"
                txtAutoIncSalesOrders.Text = "1"
                txtAutoIncSalesReceipts.Text = "1"
            End If
        End If

        ' Shrinking the list report arrays to one slot drops whatever an earlier run stored in
        ' them.
        ReDim ListRepVendorHeadersAR(0)
        ReDim ListRepVendorHeadersCntAR(0)
        ReDim ListRepVendorHeadersUniqueAR(0)
        ReDim ListRepVendorHeaders1stPtrAR(0)
        ReDim ListRepAccntHeadersAR(0)

        ' Only non-US company files get the fallback: an empty taxable or non-taxable default
        ' takes the combo box text, and a value already set is kept.
        If QBCountry = "US" Then
        Else
            If DefaultTaxableSalesTaxCode = "" Then DefaultTaxableSalesTaxCode = Me.cboTaxCodeNotZero.Text
            If DefaultNonTaxableSalesTaxCode = "" Then DefaultNonTaxableSalesTaxCode = Me.cboTaxCodeNotZero.Text
        End If

        ' If the companies file does not load, only a Cancel answer left in retB stops the run;
        ' any other answer lets the import continue.
        If thisPV >= 9 Then
            If DoingCompanies Then
                If Not CompaniesFileLoad(False, "") Then
                    If retB = MsgBoxResult.Cancel Then
                        PreDoIt = False
                        GoTo PreDoIt_Exit
                    End If
                End If
            End If
        End If
        afAccntType = -34
        ' A tilde in the separator box stands for a space, so "~:~" becomes " : ".
        QBAccntSepCharsAlternative = VB.Replace(Me.txtQBAccntSep.Text, "~", " ")

        WhichRequestMsgSet = RequestMsgSet
        Fn = ""
        EOF1 = False
        ' When MainComplete is False the run ends here without importing anything, and PreDoIt
        ' returns False.
        If MainComplete = False Then
            GoTo PreDoIt_Exit
        End If
        bInTrns = False

        LogAllCtls("")
        ' A failed requirements check also leaves with False; the controls are re-enabled at
        ' PreDoIt_Exit.
        If CheckRequirements("") = False Then GoTo PreDoIt_Exit

        ' Each override row's comma-separated text is split into columns of a 2-D array, so row i
        ' holds the parts of row i; ReDim Preserve can only resize the last dimension. Example:
        ' "INVOICE,BILL" gives sarCnt 1, with "INVOICE" in column 0 and "BILL" in column 1. The
        ' arrays are rebuilt for each run and end as wide as the longest row.
        If thisPV >= 7 Then
            ReDim AccntOverridesTrnsTypeAR(frmSettings.cboAccntOverride.Count - 1, 0)
            ReDim AccntOverridesAccntIfItsAR(frmSettings.cboAccntOverride.Count - 1, 0)
            Dim i As Integer
            For i = 0 To frmSettings.cboAccntOverride.Count - 1
                sAR = Split(frmSettings.cboAccntOverrideTransType(i).Text, ",")
                sarCnt = UBound(sAR)
                If sarCnt > -1 Then
                    ReDim Preserve AccntOverridesTrnsTypeAR(UBound(AccntOverridesTrnsTypeAR), Math.Max(sarCnt, UBound(AccntOverridesTrnsTypeAR, 2)))

                    Dim j As Integer
                    For j = 0 To sarCnt
                        AccntOverridesTrnsTypeAR(i, j) = (sAR(j))
                    Next j
                End If

                ' The "if it is" parts are passed through B4DLM before they are stored, whereas
                ' the transaction type parts are stored as split.
                sAR = Split(frmSettings.cboAccntOverrideIfItIs(i).Text, ",")
                sarCnt = UBound(sAR)
                If sarCnt > -1 Then
                    ReDim Preserve AccntOverridesAccntIfItsAR(UBound(AccntOverridesAccntIfItsAR), Math.Max(sarCnt, UBound(AccntOverridesAccntIfItsAR, 2)))

                    Dim j As Integer
                    For j = 0 To sarCnt
                        AccntOverridesAccntIfItsAR(i, j) = B4DLM(sAR(j), "", "", Nothing, "")
                    Next j
                End If
            Next i
        End If

        bDoingDict = False
        ' Each custom field array is recreated with 31 slots, numbered 0 to 30, on every run.
        ReDim IIpgmFCustFldXXNamesItemsAR(30)
        ReDim IIpgmFCustFldXXInUseItemsAR(30)
        ReDim IIFcfSPLExpDefHdrPtrAR(30)
        ReDim IIpgmFCustFldXXNamesOtherAR(30)
        ReDim IIFCustomFldUserOtherAR(30)
        ReDim IIpgmFCustFldXXInUseOtherAR(30)
        ReDim IIFCfTrnsExpDefHdrPtrAR(30)
        ' Because the old value is ORed back in, once this flag is True it stays True for later
        ' runs; selecting the stop-on-none option also sets it.
        bClipBoardDisabled = Me.chkClipboardDisabled.Checked = True Or Me.optStopOnNone.Checked = True Or bClipBoardDisabled
        ' The bill payment cache starts empty, with six parallel arrays of 1001 slots each that
        ' share one pointer.
        BillPaymentCachePtr = 0
        ReDim BillPaymentCacheAmtAR(1000)
        ReDim BillPaymentCacheDateAR(1000)
        ReDim BillPaymentCacheListIDAR(1000)
        ReDim BillPaymentCacheNameAR(1000)
        ReDim BillPaymentCacheRefNoAR(1000)
        ReDim BillPaymentCacheTxnNOAR(1000)
        DoingCheck = False
        InCnt = 0
        ThisIIFType = ""
        prevIIFType = ""
        ThisPriceLevelNdx = -39
        PrevPL = ""

        InGoodRecCnt = 0

        ' Thirty-one counters; after the checking pass slots 0 and 1 are read as the error and
        ' warning counts.
        ReDim TheCountsAR(30)
        ReDim TheAmtsAR(30)

        ThisItemNdx = -9
        If Not CommonValidate(True, pOutReason) Then
            pOutReason = "Common Validate falied " & pOutReason
            GoTo PreDoIt_Exit
        End If
        ' Controls stay disabled during the import; every exit goes through PreDoIt_Exit, which
        ' enables them again.
        SetCtls(False)
        ' Custom field line data is 16 by 31, and the indexes below are meaningful only once a
        ' header index is set.
        ReDim CFLineDataAR(15, 30)
        cfLineNdx = 0 'not valid until cfHdrNdx>-1
        cfColNdx = 0 'not valid until cfHdrNdx>-1
        ReDim CFTxnDataAR(30)
        cfTxnNdx = 0 'not valid until cfHdrNdx>-1

        Dim AtLeastOneFile As Boolean
        AtLeastOneFile = False
        ' Header arrays get 11 slots, with thisHdrNdx starting at -23.
        HdrNdx = 0
        ReDim HdrsNdxAR(HdrNdx + 10)
        ReDim HdrNamesAR(HdrNdx + 10)
        thisHdrNdx = -23

        ' Fn was emptied above, so unless a call in between named a file, the list selection
        ' drives the run; otherwise DoIt runs once for the file already named.
        If Fn = "" Then
            Dim i As Short
            For TheFilePtr = 0 To filIIF.Items.Count - 1
                If filIIF.GetSelected(TheFilePtr) = True Then
                    i = i + 1
                End If
            Next TheFilePtr
            ' With several files selected, one yes/no prompt covers the whole batch except in
            ' monitor or FTP runs; No re-enables the controls and leaves.
            If i > 1 Then
                If Not DoingMonitorRun Then
                    If Not DoingFTPRun Then
                        Msg = "Import the " & CStr(i) & " selected files."
                        retB = MsgBox(Msg, MsgBoxStyle.YesNo)
                        If retB = MsgBoxResult.No Then
                            SetCtls(True)
                            GoTo PreDoIt_Exit
                        End If
                    End If
                End If
            End If
            ' The second walk does the work, taking the selected entries in list order.
            For TheFilePtr = 0 To filIIF.Items.Count - 1
                If filIIF.GetSelected(TheFilePtr) = True Then
                    AtLeastOneFile = True
                    Fn = filIIF.Items(TheFilePtr)
                    Pth = filIIF.Path
                    ' The folder is made to end in a backslash before joining, so "C:\In" and
                    ' "a.iif" give "C:\In\a.iif".
                    If Strings.Right(Pth, 1) <> "\" Then Pth = Pth & "\"

                    Msg = "Import " & Pth & Fn
                    If Not DoingMonitorRun Then
                        If Not DoingFileMapRun Then
                            ' A per-file prompt is shown only when exactly one file is selected
                            ' and no command is set, so a batch already confirmed above is not
                            ' asked again per file.
                            If i = 1 Then
                                If MyCommand = "" Then
                                    '22 September 2023
                                    'End user asked for a new option to Import then Close QuickBooks
                                    'it a.k.a. Open a company file, Import 1 file, Import another file , Close company
                                    'in this case it onlyl imports a single file and Msgbox confuses so..
                                    retB = MsgBox(Msg, MsgBoxStyle.YesNo)
                                    If retB = MsgBoxResult.No Then
                                        SetCtls(True)
                                        GoTo PreDoIt_Exit
                                    End If
                                    Me.lblMsg.Text = Msg
                                End If
                            End If
                        End If
                    End If

                    If chkFileMappingEnabled.Checked Then
                        If thisPV >= 9 Then
                            If CompaniesNdx > 0 Then
                                fnDebug("Pre Do It - Doing File Mapping ", 5, False, True, True)
                            End If
                        End If
                    End If

                    ' In a monitor run with a name set on frmQBFiles, multi-company handling runs
                    ' for this file; if it fails only pOutReason is set and the import goes on.
                    If thisPV >= 9 Then
                        If DoingMonitorRun Then
                            If frmQBFiles.txtQBNameFromFileB4.Text <> "" Then
                                If Not DoMontiorMultiCompanies(Fn, "") Then
                                    pOutReason = "Do Monitor Multiple Companies failed "
                                End If
                            End If
                        End If
                    End If

                    ' With account checking on, DoIt first runs with DoingCheck set; file 1 and
                    ' the text stream are closed afterwards, so the real import below reopens the
                    ' error log in append mode.
                    If Me.chkCheckAccnts.Checked Then
                        DoingCheck = True
                        OpenErrLog("REOPENAPPEND", True, True, Fn)
                        fnDebug("Pre Do It cmd Go Go Sub Do It Checking Accnts (1) ", 5, False, True, True)
                        DoIt("")
                        FileClose(1)
                        If Not GenTextStream Is Nothing Then
                            GenTextStream.Close()
                            GenTextStream = Nothing
                        End If

                        lblNavigateFileName.Text = ""
                        DoingCheck = False
                        ' The counts are shown for information only; the real import of the same
                        ' file follows whatever the user answers.
                        If TheCountsAR(0) > 0 Or TheCountsAR(1) > 0 Then
                            Msg = "There were " & CStr(TheCountsAR(0)) & " errors and " & CStr(TheCountsAR(1)) & " warnings - see " & Pth & TheErrFn
                            WriteErr("INFO" & vbTab & vbTab & vbTab & Msg, False, False)
                            retB = MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
                        End If
                    End If
                    OpenErrLog("REOPENAPPEND", True, True, Fn)
                    fnDebug("Pre Do It (2) filecnt=" & CStr(TheFilePtr) & " Name=" & Fn, 5, False, True, True)
                    ' A failed DoIt stops the whole batch only when retB holds Cancel; otherwise
                    ' the next selected file is tried.
                    If Not DoIt(pOutReason) Then
                        pOutReason = "Do It Failed " & pOutReason
                        If retB = MsgBoxResult.Cancel Then
                            GoTo PreDoIt_Exit
                        End If
                    End If

                End If
            Next TheFilePtr
            ' With nothing selected, an interactive run shows a message box while a monitor run
            ' only writes to the error log; both leave with PreDoIt False.
            If Not AtLeastOneFile Then
                SetCtls(True)
                If Not DoingMonitorRun Then
                    MsgBox("Nothing selected")
                Else
                    WriteErr("INFO" & vbTab & vbTab & vbTab & "No files meeting criterial to import", False, False)
                End If
                pOutReason = "nothing selected "
                GoTo PreDoIt_Exit
            End If
        Else
            fnDebug("cmd Go Go Sub Do It file (3) " & TheFFN, 5, False, True, True)
            If Not DoIt("") Then
                If retB = MsgBoxResult.Cancel Then
                    GoTo PreDoIt_Exit
                End If
            End If
        End If
        ' The label text is saved so the completion message can still show it after the label is
        ' changed.
        Dim MsgStr As String
        MsgStr = lblMsg.Text

        ' After all files: an unattended run without file mapping regenerates the lists and then
        ' closes; otherwise, with close-each-cycle checked, the company is closed and the caption
        ' goes back to the edition name.
        If thisPV >= 9 Then
            If Me.chkAllowUnattended.Checked Then
                If Not chkFileMappingEnabled.Checked Then
                    lblMsg.Text = "Complete - Regenerating lists"
                    Me.lblMsg.Refresh()
                    GetLists("")
                    lblMsg.Text = "Completed regen of list " & MsgStr
                    Me.lblMsg.Refresh()

                    QBClose("")
                End If
            Else

                If Me.chkCloseQBEachCycle.Checked = True Then
                    ' The company name is taken before QBClose so the closing message can still
                    ' show it.
                    MsgStr = QBCompanyName
                    fnDebug("Pre Do It Closing QuickBooks Company=" & QBCompanyName & " " & QBCompanyFileNameCurr, 5, False, True, True)
                    QBClose("")

                    lblMsg.Text = "Closed QuickBooks Company=" & MsgStr
                    Me.lblMsg.Refresh()
                    ' pvLevelsAR is indexed only when thisPV lies inside its bounds; any other
                    ' value shows "Unknown Edition".
                    If thisPV >= 0 And thisPV <= UBound(pvLevelsAR) Then
                        Me.Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "
                    Else
                        Me.Text = OrigCaption & " " & "Unknown Edition "
                    End If

                    WriteLog("INFO" & vbTab & vbTab & vbTab & lblMsg.Text, False, False, "", "", "", "", "", "")
                End If
            End If
        End If

        OpenErrLog("REOPENAPPEND", True, True, Fn)
        FileClose(1)
        If Not GenTextStream Is Nothing Then
            GenTextStream.Close()
            GenTextStream = Nothing
        End If
        WhereAT = "Go After Regen"
        ' Emptying Fn means the next run reads the file list again.
        Fn = ""
        filIIF.Refresh() 'refresh the file listbox so to allow repeat imports
        PreDoIt = True
PreDoIt_Exit:
        FileClose(1)
        ' Cleanup after this point ignores errors, so a failing stream close cannot re-enter the
        ' handler.
        On Error Resume Next
        If Not GenTextStream Is Nothing Then
            GenTextStream.Close()
            GenTextStream = Nothing
        End If
        fnDebug("Pre Do It Exit " & CStr(PreDoIt) & " " & pOutReason, 5, False, True, True)
        SetCtls(True)
        Exit Function
' Ern and Erd are taken from Err first, because the calls below can replace Err.
PreDoIt_ERROR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Pre Do it Err=" & CStr(Ern) & " " & Erd
        ' In testing mode the debugger stops and the failing statement is retried.
        If MyTesting Then
            Stop
            Resume
        End If

        If Strings.Left(WhereAT, Len(PreDoDoDisp)) = PreDoDoDisp Then
            Msg = Msg & " " & WhereAT
        End If

        ' Runtime error 70 (permission denied) is treated as a locked file: Yes retries the
        ' failing statement, while Cancel or No leaves through PreDoIt_Exit.
        If Ern = 70 Then
            Msg = "A file is locked by another process. Please free the file then YES or NO to TERMINATE" & vbCrLf & WhereAT
            DoErrorsNoReturnCancel(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If retB = vbCancel Then
                lblMsg.Text = "Canceled (PDIT01844)"
                Resume PreDoIt_Exit
            End If
            pOutReason = Msg
            If retB = vbYes Then
                Resume
            End If
            Resume PreDoIt_Exit
        ElseIf Ern = 53 Then
            ' For runtime error 53 (file not found) the list is refreshed and the run always
            ' leaves; retB is forced to Cancel whatever the answer was.
            Msg = "The file was not found. Please try again" & vbCrLf & vbCrLf & Msg & vbCrLf & vbCrLf & TheFFN
            filIIF.Refresh() 'refresh the file listbox so to allow repeat imports

            DoErrorsNoReturnCancel(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", _
                                   MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If retB = vbCancel Then
                lblMsg.Text = "Canceled (PDIT01844)"
                Resume PreDoIt_Exit
            End If
            retB = vbCancel
            pOutReason = Msg
            Resume PreDoIt_Exit
        Else
            If MyTesting Then
                Stop
                Resume
            End If
        End If

        ' Errors other than 70 and 53 reach this point and are logged again to the debug output.
        fnDebug("Pre Do It Err=" & CStr(Ern) & " " & Erd & " 2nd occurance", 5, False, True, True)
        ' Error 1030 skips the failing statement and carries on with the next one.
        If Ern = 1030 Then
            Resume Next
        End If

        ' Any remaining error is shown as critical; files are then closed and the run leaves with
        ' the message as its reason and PreDoIt still False.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        FileClose(1)
        If Not GenTextStream Is Nothing Then
            GenTextStream.Close()
            GenTextStream = Nothing
        End If
        pOutReason = Msg
        Resume PreDoIt_Exit
    End Function
End Class
