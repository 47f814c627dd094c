Imports Interop

Partial Module qbCommon

	''' <summary>
	''' Adds one employee and returns True only when the company file answers with status code 0;
	''' pOutReason, pOutListID and pOutEditSequence are ByRef outputs that carry the outcome back to
	''' the caller.
	''' </summary>
	Public Function EmployeeAddSub(ByRef pName As String, Optional ByRef pAddObj As Object = Nothing, Optional ByRef pAddrAR As Object = Nothing, Optional ByRef pPhone As String = "", Optional ByRef pPhone2 As String = "", Optional ByRef pFName As String = "", Optional ByRef pLName As String = "", Optional ByRef pMName As String = "", Optional ByRef pEmail As String = "", Optional ByRef pFax As String = "", Optional ByRef pSSN As String = "", Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean
		Dim pS1 As String
		Dim i As Short
		Dim purpose As String

		' Any runtime error, including a late-bound member that pAddObj lacks, jumps to the
		' handler at the end of the function.
		On Error GoTo QbEmployeeAddSubErr

		' The outputs are reset first, so a caller never reads an id, version or reason left over
		' from an earlier call.
		pOutReason = ""
		pOutListID = ""
		pOutEditSequence = ""
		Dim EmployeeAddRq As QBFC13.IEmployeeAdd
		Dim EmployeeRet As QBFC13.IEmployeeRet

		CommonM.fnDebug("Other Name Add Sub Entered Name=" & pName, 5, False, True, True)

		purpose = ""
		QBOpen("", purpose, QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, "")

		' An empty name returns False with pOutReason still empty and no request sent.
		If pName = "" Then
			Return False
		End If

		' The request set is shared module state, so it is cleared first; otherwise requests from
		' earlier calls would be sent again and GetAt(0) would read the wrong response.
		RequestMsgSetC.ClearRequests()
		EmployeeAddRq = RequestMsgSetC.AppendEmployeeAddRq

		EmployeeAddRq.Name.SetValue(pName)

		' When an address object is given, only the name and the address are sent, and the contact
		' fields in the other branch are not set.
		If pAddObj IsNot Nothing AndAlso pAddObj.Address IsNot Nothing Then

			' pS1 is a scratch string: each QBGetVal reads one field of the object into it, and
			' the QBSetVal after it copies that field into the request.
			QBGetVal(pAddObj.Address.Addr1, pS1, False, False, False, False)
			QBSetVal(EmployeeAddRq.EmployeeAddress.Addr1, pS1, False, False, False, "", False, False, "")

			QBGetVal(pAddObj.Address.Addr2, pS1, False, False, False, False)
			QBSetVal(EmployeeAddRq.EmployeeAddress.Addr2, pS1, False, False, False, "", False, False, "")

			QBGetVal(pAddObj.Address.Addr3, pS1, False, False, False, False)
			QBSetVal(EmployeeAddRq.EmployeeAddress.Addr3, pS1, False, False, False, "", False, False, "")

			QBGetVal(pAddObj.Address.Addr4, pS1, False, False, False, False)
			QBSetVal(EmployeeAddRq.EmployeeAddress.Addr4, pS1, False, False, False, "", False, False, "")

			QBGetVal(pAddObj.Address.City, pS1, False, False, False, False)
			QBSetVal(EmployeeAddRq.EmployeeAddress.City, pS1, False, False, False, "", False, False, "")

			QBGetVal(pAddObj.Address.State, pS1, False, False, False, False)
			QBSetVal(EmployeeAddRq.EmployeeAddress.State, pS1, False, False, False, "", False, False, "")

			QBGetVal(pAddObj.Address.PostalCode, pS1, False, False, False, False)
			QBSetVal(EmployeeAddRq.EmployeeAddress.PostalCode, pS1, False, False, False, "", False, False, "")

			QBGetVal(pAddObj.Address.Country, pS1, False, False, False, False)
			QBSetVal(EmployeeAddRq.EmployeeAddress.Country, pS1, False, False, False, "", False, False, "")
		Else
			QBSetVal(EmployeeAddRq.FirstName, pFName, False, False, False, "", False, False, "")
			QBSetVal(EmployeeAddRq.LastName, pLName, False, False, False, "", False, False, "")
			QBSetVal(EmployeeAddRq.MiddleName, pMName, False, False, False, "", False, False, "")
			QBSetVal(EmployeeAddRq.Phone, pPhone, False, False, False, "", False, False, "")
			QBSetVal(EmployeeAddRq.AltPhone, pPhone2, False, False, False, "", False, False, "")
			QBSetVal(EmployeeAddRq.Fax, pFax, False, False, False, "", False, False, "")
			QBSetVal(EmployeeAddRq.Email, pEmail, False, False, False, "", False, False, "")
			QBSetVal(EmployeeAddRq.SSN, pSSN, False, False, False, "", False, False, "")

			If Not (pAddrAR Is Nothing) Then

				' The array layout is fixed: elements 0 to 3 are address lines, 10 is city, 11 is
				' state, 12 is postal code and 13 is country. An array with fewer than 14
				' elements raises an index error that goes to the handler.
				If IsArray(pAddrAR) Then

					i = 0

					pS1 = pAddrAR(i)
					QBSetVal(EmployeeAddRq.EmployeeAddress.Addr1, pS1, False, False, False, "", False, False, "")
					' increment line index by 1
					i = i + 1
					pS1 = pAddrAR(i)
					QBSetVal(EmployeeAddRq.EmployeeAddress.Addr2, pS1, False, False, False, "", False, False, "")
					' increment line index by 1
					i = i + 1
					pS1 = pAddrAR(i)
					QBSetVal(EmployeeAddRq.EmployeeAddress.Addr3, pS1, False, False, False, "", False, False, "")
					' increment line index by 1
					i = i + 1
					pS1 = pAddrAR(i)
					QBSetVal(EmployeeAddRq.EmployeeAddress.Addr4, pS1, False, False, False, "", False, False, "")
					' increment line index by 1
					i = i + 1

					QBSetVal(EmployeeAddRq.EmployeeAddress.City, pAddrAR(10S), False, False, False, "", False, False, "")

					QBSetVal(EmployeeAddRq.EmployeeAddress.State, pAddrAR(11S), False, False, False, "", False, False, "")

					QBSetVal(EmployeeAddRq.EmployeeAddress.PostalCode, pAddrAR(12S), False, False, False, "", False, False, "")

					QBSetVal(EmployeeAddRq.EmployeeAddress.Country, pAddrAR(13S), False, False, False, "", False, False, "")

				End If
			End If
		End If

		' Only one request was appended, so GetAt(0) is always the response to this add.
		ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
		Response = ResponseMsgSetC.ResponseList.GetAt(0)

		' The status is stored in module fields, so other code can read the last result after the
		' call.
		StatusCode = Response.StatusCode
		StatusMessage = Response.StatusMessage
		StatusSeverity = Response.StatusSeverity
		Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
		ResponseType = Response.Type.GetValue()

		' On failure EmployeeAddSub is never set to True, so the function returns False whichever
		' button the user picks.
		If StatusCode <> 0 Then
			pOutReason = "Error Adding other name " & pName & vbCrLf & Msg

			DoErrorsNoReturnCancel(pOutReason, "WARNING" & vbTab & ExcelStub.Row & vbTab & pName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
			' Only Cancel updates the main form's label; Yes and No fall through to the exit.
			If retB = MsgBoxResult.Cancel Then
				aIIFImporterM.FormMain.lblMsg.Text = "Operation Canceled (ONAS03323) " & pOutReason
			End If

		Else
			' Element 14 of the shared counts array goes up once for each employee added.
			TheCountsAR(14) = TheCountsAR(14) + 1

			' Detail is read as an employee record, and its ListID and EditSequence give the
			' caller the id and version of the new record.
			EmployeeRet = Response.Detail
			pOutListID = EmployeeRet.ListID.GetValue()
			pOutEditSequence = EmployeeRet.EditSequence.GetValue()

			EmployeeAddSub = True
		End If

' The normal path and the error handler both leave the function through this label, so the exit is
' always logged.
QbEmployeeAddSubExit:

		CommonM.fnDebug("Employee Add Sub Exit " & EmployeeAddSub & " " & pOutReason & " listid=" & pOutListID & " ES=" & pOutEditSequence, 5, False, True, True)
		Exit Function

QbEmployeeAddSubErr:

		' The error number and description are kept in module fields as well as in pOutReason.
		Ern = Err.Number
		Erd = Err.Description
		pOutReason = "Employee Add Sub Err=" & Ern & " " & Erd & " " & WhereAT
		' In testing mode Stop breaks into the debugger, and Resume runs the failing line again.
		If MyTesting Then
			Stop
			Resume
		End If

		' Outside testing mode the user sees the critical prompt, then execution resumes at the
		' exit label and the function returns False.
		DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

		Resume QbEmployeeAddSubExit

	End Function

End Module
