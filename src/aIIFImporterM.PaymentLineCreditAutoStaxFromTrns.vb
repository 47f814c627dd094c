Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math

Partial Module aIIFImporterM

#Region "Friend and Public declarations"
    'For Header Lines 
    Private SavedShortValue As Short

#End Region
    ''' <summary>
    ''' Spends one payment amount on one transaction. It fills in the amount from the balance when
    ''' none is given and lowers the running totals. It then adds a receive-payment line (RP), whose
    ''' result goes back in ItFnd, or an optional credit-memo line; off the RP path it sends the
    ''' pending request to create the credit memo, and links the resulting credit to the invoice
    ''' through PostCreditToInvoice. It returns True only when it reaches the end of the normal
    ''' path; a failed request or any runtime error returns False with the reason in pOutReason.
    ''' </summary>
    Function DoThisPayment4Line(pFrom As String, ByRef pOutiTrnLeft As Integer, ByRef pOutInPayThisAmt As Double,
                                ThisTxnNdx As Integer, MyTermsDiscountAmtDbl As Double, ByRef ItFnd As Boolean, AddSubRetOKBol As Boolean, TxnIDDoneCon As String,
                                ThisTrnNdx As Short, Optional pDoInvoiceLink As Boolean = True, Optional pDoCMCreate As Boolean = True,
                                Optional pCMTxnID As String = "", Optional pForceDoAddLine As Boolean = False,
                                Optional ByRef pOutTxnID As String = "", Optional ByRef pOutReason As String = "") As Boolean
        'Finishes off All the Payments for this Invoice
        'adds a line item and a credit for the 
        'payment amount ( $ diff between the invoice amount and what's left to pay 
        'The CM COMBO already has the discount subtracted from the amount of the transaction 
        'when it is added in this case the term discounts went to the CM not the payment lines 
        Const pgm As String = "Do This Payment 4 Line "
        Dim i As Boolean
        Dim N2 As Integer = 0
        Dim MyItem As String = ""
        Dim CreditMemoRetTxnID As String = ""
        Dim MyPO As String = ""    'Must break down to 2 parts POP Class to get the Rate= class while Desc goes to Memo 
        Dim ThisTxnID As String = ""
        Dim RecvPayRet As IReceivePaymentRet
        Dim RetOKBol As Boolean

        '                the previous code presumed the discount was on this invoice and payment 
        '                this is not necessarily the case
        '                a term discount, used one time, could be given on invoice number 2 or 3 
        '                so the discount always goes to the CM always 
        '4 LINE In the 4 line 

        On Error GoTo Err_Renamed
        ' The caller's count of transactions left drops by one on every call, even one that later
        ' fails.
        pOutiTrnLeft = pOutiTrnLeft - 1
        ' The result is only stored in the shared B4 and is not read again in this function.
        B4 = IsNextEndTrnsIIF("")

        ' A zero amount with a valid index means pay the whole balance plus the term discount;
        ' e.g. a balance of 98.00 with a 2.00 discount gives 100.00 to pay.
        If pOutInPayThisAmt = 0 AndAlso ThisTxnNdx > -1 Then
            pOutInPayThisAmt = TrnsBalAmtAR(ThisTxnNdx) + MyTermsDiscountAmtDbl
        End If
        ' Both branches apply the same rounded subtraction, so the running totals drop by this
        ' amount whichever flag is set.
        If pFrom = FromRPCon OrElse Doing1CM = False Then
            'Total left line entry should come from al splits 
            'If the first TRNS hAs a term discount but subsequent TRNS's did not have a discount 
            'it was stepping on the first TRNS's discount which caused it to be allocated to another RP 
            RunningPaymentAmtDbl = Round(RunningPaymentAmtDbl - pOutInPayThisAmt, 2, MidpointRounding.AwayFromZero)
            RunningPaymentAmtThisSPLDbl = Round(RunningPaymentAmtThisSPLDbl - pOutInPayThisAmt, 2, MidpointRounding.AwayFromZero)
        Else
            'should not get here was CM yet was flagged as Not doing 1 CM but should have been
            RunningPaymentAmtDbl = Round(RunningPaymentAmtDbl - pOutInPayThisAmt, 2, MidpointRounding.AwayFromZero)
            RunningPaymentAmtThisSPLDbl = Round(RunningPaymentAmtThisSPLDbl - pOutInPayThisAmt, 2, MidpointRounding.AwayFromZero)
        End If
        RPTotalSoFarDbl += pOutInPayThisAmt

        If MyTesting Then
        End If

        If True Or pDoInvoiceLink = False Then     'not 
            If pFrom = FromRPCon Then
                '1. Figure out What Account grabbing the money for 
                '2. Add A Sales Line Item 
                '3. Add an invoice for each lineitem payment
                Response = Nothing 'reset it        

                ' The payment amount goes in negated, against the TxnID at ThisTxnNdx. There is no
                ' bounds check here, so an index of -1 raises an error that ends in Err_Renamed.
                AddSubRetOKBol = ReceivePaymentLineAddSubIIF(-pOutInPayThisAmt, TrnsIDAR(ThisTxnNdx), "", False, "", True, "")
                ItFnd = AddSubRetOKBol
                If AddSubRetOKBol Then
                    ' Response was cleared just before the call, so a non-Nothing value here came
                    ' from this add, and its TxnID is handed back through pOutTxnID.
                    If Response IsNot Nothing Then
                        RecvPayRet = DirectCast(Response.Detail, IReceivePaymentRet)
                        pOutTxnID = RecvPayRet.TxnID.GetValue
                    End If
                End If
            Else
                ' The item for the credit line is whatever is selected in the frmMain combo box.
                ' No PO or class text is passed.
                MyItem = My.Forms.frmMain.cboItemsForCreditMemo.Text 'get MyItem from a combo box on the form 
                MyPO = ""
                ' An out-of-range index leaves CreditMemoRetTxnID blank rather than failing.
                If ThisTxnNdx > -1 AndAlso ThisTxnNdx <= UBound(TrnsIDAR) Then CreditMemoRetTxnID = TrnsIDAR(ThisTxnNdx)
                ' A line is only added when the caller forces it. Otherwise the step counts as
                ' successful so the credit-memo request below still runs.
                If pForceDoAddLine Then '2/20/2017 added so Look at Filter ForceCMLineItemAdd Condition also 
                    AddSubRetOKBol = CreditMemoLineAddSubIIF(pOutInPayThisAmt, CreditMemoRetTxnID, False, False, MyItem, MyPO, IgnoreInd, IgnoreInd, pOutReason)
                Else
                    AddSubRetOKBol = True
                End If
            End If
        Else
            N2 = N2
        End If
        ThisTxnID = ""
        ' Off the RP path, sends the request built so far and reads the result as a credit memo.
        ' Its TxnID becomes both the credit to apply and pOutTxnID, and its TotalAmount in D becomes
        ' the amount applied to the invoice. A failed send returns False before any invoice is touched.
        If pDoCMCreate AndAlso pFrom <> FromRPCon AndAlso AddSubRetOKBol <> False Then
            'MUST DEAL WITH errors i.e. Nothing to Add or It is Closed! 
            CMDoing = ""
            RetOKBol = qbDoRequest("Do This Payment " + pFrom, False, Nothing, Nothing, True, True, Nothing, False, False, False, "", "", "", True, "", pOutReason)
            If RetOKBol = False Then
                N2 = N2
                GoTo Routine_Exit
            End If
            TheCountsAR(4) = TheCountsAR(4) + 1
            TheCountsAR(2) = TheCountsAR(2) + 1
            CreditMemoRet = DirectCast(Response.Detail, ICreditMemoRet)
            ThisTxnID = CreditMemoRet.TxnID.GetValue
            pOutTxnID = CreditMemoRet.TxnID.GetValue
            CreditMemoRetTxnID = CreditMemoRet.EditSequence.GetValue
            D = CreditMemoRet.TotalAmount.GetValue
            DoWriteLog("", "", "", "", "TRNS", "", CreditMemoRet, "Added")
        ElseIf pDoCMCreate AndAlso AddSubRetOKBol = False Then
            fnDebug("Do This Payment 4 line has Do CM Create but Add not ok ", 5, False, True, True)
            ThisTxnID = pCMTxnID
            D = pOutInPayThisAmt
        Else
            ThisTxnID = pCMTxnID
            D = pOutInPayThisAmt
        End If
        N2 = N2
        ' The invoice is chosen by ThisTrnNdx, which is separate from ThisTxnNdx. Checkbox 1
        ' decides whether PostCreditToInvoice modifies the invoice or goes through a receive
        ' payment. Checkbox 0 is only copied into B5.
        If pDoInvoiceLink AndAlso ThisTxnID <> "" Then
            B5 = FormSettingsBase.lstOptMisc.GetItemChecked(0)
            If PostCreditToInvoice(TrnsIDAR(ThisTrnNdx), TrnsESAR(ThisTrnNdx), ThisTxnID <> "", D, ThisTxnID,
                                   True, True, CustNm, "", FormSettingsBase.lstOptMisc.GetItemChecked(1), True, pOutReason) = False Then
                N2 = N2
                pOutReason = "Do Credit Memos failed " + pOutReason
                RequestMsgSet.ClearRequests()
                ' When retB equals 2 after a failed link, the function leaves at once and returns
                ' False. Otherwise it carries on to mark the transaction done.
                If retB = MsgBoxResult.Cancel Then GoTo Routine_Exit
            Else
                'PostCreditToInvoice already counts and logs the changed invoice 
                N2 = N2
            End If
            ' The request set is cleared whether or not the link worked, so the next request
            ' starts empty.
            RequestMsgSet.ClearRequests()
            If DoingCMAppliesBol Then
                WriteErr("CMApply" + vbTab + "Adding" + vbTab + TheName + vbTab + TheAmt + vbTab + TheDate + vbTab + " Applying this " + vbTab + VB6.Format(pOutInPayThisAmt, "0.00"), False, False)
            End If
            ItFnd = AddSubRetOKBol
        End If
        ' The prefix makes this entry differ from its raw TxnID, so later matches on that TxnID
        ' will no longer find it.
        If ThisTxnNdx > -1 Then TrnsIDAR(ThisTxnNdx) = TxnIDDoneCon + TrnsIDAR(ThisTxnNdx)
        If DoingCMAppliesBol Then RPTotalSoFarDbl = 0.0 'not really needed on this Credit 
        ' The amount is zeroed so the caller cannot spend it twice.
        pOutInPayThisAmt = 0
        i = True
        GoTo Routine_Exit 'do not increase the line counter as the finally adds a line for the total 
' Builds the message with the failing location from WhereAT. In testing it stops and retries the
' failing line; otherwise it reports the error and returns False through Routine_Exit, since i is
' only set just before the normal exit.
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = pgm + " Err=" + CStr(Ern) + " " + Erd + " " + WhereAT
        If MyTesting = True Then
            Stop : Resume 'during development only 
        End If
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume Routine_Exit
Routine_Exit:
        fnDebug(pgm + "Exit " + CStr(i) + " " + pOutReason, 5, False, True, True)
        Return i
    End Function
    ''' <summary>
    ''' Applies credit memo pCreditTxnID to invoice pTxnID in one of two ways. With pUseInvoiceMod
    ''' it modifies the invoice, using its edit sequence, the amount and the credit. Otherwise it
    ''' adds a receive payment for pName against the invoice that carries the credit, sends it, and
    ''' by default deletes it again. It returns True only when the modify succeeds or the payment is
    ''' sent and (with pDoRPDel) deleted.
    ''' </summary>
    Function PostCreditToInvoice(pTxnID As String, pEditSeq As String,
            pSetCredit As Boolean,
             pCreditAmt As Double, pCreditTxnID As String,
             Optional pClear As Boolean = True, Optional pDoNow As Boolean = True, Optional pName As String = "", Optional pRefNo As String = "",
            Optional pUseInvoiceMod As Boolean = True, Optional pDoRPDel As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        '"pCreditTxnID" is the Credit Memo Add Response ok 
        'NOTE: any error in adding the rows/cells to the "Detail" will cause 
        'REV20130313 Previously WE WERE allowing an exact match to proceed but NOT if multiple Credit Memos can be used (CM less than Amt Due on ONE invoice) 
        Dim i As Boolean
        Dim N2 As Integer = 0
        ' Amount formatted with FormatAmt, used only in the log lines.
        Dim AmtStr As String
        Dim TheEdSeq As String = ""
        Dim MyItem As String = ""
        Dim ReceivePayRetTxnID As String = ""       'the added payment


        'if All Lines Are taken then is Applied to Txn will Not be added 
        ' What about also ERROR checking for a DETAIL that is Not there like 
        ' Add the Applied To Transaction 
        ' Add the Applied To Txn (nA line,  Linkedtxnid = the Credit Memo TxnID Above (Credit "type") and AppliedToTxnAdd.SetCredit IS BEING USED) 
        ' Do i Add the CM line to the CM txn Or Take the money from the Invoice ( i give you the CM money, you pay me regular money ) 
        ' Invoice.Apply.LineID = the Apply LINE I Invoice Txnid, the invoice AmtBeingApplied to the Credit on the CM 
        On Error GoTo Err_Renamed

        fnDebug("Post Credit To Invoice Entry name=" + pName + " txnid=" + pTxnID + " refno=" + pRefNo + " " + CStr(pUseInvoiceMod), 5, False, True, True)

        '01/20/2013 changed the above to -TrnsVal as that is the correct value it is not negative yet 
        AmtStr = Format(pCreditAmt, FormatAmt) 'No e for Final Report
        If TheRefNo = "231419" Or InCnt >= 660 Or Abs(pCreditAmt) = 84.71 Then N2 = N2
        ' Success counts at index 16 and logs the returned invoice as changed. Failure clears the
        ' queued requests and returns False whatever retB holds.
        If pUseInvoiceMod Then
            If qbCommon.InvoiceModSub(pTxnID, pEditSeq, "", "", True, pCreditAmt, pCreditTxnID,
                                            True, pDoNow, False, False, pOutReason) = False Then
                N2 = N2
                pOutReason = "Do Credit Memos failed " + pOutReason
                RequestMsgSet.ClearRequests()
                If retB = MsgBoxResult.Cancel Then GoTo Routine_Exit
            Else
                TheCountsAR(16) = TheCountsAR(16) + 1
                InvoiceRet = DirectCast(Response.Detail, IInvoiceRet)
                DoWriteLog("", "", "", "", "TRNS", "", InvoiceRet, " Changed ")
                i = True
            End If
        Else
            ' Without a customer name no payment can be built, so the function returns False
            ' without sending anything.
            If pName = "" Then
                pOutReason = "Name is blank "
            Else
                If ReceivePaymentAddSub(pName, "", "", "", pCreditAmt, "", "", "", False, False, pTxnID,
                                               False, True, "", "", pOutReason) Then
                    ' The credit goes onto AppliedToTxnAdd, the shared applied-to entry left by
                    ' ReceivePaymentAddSub, so this must follow a successful call to it. The
                    ' applied amount is the same FormatAmt string as the log amount.
                    SetCredit = AppliedToTxnAdd.SetCreditList.Append
                    SetCredit.CreditTxnID.SetValue(pCreditTxnID)
                    SetCredit.AppliedAmount.SetAsString(Format(pCreditAmt, FormatAmt))
                    If qbDoRequest("Receive Payment Credit Memo", False, Nothing, Nothing, False, True, Nothing,
                                      False, False, False, "", "", "", True, "", "") = False Then
                        GoTo Routine_Exit
                    Else
                        ReceivePaymentRet = DirectCast(Response.Detail, IReceivePaymentRet)
                        ReceivePayRetTxnID = ReceivePaymentRet.TxnID.GetValue
                        ' With pDoRPDel the newly added payment is deleted straight away. If the
                        ' delete fails, it logs "Added / Del Fail" and returns False. Without
                        ' pDoRPDel it logs "Added" and jumps to the exit before i is set, so the
                        ' result is False.
                        If pDoRPDel Then
                            If TxnDelSub(ReceivePayRetTxnID, ENTxnDelType.tdtReceivePayment, 0, "") = False Then
                                pOutReason = "Del RP Failed "
                                DoWriteLog(pName, "", AmtStr, pRefNo, "TRNS", ReceivePayRetTxnID, ReceivePaymentRet, "Added / Del Fail")
                                GoTo Routine_Exit
                            Else
                                Msg = "" 'only want the one message above 
                                DoWriteLog(pName, "", AmtStr, pRefNo, "TRNS", ReceivePayRetTxnID, ReceivePaymentRet, "Added / Deleted ")
                            End If
                        Else
                            DoWriteLog(pName, "", AmtStr, pRefNo, "TRNS", ReceivePayRetTxnID, ReceivePaymentRet, "Added")
                            GoTo Routine_Exit
                        End If
                        i = True
                        'rather than just wasting it show it once then replace it by deleting it 
                        'the delete may leave the invoice in the wrong state 
                    End If
                End If
            End If
        End If
' Normal flow and every GoTo end here. The handler below is only reached through On Error, and it
' resumes back here.
Routine_Exit:
        fnDebug("Post Credit To Invoice Exit " + CStr(i) + " " + pOutReason, 5, False, True, True)
        Return i
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Post Credit To Invoice  Err=" + CStr(Ern) + " " + Erd + " " + WhereAT
        If MyTesting = True Then
            Stop : Resume 'during development only 
        End If
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume Routine_Exit
    End Function
    ''' <summary>
    ''' Looks for the first record, starting at pStartRec, whose pgmFExtra field reads AUTOSTAX. It
    ''' returns that record's index in AllRecsAR and fills the invoice item, fields and last field
    ''' index. It returns -10 when ENDTRNS or the end of the array comes first, and -9 when
    ''' AllRecsPtr is not positive, AllRecsAR is Nothing, or an exception occurs.
    ''' </summary>
    Function GetAutoSTAXFromInTRNS(pStartRec As Integer, Optional pDLM As String = "", Optional ByRef pOutInvItem As String = "",
                        Optional ByRef pOutFlds() As String = Nothing, Optional ByRef pOutIFlds As Integer = -6, Optional ByRef pOutNdxAR() As Short = Nothing, Optional ByRef pOutReason As String = "") As Integer
        'NOl RECS this TRNS = for this TXN 
        'SEE THE BACKUP Project "aTrnsIIFM.vb.4bkup" for older Version which used global pointers
        'FOR sure this is out there elsewhere. Such as in SplitsSub or while loop Reading Header (See Periods)
        'this proc is necessar because the tax may be hidden down in the detail lines rows 
        'Look for Auto STax Item in Trans Recs but stop at the end of this TRANS 
        'IF NEED TO GO TO NEXT TRNS then we have a bad file where the NumberOfMemoedLines is incorrect 
        'ALSO RETURNS THE NDXAR for This 
        'this is probably better done from the Master NdxAR definitions 
        'NOTE this is also done in Headers defaults
        'In TRNS Header or Detail Lines there may be other ways to look for a tax as well 
        Const pgm As String = "Get Auto STAX From In TRNS "
        Dim I As Integer
        Dim J As Integer
        Dim TaxCodeCon As String = ""
        Dim TaxItemCon As String = ""
        Dim DLM As String = ""
        Dim i2 As Integer = -9
        Dim i4 As Integer
        Dim TheNdxAR() As Short

        ' Stays -9 unless a tax line is found, so callers can test it as well as the return value.
        pOutIFlds = -9
        DLM = pDLM
        ' A copy, so sNdxAR changing elsewhere does not shift the field positions mid-scan; it is
        ' only recopied after an SPL line.
        TheNdxAR = CType(sNdxAR.Clone(), Short())
        Try
            If AllRecsPtr > 0 AndAlso AllRecsAR IsNot Nothing Then
                For I = pStartRec To AllRecsAR.Length - 1
                    If I < 0 OrElse I > AllRecsAR.Length Then J = J
                    ' The delimiter is detected once, from the first record scanned, and then
                    ' reused for every later record.
                    If DLM = "" Then DLM = GetDLM(AllRecsAR(I))
                    If AllRecsAR(I) = "" Then
                        Continue For
                    End If
                    pOutFlds = Parser2StringArray(AllRecsAR(I), DLM, True, "")
                    If pOutFlds Is Nothing Then
                        Continue For
                    End If
                    ' Any first field containing SPL hands its fields to GetDynaNdxAR, and the
                    ' index map is then recopied from sNdxAR. Detail lines are read with the map
                    ' in effect after that call.
                    If pOutFlds(0).Contains("SPL") Then
                        FormMain.GetDynaNdxAR(pOutFlds)
                        TheNdxAR = CType(sNdxAR.Clone(), Short())
                    End If
                    ' Reads the pgmFExtra field into TaxCodeCon. The shared flag B reports the
                    ' outcome, and when B is False the raw index is only copied into i4.
                    GetIfThere(TaxCodeCon, TheNdxAR, pgmFExtra, pOutFlds, True, 0, B, True, True, True, True)     'this should probably go to Global Temp Values 
                    If B = True Then
                    Else
                        i4 = sNdxAR(pgmFExtra)
                    End If

                    If TaxCodeCon = "AUTOSTAX" Then
                        J = J
                        'also need to add the OTHER2 (GL class) to the Headers may be missing a class on the Sales Tax itself 
                        If Array.IndexOf(HdrNamesAR, "SPL") < 0 Then
                            J = UBound(pOutFlds)
                            FormMain.DoCommonDefHdr(TheNdxAR, pOutFlds, J, pOutReason)
                            'is part of the headers for STAN Sales Tax Item (SalesTaxItemRef)
                        Else
                            J = J
                        End If

                        ' AutoSTAXNdxAR snapshots the shared sNdxAR, not the local TheNdxAR copy.
                        AutoSTAXNdxAR = CType(sNdxAR.Clone(), Short())
                        'DO THIS NOW OTHERWISE IT GOES ON THE DEFAULT OF -106 BUT WITH NO ACCOUNT LINE ITEM NUMBER 
                        GetIfThere(pOutInvItem, TheNdxAR, pgmFInvItem, pOutFlds, False, 0, B, True, True, True, True)
                        pOutIFlds = UBound(pOutFlds)
                        i2 = I
                        GoTo Routine_Exit
                    ElseIf pOutFlds(0) = "ENDTRNS" Then
                        Exit For
                    End If
                Next
                ' Reached through ENDTRNS or by running off the end of the array, so both give -10
                ' and Nothing for the fields.
                i2 = -10
                pOutFlds = Nothing
            End If
        Catch ex As Exception
            pOutReason = "Get Auto STAX From In TRNS Err=" + ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason += " " + ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" + vbTab + CStr(InCntWorkingOn) + vbTab + TheName + vbTab + pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End Try
Routine_Exit:
        If MyTesting Then
            If sNdxAR(pgmFExtra) < 0 Then J = J
        End If
        Return i2
    End Function
    ''' <summary>
    ''' Searches only the records already gathered for this transaction, index 1 to RecsThisTrnsNdx.
    ''' It splits each on pDLM (tab by default) and reads positions from the shared sNdxAR with no
    ''' SPL refresh and no ENDTRNS stop. It returns the matching position within those records, -10
    ''' if none matches, or -9 when AllRecsNdx is not positive or AllRecsAR is Nothing.
    ''' </summary>
    Function GetAutoSTAXFromInTRNSOld(Optional pDLM As String = vbTab, Optional ByRef pOutInvItem As String = "",
                        Optional ByRef pOutFlds() As String = Nothing, Optional ByRef pOutIFlds As Integer = -6, Optional ByRef pOutReason As String = "") As Integer
        'NOl RECS this TRNS = for this TXN 
        'SEE THE BACKUP Project "aTrnsIIFM.vb.4bkup" for older Version which used global pointers
        'FOR sure this is out there elsewhere. Such as in SplitsSub or while loop Reading Header (See Periods)
        'this proc is necessar because the tax may be hidden down in the detail lines rows 
        'Look for Auto STax Item in Trans Recs but stop at the end of this TRANS 
        'IF NEED TO GO TO NEXT TRNS then we have a bad file where the NumberOfMemoedLines is incorrect 
        'ALSO RETURNS THE NDXAR for This 
        'this is probably better done from the Master NdxAR definitions 
        'NOTE this is also done in Headers defaults
        'In TRNS Header or Detail Lines there may be other ways to look for a tax as well 
        Dim I As Integer = 0
        Dim TaxCodeCon As String = ""
        Dim i2 As Integer = -9
        pOutIFlds = -9
        If AllRecsNdx > 0 AndAlso AllRecsAR IsNot Nothing Then
            For I = 1 To RecsThisTrnsNdx
                pOutFlds = Split(RecsThisTrnsAR(I), pDLM)
                GetIfThere(TaxCodeCon, sNdxAR, pgmFExtra, pOutFlds, True, 0, B, True, True, True, True)     'this should probably go to Global Temp Values 
                If TaxCodeCon = "AUTOSTAX" Then
                    GetIfThere(pOutInvItem, sNdxAR, pgmFInvItem, pOutFlds, False, 0, B, True, True, True, True)
                    pOutIFlds = UBound(pOutFlds)
                    i2 = I
                    GoTo Routine_Exit
                End If
            Next
            i2 = -10
            pOutFlds = Nothing
        End If
Routine_Exit:
        Return i2
    End Function
End Module
