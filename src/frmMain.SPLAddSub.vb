Imports Interop.QBFC13

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles one SPL (split) line of the current transaction: it normalizes the line's
    ''' fields, finds or creates its item, settles the transaction type, and passes the line to
    ''' the line handler for that type. It returns True when the line was handled or
    ''' deliberately skipped, with pOutReason saying why. Dialog results come back through the
    ''' shared retB, where 2 (Cancel) makes each step jump to the common exit.
    ''' </summary>
    Function SPLAddSub(Optional ByRef pOutReason As String = "") As Boolean
        Dim FoundIt As Boolean
        Dim CntNdx As Integer
        Dim ERNTmp As Integer
        Dim ItemTypeOrir As ENORItemRet
        Dim ItemORObj As IORItemRet
        Dim St As String
        Dim QNTY As String
        Dim AMT As String
        Dim cTax As String
        Dim sTemp As String
        Dim MEMO As String
        Dim TrnsClassNm As String
        Dim dummblnR As Boolean
        Dim q As Object
        Dim WasPayee As Boolean
        Dim i As Boolean
        Dim n As Short
        Dim SPLBlank As Boolean
        Dim SubLineRet As Object
        Dim ItemPrice As String = ""
        Dim COST As String = ""
        Dim LineRet As Object
        Dim AccntChngNdx As Short
        Dim retries As Integer
        Dim orig_trns As String
        Dim StQB As String
        Dim PaymentItemNmArray() As String
        Dim ITyp As ENORItemRet
        Dim Doing As String
        Dim qbMsgBoxStyle As MsgBoxStyle
        Dim CBO As ComboBox

        ' WhereAT is moved forward at each stage so that the error handler at the bottom can
        ' report how far the line got before it failed.
        WhereAT = "Spl add enter "
        On Error GoTo ERH

        ' The reason starts blank on every call, so a non-empty value after return always
        ' belongs to this line.
        pOutReason = ""

        ' This sentinel marks the taxable flag as unread until it is taken from the SPL fields
        ' just before the type dispatch.
        ThisItemTaxYN = "---NOT SET---"

        'Clear the CF line
        ReDim CFLIneAR(30)

        'save the TRNS lines for QBPro purposes
        If saveNdx >= UBound(saveAR) Then
            ' saveAR grows by one slot only when the next index would reach its upper bound,
            ' so every call can append the raw record without losing the earlier ones.
            ReDim Preserve saveAR(saveNdx + 1)
        End If
        saveAR(saveNdx) = OrigRec
        ' saveNdx always points one past the last saved record.
        saveNdx = CShort(saveNdx + 1)

        'Pickup the transtype first - it could have been changed by TRNS processing
        GetIfThere(TrnsClassNm, tNdxAR, pgmFTRNSTYPE, TrnsFlds, True, CShort(0), False, True, True, True, True)
        ' The type is read from the TRNS fields (tNdxAR over TrnsFlds) and not from this SPL's
        ' own fields (sNdxAR over Flds), because the TRNS handling may have rewritten it.
        fnDebug("SPL Add Sub Entered Type=" & TrnsClassNm, 5, False, True, True)

        ' When Other3 and Other2 are mapped but Other1 is not, the mappings shift down one
        ' place. For example, Other1=-1, Other2=7, Other3=9 becomes Other1=7, Other2=9,
        ' Other3=-3333. Because only indexes above -1 count as mapped, the -3333 drops Other3.
        If sNdxAR(pgmFOther3) > -1 Then
            If sNdxAR(pgmFOther2) > -1 Then
                If sNdxAR(pgmFOther1) < 0 Then
                    sNdxAR(pgmFOther1) = sNdxAR(pgmFOther2)
                    sNdxAR(pgmFOther2) = sNdxAR(pgmFOther3)
                    sNdxAR(pgmFOther3) = -3333
                End If
            End If
        End If
        'Do the list common customizable looksups
        If Not DoListLookups(Flds, "T", pOutReason) Then
            ' A failed lookup stops the line only on Cancel. Any other result carries on with
            ' the fields as they now stand.
            If retB = MsgBoxResult.Cancel Then
                GoTo GoNext
            End If
        End If

        'Do the price
        WhereAT = "Spl add after Lookups "

        ' Price, amount and cost each follow the same pattern: the value from
        ' GetFldSNdxIfThere is compared with the raw field and written back only when the two
        ' differ. The raw field is indexed only after FoundIt confirms that the column is
        ' mapped.
        GetFldSNdxIfThere(St, pgmfPRICE, False, FoundIt, True)
        If FoundIt Then
            If St <> Flds(sNdxAR(pgmfPRICE)) Then
                PutFldSNdxIfThere(St, pgmfPRICE, FoundIt)
            End If
        End If

        'Do the amount
        GetFldSNdxIfThere(St, pgmfAMOUNT, False, FoundIt, True)
        If FoundIt Then
            If St <> Flds(sNdxAR(pgmfAMOUNT)) Then
                PutFldSNdxIfThere(St, pgmfAMOUNT, FoundIt)
            End If
        End If

        'Do the cost
        GetFldSNdxIfThere(St, pgmfCOST, False, FoundIt, True)
        If FoundIt Then
            If St <> Flds(sNdxAR(pgmfCOST)) Then
                PutFldSNdxIfThere(St, pgmfCOST, FoundIt)
            End If
        End If

        ' Sign-reversal handling runs only when the setting is on, thisPV is at least 7, and
        ' the current type still differs from OriginalTrns.
        If FormSettings.chkCreditIfTransAmtReversed.Checked Then
            If thisPV >= 7 Then
                If TrnsClassNm <> OriginalTrns Then
                    ' The TRNS amount decides the reversal. An invoice, tax invoice or cash
                    ' sale with a positive amount (say 25) becomes a credit memo, and a bill
                    ' with a negative amount (say -10) becomes a bill refund. All other cases
                    ' keep their type.
                    D = Val(TheAmt)
                    Select Case OriginalTrns
                        Case Invoice, TaxInvoice, "CASH SALE"
                            If D > 0 Then
                                TrnsClassNm = "CREDIT MEMO"
                            End If
                        Case "BILL"
                            If (D < 0) Then
                                TrnsClassNm = "BILL REFUND"
                            End If
                    End Select
                    ' The chosen type becomes the one the rest of the transaction is checked
                    ' against, and it is also stored in this SPL's type field.
                    DoingTrns = TrnsClassNm
                    PutIfThere(TrnsClassNm, sNdxAR, pgmFTRNSTYPE, Flds, False)
                    ' With the sign option on, a non-blank quantity and price are negated. A
                    ' quantity of "2" is written back as "-2.0", since the "0.0####" format
                    ' always keeps at least one decimal.
                    If FormSettings.chkCreditIfTransAmtReversedSign.Checked Then
                        GetFldSNdxIfThere(St, pgmfQNTY, False, False, True)
                        If St <> "" Then
                            D = -Val(St)
                            PutFldSNdxIfThere(D.ToString("0.0####"), pgmfQNTY, False)

                        End If
                        GetFldSNdxIfThere(St, pgmfPRICE, False, False, True)
                        If St <> "" Then
                            D = -Val(St)
                            PutFldSNdxIfThere(D.ToString("0.0####"), pgmfPRICE, False)

                        End If
                    End If

                End If

            End If
        End If

        ' For any type other than a credit memo, the six parallel TRNS arrays are recreated
        ' empty. A zero itrnNdx is raised to 5 first, so the arrays always hold at least six
        ' slots, and the count then starts again at 0.
        If TrnsClassNm <> "CREDIT MEMO" Then
            If itrnNdx = 0 Then
                itrnNdx = 5
            End If
            ReDim TrnsNoAR(itrnNdx)
            ReDim TrnsIDAR(itrnNdx)
            ReDim TrnsESAR(itrnNdx)
            ReDim TrnsBalAmtAR(itrnNdx)
            ReDim TrnsDateAR(itrnNdx)
            ReDim TrnsXNdxAR(itrnNdx)

            itrnNdx = 0
        End If

        ' SPLBlank is always False from here on.
        SPLBlank = False

        WhereAT = "Spl add Dates "
        retries = 0
        If InCntWorkingOn = 15 Then
            CntNdx = CntNdx


        End If
        ' Inside this block, members with a leading dot belong to FormSettings. Unqualified
        ' check boxes and text boxes belong to this form.
        With FormSettings
            'Do the common customizable fields: memo, namne, item name, account, class, amount
            If Not DoCommonTranslate(Flds, pOutReason) Then
                If retB = MsgBoxResult.Cancel Then
                    GoTo GoNext
                End If
            End If
            ' Desc takes the memo after translation, so the blank-line test below sees the
            ' translated text.
            GetFldSNdxIfThere(Desc, pgmFMemo, False, False, True)

            GetIfThere(ItemPrice, sNdxAR, pgmfPRICE, Flds, False, CShort(0), False, True, True, True, True)
            GetIfThere(COST, sNdxAR, pgmfCOST, Flds, False, CShort(0), False, True, True, True, True)
            GetIfThere(St, sNdxAR, pgmFName, Flds, False, CShort(0), False, True, True, True, True)

            ' A line whose first three fields, memo, price, cost and name are all empty is
            ' only written to the debug log. It is still processed like any other line.
            If Flds(1) = "" AndAlso
                    Flds(2) = "" AndAlso
                    Flds(3) = "" AndAlso
                    Desc = "" AndAlso
                    ItemPrice = "" AndAlso
                    COST = "" AndAlso
                    St = "" Then
                fnDebug("SPL ADD SUB -  BLANK LINE Record#=" & InCntWorkingOn, 5, False, True, True)
            End If

            If InCntWorkingOn = 15 Then
                CntNdx = CntNdx

            End If

            ' A price that does not end in "%" is reformatted with FormatPrice and written
            ' back only when the formatted text differs. Percent prices are left exactly as
            ' entered.
            If ItemPrice <> "" Then
                If Not ItemPrice.EndsWith("%") Then
                    sTemp = Format(Val(ItemPrice), FormatPrice)
                    If ItemPrice <> sTemp Then
                        PutIfThere(sTemp, sNdxAR, pgmfPRICE, Flds, False)
                    End If
                End If
            End If

            ' Cost gets the same treatment as price, with St reused to hold the cost text.
            St = COST
            If St <> "" Then
                If Not St.EndsWith("%") Then
                    sTemp = Format(Val(St), FormatPrice)
                    If St <> sTemp Then
                        PutIfThere(sTemp, sNdxAR, pgmfCOST, Flds, False)
                    End If
                End If
            End If

            WhereAT = "Spl add Item "

            ' -3 means no item has been resolved yet. It stays -3 when the item field is
            ' blank, because the whole lookup is then skipped.
            ThisItemNdx = -3
            GetIfThere(Item, sNdxAR, pgmFInvItem, Flds, False, CShort(0), False, True, True, True, True)

            ' The match ignores case and leading or trailing spaces. It is tested against both
            ' the short name (ItemXNameAR) and the full name (ItemXFNAR) of the first ItemXndx
            ' cached items.
            St = UCase(Trim(Item))
            If Len(St) > 0 Then
                For CntNdx = 0 To ItemXndx - 1
                    If St = UCase(ItemXNameAR(CntNdx)) OrElse
                            St = UCase(ItemXFNAR(CntNdx)) Then
                        ThisItemNdx = CntNdx
                        ' With sub-items enabled, the field is rewritten to the matched full
                        ' name, so that "Bolt" resolves to its full parent:child form.
                        If chkUseSubItems.Checked Then
                            Item = ItemXFNAR(CntNdx)
                            ThisItemNdx = CntNdx
                            PutIfThere(Item, sNdxAR, pgmFInvItem, Flds, False)
                        End If

                        GoTo HAVE_ITEM
                    End If

                Next CntNdx
                ' The inventory site is read into the shared UseInventorySite before any item
                ' lookup or creation that may depend on it.
                GetFldSNdxIfThere(UseInventorySite, pgmFInventorySite, False, False, True)
                If InCntWorkingOn >= 118 Then
                    CntNdx = CntNdx
                End If

                ' This loop runs once. It only repeats through Continue Do, when the user
                ' answers Yes to retry a missing item, and ends at Exit Do.
                Do
                    ' When the item query is not bypassed and item caching is on, the lookup
                    ' is skipped. ThisItemNdx then keeps -3 from above, because a cache hit
                    ' would already have jumped to HAVE_ITEM, so the not-found branch runs.
                    If FormSettingsBase.chkBypassItemQuery.Checked = False Then
                        If FormSettingsBase.chkCacheEnabled.Checked = True Then
                            If FormSettingsBase.chkCacheItems.Checked Then GoTo dontCache
                        End If
                    End If
                    ThisItemNdx = GetThisItemNdx(Item, True, True, True, "")
dontCache:
                    ' On a hit, Item becomes the cached full name.
                    If ThisItemNdx >= 0 Then
                        Item = ItemXFNAR(ThisItemNdx)
                    Else
                        MEMO = ""
                        ' Items are created only when adding items is allowed or IIF
                        ' simulation is on. Otherwise the user is asked whether to retry, skip
                        ' or abort.
                        If chkAddItem.Checked OrElse chkQBIIFSimulation.Checked Then

                            St = ""
                            sTemp = ""
                            If Not chkQBIIFSimulation.Checked Then
                                ' The description and purchase-description columns are pointed
                                ' at the memo column, so item creation reads the memo as both
                                ' descriptions.
                                sNdxAR(fDESC) = sNdxAR(pgmFMemo)
                                sNdxAR(fPURCHASEDESC) = sNdxAR(pgmFMemo)
                                CntNdx = sNdxAR(pgmfPRICE)
                                GetFldSNdxIfThere(ItemPrice, pgmfPRICE, False, False, True)

                                GetFldSNdxIfThere(sTemp, pgmfCOST, False, False, True)
                                GetFldSNdxIfThere(MEMO, pgmFMemo, False, False, True)

                            Else
                                ' In simulation, the price starts at "0" before the field
                                ' read, and sTemp holds the cost text.
                                ItemPrice = "0"
                                sTemp = ""
                                GetFldSNdxIfThere(ItemPrice, pgmfPRICE, False, False, True)
                                GetFldSNdxIfThere(sTemp, pgmfCOST, False, False, True)
                                GetFldSNdxIfThere(MEMO, pgmFMemo, False, False, True)

                            End If

                            GetFldSNdxIfThere(QNTY, pgmfQNTY, False, False, True)
                            ' Quantity and amount are both negated. A zero quantity becomes 1,
                            ' so the divisions below never divide by zero.
                            D1 = -FixVal(QNTY, False, True)
                            If D1 = 0 Then
                                D1 = 1
                            End If

                            GetFldSNdxIfThere(AMT, pgmfAMOUNT, False, False, True)
                            D2 = -FixVal(AMT, False, True)

                            If ItemPrice = "" Then
                                If sNdxAR(pgmfPRICE) > -1 Then
                                    ' Because both values are negated, the signs cancel. An
                                    ' amount of 100 over a quantity of 4 gives D1=-4, D2=-100
                                    ' and D = 25.
                                    D = Math.Round((D2 / D1), 2, MidpointRounding.AwayFromZero)
                                    ItemPrice = Format(D, FormatPrice)
                                End If
                            End If
                            If sTemp = "" Then
                                If sNdxAR(pgmfCOST) > -1 Then
                                    D = Math.Round((D2 / D1), 2, MidpointRounding.AwayFromZero)
                                    sTemp = Format(D, FormatPrice)
                                End If
                            End If

                            GetFldSNdxIfThere(cTax, pgmFExtra, True, False, True)
                            ' AUTOSTAX marks the line as a sales-tax item that is created with
                            ' a rate in D4. A price such as "8.25%" gives D4 = 8.25. Otherwise
                            ' the rate is |price| divided by the TRNS amount: a price of 8
                            ' against an amount of 100 gives 0.08 before FormatPrice is
                            ' applied. A zero TRNS amount leaves D4 at 0.
                            If cTax = "AUTOSTAX" Then
                                If Strings.Right(ItemPrice, 1) = "%" Then
                                    CntNdx = CntNdx
                                    D4 = Val(Replace(ItemPrice, "%", ""))
                                Else
                                    CntNdx = CntNdx

                                    GetIfThere(cTax, tNdxAR, pgmfAMOUNT, TrnsFlds, False, CShort(0), False, True, True, True, True)
                                    D5 = FixVal(cTax, False, True)
                                    D3 = FixVal(ItemPrice, False, True)
                                    D4 = 0
                                    If D5 <> 0 Then
                                        D4 = CDbl(Format((Math.Abs(D3) / D5), FormatPrice))
                                    End If
                                    CntNdx = CntNdx

                                End If
                                dummblnR = ItemSalesTaxAddSub(Item, D4, MEMO)
                                If dummblnR Then
                                    ItemSalesTaxRet = Response.Detail

                                    q = ItemSalesTaxRet
                                    ItemTypeOrir = ENORItemRet.orItemSalesTaxRet

                                    ' On success, the new tax item is added to the collection
                                    ' and to three parallel arrays that share SalesTaxNdx as
                                    ' their index.
                                    ItemSalesTaxCollection.Add(ItemSalesTaxRet)
                                    WhereAT = "SAS, Tax Ndx=" & SalesTaxNdx
                                    ' The three arrays grow together by 10 slots, so one index
                                    ' always addresses the name, full name and rate of the
                                    ' same tax item.
                                    If SalesTaxNdx >= SalesTaxItemsAR.Length Then
                                        ReDim Preserve SalesTaxItemsAR(SalesTaxNdx + 10)
                                        ReDim Preserve SalesTaxItemAllAR(SalesTaxNdx + 10)
                                        ReDim Preserve dSalesTaxItemsRateAR(SalesTaxNdx + 10)

                                    End If
                                    SalesTaxItemsAR(SalesTaxNdx) = UCase(Item)
                                    SalesTaxItemAllAR(SalesTaxNdx) = UCase(Item)
                                    QBGetVal(ItemSalesTaxRet.TaxRate, St, False, False, False, False)
                                    ' The stored rate is a fraction: a TaxRate of 7.5 is kept
                                    ' as 0.075.
                                    dSalesTaxItemsRateAR(SalesTaxNdx) = Val(St) / 100

                                    SalesTaxNdx = SalesTaxNdx + 1
                                    DoWriteLog(Item, "", "", "", "Item", "", ItemSalesTaxRet, "Added")

                                Else
                                    CntNdx = CntNdx
                                    fnDebug("SPL Add Sub Item Tax Add Failed ", 5, False, True, True)

                                End If

                            Else

                                ' StQB keeps the requested name, and Item is set back to it
                                ' after each lookup, whatever the lookup did to Item.
                                StQB = Item

                                ' Items are created here only when the TRNS type is mapped and
                                ' is not PAYMENT.
                                GetIfThere(St, tNdxAR, pgmFTRNSTYPE, TrnsFlds, True, CShort(0), FoundIt, True, True, True, True)

                                If FoundIt Then
                                    If St <> "PAYMENT" Then
                                        PaymentItemNmArray = Split(Item, ":")
                                        ITyp = ENORItemRet.orItemServiceRet
                                        CntNdx = GetThisItemNdx(Item, True, True, False, pOutReason)
                                        Item = StQB
                                        If CntNdx < 0 Then
                                            ' For a name with a parent, such as "Parts:Bolt",
                                            ' the parent "Parts" is looked up and its item type
                                            ' decides which kind of item is created. An unknown
                                            ' parent gives type -1, which falls to Case Else and
                                            ' creates a service item.
                                            If PaymentItemNmArray.Length > 1 Then
                                                CntNdx = GetThisItemNdx(PaymentItemNmArray.First, True, True, False, pOutReason)
                                                Item = StQB

                                                If CntNdx >= 0 Then
                                                    ItemTypeOrir = ItemXTypeOrirAR(CntNdx)
                                                Else
                                                    ItemTypeOrir = CType(-1, ENORItemRet)
                                                    If TrnsType = "ITEMRECEIPT" Then
                                                    End If
                                                End If
                                                Select Case ItemTypeOrir
                                                    Case ENORItemRet.orItemServiceRet
                                                        dummblnR = ItemServiceAddSubIIF(sNdxAR, Flds, StQB, "", MEMO, ItemPrice, "", "", "", sTemp, True, False, pOutReason)
                                                    Case ENORItemRet.orItemInventoryAssemblyRet
                                                        dummblnR = ItemInventoryAssemblyAddSubIIF(sNdxAR, Flds, StQB, MEMO, ItemPrice, "", "", "", "", sTemp, True, pOutReason)
                                                    Case ENORItemRet.orItemInventoryRet
                                                        dummblnR = ItemInventoryAddSubIIF(sNdxAR, Flds, StQB, "", MEMO, ItemPrice, "", "", "", "", "", pOutReason)
                                                    Case ENORItemRet.orItemNonInventoryRet
                                                        dummblnR = ItemNonInventoryAddSubIIF(sNdxAR, Flds, StQB, "", MEMO, ItemPrice, "", "", pOutReason)

                                                    Case ENORItemRet.orItemOtherChargeRet
                                                        dummblnR = ItemOtherChargeAddSubIIF(sNdxAR, Flds, StQB, "", MEMO, ItemPrice, "", "", "", pOutReason)
                                                        If dummblnR Then
                                                            If Not Response Is Nothing Then   ' it is a collection

                                                            End If
                                                        End If
                                                    Case Else
                                                        dummblnR = ItemServiceAddSubIIF(sNdxAR, Flds, StQB, "", MEMO, ItemPrice, "", "", "", sTemp, True, False, pOutReason)
                                                End Select

                                            Else
                                                Doing = ""
                                                ' For the purchase-side types (item receipt, bill,
                                                ' bill payment, purchase order, check), the quantity
                                                ' passed to service-item creation is cleared. The
                                                ' other types pass the quantity read above.
                                                If DoingTrns <> "ITEMRECEIPT" AndAlso DoingTrns <> "BILL" AndAlso DoingTrns <> "BILLPAYMENT" AndAlso DoingTrns <> "PURCHORD" AndAlso DoingTrns <> "CHECK" Then
                                                Else
                                                    QNTY = ""
                                                    If AccountIncomeFirstNm <> "" Then

                                                    End If
                                                End If
                                                dummblnR = ItemServiceAddSubIIF(sNdxAR, Flds, StQB, "", MEMO, ItemPrice, Doing, QNTY, "", sTemp, True, WasPayee, pOutReason)
                                            End If

                                            ' A failed creation ends the line only on Cancel.
                                            ' Otherwise the failure is logged below.
                                            If Not dummblnR Then
                                                If retB = MsgBoxResult.Cancel Then
                                                    GoTo GoNext
                                                End If
                                            End If
                                        End If

                                        ' q receives the response detail of the new item. It
                                        ' is passed with ItemTypeOrir when the item is added to the
                                        ' shared item arrays and collection.
                                        If dummblnR AndAlso (Response IsNot Nothing) Then
                                            q = Response.Detail
                                        Else
                                            fnDebug("SPL Add Sub Item Add Failed ", 5, False, True, True)
                                            If retB = MsgBoxResult.Cancel Then
                                                GoTo GoNext
                                            End If
                                        End If
                                    End If
                                End If

                                If dummblnR Then
                                    ' The log entry is tab-separated in the order INFO, record
                                    ' number, reference and text.
                                    sTemp = "Item Added " & Item & " from RefNo=" & TheRefNo
                                    St = "INFO" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & sTemp
                                    WriteLog(St, False, False, "", "", "", "", "", "")

                                    If InCntWorkingOn >= 118 Then
                                        CntNdx = CntNdx

                                    End If

                                    ' The new item is registered, so later lines of this
                                    ' import find it in the cache loop above without another
                                    ' query.
                                    AddItemToARandCollection(Item, ItemORObj, ItemTypeOrir, q, -9999, "")

                                Else
                                    If retB = MsgBoxResult.Cancel Then
                                        GoTo GoNext
                                    End If
                                End If
                            End If
                            CntNdx = CntNdx
                        Else
                            ' The first four failures offer Yes to retry, No to skip and
                            ' Cancel to abort. From the fifth, only Yes or No is offered, and
                            ' ERNTmp changes from -4 to 7.
                            qbMsgBoxStyle = MsgBoxStyle.YesNoCancel
                            Msg = "Item (" & Item & ") not found, rec=" & InCnt & vbCrLf
                            retries = retries + 1
                            MEMO = "Yes to Retry after you fixed in QuickBooks (if possible), No to skip transaction, Cancel to abort import " & vbCrLf
                            ERNTmp = -4
                            If retries > 4 Then
                                MEMO = "Max retries reached. Yes to Skip it, No to Terminate, Cancel to abort import "
                                qbMsgBoxStyle = MsgBoxStyle.YesNo
                                ERNTmp = 7
                            End If
                            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, MEMO & " retrycnt=" & retries, qbMsgBoxStyle, ERNTmp, False, False, True, True)
                            If retB = MsgBoxResult.Cancel Then
                                lblMsg.Text = "Operation Terminated (SP344)"
                                Call SetCtls(True)
                                GoTo GoNext
                            End If
                            ' Yes repeats the lookup only while fewer than five attempts have
                            ' been made. On the fifth failure, retries is 5, so even Yes leads
                            ' to the skip below.
                            If retB = MsgBoxResult.Yes AndAlso retries < 5 Then
                                Continue Do
                            End If
                            ' A skip returns through GoNext with a reason, leaving the
                            ' function result as it stood before.
                            If retB = MsgBoxResult.No Then
                                pOutReason = "Skipping item not found "
                                GoTo GoNext
                            End If
                            pOutReason = "Skipping item not found (2) "
                            GoTo GoNext
                        End If
                    End If
                    Exit Do
                Loop
            End If
HAVE_ITEM:
            '
            'see if we have an item
            '
            WhereAT = "Spl add Have Item "

            ' For checks, the SPL account must exist before the line goes on. If it does not,
            ' SkipSPLs is set, so the remaining SPLs of this transaction also return early,
            ' and the line exits whatever the user answers.
            If DoingCheck Then
                St = GetAccntFnFrom(sTemp, sNdxAR, pgmFAccnt, Flds, ERNTmp, "", False, MEMO, "")

                If Not AccountQuerySub(St, "", "FullName,Name,Desc,AccountType,AccountNumber,IsActive,ParentRef,ListID,EditSequence", True, True, "") Then
                    Msg = "SPL - Could not get Account " & Flds(sNdxAR(pgmFAccnt)) & ", rec=" & InCnt & vbCrLf & Msg & vbCrLf
                    fnDebug(Msg, 5, False, True, True)
                    SkipSPLs = True
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmFAccnt)) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then
                        lblMsg.Text = "Operation Terminated (SP345)"
                        Call SetCtls(True)
                        GoTo GoNext
                    End If
                    GoTo GoNext
                End If
            End If
            ' The type is read again from the SPL fields, because the translations above may
            ' have changed it.
            GetFldSNdxIfThere(TrnsClassNm, pgmFTRNSTYPE, True, False, True)

            ' orig_trns records whether the SPL named a type at all. That decides later
            ' whether a mismatch is silently adopted or reported.
            orig_trns = TrnsClassNm

            If TrnsClassNm = "" Then
                TrnsClassNm = "GENERAL JOURNAL"
            End If
            ' Once SkipSPLs is set, each further SPL returns True at once with this reason.
            If SkipSPLs Then
                pOutReason = "SkipSPLs is True"
                SPLAddSub = True
                GoTo GoNext
            End If
            ' The replace table is applied on the first match only, so replacements never
            ' chain.
            If (ReplaceIt) Then
                For CntNdx = 0 To repNdx - 1
                    If TrnsClassNm = ReplaceFromAR(CntNdx) Then
                        TrnsClassNm = ReplaceToAR(CntNdx)
                        Exit For
                    End If
                Next CntNdx
            End If

            ' A cash refund is always posted as a deposit, and the new type is written back to
            ' the SPL field when that column is mapped.
            If TrnsClassNm = "CASH REFUND" Then
                TrnsClassNm = "DEPOSIT"

                If sNdxAR(pgmFTRNSTYPE) > -1 Then
                    Flds(sNdxAR(pgmFTRNSTYPE)) = TrnsClassNm
                End If

            End If

            ' For a company whose name contains the tested text, the SPL type is always
            ' replaced by TrnsType.
            If InStr(UCase(QBCompanyName), "PREMIUM FINANCIAL") > 0 Then
                TrnsClassNm = TrnsType
            End If

            ' The comparison ignores case. Any mismatch with a non-blank TRNS type is logged,
            ' and the TRNS type wins.
            If UCase(TrnsClassNm) <> UCase(DoingTrns) AndAlso DoingTrns <> "" Then
                Msg = "SPL TRNSTYPE (" & TrnsClassNm & ") is not the same as the TRNS (" & DoingTrns & ") - The TRNS TYPE (" & DoingTrns & ") will be used  in record#=" & InCntWorkingOn
                WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & vbTab & vbTab & Msg, False, False, "", "", "", "", "", "")
                TrnsClassNm = DoingTrns
            End If

            WhereAT = "Spl add Replace Trans "

            'Check for Transaction Type Change
            'Replace transtype 
            If .chkReplaceTransTypes.Checked Then
                CntNdx = 0

                ' The "was" and "to" combo boxes are paired by position through CntNdx, which
                ' advances for each "was" box, blank or not. The first pair whose uppercase
                ' text equals the type rewrites it.
                For Each CBO In .cboTrnsTypeWas
                    If Len(CBO.Text) > 0 Then
                        If Len(.cboTrnsTypeTo(CntNdx).Text) > 0 Then
                            If UCase(CBO.Text) = TrnsClassNm Then
                                TrnsClassNm = .cboTrnsTypeTo(CntNdx).Text
                                Flds(sNdxAR(pgmFTRNSTYPE)) = TrnsClassNm
                                Exit For
                            End If
                        End If
                    End If
                    CntNdx = CntNdx + 1
                Next CBO

            End If

            ' Only the last dimension can grow with ReDim Preserve, so the custom-field grid
            ' gains 30 more line columns while the first dimension stays at 0..15.
            If cfLineNdx >= UBound(CFLineDataAR, 2) Then
                ReDim Preserve CFLineDataAR(15, cfLineNdx + 30)
            End If

            If TrnsClassNm = "" Then
                ' A type that is still blank falls back to the TRNS type, which is also
                ' written into this SPL's field.
                TrnsClassNm = TrnsFlds(tNdxAR(pgmFTRNSTYPE))
                Flds(sNdxAR(pgmFTRNSTYPE)) = TrnsClassNm
            End If

            ' From here the line counts as successful unless a later dialog or handler says
            ' otherwise.
            retB = 0
            SPLAddSub = True

            If .chkReplaceTransTypesMakeSPLTrns.Checked Then
                TrnsClassNm = DoingTrns

            End If

            ' When the SPL gave no type, the TRNS type is adopted silently. When it named a
            ' different type, the user is asked: Cancel or No ends the line, and Yes continues
            ' with the TRNS type.
            If UCase(TrnsClassNm) <> DoingTrns Then
                If orig_trns = "" Then
                    TrnsClassNm = DoingTrns

                Else
                    Msg = "SPL is different transactions (" & TrnsClassNm & ")from TRNS (" & DoingTrns & ") - Mixed Transactions are not supported within a single tranaction "
                    DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, CType(1, Short), True)
                    If (retB = MsgBoxResult.Cancel) Then
                        lblMsg.Text = "Operation Canceled (SAS002543)"
                    End If
                    If retB = MsgBoxResult.Cancel OrElse retB = MsgBoxResult.No Then
                        GoTo GoNext
                    Else
                        TrnsClassNm = DoingTrns
                    End If
                End If
            End If

            'check the values
            GetFldSNdxIfThere(St, pgmfPRICE, False, False, True)
            GetFldSNdxIfThere(sTemp, pgmfAMOUNT, False, False, True)
            GetFldSNdxIfThere(MEMO, pgmfQNTY, False, False, True)
            GetFldSNdxIfThere(QNTY, pgmFInvItem, False, False, True)
            GetFldSNdxIfThere(AMT, pgmFAccnt, False, False, True)
            ' Price times quantity is checked against the amount only for invoice, cash sale,
            ' estimate and sales order lines that have a non-percent price, an amount, a
            ' quantity and an item.
            If St <> "" Then
                If Not St.Contains("%") Then
                    If sTemp <> "" Then
                        If MEMO <> "" Then
                            If TrnsType = Invoice OrElse TrnsType = "CASH SALE" Then

                            ElseIf TrnsType = "ESTIMATE" Then

                            ElseIf TrnsType = "SALESORD" Then

                            Else
                                'not an invoice
                                GoTo NotInvoice
                            End If
                            If QNTY <> "" Then
                                D = Val(St)
                                D1 = Val(sTemp)
                                D2 = Val(MEMO)
                                'check algebra
                                If MEMO <> "" Then

                                    ' A non-numeric quantity ends the line. It returns True,
                                    ' set above, with the reason in pOutReason.
                                    If Not IsNumeric(MEMO) Then
                                        pOutReason = "QNTY is not numeric " & MEMO & " RefNo=" & TheRefNo & " name=" & TheName & " Record#=" & InCntWorkingOn
                                        GoTo GoNext
                                    End If
                                End If


                                ' Price, amount and quantity are each rounded to cents, and so
                                ' is their product. A price of 3.333 with a quantity of 3
                                ' gives 3.33 × 3 = 9.99, so an amount of 10 leaves a
                                ' difference of -0.01 and is reported.
                                D = Math.Round(D, 2, MidpointRounding.AwayFromZero)
                                D1 = Math.Round(D1, 2, MidpointRounding.AwayFromZero)
                                D2 = Math.Round(D2, 2, MidpointRounding.AwayFromZero)

                                D3 = D * D2
                                D3 = Math.Round(D3, 2, MidpointRounding.AwayFromZero)

                                D4 = Math.Round(D3 - D1, 2, MidpointRounding.AwayFromZero)

                                If D4 <> 0 Then
                                    Msg = "Price(" & St & ") x Qty(" & MEMO & ") <> Amount (" & D1 & ") Difference=" & Format(D4, FormatAmt) & " RefNo=" & TheRefNo & " name=" & TheName & " Record#=" & InCntWorkingOn
                                    ' With "use amount if different", the price field and the
                                    ' shared price values are cleared, so the line handler
                                    ' goes by the amount alone, and the change is logged.
                                    If chkUseAmtIfDiff.Checked Then
                                        Msg = Msg & " Using Amount "
                                        PriceStr = ""
                                        PriceDbl = 0

                                        PutFldSNdxIfThere("", pgmfPRICE, False)
                                        WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & Msg, False, False, TheName, sTemp, TheRefNo, DoingTrns, TheDate, "")

                                    ElseIf Trim(txtRoundingErrAccept.Text) <> "" Then
                                        If Not chkDONTCheckSPLCrossFoot.Checked Then
                                            DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                                            ' Yes clears SkipSPLs. A result of 2 ends the line
                                            ' with False, and any other answer carries on.
                                            If (retB = MsgBoxResult.Yes) Then
                                                SkipSPLs = False
                                            ElseIf retB = MsgBoxResult.Cancel Then
                                                SPLAddSub = False
                                                GoTo GoNext
                                            End If
                                        Else
                                            fnDebug("SPL Add Sub - msg suppressed " & Msg, 5, False, True, True)

                                        End If
                                    End If
                                End If

                            End If
NotInvoice:
                        End If
                    End If
                End If
            End If
            ' For sales and purchase-order types, each mapped custom field from 1 to 15 is
            ' appended as "name<tab>value<tab>" both to CFLIneAR and to column cfColNdx of the
            ' current line in CFLineDataAR. cfColNdx is set back to 0 after each line.
            Select Case TrnsClassNm
                Case Invoice, TaxInvoice, "CASH SALE", "SALESORD", "SALESORDER", "Sales Order", "ESTIMATE", "PURCHORD"
                    For n = pgmFCustFld1 To pgmFCustFld15 'invoice fields
                        If sNdxAR(n) > -1 Then
                            GetIfThere(St, sNdxAR, n, Flds, False, CShort(0), False, True, True, True, True)
                            sTemp = IIpgmFCustFldXXNamesItemsAR(n - pgmFCustFld1)
                            i = IIpgmFCustFldXXInUseItemsAR(n - pgmFCustFld1)
                            If cfLineNdx >= UBound(CFLineDataAR, 2) Then
                                ReDim Preserve CFLineDataAR(15, cfLineNdx + 30)
                            End If
                            CFLIneAR(cfColNdx) = sTemp & vbTab & St & vbTab
                            CFLineDataAR(cfColNdx, cfLineNdx) = sTemp & vbTab & St & vbTab
                            cfColNdx = CShort(cfColNdx + 1)
                        End If
                    Next n
            End Select

            'Do the whole SPL ADD SUB
            WhereAT = "Spl add Select end " & TrnsClassNm

            LineRet = Nothing
            SubLineRet = Nothing

            ' The taxable flag may only be blank, Y or N. Any other value produces a warning
            ' and is then stored as blank, so the line handlers never see it.
            GetIfThere(ThisItemTaxYN, sNdxAR, pgmfTAXABLE, Flds, True, CShort(0), False, True, True, True, True)

            If ThisItemTaxYN <> "" AndAlso ThisItemTaxYN <> "Y" AndAlso ThisItemTaxYN <> "N" Then
                Msg = "Taxable value of (" & ThisItemTaxYN & ") is invalid. Must be blank, Y or N, rec#=" & InCntWorkingOn & vbCrLf & "Blank will be assumed" & vbCrLf
                DoErrorsNoReturnStdCancel(Msg, "WARNING", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, CType(1, Short), True)

                ThisItemTaxYN = ""
                PutIfThere(ThisItemTaxYN, sNdxAR, pgmfTAXABLE, Flds, False)

                If retB = MsgBoxResult.Cancel Then
                    lblMsg.Text = "Canceled (SAS002922)"
                    GoTo GoNext
                End If

            End If

            ' Letting the form process pending messages here lets a stop request set bStop
            ' before the line is posted.
            DoEvents()

            If bStop Then
                bStop = True
                retB = MsgBoxResult.Cancel
                lblMsg.Text = "Cancelled"
                GoTo GoNext
            End If

            ' Account overrides are tried slot by slot. The account is read again for each
            ' slot, so a later slot sees an account already replaced by an earlier one. A slot
            ' takes part only when it is active, applies to SPL lines and has a target
            ' account.
            For AccntChngNdx = 0 To UBound(AccntOverridesAccntIfItsAR)

                WhereAT = "SAS, OverAccnt Ptr=" & CStr(AccntChngNdx) & " trns=" & TrnsClassNm
                If .chkAccntOverrideActive(AccntChngNdx).Checked AndAlso
                 .chkAccntOverrideInSPL(AccntChngNdx).Checked AndAlso
                 .cboAccntOverride(AccntChngNdx).Text <> "" Then

                    GetFldSNdxIfThere(St, pgmFAccnt, True, False, True)
                    ' With no "if it is" account, the override is unconditional: the target
                    ' text, passed through B4DLM with the delimiter shown, replaces the
                    ' account.
                    If .cboAccntOverrideIfItIs(AccntChngNdx).Text = "" Then
                        sTemp = B4DLM(.cboAccntOverride(AccntChngNdx).Text, "      -", "", Nothing, "")
                        PutFldSNdxIfThere(sTemp, pgmFAccnt, False)
                    Else
                        If St <> "" Then
                            For CntNdx = 0 To UBound(AccntOverridesAccntIfItsAR)

                                ' A conditional row applies when its transaction type matches
                                ' or is blank and its account equals the current account. The
                                ' first such row wins.
                                If TrnsClassNm = UCase(AccntOverridesTrnsTypeAR(AccntChngNdx, CntNdx)) OrElse
                                 UCase(AccntOverridesTrnsTypeAR(AccntChngNdx, CntNdx)) = "" Then

                                    If St = UCase(AccntOverridesAccntIfItsAR(AccntChngNdx, CntNdx)) Then

                                        sTemp = B4DLM(.cboAccntOverride(AccntChngNdx).Text, "      -", "", Nothing, "")
                                        PutFldSNdxIfThere(sTemp, pgmFAccnt, False)
                                        Exit For
                                    End If

                                End If
                            Next CntNdx
                        End If
                    End If

                End If
            Next AccntChngNdx
            WhereAT = "SAS, by tr=" & TrnsClassNm
            ' Each type goes to its own line handler, but only when that type's check box or
            ' "do all" is on. Otherwise the line is left unposted and still counts as handled.
            Select Case TrnsClassNm
                Case Invoice, TaxInvoice
                    If chkDoInvoices.Checked OrElse
                        chkDoAllTrans.Checked Then
                        If Not InvoiceLineAddSubIIF(CFLIneAR, "") Then
                            SPLAddSub = False
                            If retB = MsgBoxResult.Cancel Then
                                GoTo GoNext
                            End If
                        End If

                        ' LineRet keeps the new invoice line, and Other1 and Other2 are filled
                        ' under Resume Next, so a failure there cannot abort the line.
                        LineRet = orInvoiceLineAdd

                        On Error Resume Next

                        QBSetValNdx(orInvoiceLineAdd.InvoiceLineAdd.Other1, pgmFOther1, False, False, Nothing, Nothing)
                        QBSetValNdx(orInvoiceLineAdd.InvoiceLineAdd.Other2, pgmFOther2, False, False, Nothing, Nothing)

                        On Error GoTo ERH

                    End If

                Case "SALESORD", "Sales Order", "SALESORDER"
                    If chkDoSalesOrders.Checked OrElse
                        chkDoAllTrans.Checked Then
                        SPLAddSub = SalesOrderLineAddSubIIF(CFLIneAR, "")
                    End If

                    LineRet = orSalesOrderLineAdd

                    On Error Resume Next

                    QBSetValNdx(LineRet.SalesOrderLineAdd.Other1, pgmFOther1, False, False, Nothing, Nothing)
                    QBSetValNdx(LineRet.SalesOrderLineAdd.Other2, pgmFOther2, False, False, Nothing, Nothing)

                    On Error GoTo ERH

                Case "CASH SALE"
                    If chkDoSalesReceipts.Checked OrElse
                        chkDoAllTrans.Checked Then
                        SPLAddSub = SalesReceiptLineAddSubIIF(CFLIneAR, "")
                    End If

                    LineRet = orSalesReceiptLineAdd

                    On Error Resume Next

                    QBSetValNdx(orSalesReceiptLineAdd.SalesReceiptLineAdd.Other1, pgmFOther1, False, False, Nothing, Nothing)
                    QBSetValNdx(orSalesReceiptLineAdd.SalesReceiptLineAdd.Other2, pgmFOther2, False, False, Nothing, Nothing)

                    On Error GoTo ERH
                Case "ESTIMATE"
                    If chkDoEstimates.Checked OrElse
                        chkDoAllTrans.Checked Then
                        SPLAddSub = EstimateLineAddSubIIF(CFLIneAR, "")
                        If retB = MsgBoxResult.Cancel Then
                            GoTo GoNext
                        End If
                    End If
                    LineRet = orEstimateLineAdd

                    On Error Resume Next

                    QBSetValNdx(orEstimateLineAdd.EstimateLineAdd.Other1, pgmFOther1, False, False, Nothing, Nothing)
                    QBSetValNdx(orEstimateLineAdd.EstimateLineAdd.Other2, pgmFOther2, False, False, Nothing, Nothing)

                    On Error GoTo ERH
                Case "CHECK", "CHEQUE"
                    If chkDoChecks.Checked OrElse
                        chkDoAllTrans.Checked Then
                        SPLAddSub = CheckLineAddSubIIF()
                    End If
                Case "DEPOSIT"
                    If chkDoDeposits.Checked OrElse
                        chkDoAllTrans.Checked Then
                        SPLAddSub = DepositLineAddSubIIF("")
                    End If
                Case "TRANSFER"
                    If chkDoTransfer.Checked OrElse
                       chkDoAllTrans.Checked Then
                        SPLAddSub = TransferLineAddSubIIF(pOutReason)
                    End If
                Case "PAYMENT"
                    WhereAT = "SAS, Payment "
                    If chkDoReceivePayments.Checked OrElse
                        chkDoAllTrans.Checked Then
                        ' Payments are posted line by line only when automatic application is
                        ' off. A failure also resets the running payment total.
                        If optRPApplyAuto.Checked = False Then
                            WhereAT = "SAS, Doing Payment "
                            If Not DoReceivePayments(False, "RP", "", "", pOutReason) Then
                                SPLAddSub = False
                                RPTotalSoFarDbl = 0
                                If (retB = MsgBoxResult.Cancel) Then
                                    GoTo GoNext
                                End If
                            End If

                            WhereAT = "SAS, Payment then "
                        End If
                    End If

                Case "CREDIT MEMO"
                    If chkDoCreditMemos.Checked OrElse
                        chkDoAllTrans.Checked Then
                        ' The credit-memo option decides whether the line goes through the
                        ' apply-aware credit-memo routine or through plain line creation.
                        If optCMApplyDont.Checked = False Then

                            SPLAddSub = DoCreditMemosSPLIIF(False, True, MEMO)
                        Else
                            SPLAddSub = CreditMemoLineAddSubIIF("", "", False, False, "", "", "", "--Ignore--", "")
                        End If

                        On Error Resume Next

                        QBSetValNdx(orCreditMemoLineAdd.CreditMemoLineAdd.Other1, pgmFOther1, False, False, Nothing, Nothing)
                        QBSetValNdx(orCreditMemoLineAdd.CreditMemoLineAdd.Other2, pgmFOther2, False, False, Nothing, Nothing)

                        On Error GoTo ERH
                    End If
                Case "BILLPMT"
                    If chkDoBILLPMTs.Checked OrElse
                        chkDoAllTrans.Checked Then
                        If Not DoBillPMT("") Then
                            SPLAddSub = False
                            If retB = MsgBoxResult.Cancel Then
                                GoTo GoNext
                            End If
                        End If
                    End If

                Case "BILL", "EXPENSE"
                    If chkDoBills.Checked OrElse
                        chkDoAllTrans.Checked Then
                        If Not BillLineAddSubIIF(pOutReason) Then
                            SPLAddSub = False
                            If retB = MsgBoxResult.Cancel Then
                                GoTo GoNext
                            End If
                        End If
                    End If

                Case "BILL REFUND"
                    If (chkDoVendorCredits.Checked OrElse
                        chkDoAllTrans.Checked) Then
                        If Not VendorCreditLineAddSubIIF("") Then
                            SPLAddSub = False
                            If retB = MsgBoxResult.Cancel Then
                                GoTo GoNext
                            End If
                        End If
                    End If

                Case "ITEMRECEIPT"
                    If chkItemReceipt.Checked OrElse
                        chkDoAllTrans.Checked Then
                        SPLAddSub = ItemReceiptLineAddSubIIF("")
                    End If

                Case "GENERAL JOURNAL"
                    If chkDoJournals.Checked OrElse
                        chkDoAllTrans.Checked Then
                        If MyTesting Then
                            St = Flds(3)
                            If Len(St) > 10 Then
                                CntNdx = CntNdx
                            End If

                        End If

                        SPLAddSub = JournalEntryLineAddSubIIF("")
                    End If
                Case "PURCHORD"
                    If chkDoPOs.Checked OrElse
                        chkDoAllTrans.Checked Then
                        SPLAddSub = PurchaseOrderLineAddSubIIF("")
                    End If
                Case "CREDIT CARD"
                    If chkDoCreditCardCharges.Checked OrElse
                        chkDoAllTrans.Checked Then
                        SPLAddSub = CreditCardChargeLineAddSubIIF()
                    End If
                Case "CREDITCARDCREDIT", "CCARD REFUND", "CCARD CREDIT"
                    If chkDoCreditCardCredits.Checked OrElse
                        chkDoAllTrans.Checked Then
                        SPLAddSub = CreditCardCreditLineAddSubIIF("")
                    End If

                ' An unknown type is reported and sets SkipSPLs, so the remaining SPLs of this
                ' transaction return early.
                Case Else
                    Msg = "Invalid TrnsType " & TrnsClassNm & " inCNT # " & InCnt
                    SkipSPLs = True
                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    SPLAddSub = False
                    If retB = MsgBoxResult.Cancel Then
                        lblMsg.Text = "Import Canceled (SAS02590)"
                    End If
            End Select

            ' Resume Next stays in effect for the rest of the function, so errors past this
            ' point never reach ERH.
            On Error Resume Next

            ' Only a failed handler together with a Cancel re-enables the controls and returns
            ' False. A failure without Cancel still ends below with True.
            If Not SPLAddSub AndAlso retB = MsgBoxResult.Cancel Then
                Call SetCtls(True)
                GoTo GoNext
            End If

            WhereAT = "Spl add Select 1 " & TrnsClassNm
        End With
        ' Moving to the next custom-field line and resetting the column keeps the custom-field
        ' values of each SPL in their own line of the grid.
        cfLineNdx = CShort(cfLineNdx + 1)
        cfColNdx = 0
        SPLAddSub = True

' Every exit passes through here, so the debug log always shows the result, the reason, both types
' and the item.
GoNext:
        fnDebug("SPL Add Sub Exit " & SPLAddSub & " " & pOutReason & " Type=" & DoingTrns & "/" & TrnsClassNm & " Item=" & Item, 5, False, True, True)

        Exit Function
ERH:
        ' The error number and description are stored in the shared Ern and Erd and reported
        ' along with the last stage recorded in WhereAT.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "SPL Add Sub Err=" & Ern & " " & Erd & " " & WhereAT

        ' In testing, execution stops, and Resume runs the failing statement again.
        If (MyTesting) Then
            Stop
            Resume
        End If
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        ' After the dialog, the function leaves through GoNext with whatever result SPLAddSub
        ' held when the error was raised.
        Resume GoNext

    End Function

End Class
