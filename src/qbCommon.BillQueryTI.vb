#Const QB6 = False
Imports Interop.QBFC13
Imports System.Xml
Imports System.Math
Imports System.Text.RegularExpressions

Partial Module qbCommon

    'Needs to be destroyed in QBClose
    'Needs to be destroyed in QBClose
    'Needs to be destroyed in QBClose

    '===============================================================

    '===============================================================================
    Public Function BillQuerySubTI(Optional ByRef pName As String = "", Optional ByRef pRefNo As String = "", Optional pListID As String = "", Optional ByRef pFromDate As String = "", Optional ByRef pToDate As String = "", Optional ByRef pMaxNum As String = "", Optional ByRef pJob As String = "", Optional ByRef pGetLineItems As Boolean = False, Optional ByRef pGetLinkedTxns As Boolean = True, Optional pUseIteration As Boolean = True, Optional pIterationMax As Short = 200, Optional pDoCollection As Boolean = True, Optional pTxnIDAR As Object = "", Optional ByRef pOutReason As String = "") As Boolean
        'pIterationMax max number returned when iterating
        'https://developer-static.intuit.com/qbSDK-current/common/newosr/html/a9deea01-76cd-4b16-8e43-5a3b0d4510d4.htm
        'Max iterator returns = 1024.  Default when not iterating = 100
        'Max items BillQuery can return = 2000, By applying a filter in the request, you cannot use the iterator element
        'FromModifiedDate and ToModifiedDate are not valid filters for this aggregate.
        'Use ModifiedDateRangeFilter in the BillQuery request
        Dim Name As String

        ' True means paged mode. Example: pUseIteration True, not QBOE, and only pFromDate given
        ' gives True; any name, list ID or reference number keeps it False.
        Dim i As Boolean
        Dim vTxnCntr As Integer

        ' Any runtime error jumps to the handler at the end, which reports it and returns False.
        On Error GoTo vbBillQuerySubTIErr
        CommonM.fnDebug("BillQuerySubTI Entered ", 5, False, True, True)
        i = False
        '12/08/11 if pName =  "" and pRefNo =  "" then set up iterator if multiple records
        If pUseIteration Then
            If Not DoingQBOE Then
                If pName = "" And pListID = "" And pRefNo = "" Then
                    i = True
                End If
            End If
        End If

        Dim tGetLinkedTxns As Boolean
        tGetLinkedTxns = pGetLinkedTxns

        Dim vSetGetLineItems As Boolean
        vSetGetLineItems = pGetLineItems

        ' Line results are cleared on every call, even when pDoCollection is False and bill
        ' results are kept.
        CollectionClear(BillLineCollection)

        ' QBOpen runs before RequestMsgSetI and QBSessionManager are used below.
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' Clearing drops requests left from earlier calls, so only this BillQuery is sent. roeStop
        ' makes QuickBooks stop at the first failing request.
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        BillQuery = RequestMsgSetI.AppendBillQueryRq
        ' Filter options below are set on this BillFilter, which belongs to the query just
        ' appended.
        BillFilter = BillQuery.ORBillQuery.BillFilter

        ' Selection order: TxnIDs first, then list ID, then reference number, then date range.
        ' Only one of these is used; the vendor name (when no list ID or reference number is given)
        ' and MaxReturned added later apply on top of it.
        If IsArray(pTxnIDAR) Then
            '==================================================================================
            'THIS CODE HAVE NOT BEEN DEBUGGED - WAITING FOR A SITUATION
            '==================================================================================
            For vTxnCntr = 0 To UBound(pTxnIDAR)
                'Used by BuildProgressInvoice which calls pInvoiceQuerySubTI 
                QBAddVal(BillQuery.ORBillQuery.TxnIDList, pTxnIDAR(vTxnCntr), False)
            Next vTxnCntr
        Else
            'Not an Array
            If pTxnIDAR <> "" Then
                'Merge in was called
                QBAddVal(BillQuery.ORBillQuery.TxnIDList, pTxnIDAR, False)
            Else
                ' Filters by the vendor's ListID through the entity filter.
                If pListID <> "" Then
                    'Have a list ID so add to it
                    '02/22/22 changed pName to pListID PC-978
                    'Add ListIDList to BillQuery
                    QBAddVal(BillFilter.EntityFilter.OREntityFilter.ListIDList, pListID, False)
                Else
                    ' The date range is applied only when no reference number is given. Either end
                    ' may be blank, which leaves that side of the range open.
                    If Len(pRefNo) = 0 Then
                        'Add date range if no reference number
                        '05/15/21
                        If pFromDate = "" And pToDate = "" Then
                            'Do Nothing
                        Else
                            'Have from or to
                            If pFromDate <> "" Then
                                BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(pFromDate)
                            End If
                            If pToDate <> "" Then
                                BillFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(pToDate)
                            End If
                        End If

                    Else
                        ' A reference number goes in RefNumberList instead of the bill filter, so
                        ' dates are ignored in this case.
                        BillQuery.ORBillQuery.RefNumberList.Add(pRefNo)
                    End If
                End If
            End If
        End If

        '04/30/21 added paren
        If Len(pName) > 0 And pListID = "" And Len(pRefNo) = 0 Then
            ' The vendor full name is added only when no list ID or reference number was given.
            BillQuery.ORBillQuery.BillFilter.EntityFilter.OREntityFilter.FullNameList.Add(pName)
        End If

        '06/06/14 Added code to check if using Job.  If using Job then get line items
        If Len(pJob) > 0 Then
            ' Job matching is done here by reading each line's CustomerRef, so line items must be
            ' requested whenever pJob is set.
            vSetGetLineItems = True
        End If
        BillQuery.IncludeLinkedTxns.SetValue(tGetLinkedTxns)
        BillQuery.IncludeLineItems.SetValue(vSetGetLineItems)

        'Make calls to QuickBooks
        Dim RMSnew As String
        Dim cntrARi As Integer
        RMSnew = ""
        cntrARi = 0


        ' The limit is set only when Val gives a positive number. For example, "50" sets 50, while
        ' "0" or "" sets no limit.
        If Len(pMaxNum) > 0 Then
            If Val(pMaxNum) > 0 Then
                BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(CInt(pMaxNum))
            End If
        End If

        RMSnew = RequestMsgSetI.ToXMLString


        '04/25/19 Always Clear Collect because both List and VendorSub can query

        If pDoCollection Then
            '04/07/11 added multiple invoices clear
            CollectionClear(BillCollection)

            ' BillLineCollection was already cleared above; BillCollection is cleared only here.
            CollectionClear(BillLineCollection)
        End If


        'LineItems
        '06/23/11 Moved from above.  Line items were not being counted when iterator only sent header requests
        'set include line items after comparison
        If vSetGetLineItems Then
            BillQuery.IncludeLineItems.SetValue(True)
        End If


        'ResponseMsgSet.ToXMLString - Use this to look at XML request

        If i Then
            'Iterate
            Ern = 0

            If Ern = 0 Then
                'Setup iterator so loops get more than 100
                'Initial query
                BillQuery.iterator.SetValue(ENiterator.itStart)


                If Ern = 0 Then
                    ' In paged mode the page size pIterationMax replaces any MaxReturned set from
                    ' pMaxNum.
                    BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(CInt(pIterationMax))
                End If

            Else
                'Bad iterator set return false and stop
                i = False
            End If
        End If

        Dim vItrID As String = ""
        ' i2 holds the remaining count from the iterator. Starting at 1 forces the first request,
        ' and the loop ends when it reaches 0.
        Dim i2 As Integer = 1
        Dim vCntr As Integer
        Dim vItemCntr As Integer
        Dim vDescCntr As Integer
        Dim fm As frmMain = FormMain
        While i2

            '09/15/11 Found that a bill with the same reference number was found


            'PC-670 Need to iterate every 100 and not reset MaxReturn


            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
            ' Only the first response is read, because exactly one request was appended.
            ResponseList = ResponseMsgSetI.ResponseList
            Response = ResponseList.GetAt(0)

            'Check Status to see if OK
            If Not (Response.StatusCode) = 0 Then
                'Red flag codes can be found in Appendix A
                '3000-3499: Errors related to interoperability.
                '5075:  The contact that added the application is not active. 
                'Button has text:  Always allow access even if Intuit Anywhere is not running.
                '???  580: Cannot find the XML.DLL.  You may need to reinstall MSXML
                'Very unlikely happened because complied, use debugger to look at code.

                'Code 1 means no records found
                'Code 0 means OK
                If Response.StatusCode = 1 Then
                    ' Status 1 means no records. Every non-zero status, including 1, leaves
                    ' through bExit with the result still False; only non-warn severities show a
                    ' message box.
                    On Error GoTo vbBillQuerySubTIErr
                Else
                    Msg = "Error occurred.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                    If LCase(Response.StatusSeverity) <> "warn" Then
                        MsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks")
                    End If
                End If
                GoTo bExit
            End If

            ' Detail is used as a bill list; its Count drives the loop below.
            BillRetList = Response.Detail

            InvDate = ""

            '=================================

            For vCntr = 0 To BillRetList.Count - 1

                ' Counts every bill returned, including ones the job filter rejects later; the
                ' exit log reports this total.
                cntrARi = cntrARi + 1

                BillRet = BillRetList.GetAt(vCntr)
                '=====================================================================

                QBGetVal(BillRet.EditSequence, EditSequence, False, False, False, False)
                QBGetVal(BillRet.TxnID, TxnID, False, False, False, False)

                ' Name first gets the vendor full name; it is then reused as scratch for job and
                ' line values.
                QBGetValFN(BillRet.VendorRef, Name, False, False)

                '01/26/10 if pJob or vBill option checked then loop through item lines
                'Loop through item lines if pJob <> "" or for multiple job check
                If (Len(pJob) > 0) AndAlso BillRet.ORItemLineRetList IsNot Nothing Then
                    ' Job matching ignores case: pJob "smith:kitchen" matches a line whose
                    ' CustomerRef is "Smith:Kitchen". The first matching line jumps to VBExit1,
                    ' where the bill is added when pDoCollection is set.
                    For vItemCntr = 0 To BillRet.ORItemLineRetList.Count - 1
                        ORItemLineRet = BillRet.ORItemLineRetList.GetAt(vItemCntr)
                        'CustomerRef 
                        '01/20/09 added ItemLineRet
                        QBGetValFN(ORItemLineRet.ItemLineRet.CustomerRef, Name, False, False)
                        If UCase(pJob) = UCase(Name) Then
                            GoTo VBExit1
                        End If

                    Next vItemCntr
                    'No Match Found
                    GoTo VBExit2
                ElseIf Len(pJob) > 0 Then
                    ' A job was requested but the bill has no item lines, so the bill is skipped.
                    GoTo VBExit2
                End If

                'Add to collect when collecting
VBExit1:
                ' The key is TxnID; adding a key already in the collection raises a runtime error
                ' that goes to the error handler.
                If pDoCollection Then
                    BillCollection.Add(BillRet, BillRet.TxnID.GetValue)
                End If

                '01/26/10 End code to find Check of Bill
                InvDate = BillRet.TxnDate.GetValue
                QBGetVal(BillRet.RefNumber, Name, False, False, False, False)

                '01/20/16 PC-449 Added new tag REFNUM to capture actual RefNumber in the CheckPayableTo section
                If Not (BillRet.ORItemLineRetList Is Nothing) Then
                    ' Reads each line's ItemRef and Desc into Name, so after the loop Name holds
                    ' the last line's description.
                    For vDescCntr = 0 To BillRet.ORItemLineRetList.Count - 1
                        ORItemLineRet = BillRet.ORItemLineRetList.GetAt(vDescCntr)
                        QBGetValFN(ORItemLineRet.ItemLineRet.ItemRef, Name, False, False)
                        QBGetVal(ORItemLineRet.ItemLineRet.Desc, Name, False, False, False, False)
                    Next vDescCntr
                End If

' Rejected bills jump here, skipping collection and description reads, and go on to the next bill.
VBExit2:
            Next vCntr  'Next Check # loop
            '===================================================================
            'Iterator

            If i Then
                ' To continue paging, the next request is rebuilt with the returned iterator ID,
                ' roeContinue and the same page size. Example: 450 bills with a page size of 200
                ' are read in pages of 200, 200 and 50, with remaining counts of 250, 50 and 0; at
                ' 0 the loop exits.
                vItrID = Response.iteratorID

                i2 = Response.iteratorRemainingCount
                RequestMsgSetI.ClearRequests()

                'The return iterator is nothing
                RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue
                BillQuery = RequestMsgSetI.AppendBillQueryRq
                BillQuery.iterator.SetValue(ENiterator.itContinue)
                BillQuery.iteratorID.SetValue(vItrID)
                BillQuery.ORBillQuery.BillFilter.MaxReturned.SetValue(pIterationMax)
            Else
                'Not iterating so done
                Exit While
            End If

        End While

        ' Reached only after every page has been read without a non-zero status or a runtime
        ' error.
        BillQuerySubTI = True
        fm = Nothing

bExit:
        ' Logged on both success and status failure; pOutReason is passed through as the caller
        ' supplied it.
        CommonM.fnDebug("Bill Query Sub Exit " & BillQuerySubTI & " " & pOutReason & " count=" & cntrARi, 5, False, True, True)

        Exit Function


vbBillQuerySubTIErr:
        ' Saves the error number and description to the shared Ern and Erd before building the
        ' message.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Set Up Opt Tmpe From Opts Err=" & Ern & " " & Erd

        ' When MyTesting is set, Stop breaks into the debugger and Resume retries the failing
        ' statement.
        If MyTesting Then Stop : Resume
        CommonM.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)


        MsgBox("Bill Query Sub " & Err.Description, MsgBoxStyle.Exclamation, "Error")
        ' Callers see False after any runtime error, the same result as a non-zero QuickBooks
        ' status.
        BillQuerySubTI = False

    End Function

End Module
