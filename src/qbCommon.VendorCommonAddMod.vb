Option Strict Off
Option Explicit On

Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module qbCommon

    ''' <summary>
    ''' Copies the supplied vendor fields into a late-bound vendor add or modify request, sends the
    ''' shared RequestMsgSetV through QBSessionManager and reads the first response. The caller must
    ''' have built pVendorAddModObj inside RequestMsgSetV, or the values set here are never sent. On
    ''' return, the shared ListID, EditSequence, VendorRet and Status* variables hold the result,
    ''' and pOutListID receives the new ListID. It returns True only for status 0, or for status 530
    ''' when DoingQBOE is set. A duplicate or other failure is logged, the user is prompted through
    ''' the DoErrors routines, and the function returns False.
    ''' </summary>
    Public Function VendorCommonAddModSub(ByRef pVendorAddModObj As Object, ByRef pName As String, Optional ByRef pOutRetObj As Object = Nothing,
                                        Optional ByRef pBAddrAR As Object = Nothing, Optional ByRef pShipMethod As String = "",
                                        Optional ByRef pTerms As String = "", Optional ByRef pPhone As String = "", Optional ByRef pPhone2 As String = "",
                                          Optional ByRef pContact As String = "", Optional ByRef pContact2 As String = "",
                                           Optional ByRef pEmail As String = "", Optional ByRef pFax As String = "", Optional ByRef pLimit As String = "",
                                           Optional ByRef pCompany As String = "", Optional ByRef pFName As String = "",
                                            Optional ByRef pLName As String = "", Optional ByRef pMName As String = "", Optional ByRef pAccntNo As String = "",
                                            Optional ByRef pTaxID As String = "", Optional ByRef pType As String = "",
                                             Optional ByRef pMobile As String = "", Optional ByRef pPager As String = "",
                                             Optional ByRef pPaymentMethod As String = "", Optional ByRef pListID As String = "",
                                            Optional ByRef pEditSequence As String = "", Optional ByRef pOutListID As String = "",
                                              Optional ByRef pAddObj As Object = Nothing, Optional ByRef pNameOn As String = "") As Boolean
        '    'PaymentMethodRef   ------Check, Credit card ,Cash,Debit card,E-check

        Dim bVendorCommonAddM As Boolean
        Dim qRetObj As IVendorRet
        Dim VendNameOn As String
        Dim retObj As Object
        Dim VendorAddMod As frmMain

        VendorAddMod = FormMain

        On Error GoTo Err_

        ' Cleared first, so a failed request leaves the caller with an empty ListID rather than
        ' one left over from an earlier record.
        If IsNothing(pOutListID) = False Then
            pOutListID = ""
        End If

        QBSetVal((pVendorAddModObj.Name), pName, False, False, False, "", False, False, "")
        ' Mobile and pager are set here only when DoingQBOE is True; other targets jump straight
        ' to SkipQBOE.
        If DoingQBOE = False Then GoTo SkipQBOE
        QBSetVal((pVendorAddModObj.Mobile), pMobile, False, False, False, "", False, False, "")
        QBSetVal((pVendorAddModObj.Pager), pPager, False, False, False, "", False, False, "")
        QBSetVal((pVendorAddModObj.Mobile), pPhone2, False, False, False, "", False, False, "")
SkipQBOE:
        ' WhereAT records the last stage reached and is appended to the message in Err_, so an
        ' error report shows how far the method got.
        WhereAT = "CAMSCH - NOT  QuickBooks OE"

        'Bill Address

        If IsNothing(pBAddrAR) = True Then
            ' With no address array, Addr1 falls back to the vendor name so the address is not
            ' left blank.
            QBSetVal((pVendorAddModObj.VendorAddress.Addr1), pName, False, False, False, "", False, False, "")
        Else
            ' The array is read by fixed index (0 to 3 for the street lines, 10 city, 11 state, 12
            ' postal, 13 country), so it needs at least 14 entries; a shorter array raises an error that goes
            ' to the general handler, not a resume.
            QBSetVal((pVendorAddModObj.VendorAddress.Addr1), pBAddrAR(0), False, False, False, "", False, False, "")
            QBSetVal((pVendorAddModObj.VendorAddress.Addr2), pBAddrAR(1), False, False, False, "", False, False, "")
            QBSetVal((pVendorAddModObj.VendorAddress.Addr3), pBAddrAR(2), False, False, False, "", False, False, "")
            QBSetVal((pVendorAddModObj.VendorAddress.Addr4), pBAddrAR(3), False, False, False, "", False, False, "")
            QBSetVal((pVendorAddModObj.VendorAddress.City), pBAddrAR(10), False, False, False, "", False, False, "")
            QBSetVal((pVendorAddModObj.VendorAddress.State), pBAddrAR(11), False, False, False, "", False, False, "")
            QBSetVal((pVendorAddModObj.VendorAddress.PostalCode), pBAddrAR(12), False, False, False, "", False, False, "")
            QBSetVal((pVendorAddModObj.VendorAddress.Country), pBAddrAR(13), False, False, False, "", False, False, "")
        End If

        QBSetVal((pVendorAddModObj.TermsRef.FullName), pTerms, False, False, False, "", False, False, "")

        QBSetVal((pVendorAddModObj.CompanyName), pCompany, False, False, False, "", False, False, "")
        QBSetVal((pVendorAddModObj.FirstName), pFName, False, False, False, "", False, False, "")
        QBSetVal((pVendorAddModObj.LastName), pLName, False, False, False, "", False, False, "")
        QBSetVal((pVendorAddModObj.MiddleName), pMName, False, False, False, "", False, False, "")

        '21-free important
        QBSetVal((pVendorAddModObj.AccountNumber), pAccntNo, False, False, False, "", False, False, "")
        ' Properties that the target's request object lacks raise error 438, which Err_ resumes
        ' past, so such a field is skipped without failing the vendor.
        QBSetVal((pVendorAddModObj.VendorTaxIdent), pTaxID, False, False, False, "", False, False, "")
        QBSetVal(pVendorAddModObj.CreditLimit, pLimit, False, False, False, "", False, False, "")

        QBSetVal(pVendorAddModObj.Email, pEmail, False, False, False, "", False, False, "")
        QBSetVal(pVendorAddModObj.Fax, pFax, False, False, False, "", False, False, "")
        QBSetVal(pVendorAddModObj.Phone, pPhone, False, False, False, "", False, False, "")
        QBSetVal(pVendorAddModObj.AltPhone, pPhone2, False, False, False, "", False, False, "")
        QBSetVal((pVendorAddModObj.Contact), pContact, False, False, False, "", False, False, "")
        QBSetVal((pVendorAddModObj.AltContact), pContact2, False, False, False, "", False, False, "")
        QBSetVal((pVendorAddModObj.VendorTypeRef.FullName), pType, False, False, False, "", False, False, "")

        QBSetVal(pVendorAddModObj.Mobile, pMobile, False, False, False, "", False, False, "")
        QBSetVal(pVendorAddModObj.Pager, pPager, False, False, False, "", False, False, "")
        VendNameOn = pNameOn

        ' The name on cheque falls back in order: pNameOn, then pCompany, then pName. For example,
        ' pNameOn "", pCompany "Acme", pName "ACME01" gives "Acme". The fallback applies only when
        ' DoingQBOE is True.
        If DoingQBOE = True Then
            If VendNameOn = "" Then
                If VendNameOn = "" Then
                    VendNameOn = pCompany
                End If
                If VendNameOn = "" Then
                    VendNameOn = pName
                End If
            End If

        End If
        QBSetVal((pVendorAddModObj.NameOnCheck), VendNameOn, False, False, False, "", False, False, "")

        WhereAT = "CAMSCH - B4 CC"

        WhereAT = "CAMSCH - add it"

        'Connect to QuickBooks--------------------------------------

        ResponseMsgSetV = QBSessionManager.DoRequests(RequestMsgSetV)

        ' Only the first response is read, because one vendor request is expected per message set.
        Response = ResponseMsgSetV.ResponseList.GetAt(0)

        pOutRetObj = Nothing
        ' If Detail is not an IVendorRet, the cast error is skipped and qRetObj stays Nothing, so
        ' the ListID block below does not run.
        On Error Resume Next

        qRetObj = CType(Response.Detail, IVendorRet)
        VendorRet = qRetObj
        On Error GoTo Err_

        ' Reset before reading the response so a failed request never leaves the previous vendor's
        ' identifiers in the shared variables.
        ListID = ""
        EditSequence = ""


        If (qRetObj Is Nothing) = False Then
            ' ListID and EditSequence are both needed by any later modify request against this
            ' vendor.
            ListID = qRetObj.ListID.GetValue
            If IsNothing(pOutListID) = False Then
                pOutListID = qRetObj.ListID.GetValue
            End If

            EditSequence = qRetObj.EditSequence.GetValue

        End If

        ' retB starts at vbYes and is replaced by the status code on failure; the checks against vbCancel
        ' below read it after the prompt.
        retB = vbYes

        ' Copied to shared variables so callers can inspect the outcome after this function
        ' returns.
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity

        'Detailed response error information
        If Response.StatusCode = 0 Or (DoingQBOE = True AndAlso Response.StatusCode = 530) Then
            ' Status 0 is success; on QBOE, 530 is also accepted as success.
            bVendorCommonAddM = True
        ElseIf Response.StatusCode > 1 Then
            ' Codes above 1 are logged along with the full request and response XML; status 1
            ' takes neither branch, so the function returns False with no log or prompt.
            Msg = Response.Type.GetAsString & " Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf & "Rec#=" & InCntWorkingOn & vbCrLf
            retB = Response.StatusCode
            fnDebug(Msg, 5, False, True, True)
            fnDebug("ResponseXML " & ResponseMsgSetV.ToXMLString(), 5, False, True, True)
            fnDebug("RequestXML " & RequestMsgSetV.ToXMLString(), 5, False, True, True)
            If bClipBoardDisabled = False Then
                On Error GoTo Err_
            End If
            ' A duplicate name stops processing of this vendor right after the prompt and returns
            ' False.
            If Response.StatusCode = qbErrAlreadyInList Then
                Msg = "Vendor Add failed, Vendor Already Defined " & VendNameOn & ", rec#=" & InCntWorkingOn & vbCrLf & Msg
                fnDebug(Msg, 5, False, True, True)

                DoErrorsNoReturnCancelStop(Msg, "WARNING" & vbTab & VendNameOn & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
                If retB = vbCancel Then
                    FormMain.lblMsg.Text = "Operation Aborted (CAS5823)"
                End If

                Exit Function
            End If
            VendNameOn = "Vendor " & VendNameOn & " in  transaction () not defined in " & AccntAP & ". Please correct and redo(CustAddComHdr)" & vbCrLf & "Continue? "

            ' Any other failure is reported against the spreadsheet row in ExcelStub.Row, and the
            ' user chooses whether to continue.
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & ExcelStub.Row & vbTab & vbTab, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, True)
            If retB = vbCancel Then
                FormMain.lblMsg.Text = "Operation Canceled (CAS123)"
                Exit Function
            End If
        End If
        WhereAT = "CAMSCH - err fnd"

        retObj = Response.Detail  ' output found or not

        pOutRetObj = qRetObj
        ' This point is reached after success, and also after a failure the user chose to continue
        ' past; bVendorCommonAddM is still False in the failure case.
        Return bVendorCommonAddM
EndOfSub:
        Exit Function
Err_:
        ' Ern and Erd are captured at once because later calls can reset the Err object.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Vendor Common Add Mod Sub err=" & Ern & " " & Erd & " " & WhereAT
        ' The handler treats error 521 as a disabled clipboard, so it sets bClipBoardDisabled and
        ' resumes at the next statement.
        If Ern = 521 Then
            fnDebug(Msg & "Clipboard disabled - resume next", 5, False, True, True)
            bClipBoardDisabled = True
            Resume Next
        ElseIf Ern = qbErrNotInVer Or Ern = 1030 Or Ern = 438 Then 'object doesn't support property or method
            fnDebug(Msg & " resume next", 5, False, True, True)
            Resume Next
        ElseIf MyTesting = True Then
            Stop
            Resume
        End If

        ' All remaining errors are logged, shown to the user with the row number, and end the
        ' function through EndOfSub with a False result.
        fnDebug(Msg, 5, False, True, True)
        Msg = "An internal error has prevented this vendor from being added/modified " & TheName & ", row=" & ExcelStub.Row & vbCrLf & vbCrLf & Msg

        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)


        VendorAddMod = Nothing

        GoTo EndOfSub

    End Function

End Module
