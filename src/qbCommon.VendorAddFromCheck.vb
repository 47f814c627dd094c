Imports Interop.QBFC13

Partial Module qbCommon

    Function VendorAddFromCheckSub(ByRef pName As String, Optional ByRef pAddrAR() As String = Nothing, Optional ByRef pOutListId As String = "", _
                                   Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutReason As String = "") As Boolean
        'No LinkToTxn Needed for Name
        'If error send reason in outreason and pass false
        Dim RSn As String = ""

        ' Any runtime error jumps to ErrorHandler, which fills pOutReason and resumes at GetOUT,
        ' so the function returns False.
        On Error GoTo ErrorHandler

        ' The outputs are reset first so a failed call never hands back values from an earlier
        ' call.
        pOutReason = ""
        pOutEditSequence = ""
        pOutListId = ""


        fnDebug("Vendor Add From Check Sub Entered " & pName, 5, False, True, True)

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' An empty name sends nothing and returns False with an empty pOutReason, though QBOpen
        ' has already run.
        If pName = "" Then
            GoTo GetOUT
        End If


        ' The request set is shared, so clearing it ensures this VendorAdd is the only request and
        ' the response at index 0 belongs to it.
        RequestMsgSetC.ClearRequests()

        'Add the request to the message set request object
        VendorAdd = RequestMsgSetC.AppendVendorAddRq

        VendorAdd.Name.SetValue(pName)
        ' RSn is reused as the buffer for each copied field; with no check address the vendor is
        ' added without one.
        If CheckAdd.Address IsNot Nothing Then
            QBGetVal(CheckAdd.Address.Addr1, RSn, False, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.Addr1, RSn, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Addr2, RSn, False, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.Addr2, RSn, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Addr3, RSn, False, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.Addr3, RSn, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Addr4, RSn, False, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.Addr4, RSn, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.City, RSn, False, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.City, RSn, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.State, RSn, False, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.State, RSn, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.PostalCode, RSn, False, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.PostalCode, RSn, False, False, False, "", False, False, "")
            QBGetVal(CheckAdd.Address.Country, RSn, False, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.Country, RSn, False, False, False, "", False, False, "")
        End If

        Dim bool1099 As Boolean
        GetFldTrnsNdxIfThere(RSn, pgmF1099, True, False, True)
        ' Only the first character decides eligibility, so "Yes" becomes "Y" and gives True, while
        ' "No" or an empty value gives False.
        RSn = Left(RSn, 1)
        bool1099 = ((RSn = "Y") OrElse (RSn = "1") OrElse (RSn = "T"))
        QBSetVal(VendorAdd.IsVendorEligibleFor1099, bool1099, False, False, False, "", False, False, "")
        GetFldTrnsNdxIfThere(RSn, pgmfRESALENUM, False, False, True)
        QBSetVal(VendorAdd.VendorTaxIdent, RSn, False, False, False, "", False, False, "")

        ' All requests in the set are sent in one call, which returns their responses together.
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)

        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf

        ResponseType = Response.Type.GetValue

        ' Status codes 0 and 1 count as success; anything higher is shown to the user, and a retB
        ' of vbCancel also marks the operation canceled on the main form.
        If StatusCode > 1 Then
            Msg = "Error Adding other name " & pName & vbCrLf & Msg
            DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & ExcelStub.Row & vbTab & pName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If retB = vbCancel Then
                FormMain.lblMsg.Text = "Operation Canceled (ONAS03323)"
            End If
            GoTo GetOUT
        End If

        VendorRet = Response.Detail
        ' The counter and outputs are set only after a successful status, so a failed add leaves
        ' them untouched.
        TheCountsAR(15) = TheCountsAR(15) + 1 'Vend Added
        pOutListId = VendorRet.ListID.GetValue
        pOutEditSequence = VendorRet.EditSequence.GetValue
        VendorAddFromCheckSub = True

GetOUT:
        ' Both the normal and the error path exit here, logging the result and any reason.
        fnDebug("Vendor Add From Check Sub Exit " & VendorAddFromCheckSub & " " & pOutReason & " Name=" & pName, 5, False, True, True)
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Vendor Add From Check Sub Err=" & Ern & " " & Erd & " " & WhereAT
        ' In testing, Stop breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(pOutReason, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume GetOUT

    End Function
End Module
