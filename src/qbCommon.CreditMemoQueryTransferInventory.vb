Option Strict Off
Option Explicit On

Imports Interop.QBFC13

Partial Module qbCommon
	
	''' <summary>
	''' Returns True only when at least one credit memo comes back. A failed status, an empty result
	''' or an error all return False.
	''' </summary>
	Public Function CreditMemoQuerySub(Optional pName As String = "", Optional pRefNo As String = "", Optional pTxnID As String = "", Optional pFromTxnDate As String = "", Optional pToTxnDate As String = "", Optional pFromModDateTime As String = "", Optional pToModDateTime As String = "", Optional pToModDate As String = "", Optional pFromCreateDateTime As String = "", Optional pToCreateDate As String = "", Optional pGetLines As String = "", Optional pGetLinked As String = "", Optional pMaxNum As String = "", Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo Herr
        Dim icnt As Integer
        Dim rcnt As Integer
        Dim linecnt As Short
        Dim lcnt As Integer
        Dim tcnt As Integer
        Dim cc As Integer
        Dim CreditMemoAddedDate As Object
        Dim DocNumber As String
        Dim ItemName As String
        Dim Class_Renamed As String
        Dim LiName As String
        Dim Amount As Double
        Dim Balance As Double
        Dim CreditMemoDueDate As Object
        Dim xAmount As Object
        Dim cAmount As Object
        Dim Doing As String

        fnDebug("Credit MemoQuery Sub Entered ," & pName & "," & pTxnID & "," & pFromTxnDate & "," & pToTxnDate & "," & pGetLines & "," & pGetLinked & "," & pMaxNum, 5, False, True, True)
        ' Emptied first so callers see only this query's memos.
        CollectionClear(CreditMemoCollection)
        Dim Reason As String
        Reason = ""
        Doing = ""
        ' Passes the local Doing and Reason, so the module-level transfer state is left alone.
        QBOpen(Reason, Doing, ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        Call RequestMsgSetQ.ClearRequests() 'Clear the message set. If you don't, at the time of the Do, QuickBooks will warn you that your unit of work hasn't been completed and ask if you want to cancel the previously queued unit of work.

        CreditMemoQuery = RequestMsgSetQ.AppendCreditMemoQueryRq

        QBSetVal(CreditMemoQuery.IncludeLineItems, pGetLines, False, False, False, "", False, False, "")
        QBSetVal(CreditMemoQuery.ORTxnQuery.TxnFilter.MaxReturned, pMaxNum, False, False, False, "", False, False, "")

        ' A reference number is matched exactly by using it as both ends of the range. In this
        ' branch the name, date and linked-transaction filters are never set.
        If pRefNo <> "" Then
            QBSetVal(CreditMemoQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.FromRefNumber, pRefNo, False, False, False, "", False, False, "")
            QBSetVal(CreditMemoQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.ToRefNumber, pRefNo, False, False, False, "", False, False, "")
        Else
            QBAddValFN(CreditMemoQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter, pName)

            ' The modified-date range takes precedence. The transaction-date range is applied only
            ' when both modified-date bounds are empty.
            If pFromModDateTime <> "" Or pToModDateTime <> "" Then
                QBSetVal(CreditMemoQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.ModifiedDateRangeFilter.FromModifiedDate, pFromModDateTime, False, False, False, "", False, False, False)
                QBSetVal(CreditMemoQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.ModifiedDateRangeFilter.ToModifiedDate, pToModDateTime, False, False, False, "", False, False, False)
            ElseIf pFromTxnDate <> "" Or pToTxnDate <> "" Then
                QBSetVal(CreditMemoQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate, pFromTxnDate, False, False, False, "", False, False, "")
                QBSetVal(CreditMemoQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate, pToTxnDate, False, False, False, "", False, False, "")
            End If
            QBSetVal(CreditMemoQuery.IncludeLinkedTxns, pGetLinked, False, False, False, "", False, False, "")
        End If

        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)

        Dim icount As Integer
        icount = ResponseMsgSetQ.ResponseList.Count
        ' Only one request was appended, so the first response is the only one read.
        Response = ResponseMsgSetQ.ResponseList.GetAt(0)

        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity

        ' Under QBOE, status 1030 leaves at once with a False result and without clearing
        ' Response.
        If DoingQBOE Then
            If StatusCode = 1030 Then
                Exit Function
            End If
        End If
        CreditMemoRetList = Response.Detail

        ' Only status 0 or 530 goes on to read the memos. Every other code goes straight to the
        ' exit.
        If StatusCode = 0 Or StatusCode = 530 Then
            ' NOP
        Else
            GoTo Exit_Renamed
        End If

        fnDebug("Credit Memo Query sub QuickBooks StatusCode=" & StatusCode & ", Status Message=" & StatusMessage, 5, False, True, True)

        If StatusCode = 1 Or StatusCode = 500 Then
            GoTo Exit_Renamed
        End If

        lcnt = 0
        For icnt = 0 To CreditMemoRetList.Count - 1

            CreditMemoRet = CreditMemoRetList.GetAt(icnt)

            ' Set inside the loop, so an empty list leaves the result False.
            CreditMemoQuerySub = True

            ' Read while Herr is still the error handler, so a failure here reports an error and
            ' ends the whole query.
            CreditMemoAddedDate = CreditMemoRet.TxnDate.GetValue

            Refnum = "" 'Set to blank in case none
            tcnt = 0
            Class_Renamed = ""
            DocNumber = ""
            ItemName = ""
            TxnID = ""
            Amount = 0
            CreditMemoDueDate = ""
            ItemName = ""
            Cname = ""
            ' From here, a missing optional field makes GetValue raise an error, and that error is
            ' skipped. The variable keeps the blank it was reset to above.
            On Error Resume Next
            'Add credit memo to our collection
            CreditMemoCollection.Add(CreditMemoRet)

            TxnID = CreditMemoRet.TxnID.GetValue
            ServiceDate = CreditMemoRet.ORCreditMemoLineRetList.Append.CreditMemoLineRet.ServiceDate.GetValue
            Refnum = CreditMemoRet.RefNumber.GetValue

            Cname = CreditMemoRet.CustomerRef.FullName.GetValue
            Vendor = Cname
            CreditMemoDueDate = CreditMemoRet.DueDate.GetValue
            Amount = CreditMemoRet.CreditRemaining.GetValue
            xAmount = CreditMemoRet.Subtotal.GetValue

            ' Each line overwrites the module fields, so after the loop they describe the memo's
            ' last line.
            For lcnt = 0 To CreditMemoRet.ORCreditMemoLineRetList.Count - 1
                CreditMemoLineRet = CreditMemoRet.ORCreditMemoLineRetList.GetAt(lcnt)

                Quantity = CreditMemoLineRet.Quantity.GetValue
                ItemName = CreditMemoLineRet.ItemRef.FullName.GetValue
                RatePercent = CreditMemoLineRet.ORRate.Rate.GetValue

                RatePercent = CreditMemoLineRet.ORRate.RatePercent.GetValue
                Class_Renamed = CreditMemoLineRet.SalesTaxCodeRef.FullName.GetValue
                ServiceDate = CreditMemoLineRet.ServiceDate.GetValue
                TxnLineID = CreditMemoLineRet.TxnLineID.GetValue

                LiName = CreditMemoLineRet.Type.GetValue
            Next lcnt

            ' Restores normal error handling before the linked transactions are read.
            On Error GoTo Herr
            Dim ttcnt As Object
            Dim TxnType As String
            Dim TxnDate As String
            Dim RefNo2 As String
            Dim RefNo3 As String
            Dim gcnt As Object
            Dim LinkedTxnDate As Object
            TxnType = ""
            RefNo2 = ""
            ' Look for linked Txns
            If Not CreditMemoRet.LinkedTxnList Is Nothing Then
                For gcnt = 0 To CreditMemoRet.LinkedTxnList.Count - 1
                    TxnType = ""
                    RefNo2 = ""
                    LinkedTxnDate = CreditMemoRet.LinkedTxnList.GetAt(gcnt).TxnDate.GetValue
                    Reason = LinkedTxnDate
                    ' The date text is split on "/" into Flds. Pieces 0, 1 and 2 feed the day
                    ' count below.
                    ParseIt(Reason, Flds, "/", True, 30, True, 0)
                    LinkedTxnDate = Reason
                    RefNo3 = Flds(0)
                    DocNumber = Flds(1)
                    ttcnt = Flds(2)
                    ' Years below 85 get 100 added. For example, Flds "3","15","24" gives ttcnt
                    ' 124, and then RefNo3 = 3*12 + 15 + 124*366 = 45435. Option Strict Off lets
                    ' the string pieces take part in this arithmetic.
                    If ttcnt < 85 Then
                        ttcnt = ttcnt + 100
                    End If
                    RefNo3 = (RefNo3 * 12) + DocNumber + (ttcnt * 366)
                    TxnType = CreditMemoRet.LinkedTxnList.GetAt(gcnt).TxnType.GetValue
                    LinkedTxnDate = CreditMemoRet.LinkedTxnList.GetAt(gcnt).TxnDate.GetValue
                    RefNo2 = CreditMemoRet.LinkedTxnList.GetAt(gcnt).RefNumber.GetValue
                Next gcnt
            End If

        Next icnt

Exit_Renamed:
        Response = Nothing
        Exit Function

Herr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Credit Memo Query Sub Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        ' When testing, execution breaks into the debugger and Resume retries the line that
        ' failed.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
        ' Cancel only adds a status message. Every answer leaves through Exit_Renamed with a False
        ' result unless a memo was already read.
        If retB = MsgBoxResult.Cancel Then
            FormMain.lblMsg.Text = "Canceled (CMQS04568)"
            Resume Exit_Renamed
        End If
        Resume Exit_Renamed
    End Function
	
	''' <summary>
	''' Returns Nothing for any enum value other than the four listed.
	''' </summary>
	Public Function GetEntityStringFromEnum(pEnum As Interop.QBFC13.ENOREntityRet) As String
		
		Dim x As String
		
		Select Case pEnum
			Case ENOREntityRet.orerCustomer
				x = "Customer"
			Case ENOREntityRet.orerEmployee
				x = "Employee"
			Case ENOREntityRet.orerOtherName
				x = "OtherName"
			Case ENOREntityRet.orerVendor
				x = "Vendor"
		End Select
		
		GetEntityStringFromEnum = x
		
	End Function
	
	''' <summary>
	''' Only queues the transfer header in RequestMsgSetI. Nothing is sent here, and this relies on
	''' a session and request set opened earlier.
	''' </summary>
	Public Function TransferInventoryAddSub(pFrom As String, ByRef pTo As String, Optional pDate As String = "", Optional pRefNo As String = "", Optional pClass As String = "", Optional ByRef pOutReason As String = "") As Boolean
		
		On Error GoTo Herr
		
		Dim myDate As String
		Dim OutReason As String
		Dim ip As Object
		Dim cp As String
		fnDebug("Transfer Inventory Add Sub Entry " & pFrom & "///" & pTo, 5, False, True, True)
		
		Doing = "L"
		' Discards any transfer already queued but not yet sent.
		Call RequestMsgSetI.ClearRequests()
		
		TransferInventoryAdd = RequestMsgSetI.AppendTransferInventoryAddRq
		TransferInventoryAdd.FromInventorySiteRef.FullName.SetValue(pFrom)
        TransferInventoryAdd.ToInventorySiteRef.FullName.SetValue(pTo)
		
		QBSetVal(TransferInventoryAdd.RefNumber, pRefNo, False, False, False, "", False, False, "")
		
GetTxnDate: 
		myDate = pDate
		OutReason = ""
		' With no date given, the date picker's text is used under QBOE or when chkTransDate is
		' checked. Otherwise the date stays blank.
		If myDate = "" Then
			If DoingQBOE Then
			ElseIf FormMain.chkTransDate.Checked Then 
			Else
				GoTo DateOkay
			End If
			myDate = FormMain.dtpTrnsDate.Text
		End If
DateOkay: 
		If myDate <> "" Then
			If Not FixDate(OutReason, myDate, False, cp) Then
				ip = ("ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & cp)
                DoErrorsNoReturnCancelStop(cp, ip, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                ' Only a Cancel answer stops the header from being marked as added.
                If retB = MsgBoxResult.Cancel Then
                    Exit Function
                End If
            End If
		End If
		' With no date, OutReason is still empty when it is passed here.
		QBSetVal(TransferInventoryAdd.TxnDate, OutReason, False, False, False, "", False, False, "")
		
		TransferInventoryAddSub = True
Exit_Renamed: 
		Exit Function
		
Herr: 
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Transfer Inventory Add Sub Err=" & Ern & " " & Erd
		' When testing, execution breaks into the debugger and then returns False without
		' reporting the error.
		If MyTesting Then Stop : Exit Function : Resume
		' Only this handler sets pOutReason, so other failures leave it unchanged.
		pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
		Resume Exit_Renamed
		
	End Function
	
	''' <summary>
	''' Lines are batched. Each call with pDoRequest False only queues a line, and a call with True
	''' sends the header and every queued line as one request.
	''' </summary>
	Public Function TransferInventoryLineAddSub(pItem As String, pQty As Double, pFrom As String, ByRef pTo As String, Optional pDate As String = "", Optional pRefNo As String = "", Optional pDoRequest As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
		
		On Error GoTo Herr
		
		fnDebug("Transfer Inventory Line Add Sub Entry " & pItem & "///" & pQty, 5, False, True, True)
		' When a header is already queued, its stored from-site, to-site, date and reference are
		' kept. In that case the values passed to this call are ignored.
		If Doing = "L" Then
			' OKay to just add an item
			
		Else
			' If building the header fails, the line is not added.
			If Not TransferInventoryAddSub(pFrom, pTo, pDate, pRefNo, "", pOutReason) Then
				Exit Function
			End If
			Doing = "L"
		End If
		
        ' Appends to the module-level header, which must have been created by
        ' TransferInventoryAddSub.
        TransferInventoryLineAdd = TransferInventoryAdd.TransferInventoryLineAddList.Append
        TransferInventoryLineAdd.ItemRef.FullName.SetValue(pItem)
        TransferInventoryLineAdd.QuantityToTransfer.SetValue(pQty)
		
		If Not pDoRequest Then 
			TransferInventoryLineAddSub = True
		Else
            If qbDoRequest("Inventory Transfer " & pItem, False, RequestMsgSetI, ResponseMsgSetI, False, True, Nothing, False, False, False, "", "", "", True, "", "") Then
				TransferInventoryLineAddSub = True
				' Counts one successful transfer per request sent, no matter how many lines it
				' held.
				TheCountsAR(4) += 1
			Else
				pOutReason = "QuickBooks Req failed " & StatusCode & " " & StatusMessage
			End If
		End If
Exit_Renamed: 
		Exit Function
		
Herr: 
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Transfer Inventory Add Sub Err=" & Ern & " " & Erd
		If MyTesting Then Stop : Exit Function : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
		
		Resume Exit_Renamed
	End Function
	
	
	Private Function GetQBFCPrivate(Optional ByRef pOutReason As String = "") As Boolean
		
	End Function
	
	''' <summary>
	''' Sends the add at once through its own request set. Each added customer type is also kept in
	''' CustomerTypeCollection.
	''' </summary>
	Public Function CustomerTypeAddSub(ByRef pName As String, Optional ByRef pReportErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
		
		Dim tcnt As Integer
		Dim icnt As Integer
		Dim kcnt As Integer
		Dim cp As Integer
		Dim cp2 As Integer
		Dim Reason As String
		On Error GoTo Herr
		
		fnDebug("Customer Type Add Sub Entered " & pName, 5, False, True, True)
		
		pOutReason = ""
		Reason = ""
		QBOpen(Reason, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
		
		RequestMsgSetX.ClearRequests()
        ' Tells the QuickBooks side to stop at the first failing request in this set.
        RequestMsgSetX.Attributes.OnError = ENRqOnError.roeStop
		
		CustomerTypeAdd = RequestMsgSetX.AppendCustomerTypeAddRq
		CustomerTypeAdd.Name.SetValue(pName)
		
		
        ResponseMsgSetX = QBSessionManager.DoRequests(RequestMsgSetX)
		Response = ResponseMsgSetX.ResponseList.GetAt(0)
		
		' Preloads vbYes. When a warning is shown, retB is replaced by
		' the status code.
		retB = vbYes
		' Status 0 and 530 count as success. Codes above 1 are reported and return False. Status 1
		' matches neither test and also counts as success.
		If Response.StatusCode = 0 Or Response.StatusCode = 530 Then
		ElseIf Response.StatusCode > 1 Then 
			Msg = "CustomerType Add Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbNewLine & "Rec#=" & InCnt - 1 & vbNewLine
			DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
			retB = Response.StatusCode
			fnDebug(Msg, 5, False, True, True)
			pOutReason = Msg
			GoTo Exit_Renamed
		End If
		
		
		If Not Response Is Nothing Then
            ' CustomerTypeCollection must already exist. If it is Nothing, the error goes to Herr
            ' and the add is reported as failed.
            CustomerTypeRet = Response.Detail
            CustomerTypeCollection.Add(CustomerTypeRet)
		End If
		
		CustomerTypeAddSub = True
		
Exit_Renamed: 
		fnDebug("Customer Type Add Sub Exit " & CustomerTypeAddSub & " " & pOutReason, 5, False, True, True)
		Exit Function
Herr: 
		Ern = Err.Number
		Erd = Err.Description
		Msg = "CustomerType Add Sub Com Hdr err=" & Ern & " " & Erd & " " & WhereAT
		' For this error, execution continues at the statement after the one that failed, so
		' processing goes on past that call.
		If Ern = qbErrNotInVer Then
            fnDebug(Msg & " resume next", 5, False, True, True)
			Resume Next
		End If
		If MyTesting Then Stop : Resume
		pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
		' The user's Yes or No answer does not change the result, which stays False.
		Resume Exit_Renamed
	End Function
End Module
