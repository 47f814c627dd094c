Imports Interop.QBFC13

Partial Module qbCommon

    ''' <summary>
    ''' Builds the header of a credit card credit request and returns True. If any step raises an
    ''' error, the handler reports it and the function reaches End Function without a Return, so the
    ''' caller gets False.
    ''' </summary>
    Public Function CreditCardCreditAddSub(ByRef pAccnt As String, _
                                 ByRef pName As String, _
                                 ByRef pDocNum As String, _
                                 ByRef pDate As String, _
                                 Optional ByRef pMemo As String = "", _
                                        Optional ByRef pClass As String = "", _
                                        Optional ByRef pOutReason As String = "") As Boolean
        retB = 0
        pOutReason = ""
        On Error GoTo L0

        ' Set before the session is opened; the handler clears it again, so a header that fails
        ' is built anew by the next line.
        Doing = "L"

        Dim lpSession As String = ""
        Dim lpQBType As String = ""
        Dim lpAppID As ENOpenMode = ENOpenMode.omDontCare     '2
        Dim lpConnectionType As ENConnectionType = ENConnectionType.ctLocalQBD     '1, Windows 32
        Dim pDoNotClose As Boolean = True

        QBOpen(lpSession, lpQBType, lpAppID, lpConnectionType, pDoNotClose, "")
        ' Discards any requests queued earlier, so this message set carries only the credit
        ' started here and the lines added to it.
        RequestMsgSet.ClearRequests()
        ' With roeStop, processing halts at the first request in the set that fails.
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        CreditCardCreditAdd = RequestMsgSet.AppendCreditCardCreditAddRq
        QBSetVal(CreditCardCreditAdd.AccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
        QBSetVal(CreditCardCreditAdd.PayeeEntityRef.FullName, pName, False, False, False, "", False, False, "")
        QBSetVal(CreditCardCreditAdd.RefNumber, pDocNum, False, False, False, "", False, False, "")
        QBSetVal(CreditCardCreditAdd.TxnDate, pDate, False, False, False, "", False, False, "")
        QBSetVal(CreditCardCreditAdd.Memo, pMemo, False, False, False, "", False, False, "")
        ' Accessed late-bound through CObj, so ClassRef is resolved at run time rather than
        ' against the declared interface.
        QBSetVal(CObj(CreditCardCreditAdd).ClassRef.FullName, pClass, False, False, False, "", False, False, "")
        Return True

L0:
        Ern = Err.Number
        Erd = Err.Description
        ' In testing mode, Stop breaks into the debugger and Resume re-runs the statement that
        ' failed.
        If MyTesting = True Then
            Stop
            Resume
        End If
        Msg = "Credit Card Add Sub Err=" & Ern & " " & Erd
        Doing = ""
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
    End Function

    ''' <summary>
    ''' Adds one line to the current credit, building the header first from the transaction
    ''' parameters unless Doing is already "L". A non-empty pItem gives an item line; otherwise an
    ''' expense line is posted to pAccnt. The result is False if the header fails or any line step
    ''' raises.
    ''' </summary>
    Public Function CreditCardCreditLineAddSub(ByRef pAmt As String, _
                                     ByRef pCost As String, _
                                     ByRef pAccnt As String, _
                            Optional ByRef pItem As String = "", _
                            Optional ByRef pQty As String = "", _
                                    Optional ByRef pDesc As String = "", _
                                               Optional ByRef pCustomer As String = "", _
                                        Optional ByRef pClass As String = "", _
                                     Optional ByRef pMemo As String = "", _
                                Optional ByRef pAccntTrns As String = "", _
                         Optional ByRef pName As String = "", _
                         Optional ByRef pDocNum As String = "", _
                         Optional ByRef pDate As String = "", _
                         Optional ByRef pMemoTrns As String = "", _
                         Optional ByRef pClassTrns As String = "", _
                                        Optional ByRef pBillable As String = "", _
                                        Optional ByRef pOutReason As String = "") As Boolean
        retB = 0
        pOutReason = ""
        If Doing = "L" Then
            'already done outside CreditCardCreditLineAdd so don't do it again
        Else
            ' A failed header ends the call here, before this method's own error handler is
            ' installed.
            If CreditCardCreditAddSub(pAccntTrns, pName, pDocNum, pDate, pMemoTrns, pClassTrns, pOutReason) = False Then
                Return False
            End If
        End If
        ' Installed only after the header step, so errors raised while building the header are
        ' handled by CreditCardCreditAddSub's own handler.
        On Error GoTo L1

        Dim tfAns As String

        ' For example, pItem "Widget" gives an item line where pAccnt overrides the item's
        ' account, while pItem "" gives an expense line charged directly to pAccnt.
        If Len(pItem) > 0 Then
            ORItemLineAdd = CreditCardCreditAdd.ORItemLineAddList.Append
            QBSetVal(ORItemLineAdd.ItemLineAdd.Amount, pAmt, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.ClassRef.FullName, pClass, False, False, False, "", False, False, "")
            tfAns = ""
            ' An empty pCost stays "". Otherwise Val reads the leading number, so "12.5" and
            ' "12.5x" both become 12.5 and "abc" becomes 0, which is then formatted with
            ' FormatAmt.
            If pCost <> "" Then tfAns = Format(Val(pCost), FormatAmt)
            QBSetVal(ORItemLineAdd.ItemLineAdd.Cost, tfAns, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.CustomerRef.FullName, pCustomer, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.Desc, pDesc, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.ItemRef.FullName, pItem, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.OverrideItemAccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.Quantity, pQty, False, False, False, "", False, False, "")
            If pBillable <> "" Then
                Dim Billable As ENBillableStatus = BillableFromString(pBillable)
                ORItemLineAdd.ItemLineAdd.BillableStatus.SetValue(Billable)
            End If
        Else
            ExpenseLineAdd = CreditCardCreditAdd.ExpenseLineAddList.Append
            QBSetVal(ExpenseLineAdd.AccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
            QBSetVal(ExpenseLineAdd.Amount, pAmt, False, False, False, "", False, False, "")
            QBSetVal(ExpenseLineAdd.ClassRef.FullName, pClass, False, False, False, "", False, False, "")
            QBSetVal(ExpenseLineAdd.CustomerRef.FullName, pCustomer, False, False, False, "", False, False, "")
            QBSetVal(ExpenseLineAdd.Memo, pMemo, False, False, False, "", False, False, "")
            If pBillable <> "" Then
                Dim Billable As ENBillableStatus = BillableFromString(pBillable)
                ExpenseLineAdd.BillableStatus.SetValue(Billable)
            End If
        End If

        ' The return value is set here, and execution then falls into L0 so that success is traced
        ' as well.
        CreditCardCreditLineAddSub = True

L0:
        ' Reached on success and, through Resume L0, after a handled error, so every call leaves
        ' one trace line showing its result and reason.
        fnDebug("Credit Card Credit Line Add Sub Exit " & CreditCardCreditLineAddSub & " " & pOutReason, 5, False, True, True)
        Exit Function

L1:
        ' The error number and text are captured first, before any later call can reset Err.
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting = True Then
            Stop
            Resume
        End If
        Msg = "Credit Card Credit Line Add Sub Err=" & Ern & " " & Erd
        ' The error text is passed back through pOutReason so the caller can see why the line
        ' failed.
        pOutReason = Msg
        DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
        ' Resume clears the pending error and goes to the trace, and the result stays False
        ' because it was never set to True.
        Resume L0
    End Function

    ''' <summary>
    ''' Converts a billable status as CreditCardChargeLineAddSub reads it: "H" means already
    ''' billed, and any other value is converted to Boolean, so "True" gives billable and "False"
    ''' not billable.
    ''' </summary>
    Private Function BillableFromString(ByVal pBillable As String) As ENBillableStatus
        If pBillable = "H" Then Return ENBillableStatus.bsHasBeenBilled
        If CBool(pBillable) Then Return ENBillableStatus.bsBillable
        Return ENBillableStatus.bsNotBillable
    End Function

End Module
