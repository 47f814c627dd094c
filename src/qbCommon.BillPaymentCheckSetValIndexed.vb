Option Strict Off
Option Explicit On

Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility

Partial Module qbCommon

    'UPGRADE_WARNING: Arrays in structure AppliedToTxnAdd may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
    'UPGRADE_WARNING: Arrays in structure SetCredit may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'

    'UPGRADE_WARNING: Arrays in structure WhichRequestMsgSet may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
    'UPGRADE_WARNING: Arrays in structure RequestMsgSet may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
    'UPGRADE_WARNING: Arrays in structure RequestMsgSetPayments may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
    'UPGRADE_WARNING: Arrays in structure Response may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
    'UPGRADE_WARNING: Arrays in structure BillPaymentCheckAdd may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
    'UPGRADE_WARNING: Arrays in structure BillPaymentCreditCardAdd may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
    'UPGRADE_WARNING: Arrays in structure ResponseList may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
    'UPGRADE_WARNING: Arrays in structure ResponseMsgSet may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
    'UPGRADE_WARNING: Arrays in structure QBSessionManager may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'

    ''' <summary>
    ''' Adds one applied-to line to the current credit-card bill payment and returns True only when
    ''' a normal payment line with a transaction ID is written. Auto-apply, an empty pTxnID,
    ''' set-credit mode and errors all return False, with pOutReason telling which case happened.
    ''' </summary>
    Public Function BillPaymentCreditCardLineAddSub(
                        ByRef pAmtStr As String,
                        Optional ByRef pTxnID As String = "",
                        Optional ByRef pLineTxnID As String = "",
                        Optional ByRef pAutoApply As Boolean = False,
                        Optional ByRef pSetCredit As Boolean = False,
                        Optional ByRef pJustSet As Boolean = False,
                        Optional ByRef pCreditAR() As String = Nothing,
                        Optional ByRef pOutReason As String = "") As Boolean
        Dim mAmt As Double
        Dim MyAccount As String = ""
        Dim sDate As String
        Dim sRefnum As String
        Dim sPayee As String
        Dim sAccount As String
        Dim sMemo As String = ""
        Dim baddlCredits As Boolean
        Dim AmtTotal As Double

        'UPGRADE_WARNING: Couldn't resolve default property of object sDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        sDate = ""
        'UPGRADE_WARNING: Couldn't resolve default property of object sRefnum. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        sRefnum = ""

        ' The handler is armed before any QuickBooks object is touched, so failures in building
        ' the header or appending lines are reported through ErrorHandler.
        On Error GoTo ErrorHandler
        pOutReason = ""
        WhichRequestMsgSet = RequestMsgSetPayments

        With FormMain

            ' Val reads a leading number and gives 0 for text with none, so "-45.678" becomes
            ' 45.678 after the sign flip below.
            mAmt = Val(pAmtStr)
            If mAmt < 0 Then mAmt = -mAmt

            ' A new credit-card payment header is built unless the mode is already "R" and a
            ' header exists. This lets repeated calls add several lines to one payment.
            If RPDoing <> "R" OrElse BillPaymentCreditCardAdd Is Nothing Then BillPaymentCreditCardAddSub(pAutoApply, "")

            ' With auto-apply, no line is appended; the outcome is left to the header built with
            ' pAutoApply.
            If pAutoApply Then
                If MyTesting Then Stop
                pOutReason = "AutoApply "
            Else
                ' Without a transaction ID there is nothing to apply to, so no line is added and
                ' the function returns False.
                If Len(pTxnID) = 0 Then
                    If MyTesting Then Stop
                Else
                    AppliedToTxnAdd = BillPaymentCreditCardAdd.AppliedToTxnAddList.Append()

                    ' Set-credit mode appends the applied-to entry but fills only a credit entry
                    ' under it. When pJustSet is True, even that credit entry is skipped and only
                    ' the reason text is set.
                    If pSetCredit Then
                        If Not pJustSet Then
                            SetCredit = AppliedToTxnAdd.SetCreditList.Append()
                            SetCredit.AppliedAmount.SetValue(mAmt)
                            SetCredit.CreditTxnID.SetValue(pTxnID)
                            QBSetVal(SetCredit.TxnLineID, pLineTxnID, False, False, False, "", False, False, "")
                        End If
                        pOutReason = "Set Credit "
                    Else
                        ' A normal payment line. The amount is rounded to two decimals through
                        ' Format, for example 45.678 gives "45.68" and then 45.68. A zero amount
                        ' leaves PaymentAmount unset.
                        AppliedToTxnAdd.TxnID.SetValue(pTxnID)
                        If mAmt <> 0 Then _
                        AppliedToTxnAdd.PaymentAmount.SetValue(CDbl(VB6.Format(mAmt, "0.00")))
                        WhichRequestMsgSet = RequestMsgSetPayments
                        BillPaymentCreditCardLineAddSub = True
                        GoTo ExitNow
                    End If
                End If
            End If
        End With

ExitNow:
        fnDebug("Bill Payment Credit Card Line Add Sub exit " & BillPaymentCreditCardLineAddSub & " " & pOutReason, 5, False, True, True)
        Exit Function

' Every failure, after reporting, returns through ExitNow with the result still False.
ErrorHandler:
        WhichRequestMsgSet = RequestMsgSetPayments
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bill Payment Credit Card Line Add Sub Err=" & Ern & " " & Erd
        ' Resume Next skips the failing statement and continues filling the line.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        ' In testing mode, execution breaks and the failing statement is retried instead of being
        ' reported.
        If MyTesting Then
            Stop
            Resume
        End If
        ' The same text goes to the user dialog, to the error log line tagged with InCnt, and back
        ' to the caller through pOutReason.
        Msg = "Unable to process Bill Payment " & vbCrLf & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume ExitNow

    End Function
    ''' <summary>
    ''' Starts a fresh check bill payment in RequestMsgSetPayments. It fills payee, date, check
    ''' number or print flag, memo, bank account and AP account from the current imported record.
    ''' Payee, memo and bank account come from the transaction row (tNdxAR/TrnsFlds); document
    ''' number, print flag and AP account come from the split row (sNdxAR/Flds). It returns True
    ''' once all fields are set.
    ''' </summary>
    Public Function BillPaymentCheckAddSub(Optional ByVal pAutoApply As Boolean = False, Optional ByVal pAmtStr As String = "") As Boolean
        Dim mAmt
        Dim sDate As String
        Dim sDateErr As String
        Dim sRefnum As String
        With FormMain
            mAmt = TrnsFlds(tNdxAR(pgmfAMOUNT))
            If pAmtStr <> "" Then mAmt = pAmtStr
            WhichRequestMsgSet = RequestMsgSetPayments
            ' Setting "R" lets BillPaymentCreditCardLineAddSub reuse an existing header instead of
            ' building a new one.
            RPDoing = "R"
            If mAmt < 0 Then
                mAmt = -mAmt
            End If
            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
            ' The payments set is emptied and made to stop at the first failed request, so it
            ' holds only the request appended below.
            RequestMsgSetPayments.ClearRequests()
            RequestMsgSetPayments.Attributes.OnError = ENRqOnError.roeStop

            ' Errors raised before this point, including in QBOpen, are not caught by this
            ' routine's handler.
            On Error GoTo ErrorHandler
            BillPaymentCheckAdd = RequestMsgSetPayments.AppendBillPaymentCheckAddRq()

            ' Payee full name is taken from the transaction row's name field.
            QBSetValT(BillPaymentCheckAdd.PayeeEntityRef.FullName, pgmFName)

            'UPGRADE_WARNING: Couldn't resolve default property of object sDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            GetIfThere(sDate, tNdxAR, pgmFDate, TrnsFlds, False, 0, False, True, True, True, True)
            ' TheDate stays empty unless FixDate fills it, so a record with no usable date passes
            ' an empty date to QBSetVal.
            Dim TheDate As String
            TheDate = ""
            'UPGRADE_WARNING: Couldn't resolve default property of object sDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If sDate = "" AndAlso DoingQBOE Then
            ElseIf FormMain.chkTransDate.Checked Then
            Else
                ' The picker date replaces sDate in two cases: when no imported date exists in
                ' QBOE mode, or when the transaction-date box is checked. Otherwise the imported
                ' date is kept.
                GoTo SkipIt
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object sDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            sDate = FormMain.dtpTrnsDate.Text

SkipIt:
            'UPGRADE_WARNING: Couldn't resolve default property of object sDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If sDate <> "" Then
                'UPGRADE_WARNING: Couldn't resolve default property of object TheDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object sDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If Not FixDate(TheDate, sDate, False, sDateErr) Then
                    ' A bad date is reported with the record number and name. If the user
                    ' continues, processing goes on with whatever FixDate left in TheDate.
                    DoErrorsNoReturnCancelStop(sDateErr, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & sDateErr,
                                               "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    ' Cancel returns False and leaves the partly filled request in the set.
                    If retB = MsgBoxResult.Cancel Then GoTo ExitNow
                End If
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object sDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            QBSetVal(BillPaymentCheckAdd.TxnDate, TheDate, False, False, False, "", False, False, "")

            'Did it double 9-12-05
            TheDate = Flds(sNdxAR(pgmfDOCNUM))
            ' TheDate is reused here for the document number, cut to 11 characters with a warning.
            ' For example, "ABCDEFGHIJKLMN" becomes "ABCDEFGHIJK".
            Dim mOldDate As String
            If Len(TheDate) > 11 Then mOldDate = TheDate : TheDate = Left(TheDate, 11) : WriteErr("WARNING" & vbTab & InCnt & TheDate & " truncated from " & vbTab & mOldDate, False, False)

            ' The split row's to-print field decides between a printed check and a numbered one.
            ' Only the exact value "Y" selects printing.
            GetIfThere(sRefnum, sNdxAR, pgmFToPrint, Flds, True, 0, False, True, True, True, True)

            If sRefnum = "Y" Then
                BillPaymentCheckAdd.ORCheckPrint.IsToBePrinted.SetValue(True)
            Else
                BillPaymentCheckAdd.ORCheckPrint.RefNumber.SetValue(TheDate)
            End If

            ' Any failure while setting the memo is ignored, so a memo problem never stops the
            ' payment.
            On Error Resume Next
            QBSetValT(BillPaymentCheckAdd.Memo, pgmFMemo)

            On Error GoTo ErrorHandler

            ' Bank account comes from the transaction row's account field, while the AP account
            ' below uses the same field name from the split row.
            QBSetValT(BillPaymentCheckAdd.BankAccountRef.FullName, pgmFAccnt)

            QBSetValS(BillPaymentCheckAdd.APAccountRef.FullName, pgmFAccnt)

            BillPaymentCheckAddSub = True
        End With

' WhichRequestMsgSet is reset on every exit, including Cancel.
ExitNow:
        WhichRequestMsgSet = RequestMsgSetPayments
        Exit Function

' The version error skips the failing statement. Any other error turns off local handling and
' retries the statement, so a repeated failure is raised to the caller.
ErrorHandler:
        WhichRequestMsgSet = RequestMsgSetPayments
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        On Error GoTo 0
        Resume
    End Function
    ''' <summary>
    ''' Resolves a field slot through an index array to a column, then hands the column to
    ''' QBSetValFlds. It returns False when the slot is negative or the column index is negative,
    ''' meaning the field is not mapped. Flds and sNdxAR are the defaults, and the optional arrays
    ''' override each one separately.
    ''' </summary>
    Public Function QBSetValNdx(ByVal pObj As Object, ByVal pDat As Integer, Optional ByVal pBlanksOK As Boolean = False, _
    Optional ByVal pExceedsMaxLenIsErr As Boolean = False, Optional ByVal pFlds() As String = Nothing, Optional ByVal pSPLNdxAR() As Short = Nothing)

        'UPGRADE_WARNING: Arrays in parameter pFlds may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
        Dim LocFlds() As String
        Dim LocAR() As Short
        If pDat < 0 Then
            QBSetValNdx = False
        Else
            LocFlds = Flds
            If Not IsNothing(pFlds) Then LocFlds = pFlds
            LocAR = sNdxAR
            If Not pSPLNdxAR Is Nothing Then LocAR = pSPLNdxAR
            ' A negative entry in the index array marks a field absent from the import, so nothing
            ' is written.
            If LocAR(pDat) < 0 Then
                QBSetValNdx = False
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object QBSetValFlds(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                QBSetValNdx = QBSetValFlds(pObj, LocAR(pDat), pBlanksOK, LocFlds, pExceedsMaxLenIsErr, False, False)
            End If
        End If
    End Function
    ''' <summary>
    ''' Split-row wrapper over QBSetValCommon using sNdxAR and Flds unless other arrays are passed.
    ''' pExceedsMaxLenIsErr is not forwarded, so only the form checkbox can turn a too-long value
    ''' into an error here.
    ''' </summary>
    Public Function QBSetValS(ByVal pObj As Object, ByVal pDat As Object, Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pExceedsMaxLenIsErr As Boolean = False, Optional ByVal pNdxAR() As Short = Nothing, Optional ByVal pFlds() As String = Nothing, Optional ByVal pFormatPrice As Boolean = False, Optional ByVal pFormatAmt As Boolean = False) As Integer
        'UPGRADE_WARNING: Arrays in parameter pFlds may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
        'UPGRADE_WARNING: Arrays in parameter pNdxAR may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFD-84A4359CA5ED"'
        Dim LocAR() As Short = sNdxAR
        Dim LocFlds() As String = Flds
        If Not IsNothing(pNdxAR) Then LocAR = pNdxAR
        If Not IsNothing(pFlds) Then LocFlds = pFlds
        QBSetValS = QBSetValCommon(pObj, pDat, LocAR, LocFlds, pBlanksOK, , pFormatPrice, pFormatAmt)
        Exit Function
    End Function
    ''' <summary>
    ''' Transaction-row wrapper over QBSetValCommon using tNdxAR and TrnsFlds.
    ''' </summary>
    Public Function QBSetValT(ByVal pObj As Object, ByVal pDat As Object, Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pExceedsMaxLenIsErr As Boolean = False) As Integer
        QBSetValT = QBSetValCommon(pObj, pDat, tNdxAR, TrnsFlds, pBlanksOK, pExceedsMaxLenIsErr)
    End Function

    ''' <summary>
    ''' Writes one imported field into a QBFC value object, cutting it to the edition's maximum
    ''' length. It returns 0 when the value is set or skipped, 2147220732 when the value was
    ''' truncated and set, or the raised error number.
    ''' </summary>
    Public Function QBSetValCommon(ByVal pObj As Object, ByVal pDat As Short, ByVal pAR() As Short, ByVal pFlds As Object, Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pExceedsMaxLenIsErr As Boolean = False, Optional ByVal pFormatPrice As Boolean = False, Optional ByVal pFormatAmt As Boolean = False) As Integer
        Dim retmaxlen As Integer
        Dim strVal As String
        Dim oldStr As String
        Dim mErr As String
        Dim mEdition As ENQuickBooksEdition
        QBSetValCommon = 0

        On Error GoTo SetValError

        ' Unmapped fields (negative index) return 0 without touching pObj.
        If pAR(pDat) < 0 Then
            Exit Function
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object pFlds(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If pFlds(pAR(pDat)) = "" AndAlso pBlanksOK = False Then
            GoTo ExitNow
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object pFlds(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If pFlds(pAR(pDat)) = "" Then
            ' An empty field with blanks allowed is replaced by the form's blank-line text, with
            ' the Tabc and LFc markers turned into tab and line feed. Arrays are reference types,
            ' so this write also changes the caller's field array.
            If pBlanksOK Then
                'NOTE_ THIS COULD BE OVERWRITTEN BELOW IN THE LONGER IS ERROR PROCESSING
                'UPGRADE_WARNING: Couldn't resolve default property of object pFlds(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                pFlds(pAR(pDat)) = Replace(Replace(FormMain.txtBlankAddressLine.Text, Tabc, vbTab), LFc, vbLf)
            End If
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object pFlds(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        strVal = pFlds(pAR(pDat))
        ' Price or amount formatting is applied before the length check, so the formatted text is
        ' what gets measured.
        If pFormatPrice Then
            strVal = Format(Val(strVal), FormatPrice)
        ElseIf pFormatAmt Then
            strVal = Format(Val(strVal), FormatAmt)
        End If

        retmaxlen = 0
        'DOEDITION adds statement here
        mEdition = 0
        If QBCountry = "US" Then
        ElseIf QBCountry = "CA" Then
            mEdition = ENQuickBooksEdition.qbeCanadaEdition
        ElseIf QBCountry = "UK" Then
            mEdition = ENQuickBooksEdition.qbeUnitedKingdomEdition
        ElseIf QBCountry = "AU" OrElse QBCountry = "NZ" OrElse QBCountry = "SN" Then
            mEdition = ENQuickBooksEdition.qbeAustraliaNZEdition
        End If

        ' Editions the object does not support raise an error here. The code then falls back to
        ' GetMaxLength, and if that also fails, -3 is used, which turns off truncation because
        ' only positive limits are applied.
        On Error Resume Next
        'doing proper edition support "Fld3GetMaxLength()""
        retmaxlen = pObj.GetMaxLengthByEdition(mEdition)
        Ern = Err.Number
        Erd = Err.Description
        If Ern Then
            'Support downless to 4.0 files also doing proper edition support
            Err.Clear()
            retmaxlen = pObj.GetMaxLength()
            Ern = Err.Number
            Erd = Err.Description
            If Ern Then retmaxlen = -3
        End If

        On Error GoTo SetValError
        ' Values containing a colon are never cut. For example, with a limit of 31, a 40-character
        ' value without a colon keeps its first 31 characters.
        If (Len(strVal) > Val(retmaxlen) AndAlso Val(retmaxlen) > 0) AndAlso strVal.Contains(":") = False Then
            oldStr = strVal
            strVal = Left(strVal, retmaxlen)
            Msg = "Fld3 Truncation of '" & oldStr & "' to '" & strVal & "', rec#=" & InCntWorkingOn
            mErr = "WARNING"
            ' In IIF simulation mode a truncation is logged as INFO instead of WARNING.
            If FormMain.chkQBIIFSimulation.Checked Then
                mErr = "INFO"
            End If
            ' When over-length values count as errors, the message changes, the log line is tagged
            ' ERROR and SkipSPLs is set. The truncated value is still written unless the user
            ' cancels.
            If FormMain.chkExceedsMaxLenIsErr.Checked OrElse pExceedsMaxLenIsErr Then
                Msg = "Not imported due to field over max lenFld3 Truncation of '" & oldStr & "' to '" & strVal & "', rec#=" & InCntWorkingOn
                mErr = "ERROR"
                SkipSPLs = True
            End If
            DoErrorsNoReturnCancel(Msg, mErr & vbTab & InCnt & vbTab & Msg & vbTab & oldStr & vbTab & strVal, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            ' Cancel leaves pObj unset and returns 0, because the truncation code is assigned only
            ' after this check.
            If retB = MsgBoxResult.Cancel Then GoTo ExitNow
            QBSetValCommon = Math.Abs(qbErrStringTooLong)
        End If
        ' Formatted values are parsed again with Val and set through SetAsString. A truncated
        ' numeric string is therefore reparsed from its cut text.
        If (pFormatAmt Or pFormatPrice) Then
            D = Val(strVal)
            If pFormatAmt Then
                pObj.SetAsString(Format(D, FormatAmt))
            Else
                pObj.SetAsString(Format(D, FormatPrice))
            End If
        Else
            pObj.SetValue(strVal)
        End If

ExitNow:
        Exit Function
' The error number becomes the return value. Too-long errors from QuickBooks are reported and the
' function returns. Any other error is shown in a critical message box, and CloseEnd is called.
SetValError:
        Ern = Err.Number
        Erd = Err.Description
        QBSetValCommon = Ern
        Msg = "QuickBooks SET VAL common err=" & Ern & " " & Erd & ", rec#=" & InCnt & ", data="
        'UPGRADE_WARNING: Couldn't resolve default property of object pFlds(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Msg = Msg & pFlds(pAR(pDat))
        ' Both statements are conditional, so in testing mode execution breaks and returns without
        ' any report.
        If MyTesting Then Stop : Exit Function
        If Ern = qbErrStringTooLong Then
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Resume ExitNow
        End If
        fnDebug(Msg, 5, False, True, True)
        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
        If MyTesting Then Stop : Resume
        CloseEnd()
    End Function
    ''' <summary>
    ''' Uses pTxnID when given; otherwise it reads the transaction ID from the late-bound pRetObj.
    ''' It then passes the ID, line ID and status to ClearedStatusModSub and returns that result.
    ''' </summary>
    Public Function DoClearedStatus(ByRef pTxnID As String, ByRef pRetObj As Object, Optional ByRef pLineTxnID As Object = "", Optional ByRef pStatus As Object = 0) As Boolean
        Dim sTxnID As String = pTxnID
        If sTxnID = "" Then
            sTxnID = pRetObj.TxnID.getValue()
        End If
        Return ClearedStatusModSub(sTxnID, pLineTxnID, pStatus)
    End Function
End Module
