Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Get Invoices"

    ''' <summary>
    ''' Looks up the customer's unpaid invoices and applies the imported payment to them. Invoices
    ''' with a positive balance are copied into parallel Trns arrays. The payment remaining in
    ''' RunningPaymentAmtDbl is then applied through DoThisPayment4Line in passes: first to the
    ''' invoice whose number equals InvNoStr, then to one whose balance plus discount equals the
    ''' remainder exactly, then in collected order. Applied invoices are recognised by the
    ''' "--Done--" prefix on their TrnsIDAR entry. Any remainder above a cent goes to
    ''' ReceivePaymentAddSubIIF or is reported. Problems are reported through DoErrorsNoReturn and
    ''' retB, and pOutReason carries the reason; the function returns True only when it reaches the
    ''' end without jumping to Done.
    ''' </summary>
    Private Function RPGetInvoicesFromCust(Optional ByRef pJustForApply As Boolean = False, Optional ByRef pFrom As String = "RP", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler

        ' Despite its name, i holds each invoice's BalanceRemaining, not a loop counter.
        Dim i As Double
        Dim xNdx As Short
        Dim Success As Boolean
        Dim Pending As Boolean
        Dim Txt As String
        Dim cName As String
        Dim i2 As Short
        ' Starts at the number of collected invoices and is passed to every DoThisPayment4Line
        ' call; the main loop stops once it is zero or less.
        Dim InvsLeft As Short
        Dim ApplyAmtDbl As Double

        Dim cFromDate As Date, cFromDateStr, cToDateStr As String

        ' The discount is added to every balance in the comparisons below unless chkRPDontCMApply
        ' is checked. For example, with balance 100 and discount 2, a remainder of 102 counts as
        ' an exact match.
        Dim DiscountAmtDbl As Double = 0.0
        If chkRPDontCMApply.Checked = False Then DiscountAmtDbl = TermsDiscountAmtDbl
        RPTotalSoFarDbl = 0

        fnDebug("RP Get Invoices from Cust Just For Apply=" & pJustForApply & " From=" & pFrom, 5, False, True, True)

        ' With auto-apply-on-error enabled, only the "RP" caller is supported; any other caller
        ' gets an error and a False return.
        If frmInternal.chkRPAAifErr.Checked = True Then
            If pFrom <> "RP" Then
                Msg = "RP for Cust Auto Apply is not supported "
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                GoTo Done
            End If
        End If

        ' An empty customer field in the split row is filled from the transaction row, and the
        ' record is rejected only when both are empty.
        If sNdxAR(pgmFName) > -1 Then
            If Flds(sNdxAR(pgmFName)) = "" Then
                If tNdxAR(pgmFName) > -1 Then
                    Flds(sNdxAR(pgmFName)) = TrnsFlds(tNdxAR(pgmFName))
                End If
                If Flds(sNdxAR(pgmFName)) = "" Then
                    Msg = "no customer specified rec=" & InCnt
                    pOutReason = Msg
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    GoTo Done
                End If
            End If
        End If

        ' The date window is centred on TheDate. A days-back value of 30 makes cToDateStr 30 days
        ' after TheDate; cFromDateStr ends empty, so only the upper bound reaches the query.
        cFromDateStr = "" : cToDateStr = ""
        If txtRPDaysBack.Text <> "" Then
            If IsNumeric(txtRPDaysBack.Text) Then
                If IsDate(TheDate) Then
                    cToDateStr = Date.FromOADate(CDate(TheDate).ToOADate + Val(txtRPDaysBack.Text))
                    cFromDate = Date.FromOADate(CDate(TheDate).ToOADate - Val(txtRPDaysBack.Text))
                    cFromDateStr = cFromDate
                    cFromDateStr = ""
                End If
            End If
        End If

        ' The loop treats RunningPaymentAmtDbl as the positive amount still to apply. A
        ' PaymentAmtDbl of -250 therefore starts the loop with 250 to spread.
        RunningPaymentAmtDbl = -PaymentAmtDbl

        Txt = TrnsFlds(tNdxAR(pgmFName))
        cName = ""
        Dim getByFullNameB As Boolean = True
        Dim CustLongNameStr As String = ""
        Dim RefNumberStr As String = ""
        Dim cIncludeLineitems As Boolean = True
        Dim cBillAddress As String = ""
        Dim cBillAddressSource As String = ""
        Dim cShipAddress As String = ""
        Dim paidStatus As ENPaidStatus = ENPaidStatus.psNotPaidOnly
        Dim cIsInclude3Addr As Boolean = True
        Dim cIsInclude3Ship As Boolean = True
        Dim cMaxReturned As Integer = 500
        Dim iterateAllB As Boolean = True
        Dim ErrMsg As String = ""
        Dim OutXMLResult As String = ""
        Dim pIsMultiSession As Boolean = False
        Dim pCIDS As String()
        Dim pPath As String = ""
        Dim j As Short

        ' Asks only for not-paid invoices matching Txt by full name, up to 500, iterating all. The
        ' results are read from InvoiceCollection below.
        If Not InvoiceQuerySub(Txt, cName, getByFullNameB, CustLongNameStr, RefNumberStr, cIncludeLineitems, cFromDateStr, cToDateStr, cBillAddress, cBillAddressSource, cShipAddress, paidStatus, Nothing, cIsInclude3Addr, cIsInclude3Ship, cMaxReturned, iterateAllB, OutXMLResult, ErrMsg, pIsMultiSession, pCIDS, pPath) Then
            Msg = "No Matching Customer Invoices found for this customer, Cust=" & TrnsFlds(tNdxAR(pgmFName)) & ", inv=" & InvNoStr & ", amt=" & Flds(sNdxAR(pgmfAMOUNT)) & ", rec#=" & InCnt
            ' With auto-apply-on-error, the "RP" caller posts the record's whole amount through
            ' ReceivePaymentLineAddSubIIF, sets SkipSPLs, and falls through to a True return.
            If frmInternal.chkRPAAifErr.Checked = True Then
                If pFrom <> "RP" Then
                    Msg = "RP for Cust Auto Apply is not supported "
                    pOutReason = Msg
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    GoTo Done
                Else
                    ReceivePaymentLineAddSubIIF(Flds(sNdxAR(pgmfAMOUNT)), "", "", True, "", False, "")
                    SkipSPLs = True
                End If
            Else
                ' Cancel restores the controls and returns False. Any other answer also returns
                ' False with SkipSPLs set, and drops the queued requests unless partial payments
                ' are allowed.
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfAMOUNT)) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    lblMsg.Text = "Operation Terminated (RP003E)"
                    SetCtls(True)
                    pOutReason = lblMsg.Text
                    GoTo Done
                End If
                If Not chkDoPartialPayments.Checked Then
                    RequestMsgSet.ClearRequests()
                    RequestMsgSetPayments.ClearRequests()
                    RPDoing = ""
                End If
                SkipSPLs = True
                pOutReason = "Skiiping SPLs"
                GoTo Done
            End If
        Else

            xNdx = InvoiceCollection.Count
            ' Only invoices with a balance above zero are kept; paid or credit entries are
            ' skipped. itrnNdx is not reset here, so entries are added from whatever index it
            ' holds on entry.
            For Each InvoiceRet In InvoiceCollection
                QBGetVal(InvoiceRet.BalanceRemaining, i, False, False, False, False)
                QBGetValFN(InvoiceRet.CustomerRef, cName, False, False)
                ' A differing customer name only records SpecCMName while testing; the invoice is
                ' still collected.
                If UCase(cName) <> UCase(TrnsFlds(tNdxAR(pgmFName))) Then
                    If MyTesting Then SpecCMName = cName
                End If

                If i > 0 Then
                    ' All six arrays grow together by one slot, so one index addresses the same
                    ' invoice in each.
                    If (itrnNdx >= UBound(TrnsNoAR)) Then
                        ReDim Preserve TrnsNoAR(itrnNdx + 1)
                        ReDim Preserve TrnsIDAR(itrnNdx + 1)
                        ReDim Preserve TrnsESAR(itrnNdx + 1)
                        ReDim Preserve TrnsBalAmtAR(itrnNdx + 1)
                        ReDim Preserve TrnsXNdxAR(itrnNdx + 1)
                        ReDim Preserve TrnsDateAR(itrnNdx + 1)
                    End If
                    ' Errors while reading RefNumber are ignored, and the normal handler is
                    ' restored right after.
                    On Error Resume Next
                    QBGetVal(InvoiceRet.RefNumber, cName, False, False, False, False)
                    TrnsNoAR(itrnNdx) = cName
                    On Error GoTo ErrorHandler

                    ' TxnID is kept because later passes test its "--Done--" prefix to skip
                    ' invoices already applied.
                    TrnsIDAR(itrnNdx) = InvoiceRet.TxnID.GetValue
                    TrnsESAR(itrnNdx) = InvoiceRet.EditSequence.GetValue
                    TrnsDateAR(itrnNdx) = InvoiceRet.TimeCreated.GetValue

                    TrnsBalAmtAR(itrnNdx) = i
                    itrnNdx = itrnNdx + 1
                End If
            Next

            ' Reached when the query returned invoices but none had a positive balance.
            If itrnNdx = 0 Then
                Msg = "No Matching Unpaid Invoices Found, rec#=" & InCnt
                If frmInternal.chkRPAAifErr.Checked = True Then
                    If pFrom <> "RP" Then
                        Msg = "RP for Cust Auto Apply is not supported "
                        pOutReason = Msg
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        GoTo Done
                    Else
                        ' Nothing has been applied yet, so -RunningPaymentAmtDbl is the original
                        ' payment amount being posted.
                        ReceivePaymentLineAddSubIIF(-RunningPaymentAmtDbl, "", "", True, "", False, "")
                        SkipSPLs = True
                        GoTo RPAutoApplied
                    End If
                Else
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfAMOUNT)) & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then
                        lblMsg.Text = "Operation Terminate (RP393OD)"
                        SetCtls(True)
                        GoTo Done
                    End If
                    ' SkipSPLs is set only when partial payments are off; with them on it keeps
                    ' its earlier value. Both paths return False.
                    If Not chkDoPartialPayments.Checked Then
                        RequestMsgSetPayments.ClearRequests()
                        RequestMsgSet.ClearRequests()
                        RPDoing = ""
                        SkipSPLs = True
                    End If
                    pOutReason = "Skipping SPLS  2"
                    GoTo Done
                End If
            End If

            ' i2 is the start index of the exact-amount scan and is only ever reset to 0.
            i2 = 0
            InvsLeft = itrnNdx
            ' Each pass runs up to three stages in order: invoice-number match, exact-amount
            ' match, then sequential application.
            Do Until RunningPaymentAmtDbl <= 0 Or InvsLeft <= 0
                ' For the invoice named in the record, the full balance is applied when the
                ' remainder covers balance plus discount. Otherwise the whole remainder is applied
                ' as a partial payment; for example, a remainder of 80 against a balance of 100
                ' gives ApplyAmtDbl 80.
                If InvNoStr <> "" Then
                    For j = 0 To itrnNdx - 1
                        If UCase(TrnsNoAR(j)) <> UCase(InvNoStr) Then Continue For
                        If TrnsBalAmtAR(j) = 0 Then Continue For
                        If TrnsIDAR(j).StartsWith("--Done--") Then Continue For
                        If RunningPaymentAmtDbl >= TrnsBalAmtAR(j) + DiscountAmtDbl Then
                            DoThisPayment4Line(pFrom, InvsLeft, ApplyAmtDbl, j, DiscountAmtDbl, Success, Pending, "--Done--", j, True, True, "", False, "", pOutReason)
                            ' A remainder below one cent counts as fully applied and ends the
                            ' application.
                            If RunningPaymentAmtDbl < 0.01 Then GoTo EndRP
                            Exit For
                        ElseIf RunningPaymentAmtDbl < TrnsBalAmtAR(j) + DiscountAmtDbl Then
                            If TrnsBalAmtAR(j) <> 0 Then
                                If TrnsIDAR(j).StartsWith("--Done--") Then Continue For
                                If RunningPaymentAmtDbl <= 0 Then Continue For
                                ApplyAmtDbl = RunningPaymentAmtDbl
                                DoThisPayment4Line(pFrom, InvsLeft, ApplyAmtDbl, j, DiscountAmtDbl, Success, Pending, "--Done--", j, True, True, "", False, "", "")
                                If RunningPaymentAmtDbl < 0.01 Then GoTo EndRP
                            End If
                        End If
                    Next
                End If
                ' The first invoice whose balance plus discount equals the remainder exactly is
                ' applied, and the loop always ends there unless the call failed and the user
                ' chose Cancel.
                For j = i2 To itrnNdx - 1
                    ' In testing, with more than 5000 invoices, this scan stops after index 100.
                    If MyTesting = True AndAlso itrnNdx > 5000 AndAlso j > 100 Then Exit For
                    If RunningPaymentAmtDbl = TrnsBalAmtAR(j) + DiscountAmtDbl Then
                        If TrnsBalAmtAR(j) <> 0 Then
                            If TrnsIDAR(j).StartsWith("--Done--") Then Continue For
                            If RunningPaymentAmtDbl <= 0 Then Continue For
                            If Not DoThisPayment4Line(pFrom, InvsLeft, ApplyAmtDbl, j, DiscountAmtDbl, Success, Pending, "--Done--", j, True, True, "", False, "", "") Then
                                If retB = MsgBoxResult.Cancel Then GoTo Done
                            End If
                            GoTo EndRP
                        End If
                    End If
                Next
                ' In this mode each full application leaves the For, so the next Do pass retries
                ' the number and exact-amount stages before taking the next invoice. A remainder
                ' smaller than an invoice is applied as a partial and the scan continues.
                If chkRPMultiDoMatchingAmtsFirst.Checked Then
                    For j = 0 To itrnNdx - 1
                        If TrnsBalAmtAR(j) = 0 Then Continue For
                        If TrnsIDAR(j).StartsWith("--Done--") Then Continue For
                        If RunningPaymentAmtDbl >= TrnsBalAmtAR(j) + DiscountAmtDbl Then
                            If RunningPaymentAmtDbl <= 0 Then Continue For
                            DoThisPayment4Line(pFrom, InvsLeft, ApplyAmtDbl, j, DiscountAmtDbl, Success, Pending, "--Done--", j, True, True, "", False, "", "")
                            If RunningPaymentAmtDbl < 0.01 Then GoTo EndRP
                            Exit For
                        ElseIf RunningPaymentAmtDbl < TrnsBalAmtAR(j) + DiscountAmtDbl Then
                            If TrnsBalAmtAR(j) <> 0 Then
                                If TrnsIDAR(j).StartsWith("--Done--") Then Continue For
                                If RunningPaymentAmtDbl <= 0 Then Continue For
                                ApplyAmtDbl = RunningPaymentAmtDbl
                                DoThisPayment4Line(pFrom, InvsLeft, ApplyAmtDbl, j, DiscountAmtDbl, Success, Pending, "--Done--", j, True, True, "", False, "", "")
                                If RunningPaymentAmtDbl < 0.01 Then GoTo EndRP
                            End If
                        End If
                    Next
                Else
                    ' Full applications continue within the same scan only when chkRPMulti is
                    ' checked and thisPV is 7 or more; otherwise control returns to the top of the
                    ' Do loop. A partial application always ends at EndRP.
                    For j = 0 To itrnNdx - 1
                        If TrnsBalAmtAR(j) = 0 Then Continue For
                        If TrnsIDAR(j).StartsWith("--Done--") Then Continue For
                        If RunningPaymentAmtDbl >= TrnsBalAmtAR(j) + DiscountAmtDbl Then
                            DoThisPayment4Line(pFrom, InvsLeft, ApplyAmtDbl, j, DiscountAmtDbl, Success, Pending, "--Done--", j, True, True, "", False, "", "")
                            If RunningPaymentAmtDbl < 0.01 Then GoTo EndRP
                            If chkRPMulti.Checked = True Then
                                If thisPV < 7 Then
                                    Exit For
                                ElseIf j >= itrnNdx Then
                                    Exit For
                                Else
                                    i2 = 0
                                End If
                            Else
                                Exit For
                            End If
                        ElseIf RunningPaymentAmtDbl < TrnsBalAmtAR(j) + DiscountAmtDbl Then
                            ApplyAmtDbl = RunningPaymentAmtDbl
                            DoThisPayment4Line(pFrom, InvsLeft, ApplyAmtDbl, j, DiscountAmtDbl, Success, Pending, "--Done--", j, True, True, "", False, "", "")
                            If RunningPaymentAmtDbl < 0.01 Then GoTo EndRP
                            GoTo EndRP
                        End If
                    Next
                End If
            Loop

EndRP:
            ' Success starts False, so reaching here with no successful application reports
            ' failure; saveNdx above 2 flags that earlier lines may already be queued.
            If Success = False Then
                Msg = "No Matching Unpaid Invoices were found for cust=" & Flds(sNdxAR(pgmFName)) & ", inv amt#=" & Flds(sNdxAR(pgmfAMOUNT)) & ", rec#=" & InCnt
                If saveNdx > 2 Then Msg = "*** PARTIAL UPDATE MAY HAVE BEEN DONE *** err on =" & saveNdx & " " & Msg
                If frmInternal.chkRPAAifErr.Checked = True Then
                    ' With auto-apply-on-error, the unapplied remainder is posted, and the
                    ' function still exits through Done with False.
                    ReceivePaymentLineAddSubIIF(-RunningPaymentAmtDbl, "", "", True, "", False, pOutReason)
                Else
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfAMOUNT)) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then
                        lblMsg.Text = "Operation Terminated (RP3939)"
                        SetCtls(True)
                        pOutReason = lblMsg.Text
                        GoTo Done
                    End If
                    If Not chkDoPartialPayments.Checked Then
                        RequestMsgSet.ClearRequests()
                        RequestMsgSetPayments.ClearRequests()
                        RPDoing = ""
                        SkipSPLs = True
                    End If
                End If
                GoTo Done
            End If

            ' The total is taken from the transaction row amount, formatted to two decimals, not
            ' from the sum actually applied.
            ReceivePaymentAdd.TotalAmount.SetValue(VB6.Format(TrnsFlds(tNdxAR(pgmfAMOUNT)), "0.00"))
            ' With chkRPMulti, a leftover above a cent is passed to ReceivePaymentAddSubIIF, and a
            ' warning is shown only if that fails. Without it the leftover is only warned about.
            ' Cancel returns False; other answers return True.
            If RunningPaymentAmtDbl > 0.01 Then
                If chkRPMulti.Checked Then
                    If Not ReceivePaymentAddSubIIF(True, RunningPaymentAmtDbl, True, "", "") Then
                        Msg = "There payment amount was more than the invoices found and an auto apply failed" & vbCrLf & "Amount Left Over=" & VB6.Format(RunningPaymentAmtDbl, "$#,##0.00") & " Rec#=" & InCntWorkingOn & ", Cust=" & TheName & ", RefNo=" & TheRefNo
                        DoErrorsNoReturnStdCancel(Msg, "WARNING", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                        If retB = MsgBoxResult.Cancel Then
                            lblMsg.Text = "Import Aborted (DRP2743)"
                            GoTo Done
                        End If
                    End If
                Else
                    Msg = "There payment amount was more than the invoices found and Multi-invoice is not checked" & vbCrLf & "Amount Left Over=" & VB6.Format(RunningPaymentAmtDbl, "$#,##0.00") & " Rec#=" & InCntWorkingOn & ", Cust=" & TheName & ", RefNo=" & TheRefNo
                    DoErrorsNoReturnStdCancel(Msg, "WARNING", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                    If retB = MsgBoxResult.Cancel Then
                        lblMsg.Text = "Import Aborted (DRP2743)"
                        GoTo Done
                    End If
                End If
            End If
        End If
        'RP end
RPAutoApplied:
        RPGetInvoicesFromCust = True
        ' Successful exits leave here, so only failures and early exits write the exit debug line
        ' at Done.
        Exit Function

' Every False exit, including the error path, passes through here to log the result, the reason
' and SkipSPLs.
Done:
        fnDebug("RP Get Invoices From Cust Exit " & RPGetInvoicesFromCust & " " & pOutReason & " SkipSPLs=" & SkipSPLs, 5, False, True, True)
        Exit Function
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description : Msg = "Get Invoices from Cust Err=" & Ern & " " & Erd & " " & WhereAT
        ' In testing, execution breaks into the debugger and Resume retries the failing line
        ' instead of reporting it.
        If MyTesting Then System.Diagnostics.Debugger.Break() : Resume
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        ' After a critical report, the function returns False through Done whatever the user
        ' answers.
        Resume Done
    End Function
#End Region

End Class
