Option Strict Off
Option Explicit On

Imports Interop.QBFC13

Partial Module aIIFImporterM

    ''' <summary>
    ''' Fills the fields that service, non-inventory and other-charge item requests share, for an
    ''' Add or a Mod, from the record pFlds mapped by pNdxAR: active flag (HIDDEN), class, sales tax
    ''' code, part number and the sales/purchase block. A non-empty pDesc, pPrice, pCost, pAccnt or
    ''' pAccntCogs is sent instead of the record's DESC, PRICE, COST, ACCNT or COGSACCNT. The
    ''' sales-and-purchase form is used when pSaleOrPur is set or ISPASSEDTHRU (else
    ''' ISBOUGHTANDSOLD) is "Y", otherwise the sales-or-purchase form. For pType "OtherChg" a price
    ''' ending in "%" is a percentage. Inventory and assembly requests go to
    ''' DoItemInventoryCommonIIF. pLevel, the caller's parent nesting level, is only logged. Returns
    ''' True once the fields are set; an error the user is asked about leaves it False.
    ''' </summary>
    Public Function DoItemCommonIIF(ByVal pObj As Object, ByRef pNdxAR() As Short, ByRef pFlds() As String, Optional ByRef pLevel As Short = 1,
                                    Optional ByRef pType As String = "", Optional ByRef pPrice As String = "", Optional ByRef pCost As String = "",
                                    Optional ByRef pDesc As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pAccntCogs As String = "",
                                    Optional ByVal pSaleOrPur As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim sType As String
        Dim S As String = ""
        Dim bMod As Boolean
        Dim bBlanks As Boolean
        Dim oSP As Object = Nothing

        On Error GoTo L2
        retB = 0 : pOutReason = ""
        sType = pObj.Type.GetAsString
        fnDebug("Do Item Common IIF Enter " & sType & " " & pType & " level=" & pLevel)
        If sType.StartsWith("ItemInventory") Then Return DoItemInventoryCommonIIF(pObj, pNdxAR, 1, pOutReason)
        ' Blank fields clear values only on a Mod, and only when blanks are not to be ignored.
        bMod = sType.EndsWith("Mod")
        If bMod Then bBlanks = Not FormMain.chkIgnoreBlankFldsWhenMod.Checked

        ' HIDDEN "Y" makes the item inactive and "N" active; anything else leaves it as it is.
        GetIfThere(S, pNdxAR, pgmfHidden, pFlds, True)
        If S = "Y" OrElse S = "N" Then QBSetVal(pObj.IsActive, CStr(S = "N"))
        If qbMaj >= 12 AndAlso Not DoingQBOE Then QBSetValFlds(pObj.ClassRef.FullName, pNdxAR(fClass), False, pFlds)
        If sType.StartsWith("ItemNonInventory") Then QBSetValFlds(pObj.ManufacturerPartNumber, pNdxAR(fMPN), bBlanks, pFlds)
        ' The tax code is SALESTAXCODE, else TAXCODE, else the default code for a Y or N in TAXABLE.
        If DoSalesTax Then
            GetIfThere(S, pNdxAR, pgmFSalesTtaxCode, pFlds)
            If S = "" Then GetIfThere(S, pNdxAR, pgmFTaxCode, pFlds)
            If S = "" Then
                GetIfThere(S, pNdxAR, pgmfTAXABLE, pFlds, True)
                If S = "Y" Then S = DefaultTaxableSalesTaxCode Else If S = "N" Then S = DefaultNonTaxableSalesTaxCode Else S = ""
            End If
            If S <> "" Then QBSetVal(pObj.SalesTaxCodeRef.FullName, S)
        End If

        ' Only service, non-inventory and other-charge items have the sales/purchase block.
        If Not (sType.StartsWith("ItemService") OrElse sType.StartsWith("ItemNonInventory") OrElse sType.StartsWith("ItemOtherCharge")) Then GoTo L0
        If bMod Then oSP = pObj.ORSalesPurchaseMod Else oSP = pObj.ORSalesPurchase
        GetIfThere(S, pNdxAR, fISPASSEDTHRU, pFlds, True)
        If S = "" Then GetIfThere(S, pNdxAR, fIsBoughtAndSold, pFlds, True)
        If pSaleOrPur OrElse S = "Y" Then
            If bMod Then oSP = oSP.SalesAndPurchaseMod Else oSP = oSP.SalesAndPurchase
            ItemValIIF(oSP.SalesDesc, pDesc, fDESC, pNdxAR, pFlds, bBlanks)
            ItemValIIF(oSP.SalesPrice, pPrice, pgmfPRICE, pNdxAR, pFlds, bBlanks)
            ItemValIIF(oSP.IncomeAccountRef.FullName, pAccnt, pgmFAccnt, pNdxAR, pFlds, bBlanks)
            ItemValIIF(oSP.PurchaseDesc, "", fPURCHASEDESC, pNdxAR, pFlds, bBlanks)
            ItemValIIF(oSP.PurchaseCost, pCost, pgmfCOST, pNdxAR, pFlds, bBlanks)
            ItemValIIF(oSP.ExpenseAccountRef.FullName, pAccntCogs, fCOGSACCNT, pNdxAR, pFlds, bBlanks)
            ItemValIIF(oSP.PrefVendorRef.FullName, "", pgmFPrefVend, pNdxAR, pFlds, bBlanks)
        Else
            If bMod Then oSP = oSP.SalesOrPurchaseMod Else oSP = oSP.SalesOrPurchase
            ItemValIIF(oSP.Desc, pDesc, fDESC, pNdxAR, pFlds, bBlanks)
            ItemValIIF(oSP.AccountRef.FullName, pAccnt, pgmFAccnt, pNdxAR, pFlds, bBlanks)
            ' The price is read without amount clean-up here, which would turn "10%" into 0.1.
            S = pPrice
            If S = "" Then GetIfThere(S, pNdxAR, pgmfPRICE, pFlds, False, 0, False, True, True, False)
            If pType = "OtherChg" AndAlso S.EndsWith("%") Then
                QBSetVal(oSP.ORPrice.PricePercent, CStr(Val(S)))
            Else
                ItemValIIF(oSP.ORPrice.Price, pPrice, pgmfPRICE, pNdxAR, pFlds, bBlanks)
            End If
        End If
L0:
        DoItemCommonIIF = True
L1:
        fnDebug("Do Item Common IIF Exit " & DoItemCommonIIF & " " & pOutReason)
        Exit Function
L2:
        ' A member the request type lacks (438, -2147220725) is skipped and filling goes on.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do Item Common IIF Err=" & Ern & " " & Erd & ", rec#=" & InCntWorkingOn : fnDebug(Msg)
        If Ern = -2147220725 Or Ern = 438 Then Resume Next
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume L1
    End Function

    ''' <summary>
    ''' Sets pObj to pVal or, when pVal is empty, to the record's field pNdx. A field that is in the
    ''' record but blank is sent only when pBlanksOK is set.
    ''' </summary>
    Private Sub ItemValIIF(ByVal pObj As Object, ByVal pVal As String, ByVal pNdx As Short, ByRef pNdxAR() As Short, ByRef pFlds() As String, ByVal pBlanksOK As Boolean)
        Dim bDefined As Boolean = pVal <> ""
        If Not bDefined Then GetIfThere(pVal, pNdxAR, pNdx, pFlds, False, 0, bDefined)
        If pVal <> "" OrElse (bDefined AndAlso pBlanksOK) Then QBSetVal(pObj, pVal, False, pBlanksOK)
    End Sub

    ''' <summary>
    ''' Fills one vendor Add or Mod request from the current record, the vendor counterpart of
    ''' DoCustomerAddModCommonIIF. pNdxAR maps the fields to positions in pFlds, which is Flds when
    ''' Nothing is passed; TrnsFlds means the vendor comes from a transaction, so its address is
    ''' read through tNdxAR and TrnsFlds, otherwise through sNdxAR and Flds. The name is pName, or
    ''' the record's NAME when pName is empty. Returns True when it reaches the end; a stop request
    ''' or an error the user is asked about leaves it False.
    ''' </summary>
    Public Function DoVendorAddModCommonIIF(ByVal pObj As Object, ByRef pNdxAR() As Short, ByRef pName As String, ByRef pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim bSetBlanks As Boolean
        Dim S As String = ""
        Dim s2 As String = ""
        Dim i As Short
        Dim mFlds() As String = pFlds
        Dim sTorS As String = "S"

        On Error GoTo L2
        retB = 0 : pOutReason = ""
        fnDebug("Do Vendor Add Mod Common IIF Enter " & pName)
        If mFlds Is Nothing Then mFlds = Flds Else If mFlds Is TrnsFlds Then sTorS = "T"
        ' Blank fields clear values only on a Mod, and only when blanks are not to be ignored.
        If pObj.Type.GetAsString.EndsWith("Mod") Then bSetBlanks = Not FormMain.chkIgnoreBlankFldsWhenMod.Checked

        S = pName
        If S = "" Then GetIfThere(S, pNdxAR, pgmFName, mFlds)
        QBSetVal(pObj.Name, Replace(Replace(S, " :", ":"), ": ", ":"))
        ' With no company name in the record, the first address line becomes the company name.
        GetIfThere(S, pNdxAR, pgmfCompanyName, mFlds)
        QBSetValFlds(pObj.CompanyName, pNdxAR(If(S = "", pgmfADDR1, pgmfCompanyName)), bSetBlanks, mFlds)

        ' The last of ADDR5 to ADDR2 that reads as "City, ST zip" gives City, State and PostalCode.
        City = "" : State = "" : PostalCode = "" : CityIn = 0
        If Not FormMain.chkDontDoAddressFormatting.Checked Then
            For Each i In New Short() {pgmfADDR5, pgmfADDR4, pgmfADDR3, pgmfADDR2}
                If GetCityState(mFlds, pNdxAR, i) Then CityIn = i : Exit For
            Next
        End If
        SetAddressFromCityIn(pObj.VendorAddress, sTorS, pgmfADDR5, pgmfADDR4, pgmfADDR3, pgmfADDR2, pgmfADDR1, mFlds, pNdxAR, bSetBlanks, pOutReason)
        If bStop = True Then bStopIgnore = False : GoTo L1

        ' Spaces around colons are removed from the currency name; an empty one falls back to the
        ' settings currency.
        GetIfThere(S, pNdxAR, fNameCurrency, mFlds) : S = Replace(Replace(S, " :", ":"), ": ", ":")
        If S = "" Then S = frmSettings.cboCurrency.Text
        If S <> "" Then QBSetVal(pObj.CurrencyRef.FullName, S)
        QBSetValFlds(pObj.Phone, pNdxAR(fPHONE1), bSetBlanks, mFlds) : QBSetValFlds(pObj.AltPhone, pNdxAR(fPHONE2), bSetBlanks, mFlds)
        QBSetValFlds(pObj.Fax, pNdxAR(fFAXNUM), bSetBlanks, mFlds) : QBSetValFlds(pObj.Email, pNdxAR(fEMAIL), bSetBlanks, mFlds)
        QBSetValFlds(pObj.Mobile, pNdxAR(fMobile), bSetBlanks, mFlds)
        If qbCommon.DoingQBOE = False Then
            QBSetValFlds(pObj.Contact, pNdxAR(fCONT1), bSetBlanks, mFlds) : QBSetValFlds(pObj.AltContact, pNdxAR(fCONT2), bSetBlanks, mFlds)
            QBSetValFlds(pObj.JobTitle, pNdxAR(fJobTitle), bSetBlanks, mFlds)
        End If
        QBSetValFlds(pObj.VendorTypeRef.FullName, pNdxAR(fVTYPE), False, mFlds)
        QBSetValFlds(pObj.TermsRef.FullName, pNdxAR(pgmFTerms), False, mFlds)
        QBSetValFlds(pObj.CreditLimit, pNdxAR(fLIMIT), bSetBlanks, mFlds)
        QBSetValFlds(pObj.NameOnCheck, pNdxAR(fPRINTAS), bSetBlanks, mFlds)
        QBSetValFlds(pObj.VendorTaxIdent, pNdxAR(fTAXID), bSetBlanks, mFlds)
        GetIfThere(S, pNdxAR, pgmF1099, mFlds, True)
        If S = "Y" OrElse S = "N" Then QBSetVal(pObj.IsVendorEligibleFor1099, CStr(S = "Y"))

        ' As for customers, the hidden flag is inverted (N active, Y inactive) unless a setting
        ' forces the value.
        GetIfThere(S, pNdxAR, pgmfHidden, mFlds, True)
        s2 = ""
        If frmSettings.optOverrideHidden(optOverrideHiddenNoneEn).Checked Then
            If S = "N" Then s2 = CStr(True) Else If S = "Y" Then s2 = CStr(False)
        ElseIf frmSettings.optOverrideHidden(optOverrideHiddenActiveEn).Checked Then
            s2 = CStr(True)
        ElseIf frmSettings.optOverrideHidden(optOverrideHiddenInactiveEn).Checked Then
            s2 = CStr(False)
        End If
        QBSetVal(pObj.IsActive, s2)

        ' The note field feeds AccountNumber and the notepad field feeds Notes.
        QBSetValFlds(pObj.AccountNumber, pNdxAR(pgmFNote), False, mFlds)
        QBSetValFlds(pObj.Notes, pNdxAR(pgmFNotePad), False, mFlds)
        QBSetValFlds(pObj.Salutation, pNdxAR(pgmFSALUTATION), False, mFlds)
        QBSetValFlds(pObj.FirstName, pNdxAR(pgmFFIRSTNAME), False, mFlds) : QBSetValFlds(pObj.MiddleName, pNdxAR(pgmfMIDINIT), False, mFlds) : QBSetValFlds(pObj.LastName, pNdxAR(pgmfLASTNAME), False, mFlds)
        If qbMaj >= 12 Then
            QBSetValFlds(pObj.ClassRef.FullName, pNdxAR(fClass), False, mFlds)
            QBSetValFlds(pObj.Cc, pNdxAR(fCCEmail), False, mFlds)
        End If
        DoVendorAddModCommonIIF = True
L1:
        fnDebug("Do Vendor Add Mod Common IIF exit " & DoVendorAddModCommonIIF & " " & pOutReason)
        Exit Function
L2:
        ' A member the request type lacks (438, -2147220725) is skipped, so one unsupported field
        ' does not stop the vendor.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do Vendor Add Mod Common iif Err=" & Ern & " " & Erd & ", rec#=" & InCntWorkingOn : fnDebug(Msg)
        If Ern = -2147220725 Or Ern = 438 Then Resume Next
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume L1
    End Function

    ''' <summary>
    ''' Records one item in the ItemX tables: in slot pNdx when one is given, otherwise in slot
    ''' ItemXndx, which ThisItemNdx then points to; ItemXndx always ends past the slot. The item is
    ''' pItemRet, or the one inside pOrObj, whose ortype then gives the type instead of
    ''' pItemTypeOrir. Its full name (pItem when given), name, ListID, EditSequence, type,
    ''' descriptions, price, cost, tax code, preferred vendor, part number and unit of measure set
    ''' are copied, and pIsDup marks a duplicate. Returns False, with pOutReason, when there is no
    ''' item.
    ''' </summary>
    Public Function AddItemToAR(Optional ByRef pItem As String = "", Optional ByRef pOrObj As IORItemRet = Nothing,
                                Optional ByRef pItemRet As Object = Nothing, Optional ByRef pItemTypeOrir As ENORItemRet = -1,
                                Optional ByRef pIsDup As Boolean = False, Optional ByRef pNdx As Integer = -9999,
                                Optional ByRef pOutReason As String = "") As Boolean
        Dim oRet As Object = pItemRet
        Dim eOrir As ENORItemRet = pItemTypeOrir
        Dim oSP As Object = Nothing
        Dim S As String = ""
        Dim n As Integer = -1

        On Error GoTo EH
        If pOrObj IsNot Nothing Then
            eOrir = pOrObj.ortype
            If oRet Is Nothing Then oRet = GetItemRetObjFromOrItemRet(pOrObj)
        End If
        If oRet Is Nothing Then
            pOutReason = "Add Item To AR - no item object for " & pItem
            GoTo XIT
        End If
        n = ItemXndx
        If pNdx > -1 Then n = pNdx
        ' CheckItemXBounds resets the types from the index it is given on, so the type is set after.
        CheckItemXBounds(False, 2000, 1000, Math.Max(n, ItemXndx))
        If n >= ItemXndx Then ItemXndx = n + 1
        If pNdx < 0 Then ThisItemNdx = n

        ' Members the item type lacks are skipped. Service, non-inventory and other-charge items
        ' keep their prices in the sales/purchase block, the other types on the item itself.
        On Error Resume Next
        With oRet
            S = pItem
            If S = "" Then QBGetValFN(oRet, S)
            If S = "" Then QBGetVal(.Name, S)
            ItemXFNAR(n) = S
            QBGetVal(.Name, S)
            If S = "" Then S = Mid(ItemXFNAR(n), InStrRev(ItemXFNAR(n), ":") + 1)
            ItemXNameAR(n) = S
            QBGetVal(.ListID, ItemXListIDAR(n))
            QBGetVal(.EditSequence, ItemXEditSequenceAR(n))
            ItemXTypeOrirAR(n) = eOrir
            ItemXITypeAR(n) = eOrir
            ItemXTypeStrAR(n) = GetItemTypeStringFromOrir(eOrir)
            ItemXIsDupAR(n) = pIsDup
            QBGetValFN(.SalesTaxCodeRef, ItemXTaxCodeAR(n))
            QBGetVal(.ManufacturerPartNumber, ItemXMPNAR(n))
            QBGetValFN(.UnitOfMeasureSetRef, ItemXUOMSetNameAR(n))
            oSP = .ORSalesPurchase.SalesAndPurchase
            ItemXSalesAndPurchaseAR(n) = oSP IsNot Nothing
            If oSP Is Nothing Then oSP = .ORSalesPurchase.SalesOrPurchase
            If oSP Is Nothing Then oSP = oRet
            S = ""
            QBGetVal(oSP.SalesDesc, S)
            If S = "" Then QBGetVal(oSP.Desc, S)
            If S = "" Then QBGetVal(.ItemDesc, S)
            ItemXDescAR(n) = S
            QBGetVal(oSP.PurchaseDesc, ItemXDescPurchAR(n))
            S = ""
            QBGetVal(oSP.SalesPrice, S)
            If S = "" Then QBGetVal(oSP.ORPrice.Price, S)
            If S = "" Then QBGetVal(.TaxRate, S)
            ItemXPriceAR(n) = S
            QBGetVal(oSP.PurchaseCost, ItemXCostAR(n))
            QBGetValFN(oSP.PrefVendorRef, ItemXPrefVendorAR(n))
        End With
        AddItemToAR = True
XIT:
        fnDebug("Add Item To AR " & AddItemToAR & " " & pItem & " ndx=" & n & "/" & ItemXndx & " " & pOutReason, 5, False, True, True)
        Exit Function
EH:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "Add Item To AR err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturnStd(pOutReason, "ERROR", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume XIT
    End Function

End Module
