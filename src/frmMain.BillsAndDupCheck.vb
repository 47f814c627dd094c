Imports Interop.QBFC13

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Validates a bill's TRNS line: the name field must be non-blank and must match a vendor of
	''' any active status. On either failure it reports, asks Yes/No, clears the queued requests and
	''' sets SkipSPLs so the following split lines are not processed; on success it returns with
	''' nothing changed.
	''' </summary>
	Public Sub DoBills()
		'DoCheck stuff
		If Len(TrnsFlds(tNdxAR(pgmFName))) = 0 Then
			Msg = "Bill cannot be done - no name in Trns"
			' The logged text is tab-separated, with the input record counter InCnt in the second
			' field.
			DoErrorsNoReturn(msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
			GoTo DoSPLProc0174
		End If
		
		If Not VendorQuerySub(TrnsFlds(tNdxAR(pgmFName)), "", "", ENActiveStatus.asAll, Nothing, Nothing, "", "", "", "", "") Then
			Msg = "Vendor for Bill Not found, Vendor=" & TrnsFlds(tNdxAR(pgmFName)) & ", rec#=" & InCnt
			DoErrorsNoReturn(msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
			
			GoTo DoSPLProc0174
		End If
		
		Exit Sub
		
DoSPLProc0174: 
		' Clearing the request set drops anything already built for this transaction, so it is
		' never sent.
		RequestMsgSet.ClearRequests()
		SkipSPLs = True
		
	End Sub
	
	''' <summary>
	''' Closes the transaction buffered in saveAR with an ENDTRNS line, prefixed SKIPPING when
	''' SkippingBol is set. If bad transactions are being written and this one was skipped, it
	''' writes all buffered lines to the error file and empties the buffer. SkippingBol is always
	''' cleared on exit.
	''' </summary>
	Public Sub DoSaveS()
		Dim I As Integer
		Dim J As String
		
		If saveNdx > 0 Then
			' Grows the buffer so slot saveNdx exists, keeping one spare slot beyond it.
			If saveNdx >= UBound(saveAR) Then ReDim Preserve saveAR(saveNdx + 1)
			
			If SkippingBol Then
				saveAR(saveNdx) = "SKIPPING" & vbTab & "ENDTRNS"
			Else
				saveAR(saveNdx) = "ENDTRNS"
			End If
			
			saveNdx = saveNdx + 1
			
			If chkWriteBadTrans.Checked Then
				' Only skipped transactions are written and reset here; otherwise saveAR and
				' saveNdx are left as they are.
				If SkipSPLs Then 'none written - nothing to write
					' HdrWritten makes the TRNS and SPL headers go out once; if tHdr is empty, the
					' flag stays False and a later call tries again.
					If Not HdrWritten Then
						'Write original headers
						If Len(tHdr) > 0 Then
							Call WriteErr(tHdr, False, False)
							Call WriteErr(sHdr, False, False) 'one for sub-transaction headers
							HdrWritten = True
						End If
					End If
					For I = 0 To saveNdx - 1
						J = saveAR(I)
						If J <> vbNullString Then
							If SkippingBol Then
								' The check on the existing prefix stops lines such as the ENDTRNS
								' line built above from being prefixed twice; empty lines are
								' written unchanged.
								If Strings.Left(J, Len("SKIPPING")) <> "SKIPPING" Then J = "SKIPPING" & vbTab & J
							End If
						End If
						
						WriteErr(J, False, True)
					Next I
					If thisPV >= 7 Then
					End If
					' ReDim without Preserve discards the written lines, and saveNdx restarts at
					' slot 0 for the next transaction.
					ReDim saveAR(saveNdx + 1)
					saveNdx = 0
				End If
			End If
		End If
		SkippingBol = False
	End Sub
	
	''' <summary>
	''' Maps the current record's TRNSTYPE to one QBFC transaction-type filter and looks up ref
	''' number pNo. It returns True only when the lookup finds it. When pGetNames is set, it fills
	''' pOutNamesAR with each hit's entity full name, in list order. pOutReason always gets an
	''' explanation, and every path, including errors, ends at the shared exit that logs the result.
	''' </summary>
	Public Function TransQuerySub(ByRef pNo As String, Optional ByRef pOutNamesAR() As String = Nothing, Optional ByVal pGetNames As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
		Dim pType As String
		Dim pOutList As Collection
		On Error GoTo TransQuerySub_Error
		Dim optns(0) As ENTxnTypeFilter
		Dim s As String
		Dim i As Integer
		Dim GotIt As String = ""
		
		' Resetting to one element first means callers get an array back even when pNo is blank or
		' nothing is found.
		ReDim pOutNamesAR(0)
		If pNo = "" Then
			pOutReason = "No is blank "
		Else
			GetIfThere(pType, tNdxAR, pgmFTRNSTYPE, TrnsFlds, True, 0, False, True, True, True, True)
			' Several spellings share a filter, e.g. "CHECK" and "CHEQUE" both give ttfCheck;
			' Invoice and TaxInvoice are compared as values, not literals.
			Select Case pType
				Case Invoice, TaxInvoice
					optns(0) = ENTxnTypeFilter.ttfInvoice
				Case "SALESORD", "Sales Order", "SALESORDER"
					optns(0) = ENTxnTypeFilter.ttfSalesOrder
				Case "CASH SALE"
					optns(0) = ENTxnTypeFilter.ttfSalesReceipt
				Case "ESTIMATE"
					optns(0) = ENTxnTypeFilter.ttfEstimate
				Case "CREDIT MEMO"
					optns(0) = ENTxnTypeFilter.ttfCreditMemo
				Case "PAYMENT"
					optns(0) = ENTxnTypeFilter.ttfReceivePayment
				Case "CHECK", "CHEQUE"
					optns(0) = ENTxnTypeFilter.ttfCheck
				Case "BILLPMT"
					optns(0) = ENTxnTypeFilter.ttfBillPaymentCheck
				Case "BILL", "EXPENSE"
					optns(0) = ENTxnTypeFilter.ttfBill
				Case "ITEMRECEIPT"
					optns(0) = ENTxnTypeFilter.ttfItemReceipt
				Case "GENERAL JOURNAL"
				Case "PURCHORD"
					optns(0) = ENTxnTypeFilter.ttfPurchaseOrder
				Case "CREDIT CARD", "CCARD CREDIT"
					optns(0) = ENTxnTypeFilter.ttfCreditCardCharge
				Case "CREDITCARDCREDIT"
					optns(0) = ENTxnTypeFilter.ttfCreditCardCredit
				Case "DEPOSIT"
					optns(0) = ENTxnTypeFilter.ttfInvoice
				Case "TRANSFER"
					optns(0) = ENTxnTypeFilter.ttfTransfer
				Case Else
					pOutReason = "Case else"
			End Select
			
			If Not TransactionQuerySub(GotIt, pNo, True, "", "", True, "", "", "", "", "", "", "", "", "", "", optns, pOutList, Nothing, Nothing, True, "", "", "") Then
				pOutReason = "Ref No (" & pNo & ") not found in transactions  cannot issue refund without a sale Name=" & GotIt & " Record#=" & InCntWorkingOn
			Else
				If pGetNames Then
					' Collection items are 1-based, so item i+1 fills slot i; three hits fill
					' slots 0 to 2.
					ReDim pOutNamesAR(pOutList.Count - 1)
					For i = 0 To pOutList.Count - 1
						TransactionRet = pOutList(i + 1)
						QBGetVal(TransactionRet.EntityRef.FullName, pOutNamesAR(i), False, False, False, False)
					Next 
				End If
				
				pOutReason = "Ref No (" & pNo & ") found in transactions    Name=" & GotIt & " Names=" & Join(pOutNamesAR, " | ")
				TransQuerySub = True
			End If
		End If
' Shared exit for the normal and error paths; it logs the result, the reason and the hit count at
' debug level 5.
DoSPLProc0174: 
		
		s = " Nothing"
		If Not pOutList Is Nothing Then
			If pOutList.Count > 0 Then
				s = " count=" & pOutList.Count
			End If
		End If
		Call fnDebug("Trans Query Sub Exit " & TransQuerySub & " " & pOutReason & " Type=" & pType & s, 5, False, True, True)
		
		Exit Function
		
TransQuerySub_Error: 
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Trans Query sub err=" & Ern & " " & Erd
		' In testing mode the handler breaks into the debugger and retries the failing line;
		' otherwise the error text becomes pOutReason and the user is asked.
		If MyTesting Then
			Stop
			Resume 'for debug
		End If
		pOutReason = Msg
		DoErrorsNoReturnStd(msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
		
		' Resuming at the exit keeps the debug log; the function then returns False unless it had
		' already been set True.
		Resume DoSPLProc0174
	End Function
	
	''' <summary>
	''' Returns True when pNo is already used by a transaction of the same group and that hit counts
	''' as a duplicate; SkipSPLs then tells whether the record is skipped. It returns False when
	''' checks are off, the type is exempt, the number is blank or unused, or the user accepts a
	''' same-name duplicate.
	''' </summary>
	Public Function DoDupCheck(ByRef pNo As String, Optional ByRef pOutReason As String = "") As Boolean
		Dim tType As String = ""
		Dim TxIn As Boolean
		Dim DupTxt As String
		Dim SeverityTxt As String = ""
		Dim FoundCheckList As Short
		Dim Name, NameUP As String
		Dim TradNames() As String
		
		On Error GoTo DoDupCheck_Error
		
		Name = ""
		
		' Clearing retB means the later tests for Cancel (2) and No (7) can only react to a dialog
		' shown during this call.
		retB = 0
		
		' With all four groups set to None, no query is made and the result is False.
		If optDupBillsNone.Checked And optDupChecksNone.Checked And optDupPOsNone.Checked And optDupReceivablesNone.Checked Then
			GoTo DoDupCheckX 'skip all checks out
		End If
		
		GetIfThere(tType, tNdxAR, pgmFTRNSTYPE, TrnsFlds, True, 0, False, True, True, True, True)
		
		If pNo = "" Then 'chk comes in without num/refnumber
			GoTo DoDupCheckX
		End If
		
		TxIn = False
		GetIfThere(Name, tNdxAR, pgmFName, TrnsFlds, True, 0, False, True, True, True, True)
		
		' Each group takes TxIn from its same-name box and severity from its options. Exempt types
		' leave with False. Unknown types are logged, then queried with TxIn False and an empty
		' severity.
		Select Case tType
			Case Invoice, TaxInvoice, "SALESORD", "Sales Order", "SALESORDER", "CASH SALE", "ESTIMATE"
				If optDupReceivablesNone.Checked Then
					GoTo DoDupCheckX
				Else
					TxIn = chkDupReceivablesSameName.Checked
					SeverityTxt = "WARNING"
					If optDupReceivablesErr.Checked Then
						SeverityTxt = "ERROR"
					ElseIf optDupReceivablesInfo.Checked Then 
						SeverityTxt = "INFO"
					End If
				End If
			Case "DEPOSIT"
				GoTo DoDupCheckX
			Case "TRANSFER"
				GoTo DoDupCheckX
			Case "PAYMENT"
				GoTo DoDupCheckX
			Case "CREDIT MEMO"
				GoTo DoDupCheckX
			Case "BILL", "EXPENSE"
				TxIn = chkDupBillsSameName.Checked
				If optDupBillsNone.Checked Then
					GoTo DoDupCheckX
				Else
					SeverityTxt = "WARNING"
					If optDupBillsErr.Checked Then
						SeverityTxt = "ERROR"
					ElseIf optDupBillsInfo.Checked Then 
						SeverityTxt = "INFO"
					End If
				End If
			Case "PURCHORD"
				If optDupPOsNone.Checked Then
					GoTo DoDupCheckX
				Else
					TxIn = chkDuPOsSameName.Checked
					SeverityTxt = "WARNING"
					If optDupPOsErr.Checked Then
						SeverityTxt = "ERROR"
					ElseIf optDupPOsInfo.Checked Then 
						SeverityTxt = "INFO"
					End If
				End If
			Case "BILLPMT", "CHECK", "CHEQUE"
				If optDupChecksNone.Checked Then
					GoTo DoDupCheckX
				Else
					TxIn = chkDupBillsSameName.Checked
					SeverityTxt = "WARNING"
					If optDupChecksErr.Checked Then
						SeverityTxt = "ERROR"
					ElseIf optDupChecksInfo.Checked Then 
						SeverityTxt = "INFO"
					End If
				End If
			Case "ITEMRECEIPT", "GENERAL JOURNAL", "CREDIT CARD"
				GoTo DoDupCheckX
			Case Else
				Call fnDebug("Do Dup Check - unknown type " & tType, 5, False, True, True)
		End Select
		
		DoDupCheck = TransQuerySub(pNo, TradNames, TxIn, pOutReason)
		If DoDupCheck Then
			' When names are not required to match, or the record has no name, any hit is a
			' duplicate.
			If (Not TxIn) OrElse (Name = "") Then
				Msg = "Duplicate " & tType & " Number " & pNo & ", Name=" & Name & ", rec#=" & InCnt - 1
				DupTxt = SeverityTxt & vbTab & pNo & vbTab & vbTab & Msg
				DoErrorsNoReturn(msg, DupTxt, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
				If retB = MsgBoxResult.Cancel Then 'Cancel 'no return b/c I want to save the button click to globals to handle
					lblMsg.Text = "Operation Canceled (DDC123)"
					SetCtls(1)
				ElseIf SeverityTxt = "ERROR" Then 
					WriteErr(Msg & "Bypassed ", False, False)
					SkipSPLs = True
				End If
			ElseIf TradNames Is Nothing Then 
				' in this case I do a query and it says exists but Trnsactionquery with names doesn't come back with anything
				'rare case
				Call fnDebug("Do Dup Check - Not found but same docnum Tr Names is Nothing ", 5, False, True, True)
				DoDupCheck = False ' so as to not process this doubtful case since we can't get the name
			Else
				
				' Returned names are uppercased and compared with the record's name, and the first
				' non-empty match decides; for names "ACME" and "BETA", record name "BETA" matches
				' at index 1.
				For FoundCheckList = 0 To UBound(TradNames)
					NameUP = UCase(TradNames(FoundCheckList))
					If NameUP = Name Then
						If NameUP <> vbNullString Then
							Msg = "Duplicate " & tType & " Number(s) " & pNo & ", Name=" & Name & ", rec#=" & InCnt - 1 & vbCrLf & vbCrLf & "Import it?" & vbCrLf
							DupTxt = SeverityTxt & vbTab & pNo & vbTab & vbTab & Msg
							DoErrorsNoReturn(msg, DupTxt, "YES to continue and import, NO to Skip this transaction, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, - 44, False, False, True, True)
							If retB = MsgBoxResult.Cancel Then 'Cancel 'no return b/c I want to save the button click to globals to handle
								lblMsg.Text = "Operation Canceled (DDC124)"
								SetCtls(1)
								GoTo DoDupCheckX
							End If
							' For WARNING or INFO, Yes returns False so the record imports; No, or
							' any ERROR, logs it and skips the split lines while returning True.
							If SeverityTxt = "ERROR" OrElse retB = MsgBoxResult.No Then
								ErrLogFldBldWriteSub(Msg, InCntWorkingOn, pNo, SeverityTxt, pNo, TheAmt, True, True)
								
								SkipSPLs = True
							Else
								DoDupCheck = False
							End If
							GoTo DoDupCheckX
						End If
					End If
				Next FoundCheckList
				' No name matched, so the same number under another name is not treated as a
				' duplicate.
				DoDupCheck = False
			End If
		End If
		
DoDupCheckX: 
		
		Call fnDebug("Do Dup CHeck exit " & DoDupCheck & " " & pOutReason & " RefNo=" & pNo & " Names=" & Join(TradNames, ";"), 5, False, True, True)
		
		Exit Function
DoDupCheck_Error: 
		
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Do Dup Check err=" & Ern & " " & Erd
		If MyTesting Then
			Stop
			Resume 'for debug
		End If
		' Runtime errors are reported as CRITICAL, then the code resumes at the exit so the result
		' logged is whatever DoDupCheck held.
		DoErrorsNoReturnStd(msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
		
		Resume DoDupCheckX
	End Function
End Class
