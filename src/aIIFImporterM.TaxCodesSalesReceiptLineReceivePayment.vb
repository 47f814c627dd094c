Option Strict Off
Option Explicit On

Imports Interop.QBFC13
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module aIIFImporterM

#Region "Command Line Version"

	''' <summary>
	''' Sets CustomerSalesTaxCodeRef on pObj. A Y/N taxable flag on the row picks a default code,
	''' and the customer's own code fills in when no code is known. Returns True unless the item is
	''' a subtotal or an error is raised.
	''' </summary>
	Public Function DoTaxCodesOnTrns(pObj As Object,
									Optional ByRef pLine As Boolean = False,
									Optional ByRef pOutReason As String = "") As Boolean

		Dim StateTaxable As String = ""
		Dim StateTaxName As String = ""
		Dim cnt As Integer

		On Error GoTo err_Renamed
		retB = 0

		pOutReason = ""
		' When the accounting package calculates tax, no code is set and the call still succeeds.
		If FormMain.chkQBCalcsTax.Checked Then
			Call fnDebug("Do Tax Codes On Trans CustTax chkQBCalcsTax is checked Code=" & CustTaxCode, 6, False, True, True)
			DoTaxCodesOnTrns = True
			GoTo exit_Renamed
		End If

		' Subtotal items get no tax code, and the result stays False with a reason.
		If ThisItemNdx > -1 Then
			If ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemSubtotalRet Then
				pOutReason = "Type SubTotal"
				GoTo exit_Renamed
			End If
		End If

		StateTaxable = ""
		' Example: flag "Y" with CustTaxCode "" gives DefaultTaxableSalesTaxCode, and "Y" with
		' CustTaxCode "X" gives "X". Flag "N" gives the nontaxable default, and the later check
		' only fills an empty StateTaxable, so that value is kept.
		Call GetFldTrnsNdxIfThere(StateTaxName, fNAMEISTAXABLE, False, B, True)
		If StateTaxName <> "" Then
			If StateTaxName = "Y" Then
				StateTaxable = DefaultTaxableSalesTaxCode
				If CustTaxCode <> "" Then
					StateTaxable = CustTaxCode
				End If
			ElseIf StateTaxName = "N" Then
				StateTaxable = DefaultNonTaxableSalesTaxCode
			End If
		End If

		Call fnDebug("Do Tax Codes On Trans CustTax 111  Code=" & CustTaxCode, 6, False, True, True)
		Call GetIfThere(CustTaxCode, tNdxAR, pgmFTaxCode, TrnsFlds, False, 0, B, True, True, True, True)

		' Whenever ThisCustomerNdx is not -1, the stored customer code replaces StateTaxable, even
		' over a Y/N mapping. A failed lookup is only logged.
		If CustTaxCode = "" Then
			If Not CustomerQueryFromTabOrQB(TheName, "", True, True, CustomerRet, pOutReason) Then
				cnt = cnt
				Call fnDebug("Do Tax Codes On Trans CustTax Customer Not found Code=" & CustTaxCode, 5, False, True, True)
			End If
			If ThisCustomerNdx > -1 Then
				CustTaxCode = CustomerTaxCodeAR(ThisCustomerNdx)
				StateTaxable = CustTaxCode
				Call fnDebug("Do Tax Codes On Trans CustTax 222  Code=" & CustTaxCode, 6, False, True, True)
			End If
		End If
		If CustTaxCode <> "" Then
			If StateTaxable = "" Then StateTaxable = CustTaxCode
		End If

		' StateTaxable may still be empty here. Copying it to CustTaxCode is what carries it to
		' the next row.
		Call QBSetValFN(pObj.CustomerSalesTaxCodeRef, StateTaxable)
		CustTaxCode = StateTaxable

		Call fnDebug("Do Tax Codes On Trans Cust Tax 44444 Code=" & CustTaxCode, 6, False, True, True)

		DoTaxCodesOnTrns = True
exit_Renamed:

		Call fnDebug("Do Tax Codes On Trns exit " & DoTaxCodesOnTrns & " " & pOutReason & " CustTaxCode=" & CustTaxCode, 5, False, True, True)
		Exit Function
err_Renamed:

		Ern = Err.Number
		Erd = Err.Description

		Msg = "Do Taxe Codess On Trns err=" & Ern & " " & Erd
		If MyTesting Then
			Stop
			Resume
		End If
		DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
		' Errors show a dialog and leave through exit_Renamed, so the result is False.
		Resume exit_Renamed
	End Function


	''' <summary>
	''' Reads item, price, amount, memo and extra from the current split row. It either hands tax
	''' rows to DoAutoStax or appends a line to SalesReceiptAdd that DoSalesTrnsLineCommon then
	''' fills in.
	''' </summary>
	Public Function SalesReceiptLineAddSubIIF(ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean

		Dim Price As String
		Dim PriceAsDouble As Double

		Dim ItemExtra As Integer

		On Error GoTo err_Renamed
		retB = 0

		pOutReason = ""
		WhereAT = "SRLASIIF entered " & ThisItemNdx

		Call GetIfThere(Item, sNdxAR, pgmFInvItem, Flds, False, 0, False, True, True, True, True)
		Call GetIfThere(Price, sNdxAR, pgmfPRICE, Flds, False, 0, False, True, True, True, False)
		Dim AmountStr As String
		Call GetIfThere(AmountStr, sNdxAR, pgmfAMOUNT, Flds, False, 0, False, True, True, True, True)

		' Example: "7.5%" becomes "7.5", and "12" becomes Format(12, FormatPrice). Val turns
		' non-numeric text into 0.
		If Right(Price, 1) = "%" Then
			Price = Left(Price, Len(Price) - 1)
		ElseIf Price <> "" Then
			Price = Format(Val(Price), FormatPrice)
		End If
		PriceAsDouble = Val(Price)

		' A blank item is replaced by the settings' blank item and written back to the row so
		' later reads see it. This is skipped when BlankItemWithNoAmtOk is False and both amount
		' and price are zero.
		If Item = "" Then
			If Not ChangeControl.BlankItemWithNoAmtOk Then
				If Val(AmountStr) = 0 Then
					If PriceAsDouble = 0 Then GoTo NotBlankItem
				End If
			End If
			If FormSettings.cboItemBlank.Text <> "" Then
				Item = FormSettings.cboItemBlank.Text
				Call PutFldSNdxIfThere(Item, pgmFInvItem, False)
			End If
		End If
NotBlankItem:

		Call GetIfThere(Desc, sNdxAR, pgmFMemo, Flds, False, 0, False, True, True, True, True)

		Dim Extra As String = Trim(Item & Price & AmountStr & Desc)
		ItemExtra = -777

		If Len(Extra) = 0 Then
			pOutReason = "Item len = 0"
			GoTo exit_Renamed
		Else
			Dim ItemIndex01 As Integer = 0
			' Extra is reused here to hold the row's extra field.
			Call GetIfThere(Extra, sNdxAR, pgmFExtra, Flds, True, 0, False, True, True, True, True)

			' "AUTOSTAX", or "GST"/"PST" when QBCountry is "CA", marks a sales tax row. DoAutoStax
			' gets the price and amount strings plus the transaction amount, and this function
			' then returns its result with reason "AUTOSTAX ---".
			Dim thingBol As Boolean = (Extra = "AUTOSTAX")
			If QBCountry = "CA" AndAlso (Extra = "GST" Or Extra = "PST") Then
				thingBol = True
			End If

			If thingBol Then
				Dim TotAmtStr As String
				Dim oneAmtStr As String
				Call GetIfThere(TotAmtStr, sNdxAR, pgmfPRICE, Flds, False, 0, False, True, True, True, True)
				Call GetIfThere(oneAmtStr, sNdxAR, pgmfAMOUNT, Flds, False, 0, False, True, True, True, True)

				SalesReceiptLineAddSubIIF = DoAutoStax(SalesReceiptAdd, orSalesReceiptLineAdd, SalesReceiptLineAdd, TotAmtStr, oneAmtStr, FixAmt(TrnsFlds(tNdxAR(pgmfAMOUNT)), False, True, True, ""), ItemExtra, "")
				pOutReason = "AUTOSTAX ---"
				GoTo exit_Renamed
			End If

			orSalesReceiptLineAdd = SalesReceiptAdd.ORSalesReceiptLineAddList.Append()

			If ThisItemNdx > -1 Then
				' Group items must go through SalesReceiptLineGroupAdd. LineObj holds whichever
				' line object was chosen, for the common fill routine.
				If ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemGroupRet Then
					WhereAT = "SRLASIIF group"
					SalesReceiptLineGroupAdd = orSalesReceiptLineAdd.SalesReceiptLineGroupAdd
					LineObj = orSalesReceiptLineAdd.SalesReceiptLineGroupAdd
				Else
					WhereAT = "SRLASIIF Not group"
					SalesReceiptLineAdd = orSalesReceiptLineAdd.SalesReceiptLineAdd
					LineObj = orSalesReceiptLineAdd.SalesReceiptLineAdd
				End If
			Else
				SalesReceiptLineAdd = orSalesReceiptLineAdd.SalesReceiptLineAdd
				LineObj = orSalesReceiptLineAdd.SalesReceiptLineAdd
			End If

			If Not DoSalesTrnsLineCommon(LineObj, pCFAR, Nothing, pOutReason) Then
				' Only retB = 2 from the common routine aborts with False. Other failures still
				' end with True.
				If retB = MsgBoxResult.Cancel Then GoTo exit_Renamed
			End If

			If ItemExtra <= 0 Then

			End If
			SalesReceiptLineAddSubIIF = True
		End If
exit_Renamed:

		Call fnDebug("Sales Receipt Line Add Sub IIF Exit " & SalesReceiptLineAddSubIIF & " " & pOutReason, 5, False, True, True)
		Exit Function
err_Renamed:

		Ern = Err.Number
		Erd = Err.Description

		If MyTesting Then
			Stop
			Resume
		End If
		' This error number resumes at the next statement. Any other error shows a dialog and
		' returns False.
		If Err.Number = -2147220725 Then Resume Next
		Msg = "Sales Receipt Line Add Sub IIF Err=" & Ern & " " & Erd
		pOutReason = Msg
		DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
		Resume exit_Renamed
	End Function

	''' <summary>
	''' Adds one ReceivePaymentAdd to RequestMsgSetPayments. With pContinue False it opens the
	''' connection and clears the set first, so the first call of a batch must pass False. Later
	''' calls with True append to the same set, which stops on the first error.
	''' </summary>
	Public Function ReceivePaymentAddSubIIF(Optional ByRef pAutoApply As Boolean = False,
											Optional ByRef pAmt As String = "",
											Optional ByRef pContinue As Boolean = False,
											Optional ByRef pPaymentMethod As String = "",
											Optional ByRef pOutReason As String = "") As Boolean

		Dim AmtStr As String
		Dim PayAmtStr As String
		Dim cnt As Integer

		On Error GoTo err_Renamed
		Call fnDebug("Receive Payment Add Sub IIF " & pAutoApply & " " & pContinue, 5, False, True, True)

		' The substituted name is restored to TheName only on the success path.
		If DoingCMAppliesBol Then
			If UCase(SpecCMName) <> UCase(TrnsFlds(tNdxAR(pgmFName))) Then
				TrnsFlds(tNdxAR(pgmFName)) = SpecCMName
			End If
		End If

		If Not pContinue Then
			If MyTesting Then
				If pAutoApply AndAlso Not FormMain.optRPApplyAuto.Checked Then

				End If
			End If
			Call QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
			RequestMsgSetPayments.ClearRequests()
			RequestMsgSetPayments.Attributes.OnError = ENRqOnError.roeStop
			WhichRequestMsgSet = RequestMsgSetPayments
		End If

		RPDoing = "R"
		PayAmtStr = FixAmt(TrnsFlds(tNdxAR(pgmfAMOUNT)), False, True, True, "")
		If pAmt <> "" Then
			PayAmtStr = pAmt
		End If

		ReceivePaymentAdd = RequestMsgSetPayments.AppendReceivePaymentAddRq()

		Call GetFldSNdxIfThere(AmtStr, pgmFName, False, False, True)
		' Example: "Cust : Job 1" becomes "Cust:Job 1", closing spaces around the colon in a full
		' name.
		AmtStr = Replace(Replace(AmtStr, " :", ":"), ": ", ":")
		Call QBSetVal(ReceivePaymentAdd.CustomerRef.FullName, AmtStr, False, False, False, "", False, False, "")

		Call QBSetValT(ReceivePaymentAdd.TxnDate, pgmFDate, False, False)

		Call GetIfThere(AmtStr, tNdxAR, pgmfDOCNUM, TrnsFlds, False, 0, False, True, True, True, True)
		If Len(AmtStr) > 11 Then
		End If
		Call QBSetVal(ReceivePaymentAdd.RefNumber, AmtStr, False, False, False, "", False, False, "")

LOOPBACK:
		' Example: amount "1234.5" is set as 1234.50. A non-numeric amount shows a dialog and
		' returns False, leaving the already appended request in the set.
		If Not DoingCMAppliesBol Then
			AmtStr = PayAmtStr
			If Not IsNumeric(AmtStr) Then
				Msg = "Receive Payment Add sub IIF - amount not numeric (" & TrnsFlds(tNdxAR(pgmfAMOUNT)) & " row=" & InCntWorkingOn
				DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
				GoTo exit_Renamed
			End If
			ReceivePaymentAdd.TotalAmount.SetValue(CDbl(VB6.Format(AmtStr, "0.00")))
		End If

		' The payment method comes from pPaymentMethod first, then the form's combo, then the
		' row's fPAYMETH field.
		If pPaymentMethod <> "" Then
			Call QBSetVal(ReceivePaymentAdd.PaymentMethodRef.FullName, pPaymentMethod, False, False, False, "", False, False, "")
		Else
			AmtStr = frmMain.cboPaymentMethod.Text
			If AmtStr = "" Then
				Call GetIfThere(AmtStr, tNdxAR, fPAYMETH, TrnsFlds, False, 0, False, True, True, True, True)
			End If
			Call QBSetVal(ReceivePaymentAdd.PaymentMethodRef.FullName, AmtStr, False, False, False, "", False, False, "")
		End If
		Call QBSetValT(ReceivePaymentAdd.Memo, pgmFMemo, False, False)

		Call QBSetValT(ReceivePaymentAdd.DepositToAccountRef.FullName, pgmFAccnt, False, False)

		If FormMain.optRPApplyAuto.Checked OrElse pAutoApply Then
			ReceivePaymentAdd.ORApplyPayment.IsAutoApply.SetValue(True)
			' On a TRNS header row, the AR account is read from nxtFlds, the row after it. The
			' form's AR combo is used only when it is filled and the don't-use-first-split box is
			' checked.
			If Flds(0) = "TRNS" Then
				If FormMain.cboRPAccntAR.Text = "" OrElse (Not FormMain.chkRPDontUse1StSPLAccnt.Checked) Then
					AmtStr = ""
					Call GetIfThere(AmtStr, sNdxAR, pgmFAccnt, nxtFlds, False, 0, False, True, True, True, True)
					Call QBSetVal(ReceivePaymentAdd.ARAccountRef.FullName, AmtStr, False, False, False, "", False, False, "")
				Else
					Call QBSetVal(ReceivePaymentAdd.ARAccountRef.FullName, frmMain.cboRPAccntAR.Text, False, False, False, "", False, False, "")
				End If
			Else
				' On other rows, the row's own account is used, falling back to the AR combo when
				' the row has none.
				Call GetFldSNdxIfThere(AmtStr, pgmFAccnt, False, False, True)
				If AmtStr <> "" Then
					Call QBSetValS(ReceivePaymentAdd.ARAccountRef.FullName, pgmFAccnt, False, False, Nothing, Nothing, False, False)
				Else
					Call QBSetVal(ReceivePaymentAdd.ARAccountRef.FullName, (FormMain.cboRPAccntAR.Text), False, False, False, "", False, False, "")
				End If
			End If
		End If
		' With pAutoApply False, IsAutoApply ends False even when the form option set it True
		' above.
		If Not pAutoApply Then
			If ReceivePaymentAdd.ORApplyPayment.IsAutoApply IsNot Nothing Then
				cnt = cnt
			End If
			ReceivePaymentAdd.ORApplyPayment.IsAutoApply.SetValue(False)
		End If

		WhichRequestMsgSet = RequestMsgSetPayments

		If DoingCMAppliesBol Then
			TrnsFlds(tNdxAR(pgmFName)) = TheName
			SpecCMName = TheName
		End If

		ReceivePaymentAddSubIIF = True
exit_Renamed:

		Call fnDebug("Receive Payment Add Sub IIF Exit " & ReceivePaymentAddSubIIF & " " & pOutReason, 5, False, True, True)
		Exit Function
err_Renamed:

		Ern = Err.Number
		Erd = Err.Description

		Msg = "Receive Payment Add Sub IIF ERR=" & Ern & " " & Erd
		If MyTesting Then
			Stop
			Resume LOOPBACK
		End If
		If MyTesting Then
			Stop
			Resume
		End If
		' Unless the error is that number, the dialog is shown and the function ends returning
		' False, without the exit log.
		If Err.Number = -2147220725 Then Resume Next
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
	End Function

#End Region

End Module
