Option Explicit On
Imports Interop.QBFC13

Partial Module qbCommon

    ' QB Properties differences

    'Vendor
    Public PostalCode$
    Public City$
    Public State$
    Public Vendor$

    ' Generic Stuff

#Region "IS   Vendor"
    '======================================================================
    'Vendor Add
    Public Function VendorAddSub(ByVal pName As String,
                   Optional ByRef pOutListId As String = "",
                   Optional ByRef pOutEditSequence As String = "",
                   Optional ByRef pOutReason As String = "") As Boolean

        ' Reset so a value left by an earlier prompt cannot be mistaken for this call's answer.
        CommonM.retB = 0
        ' Outputs are cleared first, so a failed add leaves the caller with empty strings rather
        ' than stale values.
        pOutReason = ""
        pOutEditSequence = ""
        pOutListId = ""

        Dim sName As String
        Dim bPutOK As Boolean

        With aIIFImporterM.FormMain
            On Error GoTo VASErr
            CommonM.fnDebug("Vendor Add Sub Entered name=" & pName, 5, False, True, True)
            ' QBOpen runs on every call, before the shared request set is touched.
            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
            ' The request set is module-wide, so any request still appended from a previous call
            ' would be sent again without this.
            RequestMsgSetC.ClearRequests()
            ' Tells QuickBooks to keep processing after a failed request; with one request per
            ' set, the status is checked below instead.
            RequestMsgSetC.Attributes.OnError = ENRqOnError.roeContinue

            ' Appending returns the request object, which is then filled field by field before
            ' sending.
            VendorAdd = RequestMsgSetC.AppendVendorAddRq

            sName = pName
            VendorAdd.Name.SetValue(sName)

            ' The vendor name is also written as the first line of the vendor address.
            QBSetVal(VendorAdd.VendorAddress.Addr1, sName, False, False, False, "", False, False, "")

            GoTo NoAddr
            City = ""
            State = ""
            PostalCode = ""
            QBSetValS(CObj(VendorAdd).BillAddress.Addr1, CommonHeaderM.pgmFName, False, False, Nothing, Nothing, False, False)
            QBSetValS(CObj(VendorAdd).BillAddress.Addr2, CommonHeaderM.pgmFBAddr2, False, False, Nothing, Nothing, False, False)
            QBSetValS(CObj(VendorAdd).BillAddress.Addr3, CommonHeaderM.pgmFBAddr3, False, False, Nothing, Nothing, False, False)

            QBSetValS(CObj(VendorAdd).BillAddress.City, CommonHeaderM.fbCity, False, False, Nothing, Nothing, False, False)
            If QBCountry = "US" Then
                QBSetValS(CObj(VendorAdd).BillAddress.State, CommonHeaderM.fbState, False, False, Nothing, Nothing, False, False)
            Else    'If QuickBooks Canadian, AP, NZ, UK as State is not in this version
                QBSetValS(CObj(VendorAdd).BillAddress.Province, CommonHeaderM.fbState, False, False, Nothing, Nothing, False, False)
            End If
            QBSetValS(CObj(VendorAdd).BillAddress.PostalCode, CommonHeaderM.fbPostalCode, False, False, Nothing, Nothing, False, False)
            QBSetValS(CObj(VendorAdd).BillAddress.Country, CommonHeaderM.fbCountry, False, False, Nothing, Nothing, False, False)

            QBSetValS(VendorAdd.ShipAddress.Addr1, CommonHeaderM.pgmfSADDR1, False, False, Nothing, Nothing, False, False)
            QBSetValS(VendorAdd.ShipAddress.Addr2, CommonHeaderM.pgmfSADDR2, False, False, Nothing, Nothing, False, False)
            QBSetValS(VendorAdd.ShipAddress.Addr3, CommonHeaderM.pgmfSADDR3, False, False, Nothing, Nothing, False, False)

            QBSetValS(VendorAdd.ShipAddress.City, CommonHeaderM.fsCity, False, False, Nothing, Nothing, False, False)
            If QBCountry = "US" Then
                QBSetValS(VendorAdd.ShipAddress.State, CommonHeaderM.fsState, False, False, Nothing, Nothing, False, False)
            Else    'If QuickBooks Canadian, AP, NZ, UK as State is not in this version
                QBSetValS(CObj(VendorAdd.ShipAddress).Province, CommonHeaderM.fsState, False, False, Nothing, Nothing, False, False)
            End If
            QBSetValS(VendorAdd.ShipAddress.PostalCode, CommonHeaderM.fsPostalCode, False, False, Nothing, Nothing, False, False)
            QBSetValS(VendorAdd.ShipAddress.Country, CommonHeaderM.fsCountry, False, False, Nothing, Nothing, False, False)

            'Phone, Fax etc
            QBSetValS(VendorAdd.Phone, CommonHeaderM.fPHONE1, False, False, Nothing, Nothing, False, False)
            QBSetValS(VendorAdd.AltPhone, CommonHeaderM.fPHONE2, False, False, Nothing, Nothing, False, False)
            QBSetValS(VendorAdd.Fax, CommonHeaderM.fFAXNUM, False, False, Nothing, Nothing, False, False)
            QBSetValS(VendorAdd.Email, CommonHeaderM.fEMAIL, False, False, Nothing, Nothing, False, False)

            If Not DoingQBOE Then
                If qbMaj >= 12 Then QBSetValS(VendorAdd.ClassRef.FullName, CommonHeaderM.fClass, False, False, Nothing, Nothing, False, False)
            End If

            QBSetValS(VendorAdd.FirstName, CommonHeaderM.pgmFFIRSTNAME, False, False, Nothing, Nothing, False, False)
            QBSetValS(VendorAdd.MiddleName, CommonHeaderM.pgmfMIDINIT, False, False, Nothing, Nothing, False, False)
            QBSetValS(VendorAdd.LastName, CommonHeaderM.pgmfLASTNAME, False, False, Nothing, Nothing, False, False)

NoAddr:
            ' Send the request and get the response from QuickBooks
            ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)

            ' Only one request was appended, so the first response is the add's response.
            Response = ResponseMsgSetC.ResponseList.GetAt(0)
            ' Preset to vbYes, so the check for vbNo below fires only when
            ' the prompt records a NO.
            CommonM.retB = vbYes
            CommonM.Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage

            ' Status 0 and status 530 are both handled as a completed add, with the new vendor
            ' read from Detail.
            If Response.StatusCode = 0 OrElse StatusCode = 530 Then
                VendorRet = Response.Detail
                CommonM.VendorAddCnt += 1
                ' ListID and EditSequence go back to the caller; VendorModSubTI needs this pair to
                ' change the record later.
                pOutListId = VendorRet.ListID.GetValue()
                pOutEditSequence = VendorRet.EditSequence.GetValue()
                VendorAddSub = True

            ElseIf Response.StatusCode > 1 Then 'could return warning===================================
                ' The QuickBooks status code becomes retB, then the prompt below may overwrite it.
                CommonM.retB = Response.StatusCode
                CommonM.fnDebug(CommonM.Msg, 5, False, True, True)
                ' Both the response and request XML are logged so the rejected fields can be
                ' compared with what was sent.
                CommonM.fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString, 5, False, True, True)
                CommonM.fnDebug("RequestXML " & RequestMsgSetC.ToXMLString, 5, False, True, True)
                Dim FirstName As String, LastName As String
                ' The person's first and last names are taken from the current transaction's
                ' fields to name the vendor in the message.
                CommonM.GetIfThere(FirstName, CommonHeaderM.tNdxAR, CommonHeaderM.pgmFFIRSTNAME, CommonHeaderM.TrnsFlds, False, 0, False, True, True, True, True)
                CommonM.GetIfThere(LastName, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfLASTNAME, CommonHeaderM.TrnsFlds, False, 0, False, True, True, True, True)

                FirstName &= " " & LastName
                '#0.4	changed from criticals to warnings so the Actual QBIIF will be output and so the Detail IIF can be seen.
                FirstName = "Vendor " & FirstName _
                    & " in  transaction () not defined in QuickBooks. Please correct and redo" & vbCrLf _
                    & "Continue? "
                ' The same text goes to the prompt and, with line breaks turned into tabs, to the
                ' log.
                CommonM.DoErrors(FirstName & "YES to continue, NO to terminate",
                                 MsgBoxStyle.YesNo, Replace(FirstName, vbCrLf, vbTab), False, False, True, True, True)
                ' vbNo: the user chose to terminate, so the program is ended
                ' through CloseEnd.
                If CommonM.retB = vbNo Then CommonM.CloseEnd()

            End If
            Dim ResponseDetail As Object
            ResponseDetail = Response.Detail
VASExit:
            CommonM.fnDebug("Vendor Add Sub Exit " & VendorAddSub & " " & pOutReason & " Name=" & sName, 5, False, True, True)
            Return VendorAddSub

VASErr:
            ' Err is captured at once because the later calls can reset it.
            Dim iErr As Object = Err.Number
            Dim sErr As Object = Err.Description
            CommonM.Msg = "Vendor add sub iif err=" & iErr & " " & sErr
            CommonM.fnDebug(CommonM.Msg, 5, False, True, True)
            ' Resume Next continues after the failing statement, so an error of this kind skips
            ' only that statement.
            If iErr = qbErrNotInVer OrElse iErr = 1030 Then
                Resume Next 'This has already been reported.
            End If
            ' The error text is passed back through pOutReason for the caller to report.
            pOutReason = CommonM.Msg
            CommonM.DoErrorsNoReturnCancel(CommonM.Msg, "CRITICAL" & vbTab & CommonM.Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            MsgBox(CommonM.Msg, MsgBoxStyle.Critical, "IIFImporter2")
            ' Under testing, execution breaks into the debugger and then retries the failing
            ' statement.
            If CommonM.MyTesting Then Stop : Resume

            ' Leaves the handler and continues at the exit log.
            Resume VASExit   'EndTran
        End With
        Return bPutOK
    End Function
#End Region

#Region "Vendor Modify"
    '======================================================================
    'Vendor Modify
    Public Function VendorModSubTI(ByRef pListID As String,
                                 ByRef pEditSequence As String,
                                 ByRef pName As String,
                                 Optional ByRef pBAddrAR As Object = Nothing,
                                 Optional ByRef pSAddrAR As Object = Nothing,
                                 Optional ByRef pShipMethod As String = "",
                                 Optional ByRef pTerms As String = "",
                                 Optional ByRef pRep As String = "",
                                 Optional ByRef pPhone As String = "",
                                 Optional ByRef pPhone2 As String = "",
                                 Optional ByRef pContact As String = "",
                                 Optional ByRef pContact2 As String = "",
                                 Optional ByRef pEmail As String = "",
                                 Optional ByRef pFax As String = "",
                                 Optional ByRef pLimit As String = "",
                                 Optional ByRef pCompany As String = "",
                                 Optional ByRef pFName As String = "",
                                 Optional ByRef pLName As String = "",
                                 Optional ByRef pMName As String = "",
                                 Optional ByRef pAccntNo As String = "",
                                 Optional ByRef pTaxID As String = "",
                                 Optional ByRef pType As String = "",
                                 Optional ByRef pMobile As String = "",
                                 Optional ByRef pPager As String = "",
                                 Optional ByRef pPaymentMethod As String = "",
            Optional ByRef pOutListID As String = "",
            Optional ByRef pTaxCode As String = "",
            Optional ByRef pTaxItem As String = ""
    ) As Boolean
        ' Built locally, unlike VendorAdd, so nothing outside this call keeps the modify request.
        Dim VendorMod As IVendorMod
        Dim bEntered As Boolean
        Dim bPutOK As Boolean, i As Short

        ' Set before the With block, so errors from QBOpen and the request building also reach
        ' VMSErr.
        On Error GoTo VMSErr
        With aIIFImporterM.FormMain
            bEntered = False
            ' Records the current stage for other routines to report.
            CommonM.WhereAT = "VASCH - Init"
            CommonM.fnDebug("Vendor Add Sub " & pName & ",", 5, False, True, True)
            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
            If pName = "" Then
                i = i
            End If
            ' Clears requests left from an earlier modify, so only this record's change is sent.
            RequestMsgSetV.ClearRequests()
            RequestMsgSetV.Attributes.OnError = ENRqOnError.roeContinue
            ' The output ListID is blanked unless the caller passed Nothing.
            If Not IsNothing(pOutListID) Then pOutListID = ""

            ' These shared address fields are blanked so values from an earlier vendor are not
            ' carried into this one.
            City = ""
            State = ""
            PostalCode = ""
            '#0.9c.11 changed vendor mod from qbaip to qbcommon due to change of count to qbcommon public
            VendorMod = RequestMsgSetV.AppendVendorModRq
            ' QuickBooks finds the record by ListID and accepts the change only if the
            ' EditSequence matches its current one, so both must come from a recent add or query.
            VendorMod.ListID.SetValue(pListID)
            VendorMod.EditSequence.SetValue(pEditSequence)

            ' Field filling and sending are done by VendorCommonAddModSub; its Boolean result
            ' alone decides whether the change is counted and logged.
            bPutOK = VendorCommonAddModSub(VendorMod, pName, Nothing, pBAddrAR, pShipMethod, pTerms, pPhone, pPhone2, pContact, pContact2, pEmail, pFax, pLimit, pCompany, pFName, pLName, pMName, pAccntNo, pTaxID, pType, pMobile, pPager, pPaymentMethod, "", "", pOutListID, Nothing, "")
            If bPutOK Then
                ' Only a confirmed change is counted, so the count matches the INFO lines written
                ' to the log.
                CommonM.TheCountsAR(12) += 1
                CommonM.WriteErr("INFO" & vbTab & "Vendor " & aIIFImporterM.TheName & " Changed", False, False)
            End If
            ' Returning here keeps execution from reaching the error handler below.
            Return bPutOK
        End With
VMSErr:
        ' The error number and text are copied into shared fields before any other call can reset
        ' Err.
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Vendor Mod Sub Err=" & CommonM.Ern & " " & CommonM.Erd
        ' Under testing, execution breaks into the debugger and retries the failing statement.
        If CommonM.MyTesting Then Stop : Resume
        CommonM.Msg = "An internal error has prevented the update of the Vendor " & vbCrLf & CommonM.Msg

        ' YesNoCancel lets the user continue, terminate or cancel the whole operation.
        CommonM.DoErrorsNoReturnStdCancel(CommonM.Msg, "WARNING", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
        ' On vbCancel the main form's status label then shows that the operations
        ' were cancelled.
        If CommonM.retB = vbCancel Then aIIFImporterM.FormMain.lblMsg.Text = "Operations Canceled (CMS05835)"
        ' Returns False unless VendorCommonAddModSub had already set bPutOK before the error.
        Return bPutOK
    End Function
#End Region

End Module
