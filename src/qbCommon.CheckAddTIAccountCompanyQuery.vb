Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic.FileIO
Imports IIFImporter2.VBRUN
Imports IIFImporter2.CommonM
Imports System.Runtime.InteropServices.Marshal
Imports Interop.QBFC13


Partial Module qbCommon

    'sdkfect3qb13Programmingin VB.NET 2005.pdf Page 67
    Public Function CheckAddSubTI(ByRef pName As String, ByRef pDate As String, Optional ByRef pRefNo As String = "", Optional ByRef pAddrAR As Object = "", Optional ByRef pMemo As String = "", Optional ByRef pAccntFrom As String = "", Optional ByRef pToPrint As Boolean = True) As Boolean

        Dim i As Integer
        On Error GoTo L2
        Dim frmMainRef As frmMain = FormMain
LimitExceed:
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' Dropping earlier requests leaves this cheque as the only request in the purchase set.
        RequestMsgSetPurchase.ClearRequests()

        CheckAdd = RequestMsgSetPurchase.AppendCheckAddRq

        '+++ VALIDATE CELL ENTRIES +++
        '++ Date Required arg for v8.0+
        If pDate <> "" Then
            ' An empty date skips validation. An unparseable one raises a dialog, but the function
            ' carries on.
            If Not IsDate(pDate) Then
                Msg = "Invalid Check date " & pDate _
                & ", row=" & ExcelStub.Row
                DoErrorsNoReturn(Msg _
                , "ERROR" & vbTab & ExcelStub.Row & vbTab & vbTab _
                & Msg, _
                "YES to continue, NO to terminate", _
                vbYesNo, MsgBoxResult.No, False, False, True, True)
                ' Only a flag is raised here; the same pDate is still handed to QBSetVal below.
                SkipSPLs = True
            End If
        End If

        '****************
        '****************
        '+++ LOAD BODY ELEMENTS +++
        QBSetVal(CheckAdd.TxnDate, pDate, False, False, False, "", False, False, "")
        QBSetVal(CheckAdd.AccountRef.FullName, pAccntFrom, False, False, False, "", False, False, "")
        QBSetVal(CheckAdd.PayeeEntityRef.FullName, pName, False, False, False, "", False, False, "")
        QBSetVal(CheckAdd.RefNumber, pRefNo, False, False, False, "", False, False, "")

        ' With the default empty-string argument, no address fields are set. An array must reach
        ' index 19, or the read fails into L2. The counter i only steers Addr1 to Addr5 (elements
        ' 0 to 4), and the later fields use fixed indexes 10, 11, 12, 13 and 19.
        If IsArray(pAddrAR) Then
            i = 0
            'message to self pReg0 transferred through excel not as expected.  Usually 3 or maybe 5 addr.  QB shows 6.
            QBSetVal(CheckAdd.Address.Addr1, pAddrAR(i), False, False, False, "", False, False, "")
            i = i + 1
            QBSetVal(CheckAdd.Address.Addr2, pAddrAR(i), False, False, False, "", False, False, "")
            i = i + 1
            QBSetVal(CheckAdd.Address.Addr3, pAddrAR(i), False, False, False, "", False, False, "")
            i = i + 1
            QBSetVal(CheckAdd.Address.Addr4, pAddrAR(i), False, False, False, "", False, False, "")
            i = i + 1
            QBSetVal(CheckAdd.Address.Addr5, pAddrAR(i), False, False, False, "", False, False, "")
            i = i + 1
            QBSetVal(CheckAdd.Address.City, pAddrAR(10), False, False, False, "", False, False, "")
            i = i + 1
            QBSetVal(CheckAdd.Address.State, pAddrAR(11), False, False, False, "", False, False, "")
            i = i + 1
            QBSetVal(CheckAdd.Address.PostalCode, pAddrAR(12), False, False, False, "", False, False, "")
            i = i + 1
            QBSetVal(CheckAdd.Address.Country, pAddrAR(13), False, False, False, "", False, False, "")
            i = i + 1
            QBSetVal(CheckAdd.Address.Note, pAddrAR(19), False, False, False, "", False, False, "")
            i = i + 1
        End If

        ' The handler is switched to L0 only for the memo, so a too-long memo gets its own path,
        ' and L2 is restored right after.
        On Error GoTo L0
        CheckAdd.Memo.SetValue(pMemo)
        On Error GoTo L2
        CheckAdd.IsToBePrinted.SetValue(pToPrint)
        ' True is also returned when L2 resumed past a qbErrNotInVer field, because execution
        ' still reaches this line.
        CheckAddSubTI = True
        Exit Function
L0:
        ' A too-long memo picks an edition from DoingQBOE first, then QBCountry. "US" leaves
        ' qbEditionUnknown, and an unlisted country gets qbEditionExtra.
        If Err.Number = qbErrStringTooLong Then

            Dim QBEdition As Object = ENQuickBooksEdition.qbEditionUnknown
            If DoingQBOE Then
                QBEdition = ENQuickBooksEdition.qbEditionQBOE
            ElseIf QBCountry = "US" Then
            ElseIf QBCountry = "CA" Then
                QBEdition = ENQuickBooksEdition.qbEditionCanadian
            ElseIf QBCountry = "UK" Then
                QBEdition = ENQuickBooksEdition.qbEditionUK
            Else
                QBEdition = ENQuickBooksEdition.qbEditionExtra
            End If

            On Error Resume Next

            ' Errors are ignored here so a failed lookup can fall back to GetMaxLength and then to
            ' -3.
            i = CheckAdd.Memo.GetMaxLengthByEdition(QBEdition)

            Ern = Err.Number
            Erd = Err.Description

            If Ern <> 0 Then
                i = CheckAdd.Memo.GetMaxLength 'in case this is a newer QB version.
                Ern = Err.Number
                Erd = Err.Description
                If Ern <> 0 Then i = -3 'What are QB SPL PURCH "MEMO" field lengths historically?
            End If
            On Error GoTo L2

            If Len(pMemo) > i Then

            End If
        Else
            ' Any other memo error only builds Msg before CloseEnd is called.
            Msg = "Program error in CheckAddSub MEMO, err=" & Err.Number & " " & Err.Description
            CloseEnd()
        End If

        ' Both L0 outcomes leave the function False, with Memo and IsToBePrinted not set.
        frmMainRef = Nothing
        Exit Function
' qbErrNotInVer resumes at the next statement. With myTesting, the debugger breaks and Resume
' retries the failing statement. Otherwise a Yes/No dialog is shown and the function returns
' False.
L2:

        Ern = Err.Number
        Erd = Err.Description

        Msg = "Check Add Sub Err=" & Ern & " " & Erd & " " & WhereAT
        If Ern = qbErrNotInVer Then Resume Next
        If myTesting Then
            System.Diagnostics.Debugger.Break()
            Resume
        End If

        Msg = "An internal errors has prevented this check from being imported " & vbCrLf & vbCrLf & Msg
        DoErrorsNoReturnCancel(Msg _
        , "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", _
        vbYesNo, MsgBoxResult.No, False, False, True, True)
        ' retB is read right after the dialog; Cancel only writes the message to lblMsg.
        If retB = DialogResult.Cancel Then
            FormMain.lblMsg.Text = "Canceled (CAS008421) " & Msg
        End If


    End Function

    '##################################################################################################################
    Public Function AccountQuerySub(Optional ByVal pAccnt As String = "", Optional ByVal pType As String = "", _
                                    Optional ByVal pIncludedElements As String = "FullName,Name,Desc,AccountType,AccountNumber,IsActive,ParentRef,ListID,EditSequence", _
                                    Optional ByVal pUseIncludedElements As Boolean = True, Optional ByVal pReportErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        'gets ListID & EditSequence values
        Dim i2 As Short
        Dim AcctQ As IAccountQuery
        Dim rAcctRL As IAccountRetList
        Dim CurrentAcctName As String
        Dim fullname As String
        Dim capturedA As Integer, respList As IResponseList
        Dim idx As Integer
        Dim respType As Short
        Dim sAcctType As String
        Dim sElements() As String
        Dim JnkS As String
        ' Logs the entry with the requested name and type before any session work.
        fnDebug("Account Query Sub Entered " & pAccnt & " type=" & pType, 5, False, True, True)
        On Error GoTo L4


restart:
        ' QBOpen runs before RequestMsgSetQ is cleared.
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' An empty pAccnt means a full active-account load, so the collection is created or
        ' emptied. The results then replace earlier ones instead of piling up.
        If Len(pAccnt) = 0 Then
            ' If reading Count fails, L0 restores L4 and resumes at L2, so the query still runs.
            On Error GoTo L0
            If AccountCollection Is Nothing Then
                AccountCollection = New Collection
            Else
                capturedA = AccountCollection.Count
                On Error GoTo L4
                If capturedA > 0 Then CollectionClear(AccountCollection)
            End If
            GoTo L2
L0:
            On Error GoTo L4
            Resume L2
        End If

L2:
        RequestMsgSetQ.ClearRequests()

        'QBXMLVERSION REQUIRED
        'QBXMldatent.docx, page 3 'must be higher than 4 to use this method.
        RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeContinue
        ' roeContinue is set before the query is appended, so QuickBooks keeps processing after a
        ' failing request in the set.
        AcctQ = RequestMsgSetQ.AppendAccountQueryRq()


        ' The list is split on commas, and adding stops at the first empty entry. For example,
        ' "FullName,,Name" adds only FullName. The list is skipped when IncludeRetElNOTSupported
        ' is set.
        If pIncludedElements <> "" Then
            ' ActiveStatus should be used here
            If pUseIncludedElements AndAlso Not IncludeRetElNOTSupported Then
                sElements = Split(pIncludedElements, ",")
                capturedA = UBound(sElements)
                Ern = 0
                For idx = 0 To capturedA
                    If sElements(idx) = "" Then Exit For

                    AcctQ.IncludeRetElementList.Add(sElements(idx))
                    If Ern <> 0 Then
                        Exit For
                    End If
                Next
            End If
        End If
        'QBFC7_1-Samples (1) uses included choice code
        If pAccnt <> "" Then AcctQ.ORAccountListQuery.FullNameList.Add(pAccnt) Else AcctQ.ORAccountListQuery.AccountListFilter.ActiveStatus.SetValue(ENActiveStatus.asActiveOnly)

        ' Only the first response's status decides between the error path and the parsing path
        ' below.
        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
        Response = ResponseMsgSetQ.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        Msg = Response.Type.GetAsString & " Status: " & "Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf

        ' Code 530 is never treated as a failure here, and under QBOE (ItIsQBOE) no failure path
        ' is taken.
        If Response.StatusCode <> 0 AndAlso Not ItIsQBOE AndAlso Response.StatusCode <> 530 Then
            ' Status 3260 with an "insufficient permission" message gets a friendlier prefix in
            ' front of the raw status text.
            If StatusCode = 3260 AndAlso InStr(LCase(StatusMessage), "insufficient permission") Then
                Msg = "You do not have permission to access to the accounts, the accounts settings cannot be checked" & vbCrLf & vbCrLf & Msg
            End If

            ' The status, the response XML (when present) and the request XML are all logged for
            ' diagnosis.
            fnDebug(Msg, 5, False, True, True)
            If ResponseMsgSetQ IsNot Nothing Then
                JnkS = "ResponseXML " & ResponseMsgSetQ.ToXMLString
                fnDebug(JnkS, 5, False, True, True)
            Else
                JnkS = "ResponseXML is nothing "
                fnDebug(JnkS, 5, False, True, True)
            End If
            JnkS = "RequestXML " & RequestMsgSetQ.ToXMLString
            fnDebug(JnkS, 5, False, True, True)

            ' The flag is raised on every failure path, not only for permission errors.
            bAccountPermissionsErr = True
            ' With the don't-ask-again box checked, only lblMsg and pOutReason carry a short text.
            If frmInternal.chkDontAskAgainAccountQueryWarning.Checked Then
                FormMain.lblMsg.Text = "Insufficient permissions to access accounts"
                pOutReason = FormMain.lblMsg.Text
            Else
                pOutReason = Msg
                ' The dialog appears when pReportErr is False; when it is True, the message is
                ' only logged.
                If Not pReportErr Then
                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, _
                    "YES to continue, NO to terminate, Cancel to cancel operation", _
                    vbYesNo, MsgBoxResult.No, False, False, True, True)
                Else
                    fnDebug(Msg, 5, False, True, True)
                End If
            End If
        Else

            ' Each response is checked on its own. Status 530 is accepted only when DoingQBOE, and
            ' responses with no detail or of another type are skipped.
            respList = ResponseMsgSetQ.ResponseList
            For idx = 0 To respList.Count - 1
                Response = respList.GetAt(idx)
                If Not (Response.StatusCode = 0 OrElse (Response.StatusCode = 530 AndAlso DoingQBOE)) Then Continue For
                If Response.Detail Is Nothing Then Continue For
                respType = Response.Type.GetValue
                If respType <> ENResponseType.rtAccountQueryRs Then Continue For

                rAcctRL = Response.Detail
                For i2 = 0 To rAcctRL.Count - 1
                    AccountRet = rAcctRL.GetAt(i2)
                    CurrentAcctName = AccountRet.Name.GetValue
                    fullname = AccountRet.FullName.GetValue
                    ' AccountType is read under Resume Next. If it can't be read, for example when
                    ' the include list leaves it out, the account is logged and not added.
                    On Error Resume Next
                    sAcctType = ""
                    sAcctType = AccountRet.AccountType.GetValue
                    Ern = Err.Number
                    Erd = Err.Description
                    On Error GoTo L4
                    If Ern = 0 Then
                        ' A non-empty pType must match the type string exactly, or the account is
                        ' skipped.
                        If Len(pType) > 0 AndAlso sAcctType <> pType Then GoTo oRS
                        If AccountCollection Is Nothing Then AccountCollection = New Collection
                        AccountCollection.Add(AccountRet)
                        ' The function returns True only if at least one account was added.
                        AccountQuerySub = True
                    Else
                        JnkS = "Account Query Sub - Failure on " & fullname & "/" & CurrentAcctName & Ern & " " & Erd
                        fnDebug(JnkS, 5, False, True, True)
                    End If


oRS:
                Next

            Next
        End If
' Both the normal end and L4 pass through here, so every exit is logged with the result and
' reason.
L3:

        JnkS = "Account QUery Sub Exit " & AccountQuerySub & " " & pOutReason
        fnDebug(JnkS, 5, False, True, True)
        Exit Function
' qbErrNotInVer resumes at the next statement. Other errors fill pOutReason, show a critical
' dialog, and resume at L3 with the result unchanged.
L4:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Account Query Subt Err=" & Ern & " " & Erd
        If myTesting Then
            If Ern = qbErrNotInVer Then Resume Next
            System.Diagnostics.Debugger.Break()
            Resume
        End If
        If Ern = qbErrNotInVer Then Resume Next
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Resume L3
    End Function


    ''' <summary>
    ''' Sends a company query on the already-open session and passes the response and QBCountry to
    ''' ParseCompanyQueryRs. QBCountry later picks the edition in CheckAddSubTI's memo-length
    ''' lookup. The function always returns True, whatever the response status, and raising an error
    ''' is the only other way out.
    ''' </summary>
    Public Function CompanyQuerySub() As Boolean

        RequestMsgSetQ.ClearRequests()
        CompanyQuery = RequestMsgSetQ.AppendCompanyQueryRq()

        RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeContinue
        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)

        ParseCompanyQueryRs(ResponseMsgSetQ, QBCountry, "")
        CompanyQuerySub = True
        Exit Function
    End Function

End Module
