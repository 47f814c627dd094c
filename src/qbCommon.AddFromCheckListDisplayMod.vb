Imports System.Security.Cryptography
Imports System.Globalization.CultureInfo
Imports IIFImporter2.ExcelStub
Imports Interop.QBFC13
Imports IIFImporter2.aIIFImporterM

Partial Module qbCommon
#Region "ADD Sub ========================================================="
#End Region 'add sub ====================================================

#Region "Employee add from Check sub=========================================="
''' <summary>
''' Returns True only when the employee add succeeds. A blank pName returns False with pOutReason
''' set to "No name" and sends nothing. Passing both pFName and pLName skips the name splitting.
''' </summary>
Function EmployeeAddFromCheckSub(ByRef pName As String, Optional ByRef pFName As String = "", Optional ByRef pLName As String = "", Optional ByRef pMName As String = "", Optional ByRef pOutReason As String = "", Optional ByRef pAddrAR As String() = Nothing) As Boolean
    On Error GoTo ERROR_HANDLER
    Dim pXX As String 'ibm 3.8.11.9
    Dim EmployeeAdd As IEmployeeAdd            'IEmployeeAdd
    fnDebug("Employee Name Add From Check Sub Entered " & pName, 5, False, True, True)
    QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")        '3.6.0
    pOutReason = ""
    '    2nd is empty or does not contain 2 words
    '    3rd is good to go as-is because it should be Last, First format
    '    1st  - it has commas but no recenter
    '        needs help
    '    1st - if it has no commas we could split it in front and back using swivel
    '        needs help
    '    swap fml -  1 right 2 to 1st (or nothing) - 1 right 3 (if any) '3.6.5.9
    If pName = "" Then
        pOutReason = "No name"       '3.6.2
    Else
        RequestMsgSetC.ClearRequests()              'empty out ram
        EmployeeAdd = RequestMsgSetC.AppendEmployeeAddRq() 'IEmployeeAdd       'Create an EmployeeAdd request in the request msg set.
        ' PrintAs always gets the whole name as given, whatever first and last names are derived
        ' below.
        EmployeeAdd.PrintAs.SetValue(pName)
        ' Splitting happens when either part is missing, so a lone supplied first or last name is
        ' ignored, and so is pMName.
        If pFName = "" Or pLName = "" Then
            ' Runs of two to four spaces become one, so "John  Q   Smith" becomes "John Q Smith"
            ' before splitting.
            pXX = Replace(Replace(Replace(pName, "    ", " "), "   ", " "), "  ", " ")    'reduce extra spaces 3.6.2.9
            sAR = Split(pXX, ",")            'split on assigned delim
            sarCnt = UBound(sAR)
            sAR2 = Split(pXX, " ")        'was done transposed and seemed to work 3.6.7.1
            sar2Cnt = UBound(sAR2)
            ' With a comma the name is taken as Last, First. For "Smith, John", sAR has two
            ' pieces, so the last name is "Smith" and the first name is the text after the last
            ' comma.
            If sarCnt > 0 Then
                EmployeeAdd.FirstName.SetValue(sAR(sarCnt))
                EmployeeAdd.LastName.SetValue(sAR(0))
            Else
                ' Without a comma the first word becomes the first name and the rest becomes the
                ' last name. For "John Q Smith" the first name is "John", and blanking sAR2(0)
                ' then joining and trimming gives "Q Smith". A single word leaves the last name
                ' empty.
                EmployeeAdd.FirstName.SetValue(sAR2(0))   'the first word, may need to swap F M anyway to first L with two rights
                sAR2(0) = ""
                pXX = Trim(Join(sAR2))      'put em back together
                EmployeeAdd.LastName.SetValue(pXX)
            End If
        Else
            QBSetVal(EmployeeAdd.FirstName, pFName, False, False, False, "", False, False, "")
            QBSetVal(EmployeeAdd.LastName, pLName, False, False, False, "", False, False, "")
            QBSetVal(EmployeeAdd.MiddleName, pMName, False, False, False, "", False, False, "")
        End If
        'here we can set employee address same as check?
        If CheckAdd.Address IsNot Nothing Then
            QBGetVal(CheckAdd.Address.Addr1, pXX, False, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr1, pXX, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Addr2, pXX, False, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr2, pXX, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Addr3, pXX, False, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr3, pXX, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Addr4, pXX, False, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr4, pXX, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.City, pXX, False, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.City, pXX, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.State, pXX, False, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.State, pXX, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.PostalCode, pXX, False, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.PostalCode, pXX, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Country, pXX, False, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Country, pXX, False, False, False, "", False, False, "")
        End If
        ' Only one request is queued, so only the first response is read.
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        '' Walk through the response list. There should be just 1 response.
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
        ResponseType = Response.Type.GetValue()
        ' A status counts as a failure only when the code is above 1 and the severity is "Error",
        ' so a warning-level status falls through and is treated as a success.
        If StatusCode > 1 AndAlso StatusSeverity = "Error" Then
            Msg = "Error Adding Employee name " & pName & vbCrLf & Msg
            ' The function returns False whichever button is chosen; retB of vbCancel only changes the
            ' status label.
            DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Row & vbTab & pName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
            If retB = vbCancel Then
                FormMain.lblMsg.Text = "Operation Canceled (ONAS03323)"
            End If
            EmployeeAddFromCheckSub = False
            Exit Function
        End If
        ' Index 14 tallies the employees added from checks; the other-name function uses index 13.
        TheCountsAR(14) += 1    '3.7.3.3
        '' Get the EmployeeRet object in the responseDetail and save it because we do not need to add this Employee again, next time
        EmployeeRet = Response.Detail
        EmployeeAddFromCheckSub = True
    End If
    ' On success pOutReason stays empty; it is set only for a blank name.
    fnDebug("Employee Add From Check Sub Exit " & EmployeeAddFromCheckSub & " " & pOutReason, 5, False, True, True)
    Exit Function

ERROR_HANDLER:
    Ern = Err.Number : Erd = Err.Description
    Msg = "Employee Add From Check Sub Err=" & Ern & " " & Erd & " " & WhereAT
    ' In testing mode, Resume re-executes the failing statement after the break.
    If MyTesting Then Debugger.Break() : Resume 'done
    ' An unexpected error is reported like a failed add and also returns False.
    DoErrorsNoReturnCancel(Msg, "ERROR" & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
    If retB = vbCancel Then
        FormMain.lblMsg.Text = "Cancelled (EAS004193) " & Msg
    End If
    EmployeeAddFromCheckSub = False
End Function
#End Region 'emp add

#Region "Other name add from Check Sub=================================="
''' <summary>
''' Returns True only when the add succeeds. A blank name, a pending stop request and an error
''' status all leave the default False, and pOutReason explains the blank-name and error cases.
''' </summary>
Function OtherNameAddFromCheckSub(ByVal pName As String, Optional pAddrAR As String() = Nothing, Optional ByRef pOutReason As String = "") As Boolean
    On Error GoTo ERROR_HANDLER
    fnDebug("Other Name Add Sub Entered " & pName, 5, False, True, True)
    QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")        '3.6.0
    '    all we need here is the name and maybe an address
    If pName = "" Then
        pOutReason = "Blank Name"
    Else
        ' DoEvents lets the form process a stop click before the request is sent. If bStop is set,
        ' retB is forced to vbCancel and nothing is added.
        DoEvents()      '3.7.3.8
        If bStop Then
            bStopIgnore = True
            retB = vbCancel
        Else
            RequestMsgSetC.ClearRequests()              'empty out ram
            OtherNameAdd = RequestMsgSetC.AppendOtherNameAddRq() 'IOtherNameAdd       'Create an OtherNameAdd request in the request msg set.
            ' Only the name and the check's address are sent; unlike the employee add, no name
            ' splitting is done.
            OtherNameAdd.Name.SetValue(pName)
            '''''' if i can find a otherName address
            If CheckAdd.Address IsNot Nothing Then
                Dim pXX As String 'ibm 3.8.11.9
                QBGetVal(CheckAdd.Address.Addr1, pXX, False, False, False, False)
                QBSetVal(OtherNameAdd.OtherNameAddress.Addr1, pXX, False, False, False, "", False, False, "")
                QBGetVal(CheckAdd.Address.Addr2, pXX, False, False, False, False)
                QBSetVal(OtherNameAdd.OtherNameAddress.Addr2, pXX, False, False, False, "", False, False, "")
                QBGetVal(CheckAdd.Address.Addr3, pXX, False, False, False, False)
                QBSetVal(OtherNameAdd.OtherNameAddress.Addr3, pXX, False, False, False, "", False, False, "")
                QBGetVal(CheckAdd.Address.Addr4, pXX, False, False, False, False)
                QBSetVal(OtherNameAdd.OtherNameAddress.Addr4, pXX, False, False, False, "", False, False, "")
                QBGetVal(CheckAdd.Address.City, pXX, False, False, False, False)
                QBSetVal(OtherNameAdd.OtherNameAddress.City, pXX, False, False, False, "", False, False, "")
                QBGetVal(CheckAdd.Address.State, pXX, False, False, False, False)
                QBSetVal(OtherNameAdd.OtherNameAddress.State, pXX, False, False, False, "", False, False, "")
                QBGetVal(CheckAdd.Address.PostalCode, pXX, False, False, False, False)
                QBSetVal(OtherNameAdd.OtherNameAddress.PostalCode, pXX, False, False, False, "", False, False, "")
                QBGetVal(CheckAdd.Address.Country, pXX, False, False, False, False)
                QBSetVal(OtherNameAdd.OtherNameAddress.Country, pXX, False, False, False, "", False, False, "")
            End If
            ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
            '' Walk through the response list. There should be just 1 response.
            Response = ResponseMsgSetC.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
            ResponseType = Response.Type.GetValue()
            ' Unlike the employee add, any code above 1 is a failure whatever the severity. The
            ' message goes back through pOutReason as well as to the prompt.
            If StatusCode > 1 Then
                pOutReason = "Error Adding other name " & pName & vbCrLf & Msg
                DoErrorsNoReturnCancel(pOutReason, "WARNING" & vbTab & Row & vbTab & pName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
                If retB = vbCancel Then
                    FormMain.lblMsg.Text = "Operation Canceled (ONAS03323)"
                End If
            Else
                TheCountsAR(13) += 1
                '' Get the OtherNameRet object in the responseDetail and save it because we do not need to add this Item again
                OtherNameRet = Response.Detail
                OtherNameAddFromCheckSub = True
            End If
        End If
    End If

    fnDebug("Other Name Add From Check Sub Exit " & OtherNameAddFromCheckSub & " " & pOutReason, 5, False, True, True)
    Exit Function

ERROR_HANDLER:
    Ern = Err.Number : Erd = Err.Description
    Msg = "Other Name Add From Check Sub Err=" & Ern & " " & Erd & " " & WhereAT
    If MyTesting Then Debugger.Break() : Resume 'done
    ' Unexpected errors are marked CRITICAL and offer no Cancel choice, unlike a failed add.
    DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
    OtherNameAddFromCheckSub = False
End Function
#End Region 'OtherName add From Check sub

#Region "ListDisplay Mod Sub=============================================="
''' <summary>
''' Sends one ListDisplayMod request that sets pType on the item pListID. It returns True only when
''' the response status is 0. A blank pListID sends nothing and returns False.
''' </summary>
Function ListDisplayModSub(ByRef pListID As String, ByRef pType As Object, Optional ByRef pReqMsgSet As String = "", Optional ByRef pResMsgSet As String = "") As Boolean
    'there only one of these messages and they do not include the added item (visibility false)	UL	NAME		S	I pick from FULL	EULTypeQuery	 	ListDataRestoreRq		3	UL	S	I pick from list.	This just lists the visibility and can be easily queried with a boolean.	EULTypeQuery	 	ListDisplayModRq		3		
    On Error GoTo ERROR_HANDLER2
    Dim cCnt As Integer
    Dim ListDisplayMod As IListDisplayMod     'IListDisplayMod
    ' By default the shared RequestMsgSetX and ResponseMsgSet are used.
    Dim pRequestMsgSet As IMsgSetRequest = RequestMsgSetX         'IMsgSetRequest
    If Len(pReqMsgSet) > 0 Then pRequestMsgSet = CObj(pReqMsgSet)
    Dim pResponseMsgSet As IMsgSetResponse = ResponseMsgSet 'IMsgSetResponse        'send in the request and receive the response back.
    If Len(pResMsgSet) > 0 Then pResponseMsgSet = CObj(pResMsgSet)
    If pListID <> "" Then
        pRequestMsgSet.ClearRequests()        'clear e'm out
        ' roeStop asks the server to stop processing the set at the first failing request.
        pRequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        ListDisplayMod = pRequestMsgSet.AppendListDisplayModRq()
        ListDisplayMod.ListDisplayModType.SetValue(pType)
        ListDisplayMod.ListID.SetValue(pListID)            'yes?
        pResponseMsgSet = QBSessionManager.DoRequests(pRequestMsgSet)
        '' Walk through the response list. There should be just 1 response.
        For cCnt = 0 To pResponseMsgSet.ResponseList.Count - 1
            ' Get a response from the responseList
            Response = pResponseMsgSet.ResponseList.GetAt(0)
            ' Status 0 is the only success; any other code leaves the result False and is reported
            ' to the user.
            If Response.StatusCode = 0 Then
                ''here we will mark the item as set active/visible
                ListDisplayModSub = True
            Else  'NO GOOD
                Msg = "List Display Mod sub failed - " & Response.StatusCode & " " & Response.StatusMessage
                ' Code 3110 and code 3120 with "cannot be found" in its message get an added
                ' explanation ahead of the raw status text.
                If Response.StatusCode = 3110 Then
                    Msg = "List Display Failed" & " - This function may not be supported by your version of " & AccntAP & vbCrLf & Msg
                ElseIf Response.StatusCode = 3120 Then
                    If InStr(Response.StatusMessage, "cannot be found") > 0 Then
                        Msg = "List Display Failed" & " - This list item may have been deleted " & vbCrLf & Msg
                    End If
                End If
                fnDebug(Msg, 5, False, True, True)
                ' The full response XML is logged so the failing request can be inspected.
                fnDebug(pResponseMsgSet.ToXMLString, 5, False, True, True)
                fnDebug(pResponseMsgSet.ToXMLString, 5, False, True, True)
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
            End If
        Next
    End If
' Normal completion falls through to this label too, so the request set is cleared on every exit
' path.
ERROR_HANDLER:
    pRequestMsgSet.ClearRequests()
    Exit Function

ERROR_HANDLER2:
    Ern = Err.Number : Erd = Err.Description
    Msg = "List Display Mod sub Err " & Ern & " " & Erd
    ' Turning error handling off means that a failure during the cleanup after the Resume reaches
    ' the caller instead of looping back into this handler.
    On Error GoTo 0
    If MyTesting Then Debugger.Break() : Resume ERROR_HANDLER  'done
    fnDebug("List Display Mod sub Err " & Ern & " " & Erd, 5, False, True, True)
    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
    ' Resume clears the error and jumps to the shared cleanup, and the function returns False.
    Resume ERROR_HANDLER
End Function
#End Region 'list display mod 3.4.4.3

End Module
