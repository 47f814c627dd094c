Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.CompilerServices
Imports DTFeed.CsvReader

Imports system.XML
Imports System.Data.OleDb
Imports stdole
Imports System.DirectoryServices
Imports System.Web.Mail
Imports IIFImporter2.CommonM
Partial Module qbCommon


    ''' <summary>
    ''' Returns True when the customer is created, or when the add reports a duplicate that a query
    ''' then finds. pName may be a colon-separated full name, and any missing ancestors are added
    ''' first through recursion.
    ''' </summary>
    Public Function CustomerAddFromCheckSub(ByVal pName As String, Optional ByVal pParent As String = "", Optional ByRef pOutNewName As String = Nothing, Optional ByRef pOutListID As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim iRow As Integer = 0
        Dim I4EndAcctNumPart As Integer = 0
        Dim I4EndHeaderAcct As Integer = 0
        Dim iParentUpBound As Integer = 0
        Dim iTempUpBound As Integer = 0
        Dim mFullName As String = ""

        Dim sTemp As String
        Const sModuleName As String = "Customer Add Sub Com Hdr"
        ModName = sModuleName
        ' The output parameters are reset on entry so that a caller never sees values left over
        ' from an earlier call.
        pOutListID = ""
        pOutReason = ""
        CustomerAddFromCheckSub = False

        If Not IsNothing(pOutListID) Then
            pOutListID = ""
        End If
        WhereAT = ModName

        Dim sFile1 As String = ""
        Dim sFile2 As String = ""
        QBOpen(sFile1, sFile2, Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")
        ' iLevel and saParent are Static, so they are shared by every recursive call and persist
        ' between top-level calls. iLevel is raised on entry and lowered at Ending, so it tracks
        ' the recursion depth.
        Static iLevel As Short
        Static saParent(10) As String

        Dim jwk As frmMain = FormMain
        Call fnDebug("Customer Add Sub Com Hdr Entered Name/parent=" & pName & "/" & pParent, 5, False, True, True)
        Dim sParentElement As String = ""
        Dim mName As String
        Dim sTestName As String
        Dim sDetailsAR() As String

        mName = pName
        sTestName = mName
        ' Splitting "A:B:C" gives three segments, so iFlds is 2 and sTemp becomes "C". An empty
        ' name splits to no segments, so UBound returns -1 and the row is reported as blank.
        sDetailsAR = VB.Split(sTestName, ":", -1, CompareMethod.Binary)
        iFlds = UBound(sDetailsAR)
        If iFlds < 0 Then
            Msg = "Blank row # " & InCnt
            Call DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & Msg _
                , "YES to continue, NO to terminate", MsgBoxStyle.YesNo _
                , MsgBoxResult.No, False, False, True, True)
            Exit Function
        End If
        sTemp = sDetailsAR(iFlds)
        iLevel = iLevel + 1
        If iFlds > 0 Then
            ' Scans backwards to the last colon. For "A:B:C" iRow stops at 4, so sParentElement
            ' becomes "A:B".
            For iRow = Len(sTestName) To 1 Step -1
                If VB.Mid(sTestName, iRow, 1) = ":" Then Exit For
            Next
            sParentElement = VB.Left(sTestName, iRow - 1)

            'not tested for parent hi
            If Not CustomerQuerySub(Nothing, sParentElement, "", Nothing, Nothing, Nothing, Nothing, "", "", "", "" _
            , "", "", True, 500, 0, False, False, "") Then
                Call fnDebug("Customer add sub com hdr, Adding parent=" & sParentElement, 5, False, True, True)
                ' When the parent is missing, it is added recursively, and that call adds its own
                ' missing ancestors the same way. Because this happens before ClearRequests below,
                ' the parent's request has already been sent before this call builds its own.
                If Not CustomerAddFromCheckSub(sParentElement, , saParent(iLevel - 1), Nothing, "") Then
                    ' If the parent add fails, the depth counter is reset and control jumps to
                    ' Ending, so the function returns False without sending a request for the
                    ' child.
                    iLevel = 1
                    GoTo Ending
                End If
                If saParent(iLevel - 1) = "" Then
                    mName = Trim(sDetailsAR(iLevel - 1))
                Else
                    mName = saParent(iLevel - 1)
                    If sParentElement <> "" Then
                        sParentElement = saParent(iLevel - 1)
                    End If
                End If

                iRow = iRow
            Else
                Call fnDebug("Customer add sub com hdr, parent found=" & sParentElement, 5, False, True, True)
            End If
        ElseIf iFlds = 0 Then
            sParentElement = ""
            mName = Trim(sDetailsAR(iFlds))
        End If
        ' Only the last segment is ever sent as the name, untrimmed; for "A:B:C" the name is "C"
        ' and the parent is "A:B".
        mName = sTemp

        RequestMsgSetC.ClearRequests()
        ' roeStop makes the SDK halt the message set at the first error, and the set holds only
        ' this one request.
        RequestMsgSetC.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeStop

        On Error GoTo failed
        Call fnDebug("Customer Add Sub Com Hdr Name/parent=" & pName & "/" & sParentElement, 5, False, True, True)
        CustomerAdd = RequestMsgSetC.AppendCustomerAddRq

        QBSetVal(CustomerAdd.Name, mName, False, False, False, "", False, False, "")
        ' When there is no parent, an empty string is passed as the parent full name.
        QBSetVal(CustomerAdd.ParentRef.FullName, sParentElement, False, False, False, "", False, False, "")
        ReturnedFullName = IIf(Len(sParentElement) > 0, sParentElement & ":", "") & mName
        If Not CheckAdd.Address Is Nothing Then
            ' From here on, sTestName is only a scratch buffer: each address field is read from
            ' the check into it and then written to the bill address, so it no longer holds the
            ' full name.
            QBGetVal(CheckAdd.Address.Addr1, sTestName, False, False, False, False)
            QBSetVal(CustomerAdd.BillAddress.Addr1, sTestName, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Addr2, sTestName, False, False, False, False)
            QBSetVal(CustomerAdd.BillAddress.Addr2, sTestName, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Addr3, sTestName, False, False, False, False)
            QBSetVal(CustomerAdd.BillAddress.Addr3, sTestName, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Addr4, sTestName, False, False, False, False)
            QBSetVal(CustomerAdd.BillAddress.Addr4, sTestName, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.City, sTestName, False, False, False, False)
            QBSetVal(CustomerAdd.BillAddress.City, sTestName, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.State, sTestName, False, False, False, False)
            QBSetVal(CustomerAdd.BillAddress.State, sTestName, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.PostalCode, sTestName, False, False, False, False)
            QBSetVal(CustomerAdd.BillAddress.PostalCode, sTestName, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Country, sTestName, False, False, False, False)
            QBSetVal(CustomerAdd.BillAddress.Country, sTestName, False, False, False, "", False, False, "")
        End If
        'all but Lname, LfNAME,SECoNDnAME, Suffic, Salut are in Addreess block and is same for shipto address

        GetFldTrnsNdxIfThere(sTestName, pgmfRESALENUM, False, False, True)
        QBSetVal(CustomerAdd.ResaleNumber, sTestName, False, False, False, "", False, False, "")

        ' Cleared so that the fallback after the branches can tell whether a ListID was already
        ' taken from a duplicate lookup.
        ListID = ""

        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        ' There is exactly one request in the set, so the first response is the only one.
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & ", Rec#=" & InCnt & vbNewLine
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        CustomerRet = Response.Detail
        Call fnDebug("Customer Add Sub Com Hdr Completed " & StatusCode & " " & StatusMessage, 5, False, True, True)

        ' Status codes 0 and 1 are both taken as success, and the new record's ListID is returned
        ' through pOutListID.
        If Response.StatusCode <= 1 Then
            CustomerAddFromCheckSub = True
            WhereAT = "Customer Collection"

            CustomerRet = Response.Detail
            If Not IsNothing(pOutListID) Then
                pOutListID = CustomerRet.ListID.GetValue
            End If

            ' Resume Next keeps a failed collection add from reaching the handler, and
            ' TheCountsAR(18) counts the customers added.
            On Error Resume Next
            CustomerCollection.Add(CustomerRet)
            TheCountsAR(18) = TheCountsAR(18) + 1
            On Error GoTo failed

' The error handler resumes here after it rebuilds the collection, so the rest of the success path
' still runs.
OccursEvenIfNoReturn:
            WhereAT = "After Customer Collection"
        Else
            Call fnDebug(Msg, 5, False, True, True)
            Call fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString, 5, False, True, True)
            Call fnDebug("RequestXML " & RequestMsgSetC.ToXMLString, 5, False, True, True)

            retB = vbYes
            ' A duplicate is confirmed by querying the full name rebuilt from the request's own
            ' Name and ParentRef, for example "A:B" plus "C" gives "A:B:C".
            If StatusCode = qbErrAlreadyInList AndAlso InStr(UCase(StatusMessage), "ALREADY IN") > 0 Then
                mName = CustomerAdd.Name.GetValue
                Call fnDebug("Customer Add Sub Com Hdr Already in Use mName=" & mName, 5, False, True, True)
                If Not CustomerAdd.ParentRef Is Nothing Then
                    QBGetValFN(CustomerAdd.ParentRef, sParentElement, False, False)
                    Call fnDebug("Customer Add Sub Com Hdr Already in Use ParentName=" & sParentElement, 5, False, True, True)
                End If
                If Len(sParentElement) > 0 Then
                    sTestName = sParentElement & ":" & mName
                Else
                    sTestName = mName
                End If
                Call fnDebug("Customer Add Sub Com Doing Query for s=" & sTestName, 5, False, True, True)
                If Not CustomerQuerySub(Nothing, sTestName, "", Nothing _
                , Nothing, Nothing, Nothing, "", "", "", "" _
                , "", "", True, 500, 0, False, False, "") Then
                    Msg = "Customer could not be added - Customer add sub ComHdr Query not found rec=" & _
                    InCnt & " cust=" & sTestName & vbNewLine
                    Call fnDebug(RequestMsgSetC.ToXMLString, 5, False, True, True)
                    Call fnDebug(ResponseMsgSetC.ToXMLString, 5, False, True, True)
                    Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & sTestName & Msg _
                                    , "YES to continue, NO to terminate", MsgBoxStyle.YesNo _
                                    , MsgBoxResult.No, False, False, True, True)

                    GoTo Ending
                Else
                    ' The found customer is taken as the first entry of Response.Detail's list.
                    ' Its ListID and EditSequence replace the values read just before.
                    ListID = CustomerRet.ListID.GetValue
                    EditSequence = CustomerRet.EditSequence.GetValue
                    CustomerRetList = Response.Detail
                    CustomerRet = CustomerRetList.GetAt(0)

                    CustomerAddFromCheckSub = True
                    ListID = CustomerRet.ListID.GetValue
                    EditSequence = CustomerRet.EditSequence.GetValue
                End If
            Else
                Msg = "Customer " & pName & vbNewLine & Msg
                ' Any other failure is reported with ErrorToString as its severity label, which
                ' becomes WARNING when the message mentions "ALREADY IN". The function then
                ' returns False.
                sTestName = ErrorToString
                If InStr(UCase(StatusMessage), "ALREADY IN") > 0 Then sTestName = "WARNING"
                Call DoErrorsNoReturn(Msg, sTestName & vbTab & pName & vbTab & Msg _
                        , "YES to continue, NO to terminate", MsgBoxStyle.YesNo _
                        , MsgBoxResult.No, False, False, True, True)
            End If
        End If

        ' On the success path ListID is still empty at this point, so it is filled from the
        ' customer returned by the add.
        If Len(ListID) = 0 AndAlso CustomerAddFromCheckSub Then
            ListID = CustomerRet.ListID.GetValue
            EditSequence = CustomerRet.EditSequence.GetValue
        End If
        If Not IsNothing(pOutNewName) Then
            pOutNewName = ReturnedFullName
        End If
Ending:
        ' Each path that passes through Ending undoes the increment made on entry.
        iLevel = iLevel - 1
        Call fnDebug("Customer Add From Check Sub Exit " & CustomerAddFromCheckSub & " " & pOutReason & " Name=" & pName, 5, False, True, True)

        Exit Function

failed:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Customer Add Sub iif err=" & Ern & " " & Erd
        ' In testing mode, execution stops in the debugger and then retries the failing statement.
        If MyTesting Then Stop : Resume
        ' Error 438 is skipped by resuming at the statement after the one that failed.
        If Ern = 438 Then Resume Next
        Call fnDebug(Msg, 5, False, True, True)
        ' A failure while adding to the collection empties CustomerCollection, stores the raw
        ' Response.Detail in it instead, and continues at OccursEvenIfNoReturn with error trapping
        ' turned off.
        If WhereAT = "Customer Collection" Then
            CollectionClear(CustomerCollection)
            CustomerCollection.Add(Response.Detail)
            On Error GoTo 0
            Resume OccursEvenIfNoReturn
        End If
        ' An error equal to qbErrNotInVer is skipped, so the request is still built without the
        ' field that raised it.
        If Err.Number = qbErrNotInVer Then Resume Next
        Call DoErrorsNoReturnCancelStop(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason _
                            , "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo _
                            , MsgBoxResult.No, False, False, True, True)
        ' After a critical error, iLevel is forced to 1, and Ending then lowers it to 0 before
        ' the function returns False.
        iLevel = 1

        Resume Ending
        jwk = Nothing

    End Function


End Module
