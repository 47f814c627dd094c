#Region "Options"
Option Explicit On

#End Region ' Options

Imports Interop.QBFC13

Partial Module qbCommon

#Region "Your Common Data"

    ' Public Declarations

    ' ****************************************************************************************************************

    ' Vendor Array and global

    ' Public Declarations 

    ' ************ Request and Response objects

    'transaction query request and responses objects

#End Region ' Your Common Data

    ' ######################################################
    ' ReceivePaymentModSub
    ' ######################################################
    Public Function ReceivePaymentModSub(ByVal pTxnID As String, ByVal pEditSequence As String,
                            Optional ByVal pListID As String = "",
                            Optional ByVal pAppliedAmtStr As String = "",
                            Optional ByVal pAppliedTxnID As String = "",
                            Optional pDoNow As Boolean = True,
                            Optional pClear As Boolean = True,
                            Optional pDoOnly As Boolean = False,
                            Optional ByRef pReceivePaymentMod As IReceivePaymentMod = Nothing, _
                            Optional ByRef pReceivePaymentRet As IReceivePaymentRet = Nothing, _
                            Optional ByRef pOutReason As String = "") As Boolean

        ' Returns False on blank IDs or on a failed send. It returns True when the request is only
        ' built (pDoNow False) or when qbDoRequest succeeds.
        Dim AppliedToTxnMod As IAppliedToTxnMod
        Dim MyAppliedToTxnModNdx As Integer = 0
        Dim BalTxt As String = "" ' - .xx
        Dim ReceivePaymentRet As IReceivePaymentRet

        ' Any runtime error jumps to the handler, which records the reason, reports it and returns
        ' the result as set so far, which is False unless already assigned.
        On Error GoTo ReceivePaymentModSubErr
        pOutReason = ""

        fnDebug(("Receive Payment Mod Sub Entered plistid:=" & pListID & " txnid=" & pTxnID & " ES=" & pEditSequence & " AppAmt=" & pAppliedAmtStr & " AppTxnId=" & pAppliedTxnID), 5, False, True, True)
        ' With pDoOnly the validation and building steps are skipped and whatever is already
        ' queued in RequestMsgSet is sent, or nothing happens if pDoNow is False.
        If pDoOnly Then
            GoTo DoNow
        End If

        ' Both values are needed to identify the payment. When either is blank the function
        ' returns False without touching RequestMsgSet.
        If pTxnID = "" OrElse pEditSequence = "" Then
            pOutReason = "Txn ID or Edit Sequence is blank"
            GoTo ReceivePaymentModSubExit
        End If

        ' append a receive payment mod Rq
        If pClear OrElse (pReceivePaymentMod Is Nothing) Then
            ' Clearing drops every request queued earlier. With pClear False and a mod passed in,
            ' the values below are added to that same request, so repeated calls extend one mod.
            RequestMsgSet.ClearRequests()
            pReceivePaymentMod = RequestMsgSet.AppendReceivePaymentModRq
        End If

        ' --- Set the transaction ID and Edit Sequence

        pReceivePaymentMod.TxnID.SetValue(pTxnID)
        ' The edit sequence must match the payment's current one in QuickBooks, otherwise the
        ' modification is rejected.
        pReceivePaymentMod.EditSequence.SetValue(pEditSequence)

        ' --- Set Customer ListID
        QBSetVal(pReceivePaymentMod.CustomerRef.ListID, pListID, False, False, False, "", False, False, "")

        ' Without a returned payment to copy from, the mod carries only the new application.
        ' Otherwise every existing application is re-sent with its amount, and the new one goes
        ' last.
        If pReceivePaymentRet Is Nothing OrElse pReceivePaymentRet.AppliedToTxnRetList Is Nothing Then
            ' No More Txns, just the original and new one
            AppliedToTxnMod = pReceivePaymentMod.AppliedToTxnModList.Append ' get the first or new one
            ' Val stops at the first character that isn't numeric, so "125.5" becomes 125.50 but
            ' "1,250.00" becomes 1.00, and an empty string becomes 0.00. Amounts must therefore be
            ' passed without thousands separators.
            AppliedToTxnMod.PaymentAmount.SetValue(CDbl(Format(Val(pAppliedAmtStr), "0.00")))
            AppliedToTxnMod.TxnID.SetValue(pAppliedTxnID)
        Else
            ' The index runs from 0 to Count - 1. A list with zero entries skips the loop and only
            ' the new application is added.
            For MyAppliedToTxnModNdx = 0 To (pReceivePaymentRet.AppliedToTxnRetList.Count - 1)
                AppliedToTxnRet = pReceivePaymentRet.AppliedToTxnRetList.GetAt(MyAppliedToTxnModNdx)
                AppliedToTxnMod = pReceivePaymentMod.AppliedToTxnModList.Append
                ' The existing application's Amount is reused as its PaymentAmount, so earlier
                ' allocations keep the same values.
                AppliedToTxnMod.PaymentAmount.SetValue(AppliedToTxnRet.Amount.GetValue)
                AppliedToTxnMod.TxnID.SetValue(AppliedToTxnRet.TxnID.GetValue)
            Next
            AppliedToTxnMod = pReceivePaymentMod.AppliedToTxnModList.Append ' get the first or new one
            AppliedToTxnMod.PaymentAmount.SetValue(CDbl(Format(Val(pAppliedAmtStr), "0.00")))
            AppliedToTxnMod.TxnID.SetValue(pAppliedTxnID)
        End If

DoNow:
        ' With pDoNow False the request is only built and True is returned. The caller can add
        ' more to it and send it later with pDoOnly.
        If pDoNow Then
            ReceivePaymentModSub = qbDoRequest("Receive Payment MOD", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", pOutReason)
            If ReceivePaymentModSub Then
                ' Slot 19 of TheCountsAR counts successful payment modifications.
                TheCountsAR(19) += 1 ' count mods
                ReceivePaymentRet = Response.Detail
                DoWriteLog("", "", "", "", "TRNS", "", ReceivePaymentRet, " Changed ")
            End If
        Else
            ReceivePaymentModSub = True ' just fill in the request
        End If
ReceivePaymentModSubExit:
        fnDebug(("Receive Payment Mod Sub Exit " & ReceivePaymentModSub & " " & pOutReason), 5, False, True, True)
        Return ReceivePaymentModSub
ReceivePaymentModSubErr:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Receive Payment Mod Sub err=" & Ern & " " & Erd
        If MyTesting Then Stop ' Err Test
        DoErrorsNoReturn(pOutReason, ("ERROR" & vbTab & vbTab & vbTab & pOutReason), "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        ' Continues at the exit label, so the debug line still runs and the function returns
        ' normally.
        Resume ReceivePaymentModSubExit
    End Function

    Public Function TransactionQuerySub(Optional ByRef pName As String = "", Optional ByRef pRefNo As String = "",
                            Optional ByRef pGetLines As Boolean = True,
                            Optional ByRef pShipMeth As String = "",
                            Optional ByRef pTxnID As String = "",
                            Optional ByRef pGetLinked As Boolean = True,
                            Optional ByRef pFromTxnTxnDate As String = "",
                            Optional ByRef pToTxnDate As String = "",
                            Optional ByRef pFromTxnModDate As String = "",
                            Optional ByRef pFromTxnModTime As String = "",
                            Optional ByRef pToModDate As String = "",
                            Optional ByRef pToModTime As String = "",
                            Optional ByRef pFromTxnRefNo As String = "",
                            Optional ByRef pToRefNo As String = "",
                            Optional ByRef pAccnt As String = "",
                            Optional ByRef pPaidStatus As String = "",
                            Optional ByRef pTypesAR As Object = Nothing,
                            Optional ByRef pTrnsCol As Collection = Nothing,
                            Optional ByRef pLinesCol As Object = Nothing,
                            Optional ByRef pLinkedCol As Object = Nothing,
                            Optional ByRef pDoCol As Boolean = False,
                            Optional ByRef pListID As String = "",
                            Optional ByRef pOutTrnxTypeStr As String = "",
                            Optional ByRef pOutReason As String = "") As Boolean

        Dim L As Integer
        Dim ItemName As String
        Dim Ndx As Integer
        Dim ModifiedDateTime As String
        Dim MyTrnsNdx As Object
        Dim RequestXml As Object

        On Error GoTo TransactionQuerySubErr

        ' retB is reused below for the answer to the date-range prompt.
        retB = 0
        pOutReason = ""
        pOutTrnxTypeStr = ""
        fnDebug(("Transaction Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnModDate & "-" & pToModDate & ", " & MyTesting), 5, False, True, True)
        ' pTrnsCol is emptied only when results are to be collected; otherwise it is left as
        ' passed.
        If pDoCol Then
            CollectionClear(pTrnsCol)
        End If
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        RequestMsgSetTQ.ClearRequests()
        ' The status is checked below, so processing continues past a failing request instead of
        ' stopping the whole set.
        RequestMsgSetTQ.Attributes.OnError = ENRqOnError.roeContinue

        TransactionQuery = RequestMsgSetTQ.AppendTransactionQueryRq
        TransactionFilter = TransactionQuery.ORTransactionQuery.TransactionFilter

        ' Types are optional, and a non-array value is ignored. When types are given, only those
        ' transaction types are returned.
        If pTypesAR IsNot Nothing Then
            TransactionTypeFilter = TransactionQuery.ORTransactionQuery.TransactionFilter.TransactionTypeFilter
            If IsArray(pTypesAR) Then
                For L = 0 To UBound(pTypesAR)
                    QBAddVal(TransactionTypeFilter.TxnTypeFilterList, pTypesAR(L), False)
                Next
            End If
        End If

        ' list id and ref num are mutually exclusive search criteria
        ' if there is at one listid, the refNo are not allowed.
        ' so only one will be set in any query
        ' or use Entity list ids ore transaction list ids
        QBAddVal(TransactionFilter.TransactionEntityFilter.ORTransactionEntityFilter.ListIDList, pListID, False)
        QBAddVal(TransactionFilter.ORTransactionRefNumberFilter.RefNumberList, pRefNo, False)
        QBAddVal(TransactionFilter.TransactionAccountFilter.ORTransactionAccountFilter.FullNameList, pAccnt, False)
        If pRefNo = "" AndAlso pFromTxnRefNo <> "" Then
            TransactionFilter.ORTransactionRefNumberFilter.RefNumberRangeFilter.FromRefNumber.SetValue(pFromTxnRefNo)
        End If
        If pRefNo = "" AndAlso pToRefNo <> "" Then
            TransactionFilter.ORTransactionRefNumberFilter.RefNumberRangeFilter.ToRefNumber.SetValue(pToRefNo)
        End If
        If pFromTxnTxnDate <> "" Then
            TransactionFilter.TransactionDateRangeFilter.ORTransactionDateRangeFilter.TxnDateRange.FromTxnDate.SetValue(CDate(pFromTxnTxnDate))
        End If
        If pToTxnDate <> "" Then
            TransactionFilter.TransactionDateRangeFilter.ORTransactionDateRangeFilter.TxnDateRange.ToTxnDate.SetValue(CDate(pToTxnDate))
        End If
        If pPaidStatus <> "" Then
            TransactionFilter.TransactionPaidStatusFilter.SetAsString(pPaidStatus)
        End If

        ' When both dates are set and From is later than To, the user is asked to continue.
        ' Answering No calls CloseEnd. Otherwise To is set equal to From, so the range shrinks to
        ' that single day.
        If Len(pFromTxnModDate) > 0 AndAlso Len(pToModDate) > 0 Then
            If CDate(pFromTxnModDate) > CDate(pToModDate) Then
                Msg = "From Date (" & pFromTxnModDate & ")> To Date (" & pToModDate & "), only From Date used. Click YES to Continue NO to terminate. "
                fnDebug(Msg, 5, False, True, True)
                retB = MsgBox(Msg & "YES to continue, NO to terminate", vbYesNo, "IIFImporter2")
                If retB = vbNo Then
                    ' attempt to rescue
                    CloseEnd()
                End If
                pToModDate = pFromTxnModDate
            End If
        End If

        ' must have both ismod and isoriginal or just date modified
        'this feature requires customer suport role
        If pFromTxnModDate <> "" OrElse pToModDate <> "" Then
            ' The To date is applied only inside the From branch, so a To date given without a
            ' From date adds no date filter at all.
            If pFromTxnModDate <> "" Then
                ' B is SetValue's second argument. It is True when only a date is given and False
                ' once GetDateTimeDBFormat has joined a time to it.
                B = True ' true always has til now
                ModifiedDateTime = pFromTxnModDate
                If pFromTxnModTime <> "" Then
                    B = False
                    ModifiedDateTime = GetDateTimeDBFormat(pFromTxnModDate, pFromTxnModTime, " ", "")
                End If
                TransactionQuery.ORTransactionQuery.TransactionFilter.TransactionModifiedDateRangeFilter.ORTransactionModifiedDateRangeFilter.ModifiedDateRange.FromModifiedDate.SetValue(CDate(ModifiedDateTime), B)
                If pToModDate <> "" Then
                    If pToModDate <> "" Then
                        B = True ' true always has til now
                        ModifiedDateTime = pToModDate
                        If pToModTime <> "" Then
                            B = False
                            ModifiedDateTime = GetDateTimeDBFormat(pToModDate, pToModTime, " ", "")
                        End If
                        TransactionQuery.ORTransactionQuery.TransactionFilter.TransactionModifiedDateRangeFilter.ORTransactionModifiedDateRangeFilter.ModifiedDateRange.ToModifiedDate.SetValue(CDate(ModifiedDateTime), B)
                    End If
                End If
            End If
        End If

        fnDebug("Transaction Entry Query sub Do Requenst " & vbCrLf & RequestXml, 5, False, True, True)
        On Error GoTo TransactionQuerySubErr

        ' The set holds one query, so only response 0 is read.
        responseMsgSetTQ = QBSessionManager.DoRequests(RequestMsgSetTQ)
        rsList = responseMsgSetTQ.ResponseList
        Response = rsList.GetAt(0)
        ' Save status code, message, and severity
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity

        ' Codes 1 and 500 mean no transactions matched and are only logged. Any other non-zero
        ' code shows a message box unless the severity is "warn" (compared case-insensitively).
        ' Every non-zero code returns False.
        If StatusCode <> 0 Then
            If Response.StatusCode = 1 Or Response.StatusCode = 500 Then
                ' 1 is Status OK-no items in query result from WildCard search 500 is no items found
                Msg = "No Transactions were found within  range"
                fnDebug("Transaction Query Sub " & Msg, 5, False, True, True)
            Else
                Msg = "Error occured.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                If LCase(Response.StatusSeverity) <> "warn" Then
                    MsgBox(Msg, MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, "Message from QuickBooks")
                End If
            End If
            TransactionQuerySub = False
        Else
            Dim TransactionRetList As ITransactionRetList = Response.Detail
            fnDebug("Transaction Query Sub count=" & TransactionRetList.Count, 5, False, True, True)
            Ndx = 0 ' combined for lines and linked
            TransactionQuerySub = True

            For MyTrnsNdx = 0 To TransactionRetList.Count - 1
                fnDebug("MyTrnsNdx=" & MyTrnsNdx, 5, False, True, True)
                TransactionRet = TransactionRetList.GetAt(MyTrnsNdx)
                ' This is set before the filters run, so afterwards it holds the type of the last
                ' transaction returned, even one the filters skipped.
                pOutTrnxTypeStr = TransactionRet.TxnType.GetAsString ' not needed locally
                If Len(pTxnID) > 0 AndAlso TransactionRet.TxnID.GetValue <> pTxnID Then GoTo NextTransaction ' not ours continue
                ' The ship-method check compares both sides upper-cased, so it ignores case. An
                ' empty pShipMeth skips the check.
                If Len(pShipMeth) > 0 Then
                    QBGetValFN(CObj(TransactionRet).ShipMethodRef, ItemName, False, False)
                    If UCase(ItemName) <> UCase(pShipMeth) Then GoTo NextTransaction ' not ours continue
                End If
                If pName <> "" Then
                    ' pName is upper-cased before the comparison, while ItemName is compared
                    ' exactly as QBGetValFN returns it.
                    QBGetValFN(TransactionRet.EntityRef, ItemName, False, True) ' name or fullname?
                    If ItemName <> pName.ToUpper Then GoTo NextTransaction ' not ours continue
                End If
                ' TxnID is updated only when neither a reference number nor a transaction ID was
                ' given, and then it keeps the last kept transaction's ID.
                If Len(pRefNo) = 0 AndAlso Len(pTxnID) = 0 Then
                    TxnID = TransactionRet.TxnID.GetValue
                Else
                    If pRefNo <> "" Then
                    End If
                End If
                ' Only transactions that passed the filters are added, and only when pDoCol is
                ' set.
                If pDoCol Then
                    pTrnsCol.Add(TransactionRet)
                End If
NextTransaction:
            Next MyTrnsNdx
            TransactionQuerySub = True
        End If
TransactionQuerySubExit:
        fnDebug("Transaction Query sub exit " & TransactionQuerySub & " " & pOutReason & " Last Type=" & pOutTrnxTypeStr & " txnid=" & TxnID, 5, False, True, True)
        Return TransactionQuerySub
' In testing mode, Resume retries the failing statement. Otherwise the error and the request XML
' are logged, the error is reported, and the function returns its current value.
TransactionQuerySubErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Transaction Query Sub err=" & Ern & " " & Erd & ", rec#=" & InCnt
        If MyTesting Then
            Stop ' Err Test
            Resume
            Resume TransactionQuerySubExit
        End If
        fnDebug(Msg, 5, False, True, True)
        ' The request as XML shows which filters were set when the error happened.
        fnDebug((RequestMsgSetTQ.ToXMLString), 5, False, True, True)
        pOutReason = Msg

        DoErrorsNoReturn(Msg, ("ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg), "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Resume TransactionQuerySubExit
    End Function
    '
    Public Function GetVendorNdx(ByVal pName As String, Optional ByVal pDoQueryAlways As Boolean = False,
                                 Optional ByVal pDoQueryIfNotInNdx As Boolean = True, Optional ByRef pOutReason As String = "") As Integer

        Dim Ndx As Integer
        Dim NdxEntityName As String = ""
        Dim S1, S2, S3 As String
        Dim Where As String = ""
        Dim FTName As String = ""

        S1 = ""
        S2 = ""
        S3 = ""

        On Error GoTo GetVendorNdxErr
        fnDebug(("Get Vendor Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx), 5, False, True, True)

        ' Return codes: -20 for a blank name or a miss without lookup, -500 when the forced query
        ' fails, -1 when the lookup after a cache miss fails. Any other result is the vendor's
        ' slot index.
        GetVendorNdx = -20
        pOutReason = ""
        If pName = "" Then GoTo TheExit
        ' A forced query runs before the cache search but does not write the cache itself. The
        ' search below still decides the result.
        If pDoQueryAlways Then
            If Not VendorQuerySub(pName, "", "", ENActiveStatus.asAll, Nothing, Nothing, "", "", "", "", "") Then
                GetVendorNdx = -500
                GoTo TheExit
            End If
        End If
        NdxEntityName = UCase(pName)
        Ndx = 0
        If VendorNameAR IsNot Nothing Then
            ' The exact name is tried first, then the upper-cased name, and the hit is only used
            ' as the loop's start. For example, a cached "Blue Supply" at slot 2 searched as "blue
            ' supply" misses both lookups, is scanned from 0, and matches at 2 on the upper-cased
            ' comparison.
            Ndx = Array.IndexOf(Of String)(VendorNameAR, pName) ' will work if arrays are same lengh
            If Ndx < 0 Then
                Ndx = Array.IndexOf(Of String)(VendorNameAR, NdxEntityName) ' some name that do not match exactly
            End If
            If Ndx < 0 Then Ndx = 0 ' do a pointless whole loop
        End If

        ' Only slots below VendorNdx hold vendors, and the comparison ignores case.
        For Ndx = Ndx To VendorNdx - 1
            If NdxEntityName = UCase(VendorNameAR(Ndx)) Then
                GetVendorNdx = Ndx
                Exit For
            End If
        Next Ndx
        ' not in NDX, Lookup ListId and add to NDX
        If GetVendorNdx < 0 Then
            ' With pDoQueryIfNotInNdx False, a cache miss returns -20 without contacting
            ' QuickBooks.
            If pDoQueryIfNotInNdx Then
                If Not VendorQuerySub(pName, "", "", ENActiveStatus.asAll, Nothing, Nothing, "", "", "", "", "") Then
                    GetVendorNdx = -1
                Else
                    CheckVendorBounds(False, 500, 100, -9, False)
                    ' After a full loop without a match, Ndx equals VendorNdx. With VendorNdx = 3,
                    ' the new vendor fills slot 3 and VendorNdx becomes 4.
                    VendorNameAR(Ndx) = VendorRet.Name.GetValue
                    VendorListIDAR(Ndx) = VendorRet.ListID.GetValue
                    QBGetValFN(VendorRet.CurrencyRef, VendorCurrencyNameAR(Ndx), False, False)
                    ' Marks the slot as filled from a successful vendor query.
                    VendorConfirmedAR(Ndx) = True
                    GetVendorNdx = Ndx
                    VendorNdx = Ndx + 1
                End If
            End If
        End If
TheExit:
        fnDebug(("Get Vendor Ndx exit " & GetVendorNdx & " " & pOutReason), 5, False, True, True)
        Return GetVendorNdx
' Errors 438 and qbErrNotInVer resume at the next statement, so the lookup carries on past the
' failing one. Any other error is reported, and the index as set so far is returned.
GetVendorNdxErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Vendor Ndx Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop ' Err Test
            If Ern = 438 Or Ern = qbErrNotInVer Then
                Resume Next
            End If
            Resume ' Err Test
        End If
        pOutReason = Msg
        If Ern = 438 Or Ern = qbErrNotInVer Then
            Resume Next
        End If
        DoErrorsNoReturn(Msg, ("CRITICAL" & vbTab & Msg), "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Return GetVendorNdx
    End Function

End Module
