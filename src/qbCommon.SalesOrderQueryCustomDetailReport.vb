Option Strict Off
Option Explicit On

Imports Interop.QBFC13
Imports qbFC = Interop.QBFC13

Partial Module qbCommon
#Region "dimensions"
#Region "constants"
#End Region
    '---

#End Region


#Region "Sales Orders"
    ''' <summary>
    ''' Returns True once at least one order passes the filters. Results are added to pColTrns and
    ''' pColLines, which are emptied first. Only one filter mode goes into the query: a TxnID, else
    ''' a date range, else a RefNumber. pShipMeth and pRefNo are checked again on each order that
    ''' comes back. pToDate is ByRef and may be rewritten.
    ''' </summary>
    Public Function SalesOrderQuerySub(Optional ByRef pCust As String = "",
                                       Optional ByRef pRefNo As String = "",
                                       Optional ByRef pGetLines As Boolean = True,
                                       Optional ByRef pShipMeth As String = "",
                                        Optional ByRef pTxnID As String = "",
                                       Optional ByRef pGetLinked As Boolean = True,
                                       Optional ByRef pFromDate As String = "",
                                        Optional ByRef pToDate As String = "",
                                        Optional ByRef pPending As String = "",
                                        Optional ByRef pColTrns As Collection = Nothing,
                                        Optional ByRef pColLines As Object = Nothing _
                                        ) As Boolean
        Dim QBVal As String
        Dim cnt As Short
        Dim Ordndx As Object
        ' These locals hide the module-level fields of the same names, so reading custom fields
        ' below never changes those fields.
        Dim DataExtName As String
        Dim DataExtType As qbFC.ENDataExtType
        Dim DataExtValue As String
        Dim lnktxn As qbFC.ILinkedTxn
        Dim i As Short
        Dim l As Object
        Dim m As Short
        Dim OwnerID As String
        Dim frmM As frmMain
        frmM = FormMain
        On Error GoTo ErrRtn

        SalesOrderQuerySub = False

        fnDebug("Sales Order Query Sub " & pCust & ", " & pRefNo & ", " & pFromDate & "-" & pToDate & ", " & MyTesting, 5, False, True, True)

        ' Called before the request is built, asking for open mode omDontCare and a local desktop
        ' connection.
        QBOpen("", "", qbFC.ENOpenMode.omDontCare, qbFC.ENConnectionType.ctLocalQBD, True, "")

        '-----------------------------------------------
        'Add the request to the message set request object 
        With RequestMsgSetQ
            .ClearRequests()
            ' roeContinue tells QuickBooks to keep processing the remaining requests when one
            ' request fails.
            .Attributes.OnError =
                qbFC.ENRqOnError.roeContinue
            SalesOrderQuery = .AppendSalesOrderQueryRq
            ' Owner ID 0 asks QuickBooks to return public custom fields (data extensions), which
            ' fill DataExtRetList on each line.
            SalesOrderQuery.OwnerIDList.Add(0)
        End With

        If Not IsNothing(pColTrns) Then
            CollectionClear(pColTrns)
        End If


        If Not IsNothing(pColLines) Then
            CollectionClear(pColLines)
        End If

        ' A TxnID takes priority. When one is given, the RefNo and date parameters are ignored for
        ' building the query.
        If Len(pTxnID) > 0 Then
            SalesOrderQuery.ORTxnNoAccountQuery.TxnIDList.Add(pTxnID)
            '-----
        ElseIf Len(pRefNo) = 0 AndAlso Len(pTxnID) = 0 Then
            If Len(pFromDate) > 0 AndAlso Len(pToDate) > 0 Then
                ' Example: when From is later than To, the user is asked to confirm. A No answer
                ' (7, MsgBoxResult.No) calls CloseEnd. Otherwise pToDate becomes pFromDate, so the
                ' query covers that single day, and the caller's variable changes too because it
                ' is ByRef.
                If CDate(pFromDate) > CDate(pToDate) Then

                    Msg = "From Date (" & pFromDate & ")" & "> To Date (" & pToDate & ")" &
                        ", only From Date used. Click YES to Continue NO to terminate. "
                    fnDebug(Msg, 5, False, True, True)
                    retB = MyMsgBox(Msg & "YES to continue, NO to terminate", MsgBoxStyle.YesNo, "IIFImporter2", Nothing, Nothing)
                    If retB = MsgBoxResult.No Then CloseEnd()
                    pToDate = pFromDate
                End If
            End If

            ' Either end of the range may be given alone; a missing end is left unset, so the
            ' range is open on that side.
            If pFromDate <> "" Or pToDate <> "" Then
                If pFromDate <> "" Then
                    SalesOrderQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORDateRangeFilter _
                                                      .TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter _
                                                      .FromTxnDate.SetValue(pFromDate)
                End If

                If pToDate <> "" Then
                    SalesOrderQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.ORDateRangeFilter _
                                                      .TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter _
                                                      .ToTxnDate.SetValue(pToDate)
                End If

            End If
            '-------------
        Else
            ' Reached only when pRefNo is non-empty and there is no TxnID.
            QBAddVal(SalesOrderQuery.ORTxnNoAccountQuery.RefNumberList, pRefNo, False)
        End If

        If pGetLines Then
            ' Without IncludeLineItems, ORSalesOrderLineRetList comes back empty, and pColLines
            ' gets nothing.
            SalesOrderQuery.IncludeLineItems.SetValue(True)
        End If

        If Len(pCust) > 0 AndAlso Len(pRefNo) = 0 AndAlso Len(pTxnID) = 0 Then
            ' The customer filter is added only when no reference number or transaction ID was given.
            QBAddVal(SalesOrderQuery.ORTxnNoAccountQuery.TxnFilterNoAccount.EntityFilter.OREntityFilter.FullNameList, pCust, False)
        End If

        '-----------------------------------------------
        Dim reqXml As Object = RequestMsgSetQ.ToXMLString()

        ' Sends every request in the set in one call. Only the first response is examined, because
        ' only one request was appended.
        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
        '----------------------------------------------
        'Add the response to the message set response object


        rsList = ResponseMsgSetQ.ResponseList

        'Check the status code of the response

        Response = rsList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage

        If Response.StatusCode <> 0 Then
            Msg = "Error occurred.  Status Code = " & Response.StatusCode & ", Status Message = " &
                                Response.StatusMessage & ", Status Severity = " &
                                Response.StatusSeverity

            ' Status 1 means no orders matched. The function logs this and returns False without
            ' showing a message box.
            If Response.StatusCode = 1 Then  ' NO Sales Orders found
                On Error GoTo ErrRtn
                Msg = "No SalesOrders were found within  range"
                fnDebug("Sales Order Query Sub " & Msg, 5, False, True, True)
                SalesOrderQuerySub = False
                Exit Function
            Else
                ' Status 530 while DoingQBOE is True, or any warning-level severity, is not shown
                ' to the user. Any other nonzero status is shown in a message box.
                If Response.StatusCode = 530 And DoingQBOE = True Then
                    'Let it go.
                ElseIf LCase(Left(Response.StatusSeverity, 4)) = "warn" Then
                Else
                    MyMsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks", Nothing, Nothing)
                End If

                ' Only status 530 while DoingQBOE is True goes on to process the returned list;
                ' every other nonzero status returns False.
                If Response.StatusCode = 530 AndAlso DoingQBOE = True Then
                    If Not Response.Detail Is Nothing Then
                        SalesOrderRetList = Response.Detail
                        If Not SalesOrderRetList Is Nothing Then
                        Else
                            SalesOrderQuerySub = False
                            Exit Function
                        End If
                    Else
                        SalesOrderQuerySub = False
                        Exit Function
                    End If
                Else
                    SalesOrderQuerySub = False
                    Exit Function
                End If

            End If
        Else
            SalesOrderRetList = Response.Detail
        End If

        fnDebug("Sales Order Query Sub count=" & SalesOrderRetList.Count, 5, False, True, True)

        For Ordndx = 0 To SalesOrderRetList.Count - 1
            fnDebug("Orderndx=" & Ordndx, 5, False, True, True)
            SalesOrderRet = SalesOrderRetList.GetAt(Ordndx)

            ''''''''Ship Method

            If Len(pShipMeth) > 0 Then 'shipping method

                ' Orders whose ship method name differs from pShipMeth, ignoring case, jump to
                ' NextOrder and are left out of the results.
                QBGetValFN(SalesOrderRet.ShipMethodRef, QBVal, False, False)
                If UCase(QBVal) <> UCase(pShipMeth) Then
                    GoTo NextOrder
                End If
            End If
            ''''''''end of ship meth

            ''''''''check whether Ref No
            If pRefNo <> "" Then
                QBGetVal(SalesOrderRet.RefNumber, QBVal, False, False, False, False)
                ' RefNumber is compared again ignoring case, so an order is accepted only on an
                ' exact match.
                If UCase(QBVal) <> UCase(pRefNo) Then GoTo NextOrder
            End If
            '''''''''''end of ref no


            If Len(pRefNo) = 0 AndAlso Len(pTxnID) = 0 Then
                ' In date or customer mode, these module fields are overwritten by each accepted
                ' order, so after the loop they hold the last accepted order's TxnID and
                ' EditSequence.
                TxnID = SalesOrderRet.TxnID.GetValue
                EditSequence = SalesOrderRet.EditSequence.GetValue
            End If


            If Not IsNothing(pColTrns) Then
                ' The order is added before its lines are read, so an error in the line loop still
                ' leaves the order in pColTrns.
                pColTrns.Add(SalesOrderRet)
            End If


            ' Set once any order is accepted. If ErrRtn runs later, the function can still return
            ' True.
            SalesOrderQuerySub = True

            On Error GoTo ErrRtn
            fnDebug("After on error stopit", 5, False, True, True)


            'Check for Linked Transactions
            If Not (SalesOrderRet.LinkedTxnList Is Nothing) Then
                For i = 0 To SalesOrderRet.LinkedTxnList.Count - 1
                    lnktxn = SalesOrderRet.LinkedTxnList().GetAt(i)
                    If lnktxn.TxnType.GetValue = CType(21, qbFC.ENTxnType) Then
                    End If
                Next i
            End If 'If not (SalesOrderRet.linke

            If Not (SalesOrderRet.ORSalesOrderLineRetList Is Nothing) Then

                l = 0
                For m = 0 To SalesOrderRet.ORSalesOrderLineRetList.Count - 1

                    If SalesOrderRet.ORSalesOrderLineRetList.Count <= 0 Or m < 0 Then
                        Msg = "Sales Order Query Sub Line Count <=0"
                        fnDebug(Msg, 5, False, True, True)
                        retB = MyMsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2", Nothing, Nothing)
                        End
                    End If

                    Item = ""
                    OrSalesOrderLineRet = SalesOrderRet.ORSalesOrderLineRetList.GetAt(m)
                    ' An ORSalesOrderLineRet holds either a plain line or a group line; for a
                    ' group line, SalesOrderLineRet is Nothing.
                    SalesOrderLineRet = OrSalesOrderLineRet.SalesOrderLineRet

                    ' TxnLineID is module-level and is filled only while it is empty, so it keeps
                    ' the first line ID read until something clears it.
                    If Len(TxnLineID) = 0 AndAlso Not (SalesOrderLineRet Is Nothing) Then TxnLineID = SalesOrderLineRet.TxnLineID.GetValue()

                    ' Group lines skip to Line12, so they are counted but never added to
                    ' pColLines.
                    If SalesOrderLineRet Is Nothing Then GoTo Line12
                    If Not (OrSalesOrderLineRet.SalesOrderLineRet.ItemRef Is Nothing) Then Item = OrSalesOrderLineRet.SalesOrderLineRet.ItemRef.FullName.GetValue()

                    If Not IsNothing(pColLines) Then ' pcol
                        pColLines.Add(OrSalesOrderLineRet)
                    End If

                    QtyStr = ""
Line12:

                    ' The counter l counts the lines of this order only. Once more than 30000
                    ' lines have been read, the program is ended with End.
                    l = l + 1
                    If l > 30000 Then
                        Msg = "Sales Order Query Sub Next Line Loop encountered"
                        fnDebug(Msg, 5, False, True, True)
                        retB = MyMsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2", Nothing, Nothing)
                        End
                    End If
                Next m

            End If   'If Not (SalesOrderRet.SalesOrderLineRetList()

            If Not (SalesOrderRet.ORSalesOrderLineRetList Is Nothing) Then

                ' Each line's custom fields are read here; group lines have none and are passed
                ' over.
                For m = 0 To SalesOrderRet.ORSalesOrderLineRetList.Count - 1
                OrSalesOrderLineRet = SalesOrderRet.ORSalesOrderLineRetList.GetAt(m)
                SalesOrderLineRet = OrSalesOrderLineRet.SalesOrderLineRet
                If Not (SalesOrderLineRet Is Nothing) AndAlso Not (SalesOrderLineRet.DataExtRetList Is Nothing) Then
                    For cnt = 0 To SalesOrderLineRet.DataExtRetList.Count - 1
                        DataExtRet = SalesOrderLineRet.DataExtRetList.GetAt(cnt)
                        ' OwnerID is optional on a custom field and is read only when it is
                        ' present.
                        If Not DataExtRet.OwnerID Is Nothing Then OwnerID = DataExtRet.OwnerID.GetValue
                        DataExtName = DataExtRet.DataExtName.GetValue
                        DataExtType = DataExtRet.DataExtType.GetValue
                        DataExtValue = DataExtRet.DataExtValue.GetValue

                        Select Case UCase(DataExtName)

                            Case "DOMAINE"
                            Case "VINTAGE"
                            Case "SIZE"
                        End Select


                    Next cnt

                End If  '  If Not (SalesOrderLineRet.DataExtRetList Is
                Next m
            End If  '  If Not (SalesOrderLineRet.DataExt
NextOrder:
        Next Ordndx
        fnDebug("Sales Order Query Sub Exit OK", 5, False, True, True)
        Exit Function

ErrRtn:
        ' Ern, Erd and Msg are shared fields, so the last error stays available after this
        ' function exits.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Order Query Sub Err=" & Ern & " " & Erd
        If MyTesting = True Then
            ' In testing mode, execution pauses in the debugger, and Resume then retries the
            ' statement that failed.
            Stop
            Resume
        End If
        ' Error 438 (object does not support the property or method) skips the failing statement
        ' and carries on with the next one.
        If Ern = 438 Then Resume Next

        Msg = "Unable to complete transaction " & vbCrLf & Msg

        DoErrorsNoReturnStd(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
        ' 2 is MsgBoxResult.Cancel. Both this branch and the fall-through exit with the return
        ' value as it stood when the error happened.
        If retB = MsgBoxResult.Cancel Then
            FormMain.lblMsg.Text = "Operation aborted (UUE38)"
            Exit Function
        End If

        Exit Function

    End Function

#End Region
    ''' <summary>
    ''' Reads the report responses held in ResponseMsgSetRpt, which must be filled before this is
    ''' called. Each successful response of type 1129 is passed, with every parameter, to
    ''' ParseCustomDetailReportRet. The function returns the result of the last such call, or False
    ''' if there was none or an error occurred.
    ''' </summary>
    Public Function ParseCustomDetailReportQueryRs(Optional ByRef pName As String = "",
                              Optional ByRef pTxnNo As Object = "",
                              Optional ByRef pFromModDate As Object = "",
                              Optional ByRef pToModDate As Object = "",
                              Optional ByRef pFromRepDate As Object = "",
                              Optional ByRef pToRepDate As Object = "",
                              Optional ByRef pJob As Object = "",
                              Optional ByRef pMaxNum As Object = "",
                              Optional ByRef pGetLineItems As Object = "",
                              Optional ByRef pGetLinkedTxns As Object = "",
                              Optional ByRef pTypeBefore As Object = "",
                              Optional ByRef pTypeAfter As Object = "",
                              Optional ByRef pDoTypeAfter As Object = True,
                              Optional ByRef pDetailLevel As Object = 0,
                              Optional ByRef pDim2 As Object = 13) As Boolean

        Dim retValu As Object = False
        Dim i As Integer
        ParseCustomDetailReportQueryRs = False
        On Error GoTo ErrRtn

        fnDebug("Parse Custom Detail ReportQueryRs entered", 5, False, True, True)

        If ResponseMsgSetRpt Is Nothing Then Exit Function
        Dim respList As qbFC.IResponseList = ResponseMsgSetRpt.ResponseList
        If respList Is Nothing Then Exit Function

        'Loop though the response list.
        For i = 0 To respList.Count - 1
            Dim currResponse As qbFC.IResponse = respList.GetAt(i)


            'Check the status code of the response object
            If currResponse.StatusCode <> 0 Then
                ' A failed response shows its status message and the loop goes on to the next
                ' response rather than stopping.
                MsgBox(currResponse.StatusMessage)
            Else
                'currResponse.StatusCode = 0 (OK)

                If currResponse.Detail Is Nothing Then
                    'Nothing to do
                Else
                    ' Responses of any other type are skipped without notice.
                    If currResponse.Type.GetValue() = 1129 Then
                        Dim o As qbFC.IReportRet
                        o = currResponse.Detail
                        ' retValu is overwritten for each matching response, so an earlier True
                        ' can be replaced by a later False.
                        retValu = ParseCustomDetailReportRet(o, pName, pTxnNo, pFromModDate, pToModDate, pFromRepDate, pToRepDate, pJob, pMaxNum,
                                                           pGetLineItems, pGetLinkedTxns, pTypeBefore, pTypeAfter, pDoTypeAfter, pDetailLevel, pDim2)
                    End If

                End If
            End If 'currResponse.StatusCode <> 0
        Next    'for each response
        fnDebug("Parse Custom Detail ReportQueryRs exit", 5, False, True, True)
        ' The return value is assigned only here. If ErrRtn runs, the function returns the False
        ' set at entry.
        ParseCustomDetailReportQueryRs = retValu
        Exit Function

ErrRtn:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "PCDRQR - err=" & Err.Number & " " & Erd
        If MyTesting = True Then
            ' As in SalesOrderQuerySub, testing mode pauses in the debugger and then retries the
            ' failing statement.
            Stop
            Resume
        End If
        ' Error 438 is not special here. Every error is reported, and the function then ends,
        ' returning False.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function

End Module
