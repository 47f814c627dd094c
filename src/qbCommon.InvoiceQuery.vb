Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC13

Partial Module qbCommon

	'Error variables


	''' <summary>
	''' Returns True once a page's Detail has been read. It returns False on any non-zero status
	''' other than 530, and also when Detail is Nothing, because Exit Function skips setting the
	''' result and the exit log. The ByRef pOut values report the last TxnID and EditSequence seen
	''' and the reason for a failure.
	''' </summary>
	Public Function InvoiceQuerySub(Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pGetLines As Boolean = True, Optional pShipMeth As String = "", Optional pTxnID As String = "", Optional pGetLinked As Boolean = True, Optional pFromTxnDate As String = "", Optional pToTxnDate As String = "", Optional ByVal pFromModDateTime As String = "", Optional ByVal pToModDateTime As String = "", Optional ByVal pAccnt As String = "", Optional ByVal pPaidStatus As ENPaidStatus = Nothing, Optional ByVal pTxnIDAR() As String = Nothing, Optional ByVal pDoCollection As Boolean = False, Optional ByVal pUseIteration As Boolean = True, Optional pIterationMax As Short = 500, Optional ByVal pWithChildren As Boolean = False, Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional pLogResponseToDebug As Boolean = False, Optional ByRef pRefNoAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean

		'20170830 added pIterationMax
		'20130211 add ToModDateTime onwards
		' 20121220   add a PaidStatus param
		' 2/9/2011 Added pFromModDateTime

		'lines included if pGetLines True

		'Error 530 is if the are no records.

		Dim pIndex As Object
		Dim pBool As Boolean
		Dim j As Long
		Dim idx As Object

		Dim pUseIterator As Boolean
		Dim j1 As Long
		Dim oDEName As String
		Dim oDEType As Interop.QBFC13.ENDataExtType
		Dim oDEValue As String

		Dim pIteratorID As String

		Dim myRefNoExists As Boolean
		Dim myTxnIDARExists As Boolean
		Dim k As Long
		Dim m As Long
		Dim oOwner As String
		Dim pRequestXML As Object

		' Every runtime error from here on, including QBFC COM errors, jumps to subErr.
		On Error GoTo subErr
		pOutReason = ""
		pOutEditSequence = ""
		pOutTxnID = ""

		Dim pAr As String = ""
		' The joined reference numbers are used only for the debug line. The flag steers every
		' later branch away from the filter query and the iterator.
		If Not pRefNoAR Is Nothing Then  '20150708
			If pRefNoAR.Length > 0 Then
				pAr = Join(pRefNoAR, "|")
				myRefNoExists = True
			End If
		End If

		fnDebug("Invoice Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ",  RefAR=" & pAr & " " & MyTesting, 5, False, True, True)

		' Paging is possible only for broad queries. For example, with no name, reference numbers
		' or transaction IDs and pIterationMax = 500, the iterator is chosen unless paging was
		' disabled.
		If pUseIteration = True And pIterationMax > 0 And bIterationNotSupported = False And pName = "" And pRefNo = "" And pTxnID = "" And IsNothing(pTxnIDAR) And myRefNoExists = False Then
			'use iterator- this will replace use of pUseIteration
			pUseIterator = True
		Else
			pUseIterator = False
		End If

		If Len(pRefNo) = 0 And Len(pTxnID) = 0 And myRefNoExists = False Then
			CollectionClear(InvoiceCollection) '20150403
		End If


		If pDoCollection = True Then
			CollectionClear(InvoiceCollection)
			CollectionClear(InvoiceLineCollection)
		End If

		' IsArray is False for Nothing. Only the first element is tested, so an array whose first
		' entry is blank is ignored completely.
		If IsArray(pTxnIDAR) Then
			If pTxnIDAR(0) <> "" Then
				myTxnIDARExists = True
			End If
		End If

		QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

		'**Step 1 - STATE the REQUEST
		RequestMsgSetQ.ClearRequests()

		'Set request-level option

		RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeContinue

		'Adding an InvoiceQuery
		InvoiceQuery = RequestMsgSetQ.AppendInvoiceQueryRq
		' The filter is filled in only when no transaction IDs or reference numbers are given.
		' Those lists are the other branches of the same OR choice.
		InvoiceFilter = InvoiceQuery.ORInvoiceQuery.InvoiceFilter

		'**Step 2 - ADD any OPTIONS

		If pTxnID = "" And pRefNo = "" And myRefNoExists = False Then
			' The account filter is used only on broad queries. Specific lookups check the account
			' after the results come back (see 315).
			QBSetVal(InvoiceFilter.AccountFilter.ORAccountFilter.FullNameWithChildren, pAccnt, False, False, False, "", False, False, "")
		End If

		' Blank entries in the ID array are skipped rather than sent.
		If myTxnIDARExists Then
			For j1 = 0 To UBound(pTxnIDAR)
				pAr = pTxnIDAR(j1)
				If pAr <> "" Then
					InvoiceQuery.ORInvoiceQuery.TxnIDList.Add(pAr)
				End If
			Next
		Else
			If Len(pTxnID) > 0 Then
				'200513 new facility to specify pTxnID
				QBAddVal(InvoiceQuery.ORInvoiceQuery.TxnIDList, pTxnID, False)
			Else
				' pTxnID is already known to be empty here, so this is simply the test for "no
				' reference numbers".
				If Len(pRefNo) = 0 And Len(pTxnID) = 0 And myRefNoExists = False Then

					CollectionClear(InvoiceLineCollection)

					'Collection of line items for later
					If Len(pFromTxnDate) > 0 And Len(pToTxnDate) > 0 Then
						' When the dates are reversed, the user chooses whether to go on.
						' Continuing sets To equal to From, so only the From day is queried.
						If CDate(pFromTxnDate) > CDate(pToTxnDate) Then
							Msg = "From Date (" & pFromTxnDate & ")> To Date (" & pToTxnDate & "), only From Date used. Click YES to Continue NO to terminate. "
							fnDebug(Msg, 5, False, True, True)
							retB = MsgBox(Msg & "YES to continue, NO to terminate", vbYesNo, "IIFImporter2")
							' 7 is the value of MsgBoxResult.No.
							If retB = MsgBoxResult.No Then
								CloseEnd()
							End If
							pToTxnDate = pFromTxnDate
						End If

					End If


					' The transaction-date range wins. The modified-date range is used only when
					' both transaction dates are empty.
					If pFromTxnDate <> "" Or pToTxnDate <> "" Then
						If pFromTxnDate <> "" Then
							InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(CDate(pFromTxnDate))
						End If
						If pToTxnDate <> "" Then
							InvoiceFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(CDate(pToTxnDate))
						End If
					ElseIf pFromModDateTime <> "" Or pToModDateTime <> "" Then
						'20130211 add ToModDateTime onwards

						QBSetVal(InvoiceFilter.ORDateRangeFilter.ModifiedDateRangeFilter.FromModifiedDate, pFromModDateTime, False, False, False, "", False, False, False)
						QBSetVal(InvoiceFilter.ORDateRangeFilter.ModifiedDateRangeFilter.ToModifiedDate, pToModDateTime, False, False, False, "", False, False, False)
					End If

				Else
					If myRefNoExists Then
						For m = 0 To pRefNoAR.Length - 1
							If pRefNoAR(m) <> "" Then
								InvoiceQuery.ORInvoiceQuery.RefNumberList().Add(pRefNoAR(m))
							End If
						Next
					Else
						InvoiceQuery.ORInvoiceQuery.RefNumberList.Add(pRefNo)
					End If
				End If

			End If
		End If

		If pGetLines = True Then
			InvoiceQuery.IncludeLineItems.SetValue(True)
		End If

		' The paid status is set on every query except reference-number and transaction-ID
		' lookups. When it is left out it is the enum's zero value.
		If Len(pRefNo) = 0 And myRefNoExists = 0 And Len(pTxnID) = 0 And Not myTxnIDARExists Then  '20150708 added myRefNoExists

			InvoiceQuery.ORInvoiceQuery.InvoiceFilter.PaidStatus.SetValue(pPaidStatus)

		End If

		' The customer filter is used only without reference numbers or transaction IDs. FullNameWithChildren also
		' matches sub-entries of the customer. With reference numbers, the name is checked after
		' the results come back (see 333).
		If Len(pName) > 0 Then
			If Len(pRefNo) = 0 Then
				If myRefNoExists = 0 And Len(pTxnID) = 0 And Not myTxnIDARExists Then  '20150708
					If pWithChildren = True Then
						InvoiceQuery.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameWithChildren.SetValue(pName)
					Else
						QBAddVal(InvoiceQuery.ORInvoiceQuery.InvoiceFilter.EntityFilter.OREntityFilter.FullNameList, pName, False)
					End If
				End If
			End If
		End If

		' This makes the final iterator choice: any name or reference number turns it off. The
		' empty branch leaves the choice made at 105 unchanged.
		If pName = "" Then
			If pRefNo <> "" Then  '20150708
				pUseIterator = False
			ElseIf myRefNoExists = 0 Then


			Else
				pUseIterator = False
			End If
		Else
			pUseIterator = False
		End If

		pRequestXML = RequestMsgSetQ.ToXMLString

		' The first page starts the iterator with an empty ID and caps the page size at
		' pIterationMax.
		If pUseIterator Then
			Ern = 0
			InvoiceQuery.iterator.SetValue(ENiterator.itStart)

			If Ern = 0 Then
				InvoiceQuery.iteratorID.SetEmpty()

				If Ern = 0 Then
					InvoiceQuery.ORInvoiceQuery.InvoiceFilter.MaxReturned.SetValue(pIterationMax) '20170830 changed to pIter
				End If
			Else
				'for some reason this cos has failed
				pUseIterator = False
			End If
		End If

		pIteratorID = ""
		' Starting at 1 makes the loop run at least once. Without the iterator, Exit Do ends it
		' after one pass.
		Dim myRemainingCount As Integer = 1
		With aIIFImporterM.FormMain
			Do While myRemainingCount <> 0
				' Owner ID 0 is added to each request as it is built. Its data extensions come
				' back in the DataExtRetList read at 427.
				InvoiceQuery.OwnerIDList.Add(0)

				ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
				If pLogResponseToDebug Then
					If Not ResponseMsgSetQ Is Nothing Then
						fnDebug("Invoice Query Sub Logging response" & vbNewLine & ResponseMsgSetQ.ToXMLString, 5, False, True, True)
					Else
						fnDebug("Invoice Query Sub Logging response is nothing", 5, False, True, True)
					End If
				End If
				'save for later use when using iterator
				rsList = ResponseMsgSetQ.ResponseList
				' Only one query is appended, so only the first response is read.
				Response = rsList.GetAt(0)
				StatusCode = Response.StatusCode
				StatusMessage = Response.StatusMessage
				If DoingQBOE Then
					' For QBOE, status 1030 jumps straight to the exit and returns False.
					If StatusCode = 1030 Then
						GoTo skipDebug
					End If
				End If
				If Response.StatusCode <> 0 Then
					If StatusCode = 530 Then
						'no records, carry on
					Else
						' Status 1 is reported as "nothing found". Other codes show a message box
						' unless the severity is "warn". Both cases return False.
						If Response.StatusCode = 1 Then
							Msg = "No invoices were found within  range"
							pOutReason = Msg & " " & StatusCode & " " & StatusMessage
							fnDebug("Invoice Query Sub " & Msg, 5, False, True, True)
						Else
							Msg = "Error occurred.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
							pOutReason = Msg
							If LCase(Response.StatusSeverity) <> "warn" Then
								MsgBox(Msg, MsgBoxStyle.Exclamation, "Message from QuickBooks")
							End If
						End If
						pBool = False
						GoTo skipDebug
					End If
				End If
				InvoiceRetList = Response.Detail
				If InvoiceRetList Is Nothing Then
					Exit Function
				End If

				fnDebug("Invoice Query Sub count=" & InvoiceRetList.Count, 5, False, True, True)

				idx = 0
				pBool = True
				For pIndex = 0 To InvoiceRetList.Count - 1
					InvoiceRet = InvoiceRetList.GetAt(pIndex)

					' This filter runs after the query, and only for ID or reference lookups. It
					' compares the AR account full name case-insensitively.
					If pAccnt <> "" Then
						If pTxnID <> "" Or pRefNo <> "" Or myRefNoExists Then
							QBGetValFN(InvoiceRet.ARAccountRef, pAr, False, False)
							If UCase(pAr) <> UCase(pAccnt) Then
								GoTo NextinvoiceRet
							End If
						End If

					End If


					' An invoice whose ship method equals pShipMeth is left out of the
					' collections.
					If Len(pShipMeth) > 0 Then
						QBGetValFN(InvoiceRet.ShipMethodRef, pAr, False, False)
						If UCase(pAr) = UCase(pShipMeth) Then
							GoTo skip1
						End If
					End If

					If pName <> "" Then
						If pRefNo <> "" Or myRefNoExists Then
							'20150708
							QBGetValFN(InvoiceRet.CustomerRef, pAr, False, False)
							' A customer matches on its full name or on the part before the first
							' colon. For example, pName "Smith" matches "Smith:Job1".
							sAR = Split(pAr, ":")
							sarCnt = UBound(sAR)

							If UCase(pAr) <> UCase(pName) Then
								If UCase(pName) <> UCase(sAR(0)) Then
									GoTo skip1
								End If
							End If
						End If
					End If

					If InvoiceCollection Is Nothing Then
						InvoiceCollection = New Collection
					End If

					' Broad queries key each invoice by TxnID and update the out values. Specific
					' lookups store invoices only when pDoCollection is set, and without a key.
					If Len(pRefNo) = 0 And Len(pTxnID) = 0 And myRefNoExists = False Then
						'20150708
						TxnID = InvoiceRet.TxnID.GetValue
						EditSequence = InvoiceRet.EditSequence.GetValue
						pOutTxnID = InvoiceRet.TxnID.GetValue
						pOutEditSequence = InvoiceRet.EditSequence.GetValue

						InvoiceCollection.Add(InvoiceRet, TxnID)

					Else
						If pDoCollection = True Then
							InvoiceCollection.Add(InvoiceRet)
						End If
					End If

					On Error GoTo subErr
					If InvoiceRet.LinkedTxnList Is Nothing Then
					Else

						For k = 0 To InvoiceRet.LinkedTxnList.Count - 1
							Dim oLinkedTxn As Interop.QBFC13.ILinkedTxn = InvoiceRet.LinkedTxnList.GetAt(k)
							If oLinkedTxn.TxnType.GetValue = ENTxnType.ttReceivePayment Then

							End If
						Next
					End If

					If InvoiceRet.ORInvoiceLineRetList Is Nothing Then
					Else

						For j = 0 To InvoiceRet.ORInvoiceLineRetList.Count - 1

							If InvoiceRet.ORInvoiceLineRetList.Count <= 0 Or j < 0 Then
								Msg = "Invoice Query Sub Line Count <=0"
								fnDebug(Msg, 5, False, True, True)
								retB = MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
								CloseEnd()
							End If

							Item = ""

							orInvoiceLineRet = InvoiceRet.ORInvoiceLineRetList.GetAt(j)


							' A line is checked for Nothing first, because a line that is a group
							' has no InvoiceLineRet.
							If Len(TxnLineID) = 0 AndAlso Not orInvoiceLineRet.InvoiceLineRet Is Nothing Then
								TxnLineID = orInvoiceLineRet.InvoiceLineRet.TxnLineID.GetValue
							End If
							If Not orInvoiceLineRet.InvoiceLineRet Is Nothing Then
								If Not orInvoiceLineRet.InvoiceLineRet.ItemRef Is Nothing Then
									Item = orInvoiceLineRet.InvoiceLineRet.ItemRef.FullName.GetValue
								End If

								If InvoiceLineCollection Is Nothing Then
									InvoiceLineCollection = New Collection

								End If
								InvoiceLineCollection.Add(orInvoiceLineRet)

								Qty = ""
							End If


							' idx counts lines across every invoice on this page. Going past 30000
							' only writes a log entry, once per line.
							idx = idx + 1
							If idx > 30000 Then
								Msg = "Invoice Query Sub Next Line Loop encountered"
								fnDebug(Msg, 5, False, True, True)
							End If


						Next
					End If

					' After the line loop, orInvoiceLineRet holds the last line read. If this
					' invoice had no lines, it still holds one from an earlier invoice. Only that
					' line's data extensions are read, and only into local variables.
					If Not orInvoiceLineRet Is Nothing Then
						If Not orInvoiceLineRet.InvoiceLineRet Is Nothing Then
							If Not orInvoiceLineRet.InvoiceLineRet.DataExtRetList Is Nothing Then
								For j1 = 0 To orInvoiceLineRet.InvoiceLineRet.DataExtRetList.Count - 1
									Dim temp1 As Interop.QBFC13.IDataExtRet = orInvoiceLineRet.InvoiceLineRet.DataExtRetList.GetAt(j1)
									If Not temp1.OwnerID Is Nothing Then
										oOwner = temp1.OwnerID.GetValue
									End If
									oDEName = temp1.DataExtName.GetValue
									oDEType = temp1.DataExtType.GetValue
									oDEValue = temp1.DataExtValue.GetValue
								Next
							End If
						End If
					End If

' Both skip targets land here and move on to the next invoice.
NextinvoiceRet:
skip1:
				Next

				' Later pages are built from scratch: itContinue, the saved iteratorID and the
				' same page size. No filter fields are set on them, and OnError is now roeStop.
				If pUseIterator = True Then
					pIteratorID = Response.iteratorID
					' For example, 1200 invoices in pages of 500 arrive as 500, 500 and 200, with
					' remaining counts of 700, 200 and 0. Zero ends the loop.
					myRemainingCount = Response.iteratorRemainingCount
					RequestMsgSetQ.ClearRequests()

					'Set request-level option

					RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeStop
					InvoiceQuery = RequestMsgSetQ.AppendInvoiceQueryRq
					InvoiceQuery.iterator.SetValue(ENiterator.itContinue)
					InvoiceQuery.iteratorID.SetValue(pIteratorID)
					InvoiceQuery.ORInvoiceQuery.InvoiceFilter.MaxReturned.SetValue(pIterationMax) '20170830 changed to pIter
				Else
					Exit Do
				End If
			Loop
		End With
skipDebug:
Finsub2:

		' Both the normal path and the handler's Resume reach this log line and return pBool as it
		' stands at that point.
		fnDebug("Invoice Query Sub Exit " & pBool & " " & pOutReason, 5, False, True, True)

		Return pBool

subErr:

		' The message includes the error number and description and the last TxnID and
		' EditSequence captured, so the failing invoice can be found.
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Invoice Query Sub err=" & Ern & " " & Erd & ", rec#=" & InCnt & " txnid=" & pOutTxnID & " EditSequence=" & pOutEditSequence

		' While testing, execution stops in the debugger, and Resume retries the line that failed.
		If MyTesting Then
			Stop
			Resume
			Resume Finsub2

		End If
		pOutReason = Msg

		' Logging the request XML shows exactly which filters were sent when the error happened.
		If Not RequestMsgSetQ Is Nothing Then
			fnDebug(RequestMsgSetQ.ToXMLString, 5, False, True, True)
		Else
			fnDebug("Request Msg Set Q is nothing ", 5, False, True, True)
		End If

		DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)

		' After the user has been notified, the method exits through Finsub2, so a failure returns
		' False.
		pBool = False
		Resume Finsub2

	End Function


End Module
