Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC13

Partial Module qbCommon
	
	
	'sales Tax Line Add
	'sales Line Add
	''' <summary>
	''' These are Object so they stay late-bound: AppendLine tests Quantity and Rate_Renamed with
	''' &gt; 0, RatePercent with &lt;&gt; 0 and ServiceDate with Len.
	''' </summary>
	Public RatePercent As Object
	Public Quantity As Object
	Public Rate_Renamed As Object
	Public ServiceDate As Object
	
	
	' Invoice Datatypes
	
	
	' SalesReceipt types
	
	
	' QBFC Datatypes
	
	' ** SPECIAL *** Modify Invoice - will apply cm if true but ignores all fields except shipvia, invoiced and pending
	Function InvoiceModSub(ByVal pTxnID As String, ByRef pEditSeq As String, Optional ByRef pShipVia As String = "", Optional ByRef pPending As String = "", Optional ByVal pSetCredit As Boolean = False, Optional ByVal pCreditAmt As Double = 0.0, Optional ByVal pCreditTxnID As String = "", Optional ByVal pClear As Boolean = True, Optional ByVal pDoNow As Boolean = True, Optional ByVal pJustDo As Boolean = False, Optional ByVal pSetCreditOverride As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

		Dim I As Integer
		Dim Ndx As Integer
		Dim K As Integer
		Dim Cmts11, Cmts12, Cmts21 As String


		' All runtime errors go to ErrHandler, which reports them and makes the function return
		' False.
		On Error GoTo ErrHandler
		' Logs the module-level TxnID, not pTxnID.
		fnDebug("Invoice Mod Sub " & TxnID & " " & pSetCredit & " now=" & pDoNow & " clear=" & pClear)
		Call QBOpen()

		' QBOpen has already run, but blank input builds nothing and returns the default False
		' with pOutReason "Blanks ".
		If pTxnID = "" Or pEditSeq = "" Then
			' 12/15/08 I like the order here
			pOutReason = "Blanks "

			GoTo ExitFunction
		End If

		' 12/14/08 | pClear Then
		If pClear Then
			' Only pClear starts a fresh request; with pClear False the InvoiceMod from an earlier
			' call is reused and its TxnID and EditSequence are overwritten.
			RequestMsgSet.ClearRequests()
			InvoiceMod = RequestMsgSet.AppendInvoiceModRq()
		End If

		InvoiceMod.TxnID.setValue(pTxnID)
		InvoiceMod.EditSequence.setValue(pEditSeq)


		' set custom fields once per trsn
		If pSetCredit = True Then ' a trsn can have only 1 credit behind it!
			' A credit is attached only when its TxnID is given; the amount is rounded to cents,
			' e.g. 10.456 is applied as 10.46.
			If pCreditTxnID <> "" Then
				SetCredit = InvoiceMod.SetCreditList.Append()
				SetCredit.AppliedAmount.setValue(System.Math.Round(pCreditAmt, 2))
				SetCredit.CreditTxnID.setValue(pCreditTxnID)
				'acme 6/25/11  - only for ca credits. for us, do it here. for ca do it in cm module that writes the cm request
				SetCredit.Override.setValue(pSetCreditOverride)
			ElseIf pSetCredit = True And pCreditTxnID = "" Then
				' 3/5/13
				pOutReason = "Invoice Mod Sub, Set credit but CM TxnID is blank rec#=" & InCntWorkingOn
				' A blank credit TxnID is logged and stored in pOutReason, but the modify still
				' proceeds without a credit and can still return True.
				fnDebug(pOutReason, 5, False, True) ' 3/5/13
			End If
			' else no cm
		End If

		' always do these (optional fields - no fghak)

		QBSetVal(InvoiceMod.ShipMethodRef.FullName, pShipVia)
		If QBCountry = "CA" Then
		End If
		If QBCountry = "US" Then


		End If

		' IsPending is left unset whenever DoingQBOE is True.
		If Not DoingQBOE Then
			QBSetVal(InvoiceMod.IsPending, pPending)
		End If

		' With pDoNow False the request stays unsent and True is returned, so lines can be added
		' and the request sent later.
		If pDoNow = False Then
			InvoiceModSub = True
			GoTo ExitFunction
		End If

		' The result is whatever qbDoRequest reports for sending the queued request.
		InvoiceModSub = qbDoRequest("Invoice Mod")

ExitFunction:
		fnDebug("Invoice Mod sub Exit " & InvoiceModSub & " " & pOutReason)
		Exit Function

ErrHandler:
		Ern = Err.Number
		Erd = Err.Description
        Msg = "Invoice Mod Sub err " & Ern & " " & Erd
		fnDebug(Msg)

		' This error ends quietly with False, skipping both the testing stop and the operator
		' dialog.
		If Ern = qbErrNotInVer Then
			InvoiceModSub = False
            Resume ExitFunction
		End If

		' In testing, execution stops and Resume retries the failing statement.
		If MyTesting Then
			Stop
			Resume
		End If
		' Outside testing, the operator sees the error dialog, and the function then returns
		' False.
		DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
		If MyTesting Then
			Stop
			Resume
		End If
        InvoiceModSub = False
        Resume ExitFunction

	End Function

	''' <summary>
	''' Adds one line change to the current InvoiceMod from the module-level line fields. Nothing
	''' here resets those fields, so values left from a previous line carry over unless the caller
	''' changes them. A blank pLineTxnID leaves TxnLineID unset. The line amount is sent only when
	''' LineAmountDbl is positive.
	''' </summary>
	Private Sub AppendLine(ByVal pLineTxnID As String)

		'UPGRADE_NOTE: Ender was upgraded to Ender_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim Ender_Renamed As String
		Dim DoneIt As Boolean
		Dim frm As frmMain
		frm = FormMain
		DoneIt = False

		' Needs an InvoiceMod from InvoiceModSub; otherwise this raises an error, and this Sub has
		' no error handler.
		orInvoiceLineMod = InvoiceMod.ORInvoiceLineModList.Append
		If Len(pLineTxnID) > 0 Then orInvoiceLineMod.InvoiceLineMod.TxnLineID.setValue(pLineTxnID)


		orInvoiceLineMod.InvoiceLineMod.ItemRef.FullName.setValue(ItemName)
		If Len(Desc) > 0 Then orInvoiceLineMod.InvoiceLineMod.Desc.setValue(Desc)

        ' A zero or negative quantity is left off the line.
        If Quantity > 0 Then orInvoiceLineMod.InvoiceLineMod.Quantity.setValue(Quantity)


		' 10/9/07 prevent divide by 0
        If Rate_Renamed > 0 Then orInvoiceLineMod.InvoiceLineMod.ORRate.Rate.setValue(Rate_Renamed)
        ' Rate is sent only when positive, but RatePercent is sent for any nonzero value,
        ' including a negative one.
        If RatePercent <> 0 Then orInvoiceLineMod.InvoiceLineMod.ORRate.RatePercent.setValue(RatePercent)

		If Len(ClassName) > 0 Then orInvoiceLineMod.InvoiceLineMod.ClassRef.FullName.setValue(ClassName)

		' 12/11/07 force 2 Dec - critical as sales tax uses orig amt to derive % and we have amt can't compute rate w/o fghak
		Ender_Renamed = VB6.Format(LineAmountDbl, "0.00")
		'fix US200109Fix3 JIC
		If (LineAmountDbl) > 0 Then orInvoiceLineMod.InvoiceLineMod.Amount.SetAsString(Ender_Renamed)

		' An empty ServiceDate leaves the field unset.
		If Len(ServiceDate) > 0 Then orInvoiceLineMod.InvoiceLineMod.ServiceDate.setValue(ServiceDate)

		If QBCountry = "CA" Then
		End If
		If QBCountry = "US" Then

			' The sales tax code is set only for US files and only when a name is given.
			If Len(SalesTaxCodeName) > 0 Then orInvoiceLineMod.InvoiceLineMod.SalesTaxCodeRef.FullName.setValue(SalesTaxCodeName)
		End If

		If QBCountry = "CA" Then
		End If

		If QBCountry = "US" Then


		End If

		If QBCountry = "CA" Then
		End If

		If QBCountry = "CA" Then


		End If
		If QBCountry = "CA" Then

		End If

		frm = Nothing
	End Sub
	''' <summary>
	''' Returns True when at least one receipt matched; the matches are left in
	''' SalesReceiptCollection. Of the caller's collections, this function only clears them and
	''' never fills them.
	''' </summary>
	Function SalesReceiptQuerySub(Optional ByRef pCust As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pGetLines As Boolean = True, Optional ByRef pShipMeth As String = "", Optional ByRef pTxnID As String = "", Optional ByRef pGetLinked As Boolean = True, Optional ByRef pFromTxnDate As String = "", Optional ByRef pToTxnDate As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pListID As String = "", Optional ByRef pFromModDate As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pFromRefNo As String = "", Optional ByRef pToRefNo As String = "", Optional ByRef pColTrns As Collection = Nothing, Optional ByRef pColLines As Collection = Nothing, Optional ByRef pColLinked As Collection = Nothing, Optional ByRef pRep As String = "") As Boolean
		Dim Ndx As Integer
		Dim I As Short
		Dim RefNo As String
		Dim FoundIt As Boolean
		Dim RespType As Short
		Dim TxnIDVal As Object
		Dim Ern As Object
		Dim Erd As Object
		Dim frm As frmMain

		frm = FormMain
		On Error GoTo ErrHandler

        '****SPECIAL push BKTrnsLinked
		If Len(pRefNo) = 0 And Len(pTxnID) = 0 Then
			If IsNothing(pColTrns) = False Then
				CollectionClear(pColTrns)
			End If
			If IsNothing(pColLines) = False Then
				CollectionClear(pColLines)
			End If
			If IsNothing(pColLinked) = False Then
				CollectionClear(pColLinked)
			End If

		End If


		Call QBOpen()
' Target for the record-in-use retry; the whole request is rebuilt from scratch on each pass.
Loop1:
		CollectionClear(SalesReceiptCollection)
		RequestMsgSet.ClearRequests()
		SalesReceiptQuery = RequestMsgSet.AppendSalesReceiptQueryRq
		' fghak pcust may be blank
		If Len(pRefNo) > 0 Then SalesReceiptQuery.ORTxnQuery.RefNumberList.Add(pRefNo)
		If Len(pTxnID) > 0 Then SalesReceiptQuery.ORTxnQuery.TxnIDList.Add(pTxnID)
		SalesReceiptQuery.IncludeLineItems.setValue(pGetLines)


		QBAddVal(SalesReceiptQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList, pCust)

		QBSetVal(SalesReceiptQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate, pFromTxnDate)
		QBSetVal(SalesReceiptQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate, pToTxnDate)

		QBSetVal(SalesReceiptQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.FromRefNumber, pFromRefNo)
		QBSetVal(SalesReceiptQuery.ORTxnQuery.TxnFilter.ORRefNumberFilter.RefNumberRangeFilter.ToRefNumber, pToRefNo)

		' Sends the request and waits for the response set.
		ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)

		' The first response's status is saved to the module fields before the loop; Ndx is reused
		' as the loop counter.
		Ndx = ResponseMsgSet.ResponseList.Count
		Response = ResponseMsgSet.ResponseList.GetAt(0)
		StatusCode = Response.StatusCode
		StatusMessage = Response.StatusMessage
		StatusSeverity = Response.StatusSeverity
		SalesReceiptRetList = Response.Detail

		CollectionClear(SalesReceiptCollection)
		For Ndx = 0 To ResponseMsgSet.ResponseList.Count - 1
			Response = ResponseMsgSet.ResponseList.GetAt(Ndx)

            Msg = Response.StatusSeverity & " SalesReceiptQuery" & "Cust " & pCust & ", Status: Code = " & CStr(Response.StatusCode) & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf


			' Status 1 or 500 stops the query at once and returns FoundIt as it stands, which is
			' False on the first response.
			If Response.StatusCode = 1 Or Response.StatusCode = 500 Then
                SalesReceiptQuerySub = FoundIt
                Exit Function
            End If
            ' A non-zero status that is not Info is logged together with the full request and
            ' response XML.
            If Response.StatusCode <> 0 And Response.StatusSeverity <> "Info" Then
                fnDebug(Msg)
                fnDebug("ResponseXML " & ResponseMsgSet.ToXMLString)
                fnDebug("RequestXML " & RequestMsgSet.ToXMLString)

                ' Code 3175 asks the operator: Yes rebuilds and retries from Loop1, No ends the
                ' program, and Cancel returns FoundIt. RefNo is shown only if a receipt was read
                ' before this point.
                If Response.StatusCode = 3175 Then
                    retB = MsgBox("The following record is being used by someone else and must be released." & vbCrLf & RefNo & vbCrLf & Msg & vbCrLf & "Enter YES when record has been released, NO to terminate or CANCEL to skip this update.", MsgBoxStyle.YesNoCancel)
                    If retB = MsgBoxResult.No Then
                        End
                    ElseIf retB = MsgBoxResult.Cancel Then

                        SalesReceiptQuerySub = FoundIt
                        Exit Function
                    End If
                    GoTo Loop1
                End If

                DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                ' If retB holds Cancel at this point, the label reports the cancel and the query
                ' returns FoundIt.
                If retB = MsgBoxResult.Cancel Then

                    FormMain.lblMsg.Text = "Operation Canceled (SRQS2946)"
                    SalesReceiptQuerySub = FoundIt
                    Exit Function

                End If
            ElseIf Response.StatusCode = 0 Then


                RespType = Response.Type.GetValue 'check response type incase it is request type.
                SalesReceiptRetList = Response.Detail
                For I = 0 To SalesReceiptRetList.Count - 1
                    SalesReceiptRet = SalesReceiptRetList.GetAt(I)
                    ' Reference numbers are compared without regard to case, e.g. "ab12" matches
                    ' "AB12"; a mismatch jumps to NextTrns.
                    If pRefNo <> "" Then
                        QBGetVal(SalesReceiptRet.RefNumber, RefNo, , , , ) '7/24/07
                        If UCase(RefNo) <> UCase(pRefNo) Then GoTo NextTrns


                    End If

                    FoundIt = True

                    '9/25/07
                    TxnIDVal = SalesReceiptRet.TxnID.GetValue

                    If SalesReceiptCollection Is Nothing Then SalesReceiptCollection = New Collection
                    ' The collection stores the receipt objects themselves, not their TxnIDs.
                    SalesReceiptCollection.Add(SalesReceiptRet)


NextTrns:
                Next
            End If


		Next
		Response = Nothing
        ' False when no receipt passed the filters.
        SalesReceiptQuerySub = FoundIt

        Exit Function
' The handler never sets the return value, so after an error the function returns False.
ErrHandler:
		Ern = Err.Number
		Erd = Err.Description


		' In testing, execution stops and Resume retries the failing statement.
		If MyTesting Then
			Stop
			Resume
		End If


		Msg = "Sales receipt Query err " & Ern & " " & Erd
		DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
		frm = Nothing
	End Function


End Module
