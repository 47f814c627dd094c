Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.DateAndTime
Imports System.DirectoryServices
Imports Interop.QBFC13

Partial Module qbCommon
    ''' <summary>
    ''' Builds one item query, sends it through the session opened by QBOpen, either once or page by
    ''' page through an iterator, and walks every returned item. Each item is sorted by kind into
    ''' the module's item collections and into pCol. Returns True once at least one response page
    ''' with item detail has been processed. It stays False when the session cannot be opened or the
    ''' first response has no detail. The ByRef outputs describe only the last item walked, so they
    ''' matter mainly for single-item lookups by name or ListID.
    ''' </summary>
    Public Function ItemQuerySubNew(Optional ByVal pName As String = "", _
                              Optional ByVal pActive As ENActiveStatus = ENActiveStatus.asAll, _
                              Optional ByVal pFromModDate As String = "", _
                              Optional ByVal pToModDate As String = "", _
                              Optional ByVal pFromCreatedDate As String = "", _
                              Optional ByVal pToCreatedDate As String = "", _
                              Optional ByVal pNameType As String = "", _
                              Optional ByVal pListIDAR As Object = "", _
                              Optional ByVal pListID As String = "", _
                              Optional ByVal pReportErr As Boolean = False, _
                              Optional ByVal pUseIteration As Boolean = True, _
                              Optional ByVal pIterationMax As Short = 100, _
                              Optional ByRef pOutObj As Object = Nothing, _
                              Optional ByRef pOutOrObj As IORItemRet = Nothing, _
                              Optional ByRef pOutOrType As ENORItemRet = CType(-11, ENORItemRet), _
                              Optional ByVal pWriteXML As Boolean = False, _
                              Optional ByVal pFromModTime As String = "", _
                              Optional ByVal pToModTime As String = "", _
                              Optional ByVal pCol As Collection = Nothing, _
                                           Optional ByVal pDoAddColBol As Boolean = True, _
                              Optional ByVal pNameStartsWith As String = "", _
                              Optional ByVal pNameEndsWith As String = "", _
                              Optional ByVal pMatchCriteria As String = "", _
                              Optional ByVal pDoCol As Boolean = True, _
                              Optional ByVal pOrType As String = "", _
                              Optional ByRef pOutListID As String = "", _
                              Optional ByRef pOutEditSequence As String = "", _
                              Optional ByRef pOutReason As String = "") _
                              As Boolean

        ' pDoAddColBol indicates whether to clear and add to the collection

        On Error GoTo DoErr2

        Dim j As Integer
        Dim ErrReturn As String
        Dim hr As Integer

        ' Outputs are reset first so a caller never sees values left from an earlier call when the
        ' query exits early.
        pOutObj = Nothing
        pOutOrObj = Nothing
        pOutOrType = -91 ' easier to see than 0

        Dim UseIteration As Boolean
        Dim ck As String
        Dim ItemMax As Integer
        Dim msgerr As Boolean
        Dim WasCriteria As Boolean
        Dim IteratorID As String
        Dim OrType As String
        Dim i As Integer
        Dim t As Integer
        Dim cn As String
        Dim QtyOnHand As String
        Dim c As Integer
        Dim CreateDate As Date
        Dim ItemDescSales As String
        Dim qbIteration As Integer
        Dim ItemPurchaseRet As IItemPurchaseRet
        Dim ItemServiceRet As IItemServiceRet
        Dim ItemInventoryRet As IItemInventoryRet
        Dim ItemInventoryAssemblyRet As IItemInventoryAssemblyRet
        Dim ItemNonInventoryRet As IItemNonInventoryRet
        Dim ItemOtherChargeRet As IItemOtherChargeRet

        ' pCol is emptied before the session is even opened, so a failed call still leaves the
        ' caller's collection empty.
        CollectionClear(pCol)
        pOutListID = ""
        pOutEditSequence = ""

        ' Paging is used only when the caller allows it, DoingQBOE is False, and neither pName nor
        ' pListID narrows the query to one item; a single-item lookup is always sent as one
        ' request.
        UseIteration = False
        If pUseIteration = True Then
            If DoingQBOE = False Then ' only OE can fail due to too many
                Select Case pName
                    Case ""
                        Select Case pListID
                            Case ""
                                UseIteration = True
                        End Select
                End Select
            End If
        End If
        pOutReason = ""
        msgerr = False

        fnDebug("Item QuerySub New entered " & pName, 5, False, True, True)
        WasCriteria = False
        ' WasCriteria decides whether returned items are added to the per-kind collections. It can
        ' become True only for a broad query that is not an XML dump, and then it simply takes
        ' pDoAddColBol.
        If Len(pName) = 0 Then
            If Len(pListID) = 0 Then
                If pWriteXML = True Then
                Else
                    WasCriteria = pDoAddColBol
                    If pDoAddColBol Then
                    Else
                        ' With pDoAddColBol False the per-kind collections are emptied here, and
                        ' because WasCriteria is then False nothing is added back to them during
                        ' this call.
                        CollectionClear(ItemCollection)
                        CollectionClear(ItemInventoryAssemblyCollection)
                        CollectionClear(ItemInventoryCollection)
                        CollectionClear(ItemNonInventoryCollection)
                        CollectionClear(ItemServiceCollection)
                        CollectionClear(ItemOtherChargesCollection)
                        CollectionClear(ItemGroupCollection)
                        CollectionClear(ItemDiscountCollection)
                        CollectionClear(ItemPaymentCollection)
                        CollectionClear(ItemSalesTaxCollection)
                        CollectionClear(ItemSalesTaxGroupCollection)
                    End If
                End If
            End If

        End If

        ' On failure pOutReason already holds the reason from QBOpen, and the function returns
        ' False without any message box.
        If QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, pOutReason) = False Then GoTo GetOut2

        ' The request set is shared at module level, so earlier requests must be cleared or they
        ' would be sent again; roeContinue lets the set proceed past a failing request.
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue

        ItemQuery = RequestMsgSetI.AppendItemQueryRq()

        ' Only one way of selecting items is used, checked in this order: one ListID, a ListID
        ' array, an exact full name, a name range, a match criterion, modification dates, and
        ' finally active status. Once an earlier criterion applies, later ones are ignored; for
        ' example pName together with pFromModDate queries by name only.
        If Len(pListID) Then
            ItemQuery.ORListQuery.ListIDList.Add(pListID)
        Else
            ' Each element of pListIDAR from index 0 to its upper bound becomes a ListID in the
            ' same request.
            If IsArray(pListIDAR) Then
                msgerr = True

                For j = 0 To UBound(pListIDAR)
                    ItemQuery.ORListQuery.ListIDList.Add(pListIDAR(j))
                Next j
            Else
                ' An exact full-name lookup is used only when no match criterion is given; with
                ' pMatchCriteria set, the name goes through the name filter branch below instead.
                If Len(pName) <> 0 AndAlso Len(pMatchCriteria) = 0 Then
                    ItemQuery.ORListQuery.FullNameList.Add(pName)
                Else
                    ' Either bound may be empty; QBSetVal then receives the empty string for the
                    ' missing one.
                    If Len(pNameStartsWith) Or Len(pNameEndsWith) Then
                        QBSetVal(ItemQuery.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.FromName, pNameStartsWith, False, False, False, "", False, False, "")
                        QBSetVal(ItemQuery.ORListQuery.ListFilter.ORNameFilter.NameRangeFilter.ToName, pNameEndsWith, False, False, False, "", False, False, "")
                    Else

                        ' The criterion arrives as text and is converted with CInt, so it must be
                        ' a numeric string or the conversion raises an error that goes to DoErr2.
                        If Len(pMatchCriteria) <> 0 AndAlso Len(pName) <> 0 Then
                            ItemQuery.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(CInt(pMatchCriteria))
                            ItemQuery.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(pName)
                        Else
                            ' pFromModTime and pToModTime are only tested for being non-empty. The
                            ' time of day itself must already be inside pFromModDate or
                            ' pToModDate, which is reformatted to yyyy-MM-dd HH:mm:ss and parsed
                            ' back, so that SetValue is called with False instead of True.
                            If Len(pFromModDate) Or Len(pToModDate) Then
                                If Len(pFromModTime) Then
                                    OrType = Format(CDate(pFromModDate), "yyyy-MM-dd HH:mm:ss")
                                    ItemQuery.ORListQuery.ListFilter.FromModifiedDate.SetValue(CDate(OrType), False)
                                Else
                                    If Len(pFromModDate) <> 0 Then
                                        ItemQuery.ORListQuery.ListFilter.FromModifiedDate.SetValue(CDate(pFromModDate), True)
                                    End If
                                End If
                                If Len(pToModTime) Then
                                    OrType = Format(CDate(pToModDate), "yyyy-MM-dd HH:mm:ss")
                                    ItemQuery.ORListQuery.ListFilter.ToModifiedDate.SetValue(CDate(OrType), False)
                                Else
                                    If Len(pToModDate) <> 0 Then
                                        ItemQuery.ORListQuery.ListFilter.ToModifiedDate.SetValue(CDate(pToModDate), True)
                                    End If
                                End If

                            Else
                                ' Active status is a fallback filter for a query with no other
                                ' criterion, and it is set only when DoingQBOE is False.
                                If DoingQBOE = False Then
                                    QBSetVal(ItemQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Ern is cleared so the check below can tell whether setting the iterator raised an error.
        ' For qbErrNotInVer, DoErr2 resumes on the next line and leaves Ern non-zero, so a version
        ' without iterators falls back to one unpaged request.
        If UseIteration = True Then
            Ern = 0
            ItemQuery.iterator.SetValue(ENiterator.itStart)
            If Ern = 0 Then
                If Ern = 0 Then
                    ' MaxReturned is the page size; with the default of 100, at most 100 items
                    ' come back per pass.
                    ItemQuery.ORListQuery.ListFilter.MaxReturned.SetValue(CInt(pIterationMax))
                End If
            Else
                UseIteration = False
            End If
        End If

        ' i starts at 1 only so the loop body runs once. After each paged response it holds the
        ' number of items still waiting, and the loop ends when that reaches 0.
        IteratorID = ""
        i = 1
        Do While Not i = 0
            If DoingQBOE = True Then
            Else
                ' The request is rebuilt before every later page, so the owner ID has to be added
                ' on each pass rather than once.
                ItemQuery.OwnerIDList.Add("0")      ' get qb data
            End If
            ResponseMsgSetI = Nothing
            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)

            ' Only one request is appended to the set, so the first response is the only one read.
            Response = ResponseMsgSetI.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity

            Msg = Response.Type.GetAsString & " Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf


            ORItemRetList = Response.Detail
            ResponseType = Response.Type.GetValue
            ' When DoingQBOE is True, paging is switched off here, which makes the Exit Do below
            ' end the loop after this single response.
            If UseIteration = True Then
                If DoingQBOE = False Then
                    IteratorID = Response.iteratorID
                    i = Response.iteratorRemainingCount
                Else
                    UseIteration = False
                End If
            End If
            ' When DoingQBOE is True, QBErrOETooMany is only a warning and the partial list is
            ' still walked, while any other positive status except 530 abandons the query through
            ' GetOut1. Otherwise the status code is not checked here, and only a missing detail
            ' list stops the walk.
            If DoingQBOE = True Then
                If StatusCode = QBErrOETooMany Then ' too many
                    Msg = "Too many Items to get - only these will be used" & vbCrLf & Msg
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                Else
                    If StatusCode <> 530 Then
                        If StatusCode > 0 Then
                            GoTo GetOut1
                        End If
                    End If
                End If
            End If
            ' A response without detail, such as a query that matched nothing, goes to GetOut1,
            ' where the status decides whether it is reported.
            If ORItemRetList Is Nothing Then GoTo GetOut1
            ItemMax = ORItemRetList.Count
            ORItemRet = ORItemRetList.GetAt(0)
            If (ResponseType = 1023) Then
                ORItemRetList = Response.Detail
            End If
            If ORItemRetList Is Nothing Then
                GoTo GetOut1
            End If
            ' Set on the first page that reaches this point and never reset on the normal path, so
            ' a later page ending at GetOut1 with status 1 or 500 still returns True.
            ItemQuerySubNew = True


            For c = 0 To ORItemRetList.Count - 1
                ' t counts every returned item across all pages, including those later skipped by
                ' the created-date bounds; three full pages of 100 give t = 300.
                t = t + 1
                ORItemRet = ORItemRetList.GetAt(c)
                Msg = ""
                ck = ""
                ItemObj = Nothing
                ' These outputs are overwritten for every item, so after the loop they hold the
                ' last item of the last page.
                pOutOrObj = ORItemRet
                pOutOrType = ORItemRet.ortype
                Select Case ORItemRet.ortype
                    Case ENORItemRet.orritItemServiceRet
                        ItemServiceRet = ORItemRet.ItemServiceRet
                        ItemObj = ORItemRet.ItemServiceRet
                        ' FullName is preferred so sub-items are keyed with their parent path;
                        ' Name is used when FullName is absent.
                        If Not ItemServiceRet.FullName Is Nothing Then
                            ck = ItemServiceRet.FullName.GetValue
                        Else
                            ck = ItemServiceRet.Name.GetValue
                        End If
                        OrType = ""
                        ' The description is read under Resume Next because the item may carry its
                        ' sales and purchase data in a different branch. In that case this path
                        ' fails and OrType stays empty instead of aborting the query.
                        On Error Resume Next
                        OrType = ItemServiceRet.ORSalesPurchase.SalesOrPurchase.Desc.GetValue
                        On Error GoTo DoErr2
                        Msg = Msg & vbCrLf & "ItemServiceRet: FullName = " & ItemServiceRet.FullName.GetValue
                        If Not ItemServiceRet.SalesTaxCodeRef Is Nothing Then
                            Msg = Msg & ", SalesTaxCodeRef = " & ItemServiceRet.SalesTaxCodeRef.FullName.GetValue
                        End If

                        If WasCriteria Then
                            ItemServiceCollection.Add(ORItemRet.ItemServiceRet)
                        End If
                    Case ENORItemRet.orritItemInventoryRet
                        ItemInventoryRet = ORItemRet.ItemInventoryRet
                        ItemObj = ORItemRet.ItemInventoryRet
                        If Not ItemInventoryRet.FullName Is Nothing Then
                            ck = ItemInventoryRet.FullName.GetValue
                        Else
                            ck = ItemInventoryRet.Name.GetValue
                        End If
                        If Not ItemInventoryRet.QuantityOnHand Is Nothing Then
                            QtyOnHand = ItemInventoryRet.QuantityOnHand.GetAsString
                        End If
                        If Not ItemInventoryRet.SalesDesc Is Nothing Then
                            ItemDescSales = ItemInventoryRet.SalesDesc.GetValue
                        End If
                        Msg = Msg & vbCrLf & "ItemInventoryRet: FullName = " & ItemInventoryRet.FullName.GetValue
                        If Not ItemInventoryRet.QuantityOnHand Is Nothing Then
                            Msg = Msg & ", QuantityOnHand = " & ItemInventoryRet.QuantityOnHand.GetAsString
                        End If
                        OrType = ""
                        ' OrType takes the parent part of the full name, up to the first colon;
                        ' for "Parts:Bolt" InStr gives 6 and Left returns "Parts". Without a colon
                        ' it stays empty.
                        j = InStr(ck, ":")
                        If j > 0 Then
                            OrType = Left(ck, j - 1)
                        End If
                        QBGetVal(ItemInventoryRet.TimeCreated, CreateDate, False, False, False, False)

                        ' The created-date bounds are applied here, after the items are returned,
                        ' and only to inventory, assembly, non-inventory, group and other-charge
                        ' items. Each bound is parsed with CDate. An item outside the bounds jumps
                        ' to NextItemRet, skipping the collections and the ListID and EditSequence
                        ' outputs, though it was already counted in t.
                        If Len(pFromCreatedDate) > 0 Then
                            If CreateDate < CDate(pFromCreatedDate) Then
                                GoTo NextItemRet
                            End If
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If CreateDate > CDate(pToCreatedDate) Then
                                GoTo NextItemRet
                            End If
                        End If
                        If WasCriteria Then
                            ItemInventoryCollection.Add(ORItemRet.ItemInventoryRet)
                        End If
                    Case ENORItemRet.orritItemInventoryAssemblyRet
                        ItemInventoryAssemblyRet = ORItemRet.ItemInventoryAssemblyRet
                        ItemObj = ORItemRet.ItemInventoryAssemblyRet
                        If Not ItemInventoryAssemblyRet.FullName Is Nothing Then
                            ck = ItemInventoryAssemblyRet.FullName.GetValue
                            ' ItemFN takes the full name only for assembly items that have one;
                            ' otherwise it keeps its previous value.
                            ItemFN = ck
                        Else
                            ck = ItemInventoryAssemblyRet.Name.GetValue
                        End If
                        If Not ItemInventoryAssemblyRet.QuantityOnHand Is Nothing Then
                            QtyOnHand = ItemInventoryAssemblyRet.QuantityOnHand.GetAsString
                        End If

                        If Not ItemInventoryAssemblyRet.SalesDesc Is Nothing Then
                            ItemDescSales = ItemInventoryAssemblyRet.SalesDesc.GetValue
                        End If
                        Msg = Msg & vbCrLf & "ItemInventoryAssemblyRet: FullName = " & ItemInventoryAssemblyRet.FullName.GetValue
                        If Not ItemInventoryAssemblyRet.QuantityOnHand Is Nothing Then
                            Msg = Msg & ", QuantityOnHand = " & ItemInventoryAssemblyRet.QuantityOnHand.GetAsString
                        End If
                        OrType = ""
                        j = InStr(ck, ":")
                        If j > 0 Then
                            OrType = Left(ck, j - 1)
                        End If
                        QBGetVal(ItemInventoryAssemblyRet.TimeCreated, CreateDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If CreateDate < CDate(pFromCreatedDate) Then
                                GoTo NextItemRet
                            End If
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If CreateDate > CDate(pToCreatedDate) Then
                                GoTo NextItemRet
                            End If
                        End If
                        If WasCriteria Then
                            ItemInventoryAssemblyCollection.Add(ORItemRet.ItemInventoryAssemblyRet)
                        End If

                    Case ENORItemRet.orritItemNonInventoryRet
                        ItemNonInventoryRet = ORItemRet.ItemNonInventoryRet
                        ItemObj = ORItemRet.ItemNonInventoryRet
                        If Not ItemNonInventoryRet.FullName Is Nothing Then
                            ck = ItemNonInventoryRet.FullName.GetValue
                        Else
                            ck = ItemNonInventoryRet.Name.GetValue
                        End If
                        Msg = Msg & vbCrLf & "ItemNonInventoryRet: FullName = " & ItemNonInventoryRet.FullName.GetValue
                        QBGetVal(ItemNonInventoryRet.TimeCreated, CreateDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If CreateDate < CDate(pFromCreatedDate) Then
                                GoTo NextItemRet
                            End If
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If CreateDate > CDate(pToCreatedDate) Then
                                GoTo NextItemRet
                            End If
                        End If
                        If WasCriteria Then
                            ItemNonInventoryCollection.Add(ORItemRet.ItemNonInventoryRet)
                        End If

                    Case ENORItemRet.orritItemGroupRet
                        ItemGroupRet = ORItemRet.ItemGroupRet
                        ItemObj = ORItemRet.ItemGroupRet
                        ' Group items are keyed by Name alone, with no FullName check.
                        ck = ItemGroupRet.Name.GetValue
                        Msg = Msg & vbCrLf & "ItemGroupRet: Name = " & ck
                        QBGetVal(ItemGroupRet.TimeCreated, CreateDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If CreateDate < CDate(pFromCreatedDate) Then
                                GoTo NextItemRet
                            End If
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If CreateDate > CDate(pToCreatedDate) Then
                                GoTo NextItemRet
                            End If
                        End If
                        If WasCriteria Then
                            ItemGroupCollection.Add(ORItemRet.ItemGroupRet)
                        End If

                    Case ENORItemRet.orritItemOtherChargeRet
                        ItemOtherChargeRet = ORItemRet.ItemOtherChargeRet
                        ItemObj = ORItemRet.ItemOtherChargeRet
                        If Not ItemOtherChargeRet.FullName Is Nothing Then
                            ck = ItemOtherChargeRet.FullName.GetValue
                        Else
                            ck = ItemOtherChargeRet.Name.GetValue
                        End If
                        OrType = ""
                        On Error Resume Next
                        OrType = ItemOtherChargeRet.ORSalesPurchase.SalesOrPurchase.Desc.GetValue
                        On Error GoTo DoErr2
                        Msg = Msg & vbCrLf & "ItemotherchargeRet: FullName = " & ItemOtherChargeRet.FullName.GetValue
                        If Not ItemOtherChargeRet.SalesTaxCodeRef Is Nothing Then
                            Msg = Msg & ", SalesTaxCodeRef = " & ItemOtherChargeRet.SalesTaxCodeRef.FullName.GetValue
                        End If
                        QBGetVal(ItemOtherChargeRet.TimeCreated, CreateDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If CreateDate < CDate(pFromCreatedDate) Then
                                GoTo NextItemRet
                            End If
                        End If
                        If Len(pToCreatedDate) > 0 Then
                            If CreateDate > CDate(pToCreatedDate) Then
                                GoTo NextItemRet
                            End If
                        End If

                        If WasCriteria Then
                            ItemOtherChargesCollection.Add(ORItemRet.ItemOtherChargeRet)
                        End If

                    Case ENORItemRet.orritItemSubtotalRet
                        ItemSubTotalRet = ORItemRet.ItemSubtotalRet
                        ItemObj = ORItemRet.ItemSubtotalRet
                        If WasCriteria Then
                            ' Subtotal items are added to ItemServiceCollection, as no separate
                            ' subtotal collection is filled here.
                            ItemServiceCollection.Add(ORItemRet.ItemSubtotalRet)
                        End If

                    Case ENORItemRet.orritItemSalesTaxRet
                        ItemSalesTaxRet = ORItemRet.ItemSalesTaxRet
                        ItemObj = ORItemRet.ItemSalesTaxRet
                        If WasCriteria Then
                            ItemSalesTaxCollection.Add(ORItemRet.ItemSalesTaxRet)
                        End If

                    Case ENORItemRet.orritItemSalesTaxGroupRet
                        ItemSalesTaxGroupRet = ORItemRet.ItemSalesTaxGroupRet
                        ItemObj = ORItemRet.ItemSalesTaxGroupRet
                        If WasCriteria Then
                            ItemSalesTaxGroupCollection.Add(ORItemRet.ItemSalesTaxGroupRet)
                        End If

                    Case ENORItemRet.orritItemDiscountRet
                        ItemDiscountRet = ORItemRet.ItemDiscountRet
                        ItemObj = ORItemRet.ItemDiscountRet
                        If WasCriteria Then
                            ItemDiscountCollection.Add(ORItemRet.ItemDiscountRet)
                        End If

                    Case ENORItemRet.orritItemPaymentRet
                        ItemPaymentRet = ORItemRet.ItemPaymentRet
                        ItemObj = ORItemRet.ItemPaymentRet
                        If WasCriteria Then
                            ItemPaymentCollection.Add(ORItemRet.ItemPaymentRet)
                        End If

                End Select
                ' ItemObj is late-bound, so ListID and EditSequence are read the same way for
                ' every item kind. A kind with no case above leaves ItemObj Nothing, and the
                ' ListID and EditSequence outputs then keep the previous item's values.
                pOutObj = ItemObj
                If Not ItemObj Is Nothing Then
                    EditSequence = ItemObj.EditSequence.GetValue
                    ListID = ItemObj.ListID.GetValue
                    pOutListID = ListID
                    pOutEditSequence = EditSequence
                End If
                ' Only a broad query, with neither pName nor pListID, adds the ret objects to pCol
                ' or ItemCollection.
                If Len(pName) = 0 Then
                    If Len(pListID) = 0 Then
                        If Not IsNothing(pCol) Then
                            pCol.Add(ORItemRet) ' you can still modify this item
                        Else
                            If Len(pName) = 0 Then
                                If IsNothing(pListIDAR) Then
                                    If IsNothing(pCol) Then
                                        ItemCollection.Add(ORItemRet)
                                    End If
                                End If
                            End If
                        End If

                        ' ItemCollection receives the ret of every broad query whenever the
                        ' collection exists, whether or not pCol was supplied.
                        If Not ItemCollection Is Nothing AndAlso Not (IsNothing(pCol) AndAlso IsNothing(pListIDAR)) Then
                            ItemCollection.Add(ORItemRet)
                        End If
                    End If
                End If
NextItemRet:
            Next c
            ' Each response is dumped to its own file under ProdPath, numbered by pass: Items1.XML
            ' for the first, Items2.XML for the second.
            If pWriteXML Then
                qbIteration = qbIteration + 1
                OrType = ProdPath & "Items" & qbIteration & ".XML"
                XMLDeb(ResponseMsgSetI.ToXMLString, False, "", OrType) ' write items to xml 
            End If

            ' The next page needs a fresh request. Only the iterator ID from the last response and
            ' the page size are set; the filters chosen before the first page are not repeated.
            If UseIteration = True Then
                RequestMsgSetI.ClearRequests()
                ' From here on roeStop is used instead of the roeContinue set for the first page.
                RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
                ItemQuery = RequestMsgSetI.AppendItemQueryRq()
                ItemQuery.iterator.SetValue(ENiterator.itContinue)
                ItemQuery.iteratorID.SetValue(IteratorID) ' get the next ones
                ItemQuery.ORListQuery.ListFilter.MaxReturned.SetValue(CInt(pIterationMax))

                ' The splash label shows the items so far, the items remaining and the last key.
                ' Errors from the form are ignored so that a progress update cannot abort the
                ' query.
                If MainComplete = False Then
                    On Error Resume Next
                        frmSplash.lblMsg.Text = "Getting Items Cnt=" & Format$(t, "#,###,##0") & ", togo=" & Format$(i, "#,###,##0") & " doing now Item=" & ck
                    On Error GoTo DoErr2
                End If
            Else
                ' Without paging the loop runs exactly once.
                Exit Do
            End If
        Loop
        On Error GoTo DoErr2
        If Len(cn) Then
        End If

        fnDebug("Item Query Sub Exit", 5, False, True, True)
        If MyTesting Then
        End If
        ' The normal path always leaves this text in pOutReason.
        pOutReason = "B4 Item Error"

        GoTo GetOut2
' The request and response XML are logged first so the failing exchange can be inspected.
GetOut1:
        If MyTesting Then
        End If
        fnDebug(RequestMsgSetI.ToXMLString, 5, False, True, True)

        fnDebug(ResponseMsgSetI.ToXMLString, 5, False, True, True) ' diags

        ' Status codes 1 and 500 are only recorded in pOutReason and never shown, and the return
        ' value is not changed on this path.
        If StatusCode = 1 Or StatusCode = 500 Then
            pOutReason = "Status Code " & StatusCode & " " & StatusMessage
        Else
            ' A named lookup shows its own message box only when pReportErr is True. A broad query
            ' passes the status line built above to DoErrorsNoReturn, also only when pReportErr is
            ' True.
            If Len(pName) > 0 Then
                If pReportErr <> False Then
                    Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf & "Error = " & StatusCode & " " & StatusMessage
                    fnDebug(Msg, 5, False, True, True)
                    retB = MyMsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2", Nothing, Nothing) ' doing a query
                End If
            Else
                If pReportErr Then
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                End If
            End If
            ItemQuerySubNew = False
        End If
' Every exit, normal or not, passes through this log line, which records the result, the reason,
' the item count t and the last status.
GetOut2:
        fnDebug("Item Query Sub New Exit " & CStr(ItemQuerySubNew) & " " & pOutReason & " count=" & CStr(t) & " " & CStr(StatusCode) & " " & StatusMessage, 5, False, True, True)
        Exit Function
' Ern is shared with the iterator check above, which reads it after a resumed qbErrNotInVer to
' decide whether paging is possible.
DoErr2:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Item Query Sub New Err " & Ern & " hex (" & Hex(Ern) & ") " & Erd
        ' When MyTesting is True the debugger stops and Resume retries the failing line, except
        ' for communication errors, which fall through to the normal handling.
        If MyTesting = True Then
            If Ern <> qbErrCommErr Then
                If Ern = qbErrNotInVer Then
                    Resume Next
                End If
                Stop
                Resume
            End If
        End If
        ' Outside testing, qbErrNotInVer does not end the query: execution continues with the next
        ' line, which is how the iterator fallback works.
        If Ern = qbErrNotInVer Then
            Resume Next
        End If

        ' For communication errors the response XML, if one arrived, is logged to show how far the
        ' exchange got.
        If Ern = qbErrCommErr Then
            fnDebug("Item Query Problem Comm with QuickBooks " & vbCrLf & Msg, 5, False, True, True)
            If ResponseMsgSetI Is Nothing Then
                fnDebug("ResponseMsgSetI is nothing", 5, False, True, True)
            Else
                fnDebug(ResponseMsgSetI.ToXMLString, 5, False, True, True)
            End If
        End If
        If Ern = qbErrOENoConn Then
        End If

        fnDebug(Msg, 5, False, True, True)
        If RequestMsgSetI Is Nothing Then
            fnDebug("RequestMsgSetI is nothing ", 5, False, True, True)
        Else
            fnDebug(RequestMsgSetI.ToXMLString, 5, False, True, True)
        End If
        ' Every other error is logged together with the request XML, returned in pOutReason and
        ' shown to the user.
        pOutReason = Msg
        MyMsgBox(Msg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "IIFImporter2", Nothing, Nothing)
        ' Resume GetOut2 clears the error state and leaves through the shared exit log. The return
        ' value stays as it was, so an error after a processed page still returns True.
        Resume GetOut2

    End Function

End Module
