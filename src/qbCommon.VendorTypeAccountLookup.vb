Option Strict Off
Option Explicit On
Imports Interop.QBFC13

Partial Module qbCommon
    Private Const vbLog As Short = 1, vbContinueStop As Short = MsgBoxResult.No
    '##################################### QB Common routines & globals ###############################################

    'for qb vers 6 and above
    ' <errorCode>0x8004040b</errorCode>
    ' <errorDesc>The specified list element is not available in the requested QuickBooks version. Please upgrade your QuickBooks version to access the element you specified.</errorDesc>
    ' <errorSrc>Request.TxnLineAdd.ItemRef.InvItemRef.FullName</errorSrc>

#Region "Account, Vendor, etc"

    'ACCNTs
    'ideally would be a dictionary or something, NOT a collection

#Region "Vendor Types"
    '20130107 added vendor types
    'VENDOR TYPE

#End Region

    'these are used in a multitude of actions

    'QB

#End Region

    'email errors
    Private EmailFixDefaultAsked As Boolean

    ''' <summary>
    ''' Returns True only when at least one vendor type comes back, and pColl then holds the
    ''' IVendorTypeRet objects. The request filters on active status, ListID and full name.
    ''' </summary>
    Public Function VendorTypeQuerySub(Optional ByVal pName As String = "", Optional ByVal pListID As String = "", Optional ByVal pActive As ENActiveStatus = ENActiveStatus.asAll,
                                       Optional ByRef pColl As Collection = Nothing,
                                   Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Integer = Nothing
        Dim rsCnt As Integer = Nothing
        Dim iListCnt As Integer = Nothing
        Dim iVeNdx As Integer = Nothing
        Dim iEntityCnt As Integer = Nothing
        Dim iFnt As Integer = Nothing
        Dim lName As String = ""
        Dim lFullName As String = ""
        Dim xCity As String = ""
        Dim sMod As String = ""

        On Error GoTo L1

        pOutReason = ""
        'init the request set vendorType
        RequestMsgSet.ClearRequests()
        ' Only one request is appended, so stopping on the first error just ends processing at
        ' that request.
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

        VendorTypeQuery = RequestMsgSet.AppendVendorTypeQueryRq

        QBSetVal(VendorTypeQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
        QBAddVal((VendorTypeQuery.ORListQuery.ListIDList), pListID, False)
        QBAddVal((VendorTypeQuery.ORListQuery.FullNameList), pName, False)

        ' The collection is emptied before sending, so a query with no match leaves it empty
        ' rather than holding results from an earlier call.
        CollectionClear(pColl)

        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)

        ResponseList = ResponseMsgSet.ResponseList

        For i = 0 To ResponseList.Count - 1
            Response = ResponseList.GetAt(i)
            If Response.StatusCode = 0 Then
                ' A status of 0 with no Detail means nothing matched, and the function keeps its
                ' default False.
                If Response.Detail Is Nothing Then
                    'no match
                Else
                    ResponseType = Response.Type.GetValue()
                    VendorTypeRetList = Response.Detail

                    For iListCnt = 0 To VendorTypeRetList.Count - 1
                        ' This is set inside the loop, so an empty returned list also leaves the
                        ' result False.
                        VendorTypeQuerySub = True

                        VendorTypeRet = VendorTypeRetList.GetAt(iListCnt)

                        lName = VendorTypeRet.Name.GetValue()
                        lFullName = VendorTypeRet.FullName.GetValue()

                        pColl.Add(VendorTypeRet)

                    Next
                End If
            Else
                pOutReason = StatusCode & " " & StatusMessage

                ' On a failed status, the response message and both the request and response XML
                ' are written to the log for diagnosis.
                sMod = Response.StatusMessage
                fnDebug(sMod, vbLog, False, True, True) 'log them n always
                sMod = RequestMsgSet.ToXMLString
                fnDebug(sMod, vbLog, False, True, True)
                sMod = ResponseMsgSet.ToXMLString
                fnDebug(sMod, vbLog, False, True, True)

            End If
        Next

' This is the shared exit, and both the normal path and the error handler log the result from
' here.
L0:
        sMod = "Vendor Type Query Sub Exit " & VendorTypeQuerySub & " " & pOutReason
        fnDebug(sMod, vbLog, False, True, True) 'temp

        Exit Function
L1:
        ' When MyTesting is set, execution breaks and retries the failing line. Otherwise the
        ' error is reported, pOutReason holds the message, and execution resumes at L0 with
        ' whatever result was already set.
        Ern = Err.Number : Erd = Err.Description

        Msg = "Vendor Type Query Sub Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, vbContinueStop, False, False, True, True)
        Resume L0
    End Function

    ''######### VendorTypeAdd #################################################################################################
    '''-----------------------------------------------------------------------------------
    ''' <summary>
    ''' Add Vendor Types - need to assign when adding Vendor
    ''' </summary>
    Public Function VendorTypeAddSub(ByRef pName As String, Optional ByRef pReportErr As Boolean = True,
                             Optional ByRef pOutReason As String = "") As Boolean

        ' Adds one vendor type by name and stores the returned record in VendorTypeCollection.
        ' Returns True on success and also on status 1 or 530.
        Dim i As Integer = Nothing
        Dim iAcct As Integer = Nothing
        Dim iVend As Integer = Nothing
        Dim iVT As Integer = Nothing
        Dim iLE As Integer = Nothing
        Dim iExp As Integer = Nothing
        Dim sMod As String = ""

        On Error GoTo L2

        sMod = "Vendor Type Add Sub Entered " & pName
        fnDebug(sMod, vbLog, False, True, True)

        pOutReason = ""
        sMod = ""

        ' The connection is opened for a local desktop company file in any open mode before the
        ' request is built.
        QBOpen(sMod, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        '########Vendor Type prep ############################################################################################
        RequestMsgSetX.ClearRequests()
        RequestMsgSetX.Attributes.OnError = ENRqOnError.roeStop
        'Name: Max length 31 characters

        VendorTypeAdd = RequestMsgSetX.AppendVendorTypeAddRq
        VendorTypeAdd.Name.SetValue(pName)

        ResponseMsgSetX = QBSessionManager.DoRequests(RequestMsgSetX)

        ' Only one request was appended, so the reply is always at index 0.
        Response = ResponseMsgSetX.ResponseList.GetAt(0)
        retB = vbYes
        ' Code 0 and code 530 both skip the error branch, so the flow goes on to store
        ' Response.Detail. Any other code greater than 1 warns, stores the code in retB, logs, and
        ' returns False through L1. For example, 3050 returns False, while 1 falls through and
        ' returns True.
        If Response.StatusCode = 0 Or Response.StatusCode = 530 Then
        Else
            'sev=Error, code=3050
            'msg= Operation would produce invalid hierarchy: object will be its own ancestor
            'sev=Error, code=3000 was 3175
            'msg= The list element which is a parent of the list element you specified, is already a part of a different list hierarchy
            'tho log always
            If Response.StatusCode > 1 Then
                ' The record number is InCnt - 1.
                Msg = "VendorType Add Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf & "Rec#=" & InCnt - 1 & vbCrLf
                'default is to stop/cancel
                DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, vbContinueStop, False, False, True, 1, True)
                retB = Response.StatusCode

                fnDebug(Msg, vbLog, False, True, True)

                GoTo L1
            End If
        End If

        If Response IsNot Nothing Then
            VendorTypeRet = Response.Detail
            If VendorTypeCollection Is Nothing Then
                VendorTypeCollection = New Collection
            End If
            ' The stored object is whatever Detail holds, so after a 530 reply the collection
            ' receives that reply's Detail as is.
            VendorTypeCollection.Add(VendorTypeRet)
        End If

        VendorTypeAddSub = True
L1:
        sMod = "Vendor Type Add Sub Exit " & VendorTypeAddSub & " " & pOutReason
        fnDebug(sMod, vbLog, False, True, True) 'temp
        Exit Function
L2:

        Ern = Err.Number : Erd = Err.Description
        Msg = "VendorType Add Sub Com Hdr err=" & Ern & " " & Erd & " " & WhereAT
        ' When the error is qbErrNotInVer, the failing statement is skipped and the add carries on
        ' without an error prompt.
        If Ern = qbErrNotInVer Then
            'qbErrNotInVer	-2147220725 '<errorCode>0x8004040b</errorCode><errorDesc>
            sMod = Msg & " resume next"
            fnDebug(sMod, vbLog, False, True, True)
            Resume Next
        End If
        If MyTesting Then Stop : Resume

        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, vbContinueStop, False, False, True, 1, True)

        ' Other errors show a warning and leave through L1 with the result still False.
        Resume L1

    End Function
    ''######### END VendorTypeAdd #################################################################################################

    'given account name in name in QB.. returns error if not there
    '  errors if multiple name entries in QB - it should always know this....
    Public Function GetAccntNdx(ByVal pName As String, Optional ByVal pAddIfNot As Boolean = True, Optional ByVal pDoQuery As Boolean = True,
                           Optional ByVal pType As ENAccountType = -1, Optional ByVal pTypeAdd As ENAccountType = ENAccountType.atBank,
                                Optional ByRef pOutReason As String = "") As Integer
        ' Returns the zero-based position of a matching account in AccountCollection, or -1. If
        ' several accounts match, the last one wins: for [Cash, Bank, CASH] with pName "cash" and
        ' any type, the loop ends with iNdx = 2.
        Dim i As Integer = Nothing
        Dim iR = 0
        Dim t As ENAccountType
        Dim sMatch As String
        Dim stType As String
        Dim stTypeRet As String
        Dim sName As String
        Dim sMod As String = ""

        Dim jim2 As String = ""
        Dim iNdx = -1

        On Error GoTo L1

        ' Names are compared in upper case, so the match ignores case.
        sName = UCase(pName)

        'don't i have mult accnts by diff numbers in <> entities with same name? dups are ok just no same catsubcat combo,
        stType = GetAccntTypeStr(pTypeAdd)
        t = pTypeAdd

        iR = 0

        ' On the first call there is nothing cached, so the search is skipped and the lookup goes
        ' straight to the query fallback.
        If AccountCollection Is Nothing Then
            'hmm nothing to compare n insert into, create a collection!
            AccountCollection = New Collection
        Else
            ' The loop variable is the module field AccountRet, so after the loop it refers to the
            ' last account visited, not to the match.
            For Each AccountRet In AccountCollection
                sMatch = AccountRet.Name.GetValue.ToUpper
                t = AccountRet.AccountType.GetValue
                stTypeRet = AccountRet.AccountType.GetAsString
                If sName = sMatch Then
                    ' With a negative pType (the default is -1), any account type is accepted.
                    ' Otherwise the type has to equal the stored AccountType.
                    If pType < 0 Then
                        'any type ok then
                        iNdx = iR
                    ElseIf pType = t Then 'this one works
                        iNdx = iR
                    End If

                End If
                ' The counter advances for every account, so iNdx is a position in the whole
                ' collection, not a count of matches.
                iR += 1
            Next AccountRet
        End If

        ' An account found by the query, or found again after the add creates it, is appended to
        ' AccountCollection, so its position is the last one.
        If iNdx < 0 Then
            If pDoQuery Then
                If AccountQuerySub(pName, "", "FullName,Name,Desc,AccountType,AccountNumber,IsActive,ParentRef,ListID,EditSequence", True, True, pOutReason) Then
                    iNdx = AccountCollection.Count - 1
                Else

                    'default yes No refresh
                    If FormMain.chkDynaAddAccnts.Checked Then

                        ' An unknown account is created only when the chkDynaAddAccnts option is
                        ' checked, using pTypeAdd and its string name.
                        If AccountAddSub(pName, pTypeAdd, "", "", "", "", "", stType, pOutReason) Then
                            If AccountQuerySub(pName, "", "FullName,Name,Desc,AccountType,AccountNumber,IsActive,ParentRef,ListID,EditSequence", True, True, pOutReason) Then iNdx = AccountCollection.Count - 1
                        Else

                            iR = 0

                        End If
                        'for the last split line.. cleaup orphan invoice
                        SkipSPLs = False
                    End If
                End If
            End If
        End If

L0:

        sMod = "Get Accnt Ndx Exit " & iNdx

        fnDebug(sMod, vbLog, False, True, True) 'temp

        ' The result is taken from iNdx only on this exit path.
        GetAccntNdx = iNdx
        Exit Function
L1:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get AccntNdx err=" & Ern & " " & Erd & " " & WhereAT
        ' When the error is qbErrNotInVer, the failing statement is skipped and the lookup
        ' continues.
        If Ern = qbErrNotInVer Then
            'qbErrNotInVer	-2147220725 '<errorCode>0x8004040b</errorCode><errorDesc>
            sMod = Msg & " resume next"
            fnDebug(sMod, vbLog, False, True, True)

            Resume Next
        End If

        If MyTesting Then Stop : GetAccntNdx = 0 : Resume
        DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, vbContinueStop, False, False, True, 1, True)
        If MyTesting Then Stop : Resume
        Resume L0

    End Function

    ''' <summary>
    ''' Finds pType in AccntTypeConAR and returns the entry at the same index in AccntTypeConStrAR.
    ''' A negative type or no match returns "". Both arrays must be filled and aligned by index
    ''' before calling.
    ''' </summary>
    Public Function GetAccntTypeStr(ByVal pType As ENAccountType) As String
        Dim i = 0
        Dim iNdx As Integer

        If pType < 0 Then GetAccntTypeStr = "" : GoTo L0

        For iNdx = 0 To UBound(AccntTypeConAR)

            If pType = AccntTypeConAR(iNdx) Then
                GetAccntTypeStr = AccntTypeConStrAR(iNdx)
                GoTo L0
            End If
        Next iNdx

        GetAccntTypeStr = ""
L0:
    End Function

    'match on 1 of the strings
    Public Function GetAccntType(ByVal pType As String) As ENAccountType
        ' Does the reverse of GetAccntTypeStr. It returns -2 for a blank name and -1 for a name
        ' that is not in the table, so callers can tell "not given" from "unknown".
        Dim i = 0
        Dim iNdx As Integer

        ' The input is trimmed and upper-cased before comparing, so " bank " is matched as "BANK".
        ' Table entries therefore only match when they are stored in upper case.
        pType = Trim(pType)

        'nicety: if blank it is not there but can't add so maybe error would be better here - calling def account here on err 7/20/09
        If pType = "" Then GetAccntType = CType(-2, ENAccountType) : GoTo L0

        For iNdx = 0 To UBound(AccntTypeConAR)
            If UCase(pType) = AccntTypeConStrAR(iNdx) Then
                GetAccntType = AccntTypeConAR(iNdx)
                GoTo L0
            End If
        Next iNdx
        GetAccntType = CType(-1, ENAccountType)
L0:

    End Function

    '20091205 see if other end of mail address thing is allowed and offer to set to NO-allows us to prevent printing or whatever 
    '  maybe for future get a list from the user since we can look n see go thru the mail address list and mark each one that fails NO = dont use list
    Public Function DoEmailFixRetry(ByVal pXML As String, ByVal pMsg As String, Optional ByRef pOutXML As String = "", Optional ByRef pOutMsg As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Returns True only when the transaction should be retried, with pOutXML holding the
        ' request with the email flag cleared. Cancel sets pOutReason, and choosing No can set
        ' SkipSPLs.
        Dim i As Boolean = Nothing
        Dim iNdx As Integer = Nothing
        Dim jim As String = ""
        Dim s As String = ""
        Dim q As String = ""
        Dim sMod As String

        ' The branches below depend on retB, which this path changes only through the prompt or
        ' the auto-off option.
        retB = 0
        q = "TOSEND (email) or SetToEmail set but the email address in the QuickBooks record is missing or invalid" & vbCrLf & _
      vbCrLf & _
      "Do you want to turn off the Set To Email flag for this transaction?" & vbCrLf & _
      vbCrLf & _
           pMsg & vbCrLf

        ' With the auto-off option checked, the prompt is skipped and the retry is chosen
        ' automatically.
        If FormMain.chkSetToEmailAutoOff.Checked Then
            retB = vbYes
        Else
            DoErrorsNoReturnCancelStop(q, "WARNING" & vbTab & vbTab & q,
                                   "YES to retry the Transaction without the Set To Email flag, " & vbCrLf & _
       vbCrLf & _
       "No to not turn it the email flag off but you will fix in QuickBooks " & vbCrLf & _
       "OR to skip transaction - will ask later, " & vbCrLf & _
       vbCrLf & _
       "Cancel to cancel import", MsgBoxStyle.YesNo, -3, False, False, True, True)
        End If

        If retB = vbYes Then
            ' This is a plain, case-sensitive text replace, so only the exact "<IsToBeEmailed>1"
            ' spelling changes. A request without that tag passes through unchanged but is still
            ' retried.
            pOutXML = Replace(pXML, "<IsToBeEmailed>1", "<IsToBeEmailed>0")

            sMod = "Do Email FixRetry Retry "
            fnDebug(sMod, vbLog, False, True, True)

            'once asked, dont ask again this session
            If EmailFixDefaultAsked = True Then
            Else
                ' The module flag EmailFixDefaultAsked lasts for the whole run, so the question about changing the
                ' default is asked at most once per session.
                EmailFixDefaultAsked = True
                jim = "Change the default to always turn off email flag for invalid/missing email addresses?" & vbCrLf & _
                "Must save the settings to make 'permanent'"
                sMod = "INFO" & vbTab & jim

                WriteLog(sMod, False, False, "", "", "", "", "", "") 'tho NOT out contents
                ' The answer only decides the checkbox. retB is forced back to vbYes afterward, so
                ' the retry goes ahead whichever way this question is answered.
                retB = MsgBox(jim, MsgBoxStyle.YesNo)
                If retB = vbYes Then
                    FormMain.chkSetToEmailAutoOff.Checked = True
                End If

                sMod = "Do Email Fix Retry - turning email off"
                fnDebug(sMod, vbLog, False, True, True)
                retB = vbYes

            End If
            'try and keep same style as manual process
            i = True : pOutMsg = pMsg
        Else

            If retB = vbCancel Then
                ' On cancel, the function returns False with this reason.
                pOutReason = "User Cancelled (DEFR19449)"
            Else
                pOutMsg = pMsg
                ' Otherwise the user is asked to fix the address in QuickBooks. Answering No sets
                ' SkipSPLs so the transaction is skipped, and the function still returns False.
                DoErrorsNoReturnCancelStop(pOutMsg, "ERROR" & vbTab & pOutMsg,
                                  "YES after you fix the email address in QuickBooks, No to SKIP this transaction, Cancel to Cancel Import" & vbCrLf, MsgBoxStyle.YesNo, -4, False, False, True, True)
                If retB = vbNo Then
                    SkipSPLs = True
                End If 'just skip and let it go if not cancel  .. if retb=vbcancel.. then we die
            End If
        End If

        DoEmailFixRetry = i
L1:

    End Function

    ''' <summary>
    ''' Posts each queued credit-memo amount to its invoice through PostCreditToInvoice, then
    ''' empties the queue. Returns False if the user cancels, and the queue is then left unchanged.
    ''' </summary>
    Public Function DoCreditInvoiceModPosts(Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Boolean = Nothing
        Dim iCnt As Integer = 0

        Dim iNdx As Integer = Nothing
        Dim DoClear = True
        Dim DoNow = True
        Dim iFile As Short = 0

        Dim iR As Integer = Nothing
        Dim s As String = ""
        Dim s2 As String = ""
        Dim s3 As String = ""
        Dim sMod As String = ""

        On Error GoTo L2

        DoClear = True
        DoNow = True
        iFile = 0

        ' The four CMTrnsToPost arrays are parallel, and CMTrnsToPostNdx is the number of entries
        ' in use.
        For iR = 0 To CMTrnsToPostNdx - 1

            ' "~" characters are stripped from the stored TxnID before use.
            s = Replace(CMTrnsToPostTxnIDAR(iR), "~", "")
            s2 = CMTrnsToPostEditSequenceAR(iR)
            s3 = CMTrnsToPostRefNoAR(iR)
            D = CMTrnsToPostAmtAR(iR)
            ' DoNow is True only for the last entry. With three entries it goes False, False, True.
            DoNow = iR = CMTrnsToPostNdx - 1

            ' When the first miscellaneous option is checked, both flags are forced True on every
            ' entry.
            If frmSettingsBase.lstOptMisc.GetItemChecked(0) Then
                DoClear = True ' only print 1st pg
                DoNow = True
            End If

            ' Entries with no TxnID, no edit sequence or a zero amount are skipped, but iFile
            ' still advances for them.
            If s <> "" AndAlso s2 <> "" AndAlso D <> 0.0 Then
                If PostCreditToInvoice(s, s2, True, D, TheCMTxnID, DoClear, DoNow, "", "", True, True, pOutReason) = False Then
                    ' A failed post stops the loop only when retB is vbCancel. Any other failure
                    ' moves on to the next entry.
                    If retB = vbCancel Then GoTo L1
                Else
                    If DoNow Then 'cnt only 1st pg
                        ' The invoice is read from the global Response, which is the last reply
                        ' received.
                        InvoiceRet = Response.Detail
                        TheCountsAR(16) += 1
                        DoWriteLog("", "", "", "", "TRNS", "", InvoiceRet, " Changed ")
                    End If
                End If

                'just to clean up
                CMTrnsToPostEditSequenceAR(iR) = ""

                'tho only print if changed
                If DoNow Then
                    DoClear = False 'ok now only want the numbers printed here..
                End If
            End If
            iFile += 1

        Next

        'reset column arrays 
        CMTrnsToPostNdx = 0
        ' ReDim without Preserve empties all four arrays, and with the count at 0 each gets 21
        ' slots (indexes 0 to 20).
        iCnt = 20
        ReDim CMTrnsToPostRefNoAR(CMTrnsToPostNdx + iCnt)
        ReDim CMTrnsToPostTxnIDAR(CMTrnsToPostNdx + iCnt)
        ReDim CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx + iCnt)
        ReDim CMTrnsToPostAmtAR(CMTrnsToPostNdx + iCnt)

        DoCreditInvoiceModPosts = True
L1:
        sMod = "Do Credit Invoice Mod Posts Exit " & DoCreditInvoiceModPosts & " " & pOutReason
        fnDebug(sMod, vbLog, False, True, True) 'temp

        Exit Function
L2:

        ' When the error is qbErrNotInVer, the failing statement is skipped. Other errors warn and
        ' leave through L1, returning False with the queue not reset.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do Credit Invoice Mod Posts err=" & Ern & " " & Erd & " " & WhereAT
        If Ern = qbErrNotInVer Then
            'qbErrNotInVer	-2147220725 '<errorCode>0x8004040b</errorCode><errorDesc>
            sMod = Msg & " resume next"
            fnDebug(sMod, vbLog, False, True, True)
            Resume Next
        End If

        If MyTesting Then Stop : Resume

        DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, vbContinueStop, False, False, True, 1, True)

        Resume L1
    End Function

    ''' <summary>
    ''' Builds a single void request for the given transaction ID and void type on RequestMsgSetD.
    ''' It then hands sending and status checking to qbDoRequest and returns its Boolean result.
    ''' </summary>
    Public Function TxnVoidSub(ByVal pTxnID As String, ByVal pTxnType As ENTxnVoidType) As Boolean
        Dim i As Boolean = Nothing
        Dim TxnVoid As ITxnVoid
        RequestMsgSetD.ClearRequests()
        TxnVoid = RequestMsgSetD.AppendTxnVoidRq
        TxnVoid.TxnID.SetValue(pTxnID)
        TxnVoid.TxnVoidType.SetValue(pTxnType)
        TxnVoidSub = qbDoRequest("Void", False, RequestMsgSetD, ResponseMsgSetD, False, True, Nothing, False, False, False, "", "", "", True, "", "")
    End Function

End Module
