Option Strict Off
Option Explicit On
Imports Interop.QBFC13

Partial Module qbCommon
	
	'Globals
	'wonder if i need one for sales receipt and one for invoice
	'creweate a coll? of which to prepare, what class to add, and, etc?
	
	''' <summary>
	''' bUseQBFC always ends True. The three XMLRP flags are assigned only for the six listed
	''' country codes. For any other QBCountry, such as "FR", they keep whatever values they held
	''' before the call.
	''' </summary>
	Public Function SetQBSDKMode() As Object 'sets the flag for the qbsdk versions as specified on the cmd line or in syscfg
		
		fnDebug("Set QBSDK Mod Entered ", 5, False, True, True)
		
		'here were going to set whether we use a broken xmlrp worker or not and
		'whether we use use quickbooks sdk (which doesnt talk to quickbook online at all) or xmlrpc
		'this is all controlled by the QBCountry
		
		'bUseQBFC is false now if not we will use the xmlrpclib to go thru the quickbook
		'bUseQBFC and bOriginalXMLRP as false then we use the xmlrpc broken worker in qb 12 over xml
		
		With FormMain
			
			bUseQBFC = True
			
			Select Case QBCountry
				Case "US", "CA", "UK" 'these sync with QBFC and BMConnSvr
					bUseQBFC = True
					bUseXMLRP1 = False
					bUseXMLRP2 = False
					bUseXMLRP2Conn2 = True
				Case "AU", "NZ", "SN"
					bUseQBFC = True
					bUseXMLRP1 = False
					bUseXMLRP2 = False
					bUseXMLRP2Conn2 = False
			End Select
			
		End With
		fnDebug("Set QBSDK Mod exit " & QBCountry & "/" & bUseQBFC & "/" & bUseXMLRP1 & "/" & bUseXMLRP2 & "/" & bUseXMLRP2Conn2, 5, False, True, True)
		
	End Function
	
	''' <summary>
	''' Returns True only when at least one ship method came back. Names go into pAR and the
	''' IShipMethodRet objects go into pCol, and both are emptied at entry. pOutReason explains a
	''' False result only for QBO mode or a trapped error.
	''' </summary>
	Public Function ShipMethodQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pActive As String = "", Optional ByRef pAR() As String = Nothing, Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutReason As String = "") As Boolean
		'modCommonsrc.BAS: Ship Method Query
		
		On Error GoTo ErrorHandler
		
		Dim lErr As Integer
		
		Dim oTheName As Object
		Dim sShipName As String
		Dim i As Short
		'shipmethodquery
		Dim ResponseList As IResponseList
		
		fnDebug("Ship Method Query Sub Entered " & pName & ", " & pListID, 5, False, True, True)
		
		' Redimming here makes pAR a one-element array even when the caller passed nothing, so the
		' IsNothing checks below see an array.
		ReDim pAR(0)
		CollectionClear(pCol)
		
		' QBO mode returns False before any connection is opened.
		If DoingQBOE Then
			pOutReason = "QBO does not support "
			GoTo Cleanup
		End If
		
		' If the connection cannot be opened, this jumps past the exit log and returns False, with
		' pOutReason left as the caller set it.
		If Not QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "") Then GoTo EarlyExit
		RequestMsgSet.ClearRequests()
		ShipMethodQuery = RequestMsgSet.AppendShipMethodQueryRq
		' A ListID takes precedence over a name. The active-status filter is applied only when
		' neither a ListID nor a name is given, so that case lists methods by status alone.
		If Len(pListID) = 0 Then
			If Len(pName) = 0 Then
				QBSetVal(ShipMethodQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
			End If
			QBAddVal(ShipMethodQuery.ORListQuery.FullNameList, pName, False)
		Else
			QBAddVal(ShipMethodQuery.ORListQuery.ListIDList, pListID, False)
		End If
		
		ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
		
		' Only the first response feeds Msg and the status globals. The loop below walks every
		' response.
		Response = ResponseMsgSet.ResponseList.GetAt(0)
		Msg = Response.Type.GetAsString & " Status: Code = " & CStr(Response.StatusCode) & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
		StatusCode = Response.StatusCode
		StatusMessage = Response.StatusMessage
		
		' SELECT CASE statuscode (must be 0 for a successful response)
		' CASE -1: Stop program -- there was a Stop on Error status in the msg set
		' CASE 0: Good -- at least some of the returns have information, but may be partially complete
		' CASE 1: No response was returned for the top level requests
		' CASE 300: Invalid parameters
		' subcase 8011 list id doesnt exist (istransient+status type = deleted?
		' Case 500: Internal QB error not attributable to bad input (this should be reported)
		' Case 501: Not supported because the request is not supported by this version of QB
		' maybe they are using au = qbc
		' CASE 1030: End of data from QBFC iterator
		If Response.StatusCode = 0 Then
		ElseIf Response.StatusCode <> 1 Then 'The ship method does not exist or was deleted
			If Response.StatusCode = 300 Then
				'InvalidParameters
			ElseIf StatusCode <> 1030 Then 'paging should either go till a 1 or 
				If DoingQBOE Then
					fnDebug(Msg, 5, False, True, True)
					fnDebug("ResponseXML " & ResponseMsgSet.ToXMLString(), 5, False, True, True)
					fnDebug("RequestXML " & RequestMsgSet.ToXMLString(), 5, False, True, True)
					DoErrorsNoReturn(Msg & vbCrLf & "YES to continue, NO to terminate", "ERROR" & vbTab & pName & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
				End If
			End If
		End If
		
		ResponseList = ResponseMsgSet.ResponseList
		
		For lErr = 0 To ResponseList.Count - 1
			Response = ResponseList.GetAt(lErr)
			' A status of 530 is accepted here alongside 0, so its detail is read as well.
			If Response.StatusCode = 0 Or Response.StatusCode = 530 Then
				If Not Response.Detail Is Nothing Then
					
					' Only ship method query responses are unpacked. Any other response type in
					' the list is ignored.
					Select Case CShort(Response.Type.GetValue())
						Case ENResponseType.rtShipMethodQueryRs
							ShipMethodRetList = Response.Detail
							If Not IsNothing(pAR) Then
								' The array is sized to Count plus one, so the last slot stays
								' empty. For example, 3 methods give indices 0 to 3, with index 3
								' left blank.
								ReDim pAR(ShipMethodRetList.Count)
							End If
							
							For i = 0 To ShipMethodRetList.Count - 1
								ShipMethodRet = ShipMethodRetList.GetAt(i)
								
								ListID = ShipMethodRet.ListID.GetValue
								EditSequence = ShipMethodRet.EditSequence.GetValue
								QBGetVal(ShipMethodRet.Type, oTheName, False, False, False, False)
								sShipName = ShipMethodRet.Name.GetValue
								' The caller receives the raw returned objects, so it can read any
								' field, not just the name.
								If Not IsNothing(pCol) Then pCol.Add(ShipMethodRet)
								If Not IsNothing(pAR) Then pAR(i) = sShipName
								ShipMethodQuerySub = True
							Next 
					End Select
				End If
			End If
		Next 
		
Cleanup: 
		' After a loop that ran, i equals the number of methods read, so 3 methods log cnt=3. If
		' nothing was read, i stays 0.
		fnDebug("Ship Method Query Sub Exit Cnt=" & CStr(i) & ShipMethodQuerySub & " " & pOutReason & " cnt=" & CStr(i), 5, False, True, True)
		
EarlyExit: 
		Exit Function
		
' The error handler records the message in pOutReason and asks the user whether to continue. It
' then resumes at Cleanup, so the function returns whatever result was set before the error.
ErrorHandler: 
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Ship Method Query Sub Err=" & Ern & " " & Erd
		' In testing mode, execution stops and the failing line is retried.
		If MyTesting Then
			Stop
			Resume
		End If
		pOutReason = Msg
		
		'faApr2808: moved to the end because of whatlistid bug.. most batches can get errors but continue
		'these are ones where you manually add some entries before the bacth.. and it contains missing lists etc
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
		Resume Cleanup
	End Function
	
	'Depreciated
	Public Function CreditCardDecode() As String
		CreditCardDecode = ""
	End Function
	
	''' <summary>
	''' Fills one credit memo add request in RequestMsgSetCM from the parameters and the current
	''' transaction's fields, then returns True, or False when the user cancels at a bad date. This
	''' function only appends the request; it never sends it.
	''' </summary>
	Public Function CreditMemoAddSub(ByVal pName As String, ByVal pAccnt As String, ByVal pDate As String, ByVal pDocNum As String, Optional ByVal pClass As String = "", Optional ByVal pTerms As String = "", Optional ByVal pMemo As String = "", Optional ByVal pTemplate As String = "", Optional ByVal pDuedate As String = "", Optional ByVal pToPrint As String = "", Optional ByVal pToEmail As String = "") As Boolean
		Dim Dat As String
		Dim strTheDate As String
		Dim sDateMsg As String
		Dim bSetToEmail As Boolean
		Dim nSharpOut As Integer
		Dim sTaxAbleCodeToUse As Object
		Dim sNonTaxAbleCodeToUse As Object
		Dim strTrnsRep As String
		
		QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
		
		'faJAN0210 put in the right sdk name.. oops!
		On Error GoTo CreditMemoAddSubErr
		
		RequestMsgSetCM.ClearRequests()
		' roeStop makes QuickBooks stop at the first failing request in the set and drop the rest.
		RequestMsgSetCM.Attributes.OnError = ENRqOnError.roeStop
		
		'Set the method on the add request object
		CreditMemoAdd = RequestMsgSetCM.AppendCreditMemoAddRq
		
		' fill in the add request aggregate
		'if its a custom field and it errors should we just tell 1 time?
		'This tells QB how to handle that error if it occurs
		'roeStop tells QuickBooks to stop processing the request list immediately if
		'an error occurs. All other requests will be ôtossed overboard.ö
		'roeContinue tells QuickBooks to continue processing the other requests in the list. When
		'this error mode is set, the ResponseList will be the same size as the number of
		'requests in the request list.
		'roeStopOnError 2 Same as roeStop, with one exception: Errors of the ôstop-on-errorö
		'severity are not treated as errors.
		'after this its going to ne called what you say
		
		With CreditMemoAdd
			QBSetVal(.CustomerRef.FullName, pName, False, False, False, "", False, False, "")
			
			'lets see if we can pickup date if not set
			Dat = pDate
			strTheDate = ""
			
			' The date picker's value replaces pDate when the transaction-date box is checked, or
			' in QBO mode when no date was given. For example, in QBO mode, a pDate of "01/05" is
			' kept and an empty pDate takes the picker's date.
			If (Dat = "" AndAlso DoingQBOE) OrElse FormMain.chkTransDate.Checked Then
				Dat = FormMain.dtpTrnsDate.Text
			End If
			' An empty date skips FixDate, so TxnDate is passed an empty string.
			If Dat <> "" Then
				If Not FixDate(strTheDate, Dat, False, sDateMsg) Then
					DoErrorsNoReturnCancelStop(sDateMsg, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & sDateMsg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
					' If retB holds Cancel after the prompt, the function returns False and leaves
					' the request with only the customer filled in.
					If retB = MsgBoxResult.Cancel Then Return False
				End If
			End If
			
			QBSetVal(.TxnDate, strTheDate, False, False, False, "", False, False, "")
			QBSetVal(.RefNumber, pDocNum, False, False, False, "", False, False, "")
			QBSetVal(.ClassRef.FullName, pClass, False, False, False, "", False, False, "")
			QBSetVal(.ARAccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
			
			' The bill address comes from the pgmfADDR fields and the ship address from the
			' pgmfSADDR fields of the current transaction.
			DoTrnsAddr(.BillAddress, pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5)
			DoTrnsAddr(.ShipAddress, pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5)
			
			QBSetVal(.TermsRef.FullName, pTerms, False, False, False, "", False, False, "")
			QBSetVal(.DueDate, pDuedate, False, False, False, "", False, False, "")
			
			' strTheDate is reused here as scratch space for the rep field read from the
			' transaction row.
			GetIfThere(strTheDate, tNdxAR, pgmfREP, TrnsFlds, False, 0, False, True, True, True, True)
			strTrnsRep = ""
			If Len(strTheDate) > 0 Then
				' The rep name is reduced to initials, or copied unchanged, before it is set as
				' the sales rep reference. If the row has no rep, an empty string is passed
				' instead.
				If GetRepInits(strTrnsRep, strTheDate) Then
				End If
			End If
			QBSetVal(.SalesRepRef.FullName, strTrnsRep, False, False, False, "", False, False, "")
			
			QBSetVal(.FOB, fFOB, False, False, False, "", False, False, "")
			
			' An index of -1 means the file has no ship date column, so ShipDate is only set when
			' that column exists.
			If tNdxAR(fSHIPDATE) > -1 Then
				strTrnsRep = FixDate(strTheDate, Flds(tNdxAR(fSHIPDATE)), False, "")
				QBSetVal(.ShipDate, strTheDate, False, False, False, "", False, False, "")
			End If
			If QBCountry = "US" Then
				'lets see if fax and phone are numeric 123 ...format it so that if numeric we add (122)-222-2222 etc (9 is tel)
			End If
			
			QBSetVal(.Memo, pMemo, False, False, False, "", False, False, "")
			
			GetIfThere(strTheDate, tNdxAR, pgmFINVMEMO, TrnsFlds, False, 0, False, True, True, True, True)
			strTheDate = Replace(strTheDate, ":", ";")
			If strTheDate <> "" Then
				'NOTE IS = THE CR CARD MAXED WITH NOTE
				nSharpOut = nSharpOut
			End If
			QBSetVal(.IsToBePrinted, pToPrint, False, False, False, "", False, False, "")
			bSetToEmail = FormMain.chkSetToEmail.Checked 'this gets updated later 'DE
			If tNdxAR(fToSend) > -1 Then
				If TrnsFlds(tNdxAR(fToSend)) = "Y" Then
					bSetToEmail = True 'this is printing envelope for the sales receipt ("TO Send" = "Letter")
					'THIS FLAGS TO CR TO EMAIL instead of print
				Else
					bSetToEmail = False
				End If
			End If
			QBSetVal(.IsToBeEmailed, pToEmail, False, False, False, "", False, False, "")
			
			If True Or QBCountry = "US" Then
				sTaxAbleCodeToUse = DefaultTaxableSalesTaxCode '"Tax" 'in uk the silly have a 2 default codes
				sNonTaxAbleCodeToUse = DefaultNonTaxableSalesTaxCode '"Non"
				strTheDate = ""
				If PaySalesTax > -1 Then
					strTheDate = sTaxAbleCodeToUse
					GetIfThere(strTrnsRep, tNdxAR, fNAMEISTAXABLE, TrnsFlds, True, 0, False, True, True, True, True)
					If strTrnsRep = "Y" Then
						strTheDate = sTaxAbleCodeToUse
					Else
						strTheDate = sNonTaxAbleCodeToUse
					End If
				End If
				' The template reference is set only outside QBO mode.
				If Not DoingQBOE Then 'this is not supported by qboe
					QBSetVal(.TemplateRef.FullName, pTemplate, False, False, False, "", False, False, "") ' TemplateRefXML "Custom Sales Receipt"
				End If
			End If
		End With
		
		Return True
		
CreditMemoAddSubErr: 
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Credit memo add sub iif err=" & Ern & " " & Erd
		' Fields that are missing in the connected version are only logged. Resume Next then
		' continues with the following assignment.
		If Ern = qbErrNotInVer Then 'The field &1 does not exist in version &2
			fnDebug(Msg, 5, False, True, True) 'not in this ver dont tell them
			Resume Next
		End If
		If MyTesting Then
			Stop
			Resume
		End If
		' Any other error is shown to the user with Yes, No and Cancel choices.
		DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
	End Function
	
	''' <summary>
	''' Returns True on every path. When chkDontRepConvert is checked, pRep is copied unchanged.
	''' Otherwise, the result is either the text after a second colon or the first letter of each
	''' space-separated word.
	''' </summary>
	Public Function GetRepInits(ByRef pTo As String, ByRef pRep As String) As Boolean
		'(File1.iif separatorRW.bas): converts a full rep name to its initials
		Dim n As Integer
		Dim a As Integer
		Dim B As Integer
		Dim c As Integer
		Dim s() As String
		Dim Sret As String
		
		
		If FormMain.chkDontRepConvert.Checked Then
			pTo = pRep
			GetRepInits = True
		Else
			' With a colon present, pTo becomes everything after the second colon. For "X:12:JD",
			' n=2, a=5 and B=2, so pTo becomes "JD".
			n = InStr(pRep, ":")
			'get inits first
			pTo = ""
			If n > 0 Then
				a = InStr(n + 1, pRep, ":")
				' With no second colon, a points one past the end of the string, so Mid returns
				' nothing. For example, "Sales:JD" yields an empty pTo.
				If a = 0 Then a = Len(pRep) + 1
				B = a - n - 1
				c = Val(Mid(pRep, n + 1, B))
				' When two colons are adjacent, as in "A::JD", B is 0 and pTo stays empty.
				If B > 0 Then
					pTo = Mid(pRep, a + 1)
				End If
				GetRepInits = True
			Else
				' Each word is cut to its first letter. "John Smith" becomes "JS", and the empty
				' pieces left by double spaces add nothing. An empty name gives an empty result.
				s = Split(pRep, " ")
				c = UBound(s, 1)
				For a = 0 To c
					s(a) = Trim(Left(s(a), 1))
				Next 
				Sret = Trim(Join(s, ""))
				pTo = Sret
				GetRepInits = True
			End If
			
		End If
		fnDebug("Get Rep Inits exit " & GetRepInits & " was=" & pRep & " to=" & pTo, 5, False, True, True)
	End Function
	
	''' <summary>
	''' Performs the same conversion as GetRepInits, but ignores chkDontRepConvert and takes Object
	''' arguments. Under Option Strict Off those arguments are bound at run time. It always returns
	''' True.
	''' </summary>
	Public Function GetRepInitsTI(ByRef pTo As Object, ByRef pRep As Object) As Boolean
		'(System.bas): converts a full rep name to its initials
		Dim n As Integer
		Dim a As Integer
		Dim B As Integer
		Dim c As Integer
		Dim s() As String
		Dim Sret As String
		
		n = InStr(pRep, ":")
		'get inits first
		GetRepInitsTI = False
		pTo = ""
		If n > 0 Then
			' Colon handling matches GetRepInits: "X:12:JD" gives "JD", while a name with only one
			' colon, or with two adjacent colons, gives an empty string.
			a = InStr(n + 1, pRep, ":")
			If a = 0 Then a = Len(pRep) + 1
			B = a - n - 1
			c = Val(Mid(pRep, n + 1, B))
			If B > 0 Then
				pTo = Mid(pRep, a + 1)
			End If
			GetRepInitsTI = True
		Else
			' Without a colon, the first letter of each space-separated word is joined, so "Mary
			' Ann Lee" gives "MAL".
			s = Split(pRep, " ")
			c = UBound(s, 1)
			For a = 0 To c
				s(a) = Trim(Left(s(a), 1))
			Next 
			Sret = Trim(Join(s, ""))
			pTo = Sret
			GetRepInitsTI = True
		End If
	End Function
End Module
