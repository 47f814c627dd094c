Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC13
Imports System.Math

Partial Friend Module qbCommon

#Region "Price Level query functions"
    ''' <summary>
    ''' Returns True whenever the status check passes, even if no price level comes back, since the
    ''' result is set before the records are read.
    ''' </summary>
    Public Function PriceLevelQuerySubOld(Optional pName As String = "", Optional pListID As String = "") As Boolean

        fnDebug("Price Level Query SubIIF entered ", 5, False, True, True)
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        'Create the message set request object to hold our request
        RequestMsgSetC.ClearRequests()
        ' With roeStop, QuickBooks stops at the first failing request; only one request is
        ' appended, so the reply is always read at index 0.
        RequestMsgSetC.Attributes.OnError = ENRqOnError.roeStop
        'Create the PriceLevelQueryRq object and append to the request set object

        PriceLevelNdx = 0
        ' Each array starts with 21 slots (0 to 20), and earlier contents are discarded so results
        ' never mix across queries.
        ReDim PriceLevelNameAR(PriceLevelNdx + 20)
        ReDim PriceLevelListAR(PriceLevelNdx + 20)
        ReDim PriceLevelEditSequenceAR(PriceLevelNdx + 20)
        ' Error trapping begins only here, so a failure in QBOpen or the setup above is not caught
        ' by this function's handler.
        On Error GoTo PriceLevelQuerySub_err

        ' Both collections are emptied before each query, so they only ever hold the latest
        ' query's results.
        CollectionClear(PriceLevelCollection)
        CollectionClear(PriceLevelItemCollection)
        PriceLevelQuery = RequestMsgSetC.AppendPriceLevelQueryRq
        ' A list ID, when given, wins over the name; with neither given, the empty name is still
        ' added to the name filter.
        If Len(pListID) = 0 Then
            QBAddVal(PriceLevelQuery.ORPriceLevelQuery.FullNameList, pName, False)
        Else
            QBAddVal(PriceLevelQuery.ORPriceLevelQuery.ListIDList, pListID, False)
        End If

        'Perform the request and obtain a response from QuickBooks
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        'Open the response for viewing
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        Msg = ("Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        ' Leaves quietly with the function still False, with no log entry or message box.
        If DoingQBOE AndAlso StatusCode = 1030 Then GoTo PriceLevelQuerySub_exit

        ' Codes 0 and 530 fall through to read the records; codes 1 and 500 exit without a
        ' message, and all other codes are logged and shown to the user.
        If Response.StatusCode = 0 Or StatusCode = 530 Then

        ElseIf Response.StatusCode = 1 Or Response.StatusCode = 500 Then
            GoTo PriceLevelQuerySub_exit
        ElseIf Not StatusCode = 530 Then

            fnDebug(Msg, 5, False, True, True)
            fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString, 5, False, True, True)
            fnDebug("RequestXML " & RequestMsgSetC.ToXMLString, 5, False, True, True)
            ' retB is set to vbYes to mark that this query hit a reported error.
            retB = vbYes
            Msg = "Price Level " & pName & " rec=" & InCnt & vbCrLf & Msg
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & pName & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

            GoTo PriceLevelQuerySub_exit
        End If
        ' Set here before any record is read, so a reply with a passing status but an empty list
        ' still gives True.
        PriceLevelQuerySubOld = True
        PriceLevelRetList = Response.Detail


        ' Only the first response is read, which matches the single request appended above.
        For i = 0 To PriceLevelRetList.Count - 1
            'Openthe response for viewing
            PriceLevelRet = PriceLevelRetList.GetAt(i)

            ListID = PriceLevelRet.ListID.GetValue
            EditSequence = PriceLevelRet.EditSequence.GetValue
            PriceLevelCollection.Add(PriceLevelRet)
            ' The arrays grow 20 slots past the index that overflowed: when PriceLevelNdx reaches
            ' 21 against an upper bound of 20, each array becomes 0 to 41, and Preserve keeps the
            ' stored entries.
            If PriceLevelNdx > UBound(PriceLevelNameAR) Then
                ReDim Preserve PriceLevelNameAR(PriceLevelNdx + 20)
                ReDim Preserve PriceLevelListAR(PriceLevelNdx + 20)
                ReDim Preserve PriceLevelEditSequenceAR(PriceLevelNdx + 20)
            End If
            PriceLevelNameAR(PriceLevelNdx) = PriceLevelRet.Name.GetValue
            PriceLevelListAR(PriceLevelNdx) = PriceLevelRet.ListID.GetValue
            PriceLevelEditSequenceAR(PriceLevelNdx) = PriceLevelRet.EditSequence.GetValue
            PriceLevelNdx += 1
            ' FixedPercentage and ElementName are filled from the reply and overwritten on each
            ' item, but nothing outside the loop reads them.
            Dim FixedPercentage, ElementName As String
            If Not (PriceLevelRet.ORPriceLevelRet Is Nothing) Then
                If Not (PriceLevelRet.ORPriceLevelRet.PriceLevelFixedPercentage Is Nothing) Then
                    FixedPercentage = PriceLevelRet.ORPriceLevelRet.PriceLevelFixedPercentage.GetValue
                End If
                ' Here the per-item list is read straight from ORPriceLevelRet, with no currency
                ' layer in between.
                If Not PriceLevelRet.ORPriceLevelRet.PriceLevelPerItemRetList Is Nothing Then
                    For X = 0 To PriceLevelRet.ORPriceLevelRet.PriceLevelPerItemRetList.count - 1
                        PriceLevelPerItemRet = PriceLevelRet.ORPriceLevelRet.PriceLevelPerItemRetList.GetAt(X)
                        PriceLevelItemCollection.Add(PriceLevelPerItemRet)
                        ElementName = PriceLevelPerItemRet.ItemRef.FullName.GetValue
                        FixedPercentage = PriceLevelPerItemRet.ItemRef.ListID.GetValue
                        If Not (PriceLevelPerItemRet.ORORCustomPrice.CustomPrice Is Nothing) Then

                            FixedPercentage = PriceLevelPerItemRet.ORORCustomPrice.CustomPrice.GetValue

                        End If
                        If Not (PriceLevelPerItemRet.ORORCustomPrice.CustomPricePercent Is Nothing) Then

                            FixedPercentage = PriceLevelPerItemRet.ORORCustomPrice.CustomPricePercent.GetValue

                        End If

                    Next
                End If
            End If


        Next


PriceLevelQuerySub_exit:
        Exit Function

PriceLevelQuerySub_err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Price Level Query Sub IIF err=" & Ern & " " & Erd

        fnDebug(Msg, 5, False, True, True)
        ' In testing builds execution halts in the debugger, and Resume then runs the failing
        ' statement again.
        If MyTesting Then
            Stop
            Resume
        End If
        ' Resume Next moves to the statement after the one that raised this error, so a single
        ' unsupported field does not end the query.
        If Ern = qbErrNotInVer Then Resume Next
        ' Any other error ends in CloseEnd, and the function returns False.
        CloseEnd()

    End Function


    ''' <summary>
    ''' pOutReason is passed ByRef and returns the status or error text on failure paths, and stays
    ''' empty on success or on the quiet QBOE exit.
    ''' </summary>
    Public Function PriceLevelQuerySub(Optional pName As String = "", Optional pListID As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Unlike the older function, trapping begins before QBOpen, so session and setup failures
        ' also reach the handler.
        On Error GoTo PriceLevelQuerySub_err
        retB = 0
        ' Both outputs are reset first, so a value left over from an earlier call cannot leak into
        ' this one.
        pOutReason = ""
        fnDebug("Price Level Query Sub entered ", 5, False, True, True)

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        'Create the message set request object to hold our request
        RequestMsgSetC.ClearRequests()
        RequestMsgSetC.Attributes.OnError = ENRqOnError.roeStop
        'Create the PriceLevelQueryRq object and append to the request set object

        PriceLevelNdx = 0
        ReDim PriceLevelNameAR(PriceLevelNdx + 20)
        ReDim PriceLevelListAR(PriceLevelNdx + 20)
        ReDim PriceLevelEditSequenceAR(PriceLevelNdx + 20)

        CollectionClear(PriceLevelCollection)
        CollectionClear(PriceLevelItemCollection)
        PriceLevelQuery = RequestMsgSetC.AppendPriceLevelQueryRq
        If Len(pListID) = 0 Then
            QBAddVal(PriceLevelQuery.ORPriceLevelQuery.FullNameList, pName, False)
        Else
            QBAddVal(PriceLevelQuery.ORPriceLevelQuery.ListIDList, pListID, False)
        End If

        'Perform the request and obtain a response from QuickBooks
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        'Open the response for viewing
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        Msg = ("Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        ' Same quiet exit as the older query, with the result False and pOutReason empty.
        If DoingQBOE AndAlso StatusCode = 1030 Then GoTo PriceLevelQuerySub_exit

        If Response.StatusCode = 0 Or StatusCode = 530 Then

        ElseIf Response.StatusCode = 1 Or Response.StatusCode = 500 Then
            ' Gives the caller the code and message, for example "500 " followed by the message
            ' text, without showing a message box.
            pOutReason = StatusCode & " " & StatusMessage
            GoTo PriceLevelQuerySub_exit
        ElseIf Not StatusCode = 530 Then

            fnDebug(Msg, 5, False, True, True)
            fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString, 5, False, True, True)
            fnDebug("RequestXML " & RequestMsgSetC.ToXMLString, 5, False, True, True)

            ' retB was set to 0 on entry, so vbYes here marks this call's failure only.
            retB = vbYes
            Msg = "Price Level " & pName & " rec=" & InCnt & vbCrLf & Msg
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & pName & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

            GoTo PriceLevelQuerySub_exit
        End If


        ' Reading starts straight from the response detail, and the result is set only inside the
        ' loop below.
        PriceLevelRetList = Response.Detail

        For i = 0 To PriceLevelRetList.Count - 1
            'Openthe response for viewing
            PriceLevelRet = PriceLevelRetList.GetAt(i)

            ListID = PriceLevelRet.ListID.GetValue
            EditSequence = PriceLevelRet.EditSequence.GetValue
            PriceLevelCollection.Add(PriceLevelRet)
            ' Same growth rule as the older function: a 21st entry raises each upper bound from 20
            ' to 41.
            If PriceLevelNdx > UBound(PriceLevelNameAR) Then
                ReDim Preserve PriceLevelNameAR(PriceLevelNdx + 20)
                ReDim Preserve PriceLevelListAR(PriceLevelNdx + 20)
                ReDim Preserve PriceLevelEditSequenceAR(PriceLevelNdx + 20)
            End If
            PriceLevelNameAR(PriceLevelNdx) = PriceLevelRet.Name.GetValue
            PriceLevelListAR(PriceLevelNdx) = PriceLevelRet.ListID.GetValue
            PriceLevelEditSequenceAR(PriceLevelNdx) = PriceLevelRet.EditSequence.GetValue
            PriceLevelNdx += 1
            Dim FixedPercentage, ElementName As String
            If Not (PriceLevelRet.ORPriceLevelRet Is Nothing) Then
                If Not (PriceLevelRet.ORPriceLevelRet.PriceLevelFixedPercentage Is Nothing) Then
                    FixedPercentage = PriceLevelRet.ORPriceLevelRet.PriceLevelFixedPercentage.GetValue
                End If
                ' The per-item list is reached through PriceLevelPerItemRetCurrency here rather
                ' than straight off ORPriceLevelRet.
                If Not (PriceLevelRet.ORPriceLevelRet.PriceLevelPerItemRetCurrency Is Nothing) AndAlso Not (PriceLevelRet.ORPriceLevelRet.PriceLevelPerItemRetCurrency.PriceLevelPerItemRetList Is Nothing) Then
                    For X = 0 To PriceLevelRet.ORPriceLevelRet.PriceLevelPerItemRetCurrency.PriceLevelPerItemRetList.Count - 1
                        PriceLevelPerItemRet = PriceLevelRet.ORPriceLevelRet.PriceLevelPerItemRetCurrency.PriceLevelPerItemRetList.GetAt(X)
                        PriceLevelItemCollection.Add(PriceLevelPerItemRet)
                        ElementName = PriceLevelPerItemRet.ItemRef.FullName.GetValue
                        FixedPercentage = PriceLevelPerItemRet.ItemRef.ListID.GetValue
                        If Not (PriceLevelPerItemRet.ORORCustomPrice.CustomPrice Is Nothing) Then
                            FixedPercentage = PriceLevelPerItemRet.ORORCustomPrice.CustomPrice.GetValue
                        End If
                        If Not (PriceLevelPerItemRet.ORORCustomPrice.CustomPricePercent Is Nothing) Then
                            FixedPercentage = PriceLevelPerItemRet.ORORCustomPrice.CustomPricePercent.GetValue
                        End If
                    Next
                End If
            End If
            ' Set inside the loop, so the function returns True only when at least one price level
            ' was read, and False when the list is empty.
            PriceLevelQuerySub = True
        Next
PriceLevelQuerySub_exit:
        Exit Function

PriceLevelQuerySub_err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Price Level Query Sub IIF err=" & Ern & " " & Erd

        fnDebug(Msg, 5, False, True, True)
        If MyTesting Then
            Stop
            Resume
        End If
        ' Resume Next is taken before pOutReason is set, so this error number leaves no reason
        ' text and no message box.
        If Ern = qbErrNotInVer Then Resume Next

        ' The caller gets the same text that was logged, holding the error number and description.
        pOutReason = Msg
        DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' Resume clears the error state and leaves through the exit label, so the function returns
        ' whatever result had been set before the error.
        Resume PriceLevelQuerySub_exit

    End Function


#End Region


End Module
