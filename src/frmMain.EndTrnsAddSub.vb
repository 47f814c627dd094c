Option Strict Off
Option Explicit On
Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finishes one TRNS record: posts the request built from its TRNS and SPL rows, then walks
    ''' every response. A failed response is parsed for the name of a missing item, account,
    ''' customer message, vendor, customer, term, class, sales rep, ship or payment method,
    ''' payee or entity. That name is added when the matching option allows, or the user is
    ''' asked, and control goes back to TryIt to resend. A successful response gets cleared
    ''' status, tax and total checks, custom fields and counters. InvDone empties the request
    ''' sets and per-record buffers; Jump1 skips the record and then runs InvDone.
    ''' </summary>
    Public Function EndTrnsAddSub(Optional ByRef pDoingInteral As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean

        Dim CC As String
        Dim PayeeFullname, TxnDate, RefNoStr, TrnLineAmtStr As String
        Dim NBS As String
        Dim i, P As Short
        Dim ET As String
        Dim TheVar As Object
        Dim VCStr As String
        Dim MyRequestset As IMsgSetRequest
        Dim ReqXmlLen As Integer
        Dim retries As Short, ErrsBefore As Integer
        Dim TotSplAmt, TotalSplAmtSplword, TotAmtDbl As Double
        Dim FoundStr, SubStr, FoundLines As String
        Dim strs() As String
        Dim SplRW As Short
        Dim SavedResponse As IResponse
        Dim sIIFTrnsTypeStr As String
        Dim FoundThere, nm2, DSStr, EMailStr As String
        Dim RespCount, RC As Short
        Dim MessagStr() As Object
        Dim WhichRowTrns, FullnameStr, FoundAdrs2, FoundAdrs As String
        Dim Ern, X, X1, IBa As Short
        Dim CustNotDefinedStr, EndTrnsAddSubRow, sInfoLine, FoundTrans, CheckRefNo As String
        Dim DoTotAmtCheck As Boolean
        Dim TheVarTrnsType As Object

        ' Passed to qbDoRequest as the name of this caller.
        Const ChkSumSourceName As String = "End Trns Add Sub"

        Dim MsgTerm As String = ""
        ' Runtime errors go to EndTrnsAddSubErr. It steps past a few known error numbers; for
        ' any other error it reports, clears the request sets and resumes at InvDone.
        On Error GoTo EndTrnsAddSubErr
        Dim FoundVC As String = ""
        CommonM.fnDebug("End Trns AddSub entered " & CommonM.saveNdx, 5, False, True, True)
        CommonM.DoEvents()
        ' A stop request is honoured before anything is posted. The flag is consumed and retB
        ' is set to 2, the value the rest of this code treats as Cancel, so later checks of
        ' retB see a cancel.
        If aIIFImporterM.bStop Then
            aIIFImporterM.bStop = False
            CommonM.retB = MsgBoxResult.Cancel
            lblMsg.Text = "Stopped"
            GoTo InvDone
        End If

        ' Per-record flags and the retry counter start from zero for each TRNS. retries counts
        ' failed responses and caps the TryIt loop further down.
        bInTrns = False
        aIIFImporterM.IX = 0
        aIIFImporterM.RPDoing = ""
        aIIFImporterM.CMDoing = ""
        retries = 0 : ErrsBefore = CommonM.TheCountsAR(0)

        ' CC receives the TRNS document number. An empty number skips the duplicate check
        ' entirely.
        CommonM.GetIfThere(CC, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfDOCNUM, CommonHeaderM.TrnsFlds, False, 0, False, True, True, True, True)
        If Len(CC) > 0 Then
            CommonM.B = DoDupCheck(CC, "")
            ' retB holds the last dialog result in the MsgBoxResult numbering: 2 is Cancel, 6
            ' is Yes, 7 is No. Cancel ends the record through InvDone. A duplicate reported
            ' with retB 7 is logged as INFO and the record is skipped via Jump1.
            If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
            If CommonM.B AndAlso CommonM.retB = MsgBoxResult.No Then
                CommonM.WriteLog("INFO" & Chr(9) & CommonM.InCnt & Chr(9) & aIIFImporterM.TheName & Chr(9) & "Duplicate ref number " & CC & " skipping " & Chr(9) & CC, False, False, "", "", "", "", "", "")
                GoTo Jump1
            End If
        End If

        ' The cached bill-payment scan runs only when duplicate checking for receivables is
        ' not set to None, the SPLs of this record are not being skipped, and MyTesting is on.
        ' The cache it reads is filled further down from each successful bill payment check
        ' response.
        If optDupReceivablesNone.Checked = False Then
            If CommonM.SkipSPLs = False Then

                If CommonM.MyTesting = True Then
                    For i = 0 To qbCommon.BillPaymentCachePtr - 1
                        ' Payee, date and check number come from the BillPaymentCheckAdd
                        ' request being built, and the amount comes from the TRNS row. The
                        ' same four values are therefore compared against every cached entry.
                        qbCommon.QBGetValFN(qbCommon.BillPaymentCheckAdd.PayeeEntityRef, PayeeFullname, False, False)
                        qbCommon.QBGetVal(qbCommon.BillPaymentCheckAdd.TxnDate, TxnDate, False, False, False, False)
                        qbCommon.QBGetVal(qbCommon.BillPaymentCheckAdd.ORCheckPrint.RefNumber, RefNoStr, False, False, False, False)
                        TrnLineAmtStr = CommonHeaderM.TrnsFlds(CommonHeaderM.tNdxAR(CommonHeaderM.pgmfAMOUNT))

                        If qbCommon.BillPaymentCacheNameAR(i) = PayeeFullname Then
                            ' Dates are compared after CDate, so two different text forms of
                            ' the same date still match.
                            If CDate(qbCommon.BillPaymentCacheDateAR(i)) = CDate(TxnDate) Then
                                If RefNoStr = qbCommon.BillPaymentCacheRefNoAR(i) Then
                                    If RefNoStr = qbCommon.BillPaymentCacheRefNoAR(i) Then
                                        ' The TRNS amount is negated before the comparison: a
                                        ' TRNS amount of -250.00 matches a cached check amount
                                        ' of 250.00.
                                        If -Val(TrnLineAmtStr) = Val(qbCommon.BillPaymentCacheAmtAR(i)) Then

                                            MsgTerm = "Duplicate check#=" & RefNoStr & ", name=" & PayeeFullname & ", Date=" & TxnDate & ", rec# " & CommonM.InCnt
                                            NBS = "ERROR"

                                            ' Cancel aborts the import through InvDone. Both Yes
                                            ' and No skip this record through Jump1, so the
                                            ' matched record is not posted on either answer.
                                            CommonM.DoErrorsNoReturn(MsgTerm, NBS & Chr(9) & CommonM.InCnt & Chr(9) & TrnLineAmtStr & Chr(9) & MsgTerm, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                                            If CommonM.retB = MsgBoxResult.Cancel Then
                                                lblMsg.Text = "Operation Aborted (2929A)"
                                                SetCtls(True)
                                                GoTo InvDone

                                            Else
                                                GoTo Jump1

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If
                    Next

                End If

            End If

        End If

        ' With neither request set present there is nothing to send, so the record ends at
        ' InvDone without posting.
        If qbCommon.RequestMsgSet Is Nothing And qbCommon.WhichRequestMsgSet Is Nothing Then
            CommonM.fnDebug("End Trns Add Sub Request Msg Set is Nothing incnt=" & CommonM.InCnt, 5, False, True, True)
            GoTo InvDone
        Else
            If qbCommon.WhichRequestMsgSet Is Nothing Then
                ' A request whose XML is no longer than ClearMsgLen plus 5 characters is
                ' treated as holding no queued requests and is not sent. The same length test
                ' is applied to WhichRequestMsgSet below when that set is present.
                If Len(qbCommon.RequestMsgSet.ToXMLString()) <= qbCommon.ClearMsgLen + 5 Then
                    CommonM.fnDebug("End Trns Add Sub Request Msg Set is Nothing incnt=" & CommonM.InCnt, 5, False, True, True)
                    GoTo InvDone
                End If
            End If

            If Not qbCommon.WhichRequestMsgSet Is Nothing Then
                If Len(qbCommon.WhichRequestMsgSet.ToXMLString()) <= qbCommon.ClearMsgLen + 5 Then
                    CommonM.fnDebug("End Trns Add Sub Which Request Msg Set is Nothing incnt=" & CommonM.InCnt, 5, False, True, True)
                    GoTo InvDone
                End If
            End If

        End If
        On Error GoTo EndTrnsAddSubErr

        ' When vendor credits are pending, DoVCApplies is run against BillPaymentCheckAdd.
        ' Entries whose TxnID is still non-empty afterwards are summed as leftovers in D2.
        If aIIFImporterM.BpVcPtr > 0 Then
            TheVar = VCStr
            aIIFImporterM.DoVCApplies(TheVar, qbCommon.BillPaymentCheckAdd)
            VCStr = TheVar
            ET = ""
            CommonM.D2 = 0
            For P = 0 To aIIFImporterM.BpVcPtr - 1
                If aIIFImporterM.BpVcTxnIDAR(P) <> "" Then
                    ET = "Leftover unapplied Vendor Credit memo rec#=" & CommonM.InCnt & " name=" & aIIFImporterM.TheName & " refno=" & aIIFImporterM.TheRefNo
                    ' Example: two leftover credits of 30.00 and 20.00 give D2 = 50.00, which
                    ' the warning reports as Amt=50.00.
                    CommonM.D2 += aIIFImporterM.BpVcAmtDblAR(P)
                End If
            Next

            ' The warning and the reset of the three vendor-credit arrays happen only when the
            ' leftovers sum to a non-zero amount. Leftovers that cancel out to zero are left
            ' as they are here.
            If CommonM.D2 <> 0 Then
                ET = ET & ", Amt=" & VB6.Format(CommonM.D2, "0.00") & " date=" & aIIFImporterM.TheDate
                CommonM.DoErrorsNoReturn(ET, "WARNING" & Chr(9) & CommonM.InCnt & Chr(9) & Format(CommonM.D2, "0.00") & Chr(9) & ET, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                ' ReDim to a single slot drops every vendor-credit entry, so the next bill
                ' payment starts with none.
                aIIFImporterM.BpVcPtr = 0
                ReDim aIIFImporterM.BpVcAmtDblAR(0)
                ReDim aIIFImporterM.BpVCAPAccntAR(0)
                ReDim aIIFImporterM.BpVcTxnIDAR(0)
            End If

        End If

        ' Records flagged DoingCheck stop here without being posted by this method; InvDone
        ' still clears the request sets.
        If aIIFImporterM.DoingCheck Then
            GoTo InvDone
        End If
        On Error GoTo EndTrnsAddSubErr

        ' Posting uses WhichRequestMsgSet when one is selected, otherwise RequestMsgSet.
        MyRequestset = qbCommon.RequestMsgSet
        If Not qbCommon.WhichRequestMsgSet Is Nothing Then
            MyRequestset = qbCommon.WhichRequestMsgSet
        End If

        ' ReqXmlLen is measured once, before the retry loop, so resends do not change it.
        ' Further down it decides whether an unrecognised error gets the general prompt.
        ReqXmlLen = Len(MyRequestset.ToXMLString())
' Retry point: every handler that adds a missing list element, or gets a Yes answer, comes back
' here and resends the same request. retries rises by one per failed response, and past 20 the
' record is skipped through Jump1.
TryIt:

        If retries > 20 Then
            GoTo Jump1
        End If

        CommonM.DoEvents()
        ' DoEvents runs and the stop flag is checked on every pass, so a stop pressed while
        ' retrying ends the record at InvDone.
        If aIIFImporterM.bStop = True Then
            aIIFImporterM.bStop = False
            GoTo InvDone
        End If

        ' The balance check runs only when the current row starts with TRNS and saveAR holds
        ' at least two saved lines.
        If Not CommonHeaderM.TrnsFlds Is Nothing AndAlso CommonHeaderM.TrnsFlds.Length > 1 AndAlso CommonHeaderM.TrnsFlds(0) = "TRNS" AndAlso Not CommonM.saveAR Is Nothing AndAlso CommonM.saveAR.Length > 1 Then
            TotalSplAmtSplword = 0
            TotSplAmt = 0
            FoundStr = ""

            ' TotSplAmt starts as the TRNS amount and the SPL amounts are added to it. A
            ' balanced transaction sums to zero because the SPL amounts carry the opposite
            ' sign. With no amount field on the TRNS row (B4 False) the check is skipped.
            CommonM.GetIfThere(FoundStr, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfAMOUNT, CommonHeaderM.TrnsFlds, False, 0, CommonM.B4, True, True, True, True)
            If CommonM.B4 = True Then
                TotSplAmt = CommonM.FixVal(FoundStr, False, True)
                ' Index 0 of saveAR is left out of the sum. Each later entry is split with
                ' ParsingDlm before its amount and item are read.
                For SplRW = 1 To CommonM.saveAR.Length - 1
                    FoundLines = CommonM.saveAR(SplRW)
                    strs = CommonM.Parser2StringArray(FoundLines, aIIFImporterM.ParsingDlm, True, pOutReason)
                    CommonM.GetIfThere(SubStr, CommonHeaderM.sNdxAR, CommonHeaderM.pgmfAMOUNT, strs, False, 0, CommonM.B4, True, True, True, True)
                    ' Jump2 lies outside this loop, so a SPL without an amount field ends the
                    ' whole balance check and goes straight to posting.
                    If CommonM.B4 = False Then GoTo Jump2
                    CommonM.GetIfThere(FoundLines, CommonHeaderM.sNdxAR, CommonHeaderM.pgmFInvItem, strs, False, 0, CommonM.B3, True, True, True, True)
                    ' An empty amount falls through to AddSplAmt. A numeric amount is added
                    ' unless it contains a percent sign or its item contains SUBTOTAL or
                    ' SUB-TOTAL in any case. Those cases, and any non-numeric amount, jump to
                    ' Jump2 and end the check without comparing.
                    If SubStr <> "" Then
                        If IsNumeric(SubStr) = True Then
                            If SubStr.Contains("%") Then GoTo Jump2
                            If FoundLines = "" Then GoTo AddSplAmt

                            If FoundLines.ToUpper.Contains("SUBTOTAL") = False Then
                                If FoundLines.ToUpper.Contains("SUB-TOTAL") = False Then GoTo AddSplAmt
                            End If

                        End If
                        GoTo Jump2

                    End If

AddSplAmt:
                    ' FixVal turns the amount text into a number for the running SPL total.
                    TotalSplAmtSplword = TotalSplAmtSplword + CommonM.FixVal(SubStr, False, True)

                    ' TDS 13
                    If qbCommon.QBCountry <> "US" Then
                        ' Outside the US the VAT amount of the SPL is added as well, so a
                        ' 100.00 line with 20.00 VAT contributes 120.00 to the total.
                        CommonM.GetIfThere(SubStr, CommonHeaderM.sNdxAR, CommonHeaderM.fVatAmt, strs, False, 0, CommonM.B5, True, True, True, True)
                        If SubStr <> "" Then
                            If CommonM.B5 = True Then
                                TotalSplAmtSplword = TotalSplAmtSplword + CommonM.FixVal(SubStr, False, True)
                            End If
                        End If
                    End If

                Next
                ' Example: TRNS 100.00 with SPLs of -60.00 and -39.50 gives TotalSplAmtSplword
                ' -99.50 and TotSplAmt 0.50. That is at least 0.01, so the out-of-balance
                ' warning is raised. SPLs of -60.00 and -40.00 sum to 0 and pass silently.
                TotSplAmt = TotSplAmt + TotalSplAmtSplword
                If System.Math.Abs(TotSplAmt) >= 0.01 Then
                    ' The warning is suppressed when chkTransBalanceDontCheck is ticked.
                    ' Otherwise only a Cancel result stops the record; any other answer goes
                    ' on to post the unbalanced transaction.
                    If Not aIIFImporterM.FormMain.chkTransBalanceDontCheck.Checked Then
                        pOutReason = "Trans is out of balance, TRNS amount=" & FoundStr & " SPLs amount=" & Format(TotalSplAmtSplword, CommonM.FormatAmt) & " Diff=" & Format(TotSplAmt, CommonM.FormatAmt) & " rec#=" & CommonM.InCntWorkingOn
                        CommonM.DoErrorsNoReturnCancelStop(pOutReason, "WARNING" & Chr(9) & CommonM.InCntWorkingOn & Chr(9) & aIIFImporterM.TheName & Chr(9) & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                    End If

                End If

            End If

        End If
' Posting point; the balance check jumps here when it ends early.
Jump2:
        ' qbDoRequest sends MyRequestset, with qbCommon.ResponseMsgSet passed for the reply.
        ' Its result becomes the return value, and the response loop below sets it to True
        ' again for each successful response.
        EndTrnsAddSub = qbCommon.qbDoRequest(ChkSumSourceName, True, MyRequestset, qbCommon.ResponseMsgSet, True, False, qbCommon.OrLineCollection, False, False, False, "", qbCommon.TxnID, "", False, "", pOutReason)

        ' The sort list and the assembly and group flags are cleared after every post,
        ' successful or not, so they do not carry into the next record.
        aIIFImporterM.FormInternal.cboSort.Items.Clear()

        aIIFImporterM.bInItemAssembly = False
        aIIFImporterM.bInItemGroup = False

        ' A failed post stops on Cancel or on a pending stop. A stop here also sets retB to 2
        ' and resets bStopIgnore.
        If Not EndTrnsAddSub Then
            If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
            If aIIFImporterM.bStop = True Then
                aIIFImporterM.bStopIgnore = False
                CommonM.retB = MsgBoxResult.Cancel
                GoTo InvDone
            End If
            ' When the main post fails, a terms-discount credit memo created for this record
            ' is deleted, unless credit memo applies are in progress. TheCountsAR(11) counts
            ' each deletion.
            If aIIFImporterM.TermsDiscountCMTxnID <> "" AndAlso aIIFImporterM.DoingCMAppliesBol = False Then
                ' qbCommon.Response is saved before TxnDelSub and restored after it, so the
                ' response loop below works with the value left by the failed post.
                SavedResponse = qbCommon.Response
                If aIIFImporterM.TxnDelSub(aIIFImporterM.TermsDiscountCMTxnID, ENTxnDelType.tdtCreditMemo, CommonM.InCnt, "") = False Then
                    MsgTerm = "Payment Credit Memo was not able to be deleted "
                    CommonM.DoErrorsNoReturnStd(MsgTerm, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
                    If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                Else
                    CommonM.TheCountsAR(11) = CommonM.TheCountsAR(11) + 1
                End If
                qbCommon.Response = SavedResponse
            End If

        Else
            ' After a successful post, the follow-up work is chosen by the IIF transaction
            ' type and the paid flag read from the TRNS row.
            CommonM.GetIfThere(sIIFTrnsTypeStr, CommonHeaderM.tNdxAR, CommonHeaderM.pgmFTRNSTYPE, CommonHeaderM.TrnsFlds, True, 0, False, True, True, True, True)

            CommonM.GetIfThere(FoundVC, CommonHeaderM.tNdxAR, CommonHeaderM.pgmFPaid, CommonHeaderM.TrnsFlds, True, 0, False, True, True, True, True)
            ' A credit memo with pending invoice posts takes its TxnID from the response
            ' detail and hands over to DoCreditInvoiceModPosts. A failure there stops the
            ' record only on Cancel.
            If sIIFTrnsTypeStr = "CREDIT MEMO" AndAlso aIIFImporterM.CMTrnsToPostNdx > 0 Then
                qbCommon.CreditMemoRet = qbCommon.Response.Detail
                aIIFImporterM.TheCMTxnID = qbCommon.CreditMemoRet.TxnID.GetValue()
                If qbCommon.DoCreditInvoiceModPosts(pOutReason) = False Then
                    If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                End If
            ElseIf aIIFImporterM.FormMain.chkMarkInvIfPaid.Checked = True AndAlso sIIFTrnsTypeStr = "INVOICE" AndAlso FoundVC = "Y" Then
                ' An invoice marked paid (paid field Y with chkMarkInvIfPaid ticked) gets a
                ' matching payment. Customer ListID and AR account come from the returned
                ' invoice and the amount from the TRNS row. VCStr is first set to the invoice
                ' TxnID and then passed to GetIfThere for the payment-method field before it
                ' reaches ReceivePaymentAddSub.
                If FoundVC = "Y" Then
                    qbCommon.InvoiceRet = qbCommon.Response.Detail
                    VCStr = qbCommon.InvoiceRet.TxnID.GetValue()
                    CommonM.GetIfThere(VCStr, CommonHeaderM.tNdxAR, CommonHeaderM.fPAYMETH, CommonHeaderM.TrnsFlds, True, 0, False, True, True, True, True)
                    FoundThere = qbCommon.InvoiceRet.CustomerRef.ListID.GetValue()
                    CommonM.GetIfThere(FoundLines, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfAMOUNT, CommonHeaderM.TrnsFlds, False, 0, False, True, True, True, True)
                    ' The invoice is counted in TheCountsAR(2) and logged as Added before the
                    ' payment is created.
                    CommonM.TheCountsAR(2) = CommonM.TheCountsAR(2) + 1
                    CommonM.DoWriteLog("", "", "", "", "TRNS", "", qbCommon.InvoiceRet, "Added")
                    nm2 = qbCommon.InvoiceRet.ARAccountRef.FullName.GetValue()
                    ' A non-empty cboRPAccntAR replaces the invoice's AR account for the
                    ' payment, after B4DLM processes the combo text.
                    If cboRPAccntAR.Text <> "" Then nm2 = CommonM.B4DLM(cboRPAccntAR.Text, "", "", Nothing, "")
                    qbCommon.ReceivePaymentAddSub("", FoundThere, DSStr, aIIFImporterM.TheRefNo, FoundLines, VCStr, "Invoice Paid Indicator", "", False, True, qbCommon.TxnID, True, True, nm2, "", pOutReason)
                End If
            ElseIf sIIFTrnsTypeStr = "INVOICE" AndAlso CommonM.thisPV >= 7 AndAlso chkInvoiceAutoApply.Checked = True Then
                If ReceivePaymentsModule.DoInvoicesAutoApply(qbCommon.InvoiceRet, pOutReason) = False Then
                    If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                End If
            Else
                CommonM.fnDebug("End Trns Add sub - Find me-TT=" & sIIFTrnsTypeStr & " PV=" & CommonM.thisPV & " chkInvoiceAutoApply.Checked=" & CStr(chkInvoiceAutoApply.Checked), 5, False, True, True)
            End If

            ' While credit memo applies run, a CMApply OK line is written, showing any
            ' remaining RunningPaymentAmtDbl as the unapplied amount.
            If aIIFImporterM.DoingCMAppliesBol = True Then
                EMailStr = ""
                If aIIFImporterM.RunningPaymentAmtDbl <> 0 Then EMailStr = Format(aIIFImporterM.RunningPaymentAmtDbl, "0.00") & Chr(9) & "Unapplied)"
                CommonM.WriteErr("CMApply" & Chr(9) & "OK" & Chr(9) & aIIFImporterM.TheName & Chr(9) & aIIFImporterM.TheAmt & Chr(9) & aIIFImporterM.TheDate & Chr(9) & EMailStr, False, False)
            End If
        End If

        ' Every response in the set is added to TheCountsAR(7), which also drives the trial
        ' limit below. BpVcPtr is cleared so vendor credits do not carry to the next record.
        aIIFImporterM.RPTotalSoFarDbl = 0
        RespCount = qbCommon.ResponseMsgSet.ResponseList.Count
        CommonM.TheCountsAR(7) = CommonM.TheCountsAR(7) + RespCount
        aIIFImporterM.BpVcPtr = 0
        ReDim MessagStr(aIIFImporterM.BpVcPtr + 10)
        ' In trial mode the import ends with a message box once TheCountsAR(7) reaches
        ' pvTrialMax. A pvTrialMax of zero or less leaves the limit off.
        If CommonM.pvTrial = True Then
            If CommonM.TheCountsAR(7) >= CommonM.pvTrialMax Then
                If CommonM.pvTrialMax > 0 Then
                    MsgTerm = "Max Trial entities reached "
                    MsgBox(MsgTerm)
                    CommonM.retB = MsgBoxResult.Cancel
                    GoTo InvDone
                End If
            End If
        End If
        ' TotAmtDbl sums the amounts QuickBooks returns across all responses, for the total
        ' checks inside the loop and after it.
        TotAmtDbl = 0

        ' Each response is handled on its own. A failure branches to the name parsers below; a
        ' success goes to the cleared-status and total checks.
        For RC = 0 To qbCommon.ResponseMsgSet.ResponseList.Count - 1
            qbCommon.Response = qbCommon.ResponseMsgSet.ResponseList.GetAt(RC)
            MsgTerm = "Status: Code = " & qbCommon.Response.StatusCode & ", Message = " & qbCommon.Response.StatusMessage & ", Severity = " & qbCommon.Response.StatusSeverity & vbCrLf & vbCrLf & "Rec#=" & CommonM.InCnt
            qbCommon.StatusCode = qbCommon.Response.StatusCode
            qbCommon.StatusMessage = qbCommon.Response.StatusMessage
            FoundAdrs2 = ""
            WhichRowTrns = qbCommon.Response.Type.GetAsString
            ' WhichRowTrns keeps the response type name without its last two characters.
            WhichRowTrns = Strings.Left(WhichRowTrns, Len(WhichRowTrns) - 2)
            ' A status of 530 is neither retried nor treated as success; that response is
            ' passed over and the loop moves on. Any other non-zero status counts as a
            ' failure, increments retries, and writes both XML messages to the debug log.
            If qbCommon.StatusCode <> 0 Then
                If qbCommon.StatusCode <> 530 Then
                    retries = retries + 1
                    CommonM.fnDebug(MsgTerm, 5, False, True, True)
                    CommonM.fnDebug("ResponseXML " & qbCommon.ResponseMsgSet.ToXMLString(), 5, False, True, True)

                    If MyRequestset Is Nothing Then
                        CommonM.fnDebug("Response Msg set is nothing", 5, False, True, True)
                    Else
                        CommonM.fnDebug("RequestXML " & MyRequestset.ToXMLString(), 5, False, True, True)

                    End If

                    ' Example: for a message containing QuickBooks Item "Widget A" in the
                    ' Invoice, the text after the phrase is "Widget A" in the Invoice. The
                    ' quote search from position 2 finds the closing quote, leaving "Widget A,
                    ' and removing the quotes gives Widget A. An empty result becomes -name is
                    ' blank-.
                    Ern = InStr(MsgTerm, "QuickBooks Item")
                    If Ern > 0 Then
                        FullnameStr = Trim(Mid(MsgTerm, Ern + Len("QuickBooks Item")))
                        Ern = InStr(2, FullnameStr, Chr(34))
                        If Ern > 0 Then FullnameStr = Trim(Mid(FullnameStr, 1, Ern - 1))

                        X1 = InStr(FullnameStr, Chr(34) & " in the ")
                        If X1 > 0 Then
                            FullnameStr = Strings.Left(FullnameStr, X1 - 1)
                        End If

                        FullnameStr = Replace(FullnameStr, Chr(34), "")
                        If Len(Trim(FullnameStr)) = 0 OrElse FullnameStr = Chr(34) & Chr(34) Then
                            FullnameStr = "-name is blank-"
                        End If
                        MsgTerm = "Item (" & FullnameStr & ") in  transaction (" & qbCommon.InvNo & ")  not defined in QuickBooks. Enter YES after you Fix it." & vbCrLf & qbCommon.Response.StatusMessage & vbCrLf & "rec# " & CommonM.InCnt - 1
                        ' The not-defined wording and the clipboard copy apply only when the
                        ' status is 3140 and the message says does not exist. Any other item
                        ' error gets the is-in-error wording. The clipboard copy is skipped
                        ' once bClipBoardDisabled is set.
                        If qbCommon.StatusCode <> 3140 OrElse InStr(qbCommon.StatusMessage, "does not exist") = 0 Then
                            MsgTerm = "Item (" & FullnameStr & ") in  transaction (" & qbCommon.InvNo & ") is in error" & vbCrLf & qbCommon.Response.StatusMessage & vbCrLf & "rec# " & CommonM.InCnt - 1
                        ElseIf CommonM.bClipBoardDisabled = False Then
                            My.Computer.Clipboard.Clear()
                            My.Computer.Clipboard.SetText(FullnameStr)
                        End If
                        ' retB is zeroed before DoInvItem, so a 6 seen afterwards can only
                        ' come from within that call. In that case the request is resent at
                        ' once.
                        CommonM.retB = 0
                        If chkAddItem.Checked = True OrElse chkQBIIFSimulation.Checked Then
                            If DoInvItem(pOutReason) = False Then CommonM.retB = 0
                        End If
                        If CommonM.retB = MsgBoxResult.Yes Then
                            GoTo TryIt
                        End If

                        ' If nothing was resent, the user chooses. Yes resends after the item
                        ' has been corrected in QuickBooks, Cancel stops the import, and No
                        ' saves and skips the record via Jump1.
                        CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm & Chr(9) & FullnameStr, "YES for you to FIX in " & CommonM.AccntAP & " first, NO to continue, CANCEL the IMPORT", MsgBoxStyle.YesNoCancel, -4, False, False, True, True)

                        If CommonM.retB = MsgBoxResult.Cancel Then
                            SetCtls(True)
                            lblMsg.Text = "Operation Stopped (221)"
                            GoTo InvDone
                        End If
                        If CommonM.retB = MsgBoxResult.Yes Then GoTo TryIt

                        DoSaveS()
                        GoTo Jump1
                    End If

                    ' Now go add it
                    Ern = InStr(MsgTerm, "There is an invalid reference to QuickBooks Deposit To Account " & Chr(34))
                    X1 = InStr(MsgTerm, "does not exist in the list")
                    ' A missing Deposit To account is added as a bank account only when
                    ' chkDynaAddAccnts is ticked and the does-not-exist text follows the
                    ' account phrase. The name is the text between the quote that ends the
                    ' phrase and the next quote.
                    If chkDynaAddAccnts.Checked = True AndAlso Ern > 0 AndAlso X1 > Ern Then
                        Ern = Ern + Len("There is an invalid reference to QuickBooks Deposit To Account " & Chr(34))
                        X1 = InStr(Ern, MsgTerm, Chr(34))
                        If X1 > Ern Then
                            FoundAdrs2 = Trim(Mid(MsgTerm, Ern, X1 - Ern))

                            If Not qbCommon.AccountAddSub(FoundAdrs2, ENAccountType.atBank, "", "", "", "", "", "", pOutReason) Then
                                ' A failed account add returns False straight away on Cancel.
                                ' Otherwise the later parsers still get a chance at this
                                ' response.
                                If CommonM.retB = MsgBoxResult.Cancel Then Return False
                            Else
                                GoTo TryIt
                            End If
                        End If
                    End If

                    ' Mid at Ern + 20 starts at Message, just past QuickBooks Customer, so the
                    ' first quote found from position 2 opens the name. Example: QuickBooks
                    ' Customer Message "Thank you" in the Invoice yields Thank you after
                    ' cutting at the closing quote.
                    Ern = InStr(MsgTerm, "QuickBooks Customer Message ")
                    If Ern > 0 Then
                        FullnameStr = Trim(Mid(MsgTerm, Ern + 20))
                        Ern = InStr(2, FullnameStr, Chr(34))
                        If Ern > 0 Then
                            FullnameStr = Trim(Mid(FullnameStr, Ern + 1))
                        End If
                        X1 = InStr(2, FullnameStr, Chr(34))
                        If X1 > 0 Then FullnameStr = Strings.Left(FullnameStr, X1 - 1)
                        FullnameStr = Replace(FullnameStr, Chr(34), "")
                        If Len(Trim(FullnameStr)) = 0 OrElse FullnameStr = Chr(34) & Chr(34) Then
                            FullnameStr = "-name is blank-"
                        End If
                        ' In simulation mode the message is added without asking, with retB
                        ' forced to 6. Otherwise the user is asked, with the name copied to
                        ' the clipboard first.
                        If chkQBIIFSimulation.Checked = False Then
                            MsgTerm = "Customer message" & vbNewLine & FullnameStr & vbNewLine & "in  transaction (" & qbCommon.InvNo & ")  not defined in QuickBooks. Enter YES after you Fix it." & vbNewLine & qbCommon.StatusMessage
                            If CommonM.bClipBoardDisabled = False Then
                                My.Computer.Clipboard.Clear()
                                My.Computer.Clipboard.SetText(FullnameStr)
                            End If

                            CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm & Chr(9) & FullnameStr, "YES to Fix, NO to Skip, Cancel to STOP Import", MsgBoxStyle.YesNoCancel, -9, False, False, True, True)
                            If CommonM.retB = MsgBoxResult.Cancel Then
                                SetCtls(True)
                                lblMsg.Text = "Operation Stopped (221)"
                                GoTo InvDone
                            End If
                        Else
                            CommonM.retB = MsgBoxResult.Yes
                        End If
                        If CommonM.retB = MsgBoxResult.Yes Then

                            ' When the add fails, the user can answer Yes to resend, No to
                            ' skip or Cancel to stop. After a successful add the request is
                            ' resent if retB is still 6.
                            If qbCommon.CustomerMsgAddSub(FullnameStr, Nothing, Nothing) = False Then
                                MsgTerm = "Add Function did not work - YES after it is fixed in " & CommonM.AccntAP & " or NO to contintue, CANCEL to abort Rec#=" & CommonM.InCnt
                                CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm, "YES to Fix, NO to Skip, Cancel to STOP Import", MsgBoxStyle.YesNoCancel, -4, False, False, True, True)
                                If CommonM.retB = MsgBoxResult.Cancel Then
                                    SetCtls(True)
                                    lblMsg.Text = "Operation aborted (32123)"
                                    GoTo InvDone
                                ElseIf CommonM.retB <> MsgBoxResult.Yes Then
                                    GoTo Jump1
                                End If

                            Else
                                CommonM.WriteErr("Customer Msg " & FullnameStr & " added", False, False)
                            End If

                            If CommonM.retB = MsgBoxResult.Yes Then
                                GoTo TryIt
                            End If

                        End If

                        ' Any other outcome for a missing customer message skips the record.
                        GoTo Jump1
                    End If

                    Ern = InStr(MsgTerm, "invalid reference to QuickBooks Vendor")
                    ' This vendor handler runs only with chkAddVendorIfError ticked, and the
                    ' name is the text between the first pair of quotes after the phrase. A
                    ' successful add is counted in TheCountsAR(15) and resends. A failed add
                    ' prompts with pOutReason appended.
                    If Ern > 0 AndAlso chkAddVendorIfError.Checked = True Then
                        Ern = InStr(Ern, MsgTerm, Chr(34))
                        If Ern > 0 Then
                            Ern = Ern + 1
                            X1 = InStr(Ern, MsgTerm, Chr(34))
                            If X1 > 0 Then
                                FoundAdrs2 = Mid(MsgTerm, Ern, X1 - Ern)
                            End If
                        End If
                        If FoundAdrs2 <> "" Then
                            If aIIFImporterM.VendorAddSubIIFTrns(CommonHeaderM.tNdxAR, FoundAdrs2, "", True, pOutReason) = False Then
                                If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                                MsgTerm = "Add Function did not work - YES after it is fixed in " & CommonM.AccntAP & " or NO to contintue, CANCEL to abort Rec#=" & CommonM.InCnt & " " & pOutReason
                                CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm, "YES to Fix, NO to Skip, Cancel to STOP Import", MsgBoxStyle.YesNoCancel, -4, False, False, True, True)
                                If CommonM.retB = MsgBoxResult.Cancel Then
                                    SetCtls(True)
                                    lblMsg.Text = "Operation aborted (32123B)"
                                    GoTo InvDone
                                ElseIf CommonM.retB <> MsgBoxResult.Yes Then
                                    GoTo Jump1
                                End If

                            Else
                                CommonM.WriteErr("Vendor " & FoundAdrs2 & " added", False, False)
                                CommonM.TheCountsAR(15) = CommonM.TheCountsAR(15) + 1
                                GoTo TryIt
                            End If
                        End If
                    End If
                    IBa = 0
                    FoundAdrs2 = ""
                    Ern = InStr(LCase(MsgTerm), "invalid reference to quickbooks ")
                    If Ern = 0 Then
                        Ern = InStr(LCase(MsgTerm), "invalid reference to namelist:")
                        If Ern > 0 Then
                            IBa = Len("invalid reference to namelist:")
                        End If
                    Else
                        IBa = Len("invalid reference to quickbooks ")
                    End If
                    ' Once retries passes 10, every further failure that gets this far prompts
                    ' here, before the customer, terms, class and later parsers run. The item,
                    ' account, customer message and vendor handlers above still run first. Yes
                    ' resends, Cancel stops and No skips.
                    If retries > 10 Then
                        MsgTerm = "Failed to add transaction - " & qbCommon.StatusCode & " " & qbCommon.StatusMessage
                        CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm & Chr(9) & FoundAdrs2, "YES to Fix, NO to Skip, Cancel to STOP Import", MsgBoxStyle.YesNoCancel, -9, False, False, True, True)
                        If CommonM.retB = MsgBoxResult.Cancel Then
                            SetCtls(True)
                            lblMsg.Text = "Operation Stopped (221BB)"
                            GoTo InvDone
                        ElseIf CommonM.retB = MsgBoxResult.Yes Then
                            GoTo TryIt
                        End If
                        GoTo Jump1

                    End If

                    ' Missing customers are handed to EndTrnsAddSubCustNotDefined, and its
                    ' returned word picks the action. ExitFunction ends at InvDone, RetryIt
                    ' resends, SkipAndExit skips the record, and any other word lets the later
                    ' checks run.
                    Ern = InStr(MsgTerm, "QuickBooks Customer " & Chr(34))
                    If Ern > 0 Then
                        EndTrnsAddSubRow = EndTrnsAddSubCustNotDefined(CustNotDefinedStr, FoundAdrs2, pOutReason)
                        If EndTrnsAddSubRow = "ExitFunction" Then GoTo InvDone
                        If EndTrnsAddSubRow = "RetryIt" Then
                            GoTo TryIt
                        End If

                        If EndTrnsAddSubRow = "SkipAndExit" Then
                            GoTo Jump1
                        End If
                    End If

                    ' The terms name is taken from the text 20 characters past the match:
                    ' whatever lies between the first quote found from position 2 and the next
                    ' quote, with any leftover quotes removed.
                    X = InStr(MsgTerm, "reference to QuickBooks Term")
                    If X > 0 Then
                        FoundAdrs2 = Trim(Mid(MsgTerm, X + 20))
                        X = InStr(2, FoundAdrs2, Chr(34))
                        If X > 0 Then FoundAdrs2 = Trim(Mid(FoundAdrs2, X + 1))
                        X1 = InStr(2, FoundAdrs2, Chr(34))
                        If X1 > 0 Then FoundAdrs2 = Strings.Left(FoundAdrs2, X1 - 1)
                        FoundAdrs2 = Replace(FoundAdrs2, Chr(34), "")
                        ' Terms are added automatically here only in simulation mode. Example:
                        ' the name Net 30 splits into Net and 30, so 30 is passed as the due
                        ' days. Net alone (sarCnt 0), or Net followed by a non-number, passes
                        ' no due days.
                        If FoundAdrs2 <> "" AndAlso chkQBIIFSimulation.Checked = True Then
                            CommonM.sAR = Split(FoundAdrs2, " ")
                            CommonM.sarCnt = UBound(CommonM.sAR)
                            Dim TheDueDays As String = ""
                            If CommonM.sarCnt > 0 Then
                                If CommonM.sAR(0).ToUpper = "NET" AndAlso IsNumeric(CommonM.sAR(1)) Then
                                    TheDueDays = CommonM.sAR(1)
                                End If
                            End If
                            ' After a successful add, the new terms' ListID is read from
                            ' qbCommon.Response.Detail for the log, and the request is resent.
                            If qbCommon.StandardTermsAddSub(FoundAdrs2, TheDueDays, "", "", Nothing, "", pOutReason) Then
                                sInfoLine = "INFO" & Chr(9) & CommonM.InCntWorkingOn & Chr(9) & FoundAdrs2 & Chr(9) & "Terms" & FoundAdrs2 & " Added via ref=" & aIIFImporterM.TheRefNo & " Rec#=" & CommonM.InCntWorkingOn
                                qbCommon.StandardTermsRet = qbCommon.Response.Detail
                                FoundThere = qbCommon.StandardTermsRet.ListID.GetValue()
                                CommonM.DoWriteLog(FoundAdrs2, "", "", "", "Terms", FoundThere, qbCommon.StandardTermsRet, "Added")
                                GoTo TryIt
                            End If

                        End If
                        If Len(Trim(FoundAdrs2)) = 0 Or FoundAdrs2 = Chr(34) & Chr(34) Then
                            FoundAdrs2 = "-name is blank-"
                        End If
                        MsgTerm = "Terms (" & FoundAdrs2 & ") in  transaction (" & qbCommon.InvNo & ")  not defined in QuickBooks. Enter YES after you Fix it." & vbCrLf & qbCommon.Response.StatusMessage
                        If CommonM.bClipBoardDisabled = False Then
                            My.Computer.Clipboard.Clear()
                            My.Computer.Clipboard.SetText(FoundAdrs2)
                        End If

                        ' Only a Yes answer resends; No skips the record and Cancel stops the
                        ' import.
                        CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm & Chr(9) & FoundAdrs2, "YES to Fix, NO to Skip, Cancel to STOP Import", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                        If CommonM.retB = MsgBoxResult.Cancel Then
                            SetCtls(True)
                            lblMsg.Text = "Operation Stopped (221)"
                            GoTo InvDone
                        End If
                        If CommonM.retB = MsgBoxResult.Yes Then
                            If CommonM.retB = MsgBoxResult.Cancel Then
                                SetCtls(True)
                                lblMsg.Text = "Operation aborted (32123)"
                                GoTo InvDone
                            ElseIf CommonM.retB <> MsgBoxResult.Yes Then
                                GoTo Jump1
                            Else
                                GoTo TryIt
                            End If

                        End If

                        GoTo Jump1
                    End If

                    ' The class name is the text after the opening quote of the matched
                    ' phrase, up to the next quote found from position 2, with any remaining
                    ' quotes removed.
                    X = InStr(MsgTerm, "invalid reference to QuickBooks InvoiceLineItem Class " & Chr(34))
                    If X > 0 Then
                        X = X + Len("invalid reference to QuickBooks InvoiceLineItem Class " & Chr(34))
                        FoundAdrs2 = Trim(Mid(MsgTerm, X))
                        X = InStr(2, FoundAdrs2, Chr(34))
                        If X > 0 Then FoundAdrs2 = Trim(Strings.Left(FoundAdrs2, X - 1))
                        X1 = InStr(2, FoundAdrs2, Chr(34))
                        If X1 > 0 Then FoundAdrs2 = Strings.Left(FoundAdrs2, X1 - 1)
                        FoundAdrs2 = Replace(FoundAdrs2, Chr(34), "")

                        ' In simulation mode the class is added and the request resent. A
                        ' failed add that is not a Cancel ends the record with True as the
                        ' return value.
                        If chkQBIIFSimulation.Checked Then
                            If qbCommon.ClassAddSub(FoundAdrs2, "", "", Nothing, Nothing, pOutReason) = False Then
                                If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                                EndTrnsAddSub = True
                                GoTo InvDone
                            End If
                            GoTo TryIt

                        End If

                        MsgTerm = "Class (" & FoundAdrs2 & ") in  transaction (" & qbCommon.InvNo & ")  not defined in QuickBooks. Enter YES after you Fix it." & vbCrLf & qbCommon.Response.StatusMessage
                        If CommonM.bClipBoardDisabled = False Then
                            My.Computer.Clipboard.Clear()
                            My.Computer.Clipboard.SetText(FoundAdrs2)
                        End If

                        CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm & Chr(9) & FoundAdrs2, "YES to Fix, NO to Skip, Cancel to STOP Import", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                        If CommonM.retB = MsgBoxResult.Cancel Then
                            SetCtls(True)
                            lblMsg.Text = "Operation Stopped (221)"
                            GoTo InvDone
                        End If
                        If CommonM.retB = MsgBoxResult.Yes Then
                            If CommonM.retB = MsgBoxResult.Cancel Then
                                SetCtls(True)
                                lblMsg.Text = "Operation aborted (32123)"
                                GoTo InvDone
                            ElseIf CommonM.retB <> MsgBoxResult.Yes Then
                                GoTo Jump1
                            Else
                                GoTo TryIt

                            End If

                        End If

                        GoTo Jump1
                    End If

                    ' Sales rep names use the same 20-character offset and quote cutting as
                    ' terms. In simulation mode the name is passed twice to SalesRepAddSub,
                    ' and a failed add that is not a Cancel ends the record with True.
                    X = InStr(MsgTerm, "invalid reference to QuickBooks Sales Rep")
                    If X > 0 Then
                        FoundAdrs2 = Trim(Mid(MsgTerm, X + 20))
                        X = InStr(2, FoundAdrs2, Chr(34))
                        If X > 0 Then FoundAdrs2 = Trim(Mid(FoundAdrs2, X + 1))
                        X1 = InStr(2, FoundAdrs2, Chr(34))
                        If X1 > 0 Then FoundAdrs2 = Strings.Left(FoundAdrs2, X1 - 1)
                        FoundAdrs2 = Replace(FoundAdrs2, Chr(34), "")
                        If Len(Trim(FoundAdrs2)) = 0 OrElse FoundAdrs2 = Chr(34) & Chr(34) Then
                            FoundAdrs2 = "-name is blank-"
                        End If
                        If chkQBIIFSimulation.Checked = True Then
                            If qbCommon.SalesRepAddSub(FoundAdrs2, FoundAdrs2, "", Nothing, "", "", True, "O", pOutReason) = False Then

                                If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                                EndTrnsAddSub = True
                                GoTo InvDone
                            End If
                            GoTo TryIt

                        End If

                        MsgTerm = "SalesRep (" & FoundAdrs2 & ") in  transaction (" & qbCommon.InvNo & ")  not defined in QuickBooks. Enter YES after you Fix it." & vbCrLf & qbCommon.Response.StatusMessage
                        If CommonM.bClipBoardDisabled = False Then
                            My.Computer.Clipboard.Clear()
                            My.Computer.Clipboard.SetText(FoundAdrs2)
                        End If

                        CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm & Chr(9) & FoundAdrs2, "YES to Fix, NO to Skip, Cancel to STOP Import", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                        If CommonM.retB = MsgBoxResult.Cancel Then
                            SetCtls(True)
                            lblMsg.Text = "Operation Stopped (221)"
                            GoTo InvDone
                        End If
                        If CommonM.retB = MsgBoxResult.Yes Then
                            If CommonM.retB = MsgBoxResult.Cancel Then
                                SetCtls(True)
                                lblMsg.Text = "Operation aborted (32123)"
                                GoTo InvDone
                            ElseIf CommonM.retB <> MsgBoxResult.Yes Then
                                GoTo Jump1
                            Else
                                GoTo TryIt

                            End If

                        End If

                        GoTo Jump1
                    End If

                    ' Ship methods: with chkDynaAddShipMethod off, the user is asked and only
                    ' Yes resends; every other answer, Cancel included, skips the record. With
                    ' it on, the method is added without asking and the request is resent; a
                    ' failed add stops only on Cancel and otherwise skips through Jump1.
                    X = InStr(MsgTerm, "reference to QuickBooks Ship")
                    If X > 0 Then
                        FoundAdrs2 = Trim(Mid(MsgTerm, X + 20))
                        X = InStr(2, FoundAdrs2, Chr(34))
                        If X > 0 Then FoundAdrs2 = Trim(Mid(FoundAdrs2, X + 1))
                        X1 = InStr(2, FoundAdrs2, Chr(34))
                        If X1 > 0 Then FoundAdrs2 = Strings.Left(FoundAdrs2, X1 - 1)
                        FoundAdrs2 = Replace(FoundAdrs2, Chr(34), "")
                        If Len(Trim(FoundAdrs2)) = 0 Or FoundAdrs2 = Chr(34) & Chr(34) Then
                            FoundAdrs2 = "-name is blank-"
                        End If

                        MsgTerm = "Ship Method (" & FoundAdrs2 & ") in  transaction (" & qbCommon.InvNo & ")  not defined in QuickBooks. Enter YES to Fix / Add it." & vbCrLf & qbCommon.Response.StatusMessage
                        If chkDynaAddShipMethod.Checked = False Then
                            If CommonM.bClipBoardDisabled = False Then
                                My.Computer.Clipboard.Clear()
                                My.Computer.Clipboard.SetText(FoundAdrs2)
                            End If

                            CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm & Chr(9) & FoundAdrs2, "YES to Fix, NO to Skip, Cancel to STOP Import", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                            If CommonM.retB = MsgBoxResult.Cancel Then
                                SetCtls(True)
                                lblMsg.Text = "Operation Stopped (221)"
                            ElseIf CommonM.retB <> MsgBoxResult.Yes Then
                                GoTo Jump1
                            ElseIf CommonM.retB = MsgBoxResult.Yes Then
                                GoTo TryIt
                            End If
                        Else
                            If chkDynaAddShipMethod.Checked = True Then
                                If Not qbCommon.ShipMethodAddSub(FoundAdrs2) Then
                                    MsgTerm = "Add Function for ShipMetod of (" & FoundAdrs2 & ") did not work - YES after it is fixed in " & CommonM.AccntAP & "manually or NO to contintue, CANCEL to abort "
                                    CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm & Chr(9) & FoundAdrs2, "", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                                    If CommonM.retB = MsgBoxResult.Cancel Then
                                        SetCtls(True)
                                        lblMsg.Text = "Operation aborted (32123)"
                                        GoTo InvDone
                                    End If
                                Else
                                    CommonM.WriteErr("Ship Method " & FoundAdrs2 & " added", False, False)
                                    GoTo TryIt
                                End If
                            End If
                        End If
                        GoTo Jump1
                    End If

                    ' Payment methods use the same parsing and the same two paths as ship
                    ' methods, switched by chkDynaAddPaymentMethod. A method added here is
                    ' also followed by a resend.
                    X = InStr(MsgTerm, "reference to QuickBooks Payment")
                    If X > 0 Then
                        FoundAdrs2 = Trim(Mid(MsgTerm, X + 20))
                        X = InStr(2, FoundAdrs2, Chr(34))
                        If X > 0 Then FoundAdrs2 = Trim(Mid(FoundAdrs2, X + 1))
                        X1 = InStr(2, FoundAdrs2, Chr(34))
                        If X1 > 0 Then FoundAdrs2 = Strings.Left(FoundAdrs2, X1 - 1)
                        FoundAdrs2 = Replace(FoundAdrs2, Chr(34), "")
                        If Len(Trim(FoundAdrs2)) = 0 Or FoundAdrs2 = Chr(34) & Chr(34) Then
                            FoundAdrs2 = "-name is blank-"
                        End If

                        MsgTerm = "Payment Method (" & FoundAdrs2 & ") in  transaction (" & qbCommon.InvNo & ")  not defined in QuickBooks. Enter YES to Fix / Add it." & vbCrLf & qbCommon.Response.StatusMessage
                        If chkDynaAddPaymentMethod.Checked = False Then
                            If CommonM.bClipBoardDisabled = False Then
                                My.Computer.Clipboard.Clear()
                                My.Computer.Clipboard.SetText(FoundAdrs2)
                            End If

                            CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm & Chr(9) & FoundAdrs2, "YES to Fix, NO to Skip, Cancel to STOP Import", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                            If CommonM.retB = MsgBoxResult.Cancel Then
                                SetCtls(True)
                                lblMsg.Text = "Operation Stopped (221)"
                            ElseIf CommonM.retB <> MsgBoxResult.Yes Then
                                GoTo Jump1
                            ElseIf CommonM.retB = MsgBoxResult.Yes Then
                                GoTo TryIt
                            End If
                        Else
                            If Not qbCommon.PaymentMethodAddSub(FoundAdrs2, True) Then
                                MsgTerm = "Add Function for PaymentMetod of (" & FoundAdrs2 & ") did not work - YES after it is fixed in " & CommonM.AccntAP & "manually or NO to contintue, CANCEL to abort "
                                CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm & Chr(9) & FoundAdrs2, "", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                                If CommonM.retB = MsgBoxResult.Cancel Then
                                    SetCtls(True)
                                    lblMsg.Text = "Operation aborted (32123)"
                                    GoTo InvDone
                                End If
                            Else
                                CommonM.WriteErr("Payment Method " & FoundAdrs2 & " added", False, False)
                                GoTo TryIt
                            End If
                        End If
                        GoTo Jump1
                    End If

                    ' The TRNS name, when present, is appended to the message that the dialogs
                    ' further down show.
                    CommonM.GetIfThereIT(FoundThere, CommonHeaderM.tNdxAR, CommonHeaderM.pgmFName, CommonHeaderM.TrnsFlds, False, 0, False)
                    If FoundThere <> "" Then
                        MsgTerm = MsgTerm & vbCrLf & "Name=" & FoundThere
                    End If
                    ' AddListsFunctions receives the status code and message for any list
                    ' element the earlier parsers did not handle. A True result resends,
                    ' except for status 3100 with already in  use (two spaces) in the message;
                    ' that case is only logged, so the checks below still run.
                    If aIIFImporterM.AddListsFunctions(Nothing, qbCommon.StatusMessage, qbCommon.StatusCode, "ET", pOutReason) = True Then
                        If qbCommon.StatusCode = 3100 Then
                            If InStr(qbCommon.StatusMessage, "already in  use") <> 0 Then
                                CommonM.fnDebug("ETAS, " & qbCommon.StatusCode & " " & qbCommon.StatusMessage, 5, False, True, True)
                            Else
                                GoTo TryIt
                            End If
                        Else
                            GoTo TryIt
                        End If

                    End If
                    ' An invalid customer email reported with status 3180 is passed, together
                    ' with the current request XML, to DoEmailFixRetry while retries is under
                    ' 10. A True result resends.
                    If qbCommon.StatusCode = 3180 Then
                        If retries < 10 Then
                            If qbCommon.StatusMessage.Contains("The email address specified for this customer is invalid") Then
                                If qbCommon.DoEmailFixRetry(qbCommon.RequestMsgSet.ToXMLString(), MsgTerm, qbCommon.RequestMsgSetTempXML, DSStr, pOutReason) = True Then
                                    GoTo TryIt
                                Else
                                    If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                                End If

                            End If
                        End If
                    End If

                    ' Chk If payee is bad and if simulation and retry in sub - the 3140 are ifdiff versions -- process first - invoice second --
                    X = InStr(qbCommon.StatusMessage, "invalid reference to QuickBooks Payee " & Chr(34))
                    ' A bad payee on a check, where the message mentions in the Check, is
                    ' added through AddThePayee and the request resent. This happens only in
                    ' simulation mode, with retries under 10 and an add-if-error option other
                    ' than None selected.
                    If X > 0 Then
                        If qbCommon.StatusCode = 3140 Then
                            If retries < 10 Then
                                If aIIFImporterM.FormMain.chkQBIIFSimulation.Checked = True Then
                                    If aIIFImporterM.FormMain.optAddIfErrNone.Checked = False Then
                                        If qbCommon.StatusMessage.Contains("in the Check") Then CustNotDefinedStr = "CHECK"
                                        X = X + Len("invalid reference to QuickBooks Payee " & Chr(34))
                                        X1 = InStr(X, qbCommon.StatusMessage, Chr(34))
                                        If X1 > 0 Then
                                            FoundAdrs2 = Trim(Mid(qbCommon.StatusMessage, X, X1 - X))
                                            If CustNotDefinedStr = "CHECK" Then
                                                If qbCommon.AddThePayee(FoundAdrs2, pOutReason) = False Then
                                                    If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                                                Else
                                                    GoTo TryIt
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Chk If payee is bad and if simulation and retry in sub - the 3140 are ifdiff versions -- process first - invoice second --
                    X = InStr(qbCommon.StatusMessage, "invalid reference to QuickBooks CheckExpenseLineItem Customer " & Chr(34))
                    ' A customer on a check expense line is added through
                    ' CustomerAddSubIIFTrns when the response XML names CheckAdd or CheckMod
                    ' and OptAddCustomersIfError is ticked. This also requires simulation mode
                    ' with retries under 10. The name is the text between the quote that
                    ' closes the phrase and the next quote.
                    If X > 0 Then
                        If qbCommon.StatusCode = 3140 Then
                            If retries < 10 Then
                                If aIIFImporterM.FormMain.chkQBIIFSimulation.Checked = True Then
                                    If qbCommon.ResponseMsgSet.ToXMLString.Contains("CheckAdd") = True _
                                        OrElse qbCommon.ResponseMsgSet.ToXMLString.Contains("CheckMod") = True Then CustNotDefinedStr = "CHECK"
                                    X = X + Len("invalid reference to QuickBooks CheckExpenseLineItem Customer " & Chr(34))
                                    X1 = InStr(X, qbCommon.StatusMessage, Chr(34))
                                    If X1 > 0 Then
                                        FoundAdrs2 = Trim(Mid(qbCommon.StatusMessage, X, X1 - X))
                                        If CustNotDefinedStr = "CHECK" Then
                                            If OptAddCustomersIfError.Checked = True Then
                                                If aIIFImporterM.CustomerAddSubIIFTrns(CommonHeaderM.sNdxAR, FoundAdrs2, "", pOutReason) = False Then
                                                    If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                                                Else
                                                    GoTo TryIt
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Errors still unhandled reach the general prompt only when the request
                    ' XML measured before TryIt was longer than MinReqSize. Otherwise this
                    ' response is passed over and the loop moves to the next one.
                    If ReqXmlLen > qbCommon.MinReqSize Then
                        FoundThere = ""
                        ' A status of 3120 whose message contains cannot be found gets an
                        ' extra hint line in the prompt.
                        If qbCommon.StatusCode = 3120 Then
                            If InStr(qbCommon.StatusMessage, "cannot be found") > 0 Then
                                FoundThere = "Check that the AR or AP accounts are the same"
                            End If
                        End If
                        MsgTerm = "Error from QuickBooks" & vbCrLf & qbCommon.StatusCode & " " & qbCommon.StatusMessage & ", rec#=" & CommonM.InCnt & vbCrLf & vbCrLf & FoundThere
                        ' Example: a message ending Invalid reference to PaymentMethodList:
                        ' Visa in PaymentMethodRef puts Ern at the colon and Ern + 2 at the V.
                        ' The name is Visa, up to the following phrase. In simulation mode it
                        ' is added and the request resent.
                        If qbCommon.StatusCode = 3140 Then
                            If InStr(qbCommon.StatusMessage, "Invalid reference to PaymentMethodList") > 0 Then
                                If chkQBIIFSimulation.Checked = True Then
                                    If retries < 10 Then
                                        Ern = InStr(qbCommon.StatusMessage, ":")
                                        If Ern > 0 Then
                                            Ern = Ern + 2
                                            X1 = InStr(Ern, qbCommon.StatusMessage, " in PaymentMethodRef")
                                            If X1 > 0 Then
                                                FoundAdrs = Trim(Mid(qbCommon.StatusMessage, Ern, X1 - Ern))
                                                If qbCommon.PaymentMethodAddSub(FoundAdrs, True) Then
                                                    GoTo TryIt
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' IndexOf is zero-based while Mid is one-based. Ern ends on the
                        ' zero-based index of the opening quote, so Mid from Ern + 2 starts at
                        ' the first name character and X - Ern - 1 is the name's length. For
                        ' entity "Acme Co", quotes at 40 and 48 give start 42 and length 7.
                        ' When only the shorter phrase matched, the quote search starts just
                        ' after that shorter phrase.
                        If qbCommon.StatusCode = 3140 Then
                            If qbCommon.StatusMessage.Contains("invalid reference to QuickBooks entity") = True OrElse
                                    qbCommon.StatusMessage.Contains("invalid reference to QuickBooks") = True Then
                                If chkQBIIFSimulation.Checked = True Then
                                    If retries < 10 Then
                                        Ern = qbCommon.StatusMessage.IndexOf("invalid reference to QuickBooks entity")
                                        If Ern > -1 Then
                                            Ern = Ern + Len("invalid reference to QuickBooks entity")
                                        Else
                                            Ern = qbCommon.StatusMessage.IndexOf("invalid reference to QuickBooks") + Len("invalid reference to QuickBooks")
                                        End If
                                        Ern = qbCommon.StatusMessage.IndexOf("""", Ern)
                                        If Ern > -1 Then
                                            X = qbCommon.StatusMessage.IndexOf("""", Ern + 1)
                                            If X > 0 Then
                                                FoundAdrs = Trim(Mid(qbCommon.StatusMessage, Ern + 2, X - Ern - 1))
                                                ' The parsed entity is added as an other name in
                                                ' simulation mode, and the request is resent when
                                                ' that succeeds.
                                                If qbCommon.OtherNameAddSub(FoundAdrs, Nothing, Nothing, "", "", "", "", "", "", "", "", "", "", "", "", "", "", pOutReason) = True Then
                                                    GoTo TryIt
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' Yes resends once the user has corrected the data in QuickBooks. No
                        ' sets SkipSPLs and skips the record. Cancel stops the import.
                        CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm, "YES to retry after you fix in QuickBooks, No to Skip, Cancel to stop import", MsgBoxStyle.YesNoCancel, -4, False, False, True, True)
                        If CommonM.retB = MsgBoxResult.No Then
                            CommonM.SkipSPLs = True
                            GoTo Jump1
                        ElseIf CommonM.retB = MsgBoxResult.Cancel Then
                            lblMsg.Text = "Operation aborted (AA2)"
                            SetCtls(True)
                            GoTo InvDone
                        ElseIf CommonM.retB = MsgBoxResult.Yes Then
                            GoTo TryIt
                        End If
                        ' Any other dialog result skips the record when its TRNS amount is
                        ' non-zero; a zero-amount record continues with the next response.
                        If Val(CommonHeaderM.TrnsFlds(CommonHeaderM.tNdxAR(CommonHeaderM.pgmfAMOUNT))) <> 0 Then
                            GoTo Jump1
                        End If
                    End If
                End If
            Else
                ' A success after one to nine failures is logged as CORRECTED and takes one
                ' off TheCountsAR(0), which the status line shows as errs, when this record
                ' counted an error.
                If retries > 0 Then
                    If retries < 10 Then
                        CommonM.WriteErr("INFO" & Chr(9) & CommonM.InCnt & Chr(9) & "CORRECTED", False, False)
                        If CommonM.TheCountsAR(0) > ErrsBefore Then CommonM.TheCountsAR(0) = CommonM.TheCountsAR(0) - 1
                    End If

                End If

                ' TrnsObj takes the detail of the successful response. Its type string in
                ' DSStr decides the forced-clear case below.
                qbCommon.TrnsObj = qbCommon.Response.Detail

                If qbCommon.TrnsObj Is Nothing Then
                    Continue For
                End If
                DSStr = qbCommon.TrnsObj.type.getasstring
                ' Cleared status is set in two cases: the TRNS clear field is Y and
                ' frmInternal's ignore option is off, or chkClearedForced is ticked and the
                ' transaction is a Check or BillPaymentCheck. Anything else jumps to
                ' NoAutoClrd.
                CommonM.GetIfThere(FoundThere, CommonHeaderM.tNdxAR, CommonHeaderM.fCLEAR, CommonHeaderM.TrnsFlds, True, 0, CommonM.B3, True, True, True, True)
                If FoundThere = "Y" AndAlso Not My.Forms.frmInternal.chkClearFlagIgnore.Checked Then
                    'Set Status to Cleared
                ElseIf chkClearedForced.Checked AndAlso (DSStr.StartsWith("Check") OrElse DSStr.StartsWith("BillPaymentCheck")) Then

                Else
                    GoTo NoAutoClrd
                End If

                ' Without a TxnID in the response the status cannot be changed, so the user is
                ' told, and only Cancel stops the record.
                If qbCommon.TrnsObj.txnid Is Nothing Then
                    MsgTerm = "Unable to set to cleared - QuickBooks did not return txnid trns type=" & DSStr & " name=" & aIIFImporterM.TheName & " rec#=" & CommonM.InCntWorkingOn
                    CommonM.DoErrorsNoReturnCancelStop(MsgTerm, "ERROR" & Chr(9) & CommonM.InCntWorkingOn & Chr(9) & aIIFImporterM.TheName & Chr(9) & MsgTerm, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                Else
                    CheckRefNo = qbCommon.TrnsObj.TxnID.GetValue
                    If CheckRefNo <> "" Then
                        ' ClearedStatusModSub targets the returned transaction by its TxnID. A
                        ' failure is reported the same way, and only Cancel stops the record.
                        If qbCommon.ClearedStatusModSub(CheckRefNo, "", 0) = False Then
                            MsgTerm = "Unable to set to cleared - attempt failed trns type=" & DSStr & " name=" & aIIFImporterM.TheName & " rec#=" & CommonM.InCntWorkingOn
                            CommonM.DoErrorsNoReturnCancelStop(MsgTerm, "ERROR" & Chr(9) & CommonM.InCntWorkingOn & Chr(9) & aIIFImporterM.TheName & Chr(9) & MsgTerm, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                            If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                        End If
                    End If
                End If
' The work values D, D1, D2 and the QuickBooks tax are zeroed before the totals switch. D1 and D2
' stay zero through it, so for the sales types the total is subtotal plus sales tax.
NoAutoClrd:
                FoundThere = DSStr
                CommonM.V = Nothing
                CommonM.V2 = Nothing
                CommonM.V = qbCommon.TrnsObj.Type.GetValue
                CommonM.D = 0
                CommonM.D1 = 0
                CommonM.D2 = 0
                aIIFImporterM.TaxAmtFromQB = 0
                DoTotAmtCheck = True
                ' The totals switch runs when chkCheckOrderTotal or simulation mode is on. A
                ' response type not listed clears DoTotAmtCheck, which skips both comparisons.
                If chkCheckOrderTotal.Checked = True OrElse chkQBIIFSimulation.Checked = True Then
                    CommonM.V2 = qbCommon.Response.Type.GetValue
                    Select Case qbCommon.Response.Type.GetValue
                        Case ENResponseType.rtBillPaymentCheckRet
                            qbCommon.BillPaymentCheckRet = qbCommon.TrnsObj
                            If CommonM.MyTesting = True Then
                                ' In MyTesting mode each bill payment check is cached for the
                                ' duplicate scan at the top. When the pointer passes the
                                ' arrays' upper bound, all six arrays grow together to pointer
                                ' + 1000, which keeps their indexes aligned.
                                If qbCommon.BillPaymentCachePtr > UBound(qbCommon.BillPaymentCacheAmtAR) Then
                                    ReDim Preserve qbCommon.BillPaymentCacheAmtAR(qbCommon.BillPaymentCachePtr + 1000)
                                    ReDim Preserve qbCommon.BillPaymentCacheDateAR(qbCommon.BillPaymentCachePtr + 1000)
                                    ReDim Preserve qbCommon.BillPaymentCacheListIDAR(qbCommon.BillPaymentCachePtr + 1000)
                                    ReDim Preserve qbCommon.BillPaymentCacheNameAR(qbCommon.BillPaymentCachePtr + 1000)
                                    ReDim Preserve qbCommon.BillPaymentCacheRefNoAR(qbCommon.BillPaymentCachePtr + 1000)
                                    ReDim Preserve qbCommon.BillPaymentCacheTxnNOAR(qbCommon.BillPaymentCachePtr + 1000)
                                End If
                                qbCommon.BillPaymentCacheAmtAR(qbCommon.BillPaymentCachePtr) = qbCommon.BillPaymentCheckRet.Amount.GetValue()
                                qbCommon.BillPaymentCacheDateAR(qbCommon.BillPaymentCachePtr) = qbCommon.BillPaymentCheckRet.TxnDate.GetValue()
                                qbCommon.BillPaymentCacheListIDAR(qbCommon.BillPaymentCachePtr) = qbCommon.BillPaymentCheckRet.PayeeEntityRef.ListID.GetValue()
                                qbCommon.BillPaymentCacheNameAR(qbCommon.BillPaymentCachePtr) = qbCommon.BillPaymentCheckRet.PayeeEntityRef.FullName.GetValue()
                                qbCommon.QBGetVal(qbCommon.BillPaymentCheckRet.RefNumber, qbCommon.BillPaymentCacheRefNoAR(qbCommon.BillPaymentCachePtr), False, False, False, False)
                                qbCommon.BillPaymentCacheTxnNOAR(qbCommon.BillPaymentCachePtr) = qbCommon.BillPaymentCheckRet.TxnID.GetValue()
                                qbCommon.BillPaymentCachePtr = qbCommon.BillPaymentCachePtr + 1

                            End If

                            qbCommon.QBGetVal(qbCommon.BillPaymentCheckRet.Amount, CommonM.D, False, False, False, False)
                            TotAmtDbl = TotAmtDbl + CommonM.D
                        ' Example: an invoice with subtotal 100.00 and sales tax 8.25 adds
                        ' 108.25 to TotAmtDbl. Sales orders, sales receipts and estimates are
                        ' totalled the same way.
                        Case ENResponseType.rtInvoiceRet
                            qbCommon.InvoiceRet = qbCommon.TrnsObj
                            qbCommon.QBGetVal(qbCommon.InvoiceRet.Subtotal, CommonM.D, False, False, False, False)
                            qbCommon.QBGetVal(qbCommon.InvoiceRet.SalesTaxTotal, aIIFImporterM.TaxAmtFromQB, False, False, False, False)
                            TotAmtDbl = TotAmtDbl + CommonM.D + CommonM.D1 + CommonM.D2 + aIIFImporterM.TaxAmtFromQB
                        Case ENResponseType.rtSalesOrderRet
                            qbCommon.SalesOrderRet = qbCommon.TrnsObj
                            qbCommon.QBGetVal(qbCommon.SalesOrderRet.Subtotal, CommonM.D, False, False, False, False)
                            qbCommon.QBGetVal(qbCommon.SalesOrderRet.SalesTaxTotal, aIIFImporterM.TaxAmtFromQB, False, False, False, False)
                            TotAmtDbl = TotAmtDbl + CommonM.D + CommonM.D1 + CommonM.D2 + aIIFImporterM.TaxAmtFromQB
                        Case ENResponseType.rtSalesReceiptRet
                            qbCommon.SalesReceiptRet = qbCommon.TrnsObj
                            qbCommon.QBGetVal(qbCommon.SalesReceiptRet.Subtotal, CommonM.D, False, False, False, False)
                            qbCommon.QBGetVal(qbCommon.SalesReceiptRet.SalesTaxTotal, aIIFImporterM.TaxAmtFromQB, False, False, False, False)
                            TotAmtDbl = TotAmtDbl + CommonM.D + CommonM.D1 + CommonM.D2 + aIIFImporterM.TaxAmtFromQB
                        Case ENResponseType.rtEstimateRet
                            qbCommon.EstimateRet = qbCommon.TrnsObj
                            qbCommon.QBGetVal(qbCommon.EstimateRet.Subtotal, CommonM.D, False, False, False, False)
                            qbCommon.QBGetVal(qbCommon.EstimateRet.SalesTaxTotal, aIIFImporterM.TaxAmtFromQB, False, False, False, False)
                            TotAmtDbl = TotAmtDbl + CommonM.D + CommonM.D1 + CommonM.D2 + aIIFImporterM.TaxAmtFromQB
                        Case ENResponseType.rtReceivePaymentRet
                            qbCommon.ReceivePaymentRet = qbCommon.TrnsObj
                            qbCommon.QBGetVal(qbCommon.ReceivePaymentRet.TotalAmount, CommonM.D, False, False, False, False)
                            TotAmtDbl = TotAmtDbl + CommonM.D
                        ' For credit memos the QuickBooks tax is added to the total and then
                        ' negated. The tax comparison below therefore matches a file that
                        ' carries the credit memo tax as a negative number: QuickBooks tax
                        ' 5.00 becomes -5.00, and a file tax of -5.00 gives no difference.
                        Case ENResponseType.rtCreditMemoRet
                            qbCommon.CreditMemoRet = qbCommon.TrnsObj
                            qbCommon.QBGetVal(qbCommon.CreditMemoRet.Subtotal, CommonM.D, False, False, False, False)
                            qbCommon.QBGetVal(qbCommon.CreditMemoRet.SalesTaxTotal, aIIFImporterM.TaxAmtFromQB, False, False, False, False)
                            CommonM.D2 = 0
                            aIIFImporterM.TaxAmtFromQB = aIIFImporterM.TaxAmtFromQB + CommonM.D1 + CommonM.D2
                            TotAmtDbl = TotAmtDbl + CommonM.D + aIIFImporterM.TaxAmtFromQB
                            aIIFImporterM.TaxAmtFromQB = -aIIFImporterM.TaxAmtFromQB

                        ' Deposits, transfers and purchase orders add their single total
                        ' field, as bill payments and received payments do above.
                        Case ENResponseType.rtDepositRet
                            qbCommon.DepositRet = qbCommon.TrnsObj
                            qbCommon.QBGetVal(qbCommon.DepositRet.DepositTotal, CommonM.D, False, False, False, False)
                            TotAmtDbl = TotAmtDbl + CommonM.D
                        Case ENResponseType.rtTransferRet
                            qbCommon.TransferRet = qbCommon.TrnsObj
                            qbCommon.QBGetVal(qbCommon.TransferRet.Amount, CommonM.D, False, False, False, False)
                            TotAmtDbl = TotAmtDbl + CommonM.D
                        Case ENResponseType.rtPurchaseOrderRet
                            qbCommon.PurchaseOrderRet = qbCommon.TrnsObj
                            qbCommon.QBGetVal(qbCommon.PurchaseOrderRet.TotalAmount, CommonM.D, False, False, False, False)
                            TotAmtDbl = TotAmtDbl + CommonM.D
                        Case Else
                            DoTotAmtCheck = False
                    End Select

                    CommonM.D5 = 0
                    If DoTotAmtCheck = True Then
                        ' Example: file tax 8.25 and QuickBooks tax 8.20 give D3 = 0.05 after
                        ' rounding away from zero, which is reported. With no tax in the file
                        ' (TaxAmtAutoSTaxDbl 0) the comparison is skipped.
                        CommonM.D3 = Math.Round((aIIFImporterM.TaxAmtAutoSTaxDbl - aIIFImporterM.TaxAmtFromQB), 2, MidpointRounding.AwayFromZero)
                        If aIIFImporterM.TaxAmtAutoSTaxDbl <> 0 AndAlso Math.Abs(CommonM.D3) >= 0.01 Then
                            MsgTerm = "Tax amount in file (" & Format(aIIFImporterM.TaxAmtAutoSTaxDbl, "0.00") & ") does not match tax amount from " & CommonM.AccntAP & " (" & Format(aIIFImporterM.TaxAmtFromQB, "0.00") & ") Diff=" & Format(CommonM.D3, "0.00") & vbCrLf & "Trans=" & aIIFImporterM.TheRefNo & " Name=" & aIIFImporterM.TheName & " rec#=" & CommonM.InCntWorkingOn
                            ' With chkIgnoreTaxWarnings or chkQBCalcsTax ticked, the mismatch
                            ' is only written as INFO, without a prompt.
                            If chkIgnoreTaxWarnings.Checked = False AndAlso chkQBCalcsTax.Checked = False Then
                                CommonM.DoErrorsNoReturnStdCancel(MsgTerm, "WARNING", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                                If CommonM.retB = MsgBoxResult.Cancel Then
                                    lblMsg.Text = "Canceled (ETAS06038)"
                                    GoTo InvDone
                                End If
                            Else
                                CommonM.WriteErr("INFO" & Chr(9) & MsgTerm, False, False)
                            End If
                            ' D5 keeps the tax difference, so the amount check below can tell
                            ' a tax-only difference from any other.
                            CommonM.D5 = CommonM.D3
                        End If

                        CommonM.GetIfThere(FoundThere, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfAMOUNT, CommonHeaderM.TrnsFlds, False, 0, False, True, True, True, True)
                        CommonM.D2 = CommonM.FixVal(FoundThere, False, True)
                        ' Example: file amount 108.25, QuickBooks total 108.20 and a tax
                        ' difference D5 of 0.05 give D3 = -0.05. That equals -D5, so it is not
                        ' reported again. Absolute values are compared, so signs on either
                        ' side do not matter.
                        CommonM.D3 = Math.Round((System.Math.Abs(TotAmtDbl) - System.Math.Abs(CommonM.D2)), 2, MidpointRounding.AwayFromZero)
                        If System.Math.Abs(CommonM.D3) >= 0.01 AndAlso CommonM.D3 <> -CommonM.D5 Then
                            MsgTerm = "Trans amount in file (" & Format(CommonM.D2, "0.00") & ") does not match amount from " & CommonM.AccntAP & " (" & Format(TotAmtDbl, "0.00") & ") Diff=" & Format(CommonM.D3, "0.00") & vbCrLf & "Trans=" & aIIFImporterM.TheRefNo & " Name=" & aIIFImporterM.TheName & " rec#=" & CommonM.InCntWorkingOn
                            ' The amount mismatch is only logged when tax warnings are ignored
                            ' or QuickBooks calculates tax. Otherwise the user is prompted,
                            ' and Cancel stops the record.
                            If chkIgnoreTaxWarnings.Checked = True OrElse chkQBCalcsTax.Checked = True Then
                                CommonM.WriteLog(MsgTerm, False, False, "", "", "", "", "", "")

                            Else
                                CommonM.DoErrorsNoReturnStdCancel(MsgTerm, "WARNING", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                                If CommonM.retB = MsgBoxResult.Cancel Then
                                    lblMsg.Text = "Canceled (ETAS06038)"
                                    GoTo InvDone
                                End If

                            End If

                        End If
                    End If
                End If
                ' The TxnID is read under Resume Next, and the saved error number decides the
                ' rest. Zero means custom fields, counts and the log are updated. A failure
                ' skips them, and takes the date from TheDate when credit memo applies run.
                On Error Resume Next
                Err.Clear()

                qbCommon.TxnID = qbCommon.TrnsObj.TxnID.GetValue
                CommonM.Ern = Err.Number
                CommonM.Erd = Err.Description
                On Error GoTo EndTrnsAddSubErr
                If CommonM.Ern = 0 Then
                    ' Header custom fields from CFTxnDataAR are written to the new
                    ' transaction. A failure stops the record only on Cancel.
                    If UpdateTrnsCFs("", qbCommon.TrnsObj, aIIFImporterM.CFTxnDataAR, qbCommon.TxnID) = False Then
                        If CommonM.retB = MsgBoxResult.Cancel Then GoTo InvDone
                    End If

                    ' When bQBLineDEsNotSupported is set, line custom fields are written
                    ' separately, using the OrLineCollection that was passed to qbDoRequest.
                    If qbCommon.bQBLineDEsNotSupported Then
                        UpdateTrnsLinesCFs(ENTxnDataExtType.tdetInvoice, qbCommon.OrLineCollection, aIIFImporterM.CFLineDataAR, qbCommon.TxnID)

                    End If
                    ' With optRPApplyAutoBySPL ticked, the first character of the saveAR entry
                    ' at the response index is overwritten with a dash, marking that saved
                    ' entry.
                    If optRPApplyAutoBySPL.Checked = True Then
                        Mid(CommonM.saveAR(RC), 1, 1) = "-"
                    End If
                    ' TheCountsAR(2) is the transaction count that the status line below shows
                    ' as Trns.
                    CommonM.TheCountsAR(2) = CommonM.TheCountsAR(2) + 1
                    CommonM.DoWriteLog("", "", "", "", "TRNS", "", qbCommon.TrnsObj, "Added")
                    CommonM.GetIfThere(FoundThere, CommonHeaderM.tNdxAR, CommonHeaderM.pgmFDate, CommonHeaderM.TrnsFlds, False, 0, False, True, True, True, True)
                ElseIf aIIFImporterM.DoingCMAppliesBol = True Then
                    FoundThere = aIIFImporterM.TheDate
                End If

                ' With chkLogTransactions ticked, an INFO line naming the response type,
                ' reference, name, date and amount goes to the debug log.
                If chkLogTransactions.Checked = True Then
                    sInfoLine = qbCommon.Response.Type.GetAsString
                    sInfoLine = Strings.Left(sInfoLine, Len(sInfoLine) - 2)
                    FoundTrans = sInfoLine & " for RefNo=" & aIIFImporterM.TheRefNo & ", Name=" & aIIFImporterM.TheName & ", Date=" & aIIFImporterM.TheDate & ", Amt=" & aIIFImporterM.TheAmt & " OK "
                    sInfoLine = "INFO" & Chr(9) & CommonM.InCntWorkingOn & Chr(9) & aIIFImporterM.TheRefNo & Chr(9) & FoundTrans
                    CommonM.fnDebug(sInfoLine, 5, False, True, True)
                End If
                lblMsg.Text = "Doing Rec#=" & CommonM.InCnt & ", Trns=" & CommonM.TheCountsAR(2) & ", errs=" & CommonM.TheCountsAR(0) & ", date=" & FoundThere & ", warnings=" & CommonM.TheCountsAR(1)
                Refresh()
                ' Step-through mode pauses after each successful response. MessageBox.Show
                ' returns DialogResult values that match the retB numbering. Cancel sets bStop
                ' and stores InCntWorkingOn - 1 in txtResumeRecNo, so stopping on record 57
                ' stores 56. No turns stepping off.
                If aIIFImporterM.FormMain.chkStepThru.Checked = True Then
                    CommonM.retB = MessageBox.Show(aIIFImporterM.FormMain, "Test Stepping.  Continue Stepping?  Last Record=" & CommonM.InCntWorkingOn & " Name=" & aIIFImporterM.TheName & " Cancel to Terminate import ", "IIFImporter2", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    If CommonM.retB = MsgBoxResult.Cancel Then
                        aIIFImporterM.bStop = True
                        lblMsg.Text = "Canceled - from Stepping "
                        txtResumeRecNo.Text = CommonM.InCntWorkingOn - 1
                        GoTo InvDone

                    ElseIf CommonM.retB = MsgBoxResult.No Then
                        chkStepThru.Checked = False

                    End If

                End If
                ' Each successful response sets the return value to True, even if an earlier
                ' response in the same set failed.
                EndTrnsAddSub = True

            End If

        Next
        ' After all responses, the absolute TRNS amount is compared with the summed QuickBooks
        ' total. Example: TRNS -108.25 and TotAmtDbl 108.00 give D2 = 0.25. That is warned
        ' when chkCheckOrderTotal is on, the last response succeeded, and its type was one the
        ' switch totals.
        CommonM.D = Math.Abs(CommonM.FixVal(CommonHeaderM.TrnsFlds(CommonHeaderM.tNdxAR(CommonHeaderM.pgmfAMOUNT)), False, True))
        CommonM.D2 = CommonM.D - TotAmtDbl
        If System.Math.Abs(CommonM.D2) > 0.01 Then
            If DoTotAmtCheck = True Then
                If qbCommon.StatusCode = 0 Then
                    If chkCheckOrderTotal.Checked = True Then
                        MsgTerm = "File TRNS amount does not equal amount returned from " & CommonM.AccntAP & ", TRNS=" & CommonHeaderM.TrnsFlds(CommonHeaderM.tNdxAR(CommonHeaderM.pgmfAMOUNT)) & " " & CommonM.AccntAP & "=" & VB6.Format(TotAmtDbl, "#,##0.00") & ", Dif=" & VB6.Format(CommonM.D2, "#,##0.00") & ", rec#=" & CommonM.InCnt & ", name=" & aIIFImporterM.TheName
                        CommonM.DoErrorsNoReturnStdCancel(MsgTerm, "WARNING" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                        If CommonM.retB = MsgBoxResult.Cancel Then
                            lblMsg.Text = "Operation Aborted (1929A)"
                            SetCtls(True)
                            GoTo InvDone
                        End If
                    End If
                End If

            End If

        End If

        TheVarTrnsType = qbCommon.Response.Detail
        CommonM.fnDebug("End Trns Add Sub exited", 5, False, True, True)

' This is the single exit. Request sets are emptied and WhichRequestMsgSet points back to
' RequestMsgSet. Saved entries are then flushed by DoSaveS, and the SPL and custom-field buffers
' are reset so the next TRNS starts empty.
InvDone:
        If Not MyRequestset Is Nothing Then MyRequestset.ClearRequests()
        If Not qbCommon.RequestMsgSet Is Nothing Then qbCommon.RequestMsgSet.ClearRequests()
        qbCommon.WhichRequestMsgSet = qbCommon.RequestMsgSet
        qbCommon.UseInventorySite = ""
        qbCommon.RequestMsgSetPayments.ClearRequests()
        qbCommon.WhichRequestMsgSet = qbCommon.RequestMsgSet
        aIIFImporterM.TaxableTrnsAmtDbl = 0
        DoSaveS()
        CommonM.SkipSPLs = False
        ' ReDim without Preserve discards the saved entries and leaves saveNdx + 1 empty
        ' slots; saveNdx then restarts at 0.
        ReDim CommonM.saveAR(CommonM.saveNdx + 1)
        CommonM.saveNdx = 0
        ' The custom-field buffers are rebuilt with upper bounds 15 by 30 and 30, and both
        ' indexes restart at 0.
        ReDim aIIFImporterM.CFLineDataAR(15, 30)
        aIIFImporterM.cfLineNdx = 0
        aIIFImporterM.cfColNdx = 0
        ReDim aIIFImporterM.CFLIneAR(30)
        aIIFImporterM.SkippingBol = False
        qbCommon.WhichRequestMsgSet = qbCommon.RequestMsgSet
        My.Forms.frmInternal.cboSort.Items.Clear()
        ' Response is set to Nothing so nothing read afterwards comes from this record's
        ' reply.
        qbCommon.Response = Nothing
        CommonM.fnDebug("End Trns Add Sub Exit " & CStr(EndTrnsAddSub) & " " & pOutReason, 5, False, True, True)
        Exit Function
' Skip path: DoSaveS runs while SkipSPLs is True, which is then cleared, and the buffers are
' reset. Control then continues at InvDone, which runs its own cleanup as well.
Jump1:
        CommonM.SkipSPLs = True
        DoSaveS()
        CommonM.SkipSPLs = False
        ReDim CommonM.saveAR(CommonM.saveNdx + 1)
        CommonM.saveNdx = 0
        ' The clearing runs under Resume Next, so a Nothing MyRequestset raises no error on
        ' the skip path.
        On Error Resume Next
        MyRequestset.ClearRequests()
        qbCommon.RequestMsgSet.ClearRequests()
        qbCommon.WhichRequestMsgSet = qbCommon.RequestMsgSet
        ReDim aIIFImporterM.CFLineDataAR(15, 30)
        aIIFImporterM.cfLineNdx = 0
        aIIFImporterM.cfColNdx = 0
        ReDim aIIFImporterM.CFLIneAR(30)
        aIIFImporterM.SkippingBol = False
        GoTo InvDone
' The error number and text are kept in CommonM.Ern and Erd and built into MsgTerm with the record
' number.
EndTrnsAddSubErr:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        MsgTerm = "End Trns Add Sub: err=" & CommonM.Ern & " " & CommonM.Erd & ", rec=#" & CommonM.InCntWorkingOn

        ' In MyTesting mode, 521 disables the clipboard and continues, and 1030 or -2147220725
        ' simply continue. Anything else hits Stop, which breaks into the debugger, and Resume
        ' then reruns the failing statement.
        If CommonM.MyTesting = True Then
            If CommonM.Ern = 521 Then
                CommonM.bClipBoardDisabled = True
                Resume Next

            End If
            If CommonM.Ern = 1030 Or CommonM.Ern = -2147220725 Then 'EAutoclear run before set amount
                Resume Next
            End If

            Stop
            Resume
        End If
        ' Outside testing, the same two numbers are stepped over with Resume Next before
        ' anything is logged.
        If CommonM.Ern = 1030 Or CommonM.Ern = -2147220725 Then 'EAutoclear run before set amount
            Resume Next
        End If

        CommonM.fnDebug(MsgTerm, 5, False, True, True)

        ' Error 521 is handled as a clipboard failure. Clipboard copies are turned off for the
        ' rest of the run and, after a warning, execution continues at the next statement.
        If CommonM.Ern = 521 Then

            CommonM.bClipBoardDisabled = True
            MsgTerm = "ClipBoard error - being disabled" & vbCrLf & MsgTerm

            CommonM.DoErrorsNoReturn(MsgTerm, "WARNING" & Chr(9) & Chr(9) & Chr(9) & Chr(9) & MsgTerm, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Resume Next
        End If

        ' For other errors, the request and response XML are written to the debug log before
        ' the user is told.
        If MyRequestset Is Nothing Then
            CommonM.fnDebug("Request Msg set is nothing", 5, False, True, True)
        Else
            CommonM.fnDebug(MyRequestset.ToXMLString(), 5, False, True, True)
            CommonM.fnDebug(qbCommon.ResponseMsgSet.ToXMLString(), 5, False, True, True)
        End If

        CommonM.DoErrorsNoReturn(MsgTerm, "ERROR" & Chr(9) & CommonM.InCnt & Chr(9) & Chr(9) & MsgTerm, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        If CommonM.Ern = 521 Then
            CommonM.bClipBoardDisabled = True
            MsgTerm = "ClipBoard error - being disabled" & vbCrLf & MsgTerm

            CommonM.DoErrorsNoReturn(MsgTerm, "WARNING" & Chr(9) & Chr(9) & Chr(9) & Chr(9) & MsgTerm, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Resume Next
        End If

        ' Any other error ends the record. The request sets are cleared, and Resume InvDone
        ' resets the error state and runs the normal cleanup.
        If Not MyRequestset Is Nothing Then MyRequestset.ClearRequests()
        If Not qbCommon.RequestMsgSet Is Nothing Then qbCommon.RequestMsgSet.ClearRequests()
        qbCommon.WhichRequestMsgSet = qbCommon.RequestMsgSet
        Resume InvDone
    End Function
End Class
