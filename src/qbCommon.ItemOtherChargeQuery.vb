Option Strict Off
Option Explicit On

Imports System.Globalization.CultureInfo
Imports System.DirectoryServices
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports Interop.QBFC13

Partial Module qbCommon
    ''' <summary>
    ''' Builds one other-charge query, sends it and, on success, fills pCol with the returned item
    ''' objects and pAR with their full names. It returns True only when at least one item was
    ''' copied out, and on the error path it puts the message in pOutReason.
    ''' </summary>
    Public Function ItemOtherChargeQuerySub(Optional ByVal pItem As String = "" _
            , Optional ByVal pActive As ENActiveStatus = Nothing _
            , Optional ByVal pFromModDate As String = "" _
            , Optional ByVal pToModDate As String = "" _
            , Optional ByVal pFromCreatedDate As String = "" _
            , Optional ByVal pToCreatedDate As String = "" _
            , Optional ByVal pItemType As String = "" _
            , Optional ByVal pListIDAR() As String = Nothing _
            , Optional ByVal pListID As String = "" _
            , Optional ByVal pReportErr As Boolean = False _
            , Optional ByRef pCol As Collection = Nothing _
            , Optional ByRef pAR() As String = Nothing _
            , Optional ByRef pOutRetObj As Object = Nothing _
            , Optional ByRef pOutReason As String = "") As Boolean
        Dim I As Integer
        Dim J As Short
        Dim retB As Boolean
        Dim UBx As Object
        Dim OtherChargeQuery As IItemOtherChargeQuery
        Dim HaveQBOE As Boolean

        On Error GoTo ItemOtherChargeQuerySubErr

        If DoingQBOE Then Exit Function

        Call fnDebug("Item OtherCharge QuerySub entered " & pItem, 5, False, True, True)
        ' The outputs are reset first, so a lookup that finds nothing leaves an empty collection,
        ' a one-slot pAR holding Nothing, and no result object.
        Call CollectionClear(pCol)
        pOutRetObj = Nothing
        I = 0
        ReDim pAR(I)

        Call QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSetD.ClearRequests()
        ' With roeContinue a failed request still produces a response, so failures are read from
        ' the status code below.
        RequestMsgSetD.Attributes.OnError = ENRqOnError.roeContinue

        OtherChargeQuery = RequestMsgSetD.AppendItemOtherChargeQueryRq

        OtherChargeQuery.OwnerIDList.Add("0")

        ' A name lookup adds no active-status filter. With neither a name nor any list ID,
        ' pActive is applied as the status filter.
        If Len(pItem) > 0 Then
            OtherChargeQuery.ORListQueryWithOwnerIDAndClass.FullNameList.Add(pItem)
        Else
            If Len(pListID) = 0 AndAlso (pListIDAR Is Nothing OrElse pListIDAR.Length = 0) Then
                Call QBSetVal(OtherChargeQuery.ORListQueryWithOwnerIDAndClass.ListWithClassFilter.ActiveStatus _
                    , pActive, False, False, False, "", False, False, "" _
                    )
            End If
        End If

        ' Every element of a non-empty ID array is added, for example {"A","B"} adds two IDs;
        ' otherwise the single pListID goes to QBAddVal.
        If pListIDAR IsNot Nothing AndAlso pListIDAR.Length > 0 Then
            HaveQBOE = True
            For I = 0 To UBound(pListIDAR)
                OtherChargeQuery.ORListQueryWithOwnerIDAndClass.ListIDList.Add(pListIDAR(I))
            Next
        Else
            Call QBAddVal(OtherChargeQuery.ORListQueryWithOwnerIDAndClass.ListIDList, pListID, False)
        End If

        ' CDate parses with the current culture; a string it cannot read raises an error, which
        ' goes to the error handler.
        If Len(pFromModDate) > 0 Then
            OtherChargeQuery.ORListQueryWithOwnerIDAndClass.ListWithClassFilter.FromModifiedDate.SetValue(CDate(pFromModDate), True)
        End If
        If Len(pToModDate) > 0 Then
            OtherChargeQuery.ORListQueryWithOwnerIDAndClass.ListWithClassFilter.ToModifiedDate.SetValue(CDate(pToModDate), True)
        End If

        ResponseMsgSetD = QBSessionManager.DoRequests(RequestMsgSetD)
        ' Only one request was appended, so the first response carries its result.
        Response = ResponseMsgSetD.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = Response.Type.GetAsString & " Status: Code = " & CStr(StatusCode) & ", Message = " & StatusMessage & _
            ", Severity = " & StatusSeverity & vbCrLf
        ItemOtherChargeRetList = Response.Detail
        ResponseType = Response.Type.GetValue
        ' Codes 1 and 500 return False without logging the exit. Code 530 continues and reads the
        ' list, and other nonzero codes take the error path only while DoingQBOE is set.
        If StatusCode = 1 Or StatusCode = 500 Then
            Exit Function
        ElseIf StatusCode = 530 Then
        ElseIf DoingQBOE AndAlso StatusCode > 0 Then
            GoTo QBErrHand
        End If

        If ItemOtherChargeRetList Is Nothing Then GoTo QBErrHand
        UBx = ItemOtherChargeRetList.Count
        If ResponseType = ENResponseType.rtItemOtherChargeQueryRs Then
        End If

        If Not ItemOtherChargeRetList Is Nothing Then
            ItemOtherChargeQuerySub = True
            I = ItemOtherChargeRetList.Count
            ' ReDim to Count gives Count+1 slots: with 3 items, indices 0 to 2 get names and index
            ' 3 stays Nothing.
            ReDim pAR(I)
            For J = 0 To ItemOtherChargeRetList.Count - 1
                ItemOtherChargeRet = ItemOtherChargeRetList.GetAt(J)
                pCol.Add(ItemOtherChargeRet)
                pAR(J) = ItemOtherChargeRet.FullName.GetValue
                ' Overwritten on each pass, so it ends as the last item, which is the matched item
                ' for a single-name lookup.
                pOutRetObj = ItemOtherChargeRet
                retB = True
            Next
        End If

' Success and the status-error path both end here, so the exit is logged with the result and the
' reason.
ItemOtherChargeQuerySubExit:
        Call fnDebug("Item Other Charge Query Sub Exit " & CStr(retB) & " " & pOutReason, 5, False, True, True)
        Return retB

QBErrHand:
        If MyTesting Then
        End If
        Call fnDebug(RequestMsgSetD.ToXMLString, 5, False, True, True)
        Call fnDebug(ResponseMsgSetD.ToXMLString, 5, False, True, True)
        ' The message box appears only when a name was given and pReportErr is set. Otherwise the
        ' failure is only logged and returned through pOutReason.
        If Len(pItem) > 0 Then
            If pReportErr Then
                Msg = "Item (OtherCharge) " & pItem & " could not be retried from QuickBooks" & vbCrLf & "Error = " & CStr(StatusCode) & " " & StatusMessage
                Call fnDebug(Msg, 5, False, True, True)
                CommonM.retB = MyMsgBox(Msg, vbCritical + vbOKOnly, "IIFImporter2", Nothing, Nothing)
            End If
        End If
        retB = False
        pOutReason = Msg
        GoTo ItemOtherChargeQuerySubExit

ItemOtherChargeQuerySubErr:
        ' The error number and text are saved before any other call can reset Err.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item OtherCharge Query Sub Err " & Ern & " hex (" & Hex(Ern) & ") " & Erd
        ' In testing mode execution stops in the debugger, and Resume retries the failing
        ' statement.
        If MyTesting Then
            Stop
            Resume
        End If
        If Ern = qbErrNotInVer Then
            Resume Next
        ElseIf Ern = qbErrOENoConn Then

        Else
        End If
        ' All other errors are logged and shown to the user, then passed to DoErrorsNoReturn with
        ' a Yes/No continue-or-terminate prompt.
        Call fnDebug(Msg, 5, False, True, True)
        Call MyMsgBox(Msg, vbCritical + vbOKOnly, "IIFImporter2", Nothing, Nothing)

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

    End Function

End Module
