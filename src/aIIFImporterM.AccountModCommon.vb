Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports System.Runtime.InteropServices

Imports Interop.QBFC13
Imports System.Type
Imports System.IO      'for Path, StreamWriter, StreamReader
Partial Module aIIFImporterM

    ''' <summary>
    ''' j holds the current nesting depth and p the number of name levels seen on the first call;
    ''' both are module-level, so they persist across calls.
    ''' </summary>
    Private j As Short
    Private p As Short
    ''' <summary>
    ''' Builds and sends one account-modify request for the record identified by pListID and
    ''' pEditSequence, then handles each response; returns True only when every response was handled
    ''' without a cancel.
    ''' </summary>
    Public Function AccountModSubIIF(ByRef pListID As String, ByRef pEditSequence As String, ByRef pNdxAR() As Short, ByVal pName As String, ByRef pType As String, Optional ByRef pAccNum As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim cnt As Short, cntGood As Short
        Dim lst As String, sp As String
        ModName = "account Mod sub iif"

        Dim AccountMod As IAccountMod
        Dim acctFullName As String, IsSubAcct As Short
        Dim TheFullName As String, TheName As String
        Dim depthAdded As Boolean

        Dim word As String = ""
        Dim Name As String = ""

        ' The session is opened before the error handler is installed, so a failure inside QBOpen
        ' is not routed to L3.
        QBOpen(word, Name, ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        On Error GoTo L3

        TheFullName = ""
        ' Reads the current record's name column (pgmFName through pNdxAR into Flds); mName is
        ' what the following lines work from.
        Call GetIfThere(mName, pNdxAR, CommonHeaderM.pgmFName, Flds, False, 0, False, True, True, True, True)
        If Len(acctFullName) = 0 Then acctFullName = Trim(mName)  'keep this around for sub level name

        ' A non-empty pName replaces the name just read, so the caller's colon path takes
        ' precedence.
        If Len(pName) > 0 Then mName = Trim(pName)         'override here, leave ret fullname alone
        TheName = mName                  'copy last name level here to work on

        ' Example: "A:B:C" splits into {A,B,C}, iFlds becomes 2 and TheName becomes "C".
        sAR = Split(TheName, ":")         'start to build the parent portion of the string to be inserted in front of the name part
        iFlds = UBound(sAR)
        TheName = sAR(iFlds)              'pick up the last name, all it is by now at last!

        ' Only when j is 0 is p recorded as the level count, e.g. 3 for "A:B:C"; deeper calls keep
        ' that first value.
        If j = 0 Then p = sAR.Length   'first time here? get the outline level number
        j += 1 : depthAdded = True

        If Not FormMain.chkAddParents.Checked Then
            ' nothing here, cause we will send the whole FullName later (when we do Account.ParentRef.FullName later)
			' as long as we have all the parent1:parent2:parent3:parent4 from pName
        Else
            'nothing here...don't need to do anything because : is already in pName
        End If
        mName = TheName

        sp = ""
        ' InStrRev returns the 1-based position of the last colon, or 0 when there is none, so a
        ' plain name leaves sp empty and sends no parent.
        IsSubAcct = InStrRev(pName, ":")
        If IsSubAcct > 0 Then
            sp = Microsoft.VisualBasic.Left(pName, IsSubAcct - 1)  'pick up the first part:  A in A:B for this case of getting the proper PARENT:
            ' For "A:B:C" the last colon is at 4, so sp = "A:B" and mName = "C"; the whole parent
            ' path becomes the parent reference and only the last level stays in the name.
            mName = Trim(Mid(pName, IsSubAcct + 1))                 'and add the rest so mName=B at this point
        End If
	L0:
        ' Clearing first keeps exactly one request in the set, which also matters when the error
        ' handler resumes at L0 for a retry.
        RequestMsgSetI.ClearRequests()
        ' roeStop makes the product stop processing the set at the first failing request.
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        AccountMod = RequestMsgSetI.AppendAccountModRq()

        QBSetVal(AccountMod.ParentRef.FullName, sp, False, False, False, "", False, False, "")
        If Len(sp) > 0 Then
            AccountMod.ParentRef.FullName.SetValue(sp)
        End If
        ReturnedFullName = TheFullName & ":" & mName      '.ParentRef.FullName

        ' The modify is matched by ListID, and the EditSequence must be the record's current one
        ' or the product rejects the change.
        AccountMod.ListID.SetValue(pListID)
        AccountMod.EditSequence.SetValue(pEditSequence)
        Dim LastOne As Boolean

        ' LastOne is True when the depth counter equals the level count of a sub-account name, e.g.
        ' j = 3 and p = 3 for "A:B:C".
        LastOne = (j = p) AndAlso p > 1
        ' LastOne is passed as pDontSetAccntNum, so on that level the account and bank numbers are
        ' left out; a failed common step with retB = 2 skips sending and returns False.
        If Not DoAccountCommonIIF(AccountMod, pNdxAR, pName, pType, pAccNum, LastOne, pOutReason) Then
            If retB = MsgBoxResult.Cancel Then GoTo L2
        End If

        ' Sends the request set synchronously and returns one response per request.
        ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)

        For cnt = 0 To ResponseMsgSetI.ResponseList.Count - 1 'num Responses bet 1 and the max requested
            Response = ResponseMsgSetI.ResponseList.GetAt(cnt)
            Msg = "Account=" & pName & ", record # = " & InCnt & vbCrLf & "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
            StatusMessage = Response.StatusMessage
            StatusCode = Response.StatusCode

            ' Status 0 and 530 both count as success: the returned account is kept in
            ' AccountCollection and logged as changed.
            If Response.StatusCode = 0 OrElse StatusCode = 530 Then   '530 is list is bigger than 8192 - not fatal
                cntGood += 1
                AccountCollection.Add(Response.Detail)

                Call DoWriteLog(mName, "", "", "", "ACCOUNT", "", Response.Detail, "Changed")           'write out what it looks like now

            ElseIf Response.StatusCode = 3100 Then
                lst = "WARNING"
                ' Slot 5 of TheCountsAR counts every non-success response, whether it is reported
                ' as a warning or an error.
                TheCountsAR(5) += 1
                fnDebug(Msg, 5, False, True, True)
                ' Both the response and the request XML are logged so the rejected request can be
                ' compared with what came back.
                fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True)
                fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True)
                DoErrorsNoReturn(Msg, lst & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                ' A retB of 2 after the dialog means the user cancelled, which aborts the import
                ' and returns False.
                If retB = MsgBoxResult.Cancel Then
                    frmMain.lblMsg.Text = "Operation Aborted (AASI20)"
                    j -= 1
                    Return False
                End If
            ElseIf Response.StatusCode = 3180 Then
                TheCountsAR(5) += 1
                fnDebug(Msg, 5, False, True, True)
                fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True)
                fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True)
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    frmMain.lblMsg.Text = "Operation Aborted (AASI21)"
                    j -= 1
                    Return False
                End If
            Else
                TheCountsAR(5) += 1
                fnDebug(Msg, 5, False, True, True)
                fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True)
                fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True)
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    frmMain.lblMsg.Text = "Operation Aborted (AASI23)"
                    j -= 1
                    Return False
                End If
            End If  'resp stat code
        Next   'for each response

        ' The depth counter is decremented here on the normal path; the cancel and error exits
        ' decrement it where they leave.
        j -= 1

        ' This is the only place the result is set to True; reaching L2 any other way returns
        ' False.
        AccountModSubIIF = True
L2:
        ' SkipSPLs is cleared on every exit, including after errors.
        If depthAdded AndAlso Not AccountModSubIIF Then j -= 1
        SkipSPLs = False : Exit Function       'use this as a flag not SPL if possible

L3:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Account Mod sub iif err=" & Ern & " " & Erd
        If Ern = -2147220725 Or Ern = 1030 Then
        End If
        If MyTesting Then
            Stop : Resume
        End If
        If MyTesting Then
            Stop : Resume
        End If

        ' Only for QBOE with this error and message: the session is closed and reopened, and the
        ' whole request is rebuilt from L0 if the reopen succeeds.
        If DoingQBOE AndAlso Ern = -2147220735 AndAlso InStr(Erd, "QBXMLRoot: unexpected") > 0 Then
            word = ""
            QBClose(word)
            word = ""
            QBOpen(word, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
            If QBOpened Then Resume L0      'try again
        End If
        'treat all other errors as critical for now
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' After the critical dialog the function exits through L2 with a False result.
        Resume L2
    End Function

    ''' <summary>
    ''' Fills the fields shared by add and modify requests on the late-bound pObj; returns True only
    ''' when every field was set without a cancel or error.
    ''' </summary>
    Public Function DoAccountCommonIIF(ByVal pObj As Object, ByRef pNdxAR() As Short, ByVal pName As String, ByRef pType As String, Optional ByRef pAccNum As String = "", Optional ByVal pDontSetAccntNum As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
		' pObj is the AccountAdd object or AccountMod object

        On Error GoTo L4
        pOutReason = ""

        Dim tType As ENAccountType
        Dim hiddenStr As String

        ' Case-insensitive mapping from the interchange type codes to account types; several
        ' spellings map to the same type, e.g. "INC" and "INCOME".
        Select Case UCase(pType)                                                'per the qbxml.h
            Case "INC", "INCOME"
                tType = ENAccountType.atIncome                                  '8 Income
            Case "BANK"
                tType = ENAccountType.atBank                                    '2 Bank
            Case "EXP", "EXPENSE"
                tType = ENAccountType.atExpense                                 '6 Expense
            Case "AR"
                tType = ENAccountType.atAccountsReceivable                      '1 AR
            Case "AP"
                tType = ENAccountType.atAccountsPayable                         '0 AP
            Case "OCASSET"
                tType = ENAccountType.atOtherCurrentAsset                       '12 Other Current Asset
            Case "OASSET"
                tType = ENAccountType.atOtherAsset                              '11 Other Asset
            Case "CCARD"
                tType = ENAccountType.atCreditCard                              '4 CCard
            Case "OCLIAB", "LIABILITY"
                tType = ENAccountType.atOtherCurrentLiability                   '13 Other Current Liability
            Case "LTLIAB"
                tType = ENAccountType.atLongTermLiability                       '9 Long Term Liability
            Case "COGS"
                tType = ENAccountType.atCostOfGoodsSold                         '3 COGS
            Case "NONPOSTING"
                tType = ENAccountType.atNonPosting
            Case "EQUITY"
                tType = ENAccountType.atEquity                                  '5 Equity
            Case "FIXASSET"
                tType = ENAccountType.atFixedAsset                              '7 Fixed Asset
            Case "EXINC"
                tType = ENAccountType.atOtherIncome
            Case "EXEXP"
                tType = ENAccountType.atOtherExpense
            Case Else
                ' Any unrecognised code is reported, then replaced with Bank unless the user
                ' cancels, in which case the function exits returning False.
                Msg = "Unknown Accnt Type " & pType & " using BANK Rec=" & InCntWorkingOn
                DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then Exit Function
                tType = ENAccountType.atBank
        End Select

        Dim word As String = ""
        Dim Name As String = ""
        QBOpen(word, Name, ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        Call GetFldSNdxIfThere(hiddenStr, CommonHeaderM.pgmfHidden, True, False, True)
        ' Only "Y" marks the account inactive; any other non-empty value sets IsActive True, and
        ' an empty field leaves IsActive unsent.
        B = Not hiddenStr = "Y"
        If hiddenStr <> "" Then QBSetVal(pObj.IsActive, B, False, False, False, "", False, False, "")

        pObj.AccountType.SetValue(tType)
        If Not pDontSetAccntNum Then			' we may be in the sub level accounts  - only want the last one
            ' An explicit pAccNum wins over the record's column; an index of -1 means the record
            ' has no account-number column, so nothing is sent.
            If IsNothing(pAccNum) OrElse IsDBNull(pAccNum) OrElse pAccNum = "" Then
                If pNdxAR(CommonHeaderM.fACCNUM) > -1 Then QBSetVal(pObj.AccountNumber, Flds(pNdxAR(CommonHeaderM.fACCNUM)), False, False, False, "", False, False, "")
            Else
                QBSetVal(pObj.AccountNumber, pAccNum, False, False, False, "", False, False, "")
            End If
            QBSetValFlds(pObj.BankNumber, pNdxAR(CommonHeaderM.fBANKNUM), False, Nothing, False, False, False)
        End If
        ' Description and opening balance are set on every call, whether or not pDontSetAccntNum
        ' is set.
        QBSetValFlds(pObj.Desc, pNdxAR(CommonHeaderM.fDESC), False, Nothing, False, False, False)

        QBSetValFlds(pObj.OpenBalance, pNdxAR(CommonHeaderM.fOBAmount), False, Nothing, False, False, False)


        DoAccountCommonIIF = True
L3:
        Exit Function

L4:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do Account Common iif err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume

        ' The function result is never set on this path, so after the critical dialog the caller
        ' receives False.
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function

End Module
