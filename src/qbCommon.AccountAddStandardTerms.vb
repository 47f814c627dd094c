Imports Interop.QBFC13

Partial Module qbCommon

    ''' <summary>
    ''' Tracks recursion depth in AccountAddSub: it goes up on entry, and DoneWithAddSub takes it
    ''' down on every exit; a negative value makes a call skip straight to the exit.
    ''' </summary>
    Dim AccountAddDepth As Integer
    ''' <summary>
    ''' Adds one account whose name may be a colon-separated full path; if AccountQuerySub cannot
    ''' find the parent path, the function calls itself with that path first, so missing levels are
    ''' created from the top down before the child. It returns True when the account is added,
    ''' already listed, or bypassed as non-posting, and also for a blank name; it returns False on a
    ''' failed parent add, a prompt error, a stop or cancel, or a trapped error.
    ''' </summary>
    Public Function AccountAddSub(ByVal pName As String, ByVal pType As ENAccountType,
                                  Optional ByVal pAccNum As String = "",
                                  Optional ByVal pDesc As String = "",
                                  Optional ByVal pBankNum As String = "",
                                  Optional ByVal pOBamount As String = "",
                                  Optional ByVal pParent As String = "",
                                  Optional ByVal pTypeStr As String = "",
                                  Optional ByRef pOutReason As String = "") As Boolean

        Dim wrkName As String

        Dim wrkParName As String = ""
        Dim ParTyp As ENAccountType
        ' excel file should contain full name of the parent account in the first field

        Dim TypeStr As String
        Dim AcctType As ENAccountType = TypeOfAccount.qbBank

        Dim wrkSubs() As String
        Dim wrkSubs2() As String

        Dim NewAccName As String
        Dim ParentName As String

        Dim LastColon As Long
        Dim wrkLen As Integer
        Dim N As Long

        ' Any runtime error jumps to TrapErr, which prompts the user and then resumes at
        ' DoneWithAddSub.
        On Error GoTo TrapErr

        AccountAddSub = False

        ' A blank name counts as success, so a recursive parent add with an empty path does not
        ' abort the child. AccountAddDepth is raised here because DoneWithAddSub always lowers it.
        If pName = "" Then
            pOutReason = "Name is blank Parent=" & pParent
            AccountAddSub = True
            AccountAddDepth += 1
            GoTo DoneWithAddSub
        End If

        Dim RequestMsgSet As IMsgSetRequest
        Dim ResponseMsgSet As IMsgSetResponse


        wrkSubs = Nothing
        If AccountAddDepth < 0 Then GoTo DoneWithAddSub
        AccountAddDepth += 1

        ' Removes spaces around colons before splitting: "Assets : Bank" first becomes "Assets
        ' :Bank" and then "Assets:Bank".
        wrkName = Replace(Replace(pName, ": ", ":"), " :", ":")

        NewAccName = pName
        ParentName = ""
        wrkParName = pParent

        DoEvents()

        ' A pending stop request is consumed here, and retB is set to vbCancel, the same value the
        ' prompts leave on Cancel.
        If bStop = True Then
            bStop = False
            retB = vbCancel
            GoTo DoneWithAddSub
        End If
        wrkSubs = Split(wrkName, ":")
        LastColon = InStr(wrkName, ":")
        ' With no colon, the account is top level: NewAccName stays as pName and no parent
        ' reference is sent.
        If LastColon = 0 Then
            TypeStr = pTypeStr
            If TypeStr <> "" Then AcctType = TypeOfAccount.qbUNDEF
        Else

            ' For "Expenses:Travel:Air", NewAccName becomes "Air" and ParentName becomes
            ' "Expenses:Travel" once the last element is dropped.
            NewAccName = wrkSubs(wrkSubs.Length - 1)

            ReDim Preserve wrkSubs(wrkSubs.Length - 2)

            ParentName = Join(wrkSubs, ":")

            ' test if parent in  QB by doing an account query
            ' example fullname: test:lib

            wrkSubs2 = Split(wrkName, ":")
            ' Recomputes the same split into wrkParName; this path is what the recursive call
            ' receives when the parent is missing.
            wrkLen = UBound(wrkSubs2)
            ' If no type text is supplied, "BANK" becomes the type text used to derive a missing
            ' parent's type.
            TypeStr = pTypeStr                 ' OK for old formats where type was in file
            AcctType = TypeOfAccount.qbUNDEF
            If TypeStr = "" Then TypeStr = "BANK"
            If wrkLen > 0 Then
                NewAccName = wrkSubs2(wrkLen)
                ReDim Preserve wrkSubs2(wrkLen - 1)
                wrkParName = Join(wrkSubs2, ":")
            End If

            ' Looks up the parent by full path, passing the simulation checkbox state. A False
            ' result means the parent must be created first.
            If AccountQuerySub(ParentName, , "FullName,Name,Desc,AccountType,AccountNumber,IsActive,ParentRef,ListID,EditSequence", True, FormMain.chkQBIIFSimulation.Checked, pOutReason) = False Then
                ' we need to add the parent account
                If TypeStr <> "" AndAlso pType < 0 Then
                    ' A parent's type comes from the type text only when the caller gave no real
                    ' type (negative pType). Otherwise the child's pType is reused for the parent.
                    ParTyp = AccountTypeFromStr(TypeStr, pType)
                Else
                    ParTyp = pType
                End If
                ' use recursively to add the parent account
                If AccountAddSub(wrkParName, ParTyp, , , , , , TypeStr) = False Then
                    ' If the parent cannot be added, the child is abandoned and the function
                    ' returns False.
                    GoTo DoneWithAddSub
                End If

            Else
                ' When the parent exists, its account type overrides whatever pType the caller
                ' passed, so the child always matches its parent.
                TypeStr = AccountRet.AccountType.GetAsString
                TypeStr = UCase(TypeStr)
                AcctType = AccountRet.AccountType.GetValue()
                pType = AcctType

            End If


        End If

        ' A non-negative pType wins. Otherwise the type is derived from TypeStr, but only while
        ' AcctType is still negative (qbUNDEF is set on the colon path).
        If pType > -1 Then
            AcctType = pType
        Else
            If AcctType < 0 Then
                AcctType = AccountTypeFromStr(TypeStr, pType)
            End If
        End If

        QBOpen()

        ' Create request set for this QuickBooks file
        RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, qbMaj, qbMin)

        ' Initialize the message set request object
        RequestMsgSet.ClearRequests()

        ' roeStop halts the set at the first failing request; this set holds only the single
        ' AccountAdd.
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

        ' Add the request to the message set request.
        AccountAdd = RequestMsgSet.AppendAccountAddRq

        AccountAdd.Name.SetValue(NewAccName)
        QBSetVal(AccountAdd.AccountNumber, pAccNum)

        If DoingQBOE = False Then

            AccountAdd.IsActive.SetValue(True)
        End If

        ' ParentRef is set only when there is a parent path, so top-level accounts are sent
        ' without one.
        If Len(ParentName) > 0 Then AccountAdd.ParentRef.FullName.SetValue(ParentName)

        AccountAdd.AccountType.SetValue(AcctType)

        QBSetVal(AccountAdd.BankNumber, pBankNum)
        QBSetVal(AccountAdd.Desc, pDesc)
        QBSetVal(AccountAdd.OpenBalance, pOBamount)


        ' A stop requested while the request was being built cancels the send, and the result
        ' stays False.
        If bStop Then

            bStop = False

        Else

            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)

            For N = 0 To ResponseMsgSet.ResponseList.Count - 1

                Response = ResponseMsgSet.ResponseList.GetAt(N)
                Msg = "Acccount=" & pName & ", record # = " & CommonM.InCntWorkingOn & vbCrLf & "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
                StatusCode = Response.StatusCode
                StatusMessage = Response.StatusMessage

                ' For non-posting accounts, any non-zero status is logged as INFO and treated as
                ' success, and the loop ends there.
                If StatusCode <> 0 AndAlso pType = ENAccountType.atNonPosting Then
                    ' basically ignoring anything other than NP for now
                    pOutReason = "Bypassing account add for non-porting error. " & Msg
                    WriteLog("INFO" & vbTab & CommonM.InCntWorkingOn & vbTab & pName & vbTab & pOutReason)
                    StatusCode = 0
                    AccountAddSub = True
                    Exit For
                End If

                ' Status codes 0, 1, 530 and qbErrAlreadyInList all fall to the success branch;
                ' any other code prompts the user.
                If Response.StatusCode > 1 AndAlso StatusCode <> 530 AndAlso Response.StatusCode <> qbErrAlreadyInList Then


                    DoErrorsNoReturnCancel(Msg, Msg & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation",
                                           MsgBoxStyle.YesNo, MsgBoxResult.No, , , True, True)

                    ' retB vbCancel leaves the loop with the result still False. The other answers go on
                    ' to count the error and dump the response and request XML to the debug log.
                    If retB = vbCancel Then Exit For     ' they clicked cancel'

                    ' TheCountsAr(5) tallies failed adds. TheCountsAr(6) below tallies successes,
                    ' counting only the first response.
                    TheCountsAr(5) += 1

                    If ResponseMsgSet Is Nothing Then
                        fnDebug("ResponseMsgSetA is nothing ", 5)

                    Else

                        fnDebug("ResponseMsgSetA " & ResponseMsgSet.ToXMLString, 5)

                    End If
                    fnDebug("RequestXML " & RequestMsgSet.ToXMLString, 5)


                Else

                    AccountAddSub = True
                    If N = 0 Then TheCountsAr(6) += 1

                    DoWriteLog(pName, , , , "ACCOUNT", , Response.Detail, "Added")
                End If


            Next N

        End If


DoneWithAddSub:

        ' Every path ends here, including TrapErr through Resume and the AccountAddDepth < 0 early exit, so the
        ' decrement pairs with the increments made on entry.
        AccountAddDepth -= 1
        fnDebug("Account Add Sub Exit " & AccountAddSub & " " & pOutReason & " level=" & AccountAddDepth & " name=" & pName & " type=" & AcctType & " ParType=" & ParTyp & "/" & TypeStr & " ParentName=" & wrkParName, 5)

        ' On success, the ListID from the shared Response's Detail is logged; if this call sent no
        ' request, or Response or its Detail is Nothing, only a debug line is written.
        If AccountAddSub Then
            If Response Is Nothing OrElse ResponseMsgSet Is Nothing Then
                fnDebug("Account Add Sub exiting - Response is nothing  ", 5)
            Else

                Dim MyAccnt As IAccountRet
                MyAccnt = Response.Detail
                If MyAccnt Is Nothing Then
                    fnDebug("Account Add Sub - My Accnt Ret is nothing  ", 5)
                Else
                    Dim XListID As String
                    XListID = MyAccnt.ListID.GetValue()
                    DoWriteLog(NewAccName, , , , "Account", XListID, , "Added")
                End If
            End If
        Else
            If ResponseMsgSet Is Nothing Then
                fnDebug("Accnt add Response is nothing", 5)
            Else
                fnDebug("Accnt add Response " & ResponseMsgSet.ToXMLString, 5)
            End If
            If RequestMsgSet Is Nothing Then
                fnDebug("Accnt add Request is nothing", 5)
            Else
                fnDebug("Accnt add Request " & RequestMsgSet.ToXMLString, 5)
            End If

        End If

        ' SkipSPLs is cleared on every exit that passes through DoneWithAddSub.
        SkipSPLs = False


        Exit Function


TrapErr:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Account Add Sub Err=" & Ern & " " & Erd
        ' In testing mode, the handler breaks into the debugger and returns whatever result was
        ' set so far, without prompting.
        If MyTesting Then
            Debugger.Break()
            Exit Function
        End If


        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If

        If ResponseMsgSet Is Nothing Then
            fnDebug("Accnt add Response is nothing", 5)
        Else
            fnDebug("Accnt add Response " & ResponseMsgSet.ToXMLString, 5)
        End If
        If RequestMsgSet Is Nothing Then
            fnDebug("Accnt add Request is nothing", 5)
        Else
            fnDebug("Accnt add Request " & RequestMsgSet.ToXMLString, 5)
        End If

        Msg = "An internal error has prevented this account add from working " & Msg

        DoErrorsNoReturnCancel(Msg, "CRITICAL" & Msg, "YES to continue, NO to terminate, Cancel to cancel operation",
                               vbYesNo, MsgBoxResult.No, , , True, True)

        If retB = vbCancel Then
            FormMain.lblMsg.Text = "Cancelled (AAS006117)"
        End If
        ' The depth counter is kept at one or more before resuming at the common exit, so this record is skipped
        ' and the function returns False unless it was already set True.
        If AccountAddDepth < 1 Then AccountAddDepth = 1
        Resume DoneWithAddSub ' it is a serious error, ignore this one record'

    End Function
    ''' <summary>
    ''' Maps the import file's short type codes to account types; for example, "OCLIAB" gives
    ''' atOtherCurrentLiability. Blank text returns pDefType silently, and unknown text shows a
    ''' warning prompt and also returns pDefType.
    ''' </summary>
    Public Function AccountTypeFromStr(pTypeStr As String, Optional ByVal pDefType As ENAccountType = TypeOfAccount.qbBank) As ENAccountType

        AccountTypeFromStr = pDefType
        If pTypeStr = "" Then Exit Function
        Select Case pTypeStr
            Case "INC"
                AccountTypeFromStr = ENAccountType.atIncome
            Case "BANK"
                AccountTypeFromStr = ENAccountType.atBank
            Case "EXP"
                AccountTypeFromStr = ENAccountType.atExpense
            Case "AR"
                AccountTypeFromStr = ENAccountType.atAccountsReceivable
            Case "AP"
                AccountTypeFromStr = ENAccountType.atAccountsPayable
            Case "OCASSET"
                AccountTypeFromStr = ENAccountType.atOtherCurrentAsset
            Case "OASSET"
                AccountTypeFromStr = ENAccountType.atOtherAsset
            Case "CCARD"
                AccountTypeFromStr = ENAccountType.atCreditCard
            Case "OCLIAB"
                AccountTypeFromStr = ENAccountType.atOtherCurrentLiability
            Case "LTLIAB"
                AccountTypeFromStr = ENAccountType.atLongTermLiability
            Case "COGS", "COSTOFGOODSSOLD"
                AccountTypeFromStr = ENAccountType.atCostOfGoodsSold
            Case "NONPOSTING"
                AccountTypeFromStr = ENAccountType.atNonPosting
            Case "EQUITY"
                AccountTypeFromStr = ENAccountType.atEquity

            Case Else
                Msg = "Unknown Accnt Type " & pTypeStr & " using BANK"
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate",
                               vbYesNo, MsgBoxResult.No, , , True, True)

                AccountTypeFromStr = pDefType

        End Select
    End Function


    ' we will try and parse the Terms info into a Discount item row columns and use it if so
    Public Function StandardTermsParseAddSub(ByVal pTerms As String, ByRef pStandardTermsAdd As IStandardTermsAdd, Optional ByRef pOutReason As String = "") As Boolean

        ' Parses text shaped like "2% 10 Net 30" into discount percent 2, discount days 10 and due
        ' days 30, and stores the whole text as the name. The existing sample fails, because its
        ' third token is "prox," rather than "NET", so the function returns False with "Not Net ".
        Dim N As Integer = 0
        Dim wrkTerms As String = ""
        StandardTermsParseAddSub = False

        ' sample data "2.25% 10th prox, net 30 prox"
        If pTerms = "" Then Return False

        If pTerms.Contains("%") Then
            ' Turns runs of three and then two spaces into one, so Split yields one word per
            ' element.
            wrkTerms = Replace(Replace(pTerms.Trim, "   ", " "), "  ", " ")
            sAR = Split(wrkTerms, " ")

            If sAR.Length > 3 AndAlso sAR(2).ToUpper = "NET" Then
                sAR(0) = Replace(sAR(0), "%", "") ' just remove %
                pStandardTermsAdd.Name.SetValue(pTerms)
                ' Val reads the leading number of a token, so "10th" gives 10 and "30" gives 30.
                ' Text with no digits gives 0.
                pStandardTermsAdd.StdDueDays.SetValue(Val(sAR(3)))
                pStandardTermsAdd.DiscountPct.SetValue(Val(sAR(0)))
                pStandardTermsAdd.StdDiscountDays.SetValue(Val(sAR(1)))
                StandardTermsParseAddSub = True
            Else
                pOutReason = "Not Net "
            End If
        Else
            pOutReason = "No % "

        End If

    End Function

    ''' <summary>
    ''' Adds standard payment terms. The due days, discount days and percent are set from the
    ''' arguments when any of them is given; if none is given and the name contains "%", they are
    ''' parsed from the name instead. It returns the added record and its ListID through the ByRef
    ''' outputs.
    ''' </summary>
    Public Function StandardTermsAddSub(ByVal pName As String, Optional ByVal pDueDays As String = "", Optional _
                                        ByVal pDiscDays As String = "", Optional ByVal pDiscPct As String = "", Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pOutListID As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo TrapErr
        ' The outputs are cleared first, so every failure path leaves them as Nothing and "".
        pOutRetObj = Nothing
        pOutListID = ""

        Dim StandardTermsRet As IStandardTermsRet
        Dim RequestMsgSet As IMsgSetRequest
        Dim ResponseMsgSet As IMsgSetResponse

        QBOpen()

        ' Create request set for this QuickBooks file
        RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, qbMaj, qbMin)

        ' Initialize the message set request object
        RequestMsgSet.ClearRequests()

        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        ' Add the request to the message set request.
        StandardTermsAdd = RequestMsgSet.AppendStandardTermsAddRq()
        QBSetVal(StandardTermsAdd.Name, pName)

        ' If parsing fails, the request is never sent and the function returns False.
        If pDueDays = "" AndAlso pDiscDays = "" AndAlso pDiscPct = "" AndAlso pName.Contains("%") Then
            If StandardTermsParseAddSub(pName, StandardTermsAdd) = False Then GoTo DoneWithTermsAdd
        Else
            QBSetVal(StandardTermsAdd.StdDueDays, pDueDays)
            QBSetVal(StandardTermsAdd.StdDiscountDays, pDiscDays)
            QBSetVal(StandardTermsAdd.DiscountPct, pDiscPct)
        End If


        ' When QBDoRequest fails, the reason is built from the shared StatusCode and StatusMessage
        ' fields.
        If QBDoRequest("Terms Add", False, RequestMsgSet, ResponseMsgSet) = False Then

            pOutReason = "QuickBooks Request Failed " & StatusCode & " " & StatusMessage
            GoTo DoneWithTermsAdd
        End If
        ' TheCountsAr(14) counts terms added.
        TheCountsAr(14) += 1   ' counts added

        ' Reads the shared Response, so this depends on QBDoRequest having stored the reply there.
        StandardTermsRet = Response.Detail
        pOutRetObj = StandardTermsRet
        pOutListID = StandardTermsRet.ListID.GetValue()


        StandardTermsAddSub = True

DoneWithTermsAdd:
        fnDebug("Stand Terms add sub exit " & StandardTermsAddSub & " " & pOutReason, 5)

        Exit Function


TrapErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Stand Terms Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAT

        ' In testing mode, the handler breaks into the debugger and then retries the failing
        ' statement.
        If MyTesting Then
            Debugger.Break()
            Resume
        End If

        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If

        ' The prompt's Cancel answer only updates the status label. Every answer then records Msg
        ' as the reason and returns False.
        DoErrorsNoReturnStd(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation",
                               vbYesNoCancel, MsgBoxResult.No, , , True, 1, True)
        If retB = vbCancel Then
            FormMain.lblMsg.Text = "Operation Canceled (STAS1231)"

        End If
        If MyTesting Then
            Debugger.Break()
            Resume
        End If

        pOutReason = Msg
        Resume DoneWithTermsAdd

    End Function


End Module
