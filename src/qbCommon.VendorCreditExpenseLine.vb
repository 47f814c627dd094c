Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Module qbCommon
	
	''' <summary>
	''' pRequestMsgSet must be supplied: with the default Nothing, ClearRequests raises an error
	''' that goes to the handler. If the first letter of pAdmd, in any case, is "M", a Mod request
	''' is appended; any other letter appends an Add request. pObjOut returns that request for the
	''' caller to fill.
	''' </summary>
	Public Function GetItemOrirFromString2(ByVal pString As String, Optional ByRef pRequestMsgSet As Interop.QBFC13.IMsgSetRequest = Nothing, Optional ByRef pObjOut As Object = Nothing, Optional ByVal pAdmd As String = "M") As Interop.QBFC13.ENORItemRet
        
        ' The -1 survives only when the handler reports an error and the function falls through; a
        ' string with no match returns Whati's -3.
        GetItemOrirFromString2 = System.Enum.ToObject(GetType(Interop.QBFC13.ENORItemRet), -1)
		ModName = "Get Item OrirFromString"
		On Error GoTo EndIt
		Dim Validx As Integer
        Dim sAMD As String = UCase(VB.Left(pAdmd, 1))
        Dim Whati As Interop.QBFC13.ENORItemRet = -3
		pObjOut = Nothing
		Dim Temp As String
		Temp = UCase(pString)
		' Clearing first leaves the new item request as the only request in the set; roeContinue
		' lets the remaining requests run if one fails.
		pRequestMsgSet.ClearRequests()
		pRequestMsgSet.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
		' Matching is a case-insensitive substring test, and the first name in this order wins.
		' For example, "<ItemServiceRet>" becomes "<ITEMSERVICERET>" and gives oriItemServiceRet
		' plus an ItemService Mod or Add request.
		If InStr(Temp, "ITEMINVENTORYASSEMBLYRET") <> 0 Then
			Whati = Interop.QBFC13.ENORItemRet.oriItemInventoryAssemblyRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemInventoryAssemblyModRq() Else pObjOut = pRequestMsgSet.AppendItemInventoryAssemblyAddRq()
		ElseIf InStr(Temp, "ITEMDISCOUNTRET") <> 0 Then
			Whati = Interop.QBFC13.ENORItemRet.oriItemDiscountRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemDiscountModRq() Else pObjOut = pRequestMsgSet.AppendItemDiscountAddRq()
        ElseIf InStr(Temp, "ITEMGROUPRET") <> 0 Then
            Whati = Interop.QBFC13.ENORItemRet.oriItemGroupRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemGroupModRq() Else pObjOut = pRequestMsgSet.AppendItemGroupAddRq()
        ElseIf InStr(Temp, "ITEMINVENTORYRET") <> 0 Then
            Whati = Interop.QBFC13.ENORItemRet.oriItemInventoryRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemInventoryModRq() Else pObjOut = pRequestMsgSet.AppendItemInventoryAddRq()
        ElseIf InStr(Temp, "ITEMOTHERCHARGERET") <> 0 Then
            Whati = Interop.QBFC13.ENORItemRet.oriItemOtherChargeRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemOtherChargeModRq() Else pObjOut = pRequestMsgSet.AppendItemOtherChargeAddRq()
        ElseIf InStr(Temp, "ITEMNONINVENTORYRET") <> 0 Then
            Whati = Interop.QBFC13.ENORItemRet.oriItemNonInventoryRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemNonInventoryModRq() Else pObjOut = pRequestMsgSet.AppendItemNonInventoryAddRq()
        ElseIf InStr(Temp, "ITEMPAYMENTRET") <> 0 Then
            Whati = Interop.QBFC13.ENORItemRet.oriItemPaymentRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemPaymentModRq() Else pObjOut = pRequestMsgSet.AppendItemPaymentAddRq()
        ElseIf InStr(Temp, "ITEMSALESTAXRET") <> 0 Then
            Whati = Interop.QBFC13.ENORItemRet.oriItemSalesTaxRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemSalesTaxModRq() Else pObjOut = pRequestMsgSet.AppendItemSalesTaxAddRq()
        ElseIf InStr(Temp, "ITEMSALESTAXGROUPRET") <> 0 Then
            Whati = Interop.QBFC13.ENORItemRet.oriItemSalesTaxGroupRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemSalesTaxGroupModRq() Else pObjOut = pRequestMsgSet.AppendItemSalesTaxGroupAddRq()
        ElseIf InStr(Temp, "ITEMSERVICERET") <> 0 Then
            Whati = Interop.QBFC13.ENORItemRet.oriItemServiceRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemServiceModRq() Else pObjOut = pRequestMsgSet.AppendItemServiceAddRq()
        ElseIf InStr(Temp, "ITEMSUBTOTALRET") <> 0 Then
            Whati = Interop.QBFC13.ENORItemRet.oriItemSubtotalRet
            If sAMD = "M" Then pObjOut = pRequestMsgSet.AppendItemSubtotalModRq() Else pObjOut = pRequestMsgSet.AppendItemSubtotalAddRq()
        Else
            ' With no match, pObjOut stays Nothing and -3 is returned.
            Validx = Validx
        End If
        pObjOut = pObjOut
        GetItemOrirFromString2 = Whati
        Exit Function
EndIt: 
		Ern = Err.Number
		Erd = Err.Description
		' With these codes, a failing Append or assignment is skipped and the next statement runs,
		' so pObjOut may be left Nothing.
		If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
		Msg = ModName & " err " & Ern & " " & Erd & " " & pString
		' In testing mode the debugger stops, and Resume retries the failing statement.
		If MyTesting Then
			Stop
			Resume
		End If
        ' After the report the function ends and returns -1.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function
	
    ''' <summary>
    ''' Uses the same matching order as GetItemOrirFromString2 but builds no request. Here a string
    ''' with no match returns -1, not -3.
    ''' </summary>
    Public Function GetItemOrirFromString(ByRef pString As String) As Interop.QBFC13.ENORItemRet
        GetItemOrirFromString = System.Enum.ToObject(GetType(Interop.QBFC13.ENORItemRet), -1)
		' WhereAT records progress so the error message shows how far the function got.
		WhereAT = "GIORIR starting"
		On Error GoTo EndIt
		Dim Temp As String
		Temp = UCase(pString)
		If InStr(Temp, "ITEMINVENTORYASSEMBLYRET") <> 0 Then
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemInventoryAssemblyRet
		ElseIf InStr(Temp, "ITEMDISCOUNTRET") <> 0 Then 
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemDiscountRet
		ElseIf InStr(Temp, "ITEMGROUPRET") <> 0 Then 
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemGroupRet
		ElseIf InStr(Temp, "ITEMINVENTORYRET") <> 0 Then 
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemInventoryRet
		ElseIf InStr(Temp, "ITEMOTHERCHARGERET") <> 0 Then 
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemOtherChargeRet
		ElseIf InStr(Temp, "ITEMNONINVENTORYRET") <> 0 Then 
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemNonInventoryRet
		ElseIf InStr(Temp, "ITEMPAYMENTRET") <> 0 Then 
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemPaymentRet
		ElseIf InStr(Temp, "ITEMSALESTAXRET") <> 0 Then 
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemSalesTaxRet
		ElseIf InStr(Temp, "ITEMSALESTAXGROUPRET") <> 0 Then 
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemSalesTaxGroupRet
		ElseIf InStr(Temp, "ITEMSERVICERET") <> 0 Then 
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemServiceRet
		ElseIf InStr(Temp, "ITEMSUBTOTALRET") <> 0 Then 
			GetItemOrirFromString = Interop.QBFC13.ENORItemRet.oriItemSubtotalRet
		End If
		WhereAT = "GIORIR Ending"
		Exit Function
EndIt: 
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Get Item Orir From String Err=" & Ern & " " & Erd & " " & WhereAT
		If MyTesting Then
			Stop
			Resume
		End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function
	
	''' <summary>
	''' Opens the connection through QBOpen, resets the chosen message set and appends one vendor
	''' credit. It then sets the vendor, AP account, date, memo and reference number. Returns True
	''' when it reaches the end, including after skipped 438/qbErrNotInVer errors. Returns False
	''' after any other reported error.
	''' </summary>
	Function VendorCreditAddSub(ByRef pName As String, Optional ByRef pTxnDate As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pMemo As String = "", Optional ByRef pTerms As String = "", Optional ByRef pToPrint As Object = Nothing, Optional ByRef pAccntPayable As String = "", Optional ByRef pRequestMsgSet As Object = Nothing, Optional ByRef pDueDate As String = "") As Boolean
		On Error GoTo EndIt
		Dim WhichRequestMsgSet As Interop.QBFC13.IMsgSetRequest
		WhichRequestMsgSet = RequestMsgSetPurchase
		If Not IsNothing(pRequestMsgSet) Then WhichRequestMsgSet = pRequestMsgSet
		
		Doing = "L"
		QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")
		' ClearRequests drops any earlier requests in this set, so the vendor credit is the only
		' request in it.
		WhichRequestMsgSet.ClearRequests()
		WhichRequestMsgSet.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
		
		' Kept in the module field so the caller can pass it on, for example to ExpenseLineAddSub.
		VendorCreditAdd = WhichRequestMsgSet.AppendVendorCreditAddRq
        QBSetVal(VendorCreditAdd.VendorRef.FullName, pName, False, False, False, "", False, False, "")
		QBSetVal(VendorCreditAdd.APAccountRef.FullName, pAccntPayable, False, False, False, "", False, False, "")
        QBSetVal(VendorCreditAdd.TxnDate, pTxnDate, False, False, False, "", False, False, "")
		QBSetVal(VendorCreditAdd.Memo, pMemo, False, False, False, "", False, False, "")
		QBSetVal(VendorCreditAdd.RefNumber, pRefNo, False, False, False, "", False, False, "")
        VendorCreditAddSub = True
        Exit Function
EndIt: 
		Ern = Err.Number
		Erd = Err.Description
        Msg = "VendorCredit Add Sub Err=" & Ern & " " & Erd & " " & WhereAT
        ' In testing mode this stops before the skippable-code check, so even 438 errors break
        ' into the debugger.
        If MyTesting Then
            Stop
            Resume
        End If
        If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
		Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
		
	End Function
	
	''' <summary>
	''' Appends one expense line to pObj, which is late-bound and must expose ExpenseLineAddList and
	''' Type. Sets the account, memo, amount, class, customer and billable status. Returns True on
	''' success. On error it returns False and puts the error text in pOutReason.
	''' </summary>
	Function ExpenseLineAddSub(ByRef pAmt As String, ByVal pObj As Object, Optional ByRef pMemo As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pClass As String = "", Optional ByRef pCust As String = "", Optional ByRef pBillable As String = "", Optional ByRef pOutReason As String = "") As Boolean
		pOutReason = ""
		Dim AmtFormatted As String
		Dim Billable As Interop.QBFC13.ENBillableStatus
		Dim TempBillable As String
		Dim Tf As frmMain
		Tf = aIIFImporterM.FormMain
		On Error GoTo EndIt
		ExpenseLineAdd = pObj.ExpenseLineAddList.Append

        QBSetVal(ExpenseLineAdd.AccountRef.FullName, pAccnt, False, False, False, "", False, False, "")

		QBSetVal(ExpenseLineAdd.Memo, pMemo, False, False, False, "", False, False, "")

        ' An empty amount leaves Amount unset; otherwise the value cleaned by FixVal is what gets
        ' passed to SetValue.
        If pAmt <> "" Then
            D = FixVal(pAmt, False, True)
            If pAmt <> "" Then
                AmtFormatted = VB6.Format(D, FormatAmt)
                ExpenseLineAdd.Amount.SetValue(D)
            End If
        End If
        QBSetVal(ExpenseLineAdd.ClassRef.FullName, pClass, False, False, False, "", False, False, "")
        QBSetVal(ExpenseLineAdd.CustomerRef.FullName, pCust, False, False, False, "", False, False, "")
        QBSetVal(ExpenseLineAdd.Memo, pMemo, False, False, False, "", False, False, "")
		
		' The first letter picks the status: "Yes" gives "Y" and bsBillable, and "false" gives "F"
		' and keeps bsNotBillable. Any other non-empty text is converted straight to the enum, and
		' text that is not numeric raises an error.
		Billable = Interop.QBFC13.ENBillableStatus.bsNotBillable
		TempBillable = UCase(VB.Left(pBillable, 1))
		If pBillable <> "" Then
			If TempBillable = "Y" Or TempBillable = "T" Then
				Billable = Interop.QBFC13.ENBillableStatus.bsBillable
			ElseIf TempBillable = "N" Or TempBillable = "F" Then 
			Else
				Billable = pBillable
			End If
            ' Billable status is set only when pObj's type string starts with "B". An empty
            ' pBillable skips this step entirely.
            If VB.Left(pObj.Type.GetAsString, 1) = "B" Then ExpenseLineAdd.BillableStatus.SetValue(Billable)
		End If
		
		ExpenseLineAddSub = True
		
' Shared exit: it logs the result and the reason after success, and again after an error reaches
' it through Resume L1.
L1: 
        fnDebug("Expense Line Add Sub Exit " & ExpenseLineAddSub & ", Reason=" & pOutReason, 5, False, True, True)
		Exit Function
EndIt: 
		Ern = Err.Number
		Erd = Err.Description
		pOutReason = "Expense Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAT
		' In testing mode this stops and then exits without reporting, so the result is False.
		If MyTesting Then
			Stop
			Exit Function
			Resume
		End If
        ' After the user is told, control returns to L1 so the failure is logged before exit.
        DoErrorsNoReturnStd(pOutReason, ErrorToString(), "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume L1
        Tf = Nothing

	End Function
	
End Module
