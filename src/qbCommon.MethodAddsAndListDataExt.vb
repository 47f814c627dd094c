Imports Interop.QBFC13

Partial Module qbCommon

    '========================================
    '*Important QB! Data

    '========================================

    ' \FN_____________________________________________________________________
    '           ID              GetItemData4Name()
    '           Arguments       (Item)
    '           Purpose         Read the data of a QB Item line in the request
    '           Called          From several places
    '           Calls           fnDebug
    '           Event           Error
    ' /FN_____________________________________________________________________
    Public Function GetItemData4Name(ByVal pItem As String, ByRef pRequestMsgSet As Interop.QBFC13.IMsgSetRequest, ByRef pResponse As Interop.QBFC13.IResponse) As Boolean
        ' Any failure not absorbed by the handler leaves the function value at its default of
        ' False.
        On Error GoTo DoErr
        ' These three strings are reset on every call, so a line that does not match leaves them
        ' empty rather than stale.
        PriceStr = ""
        CostStr = ""
        LineAmtStr = ""

        Dim RqDetail
        Dim LineAddList
        Dim InvoiceAddRq As Interop.QBFC13.IInvoiceAdd
        Dim ORInvoiceLineAddList As Interop.QBFC13.IORInvoiceLineAddList
        Dim ORInvoiceLineAddItem As Object
        Dim ORInvoiceLineAdd As Object
        Dim InvLineCnt As Short
        Dim i As Short
        Dim TheResponseType As String
        Dim ItemCheck As String

        ' The leading characters of this name choose which line-list property of the first
        ' request's Detail is walked. For example, a name starting "SalesO" reads
        ' ORSalesOrderLineAddList.
        TheResponseType = pResponse.Type.GetAsString
        ' Only request 0 in the set is examined, so the transaction add must be the first request
        ' appended.
        RqDetail = pRequestMsgSet.RequestList.GetAt(0).Detail
        If Left(TheResponseType, 7) = "Invoice" Then
            InvoiceAddRq = pRequestMsgSet.RequestList.GetAt(0).Detail
            ORInvoiceLineAddList = RqDetail.ORInvoiceLineAddList
            LineAddList = RqDetail.ORInvoiceLineAddList
        ElseIf Left(TheResponseType, 1) = "E" Then
            LineAddList = RqDetail.OREstimateLineAddList
        ElseIf Left(TheResponseType, 6) = "SalesR" Then
            LineAddList = RqDetail.ORSalesReceiptLineAddList
        ElseIf Left(TheResponseType, 6) = "SalesO" Then
            LineAddList = RqDetail.ORSalesOrderLineAddList
        ElseIf Left(TheResponseType, 1) = "P" Then
            LineAddList = RqDetail.ORPurchaseOrderLineAddList
        ElseIf Left(TheResponseType, 5) = "BillP" Then
            LineAddList = RqDetail.ORItemLineAddList
        ElseIf Left(TheResponseType, 4) = "Bill" Then
            LineAddList = RqDetail.ORItemLineAddList
        ElseIf Left(TheResponseType, 5) = "ItemR" Then
            LineAddList = RqDetail.ORItemLineAddList
        ElseIf Left(TheResponseType, 5) = "Check" Then
            LineAddList = RqDetail.ORItemLineAddList
        Else
            InvLineCnt = InvLineCnt
            ' An unknown type is logged, and the function leaves through DoExit still returning
            ' False.
            Msg = "Invalid Type in Get Item data 4 Name" & TheResponseType
            fnDebug(Msg, 5, False, True, True)
            GoTo DoExit
        End If
        InvLineCnt = LineAddList.count
        For i = 0 To LineAddList.count - 1
            ORInvoiceLineAddItem = LineAddList.GetAt(i)
            ORInvoiceLineAdd = Nothing
            ' Each probe below raises an error when the line object lacks that property. Resume
            ' Next skips the error and leaves ORInvoiceLineAdd as Nothing, so the next line type
            ' is tried in turn.
            On Error Resume Next
            If ORInvoiceLineAdd Is Nothing Then ORInvoiceLineAdd = ORInvoiceLineAddItem.InvoiceLineAdd
            If ORInvoiceLineAdd Is Nothing Then ORInvoiceLineAdd = ORInvoiceLineAddItem.SalesOrderLineAdd
            If ORInvoiceLineAdd Is Nothing Then ORInvoiceLineAdd = ORInvoiceLineAddItem.SalesReceiptLineAdd
            If ORInvoiceLineAdd Is Nothing Then ORInvoiceLineAdd = ORInvoiceLineAddItem.EstimateLineAdd
            If ORInvoiceLineAdd Is Nothing Then ORInvoiceLineAdd = ORInvoiceLineAddItem.PurchaseOrderLineAdd
            If ORInvoiceLineAdd Is Nothing Then ORInvoiceLineAdd = ORInvoiceLineAddItem.ItemLineAdd
            If ORInvoiceLineAdd Is Nothing Then
                ' When no known line type answers, the function returns False at once, and the
                ' lines after this one are never read.
                Return False
            End If
            ' Normal error routing is restored before the field reads, so failures there reach
            ' DoErr.
            On Error GoTo DoErr
            ' TheResponseType is reused here: after this call it is compared with the item name,
            ' so the type name is no longer needed once the list has been chosen.
            QBGetValFN(ORInvoiceLineAdd.ItemRef, TheResponseType, False, False)

            ItemCheck = UCase(pItem)
            ' The comparison ignores case because both sides are upper-cased. The first matching
            ' line wins because of the Exit For. If nothing matches, the function still returns
            ' True with empty price and cost.
            If UCase(TheResponseType) = ItemCheck Then
                InvLineCnt = InvLineCnt
                QBGetVal(ORInvoiceLineAdd.Desc, Desc, False, False, False, False)
                ' Price comes from the rate branch of the OR rate/price-level choice.
                QBGetVal(ORInvoiceLineAdd.OrRatePriceLevel.Rate, PriceStr, False, False, False, False)
                QBGetVal(ORInvoiceLineAdd.Cost, CostStr, False, False, False, False)
                QBGetValFN(ORInvoiceLineAdd.ClassRef, ClassName, False, False)
                Exit For
            End If
        Next
        InvLineCnt = InvLineCnt
        ' True means the line list was walked, not that the item was found.
        GetItemData4Name = True

DoExit:
        Exit Function
DoErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Data 4 Name Err=" & CStr(Ern) & " " & Erd
        ' Error 438 (object does not support the property or method) continues with the next
        ' statement, so a field missing on one line type is skipped without aborting the read.
        If Ern = 438 Then Resume Next
        ' In testing mode, execution halts and then Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Item could not be added due to an internal error" & vbCrLf & vbCrLf & Msg
        fnDebug(Msg, 5, False, True, True)
    End Function

    ' \FN_____________________________________________________________________
    '           ID              PaymentMethodAddSub()
    '           Arguments       (pname)
    '           Purpose         Sub to add a Payment Method Name to QuickBooks file
    '           Called          From several places
    '           Calls           fnDebug
    '           Event           Error
    ' /FN_____________________________________________________________________
    Function PaymentMethodAddSub(ByVal pName As String, Optional ByRef pReportErr As Object = True) As Boolean
        On Error GoTo DoErr

        Debug.Print("before QBOpen in PaymentMethodAdd")
        ' Arguments given are empty strings, don't-care open mode, and a local QuickBooks Desktop
        ' connection.
        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        ' Clearing first makes the payment method add the only request in the set, so GetAt(0) on
        ' the reply is its response.
        RequestMsgSetX.ClearRequests()

        'Set the OnError attribute to roeContinue so that this request continues even though errors occur

        RequestMsgSetX.Attributes.OnError = ENRqOnError.roeContinue

        'set mapping rule for Transaction

        PaymentMethodAdd = RequestMsgSetX.AppendPaymentMethodAddRq

        ' pName is sent as given. No length or duplicate check is made here.
        PaymentMethodAdd.Name.SetValue(pName)


        ' Do the request
        ResponseMsgSetX = QBSessionManager.DoRequests(RequestMsgSetX)

        ' Only the first response is read, which matches the single appended request.
        Response = ResponseMsgSetX.ResponseList.GetAt(0)

        'we want to deal with the response for the same request that define previously.

        retB = 6 ' Look Up // 5=retMessage

        ' Status 0 and 530 both go on to the success path. So does any other value below 2,
        ' because neither branch catches it.
        If Response.StatusCode = 0 Or Response.StatusCode = 530 Then

        ElseIf Response.StatusCode > 1 Then

            'Improve error msg to user
            Msg = "PaymentMethod Add Status: Code = " & CStr(Response.StatusCode) & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf & "Rec#=" & CStr(InCntWorkingOn) & vbCrLf
            ' Any other positive status of 2 or more, for example 3100, prompts the user, stores
            ' the code in retB, logs it, and returns False.
            DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
            retB = Response.StatusCode
            fnDebug(Msg, 5, False, True, True)
            Exit Function
        End If


        If (Not Response Is Nothing) Then
            ' The returned payment method record is cast from the reply detail and stored in the
            ' shared PaymentMethodRet field.
            PaymentMethodRet = CType(Response.Detail, Interop.QBFC13.IPaymentMethodRet)

            ' The collection is optional, and the new record is kept only when a caller has
            ' created it.
            If (Not PaymentMethodCollection Is Nothing) Then
                PaymentMethodCollection.Add(PaymentMethodRet)
            End If

        End If

        ' Slot 9 of the shared counters counts payment methods added, including replies with
        ' status 530.
        TheCountsAR(9) += 1

        Return True

DoErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "PaymentMethod Add Sub Com Hdr err=" & CStr(Ern) & " " & Erd & " " & WhereAT
        ' A qbErrNotInVer error is logged, and Resume Next continues with the statement after the
        ' failing one.
        If Ern = qbErrNotInVer Then
            fnDebug(Msg & " resume next", 5, False, True, True)
            Resume Next
        End If
        If MyTesting Then
            Stop
            Resume
        End If
        ' After the user prompt, the function ends returning its default of False.
        DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
    End Function

    ''' <summary>
    ''' Adds a ship method named pName through qbDoRequest and returns True only when that request
    ''' reports success. On success it also stores the reply in ShipMethodRet and, when
    ''' ShipMethodCollection exists, adds the reply to it.
    ''' </summary>
    Public Function ShipMethodAddSub(ByVal pName As String) As Boolean
        On Error GoTo DoErr
        'make sure QBSessionManager is opened

        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        ' Clearing makes this ship method add the only request in RequestMsgSetI.
        RequestMsgSetI.ClearRequests()

        ShipMethodAdd = RequestMsgSetI.AppendShipMethodAddRq


        'set QB ship method name
        QBSetVal(ShipMethodAdd.Name, pName, False, False, False, "", False, False, "")
        If qbDoRequest("Ship Methodadd", False, RequestMsgSetI, ResponseMsgSetI, True, True, Nothing, False, False, False, "", "", "", True, "", "") Then
            ShipMethodAddSub = True
            ' The reply is read from the shared Response field, not from ResponseMsgSetI directly.
            ShipMethodRet = CType(Response.Detail, Interop.QBFC13.IShipMethodRet)
            If Not (ShipMethodCollection Is Nothing) Then
                ShipMethodCollection.Add(ShipMethodRet)
            End If

        End If

        Exit Function
DoErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Ship Method Add Sub Err=" & CStr(Ern) & " " & Erd & " " & WhereAT
        If Ern = qbErrNotInVer Then
            fnDebug(Msg & " resume next", 5, False, True, True)
            ' As in the payment method add, a qbErrNotInVer error is logged and skipped.
            Resume Next
        End If
        If MyTesting Then
            Stop
            Resume
        End If
        ' Reaching this point leaves ShipMethodAddSub as False unless it was set before the error.
        DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
    End Function

    ' \FN_____________________________________________________________________
    '           ID              DataExtModListSub()
    '           Arguments       (Fld, Data, ListID, Type)
    '           Purpose         Modify a data ext on a QB Names list
    '           Called          From several places
    '           Calls           qbDoRequest
    ' /FN_____________________________________________________________________
    Public Function DataExtModListSub(ByVal pField As Object, ByRef pData As Object, ByRef pListID As Object, _
                        Optional ByRef pType As Object = 1, Optional ByRef pOwner As Object = "0", _
                        Optional ByRef pDoAddIfFails As Boolean = False)
        ' \V The new name of the specified data extension field(max 31 chars)
        '(You cannot rename a data extension field).

        Dim DataExtModRq As Interop.QBFC13.IDataExtMod
        ' Empty data sends no request, and the function returns without a value.
        If Len(pData) = 0 Then Exit Function

        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSetDE.ClearRequests()
        'Set the OnError attribute to
        'roContinue so that this
        'request continues even though errors occur
        RequestMsgSetDE.Attributes.OnError = ENRqOnError.roeContinue
        ' Requests are cleared a second time just before appending, so the set holds only this one
        ' DataExtMod request.
        RequestMsgSetDE.ClearRequests()
        DataExtModRq = RequestMsgSetDE.AppendDataExtModRq()
        DataExtModRq.OwnerID.SetValue(pOwner)  ' Owned by QuickBOoks PM
        DataExtModRq.DataExtName.SetValue(pField)
        ' The record is addressed by ListID, and pType chooses which kind of list that ID belongs
        ' to.
        DataExtModRq.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(pListID) 'ID of Customer Msg to Modify
        DataExtModRq.ORListTxn.ListDataExt.ListDataExtType.SetValue(pType)
        ' The value is cut to its first 30 characters. For example, a 45-character string is
        ' stored as characters 1 to 30.
        DataExtModRq.DataExtValue.SetValue(Left(pData, 30))

        If Not qbDoRequest("Data Ext Mod", False, RequestMsgSetDE, ResponseMsgSetDE, False, True, Nothing, False, False, False, "", "", "", True, "", "") Then
            ' retB is shared module state checked after a failed request. When it is 2, the
            ' function leaves with no fallback and no result.
            Select Case retB
                Case 2 ' Stop
                    GoTo DoExit
            End Select

            ' The fallback add is only attempted when the caller asked for it. Otherwise a failed
            ' mod falls through with no value set.
            If pDoAddIfFails Then GoTo DoAdd
        Else
            DataExtModListSub = True
        End If

DoExit:

        Exit Function

DoAdd:
        ' The add is called with its own fallback switched off, so a failed mod can lead to one
        ' add but never back to another mod.
        If DataExtAddListSub(pField, Left(pData, 30), pListID, pType, pOwner, False) Then
            DataExtModListSub = True
            GoTo DoExit
        Else
            Select Case retB
                Case 2 ' Stop
                    GoTo DoExit
            End Select
            DataExtModListSub = False
        End If

    End Function

    ' \FN_____________________________________________________________________
    '           ID              DataExtAddListSub()
    '           Arguments       (Fld, Data, ListID, Type)
    '           Purpose         Make a data ext to QB Names list
    '           Called          From several places
    '           Calls           fnDebug
    '           Event           Error
    ' /FN_____________________________________________________________________
    Public Function DataExtAddListSub(ByVal pField As Object, ByRef pData As Object, ByRef pListID As Object, _
                              Optional ByRef pType As Object = 1, _
                              Optional ByRef pOwner As Object = "0", _
                              Optional ByRef pDoModIfFails As Boolean = False)
        ' Handler-driven exits return bolResult through DoExit, except the qbErrNotInVer path,
        ' which exits directly.
        On Error GoTo DoErr
        Dim bolResult As Boolean

        ' Empty data sends nothing and returns False without logging.
        If Len(pData) = 0 Then Exit Function

        Dim DataExtAddRq As Interop.QBFC13.IDataExtAdd
        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSetDE.ClearRequests()
        'Set the OnError attribute to
        'roContinue so that this
        'request continues even though errors occur
        RequestMsgSetDE.Attributes.OnError = ENRqOnError.roeContinue
        RequestMsgSetDE.ClearRequests()
        ' The field is created on the list record whose ID is pListID, for the owner given in
        ' pOwner, with the value cut to its first 30 characters.
        DataExtAddRq = RequestMsgSetDE.AppendDataExtAddRq
        DataExtAddRq.OwnerID.SetValue(pOwner)  ' Owned by QuickBOoks PM
        DataExtAddRq.DataExtName.SetValue(pField)
        DataExtAddRq.ORListTxnWithMacro.ListDataExt.ListObjRef.ListID.SetValue(pListID) 'ID of Customer Msg to Modify
        DataExtAddRq.ORListTxnWithMacro.ListDataExt.ListDataExtType.SetValue(pType)
        DataExtAddRq.DataExtValue.SetValue(Left(pData, 30))

        ' Replies to adds go to ResponseMsgSetD, keeping them apart from the mod replies in
        ' ResponseMsgSetDE.
        If Not qbDoRequest("Data Add List Add", False, RequestMsgSetDE, ResponseMsgSetD, False, True, Nothing, False, False, False, "", "", "", True, "", "") Then
            Select Case retB
                Case 2 ' Stop
                    ' Exit Function here skips the DoExit failure log and returns the default
                    ' False.
                    Exit Function
            End Select

            ' Falls back to a mod only on request. Otherwise control drops into DoExit with
            ' bolResult still False.
            If pDoModIfFails Then GoTo DoMod
        Else
            bolResult = True
        End If

DoExit:
        ' Every False result that passes through DoExit is logged with the field name and the
        ' data.
        If bolResult = False Then
            fnDebug("Data Ext Add List Sub Exit " & bolResult & " Fld=" & pField & " Data=" & pData, 5, False, True, True)
        End If
        Return bolResult

DoMod:
        ' The mod is called with its add fallback off, so the two routines bounce at most once
        ' between them.
        If DataExtModListSub(pField, Left(pData, 30), pListID, pType, pOwner, False) Then
            bolResult = True
        Else
            Select Case retB
                Case 2 ' Stop
                    ' As with the add, a retB of 2 ends the function at once without the failure
                    ' log.
                    Exit Function
            End Select
            bolResult = False
        End If
        GoTo DoExit

DoErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Data Ext Mod Txn Sub err " & CStr(Ern) & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True)
        ' qbErrNotInVer is logged by the line above and returns False without prompting the user.
        If Ern = qbErrNotInVer Then
            bolResult = False
            Exit Function
        End If
        If MyTesting Then
            Stop
            Resume
        End If
        ' Any other error prompts the user and then resumes at DoExit, so the failure is logged
        ' there and bolResult is returned.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume DoExit '*These errors are when none is found so that very important
    End Function

End Module
