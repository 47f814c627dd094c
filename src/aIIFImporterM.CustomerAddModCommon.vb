Partial Module aIIFImporterM

    ''' <summary>
    ''' Fills one customer Add or Mod request object from the current record, using pNdxAR to map
    ''' field codes to positions in pFlds. It returns True only when it reaches the end. A stop
    ''' request, a failed sales tax code, a cancelled expiry warning or a handled error all leave it
    ''' False.
    ''' </summary>
    Public Function DoCustomerAddModCommonIIF(ByVal pObj As Object, ByRef pNdxAR() As Short, ByRef pName As String, ByRef pParent As String, ByRef pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean

        Dim TempBal As String
        Dim TempB As String
        Dim bSetBlanks As Boolean
        Dim R As Integer
        Dim S As String
        Dim s2 As String
        Dim sCC As String
        Dim saTaxCode As String = ""
        Dim bObjectModTaxableUSed As Boolean

        '07/08/09
        On Error GoTo L2
        ' The type string is read once here and later tested with EndsWith("Add") to tell new
        ' customers from modifications.
        Dim sObjType As String = pObj.type.getasstring.ToString
        retB = 0 : pOutReason = "" : V = Nothing
        fnDebug("Do Customer Add Mod Common IIF Enter ")

        ' The billing address is read through tNdxAR and TrnsFlds, so a list record copies itself
        ' there; a customer added from a TRNS line passes tNdxAR and keeps that line's address.
        If pNdxAR IsNot tNdxAR Then tNdxAR = VB6CopyArray(pNdxAR) : TrnsFlds = VB6CopyArray(pFlds)

        bObjectModTaxableUSed = False
        bSetBlanks = False : V = pObj.Type.GetValue()

        ' Any request whose type value differs from 277, or whose type name does not end in "Add",
        ' counts as a modification, and this flag later decides which tax code a taxable record
        ' gets.
        If pObj.Type.GetValue() <> 277 OrElse Right$(pObj.Type.GetAsString, 3) <> "Add" Then
            bObjectModTaxableUSed = True 'this is a modification
        End If
        ' bSetBlanks is the inverse of the ignore-blanks option and goes to most setters below,
        ' while several fields pass False whatever the option says.
        bSetBlanks = Not FormMain.chkIgnoreBlankFldsWhenMod.Checked
        R = 1317
        ' With no company name in the record, the first billing address line becomes the company
        ' name.
        GetIfThere(S, pNdxAR, pgmfCompanyName, pFlds)
        If Len(S) = 0 Then
            QBSetValFlds(pObj.CompanyName, pNdxAR(pgmFBAddr1), bSetBlanks)  '10/09/12 
        Else
            QBSetValFlds(pObj.CompanyName, pNdxAR(pgmfCompanyName), bSetBlanks)
        End If
        ' Split lines take the first non-empty value of the sales tax code, VAT code and tax code
        ' fields. Other lines derive a code only for new customers: N maps to the default
        ' non-taxable code, and Y or blank to the default taxable code.
        If Flds(0) = "SPL" Then
            GetFldSNdxIfThere(saTaxCode, pgmFSalesTtaxCode, 0) : If saTaxCode = "" Then GetFldSNdxIfThere(saTaxCode, fVatCode, 0, B2)
            If saTaxCode = "" Then GetFldSNdxIfThere(saTaxCode, pgmFTaxCode, 0)
        Else

            Dim Taxable As String = ""
            GetFldTrnsNdxIfThere(Taxable, fNAMEISTAXABLE, 0)

            If sObjType.EndsWith("Add") AndAlso bObjectModTaxableUSed = False Then
                If Taxable = "N" Then
                    saTaxCode = qbCommon.DefaultNonTaxableSalesTaxCode
                ElseIf Taxable = "Y" Then
                    saTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                ElseIf Taxable = "" Then
                    saTaxCode = qbCommon.DefaultTaxableSalesTaxCode 'blank is treated as taxable 3/27/14
                End If
                fnDebug("Setting new customer tax code=" & saTaxCode & " Taxable=" & Taxable)
            Else
                R = R
            End If
        End If
        ' The shared City, State, PostalCode and CityIn values are cleared before each address so
        ' one address cannot inherit the other's result.
        City = "" : State = "" : PostalCode = "" : CityIn = 0
        If FormMain.chkDontDoAddressFormatting.Checked = False Then 'added 05/25/10 some said leave bad address in address field
            If GetCityState(pFlds, pNdxAR, pgmFBAddr5) Then
                CityIn = pgmFBAddr5
            Else
                If GetCityState(pFlds, pNdxAR, pgmFBAddr4) Then
                    CityIn = pgmFBAddr4
                Else
                    If GetCityState(pFlds, pNdxAR, pgmFBAddr3) Then
                        CityIn = pgmFBAddr3
                    Else
                        If GetCityState(pFlds, pNdxAR, pgmFBAddr2) Then
                            CityIn = pgmFBAddr2
                        End If
                    End If
                End If
            End If
        End If

        ' The "T" tag marks the billing address, and the call runs only after CityIn has been
        ' chosen for it.
        SetAddressFromCityIn(pObj.BillAddress, "T", pgmFBAddr5, pgmFBAddr4, pgmFBAddr3, pgmFBAddr2, pgmFBAddr1, pFlds, pNdxAR, bSetBlanks, pOutReason)
        City = "" : State = "" : PostalCode = "" : CityIn = 0
        If FormMain.chkDontDoAddressFormatting.Checked = False Then 'added 05/25/10 some said leave bad address in address field
            If GetCityState(pFlds, pNdxAR, pgmfSADDR5) Then
                CityIn = pgmfSADDR5
            Else
                If GetCityState(pFlds, pNdxAR, pgmfSADDR4) Then
                    CityIn = pgmfSADDR4
                Else
                    If GetCityState(pFlds, pNdxAR, pgmfSADDR3) Then
                        CityIn = pgmfSADDR3
                    Else
                        If GetCityState(pFlds, pNdxAR, pgmfSADDR2) Then
                            CityIn = pgmfSADDR2
                        End If
                    End If
                End If
            End If
        End If

        SetAddressFromCityIn(pObj.ShipAddress, "S", pgmfSADDR5, pgmfSADDR4, pgmfSADDR3, pgmfSADDR2, pgmfSADDR1, pFlds, pNdxAR, bSetBlanks, pOutReason)
        ' A stop raised during address handling clears bStopIgnore and leaves through L1 with the
        ' result still False.
        If bStop = True Then bStopIgnore = False : GoTo L1
        S = "United States of America Dollar"
        ' Spaces around colons are removed from the currency name. An empty name falls back to the
        ' settings currency, and nothing is set when that is empty too.
        GetIfThere(S, pNdxAR, fNameCurrency, pFlds) : S = Replace(Replace(S, " :", ":"), ": ", ":")
        If S = "" Then S = frmSettings.cboCurrency.Text
        If S <> "" Then QBSetVal(pObj.CurrencyRef.FullName, S)
        QBSetValFlds(pObj.Phone, pNdxAR(fPHONE1), bSetBlanks, pFlds)
        QBSetValFlds(pObj.AltPhone, pNdxAR(fPHONE2), bSetBlanks, pFlds)
        QBSetValFlds(pObj.Fax, pNdxAR(fFAXNUM), bSetBlanks, pFlds) : QBSetValFlds(pObj.Email, pNdxAR(fEMAIL), bSetBlanks, pFlds)
        QBSetValFlds(pObj.Mobile, pNdxAR(fMobile), bSetBlanks, pFlds) : QBSetValFlds(pObj.DeliveryMethod, pNdxAR(fDeliveryMethod), bSetBlanks, pFlds)
        ' Contact, alternate contact and job title are skipped when DoingQBOE is set.
        If qbCommon.DoingQBOE = False Then
            QBSetValFlds(pObj.Contact, pNdxAR(fCONT1), bSetBlanks, pFlds) : QBSetValFlds(pObj.AltContact, pNdxAR(fCONT2), bSetBlanks, pFlds)
            QBSetValFlds(pObj.JobTitle, pNdxAR(fJobTitle), bSetBlanks, pFlds)
        End If

        ' A non-empty override type in settings replaces the record's customer type for every
        ' customer.
        If Len(frmSettings.cboOverrideCustomerType.Text) > 0 Then
            QBSetVal(pObj.CustomerTypeRef.FullName, frmSettings.cboOverrideCustomerType.Text)
        Else
            QBSetValFlds(pObj.CustomerTypeRef.FullName, pNdxAR(fCTYPE), False, pFlds)
        End If
        ' The hidden flag is inverted: N gives active (True) and Y gives inactive (False). The
        ' other two options force the value, and with the file option and no Y or N, IsActive gets
        ' the empty s2.
        s2 = ""
        GetIfThere(S, pNdxAR, pgmfHidden, pFlds, True, -1)
        If frmSettings.optOverrideHidden(0).Checked = True Then
            If Len(S) > 0 Then
                If S = "N" Then
                    s2 = True
                ElseIf S = "Y" Then
                    s2 = False
                End If
            End If
        ElseIf frmSettings.optOverrideHidden(2).Checked = True Then
            s2 = True
        ElseIf frmSettings.optOverrideHidden(1).Checked = True Then
            s2 = False
        End If
        QBSetVal(pObj.IsActive, s2)

        ' The code starts as the default non-taxable one. A Y taxable field switches it to
        ' saTaxCode for modifications or to the default taxable code for adds, and any non-empty
        ' saTaxCode then wins. For example, a new customer marked N ends with the default
        ' non-taxable code.
        QBSetValFlds(pObj.TermsRef.FullName, pNdxAR(pgmFTerms), False, pFlds) : S = qbCommon.DefaultNonTaxableSalesTaxCode
        GetIfThere(s2, pNdxAR, pgmfTAXABLE, pFlds, False, 0, B) : If B = True Then If s2 = "Y" Then If bObjectModTaxableUSed = True Then S = saTaxCode Else S = qbCommon.DefaultTaxableSalesTaxCode
        If saTaxCode <> "" Then S = saTaxCode  'Sales Tax Code overides above calculated
        ' If setting the code fails while retB, reset to 0 at entry, equals 2, the function exits
        ' with False.
        If DoSalesTax Then B = QBSetVal(pObj.SalesTaxCodeRef.FullName, S) : If B = False Then If retB = MsgBoxResult.Cancel Then GoTo L1

        S = ""
        ' The limit is read only when its field is mapped (index above -1); otherwise an empty
        ' value is passed with bSetBlanks.
        If pNdxAR(fLIMIT) > -1 Then S = pFlds(pNdxAR(fLIMIT))
        QBSetVal(pObj.CreditLimit, S, bSetBlanks)
        QBSetValFlds(pObj.ResaleNumber, pNdxAR(pgmfRESALENUM), bSetBlanks, pFlds)
        GetIfThere(S, pNdxAR, pgmfREP, pFlds)
        ' s2 stays empty when no rep is given, so an empty sales rep name is set.
        s2 = "" : If Len(S) > 0 Then GetRepInits(s2, S)
        QBSetVal(pObj.SalesRepRef.FullName, s2)
        If DoSalesTax Then
            QBSetValFlds(pObj.ItemSalesTaxRef.FullName, pNdxAR(pgmFTaxItem), False, pFlds)
            ' New customers with no tax item in the record get the default sales tax item.
            If sObjType.EndsWith("Add") AndAlso Not pObj.ItemSalesTaxRef.FullName.IsSet Then QBSetValFN(pObj.ItemSalesTaxRef, qbCommon.DefaultItemSalesTax)
        End If
        ' The note field feeds AccountNumber, and the notepad field feeds Notes.
        QBSetValFlds(pObj.AccountNumber, pNdxAR(pgmFNote), False, pFlds)
        QBSetValFlds(pObj.Notes, pNdxAR(pgmFNotePad), False, pFlds)       'Notepad
        QBSetValFlds(pObj.Salutation, pNdxAR(pgmFSALUTATION), False, pFlds)
        QBSetValFlds(pObj.FirstName, pNdxAR(pgmFFIRSTNAME), False, pFlds) : QBSetValFlds(pObj.MiddleName, pNdxAR(pgmfMIDINIT), False, pFlds) : QBSetValFlds(pObj.LastName, pNdxAR(pgmfLASTNAME), False, pFlds)
        GetIfThere(sCC, pNdxAR, fCC, pFlds)
        ' Spaces, hyphens and apostrophes are stripped, so "1234-5678 9012" becomes
        ' "123456789012".
        QBSetVal(pObj.CreditCardInfo.CreditCardNumber, Replace(Replace(Replace(sCC, " ", ""), "-", ""), "'", ""))   '04/02/07
        QBSetValFlds(pObj.CreditCardInfo.CreditCardAddress, pNdxAR(fCCAddr)) '12/11/12
        QBSetValFlds(pObj.CreditCardInfo.CreditCardPostalCode, pNdxAR(fCCPostalCode)) '04/23/14

        GetIfThere(S, pNdxAR, fCCName, pFlds)
        GetIfThere(s2, pNdxAR, pgmFName, pFlds) : s2 = Replace(Replace(s2, " :", ":"), ": ", ":")
        ' Without a card number the name on card is cleared. With a card but no card name, the
        ' customer name with colon spacing removed is used.
        If Len(sCC) = 0 Then
            S = ""
        ElseIf Len(S) = 0 Then
            S = s2
        End If
        QBSetVal(pObj.CreditCardInfo.NameOnCard, S)
        ' S now holds the expiry date and must survive the class and CC email block below, which
        ' does not touch it.
        GetIfThere(S, pNdxAR, fCCDATE, pFlds)
        ' Class and CC email are set only when qbMaj is 12 or higher.
        If qbMaj >= 12 Then
            QBSetValFlds(pObj.ClassRef.FullName, pNdxAR(fClass), False, pFlds)
            QBSetValFlds(pObj.Cc, pNdxAR(fCCEmail), False, pFlds) ' added2013
        End If
        WhereAT = "CASCH - after CC"
        If Len(S) > 0 Then
            ' GetCCDate fills TempBal with the month and TempB with the year. An empty result
            ' shows a warning with the customer and record number InCnt - 1, and a cancel returns
            ' False.
            s2 = GetCCDate(TempBal, TempB, S)
            If Len(s2) > 0 Then
                QBSetVal(pObj.CreditCardInfo.ExpirationMonth, TempBal)
                QBSetVal(pObj.CreditCardInfo.ExpirationYear, TempB)
            Else
                Msg = Msg & " for cust=" & pName & ", rec=" & InCnt - 1 & ",Exp=" & TempBal & TempB
                DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    frmMain.lblMsg.Text = "Canceled (DCAMCI03359)" : Return False
                End If
            End If
        End If
        DoCustomerAddModCommonIIF = True
L1:
        fnDebug("Do Customer Add Mod Common IIF exit " & DoCustomerAddModCommonIIF & " " & pOutReason)
        Exit Function
L2:
        ' Errors -2147220725 and 438 resume at the next statement, so one unsupported field does
        ' not abort the customer. In testing, other errors break into the debugger and retry the
        ' line. Otherwise the error is shown and the function leaves through L1 with False.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do Customer Add Mod Common iif Err=" & Ern & " " & Erd : fnDebug(Msg)
        If Ern = -2147220725 Or Ern = 438 Then Resume Next 'Method or data member not found
        If MyTesting = True Then
            Stop
            If Ern = 438 Then Resume Next
            Resume
        End If
        If Ern = 438 Then fnDebug(Msg) : Resume Next 'Method or data member not found
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume L1
    End Function

End Module
