Imports Interop.QBFC13
Partial Module aIIFImporterM
    Private d As Short
    ''' <summary>
    ''' Recursion depth: raised on every entry that reaches the name split and lowered again on
    ''' every exit from that entry.
    ''' </summary>
    Private ReStarted As Short
    ''' <summary>
    ''' Returns True when the account is added, an existing one is modified, or a type 10 error is
    ''' bypassed. pOutReason carries the blank-name reason and the reason text from the lookup
    ''' calls.
    ''' </summary>
    Public Function AccountAddSubIIF(ByRef pNdxAR() As Short, ByVal pName As String, ByRef pType As String, Optional ByRef pAccNum As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Accounts:NOW:Living:Utilities:Gas & Electric(ParentRef) = PG&E (Name) [Desc] (Accnt)
        Dim Parent As String
        Dim ModCnt As Short

        Dim StrRec As String

        Dim retAccount As IAccountRet
        Dim AccountListID As String
        Dim LstID As String
        Dim newAccNum As String
        Dim AccountCnt As Short

        Dim tReason As String
        Dim Counted As Boolean
        Dim Reconnected As Boolean

        ModName = "account add sub iif"
        ' Errors jump to the handler, which can resume at the next statement, retry from DoAdd, or
        ' exit with False.
        On Error GoTo ErrorHandler

        ' A blank name exits with the function's default value of False.
        If pName = "" Then
            pOutReason = "Name is blank "
            GoTo ExitFunction
        End If

        qbCommon.QBOpen()
        pOutReason = ""

        Dim ParentName As String
        Parent = ""

        GetIfThere(mName, pNdxAR, pgmFName, Flds)
        If Len(tReason) = 0 Then tReason = Trim(mName)
        If Len(pName) > 0 Then
            mName = Trim(pName)
        End If

        StrRec = mName
        ' Example: "Utilities:Gas:PG&E" splits into three parts, so iFlds = 2 and ParentName =
        ' "PG&E", which is the leaf and not the parent.
        sAR = Split(StrRec, ":")
        iFlds = UBound(sAR)
        ParentName = sAR(iFlds)

        ReStarted = ReStarted + 1
        Counted = True

        ' With the box unchecked, no parent lookup or creation happens, and Parent stays empty.
        If FormMain.chkAddParents.Checked = False Then
            GoTo FallThru
        End If

        ' Check the parents.
        ' Add the parent as needed.
        ' Length is 0 at .../a:b
        ' Length is 1 at .../a:b:c
        If iFlds > 0 Then ' means it DID have a colon  in it

            ModCnt = Len(StrRec)
            ' Scans from the end for the last colon. In the example it stops at 14, so Parent =
            ' "Utilities:Gas".
            Do Until ModCnt < 1
                If Mid(StrRec, ModCnt, 1) = ":" Then
                    Exit Do
                End If
                ModCnt = ModCnt - 1
            Loop

            Parent = Left(StrRec, ModCnt - 1)

            ' A missing parent is added by calling this function again. That call checks its own
            ' parent first, so ancestors are created from the top down, and a failure anywhere
            ' aborts this add.
            If Not qbCommon.AccountQuerySub(Parent) Then

                If Not AccountAddSubIIF(pNdxAR, (Parent), pType, , pOutReason) Then
                    GoTo ExitFunction
                Else
                    ModCnt = ModCnt
                End If
            End If
        ElseIf iFlds = 0 Then ' does NOT have a colon
            Parent = ""
            mName = Trim(sAR(iFlds))
        End If
FallThru:
        ' Parent creation may have changed mName, so the leaf is restored before the request is
        ' built.
        mName = ParentName

        Dim ParentsParents As String
        ParentsParents = ""

        ' Splits at the last colon. The example gives ParentsParents = "Utilities:Gas" and mName =
        ' "PG&E".
        ModCnt = InStrRev(pName, ":")
        If ModCnt > 0 Then

            ParentsParents = Left(pName, ModCnt - 1)

            mName = Trim(Mid(pName, ModCnt + 1))
        End If
        ' We'll let QBs AccountAdd add the first parent. It either already exists or - goes to '(Use without parent)

DoAdd:
        ' DoAdd is also the retry target from the error handler, so old requests are cleared and
        ' the set holds only this add.
        qbCommon.RequestMsgSetI.ClearRequests()

        ' Tried F13 - no work  I did try Ndx false
        qbCommon.RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop

        qbCommon.AccountAdd = qbCommon.RequestMsgSetI.AppendAccountAddRq()
        QBSetVal(qbCommon.AccountAdd.Name, mName, , , False)


        ' the following is likely not pertinent since this is SUB  
        ' and - tree code ours - writes out the lineage before calling this
        ' this is either what, up above, we pulled from the detail line in the IIF, or ? - no help
        QBSetVal(qbCommon.AccountAdd.ParentRef.FullName, ParentsParents)

        QBSetValNdx(qbCommon.AccountAdd.Desc, fDESC)

        ' missing:accttype
        If Len(ParentsParents) > 0 Then qbCommon.AccountAdd.ParentRef.FullName.SetValue(ParentsParents)

        ' The result is the parent path and the leaf, or the leaf alone when the name has no
        ' colon.
        If Len(ParentsParents) > 0 Then ReturnedFullName = ParentsParents & ":" & mName Else ReturnedFullName = mName

        Dim GetOut As Boolean
        ' GetOut is True for a parent added on the way (depth above 1), so only the record's own
        ' account takes its number.
        GetOut = ReStarted > 1
        ' DoAccountCommonIIF fills in the rest of the request. Only a cancel (retB = 2) stops the
        ' send; any other failure still sends the request.
        If DoAccountCommonIIF(qbCommon.AccountAdd, pNdxAR, pName, pType, pAccNum, GetOut) = False Then
            If retB = MsgBoxResult.Cancel Then
                GoTo ExitFunction
            End If
        End If

        qbCommon.ResponseMsgSetI = qbCommon.QBSessionManager.DoRequests(qbCommon.RequestMsgSetI)
        ' The Exit For at the end of the body means only the first response is examined.
        For ResponseNdx As Integer = 0 To qbCommon.ResponseMsgSetI.ResponseList.Count - 1

            qbCommon.response = qbCommon.ResponseMsgSetI.ResponseList.GetAt(ResponseNdx)

            Msg = "Account=" & pName & ", record # = " & InCnt & vbCrLf & "Status: Code = " & qbCommon.response.StatusCode & ", Message = " & qbCommon.response.StatusMessage & ", Severity = " & qbCommon.response.StatusSeverity & vbCrLf

            qbCommon.StatusMessage = qbCommon.response.StatusMessage
            qbCommon.StatusCode = qbCommon.response.StatusCode

            ' For a non-posting account (type 10, atNonPosting), any nonzero status is logged as
            ' INFO, cleared and treated as success.
            If qbCommon.StatusCode <> 0 AndAlso UCase(pType) = "NONPOSTING" Then
                pOutReason = "Bypassing account add for non-porting error. " & Msg
                WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & pOutReason)
                qbCommon.StatusCode = 0
                AccountAddSubIIF = True
                GoTo ExitFunction
            End If
            ' Codes 0 and 530 both count as added. The returned record is kept in a collection
            ' that is created on first use and is also logged with its ListID.
            If qbCommon.StatusCode = 0 OrElse qbCommon.StatusCode = 530 Then ' no error
                AccountCnt = AccountCnt + 1
                If qbCommon.AccountCollection Is Nothing Then
                    qbCommon.AccountCollection = New Collection
                End If
                qbCommon.AccountCollection.Add(qbCommon.response.Detail)

                retAccount = qbCommon.response.Detail
                AccountListID = retAccount.ListID.GetValue
                DoWriteLog(mName, "", "", "", "ACCOUNT", AccountListID, retAccount, "Added")

                AccountAddSubIIF = True

            ElseIf qbCommon.response.StatusCode = 3100 OrElse qbCommon.response.StatusCode = 3180 Then ' name is in use - might be hidden   
                ' This value becomes the log prefix if the existing account can't be updated.
                AccountListID = "WARNING"
                If InStr(qbCommon.StatusMessage, "already in use.") > 0 Then
                    If qbCommon.response.Detail Is Nothing Then
                        ' When the response carries no record, the account is looked up by its
                        ' full name. If the lookup fails, the add is counted as an error.
                        If Not qbCommon.AccountQuerySub(pName, , , , , pOutReason) Then
                            GoTo lblNoAdd
                        End If
                    End If
                    ModCnt = ModCnt
                    If qbCommon.AccountRet Is Nothing Then
                    Else ' fall thru means did NOT find it or returned disqualified
                        If qbCommon.AccountRet.ListID Is Nothing Then
                            If Not qbCommon.AccountQuerySub(pName, , , , , newAccNum) Then
                                ModCnt = ModCnt
                                GoTo ExitFunction
                            End If
                        End If
                        ' Updating an existing record needs its ListID and EditSequence. newAccNum
                        ' holds the EditSequence here.
                        LstID = qbCommon.AccountRet.ListID.GetValue
                        newAccNum = qbCommon.AccountRet.EditSequence.GetValue

                        If LstID <> "" AndAlso newAccNum <> "" Then
                            ' A successful update returns True. A failed one falls through to the
                            ' error count and prompt.
                            If Not AccountModSubIIF(LstID, newAccNum, pNdxAR, pName, pType, pAccNum) Then
                            Else
                                AccountAddSubIIF = True
                                GoTo ExitFunction
                            End If

                            ModCnt = ModCnt

                        End If
                    End If
                End If
lblNoAdd:
                ' TheCountsAR(5) collects failed adds, and the message plus both XML payloads go
                ' to debug level 5.
                TheCountsAR(5) = TheCountsAR(5) + 1
                fnDebug(Msg, 5)

                fnDebug("ResponseXML " & qbCommon.ResponseMsgSetI.ToXMLString, 5)
                fnDebug("RequestXML " & qbCommon.RequestMsgSetI.ToXMLString, 5)
                ' could be the account exists but is hidden
                Msg = Msg & " Record#=" & InCntWorkingOn
                ' The user picks whether to go on. Cancel (retB = 2) exits directly, which skips
                ' the exit logging and the SkipSPLs reset.
                DoErrorsNoReturn(Msg, AccountListID & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    My.Forms.frmMain.lblMsg.Text = "Operation Aborted (AASI20)"
                    ReStarted = ReStarted - 1
                    Exit Function
                End If
            ElseIf qbCommon.response.StatusCode = 3180 Then
                TheCountsAR(5) = TheCountsAR(5) + 1
                fnDebug(Msg, 5)
                fnDebug("ResponseXML " & qbCommon.ResponseMsgSetI.ToXMLString, 5)
                fnDebug("RequestXML " & qbCommon.RequestMsgSetI.ToXMLString, 5)

                ' The name specified is already in use; enter a different name. name = Asset
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No)
                If retB = MsgBoxResult.Cancel Then
                    FormMain.lblMsg.Text = "Operation Aborted (AASI21)"
                    ReStarted = ReStarted - 1
                    Exit Function
                Else
                    ' go on to next account
                End If
            Else
                ' Every other status code is counted and prompted for in the same way, with an
                ' ERROR prefix.
                TheCountsAR(5) = TheCountsAR(5) + 1
                fnDebug(Msg, 5)
                fnDebug("ResponseXML " & qbCommon.ResponseMsgSetI.ToXMLString, 5)
                fnDebug("RequestXML " & qbCommon.RequestMsgSetI.ToXMLString, 5)
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No)
                If retB = MsgBoxResult.Cancel Then
                    My.Forms.frmMain.lblMsg.Text = "Operation Aborted (AASI23)"
                    ReStarted = ReStarted - 1
                    Exit Function
                Else
                    ' go on to next account
                End If
            End If
            Exit For
        Next ResponseNdx

        ' The depth is lowered at ExitFunction, which every path that raised it passes through.
ExitFunction:
        If Counted Then ReStarted = ReStarted - 1
        ' On failure, the request and response XML are written at debug level 5 to help trace the
        ' rejected add.
        If AccountAddSubIIF = False Then
            If qbCommon.ResponseMsgSetI IsNot Nothing Then
                fnDebug("Accnt add IIF Response " & qbCommon.ResponseMsgSetI.ToXMLString, 5)
            Else
                fnDebug("Accnt add IIF Response is nothing", 5)
            End If
            If qbCommon.RequestMsgSetI IsNot Nothing Then
                fnDebug("Accnt add IIF Request " & qbCommon.RequestMsgSetI.ToXMLString, 5)
            Else
                fnDebug("Accnt add IIF Request is nothing", 5)
            End If
            fnDebug("Account Add Sub IIF Exit " & AccountAddSubIIF & " " & pOutReason, 5)

        End If
        ' Reset on every exit that passes through ExitFunction.
        SkipSPLs = False
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Account add sub iif err=" & Ern & " " & Erd
        ' These two error numbers continue with the statement after the one that failed.
        If Ern = -2147220725 Or Ern = 1030 Then ' means that we have a property 
            Resume Next
        End If
        ' In testing mode, execution breaks into the debugger and then exits.
        If MyTesting Then
            Stop
            Resume ExitFunction
        End If
        ' When the session runs online, this error with this message text causes one reconnect per
        ' call and a full rebuild of the request from DoAdd. If the reconnect fails, execution falls
        ' through to logging.
        If qbCommon.DoingQBOE AndAlso Not Reconnected Then
            If Ern = -2147220735 Then
                If InStr(Erd, "QBXMLRoot: unexpected") > 0 Then
                    qbCommon.QBClose("")
                    qbCommon.QBOpen("")
                    If qbCommon.QBOpened Then
                        Reconnected = True
                        Resume DoAdd
                    End If
                End If
            End If
        End If

        If qbCommon.ResponseMsgSetI IsNot Nothing Then
            fnDebug("Accnt add IIF Response " & qbCommon.ResponseMsgSetI.ToXMLString, 5)
        Else
            fnDebug("Accnt add IIF Response is nothing", 5)
        End If
        If qbCommon.RequestMsgSetI IsNot Nothing Then
            fnDebug("Accnt add IIF Request " & qbCommon.RequestMsgSetI.ToXMLString, 5)
        Else
            fnDebug("Accnt add IIF Request is nothing", 5)
        End If
        ' An unexpected error is logged as CRITICAL and the user is offered only Yes or No.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No)

        AccountAddSubIIF = False
        Resume ExitFunction
    End Function
End Module
