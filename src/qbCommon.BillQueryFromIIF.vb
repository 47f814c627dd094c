Option Strict Off
Option Explicit On

Partial Module qbCommon


    Public InvDate As Object 'there can be null

    Public Function BillQuerySubFromIIF(ByVal pName As String, Optional ByRef pRefNo As String = "", Optional ByRef pFromDate As String = "", Optional ByRef pToDate As String = "", Optional ByRef pGetLines As Boolean = False, Optional ByRef pMaxNum As String = "", Optional ByRef pPaidStatus As Object = "", Optional ByRef pDoCollection As Object = False, Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Short = 500, Optional ByRef pListID As String = "", Optional ByRef pTxnIDAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        'set up bill query

        On Error GoTo ERH
        Dim UsingIterateMode As Boolean
        Dim CntR As Long
        CntR = 0
        Dim i As Integer
        Dim ci As Interop.QBFC13.IORItemLineRet
        Dim qbI As Short

        ' retB is cleared here so the Cancel check after an error prompt sees only a choice made
        ' during this call.
        retB = 0 ' clear out possible error flag, we can ignore it anyway
        pOutReason = ""
        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        UsingIterateMode = False
        ' Paging applies only on desktop and only when no vendor, ListID or reference narrows the
        ' query, so a date range alone can still be paged; pListID affects nothing else.
        If pUseIteration Then
            If DoingQBOE Then
            Else
                If pName = "" Then
                    If pListID = "" Then
                        If pRefNo = "" Then
                            UsingIterateMode = True ' if no vendor and no ListID and no reft no then we are doing the whole query 
                        End If
                    End If
                End If
            End If
        End If
        Dim b As Boolean

        BillQuerySubFromIIF = False


        b = False
        Dim RBA As String
        RBA = pRefNo
        ' Clearing first leaves exactly one request in the set, which is why the response is
        ' always read at index 0; roeStop halts processing at the first failed request.
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeStop
        BillQuery = RequestMsgSetI.AppendBillQueryRq
        BillFilter = BillQuery.ORBillQuery.BillFilter

        Dim DoingTxnIDAR As Boolean

        'the tmpx routine calls this with array of TxnIDs, all other routines do not
        DoingTxnIDAR = False
        ' The TxnID path is used only when the first element is non-empty; blank entries later in
        ' the array are skipped, and the other filters are then ignored.
        If IsNothing(pTxnIDAR) = False Then
            If pTxnIDAR(0) <> "" Then
                DoingTxnIDAR = True
            End If
        End If
        Dim TA As String
        If DoingTxnIDAR Then
            For i = 0 To UBound(pTxnIDAR)
                TA = pTxnIDAR(i)
                If TA <> "" Then
                    BillQuery.ORBillQuery.TxnIDList.Add(TA)
                End If
            Next
        Else

            ' A non-empty reference overrides vendor and dates, so pRefNo "A12" with pName "Acme"
            ' queries by reference only.
            Select Case Len(RBA)
                Case 0
                    If Len(pName) > 0 Then
                        BillQuery.ORBillQuery.BillFilter.EntityFilter.OREntityFilter.FullNameList.Add(pName)
                    End If
                    If pFromDate <> "" Or pToDate <> "" Then
                        If pFromDate <> "" Then
                            BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue((pFromDate))
                        End If
                        If pToDate <> "" Then
                            BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue((pToDate))
                        End If


                    End If
                Case Else
                    BillQuery.ORBillQuery.RefNumberList.Add(RBA)
            End Select

        End If


        If pGetLines Then
            BillQuery.IncludeLineItems.SetValue(True)
        End If
        ' pMaxNum must be numeric and above zero to cap results; "0" or "abc" leaves the query
        ' uncapped.
        If Len(pMaxNum) > 0 Then
            If Val(pMaxNum) > 0 Then
                BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue((pMaxNum))
            End If
        End If
        Dim qbResponseXMLShow As Object
        qbResponseXMLShow = RequestMsgSetI.ToXMLString()
        ' Collections are emptied only when collecting, so otherwise they keep whatever a previous
        ' call left in them.
        If pDoCollection Then
            CollectionClear(BillCollection)
            CollectionClear(BillLineCollection)
        End If
        If UsingIterateMode Then
            Ern = 0

            If Ern = 0 Then ' if still using iterate mod 
                If Ern = 0 Then
                    ' In paging mode the cap becomes the page size, replacing any pMaxNum.
                    BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(CInt(pIterationMax))
                    BillQuery.iterator.SetValue(Interop.QBFC13.ENiterator.itStart)
                End If
            Else
                UsingIterateMode = False
            End If
        End If
        Dim qbIteratorID As String
        qbIteratorID = ""
        Dim qbIterRemaining As Short
        ' Starting at 1 forces the first pass. With a page size of 500 and 1200 bills, the
        ' remaining count goes 700, 200, 0 over three requests. Without paging the loop exits
        ' after one pass.
        qbIterRemaining = 1
        Do While qbIterRemaining <> 0
            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
            ResponseList = ResponseMsgSetI.ResponseList
            Response = ResponseList.GetAt(0)
            If UsingIterateMode Then
                qbIteratorID = Response.iteratorID
                qbIterRemaining = Response.iteratorRemainingCount
            End If

            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            If Response.StatusCode <> 0 Then
                ' Code 530 reports nothing and its details are still processed. Codes 1 and 500
                ' end the loop silently. Other codes are recorded in pOutReason and prompted
                ' unless the severity is a warning, and the loop then ends.
                If StatusCode = 530 Then
                Else
                    If Response.StatusCode = 1 Or Response.StatusCode = 500 Then
                    Else
                        Msg = "Error occurred.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                        pOutReason = Msg
                        If LCase(Response.StatusSeverity) = "warn" Then
                        Else
                            Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                            ' Cancel leaves at once with the result still False. Yes or No falls
                            ' through to end the loop, and the function returns b.
                            If retB = vbCancel Then
                                FormMain.lblMsg.Text = "Operation Stopped (A2938)"
                                Exit Function

                            End If
                        End If

                    End If
                    b = False
                    Exit Do ' there are no more records
                End If

            End If
            BillRetList = Response.Detail
            InvDate = ""
            For i = 0 To (BillRetList.Count - 1)
                ' CntR counts every bill returned, including those the paid-status and reference
                ' checks reject, so it can exceed the number of matches.
                CntR = CntR + 1
                ClassName = ""
                PoNum = ""
                Template = ""
                Amt = 0
                Item = ""
                Desc = ""

                BillRet = BillRetList.GetAt(i)
                ' An empty pPaidStatus means no filtering. psNotPaidOnly keeps unpaid bills,
                ' psPaidOnly keeps paid ones, and any other value keeps all.
                If Len(pPaidStatus) > 0 Then
                    If pPaidStatus = Interop.QBFC13.ENPaidStatus.psNotPaidOnly Then
                        If BillRet.IsPaid.GetValue = False Then
                        Else
                            GoTo ContinueI
                        End If
                    ElseIf pPaidStatus = Interop.QBFC13.ENPaidStatus.psPaidOnly Then
                        If BillRet.IsPaid.GetValue = True Then
                        Else
                            GoTo ContinueI
                        End If
                    End If

                End If


                If pRefNo <> "" Then
                    ' Only an exact, case-insensitive match on the requested reference is kept, so
                    ' "a12" keeps "A12" but skips any other reference.
                    QBGetVal((BillRet.RefNumber), RBA, False, False, False, False) ' if we dialed one up then we want to check to make sure this is the right one because bill is a mess 
                    If UCase(RBA) <> UCase(pRefNo) Then GoTo ContinueI
                End If


                ' These fields are overwritten for every match, so after the loop they describe
                ' the last bill kept.
                QBGetVal((BillRet.EditSequence), EditSequence, False, False, False, False)
                QBGetVal((BillRet.TxnID), TxnID, False, False, False, False)
                ' The function returns True as soon as any one bill passes the filters.
                b = True
                InvDate = BillRet.TxnDate.GetValue
                QBGetVal((BillRet.RefNumber), RBA, False, False, False, False)


                If pDoCollection Then
                    BillCollection.Add(BillRet)
                End If

                ' Item lines are present only when pGetLines requested them. Group lines, which
                ' have no ItemLineRet, are passed over.
                If (BillRet.ORItemLineRetList Is Nothing) = False Then
                    For qbI = 0 To BillRet.ORItemLineRetList.Count - 1
                        ci = BillRet.ORItemLineRetList.GetAt(qbI)
                        If (ci.ItemLineRet Is Nothing) = False Then
                            If (ci.ItemLineRet.ItemRef Is Nothing) = False Then
                                QBGetVal((ci.ItemLineRet.ItemRef.FullName), RBA, False, False, False, False)
                            End If
                            QBGetVal((ci.ItemLineRet.Desc), RBA, False, False, False, False)
                        End If

                    Next
                End If


ContinueI:
            Next

            ' Each following page is a fresh single request that carries only the iterator ID and
            ' page size, because the original filters stay bound to the iterator.
            If UsingIterateMode Then
                fnDebug("Bill Query SUb From IIF Iternal loop Iterator Remaining=" & qbIterRemaining & " total cnt=" & CntR, 5, False, True, True)
                RequestMsgSetI.ClearRequests()
                RequestMsgSetI.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeStop
                BillQuery = RequestMsgSetI.AppendBillQueryRq
                BillQuery.iterator.SetValue(Interop.QBFC13.ENiterator.itContinue)
                BillQuery.iteratorID.SetValue(qbIteratorID)
                BillQuery.ORBillQuery.BillFilter.MaxReturned.setValue(pIterationMax)
            Else
                Exit Do


            End If

        Loop
ContinuePoint:
        fnDebug("Bill Query Sub From IIF Exit " & CStr(b) & " " & pOutReason & " cnt=" & CntR, 5, False, True, True)
        ' Reached after the loop or after a handled error; returns whether any bill matched.
        BillQuerySubFromIIF = b
        Exit Function


ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bill Query Sub from IIF Err=" & Ern & " " & Erd


        ' A method missing in this SDK version or on the object (438) turns paging off and resumes
        ' at the next statement, so the call continues as one unpaged request.
        If Ern = qbErrNotInVer Or Ern = 438 Then
            UsingIterateMode = False
            Resume Next
        End If


        If MyTesting Then
            Stop
            If Ern = qbErrNotInVer Or Ern = 438 Then ' not in version/ We can't iterate if that is the error
                UsingIterateMode = False
                Resume Next
            End If
            Exit Function
            Resume
        End If

        ' Any other error is recorded in pOutReason and shown in a Yes/No prompt. The function
        ' then resumes at ContinuePoint and returns whatever b held when the error occurred.
        Msg = "An error has prevented this operation" & vbCrLf & Msg
        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, ("ERROR" & vbTab & vbTab & Msg), "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume ContinuePoint

    End Function
End Module
