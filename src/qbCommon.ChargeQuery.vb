Partial Module qbCommon
#Region "ChargeQuery"
    ''' <summary>
    ''' Returns True only when at least one returned charge passes the pending and ship-method
    ''' filters. Parameters are ByRef, so a reversed date range changes the caller's pToTxnDate.
    ''' </summary>
    Function ChargeQuerySub(Optional ByRef pName As String = "", Optional ByRef pRefNo As Object = "", Optional ByRef pGetLines As Boolean = False, Optional ByRef pShipMeth As Object = "", Optional ByRef pTxnID As Object = "", Optional ByRef pGetLinked As Boolean = True, Optional ByRef pFromTxnDate As Object = "", Optional ByRef pToTxnDate As Object = "", Optional ByRef pPending As Object = "", Optional ByRef pColTrns As Object = Nothing, Optional ByRef pColLines As Object = Nothing, Optional ByRef pColLinked As Object = Nothing, Optional ByRef pRep As Object = "", Optional ByRef pFromTxnNo As Object = "", Optional ByRef pToTxnNo As Object = "", Optional ByRef pToModDate As Object = "", Optional ByRef pFromModDate As Object = "", Optional ByRef pToModTime As Object = "", Optional ByRef pFromModTime As Object = "", Optional ByRef pDoCollection As Object = False, Optional ByRef pOutRetObj As Object = Nothing) As Boolean
        Dim cacctName As String
        Dim dx As Object
        Dim pIdx As Object
        Dim PLinkTxn As Interop.QBFC13.ILinkedTxn
        Dim ix4 As Short
        Dim reqXml As Object
        ' pOutRetObj is only used for testing and gets the class instance
        ' as defined by the object pOutRetObj
        Dim xxx As String
        xxx = "Charge Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnNo & ", " & pToTxnNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & MyTesting
        fnDebug(xxx, 5, False, True, True)
        With FormMain

            On Error GoTo ErrHandler
            WhereAT = "CC"
            ' The caller's collections are emptied first, so they hold only this query's results
            ' and never accumulate across calls.
            If Not IsNothing(pColTrns) Then
                CollectionClear(pColTrns)
            End If
            If Not IsNothing(pColLines) Then
                CollectionClear(pColLines)
            End If
            If Not IsNothing(pColLinked) Then
                CollectionClear(pColLinked)
            End If

            If Not IsNothing(pOutRetObj) Then
                pOutRetObj = Nothing
            End If
            ' The module-level collections are cleared here only on request; otherwise they keep
            ' entries from earlier queries unless the date-range branch below clears them.
            If CBool(pDoCollection) Then
                CollectionClear(ChargeCollection)
                CollectionClear(ChargeLineCollection)
            End If
            ChargeQuerySub = False
            xxx = "Charge Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & MyTesting
            fnDebug(xxx, 5, False, True, True)
            xxx = ""
            QBOpen(xxx, "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")
            ' Without clearing, requests from an earlier query would be sent again, and GetAt(0)
            ' would then return an older response.
            RequestMsgSetQ.ClearRequests()
            RequestMsgSetQ.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
            ChargeQuery = RequestMsgSetQ.AppendChargeQueryRq
            ChargeFilter = ChargeQuery.ORChargeQuery.ChargeFilter
            ChargeQuery.OwnerIDList.Add("0")

            'lists should come in below
            ' TxnId 
            'refnumber
            'TxnDate From/to
            If Len(pTxnID) > 0 Then
                ' TxnID takes priority: when it is given, RefNo and the date range are ignored.
                ' With neither TxnID nor RefNo, the query falls back to the optional date range.
                ChargeQuery.ORChargeQuery.TxnIDList.Add(pTxnID)
            ElseIf (Len(pRefNo) = 0 AndAlso Len(pTxnID) = 0) Then
                CollectionClear(ChargeCollection)
                CollectionClear(ChargeLineCollection)
                If Len(pFromTxnDate) > 0 AndAlso Len(pToTxnDate) > 0 Then
                    ' A reversed range such as From 2024-03-10 and To 2024-03-01 sets To equal to
                    ' From, so only charges dated on the From day are returned.
                    If CDate(pFromTxnDate) > CDate(pToTxnDate) Then
                        Msg = ("From Date (" & pFromTxnDate & ")> To Date (" & pToTxnDate & "), only From Date used. Click YES to Continue NO to terminate. ")
                        fnDebug(Msg, 5, False, True, True)
                        retB = MsgBox(Msg & "YES to continue, NO to terminate", MsgBoxStyle.YesNo, "IIFImporter2")
                        ' Choosing No calls CloseEnd, which ends the query at this point.
                        If retB = MsgBoxResult.No Then Call CloseEnd()
                        pToTxnDate = pFromTxnDate
                    End If
                End If
                ' Either date may be given alone, giving an open-ended range. With no dates at
                ' all, no date filter is set.
                If (pFromTxnDate <> "" Or pToTxnDate <> "") Then
                    If pFromTxnDate <> "" Then ChargeFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(pFromTxnDate)
                    If pToTxnDate <> "" Then ChargeFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(pToTxnDate)
                End If
            Else
                ChargeQuery.ORChargeQuery.RefNumberList.Add(pRefNo)
            End If
            If pGetLines Then
                ChargeQuery.IncludeLineItems.setValue(True)
            End If
            ' The customer name is added on top of whichever ID, RefNo or date filter was chosen
            ' above.
            If Len(pName) > 0 Then
                ChargeQuery.ORChargeQuery.ChargeFilter.EntityFilter.OREntityFilter.FullNameList.Add(pName)
            End If

            reqXml = RequestMsgSetQ.ToXMLString()

            ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
            rsList = ResponseMsgSetQ.ResponseList
            ' Only one request was appended, so the first response is the only one read.
            Response = rsList.GetAt(0)
            If Response.StatusCode <> 0 Then
                Msg = "Error occurred.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                ' Status 1 is logged as nothing found, with no message box, and the function
                ' returns False.
                If Response.StatusCode = 1 Then
                    On Error GoTo ErrHandler

                    Msg = "No Charges were found within  range"
                    fnDebug("Charge Query Sub " & Msg, 5, False, True, True)
                ElseIf Not (Response.StatusCode = 530) Or Not DoingQBOE Then
                    If LCase(Response.StatusSeverity) <> "warn" Then MsgBox(Msg, vbExclamation, "Message from QuickBooks")
                ElseIf Response.StatusCode = 530 AndAlso DoingQBOE Then
                    If (Not Response.Detail Is Nothing) Then
                        ChargeList = Response.Detail
                        ' Jumps into the normal record loop when the 530 response still carries a
                        ' charge list.
                        If Not ChargeList Is Nothing Then GoTo StartHere
                    End If
                End If
                ChargeQuerySub = False
                Exit Function
            Else
                ChargeList = Response.Detail
            End If
StartHere:
            fnDebug("Charge Query Sub count=" & ChargeList.Count, 5, False, True, True)
            dx = 0
            For pIdx = 0 To ChargeList.Count - 1
                fnDebug("invndx=" & pIdx, 5, False, True, True)
                ChargeRet = ChargeList.GetAt(pIdx)

                If Not IsNothing(pOutRetObj) Then pOutRetObj = ChargeRet
                TxnID = ChargeRet.TxnID.GetValue
                EditSequence = ChargeRet.EditSequence.GetValue
                ' Charges are added to the collections before the pending and ship-method checks,
                ' so skipped charges still appear in them. Only the linked transactions and the
                ' return value reflect those filters.
                If Not IsNothing(pColTrns) Then pColTrns.Add(ChargeRet, TxnID)

                If CBool(pDoCollection) Then ChargeCollection.Add(ChargeRet, TxnID)
                QBGetVal(ChargeRet.IsPending, pEnding, False, False, False, False)
                ' When pPending is given, a charge whose IsPending text differs from it is
                ' skipped.
                If Len(pPending) > 0 Then
                    If pEnding <> pPending Then GoTo NextTxnId
                End If
                If Len(pShipMeth) > 0 Then
                    QBGetValFN(ChargeRet.ShipMethodRef, cacctName, False, False)
                    ' A charge whose ship method matches pShipMeth, ignoring case, is skipped.
                    If UCase(cacctName) = UCase(pShipMeth) Then GoTo NextTxnId
                End If

StopIt:
                ChargeQuerySub = True
                fnDebug("After on error stopit", 5, False, True, True)
                ' Linked transactions are added without keys, so pColLinked holds the links of
                ' every charge that passed the filters, in order.
                If Not (ChargeRet.LinkedTxnList Is Nothing) Then
                    For ix4 = 0 To ChargeRet.LinkedTxnList.Count - 1
                        PLinkTxn = ChargeRet.LinkedTxnList.GetAt(ix4)
                        If Not IsNothing(pColLinked) Then
                            pColLinked.Add(PLinkTxn)
                        End If
                    Next ix4
                End If
                QBGetVal(ChargeRet.ItemRef.FullName, cacctName, False, False, False, False)

NextTxnId:
            Next pIdx
ExitFun:
            fnDebug("Charge Query Sub Exit OK", 5, False, True, True)
            Exit Function
' The return value stays as already set: False, unless an earlier charge passed the filters before
' the error.
ErrHandler:
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Charge Query Sub Err=" & Ern & " " & Erd
            ' When MyTesting is set, execution breaks into the debugger and then retries the
            ' statement that failed.
            If MyTesting Then Stop : Resume
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        End With
        Exit Function
    End Function
#End Region
End Module
