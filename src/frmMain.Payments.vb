Option Strict Off
Option Explicit On
Imports Interop.QBFC13

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Receive Payments, Credit Memos and Bill Payments"

    ''' <summary>
    ''' Adds the current PAYMENT split to the receive payment in RequestMsgSetPayments, which
    ''' EndTrnsAddSub sends. With "Auto By SPL" each split is an auto-applied payment. Otherwise the
    ''' split is applied to the unpaid invoice of the customer whose number is pInvNo or, when blank,
    ''' the split's DocNum, Memo or RefNum as chkRPInvRefNoInMemo says ("By Amount" reads none). With
    ''' no such invoice, RPGetInvoicesFromCust spreads the amount over the customer's unpaid invoices.
    ''' </summary>
    Function DoReceivePayments(Optional ByVal pJustForApply As Boolean = False, Optional ByVal pFrom As String = FromRPCon, Optional ByVal pInvNo As String = "", Optional ByVal pName As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim pAmt As String = ""
        Dim pInv As IInvoiceRet
        On Error GoTo L1

        GetFldSNdxIfThere(pAmt, pgmfAMOUNT, False, False, True)
        PaymentAmtDbl = FixVal(pAmt, False, True)
        If pName = "" Then GetIfThere(pName, tNdxAR, pgmFName, TrnsFlds, False, 0, False, True, True, True, True)
        fnDebug("Do Receive Payments Entered " & pFrom & " " & pJustForApply & " " & pName & " Amt=" & pAmt, 5, False, True, True)
        If optRPApplyAutoBySPL.Checked Then
            DoReceivePayments = ReceivePaymentLineAddSubIIF(pAmt, "", "", True, "", False, pOutReason)
            GoTo L0
        End If

        ' The invoice number is looked for as in DoCreditMemosSPLIIF: DocNum, then Memo or RefNum of
        ' the split and, when that is blank, of the TRNS record.
        InvNoStr = pInvNo
        If InvNoStr = "" AndAlso Not optRPApplyByAmt.Checked Then
            GetFldSNdxIfThere(InvNoStr, pgmfDOCNUM, False, False, True)
            If chkRPInvRefNoInMemo(0).Checked Then
                GetFldSNdxIfThere(InvNoStr, pgmFMemo, False, False, True)
                If InvNoStr = "" Then GetIfThere(InvNoStr, tNdxAR, pgmFMemo, TrnsFlds, False, 0, False, True, True, True, True)
            ElseIf chkRPInvRefNoInMemo(1).Checked Then
                GetFldSNdxIfThere(InvNoStr, pgmFREFNUM, False, False, True)
                If InvNoStr = "" Then GetIfThere(InvNoStr, tNdxAR, pgmFREFNUM, TrnsFlds, False, 0, False, True, True, True, True)
            End If
        End If

        If InvNoStr <> "" Then
            CollectionClear(InvoiceCollection)
            InvoiceQuerySub(pName, InvNoStr, False, "", "", True, "", "", "", "", "", ENPaidStatus.psNotPaidOnly, Nothing, True, False, 500, False, "", "", False, Nothing, pOutReason)
            For Each pInv In InvoiceCollection
                If pInv.BalanceRemaining.GetValue > 0 Then
                    DoReceivePayments = ReceivePaymentLineAddSubIIF(pAmt, pInv.TxnID.GetValue, "", False, "", True, pOutReason)
                    GoTo L0
                End If
            Next
        End If
        DoReceivePayments = RPGetInvoicesFromCust(pJustForApply, pFrom, pOutReason)

L0:
        fnDebug("Do Receive Payments Exit " & DoReceivePayments & " inv=" & InvNoStr & " " & pOutReason, 5, False, True, True)
        Exit Function

L1:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Receive Payments Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(pOutReason, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume L0
    End Function

    ''' <summary>
    ''' Applies a credit of pAmt (or -pTrnsAmt when pAmt is 0) to the unpaid invoices of pName: the
    ''' one numbered pInvNo unless "By Amount" is chosen, else (or when not found) one whose balance
    ''' equals the credit, then the others in turn. From the import (pDoCMCreate) the split is first
    ''' added as a line of the credit memo being built when pForceDoAddLine is set and pJustForApply
    ''' is not, and the invoices are queued through AddToTrnsToPost: EndTrnsAddSub applies the memo
    ''' once QuickBooks has added it. From the credit memo scan, memo pCMTxnID already exists and
    ''' PostCreditToInvoice applies it at once. pDate is only logged.
    ''' </summary>
    Function DoCreditMemos(ByVal pName As String, ByVal pInvNo As String, ByVal pDate As String, ByVal pAmt As Double, ByVal pTrnsAmt As Double,
                           Optional ByVal pJustForApply As Boolean = False, Optional ByVal pDoInvoiceLink As Boolean = True,
                           Optional ByVal pCMTxnID As String = "", Optional ByVal pDoCMCreate As Boolean = True,
                           Optional ByVal pForceDoAddLine As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim pLeft As Double = pAmt
        Dim pBal, pApply As Double
        Dim pPass As Integer
        Dim pRefNo As String = ""
        Dim pInv As IInvoiceRet
        On Error GoTo L1

        fnDebug("Do Credit Memos Entered " & pName & " inv=" & pInvNo & " " & pDate & " Amt=" & pAmt & " TrnsAmt=" & pTrnsAmt & " CM=" & pCMTxnID & " " & pDoCMCreate, 5, False, True, True)
        If pLeft = 0 Then pLeft = -pTrnsAmt
        If pForceDoAddLine AndAlso Not pJustForApply Then
            If Not CreditMemoLineAddSubIIF("", "", False, False, "", "", "", IgnoreInd, pOutReason) Then GoTo L0
        End If
        DoCreditMemos = True
        If Not pDoInvoiceLink OrElse pLeft <= 0 Then GoTo L0

        CollectionClear(InvoiceCollection)
        If pInvNo <> "" AndAlso Not optCMApplyByAmt.Checked Then
            InvoiceQuerySub(pName, pInvNo, False, "", "", True, "", "", "", "", "", ENPaidStatus.psNotPaidOnly, Nothing, True, False, 500, False, "", "", False, Nothing, pOutReason)
        End If
        If InvoiceCollection.Count = 0 Then
            InvoiceQuerySub(pName, "", False, "", "", True, "", "", "", "", "", ENPaidStatus.psNotPaidOnly, Nothing, True, False, 500, False, "", "", False, Nothing, pOutReason)
        End If

        ' Pass 0 takes only an invoice whose balance equals the credit, pass 1 any open invoice.
        For pPass = 0 To 1
            For Each pInv In InvoiceCollection
                If pLeft <= 0 Then Exit For
                pBal = pInv.BalanceRemaining.GetValue
                If pBal <= 0 OrElse (pPass = 0 AndAlso pBal <> pLeft) Then Continue For
                pApply = Math.Min(pBal, pLeft)
                QBGetVal(pInv.RefNumber, pRefNo, False, False, False, False)
                If pDoCMCreate Then
                    AddToTrnsToPost(pInv.TxnID.GetValue, pInv.EditSequence.GetValue, pRefNo, pApply)
                ElseIf Not PostCreditToInvoice(pInv.TxnID.GetValue, pInv.EditSequence.GetValue, True, pApply, pCMTxnID, True, True, pName, pRefNo, True, True, pOutReason) Then
                    DoCreditMemos = False
                    GoTo L0
                End If
                pLeft = Math.Round(pLeft - pApply, 2, MidpointRounding.AwayFromZero)
            Next
        Next

L0:
        fnDebug("Do Credit Memos Exit " & DoCreditMemos & " Left=" & pLeft & " " & pOutReason, 5, False, True, True)
        Exit Function

L1:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Credit Memos Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(pOutReason, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume L0
    End Function

    ''' <summary>
    ''' Adds the current BILLPMT split to the bill payment check in RequestMsgSetPayments, which
    ''' EndTrnsAddSub sends. With "By Trans" it pays the vendor's unpaid bill numbered as the split's
    ''' DocNum. Otherwise, or when none is found, it pays a bill whose amount due equals the split
    ''' amount, and with partial payments allowed the vendor's other unpaid bills in turn. Finding no
    ''' bill is reported as an error and returns False.
    ''' </summary>
    Function DoBillPMT(Optional ByRef pOutReason As String = "") As Boolean
        Dim pVendor As String = ""
        Dim pRefNo As String = ""
        Dim pAmtStr As String = ""
        Dim pLeft, pDue, pApply As Double
        Dim pPass As Integer
        Dim pAny As Boolean
        Dim pBill As IBillRet
        On Error GoTo L1

        GetIfThere(pVendor, tNdxAR, pgmFName, TrnsFlds, False, 0, False, True, True, True, True)
        GetFldSNdxIfThere(pRefNo, pgmfDOCNUM, False, False, True)
        GetFldSNdxIfThere(pAmtStr, pgmfAMOUNT, False, False, True)
        pLeft = Math.Abs(FixVal(pAmtStr, False, True))
        fnDebug("Do Bill PMT Entered " & pVendor & " ref=" & pRefNo & " Amt=" & pLeft, 5, False, True, True)

        CollectionClear(BillCollection)
        If pRefNo <> "" AndAlso optBPApplyByTrans.Checked Then
            BillQuerySub(pVendor, pRefNo, "", "", False, "", ENPaidStatus.psNotPaidOnly, True, False, 200, "", Nothing, pOutReason)
        End If
        ' A bill found by its number is paid whatever its amount due.
        pAny = BillCollection.Count > 0 OrElse chkDoPartialPayments.Checked
        If BillCollection.Count = 0 Then
            BillQuerySub(pVendor, "", "", "", False, "", ENPaidStatus.psNotPaidOnly, True, False, 200, "", Nothing, pOutReason)
        End If

        For pPass = 0 To If(pAny, 1, 0)
            For Each pBill In BillCollection
                If pLeft <= 0 Then Exit For
                pDue = pBill.AmountDue.GetValue
                If pDue <= 0 OrElse UCase(pBill.VendorRef.FullName.GetValue) <> UCase(pVendor) OrElse (pPass = 0 AndAlso pDue <> pLeft) Then Continue For
                pApply = Math.Min(pDue, pLeft)
                If Not BillPaymentCheckLineAddSub(Format(pApply, "0.00"), pBill.TxnID.GetValue, "", False, False, False, Nothing, pOutReason) Then GoTo L0
                pLeft = Math.Round(pLeft - pApply, 2, MidpointRounding.AwayFromZero)
                DoBillPMT = True
            Next
        Next
        If Not DoBillPMT Then
            pOutReason = "No unpaid Bill found for vendor=" & pVendor & ", ref=" & pRefNo & ", amt=" & pAmtStr & ", rec#=" & InCntWorkingOn
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pVendor & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End If

L0:
        fnDebug("Do Bill PMT Exit " & DoBillPMT & " Left=" & pLeft & " " & pOutReason, 5, False, True, True)
        Exit Function

L1:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Bill PMT Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnCancelStop(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & pVendor & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume L0
    End Function

#End Region

End Class
