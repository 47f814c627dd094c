Imports Interop

Partial Module qbCommon

    ''' <summary>
    ''' Runs one invoice query against the open QuickBooks session and fills the caller's
    ''' collections with the matching invoices, their detail lines and their linked transactions. It
    ''' returns True once at least one invoice passes every filter. The return value stays False
    ''' when nothing matches, when QuickBooks returns a non-success status, or when an error reaches
    ''' L1 before the first match. Filters on pending status, ship method and reference number are
    ''' applied again to each returned invoice, so QuickBooks can return invoices that are then
    ''' skipped here.
    ''' </summary>
    Function InvoiceQuerySubTI(Optional ByRef pName As String = "", Optional ByRef pRefNo As String = "", _
                               Optional ByRef pGetLines As Boolean = True, Optional ByRef pShipMeth As String = "", _
                               Optional ByRef pTxnID As String = "", Optional ByRef pGetLinked As Boolean = True, _
                               Optional ByRef pFromTxnDate As String = "", Optional ByRef pToTxnDate As String = "", _
                               Optional ByRef pPending As String = "", Optional ByRef pColTrns As Collection = Nothing, _
                               Optional ByRef pColLines As Collection = Nothing, Optional ByRef pColLinked As Collection = Nothing, _
                               Optional ByRef pRep As String = "", Optional ByRef pFromTxnNo As String = "", _
                               Optional ByRef pToTxnNo As String = "", Optional ByRef pToModDate As String = "", _
                               Optional ByRef pFromModDate As String = "", Optional ByRef pToModTime As String = "", _
                               Optional ByRef pFromModTime As String = "", Optional ByRef pDoCollection As Boolean = False, _
                               Optional ByRef pOutRetObj As Object = Nothing, _
                               Optional ByRef pWithChild As Boolean = True, _
                               Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Short = 250, _
                               Optional ByVal pPaidStatus As Object = "") As Boolean
        ' Query invoices and return them in the given collections
        ' pName = name to search on, if nothing return all
        ' 04 Apr 09 change Linked Txn from collection of parent to total collection
        ' 02 Jul 09 add check for #deposit
        ' 18 Sep 10 add support for iterator
        ' 5.2 5 Oct 13 TI version, use RefNumberList.Add(pRefNo) and TxnIDList.Add(pTxnID)
        Dim bIteration As Boolean
        ' These locals shadow the module-level DataExtName, DataExtType and DataExtValue, so the
        ' assignments further down never change the module fields.
        Dim DataExtName As String
        Dim DataExtType As QBFC13.ENDataExtType
        Dim DataExtValue As String
        Dim iDList As Short
        Dim LinkedTxnRet As QBFC13.ILinkedTxn
        Dim LinkCount As Short
        Dim DataExtCount As Short
        Dim OwnerIDStr As String
        Dim sValue As String = ""
        Dim s As String

        s = "Invoice Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnNo & ", " & pToTxnNo & ", " _
            & pFromTxnDate & "-" & pToTxnDate & ", " & MyTesting
        fnDebug(s, 5, False, True, True)
        On Error GoTo L1
        ' 3.5.3.9 3 Feb 2016 add code to only allow iterator if single or ALL.
        bIteration = False
        ' Paging is used only for broad queries: no name, no TxnID, no reference number, not the
        ' online edition, and a positive page size. For example, a date-range query with the
        ' default pIterationMax of 250 is fetched 250 invoices at a time.
        If pUseIteration AndAlso Val(pIterationMax) > 0 AndAlso (DoingQBOE = False) _
            AndAlso pName = "" AndAlso pTxnID = "" AndAlso pRefNo = "" Then
            bIteration = True
        End If

        WhereAT = "CC"

        ' The caller's output collections are emptied first, so they only ever hold the results of
        ' this call.
        If Not IsNothing(pColTrns) Then CollectionClear(pColTrns)
        If Not IsNothing(pColLines) Then CollectionClear(pColLines)
        If Not IsNothing(pColLinked) Then CollectionClear(pColLinked)
        Dim bWantRet As Boolean = Not IsNothing(pOutRetObj)
        If Not IsNothing(pOutRetObj) Then pOutRetObj = Nothing
        ' TI version resets new global collections.
        If pDoCollection Then
            CollectionClear(InvoiceCollection)
            CollectionClear(InvoiceLineCollection)
        End If
        ' set function false until found one
        InvoiceQuerySubTI = False

        s = "Invoice Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & MyTesting
        fnDebug(s, 5, False, True, True)
        ' Open a session with QuickBooks
        QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, "")
        ' Create the message set request object to hold our request
        RequestMsgSetQ.ClearRequests()
        ' roeStop makes QuickBooks stop at the first failing request in the set; only one request
        ' is appended here anyway.
        RequestMsgSetQ.Attributes.OnError = QBFC13.ENRqOnError.roeStop

        InvoiceQuery = RequestMsgSetQ.AppendInvoiceQueryRq
        InvoiceFilter = InvoiceQuery.ORInvoiceQuery.InvoiceFilter
        ' Adding owner ID 0 asks QuickBooks to return the public custom-field (DataExt) values
        ' along with each invoice.
        InvoiceQuery.OwnerIDList.Add(0)

        If pTxnID <> "" Then
            ' 10 Aug 10 add support for txnID
            InvoiceQuery.ORInvoiceQuery.TxnIDList.Add(pTxnID)
        ElseIf pFromTxnDate <> "" Or pToTxnDate <> "" Then
            ' A date-range search always resets the module-level collections, even when
            ' pDoCollection is False.
            CollectionClear(InvoiceCollection)
            CollectionClear(InvoiceLineCollection)
            If pFromTxnDate <> "" AndAlso pToTxnDate <> "" Then
                ' When the from date is later than the to date, the to date is overwritten with
                ' the from date, so the search covers only that one day. Because pToTxnDate is
                ' ByRef, the caller's variable changes as well.
                If CDate(pFromTxnDate) > CDate(pToTxnDate) Then
                    ' 7 Feb 09 warn if from date>todate.  only use from date.
                    Msg = "From Date (" & pFromTxnDate & ")> To Date (" & pToTxnDate & ")" _
                        & ", only From Date used. Click YES to Continue NO to terminate. "
                    fnDebug(Msg, 5, False, True, True)
                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, _
                                           "YES to continue, NO to terminate, Cancel to cancel operation", _
                                           MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then FormMain.lblMsg.Text = "Cancelled (IQS03887):exit function"
                    pToTxnDate = pFromTxnDate
                End If

            End If
            ' Each end of the range is set only when it is supplied, so giving just one date
            ' leaves the other end open.
            If pFromTxnDate <> "" Then InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(CDate(pFromTxnDate))
            If pToTxnDate <> "" Then InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(CDate(pToTxnDate))
        Else
            ' don't clear the collections if a ref number is given.
            If pRefNo = "" AndAlso pTxnID = "" Then
                CollectionClear(InvoiceCollection)
                CollectionClear(InvoiceLineCollection)
            End If
        End If
        If pName <> "" AndAlso pTxnID = "" Then
            If pWithChild Then
                InvoiceQuery.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameWithChildren.SetValue(pName)
            Else
                InvoiceQuery.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameList.Add(pName)
            End If
        ElseIf pRefNo <> "" AndAlso pTxnID = "" Then
            InvoiceQuery.ORInvoiceQuery.RefNumberList.Add(pRefNo)
        End If

        ' 10 sep 10 add support for iterator
        If bIteration Then
            Ern = 0
            ' Starting the iterator may raise an error. Inline error handling catches it, and the
            ' query then runs as one plain request instead of in pages.
            On Error Resume Next
            InvoiceQuery.iterator.SetValue(QBFC13.ENiterator.itStart)
            Ern = Err.Number
            Erd = Err.Description
            On Error GoTo L1
            If Ern <> 0 Then
                bIteration = False
            Else
                ' MaxReturned is set only when the iterator started, so a plain request has no
                ' limit on the number of invoices returned.
                If Ern = 0 Then InvoiceQuery.ORInvoiceQuery.InvoiceFilter.MaxReturned.SetValue(CInt(pIterationMax))

            End If
        End If

        QBSetVal(InvoiceQuery.ORInvoiceQuery.InvoiceFilter.PaidStatus, pPaidStatus, False, False, False, "", False, False, "")

        'set the request
        ' we could add multiple requests to get vendors, customers, items, invoices or
        ' bills.  the response list will contain a response for each of these requests
        Dim strItr As String = ""
        Dim count As Integer = 1
        ' count starts at 1 to enter the loop. A plain query leaves through Exit While after one
        ' pass. A paged query stops when iteratorRemainingCount reaches 0. For example, 600
        ' matches with pages of 250 report 350, then 100, then 0, so the loop makes three passes.
        While count <> 0

            ' This runs on every pass because later passes build a new request object that has no
            ' owner ID or line-item settings.
            If Not DoingQBOE Then InvoiceQuery.OwnerIDList.Add(0) ' to give access to UDF from all users need
            If pGetLines Then
                InvoiceQuery.IncludeLineItems.SetValue(True)
            End If

            Dim xml As String = RequestMsgSetQ.ToXMLString
            ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)

            rsList = ResponseMsgSetQ.ResponseList
            ' Only one request is appended, so the first response is the only one to read.
            Response = rsList.GetAt(0)
            With FormMain
                If Response.StatusCode = 0 Then
                    invoiceList = Response.Detail
                Else
                    Msg = "Error occurred.  Status Code = " & CStr(Response.StatusCode) _
                       & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & _
                        Response.StatusSeverity
                    ' Status 1 means no invoice matched. It is logged rather than shown, and the
                    ' function returns False.
                    If Response.StatusCode = 1 Then
                        ' warning no invoices found add message.
                        On Error GoTo L1
                        Msg = "No invoices were found within  range"
                        fnDebug("Invoice Query Sub " & Msg, 5, False, True, True)
                    ElseIf Not Response.StatusCode = 530 Or Not DoingQBOE Then
                        ' Warning-level statuses are not shown in a message box; both warnings and
                        ' errors still end the function with False.
                        If LCase(Response.StatusSeverity) = "warn" Then
                        Else
                            MsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks")
                        End If
                    ElseIf Response.StatusCode = 530 AndAlso DoingQBOE Then
                        ' Under the online edition, status 530 is handled as a partial success: if
                        ' the response still carries a list of invoices, processing jumps to
                        ' SkipError and continues.
                        If Response.Detail IsNot Nothing Then
                            invoiceList = Response.Detail
                            If Not invoiceList Is Nothing Then GoTo SkipError
                        End If
                    End If
                    InvoiceQuerySubTI = False : Exit Function
                End If
SkipError:
                fnDebug("Invoice Query Sub count=" & CStr(invoiceList.Count), 5, False, True, True)

                Dim count2 As Integer
                Dim invNdx As Integer
                For invNdx = 0 To invoiceList.Count - 1
                    fnDebug("invndx=" & CStr(invNdx), 5, False, True, True)
                    InvoiceRet = invoiceList.GetAt(invNdx)
                    If bWantRet Then pOutRetObj = InvoiceRet
                    TxnID = InvoiceRet.TxnID.GetValue
                    EditSequence = InvoiceRet.EditSequence.GetValue
                    ' pEnding is compared as text with pPending. An invoice whose pending text
                    ' differs from pPending skips the rest of this loop body and is not returned.
                    QBGetVal(InvoiceRet.IsPending, pEnding, False, False, False, False)

                    If Len(pPending) > 0 Then
                        If pEnding <> pPending Then GoTo SkipThis1
                    End If
                    ' Ship method and reference number are compared without regard to case. An
                    ' invoice with a different value is skipped before it is added to any
                    ' collection.
                    If Len(pShipMeth) > 0 Then
                        QBGetValFN(InvoiceRet.ShipMethodRef, sValue, False, False)
                        If UCase(sValue) <> UCase(pShipMeth) Then Continue For
                    End If

                    If pRefNo <> "" Then
                        QBGetVal(InvoiceRet.RefNumber, sValue, False, False, False, False)
                        If UCase(sValue) <> UCase(pRefNo) Then GoTo SkipThis1
                    End If
                    '4.0.22.1 17 Jul 2023 only test if not nothing
                    If IsNothing(pColTrns) = False Then pColTrns.Add(InvoiceRet, TxnID)
                    If pDoCollection Then InvoiceCollection.Add(InvoiceRet, TxnID)
                    ' found at least one so true.
                    InvoiceQuerySubTI = True
                    fnDebug("After on error stopit", 5, False, True, True)
                    ' save the linked transactions
                    If InvoiceRet.LinkedTxnList Is Nothing = False Then
                        For LinkCount = 0 To InvoiceRet.LinkedTxnList.Count - 1
                            LinkedTxnRet = InvoiceRet.LinkedTxnList.GetAt(LinkCount)
                            ' Linked transactions from every invoice go into one collection
                            ' without keys, so the caller cannot tell which invoice each one came
                            ' from.
                            If IsNothing(pColLinked) = False Then pColLinked.Add(LinkedTxnRet)
                        Next
                    End If

                    If InvoiceRet.ORInvoiceLineRetList Is Nothing = False Then

                        ' count2 counts the detail lines of this invoice only.
                        count2 = 0
                        For iDList = 0 To InvoiceRet.ORInvoiceLineRetList.Count - 1

                            If InvoiceRet.ORInvoiceLineRetList.Count <= 0 Or iDList < 0 Then
                                Msg = "Invoice Query Sub Line Count <=0"
                                fnDebug(Msg, 5, False, True, True)
                                retB = MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
                                End
                            End If

                            Item = ""

                            ' Each entry in the list is either a plain line or a group line. Only
                            ' plain lines fill InvoiceLineRet; group lines leave it Nothing and
                            ' are neither collected nor given an item name.
                            orInvoiceLineRet = InvoiceRet.ORInvoiceLineRetList.GetAt(iDList)
                            InvoiceLineRet = orInvoiceLineRet.InvoiceLineRet
                            If Len(TxnLineID) = 0 AndAlso InvoiceLineRet IsNot Nothing Then TxnLineID = InvoiceLineRet.TxnLineID.GetValue
                            If InvoiceLineRet Is Nothing Then
                            Else
                                ' Lines without an item reference leave Item empty. After the
                                ' loop, Item holds the item name of the last line that was
                                ' processed.
                                If orInvoiceLineRet.InvoiceLineRet.ItemRef IsNot Nothing Then
                                    Item = orInvoiceLineRet.InvoiceLineRet.ItemRef.FullName.GetValue
                                End If
                                If IsNothing(pColLines) = False Then
                                    pColLines.Add(orInvoiceLineRet)
                                End If
                                QtyStr = ""

                            End If
                            count2 = count2 + 1
                            ' If one invoice has more than 30000 lines, the program stops
                            ' completely through End.
                            If count2 > 30000 Then
                                Msg = "Invoice Query Sub Next Line Loop encountered"
                                fnDebug(Msg, 5, False, True, True)
                                retB = MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
                                End
                            End If

                        Next  ' next invoice line

                    End If
                    If InvoiceRet.ORInvoiceLineRetList Is Nothing = False Then

                        ' 8 Sep 10 move dataext to invoice line from invoice level
                        If InvoiceLineRet IsNot Nothing AndAlso InvoiceLineRet.DataExtRetList Is Nothing = False Then
                            For DataExtCount = 0 To orInvoiceLineRet.InvoiceLineRet.DataExtRetList.Count - 1
                                DataExtRet = InvoiceLineRet.DataExtRetList.GetAt(DataExtCount)
                                If DataExtRet.OwnerID Is Nothing = False Then OwnerIDStr = DataExtRet.OwnerID.GetValue
                                DataExtName = DataExtRet.DataExtName.GetValue
                                DataExtType = DataExtRet.DataExtType.GetValue
                                DataExtValue = DataExtRet.DataExtValue.GetValue
                                Select Case UCase(DataExtName)
                                    Case "DOMAINE"

                                    Case "VINTAGE"
                                    Case "SIZE"

                                End Select

                            Next
                        End If
                    End If

SkipThis1:

                Next  ' next invoice

                ' The loop ends here after the first page unless paging is on and this is not the
                ' online edition.
                If bIteration = False Or DoingQBOE = True Then bIteration = False : Exit While
                ' The iterator ID and the remaining count come from the response just processed,
                ' so this must run after that page has been handled.
                strItr = Response.iteratorID
                count = Response.iteratorRemainingCount
                WhereAT = "IQS,  bIteration IsOn "
                ' A continuation request is built from scratch. It carries only the iterator ID
                ' and the page size, because QuickBooks keeps the original filters with the
                ' iterator. roeContinue replaces the earlier roeStop.
                RequestMsgSetQ.ClearRequests()
                RequestMsgSetQ.Attributes.OnError = QBFC13.ENRqOnError.roeContinue
                InvoiceQuery = RequestMsgSetQ.AppendInvoiceQueryRq
                InvoiceQuery.iterator.SetValue(QBFC13.ENiterator.itContinue)
                InvoiceQuery.iteratorID.SetValue(strItr)
                InvoiceQuery.ORInvoiceQuery.InvoiceFilter.MaxReturned.SetValue(CInt(pIterationMax))
            End With
        End While
        Exit Function

L1:
        ' Any error raised in the function while On Error GoTo L1 is active lands here. Its number
        ' and description are stored in Ern and Erd.
        Ern = Err.Number : Erd = Err.Description : Msg = "Invoice Query Sub Err=" & CStr(Ern) & " " & Erd
        ' In testing mode, execution breaks into the debugger, and Resume then retries the
        ' statement that failed.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg,
                               "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No,
                               False, False, True, True)
        ' After the error dialog, the function returns whatever value it had already set: False if
        ' no invoice had been accepted yet, True otherwise.
        Exit Function
    End Function


End Module
