Option Explicit On
Imports Interop.QBFC13
Partial Module qbCommon

#Region "BillPaymentCheck Query Sub"
  Function BillPaymentCheckQuerySub(Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pGetLines As Boolean = True, Optional ByVal pShipMeth As String = "", Optional ByVal pTxnID As String = "", Optional ByVal pGetLinked As Boolean = True, Optional ByVal pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "", Optional ByVal pAccnt As String = "", Optional ByVal pListID As String = "", Optional ByVal pFromModDate As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pFromModTime As String = "", Optional ByVal pToModTime As String = "", Optional ByVal pFromTxnNo As String = "", Optional ByVal pToTxnNo As String = "", Optional ByRef pTrnsCol As Collection = Nothing, Optional ByRef pLinesCol As Collection = Nothing, Optional ByRef pLinkedCol As Collection = Nothing, Optional ByVal pMax As String = "") As Boolean
    '6/19/13
    'Do a Bill pay check request to check all data was obtained
    Dim l As Integer
    Dim myStr As String
    Dim i As Integer
    Dim myErr, mydesc
    ' Set first so that an early exit through a status failure or an error leaves the result as
    ' False; it only becomes True at the point where records are read.
    BillPaymentCheckQuerySub = False

    fnDebug("BillPaymentCheck Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnNo & ", " & pToTxnNo & ", Txn" & pFromTxnDate & "-" & pToTxnDate & ", , Mods" & pFromModDate & "," & pToModDate & "," & MyTesting, 5, False, True, True)

    On Error GoTo er

    WhereAT = "CC"
    ' Clearing the collections here means records from an earlier call never mix with this query's
    ' results.
    CollectionClear(pTrnsCol)
    CollectionClear(pLinesCol)
    CollectionClear(pLinkedCol)

    ' The session must be open before RequestMsgSetQ and QBSessionManager are used below, because
    ' this routine never assigns either of them itself.
    QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

    RequestMsgSetQ.ClearRequests()
    RequestMsgSetQ.Attributes.OnError = 0
    ' Only one request is appended, which is why the response is later read with GetAt(0).
    BillPaymentCheckQuery = RequestMsgSetQ.AppendBillPaymentCheckQueryRq()

    'and now by Owner TransactionNumber
    BillPaymentCheckQuery.OwnerIDList.Add(0)
    QBAddVal(BillPaymentCheckQuery.ORTxnQuery.TxnFilter.AccountFilter.ORAccountFilter.FullNameList, pAccnt, False)

    ' When pTxnID is given, that value goes into the TxnID list and the whole date and
    ' reference-number block below is skipped.
    If Len(pTxnID) > 0 Then
      QBAddVal(BillPaymentCheckQuery.ORTxnQuery.TxnIDList, pTxnID, False)
    Else
      ' With no reference number, date ranges are applied as well as the reference list or range;
      ' the Else branch at the end applies only the reference filter and ignores the dates.
      If Len(pRefNo) = 0 AndAlso Len(pTxnID) = 0 Then
        If Len(pFromModDate) > 0 AndAlso Len(pToModDate) > 0 Then
          ' A reversed range asks the user before going on. No calls CloseEnd; Yes collapses the
          ' range to the From date, so From 3/10 and To 3/1 both become 3/10, a one-day range.
          ' CDate raises an error on text it cannot parse, which jumps to er.
          If CDate(pFromModDate) > CDate(pToModDate) Then
            Msg = "Modified From Date (" & pFromModDate & ")> To Date (" & pToModDate & "), only From Date used. Click YES to Continue NO to terminate. "
            fnDebug(Msg, 5, False, True, True)
            retB = MsgBox(Msg & "YES to continue, NO to terminate", MsgBoxStyle.YesNo, "IIFImporter2")
            If retB = vbNo Then
              CloseEnd()
            End If
            pToModDate = pFromModDate
          End If
        End If
        ' Each bound is set only when supplied, so a single From or To date gives an open-ended
        ' range.
        If Len(pFromModDate) <> 0 Or Len(pToModDate) <> 0 Then
          If Len(pFromModDate) > 0 Then
            BillPaymentCheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.ModifiedDateRangeFilter.FromModifiedDate.SetValue(pFromModDate, True)
          End If
          If Len(pToModDate) > 0 Then
            BillPaymentCheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.ModifiedDateRangeFilter.ToModifiedDate.SetValue(pToModDate, True)
          End If
        End If

        If Len(pFromTxnDate) > 0 AndAlso Len(pToTxnDate) > 0 Then
          If CDate(pFromTxnDate) > CDate(pToTxnDate) Then
            Msg = "Txn From Date (" & pFromTxnDate & ")> To Date (" & pToTxnDate & "), only From Date used. Click YES to Continue NO to terminate. "
            fnDebug(Msg, 5, False, True, True)
            retB = MsgBox(Msg & "YES to continue, NO to terminate", MsgBoxStyle.YesNo, "IIFImporter2")
            If retB = vbNo Then
              CloseEnd()
            End If
            pToTxnDate = pFromTxnDate
          End If
        End If
        If Len(pFromTxnDate) <> 0 Or Len(pToTxnDate) <> 0 Then
          If Len(pFromTxnDate) > 0 Then
            BillPaymentCheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(pFromTxnDate)
          End If
          If Len(pToTxnDate) > 0 Then
            BillPaymentCheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(pToTxnDate)
          End If
        End If
        ' With no range bounds, pRefNo goes into the exact-match list; if either bound is given,
        ' the range filter is used instead.
        If Len(pToTxnNo) = 0 AndAlso Len(pFromTxnNo) = 0 Then
          QBAddVal(BillPaymentCheckQuery.ORTxnQuery.RefNumberList, pRefNo, False)
        Else
          QBSetVal(BillPaymentCheckQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.FromRefNumber, pFromTxnNo, False, False, False, "", False, False, "")
          QBSetVal(BillPaymentCheckQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.ToRefNumber, pToTxnNo, False, False, False, "", False, False, "")
        End If
      Else
        If Len(pToTxnNo) = 0 AndAlso Len(pFromTxnNo) = 0 Then
          QBAddVal(BillPaymentCheckQuery.ORTxnQuery.RefNumberList, pRefNo, False)
        Else
          QBSetVal(BillPaymentCheckQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.FromRefNumber, pFromTxnNo, False, False, False, "", False, False, "")
          QBSetVal(BillPaymentCheckQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.ToRefNumber, pToTxnNo, False, False, False, "", False, False, "")
        End If
      End If
    End If

    ' Passes pGetLines through so that line items come back with each check only when the caller
    ' asks for them.
    QBSetVal(BillPaymentCheckQuery.IncludeLineItems, pGetLines, False, False, False, "", False, False, "")

    ' A non-empty pListID selects the payee by ListID rather than by full name.
    If Len(pListID) = 0 Then
      QBAddVal(BillPaymentCheckQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList, pName, False)
    Else
      QBAddVal(BillPaymentCheckQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.ListIDList, pListID, False)
    End If

    Dim myXMLStr
    myXMLStr = RequestMsgSetQ.ToXMLString

    ' Sends the request set to QuickBooks and stores the reply where the module-level status
    ' fields can pick it up.
    ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
    rsList = ResponseMsgSetQ.ResponseList
    Response = rsList.GetAt(0)
    StatusCode = Response.StatusCode
    StatusMessage = Response.StatusMessage
    StatusSeverity = Response.StatusSeverity
    With FormMain
    End With

    If Response.StatusCode <> 0 Then

      ' Status 1 and status 500 are both treated as an empty result and only logged, with no
      ' message shown to the user.
      If Response.StatusCode = 1 Or Response.StatusCode = 500 Then
        Msg = "No BillPaymentChecks were found within  range"
        fnDebug("BillPaymentCheck Query Sub " & Msg, 5, False, True, True)
      Else
        Msg = "Error occurred.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
        ' Warnings are logged without a popup; any other severity also shows a message box. Every
        ' non-zero status then has its request and response XML logged before returning False.
        If LCase(Response.StatusSeverity) <> "warn" Then
          MsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks")
        End If
      End If
      fnDebug("BillPaymentCheck Query sub failed ", 5, False, True, True)
      fnDebug(RequestMsgSetQ.ToXMLString, 5, False, True, True)
      fnDebug(ResponseMsgSetQ.ToXMLString, 5, False, True, True)

      BillPaymentCheckQuerySub = False
      Exit Function
    End If

    BillPaymentCheckRetList = Response.Detail
    fnDebug("BillPaymentCheck Query Sub count=" & CStr(BillPaymentCheckRetList.Count), 5, False, True, True)
    l = 0
    BillPaymentCheckQuerySub = True

    ' Loops over every returned record, from index 0 to Count - 1; an empty list skips the loop
    ' and still returns True.
    For i = 0 To BillPaymentCheckRetList.Count - 1
      BillPaymentCheckRet = BillPaymentCheckRetList.GetAt(i)

      ' A record whose ship method matches pShipMeth, compared without regard to case, jumps to
      ' the end of the loop and is not collected.
      If Len(pShipMeth) > 0 Then
        QBGetValFN(CObj(BillPaymentCheckRet).ShipMethodRef, myStr, False, False)
        If UCase(myStr) = UCase(pShipMeth) Then
          GoTo contbillPaymentCheckquery
        End If
      End If

      QBGetVal(BillPaymentCheckRet.RefNumber, myStr, False, False, False, False)
      ' Records are added to pTrnsCol, keyed by TxnID, only when neither pRefNo nor pTxnID was
      ' supplied. Adding a TxnID key that is already in the collection raises an error, which is
      ' handled at er.
      If Len(pRefNo) = 0 AndAlso Len(pTxnID) = 0 Then
        TxnID = BillPaymentCheckRet.TxnID.GetValue
        EditSequence = BillPaymentCheckRet.EditSequence.GetValue
        pTrnsCol.Add(BillPaymentCheckRet, TxnID)
      End If

      On Error GoTo er
      fnDebug("After on error stopit", 5, False, True, True)
contbillPaymentCheckquery:
    Next i
    BillPaymentCheckQuerySub = True
    fnDebug("BillPaymentCheck Query Sub Exit OK count=" & CStr(BillPaymentCheckRetList.Count), 5, False, True, True)
    Exit Function
badendrsCloseEnd:
    ' In testing mode, Stop breaks into the debugger and Resume retries the failing statement;
    ' otherwise execution carries on after it.
    If MyTesting Then
      Stop
      Resume
    Else
      Resume Next
    End If
badend:
    ' Logs the error and shows it, sets the result to False, and in testing mode retries the
    ' failing statement instead of exiting.
    fnDebug("BillPaymentCheck Query Sub Exit Err Handler " & Err.Number & Err.Description, 5, False, True, True)
    MsgBox(Err.Description, MsgBoxStyle.Exclamation, "Error")
    BillPaymentCheckQuerySub = False
    If MyTesting Then
      On Error GoTo 0
      Resume
    End If
    Exit Function

' The error number and description are captured first, before the handler's own calls can reset
' Err. In testing mode execution stops and retries the failing statement. Otherwise the message
' goes to DoErrorsNoReturnStdCancel, and if that returns, the function ends with whatever result
' was last assigned: False before the record loop began, True after.
er: ' Error handler.
    myErr = Err.Number
    mydesc = Err.Description
    Msg = "BillPaymentCheck Query Err=" & myErr & " " & mydesc
    If MyTesting Then
      Stop
      Resume
    Else
    End If
    DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
  End Function 'BillPaymentCheck Query Sub
#End Region

End Module
