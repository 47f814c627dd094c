Imports System
Imports Microsoft.VisualBasic
Imports DialogResult = System.Windows.Forms.DialogResult
Imports System.Linq
Imports Interop.QBFC13
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module aIIFImporterM

    ''' <summary>
    ''' Fills one credit memo add request from the current transaction's fields and appends it
    ''' to the shared RequestMsgSet; no request is processed here. Returns True when every step
    ''' ran. On an unignored error it returns False with pOutReason set. pAmt is not read.
    ''' </summary>
    Public Function CreditMemoAddSubIIF(Optional ByVal pAmt As Double = -3, Optional ByVal pContinue As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim q As Integer
        Dim HoldCustomer As String

        On Error GoTo ErrorHandler

        Call QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        CMDoing = "R"
        On Error GoTo ErrorHandler

        ' With pContinue True, earlier requests in the set are kept so several transactions
        ' can be batched. Otherwise the set is cleared and set to stop at the first failing
        ' request.
        If Not pContinue Then
            RequestMsgSet.ClearRequests()
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        End If
        CreditMemoAdd = RequestMsgSet.AppendCreditMemoAddRq

        GetIfThere(HoldCustomer, tNdxAR, pgmFName, TrnsFlds, False, 0, False, True, True, True, True)
        ' Spaces around each colon are removed, so "Smith : Job 1" becomes "Smith:Job 1".
        HoldCustomer = Replace(Replace(HoldCustomer, " :", ":"), ": ", ":")
        QBSetVal(CreditMemoAdd.CustomerRef.FullName, HoldCustomer, False, False, False, "", False, False, "") 'send regardless and allow for null value, also, don't allow subs to sneak into job name!

        QBSetValT(CreditMemoAdd.TxnDate, pgmFDate, False, False)
        QBSetValT(CreditMemoAdd.RefNumber, pgmfDOCNUM, False, False)
        QBSetValT(CreditMemoAdd.ClassRef.FullName, fClass, False, False)
        QBSetValT(CreditMemoAdd.ARAccountRef.FullName, pgmFAccnt, False, False)

        ' The ship date defaults to the transaction date and is replaced below when the file
        ' has its own ship date column.
        QBSetValT(CreditMemoAdd.ShipDate, pgmFDate, False, False)
        DoTrnsAddr(CreditMemoAdd.BillAddress, pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5)
        DoTrnsAddr(CreditMemoAdd.ShipAddress, pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5)
        QBSetValT(CreditMemoAdd.PONumber, fPONum, False, False)
        QBSetValT(CreditMemoAdd.TermsRef.FullName, pgmFTerms, False, False)

        QBSetValT(CreditMemoAdd.DueDate, pgmFDUEDATE, False, False)

        Dim HoldThis As String = ""
        ' HoldThis is reused in turn for the sales rep, the ship date, the customer message
        ' and the tax code.
        GetIfThere(HoldThis, tNdxAR, pgmfREP, TrnsFlds, False, 0, False, True, True, True, True)
        Dim RepStr As String = ""
        If Len(HoldThis) > 0 Then
            ' RepStr stays empty when no rep is given or GetRepInits fails, and the empty
            ' value is still sent.
            If GetRepInits(RepStr, HoldThis) Then
            End If
        End If
        QBSetVal(CreditMemoAdd.SalesRepRef.FullName, RepStr, False, False, False, "", False, False, "") 'send regardless and allow for null value
        If Not DoingQBOE Then
            QBSetValT(CreditMemoAdd.FOB, fFOB, False, False)
        End If
        ' A tNdxAR entry of -1 means the column is absent from the file, so this check guards
        ' the Flds lookup.
        If tNdxAR(fSHIPDATE) > -1 Then
            Dim shipDateHold As String = Flds(tNdxAR(fSHIPDATE))
            Dim dum As String
            ' FixDate writes the converted date into HoldThis; its return value is not used.
            dum = FixDate(HoldThis, shipDateHold, False, "")
            QBSetVal(CreditMemoAdd.ShipDate, HoldThis, False, False, False, "", False, False, "")
        End If

        QBSetValT(CreditMemoAdd.ShipMethodRef.FullName, fSHIPVIA, False, False)
        If QBCountry = "US" Then
        End If

        QBSetValT(CreditMemoAdd.Memo, pgmFMemo, False, False)

        GetIfThere(HoldThis, tNdxAR, pgmFINVMEMO, TrnsFlds, False, 0, False, True, True, True, True)
        ' Colons in the message become semicolons, so "Net: due" is sent as "Net; due".
        HoldThis = Replace(HoldThis, ":", ";")
        If Not (HoldThis = "") Then
            q = q
        End If
        QBSetValFN(CreditMemoAdd.CustomerMsgRef, HoldThis)
        Dim BoolHold As Boolean

        ' The print flag starts from the form checkbox. A file column, when present, overrides
        ' it, and any value other than an exact "Y" (for example "y") turns it off.
        BoolHold = frmMain.chkSetToPrint.Checked
        If tNdxAR(pgmFToPrint) > -1 Then
            If TrnsFlds(tNdxAR(pgmFToPrint)) = "Y" Then BoolHold = True Else BoolHold = False
        End If
        CreditMemoAdd.IsToBePrinted.SetValue(BoolHold)

        Dim BoolHold2 As Boolean
        ' The e-mail flag follows the same rule as the print flag, using the fToSend column.
        BoolHold2 = frmMain.chkSetToEmail.Checked
        If tNdxAR(fToSend) > -1 Then
            If TrnsFlds(tNdxAR(fToSend)) = "Y" Then BoolHold2 = True Else BoolHold2 = False
        End If
        CreditMemoAdd.IsToBeEmailed.SetValue(BoolHold2)

        Dim TaxStr As String = DefaultTaxableSalesTaxCode
        Dim NTaxStr As String = DefaultNonTaxableSalesTaxCode


        HoldThis = ""
        ' The tax code stays empty unless PaySalesTax is above -1. Then it is the taxable
        ' default, switched to the non-taxable default only when the name-taxable field is
        ' "N"; any other value keeps the taxable code.
        If PaySalesTax > -1 Then
            HoldThis = TaxStr
            Dim ExTaxBool As String
            GetIfThere(ExTaxBool, tNdxAR, fNAMEISTAXABLE, TrnsFlds, True, 0, False, True, True, True, True)
            If ExTaxBool = "Y" Then HoldThis = TaxStr Else If ExTaxBool = "N" Then HoldThis = NTaxStr
        End If
        ' The FOB, customer tax code and template are set only when DoingQBOE is False.
        If Not DoingQBOE Then
            QBSetVal(CreditMemoAdd.CustomerSalesTaxCodeRef.FullName, HoldThis, False, False, False, "", False, False, "") 'send regardless and allow for null value
            QBSetValT(CreditMemoAdd.TemplateRef.FullName, fTemplate, False, False)
        End If
        ' Reached only after every step ran or an ignorable error was resumed past.
        CreditMemoAddSubIIF = True
ExitCreditMemo:
        Call fnDebug("Credit Memo Add Sub IIF Exit " & CreditMemoAddSubIIF, 5, False, True, True)
        Exit Function
        '*********************************
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Credit memo add sub iif err=" & Ern & " " & Erd
        ' This error number is logged and execution resumes at the next statement, so one
        ' rejected field does not abandon the credit memo.
        If Ern = -2147220725 Then
            Call fnDebug(Msg, 5, False, True, True)
            Resume Next
        End If
        ' In testing mode, execution halts and then retries the failing line.
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        Call DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        ' Other errors are reported and the function leaves through ExitCreditMemo, returning
        ' False because the success flag was never set.
        Resume ExitCreditMemo
    End Function

    ''' <summary>
    ''' For each applied-to line of the bill payment, attaches stored vendor credits and lowers
    ''' that line's payment amount by each credit used. The first pass takes only a credit equal
    ''' to the remaining amount. The second pass takes any unused credit no larger than what is
    ''' left. Example: with a payment of 100 and credits 30 and 100, the first pass applies 100,
    ''' leaving 0, and 30 stays for a later line. pAmt is not read.
    ''' </summary>
    Public Function DoVCApplies(ByRef pAmt As Object, ByRef pBillPaymentAdd As IBillPaymentCheckAdd) As Boolean
        Dim q As Short
        Dim q3 As Short
        Dim BpVcLeft As Short
        Dim VAmtHold As String
        Dim VTxnIDHold As String
        Dim tPytAmtD As Double

        On Error GoTo ErrorHandler

        ' BpVcLeft counts credits still unapplied; it drops with each credit used, and no more
        ' lines are worked once it reaches zero.
        BpVcLeft = BpVcPtr
        If pBillPaymentAdd.AppliedToTxnAddList IsNot Nothing Then
            For q = 0 To pBillPaymentAdd.AppliedToTxnAddList.Count - 1
                AppliedToTxnAdd = pBillPaymentAdd.AppliedToTxnAddList.GetAt(q)
                QBGetVal(AppliedToTxnAdd.PaymentAmount, VAmtHold, False, False, False, False)
                ' The line's PaymentAmount is read as text and converted with Val.
                tPytAmtD = Val(VAmtHold)

                If BpVcLeft > 0 Then
                    For q3 = 0 To BpVcPtr - 1
                        ' The formatted amount is never empty, so the test below turns only on
                        ' the transaction ID, where a blank marks a credit already used.
                        VAmtHold = VB6.Format(BpVcAmtDblAR(q3), "0.00")
                        VTxnIDHold = BpVcTxnIDAR(q3)

                        If (VAmtHold <> "") AndAlso (VTxnIDHold <> "") Then
                            ' Exact matches go first, so a line is paid off by one credit
                            ' before smaller credits are tried on it.
                            If BpVcAmtDblAR(q3) = tPytAmtD Then
                                SetCredit = AppliedToTxnAdd.SetCreditList.Append
                                SetCredit.AppliedAmount.SetValue(CDbl(VAmtHold))
                                SetCredit.CreditTxnID.SetValue(VTxnIDHold)
                                ' Blanking the ID marks this credit as used; its amount stays
                                ' in the array.
                                BpVcTxnIDAR(q3) = ""
                                'minus out amt from payment Total
                                tPytAmtD = tPytAmtD - BpVcAmtDblAR(q3)
                                AppliedToTxnAdd.PaymentAmount.SetAsString(VB6.Format(tPytAmtD, "0.00"))
                                BpVcLeft = BpVcLeft - 1
                                ' With every credit used, the counter is reset, the arrays are
                                ' emptied to four slots, and the remaining lines are skipped
                                ' by jumping to the exit label.
                                If BpVcLeft <= 0 Then
                                    BpVcPtr = 0
                                    ReDim BpVcAmtDblAR(BpVcPtr + 3)
                                    ReDim BpVcTxnIDAR(BpVcPtr + 3)
                                    ReDim BpVCAPAccntAR(BpVcPtr + 3)
                                    GoTo DoVcApplies
                                End If
                                ' A line that is fully covered needs no further credits.
                                If tPytAmtD = 0 Then Exit For
                            End If
                        End If
                    Next q3

                    ' Example: with a payment of 50 and credits 30 and 15, the exact pass
                    ' finds nothing. This pass applies 30, leaving 20, then 15, leaving 5.
                    For q3 = 0 To BpVcPtr - 1
                        VAmtHold = VB6.Format(BpVcAmtDblAR(q3), "0.00")
                        VTxnIDHold = BpVcTxnIDAR(q3)

                        If (VAmtHold <> "") AndAlso (VTxnIDHold <> "") Then
                            ' A credit larger than the remaining amount is never split; it is
                            ' kept for a later line. Credits are taken in array order, not by
                            ' size.
                            If BpVcAmtDblAR(q3) <= tPytAmtD Then
                                SetCredit = AppliedToTxnAdd.SetCreditList.Append
                                SetCredit.AppliedAmount.SetValue(CDbl(VAmtHold))
                                SetCredit.CreditTxnID.SetValue(VTxnIDHold)
                                BpVcTxnIDAR(q3) = ""
                                'minus out amt from payment Total
                                tPytAmtD = tPytAmtD - BpVcAmtDblAR(q3)
                                AppliedToTxnAdd.PaymentAmount.SetAsString(VB6.Format(tPytAmtD, "0.00"))
                                BpVcLeft = BpVcLeft - 1
                                If BpVcLeft <= 0 Then
                                    BpVcPtr = 0
                                    ReDim BpVcAmtDblAR(BpVcPtr + 3)
                                    ReDim BpVcTxnIDAR(BpVcPtr + 3)
                                    ReDim BpVCAPAccntAR(BpVcPtr + 3)
                                    ' Exit For leaves only the credit loop; later lines are
                                    ' then skipped because BpVcLeft is now zero.
                                    Exit For
                                End If
                                If tPytAmtD = 0 Then Exit For
                            End If
                        End If
                    Next q3
                End If
            Next q
        End If

DoVcApplies:
        DoVCApplies = True
        Call fnDebug("Do VC Applies Exit " & DoVCApplies, 5, False, True, True)
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bill Payment CHeck Line Add Sub Err=" & Ern & " " & Erd
        If Err.Number = -2147220725 Then Resume Next ' ignore if invalid amount range
        If MyTesting Then Stop : Resume
        ' Other errors are reported with the InCnt value included in the logged text.
        Msg = "Unable (12) to process Bill Payment " & vbCrLf & vbCrLf & Msg
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function

End Module
