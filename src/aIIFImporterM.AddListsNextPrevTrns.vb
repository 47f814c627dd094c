Option Strict Off
Option Explicit On

Partial Module aIIFImporterM

#Region "3 AddListsFunctions"
    ''' <summary>
    ''' Reads a QuickBooks rejection and, for status 3140 ("invalid reference to QuickBooks
    ''' &lt;list&gt; "&lt;name&gt;""), creates the missing list entry so the caller can retry the
    ''' record. It returns True only when an add routine reports success. The list kind comes from
    ''' the text between the fixed prefix and the first quote (pTerms), and the entry name from
    ''' inside the quotes (pName). pFromWhere, the current Flds/TrnsFlds record and the type column
    ''' pick the account type. pOutReason passes through to the add routines.
    ''' </summary>
    Public Function AddListsFunctions(ByRef pItemObj As Object, ByRef pStatusMessage As String, ByRef pStatusCode As Integer,
            Optional ByVal pFromWhere As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim pBalance = ""
        Dim pErrMsg = ""
        Dim pMsg = "", pMid As String = ""
        Dim pOptAcctName As String = "", ph As Integer = 0, pk As Integer = 0, pe As Integer = 0
        Dim pAcctTypeName As String = "", pFieldNameInObjectIn As String = ""
        Dim pTmp As String = "", mCntr As Integer = 0
        Dim pAcctType As Interop.QBFC13.ENAccountType
        Dim pFullName As String = ""
        Dim pName As String = ""
        Dim pFrom As String = ""
        Dim pTerms As String = ""
        Dim TermStr As String = ""
        Dim buildFrame As String = ""
        Dim pContinue As Boolean = False
        Dim pPrefStr As String = ""
        Dim pPostStr As String = ""
        Dim pTypeStr As String = ""
        Dim pRefSt As String = ""
        Dim pArrRefsInCollection As Collection = Nothing
        Dim pArrCustFields As String() = Nothing

        ' All runtime errors in this function go to ErrHand, which can resume past some of them or
        ' report the rest.
        On Error GoTo ErrHand

        retB = 0
        pOutReason = ""

        ' Nothing is added unless the simulation checkbox is ticked; the early exit returns False.
        If My.Forms.frmMain.chkQBIIFSimulation.Checked = False Then
            GoTo ExitHere
        End If

        ' pTypeStr is the lowercased type name of the object being sent, used below so an entry is
        ' not created in the same list as the rejected object.
        If pItemObj Is Nothing = False Then
            pTypeStr = LCase(pItemObj.Type.GetAsString)
        End If
        pMsg = pStatusMessage
        ' Example: a message containing `There is an invalid reference to QuickBooks Terms "Net
        ' 45" in` gives pName = "Net 45" and pTerms = "terms". Any other code leaves both empty,
        ' so the function skips to ExitHere and returns False.
        If pStatusCode = 3140 Then
            ph = InStr(pMsg, "There is an invalid reference to QuickBooks ")
            If ph > 0 Then
                ph = ph + Len("There is an invalid reference to QuickBooks ")
                pk = InStr(ph, pMsg, Chr(34))
                If pk > 0 Then
                    pk = pk + 1
                    pe = InStr(pk, pMsg, Chr(34))
                    If pe > 0 Then
                        pName = Trim(Mid(pMsg, pk, pe - pk))
                        ph = ph
                    End If
                    pk = InStr(ph, pMsg, Chr(34))
                    If pk > 0 Then
                        pTerms = LCase(Trim(Mid(pMsg, ph, pk - ph)))
                    End If
                End If
            End If

        ElseIf pStatusMessage.Contains("A/R detail line must have customer") Then

        End If
        ' A negative value marks that no account type has been chosen yet; kd falls back to a bank
        ' account if it is still negative.
        pAcctType = CType(-4, Interop.QBFC13.ENAccountType)
        ' Only references whose list kind mentions "account" reach the account branch; every other
        ' kind jumps to ld.
        If pTerms <> "" Then
            If pName <> "" Then
                If pTerms <> "" Then
                    If pTerms.Contains("account") Then
                    ElseIf InStr(pTerms, "deposit to account") > 0 Then
                    Else
                        GoTo ld
                    End If
                ElseIf Left(pTypeStr, 7) <> "account" Then
                Else
                    GoTo ld
                End If
                pAcctType = Interop.QBFC13.ENAccountType.atBank
                ' pFieldNameInObjectIn is never assigned here, so it stays empty. An empty string
                ' matches Case Nothing in VB string comparison, so that arm is the one taken.
                Select Case pFieldNameInObjectIn
                    Case "AccountRef"
                        If Flds(0) = "INVITEM" Then
                            If pFromWhere = "" Then
                                pAcctType = Interop.QBFC13.ENAccountType.atIncome
                                GoTo ke
                            End If
                        End If
                    Case "OverrideItemAccountRef"
                        pAcctType = Interop.QBFC13.ENAccountType.atIncome
                        GoTo ke
                    Case Nothing
                        ' INVITEM lines with no caller tag, SPL lines, or messages naming
                        ' "lineitem itemaccount" get an income account and skip the
                        ' transaction-type logic.
                        If Flds(0) = "INVITEM" AndAlso pFromWhere = "" Then
                        ElseIf Flds(0) = "SPL" Then
                        ElseIf InStr(pTerms, "lineitem itemaccount") > 0 Then
                        Else
                            GoTo jl
                        End If
                        pAcctType = Interop.QBFC13.ENAccountType.atIncome
                        GoTo ke
                End Select
jl:
                ' Only the ET caller refines the account type from the transaction type. Other
                ' callers keep the bank default set above.
                If pFromWhere = "ET" Then
                    If pTerms = "ap account" Then
                        If pName = "" Then
                            ' When the quoted name was not found, this tries to recover it from
                            ' the global StatusMessage after `ap account "`.
                            mCntr = InStr(StatusMessage.ToLower(), "ap account """)
                            If mCntr > 0 Then
                                mCntr = mCntr + Len("ap account """)
                                pk = InStr(mCntr, """")
                                If pk > 0 Then
                                    pName = Trim(Mid(StatusMessage, mCntr, pk - mCntr))
                                End If
                            End If
                        End If
                        If StatusCode = 3140 Then
                            If StatusMessage.Contains("does not exist in the list") Then
                                pAcctType = Interop.QBFC13.ENAccountType.atAccountsPayable
                            End If
                        End If
                    ElseIf pTerms = "ar account" Then
                        pAcctType = Interop.QBFC13.ENAccountType.atAccountsReceivable
                    ElseIf TrnsFlds(0) = "TRNS" AndAlso tNdxAR(pgmFTRNSTYPE) > -1 Then
                        If TrnsFlds(tNdxAR(pgmFTRNSTYPE)) <> "INVOICE" Then
                            If Left(TrnsFlds(tNdxAR(pgmFTRNSTYPE)), 6) = "CASH R" Then
                            ElseIf Left(TrnsFlds(tNdxAR(pgmFTRNSTYPE)), 6) = "STMT C" Then
                            Else
                                GoTo jt
                            End If
                        End If
                        If Flds(0) = "TRNS" Then
                            pAcctType = Interop.QBFC13.ENAccountType.atAccountsReceivable
                        Else
                            pAcctType = Interop.QBFC13.ENAccountType.atIncome
                        End If
                        GoTo kb
jt:
                        ' For BILL and BILLPMT, an "ap account" reference becomes accounts payable
                        ' and a "check account" keeps the bank type. Anything else becomes an
                        ' expense account.
                        If TrnsFlds(tNdxAR(pgmFTRNSTYPE)) = "BILL" OrElse TrnsFlds(tNdxAR(pgmFTRNSTYPE)) = "BILLPMT" Then
                            If pTerms = "ap account" Then
                                pAcctType = Interop.QBFC13.ENAccountType.atAccountsPayable
                            Else
                                If pTerms = "check account" Then
                                Else
                                    pAcctType = Interop.QBFC13.ENAccountType.atExpense
                                End If
                            End If
                        ElseIf TrnsFlds(tNdxAR(pgmFTRNSTYPE)) = "BILLPMT" Then
                            pAcctType = Interop.QBFC13.ENAccountType.atExpense
                        End If
kb:
                    ElseIf Flds(0) = "SPL" AndAlso sNdxAR(pgmFTRNSTYPE) > -1 Then
                        If Flds(sNdxAR(pgmFTRNSTYPE)) <> "INVOICE" Then
                            If Left(Flds(sNdxAR(pgmFTRNSTYPE)), 6) = "CASH R" Then
                            ElseIf Left(Flds(sNdxAR(pgmFTRNSTYPE)), 6) = "STMT C" Then
                            Else
                                GoTo kc
                            End If
                        End If
                        pAcctType = Interop.QBFC13.ENAccountType.atIncome
                        GoTo kd
kc:
                        If TrnsFlds(tNdxAR(pgmFTRNSTYPE)) = "BILL" Then
                            pAcctType = Interop.QBFC13.ENAccountType.atIncome
                        End If
                    End If
                End If
kd:
                If pAcctType < 0 Then
                    pAcctType = Interop.QBFC13.ENAccountType.atBank
                End If
ke:
                ' The account is created only when dynamic account adding is enabled on the main
                ' form; otherwise the function returns False.
                If FormMain.chkDynaAddAccnts.Checked Then

                    If AccountAddSub(pName, pAcctType, "", "", "", "", "", "", pOutReason) = True Then
                        AddListsFunctions = True
                    End If
                End If
                GoTo ExitHere
' Non-account references are dispatched by the prefix of pTerms. "vendor type" is tested before
' "vendor" because both share that prefix.
ld:
                ' Terms days are taken from the last space-separated token. Example: "Net 45"
                ' finds the space at position 4, so pMid = "45" and pTmp = "45". A name with no
                ' space, such as "Net30", gets "30" under QBOE or "" otherwise, then Val("30") =
                ' 30 because it starts with NET.
                If Left(pTerms, 4) = "term" AndAlso Left(pTypeStr, 4) <> "term" Then
                    'Terms:30DueNow
                    'Terms:5PD30Net
                    pBalance = Trim(pName)
                    pTmp = "0"
                    mCntr = Len(pBalance) + 1
                    ph = Len(pBalance)
                    Do While ph >= 1
                        If Mid(pBalance, ph, 1) = " " Then Exit Do
                        ph = ph - 1
                    Loop
                    If ph > 0 Then
                        pMid = Trim(Mid(pBalance, ph, mCntr - ph))
                        If IsNumeric(pMid) = True Then
                            pTmp = pMid
                        End If
                    Else
                        If DoingQBOE Then
                            pTmp = "30"
                        Else
                            pTmp = ""
                        End If
                        If Left(UCase(pBalance), 3) = "NET" Then
                            ph = Val(Mid(pBalance, 4))
                            If ph > 0 Then
                                pTmp = ph
                            End If
                        End If
                    End If
                    If StandardTermsAddSub(pName, pTmp, "", "", Nothing, , pOutReason) = True Then
                        ' Reading Response.Detail and logging must not send a failure to ErrHand
                        ' once the terms exist, so errors are ignored until handling is restored
                        ' below.
                        On Error Resume Next
                        StandardTermsRet = Response.Detail
                        If StandardTermsRet Is Nothing Then
                            WriteLog("Terms added but Return is nothing " & pName, False, False, "", "", "", "", "", "")
                        Else
                            If MyTesting = False Then On Error Resume Next
                            pMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & "Terms" & pName & " Added via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn
                            DoWriteLog(pName, "", "", "", "Terms", pMsg, StandardTermsRet, "Added")
                            On Error GoTo ErrHand
                        End If
                        AddListsFunctions = True
                    End If
                ElseIf Left(pTerms, 11) = "vendor type" AndAlso Left(pTypeStr, 11) <> "vendortype" Then
                    If VendorTypeAddSub(pName, True, pOutReason) = True Then
                        AddListsFunctions = True
                        VendorTypeRet = Response.Detail
                        pMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & "Vendor Type " & pName & " Added via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn
                        DoWriteLog(pName, "", "", "", "VENDOR TYPE", pMsg, VendorTypeRet, "Added")

                        AddListsFunctions = True
                    End If
                ElseIf Left(pTerms, 6) = "vendor" AndAlso Left(pTypeStr, 6) <> "vendor" Then
                    If VendorAddSub(pName, "", "", pOutReason) = True Then
                        AddListsFunctions = True
                        VendorRet = Response.Detail
                        pMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & "Vendor " & pName & " Added via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn
                        DoWriteLog(pName, "", "", "", "VENDOR", pMsg, VendorRet, "Added")

                        AddListsFunctions = True
                    End If
                ElseIf Left(pTerms, 5) = "class" OrElse Left(pTerms, 5) = "klass" Then
                    If Left(pTypeStr, 5) <> "class" Then
                        If ClassAddSub(pName, "", "", Nothing, Nothing, pOutReason) = True Then
                            ClassRet = Response.Detail
                            pMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & "Class " & pName & " Added via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn
                            DoWriteLog(pName, "", "", "", "CLASS", pMsg, ClassRet, "Added")

                            AddListsFunctions = True
                        End If
                    End If
                ElseIf Left(pTerms, 11) = "customermsg" OrElse Left(pTerms, 12) = "customer msg" Then
                    ' Customer messages are added without passing pOutReason, so a failure here
                    ' leaves it empty.
                    If CustomerMsgAddSub(pName, Nothing, Nothing) = True Then
                        CustomerMsgRet = Response.Detail
                        pMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & "Customer Msg " & pName & " Added via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn
                        DoWriteLog(pName, "", "", "", "CUSTOMERMSG", pMsg, CustomerMsgRet, "Added")
                        AddListsFunctions = True
                    End If
                ElseIf Left(pTerms, 13) = "customer type" Then
                    If CustomerTypeAddSub(pName, True, pOutReason) = True Then
                        DoWriteLog(pName, "", "", "", "CUSTOMER TYPE", "", Response.Detail, "Added")
                        AddListsFunctions = True
                    End If
                ElseIf Left(pTerms, 11) = "vendor type" Then
                    If VendorTypeAddSub(pName, True, pOutReason) = True Then
                        DoWriteLog(pName, "", "", "", "VENDOR TYPE", "", Response.Detail, "Added")
                        AddListsFunctions = True
                    End If
                ElseIf pTerms = "paymentmethod" Then
                    If PaymentMethodAddSub(pName, True) = True Then
                        DoWriteLog(pName, "", "", "", "PAYMENTMETHOD", "", Response.Detail, "Added")
                        AddListsFunctions = True
                    End If
                ElseIf pTerms = "sales rep" Then
                    ' Sales reps are added without a DoWriteLog entry.
                    If SalesRepAddSub(pName, pName, "", Nothing, "", "", True, "O", pOutReason) = True Then
                        AddListsFunctions = True
                    End If
                End If
            End If
        End If
ExitHere:
        ' Every exit path, including the early simulation exit, writes one level-5 debug line with
        ' the result, reason, name, caller and account type.
        fnDebug("Add List Functions Exit " & AddListsFunctions & " " & pOutReason & " name=" & pName & " from " & pFromWhere & " AType=" & pAcctType, 5, False, True, True)
        Exit Function

' While MyTesting is set, execution stops in the debugger. Error 438 and -2147220725 are resumed
' at the next statement in every mode. Other errors are shown with a yes/no prompt, and the
' function returns whatever result was set so far.
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Lists Functions Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            If Ern = 438 Or Ern = -2147220725 Then
                Resume Next 'speed write
            End If
            Stop
            If Ern = 438 Or Ern = -2147220725 Then
                Resume Next 'speed write
            End If
            Resume
        End If
        If Ern = 438 Or Ern = -2147220725 Then
            Resume Next 'speed write
        End If

        Msg = "Error occurred attempting to add an item" & vbNewLine & Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
        Exit Function
    End Function
#End Region


    ''' <summary>
    ''' Reports whether the record at InCnt is an ENDTRNS line (leading spaces trimmed). A missing
    ''' array or an index past the end returns False with a reason. Any runtime error also ends as
    ''' False, carrying the error text.
    ''' </summary>
    Public Function IsNextEndTrnsIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0
        Dim j As String = ""
        On Error GoTo ErrHand
        If TrnsRecsAR Is Nothing Then
            pOutReason = "Is Nothing"
            Return False
        ElseIf InCnt <= UBound(TrnsRecsAR) Then
            ' Only the upper bound is checked. A negative InCnt raises an error, which ErrHand
            ' turns into a False result.
            Return StartsWith(Trim(TrnsRecsAR(InCnt)), "ENDTRNS", True)
        End If
        pOutReason = "Out of Bounds"
ExitHere:
        Return False
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Is Next End Trans IIF Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
    End Function
    ''' <summary>
    ''' Reports whether the record just before InCntWorkingOn starts with TRNS, that is, whether the
    ''' current line directly follows a transaction header.
    ''' </summary>
    Public Function IsPrevTrnsIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0
        Dim j As String = ""
        On Error GoTo ErrHand
        If TrnsRecsAR Is Nothing Then
            pOutReason = "Is Nothing"
            Return False
        ElseIf InCntWorkingOn > 0 AndAlso (InCntWorkingOn - 1) <= UBound(TrnsRecsAR) Then
            Return StartsWith(Trim(TrnsRecsAR(InCntWorkingOn - 1)), "TRNS", True)
        End If
        pOutReason = "Out of Bounds"
ExitHere:
        Return False
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Is Prev Trans IIF Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
    End Function

End Module
