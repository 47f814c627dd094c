Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports Interop.QBFC13
' Importing the QuickBooks library into our application allows us to interact with QuickBooks.

Partial Module qbCommon

    '' IIF Objects:

    ''' <summary>
    ''' Returns True only when QuickBooks reports status 0; every other path leaves the default
    ''' False, with pOutReason holding the status text or the runtime error.
    ''' </summary>
    Public Function OtherNameAddSub(ByRef pName As String, Optional ByRef pAddObj As Object = Nothing, Optional ByRef pAddrAR() As String = Nothing, Optional ByRef pPhone As String = "", Optional ByRef pPhone2 As String = "", Optional ByRef pFax As String = "", Optional ByRef pContact As String = "", Optional ByRef pContact2 As String = "", Optional ByRef pFName As String = "", Optional ByRef pMName As String = "", Optional ByRef pLName As String = "", Optional ByRef pCompany As String = "", Optional ByRef pAccntNo As String = "", Optional ByRef pEmail As String = "", Optional ByRef pNotes As String = "", Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1
        CommonM.retB = 0
        ' Outputs are cleared first, so a caller never reads an ID, edit sequence or reason left
        ' over from an earlier call.
        pOutReason = ""
        pOutEditSequence = ""
        pOutListID = ""
        SalesRepRet = Nothing
        Dim i As Short
        Dim RequestMsgSet As IMsgSetRequest
        Dim ResponseMsgSet As IMsgSetResponse
        Dim x As String
        CommonM.fnDebug("Other Name Add Sub Entered Name=" & pName, 5, False, True, True)
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        ' A blank name returns False with every output empty and no dialog shown, after the
        ' connection has been opened.
        If pName = "" Then
            Exit Function
        End If
        ' One request set holds only this single add, which is why the response is later read at
        ' index 0.
        RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, qbMaj, qbMin)
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        OtherNameAdd = RequestMsgSet.AppendOtherNameAddRq()
        OtherNameAdd.Name.SetValue(pName)
        ' pAddObj is late-bound under Option Strict Off. When it is given, only its address fields
        ' go into the request, and the phone, contact, name, e-mail and notes parameters are used
        ' only in the Else branch.
        If pAddObj IsNot Nothing AndAlso pAddObj.Address IsNot Nothing Then
            ' Each address field is read through QBGetVal into x, then written with QBSetVal to
            ' the matching OtherNameAddress field.
            QBGetVal(pAddObj.Address.Addr1, x, False, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr1, x, False, False, False, "", False, False, "")
            QBGetVal(pAddObj.Address.Addr2, x, False, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr2, x, False, False, False, "", False, False, "")
            QBGetVal(pAddObj.Address.Addr3, x, False, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr3, x, False, False, False, "", False, False, "")
            QBGetVal(pAddObj.Address.Addr4, x, False, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr4, x, False, False, False, "", False, False, "")
            QBGetVal(pAddObj.Address.City, x, False, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.City, x, False, False, False, "", False, False, "")
            QBGetVal(pAddObj.Address.State, x, False, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.State, x, False, False, False, "", False, False, "")
            QBGetVal(pAddObj.Address.PostalCode, x, False, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.PostalCode, x, False, False, False, "", False, False, "")
            QBGetVal(pAddObj.Address.Country, x, False, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Country, x, False, False, False, "", False, False, "")
        Else
            QBSetVal(OtherNameAdd.AccountNumber, pAccntNo, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.Contact, pContact, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.AltContact, pContact2, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.Phone, pPhone, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.AltPhone, pPhone2, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.CompanyName, pCompany, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.Email, pEmail, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.Fax, pFax, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.FirstName, pFName, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.MiddleName, pMName, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.LastName, pLName, False, False, False, "", False, False, "")
            QBSetVal(OtherNameAdd.Notes, pNotes, False, False, False, "", False, False, "")
            ' The array must have at least 14 elements. Slots 0 to 3 hold the street lines, 10 and
            ' 11 hold city and state, 12 holds the postal code and 13 the country. A shorter
            ' array raises an index error that jumps to L1.
            If pAddrAR IsNot Nothing Then
                If IsArray(pAddrAR) Then
                    i = 0
                    x = pAddrAR(i)
                    QBSetVal(OtherNameAdd.OtherNameAddress.Addr1, x, False, False, False, "", False, False, "")
                    i = i + 1
                    x = pAddrAR(i)
                    QBSetVal(OtherNameAdd.OtherNameAddress.Addr2, x, False, False, False, "", False, False, "")
                    i = i + 1
                    x = pAddrAR(i)
                    QBSetVal(OtherNameAdd.OtherNameAddress.Addr3, x, False, False, False, "", False, False, "")
                    i = i + 1
                    x = pAddrAR(i)
                    QBSetVal(OtherNameAdd.OtherNameAddress.Addr4, x, False, False, False, "", False, False, "")
                    i = i + 1
                    QBSetVal(OtherNameAdd.OtherNameAddress.City, pAddrAR(10), False, False, False, "", False, False, "")
                    QBSetVal(OtherNameAdd.OtherNameAddress.State, pAddrAR(11), False, False, False, "", False, False, "")
                    QBSetVal(OtherNameAdd.OtherNameAddress.PostalCode, pAddrAR(12), False, False, False, "", False, False, "")
                    QBSetVal(OtherNameAdd.OtherNameAddress.Country, pAddrAR(13), False, False, False, "", False, False, "")
                End If
            End If
        End If
        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
        ' DoRequests returns one response per appended request, and only one was appended.
        Response = ResponseMsgSet.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        ResponseType = Response.Type.GetValue()
        ' Status codes above 1, for example 3100, show a continue, terminate or cancel prompt.
        ' Codes 1 or negative only fill pOutReason, with no prompt.
        If StatusCode > 1 Then
            pOutReason = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
            pOutReason = "Error Adding other name " & pName & vbCrLf & pOutReason
            CommonM.DoErrorsNoReturnCancel(pOutReason, "WARNING" & vbTab & ExcelStub.Row & vbTab & pName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            ' A retB of vbCancel after the prompt is treated as a cancel and shown on the main form; retB
            ' was reset to 0 at entry, so an older answer cannot trigger this.
            If CommonM.retB = vbCancel Then
                aIIFImporterM.FormMain.lblMsg.Text = "Operation Canceled (ONAS03323)"
            End If
        ElseIf StatusCode <> 0 Then
            pOutReason = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
        ElseIf StatusCode = 0 Then
            ' Only successful adds increase this tally, so warnings and errors leave the counts
            ' unchanged.
            CommonM.TheCountsAR(13) = CommonM.TheCountsAR(13) + 1
            OtherNameAddSub = True
            ' Detail is assigned to the IOtherNameRet type without an explicit cast because Option
            ' Strict is off. The ListID and EditSequence returned let a later modify request
            ' identify this record.
            OtherNameRet = Response.Detail
            pOutListID = OtherNameRet.ListID.GetValue()
            pOutEditSequence = OtherNameRet.EditSequence.GetValue()
            CommonM.DoWriteLog(pName, "", "", "", "OtherName", pOutListID, OtherNameRet, "Added")
        End If
' Success, status failures and handled runtime errors all meet here, so every exit writes the same
' debug line with the result and reason.
L0:
        CommonM.fnDebug("Other Name Add Sub Exit " & OtherNameAddSub & " " & pOutReason, 5, False, True, True)
        Exit Function
L1:
        ' Err is copied before anything else runs, because later calls could reset it.
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        pOutReason = "Other Name Add Sub Err=" & CommonM.Ern & " " & CommonM.Erd & " " & CommonM.WhereAT
        ' In testing mode Stop halts in the debugger and Resume retries the failing statement, so
        ' an error that keeps failing repeats at each run.
        If CommonM.MyTesting Then
            Stop
            Resume
        End If
        CommonM.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' Resuming at L0 clears the error state and skips the remaining statements, so the
        ' function still returns False with pOutReason set.
        Resume L0
    End Function

End Module
