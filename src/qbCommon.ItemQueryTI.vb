Option Strict Off
Option Explicit On

Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility
Partial Module qbCommon
    ''' <summary>
    ''' Runs one item query against the bookkeeping company file and walks every returned item,
    ''' whatever its type. The filter is chosen by precedence: a single ListID, then the ListID
    ''' array, then the full name, and only when none is given, the active-status filter. On
    ''' desktop, an unfiltered query is read in pages through an iterator. Each item is filed into
    ''' its type's shared collection, added to pCol and recorded through AddItemToAR. The result is
    ''' True once any response list has been processed.
    ''' </summary>
    Function ItemQuerySubTI(Optional ByRef pName As String = "", Optional ByRef pActive As String = "", Optional ByRef pFromModDate As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pFromCreatedDate As String = "", Optional ByRef pToCreatedDate As String = "", Optional ByRef pListIDar As Object = "", Optional ByRef pOutObj As Object = Nothing, Optional ByRef pOutOrType As Object = Nothing, Optional ByRef pOutOrObj As Object = Nothing, Optional ByRef pListID As String = "", Optional ByRef pColClear As Boolean = False, Optional ByRef pOutListID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pFromModTime As String = "", Optional ByRef pToModTime As String = "", Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Short = 100, Optional ByRef pCol As Collection = Nothing, Optional ByRef pDoAddColBol As Boolean = True, Optional ByRef pUseDefaults As Boolean = False, Optional ByRef pOutItemOrir As ENORItemRet = -1, Optional pItemType As Object = Nothing) As Boolean

        Dim ItemSalesTaxRet As IItemSalesTaxRet
        Dim ItemSalesTaxGroupRet As IItemSalesTaxGroupRet
        Dim ItemSubtotalRet As IItemSubtotalRet
        Dim ItemDiscountRet As IItemDiscountRet
        Dim ItemPaymentRet As IItemPaymentRet
        Dim ItemServiceRet As IItemServiceRet
        Dim ItemNonInventoryRet As IItemNonInventoryRet
        Dim ItemInventoryRet As IItemInventoryRet
        Dim ItemOtherChargeRet As IItemOtherChargeRet
        Dim ItemGroupRet As IItemGroupRet
        Dim tmpUN As String
        Dim frm_MainF As frmMain = FormMain
        Dim RetObj As Object  'Class
        Dim AddColBol As Boolean
        Dim CreatedDate As Date
        Dim ior As Integer
        Dim ior2 As Integer
        Dim iRemain As Integer
        Dim iRetCount As Integer
        Dim iTotal As Integer
        Dim UsingIterateMode As Boolean
        Dim t As Boolean
        Dim ct As Integer
        Dim gotFirstPage As Boolean
        Dim sIteratorID As String
        Dim ck As String

        On Error GoTo ErrorRtn
        Call fnDebug("Item Query Sub Entered Name=" & pName & "/" & pActive, 5, False, True, True)

        ' Every output is reset first, so a caller that gets no matching item sees these entry
        ' values rather than leftovers from an earlier call.
        pOutItemOrir = -9  'JIC
        ' WhereAT is a breadcrumb that the error handler appends to its message, so it is updated
        ' at each stage to show where a failure happened.
        WhereAT = "IQS,  entry "
        pOutObj = Nothing
        pOutOrObj = Nothing
        pOutOrType = -9
        pOutListID = ""
        pOutEditSequence = ""
        CollectionClear(pCol)
        UsingIterateMode = False

        ' Paging applies only to desktop queries with no name and no single ListID. A name or ID
        ' lookup returns few rows, and the online edition turns paging off anyway when the first
        ' response arrives.
        If pUseIteration AndAlso Not DoingQBOE AndAlso pName = "" AndAlso pListID = "" Then
            UsingIterateMode = True
        End If
        Call fnDebug("Item QuerySub TI entered " & pName, 5, False, True, True)
        AddColBol = False
        ' The shared per-type collections are rebuilt only for a full list (no name, ListID or
        ' ListID array) or when the caller forces it with pColClear. A single lookup therefore
        ' leaves the list built earlier for display intact. The default "" for pListIDar counts as
        ' empty here.
        If pColClear = True Or (Len(pName) = 0 AndAlso Len(pListID) = 0 AndAlso Len(pListIDar) = 0) Then
            AddColBol = pDoAddColBol
            If pDoAddColBol = True Then
                CollectionClear(ItemCollection)
                CollectionClear(ItemInventoryCollection)
                CollectionClear(ItemNonInventoryCollection)
                CollectionClear(ItemServiceCollection)
                CollectionClear(ItemOtherChargesCollection)
                CollectionClear(ItemDiscountCollection)
                CollectionClear(ItemSubTotalCollection)
                CollectionClear(ItemSalesTaxCollection)
                CollectionClear(ItemSalesTaxGroupCollection)
                CollectionClear(ItemPaymentCollection)
            End If
        End If
        ' Only the defaults path calls CheckItemXBounds with these arguments. The per-page call
        ' inside the loop passes different ones.
        If pUseDefaults = True Then 'this should be called when pColClear = true and #allitems
            Call CheckItemXBounds(True, 0, 1000, -33)
        End If


        On Error GoTo ErrorRtn
        ' Open the QuickBooks session
        Call QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        'Get the request
        Call RequestMsgSetI.ClearRequests()
        ' With roeContinue the session does not abort on a failed request, so the status code of
        ' each response is checked by hand below.
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue

        ' ItemQuery is the same request object for the whole loop, so later pages change its
        ' iterator fields rather than building a new request.
        ItemQuery = RequestMsgSetI.AppendItemQueryRq

        If Len(pListID) Then
            ItemQuery.ORListQuery.ListIDList.Add(pListID)
        ElseIf Len(pListIDar) Then
            For ior = 0 To UBound(pListIDar)
                ItemQuery.ORListQuery.ListIDList.Add(pListIDar(ior))
            Next
        ElseIf Len(pName) > 0 Then
            ItemQuery.ORListQuery.FullNameList.Add(pName)
        Else
            ' The active-status filter is set only when no ID or name was given. With an ID or
            ' name, the item comes back whatever its active state.
            QBSetVal(ItemQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
        End If
        ' A modified-date bound that has a matching time is rebuilt as a "yyyy-MM-dd HH:mm:ss"
        ' string and set with False. A bare date is set with True. For example, a from-time of
        ' "9:05:07 PM" becomes "21:05:07" after the date part.
        If pFromModDate <> "" Or pToModDate <> "" Then
            If pFromModTime <> "" Then
                Dim strT As String
                strT = CStr(Year(CDate(pFromModDate))) + "-" + VB6.Format(Month(CDate(pFromModDate)), "00") + "-" + VB6.Format(Day(CDate(pFromModDate)), "00") + " " +
                VB6.Format(Hour(CDate(pFromModTime)), "00") + ":" + VB6.Format(Minute(CDate(pFromModTime)), "00") + ":" + VB6.Format(Second(CDate(pFromModTime)), "00")
                ItemQuery.ORListQuery.ListFilter.FromModifiedDate.SetValue(CDate(strT), False)
            ElseIf pFromModDate <> "" Then
                ItemQuery.ORListQuery.ListFilter.FromModifiedDate.SetValue(CDate(pFromModDate), True)
            End If
            If pToModTime <> "" Then
                Dim strT As String
                strT = CStr(Year(CDate(pToModDate))) + "-" + VB6.Format(Month(CDate(pToModDate)), "00") + "-" + VB6.Format(Day(CDate(pToModDate)), "00") + " " +
                VB6.Format(Hour(CDate(pToModTime)), "00") + ":" + VB6.Format(Minute(CDate(pToModTime)), "00") + ":" + VB6.Format(Second(CDate(pToModTime)), "00")
                ItemQuery.ORListQuery.ListFilter.ToModifiedDate.SetValue(CDate(strT), False)
            ElseIf pToModDate <> "" Then
                ItemQuery.ORListQuery.ListFilter.ToModifiedDate.SetValue(CDate(pToModDate), True)
            End If
        End If

        ' Ern is cleared before the iterator is set. If this SDK version rejects the iterator, the
        ' error handler resumes at the next line with Ern set to qbErrNotInVer. The check below
        ' then turns paging off and the query runs as a single request.
        If UsingIterateMode = True Then
            Ern = 0
            ItemQuery.iterator.SetValue(ENiterator.itStart)
            If Ern = 0 Then
                If Ern = 0 Then
                    ' MaxReturned caps each page at pIterationMax rows (100 by default). The same
                    ' cap is set again before every continuation.
                    ItemQuery.ORListQuery.ListFilter.MaxReturned.SetValue(pIterationMax)
                End If
            Else
                UsingIterateMode = False
            End If
        End If

        sIteratorID = ""
        ' iRemain starts at 1 only so that the loop body runs at least once. After that it is
        ' replaced by the remaining count of each paged response.
        iRemain = 1
        WhereAT = "IQS,  B4 Do Loop  "
        ior = 200
        Do While iRemain <> 0
            ' A stop request is honoured before each round trip. retB is set to 2 and the function
            ' exits through DoExit, which still returns whatever t already holds.
            If bStop Then
                bStop = False
                retB = 2
                FormMain.lblMsg.Text = "Stopped "
                GoTo DoExit
            End If
            WhereAT = "IQS,  Do Loop  " & iRemain
            If Not DoingQBOE Then
                ' The owner ID is added on desktop only, and only on the first pass of the
                ' loop, because the same request object is sent again for each page.
                If ItemQuery.OwnerIDList.Count = 0 Then ItemQuery.OwnerIDList.Add("0")
            End If
            ' DoEvents lets the form process a Stop click before the blocking DoRequests call,
            ' which is why bStop is tested again straight after it.
            DoEvents()
            If bStop = True Then
                bStop = False
                retB = 2
                FormMain.lblMsg.Text = "User Cancelled (IQS002245)"
                GoTo DoExit
            End If

            ' The request set holds just the one item query, so its response is always the first
            ' in the list.
            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
            Response = ResponseMsgSetI.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = "Status: Code = " + CStr(StatusCode) + ", Message = " + StatusMessage + ", Severity = " + StatusSeverity + vbCrLf
            ORItemRetList = Response.Detail
            ResponseType = Response.Type.GetValue()
            ' The iterator ID and remaining count come from each paged response. The loop ends
            ' when the remaining count reaches 0. For example, 250 items at 100 per page come back
            ' as 100, 100 and 50, with remaining counts of 150, 50 and 0.
            If UsingIterateMode Then
                If Not DoingQBOE Then
                    sIteratorID = Response.iteratorID
                    iRemain = Response.iteratorRemainingCount
                    ior = ior
                Else
                    UsingIterateMode = False
                End If
            End If

            ' Status 1 or 500 ends the query quietly through DoExit, with no error dialog. Any
            ' other nonzero code goes to DoErr, except code 530 on the online edition, which is
            ' processed like success.
            If StatusCode = 1 Or StatusCode = 500 Then
                GoTo DoExit
            End If
            If StatusCode > 1 Then 'stop
                If StatusCode <> 500 Then
                    If Not (DoingQBOE And StatusCode = 530) Then
                        GoTo DoErr
                    End If
                End If
            End If
            ' An error-free response with no detail list is treated as a failure and reported
            ' through DoErr.
            If ORItemRetList Is Nothing Then
                GoTo DoErr
            End If
            iRetCount = ORItemRetList.Count
            ORItemRet = ORItemRetList.GetAt(0)
            If ResponseType = ENResponseType.rtItemServiceQueryRs Then
                ORItemRetList = Response.Detail
            End If
            If StatusCode <> 0 Then
                ior = ior
            End If
            If Not ORItemRetList Is Nothing Then
                t = True
                ck = ""
                If Not gotFirstPage Then
                    gotFirstPage = True
                    ior = ORItemRetList.Count
                Else
                    iTotal = ct + ORItemRetList.Count
                End If
                ior = ORItemRetList.Count
                Call CheckItemXBounds(False, 2000, 1000, -33)

                DoEvents()
                If bStop = True Then
                    bStop = False
                    retB = 2
                    FormMain.lblMsg.Text = "User Cancelled (IQS002319)"
                    GoTo DoExit
                End If
                ' OpeningB and DescPurchase are reset for each item, so a description never
                ' carries over from the item before it.
                For ior2 = 0 To ORItemRetList.Count - 1
                    Dim OpeningB As String
                    OpeningB = ""
                    DescPurchase = ""
                    ORItemRet = ORItemRetList.GetAt(ior2)
                    Msg = ""
                    RetObj = Nothing
                    ' These outputs are overwritten for every item. After a multi-item query they
                    ' describe the last item returned.
                    pOutOrObj = ORItemRet
                    pOutOrType = ORItemRet.ortype
                    Select Case ORItemRet.ortype
                        Case ENORItemRet.orirItemServiceRet  'ok
                            ItemServiceRet = ORItemRet.ItemServiceRet  'ok
                            RetObj = ORItemRet.ItemServiceRet  'ok
                            ' FullName holds the whole parent:child path of a sub-item. The short
                            ' Name is the fallback when FullName is absent.
                            If Not ItemServiceRet.FullName Is Nothing Then
                                Item = ItemServiceRet.FullName.GetValue() 'ok
                            Else
                                Item = ItemServiceRet.Name.GetValue() 'ok
                            End If

                            ' An item's ORSalesPurchase holds either SalesOrPurchase or
                            ' SalesAndPurchase, never both. Reading the absent branch raises an
                            ' error, so Resume Next skips it and leaves the target string empty.
                            On Error Resume Next
                            QBGetVal(ItemServiceRet.ORSalesPurchase.SalesOrPurchase.Desc, OpeningB, False, False, False, False)
                            QBGetVal(RetObj.ORSalesPurchase.SalesOrPurchase.Desc, DescPurchase, False, False, False, False)
                            ' A service set up for both sales and purchase has no single Desc, so
                            ' its PurchaseDesc is used instead.
                            If DescPurchase = "" Then  ' start fix 1570
                                QBGetVal(RetObj.ORSalesPurchase.SalesAndPurchase.PurchaseDesc, DescPurchase, False, False, False, False)
                            End If
                            On Error GoTo ErrorRtn
                            Msg = Msg + vbCrLf + "ItemServiceRet: FullName = " + ItemServiceRet.FullName.GetValue() 'ok
                            If Not ItemServiceRet.SalesTaxCodeRef Is Nothing Then
                                Msg = Msg + ", SalesTaxCodeRef = " + ItemServiceRet.SalesTaxCodeRef.FullName.GetValue() 'ok
                            End If
                            ' The collections receive the ORItemRet wrapper here, while the tax,
                            ' subtotal, discount and payment cases below store the type-specific
                            ' object.
                            If AddColBol = True Then
                                Call ItemServiceCollection.Add(ORItemRet)
                            End If


                        Case ENORItemRet.orirItemOtherChargeRet
                            ItemOtherChargeRet = ORItemRet.ItemOtherChargeRet
                            RetObj = ORItemRet.ItemOtherChargeRet
                            If Not ItemOtherChargeRet.FullName Is Nothing Then
                                Item = ItemOtherChargeRet.FullName.GetValue()
                            Else
                                Item = ItemOtherChargeRet.Name.GetValue()
                            End If
                            On Error Resume Next
                            QBGetVal(ItemOtherChargeRet.ORSalesPurchase.SalesOrPurchase.Desc, OpeningB, False, False, False, False)
                            ' For a sales-and-purchase other charge, the sales description becomes
                            ' OpeningB and the purchase description becomes DescPurchase.
                            If OpeningB = "" Then
                                QBGetVal(ItemOtherChargeRet.ORSalesPurchase.SalesAndPurchase.SalesDesc, OpeningB, False, False, False, False)
                            End If

                            ' This read runs under Resume Next, so a charge without
                            ' SalesOrPurchase leaves DescPurchase empty and falls to PurchaseDesc
                            ' below.
                            DescPurchase = RetObj.ORSalesPurchase.SalesOrPurchase.Desc.getValue
                            If DescPurchase = "" Then  ' start fix 1570
                                QBGetVal(RetObj.ORSalesPurchase.SalesAndPurchase.PurchaseDesc, DescPurchase, False, False, False, False)
                            End If

                            On Error GoTo ErrorRtn
                            Msg = Msg + vbCrLf + "ItemotherchargeRet: FullName = " + ItemOtherChargeRet.FullName.GetValue()
                            If Not ItemOtherChargeRet.SalesTaxCodeRef Is Nothing Then
                                Msg = Msg + ", SalesTaxCodeRef = " + ItemOtherChargeRet.SalesTaxCodeRef.FullName.GetValue()
                            End If
                            ' The created-date range is checked here, after the query returns, and
                            ' only for other charges, inventory and non-inventory items. An item
                            ' outside the range jumps to NextOR and skips its collections, pCol
                            ' and the output values.
                            QBGetVal(ItemOtherChargeRet.TimeCreated, CreatedDate, False, False, False, False)
                            If Len(pFromCreatedDate) > 0 Then
                                If CreatedDate < CDate(pFromCreatedDate) Then
                                    GoTo NextOR
                                End If
                            End If
                            If Len(pToCreatedDate) > 0 Then
                                If CreatedDate > CDate(pToCreatedDate) Then
                                    GoTo NextOR
                                End If
                            End If
                            If AddColBol = True Then
                                Call ItemOtherChargesCollection.Add(ORItemRet)
                            End If

                        Case ENORItemRet.orirItemGroupRet
                            ItemGroupRet = ORItemRet.ItemGroupRet
                            RetObj = ORItemRet.ItemGroupRet
                            ' Groups are named by Name alone, and their ItemDesc serves as both
                            ' the opening and the purchase description.
                            Item = ItemGroupRet.Name.GetValue()
                            QBGetVal(ItemGroupRet.ItemDesc, OpeningB, False, False, False, False)
                            DescPurchase = OpeningB
                        Case ENORItemRet.orirItemInventoryRet
                            ItemInventoryRet = ORItemRet.ItemInventoryRet
                            RetObj = ORItemRet.ItemInventoryRet
                            If Not ItemInventoryRet.FullName Is Nothing Then
                                Item = ItemInventoryRet.FullName.GetValue()
                            Else
                                Item = ItemInventoryRet.Name.GetValue()
                            End If
                            ' QtyStr is set only when QuantityOnHand is present. Otherwise it
                            ' keeps the value from the item before.
                            If Not ItemInventoryRet.QuantityOnHand Is Nothing Then
                                QtyStr = ItemInventoryRet.QuantityOnHand.GetAsString()
                            End If
                            If Not ItemInventoryRet.SalesDesc Is Nothing Then
                                QBGetVal(ItemInventoryRet.SalesDesc, OpeningB, False, False, False, False)
                            End If
                            Msg = Msg + vbCrLf + "ItemInventoryRet: FullName = " + ItemInventoryRet.FullName.GetValue 'e cts  ok
                            If Not ItemInventoryRet.QuantityOnHand Is Nothing Then  'second '1
                                Msg = Msg + ", QuantityOnHand = " + ItemInventoryRet.QuantityOnHand.GetAsString  'ok
                            End If

                            tmpUN = ""  '1414
                            ior = InStr(Item, ":")
                            If ior > 0 Then
                                tmpUN = Left(Item, ior - 1)
                            End If
                            QBGetVal(ItemInventoryRet.TimeCreated, CreatedDate, False, False, False, False)
                            If Len(pFromCreatedDate) > 0 Then
                                If CreatedDate < CDate(pFromCreatedDate) Then
                                    GoTo NextOR
                                End If
                            End If
                            If Len(pToCreatedDate) > 0 Then
                                If CreatedDate > CDate(pToCreatedDate) Then
                                    GoTo NextOR
                                End If
                            End If
                            If AddColBol = True Then
                                Call ItemInventoryCollection.Add(ORItemRet)
                            End If
                        Case ENORItemRet.orirItemNonInventoryRet
                            ItemNonInventoryRet = ORItemRet.ItemNonInventoryRet
                            RetObj = ORItemRet.ItemNonInventoryRet
                            If Not ItemNonInventoryRet.FullName Is Nothing Then
                                Item = ItemNonInventoryRet.FullName.GetValue()
                            Else
                                Item = ItemNonInventoryRet.Name.GetValue()
                            End If
                            Msg = Msg + vbCrLf + "ItemNonInventoryRet: FullName = " + ItemNonInventoryRet.FullName.GetValue 'e cts  ok
                            QBGetVal(ItemNonInventoryRet.TimeCreated, CreatedDate, False, False, False, False)
                            If Len(pFromCreatedDate) > 0 Then
                                If CreatedDate < CDate(pFromCreatedDate) Then
                                    GoTo NextOR
                                End If
                            End If
                            If Len(pToCreatedDate) > 0 Then
                                If CreatedDate > CDate(pToCreatedDate) Then
                                    GoTo NextOR
                                End If
                            End If
                            ' Non-inventory items are added to their collection before their
                            ' descriptions are read. A description that cannot be read does not
                            ' stop the add.
                            If AddColBol = True Then
                                Call ItemNonInventoryCollection.Add(ORItemRet)
                            End If
                            On Error Resume Next
                            ' The sales description is preferred. The single Desc of a
                            ' sales-or-purchase item is used when no sales description is found.
                            QBGetVal(ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase.SalesDesc, OpeningB, False, False, False, False)
                            If OpeningB = "" Then
                                QBGetVal(ItemNonInventoryRet.ORSalesPurchase.SalesOrPurchase.Desc, OpeningB, False, False, False, False)
                            End If
                            On Error GoTo ErrorRtn
                        Case ENORItemRet.orirItemSalesTaxRet
                            ItemSalesTaxRet = ORItemRet.ItemSalesTaxRet
                            RetObj = ORItemRet.ItemSalesTaxRet
                            ' For these item types only the collection add and ItemDesc are
                            ' handled here. Their name, list ID and fallback description are read
                            ' in the common block below.
                            If AddColBol = True Then
                                Call ItemSalesTaxCollection.Add(RetObj)
                            End If
                            QBGetVal(ItemSalesTaxRet.ItemDesc, OpeningB, False, False, False, False)
                        Case ENORItemRet.orirItemSalesTaxGroupRet
                            ItemSalesTaxGroupRet = ORItemRet.ItemSalesTaxGroupRet
                            RetObj = ORItemRet.ItemSalesTaxGroupRet
                            If AddColBol = True Then
                                Call ItemSalesTaxGroupCollection.Add(RetObj)
                            End If
                            QBGetVal(ItemSalesTaxGroupRet.ItemDesc, OpeningB, False, False, False, False)
                        Case ENORItemRet.orirItemSubtotalRet
                            ItemSubtotalRet = ORItemRet.ItemSubtotalRet
                            RetObj = ORItemRet.ItemSubtotalRet
                            If AddColBol = True Then
                                Call ItemSubTotalCollection.Add(RetObj)
                            End If
                            QBGetVal(ItemSubtotalRet.ItemDesc, OpeningB, False, False, False, False)
                        Case ENORItemRet.orirItemDiscountRet
                            ItemDiscountRet = ORItemRet.ItemDiscountRet
                            RetObj = ORItemRet.ItemDiscountRet
                            If AddColBol = True Then
                                Call ItemDiscountCollection.Add(RetObj)
                            End If
                            QBGetVal(ItemDiscountRet.ItemDesc, OpeningB, False, False, False, False)
                        Case ENORItemRet.orirItemPaymentRet
                            ItemPaymentRet = ORItemRet.ItemPaymentRet
                            RetObj = ORItemRet.ItemPaymentRet
                            If AddColBol = True Then
                                Call ItemPaymentCollection.Add(RetObj)
                            End If
                            QBGetVal(ItemPaymentRet.ItemDesc, OpeningB, False, False, False, False)

                    End Select

                    ' The all-items collection is filled only when no specific name was asked for,
                    ' so it keeps serving as the pick list.
                    If Len(pName) = 0 Then 'if no spec item to get then update the item collection for display/choosing 
                        If AddColBol = True Then
                            Call ItemCollection.Add(ORItemRet)
                        End If
                    End If
                    ' RetObj stays Nothing only for a return type that no case above handles. Such
                    ' an item is left out of pCol, the outputs and the record step.
                    If Not RetObj Is Nothing Then
                        pCol.Add(ORItemRet)
                        ' ListID and EditSequence are overwritten for each item. When a single
                        ' item is looked up by name or ID, they give the values needed to modify
                        ' that item.
                        pOutListID = RetObj.ListID.getValue
                        pOutEditSequence = RetObj.EditSequence.getValue
                        On Error Resume Next
                        Err.Clear()
                        tmpUN = ""
                        tmpUN = RetObj.Name.getValue
                        ' Subtotal items are named by Name only. Every other type takes FullName
                        ' when it is present.
                        If Not RetObj.Type.GetAsString() = "SubTotal" Then
                            If Not RetObj.FullName Is Nothing Then
                                tmpUN = RetObj.FullName.getValue
                            End If
                        End If
                        ' This fallback covers types whose case read no description. Types without
                        ' ORSalesPurchase raise an error here, which Resume Next absorbs.
                        If DescPurchase = "" Then  'start fix 1570
                            QBGetVal(RetObj.ORSalesPurchase.SalesOrPurchase.Desc, DescPurchase, False, False, False, False)
                        End If
                        If DescPurchase = "" Then  'start fix 1570
                            QBGetVal(RetObj.ORSalesPurchase.SalesAndPurchase.PurchaseDesc, DescPurchase, False, False, False, False)
                        End If
                        On Error GoTo ErrorRtn  'start fix 1570
                        ck = RetObj.Type.GetAsString()
                        pOutObj = RetObj
                    End If
' Every item with a RetObj reaches this point, including items skipped by the created-date check.
NextOR:
                    tmpUN = ""
                    If Not RetObj Is Nothing Then
                        On Error Resume Next
                        ' The name is taken from the full-name helper first, with Name as the
                        ' fallback. An item with no readable name is not recorded.
                        QBGetValFN(RetObj, tmpUN, False, False)
                        If tmpUN = "" Then
                            QBGetVal(RetObj.Name, tmpUN, False, False, False, False)
                        End If
                        On Error GoTo ErrorRtn
                        If tmpUN <> "" Then
                            ' A False result from AddItemToAR ends the whole query at once. Items
                            ' on later pages are not read, and t keeps its current value.
                            If AddItemToAR(tmpUN, ORItemRet, RetObj, ENORItemRet.orirItemServiceRet, False, ct, "") Then
                            Else
                                GoTo DoExit
                            End If
                        End If
                    End If
                    ' ct counts every item seen on every page, including filtered ones. It is the
                    ' position passed to AddItemToAR and the figure in the progress label. With
                    ' 250 items at 100 per page, the label shows 100, 200 and then 250.
                    ct = ct + 1
                Next
            End If
            ' The next page reuses the same request, switched to itContinue with the iterator ID
            ' from the last response. A non-paged query leaves the loop after its single response.
            If UsingIterateMode Then
                ItemQuery.iterator.SetValue(ENiterator.itContinue)
                ItemQuery.iteratorID.SetValue(sIteratorID)
                ItemQuery.ORListQuery.ListFilter.MaxReturned.SetValue(pIterationMax)
                FormMain.lblMsg.Text = "Getting Items, Done=" + Format(ct, FormatLarge)
                Call FormMain.lblMsg.Refresh()
            Else
                Exit Do
            End If
        Loop


        On Error GoTo ErrorRtn
        WhereAT = "IQS,  Loop Done "
' The function returns t, which becomes True once any response list has been processed. A query
' stopped or cancelled after the first page still returns True, so callers must check retB for a
' stop.
DoExit:
        Call fnDebug("Item Query Sub Exit " & t, 5, False, True, True)
        ItemQuerySubTI = t
        Exit Function

DoErr:
        ' The request and response XML are both written to the debug log so the failing query can
        ' be examined. The user is then shown a dialog and the function leaves through DoExit.
        Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf & "Error = " & StatusCode & " " & StatusMessage
        Call fnDebug(Msg, 5, False, True, True)
        Call fnDebug(RequestMsgSetI.ToXMLString(), 5, False, True, True)
        Call fnDebug(ResponseMsgSetI.ToXMLString(), 5, False, True, True)
        Call DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
        GoTo DoExit
ErrorRtn:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Query Sub TI err=" & Err.Number & " " & Erd
        ' In testing mode the debugger breaks and Resume re-runs the statement that failed.
        If MyTesting Then
            Debugger.Break()
            Resume
        End If
        ' An error for a field this SDK version does not support is skipped, and the code carries
        ' on at the next statement. This is also how the iterator check above learns that paging
        ' is unavailable.
        If Ern = qbErrNotInVer Then
            Resume Next
        End If
        Msg = "A problem with the Item Query is preventing this from being imported" & vbCrLf & Msg & "row=" & ExcelStub.Row & " " & WhereAT
        ' Any other error is reported with the import row and the WhereAT stage. retB is set to 2,
        ' and the function returns the current t through DoExit.
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & ExcelStub.Row & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        retB = 2
        Resume DoExit
        frm_MainF = Nothing

    End Function
End Module
