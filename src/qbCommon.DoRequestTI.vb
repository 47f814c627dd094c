Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6.Support
Imports Microsoft.VisualBasic.DateAndTime
Imports Interop

Partial Module qbCommon

	''' <summary>
	''' Sends a prepared request set through the shared session manager, reads every response in the
	''' reply, and returns True when each has status 0, 530 or Info severity. For an error response
	''' it pulls the missing name out of the status message for customer, vendor, terms, sales rep,
	''' ship method or payment method references, copies it to the clipboard and asks the user: Yes
	''' resends the same request from L_0000_0, No goes to NotSame, and Cancel stops. For a success
	''' it stores TxnID, ListID and EditSequence in module state and in the out parameters. For
	''' invoice, sales order, sales receipt and estimate adds it can also collect the line items.
	''' Runtime errors jump to GotAProblem, which logs both XML sets and prompts, and callers read
	''' the user's choice from retB and SkipSPLs after the call.
	''' </summary>
	Function qbDoRequestTI(Optional ByRef pID As String = "", Optional ByRef pGetLines As Boolean = False, Optional ByRef pRequestMsgSet As QBFC13.IMsgSetRequest = Nothing, Optional ByRef pResponseMsgSet As QBFC13.IMsgSetResponse = Nothing, Optional ByRef pClearDoing As Boolean = True, Optional ByRef pReportErr As Boolean = True, Optional ByRef pCollection As Collection = Nothing, Optional ByRef pRetry As Boolean = False, Optional ByRef pOutListID As String = Nothing, Optional ByRef pOutTxnID As String = Nothing, Optional ByRef pOutEditSequence As String = Nothing, Optional ByRef pIgnoreNotInList As Boolean = False) As Boolean

		Dim Status As Boolean
		Dim I As Integer
		Dim N As Integer

		Dim QBDSCnt As Short
		Dim AnyObj As Object
		Dim X As Object
		Dim ZRequestMsgSet As QBFC13.IMsgSetRequest
		' ZResponseMsgSet holds the response set the caller passed in; at ExitProc it is Nothing
		' only when none was passed, and only then does the module-level ResponseMsgSet receive
		' the new reply.
		Dim ZResponseMsgSet As QBFC13.IMsgSetResponse = pResponseMsgSet
		Dim sEditSequence As String
		Dim sUserName As String
		Dim GetTiming As String
		Dim CheckSame As Boolean
        Dim EntityPOS As Short
        Dim EntityLen As Integer
        Dim EntityType As String
		Dim EntityEndPOS As Integer
		Dim EntityTestLen As String


		' Any runtime failure, including COM errors raised by DoRequests or by reading the
		' response, lands in GotAProblem, which logs the request and response XML before
		' prompting.
		On Error GoTo GotAProblem
		CommonM.fnDebug("QuickBooks Do Request entered " & pID, 5, False, True, True)

		If TheRefNo = "231419" Then
			I = I
		End If

		' A caller that passes pClearDoing False keeps the current value of Doing across this
		' call.
		If pClearDoing = True Then Doing = ""


		' A pending stop request is used up here: bStop is reset and retB is set to Cancel, so the
		' caller sees the same outcome as a user cancel, and nothing is sent.
		If bStop Then
			bStop = False
			retB = MsgBoxResult.Cancel
			GoTo ExitProc
		End If

		' The module-level RequestMsgSet is the default, and a non-Nothing pRequestMsgSet replaces
		' it; ZRequestMsgSet is the set that is sent, resent on retries and logged.
		ZRequestMsgSet = RequestMsgSet
		If Not IsNothing(pResponseMsgSet) Then

		End If

		If Not IsNothing(pRequestMsgSet) Then
			If Not pRequestMsgSet Is Nothing Then
				ZRequestMsgSet = pRequestMsgSet
			End If
		End If

		AnyObj = Nothing
		CheckSame = False


		Dim frmm As frmMain
		frmm = FormMain
		' The target collection is cleared once, before the resend label, so lines from an earlier
		' call never mix with this one; pCollection is cleared when given, otherwise the shared
		' InvoiceLineCollection.
		If pGetLines = True Then
			If Not pCollection Is Nothing Then
				CollectionClear(pCollection)
			Else
				CollectionClear(InvoiceLineCollection)
			End If
		End If
        Dim t1 As Object
		' Timer gives seconds since midnight, so after the send t1 holds the elapsed time, which
		' Format shows as, say, 001.2500 for 1.25 seconds.
		t1 = Timer
		' While SkipSPLs is True nothing is sent and the function returns False, its default
		' result.
		If SkipSPLs <> True Then
' Resend point: a Yes answer to a missing-name prompt, or a successful AddThePayee, jumps back
' here and sends the same ZRequestMsgSet again.
L_0000_0:
			pResponseMsgSet = Nothing

			' DoRequests sends every request in the set in one round trip and returns one response
			' per request, in order.
			pResponseMsgSet = QBSessionManager.DoRequests(ZRequestMsgSet)


			t1 = Timer - t1
			GetTiming = Format(t1, "000.0000")

			If Not IsNothing(pResponseMsgSet) Then


			End If


			If Not pResponseMsgSet Is Nothing Then

				' Each pass overwrites the module-level Response, StatusCode, StatusMessage and
				' StatusSeverity, so after the loop they describe the last response read.
				For N = 0 To pResponseMsgSet.ResponseList.Count - 1
					Response = pResponseMsgSet.ResponseList.GetAt(N)
                    StatusCode = Response.StatusCode
                    StatusMessage = Response.StatusMessage
                    StatusSeverity = Response.StatusSeverity

                    ' msg carries pID and the record counter, so log lines and prompts can be
                    ' matched to the source record.
                    msg = pID & " Status: Code = " & Response.StatusCode & ", Message = " & StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf & "Rec#=" & InCntWorkingOn

                    AnyObj = Response.Detail

                    Select Case StatusCode
                        ' Status 530 leaves the Select without a prompt and falls through to the
                        ' capture code below, which sets the result True like a success.
                        Case 530
                            N = N

                        Case 0
                            qbDoRequestTI = True
                        Case Else
                            ' Any non-zero status with Info severity counts as success; every
                            ' other severity is treated as an error.
                            If Response.StatusSeverity = "Info" Then
                                qbDoRequestTI = True
                            Else
                                qbDoRequestTI = False
                                CommonM.fnDebug(msg, 5, False, True, True)
                                CommonM.fnDebug("ResponseXML " & pResponseMsgSet.ToXMLString, 5, False, True, True)
                                CommonM.fnDebug("RequestXML " & ZRequestMsgSet.ToXMLString, 5, False, True, True)
                                ' With pReportErr False the error is only logged, and the function
                                ' returns False without any prompt.
                                If pReportErr = False Then GoTo ExitProc
                                ' QBDSCnt starts at zero on each call, but retries through
                                ' L_0000_0 stay inside the call, so it keeps counting: from the
                                ' tenth error onward the QBDSCnt < 10 checks fail and no more name
                                ' prompts are offered.
                                QBDSCnt = QBDSCnt + 1


                                ' EntityPOS becomes the length of whichever marker phrase matched,
                                ' so N + EntityPOS points just past it. N, the loop index, is
                                ' reused as a search position; every path out of this error branch
                                ' ends in a GoTo, so the loop never resumes with the changed
                                ' value.
                                EntityPOS = 0
                                EntityType = ""
                                N = InStr(LCase(msg), "invalid reference to quickbooks ")
                                If N = 0 Then
                                    N = InStr(LCase(msg), "invalid reference to namelist:")
                                    If N > 0 Then
                                        EntityPOS = Len("invalid reference to namelist:")
                                    End If
                                Else
                                    EntityPOS = Len("invalid reference to quickbooks ")
                                End If
                                If N > 0 AndAlso DoingQBOE Then
                                    If QBDSCnt < 10 Then
                                        ' Example: if msg contains invalid reference to namelist:
                                        ' "Acme" in EntityRef, EntityPOS is 30, the remainder
                                        ' starts with "Acme", and the end marker is found at 7;
                                        ' Left keeps the 6 characters "Acme", and stripping the
                                        ' quotes leaves Acme, labelled Customer.
                                        EntityType = Trim(Mid(msg, N + EntityPOS))
                                        EntityEndPOS = InStr(LCase(EntityType), " in entityref")
                                        EntityTestLen = "Entity"
                                        ' Falls back to the case-sensitive end markers in
                                        ' CustomerRef and then in VendorRef; EntityTestLen labels
                                        ' the prompt Vendor only for a VendorRef match, and
                                        ' Customer for either earlier match.
                                        If EntityEndPOS = 0 Then
                                            EntityEndPOS = InStr(EntityType, "in CustomerRef")
                                        End If
                                        If EntityEndPOS = 0 Then
                                            EntityEndPOS = InStr(EntityType, "in VendorRef")
                                            If EntityEndPOS > 0 Then
                                                EntityTestLen = "Vendor"
                                            End If
                                        Else
                                            EntityTestLen = "Customer"

                                        End If
                                        ' With no end marker the whole trimmed remainder is kept
                                        ' as the name.
                                        If EntityEndPOS = 0 Then N = 0
                                        If EntityEndPOS > 0 Then EntityType = Trim(Left(EntityType, EntityEndPOS - 1))
                                        EntityType = Replace(EntityType, Chr(34), "")
                                        ' An empty or all-blank name is replaced by -name is
                                        ' blank-, so the prompt and the clipboard always get some
                                        ' text.
                                        If (Len(Trim(EntityType)) = 0 Or EntityType = Chr(34) & Chr(34)) Then EntityType = "-name is blank-"
                                        sUserName = "YES after you add it. "
                                        ' A CheckAddRs response gets no prompt here and goes on to
                                        ' the later checks.
                                        If Response.Type.GetAsString = "CheckAddRs" Then
                                        Else
                                            If EntityTestLen = "Vendor" Then
                                            End If
                                            N = N
                                            ' Msg and msg are the same variable, because Visual
                                            ' Basic names are not case-sensitive, so this prompt
                                            ' text replaces the status text built earlier.
                                            Msg = EntityTestLen & " " & vbCrLf & EntityType & vbCrLf & "in  transaction (" & TheRefNo & ")  not defined in QuickBooks. " & sUserName & vbCrLf & Response.StatusMessage
                                            ' The name is copied so the user can paste it when
                                            ' adding the missing entry; bClipBoardDisabled turns
                                            ' this off.
                                            If bClipBoardDisabled = False Then
                                                My.Computer.Clipboard.Clear()
                                                My.Computer.Clipboard.SetText(EntityType)
                                            End If

                                            ' DoErrorsNoReturn leaves the user's choice in retB.
                                            ' Cancel stops the import, Yes resends after the user
                                            ' has added the entry, and No goes to NotSame, which
                                            ' sets SkipSPLs so that calls made while it stays True
                                            ' send nothing.
                                            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg & vbTab & EntityType, "YES to Fix, NO to Skip, Cancel to STOP Import", vbYesNoCancel, -9, False, False, True, True)
                                            If retB = MsgBoxResult.Cancel Then
                                                frmm.SetCtls(True)
                                                frmm.lblMsg.Text = "Operation Stopped (221)"
                                                GoTo ExitProc
                                            ElseIf retB = MsgBoxResult.Yes Then
                                                GoTo L_0000_0
                                            Else
                                                GoTo NotSame
                                            End If
                                        End If
                                    End If
                                ElseIf N > 0 AndAlso Not DoingQBOE Then
                                    ' In the desktop case this only parses positions and shows no
                                    ' prompt: for invalid reference to QuickBooks Customer "Acme",
                                    ' EntityTestLen gets the text between the marker and the first
                                    ' quote (Customer), and EntityType gets the text inside the
                                    ' quote pair (Acme).
                                    If QBDSCnt < 10 Then
                                        EntityEndPOS = InStr(N + EntityPOS, msg, Chr(34))
                                        If EntityEndPOS > 0 Then
                                            EntityTestLen = Trim(Mid(msg, N + EntityPOS, EntityEndPOS - N - EntityPOS))
                                            EntityEndPOS = EntityEndPOS + 1
                                            EntityLen = InStr(EntityEndPOS, msg, Chr(34))
                                            EntityType = Trim(Mid(msg, EntityEndPOS, EntityLen - EntityEndPOS))
                                        End If
                                    End If
                                End If

                                ' A quoted customer name gets its own prompt in the desktop case,
                                ' whatever the earlier parse found.
                                N = InStr(msg, "QuickBooks Customer " & Chr(34))
                                If N > 0 AndAlso Not DoingQBOE Then
                                    If QBDSCnt < 10 Then

                                        EntityTestLen = "Customer"

                                        ' The offset 17 lands inside the word Customer, so for
                                        ' QuickBooks Customer "Acme" in the remainder is er "Acme"
                                        ' in; the search from position 2 finds the opening quote
                                        ' at 4, the text after it starts Acme", and cutting at the
                                        ' next quote leaves Acme.
                                        EntityType = Trim(Mid(msg, N + 17))
                                        N = InStr(2, EntityType, Chr(34))
                                        If N > 0 Then
                                            EntityType = Trim(Mid(EntityType, N + 1))
                                        End If
                                        EntityEndPOS = InStr(EntityType, Chr(34))
                                        If EntityEndPOS > 0 Then EntityType = Left(EntityType, EntityEndPOS - 1)
                                        EntityType = Replace(EntityType, Chr(34), "")
                                        If (Len(Trim(EntityType)) = 0 Or EntityType = Chr(34) & Chr(34)) Then EntityType = "-name is blank-"
                                        Msg = EntityTestLen & " (" & EntityType & ") in  transaction (" & TheRefNo & ")  not defined in QuickBooks. Enter YES after you Fix it in " & AccntAP & ". Rec#=" & InCntWorkingOn & vbCrLf & Response.StatusMessage
                                        If bClipBoardDisabled = False Then
                                            My.Computer.Clipboard.Clear()
                                            My.Computer.Clipboard.SetText(EntityType)
                                        End If
                                        ' Uses DoErrorsNoReturnCancel, and the answer in retB is
                                        ' handled with the same three outcomes as the other name
                                        ' prompts.
                                        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg & vbTab & EntityType, "YES to Fix, NO to Skip, Cancel to STOP Import", vbYesNoCancel, -22, False, False, True, True)
                                        If retB = MsgBoxResult.Cancel Then
                                            frmm.SetCtls(True)
                                            frmm.lblMsg.Text = "Operation Stopped (221)"
                                            GoTo ExitProc
                                        ElseIf retB = MsgBoxResult.Yes Then
                                            GoTo L_0000_0
                                        Else
                                            GoTo NotSame
                                        End If
                                    End If
                                End If

                                If EntityType <> "" Then
                                    If Right(Response.Type.GetAsString, 5) = "AddRs" Then
                                    End If
                                End If

                                ' Terms use a fixed offset of 20, which lands inside the word
                                ' QuickBooks; the first quote after it opens the name and the next
                                ' closes it, so Term "Net 30" yields Net 30. The sales rep and
                                ' ship method blocks below extract the name the same way.
                                N = InStr(msg, "reference to QuickBooks Term")
                                If N > 0 Then
                                    EntityType = Trim(Mid(msg, N + 20))
                                    N = InStr(2, EntityType, Chr(34))
                                    If N > 0 Then
                                        EntityType = Trim(Mid(EntityType, N + 1))
                                    End If
                                    EntityEndPOS = InStr(2, EntityType, Chr(34))
                                    If EntityEndPOS > 0 Then EntityType = Left(EntityType, EntityEndPOS - 1)
                                    EntityType = Replace(EntityType, Chr(34), "")
                                    If (Len(Trim(EntityType)) = 0 Or EntityType = Chr(34) & Chr(34)) Then EntityType = "-name is blank-"
                                    Msg = "Terms (" & EntityType & ") in  transaction (" & TheRefNo & ")  not defined in QuickBooks. Enter YES after you Fix it." & vbCrLf & Response.StatusMessage
                                    If bClipBoardDisabled = False Then
                                        My.Computer.Clipboard.Clear()
                                        My.Computer.Clipboard.SetText(EntityType)
                                    End If
                                    ' Same choices as the other prompts: Cancel exits, Yes
                                    ' resends, No sets SkipSPLs through NotSame.
                                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg & vbTab & EntityType, "YES to Fix, NO to Skip, Cancel to STOP Import", vbYesNoCancel, MsgBoxResult.No, False, False, True, True)
                                    If retB = MsgBoxResult.Cancel Then
                                        frmm.SetCtls(True)
                                        frmm.lblMsg.Text = "Operation Stopped (221)"
                                        GoTo ExitProc
                                    ElseIf retB = MsgBoxResult.Yes Then
                                        GoTo L_0000_0
                                    Else
                                        GoTo NotSame
                                    End If
                                End If

                                ' Only the exact phrase invalid reference to QuickBooks Sales Rep
                                ' matches, and the check is case-sensitive.
                                N = InStr(msg, "invalid reference to QuickBooks Sales Rep")
                                If N > 0 Then
                                    EntityType = Trim(Mid(msg, N + 20))
                                    N = InStr(2, EntityType, Chr(34))
                                    If N > 0 Then
                                        EntityType = Trim(Mid(EntityType, N + 1))
                                    End If
                                    EntityEndPOS = InStr(2, EntityType, Chr(34))
                                    If EntityEndPOS > 0 Then EntityType = Left(EntityType, EntityEndPOS - 1)
                                    EntityType = Replace(EntityType, Chr(34), "")
                                    If (Len(Trim(EntityType)) = 0 Or EntityType = Chr(34) & Chr(34)) Then EntityType = "-name is blank-"
                                    Msg = "SalesRep (" & EntityType & ") in  transaction (" & TheRefNo & ")  not defined in QuickBooks. Enter YES after you Fix it." & vbCrLf & Response.StatusMessage
                                    If bClipBoardDisabled = False Then
                                        My.Computer.Clipboard.Clear()
                                        My.Computer.Clipboard.SetText(EntityType)
                                    End If
                                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg & vbTab & EntityType, "YES to Fix, NO to Skip, Cancel to STOP Import", vbYesNoCancel, MsgBoxResult.No, False, False, True, True)
                                    If retB = MsgBoxResult.Cancel Then
                                        frmm.SetCtls(True)
                                        frmm.lblMsg.Text = "Operation Stopped (221)"
                                        GoTo ExitProc
                                    ElseIf retB = MsgBoxResult.Yes Then
                                        GoTo L_0000_0
                                    Else
                                        GoTo NotSame
                                    End If
                                End If

                                ' When thisPV is 5 or more, any error still unhandled here is
                                ' passed to AddThePayee with whatever EntityType holds, which may
                                ' be empty. If it returns True the same request is resent;
                                ' otherwise the failure is logged and checking goes on.
                                If thisPV >= 5 Then
                                    If AddThePayee(EntityType, "") Then
                                        GoTo L_0000_0
                                    Else
                                        CommonM.fnDebug("QuickBooks DO, Add The Payee Failed", 5, False, True, True)
                                    End If
                                End If

                                ' Matches the ship method message, using the same extraction as
                                ' for terms.
                                N = InStr(msg, "reference to QuickBooks Ship")
                                If N > 0 Then
                                    EntityType = Trim(Mid(msg, N + 20))
                                    N = InStr(2, EntityType, Chr(34))
                                    If N > 0 Then
                                        EntityType = Trim(Mid(EntityType, N + 1))
                                    End If
                                    EntityEndPOS = InStr(2, EntityType, Chr(34))
                                    If EntityEndPOS > 0 Then EntityType = Left(EntityType, EntityEndPOS - 1)
                                    EntityType = Replace(EntityType, Chr(34), "")
                                    If (Len(Trim(EntityType)) = 0 Or EntityType = Chr(34) & Chr(34)) Then EntityType = "-name is blank-"
                                    Msg = "Ship Method (" & EntityType & ") in  transaction (" & TheRefNo & ")  not defined in QuickBooks. Enter YES to Fix / Add it." & vbCrLf & Response.StatusMessage
                                    If bClipBoardDisabled = False Then
                                        My.Computer.Clipboard.Clear()
                                        My.Computer.Clipboard.SetText(EntityType)
                                    End If
                                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg & vbTab & EntityType, "YES to Fix, NO to Skip, Cancel to STOP Import", vbYesNoCancel, MsgBoxResult.No, False, False, True, True)
                                    ' Here Cancel, like No, goes to NotSame, so SkipSPLs is set
                                    ' along with the stop message.
                                    If retB = MsgBoxResult.Cancel Then
                                        frmm.SetCtls(True)
                                        frmm.lblMsg.Text = "Operation Stopped (221)"
                                        GoTo NotSame
                                    ElseIf retB = MsgBoxResult.Yes Then
                                        GoTo L_0000_0
                                    Else
                                        GoTo NotSame
                                    End If

                                End If

                                ' EntityLen first holds the marker length. When the short payment
                                ' marker is absent, the longer Preferred Payment Method phrase is
                                ' tried with its own length, since the short phrase cannot match
                                ' text where Preferred comes between QuickBooks and Payment.
                                EntityLen = Len("reference to QuickBooks Payment")
                                N = InStr(msg, "reference to QuickBooks Payment")
                                If N = 0 Then
                                    N = InStr(msg, "There is an invalid reference to QuickBooks Preferred Payment Method")
                                    EntityLen = Len("There is an invalid reference to QuickBooks Preferred Payment Method")
                                End If
                                If N > 0 Then
                                    EntityType = Trim(Mid(msg, N + EntityLen))
                                    ' The name lies between the first and second quotes of the
                                    ' remainder: for Method "Visa" the quotes are at 8 and 13, so
                                    ' Mid takes 4 characters from 9, giving Visa. With no closing
                                    ' quote the remainder is kept as it is.
                                    N = InStr(EntityType, Chr(34))
                                    EntityLen = InStr(N + 1, EntityType, Chr(34))
                                    If EntityLen > 0 Then
                                        EntityType = Mid(EntityType, N + 1, EntityLen - N - 1)
                                    End If
                                    EntityType = Replace(EntityType, Chr(34), "")
                                    If (Len(Trim(EntityType)) = 0 Or EntityType = Chr(34) & Chr(34)) Then EntityType = "-name is blank-"
                                    Msg = "Payment Method (" & EntityType & ") in  transaction (" & TheRefNo & ")  not defined in QuickBooks. Enter YES to Fix / Add it." & vbCrLf & Response.StatusMessage
                                    If bClipBoardDisabled = False Then
                                        My.Computer.Clipboard.Clear()
                                        My.Computer.Clipboard.SetText(EntityType)
                                    End If
                                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg & vbTab & EntityType, "YES to Fix, NO to Skip, Cancel to STOP Import", vbYesNoCancel, MsgBoxResult.No, False, False, True, True)
                                    ' As with ship method, Cancel also goes through NotSame and
                                    ' sets SkipSPLs.
                                    If retB = MsgBoxResult.Cancel Then
                                        frmm.SetCtls(True)
                                        frmm.lblMsg.Text = "Operation Stopped (221)"
                                        GoTo NotSame
                                    ElseIf retB = MsgBoxResult.Yes Then
                                        GoTo L_0000_0
                                    Else
                                        GoTo NotSame
                                    End If


                                End If

                                ' For status 3140, when pIgnoreNotInList is False,
                                ' CheckIfNotInList is called; a True result for a message that
                                ' mentions customer only writes a debug line, and processing
                                ' continues to the prompts below.
                                If pIgnoreNotInList = False Then
                                    If StatusCode = 3140 Then
                                        If CheckIfNotInList() Then
                                            If InStr(LCase(StatusMessage), "customer") > 0 Then
                                                CommonM.fnDebug("QuickBooks DO Request Check Not In list ", 5, False, True, True)
                                            End If
                                        End If
                                    End If
                                End If

                                ' For status 3175, 3176 or 3180 with lock in the message
                                ' (case-sensitive), Msg gets a retry question in front of it;
                                ' Yes resends, otherwise the general prompt below repeats it.
                                If ((StatusCode = 3175) Or (StatusCode = 3180)) Or (StatusCode = 3176) Then
                                    If InStr(StatusMessage, "lock") > 0 Then
                                        Msg = "Looks like the transactions is held by another user. Retry?" & vbCrLf & vbCrLf & Msg
                                        DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to Retry, No to Skip or Cancel to terminate", vbYesNoCancel, 99, False, False, True, True)
                                        If retB = MsgBoxResult.Yes Then GoTo L_0000_0
                                    End If
                                End If


                                ' General prompt for any error not settled above. Cancel sets the
                                ' terminated label and exits; Yes and No both fall through to the
                                ' exit with the result False.
                                DoErrorsNoReturn(Msg, UCase(Response.StatusSeverity) & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, True)
                                If retB = MsgBoxResult.Cancel Then
                                    FormMain.lblMsg.Text = "Operation Terminated (QBD9393)"
                                    GoTo ExitProc
                                End If

                                If MyTesting Then
                                    Stop
                                    GoTo ExitProc
                                End If

                                If MyTesting Then
                                    X = Response.Detail
                                    If X Is Nothing Then
                                        sEditSequence = "Edit Seq blank, AnyObj is nothing " & StatusMessage
                                    Else
                                        Call QBGetVal(X.EditSequence, sEditSequence, False, False, False, False)
                                    End If
                                End If

                                CommonM.fnDebug("QuickBooks Do Request Exiting with err reported " & CStr(qbDoRequestTI), 5, False, True, True)
                                GoTo ExitProc
                            End If
                    End Select
                    ' Reached only for status 0, 530 or Info. The IDs are cleared so that a
                    ' response without usable detail leaves them empty instead of carrying the
                    ' previous response's values.
                    qbDoRequestTI = True

                    TxnID = ""
                    ListID = ""
                    EditSequence = ""

                    ' Resume Next covers the late-bound reads: when Detail is Nothing or lacks
                    ' these members the error is skipped, and the values stay empty.
                    On Error Resume Next
                    If MyTesting Then
                    End If
                    If MyTesting Then
                    End If
                    EditSequence = AnyObj.EditSequence.getValue

                    Call QBGetValListID(AnyObj, ListID)

                    ' Normal error routing is restored before the typed reads, so a failure there
                    ' goes to GotAProblem.
                    On Error GoTo GotAProblem
					If Not AnyObj Is Nothing Then
						If MyTesting Then
						End If
					End If

                    ' For the four add-response types the typed result object gives TxnID, the
                    ' customer ListID and EditSequence, overwriting the generic values read above;
                    ' a sales receipt's ListID goes through QBGetValListID instead of a direct
                    ' read.
                    If Response.Type.GetValue = QBFC13.ENResponseType.rtInvoiceAddRs Then
                        InvoiceRet = Response.Detail
                        TxnID = InvoiceRet.TxnID.GetValue
                        ListID = InvoiceRet.CustomerRef.ListID.GetValue
                        EditSequence = InvoiceRet.EditSequence.GetValue
                        ' Invoice lines go to pCollection when given, otherwise to the
                        ' module-level InvoiceLineCollection, created on first use. Only the
                        ' InvoiceLineRet member of each OR entry is stored.
                        If pGetLines = True Then
                            For I = 0 To InvoiceRet.ORInvoiceLineRetList.Count - 1
                                orInvoiceLineRet = InvoiceRet.ORInvoiceLineRetList.GetAt(I)
                                If Not pCollection Is Nothing Then
                                    pCollection.Add(orInvoiceLineRet.InvoiceLineRet)
                                Else
                                    If InvoiceLineCollection Is Nothing Then InvoiceLineCollection = New Collection
                                    InvoiceLineCollection.Add(orInvoiceLineRet.InvoiceLineRet)
                                End If
                            Next
                        End If
                    ElseIf Response.Type.GetValue = QBFC13.ENResponseType.rtSalesOrderAddRs Then
                        SalesOrderRet = Response.Detail
                        TxnID = SalesOrderRet.TxnID.GetValue
                        ListID = SalesOrderRet.CustomerRef.ListID.GetValue
                        EditSequence = SalesOrderRet.EditSequence.GetValue
                        ' Sales order, sales receipt and estimate lines are stored only in
                        ' pCollection and are dropped when no collection is passed.
                        If pGetLines = True Then
                            For I = 0 To SalesOrderRet.ORSalesOrderLineRetList.Count - 1
                                OrSalesOrderLineRet = SalesOrderRet.ORSalesOrderLineRetList.GetAt(I)
                                If Not pCollection Is Nothing Then
                                    pCollection.Add(OrSalesOrderLineRet.SalesOrderLineRet)
                                End If
                            Next
                        End If
                    ElseIf Response.Type.GetValue = QBFC13.ENResponseType.rtSalesReceiptAddRs Then
                        SalesReceiptRet = Response.Detail
                        TxnID = SalesReceiptRet.TxnID.GetValue
                        Call QBGetValListID(SalesReceiptRet.CustomerRef, ListID)
                        EditSequence = SalesReceiptRet.EditSequence.GetValue
                        If pGetLines = True Then
                            For I = 0 To SalesReceiptRet.ORSalesReceiptLineRetList.Count - 1
                                OrSalesReceiptLineRet = SalesReceiptRet.ORSalesReceiptLineRetList.GetAt(I)
                                If Not pCollection Is Nothing Then
                                    pCollection.Add(OrSalesReceiptLineRet.SalesReceiptLineRet)
                                End If
                            Next
                        End If
                    ElseIf Response.Type.GetValue = QBFC13.ENResponseType.rtEstimateAddRs Then
                        EstimateRet = Response.Detail
                        TxnID = EstimateRet.TxnID.GetValue
                        ListID = EstimateRet.CustomerRef.ListID.GetValue
                        EditSequence = EstimateRet.EditSequence.GetValue
                        If pGetLines = True Then
                            For I = 0 To EstimateRet.OREstimateLineRetList.Count - 1
                                orEstimateLineRet = EstimateRet.OREstimateLineRetList.GetAt(I)
                                If Not pCollection Is Nothing Then
                                    pCollection.Add(orEstimateLineRet.EstimateLineRet)
                                End If
                            Next
                        End If
                    End If
                Next
            Else
                ' When DoRequests returns Nothing without raising an error, the function exits
                ' with its result unchanged.
                GoTo ExitProc
            End If
            ' The out parameters take the values from the last response in the set. Each is
            ' written only when the caller's argument is not Nothing, so a caller must pass a
            ' variable that already holds a string, such as an empty one, to get the value back.
            If Not IsNothing(pOutTxnID) Then
                pOutTxnID = TxnID
            End If
            If Not IsNothing(pOutListID) Then
                pOutListID = ListID
            End If
            If Not IsNothing(pOutEditSequence) Then
                pOutEditSequence = EditSequence
            End If
        End If

        If MyTesting Then
			If SkipSPLs = True Then
			End If
		End If

		frmm = Nothing

		If MyTesting Then
		End If
		If Not AnyObj Is Nothing Then
			On Error Resume Next
			If MyTesting Then
			End If
			If MyTesting Then
			End If
			If MyTesting Then
			End If
		End If

ExitProc:
        ' Every exit path, including prompts and errors, passes through here, so the debug log
        ' always records the result and the state of SkipSPLs.
        If ZResponseMsgSet Is Nothing Then ResponseMsgSet = pResponseMsgSet
        CommonM.fnDebug("QuickBooks Do Request Exit " & CStr(qbDoRequestTI) & ", SkipSPls=" & CStr(SkipSPLs), 5, False, True, True)
		Exit Function

' NotSame sets SkipSPLs, so calls made while it stays True skip sending; the result of this call
' stays False.
NotSame:
		SkipSPLs = True
        GoTo ExitProc

GotAProblem:
		' Ern and Erd keep the error number and text in module state after this call returns.
		Ern = Err.Number
		Erd = Err.Description


		msg = "QuickBooks Do Request err=" & Ern & " " & Erd
		CommonM.fnDebug(msg, 5, False, True, True)
        ' Both XML sets are logged when present, so a failed send can be rebuilt from the log.
        If Not ZRequestMsgSet Is Nothing Then
            CommonM.fnDebug(ZRequestMsgSet.ToXMLString, 5, False, True, True)
        Else
            CommonM.fnDebug("Request msg set is nothing)", 5, False, True, True)
        End If
        If Not pResponseMsgSet Is Nothing Then
            CommonM.fnDebug(pResponseMsgSet.ToXMLString, 5, False, True, True)
        Else
            CommonM.fnDebug("Response msg set is nothing)", 5, False, True, True)
        End If
		' For this error code, execution continues at the statement after the one that raised it,
		' with no prompt.
		If Ern = -2147220736 Then
			Resume Next
		End If
		' For this error code the user sees a not-enough-info prompt; every answer exits, and
		' Cancel also sets the canceled label and resets the form controls.
		If ((Ern = -2147220729)) Then
			msg = "There was not enough info to complete the transaction, row=" & Row & vbCrLf & vbCrLf & msg
			DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Row & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, True)
			If retB = MsgBoxResult.Cancel Then

				FormMain.lblMsg.Text = "Operation Canceled (QBD729)"
				FormMain.SetCtls(True)
				GoTo ExitProc
			Else
				GoTo ExitProc
			End If

		ElseIf MyTesting Then
            If ((Ern = -2147220729) AndAlso DoingNSO) Then GoTo lblDo
            Stop
			GoTo ExitProc

		End If

' lblDo handles every other error: an XML parse failure with the matching text gets the
' missing-fields wording, and anything else gets the general wording.
lblDo:
		If ((Ern = qbErrXML) AndAlso InStr(Erd, "found an error when parsing the provided XML text stream.") > 0) Then
            msg = "The Transasctions may be missing some required fields, row=" & Row & vbCrLf & vbCrLf & Msg
        Else
            msg = "There was something wrong with this transaction, row=" & Row & vbCrLf & vbCrLf & Msg
		End If

        ' Cancel sets the canceled label, resets the form controls and exits.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Row & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, True)
        If retB = MsgBoxResult.Cancel Then
            FormMain.lblMsg.Text = "Operation Canceled (QBDERRX)"
            FormMain.SetCtls(True)
            GoTo ExitProc
        End If

        ' Status is never assigned in this function, so this path always returns False.
        qbDoRequestTI = Status

    End Function

End Module
