#Region " Imports "

Imports Interop.QBFC13

#End Region

Partial Module qbCommon
    ''' <summary>
    ''' Holds the shared request, response and session state used to send batches to QuickBooks
    ''' through QBFC, together with qbDoRequest, which runs one send. qbDoRequest sends one of three
    ''' things through QBSessionManager: raw XML queued in RequestMsgSetTempXML, the XML in pXML, or
    ''' a request set (the caller's or the shared RequestMsgSet). It then checks every response
    ''' status. On an error status it may prompt the user, add missing terms or list entries, or fix
    ''' a customer e-mail, and then jump back to resend. On success it appends the added
    ''' transactions' line items to the caller's collection and hands back the last record's TxnID,
    ''' EditSequence and customer or vendor ListID through ByRef arguments. The module-level Ret
    ''' fields keep the detail of the last response of each kind, so any later code sees whichever
    ''' call ran last.
    ''' </summary>




#Region "QBFC"
    ''' <summary>
    ''' Returns True when every response has status 0, a non-Error severity, or status 530. Returns
    ''' False on the first other error status, or without sending when the user stopped the import
    ''' or the XML is shorter than MinReqSize; pOutReason then holds the cause.
    ''' </summary>
    Public Function qbDoRequest(Optional ByVal pID As String = "", _
                                Optional ByVal pGetLines As Boolean = False, _
                                Optional ByVal pRequestMsgSet As IMsgSetRequest = Nothing, _
                                Optional ByRef pResponseMsgSet As IMsgSetResponse = Nothing, _
                                Optional ByVal pClearDoing As Boolean = False, _
                                Optional ByVal pReportErr As Boolean = True, _
                                Optional ByRef pLineColl As Collection = Nothing, _
                                Optional ByVal pRetry As Boolean = False, _
                                Optional ByVal pIgnoreNotInList As Boolean = False, _
                                Optional ByVal pdoErrChecks As Boolean = False, _
                                Optional ByRef pOutListID As String = "", _
                                Optional ByRef pOutTxnID As String = "", _
                                Optional ByRef pOutEditSequence As String = "", _
                                Optional ByVal pClearRequest As Boolean = True, _
                                Optional pXML As String = "", _
                                Optional ByRef pOutReason As String = "" _
                                ) As Boolean
        ' Static, so it counts calls across the whole run and gives each test dump of a request
        ' its own file suffix.
        Static fLogCounter As Integer
        Dim ListCount As Integer = 0
        Dim ErrVal As String = ""
        Dim ErrField As String = ""
        Dim numErrs As Short = 0
        Dim TermsVal As String = ""
        Dim RetVal As Object = Nothing
        Dim ty As String = ""
        Dim p As Integer
        Dim v2 As Integer
        Dim tmp As String
        Dim ty2 As String
        Dim cName As String
        Dim TermsVal2 As Long
        Dim backLow As String
        Dim TmpNum As String
        Dim ivalue As Short
        Dim FormMain As frmMain
        Dim tmlRespSet As IMsgSetResponse

        ' Any runtime error from here on, including COM errors raised by QBFC, lands in ErrExit.
        On Error GoTo ErrExit
        Dim tType As ENResponseType = -3
        ' Queued XML wins over both pXML and the request object.
        Dim tmpXML As String = RequestMsgSetTempXML
        DoEvents()

        #If Not QuiteI Then
        ' A stop requested by the user ends the call before anything is sent, with retB 2 and
        ' reason "user cancelled".
        If bStop Then
            bStop = False
            retB = 2
            pOutReason = "user cancelled"
            GoTo ErrorExit
        End If
        #End If

        retB = 0
        If pClearDoing Then
            Doing = ""
            #If Not QuiteI Then
            RPDoing = ""
            #End If
        End If
        ' Defaults to the shared RequestMsgSet and is replaced by the caller's set when one is
        ' given.
        Dim tmlMsgSet = RequestMsgSet
        If TheRefNo = "231419" Then
            ListCount = ListCount
            If MyTesting Then
            End If
        End If
        If Not pRequestMsgSet Is Nothing Then
            tmlMsgSet = pRequestMsgSet
        End If
        fLogCounter += 1
        If MyTesting Then
            XMLDeb(tmlMsgSet.ToXMLString, False, "", "Z:\Temp\QBReq" & CStr(fLogCounter))
        End If

        fnDebug("QuickBooks Do Request entered " & pID & tmp, 5, False, True, True)
        ' Only the request object is measured here, even when queued XML or pXML is what will
        ' actually be sent.
        If Len(tmlMsgSet.ToXMLString) < MinReqSize Then
            pOutReason = "Length too small"
            GoTo ErrorExit
        End If
        Dim GotIt2 As Boolean = False
        FormMain = aIIFImporterM.FormMain
2201:
        ' Every retry jumps back to 2201, so the caller's collection is emptied before a resend
        ' and lines from a failed attempt are not kept.
        CollectionClear(pLineColl)
        ' When lines are wanted and the caller gave a collection, the shared invoice collections
        ' are left untouched.
        If pGetLines Then
            If Not pLineColl Is Nothing Then
                GoTo 2016
            End If
            CollectionClear(InvoiceLineCollection)
            CollectionClear(ORInvoiceLineCollection)
        End If
2016:
        ' Success is assumed from here on and switched off by the first error status.
        qbDoRequest = True

        Ern = 0

        ' pXML is used only when no queued XML exists.
        If tmpXML = "" Then
            tmpXML = pXML
        End If

2701:
        ' The e-mail retry jumps to 2701 and resends whatever tmpXML then holds, without clearing
        ' collections again.
        If tmpXML <> "" Then
            fnDebug("QuickBooks Do Request Using my XML" & tmpXML, 5, False, True, True)
            tmlRespSet = QBSessionManager.DoRequestsFromXMLString(tmpXML)
        Else
            If True Or Ern = 0 Then
                fnDebug("QuickBooks Do Request=" & tmlMsgSet.ToXMLString, 7, False, True, True)
                ' A second stop check just before the send, because DoEvents and prompts may have
                ' let the user press stop.
                If bStop Then
                    bStop = False
                    retB = 2
                    GoTo ErrorExit
                End If
                tmlRespSet = QBSessionManager.DoRequestsFromXMLString(tmlMsgSet.ToXMLString)
            Else
                fnDebug("QuickBooks Do Request=" & tmlMsgSet.ToXMLString, 7, False, True, True)
                tmlRespSet = QBSessionManager.DoRequests(tmlMsgSet)
            End If
        End If

#Region "try"
        ' The response set goes back to the caller through the ByRef argument and is also kept in
        ' the shared ResponseMsgSet.
        pResponseMsgSet = tmlRespSet
        If Not pResponseMsgSet Is Nothing Then
            ResponseMsgSet = tmlRespSet
        End If
        ListCount = tmlRespSet.ResponseList.Count

        If ListCount > 1 Then
            ListCount = ListCount
        End If
        fnDebug("QuickBooks Do Response=" & tmlRespSet.ToXMLString, 7, False, True, True)
        Dim myi As Integer
        Dim myCount As Integer
        myCount = tmlRespSet.ResponseList.Count - 1
        myi = 0
        For myi = 0 To myCount
            TermsVal = ""
            ty = ""
            Response = tmlRespSet.ResponseList.GetAt(myi)
            ErrField = ""
            ' Reading StatusMessage can raise an error for some responses; it is trapped here so
            ' the loop goes on and the error text is kept in ErrField.
            On Error Resume Next   'This gets error statuses
            StatusMessage = Response.StatusMessage
            Ern = Err.Number
            Erd = Err.Description
            On Error GoTo ErrExit
            If Ern <> 0 Then
                ErrField = "StatusMessage creates error " & CStr(Ern) & " " & Erd
            End If

            Msg = pID & " Status: Code = " & Response.StatusCode & ", Message = " & StatusMessage & _
                    ", Severity = " & _
                    Response.StatusSeverity & _
                    vbCrLf & "Rec#=" & CStr(InCntWorkingOn)
            ' StatusCode and StatusSeverity keep the current response for the checks below and for
            ' later callers.
            StatusCode = Response.StatusCode
            StatusSeverity = Response.StatusSeverity

            If StatusCode = 530 Then
                ListCount = ListCount
            End If

            ' A nonzero code whose severity is not Error falls through like a success, and its
            ' detail is still read.
            If StatusCode = 0 Then
                'Ok if 0
            ElseIf StatusSeverity = "Error" Then
                ' Status 530 is skipped past the error handling, and its detail is read as if it
                ' had succeeded.
                If StatusCode = 530 Then
                    GoTo NextiNoError
                End If
                ' numErrs is not reset by the retry jumps, so it counts error statuses across all
                ' retries in one call; the e-mail fix stops being offered once it reaches 10.
                numErrs = numErrs + 1
                qbDoRequest = False
                fnDebug(Msg, 5, False, True, True)

                If tmlRespSet Is Nothing Then
                    fnDebug("ResponseXML is nothing", 5, False, True, True)
                Else
                    fnDebug("ResponseXML " & tmlRespSet.ToXMLString, 5, False, True, True)
                End If
                If Not tmlMsgSet Is Nothing Then
                    fnDebug("Request " & tmlMsgSet.ToXMLString, 5, False, True, True)
                Else
                    fnDebug("Request is nothing ", 5, False, True, True)
                End If

                pOutReason = Msg
                ' Status 3175 asks the user to release the lock. A retB of 0, 1 or 2 ends the
                ' call; any other reply resends the whole batch from 2201.
                If StatusCode = 3175 Then
                    Msg = "There is a lock on a transaction trying to be updated. Please release free the resource then YES" & vbCrLf & Msg
                    pOutReason = Msg
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to skip update", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                    If retB = 2 Or retB = 0 Or retB = 1 Then
                        GoTo ErrorExit
                    End If
                    GoTo 2201
                End If

                ' With reporting off, the first error status ends the call with False, and the
                ' status text stays in pOutReason.
                If Not pReportErr Then
                    GoTo ErrorExit
                End If
                ' Status 3140 ends quietly only when both pIgnoreNotInList and pdoErrChecks are
                ' set.
                If pIgnoreNotInList Then
                    If Response.StatusCode = 3140 Then
                        If pdoErrChecks Then
                            GoTo ErrorExit
                        End If
                    End If
                End If
                TermsVal2 = 0
                If pRetry Then
                    If StatusCode = 3140 Then 'Invalid reference to IDENT
                        backLow = StatusMessage.ToLower
                        TmpNum = ""
                        ivalue = 0
                        ' For example, the message Invalid reference to QuickBooks Terms "Net 30"
                        ' gives TermsVal "Net 30", TermsVal2 4, ty2 "Net", TmpNum "30" and ivalue
                        ' 30. A term such as "Net X" leaves TmpNum empty. Positions found in the
                        ' lowered text still match StatusMessage, because ToLower keeps the
                        ' length.
                        p = InStr(backLow, "invalid reference to quickbooks terms """)
                        If p > 0 Then
                            ty = "TERMS"
                            p = p + Len("invalid reference to quickbooks terms """)
                            v2 = InStr(p, StatusMessage, """")
                            If v2 > 0 Then
                                TermsVal = Mid(StatusMessage, p, v2 - p)
                                'Terms Name Returned by QB in Error Msg
                                TermsVal2 = InStr(TermsVal, " ")
                                If TermsVal2 > 0 Then
                                    ty2 = Trim(Left(TermsVal, TermsVal2 - 1))
                                    If UCase(ty2) = "NET" Then
                                        TmpNum = Trim(Mid(TermsVal, TermsVal2))
                                        If IsNumeric(TmpNum) Then
                                            ivalue = Val(TmpNum)
                                        Else
                                            ivalue = -3
                                            TmpNum = ""
                                        End If
                                    End If
                                End If
                            End If

                            ' Responses of type 1090 never trigger adding terms.
                            If Response.Type.GetValue() <> CType(1090, ENResponseType) Then
                                If aIIFImporterM.FormMain.chkAddTerms.Checked Or aIIFImporterM.FormMain.chkQBIIFSimulation.Checked Then
                                    If ty = "TERMS" Then
                                        ' When StandardTermsAddSub creates the terms, the whole
                                        ' batch is resent from 2201; ty2 is what the log records
                                        ' as the ListID.
                                        If StandardTermsAddSub(TermsVal, TmpNum, "", "", Nothing, ty2, pOutReason) Then
                                            WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TermsVal & vbTab & "Terms Added" & vbTab & "ListID=" & vbTab & ty2, False, False, "", "", "", "", "", "")
                                            SkipSPLs = False
                                            bAnyTransErrs = False
                                            GoTo 2201
                                        End If
                                    End If
                                End If
                            End If

                        ElseIf aIIFImporterM.FormMain.chkQBIIFSimulation.Checked Then
                            ' A 3140 that is not about terms is handed to AddListsFunctions, but
                            ' only in simulation mode; when it succeeds, the batch is resent.
                            If AddListsFunctions(Nothing, StatusMessage, StatusCode, "", "") Then
                                SkipSPLs = False
                                bAnyTransErrs = False
                                GoTo 2201
                            End If
                        End If
                    End If

                    ' ty2 is reused here as the prompt text. A retB of 6 resends, 2 ends the call,
                    ' and any other reply ends it with False below.
                    ty2 = vbCrLf & "Fix " & AccntAP & " then Retry. " & _
                    "Yes to Retry, No to Skip, Cancel to cancel import"
                    pOutReason = Msg
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, ty2, MsgBoxStyle.YesNoCancel, -99, False, False, True, True)

                    If retB = MsgBoxResult.Yes Then
                        GoTo 2201
                    ElseIf retB = MsgBoxResult.Cancel Then
                        GoTo ErrorExit
                    End If

                Else
                    If aIIFImporterM.FormMain.chkQBIIFSimulation.Checked Then
                        If AddListsFunctions(Nothing, StatusMessage, StatusCode, "", "") Then
                            SkipSPLs = False
                            bAnyTransErrs = False
                            GoTo 2201
                        End If
                    End If
                    ' The name GetIfThere yields for the current record is appended, so the prompt
                    ' shows which name failed.
                    Call GetIfThere(cName, tNdxAR, pgmFName, TrnsFlds, False, 0, False, True, True, True, True)
                    Msg = Msg & " Name=" & cName

                    ' An invalid customer e-mail goes to DoEmailFixRetry. On success the XML is
                    ' resent from 2701; after a failed fix, retB 2 stops the import.
                    If InStr(Msg, "email address specified for this customer is invalid") > 0 Then
                        If numErrs < 10 Then
                            If DoEmailFixRetry(tmlMsgSet.ToXMLString, CommonM.Msg, tmpXML, ErrField, pOutReason) Then
                                GoTo 2701
                            Else
                                If retB = MsgBoxResult.Cancel Then
                                    aIIFImporterM.FormMain.lblMsg.Text = "Import Terminated (QDR2274C)"
                                    GoTo ErrorExit
                                End If
                            End If
                        End If
                    End If

                    ' Responses of type 1062 skip this prompt and end silently with False.
                    If Response.Type.GetValue() <> CType(1062, ENResponseType) Then
                        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        If retB = MsgBoxResult.Cancel Then
                            aIIFImporterM.FormMain.lblMsg.Text = "Import Terminated (QDR2274)"
                            GoTo ErrorExit
                        End If
                    End If
                End If
                ' Any error status ends the loop here. Later responses in the batch are not
                ' examined, no IDs are returned, and lines gathered from earlier responses stay in
                ' pLineColl.
                GoTo ErrorExit
            End If
NextiNoError:
            On Error Resume Next   'This gets error statuses
            On Error GoTo ErrExit
            ' Reset for each response, so only the last response in the batch can supply the
            ' returned IDs.
            RetVal = Nothing
            tType = Response.Type.GetValue()
            ' Only the five add responses below are recognised; for any other type RetVal stays
            ' Nothing and its lines are ignored.
            Select Case tType
                Case ENResponseType.rtInvoiceAddRs
                    ' Lines are appended in response order after the lines of earlier responses in
                    ' the same batch. With no pLineColl they are read but kept only in the single
                    ' shared line field.
                    InvoiceRet = Response.Detail
                    RetVal = Response.Detail

                    If pGetLines Then
                        Dim iorInvoiceLineRet As Integer
                        For iorInvoiceLineRet = 0 To InvoiceRet.ORInvoiceLineRetList.Count - 1
                            orInvoiceLineRet = InvoiceRet.ORInvoiceLineRetList.GetAt(iorInvoiceLineRet)
                            If pLineColl Is Nothing Then

                            Else
                                pLineColl.Add(orInvoiceLineRet, Nothing, Nothing, Nothing)
                            End If
                        Next
                    End If
                ' Same line gathering as for invoices, for a sales order.
                Case ENResponseType.rtSalesOrderAddRs
                    SalesOrderRet = Response.Detail
                    RetVal = Response.Detail

                    If pGetLines Then
                        Dim iILN As Integer
                        For iILN = 0 To SalesOrderRet.ORSalesOrderLineRetList.Count - 1
                            OrSalesOrderLineRet = SalesOrderRet.ORSalesOrderLineRetList.GetAt(iILN)
                            If pLineColl Is Nothing Then

                            Else
                                pLineColl.Add(OrSalesOrderLineRet, Nothing, Nothing, Nothing)
                            End If
                        Next
                    End If
                ' SRet is local, so a sales receipt leaves no shared Ret field set.
                Case ENResponseType.rtSalesReceiptAddRs
                    Dim SRet As ISalesReceiptRet
                    Dim SRLRet As IORSalesReceiptLineRet
                    SRet = Response.Detail
                    RetVal = Response.Detail

                    If pGetLines Then
                        Dim iSRN As Integer
                        For iSRN = 0 To SRet.ORSalesReceiptLineRetList.Count - 1
                            SRLRet = SRet.ORSalesReceiptLineRetList.GetAt(iSRN)
                            If pLineColl Is Nothing Then

                            Else
                                pLineColl.Add(SRLRet, Nothing, Nothing, Nothing)
                            End If
                        Next
                    End If
                ' Same line gathering, for an estimate.
                Case ENResponseType.rtEstimateAddRs
                    EstimateRet = Response.Detail
                    RetVal = Response.Detail

                    If pGetLines Then
                        Dim iEN As Integer
                        For iEN = 0 To EstimateRet.OREstimateLineRetList.Count - 1
                            orEstimateLineRet = EstimateRet.OREstimateLineRetList.GetAt(iEN)
                            If pLineColl Is Nothing Then

                            Else
                                pLineColl.Add(orEstimateLineRet, Nothing, Nothing, Nothing)
                            End If
                        Next
                    End If
                ' Same line gathering, for a purchase order.
                Case ENResponseType.rtPurchaseOrderAddRs
                    PurchaseOrderRet = Response.Detail
                    RetVal = Response.Detail

                    If pGetLines Then
                        Dim iPON As Integer
                        For iPON = 0 To PurchaseOrderRet.ORPurchaseOrderLineRetList.Count - 1
                            ORPurchaseOrderLineRet = PurchaseOrderRet.ORPurchaseOrderLineRetList.GetAt(iPON)
                            If pLineColl Is Nothing Then

                            Else
                                pLineColl.Add(ORPurchaseOrderLineRet, Nothing, Nothing, Nothing)
                            End If
                        Next
                    End If
            End Select
        Next

        If Not RetVal Is Nothing Then
            tmp = RetVal.type.getasstring()

            ' The reads below are late-bound, and not every Ret type has every property; errors
            ' are skipped so each field is filled where it exists. A purchase order, for example,
            ' leaves pOutListID empty, so the vendor ListID is used.
            On Error Resume Next
            pOutTxnID = RetVal.TxnID.GetValue()
            pOutEditSequence = RetVal.EditSequence.GetValue()
            pOutListID = RetVal.CustomerRef.ListID.GetValue()
            If pOutListID = "" Then
                pOutListID = PurchaseOrderRet.VendorRef.ListID.GetValue()
            End If
            On Error GoTo ErrExit
        End If
        FormMain = Nothing
        ' The request set is cleared only on this success path, so a failed batch is left in place
        ' for the caller.
        If pClearRequest Then
            If Not IsNothing(pRequestMsgSet) Then
                If Not pRequestMsgSet Is Nothing Then
                    pRequestMsgSet.ClearRequests()
                End If
            Else
                RequestMsgSet.ClearRequests()
            End If
        End If

' Normal and error exits both pass through here, so queued XML is discarded even when the call
' failed.
ErrorExit:
        RequestMsgSetTempXML = ""
        fnDebug("QuickBooks Do request Exit " & CStr(qbDoRequest) & " " & pOutReason, 5, False, True, True)
        Exit Function
#End Region

#Region "Catch"
' Runtime errors land here. The handler logs the XML involved, builds a message for the user and
' resumes at ErrorExit.
ErrExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Do Request Err=" & CStr(Ern) & " hex(" & Hex(Ern) & ") " & Erd

        ' retB 7 marks that the call ended in the error handler.
        retB = 7
        If MyTesting Then
            System.Diagnostics.Debugger.Break()
            Return False
            Resume
        End If
        If tmpXML <> "" Then
            fnDebug("my xml" & vbCrLf & tmpXML, 5, False, True, True)
        End If

        If pXML <> "" Then
            fnDebug("p XML" & vbCrLf & pXML, 5, False, True, True)
        End If

        If tmlMsgSet Is Nothing Then
            fnDebug("QuickBooks Do Request Req msg is nothing ", 5, False, True, True)
        Else
            fnDebug("Req" & vbCrLf & tmlMsgSet.ToXMLString, 5, False, True, True)
        End If
        If tmlRespSet Is Nothing Then
            fnDebug("QuickBooks Do Request Resp msg is nothing ", 5, False, True, True)
        Else
            fnDebug("Req" & vbCrLf & tmlRespSet.ToXMLString, 5, False, True, True)
        End If
        ' The extra text depends only on the error number; -2147220735 adds a note only when
        ' DoingQBOE is set.
        If Ern = qbErrXML Then
            Msg = "Some critical information has been omitted (i.e. accounts).  Cannot process this transaction." & vbCrLf & Msg
        ElseIf Ern = -2147220735 Then
            If DoingQBOE Then
                Msg = "Connection to QBO may have been lost. You may have to restart the program. " & vbCrLf
            End If
        End If
        ' The record number shown is InCnt minus one.
        Msg = "Unable to process - error occurred" & vbCrLf & _
                Msg & vbCrLf & "Rec#=" & _
                CStr(InCnt - 1)
        pOutReason = Msg

        ' With reporting on, the user is prompted and the call returns False; a retB of 2 sets the
        ' terminated label. Otherwise the message is only logged.
        If pReportErr Then
            DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If MyTesting Then
                System.Diagnostics.Debugger.Break()
            End If
            qbDoRequest = False
            If retB = MsgBoxResult.Cancel Then
                aIIFImporterM.FormMain.lblMsg.Text = "Canceled (QDR002343"
            End If
            ' Leaves the handler, so the normal exit logging and the clearing of queued XML still
            ' happen.
            Resume ErrorExit
            DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Else
            fnDebug(pOutReason, 5, False, True, True)
        End If
        Resume ErrorExit
#End Region

    End Function
#End Region

End Module
