Imports Interop.QBFC13

Partial Module qbCommon

#Region "Variables"


#End Region ' Variables


    ''' <summary>
    ''' Sends one purchase order query, filters the returned orders in code by closed, received,
    ''' reference, job and line state, and stores the matches in PurchaseOrderCollection. Returns
    ''' True when at least one order matched.
    ''' </summary>
    Public Function PurchaseOrderQuerySub(Optional ByRef pName As String = "", Optional ByRef pRefNo As Object = "", _
                                           Optional ByRef pFromDate As Object = "",
                                           Optional ByRef pToDate As Object = "",
                                           Optional ByRef pMaxNum As Object = "",
                                           Optional ByRef pJob As Object = "",
                                           Optional ByRef pGetLineItems As Object = False,
                                           Optional ByRef pGetLinkedTxns As Object = True,
                                           Optional ByRef pClosed As Object = "",
                                           Optional ByRef pReceived As Object = "",
                                           Optional ByRef pLineClosed As Object = "",
                                           Optional ByRef pOwner As Object = 0) As Boolean

        Dim i As Object
        Dim CloseStatus As Boolean
        Dim RefNum As Object
        Dim jList As IBSTRList
        Dim fr As IORTxnDateRangeFilter
        Dim jList2 As IGUIDList
        Dim jFilter As ITxnFilter
        Dim ISFullyReceived As Boolean
        Dim ja As Object
        Dim P2 As Object
        Dim TxnDate As Object
        Dim AMount As Object
        Dim ItemRef As Object
        Dim LineClosed As Boolean

        ' need to clear and specific values first
        CommonM.fnDebug("PurchaseOrderQuerySub Entered ", 5, False, True, True)
        With aIIFImporterM.FormMain
            ' Cleared before the session opens and before any error trap, so a failed call leaves
            ' no matches from an earlier call.
            CommonM.CollectionClear(PurchaseOrderCollection)
            PurchaseOrderQuerySub = False

            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

            On Error GoTo bye

            RequestMsgSet.ClearRequests()

            ' roeStop makes processing halt at the first failing request in the set.
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
            PurchaseOrderQuery = RequestMsgSet.AppendPurchaseOrderQueryRq()

            jList = PurchaseOrderQuery.ORTxnQuery.RefNumberList
            QBAddVal(jList, pRefNo, False)

            ' Val of the blank default is 0, so no MaxReturned limit is set unless a positive
            ' number is passed.
            If Val(pMaxNum) > 0 Then
                CObj(PurchaseOrderQuery).ORPurchaseOrderQuery.PurchaseOrderFilter.MaxReturned.setValue(pMaxNum)
            End If

            jFilter = PurchaseOrderQuery.ORTxnQuery.TxnFilter
            fr = jFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter

            jList2 = PurchaseOrderQuery.OwnerIDList
            QBAddVal(jList2, pOwner, False)

            QBSetVal(fr.TxnDateFilter.FromTxnDate, pFromDate, False, False, False, "", False, False, "")
            QBSetVal(fr.TxnDateFilter.ToTxnDate, pToDate, False, False, False, "", False, False, "")

            PurchaseOrderQuery.IncludeLineItems.SetValue(pGetLineItems)
            PurchaseOrderQuery.IncludeLinkedTxns.SetValue(pGetLinkedTxns)


            ' Owner ID 0 is always added to the owner list, in addition to whatever pOwner
            ' supplied.
            PurchaseOrderQuery.OwnerIDList.Add(0)

            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)

            i = ResponseMsgSet.ResponseList.Count

            ' Only one query request was appended, so only the first response is read.
            Response = ResponseMsgSet.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity


            PurchaseOrderRetList = Response.Detail
            ' Status 1 jumps past the loop, so the function returns False with an empty
            ' collection.
            If StatusCode = 1 Then GoTo bye3   ' no records

            If StatusCode <> 0 Then Stop
            For P2 = 0 To PurchaseOrderRetList.Count - 1

                PurchaseOrderRet = PurchaseOrderRetList.GetAt(P2)

                TxnID = ""
                RefNum = ""
                Cname = ""

                TxnDate = PurchaseOrderRet.TxnDate.GetValue
                TxnID = PurchaseOrderRet.TxnID.GetValue

                ' An order may have no reference number, in which case GetValue raises. The
                ' placeholder stays in RefNum and the error is ignored. After On Error GoTo 0,
                ' errors later in the loop are no longer routed to bye and go to the caller
                ' instead.
                RefNum = "***None***"
                On Error Resume Next
                RefNum = PurchaseOrderRet.RefNumber.GetValue
                On Error GoTo 0

                QBGetVal(PurchaseOrderRet.IsManuallyClosed, CloseStatus, False, False, False, False)
                QBGetVal(PurchaseOrderRet.IsFullyReceived, ISFullyReceived, False, False, False, False)

                ' A blank pClosed turns this filter off. Passing True keeps only manually closed
                ' orders, and False keeps only open ones.
                If Len(pClosed) > 0 AndAlso pClosed <> CloseStatus Then GoTo bye1


                ' The reference number is compared again ignoring case, so a pRefNo of "po-12"
                ' matches an order numbered "PO-12".
                If Not pRefNo = "" Then
                    QBGetVal(PurchaseOrderRet.RefNumber, ItemRef, False, False, False, False)
                    If UCase(ItemRef) <> UCase(pRefNo) Then GoTo bye1
                End If

                ' Works like the closed filter: a blank pReceived accepts every order, otherwise
                ' IsFullyReceived must equal it.
                If Len(pReceived) > 0 AndAlso pReceived <> ISFullyReceived Then GoTo bye1

                ' With no line list, for example when line items were not requested, the empty
                ' branch falls through to bye2. The order is then accepted without the job and
                ' line-closed checks.
                If PurchaseOrderRet.ORPurchaseOrderLineRetList Is Nothing Then

                Else


                    ' Scans the lines in order. The first line whose customer matches pJob accepts
                    ' the whole order. A line with a different customer fails the order if its
                    ' closed flag differs from pLineClosed.
                    For ja = 0 To PurchaseOrderRet.ORPurchaseOrderLineRetList.Count - 1

                        ORPurchaseOrderLineRet = PurchaseOrderRet.ORPurchaseOrderLineRetList.GetAt(ja)
                        QBGetValFN(ORPurchaseOrderLineRet.PurchaseOrderLineRet.ItemRef, ItemRef, False, False)
                        QBGetVal(ORPurchaseOrderLineRet.PurchaseOrderLineRet.Amount, AMount, False, False, False, False)

                        QBGetVal(ORPurchaseOrderLineRet.PurchaseOrderLineRet.Quantity, QtyStr, False, False, False, False)
                        QBGetVal(ORPurchaseOrderLineRet.PurchaseOrderLineRet.Rate, Rate_Renamed, False, False, False, False)

                        QBGetValFN(ORPurchaseOrderLineRet.PurchaseOrderLineRet.CustomerRef, Cname, False, False)

                        ' A blank pJob accepts the order at its first line, so pLineClosed is
                        ' never checked in that case.
                        If Len(pJob) = 0 Then GoTo bye2

                        ' Lines with no customer are skipped and can neither accept nor reject the
                        ' order.
                        If Len(Cname) = 0 Then Continue For
                        If Len(Cname) > 0 Then If UCase(Cname) = UCase(pJob) Then GoTo bye2

                        QBGetVal(ORPurchaseOrderLineRet.PurchaseOrderLineRet.IsManuallyClosed, LineClosed, False, False, False, False)
                        If Len(pLineClosed) > 0 AndAlso pLineClosed <> LineClosed Then GoTo bye1
                    Next

                    ' No line matched the job, so the order is dropped.
                    GoTo bye1
                End If


' Reached by falling through or jumping here. Sets the result to True and keeps the current order.
bye2:           PurchaseOrderQuerySub = True
                PurchaseOrderCollection.Add(PurchaseOrderRet)

bye1:
            Next

bye3:
        End With
        Exit Function
' In testing mode execution stops and retries the failing line. The version error resumes at the
' next statement. Any other error shows a Yes/No message through DoErrorsNoReturn, and the
' function returns False unless it was already set True.
bye:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Purchase Order Query Sub err=" & Err.Number & " " & Erd
        If MyTesting Then Stop : Resume
        If Ern = qbErrNotInVer Then Resume Next
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Function

    ''' <summary>
    ''' Builds one ChargeAdd request from the string arguments. Blank arguments are passed to
    ''' QBSetVal and QBSetValFN like the others. With pDoNow True it sends the set through
    ''' qbDoRequest and returns that result. With pDoNow False it returns True and leaves the
    ''' request queued in RequestMsgSet for a later send.
    ''' </summary>
    Public Function ChargeAddSub(ByVal pName As String, Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", _
                               Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "", _
                               Optional ByRef pDesc As String = "", Optional ByRef pDate As String = "", _
                               Optional ByRef pBilledDate As String = "", Optional ByRef pMemo As String = "", _
                               Optional ByRef pPending As String = "", Optional ByRef pListID As String = "", _
                               Optional ByRef pTemplate As String = "", Optional ByRef pTemplateListid As String = "", _
                               Optional ByRef pClass As String = "", Optional ByRef pToPrint As String = "", Optional ByRef pToEmail As String = "", _
                               Optional ByRef pMsg As String = "", Optional ByRef pBAddrAR As Object = Nothing, Optional ByRef pSAddrAR As Object = Nothing, _
                               Optional ByRef pPO As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pShipMethod As String = "", Optional ByRef pFOB As String = "", _
                               Optional ByRef pTerms As String = "", Optional ByRef pDueDate As String = "", _
                               Optional ByRef pAccntAccntRec As String = "", Optional ByRef pAccnt As String = "", _
                               Optional ByRef pClear As Boolean = True, Optional ByRef pDoNow As Boolean = True, Optional ByRef pUOM As String = "", Optional ByRef pUOMListID As String = "") As Boolean


        Dim P As Object
        Dim Override As String
        On Error GoTo bye
        CommonM.fnDebug("Charge Add Sub Entered ", 5, False, True, True)
        WhereAT = "IAS, 111"

        Doing = "L"

        If Not bUseQBFC Then

            CommonM.fnDebug("FINDME FINDME - DOING XML", 5, False, True, True)

            Exit Function
        End If

        P = pPending
        WhereAT = "IAS, 1222"

        ' Only a clearing call opens the session and empties the set. A call with pClear False
        ' relies on an earlier call having done this, or it appends to a stale or unopened set.
        If pClear Then
            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
            RequestMsgSet.ClearRequests()
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        End If


        ' The new request goes after any requests already in the set, so with roeStop a failure in
        ' an earlier request stops this one from running.
        ChargeAdd = RequestMsgSet.AppendChargeAddRq()
        QBSetVal(ChargeAdd.RefNumber, pRefNo, False, False, False, "", False, False, "")
        QBSetVal(ChargeAdd.TxnDate, pDate, False, False, False, "", False, False, "")

        QBSetVal(ChargeAdd.CustomerRef.FullName, pName, False, False, False, "", False, False, "")
        QBSetVal(ChargeAdd.CustomerRef.ListID, pListID, False, False, False, "", False, False, "")

        QBSetValFN(ChargeAdd.ClassRef, pClass)

        QBSetVal(ChargeAdd.DueDate, pDueDate, False, False, False, "", False, False, "")

        QBSetVal(ChargeAdd.Desc, pDesc, False, False, False, "", False, False, "")
        QBSetVal(ChargeAdd.DueDate, pDueDate, False, False, False, "", False, False, "")
        QBSetVal(ChargeAdd.ARAccountRef.FullName, pAccntAccntRec, False, False, False, "", False, False, "")

        Override = ""

        ' The billed date is converted with QBFixDate only when one was given. An empty
        ' pBilledDate leaves Override blank and skips this set.
        If pBilledDate <> "" Then
            Override = QBFixDate(pBilledDate)
            QBSetVal(ChargeAdd.BilledDate, Override, False, False, False, "", False, False, "")
        End If

        QBSetVal(ChargeAdd.Quantity, pQty, False, False, False, "", False, False, "")
        QBSetVal(ChargeAdd.Amount, pAmt, True, False, False, "", False, False, "")

        QBSetVal(ChargeAdd.Rate, pPrice, False, False, False, "", True, False, "")
        QBSetVal(ChargeAdd.UnitOfMeasure, pUOM, False, False, False, "", False, False, "")

        ' ItemRef and OverrideItemAccountRef go through QBSetValFN, the same helper used for
        ' ClassRef, which takes a name rather than a ListID.
        QBSetValFN(ChargeAdd.ItemRef, pItem)
        QBSetValFN(ChargeAdd.OverrideItemAccountRef, pAccnt)

        QBSetVal(ChargeAdd.BilledDate, pBilledDate, False, False, False, "", False, False, "")

        If Not pDoNow Then Return True
        Return qbDoRequest("Charge Add", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")

bye:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Charge Add Sub Err=" & Ern & " " & Erd
        ' Error 438 (the object does not support the property or method) and the version error are
        ' only logged, then skipped with Resume Next. As a result, a field the SDK object lacks is
        ' left out and the remaining fields are still set.
        If Ern = 438 Or Ern = qbErrNotInVer Then CommonM.fnDebug(Msg, 5, False, True, True) : Resume Next
        If MyTesting Then Stop : Resume
        ' Any other error is shown as a Yes/No message through DoErrorsNoReturn, and the function
        ' returns False.
        DoErrorsNoReturn(Msg, ErrorToString(), "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, _
                         False, True, True)

    End Function

End Module
