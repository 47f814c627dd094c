Imports System.Runtime.InteropServices.Marshal
Imports IIFImporter2.aIIFImporterM
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports IIFImporter2.OSCommon
Imports IIFImporter2.qbCommon
Imports IIFImporter2.CommonM
Imports Interop.QBFC13


Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the company's reference lists in a fixed order and copies them into shared arrays,
    ''' counters and this form's drop-down lists, so later import steps can match names against
    ''' them. Items come first. Either one full item query is walked and flattened by type into the
    ''' parallel ItemX arrays, or, when the bypass box is checked, only the sales-tax, tax-group and
    ''' other-charge queries run. After that come sales taxes and groups, currencies, reps, terms,
    ''' ship methods, payment methods, accounts, customer types and units of measure. WhereAT tracks
    ''' the current stage for the error messages. The function returns True only when every stage is
    ''' passed.
    ''' </summary>
    Public Function GetLists(Optional ByRef pOutReason As String = "") As Boolean

        ' The same variable serves three purposes: it is first the trace label, then an empty
        ' argument to QBOpen, and finally the exit trace text.
        Dim FuncName As String = "Get Lists Entered "
        ' Stays False unless execution reaches the assignment just before get_out, so every early
        ' GoTo get_out, and the Exit Function in bad_err, returns False.
        Dim res As Boolean = False
        ' ix holds counts, serves as a loop index, and is the target of the do-nothing ix = ix
        ' after each query whose failure is ignored.
        Dim ix As Integer
        ' x counts the data-extension names captured into DatExtNameAR. It is only ever tested for
        ' zero, so names are taken from the first item whose list is non-empty.
        Dim x As Integer
        ' ixx counts the items visited. It is used only to label WhereAT.
        Dim ixx As Integer
        Dim ItemStr As String
        Dim ItemFNStr As String
        Dim PrefVendorStr As String
        Dim RateStr As String
        Dim SalesRepName As String
        Dim TypeStr As String
        Dim orType As ENORItemRet
        Dim Bo As Boolean
        Dim TermsType As ENORTermsRet
        Dim AccountTypeNum As ENAccountType
        Dim Status2 As ENActiveStatus

        FNDebug(FuncName)

        CheckItemXBounds(True, 2000, 1000, -33)

        ' Resetting the three tax arrays and SalesTaxNdx before any early exit means a file-map
        ' run or a failed connection leaves them empty. Without the reset they would still hold
        ' the previous run's names.
        ReDim SalesTaxItemsAR(0)
        ReDim aIIFImporterM.dSalesTaxItemsAR(0)
        ReDim dSalesTaxItemsRateAR(0)
        SalesTaxNdx = 0

        SplashSetCtl("Getting Lists", Nothing)
        frmSplash.Refresh()

        ' From here on, any runtime error jumps to bad_err. That handler resumes past error 1030;
        ' for anything else it shows the continue/terminate prompt and leaves with False.
        On Error GoTo bad_err

        ModName = "Get Lists"

        CollectionClear(ItemSalesTaxCollection)
        CollectionClear(ItemSalesTaxGroupCollection)
        CollectionClear(ItemSalesTaxAllCollection)

        SplashSetCtl("Getting Items from " & AccntAP, Nothing)
        frmSplash.Refresh()

        On Error GoTo bad_err

        ' A file-map run stops here. The tax arrays and the three tax collections have already
        ' been cleared, but nothing is queried.
        If DoingFileMapRun Then GoTo get_out

        FuncName = ""
        ' If the connection cannot be opened, the function leaves with False, so none of the lists
        ' below are touched.
        If Not QBOpen(FuncName, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True) Then
            GoTo get_out
        End If

        FNDebug("Get Lists Item Bypass=" & CStr(FormSettingsBase.chkBypassItemQuery.Checked))

        WhereAT = " CCC "
        ' Every item collection is emptied before querying, so results from an earlier call cannot
        ' mix with this one.
        CollectionClear(ItemCollection)
        CollectionClear(ItemInventoryCollection)
        CollectionClear(ItemNonInventoryCollection)
        CollectionClear(ItemServiceCollection)
        CollectionClear(ItemSalesTaxCollection)
        CollectionClear(ItemSalesTaxGroupCollection)
        CollectionClear(ItemSalesTaxAllCollection)
        CollectionClear(ItemOtherChargeCollection)
        CollectionClear(ItemPaymentCollection)
        CollectionClear(ItemGroupCollection)
        CollectionClear(ItemInventoryAssemblyCollection)
        CollectionClear(ItemDiscountCollection)
        CollectionClear(ItemSubTotalCollection)
        CollectionClear(InventorySiteCol)

        cboItemsForCreditMemo.Items.Clear()
        cboItemsForCreditMemo.Items.Add("") '2018 1 14 protect against blank item on expenses with itemized acit dets
        ' Declared with upper bound 15, which gives 16 slots, indices 0 to 15.
        Dim DatExtNameAR(15) As String

        ' In bypass mode the item loop below never runs, so the ItemX arrays get no new entries.
        ' Only active sales taxes, tax groups and other charges are fetched, and a failure from
        ' any of them is ignored.
        If FormSettingsBase.chkBypassItemQuery.Checked Then
            If Not ItemSalesTaxQuerySub(ItemSalesTaxCollection, ENActiveStatus.asActiveOnly, "", "") Then
                ix = ix
            End If
            If Not ItemSalesTaxGroupQuerySub(ItemSalesTaxGroupCollection, "") Then
                ix = ix
            End If
            If Not ItemOtherChargeQuerySub("", ENActiveStatus.asActiveOnly, "", "", "", "", "", Nothing, "", False, ItemOtherChargeCollection, Nothing, Nothing, "") Then
                ix = ix
            End If
        Else
            WhereAT = " IQS  "
            ItemQuerySub("", "", "", _
                   "", "", _
                   "", _
                   "", "", Nothing, Nothing, _
                         Nothing, -1, Nothing, Nothing, True)

            WhereAT = "after IQS"

            ' An error while counting items, or while fetching the first one, goes to
            ' bad_err_resume_next. That handler stores the message in pOutReason, shows the prompt
            ' and resumes at get_out, so the function returns False.
            On Error GoTo bad_err_resume_next

            ix = ItemCollection.Count
            CheckItemXBounds(False, 2000, 1000, ix)
            For Each ORItemRet In ItemCollection
                ixx += 1    'zero based
                ' Resetting the handler on every pass means errors inside the loop body, and in
                ' fetching later items, are handled by bad_err instead.
                On Error GoTo bad_err

                WhereAT = " for each ixx=" & CStr(ixx)

                orType = ORItemRet.ortype
                TypeStr = ORItemRet.Type.GetAsString

                PrefVendorStr = ""
                ItemObj = Nothing

                ' Types 0, 3, 4 and 1 take this full path. It reads the short name, the full name,
                ' the ListID and the preferred vendor for each item. All other types take the
                ' generic path in the Else, which also records the EditSequence.
                If orType = 0 Or orType = 3 Or orType = 1 Or orType = 4 Then

                    If orType = 0 Then
                        ItemServiceRet = ORItemRet.ItemServiceRet
                        ItemObj = ORItemRet.ItemServiceRet

                        QBGetVal(ItemServiceRet.Name, ItemStr)
                        QBGetVal(ItemServiceRet.FullName, ItemFNStr)
                        ' The ListID is written to the shared qbcommon.ListID field. That field is
                        ' what gets copied into ItemXListIDAR below.
                        QBGetVal(ItemServiceRet.ListID, ListID)

                        ' Each link in the chain is tested for Nothing. If any link is missing,
                        ' PrefVendorStr keeps the empty value set before the branch.
                        If ItemServiceRet.ORSalesPurchase IsNot Nothing Then
                            If ItemServiceRet.ORSalesPurchase.SalesAndPurchase IsNot Nothing Then
                                If ItemServiceRet.ORSalesPurchase.SalesAndPurchase.PrefVendorRef IsNot Nothing Then
                                    QBGetVal(ItemServiceRet.ORSalesPurchase.SalesAndPurchase.PrefVendorRef.FullName, PrefVendorStr)
                                End If
                            End If
                        End If

                        ix = ix


                    ElseIf orType = 3 Then      'itinventory
                        ItemInventoryRet = ORItemRet.ItemInventoryRet
                        ItemObj = ORItemRet.ItemInventoryRet

                        QBGetVal(ItemInventoryRet.Name, ItemStr)
                        ' The full name is preset to the short name before FullName is read.
                        ItemFNStr = ItemStr
                        PrefVendorStr = ""
                        QBGetValFN(ItemInventoryRet.PrefVendorRef, PrefVendorStr)
                        QBGetVal(ItemInventoryRet, PrefVendorStr)
                        QBGetVal(ItemInventoryRet.FullName, ItemFNStr)
                        QBGetVal(ItemInventoryRet.ListID, ListID)

                        ix = ix


                    ElseIf orType = 4 Then  'itinventoryassembly
                        ItemInventoryAssemblyRet = ORItemRet.ItemInventoryAssemblyRet
                        ItemObj = ORItemRet.ItemInventoryAssemblyRet

                        QBGetVal(ItemInventoryAssemblyRet.Name, ItemStr)
                        QBGetVal(ItemInventoryAssemblyRet.FullName, ItemFNStr)

                        QBGetValFN(ItemInventoryAssemblyRet.PrefVendorRef, PrefVendorStr)
                        QBGetVal(ItemInventoryAssemblyRet, PrefVendorStr)
                        QBGetVal(ItemInventoryAssemblyRet.ListID, ListID)

                        ix = ix


                    ElseIf orType = 1 Then  'Noninv
                        ItemNonInventoryRet = ORItemRet.ItemNonInventoryRet
                        ItemObj = ORItemRet.ItemNonInventoryRet

                        QBGetVal(ItemNonInventoryRet.Name, ItemStr)
                        QBGetVal(ItemNonInventoryRet.FullName, ItemFNStr)
                        QBGetVal(ItemNonInventoryRet.ListID, ListID)
                        QBGetVal(ItemNonInventoryRet, PrefVendorStr)

                        ' The SalesAndPurchase link and its vendor reference are tested before the
                        ' vendor's full name is read. When either is missing, the vendor comes
                        ' only from the earlier read.
                        If ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase IsNot Nothing Then
                            If ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase.PrefVendorRef IsNot Nothing Then
                                QBGetVal(ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase.PrefVendorRef.FullName, PrefVendorStr)
                            End If
                        End If

                        ix = ix

                    Else
                        Msg = "Bad ortype"
                        FNDebug(Msg)

                        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
                        CloseEnd()
                    End If

                    CheckItemXBounds(False, 2000, 1000, -33)

                    ' All five parallel arrays are written at the same ItemXndx, so index i in
                    ' each one describes the same item. Example: with ItemXndx at 0, the first
                    ' item fills slot 0 of each array and the index then becomes 1.
                    ' ItemXEditSequenceAR is not written on this path.
                    ItemXNameAR(qbcommon.ItemXndx) = ItemStr
                    ItemXFNAR(qbcommon.ItemXndx) = ItemFNStr
                    ItemXListIDAR(qbcommon.ItemXndx) = qbcommon.ListID
                    ItemXPrefVendorAR(qbcommon.ItemXndx) = PrefVendorStr
                    ItemXTypeOrirAR(qbcommon.ItemXndx) = orType
                    qbcommon.ItemXndx += 1      'to one based

                    '=============== 
                    If ItemObj IsNot Nothing Then
                        ' Once x is above zero, this block is skipped for every later item.
                        ' Example: if the first item carrying data extensions has three, their
                        ' names fill DatExtNameAR(0) to (2) and x becomes 3. This block also
                        ' overwrites ix, which earlier held the item count.
                        If ItemObj.DataExtRetList IsNot Nothing Then
                            If x = 0 Then
                                If ItemObj IsNot Nothing Then
                                    For ix = 0 To ItemObj.DataExtRetList.count - 1
                                        DataExtRet = ItemObj.DataExtRetList.GetAt(ix)
                                        DataExtName = DataExtRet.DataExtName
                                        DatExtNameAR(x) = DataExtName
                                        x += 1
                                    Next
                                End If
                            End If
                        End If
                    End If

                Else
                    ' Only codes 7, 11, 10, 9, 8, 2 and 6 get an object here. Any other code
                    ' leaves ItemObj Nothing, and that item gets no ItemX entry at all.
                    If orType = 7 Then
                        ItemObj = ORItemRet.ItemDiscountRet
                    ElseIf orType = 11 Then
                        ItemObj = ORItemRet.ItemGroupRet
                    ElseIf orType = 10 Then
                        ItemObj = ORItemRet.ItemSalesTaxGroupRet
                    ElseIf orType = 9 Then
                        ItemObj = ORItemRet.ItemSalesTaxRet
                    ElseIf orType = 8 Then
                        ItemObj = ORItemRet.ItemPaymentRet
                    ElseIf orType = 2 Then
                        ItemObj = ORItemRet.ItemOtherChargeRet
                    ElseIf orType = 6 Then
                        ItemObj = ORItemRet.ItemSubtotalRet
                    End If

                    If ItemObj IsNot Nothing Then
                        CheckItemXBounds(False, 2000, 1000, -33)
                        QBGetVal(ItemObj.Name, ItemStr)
                        ItemFNStr = ItemStr

                        '       --------------------
                        Bo = (orType = 1 Or orType = 0)
                        ' This Else is reached only when orType is not 0, 1, 3 or 4. That makes Bo
                        ' always False here, so the vendor read is skipped and PrefVendorStr stays
                        ' empty.
                        If Bo Then Bo = ItemServiceRet.ORSalesPurchase.SalesAndPurchase IsNot Nothing

                        If Not Bo Then
                            Bo = (orType = 4 Or orType = 3)
                        End If
                        If Bo Then
                            QBGetValFN(ItemObj.PrefVendorRef, PrefVendorStr)
                        End If
                        '       --------------------

                        If Bo Or (orType = 11 Or orType = 0 Or orType = 7) Then
                            QBGetVal(ItemObj.FullName, ItemFNStr)
                        End If

                        ' These two values are read directly with GetValue rather than through
                        ' QBGetVal. The EditSequence is recorded only for this path's item types.
                        ListID = ItemObj.ListID.GetValue
                        EditSequence = ItemObj.EditSequence.GetValue

                        CheckItemXBounds(False, 2000, 1000, -33)
                        ItemXEditSequenceAR(qbcommon.ItemXndx) = EditSequence

                        ItemXNameAR(qbcommon.ItemXndx) = ItemStr
                        ItemXFNAR(qbcommon.ItemXndx) = ItemFNStr
                        ItemXListIDAR(qbcommon.ItemXndx) = qbcommon.ListID
                        ItemXPrefVendorAR(qbcommon.ItemXndx) = PrefVendorStr
                        ItemXTypeOrirAR(qbcommon.ItemXndx) = orType
                        qbcommon.ItemXndx += 1      'to one based
                    End If
                End If

                WhereAT = " NEXT " & CStr(ixx)

            Next
        End If

        ' This block is skipped when DoingQBOE is set. Otherwise, active items are appended after
        ' the blank first entry in this order: other charges, then services, then non-inventory
        ' items. Each item is listed by its full name.
        If Not DoingQBOE Then

            For Each ItemOtherChargeRet In ItemOtherChargeCollection
                If ItemOtherChargeRet.IsActive.GetValue Then
                    cboItemsForCreditMemo.Items.Add(ItemOtherChargeRet.FullName.GetValue)
                End If
            Next

            For Each ItemServiceRet In ItemServiceCollection
                If ItemServiceRet.IsActive.GetValue Then
                    cboItemsForCreditMemo.Items.Add(ItemServiceRet.FullName.GetValue)
                End If
            Next

            For Each ItemNonInventoryRet In ItemNonInventoryCollection
                If ItemNonInventoryRet.IsActive.GetValue Then
                    cboItemsForCreditMemo.Items.Add(ItemNonInventoryRet.FullName.GetValue)
                End If
            Next

        End If

        WhereAT = "B4 Sales Tax"

        cboZeroTaxItem.Items.Clear()
        cboItemTaxSub.Items.Clear()
        cboItemTaxSub.Items.Add("")
        ' Arrays are sized to upper bound equal to the tax count. That gives one more slot than
        ' there are items, so the growth check inside the loop does not trigger when SalesTaxNdx
        ' starts at 0.
        If ItemSalesTaxCollection IsNot Nothing Then
            ix = ItemSalesTaxCollection.Count
            ReDim SalesTaxItemsAR(ix)
            ReDim aIIFImporterM.dSalesTaxItemsAR(ix)
            ReDim dSalesTaxItemsRateAR(ix)
            ReDim SalesTaxItemAllAR(ix)
            For Each ItemSalesTaxRet In ItemSalesTaxCollection
                WhereAT = "Sales Tax Col "
                QBGetVal(ItemSalesTaxRet.Name, ItemStr)
                QBGetVal(ItemSalesTaxRet.TaxRate, RateStr)
                WhereAT = "Sales Tax name " & ItemStr

                If SalesTaxNdx >= SalesTaxItemsAR.Length Then
                    ReDim Preserve SalesTaxItemsAR(SalesTaxNdx + 10)
                    ReDim Preserve SalesTaxItemAllAR(SalesTaxNdx + 1)
                    ReDim Preserve dSalesTaxItemsRateAR(SalesTaxNdx + 1)
                End If
                ' Names are upper-cased in the arrays used for matching. The combo boxes, by
                ' contrast, receive the original spelling.
                SalesTaxItemsAR(SalesTaxNdx) = UCase(ItemSalesTaxRet.Name.GetValue)

                SalesTaxItemAllAR(SalesTaxNdx) = UCase(ItemSalesTaxRet.Name.GetValue)
                QBGetVal(ItemSalesTaxRet.TaxRate, ItemStr)
                ' The rate is stored as a fraction. Example: a TaxRate read as "8.25" gives Val
                ' 8.25, which is stored as 0.0825.
                dSalesTaxItemsRateAR(SalesTaxNdx) = Val(ItemStr) / 100
                SalesTaxNdx += 1

                ' Any tax whose rate text gives Val of 0 is offered as a zero-tax item. This
                ' includes text that Val cannot read as a number.
                If Val(RateStr) = 0 Then
                    cboZeroTaxItem.Items.Add(ItemSalesTaxRet.Name.GetValue)
                End If
                cboItemTaxSub.Items.Add(ItemSalesTaxRet.Name.GetValue)
            Next
            ' The combined index starts right after the last tax item, so tax groups are appended
            ' after them. The combined array built in the loop is then replaced by VB6CopyArray's
            ' result for SalesTaxItemsAR.
            SalesTaxAllNdx = SalesTaxNdx
            SalesTaxItemAllAR = VB6CopyArray(SalesTaxItemsAR)

            ' Trims each array to upper bound SalesTaxNdx. Example: with four taxes and a starting
            ' index of 0, indices 0 to 3 hold names and index 4 is left empty.
            ReDim Preserve SalesTaxItemsAR(SalesTaxNdx)
            ReDim Preserve dSalesTaxItemsRateAR(SalesTaxNdx)
            ReDim Preserve aIIFImporterM.dSalesTaxItemsAR(SalesTaxNdx)

        End If
        If cboZeroTaxItem.Items.Count > 0 Then
            cboZeroTaxItem.SelectedIndex = 0
        End If

        ' Group names go both into their own array and onto the end of the combined array.
        ' Example: with four taxes and two groups, the combined array holds the taxes at 0 to 3
        ' and the groups at 4 and 5, then it is trimmed to upper bound 6.
        If ItemSalesTaxGroupCollection IsNot Nothing Then
            ix = ItemSalesTaxGroupCollection.Count
            ReDim SalesTaxItemGrpsAR(ix)
            For Each ItemSalesTaxGroupRet In ItemSalesTaxGroupCollection
                WhereAT = "Sales Tax grp Col "
                QBGetVal(ItemSalesTaxGroupRet.Name, ItemStr)
                WhereAT = "Sales Tax gr p name " & ItemStr
                If SalesTaxAllNdx >= UBound(SalesTaxItemAllAR) Then
                    ReDim Preserve SalesTaxItemAllAR(SalesTaxAllNdx + 10)
                End If
                If SalesTaxGrpNdx >= SalesTaxItemGrpsAR.Length Then
                    ReDim Preserve SalesTaxItemGrpsAR(SalesTaxGrpNdx + 20)
                    ReDim Preserve SalesTaxItemAllAR(SalesTaxGrpNdx + 20)
                End If
                SalesTaxItemGrpsAR(SalesTaxGrpNdx) = UCase(ItemSalesTaxGroupRet.Name.GetValue)
                SalesTaxItemAllAR(SalesTaxAllNdx) = UCase(ItemSalesTaxGroupRet.Name.GetValue)
                SalesTaxAllNdx += 1
                SalesTaxGrpNdx += 1
            Next
            ReDim Preserve SalesTaxItemGrpsAR(SalesTaxGrpNdx)
            ReDim Preserve SalesTaxItemAllAR(SalesTaxAllNdx)
        End If


        FNDebug("Get Lists Currency ")

        ' The currency query is given the qbcommon currency arrays and collection.
        ' PopulateCBOCurrency runs only after that query returns.
        qbcommon.CurrencyQuerySub("", "", qbcommon.CurrencyFNAR, qbcommon.CurrencyNameAR, qbcommon.CurrencyCodeAR, qbcommon.CurrencyiDecAR,
                          qbcommon.CurrencySymbolAR, qbcommon.CurrencyThousandSepAR, qbcommon.CurrencySysmbolPosAR, qbcommon.CurrencyXRateAR,
                          qbcommon.CurrencyCoutryAR, qbcommon.CurrencyDecSepAR, qbcommon.CurrencyCollection)

        PopulateCBOCurrency()

        SplashSetCtl("Getting Reps from " & AccntAP, Nothing)
        frmSplash.Refresh()

        On Error GoTo bad_err

        WhereAT = "B4 Sales Rep"
        FNDebug("Get Lists, Doing Reps ")

        CollectionClear(SalesRepCollection)
        ReDim SalesRepNamesAR(0)
        ReDim SalesRepInitialsAR(0)
        ' This block runs only when DoingQBOE is off. Names and initials are kept in parallel at
        ' SalesRepNdx. The name comes from the full name of the rep's entity reference, and the
        ' initial from Initial.
        If Not DoingQBOE Then
            qbcommon.SalesRepQuerySub("", "", "")
            ' Both arrays are sized from SalesRepNdx after the query. The names array grows by
            ' five once the counter reaches its upper bound. The initials array is resized on
            ' every pass so that it stays five slots ahead.
            ReDim SalesRepNamesAR(SalesRepNdx + 5)
            ReDim SalesRepInitialsAR(SalesRepNdx + 5)
            For Each SalesRepRet In SalesRepCollection
                If SalesRepNdx >= UBound(SalesRepNamesAR) Then
                    ReDim Preserve SalesRepNamesAR(SalesRepNdx + 5)
                End If
                ReDim Preserve SalesRepInitialsAR(SalesRepNdx + 5)

                qbcommon.QBGetVal(qbcommon.SalesRepRet.Initial, ItemStr)
                qbcommon.QBGetValFN(qbcommon.SalesRepRet.SalesRepEntityRef, SalesRepName)
                SalesRepNamesAR(SalesRepNdx) = SalesRepName
                SalesRepInitialsAR(SalesRepNdx) = ItemStr
                SalesRepNdx += 1
            Next
        End If

        WhereAT = "B4 Terms"

        SplashSetCtl("Getting Terms from " & AccntAP, Nothing)
        frmSplash.Refresh()

        On Error GoTo bad_err

        FNDebug("Get Lists, Doing Terms ")

        CollectionClear(TermsCollection)
        ReDim TermsNamesAR(0)
        If Not DoingQBOE Then

            TermsQuerySub()
            ReDim TermsNamesAR(TermsNdx + 5)
            If TermsCollection IsNot Nothing Then
                For Each ORTermsRet In TermsCollection
                    If TermsNdx >= UBound(TermsNamesAR) Then
                        ReDim Preserve TermsNamesAR(TermsNdx + 5)
                    End If
                    TermsType = ENORTermsRet.ortrDateDrivenTermsRet

                    ItemStr = ""
                    ' RateStr is reused here to hold the terms type as text. A value of "1"
                    ' selects the date-driven name; anything else reads the standard-terms name.
                    RateStr = CStr(ORTermsRet.ortype)

                    If RateStr = CStr(1) Then
                        ItemStr = ORTermsRet.DateDrivenTermsRet.Name.GetValue
                    Else
                        ItemStr = ORTermsRet.StandardTermsRet.Name.GetValue
                    End If

                    ' This turns off error handling. From here until the next On Error line, a
                    ' runtime error is not caught in this function and passes to the caller.
                    On Error GoTo 0

                    TermsNamesAR(TermsNdx) = ItemStr
                    TermsNdx += 1
                Next
            End If

        End If

        WhereAT = "B4 Ship"

        SplashSetCtl("Getting Shipmethods from " & AccntAP, Nothing)
        frmSplash.Refresh()

        On Error GoTo bad_err

        FNDebug("Get Lists, Doing Shippments ")

        ' Both ship-method arrays are sized from the current ShipMethodNdx before the query runs.
        ' The names array grows by five once the counter reaches its upper bound.
        ReDim ShipMethodNamesAR(ShipMethodNdx + 5)
        Dim ShipMethodListIDAR() As String
        ReDim ShipMethodListIDAR(ShipMethodNdx + 5)

        ' A failed query is ignored. The collection is walked only if it is not Nothing.
        If Not ShipMethodQuerySub("", "", "", Nothing, ShipMethodCollection) Then
            ix = ix
        End If

        If ShipMethodCollection IsNot Nothing Then

            For Each ShipMethodRet In ShipMethodCollection
                If ShipMethodNdx >= UBound(ShipMethodNamesAR) Then
                    ReDim Preserve ShipMethodNamesAR(ShipMethodNdx + 5)
                End If
                ReDim Preserve ShipMethodListIDAR(ShipMethodNdx + 5)
                qbcommon.QBGetVal(qbcommon.ShipMethodRet.Name, ItemStr)
                ShipMethodNamesAR(ShipMethodNdx) = ItemStr
                ShipMethodNdx += 1
            Next
        End If

        SplashSetCtl("Getting PaymentMethods from " & AccntAP, Nothing)
        frmSplash.Refresh()

        On Error GoTo bad_err

        WhereAT = "B4 PayMeth"

        FNDebug("Get Lists, Doing Payment Methods ")

        If Not PaymentMethodQuerySub("", "", "", "", "") Then
            ix = ix
        End If

        ' The first entry is blank. As a result, each payment method appears one position later in
        ' this combo than its order in the collection.
        cboPaymentMethod.Items.Clear()
        cboPaymentMethod.Items.Add("")

        ReDim PaymentMethodNamesAR(PaymentMethodNdx + 5)
        Dim PaymentMethodListIDAR(PaymentMethodNdx + 5) As Object
        For Each PaymentMethodRet In PaymentMethodCollection
            If PaymentMethodNdx >= UBound(PaymentMethodNamesAR) Then
                ReDim Preserve PaymentMethodNamesAR(PaymentMethodNdx + 5)
            End If
            ReDim Preserve PaymentMethodListIDAR(PaymentMethodNdx + 5)
            qbcommon.QBGetVal(qbcommon.PaymentMethodRet.Name, ItemStr)
            cboPaymentMethod.Items.Add(ItemStr)

            PaymentMethodNamesAR(PaymentMethodNdx) = ItemStr
            PaymentMethodNdx += 1
        Next

        WhereAT = "B4 Accnt"

        SplashSetCtl("Getting Accounts from " & AccntAP, Nothing)
        frmSplash.Refresh()

        On Error GoTo bad_err

        FNDebug("Get Lists, Doing accounts ")

        ' Only the listed fields are requested. On success, the first account in collection order
        ' whose type is income is saved as the default income account. If there is none,
        ' AccountIncomeFirstNm and AccountIncomeFirstId keep their earlier values.
        If Not AccountQuerySub("", "", "FullName,Name,Desc,AccountType,AccountNumber,IsActive,ParentRef,ListID,EditSequence", True, True, pOutReason) Then
            ix = ix
        Else
            For Each AccountIncomeFirstRet In AccountCollection
                If AccountIncomeFirstRet.AccountType.GetValue = ENAccountType.atIncome Then
                    AccountIncomeFirstNm = AccountIncomeFirstRet.FullName.GetValue
                    AccountIncomeFirstId = AccountIncomeFirstRet.ListID.GetValue
                    Exit For
                End If

            Next
        End If

        ix = AccountCollection.Count
        ' The main account arrays are sized to upper bound equal to the account count. The
        ' per-type arrays are instead sized five beyond their current counters.
        ReDim AccountNamesAR(ix)
        ReDim AccountFNAR(ix)
        Dim AccountFNAR1() As String
        ReDim AccountFNAR1(ix)
        ReDim AccountTypeAR(ix)

        ReDim AccountARAR(AccountARNdx + 5)
        ReDim AccountAPAR(AccountAPNdx + 5)
        ReDim AccountBanksAR(AccountBankNdx + 5)
        Dim AccountCreditCardAR() As String
        ReDim AccountCreditCardAR(AccountBankNdx + 5)

        cboRPAccntAR.Items.Clear()
        cboRPAccntAR.Items.Add("")

        ' Every account's name, full name and type are written in parallel at AccountNdx. The type
        ' code then routes the full name: 0 goes to AccountAPAR, 1 to AccountARAR and the AR
        ' combo, 2 to AccountBanksAR, and 4 to AccountCreditCardAR. Any other code appears only in
        ' the main arrays.
        For Each AccountRet In AccountCollection
            If AccountNdx >= UBound(AccountNamesAR) Then
                ReDim Preserve AccountNamesAR(AccountNdx + 5)
            End If
            ReDim Preserve AccountFNAR(AccountNdx + 5)
            ReDim Preserve AccountFNAR1(AccountNdx + 5)
            ReDim Preserve AccountTypeAR(AccountNdx + 5)
            QBGetVal(qbcommon.AccountRet.Name, ItemStr)
            AccountNamesAR(AccountNdx) = ItemStr
            QBGetVal(qbcommon.AccountRet.FullName, ItemFNStr)
            AccountFNAR(AccountNdx) = ItemFNStr
            QBGetVal(qbcommon.AccountRet.AccountType, AccountTypeNum)
            AccountTypeAR(AccountNdx) = AccountTypeNum
            AccountNdx += 1

            If AccountTypeNum = 0 Then
                ' The array grows only when the counter passes the upper bound, since index UBound
                ' itself is still a valid slot. Example: with the counter at 0 and the array sized
                ' (0 + 5), indices 0 to 5 are filled before the first growth.
                If AccountAPNdx > UBound(AccountAPAR) Then
                    ReDim Preserve AccountAPAR(AccountAPNdx + 5)
                End If
                AccountAPAR(AccountAPNdx) = qbcommon.AccountRet.FullName.GetValue

                AccountAPNdx += 1

            ElseIf AccountTypeNum = 1 Then
                If AccountARNdx > UBound(AccountARAR) Then
                    ReDim Preserve AccountARAR(AccountARNdx + 5)
                End If
                AccountARAR(AccountARNdx) = qbcommon.AccountRet.FullName.GetValue

                cboRPAccntAR.Items.Add(AccountARAR(AccountARNdx))
                AccountARNdx += 1

            ElseIf AccountTypeNum = 2 Then
                If AccountBankNdx > UBound(AccountBanksAR) Then
                    ReDim Preserve AccountBanksAR(AccountBankNdx + 5)
                End If
                AccountBanksAR(AccountBankNdx) = qbcommon.AccountRet.FullName.GetValue

                AccountBankNdx += 1

            ElseIf AccountTypeNum = 4 Then
                If AccountCreditCardNdx > UBound(AccountCreditCardAR) Then
                    ReDim Preserve AccountCreditCardAR(AccountCreditCardNdx + 5)
                End If
                AccountCreditCardAR(AccountCreditCardNdx) = qbcommon.AccountRet.FullName.GetValue

                AccountCreditCardNdx += 1

            End If
        Next

        SplashSetCtl("Getting Customer Types from " & AccntAP, Nothing)
        frmSplash.Refresh()

        On Error GoTo bad_err

        WhereAT = "Get Cust Tpes"
        CollectionClear(CustomerTypeCollection)
        FNDebug("Get Lists, Doing Customer Types ")

        ' The collection is read 1-based and copied into 0-based arrays. Example: three customer
        ' types move from collection items 1 to 3 into array slots 0 to 2. The slot at index 3
        ' stays empty.
        CustomerTypeQuerySub("", "", 2, CustomerTypeCollection)
        CustomerTypeNdx = CustomerTypeCollection.Count
        ix = CustomerTypeCollection.Count
        ReDim CustomerTypeNameAR(ix)
        ReDim CustomerTypeFullNameAR(ix)

        For ix = 0 To CustomerTypeCollection.Count - 1
            CustomerTypeRet = CustomerTypeCollection(ix + 1)
            CustomerTypeNameAR(ix) = CustomerTypeRet.Name.GetValue
            CustomerTypeFullNameAR(ix) = CustomerTypeRet.FullName.GetValue
        Next

        ItemStr = ""
        RateStr = ""
        Status2 = ENActiveStatus.asAll
        ' Units of measure are queried for all active statuses. On failure, the function stops
        ' with False only when the shared retB equals 2. Any other failure still counts as
        ' success.
        If Not UnitOfMeasureQuerySub(ItemStr, RateStr, Status2, pOutReason) Then
            If retB = MsgBoxResult.Cancel Then
                GoTo get_out
            End If
        End If

        res = True

get_out:
        ' pOutReason may already hold text from the account or unit-of-measure queries, so the
        ' exit trace includes it.
        FuncName = "Get Lists, exit " & CStr(res) & " " & pOutReason
        FNDebug(FuncName)

        Return res

bad_err_resume_next:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Lists Ignore 13 err=" & Ern & " " & Erd
        FNDebug(Msg)

        ' In testing mode, any error other than 13 halts in the debugger and then resumes at the
        ' next statement. Otherwise, the message is stored in pOutReason and the prompt is shown.
        ' Execution then jumps to get_out, which returns False.
        If MyTesting Then
            If Ern <> 13 Then
                Stop : Resume Next
            End If
        End If

        pOutReason = Msg

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume get_out


bad_err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Lists err=" & Ern & " " & Erd & " " & WhereAT
        FNDebug(Msg)

        ' In testing mode, any error other than 1030 halts in the debugger and then retries the
        ' failing statement.
        If MyTesting Then
            If Ern <> 1030 Then
                Stop : Resume
            End If
        End If
        ' Error 1030 always skips the failing statement and carries on from the next one.
        If Ern = 1030 Then Resume Next

        ' After the prompt, the function exits returning False. This path writes no exit trace and
        ' leaves pOutReason unchanged.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Exit Function

    End Function
End Class
