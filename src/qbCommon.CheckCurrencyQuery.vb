Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC13

Partial Module qbCommon
	
    ''' <summary>
    ''' Builds a single CheckQueryRq from whichever arguments are non-empty, sends it through the
    ''' shared session, and adds matching checks to pTrnsCol keyed by TxnID. It returns True once
    ''' the response list has been walked, even when it holds zero checks, and False when the
    ''' response status is non-zero. pOutReason is filled only by the error handler.
    ''' </summary>
    Public Function CheckQuerySub(Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pGetLines As Boolean = True, Optional ByVal pShipMeth As String = "", Optional ByVal pTxnID As String = "", Optional ByVal pGetLinked As Boolean = True, Optional ByVal pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "", Optional ByVal pAccnt As String = "", Optional ByVal pListID As String = "", Optional ByVal pFromModDate As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pFromModTime As String = "", Optional ByVal pToModTime As String = "", Optional ByVal pFromTxnNo As String = "", Optional ByVal pToTxnNo As String = "", Optional ByRef pTrnsCol As Collection = Nothing, Optional ByRef pLinesCol As Collection = Nothing, Optional ByRef pLinkedCol As Collection = Nothing, Optional ByVal pMax As String = "", Optional ByRef pOutReason As String = "") As Boolean
        'get query of checks
        Dim sShipMeth As String
        ' Any runtime error from here on jumps to L5, which logs it and leaves through
        ' ExitSection.
        On Error GoTo L5
        pOutReason = ""
        CommonM.fnDebug("Check Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnNo & ", " & pToTxnNo & ", Txn" & pFromTxnDate & "-" & pToTxnDate & ", , Mods" & pFromModDate & "," & pToModDate & "," & CommonM.MyTesting, 5, False, True, True)
        CommonM.WhereAT = "CC"
        ' The caller's collections are emptied first so results from an earlier call never mix
        ' with this query's results.
        CommonM.CollectionClear(pTrnsCol)
        CommonM.CollectionClear(pLinesCol)
        CommonM.CollectionClear(pLinkedCol)
        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        ' The request set is shared module state, so it is cleared to keep requests appended by
        ' earlier calls from being sent again.
        RequestMsgSetQ.ClearRequests()
        RequestMsgSetQ.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
        CheckQuery = RequestMsgSetQ.AppendCheckQueryRq
        ' In qbXML, OwnerID 0 asks for the public data extensions to be returned with each check.
        CheckQuery.OwnerIDList.Add(CStr(0))
        QBAddVal(CheckQuery.ORTxnQuery.TxnFilter.AccountFilter.ORAccountFilter.FullNameList, pAccnt, False)
        ' A non-empty pTxnID takes precedence, and the date and reference-number filters below are
        ' then never set.
        If Len(pTxnID) > 0 Then
            QBAddVal(CheckQuery.ORTxnQuery.TxnIDList, pTxnID, False)
        Else
            If Len(pRefNo) = 0 AndAlso Len(pTxnID) = 0 Then
                ' For a reversed range the user must confirm. The To date is then replaced by the
                ' From date, so From 03/10 and To 03/01 becomes 03/10 to 03/10. Text that CDate
                ' cannot parse raises an error and goes to L5.
                If Len(pFromModDate) > 0 AndAlso Len(pToModDate) > 0 AndAlso CDate(pFromModDate) > CDate(pToModDate) Then
                    CommonM.Msg = "Modified From Date (" & pFromModDate & ")> To Date (" & pToModDate & "), only From Date used. Click YES to Continue NO to terminate. "
                    CommonM.fnDebug(CommonM.Msg, 5, False, True, True)
                    CommonM.retB = MsgBox(CommonM.Msg & "YES to continue, NO to terminate", MsgBoxStyle.YesNo, "IIFImporter2")
                    ' Answering No ends the program through CloseEnd, and the query is never sent.
                    If CommonM.retB = vbNo Then CommonM.CloseEnd()
                    pToModDate = pFromModDate
                End If
                If Len(pFromModDate) <> 0 Or Len(pToModDate) <> 0 Then
                    If Len(pFromModDate) > 0 Then CheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.ModifiedDateRangeFilter.FromModifiedDate.SetValue(CDate(pFromModDate), True)
                    If Len(pToModDate) > 0 Then CheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.ModifiedDateRangeFilter.ToModifiedDate.SetValue(CDate(pToModDate), True)
                End If
                ' Transaction dates get the same reversed-range check and the same single-day
                ' fallback as modified dates.
                If Len(pFromTxnDate) > 0 AndAlso Len(pToTxnDate) > 0 AndAlso CDate(pFromTxnDate) > CDate(pToTxnDate) Then
                    CommonM.Msg = "Txn From Date (" & pFromTxnDate & ")> To Date (" & pToTxnDate & "), only From Date used. Click YES to Continue NO to terminate. "
                    CommonM.fnDebug(CommonM.Msg, 5, False, True, True)
                    CommonM.retB = MsgBox(CommonM.Msg & "YES to continue, NO to terminate", MsgBoxStyle.YesNo, "IIFImporter2")
                    If CommonM.retB = vbNo Then CommonM.CloseEnd()
                    pToTxnDate = pFromTxnDate
                End If
                If Len(pFromTxnDate) <> 0 Or Len(pToTxnDate) <> 0 Then
                    If Len(pFromTxnDate) > 0 Then CheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(CDate(pFromTxnDate))
                    If Len(pToTxnDate) > 0 Then CheckQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(CDate(pToTxnDate))
                End If
                ' A reference-number range is used when either bound is given; otherwise pRefNo
                ' goes into the exact RefNumberList.
                If Len(pToTxnNo) = 0 AndAlso Len(pFromTxnNo) = 0 Then
                    QBAddVal(CheckQuery.ORTxnQuery.RefNumberList, pRefNo, False)
                Else
                    QBSetVal(CheckQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.FromRefNumber, pFromTxnNo, False, False, False, "", False, False, "")
                    QBSetVal(CheckQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.ToRefNumber, pToTxnNo, False, False, False, "", False, False, "")
                End If
            Else
                ' When pRefNo is given, only the reference filter is set, and the date arguments
                ' are ignored.
                If Len(pToTxnNo) = 0 AndAlso Len(pFromTxnNo) = 0 Then
                    QBAddVal(CheckQuery.ORTxnQuery.RefNumberList, pRefNo, False)
                Else
                    QBSetVal(CheckQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.FromRefNumber, pFromTxnNo, False, False, False, "", False, False, "")
                    QBSetVal(CheckQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.ToRefNumber, pToTxnNo, False, False, False, "", False, False, "")
                End If
            End If
        End If
        ' pGetLines decides whether line items come back inside each CheckRet.
        QBSetVal(CheckQuery.IncludeLineItems, pGetLines, False, False, False, "", False, False, "")
        ' A ListID, when supplied, filters by entity ID instead of by full name.
        If Len(pListID) = 0 Then
            QBAddVal(CheckQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList, pName, False)
        Else
            QBAddVal(CheckQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.ListIDList, pListID, False)
        End If

        Dim RequestXml As Object
        RequestXml = RequestMsgSetQ.ToXMLString
        ' DoRequests sends the message set to QuickBooks and waits for the reply.
        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
        rsList = ResponseMsgSetQ.ResponseList
        ' Only one request was appended, so the first response is the only one read.
        Response = rsList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity

        If Not Response.StatusCode = 0 Then
            ' Status 1 and status 500 are both logged as "no checks found", and neither shows a
            ' dialog.
            If Response.StatusCode = 1 Or Response.StatusCode = 500 Then
                CommonM.Msg = "No Checks were found within  range"
                CommonM.fnDebug("Check Query Sub " & CommonM.Msg, 5, False, True, True)
            Else
                CommonM.Msg = "Error occurred.  Status Code = " + CStr(Response.StatusCode) + ", Status Message = " + Response.StatusMessage + ", Status Severity = " + Response.StatusSeverity
                ' Warnings skip the message box but are still logged, and the function still exits
                ' without collecting anything.
                If LCase(Response.StatusSeverity) = "warn" Then GoTo NextSection
                MsgBox(CommonM.Msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Message from QuickBooks")
NextSection:
            End If
            CommonM.fnDebug("Check Query sub failed ", 5, False, True, True)
            CommonM.fnDebug(RequestMsgSetQ.ToXMLString, 5, False, True, True)
            CommonM.fnDebug(ResponseMsgSetQ.ToXMLString, 5, False, True, True)
            ' The function leaves before it sets its result, so it returns False for every
            ' non-zero status, including no matches.
            GoTo ExitSection
        End If

        CheckRetList = Response.Detail
        CommonM.fnDebug("Check Query Sub count=" & CStr(CheckRetList.Count), 5, False, True, True)
        Dim n As Integer
        Dim icntr As Integer

        n = 0
        For icntr = 0 To CheckRetList.Count - 1
            CheckRet = CheckRetList.GetAt(icntr)
            If Len(pShipMeth) > 0 Then
                Dim tmp As Object
                tmp = CObj(CheckRet).ShipMethodRef
                QBGetValFN(tmp, sShipMeth, False, False)
                If UCase(sShipMeth) <> UCase(pShipMeth) Then Continue For
            End If
            QBGetVal(CheckRet.RefNumber, sShipMeth, False, False, False, False)

            ' Checks are collected only for broad queries. When pRefNo or pTxnID is given, the
            ' loop runs but pTrnsCol stays empty. A repeated TxnID key would raise an error and go
            ' to L5.
            If Len(pRefNo) = 0 AndAlso Len(pTxnID) = 0 Then
                TxnID = CheckRet.TxnID.GetValue
                EditSequence = CheckRet.EditSequence.GetValue
                pTrnsCol.Add(CheckRet, TxnID)
            End If
            On Error GoTo L5

            CommonM.fnDebug("After on error stopit", 5, False, True, True)
            CheckQuerySub = True
        Next icntr
        ' This is reached with an empty list too, so True means "query ran", not "checks found".
        CheckQuerySub = True
        GoTo ExitSection
ExitSection:
        ' The Nothing guard lets this log line run even when no check list has been read.
        CommonM.fnDebug("Check Query Sub Exit " & CStr(CheckQuerySub) & " " & pOutReason & " count=" & CStr(If(CheckRetList Is Nothing, 0, CheckRetList.Count)), 5, False, True, True)
        Exit Function
L5:
        ' The error number and text are kept in CommonM so the dialog and pOutReason can report
        ' them.
        CommonM.Ern = Err.Number : CommonM.Erd = Err.Description
        pOutReason = "Check Query Err=" & CommonM.Ern & " " & CommonM.Erd
        CommonM.Msg = pOutReason
        ' In testing mode, Stop breaks into the debugger and Resume retries the line that failed.
        If CommonM.MyTesting Then
            Stop
            Resume
        End If
        ' Once the dialog closes, control goes to ExitSection. The result stays whatever
        ' CheckQuerySub held before the error.
        CommonM.DoErrorsNoReturnStdCancel(CommonM.Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
        Resume ExitSection
    End Function
    ''' <summary>
    ''' All the array parameters are left untouched; only pCol is changed, and the result is True
    ''' unless an error occurs first.
    ''' </summary>
    Public Function CurrencyQuerySub(Optional ByVal pName As String = "", Optional ByVal pListID As String = "", Optional ByRef pFNAR() As String = Nothing, Optional ByRef pNmAR() As String = Nothing, Optional ByRef pCodeAR() As String = Nothing, Optional ByRef piDecAR() As Short = Nothing, Optional ByRef psSymbolAR() As String = Nothing, Optional ByRef psThousandSepAR() As String = Nothing, Optional ByRef piSymbolPosAR() As Short = Nothing, Optional ByRef pdXRateAR() As Double = Nothing, Optional ByRef pCountryAR() As String = Nothing, Optional ByRef pSDecSepAR() As String = Nothing, Optional ByRef pCol As Collection = Nothing) As Boolean
        'get query of currency list
        On Error GoTo LCurQS
        Dim AFrm As frmMain
        CommonM.WhereAT = "CurQS Entry"
        AFrm = aIIFImporterM.FormMain
        CommonM.CollectionClear(pCol)

        CurrencyQuerySub = True
        Exit Function
LCurQS:
        CommonM.Ern = Err.Number : CommonM.Erd = Err.Description
        CommonM.Msg = "Currency Query Sub err=" & CommonM.Ern & " " & CommonM.Erd & vbNewLine & CommonM.WhereAT
        ' This error number is logged without a dialog, and the function returns False because its
        ' result is set only at the end of the normal path.
        If CommonM.Ern = qbErrNotInVer Then
            CommonM.fnDebug(CommonM.Msg, 5, False, True, True)
            Exit Function
        End If
        If CommonM.MyTesting Then
            ' Error 438 is skipped with Resume Next, both in testing and in normal runs.
            If CommonM.Ern = 438 Then Resume Next
            Stop
            Resume
        End If
        If CommonM.Ern = 438 Then Resume Next
        If CommonM.Ern = qbErrNotInVer Then
            Exit Function
        End If
        ' For any other error, the dialog is shown and the function then ends returning False.
        CommonM.DoErrorsNoReturn(CommonM.Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function
    ''' <summary>
    ''' Turns a slash-separated date into year-month-day text, using the registry short-date order
    ''' to decide whether the first part is the day or the month. Example: if IsDate rejects
    ''' "7/4/24" and sRegistryShortDate starts with "d", the parts are {7,4,24}, giving
    ''' "2024-04-07".
    ''' </summary>
    Public Function QBFixDate(ByRef pDt As String) As String
        'IIF not US format, xfer to ODBC date before exit
        'give it a  date
        Dim tAr() As String, tDt As String, tStr As String, Y As String
        Dim A As Integer
        tDt = ""
        tStr = pDt
        tDt = pDt
        CommonM.fnDebug("QuickBooks Fix Date Entered " & pDt, 5, False, True, True)
        ' Empty input returns an empty string, since tDt was set to pDt.
        If Len(pDt) = 0 Then GoTo ExitSection
        tAr = Split(pDt, "/")
        A = UBound(tAr)
        ' Text without exactly three slash parts is first passed to CommonM.FixDate. If that
        ' fails, or the result still lacks three parts, the input is returned as it came in.
        If Not A = 2 Then
            If Not CommonM.FixDate(tStr, pDt, False, "") Then GoTo ExitSection
            tAr = Split(tStr, "/")
            A = UBound(tAr)
            If Not A = 2 Then GoTo ExitSection
        End If
        ' Text that IsDate already accepts is returned as it stands, so only text IsDate rejects
        ' is rebuilt as year-month-day.
        If IsDate(tStr) Then
            tDt = tStr : GoTo ExitSection
        End If
        Y = tAr(2)
        ' A two-digit year is always placed in the 2000s, so "24" becomes "2024" and "99" becomes
        ' "2099".
        If Len(Y) = 2 Then Y = "20" & Y
        ' sRegistryShortDate is checked only for its first letter. Starting with "d" means day
        ' first; anything else is treated as month first.
        If LCase(Left(sRegistryShortDate, 1)) = "d" Then
            tDt = Y & "-" & VB6.Format(tAr(1), "00") & "-" & VB6.Format(tAr(0), "00")
        Else
            tDt = Y & "-" & VB6.Format(tAr(0), "00") & "-" & VB6.Format(tAr(1), "00")
        End If
        If IsDate(pDt) Then
            'special cases/checks
            Y = VB6.Format(Year(CDate(pDt)), "0000") & "-" & VB6.Format(Month(CDate(pDt)), "00") & "-" & VB6.Format(Microsoft.VisualBasic.DateAndTime.Day(CDate(pDt)), "00")
        End If
ExitSection:
        CommonM.fnDebug("QuickBooks Fix Date exit " & tDt & " from " & pDt, 5, False, True, True)
        QBFixDate = tDt
    End Function
End Module
