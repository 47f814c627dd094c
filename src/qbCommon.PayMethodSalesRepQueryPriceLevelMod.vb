Option Strict Off
Option Explicit On

Imports Interop.QBFC13

Partial Module qbCommon





    Public Function PaymentMethodQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pType As String = "", Optional ByRef pActive As String = "", Optional ByRef pOutReason As String = "") As Boolean

        fnDebug("Paymeth Method Sub Entered name/listid=" & pName & "/" & pListID)

        On Error GoTo Err_

        Dim responseIdx As Short
        Dim PaymentMethodRetList As IPaymentMethodRetList
        Dim ResponseList As IResponseList

        Dim totalListCount As Short
        Dim i As String
        Dim listIdx As Short
        Dim w As Object

        PaymentMethodQuerySub = False



        QBOpen("")    ' open QB if not open

        ' Only a full-list query resets the storage. ReDim without Preserve discards earlier
        ' entries and sizes each array from the current PayMNdx, so PayMNdx = 3 gives arrays
        ' indexed 0 to 8.
        If Len(pName) = 0 AndAlso Len(pListID) = 0 Then
            ReDim PayMethAR(PayMNdx + 5)
            ReDim PayMethListIDAR(PayMNdx + 5)
            ReDim PayMethEditSequenceAR(PayMNdx + 5)
            CollectionClear(PaymentMethodCollection)
        End If

        RequestMsgSetQ.ClearRequests()
        ' With roeStop, QuickBooks stops processing the set at the first failing request, so the
        ' status of response 0 is the status of this one query.
        RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeStop


        PaymentMethodQuery = RequestMsgSetQ.AppendPaymentMethodQueryRq

        ' A ListID takes precedence over a name, and a name over the active-status filter; only
        ' one of the three criteria is ever sent.
        If Len(pListID) > 0 Then

            PaymentMethodQuery.ORPaymentMethodListQuery.ListIDList.Add(pListID)
        ElseIf Len(pName) > 0 Then

            QBAddVal(PaymentMethodQuery.ORPaymentMethodListQuery.FullNameList, pName, False)
        Else

            ' With no ListID and no name, the whole list is requested and filtered by pActive.
            QBSetVal(PaymentMethodQuery.ORPaymentMethodListQuery.PaymentMethodListFilter.ActiveStatus, pActive, False)
        End If

        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
        ' The set holds a single request, so the first response carries its status.
        Response = ResponseMsgSetQ.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "Status: Code = " & CStr(Response.StatusCode) & ", Message = " &
            Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf


        ' Any non-zero status prompts the user here, whereas SalesRepQuerySub prompts only above
        ' 1.
        If Response.StatusCode <> 0 Then
            fnDebug(Msg)
            If ResponseMsgSetQ IsNot Nothing Then

                fnDebug("ResponseXML " & ResponseMsgSetQ.ToXMLString)

            Else

                fnDebug("ResposneXML is nothing ")


            End If
            fnDebug("RequestXML " & RequestMsgSetQ.ToXMLString)

            ' retB holds the user's answer to this prompt. No ends the program through CloseEnd.
            ' Yes falls through to the loop, which ignores any response whose status is not zero.
            DoErrorsNoReturn(Msg & vbCrLf & "YES to continue, NO to terminate", "ERROR" & vbTab & pName & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo)

            If retB = vbNo Then

                CloseEnd()
            End If
            'If we got here, it means that the request failed. In this
            'case, we act gracefully and alert the user about the failure.
        End If

        ResponseList = ResponseMsgSetQ.ResponseList
        'so loop through the response list.
        For responseIdx = 0 To ResponseList.Count - 1 Step 1
            Response = ResponseList.GetAt(responseIdx)
            ' check the status code of the response, 0=ok, >0 is
            ' warning
            If Response.StatusCode = 0 Then
                ' the request-specific part of the response is in the Detail,
                'which could be any one of a long list of objects, depending on the
                'request.
                If Not Response.Detail Is Nothing Then
                    ' get the actual type of the response
                    Select Case Response.Type.GetValue
                        Case ENResponseType.rtPaymentMethodRetList
                            PaymentMethodRetList = Response.Detail

                            ' Each record's name, ListID and EditSequence are read before the
                            ' lookup check, so the shared ListID and EditSequence end up holding
                            ' the last record returned.
                            For listIdx = 0 To PaymentMethodRetList.Count - 1 Step 1
                                PaymentMethodRet = PaymentMethodRetList.GetAt(listIdx)

                                ListID = PaymentMethodRet.ListID.GetValue

                                EditSequence = PaymentMethodRet.EditSequence.GetValue
                                QBGetVal(PaymentMethodRet.Type, w)
                                i = PaymentMethodRet.Name.GetValue

                                ' For a lookup by ListID or name, records are read but not stored,
                                ' so the collection and arrays keep the contents of the last
                                ' full-list query.
                                If Len(pName) > 0 Or Len(pListID) > 0 Then
                                    Continue For
                                End If
                                PaymentMethodCollection.Add(PaymentMethodRet)

                                ' PayMethAR grows by five once PayMNdx reaches its upper bound, so
                                ' at PayMNdx 5 it goes from 0..5 to 0..10. The ListID and
                                ' EditSequence arrays are resized to PayMNdx + 5 on every record,
                                ' so all three arrays always have a slot at PayMNdx.
                                If PayMNdx >= UBound(PayMethAR) Then
                                    ReDim Preserve PayMethAR(PayMNdx + 5)
                                End If
                                ReDim Preserve PayMethListIDAR(PayMNdx + 5)
                                ReDim Preserve PayMethEditSequenceAR(PayMNdx + 5)

                                ' The same index ties a name to its ListID and EditSequence across
                                ' the three arrays, and PayMNdx then counts the stored methods.
                                PayMethAR(PayMNdx) = i
                                PayMethListIDAR(PayMNdx) = ListID
                                PayMethEditSequenceAR(PayMNdx) = EditSequence
                                PayMNdx += 1
                            Next listIdx
                    End Select
                    ' True is set once a successful response carries a detail, even when the list
                    ' is empty or a lookup stored nothing.
                    PaymentMethodQuerySub = True
                End If
            End If
        Next responseIdx

' Both the normal path and the error handler end here. The function returns whatever it held at
' that point, which is False if the failure came before the line that sets it to True.
L0:
        fnDebug("Payment Method Query Sub exit " & CStr(PaymentMethodQuerySub) & " " & pOutReason & PaymentMethodCollection.Count & "//" & UBound(PayMethAR))

        Exit Function
' Under MyTesting the debugger stops and Resume retries the failing line. Otherwise the message
' goes to pOutReason, the user gets a Yes/No/Cancel prompt, and execution resumes at L0.
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Payment Method Query Sub Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "A problem has prevented this Credit Memo from being applied " & Msg
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel)
        Resume L0
    End Function

    ''' <summary>
    ''' Builds and sends one sales rep query. With no ListID it clears SalesRepCollection and then
    ''' queries either by name or the whole list filtered by pActive. Only the whole-list query
    ''' stores records, so a name lookup leaves the collection empty. Every path through L0 returns
    ''' True, so problems reach the caller only through the prompts or, for QBOE, pOutReason.
    ''' </summary>
    Public Function SalesRepQuerySub(Optional ByVal pName As String = "", Optional ByVal pListID As String = "",
                                     Optional ByVal pActive As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Boolean
        Dim responseIdx As Short
        Dim listIdx As Short
        Dim w As Object

        Dim ResponseList As IResponseList

        Dim totalListCount As Short


        On Error GoTo Err_

        fnDebug("Ship Method Query Sub Entered " & pName & ", " & pListID)

        ' When DoingQBOE is set, no request is sent, pOutReason explains why, and the function
        ' still returns True.
        If DoingQBOE Then
            pOutReason = "QBO Not Supported"

        Else

            QBOpen("")    ' open QB if not open

            RequestMsgSet.ClearRequests()
            SalesRepQuery = RequestMsgSet.AppendSalesRepQueryRq

            ' A ListID lookup leaves SalesRepCollection untouched, while name and full-list
            ' queries clear it first.
            If Len(pListID) = 0 Then

                CollectionClear(SalesRepCollection)
                If Len(pName) > 0 Then
                    QBAddVal(SalesRepQuery.ORListQuery.FullNameList, pName, False)
                Else
                    QBSetVal(SalesRepQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False)
                End If
            Else
                QBAddVal(SalesRepQuery.ORListQuery.ListIDList, pListID, False)
            End If


            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)

            'the status message
            Response = ResponseMsgSet.ResponseList.GetAt(0)
            Msg = "Sales Rep Query Status: Code = " & CStr(Response.StatusCode) & ", Message = " &
                Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf

            ' Status 1 does not prompt here; only codes above 1 are logged together with the
            ' request and response XML and shown to the user.
            If Response.StatusCode > 1 Then
                fnDebug(Msg)
                fnDebug("ResponseXML " & ResponseMsgSet.ToXMLString)
                fnDebug("RequestXML " & RequestMsgSet.ToXMLString)

                DoErrorsNoReturn(Msg & vbCrLf & "YES to continue, NO to terminate", "ERROR" & vbTab & pName & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo)

                If retB = vbNo Then

                    CloseEnd()
                End If

            End If

            ResponseList = ResponseMsgSet.ResponseList

            'so loop through the response list.
            For responseIdx = 0 To ResponseList.Count - 1 Step 1
                Response = ResponseList.GetAt(responseIdx)
                ' check the status code of the response, 0=ok, >0 is
                ' warning
                If Response.StatusCode = 0 Then
                    ' the request-specific part of the response is in the Detail,
                    ' which could be any one of a long list of objects, depending on the
                    ' request.
                    If Not Response.Detail Is Nothing Then
                        ' get the actual type of the response
                        Select Case Response.Type.GetValue
                            Case ENResponseType.rtSalesRepRetList
                                SalesRepRetList = Response.Detail

                                For listIdx = 0 To SalesRepRetList.Count - 1 Step 1
                                    SalesRepRet = SalesRepRetList.GetAt(listIdx)

                                    ListID = SalesRepRet.ListID.GetValue
                                    EditSequence = SalesRepRet.EditSequence.GetValue
                                    QBGetVal(SalesRepRet.Type, w)

                                    ' Records from a name or ListID lookup are skipped, so only a
                                    ' full-list query fills SalesRepCollection.
                                    If Len(pName) > 0 Or Len(pListID) > 0 Then
                                        Continue For
                                    End If
                                    SalesRepCollection.Add(SalesRepRet)


                                Next
                        End Select
                    End If

                End If

            Next
        End If

L0:
        ' After a completed For loop, listIdx equals the count of the last list read, so three
        ' reps log count=3.
        fnDebug("Sales Rep Query Sub exit " & CStr(i) & " " & pOutReason & " count=" & CStr(listIdx))
        Return True

' This handler matches the one in PaymentMethodQuerySub, except that the message is not copied
' into pOutReason.
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Rep Query Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "A problem has prevented this Credit Memo from being applied " & Msg
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel)
        Resume L0
    End Function

    ''' <summary>
    ''' Starts a price level modify request for the given ListID and EditSequence on the shared
    ''' RequestMsgSet, or on the caller's set if one is passed. It only builds the request and never
    ''' sends it. It marks Doing as "L" so that PriceLevelItemModSub adds its lines to this same
    ''' request, and the return value is always False.
    ''' </summary>
    Public Function PriceLevelModSub(ByRef pListID, ByRef pEditSequence, Optional ByRef pRequestMsgSet = Nothing, Optional ByRef pResponseMsgSet = Nothing)
        Dim ErrorCode, ErrorDes
        Dim i, w
        PriceLevelModSub = False
        Dim reqMsgSet As IMsgSetRequest
        Dim respMsgSet As IMsgSetResponse
        PriceLevelModSub = False

        reqMsgSet = RequestMsgSet
        respMsgSet = ResponseMsgSet

        If Not IsNothing(pRequestMsgSet) Then
            reqMsgSet = pRequestMsgSet
        End If

        If Not IsNothing(pResponseMsgSet) Then
            respMsgSet = pResponseMsgSet
        End If

        fnDebug("Price Level Mod SubIIF entered ")
        With FormMain
            QBOpen("")    ' open QB if not open

            ' Clearing drops anything already queued on that set, so this call has to come before
            ' any item lines are appended.
            reqMsgSet.ClearRequests()
            reqMsgSet.Attributes.OnError = ENRqOnError.roeStop

            ' Errors raised before this point, in QBOpen or ClearRequests, are not routed to Err_.
            On Error GoTo Err_

            PriceLevelMod = reqMsgSet.AppendPriceLevelModRq()

            ' QuickBooks rejects a modify request whose EditSequence does not match the record's
            ' current one, so callers must pass the value from their latest query.
            QBSetVal(PriceLevelMod.EditSequence, pEditSequence, False, False)
            QBSetVal(PriceLevelMod.ListID, pListID, False)

            Doing = "L"

            Exit Function

Err_:
            ErrorCode = Err.Number
            ErrorDes = Err.Description
            Msg = "Price Level Mod Sub err=" & ErrorCode & " " & ErrorDes
            fnDebug(Msg)
            ' A qbErrNotInVer error skips only the statement that failed and continues. Any other
            ' error shows a critical box and ends the program, unless MyTesting retries the line.
            If ErrorCode = qbErrNotInVer Then Resume Next
            On Error GoTo 0
            MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
            If MyTesting Then
                Stop
                Resume
            End If
            CloseEnd()
        End With
        Exit Function
    End Function

    ''' <summary>
    ''' Adds one change to the open price level modify request. An empty pItem sets a fixed
    ''' percentage for the whole level. A non-empty pItem with a value appends a per-item custom
    ''' price or percentage. A non-empty pItem with an empty value adds nothing.
    ''' </summary>
    Public Function PriceLevelItemModSub(ByRef pListID, ByRef pEditSequence, ByRef pItem, ByRef pValue)
        Dim ErrorCode, ErrorDes
        Dim i, w
        Dim itemRef As String
        Dim val As String
        PriceLevelItemModSub = False
        On Error GoTo Err_

        fnDebug("Price Level Item Mod SubIIF entered ")
        ' Only the first call after Doing changes appends a new modify request, and it does so on
        ' the shared RequestMsgSet. Later calls keep adding to PriceLevelMod, and nothing shown
        ' resets Doing.
        If Doing <> "L" Then
            PriceLevelModSub(pListID, pEditSequence)
        End If

        Doing = "L"
        itemRef = pItem
        val = pValue

        If Len(itemRef) > 0 Then
            If Len(val) > 0 Then

                ' Late binding through CObj reaches PriceLevelPerItemList, and each call appends
                ' exactly one item entry.
                PriceLevelPerItem = CObj(PriceLevelMod.ORPriceLevel).PriceLevelPerItemList.Append

                QBSetVal(PriceLevelPerItem.ItemRef.FullName, itemRef, False)
                ' A trailing % selects a percentage: "10%" becomes CustomPricePercent 10, while
                ' "12.50" becomes CustomPrice 12.50. Replace removes every % sign, so "5%%"
                ' becomes "5".
                If Right(val, 1) = "%" Then
                    val = Replace(val, "%", "")
                    QBSetVal(PriceLevelPerItem.ORPriceLevelPrice.ORCustomPrice.ORORCustomPrice.CustomPricePercent, val, False)
                Else
                    QBSetVal(PriceLevelPerItem.ORPriceLevelPrice.ORCustomPrice.ORORCustomPrice.CustomPrice, val, False)
                End If

            End If

        ElseIf Len(itemRef) = 0 Then

            ' pValue goes in exactly as passed, without the % stripping used in the per-item
            ' branch.
            QBSetVal(PriceLevelMod.ORPriceLevel.PriceLevelFixedPercentage, pValue, False)
        End If

        Exit Function

Err_:
        ErrorCode = Err.Number
        ErrorDes = Err.Description
        Msg = "Price Level Line Mod Sub err=" & ErrorCode & " " & ErrorDes
        fnDebug(Msg)
        ' As in PriceLevelModSub, the not-in-version error resumes at the following statement, and
        ' any other error shows a critical box and ends through CloseEnd unless MyTesting is set.
        If ErrorCode = qbErrNotInVer Then Resume Next
        On Error GoTo 0
        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
        If MyTesting Then
            Stop
            Resume
        End If
        CloseEnd()
        Exit Function
    End Function

End Module
