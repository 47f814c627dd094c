Imports Interop.QBFC13

Partial Module qbCommon


    ''' <summary>
    ''' Fills pCol with the active sales tax groups from one query and returns True when the status
    ''' code is zero or the severity is only a warning. Any other outcome returns False: status 1,
    ''' status 500, or 1030 while DoingQBOE, and errors that are not warnings, which are first
    ''' logged and reported through DoErrorsNoReturn. pOutReason is reset to empty and appears only
    ''' in the exit log.
    ''' </summary>
    Public Function ItemSalesTaxGroupQuerySub(ByRef pCol As Collection, Optional ByRef pOutReason As String = "") As Boolean
        'Collect ItemSalesTaxGroup  from QB
        On Error GoTo ErrorHandler
        Dim i As Object
        Dim result As Boolean
        Dim NumberOfItemSalesTaxGroupRet As Short
        Dim ItemSalesTaxGroupQuery As IItemSalesTaxGroupQuery
        retB = 0
        pOutReason = ""
        fnDebug("Item Sales Tax Group Query Sub Entered ")
        ' The collection is emptied before the session is opened, so on any failure the caller is
        ' left with an empty collection rather than items from an earlier call.
        CollectionClear(pCol)
        QBOpen()
        ' RequestMsgSet is shared module state, so it is cleared first to send only this query;
        ' roeStop makes the QuickBooks request processor stop at the first failing request.
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        ItemSalesTaxGroupQuery = RequestMsgSet.AppendItemSalesTaxGroupQueryRq()
        ItemSalesTaxGroupQuery.ORListQuery.ListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)
        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet) ' Send the requests we added to the QBFC session
        ' Only one request was appended, so its response is always at index 0.
        Response = ResponseMsgSet.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "Item Sales Tax Group Query Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
        ItemSalesTaxGroupRetList = Response.Detail
        ResponseType = Response.Type.GetValue()
        If StatusCode > 0 Then
            ' These codes leave with result still False and no message; Exit Function also skips
            ' the exit log written at ExitPoint.
            If StatusCode = 1 Or StatusCode = 500 Then Exit Function
            If DoingQBOE = True And StatusCode = 1030 Then Exit Function
            ' Severity is matched case-insensitively on its first four letters, so a warning falls
            ' through and its returned list is still read, while anything else logs the request
            ' and response XML and reports the status.
            If LCase(Left(StatusSeverity, 4)) <> "warn" Then
                fnDebug("Item Sales Tax Group Query Sub Error " & vbCrLf & RequestMsgSet.ToXMLString)
                If Not ResponseMsgSet Is Nothing Then
                    fnDebug("Item Sales Tax Group Query Sub Error " & vbCrLf & ResponseMsgSet.ToXMLString)
                Else
                    fnDebug("Item Sales Tax Group Query Sub Response is nothing ")
                End If
                DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                GoTo ExitPoint
            End If
        End If
        ' The Nothing check lets the function still return True, with an empty collection, when
        ' the response carries no detail.
        If Not ItemSalesTaxGroupRetList Is Nothing Then
            NumberOfItemSalesTaxGroupRet = ItemSalesTaxGroupRetList.Count
            For i = 0 To ItemSalesTaxGroupRetList.Count - 1
                ItemSalesTaxGroupRet = ItemSalesTaxGroupRetList.GetAt(i)
                If Not IsNothing(pCol) Then
                    pCol.Add(ItemSalesTaxGroupRet)
                End If
            Next i
        End If
        result = True
ExitPoint:
        fnDebug("Item Sales Tax Group Query sub Exit " & result & " " & pOutReason)
        Return result

ErrorHandler:
        ' Number and description are copied first because later calls can reset Err.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Sales Tax Group Query sub err=" & Ern & " " & Erd
        ' An error numbered qbErrNotInVer resumes at the statement after the failing one, so
        ' processing continues without a report.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        ' In testing mode Stop breaks into the debugger and Resume re-runs the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Error occurred " & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' result is still False here, so the caller sees failure after the report.
        Resume ExitPoint
    End Function 'ItemSalesTaxGroupQuerySub


    ''' <summary>
    ''' Runs one sales tax code query, optionally filtered by name, ListID and active status, and
    ''' returns the results through up to four caller-chosen outputs indexed by the same j: pCol
    ''' gets the returned objects, pAR the names, pTaxableAR the IsTaxable flags and pActiveAR the
    ''' IsActive flags. Passing Nothing for an output skips it. Returns True only when at least one
    ''' code was read.
    ''' </summary>
    Public Function SalesTaxCodeQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As Object = "", _
        Optional ByRef pAR As Object = Nothing, Optional ByRef pCol As Object = Nothing, _
        Optional ByRef pTaxableAR As Object = Nothing, Optional ByRef pActiveAR As Object = Nothing, _
            Optional ByRef pActive As Object = "", Optional ByRef pActiveStr As Object = "") As Boolean

        'Collect Sales Taxes  from QB
        On Error GoTo ErrorHandler
        Dim i As String
        Dim NumberOfSalesTaxCodeRet As Short
        Dim j As Short

        If Not IsNothing(pCol) Then
            CollectionClear(pCol)
        End If
        NumberOfSalesTaxCodeRet = 0
        ' Each requested array is reset to a single empty slot (upper bound 0), so an early exit
        ' leaves no data from a previous call.
        If Not IsNothing(pAR) Then pAR = New Object(NumberOfSalesTaxCodeRet) {}
        If Not IsNothing(pTaxableAR) Then pTaxableAR = New Object(NumberOfSalesTaxCodeRet) {}
        If Not IsNothing(pActiveAR) Then pActiveAR = New Object(NumberOfSalesTaxCodeRet) {}
        If QBOpen() = False Then Exit Function
        RequestMsgSetC.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        SalesTaxCodeQuery = RequestMsgSetC.AppendSalesTaxCodeQueryRq()
        QBSetVal(SalesTaxCodeQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
        QBSetVal(SalesTaxCodeQuery.ORListQuery.ListFilter.ActiveStatus, pActiveStr, False, False, False, "", False, False, "")
        QBAddVal(SalesTaxCodeQuery.ORListQuery.FullNameList, pName, False)
        QBAddVal(SalesTaxCodeQuery.ORListQuery.ListIDList, pListID, False)
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
        ResponseType = Response.Type.GetValue()
        ' Any nonzero status, warnings included, returns False with no message and leaves the
        ' outputs in their reset state.
        If StatusCode > 0 Then
            If StatusCode = 1 Or StatusCode = 500 Then Exit Function
            Exit Function
        End If
        SalesTaxCodeRetList = Response.Detail

        NumberOfSalesTaxCodeRet = SalesTaxCodeRetList.Count
        ' New Object(n) {} has upper bound n, so three codes give arrays of length four whose last
        ' slot stays Nothing.
        If Not IsNothing(pAR) Then pAR = New Object(NumberOfSalesTaxCodeRet) {}
        If Not IsNothing(pTaxableAR) Then pTaxableAR = New Object(NumberOfSalesTaxCodeRet) {}
        If Not IsNothing(pActiveAR) Then pActiveAR = New Object(NumberOfSalesTaxCodeRet) {}
        If Not SalesTaxCodeRetList Is Nothing Then
            For j = 0 To SalesTaxCodeRetList.Count - 1
                SalesTaxCodeRet = SalesTaxCodeRetList.GetAt(j)
                ' Name, active flag and taxable flag are read through QBGetVal into i, B and B1,
                ' then copied into slot j of each requested output.
                QBGetVal(SalesTaxCodeRet.Name, i, False, False, False, False)
                QBGetVal(SalesTaxCodeRet.IsActive, B, False, False, False, False)
                QBGetVal(SalesTaxCodeRet.IsTaxable, B1, False, False, False, False)
                SalesTaxCodeQuerySub = True
                If Not IsNothing(pCol) Then
                    pCol.Add(SalesTaxCodeRet)
                End If
                If Not IsNothing(pAR) Then
                    pAR(j) = i
                End If
                If Not IsNothing(pTaxableAR) Then
                    pTaxableAR(j) = B1
                End If
                If Not IsNothing(pActiveAR) Then
                    pActiveAR(j) = B
                End If
            Next j
        End If
        Return SalesTaxCodeQuerySub
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Tax Code Query Sub err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            ' In testing mode the function returns its current value after the debugger break.
            Return SalesTaxCodeQuerySub
            Resume
        End If
        ' Errors are reported as INFO; the returned value is True if any code had been read before
        ' the error, otherwise False.
        DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Return SalesTaxCodeQuerySub
    End Function 'SalesTaxCodeQuerySub

    ''' <summary>
    ''' Starts a new credit card charge in the shared RequestMsgSet, dropping any queued requests,
    ''' and sets the account, payee, reference number, date and memo. The request object stays in
    ''' CreditCardChargeAdd so that CreditCardChargeLineAddSub can append lines; nothing is sent
    ''' here. Returns True once all header fields are set, False after a reported error.
    ''' </summary>
    Public Function CreditCardChargeAddSub(ByRef pAccnt As String, ByRef pName As String, _
    ByRef pDocNum As String, ByRef pDate As String, Optional ByRef pMemo As String = "", _
            Optional ByRef pClass As String = "") As Boolean
        Dim RetOfCreditCardChargeAdd As Boolean

        RetOfCreditCardChargeAdd = False
        On Error GoTo ErrorHandler
        ' Doing = "L" marks an open charge header, so that later line calls append to it instead
        ' of starting a new charge.
        Doing = "L"
        QBOpen()
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

        CreditCardChargeAdd = RequestMsgSet.AppendCreditCardChargeAddRq()
        QBSetVal(CreditCardChargeAdd.AccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
        QBSetVal(CreditCardChargeAdd.PayeeEntityRef.FullName, pName, False, False, False, "", False, False, "")
        QBSetVal(CreditCardChargeAdd.RefNumber, pDocNum, False, False, False, "", False, False, "")
        QBSetVal(CreditCardChargeAdd.TxnDate, pDate, False, False, False, "", False, False, "")
        QBSetVal(CreditCardChargeAdd.Memo, pMemo, False, False, False, "", False, False, "")
        RetOfCreditCardChargeAdd = True
        Return RetOfCreditCardChargeAdd
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Credit Card Add Sub Err=" & Ern & " " & Erd
        Doing = ""
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Return RetOfCreditCardChargeAdd
    End Function

    ''' <summary>
    ''' Appends one line to the charge held in CreditCardChargeAdd: an item line when pItem is not
    ''' empty, otherwise an expense line. If no header is open (Doing is not "L"), it first builds
    ''' one from pAccntTrns, pName, pDocNum, pDate and pMemoTrns, and it returns False if that
    ''' fails. The request is not sent here.
    ''' </summary>
    Public Function CreditCardChargeLineAddSub(ByRef pAmt As String, ByRef pCost As String, _
                    ByRef pAccnt As String, Optional ByRef pItem As String = "", _
                    Optional ByRef pQty As String = "", Optional ByRef pDesc As String = "", _
                    Optional ByRef pCustomer As String = "", _
                    Optional ByRef pClass As String = "", _
                    Optional ByRef pMemo As String = "", _
                    Optional ByRef pAccntTrns As String = "", _
                    Optional ByRef pName As String = "", _
                    Optional ByRef pDocNum As String = "", _
                    Optional ByRef pDate As String = "", _
                    Optional ByRef pMemoTrns As String = "", _
                    Optional ByRef pBillable As String = "") As Boolean
        Dim RetOfCreditCardChargeAdd As Boolean
        Dim s As String
        Dim Billable As ENBillableStatus

        RetOfCreditCardChargeAdd = False
        ' The header call comes before On Error, so header failures are reported by that method's
        ' own handler.
        If Doing <> "L" Then 'Checks
            If CreditCardChargeAddSub(pAccntTrns, pName, pDocNum, pDate, pMemoTrns) = False Then Exit Function
        End If
        On Error GoTo ErrorHandler

        ' "H" means already billed; any other non-empty value is converted to Boolean, so "True"
        ' gives billable and "False" not billable, and a value that does not convert raises an
        ' error handled below. An empty value leaves the billable status unset on the line.
        If pBillable <> "" Then
            If pBillable = "H" Then
                Billable = ENBillableStatus.bsHasBeenBilled
            Else
                B = pBillable
                If B Then
                    Billable = ENBillableStatus.bsBillable
                Else
                    Billable = ENBillableStatus.bsNotBillable
                End If
            End If
        End If
        If Len(pItem) > 0 Then 'item line
            ORItemLineAdd = CreditCardChargeAdd.ORItemLineAddList.Append()
            ' An item line gets either an Amount or a Cost. pAmt wins when given and is rounded to
            ' two decimals after FixVal, so 12.3456 is sent as 12.35; otherwise pCost is formatted
            ' with FormatAmt, and an empty string is passed when both are empty.
            If pAmt <> "" Then
                QBSetVal(ORItemLineAdd.ItemLineAdd.Amount, Math.Round(FixVal(pAmt, False, True), 2), False, False, False, "", False, False, "")
            Else
                s = ""
                If pCost <> "" Then s = Format(Val(pCost), FormatAmt)
                QBSetVal(ORItemLineAdd.ItemLineAdd.Cost, s, False, False, False, "", False, False, "")
            End If
            QBSetVal(ORItemLineAdd.ItemLineAdd.ClassRef.FullName, pClass, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.CustomerRef.FullName, pCustomer, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.Desc, pDesc, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.ItemRef.FullName, pItem, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.OverrideItemAccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
            QBSetVal(ORItemLineAdd.ItemLineAdd.Quantity, pQty, False, False, False, "", False, False, "")
            If pBillable <> "" Then
                ORItemLineAdd.ItemLineAdd.BillableStatus.SetValue(Billable)
            End If
        Else  'expense line
            ' An expense line always takes its amount from pAmt, and pDesc becomes the line memo;
            ' pItem and pQty do not apply.
            ExpenseLineAdd = CreditCardChargeAdd.ExpenseLineAddList.Append()
            QBSetVal(ExpenseLineAdd.AccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
            QBSetVal(ExpenseLineAdd.Amount, Math.Round(FixVal(pAmt, False, True), 2), False, False, False, "", False, False, "")
            QBSetVal(ExpenseLineAdd.ClassRef.FullName, pClass, False, False, False, "", False, False, "")
            QBSetVal(ExpenseLineAdd.CustomerRef.FullName, pCustomer, False, False, False, "", False, False, "")
            QBSetVal(ExpenseLineAdd.Memo, pDesc, False, False, False, "", False, False, "")
            If pBillable <> "" Then
                ExpenseLineAdd.BillableStatus.SetValue(Billable)
            End If
        End If
        RetOfCreditCardChargeAdd = True
        Return RetOfCreditCardChargeAdd
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Credit Card Add Sub Err=" & Ern & " " & Erd
        ' This handler also offers Cancel, and the function returns False after the report.
        DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
        Return RetOfCreditCardChargeAdd
    End Function

End Module
