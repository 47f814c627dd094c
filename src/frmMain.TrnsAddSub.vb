Option Strict Off
Option Explicit On

Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the current TRNS record (Flds, TrnsFlds, with column positions in tNdxAR), normalises
    ''' its name, amount and transaction type, applies the settings overrides, and then hands it to
    ''' the Add routine for that type. It returns True only when control reaches the end of the With
    ''' block. Early exits through TrnsAddSubExit, TrnsAddSubNoName or Exit Function leave it False.
    ''' A helper that sets retB to 2 means the user chose to terminate or cancel, and that is the
    ''' only failure that stops processing here.
    ''' </summary>
    Function TrnsAddSub(ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim TheDocNum, TheAcct, Tmp2Str, TheNameWas, TheMemo, TheTRNSTYPE As String
        Dim AcctNdx As Integer
        Dim thisAcctNdx As Integer
        On Error GoTo TrnsAddSubErrTrap
        ' retB is reset so that a value of 2 tested later can only come from helpers called while
        ' handling this record.
        retB = 0
        pOutReason = ""
        itrnNdx = 0
        ' These ReDims have no Preserve, so the per-transaction lookup arrays are emptied and
        ' recreated with slots 0 to 5 for every record.
        ReDim TrnsNoAR(5)
        ReDim TrnsIDAR(5)
        ReDim TrnsESAR(5)
        ReDim TrnsBalAmtAR(5)
        ReDim TrnsDateAR(5)
        ReDim TrnsXNdxAR(5)
        ReDim TrnsDateAR(5)
        Dim pval4 As Object
        Dim TheIINFO As Boolean
        Dim I3 As Short
        Dim D2 As Double
        Dim I As Integer = 20
        ReDim CMTrnsToPostRefNoAR(CMTrnsToPostNdx + I)
        ReDim CMTrnsToPostTxnIDAR(CMTrnsToPostNdx + I)
        ReDim CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx + I)
        ReDim CMTrnsToPostAmtAR(CMTrnsToPostNdx + I)
        TheCMTxnID = ""
        With My.Forms.frmSettings
            UseInventorySite = ""
            TaxableTrnsAmtDbl = 0
            DontDispTaxMsgBol = False
            Call GetIfThere(TheName, tNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True)
            Call GetIfThere(TheRefNo, tNdxAR, pgmfDOCNUM, Flds, False, 0, False, True, True, True, True)
            ' When GetIfThere sets B and the value it returns differs from the raw column text,
            ' the returned amount is written back into Flds before rounding.
            Call GetIfThere(TheAmt, tNdxAR, pgmfAMOUNT, Flds, False, 0, B, True, True, True, True)
            If B Then
                If Flds(tNdxAR(pgmfAMOUNT)) <> TheAmt Then
                    Call PutIfThere(TheAmt, tNdxAR, pgmfAMOUNT, Flds, False)
                End If
            End If
            ' An empty amount is left untouched. Otherwise it is rounded to two places, half away
            ' from zero, and stored as text: "12.345" becomes "12.35", "-0.005" becomes "-0.01"
            ' and "7" becomes "7.00".
            If TheAmt <> "" Then
                D = FixVal(TheAmt, False, True)
                '** Round val to 2 decimal places
                D = Math.Round(D, 2, MidpointRounding.AwayFromZero)
                TheAmt = Format(D, "0.00")
                Call PutIfThere(TheAmt, tNdxAR, pgmfAMOUNT, Flds, False)
            End If
            Call GetIfThere(TheDate, tNdxAR, pgmFDate, Flds, False, 0, False, True, True, True, True)
            ' One request set is reused across records and its earlier requests are cleared. On
            ' first use it is created with continue-on-error, so one failing request does not stop
            ' the other requests in the same set.
            If Not (RequestMsgSet Is Nothing) Then
                RequestMsgSet.ClearRequests()
            Else
                RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, qbMaj, qbMin)
                RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            End If
            ' saveAR is recreated without Preserve and holds the untouched input record at slot 0.
            ' saveNdx is left at 1 as the next free slot.
            ReDim saveAR(saveNdx + 1)
            saveNdx = 0
            saveAR(saveNdx) = OrigRec
            saveNdx = saveNdx + 1
            ReDim CFLIneAR(30)
            ' Runs the list lookups for the TRNS line. A failed lookup stops this record only when
            ' the helper set retB to 2; otherwise the import carries on.
            If Not DoListLookups(Flds, "T", pOutReason) Then
                If retB = MsgBoxResult.Cancel Then GoTo TrnsAddSubExit
            End If
            SkipSPLs = False
            TrnsType = ""
            ' For checks, the account must resolve in the company file before any type handling.
            ' If it doesn't, the failure is logged, the user gets a Yes/No prompt, and the
            ' function returns False.
            If DoingCheck Then
                TheAcct = qbCommon.GetAccntFnFrom(Tmp2Str, tNdxAR, pgmFAccnt, TrnsFlds, AcctNdx, "", False, TheNameWas, "")
                If Not qbCommon.AccountQuerySub(TheAcct, "", "FullName,Name,Desc,AccountType,AccountNumber,IsActive,ParentRef,ListID,EditSequence", True, True, "") Then
                    Msg = "TRNS - Could not Get Account " & TrnsFlds(tNdxAR(pgmFAccnt)) & ", rec=" & InCnt & vbCrLf & Msg & vbCrLf
                    Call fnDebug(Msg, 5, False, True, True)
                    Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & TrnsFlds(tNdxAR(pgmFAccnt)) & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    GoTo TrnsAddSubExit
                End If
            End If
            ' The type is read from TrnsFlds and upper-cased unless the don't-capitalise setting
            ' is checked. That matters for every exact string comparison below.
            Call GetIfThere(TheTRNSTYPE, tNdxAR, pgmFTRNSTYPE, TrnsFlds, Not chkDONTTrnsTypeCaps.Checked, 0, B5, True, True, True, True)
            If ReplaceIt = True Then
                ' The first matching replacement pair wins, and the match is exact, so
                ' ReplaceFromAR entries must have the same case as the type read above.
                For I = 0 To repNdx - 1
                    If TheTRNSTYPE = ReplaceFromAR(I) Then
                        Call fnDebug("Trns Add Sub Replacing Trans Type (" & TheTRNSTYPE & ") with " & Trim(ReplaceToAR(I)), 5, False, True, True)
                        TheTRNSTYPE = Trim(ReplaceToAR(I))
                        Exit For
                    End If
                Next
            End If
            ' The rewritten type is stored in both Flds and TrnsFlds, so later helpers see DEPOSIT
            ' whichever array they read.
            If TheTRNSTYPE = "CASH REFUND" Then
                '*** Change a CASH REFUND to a DEPOSIT
                TheTRNSTYPE = "DEPOSIT"
                If tNdxAR(pgmFTRNSTYPE) > -1 Then
                    Flds(tNdxAR(pgmFTRNSTYPE)) = TheTRNSTYPE
                    TrnsFlds(tNdxAR(pgmFTRNSTYPE)) = TheTRNSTYPE
                End If
            End If
            ' An unrecognised type is passed to ReplacedUnknownTypeWith. An empty answer keeps the
            ' type and stops only on retB = 2. A non-empty answer becomes the type and also turns
            ' on the make-SPL replacement option for the records that follow.
            If qbCommon.IIFTrnsTypesAR.Contains(TheTRNSTYPE) = False Then
                Call fnDebug("Trns Add Sub Trans Type (" & TheTRNSTYPE & ") not found Array=" & Join(qbCommon.IIFTrnsTypesAR, "|"), 5, False, True, True)
                TheAcct = ReplacedUnknownTypeWith(pOutReason)
                If TheAcct = "" Then
                    If retB = MsgBoxResult.Cancel Then GoTo TrnsAddSubExit
                Else
                    TheTRNSTYPE = TheAcct
                    If tNdxAR(pgmFTRNSTYPE) > -1 Then
                        Flds(tNdxAR(pgmFTRNSTYPE)) = TheTRNSTYPE
                    End If
                    FormSettings.chkReplaceTransTypesMakeSPLTrns.Checked = True
                End If
            End If
            ' A record with no type is imported as a journal entry.
            If TheTRNSTYPE = "" Then TheTRNSTYPE = "GENERAL JOURNAL"
            If chkRemoveExtraWhiteSpaces.Checked Then
                Call GetIfThere(TheAcct, tNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True)
                Tmp2Str = RemoveExtraWhiteSpaces(TheAcct)
                If Tmp2Str <> TheAcct Then
                    Call PutIfThere(Tmp2Str, tNdxAR, pgmFName, Flds, False)
                    Call PutIfThere(Tmp2Str, tNdxAR, pgmFName, TrnsFlds, False)
                End If
            Else
                ' In the on-error mode, a name that matches an existing customer, ignoring case
                ' and outer spaces, is kept as it is. Only an unmatched name has its repeated
                ' whitespace collapsed and is written to both Flds and TrnsFlds. The customer
                ' search is a linear scan of CustomerCollection.
                If chkRemoveExtraWhiteSpacesIfErr.Checked Then
                    Call GetIfThere(TheNameWas, tNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True)
                    '*** RemoveExtraWhiteSpacesIfErr
                    Tmp2Str = Trim(UCase(TheNameWas))
                    For Each CustomerRet In qbCommon.CustomerCollection
                        Call qbCommon.QBGetValFN(CustomerRet, TheAcct, False, False)
                        TheAcct = Trim(UCase(TheAcct))
                        If TheAcct = Tmp2Str Then
                            GoTo NameCheckDone
                        End If
                    Next
                    '*** Remove multiple whitespaces
                    TheAcct = RemoveExtraWhiteSpaces(TheNameWas)
                    If TheAcct <> UCase(TheNameWas) Then
                        Call PutIfThere(TheAcct, tNdxAR, pgmFName, Flds, False)
                        Call PutIfThere(TheAcct, tNdxAR, pgmFName, TrnsFlds, False)
                    End If
                    '*** End remove multiple whitespaces
                End If
            End If
NameCheckDone:
            '*** Account Type Overrides
            If InStr(UCase(QBCompanyName), "PREMIUM FINANCIAL") > 0 Then
                Call GetIfThere(TheAcct, tNdxAR, pgmFAccnt, Flds, False, 0, False, True, True, True, True)
                thisAcctNdx = -3
                Tmp2Str = ""
                TheTRNSTYPE = "DEPOSIT"
                If Len(TheAcct) > 0 Then
                    TheAcct = UCase(TheAcct)
                    For I = 0 To AccountNdx - 1
                        If TheAcct = UCase(AccountFNAR(I)) Then
                            thisAcctNdx = I
                            Tmp2Str = CStr(AccountTypeAR(I))
                            Exit For
                        End If
                    Next
                    If Len(Tmp2Str) > 0 Then
                        ' Tmp2Str holds the account type code as text and, with Option Strict Off,
                        ' is compared numerically. A code of 7 gives DEPOSIT and a code of 5 gives
                        ' GENERAL JOURNAL.
                        Select Case Tmp2Str
                            Case 2, 7, 11, 12
                                TheTRNSTYPE = "DEPOSIT"
                            Case Else
                                TheTRNSTYPE = "GENERAL JOURNAL"
                        End Select
                    End If
                End If
            End If
            ' Walks the settings' from/to type combos in pairs, using the index taken from each
            ' from-combo. Both sides must be non-empty. The from text is upper-cased before
            ' comparing, but the to text is used as typed, so its case decides which Select Case
            ' branch it reaches below. The first match wins.
            If FormSettings.chkReplaceTransTypes.Checked Then
                I = 0
                For Each CBO In FormSettings.cboTrnsTypeWas
                    I = GetIndexFromEventSender(CBO, "")
                    If Len(CBO.Text) > 0 AndAlso Len(FormSettings.cboTrnsTypeTo(I).Text) > 0 Then
                        If UCase(CBO.Text) = TheTRNSTYPE Then
                            TheTRNSTYPE = FormSettings.cboTrnsTypeTo(I).Text
                            If tNdxAR(pgmFTRNSTYPE) > -1 Then
                                Flds(tNdxAR(pgmFTRNSTYPE)) = TheTRNSTYPE
                            End If
                            Exit For
                        End If
                    End If
                Next
            End If
            '*** End Account Type Overrides
            TrnsType = TheTRNSTYPE
            '*** Invoice DOCNUM or AutoInc DOCNUM
            Call GetIfThere(TheDocNum, tNdxAR, pgmfDOCNUM, TrnsFlds, False, 0, False, True, True, True, True)
            '*** End Invoice DOCNUM or AutoInc DOCNUM
            pval4 = Nothing
            ' The amount is rounded a second time with the same rule. This pass changes nothing
            ' when the first pass already formatted it.
            Call GetIfThere(TheAcct, tNdxAR, pgmfAMOUNT, Flds, False, 0, False, True, True, True, True)
            D2 = FixVal(TheAcct, False, True)
            '** Round val to 2 decimal places
            D2 = Math.Round(D2, 2, MidpointRounding.AwayFromZero)
            If TheAcct <> "" Then
                TheAcct = VB6.Format(D2, "0.00")
                Call PutIfThere(TheAcct, tNdxAR, pgmfAMOUNT, Flds, False)
            End If
            WhichRequestMsgSet = RequestMsgSet '  (01/25/2011)
            '*** We're Adding a new Trns
            Call GetIfThere(TheMemo, tNdxAR, pgmFName, TrnsFlds, False, 0, False, True, True, True, True)
            DoingTrns = UCase(TheTRNSTYPE)
            pval4 = Nothing
            '*** PreSet the Account If Set (04/09/2012)
            '*** See if we are to override the Accnt account
            For I0 As Short = 0 To UBound(AccntOverridesAccntIfItsAR)
                If .chkAccntOverrideActive(I0).Checked = True AndAlso _
                    .chkAccntOverrideInSPL(I0).Checked = False AndAlso _
                    .cboAccntOverride(I0).Text <> "" Then
                    Call GetFldSNdxIfThere(TheAcct, pgmFAccnt, True, False, True)
                    If .cboAccntOverrideIfItIs(I0).Text = "" Then
                        Tmp2Str = B4DLM(.cboAccntOverride(I0).Text, "      -", "", Nothing, "")
                        Call PutFldSNdxIfThere(Tmp2Str, pgmFAccnt, False)
                    Else
                        If TheAcct <> "" Then
                            For I = 0 To UBound(AccntOverridesAccntIfItsAR)
                                '*** See if the search ifitis... value matches the current transaction
                                If TheTRNSTYPE = UCase(AccntOverridesTrnsTypeAR(I0, I)) OrElse _
                                   UCase(AccntOverridesTrnsTypeAR(I0, I)) = "" Then
                                    If TheAcct = UCase(AccntOverridesAccntIfItsAR(I0, I)) Then
                                        Tmp2Str = B4DLM(.cboAccntOverride(I0).Text, "      -", "", Nothing, "")
                                        Call PutFldSNdxIfThere(Tmp2Str, pgmFAccnt, False)
                                        ' This exits only the condition loop; the remaining
                                        ' override rows are still checked.
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            Next
            '*** End PreSet the Account If Set (04/09/2012)
            OriginalTrns = TheTRNSTYPE
            ' With this option on and thisPV at 7 or more, the sign of the amount picks the
            ' reversed type. An invoice, tax invoice or cash sale of -50.00 becomes CREDIT MEMO,
            ' and a bill of 120.00 becomes BILL REFUND. A zero amount is never reversed. The new
            ' type is written to TrnsFlds.
            If FormSettings.chkCreditIfTransAmtReversed.Checked AndAlso thisPV >= 7 Then
                Call GetFldTrnsNdxIfThere(D, pgmfAMOUNT, False, False, True)
                Select Case TheTRNSTYPE
                    Case Invoice, TaxInvoice, "CASH SALE"
                        If D < 0 Then
                            TheTRNSTYPE = "CREDIT MEMO"
                        End If
                    Case "BILL"
                        If D > 0 Then
                            TheTRNSTYPE = "BILL REFUND"
                        End If
                End Select
                DoingTrns = TheTRNSTYPE
                Call PutIfThere(TheTRNSTYPE, tNdxAR, pgmFTRNSTYPE, TrnsFlds, False)
            End If
            '*** Does additional request for the transaction type
            Select Case TheTRNSTYPE
                Case Invoice, TaxInvoice
                    If chkDoInvoices.Checked OrElse chkDoAllTrans.Checked Then
                        ' When the name is missing, the fallback customer from settings is used if
                        ' thisPV is at least 8, or if a forced customer is configured. An empty
                        ' fallback still ends at the missing-name prompt.
                        If TheMemo = "" Then
                            If thisPV >= 8 OrElse (FormSettings.chkForceCustomer.Checked AndAlso FormSettings.txtCustomerIfNeeded.Text <> "") Then
                                TheMemo = .txtCustomerIfNeeded.Text
                                TheName = TheMemo
                            End If
                            If TheMemo = "" Then
                                GoTo TrnsAddSubNoName
                            End If
                        End If
                        ' The current counter is stamped into the doc number in both arrays before
                        ' DoAutoInc advances it, so this record gets the current value and the
                        ' next record gets the incremented one.
                        If chkAutoIncInvoices.Checked AndAlso Len(txtAutoIncInvoices.Text) > 0 Then
                            Call PutIfThere(txtAutoIncInvoices.Text, tNdxAR, pgmfDOCNUM, Flds, False)
                            Call PutIfThere(txtAutoIncInvoices.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)  '03/21/2014
                            txtAutoIncInvoices.Text = DoAutoInc((txtAutoIncInvoices.Text), False, "", "")
                        End If
                        If Not InvoiceAddSubIIF(CommonHeaderM.tNdxAR, Flds, pCFAR, "") Then
                            ' Exit Function here returns False and skips the exit logging in
                            ' TrnsAddSubExit.
                            If retB = MsgBoxResult.Cancel Then Exit Function
                        End If
                        pval4 = qbCommon.InvoiceAdd
                    End If
                Case "STMT CHG"
                    If chkDoCharges.Checked OrElse chkDoAllTrans.Checked Then
                        If TheMemo = "" Then
                            If thisPV >= 8 OrElse (FormSettings.chkForceCustomer.Checked AndAlso FormSettings.txtCustomerIfNeeded.Text <> "") Then
                                TheMemo = .txtCustomerIfNeeded.Text
                                TheName = TheMemo
                            End If
                            If TheMemo = "" Then
                                GoTo TrnsAddSubNoName
                            End If
                        End If
                        If Not ChargeAddSubIIF(CommonHeaderM.tNdxAR, Flds, pCFAR, "") Then
                            If retB = MsgBoxResult.Cancel Then Exit Function
                        End If
                        pval4 = qbCommon.ChargeAdd
                    End If
                Case "ESTIMATE"
                    '** 05/07/2013
                    If chkDoEstimates.Checked OrElse chkDoAllTrans.Checked Then
                        If chkAutoIncEstimates.Checked AndAlso Len(txtAutoIncEstimates.Text) > 0 Then
                            Call PutIfThere(txtAutoIncEstimates.Text, tNdxAR, pgmfDOCNUM, Flds, False)
                            Call PutIfThere(txtAutoIncEstimates.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)  '03/21/2014
                            txtAutoIncEstimates.Text = DoAutoInc((txtAutoIncEstimates.Text), False, "", "")
                        End If
                        If Not EstimateAddSubIIF(CFTrnsAR, "") Then
                            If retB = MsgBoxResult.Cancel Then Exit Function
                        End If
                        pval4 = qbCommon.EstimateAdd
                    End If
                Case "PAYMENT"
                    '*** Is it Credits Apply & Receive... 
                    If ItIsApplyingCreditsOnly = False Then
                        If optRPApplyAuto.Checked = True Then
                            Call ReceivePaymentAddSubIIF(True, TrnsFlds(tNdxAR(pgmfAMOUNT)), False, "", pOutReason)
                        End If
                    End If
                Case "CREDIT MEMO"
                    ' Credit memos are created unless the don't-apply option is selected.
                    If chkDoCreditMemos.Checked OrElse chkDoAllTrans.Checked Then
                        If optCMApplyDont.Checked Then
                            I = I '*** Don't apply
                        Else
                            Dim AmtToApply As Double = -3
                            Dim SendValue As Boolean = False
                            If Not CreditMemoAddSubIIF(AmtToApply, SendValue, "") Then
                                If retB = MsgBoxResult.Cancel Then GoTo TrnsAddSubExit
                            End If
                        End If
                    End If
                ' BILLPMT records are accepted without creating any record.
                Case "BILLPMT"
                    '*** Is it Credits Apply & Receive... 
                Case "BILL", "EXPENSE"
                    '06/01/2011
                    If chkDoBills.Checked OrElse chkDoAllTrans.Checked Then
                        Call BillAddSubIIF("")
                    End If
                Case "BILL REFUND"
                    If chkDoVendorCredits.Checked OrElse chkDoAllTrans.Checked Then
                        Call VendorCreditAddSubIIF("")
                    End If
                Case "ITEMRECEIPT"
                    If chkItemReceipt.Checked OrElse chkDoAllTrans.Checked Then
                        Call ItemReceiptAddSubIIF()
                    End If
                Case "CHECK", "CHEQUE"
                    If chkDoChecks.Checked OrElse chkDoAllTrans.Checked Then
                        If Not (CheckAddSub(pOutReason)) Then
                            If retB = MsgBoxResult.Cancel Then GoTo TrnsAddSubExit
                        End If
                    End If
                Case "DEPOSIT"
                    If chkDoDeposits.Checked OrElse chkDoAllTrans.Checked Then
                        If Not DepositAddSubIIF(pOutReason) Then
                            If retB = MsgBoxResult.Cancel Then GoTo TrnsAddSubExit
                        End If
                    End If
                Case "TRANSFER"
                    If chkDoTransfer.Checked OrElse chkDoAllTrans.Checked Then
                        TrnsAddSub = TransferAddSubIIF(pOutReason)
                    End If
                Case "SALESORD", "Sales Order", "SALESORDER"
                    If chkDoSalesOrders.Checked OrElse chkDoAllTrans.Checked Then
                        If chkAutoIncSalesOrders.Checked AndAlso Len(txtAutoIncSalesOrders.Text) > 0 Then
                            Call PutIfThere(txtAutoIncSalesOrders.Text, tNdxAR, pgmfDOCNUM, Flds, False)
                            Call PutIfThere(txtAutoIncSalesOrders.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)  '03/21/2014
                            txtAutoIncSalesOrders.Text = DoAutoInc(txtAutoIncSalesOrders.Text, False, "", "")
                        End If
                        If Not SalesOrderAddSubIIF(CFTrnsAR, "") Then
                            If retB = MsgBoxResult.Cancel Then Exit Function
                        End If
                        pval4 = qbCommon.SalesOrderAdd
                    End If
                Case "CASH SALE"
                    If chkDoSalesReceipts.Checked Or chkDoAllTrans.Checked Then
                        If chkAutoIncSalesReceipts.Checked AndAlso Len(txtAutoIncSalesReceipts.Text) > 0 Then
                            Call PutIfThere(txtAutoIncSalesReceipts.Text, tNdxAR, pgmfDOCNUM, Flds, False)
                            Call PutIfThere(txtAutoIncSalesReceipts.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)  '03/21/2014
                            txtAutoIncSalesReceipts.Text = DoAutoInc(txtAutoIncSalesReceipts.Text, False, "", "")
                        End If
                        If Not SalesReceiptAddSubIIF(CFTrnsAR, "") Then
                            If retB = MsgBoxResult.Cancel Then Exit Function
                        End If
                        pval4 = qbCommon.SalesReceiptAdd
                    End If
                Case "PURCHORD"
                    If chkDoPOs.Checked Or chkDoAllTrans.Checked Then
                        If Not PurchaseOrderAddSubIIF(CommonHeaderM.tNdxAR, Flds, "") Then
                            If retB = MsgBoxResult.Cancel Then Exit Function
                        End If
                    End If
                Case "CREDIT CARD"
                    If chkDoCreditCardCharges.Checked Or chkDoAllTrans.Checked Then '*** Credit Card Charge
                        If Not CreditCardChargeAddSubIIF("") Then '*** Changed (10/08/2012)
                            If retB = MsgBoxResult.Cancel Then Exit Function
                        End If
                    End If
                Case "CCARD REFUND", "CCARD CREDIT", "CREDITCARDCREDIT"
                    If chkDoCreditCardCredits.Checked OrElse chkDoAllTrans.Checked Then '*** Credit Card Credit
                        If Not CreditCardCreditAddSubIIF("") Then '*** Changed (10/23/2013)
                            If retB = MsgBoxResult.Cancel Then Exit Function
                        End If
                    End If
                ' For journals, TheAcct carries the doc number into JournalEntryAddSubIIF. It
                ' stays empty when auto-increment is off.
                Case "GENERAL JOURNAL"
                    If MyTesting Then
                        ' For debugging TxnType GENERAL JOURNAL
                        TheAcct = TrnsFlds(3)
                        If Len(TheAcct) > 10 Then
                            I = I
                        End If
                    End If
                    TheAcct = ""
                    '*** DoAutoInc
                    If chkAutoIncJournal.Checked AndAlso Len(txtAutoIncJournal.Text) > 0 Then
                        Call PutIfThere(txtAutoIncJournal.Text, tNdxAR, pgmfDOCNUM, Flds, False)
                        Call PutIfThere(txtAutoIncJournal.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)  '03/21/2014
                        TheAcct = txtAutoIncJournal.Text
                        ' When DoAutoInc sets B4, the value it returns replaces the doc number
                        ' already stamped on this record, and Tmp2Str becomes the next counter
                        ' value.
                        txtAutoIncJournal.Text = DoAutoInc(txtAutoIncJournal.Text, B4, Tmp2Str, "")
                        If B4 Then
                            '*** 12/17/2010 
                            TheAcct = txtAutoIncJournal.Text '*** DocNum
                            Call PutIfThere(txtAutoIncJournal.Text, tNdxAR, pgmfDOCNUM, Flds, False)
                            Call PutIfThere(txtAutoIncJournal.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)  '03/21/2014
                            txtAutoIncJournal.Text = Tmp2Str
                            '***End 12/17/2010
                        End If
                    End If
                    If chkDoJournals.Checked OrElse chkDoAllTrans.Checked Then
                        If Not JournalEntryAddSubIIF(TheAcct) Then
                            If retB = MsgBoxResult.Cancel Then Exit Function
                        End If
                    End If
                ' For any other type the user is prompted. Cancel (retB = 2) sets the status label
                ' and returns False. Other answers fall through and return True.
                Case Else
                    Msg = "Invalid TrnsType " & TheTRNSTYPE & " in rec # " & InCnt
                    Call DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then
                        lblMsg.Text = "Import canceled TAS02365"
                        Exit Function
                    End If
            End Select
            ' pval4 is still Nothing for branches that didn't set it, so reading pval4.Other
            ' raises an error. Resume Next suppresses that error for this one call, and the trap
            ' is restored on the next line.
            On Error Resume Next
            Call qbCommon.QBSetValNdx(pval4.Other, pgmFOther, False, False, Nothing, Nothing)
            On Error GoTo TrnsAddSubErrTrap
            ' Custom fields 1 to 15 map to slots 0 to 14 through I3 - pgmFCustFld1. Each non-empty
            ' value whose slot is marked in use is appended as name, tab, value, tab at cfTxnNdx,
            ' and cfTxnNdx is then advanced.
            For I3 = pgmFCustFld1 To pgmFCustFld15
                If tNdxAR(I3) > -1 Then
                    Call GetIfThere(TheAcct, tNdxAR, I3, Flds, False, 0, False, True, True, True, True)
                    If TheAcct <> "" Then
                        '** See if pgmFOtherx (CustFldx) included in TrnsFlds
                        Tmp2Str = qbCommon.IIpgmFCustFldXXNamesOtherAR(I3 - pgmFCustFld1)
                        TheIINFO = qbCommon.IIpgmFCustFldXXInUseOtherAR(I3 - pgmFCustFld1)
                        If TheIINFO Then
                            ' CFTxnDataAR grows by ten slots once the index reaches its upper
                            ' bound, keeping its existing entries.
                            If cfTxnNdx >= UBound(CFTxnDataAR) Then
                                ReDim Preserve CFTxnDataAR(cfTxnNdx + 10)
                            End If
                            CFTrnsAR(cfTxnNdx) = Tmp2Str & vbTab & TheAcct & vbTab
                            CFTxnDataAR(cfTxnNdx) = Tmp2Str & vbTab & TheAcct & vbTab
                            cfTxnNdx = cfTxnNdx + 1
                        End If
                    End If
                End If
            Next
        End With
        TrnsAddSub = True
TrnsAddSubExit:
        ' This is the shared exit. It repaints the form and logs the result, the reason and the
        ' final type.
        Me.Refresh()
        Call fnDebug("Trns Add Sub Exit " & TrnsAddSub & " " & pOutReason & " Doing Trns=" & DoingTrns, 5, False, True, True)
        Exit Function
' The missing-name path records the reason and shows a Yes/No/Cancel prompt. Only Cancel changes
' the status label, and the function always returns False through the shared exit.
TrnsAddSubNoName:
        pOutReason = "Customer name is missing rec#=" & InCntWorkingOn
        Call DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
        If retB = MsgBoxResult.Cancel Then
            lblMsg.Text = "Import Canceled (TAS-2365)"
        End If
        GoTo TrnsAddSubExit
' The error trap stores the error number and description in pOutReason. In testing mode it breaks
' into the debugger and retries the failing line. Otherwise it prompts and resumes at the exit, so
' the function returns False.
TrnsAddSubErrTrap:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Trns Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        '*** 02/09/2012
        Resume TrnsAddSubExit
    End Function

End Class
