Imports Interop.QBFC13

Partial Module qbCommon

    ''' <summary>
    ''' Upper-case payment type name, kept with the other shared query objects of this module.
    ''' </summary>
    ' Error codes

    'An IResponseList interface is used to receive the QuickBooks response to our query request

    ''' <summary>
    ''' Builds one receive-payment query from the given filters, sends it, and adds each accepted
    ''' record to pColTrns. It returns True only when at least one record passes the checks in the
    ''' record loop. pOutObjRet, pOutTxnID and pOutEditSequence then describe the last accepted
    ''' record. pOutReason is filled only by the error handler.
    ''' </summary>
    Public Function ReceivePaymentQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pRefNum As String = "", Optional ByRef pTxnID As String = "", Optional ByRef pGetLines As String = "", Optional ByRef pFromTxnDate As String = "", Optional ByRef pToTxnDate As String = "", Optional ByRef pMaxNum As Integer = 0, Optional ByRef pColTrns As Collection = Nothing, Optional ByRef pColApplied As Collection = Nothing, Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "", Optional ByRef pOutObjRet As IReceivePaymentRet = Nothing, Optional pUseIteration As Boolean = True, Optional pIterationMax As Integer = 200, Optional ByRef pOutInIteratorID As String = "", Optional pOutInIteratorRemaining As Integer = 0, Optional pIterationChunkReturn As Boolean = False, Optional pOpenOnly As Boolean = False, Optional pARAccnt As String = "", Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional pNameWithChildren As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        ' Any runtime error jumps to Proceed, which reports it and leaves through PgmExit so the
        ' exit trace still runs.
        On Error GoTo Proceed
        'Get payment from a customer's name
        Dim R As IReceivePaymentRet, Req As IResponse

        Dim I As Integer, L As Long, bIteration As Boolean, W As String, X As String, Y As Short, Trns() As String, AL As Double
        Dim t0 As Integer, t1 As Integer, t2 As Integer, t3 As Integer, t4 As Integer, Temp As String

        t0 = 0
        t1 = 0
        t2 = 0
        t3 = 0
        t4 = 0
        Temp = ""
        ' Outputs are reset first, so a call that finds nothing never returns values left over
        ' from an earlier call.
        pOutObjRet = Nothing
        pOutReason = ""
        pOutTxnID = ""
        pOutEditSequence = ""

        fnDebug("Receive Payment Query Sub Entered " & pName & " WIth Child=" & pNameWithChildren & ", " & pTxnID & "," & pFromTxnDate & "," & pToTxnDate & " Listid=" & pListID & " Do It Chunk=" & pIterationChunkReturn & " ItId=" & pOutInIteratorID & " Rem=" & pOutInIteratorRemaining, 5, False, True, True)
        'Open a QuickBooks session and begin a request
        Call QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        ' Clearing the request set stops earlier queries from being resent, and roeStop makes the
        ' session stop at the first failing request.
        Call RequestMsgSetQ.ClearRequests()
        RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeStop

        ' Results replace whatever the caller's collections held before.
        CollectionClear(pColTrns)
        CollectionClear(pColApplied)

        bIteration = False

        If pUseIteration Then
            If pName = "" AndAlso pListID = "" AndAlso pTxnID = "" AndAlso pRefNum = "" Then
            End If
        End If
        ' Exactly one query is appended, which is why only the first response is read after
        ' DoRequests.
        Dim RcvPaymntQR As IReceivePaymentQuery = RequestMsgSetQ.AppendReceivePaymentQueryRq()

        If bIteration Then
            Ern = 0
            Call RcvPaymntQR.iterator.SetValue(ENiterator.itStart)
            If Ern = 0 Then
                Call RcvPaymntQR.ORTxnQuery.TxnFilter.MaxReturned.SetValue(pIterationMax)
            Else
                bIteration = False
            End If
        End If

        ' The receivables account is filtered on the server only for broad searches. When a
        ' transaction ID or reference number is given, the account is compared record by record
        ' further down.
        If pTxnID = "" AndAlso pRefNum = "" Then
            Call QBSetVal(RcvPaymntQR.ORTxnQuery.TxnFilter.AccountFilter.ORAccountFilter.ListIDWithChildren, pARAccnt, False, False, False, "", False, False, "")
        End If
        If pMaxNum > 0 Then
            Call RcvPaymntQR.ORTxnQuery.TxnFilter.MaxReturned.SetValue(pMaxNum)
        End If

        ' Only one selector reaches the request, in this priority: reference number, then
        ' transaction ID, then customer ListID, then customer name. A name or ListID passed
        ' together with a reference number is therefore checked on the client, in the record loop.
        If pRefNum <> vbNullString Then
            Call QBAddVal(RcvPaymntQR.ORTxnQuery.RefNumberList, pRefNum, False)
        ElseIf pTxnID <> vbNullString Then
            Call QBAddVal(RcvPaymntQR.ORTxnQuery.TxnIDList, pTxnID, False)
        ElseIf pListID <> vbNullString AndAlso pRefNum = vbNullString Then
            ' With pNameWithChildren set, the customer's sub-customers also match.
            If pNameWithChildren Then
                Call QBSetVal(RcvPaymntQR.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.ListIDWithChildren, pListID, False, False, False, "", False, False, "")
            Else
                Call QBAddVal(RcvPaymntQR.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.ListIDList, pListID, False)
            End If
            'Query by Customer's Name
        ElseIf pName <> vbNullString Then
            If pNameWithChildren Then
                Call QBSetVal(RcvPaymntQR.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameWithChildren, pName, False, False, False, "", False, False, "")
            Else
                Call QBAddVal(RcvPaymntQR.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList, pName, False)
            End If
        End If
        ' Transaction dates are passed as text to QBSetVal, which applies them to the date filter.
        Call QBSetVal(RcvPaymntQR.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate, pFromTxnDate, False, False, False, "", False, False, "")
        Call QBSetVal(RcvPaymntQR.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate, pToTxnDate, False, False, False, "", False, False, "")

        ' When both modified dates are given and From is later than To, the user may stop the
        ' program. Otherwise To is set equal to From, which narrows the range to that single date.
        If Len(pFromModDate) > 0 AndAlso Len(pToModDate) > 0 Then 'User entered a Modified Date range
            If CDate(pFromModDate) > CDate(pToModDate) Then
                Msg = "From Date (" + pFromModDate + ")> To Date (" + pToModDate + "), only From Date used. Click YES to Continue NO to terminate. "
                fnDebug(Msg, 5, False, True, True)
                retB = MsgBox(Msg & "YES to continue, NO to terminate", MsgBoxStyle.YesNo, "IIFImporter2")
                If retB = MsgBoxResult.No Then
                    CloseEnd()
                End If
                pToModDate = pFromModDate
            End If
        End If
        If pFromModDate <> "" OrElse pToModDate <> "" Then
            ' B is the date-only flag of the QBFC SetValue call. A bare date keeps it True, while
            ' a time combined through GetDateTimeDBFormat turns it False, so the time part is
            ' honoured.
            If pFromModDate <> "" Then
                B = True
                W = pFromModDate

                If pFromModTime <> "" Then
                    B = False
                    W = GetDateTimeDBFormat(pFromModDate, pFromModTime, " ", "")
                End If
                t0 = InStr(pFromModTime, " ")
                If t0 > 0 Then
                    B = False
                    X = Trim(Mid(W, t0 + 1))
                End If
                Call RcvPaymntQR.ORTxnQuery.TxnFilter.ORDateRangeFilter.ModifiedDateRangeFilter.FromModifiedDate.SetValue(CDate(W), B)
            End If
            If pToModDate <> "" Then
                B = True
                W = pToModDate

                If pToModTime <> "" Then
                    B = False
                    W = GetDateTimeDBFormat(pToModDate, pToModTime, " ", "")
                End If
                Call RcvPaymntQR.ORTxnQuery.TxnFilter.ORDateRangeFilter.ModifiedDateRangeFilter.ToModifiedDate.SetValue(CDate(W), B)
            End If
        End If

        ' The loop body runs once unless iteration is active and chunked return is off. It ends at
        ' the exit tests below.
        Do

            If bIteration Then
                ' A caller that collects results in chunks passes back the iterator ID from the
                ' previous block, so the query continues from there instead of starting again.
                If pIterationChunkReturn AndAlso pOutInIteratorID <> "" Then

                    WhereAT = "SRQS,  bIteration IsOn "

                    Call RcvPaymntQR.iterator.SetValue(ENiterator.itContinue)
                    Call RcvPaymntQR.iteratorID.SetValue(pOutInIteratorID)
                    Call RcvPaymntQR.ORTxnQuery.TxnFilter.MaxReturned.SetValue(pIterationMax)
                End If
            End If

            Call QBSetVal(RcvPaymntQR.IncludeLineItems, pGetLines, False, False, False, "", False, False, "")

            Call QBSetVal(RcvPaymntQR.IncludeLineItems, pGetLines, False, False, False, "", False, False, "")

            'see if there is a error or warning code
Retry:
            ' Timer gives seconds since midnight, so AL ends up as the round-trip time of
            ' DoRequests in seconds.
            AL = Timer
            ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
            AL = Timer - AL

            'Houston, if an Error code is returned

            Req = ResponseMsgSetQ.ResponseList.GetAt(0)
            ' The status values are also copied into module fields, so later code can inspect the
            ' outcome of this call.
            StatusCode = Req.StatusCode
            StatusMessage = Req.StatusMessage
            StatusSeverity = Req.StatusSeverity
            ReceivePaymentRetList = Req.Detail
            retB = StatusCode

            ' Status 0 processes the records. Status 1 falls through both branches, so nothing is
            ' added and no message is shown.
            If StatusCode = 0 Then

                I = I + 1

                For Y = 0 To ReceivePaymentRetList.Count - 1 'For each record returned...

                    'Get the ReceivePayment object
                    R = ReceivePaymentRetList.GetAt(Y)

                    ' With pOpenOnly, payments whose unused amount is zero are fully applied and
                    ' are skipped.
                    If pOpenOnly Then
                        B = R.UnusedPayment.GetValue <> 0
                        If R.UnusedPayment.GetValue = 0 Then
                            'Skip if Fully applied
                            Continue For
                        End If
                    End If

                    ' Runs only for reference-number searches, because the request filtered on the
                    ' reference alone. A ListID is compared exactly unless a name with children
                    ' was asked for. With children, only the top-level segment of the full name
                    ' must match: "ACME:Branch" splits to "ACME", which equals a pName of "acme"
                    ' once both are upper-cased.
                    If pRefNum <> vbNullString Then
                        If pName <> vbNullString OrElse pListID <> vbNullString Then
                            If pListID <> vbNullString AndAlso (pName = vbNullString OrElse pNameWithChildren = False) Then
                                If pListID <> R.CustomerRef.ListID.GetValue Then
                                    Continue For
                                End If
                            Else
                                If pName <> vbNullString Then
                                    If pNameWithChildren Then
                                        Trns = Split(R.CustomerRef.FullName.GetValue.ToUpper(), ":")
                                        If Trns.First <> pName.ToUpper() Then Continue For
                                    Else
                                        If pName.ToUpper() <> R.CustomerRef.FullName.GetValue.ToUpper() Then Continue For
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Account names are compared without regard to case and account ListIDs
                    ' exactly, and only when no server-side account filter was applied.
                    If pARAccnt <> vbNullString Then
                        If pTxnID <> vbNullString OrElse pRefNum <> vbNullString Then
                            W = R.ARAccountRef.FullName.GetValue.ToUpper()
                            If W <> pARAccnt.ToUpper() AndAlso R.ARAccountRef.ListID.GetValue <> pARAccnt Then Continue For
                        End If
                    End If

                    ' Set after the account check, so pOutObjRet only points to an accepted record.
                    pOutObjRet = R
                    ' Each accepted record overwrites these outputs, so after the loop they
                    ' identify the last one in response order.
                    pOutTxnID = pOutObjRet.TxnID.GetValue
                    pOutEditSequence = pOutObjRet.EditSequence.GetValue
                    L += 1
                    pColTrns.Add(R)

                    ReceivePaymentQuerySub = True
                Next
            ElseIf StatusCode > 1 Then 'Anything other than a good return 
                ' Code 3175 means another process holds a lock on the payment. When retB equals vbYes,
                ' the identical request is resent from Retry.
                If StatusCode = 3175 Then
                    Msg = "Another process is locking a Receive Payment for " & Cname
                    fnDebug(Msg, 5, False, True, True)
                    DoErrorsNoReturn(Msg, "INFO" & vbTab & Cname & vbTab & Msg, "YES to Retry, NO to TERMINATE, Cancel to Skip", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = vbYes Then
                        GoTo Retry
                    End If
                End If

                ' Other failures, apart from 500, log the full request and response XML and show
                ' the response to the user with tabs in place of line breaks.
                If StatusCode <> 500 Then
                    fnDebug(RequestMsgSetQ.ToXMLString, 5, False, True, True)
                    fnDebug(ResponseMsgSetQ.ToXMLString, 5, False, True, True)

                    W = "ERROR " & vbTab & Cname & vbCrLf & ResponseMsgSetQ.ToXMLString() & vbCrLf
                    Msg = Replace(W, vbCrLf, vbTab)
                    fnDebug(Msg, 5, False, True, True)
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                End If
            End If
            ' A single query, or a chunked call that returns after one block, ends here.
            If bIteration = False OrElse pIterationChunkReturn Then Exit Do
            fnDebug("Receive Payment Query Sub Iterantion block=" & I & " ItId=" & pOutInIteratorID & " Rem=" & pOutInIteratorRemaining, 5, False, True, True)

            WhereAT = "IQS,  bIteration IsOn block=" & I
            ' The request set is rebuilt before the next block. The earlier request is dropped,
            ' and only the continue request appended below is sent on the next pass.
            Call RequestMsgSetQ.ClearRequests
            RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeStop

            InvoiceQuery = RequestMsgSetQ.AppendInvoiceQueryRq
            InvoiceQuery.iterator.SetValue(ENiterator.itContinue)
            InvoiceQuery.iteratorID.SetValue(pOutInIteratorID)

            Call InvoiceQuery.ORInvoiceQuery.InvoiceFilter.MaxReturned.SetValue(pIterationMax)


            ' The loop ends when pOutInIteratorRemaining is zero.
            If pOutInIteratorRemaining = 0 Then Exit Do

        Loop
' The exit trace reports the return value, the accepted count L and the number of blocks I.
PgmExit:

        fnDebug("Receive Payment Query Sub Exit " & ReceivePaymentQuerySub & " " & pOutReason & " Cnt=" & L & " Blocks=" & I & " OutTxnid=" & pOutTxnID & " OutES=" & pOutEditSequence, 5, False, True, True)
        Exit Function

' Err is captured before any other call can reset it. The reason goes to the caller through
' pOutReason and is shown with a Cancel choice. Resume then clears the error state. The function
' returns True only if a record was accepted before the error.
Proceed:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Receive Payment Query Sub err=" & Ern & " " & Erd
        If MyTesting Then Stop
        Call DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume PgmExit
    End Function

End Module
