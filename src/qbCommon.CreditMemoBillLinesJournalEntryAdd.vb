Option Strict Off
Option Explicit On

Imports Interop.QBFC13

Partial Module qbCommon

    Public Function CreditMemoLineAddSub(ByVal pItem As String, ByVal pAmount As String _
    , Optional ByVal pMemo As String = "", Optional ByVal pQty As String = "" _
    , Optional ByVal pClass As String = "", Optional ByVal pAccnt As String = "" _
    , Optional ByRef pOutReason As String = "" _
    ) As Boolean
        'Modified   Reason
        '12/4/07     Changed QBFC5 to 7, and SetVal to new QBSetVal, added On Error, better logging
        On Error GoTo ProcErr
        ' Appends a new, empty line to the credit memo held in CreditMemoAdd; the QBSetVal calls
        ' below then fill that line.
        orCreditMemoLineAdd = CreditMemoAdd.ORCreditMemoLineAddList.Append
        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.ItemRef.FullName, pItem)
        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.Desc, pMemo)
        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.Quantity, pQty)
        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.ClassRef.FullName, pClass)
        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.Amount, pAmount)
        Dim acctFrom As String
        Dim indx1 As Integer
        ' The override account is the return value of GetAccntFnFrom for pAccnt; with no pAccnt it
        ' is looked up with the shared sNdxAR, pgmFAccnt and Flds values.
        Dim overrideAccnt As String = GetAccntFnFrom(acctFrom, sNdxAR, pgmFAccnt, Flds, indx1, pAccnt)
        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.OverrideItemAccountRef.FullName, overrideAccnt)

        ' Reached only when every step succeeded or was skipped through Resume Next; the error
        ' path below leaves the result False.
        CreditMemoLineAddSub = True
        fnDebug("Credit memo Line Add Sub Exit " & CreditMemoLineAddSub & " " & pOutReason)
        Exit Function

ProcErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Credit Memo Line Add Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        ' Resume Next skips only the QBSetVal that failed, so the remaining fields of the line are
        ' still set.
        If Ern = qbErrNotInVer Then
            fnDebug(Msg)
            Resume Next
        End If
        ' In testing mode this breaks into the debugger and then retries the failing statement.
        If (MyTesting) Then Stop : Resume
        Msg = "An Internal problem has prevented this transaction from being processed" & vbCrLf & vbCrLf & Msg
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, , , , , 1, True)
        ' The result stays False here; only the status label changes on Cancel.
        If retB = DialogResult.Cancel Then
            FormMain.lblMsg.Text = "Cancelled (CMLASI06952)"
        End If
    End Function

    Public Function BillLineAddSub(ByRef pName As String, Optional ByRef pDate As String = "" _
    , Optional ByRef pPO As String = "", Optional ByRef pAccnt As String = "" _
    , Optional ByRef pItem As String = "", Optional ByRef pQty As String = "" _
    , Optional ByRef pCost As String = "", Optional ByRef pAmt As String = "" _
    , Optional ByRef pDesc As String = "", Optional ByRef pIsTaxable As String = "" _
    , Optional ByRef pCust As String = "", Optional ByRef pBillable As String = "" _
    , Optional ByRef pClass As String = "", Optional ByRef pMemo As String = "" _
    , Optional ByRef pTaxCode As String = "", Optional ByRef pGroup As Boolean = False _
    ) As Boolean
        'Modified   Reason
        'xx/xx/xx   Converted from 20000
        '6/17/18    L 1880 allow tax code to be passed and modified, object to avoid being typed string

        On Error GoTo ProcErr

        ' With no item this becomes an expense line carrying the amount and account; with an item
        ' it becomes an item line. Both are added to the shared BillAdd, which the caller must
        ' have prepared.
        If pItem = "" Then
            BillLineAddSub = ExpenseLineAddSub(pAmt, BillAdd, pMemo, pAccnt, pClass, pCust)
        Else
            BillLineAddSub = ItemLineAddSub(pItem, BillAdd, pQty, pAmt, pDesc _
                    , pTaxCode, pClass, pCost, , pGroup, pAccnt, pBillable)
        End If
        ' The result is whatever the helper returned.

        Exit Function
ProcErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bill Add Sub Err=" & Ern & " " & Erd & " " & WhereAT
        If (MyTesting) Then Stop : Resume
        ' 438 is the Visual Basic error for an unsupported property or method; like qbErrNotInVer,
        ' it skips the statement. Unlike the credit memo handler, the testing stop runs before
        ' this check.
        If Ern = qbErrNotInVer Or Ern = 438 Then
            Resume Next
        End If
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No)
        ' The result is left False on this path.
        If retB = DialogResult.Cancel Then
            FormMain.lblMsg.Text = "Operation Canceled (BLAD8843)"
        End If
    End Function
    Public Function JournalEntryAddSubFromIIFI(Optional ByRef pName As String = "", Optional ByRef pDocNum As String = "", Optional ByRef pAmt As String = "" _
     , Optional ByRef pAccnt As String = "", Optional ByRef pAccnt2 As String = "", Optional ByRef pDate As String = "", Optional ByRef pMemo As String = "" _
     , Optional ByRef pClass As String = "", Optional ByRef pDoBothAndQB As Boolean = True, Optional ByRef pDoNow As Boolean = True _
     , Optional ByRef pOutTxnID As Object = Nothing) As Boolean
        '2 version s of JournalEntryAddSub
        'Modified   Reason
        'xx/xx/xx   Converted from 20000
        '12/5/09    Declared TxnID As String
        On Error GoTo ProcErr

        Doing = "L"
        ' Opens the QuickBooks connection in omDontCare mode before the shared request set is
        ' used.
        Call QBOpen("", "", ENOpenMode.omDontCare)
        RequestMsgSetI.ClearRequests()
        ' With roeStop, QuickBooks stops at the first failing request in the set.
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        JournalEntryAdd = RequestMsgSetI.AppendJournalEntryAddRq
        QBSetVal(JournalEntryAdd.TxnDate, pDate)
        QBSetVal(JournalEntryAdd.RefNumber, pDocNum)
        QBSetVal(JournalEntryAdd.Memo, pMemo)
        Dim ec As Collection
        Dim TxnID As String
        ' Adds a balanced pair of lines: pAmt to pAccnt, then its negative to pAccnt2. With pAmt
        ' "100", late binding turns -pAmt into -100. This branch does not send the request.
        If pDoBothAndQB Then
            If Not (JournalEntryLineAddSub(pName, pDocNum, pAmt, pAccnt, pDate, pMemo, pClass)) Then
                Exit Function
            End If
            If Not (JournalEntryLineAddSub(pName, pDocNum, -pAmt, pAccnt2, pDate, pMemo, pClass, True)) Then
                Exit Function
            End If
        ElseIf pDoNow AndAlso Not pDoBothAndQB Then
            If Not (qbDoRequest("JEAS", False, RequestMsgSetI, ResponseMsgSetI, False, True, ec _
                , , , , , TxnID)) Then
                ' Status 530 is treated as success and still returns the id; any other failure
                ' returns False.
                If StatusCode = 530 Then
                    '5/18/18 Not that status 530=The object has been modified by another user after the object was retrieved. Try the operation again.
                    ' tho seems same as a dup though I guess they come in at different times some, sometimes i get a dup error, others a 530 when doing same line again.
                    JournalEntryAddSubFromIIFI = True
                    ' pOutTxnID defaults to Nothing, so the id is written only when the caller
                    ' passed a variable.
                    If Not IsNothing(pOutTxnID) Then pOutTxnID = TxnID
                End If
                Exit Function
            Else
                If Not IsNothing(pOutTxnID) Then pOutTxnID = TxnID

            End If
        End If
        ' When both flags are False, only the header has been appended and nothing is sent, yet
        ' the result is True.
        JournalEntryAddSubFromIIFI = True

        Exit Function
ProcErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Jounral Entry Add Sub IIF err=" & Ern & " " & Erd
        If (MyTesting) Then Stop : Resume
        If Err.Number = qbErrNotInVer Then Resume Next
        ' After the dialog the result stays False.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo)
    End Function
    Public Function JournalEntryAddSub(Optional ByVal pName As String = "", Optional ByVal pDocNum As String = "", Optional ByVal pAmt As String = "" _
     , Optional ByVal pAccnt As String = "", Optional ByVal pAccnt2 As String = "", Optional ByVal pDate As String = "", Optional ByVal pMemo As String = "" _
     , Optional ByVal pClass As String = "", Optional ByVal pDoBothAndQB As Boolean = True, Optional ByVal pDONow As Boolean = True _
     , Optional ByRef pOutTxnID As String = "") As Boolean
        '2 version s of JournalEntryAddSub
        'Modified   Reason
        'xx/xx/xx   Converted from 20000
        Dim tOut As String
        On Error GoTo ProcErr
        Doing = "L"
        Call QBOpen("", "", ENOpenMode.omDontCare)
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        JournalEntryAdd = RequestMsgSetI.AppendJournalEntryAddRq
        Dim tdate As String = pDate
        Dim tdateformatted As String = ""
        ' When the form's transaction-date box is checked, the picker date always wins. When
        ' connected to QBOE, it is used only if no date was given. For example, pDate "" with the
        ' box unchecked on the desktop leaves tdate empty, so FixDate is skipped.
        If (tdate = "" AndAlso DoingQBOE) OrElse FormMain.chkTransDate.Checked Then
            tdate = FormMain.dtpTrnsDate.Text
        End If
        If tdate <> "" Then
            ' FixDate writes the formatted date into tdateformatted and its message into tOut. On
            ' failure only Cancel exits, returning False; otherwise the code continues with
            ' whatever tdateformatted holds.
            If Not (FixDate(tdateformatted, tdate, False, tOut)) Then
                DoErrorsNoReturnCancelStop(tOut, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & tOut, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo)
                If retB = DialogResult.Cancel Then
                    Exit Function
                End If
            End If
        End If
        ' The header gets the formatted or overridden date, but the line helpers below receive the
        ' raw pDate.
        QBSetVal(JournalEntryAdd.TxnDate, tdateformatted)
        QBSetVal(JournalEntryAdd.RefNumber, pDocNum)
        QBSetVal(JournalEntryAdd.Memo, pMemo)
        Dim ec As Collection
        If pDoBothAndQB Then
            If Not (JournalEntryLineAddSub(pName, pDocNum, pAmt, pAccnt, pDate, pMemo, pClass)) Then
                Exit Function
            End If
            If Not (JournalEntryLineAddSub(pName, pDocNum, -pAmt, pAccnt2, pDate, pMemo, pClass, True)) Then
                Exit Function
            End If
        ElseIf pDONow AndAlso Not pDoBothAndQB Then
            ' tOut is reused here to receive the transaction id after serving as FixDate's
            ' message.
            If Not (qbDoRequest("JEAS", False, RequestMsgSetI, ResponseMsgSetI, False, True, ec _
                , , , , , tOut)) Then
                If StatusCode = 530 Then
                    '5/18/18 Not that status 530=The object has been modified by another user after the object was retrieved. Try the operation again.
                    ' tho seems same as a dup though I guess they come in at different times some, sometimes i get a dup error, others a 530 when doing same line again.
                    JournalEntryAddSub = True
                    pOutTxnID = tOut
                End If
                Exit Function
            End If
            ' Reached only after a successful send, so pOutTxnID receives the new id.
            pOutTxnID = tOut
        End If
        JournalEntryAddSub = True

        Exit Function
ProcErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Jounral Entry Add Sub IIF err=" & Ern & " " & Erd
        If (MyTesting) Then Stop : Resume
        If Err.Number = qbErrNotInVer Then Resume Next
        ' Uses the standard dialog variant; the result stays False after it.
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo)
    End Function

End Module
