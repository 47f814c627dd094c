Partial Module qbCommon
    Public DataExtType As Object
    Public DataExtName As Object
    Public DataExtValue As Object

    ''' <summary>
    ''' Loads the company's custom-field definitions from a response set that is expected to answer
    ''' a DataExtDef query. It fills the module arrays: every named field goes into CustFldAR and
    ''' CustFldNamesAR, and each field is also sorted into the item list or the customer/vendor
    ''' list. cfNdx, cfIndx and cfCVndx end up holding the count of each list. Any error goes to L1,
    ''' which reports it and carries on.
    ''' </summary>
    Public Sub GetDataExtentions(ByRef pResponseMsgSet As Object)
        'Retrieves teh Data extension for the Customer object
        On Error GoTo L1

        fnDebug("Get Data Extentions Entered ", 5, False, True, True)

        ' ReDim takes an upper bound, not a count, so 30 gives 31 slots (0 to 30). Sizing every
        ' array before the Nothing checks means an early exit to L0 still leaves them allocated
        ' and blank, not holding the previous company's fields.
        Dim PropertyLen As Integer = 30 '31-1
        ReDim CustFldAR(PropertyLen)
        ReDim CustFldUserAR(PropertyLen)
        ReDim CustFldOwnerAR(PropertyLen)
        ReDim CustFld4ItemsAR(PropertyLen)
        ReDim CustFld4ItemsOwnerAR(PropertyLen)
        ReDim CustFld4CustAR(PropertyLen)
        ReDim CustFld4CustOwnerAR(PropertyLen)
        ReDim CustFldNamesCVAR(PropertyLen)
        ReDim CustFldsInUseCVAR(PropertyLen)
        ReDim CustFldNamesAR(PropertyLen)
        ReDim CustFldNamesIAR(PropertyLen)
        ReDim CustFldsInUseIAR(PropertyLen)
        ReDim CustFldDataAR(PropertyLen)

        If pResponseMsgSet Is Nothing Then GoTo L0
        If pResponseMsgSet.ResponseList Is Nothing Then GoTo L0

        ' An empty response list is treated like a missing one and leaves the freshly blanked
        ' arrays in place.
        If pResponseMsgSet.ResponseList.count <= 0 Then GoTo L0


        Dim resp As Interop.QBFC13.IResponse
        Dim responseType As Interop.QBFC13.ENResponseType
        fnDebug("Get Data Extentions Continue ", 5, False, True, True)

        Dim GetDataExtentionsResp As Interop.QBFC13.IResponseList
        GetDataExtentionsResp = pResponseMsgSet.ResponseList
        ' Only the first response is read, so the request is expected to carry the DataExtDef
        ' query alone or first.
        resp = GetDataExtentionsResp.GetAt(0)

        If resp IsNot Nothing Then
            ' Status 0 means definitions were returned and status 1 means the file has none, so
            ' neither shows a message. Any other code pops up the status text, and the check below
            ' then leaves through L0 for every nonzero code.
            If resp.StatusCode = "0" Then
            ElseIf resp.StatusCode = "1" Then
                'There are no extentions 
            Else
                MsgBox("FillDataExts unexpexcted Error - " & resp.StatusMessage)
            End If

            If resp.StatusCode <> 0 Then GoTo L0
        End If

        If resp Is Nothing Then GoTo L0
        If resp.Type Is Nothing Or resp.Detail Is Nothing Then GoTo L0
        If resp.Detail.Type Is Nothing Then GoTo L0

        'Substitude for your object of interest
        responseType = resp.Type.GetValue()
        Dim objType As Interop.QBFC13.ENObjectType
        objType = resp.Detail.Type.GetValue()

        Dim dataExtRetList As Interop.QBFC13.IDataExtDefRetList
        ' Both the response type and the detail type must match a DataExtDef query before
        ' resp.Detail is treated as a definition list. Any other response leaves the arrays blank.
        If (responseType = Interop.QBFC13.ENResponseType.rtDataExtDefQueryRs AndAlso objType = Interop.QBFC13.ENObjectType.otDataExtDef) Then

            dataExtRetList = resp.Detail

        Else
            GoTo L0
        End If

        ' Short holds the count, so the loop index and count both stay within the Short range.
        Dim dataExtCount As Short
        dataExtCount = dataExtRetList.Count
        Dim Idencat As String
        cfNdx = 0
        cfIndx = 0
        cfCVndx = 0
        ' The arrays are sized again to fit the actual count but never below 30. For example, 45
        ' definitions give bounds 0 to 45, while 12 definitions still give 0 to 30. This ReDim
        ' also clears every entry, so CustFldInUseAR is all False from here on.
        PropertyLen = dataExtCount
        If PropertyLen < 30 Then PropertyLen = 30
        ReDim CustFldAR(PropertyLen)
        ReDim CustFldUserAR(PropertyLen)
        ReDim CustFldOwnerAR(PropertyLen)
        ReDim CustFld4ItemsAR(PropertyLen)
        ReDim CustFld4ItemsOwnerAR(PropertyLen)
        ReDim CustFld4CustAR(PropertyLen)
        ReDim CustFld4CustOwnerAR(PropertyLen)
        ReDim CustFldNamesCVAR(PropertyLen)
        ReDim CustFldsInUseCVAR(PropertyLen)
        ReDim CustFldNamesAR(PropertyLen)
        ReDim CustFldInUseAR(PropertyLen)
        ReDim CustFldNamesIAR(PropertyLen)
        ReDim CustFldsInUseIAR(PropertyLen)

        Dim dataExtIndex As Short
        For dataExtIndex = 0 To (dataExtCount - 1)
            Dim dataExtRet As Interop.QBFC13.IDataExtDefRet
            dataExtRet = dataExtRetList.GetAt(dataExtIndex)

            If dataExtRet Is Nothing Then Continue For
            Idencat = ""
            If Not dataExtRet.DataExtName Is Nothing Then
                ' cfNdx is raised right after the name is stored. From here on, cfNdx - 1 is the
                ' slot of the current definition, and the later steps use that slot.
                CustFldAR(cfNdx) = dataExtRet.DataExtName.GetValue()
                cfNdx += 1
                CustFldNamesAR(cfNdx - 1) = CustFldAR(cfNdx - 1)
            End If
            If Not dataExtRet.DataExtType Is Nothing Then
                Idencat = Idencat & "  |  " & dataExtRet.DataExtType.GetAsString() & "  |  "
            End If

            Dim AssignToObjectList As Interop.QBFC13.IENAssignToObjectList
            AssignToObjectList = dataExtRet.AssignToObjectList
            ' The assign-to text and the owner are stored in the same slot as the name, so slot n
            ' of CustFldAR, CustFldUserAR and CustFldOwnerAR describe one field.
            CustFldUserAR(cfNdx - 1) = ""
            CustFldOwnerAR(cfNdx - 1) = dataExtRet.OwnerID.GetValue()
            ' A definition with no assign-to list stays in the full name list but goes into
            ' neither the item list nor the customer/vendor list.
            If AssignToObjectList Is Nothing Then Continue For
            Dim aTOindex As Short
            Dim aTOCount As Short
            aTOCount = AssignToObjectList.Count
            Dim aTOstr As String
            ' The object names are joined with no separator. For example, an entry of "Customer"
            ' followed by "Vendor" gives "CustomerVendor". Only the first name's opening letters
            ' decide the list below.
            For aTOindex = 0 To (aTOCount - 1)
                aTOstr = AssignToObjectList.GetAtAsString(aTOindex)
                If aTOindex > 0 Then
                    CustFldUserAR(cfNdx - 1) = CustFldUserAR(cfNdx - 1) & aTOstr
                Else
                    CustFldUserAR(cfNdx - 1) = aTOstr
                End If
            Next

            ' The first four characters pick the list. Text starting "Item" goes to the item
            ' arrays, and text starting "Cust" goes to the customer/vendor arrays. Anything else
            ' is counted only in cfNdx. The in-use flag copied here comes from CustFldInUseAR,
            ' which was just cleared, so it is always False.
            If Left(CustFldUserAR(cfNdx - 1), 4) = "Item" Then
                CustFldNamesIAR(cfIndx) = CustFldNamesAR(cfNdx - 1)
                CustFldsInUseIAR(cfIndx) = CustFldInUseAR(cfNdx - 1)
                cfIndx = cfIndx + 1
            ElseIf Left(CustFldUserAR(cfNdx - 1), 4) = "Cust" Then
                CustFldNamesCVAR(cfCVndx) = CustFldNamesAR(cfNdx - 1)
                CustFldsInUseCVAR(cfCVndx) = CustFldInUseAR(cfNdx - 1)
                cfCVndx = cfCVndx + 1
            End If

        Next
L0:
        fnDebug("Get Data Extentions Exit ", 5, False, True, True)

        Exit Sub
' Error handler. It builds a message from the error number, its description and WhereAT. Under
' MyTesting it stops in the debugger and, with Resume, reruns the failing line. Otherwise it sets
' retB to 0 and passes a Yes/No prompt to DoErrorsNoReturn.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Data Extension " & Ern & " " & Erd & " " & WhereAT

        If MyTesting Then Stop : Resume
        retB = 0
        Msg = "The program had an error getting the customer fields. This cannot be used " & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Sub

    ''' <summary>
    ''' Walks every response in a company query result. It returns True if at least one response has
    ''' status 0, and False otherwise, which is the function's default. A status-0 response of type
    ''' CompanyQueryRs is stored in CompanyRet and handed to ParseCompanyRet, which fills the
    ''' Company* globals. pOutReason keeps the text of the last failing response, even if another
    ''' response succeeded.
    ''' </summary>
    Function ParseCompanyQueryRs(ByRef pResponseMsgSet As Interop.QBFC13.IMsgSetResponse, ByRef pCountry As String, Optional ByRef pOutReason As String = "") As Boolean
        ' if you query for your connection, you always have 1 returned only.
        On Error GoTo L0
        fnDebug("Parse Company Query Rs Entered ", 5, False, True, True)

        If pResponseMsgSet Is Nothing Then
            pOutReason = "Response is nothing " : GoTo L1

        End If
        Dim rsInd As Integer
        Dim resp As Interop.QBFC13.IResponse
        Dim respList As Interop.QBFC13.IResponseList = pResponseMsgSet.ResponseList
        If respList Is Nothing Then
            pOutReason = "Response List is nothing "
            GoTo L1
        End If
        ' StatusCode, StatusMessage and StatusSeverity are overwritten on every pass, so after the
        ' loop they describe the last response only.
        For rsInd = 0 To respList.Count - 1
            resp = respList.GetAt(rsInd)
            StatusCode = resp.StatusCode
            StatusMessage = resp.StatusMessage
            StatusSeverity = resp.StatusSeverity

            If 0 = (resp.StatusCode) Then
                If Not (resp.Detail Is Nothing) Then
                    Dim responseType As Short
                    ' The enum value is held in a Short and compared with rtCompanyQueryRs. Other
                    ' detail types under status 0 still set the result to True but are not parsed.
                    responseType = resp.Type.GetValue() 'this is how you process the detail list 
                    If responseType = Interop.QBFC13.ENResponseType.rtCompanyQueryRs Then 'complexTypes.p52
                        CompanyRet = resp.Detail 'ICompanyRet
                        ParseCompanyRet(CompanyRet, pCountry)
                    End If
                End If
                ParseCompanyQueryRs = True
            Else
                pOutReason = "Bad Return from QuickBooks " & resp.StatusCode & " " & resp.StatusMessage & " " & resp.StatusSeverity
            End If
        Next
L1:
        fnDebug("Parse Company Query RS Exit " & ParseCompanyQueryRs & " " & pOutReason & " company=" & QBCompanyName, 5, False, True, True)


        Exit Function
' Any runtime error, including a ParseCompanyRet failure that reaches this handler, is reported as
' critical. The function then ends without reaching the exit log, keeping whatever result had been
' set so far.
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Company Query Rs err=" & Err.Number & " " & Erd

        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Function

    ''' <summary>
    ''' Copies the company record into the module-level Company* globals and applies the
    ''' sample-company and date checks. The handler at L2 resumes after errors 438 and
    ''' qbErrNotInVer, so a property that the late-bound object or the SDK version does not support
    ''' skips just that one line. DataExtName, DataExtType and DataExtValue here are locals that
    ''' hide the module fields of the same names.
    ''' </summary>
    Private Sub ParseCompanyRet(ByRef pCompanyRet As Interop.QBFC13.ICompanyRet, ByRef pCountry As String, Optional ByRef pOutReason As String = "")
        Dim LegalAddr1 As String
        Dim LegalAddr2 As String
        Dim LegalAddr3 As String
        Dim LegalAddr4 As String
        Dim LegalCity As String
        Dim LegalState As String
        Dim LegalPostalCode As String
        Dim LegalCountry As String
        Dim CompanyLegalCountry As String

        Dim BusinessIDNumber As String
        Dim EIN As String
        Dim DataExtName As String
        Dim DataExtType As Interop.QBFC13.ENDataExtType
        Dim DataExtValue As String
        Dim OwnerID As String
        Dim CompanyType As String
        Dim CompanyEmailForCustomer As String
        Dim CompanyWebPage As String
        Dim OutReason As String = ""

        On Error GoTo L2
        fnDebug("Parse Company Ret Entered ", 5, False, True, True)

        Dim rdeCount As Short
        Dim DataExtRet As Interop.QBFC13.IDataExtRet
        If pCompanyRet Is Nothing Then
            pOutReason = "Company ret is nothing "
            GoTo L1
        End If

        ' IsSampleCompany is only written when the flag is present, so a missing flag keeps the
        ' value from the previous company.
        If Not pCompanyRet.IsSampleCompany Is Nothing Then IsSampleCompany = pCompanyRet.IsSampleCompany.GetValue()

        If Not pCompanyRet.CompanyName Is Nothing Then QBCompanyName = Trim(pCompanyRet.CompanyName.GetValue())
        fnDebug("Opening company " & QBCompanyName & " s=" & IsSampleCompany, 5, False, True, True)
        ' Names containing either of these two substrings skip the whole licence and date block
        ' and go straight to reading the address data.
        If InStr(UCase(QBCompanyName), "ROCK CASTLE") > 0 Then
        ElseIf InStr(UCase(QBCompanyName), "LORVETOR") > 0 Then
        Else
            Dim LicCt As Integer
            Dim TestStr As String
            Dim Cnm As String
            Dim LicNm As String
            ' A sample company sets pvTrial and thisPV directly and is not put through the date
            ' checks.
            If IsSampleCompany Then
                pvTrial = 0
                thisPV = 7
            Else

                Cnm = UCase(QBCompanyName)
                ' This date check runs only when not testing and only when MyDate is set. Once
                ' today is past MyDate, CloseWmsg is called.
                If Not MyTesting AndAlso Len(MyDate) > 0 Then
                    If Today > CDate(MyDate) Then
                        CloseWmsg(" Expired ")
                    End If
                    ' The loop walks MyCustAR up to one below its upper bound and stops at the
                    ' first empty entry.
                    For LicCt = 0 To UBound(MyCustAR) - 1
                        LicNm = UCase(MyCustAR(LicCt))
                        TestStr = LicNm
                        If Len(LicNm) = 0 Then Exit For
                    Next
                    Msg = "IIFImporter2 is not licensed for use for this company (" & QBCompanyName & ")." & vbCrLf & _
                        "Please contact LorveTor.com for licensing information"
                End If

                ' This second check does not depend on MyTesting, so it also applies during
                ' testing. If MyDate is not a valid date, CDate raises an error that is neither
                ' 438 nor qbErrNotInVer. The handler then reports it and resumes at L1, so none of
                ' the address fields below are read.
                If Len(MyDate) > 0 Then
                    If Today > CDate(MyDate) Then
                        Msg = "Invalid date format"
                        fnDebug(Msg, 5, False, True, True)
                        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")


                        CloseEnd()
                    End If
                End If
            End If
        End If
L0:
        ' Each field is assigned only when QuickBooks returns it. A field absent from this company
        ' keeps the value left in the global by an earlier call.
        If Not pCompanyRet.LegalCompanyName Is Nothing Then
            CompanyLegalName = pCompanyRet.LegalCompanyName.GetValue()
        End If

        If Not pCompanyRet.Address Is Nothing Then
            If Not pCompanyRet.Address.Addr1 Is Nothing Then CompanyAddr1 = pCompanyRet.Address.Addr1.GetValue()
            If Not pCompanyRet.Address.Addr2 Is Nothing Then CompanyAddr2 = pCompanyRet.Address.Addr2.GetValue()
            If Not pCompanyRet.Address.Addr3 Is Nothing Then CompanyAddr3 = pCompanyRet.Address.Addr3.GetValue()
            If Not pCompanyRet.Address.Addr4 Is Nothing Then CompanyAddr4 = pCompanyRet.Address.Addr4.GetValue()
            If Not pCompanyRet.Address.City Is Nothing Then CompanyCity = pCompanyRet.Address.City.GetValue()
            If Not pCompanyRet.Address.State Is Nothing Then CompanyState = pCompanyRet.Address.State.GetValue()
            If Not pCompanyRet.Address.PostalCode Is Nothing Then CompanyPostalCode = pCompanyRet.Address.PostalCode.GetValue()
            If Not pCompanyRet.Address.Country Is Nothing Then CompanyCountry = pCompanyRet.Address.Country.GetValue()
        End If
        If Not pCompanyRet.LegalAddress Is Nothing Then
            If Not pCompanyRet.LegalAddress.Addr1 Is Nothing Then CompanyLegalAddr1 = pCompanyRet.LegalAddress.Addr1.GetValue()
            If Not pCompanyRet.LegalAddress.Addr2 Is Nothing Then CompanyLegalAddr2 = pCompanyRet.LegalAddress.Addr2.GetValue()
            If Not pCompanyRet.LegalAddress.Addr3 Is Nothing Then CompanyLegalAddr3 = pCompanyRet.LegalAddress.Addr3.GetValue()
            If Not pCompanyRet.LegalAddress.Addr4 Is Nothing Then CompanyLegalAddr4 = pCompanyRet.LegalAddress.Addr4.GetValue()
            If Not pCompanyRet.LegalAddress.City Is Nothing Then CompanyLegalCity = pCompanyRet.LegalAddress.City.GetValue()
            ' The Canadian branch is empty, so the legal state is stored only for US companies.
            ' For any other country, CompanyLegalState keeps its earlier value.
            If pCountry = "CA" Then
            End If
            If pCountry = "US" Then
                If Not pCompanyRet.LegalAddress.State Is Nothing Then CompanyLegalState = pCompanyRet.LegalAddress.State.GetValue()
            End If
            If Not pCompanyRet.LegalAddress.PostalCode Is Nothing Then CompanyLegalPostalCode = pCompanyRet.LegalAddress.PostalCode.GetValue()
            If Not pCompanyRet.LegalAddress.Country Is Nothing Then CompanyLegalCountry = pCompanyRet.LegalAddress.Country.GetValue()
        End If

        ' The customer-facing address goes into local variables only and is not copied to any
        ' module field.
        If Not pCompanyRet.CompanyAddressForCustomer Is Nothing Then
            If Not pCompanyRet.CompanyAddressForCustomer.Addr1 Is Nothing Then
                LegalAddr1 = pCompanyRet.CompanyAddressForCustomer.Addr1.GetValue()
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.Addr2 Is Nothing Then
                LegalAddr2 = pCompanyRet.CompanyAddressForCustomer.Addr2.GetValue()
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.Addr3 Is Nothing Then
                LegalAddr3 = pCompanyRet.CompanyAddressForCustomer.Addr3.GetValue()
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.Addr4 Is Nothing Then
                LegalAddr4 = pCompanyRet.CompanyAddressForCustomer.Addr4.GetValue()
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.City Is Nothing Then
                LegalCity = pCompanyRet.CompanyAddressForCustomer.City.GetValue()
            End If
            ' As with the legal address, only a US company has its customer-facing state read.
            If pCountry = "CA" Then 'Stock naming in canada
            End If
            If pCountry = "US" Then
                If Not pCompanyRet.CompanyAddressForCustomer.State Is Nothing Then
                    LegalState = pCompanyRet.CompanyAddressForCustomer.State.GetValue()
                End If
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.PostalCode Is Nothing Then
                LegalPostalCode = pCompanyRet.CompanyAddressForCustomer.PostalCode.GetValue()
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.Country Is Nothing Then
                LegalCountry = pCompanyRet.CompanyAddressForCustomer.Country.GetValue()
            End If
        End If

        ' Phone, fax and e-mail go into globals. The customer e-mail, web site, fiscal months and
        ' company type just below are read into locals only.
        If Not pCompanyRet.Phone Is Nothing Then CompanyPhone = pCompanyRet.Phone.GetValue()
        If Not pCompanyRet.Fax Is Nothing Then CompanyFax = pCompanyRet.Fax.GetValue()
        If Not pCompanyRet.Email Is Nothing Then CompanyEmail = pCompanyRet.Email.GetValue()

        '< CompanyEmailForCustomer >
        'Required: No
        'Data Type: STRTYPE

        If Not pCompanyRet.CompanyEmailForCustomer Is Nothing Then CompanyEmailForCustomer = pCompanyRet.CompanyEmailForCustomer.GetValue()

        'CompanyWebSite
        If Not pCompanyRet.CompanyWebSite Is Nothing Then CompanyWebPage = pCompanyRet.CompanyWebSite.GetValue()

        Dim FM_FYN As Interop.QBFC13.ENFirstMonthFiscalYear
        'FirstMonthFiscalYear
        If Not pCompanyRet.FirstMonthFiscalYear Is Nothing Then FM_FYN = pCompanyRet.FirstMonthFiscalYear.GetValue()

        'FirstMonthIncomeTaxYear

        Dim FM_ITYN As Interop.QBFC13.ENFirstMonthIncomeTaxYear

        If Not pCompanyRet.FirstMonthIncomeTaxYear Is Nothing Then FM_ITYN = pCompanyRet.FirstMonthIncomeTaxYear.GetValue()

        If Not pCompanyRet.CompanyType Is Nothing Then CompanyType = pCompanyRet.CompanyType.GetValue()

        ' BusinessNumber is reached through a late-bound CObj call. If the object has no such
        ' member, error 438 is raised and the handler's Resume Next carries on with the next line.
        If pCountry = "CA" Then
            '?  Possibly BusinessNumber or possibly Tax ID Number?
            If (CObj(pCompanyRet).BusinessNumber Is Nothing) Then
            Else
                BusinessIDNumber = CObj(pCompanyRet).BusinessNumber.getValue
            End If

        End If
        If pCountry = "US" Then
            If Not pCompanyRet.EIN Is Nothing Then EIN = pCompanyRet.EIN.GetValue()
        End If

        ' With no custom data on the company record, the sub exits through L1 with only the log
        ' line.
        If pCompanyRet.DataExtRetList Is Nothing Then
            GoTo L1
        End If
        ' Each pass overwrites the same locals, so after the loop only the last entry's owner,
        ' name, type and value remain. OwnerID is assigned only when present, so an entry without
        ' one leaves the previous entry's owner in place.
        For rdeCount = 0 To pCompanyRet.DataExtRetList.Count - 1
            DataExtRet = pCompanyRet.DataExtRetList.GetAt(rdeCount)
            If Not DataExtRet.OwnerID Is Nothing Then OwnerID = DataExtRet.OwnerID.GetValue
            DataExtName = DataExtRet.DataExtName.GetValue
            DataExtType = DataExtRet.DataExtType.GetValue
            DataExtValue = DataExtRet.DataExtValue.GetValue
        Next
L1:
        fnDebug("Parse Company Ret exit " & OutReason & " " & pOutReason & " company=" & QBCompanyName & " " & IsSampleCompany, 5, False, True, True)
        Exit Sub
L2:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Company Query Ret err=" & Err.Number & " " & Erd
        ' Error 438 means a late-bound member is missing, and qbErrNotInVer is the SDK error this
        ' module defines. Both are resumed at the next line so that one absent field does not stop
        ' the rest of the parse.
        If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        ' After a reported error, control goes to L1, so the exit log line is always written.
        Resume L1
    End Sub
 
End Module
