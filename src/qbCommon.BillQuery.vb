Option Strict Off
Option Explicit On

Partial Module qbCommon


    ''' <summary>
    ''' Sends one bill query, repeating it page by page in iterator mode, and walks the results. It
    ''' returns True once the request loop ends normally, even when no bill matched. A failing
    ''' status returns False, and pOutReason is set only when the user cancels or a runtime error is
    ''' handled.
    ''' </summary>
    Function BillQuerySub(ByVal pName As String, Optional ByVal pRefNo As String = "", Optional ByVal pFromDate As String = "", Optional ByVal pToDate As String = "", Optional ByVal pGetLines As Boolean = False, Optional ByVal pMaxNum As String = "", Optional ByVal pPaidStatus As Interop.QBFC13.ENPaidStatus = 0, Optional ByVal pDoCollection As Boolean = False, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Short = 200, Optional ByVal pListID As String = "", Optional ByVal pTxnIDAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim BillQuerySub_Count As Long
        Dim RefNumber As String
        Dim ORItemLineRet As Interop.QBFC13.IORItemLineRet
        On Error GoTo ErrorExit
        ' retB is tested for 2 after the error dialog, so clearing it first stops a value left by
        ' earlier code from ending this run.
        retB = 0
        pOutReason = ""

        ' Every call writes an entry log line here and an exit log line at SkipNRetEnd, so the log
        ' always shows each run's result, reason and count.
        fnDebug("Bill Query Sub Entry " & pName, 5, False, True, True)
        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        Dim iteratorQuery As Boolean
        iteratorQuery = False
        ' Dates and a TxnID array do not block iteration, so a call with only pTxnIDAR filled
        ' still pages.
        If pUseIteration = True And DoingQBOE = False Then
            If pName = "" And pListID = "" And pRefNo = "" Then
                iteratorQuery = True
            End If
        End If
        Dim i As Integer
        Dim sIteratorID As String
        Dim bIteration As Boolean
        bIteration = False

        Dim sRefNumber As String
        sRefNumber = pRefNo

        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
        BillQuery = RequestMsgSetI.AppendBillQueryRq
        BillFilter = BillQuery.ORBillQuery.BillFilter

        Dim hasObjectIDArr As Boolean
        hasObjectIDArr = False

        ' Only the first element decides: {"", "X"} ignores the whole array and falls through to
        ' the ref number, name and date filters.
        If IsNothing(pTxnIDAR) = False Then
            If pTxnIDAR(0) <> "" Then
                hasObjectIDArr = True
            End If
        End If
        If hasObjectIDArr = True Then
            Dim id As Integer

            For id = 0 To UBound(pTxnIDAR)
                RefNumber = pTxnIDAR(id)
                If RefNumber <> "" Then
                    BillQuery.ORBillQuery.TxnIDList.Add(RefNumber)
                End If
            Next id

        Else
            ' A ref number overrides the name and dates, and TxnIDs override everything, because
            ' the query holds only one of these filter choices.
            If Len(sRefNumber) = 0 Then
                If Len(pName) > 0 Then
                    BillQuery.ORBillQuery.BillFilter.EntityFilter.OREntityFilter.FullNameList.Add(pName)
                End If
                If pFromDate = "" And pToDate = "" Then
                Else
                    If pFromDate <> "" Then
                        ' CDate raises on unparsable text, which jumps to ErrorExit and ends the
                        ' query with a dialog.
                        BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(CDate(pFromDate))
                    End If
                    If pToDate <> "" Then
                        BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(CDate(pToDate))
                    End If
                End If
            Else
                BillQuery.ORBillQuery.RefNumberList.Add(sRefNumber)
            End If
        End If   ' if there is no TxnID, use the given name

        If pGetLines = True Then
            BillQuery.IncludeLineItems.SetValue(True)
        End If

        If Len(pMaxNum) > 0 Then
            If Val(pMaxNum) > 0 Then
                BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(CInt(pMaxNum))
            End If
        End If
        Dim xml
        xml = RequestMsgSetI.ToXMLString


        If pDoCollection = True Then
            CollectionClear(BillCollection)
            CollectionClear(BillLineCollection)
        End If

        If iteratorQuery = True Then
            '	Set the Ern to zero so as to go with Iterator query (Non-zero value is for not continuing)
            Ern = 0
            If (Ern = 0) Then
                '		Start the iterator to begin a new query
                BillQuery.iterator.SetValue(Interop.QBFC13.ENiterator.itStart)
                If (Ern = 0) Then
                    BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(pIterationMax)
                End If
            Else
                iteratorQuery = False
            End If
        End If

        sIteratorID = ""
        Dim iteratorRemainingCount As Integer
        ' Starting at 1 makes the loop run at least once; without iteration, Exit Do ends it after
        ' that single pass.
        iteratorRemainingCount = 1
        Dim ct As Integer

        Do While iteratorRemainingCount <> 0
            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
            ResponseList = ResponseMsgSetI.ResponseList
            ' Only one request is appended to the set, so the response for it is always at index
            ' 0.
            Response = ResponseList.GetAt(0)
            If iteratorQuery = True Then
                sIteratorID = Response.iteratorID
                iteratorRemainingCount = Response.iteratorRemainingCount
            End If
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            ' A status of 530 is processed like success. Any other nonzero status ends the
            ' function: 1 and 500 end quietly, "warn" severity ends without a dialog, and anything
            ' else shows the message and the YES/NO/Cancel prompt.
            If Response.StatusCode <> 0 And StatusCode <> 530 Then
                'suppress warnings (from pre-parse for iterator exception))
                If Response.StatusCode = 1 Or Response.StatusCode = 500 Then
                Else
                    Msg = "Error occurred.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                    If LCase(Response.StatusSeverity) <> "warn" Then
                        MsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks")
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                        ' retB = 2 skips the assignment to False, so the function keeps whatever
                        ' value an earlier page gave it.
                        If retB = MsgBoxResult.Cancel Then
                            aIIFImporterM.FormMain.lblMsg.Text = "Operation Stopped (A2938)"
                            pOutReason = aIIFImporterM.FormMain.lblMsg.Text
                            GoTo SkipNRetEnd
                        End If
                    End If 'If.. Else
                End If
                BillQuerySub = False
                GoTo SkipNRetEnd
            End If
            BillQuerySub = False
            BillRetList = Response.Detail
            InvDate = ""
            For ct = 0 To BillRetList.Count - 1

                ' Counts every returned bill, including those the paid filter drops; the count is
                ' only used in the exit log line.
                BillQuerySub_Count = BillQuerySub_Count + 1

                ' The shared per-bill fields are cleared first so values from the previous bill
                ' don't carry over.
                Terms = ""
                ClassName = ""
                PoNum = ""
                Template = ""
                Amt = 0
                Item = ""
                Desc = ""
                BillRet = BillRetList.GetAt(ct)
                ' Only psNotPaidOnly and psPaidOnly drop bills here; any other value keeps all of
                ' them.
                If Len(pPaidStatus) > 0 Then
                    If pPaidStatus = Interop.QBFC13.ENPaidStatus.psNotPaidOnly Then
                        If BillRet.IsPaid.GetValue = True Then GoTo SkipNRet
                    ElseIf pPaidStatus = Interop.QBFC13.ENPaidStatus.psPaidOnly Then
                        If BillRet.IsPaid.GetValue = False Then GoTo SkipNRet
                    End If
                End If
                QBGetVal(BillRet.EditSequence, EditSequence, False, False, False, False)
                QBGetVal(BillRet.TxnID, TxnID, False, False, False, False)
                BillQuerySub = True
                If BillRet.TermsRef IsNot Nothing Then
                    Terms = Trim(BillRet.TermsRef.FullName.GetValue)
                End If
                InvDate = BillRet.TxnDate.GetValue
                QBGetVal(BillRet.RefNumber, RefNumber, False, False, False, False)
                If pDoCollection = True Then
                    BillCollection.Add(BillRet)
                End If

                ' Each line's item name and description go through QBGetVal into the local
                ' RefNumber, each overwriting the last.
                If BillRet.ORItemLineRetList IsNot Nothing Then
                    For i = 0 To BillRet.ORItemLineRetList.Count - 1
                        ORItemLineRet = BillRet.ORItemLineRetList.GetAt(i)
                        If ORItemLineRet.ItemLineRet IsNot Nothing Then
                            If ORItemLineRet.ItemLineRet.ItemRef IsNot Nothing Then QBGetVal(ORItemLineRet.ItemLineRet.ItemRef.FullName, RefNumber, False, False, False, False)
                            QBGetVal(ORItemLineRet.ItemLineRet.Desc, RefNumber, False, False, False, False)
                        End If
                    Next
                End If

SkipNRet:
            Next

            If iteratorQuery = True Then
                fnDebug("Bill Query Iteration loop Iterator Remaining" & iteratorRemainingCount, 5, False, True, True)
                ' The next page needs a fresh request that carries the returned iterator ID and the
                ' same page size through the bill filter.
                RequestMsgSetI.ClearRequests()
                RequestMsgSetI.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
                BillQuery = RequestMsgSetI.AppendBillQueryRq
                BillQuery.iterator.SetValue(Interop.QBFC13.ENiterator.itContinue)
                BillQuery.iteratorID.SetValue(sIteratorID)
                BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(pIterationMax)
            Else
                Exit Do
            End If
        Loop

        BillQuerySub = True

SkipNRetEnd:
        fnDebug("Bill Query sub Exit " & BillQuerySub & " " & pOutReason & " Count=" & BillQuerySub_Count, 5, False, True, True)
        Exit Function

ErrorExit:
        ' Ern and Erd are shared fields, so later code can read this error's number and text.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Bill Query Sub Err=" & Ern & " " & Erd
        If (Ern = qbErrNotInVer) Or (Ern = 438) Then
            iteratorQuery = False
            Resume Next
        End If

        ' When MyTesting is set, execution breaks into the debugger, then retries the failing
        ' statement or skips it for the two version errors.
        If MyTesting = True Then
            Stop
            If (Ern = qbErrNotInVer) Or (Ern = 438) Then
                iteratorQuery = False
                Resume Next
            End If
            Resume
        End If
        ' The error text goes into pOutReason before the dialog. Execution then resumes at
        ' SkipNRetEnd, so the function returns whatever value it held when the error occurred.
        pOutReason = Msg
        Msg = "An error has prevented this operation" & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume SkipNRetEnd

    End Function

End Module
