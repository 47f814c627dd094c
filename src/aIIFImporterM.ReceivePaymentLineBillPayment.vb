Imports System.Runtime
Imports Interop.QBFC13
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module aIIFImporterM

    ''' <summary>
    ''' Negates pAmt and adds one applied-to line, with an optional credit, to the ReceivePaymentAdd
    ''' request that already exists. It returns True after auto-apply or a completed line. It
    ''' returns False with pOutReason set when the header fails, the TxnID is blank, the credit ID
    ''' is blank, or an error is logged.
    ''' </summary>
    Function ReceivePaymentLineAddSubIIF(ByRef pAmt As String, _
                                Optional ByRef pTxnID As String = "", _
                                Optional ByRef pLineTxnID As String = "", _
                                Optional ByRef pAutoApply As Boolean = False, _
                                Optional ByRef pPaymentMethod As String = "", _
                                Optional ByRef pDoCredit As Boolean = True, _
                                Optional ByRef pOutReason As String = "" _
                            ) As Boolean
        ' Local that starts at zero, so its rounded sum is only this line's amount and is gone on
        ' return.
        Dim pApplyThis As Double

        Dim TrnsFieldsJustAmountTxt As String

        Dim pTrnsPayMethTxt As String
        Dim pTrnsFieldPayMethodTxt As String
        Dim pTotalAmtTxt As String = ""


        On Error GoTo ErrRtn

        ' Resetting retB means the later check for 2 (shown to the user as Canceled) reflects only
        ' the prompt raised in this call.
        retB = 0

        pOutReason = ""
        TrnsFieldsJustAmountTxt = pAmt
        ' An empty amount stays empty; otherwise the sign is flipped through Val, e.g. "125.50"
        ' becomes "-125.5" and "-40" becomes "40".
        If TrnsFieldsJustAmountTxt <> "" Then
            TrnsFieldsJustAmountTxt = -Val(TrnsFieldsJustAmountTxt)
        End If

        ' The header is built unless in "R" mode without credit-memo applies; when the transaction
        ' asks for auto-apply, the function finishes here with only the header.
        If RPDoing <> "R" OrElse DoingCMAppliesBol Then
            If Not ReceivePaymentAddSubIIF(pAutoApply, TrnsFieldsJustAmountTxt, False, pPaymentMethod, pOutReason) Then
                GoTo PEP
            End If

            If pAutoApply Then
                ReceivePaymentLineAddSubIIF = True
                GoTo PEP
            End If
        End If

        ' The AR account is set on every call, even when the header was built by an earlier call.
        QBSetValS(ReceivePaymentAdd.ARAccountRef.FullName, pgmFAccnt)

        ' is this auto apply - from the If option (frmMain) or for the tran itself
        If pAutoApply OrElse FormMain.optRPApplyAuto.Checked Then
            ' Test builds halt when auto-apply came from the transaction rather than the form
            ' option.
            If MyTesting Then
                If Not FormMain.optRPApplyAuto.Checked Then
                    Stop
                End If
            End If
            If Not ReceivePaymentAddSubIIF(pAutoApply, TrnsFieldsJustAmountTxt, True, pPaymentMethod, pOutReason) Then
                GoTo PEP
            End If
            ReceivePaymentLineAddSubIIF = True
        ElseIf Len(pTxnID) = 0 Then
            pOutReason = "Txnid= nil"
        Else
            ' Appends to the existing request, so ReceivePaymentAdd must already hold a header
            ' from this call or an earlier one.
            AppliedToTxnAdd = ReceivePaymentAdd.ORApplyPayment.AppliedToTxnAddList.Append()
            AppliedToTxnAdd.TxnID.SetValue(pTxnID)

            ' Only a nonzero, non-credit-memo amount is sent, formatted to cents, e.g. 12.5
            ' becomes "12.50"; credit-memo applies move only the credit.
            If Val(TrnsFieldsJustAmountTxt) = 0 Then
                ' no payment amount to set
            ElseIf DoingCMAppliesBol Then
                ' leave as 0 because we are not applying money to the bill amount
            Else
                AppliedToTxnAdd.PaymentAmount.SetValue(VB6.Format(TrnsFieldsJustAmountTxt, "0.00"))

            End If
            If pAutoApply Then
                ' do not set pay amount if auto apply
            Else
                If pDoCredit Then
                    ' A credit is attached only for a positive discount or a credit-memo apply,
                    ' and only when DoRPCMApply or ItIsApplyingCreditsOnly is set.
                    If TermsDiscountAmtDbl > 0 OrElse DoingCMAppliesBol Then
                        If DoRPCMApply OrElse ItIsApplyingCreditsOnly Then

                            ' Clears auto-apply because this request names its credit explicitly.
                            If Not (ReceivePaymentAdd.ORApplyPayment.IsAutoApply Is Nothing) Then
                                ReceivePaymentAdd.ORApplyPayment.IsAutoApply.SetEmpty()
                            End If

                            If "" = TermsDiscountCMTxnID Then
                                Msg = "Unable to apply Credit for the invoice, TxnID is blank "
                                DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel)
                                If retB = MsgBoxResult.Cancel Then
                                    frmMain.lblMsg.Text = "Canceled (RPLAS06443)"
                                End If
                                GoTo PEP
                            End If

                            SetCredit = AppliedToTxnAdd.SetCreditList.Append()
                            If DoingCMAppliesBol Then
                                ' For credit-memo applies the credit equals the negated original
                                ' amount, e.g. pAmt "-30" gives "30.00".
                                SetCredit.AppliedAmount.SetAsString(VB6.Format(-pAmt, "0.00"))
                            Else
                                SetCredit.AppliedAmount.SetAsString(VB6.Format(TermsDiscountAmtDbl, "0.00"))
                            End If
                            SetCredit.CreditTxnID.SetValue(TermsDiscountCMTxnID)

                            DidTheTermsDiscountThisTrans = True
                            ' Reads the request total, then CommonM.D gains the discount, rounded
                            ' to two places away from zero.
                            QBGetVal(ReceivePaymentAdd.TotalAmount, pTotalAmtTxt)
                            CommonM.D = Val(pTotalAmtTxt)
                            CommonM.D = Math.Round(CommonM.D + TermsDiscountAmtDbl, 2, MidpointRounding.AwayFromZero)
                        End If
                    End If
                End If
            End If

            pApplyThis = Math.Round(pApplyThis + (Val(TrnsFieldsJustAmountTxt)), 2, MidpointRounding.AwayFromZero)

            ' Payment method priority: the argument first, then the form's combo box, then the
            ' transaction's own text when it is not blank and differs from the text read from the
            ' line fields.
            If pPaymentMethod <> "" Then
                ' PaymentMethodRef
                QBSetVal(ReceivePaymentAdd.PaymentMethodRef.FullName, pPaymentMethod)
            Else
                GetIfThere(pTrnsFieldPayMethodTxt, tNdxAR, fPAYMETH, TrnsFlds, False)
                GetFldSNdxIfThere(pTrnsPayMethTxt, fPAYMETH, False)
                If frmMain.cboPaymentMethod.Text <> "" Then
                    QBSetVal(ReceivePaymentAdd.PaymentMethodRef.FullName, frmMain.cboPaymentMethod.Text)
                ElseIf pTrnsPayMethTxt <> pTrnsFieldPayMethodTxt AndAlso pTrnsPayMethTxt <> "" Then
                    ' item list text no longer matches text from transaction 6520
                    ' and transaction's text wasn't blank
                    ' use transaction's text
                    QBSetVal(ReceivePaymentAdd.PaymentMethodRef.FullName, pTrnsPayMethTxt)
                End If
            End If


            ' Unsets IsAutoApply before the request set is sent.
            If Not ReceivePaymentAdd.ORApplyPayment.IsAutoApply Is Nothing Then
                ReceivePaymentAdd.ORApplyPayment.IsAutoApply.Unset()
            End If

            WhichRequestMsgSet = RequestMsgSetPayments
            ReceivePaymentLineAddSubIIF = True
            GoTo PEP

        End If


' Common exit that logs the result and the reason for every path, including the error path.
PEP:

        fnDebug("Receive Payment Line Add Sub IIF Exit " & ReceivePaymentLineAddSubIIF & " " & pOutReason)
        Exit Function

ErrRtn:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Receive Payment Line Add Sub IIF ERR=" & Ern & " " & Erd
        ' In test builds execution halts and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        ' This one error number is ignored and execution continues at the next statement.
        If Err.Number = -2147220725 Then
            Resume Next
        End If
        pOutReason = Msg

        ' Any other error is logged with the record count and shown to the user, and the function
        ' returns with pOutReason set to the message.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo)

        WhichRequestMsgSet = RequestMsgSetPayments
        Resume PEP

    End Function

    ''' <summary>
    ''' Has no declared return type, so it returns Object. It empties BillCollection, creates a new
    ''' collection, and dispatches to the credit card or check builder. The check builder gets no
    ''' amount override, so it reads the amount from the transaction field.
    ''' </summary>
    Function BillPaymentAddSub(Optional ByRef pAutoApply As Boolean = False, Optional ByVal pByCreditCard As Boolean = False, Optional ByRef pOutReason As String = "")

        Dim tNdx As Integer
        Dim TimesThrough As Integer

        On Error GoTo ErrRtn

        ' VB Collections are 1-based; removing item 1 Count times empties it from the front, and
        ' Clear follows.
        If Not BillCollection Is Nothing Then
            TimesThrough = BillCollection.Count
            On Error GoTo 0
            For tNdx = 0 To TimesThrough - 1
                BillCollection.Remove(1)
            Next
            BillCollection.Clear()
        End If

' Error 424 returns here so that a fresh collection is still created.
ItemExists:

        ' From this point errors are not trapped here, so failures in the dispatched builders
        ' depend on their own handlers.
        On Error GoTo 0 ' set up error trapping

        BillCollection = New Collection
        WhichRequestMsgSet = RequestMsgSetPayments


        ' other is visa or debit card
        If pByCreditCard Then
            BillPaymentAddSub = BillPaymentCreditCardAddSub(pAutoApply, pOutReason)
        Else
            BillPaymentAddSub = BillPaymentCheckAddSub(pAutoApply, , pOutReason)
        End If

Finish:

        fnDebug("Bill Payment Add Sub Exit " & BillPaymentAddSub & " " & pOutReason)

        Exit Function
ErrRtn:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Bill Payment Add Sub Err=" & Ern & " " & Erd & " Record#=" & InCntWorkingOn
        tNdx = tNdx + 1

        If Err.Number = 424 Then Resume ItemExists
        DoErrorsNoReturnCancelStop(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo)
        Resume Finish


    End Function

    ''' <summary>
    ''' Clears RequestMsgSetPayments and fills it with a single BillPaymentCheckAdd request: payee,
    ''' date, check number or print flag, memo, bank account and AP account. Returns True only when
    ''' every setter completes.
    ''' </summary>
    Function BillPaymentCheckAddSub(Optional ByRef pAutoApply As Boolean = False, Optional ByRef pAmtStr As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim pPaymentAmtCol As String
        Dim ItemName As String
        Dim Amt As Object

        Dim tStr As String


        On Error GoTo ErrRtn

        With frmMain


            pOutReason = ""
            ' Defaults to the transaction's AMOUNT field; a non-empty pAmtStr overrides it.
            pPaymentAmtCol = TrnsFlds(tNdxAR(pgmfAMOUNT))
            If pAmtStr <> "" Then pPaymentAmtCol = pAmtStr

            WhichRequestMsgSet = RequestMsgSetPayments


            RPDoing = "R"

            Amt = pPaymentAmtCol
            If Amt < 0 Then
                Amt = -Amt
            End If

            ' Opens the session before building requests.
            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

            ' next line not using QBApp, using newly created QBSessionManager because we need to 
            '                 keep track of the requests that we add using QBSessionManager.
            RequestMsgSetPayments.ClearRequests()

            ' roeStop halts the remaining requests in the set after the first failure.
            RequestMsgSetPayments.Attributes.OnError = ENRqOnError.roeStop

            BillPaymentCheckAdd = RequestMsgSetPayments.AppendBillPaymentCheckAddRq()

            ' Set field value for PayeeEntityRef ListID or FullName
            B = GetFldTrnsNdxIfThere(tStr, pgmFName, False)
            ' Uses the fallback vendor when the name field is blank, or when a fallback is entered
            ' and forcing is checked, e.g. a blank name with fallback "Misc" pays "Misc".
            If tStr = "" OrElse (FormSettings.txtVendorIfNeeded.Text <> "" AndAlso FormSettings.chkForceVendor.Checked) Then
                tStr = FormSettings.txtVendorIfNeeded.Text
                TheName = tStr
            End If
            QBSetValFN(BillPaymentCheckAdd.PayeeEntityRef, tStr)
            ' can include TxnDate, RefNumber, and Memo 
            ' Set field value for TxnDate
            QBSetValT(BillPaymentCheckAdd.TxnDate, pgmFDate)

            ' Set field value for RefNumber so it will flow through to created CreditCard negative Credit
            tStr = Flds(sNdxAR(pgmfDOCNUM))
            ' Longer document numbers are cut to 11 characters with a WARNING logged, e.g. a
            ' 14-character number keeps its first 11.
            If Len(tStr) > 11 Then
                ItemName = tStr
                tStr = Left(tStr, 11)
                WriteErr("WARNING" & vbTab & InCnt & tStr & " truncated from " & vbTab & ItemName)
            End If

            ' ItemName is reused for the to-print flag; "Y" marks the check as to be printed, so
            ' no RefNumber is sent.
            GetIfThere(ItemName, sNdxAR, pgmFToPrint, Flds, True)

            If ItemName = "Y" Then
                ' if to be printed then modifying check number doesn't happen
                BillPaymentCheckAdd.ORCheckPrint.IsToBePrinted.SetValue(True)
            Else
                ' new 5.1
                BillPaymentCheckAdd.ORCheckPrint.RefNumber.SetValue(tStr)
            End If
            ' can include Memo
            ' Set field value for Memo
            On Error Resume Next
            ' Memo failures are ignored so that an absent memo does not stop the request.
            QBSetValS(BillPaymentCheckAdd.Memo, pgmFMemo)
            On Error GoTo ErrRtn

            ' new 5.1 - may have to add PayeeEntityRef.FullName  we only really need ApAccountRef.FullName
            ' Set field value for APAccountRef.FullName
            QBSetValT(BillPaymentCheckAdd.BankAccountRef.FullName, pgmFAccnt)


            ' Set field value for APAccountRef.FullName 
            QBSetValS(BillPaymentCheckAdd.APAccountRef.FullName, pgmFAccnt)

            BillPaymentCheckAddSub = True

        End With

        WhichRequestMsgSet = RequestMsgSetPayments

Finish:
        fnDebug("Bill Payment Check Add Sub Exit " & BillPaymentCheckAddSub & " " & pOutReason)


        Exit Function
ErrRtn:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bill Payment Check Add Sub Err=" & Ern & " " & Erd & " on row=" & InCntWorkingOn

        WhichRequestMsgSet = RequestMsgSetPayments

        ' This error number is skipped and execution continues at the next statement, so the
        ' function can still reach True.
        If Err.Number = -2147220725 Then
            Resume Next
        End If
        If MyTesting Then Stop : Resume
        pOutReason = Msg


        ' Other errors log a CRITICAL line, prompt the user, and return False with pOutReason set.
        DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo)

        Resume Finish

    End Function

    ''' <summary>
    ''' Builds the credit card form of the bill payment in the same cleared request set and in the
    ''' same order as the check version. It has no amount override. Its RefNumber is the
    ''' truncated tStr, and the print flag only decides whether RefNumber is sent.
    ''' </summary>
    Function BillPaymentCreditCardAddSub(Optional ByRef pAutoApply As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean


        Dim ItemName As String

        Dim Amt As Object


        Dim tStr As String


        With frmMain


            On Error GoTo ErrRtn

            pOutReason = ""

            WhichRequestMsgSet = RequestMsgSetPayments

            RPDoing = "R"

            Amt = TrnsFlds(tNdxAR(pgmfAMOUNT))
            If Amt < 0 Then
                Amt = -Amt
            End If

            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
            ' next line not using QBApp, using newly created QBSessionManager because we need to 
            '                 keep track of the requests that we add using QBSessionManager.
            RequestMsgSetPayments.ClearRequests()

            RequestMsgSetPayments.Attributes.OnError = ENRqOnError.roeStop

            BillPaymentCreditCardAdd = RequestMsgSetPayments.AppendBillPaymentCreditCardAddRq


            B = GetFldTrnsNdxIfThere(tStr, pgmFName, False)
            If tStr = "" OrElse (FormSettings.txtVendorIfNeeded.Text <> "" AndAlso FormSettings.chkForceVendor.Checked) Then
                tStr = FormSettings.txtVendorIfNeeded.Text
                TheName = tStr
            End If
            QBSetValFN(BillPaymentCreditCardAdd.PayeeEntityRef, tStr)
            ' can include TxnDate, RefNumber, and Memo 
            ' Set field value for TxnDate
            QBSetValT(BillPaymentCreditCardAdd.TxnDate, pgmFDate)

            ' Set field value for RefNumber so it will flow through to created CreditCard negative Credit
            tStr = Flds(sNdxAR(pgmfDOCNUM))
            If Len(tStr) > 11 Then
                ItemName = tStr
                tStr = Left(tStr, 11)
                WriteErr("WARNING" & vbTab & InCnt & tStr & " truncated from " & vbTab & ItemName)
            End If
            ' can include Memo
            GetIfThere(ItemName, sNdxAR, pgmFToPrint, Flds, True)

            ' A "Y" print flag leaves RefNumber unset; this request sets no IsToBePrinted.
            If ItemName = "Y" Then
            Else
                ' new 5.1
                BillPaymentCreditCardAdd.RefNumber.SetValue(tStr)
            End If


            ' Set field value for Memo
            On Error Resume Next
            QBSetValS(BillPaymentCreditCardAdd.Memo, pgmFMemo)
            On Error GoTo ErrRtn

            ' new 5.1 - may have to add PayeeEntityRef.FullName  we only really need ApAccountRef.FullName
            ' Set field value for APAccountRef.FullName
            QBSetValT(BillPaymentCreditCardAdd.CreditCardAccountRef.FullName, pgmFAccnt)

            ' Set field value for APAccountRef.FullName 
            QBSetValS(BillPaymentCreditCardAdd.APAccountRef.FullName, pgmFAccnt)

        End With

        WhichRequestMsgSet = RequestMsgSetPayments

        ' Set only after every setter in the With block has run.
        BillPaymentCreditCardAddSub = True

Finish:


        fnDebug("Bill Payment Credit Card Add Sub Exit " & BillPaymentCreditCardAddSub & " " & pOutReason)

        Exit Function
' This handler shows no prompt and sets no pOutReason; WhichRequestMsgSet is restored before
' anything else.
ErrRtn:
        WhichRequestMsgSet = RequestMsgSetPayments

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bill Payment Credit Card Add Sub Err=" & Ern & " " & Hex(Ern) & " " & Erd
        If MyTesting Then Stop : Resume
        ' This error number continues at the next statement.
        If Ern = -2147220725 Then
            Resume Next
        End If
        ' Other errors turn trapping off and retry the statement, so a repeated failure is raised
        ' to the caller.
        On Error GoTo 0
        Resume

    End Function
End Module
