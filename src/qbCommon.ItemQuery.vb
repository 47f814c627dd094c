Imports Interop.QBFC13

Partial Module qbCommon


    '********************************************************************************************************
    Public Function ItemQuerySub(Optional ByVal pItem As String = "", Optional ByVal pActive As String = "" _
                                    , Optional ByVal pFromModDate As String = "" _
                                            , Optional ByVal pToModDate As String = "" _
                                            , Optional ByVal pFromModTime As String = "" _
                                            , Optional ByVal pToModTime As String = "" _
                                            , Optional ByVal pFromCreatedDate As String = "" _
                                            , Optional ByVal pToCreatedDate As String = "" _
                                            , Optional ByVal pItemType As Object = Nothing _
                                            , Optional ByVal pListIDAR As String() = Nothing _
                                            , Optional ByRef pRetObj As Object = Nothing _
                                            , Optional ByRef pOutItemOrir As ENORItemRet = -1 _
                                            , Optional ByRef pOutOrObj As Object = Nothing _
                                            , Optional ByRef pCol As Collection = Nothing _
                                            , Optional ByVal pUpdateItemVariable As Boolean = True _
                                            , Optional ByRef pOutReason As String = "") As Boolean
        Dim FoundCnt As Integer
        Dim gotSome As Boolean
        Dim ItemCount As Long
        Dim ItemCreatedDate As Date
        Dim j As Long
        Dim junk As String
        Dim k As Long
        Dim s As String

        ' pOutItemOrir starts at -9 so a caller can tell that no record was examined. Each record
        ' walked below overwrites it with that record's type, so after the loop it holds the type
        ' of the last record visited, even one later skipped by the created-date window.
        pOutItemOrir = -9
        pOutOrObj = Nothing
        ' This handler is armed before any QBFC call, so runtime errors from here on jump to
        ' OnErrGoTo. The two description reads below switch briefly to Resume Next and then re-arm
        ' this handler.
        On Error GoTo OnErrGoTo
        Dim thisForm As frmMain = FormMain
        ' The result is set from gotSome only at EndItemQuerySub. Any exit before the response
        ' detail is read therefore returns False.
        ItemQuerySub = False
        fnDebug("Item QuerySub entered " & pItem)
        ' k is reassigned by the ListID loop and by the inventory branch below, so this copy of
        ' the row counter does not survive past them.
        If CommonM.InCntWorkingOn >= 15 Then
            k = CommonM.InCntWorkingOn
        End If

        ' The shared collections are cleared only for a full-list query, with no name and no
        ' ListIDs. A query by name or by IDs adds onto whatever earlier calls left in them.
        ' Clearing happens before the connection is opened, so a full query that fails to connect
        ' leaves every collection empty.
        If Len(pItem) = 0 _
                AndAlso IsNothing(pListIDAR) Then
            Call CollectionClear(ItemCollection)
            Call CollectionClear(ItemInventoryCollection)
            Call CollectionClear(ItemNonInventoryCollection)
            Call CollectionClear(ItemServiceCollection)
            Call CollectionClear(ItemSalesTaxCollection)
            Call CollectionClear(ItemSalesTaxGroupCollection)
            Call CollectionClear(ItemOtherChargeCollection)
            Call CollectionClear(ItemPaymentCollection)
            Call CollectionClear(ItemGroupCollection)
            Call CollectionClear(ItemInventoryAssemblyCollection)
            Call CollectionClear(ItemDiscountCollection)
            Call CollectionClear(ItemSubTotalCollection)
        End If

        ' When the connection cannot be opened, the function returns False with pOutReason set and
        ' never touches the request set.
        If Not QBOpen("", "", 2, 1, True, "") Then
            pOutReason = "Cant open QuickBooks"
            GoTo EndItemQuerySub
        End If

        ' The request set is module-level and may still hold earlier requests, so it is emptied
        ' first to make this item query the only request. With roeStop, QuickBooks stops
        ' processing at the first failing request.
        RequestMsgSetI.ClearRequests()
        ' Modify the message to set the error handling behaviour in case of an error in QBFC
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        ItemQuery = RequestMsgSetI.AppendItemQueryRq()

        ' In QBFC, adding owner ID 0 asks for the public custom fields with each returned record.
        ' This is skipped when DoingQBOE is set.
        If Not DoingQBOE Then
            ItemQuery.OwnerIDList.Add("0")
        End If
        ' A name filter and the active-status filter are alternatives here. When pItem is given,
        ' pActive is ignored, and the query targets that one full name.
        If Len(pItem) > 0 Then
            ItemQuery.ORListQuery.FullNameList.Add(pItem)
        Else
            QBGetVal(ItemQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, False)
        End If
        ' Each supplied ListID is added to the query. An array with UBound -1 adds none. For three
        ' IDs, k runs 0 to 2.
        If Not IsNothing(pListIDAR) Then
            For k = 0 To UBound(pListIDAR)
                ItemQuery.ORListQuery.ListIDList.Add(pListIDAR(k))
            Next k
        End If

        ' The modified-date strings go through CDate, which parses them by the current culture. A
        ' string that cannot be parsed raises a runtime error, which goes to OnErrGoTo. The
        ' created-date bounds are not sent to QuickBooks; they are checked per record in the loop
        ' below.
        If Len(pFromModDate) > 0 Then
            ItemQuery.ORListQuery.ListFilter.FromModifiedDate.SetValue(CDate(pFromModDate))
        End If

        If Len(pToModDate) > 0 Then
            ItemQuery.ORListQuery.ListFilter.ToModifiedDate.SetValue(CDate(pToModDate))
        End If


        ' WhereAT is a progress marker. OnErrGoTo copies it into its message, so a failure can be
        ' placed at the step that raised it.
        WhereAT = "IQS, Do Rq"
        ' DoRequests sends the request set and blocks until QuickBooks returns the response set.
        ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)

        '*   Check immediately without going any further.
        '*
        If ResponseMsgSetI.ResponseList Is Nothing Then
            pOutReason = "Response list is nothing "
            GoTo EndItemQuerySub
        End If
        '*   The ResponseList contains a list of response (one response per request)
        '*   Get the first response in the response list
        '*
        Response = ResponseMsgSetI.ResponseList.GetAt(0)
        '*   Check the status code, info, and severity
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        ' This status text is replaced by the empty string set for each record, and by the error
        ' paths, so it is never shown as built here.
        Msg = "Item Query Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf

        ' The detail holds the list of returned records. The response type decides below whether
        ' the detail is read again.
        ORItemRetList = Response.Detail()
        ResponseType = Response.Type.GetValue()


        ' Any positive status other than 530 goes to the OnError block. That block exits quietly
        ' for the "none returned" codes and reports the rest. Status 0 and 530 continue to the
        ' record walk.
        If (StatusCode > 0) AndAlso (StatusCode <> 530) Then
            GoTo OnError
        End If

        If DoingQBOE AndAlso (StatusCode = 1030) Then ' Hint no object in this version return error 'IDS-056
            ' Hint no object in this version; treat it as if there was no return
            GoTo EndItemQuerySub
        End If

        WhereAT = "By J"
        FoundCnt = ORItemRetList.Count
        ORItemRet = ORItemRetList.GetAt(0)

        ' The detail is re-read only when the response is an item query response; otherwise the
        ' list read above stays in use.
        If ResponseType = ENResponseType.rtItemQueryRs Then
            '* Build you ORItemRet object
            ORItemRetList = Response.Detail()
        End If

        ' gotSome becomes True as soon as the detail list exists. The function therefore returns
        ' True even if every record is then dropped by the created-date window or falls into Case
        ' Else.
        If Not (ORItemRetList Is Nothing) Then
            WhereAT = "IQS, Got Some count=" & ORItemRetList.Count
            gotSome = True
            ' ItemCount counts every record visited, kept or skipped, and is written to the exit
            ' debug line.
            For j = 0 To ORItemRetList.Count - 1
                ItemCount = ItemCount + 1
                WhereAT = "Imte Ndx=" & j
                ' ItemObj is reset for each record. A kind that falls into Case Else therefore
                ' hands Nothing to pRetObj instead of the previous record's object.
                ItemObj = Nothing
                '*  To get individual Items, walk the ORItemRetList list
                ORItemRet = ORItemRetList.GetAt(j)
                ' A missing entry ends the walk at once. Records already gathered stay in the
                ' collections, and because gotSome is already True, the function returns True with
                ' pOutReason set.
                If ORItemRet Is Nothing Then
                    pOutReason = "Or ItemRet is nothing ndx=" & j
                    GoTo EndItemQuerySub
                End If

                Msg = ""

                '* Extract the actual Item from the return object
                ' Need to hit for Each object but cant
                WhereAT = "IQS, Check Types Ndx=" & j
                pOutItemOrir = ORItemRet.ortype
                WhereAT = "IQS, Check Types Ndx/type=" & j & "/" & pOutItemOrir

                ' Each branch copies the typed record into its module-level Ret variable and
                ' ItemObj, and may update the shared Item name. It then adds a line to Msg and
                ' appends to that kind's collection. Every kind except subtotal and service also
                ' applies the created-date window first.
                Select Case ORItemRet.ortype

                    Case ENORItemRet.orirItemSubtotalRet
                        WhereAT = "IQS, Check Types ST Ndx/type=" & j & "/" & pOutItemOrir
                        ItemSubTotalRet = ORItemRet.ItemSubtotalRet
                        ItemObj = ORItemRet.ItemSubtotalRet()

                    ' Service records are not checked against pFromCreatedDate or pToCreatedDate,
                    ' so they are collected whatever their creation time.
                    Case ENORItemRet.orirItemServiceRet ' 0
                        WhereAT = "IQS, Check Types Service Ndx/type=" & j & "/" & pOutItemOrir
                        ItemServiceRet = ORItemRet.ItemServiceRet
                        ItemObj = ORItemRet.ItemServiceRet()
                        ' FullName is preferred because, for a sub-item, it carries the parent
                        ' path joined by colons, such as "Parts:Bolt". Name is used only when
                        ' FullName is absent, and Item changes only when pUpdateItemVariable is
                        ' True.
                        If Not (ItemServiceRet.FullName() Is Nothing) Then
                            If pUpdateItemVariable Then Item = ItemServiceRet.FullName.GetValue()
                        Else
                            If pUpdateItemVariable Then Item = ItemServiceRet.Name.GetValue()
                        End If
                        s = ""
                        ' ORSalesPurchase holds either the sales-or-purchase branch or the
                        ' sales-and-purchase branch. Reading the wrong one fails, so errors are
                        ' ignored for this one read, and s stays empty when it fails.
                        On Error Resume Next
                        s = ItemServiceRet.ORSalesPurchase.SalesOrPurchase.Desc.GetValue()
                        On Error GoTo OnErrGoTo

                        Msg = Msg & vbCrLf _
                                & "ItemServiceRet: FullName = " & ItemObj.FullName.GetValue()

                        ' The tax code is read only for US files. The Nothing check prevents an
                        ' error on records that have no tax code.
                        If QBCountry = "US" Then
                            If Not (ItemServiceRet.SalesTaxCodeRef Is Nothing) Then
                                Msg = Msg _
                                        & ", SalesTaxCodeRef = " & ItemObj.SalesTaxCodeRef.FullName.GetValue()
                            End If
                        End If

                        ' different items have different sales & purchase info
                        WhereAT = "IQS, Check Types Service b4 Coll Ndx/type=" & j & "/" & pOutItemOrir
                        ' The service collection is created on first use if it does not exist yet.
                        If ItemServiceCollection Is Nothing Then ItemServiceCollection = New Collection
                        ItemServiceCollection.Add(ItemObj)
                        WhereAT = "IQS, Check Types Service done Ndx/type=" & j & "/" & pOutItemOrir

                    Case ENORItemRet.orirItemOtherChargeRet '2
                        WhereAT = "IQS, Check Types OC Ndx/type=" & j & "/" & pOutItemOrir
                        ItemOtherChargeRet = ORItemRet.ItemOtherChargeRet
                        ItemObj = ORItemRet.ItemOtherChargeRet()
                        If Not (ItemOtherChargeRet.FullName() Is Nothing) Then
                            If pUpdateItemVariable Then Item = ItemOtherChargeRet.FullName.GetValue()
                        Else
                            If pUpdateItemVariable Then Item = ItemOtherChargeRet.Name.GetValue()
                        End If

                        s = ""
                        On Error Resume Next
                        s = ItemOtherChargeRet.ORSalesPurchase.SalesOrPurchase.Desc.GetValue()
                        On Error GoTo OnErrGoTo

                        Msg = Msg & vbCrLf _
                                & "ItemotherchargeRet: FullName = " & ItemObj.FullName.GetValue()

                        If QBCountry = "US" Then
                            If Not (ItemObj.SalesTaxCodeRef Is Nothing) Then
                                Msg = Msg _
                                        & ", SalesTaxCodeRef = " & ItemObj.SalesTaxCodeRef.FullName.GetValue()
                            End If
                        End If

                        ' The creation time fills ItemCreatedDate for the window test. A date-only
                        ' bound converts to midnight, so a To bound with no time skips records
                        ' created later on that same day. A record created exactly at the From
                        ' bound is kept, because only strictly earlier ones are skipped.
                        QBGetVal(ItemOtherChargeRet.TimeCreated, ItemCreatedDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            ' A skipped record jumps to NextItemX, so it bypasses its collection,
                            ' ItemCollection, pOutOrObj and pRetObj.
                            If ItemCreatedDate < CDate(pFromCreatedDate) Then GoTo NextItemX
                        End If

                        If Len(pToCreatedDate) > 0 Then
                            If ItemCreatedDate > CDate(pToCreatedDate) Then GoTo NextItemX
                        End If
                        ' different items have different sales & purchase info
                        ItemOtherChargeCollection.Add(ItemObj)

                    Case ENORItemRet.orirItemInventoryRet ' 3 includes purchase
                        WhereAT = "IQS, Check Types Inv Ndx/type=" & j & "/" & pOutItemOrir
                        ItemInventoryRet = ORItemRet.ItemInventoryRet
                        ItemObj = ORItemRet.ItemInventoryRet()
                        If Not (ItemInventoryRet.FullName() Is Nothing) Then
                            If pUpdateItemVariable Then Item = ItemInventoryRet.FullName.GetValue()
                        Else
                            If pUpdateItemVariable Then Item = ItemInventoryRet.Name.GetValue()
                        End If
                        ' Qty is a shared variable that receives the on-hand quantity as text,
                        ' only when the record carries one.
                        If ItemInventoryRet.QuantityOnHand() IsNot Nothing Then Qty = ItemInventoryRet.QuantityOnHand.GetAsString()

                        If ItemInventoryRet.SalesDesc IsNot Nothing Then s = ItemInventoryRet.SalesDesc.GetValue()

                        Msg = Msg & vbCrLf _
                                & "ItemInventoryRet: FullName = " & ItemInventoryRet.FullName.GetValue()

                        If Not (ItemInventoryRet.QuantityOnHand() Is Nothing) Then
                            Msg = Msg _
                                    & ", QuantityOnHand = " & ItemObj.QuantityOnHand.GetAsString()
                        End If

                        ' different items have different sales & purchase info
                        s = ""
                        ' k is the position of the first colon in Item, and s becomes the text
                        ' before it. For "Parts:Bolt", k is 6 and s is "Parts". When
                        ' pUpdateItemVariable is False, Item still holds an earlier value here.
                        k = InStr(Item, ":")
                        If k > 0 Then
                            s = Left(Item, k - 1)    ' s = class ??? not used
                        End If

                        QBGetVal(ItemInventoryRet.TimeCreated, ItemCreatedDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If ItemCreatedDate < CDate(pFromCreatedDate) Then GoTo NextItemX
                        End If

                        If Len(pToCreatedDate) > 0 Then
                            If ItemCreatedDate > CDate(pToCreatedDate) Then GoTo NextItemX
                        End If

                        ItemInventoryCollection.Add(ItemObj)
                    Case ENORItemRet.orirItemNonInventoryRet '1
                        WhereAT = "IQS, Check Types NG Ndx/type=" & j & "/" & pOutItemOrir
                        ItemNonInventoryRet = ORItemRet.ItemNonInventoryRet
                        ItemObj = ORItemRet.ItemNonInventoryRet()
                        If Not (ItemNonInventoryRet.FullName() Is Nothing) Then
                            If pUpdateItemVariable Then Item = ItemNonInventoryRet.FullName.GetValue()
                        Else
                            If pUpdateItemVariable Then Item = ItemNonInventoryRet.Name.GetValue()
                        End If
                        Msg = Msg & vbCrLf _
                                & "ItemNonInventoryRet: FullName = " & ItemNonInventoryRet.FullName.GetValue()

                        QBGetVal(ItemNonInventoryRet.TimeCreated, ItemCreatedDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If ItemCreatedDate < CDate(pFromCreatedDate) Then GoTo NextItemX
                        End If

                        If Len(pToCreatedDate) > 0 Then
                            If ItemCreatedDate > CDate(pToCreatedDate) Then GoTo NextItemX
                        End If

                        ItemNonInventoryCollection.Add(ItemObj)
                    Case ENORItemRet.orirItemGroupRet '11
                        WhereAT = "IQS, Check Types G Ndx/type=" & j & "/" & pOutItemOrir
                        ItemGroupRet = ORItemRet.ItemGroupRet
                        ItemObj = ORItemRet.ItemGroupRet()
                        ' Group, discount, sales tax and sales tax group records are named by Name
                        ' only, with no FullName fallback.
                        If pUpdateItemVariable Then Item = ItemGroupRet.Name.GetValue()
                        Msg = Msg & vbCrLf _
                                & "ItemGroupRet: Name = " & ItemGroupRet.Name.GetValue()

                        QBGetVal(ItemGroupRet.TimeCreated, ItemCreatedDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If ItemCreatedDate < CDate(pFromCreatedDate) Then GoTo NextItemX
                        End If

                        If Len(pToCreatedDate) > 0 Then
                            If ItemCreatedDate > CDate(pToCreatedDate) Then GoTo NextItemX
                        End If

                        ItemGroupCollection.Add(ItemGroupRet)
                    Case ENORItemRet.orirItemDiscountRet '7
                        WhereAT = "IQS, Check Types D Ndx/type=" & j & "/" & pOutItemOrir
                        ItemDiscountRet = ORItemRet.ItemDiscountRet
                        ItemObj = ORItemRet.ItemDiscountRet()
                        If pUpdateItemVariable Then Item = ItemDiscountRet.Name.GetValue()
                        Msg = Msg & vbCrLf _
                                & "ItemDiscountRet: Name = " & ItemDiscountRet.Name.GetValue()

                        QBGetVal(ItemDiscountRet.TimeCreated, ItemCreatedDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If ItemCreatedDate < CDate(pFromCreatedDate) Then GoTo NextItemX
                        End If

                        If Len(pToCreatedDate) > 0 Then
                            If ItemCreatedDate > CDate(pToCreatedDate) Then GoTo NextItemX
                        End If

                        ItemDiscountCollection.Add(ItemDiscountRet)
                    Case ENORItemRet.orirItemSalesTaxRet '9
                        WhereAT = "IQS, Check Types Tax Ndx/type=" & j & "/" & pOutItemOrir
                        ItemSalesTaxRet = ORItemRet.ItemSalesTaxRet
                        ItemObj = ORItemRet.ItemSalesTaxRet()
                        If pUpdateItemVariable Then Item = ItemSalesTaxRet.Name.GetValue()
                        Msg = Msg & vbCrLf _
                                & "ItemSalesTaxRet: Name = " & ItemSalesTaxRet.Name.GetValue()

                        QBGetVal(ItemSalesTaxRet.TimeCreated, ItemCreatedDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If ItemCreatedDate < CDate(pFromCreatedDate) Then GoTo NextItemX
                        End If

                        If Len(pToCreatedDate) > 0 Then
                            If ItemCreatedDate > CDate(pToCreatedDate) Then GoTo NextItemX
                        End If

                        ItemSalesTaxCollection.Add(ItemObj)
                    Case ENORItemRet.orirItemSalesTaxGroupRet '10
                        WhereAT = "IQS, Check Types TaxG Ndx/type=" & j & "/" & pOutItemOrir
                        ItemSalesTaxGroupRet = ORItemRet.ItemSalesTaxGroupRet
                        ItemObj = ORItemRet.ItemSalesTaxGroupRet()
                        If pUpdateItemVariable Then Item = ItemSalesTaxGroupRet.Name.GetValue()
                        Msg = Msg & vbCrLf _
                                & "ItemGroupRet: Name = " & ItemSalesTaxGroupRet.Name.GetValue()

                        QBGetVal(ItemSalesTaxGroupRet.TimeCreated, ItemCreatedDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If ItemCreatedDate < CDate(pFromCreatedDate) Then GoTo NextItemX
                        End If

                        If Len(pToCreatedDate) > 0 Then
                            If ItemCreatedDate > CDate(pToCreatedDate) Then GoTo NextItemX
                        End If

                        ItemSalesTaxGroupCollection.Add(ItemObj)
                    Case ENORItemRet.orirItemInventoryAssemblyRet '4
                        WhereAT = "IQS, Check Types IA Ndx/type=" & j & "/" & pOutItemOrir
                        ItemInventoryAssemblyRet = ORItemRet.ItemInventoryAssemblyRet
                        ItemObj = ORItemRet.ItemInventoryAssemblyRet()

                        If Not (ItemInventoryAssemblyRet.FullName() Is Nothing) Then
                            If pUpdateItemVariable Then Item = ItemInventoryAssemblyRet.FullName.GetValue()
                        Else
                            If pUpdateItemVariable Then Item = ItemInventoryAssemblyRet.Name.GetValue()
                        End If
                        Msg = Msg & vbCrLf _
                                & "ItemInventoryAssemblyRet: FullName = " & ItemInventoryAssemblyRet.FullName.GetValue()

                        QBGetVal(ItemInventoryAssemblyRet.TimeCreated, ItemCreatedDate, False, False, False, False)

                        If Len(pFromCreatedDate) > 0 Then
                            If ItemCreatedDate < CDate(pFromCreatedDate) Then GoTo NextItemX
                        End If

                        If Len(pToCreatedDate) > 0 Then
                            If ItemCreatedDate > CDate(pToCreatedDate) Then GoTo NextItemX
                        End If

                        ItemInventoryAssemblyCollection.Add(ItemObj)
                    ' Record kinds not listed here, such as payment items, go into no per-type
                    ' collection. ItemPaymentCollection is cleared above but never filled by this
                    ' loop.
                    Case Else
                        WhereAT = "IQS, Check Types ELSE Ndx/type=" & j & "/" & pOutItemOrir
                End Select
                WhereAT = "IQS, Check Types end select ndx/type=" & j & "/" & pOutItemOrir

                ' pOutOrObj ends up holding the last record that passed the filters.
                pOutOrObj = ORItemRet

                ' Kept records go into ItemCollection for every query without a name, including a
                ' query by ListIDs. The collection is created on first use if it does not exist.
                If Len(pItem) = 0 Then
                    WhereAT = "IQS, Check Types end item = nil select ndx/type=" & j & "/" & pOutItemOrir
                    If ItemCollection Is Nothing Then ItemCollection = New Collection
                    ItemCollection.Add(ORItemRet)
                End If
                WhereAT = "IQS, Check Types After end item = nil select ndx/type=" & j & "/" & pOutItemOrir
                ' pRetObj receives the typed object of the last kept record, or Nothing when that
                ' record fell into Case Else.
                pRetObj = ItemObj
' Skipped records land here, which leaves pOutOrObj and pRetObj as the previous kept record set
' them.
NextItemX:
                WhereAT = "Next xx " & j
            Next j

            On Error GoTo OnErrGoTo
            ' After the For loop ends, j equals the record count. With three records, the debug
            ' line shows j as 3.
            fnDebug("IQS, Check Types end loop Ndx/type=" & j & "/" & pOutItemOrir)
        End If
        On Error GoTo OnErrGoTo

        If Len(junk) > 0 Then
            ' Continue on and create the item

        End If
        thisForm = Nothing

' Every path exits through here. The return value is gotSome, so failures before the walk return
' False, while failures during it return True with whatever was gathered. Callers need pOutReason
' as well as the result to tell these apart.
EndItemQuerySub:
        fnDebug("Item Query Sub Exit " & gotSome & " " & pOutReason & " Count=" & ItemCount & " " & StatusCode & " " & StatusMessage)
        ItemQuerySub = gotSome
        Exit Function

OnError:
        ' This block is reached from the status check, not from runtime errors. It therefore works
        ' from the QuickBooks status code and message, not from Err.
        WhereAT = "IQS, Item Err " & StatusCode & " " & StatusMessage
        If DoingQBOE AndAlso (StatusCode = 1030) Then ' Hint no object in this version return error 'IDS-056
            ' Hint no object in this version; treat it as if there was no return
            GoTo EndItemQuerySub
        End If
        ' These codes mean no records of this kind came back. The function exits with False and
        ' leaves pOutReason empty.
        If (StatusCode = 1) _
                Or (StatusCode = 500) _
                Or (StatusCode = 530) _
                Then
            ' No objects of this type returned
            GoTo EndItemQuerySub
        End If
        ' Any other status is logged together with the full request and response XML for
        ' diagnosis, stored in pOutReason, and shown to the user. The function then returns False,
        ' because gotSome was never set.
        Msg = "Item " & pItem & " could not be retrieved from QuickBooks" & vbCrLf _
                & "Error = " & StatusCode & " " & StatusMessage
        fnDebug(Msg)
        ' as there was an error in the operation nothing will be returned.
        If RequestMsgSetI IsNot Nothing Then
            Call fnDebug(RequestMsgSetI.ToXMLString())
            '* Display the request and response XML
        Else
            Call fnDebug("Request Msg Set i is nothing ")
        End If
        If ResponseMsgSetI IsNot Nothing Then
            Call fnDebug(ResponseMsgSetI.ToXMLString())
            '* Display the request and response XML
        Else
            Call fnDebug("Response Msg Set i is nothing ")
        End If
        pOutReason = Msg

        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        GoTo EndItemQuerySub

OnErrGoTo:
        ' The error number and description are captured first, because later calls can reset Err.
        ' The failing step's WhereAT is then folded into both the message and WhereAT itself.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Query Sub Err=" & Ern & " " & Erd & " " & WhereAT
        WhereAT = "IQS ErrX " & Erd & " " & WhereAT
        ' For these two error numbers, execution resumes at the statement after the one that
        ' failed, and the walk carries on.
        If (Ern = qbErrNotInVer) _
                Or (Ern = 1030) _
                Then
            ' Can get error code = 1030, message = "Select value is not one of the enumerations listed for this field."
            ' <item...><id>4026</id> </item> for filter lists
            ' Ern = 3170		Erd = "qb Item Query Error. Hint Search for 'Invalid COLUMN NAME SyncToken'. These can be ignored. "
            Resume Next
        End If
        ' In testing mode, the debugger breaks and Resume retries the statement that failed.
        If MyTesting Then
            Debugger.Break()
            Resume
        End If
        ' The English text is looked up from StatusCode, the last QuickBooks status, not from the
        ' runtime error number in Ern.
        Msg = QBGetEnglishMsg(CStr(StatusCode), 0, "", 0, "", False _
                              , "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, -8)
        ' The message names the import row being worked on and the record index j where the error
        ' happened.
        Msg = "Could not complete Item Query Row=" & CommonM.InCntWorkingOn & vbCrLf & Msg & " ndx=" & j
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        If MyTesting Then
            Debugger.Break()
            Resume
        End If
        ' Resume clears the error state and leaves through the common exit. An error raised
        ' mid-walk therefore returns True with the records gathered so far and pOutReason set.
        Resume EndItemQuerySub

    End Function


End Module
