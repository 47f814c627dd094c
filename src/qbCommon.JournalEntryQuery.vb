Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Interop.QBFC13
Imports System.Math

Partial Module qbCommon

    ' Declares:
    ' QBFC13 objects:

    ' QBFC13 "standard" return values:

    ' QBFC13 "helper" declarations:

    'Item type Requests And Responses

    'Define rsList in order to teach QBSubs the ResponseList info. I think IT's best to set it = this mudule level one before you do each request.

#Region "Journal Entry Functions/Subs"

    ''' <summary>
    ''' Builds one journal entry query, runs it, and adds each returned entry to pTrnsCol. Returns
    ''' True only when QuickBooks answers with status 0, even if no entries come back. The arguments
    ''' are ByRef, so pToDate can come back changed and pOutReason comes back holding the error
    ''' text. Transaction ID takes precedence over everything else, then the date range (used only
    ''' when there is no reference number), then a single reference number.
    ''' </summary>
    Public Function JournalEntryQuerySub(Optional ByRef pCust As Object = "", Optional ByRef pRefNo As Object = "", Optional ByRef pGetLines As Boolean = True, Optional ByRef pShipMeth As Object = "", Optional ByRef pTxnID As Object = "", Optional ByRef pGetLinked As Boolean = True, Optional ByRef pFromDate As Object = "", Optional ByRef pToDate As Object = "", Optional ByRef pFromRefNo As Object = "", Optional ByRef pToRefNo As Object = "", Optional ByRef pAccnt As Object = "", Optional ByRef pPaidStatus As Object = "", Optional ByRef pTrnsCol As Object = Nothing, Optional ByRef pLinesCol As Object = Nothing, Optional ByRef pLinkedCol As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim OnErrorCallingSub As Boolean

        Dim jeRetList As IJournalEntryRetList

        Dim ErrReason As String
        Dim i As Object

        On Error GoTo ErrorHandler

        ' retB is cleared here and later holds the user's answer to the date prompt.
        retB = 0
        pOutReason = ""

        Dim x As String
        Dim cnt As Object

        ErrReason = "JournalEntry Query Sub " & pCust & ", " & pRefNo & ", " & pFromDate & "-" & pToDate & ", " & MyTesting

        fnDebug(ErrReason, 5, False, True, True)

        ' The collections are emptied first, so the caller receives only this call's entries.
        If Not IsNothing(pTrnsCol) Then CollectionClear(pTrnsCol)
        If Not IsNothing(pLinesCol) Then CollectionClear(pLinesCol)
        If Not IsNothing(pLinkedCol) Then CollectionClear(pLinkedCol)

        Call QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' Use the QBFC's Query wizard to create code:

        RequestMsgSetJE.ClearRequests()
        ' Only one request is appended below, so the response list is read at index 0.
        RequestMsgSetJE.Attributes.OnError = ENRqOnError.roeContinue

        JournalEntryQuery = RequestMsgSetJE.AppendJournalEntryQueryRq()
        ' An owner ID of 0 asks QuickBooks to include public custom fields in each returned entry.
        JournalEntryQuery.OwnerIDList.Add(0)

        ' get JournalEntrys in Account or by RefNumber Range +++++++++++++++++++++++++++++++++++++++++++++++

        QBSetVal(JournalEntryQuery.ORTxnQuery.TxnFilter.AccountFilter.ORAccountFilter.FullNameWithChildren, pAccnt, False, False, False, "", False, False, "")
        ' The account and reference-range filters are passed to QBSetVal on every call, whether or
        ' not their values are empty.
        QBSetVal(JournalEntryQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.FromRefNumber, pFromRefNo, False, False, False, "", False, False, "")
        QBSetVal(JournalEntryQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.ToRefNumber, pToRefNo, False, False, False, "", False, False, "")

        'If TxnID provided Then only get that JournalEntrys


        If Len(pTxnID) > 0 Then

            ' A transaction ID selects that single entry; the date, reference-number and customer
            ' choices below are then bypassed.
            QBAddVal(JournalEntryQuery.ORTxnQuery.TxnIDList, pTxnID, False)

        ElseIf Len(pRefNo) = 0 And Len(pTxnID) = 0 Then

            If Len(pFromDate) > 0 And Len(pToDate) > 0 Then
                ' For example, with From on the 10th and To on the 1st, To is set to the 10th, so
                ' only that one day is queried.
                If CDate(pFromDate) > CDate(pToDate) Then
                    Msg = "From Date (" & pFromDate & ")> To Date (" & pToDate & "), only From Date used. Click YES to Continue NO to terminate. "
                    fnDebug(Msg, 5, False, True, True)
                    retB = MsgBox(Msg & "YES to continue, NO to terminate", vbYesNo, "IIFImporter2")
                    ' Answering No ends the program through CloseEnd, and the query is never sent.
                    If retB = vbNo Then CloseEnd()
                    pToDate = pFromDate
                End If
            End If

            ' Either bound may be given alone, which gives an open-ended date range.
            If (pFromDate <> "") Or (pToDate <> "") Then
                If pFromDate <> "" Then JournalEntryQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(CDate(pFromDate))
                If pToDate <> "" Then JournalEntryQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(CDate(pToDate))
            End If

        Else
            ' Reached only when pRefNo is non-empty and pTxnID is empty.
            JournalEntryQuery.ORTxnQuery.RefNumberList.Add(pRefNo)
        End If
        ' When pGetLines is False, entries come back without their debit and credit lines.
        If pGetLines = True Then JournalEntryQuery.IncludeLineItems.SetValue(True)

        ' The customer name filter is added only when no reference number or transaction ID was given.
        If Len(pCust) > 0 Then
            If Len(pRefNo) = 0 And Len(pTxnID) = 0 Then
                QBAddVal(JournalEntryQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList, pCust, False)
            End If
        End If

        'OK, let's write it out To a log file so that we can look at it To see what it looks like:

        x = RequestMsgSetJE.ToXMLString

        ' Logs the full request XML, so a failing query can be compared with what was actually
        ' sent.
        fnDebug("Journal Entry Query sub Do Requenst " & vbCr & vbLf & x, 5, False, True, True)

        ' Do the request and get back a JournalEntry message:

        On Error GoTo ErrorHandler

        'Note that the QBSessionManager variable is declared at the top of this End Module, so here you pick up from where they “BeginSession” and merely put the results into the variable.
        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSetJE)

        ' set the rsList response For the Calling Modules to use it For all the intresting stuff:
        rsList = ResponseMsgSet.ResponseList

        Response = rsList.GetAt(0)

        '07-17-09

        With FormMain
            ' Status 1 or 500 is treated as an empty result. Any other non-zero status shows a box
            ' unless its severity is "warn". In both cases the function leaves the result False.
            If Response.StatusCode <> 0 Then
                If Response.StatusCode = 1 Or Response.StatusCode = 500 Then
                    ' status code 1 = no JournalEntrys were found within range, 500 means none Or inactive, so do nothing for this message
                    On Error GoTo ErrorHandler
                    Msg = "No JournalEntrys were found within  range"
                    fnDebug("JournalEntry Query Sub " & Msg, 5, False, True, True)
                Else
                    ' status code was < 0, so Error occured:
                    Msg = "Error occurred.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                    If LCase(Response.StatusSeverity) <> "warn" Then MsgBox(Msg, vbExclamation + vbOKOnly, "Message from " & QuickBooks)
                End If
            Else
                ' At this point, a good response was returned, so retreive info desired

                jeRetList = Response.Detail

                fnDebug("JournalEntry Query Sub count=" & jeRetList.Count, 5, False, True, True)

                cnt = 0

                OnErrorCallingSub = True
                For i = 0 To jeRetList.Count - 1 ' index into JournalEntrys
                    fnDebug("invndx=" & i, 5, False, True, True)

                    JournalEntryRet = jeRetList.GetAt(i)
                    ' Late binding through CObj, allowed by Option Strict Off, reads
                    ' ShipMethodRef. Entries whose shipping method matches pShipMeth, ignoring
                    ' case, are left out of pTrnsCol.
                    If Len(pShipMeth) > 0 Then
                        QBGetValFN(CObj(JournalEntryRet).ShipMethodRef, x, False, False)

                        If UCase(x) = UCase(pShipMeth) Then GoTo Nxt_JournalEntry_Rec
                    End If

                    ' These shared values keep the last entry only for date or filter queries. A
                    ' lookup by reference number or transaction ID leaves the previous values in
                    ' place.
                    If Len(pRefNo) = 0 And Len(pTxnID) = 0 Then
                        TxnID = JournalEntryRet.TxnID.GetValue
                        EditSequence = JournalEntryRet.EditSequence.GetValue
                    End If

                    ' Use overloaded methods of procedure at proper level
                    If Not IsNothing(pTrnsCol) Then pTrnsCol.Add(JournalEntryRet)

                    fnDebug("After on error stopit", 5, False, True, True)

' Jump target that skips adding the current entry.
Nxt_JournalEntry_Rec:

                Next

                ' Set only on the status-0 path. Every other path returns the default False.
                JournalEntryQuerySub = True

            End If

        End With

' The normal path falls through to here once the With block ends.
ExitNow:

        ' We are done accessing QuickBooks

        ErrReason = "JournalEntry Query Sub Exit OK"
        fnDebug(ErrReason, 5, False, True, True)

        GoTo ExitOK
        Resume Next

exitSub:
        ErrReason = "Journal Entry Query Sub Exit Err Handler " & Ern & " " & Erd
        fnDebug(ErrReason, 5, False, True, True)

        MsgBox(Err.Description, vbExclamation, "Error")

        OnErrorCallingSub = False

        If MyTesting = True Then
            On Error GoTo 0
            Resume
        End If
        GoTo ExitOK

' Logs the Boolean result together with any error reason before returning.
ExitOK:
        fnDebug("xxxxx Exit " & JournalEntryQuerySub & " " & pOutReason, 5, False, True, True)
        Exit Function

ErrorHandler:
        ' Ern and Erd keep the error number and description for the log message built next.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "JournalEntry Query Sub err=" & Ern & " " & Erd & ", rec#=" & InCnt
        ' When MyTesting is set, execution stops in the debugger and Resume retries the failing
        ' line instead of running the normal handling below.
        If MyTesting = True Then Stop : Resume : Resume ExitOK 'rem bypass all normal error handling, don't crash when runing under the Debbuger
        fnDebug(Msg, 5, False, True, True)
        ' The request XML is logged with the error, so the failing query can be reproduced.
        ErrReason = RequestMsgSetJE.ToXMLString
        fnDebug(ErrReason, 5, False, True, True)

        ' The caller receives the error text through pOutReason, and the function returns False.
        pOutReason = Msg
        Call DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
        ' Resuming at ExitOK clears the error state and returns through the common exit log.
        Resume ExitOK

    End Function

#End Region

End Module
