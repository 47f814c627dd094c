Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Module aIIFImporterM


    'This module has the code for processing our invoices.
    'You can use item sales tax invoice line subroutine to write lines
    'but these account and item definitions have to be added or edited before hand
    'similarly, the Customers, because of the shipping address has to exist or be defined
    'before hand. There are edit and add routines for these entities in qbCommon


    Private Bailed As Boolean
    Private SavedValue As Short


    ''' <summary>
    ''' Builds one subtotal-item add request from the current import record and sends it. The new
    ''' item is recorded in the item collections. If the name is already in use (status 3100) and
    ''' add-and-replace is checked, the existing item is modified with the record's fields instead.
    ''' Returns True only when the add or the modify succeeded.
    ''' </summary>
    Public Function ItemSubTotalAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object) As Boolean
        Dim N As Int16
        Dim NdxMax As Integer
        Dim ExistingItemName As String
        Dim ItemEditSequence As String
        Dim WasSuccessful As Boolean

        ItemSubTotalAddSubIIF = False
        WasSuccessful = False

        ModName = "Item SubTotal Add Sub IIF"
        Dim ItemAdded As Boolean
        Dim TxnID As String

        'Opening
        qbCommon.QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        'set error trap to returning warning status if execution fails
        qbCommon.RequestMsgSetI.ClearRequests()
        ' With roeStop, the message set stops at the first failing request, so the single response
        ' read below reflects this add.
        qbCommon.RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop

        On Error GoTo ERROR_ROUTINE
        ' The name comes through sNdxAR while the description below uses the caller's pNdxAR, so
        ' both index tables must map this record's layout.
        qbCommon.ItemSubTotalAdd = qbCommon.RequestMsgSetI.AppendItemSubtotalAddRq

        qbCommon.ItemParentName = ""
        ' A nested name is split at its last colon. For "Buildings:Garage" (length 16), the loop
        ' scans down from 15, stops at 10, and gives parent "Buildings" and name "Garage". "A:B:C"
        ' gives parent "A:B" and name "C".
        qbCommon.ItemName = pFlds(sNdxAR(pgmFName))
        'need to test for whether item name has a parent
        'if it does, separate out
        'it is in the form of Buildings:Garage

        For NdxMax = Len(qbCommon.ItemName) - 1 To 1 Step -1
            ' Mid is 1-based, so NdxMax is the colon's character position. With no colon the loop
            ' ends with NdxMax at 0, and the name is kept whole.
            If Mid(qbCommon.ItemName, NdxMax, 1) = ":" Then
                Exit For
            End If
        Next
        ' A name of 0 or 1 characters never enters the loop, which leaves NdxMax at -1 or 0, so it
        ' is never split.
        If NdxMax > 0 Then
            'chop into parent and name
            qbCommon.ItemParentName = Left(qbCommon.ItemName, NdxMax - 1)
            qbCommon.ItemName = Mid(qbCommon.ItemName, NdxMax + 1)
        End If

        'don't really need parent as long as there no need to create on the fly
        qbCommon.ItemSubTotalAdd.Name.SetValue(qbCommon.ItemName)

        If Not qbCommon.DoingQBOE Then qbCommon.ItemSubTotalAdd.IsActive.SetValue(True)

        ' Description is taken from the caller's field array through the fDESC index.
        QBSetVal(qbCommon.ItemSubTotalAdd.ItemDesc, pFlds(pNdxAR(fDESC)), False, False, False, "", False, False, "")

        ItemAdded = False

        'just to let things quiet down, Do Item Rets
        qbCommon.ResponseMsgSetI = qbCommon.QBSessionManager.DoRequests(qbCommon.RequestMsgSetI)

        ' From here on, runtime errors are no longer trapped by ERROR_ROUTINE and propagate to the
        ' caller.
        On Error GoTo 0
        ' Only one request was appended, so the first response is the only one examined.
        qbCommon.Response = qbCommon.ResponseMsgSetI.ResponseList.GetAt(0)
        qbCommon.ItemObj = Nothing
        qbCommon.ItemType = ""

        Msg = "Status: Code = " & qbCommon.Response.StatusCode & ", Message = " & qbCommon.Response.StatusMessage & ", Severity = " & qbCommon.Response.StatusSeverity & vbCrLf
        qbCommon.StatusCode = qbCommon.Response.StatusCode
        qbCommon.StatusMessage = qbCommon.Response.StatusMessage
        ' Status 530 is handled the same as 0, and the returned item detail is kept.
        If qbCommon.Response.StatusCode = 0 Or qbCommon.StatusCode = 530 Then
            'success
            WasSuccessful = True
            qbCommon.ItemObj = Nothing
            qbCommon.ItemType = ""
            qbCommon.ItemObj = qbCommon.Response.Detail
            qbCommon.ItemType = ENORItemRet.oriItemSubtotalRet

            ' The returned item goes into both the general and the subtotal collections so later
            ' lookups by name can find it without querying again.
            qbCommon.ItemCollection.Add(qbCommon.ItemObj, Key:=Nothing)
            qbCommon.ItemSubTotalCollection.Add(qbCommon.ItemObj, Key:=Nothing)

        Else
            'error occurred
            fnDebug(Msg, 5, False, True, True)
            ' Request and response XML are written to the debug log so the rejected request can be
            ' inspected.
            fnDebug("ResponseXML " & qbCommon.ResponseMsgSetI.ToXMLString(), 5, False, True, True)
            fnDebug("RequestXML " & qbCommon.RequestMsgSetI.ToXMLString(), 5, False, True, True)
            ' retB receives the raw status code for the caller to inspect.
            retB = qbCommon.Response.StatusCode
            'control should have returned to calling program
            If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then

                ' The modify path is taken only when the message says "already in use" and the
                ' code is 3100; other duplicates are left as errors.
                If qbCommon.Response.StatusCode = 3100 Then
                    'should check to see what the existing item is of and whether it is the correct Type
                    'if so, then modify existing to include all new fields
                    If frmMain.chkAddAndReplaceLists.Checked Then
                        'found already existing item, change to a modify request
                        ExistingItemName = pFlds(sNdxAR(pgmFName))
                        If Not qbCommon.GetItemFromAR(ExistingItemName, qbCommon.ItemObj, qbCommon.ThisItemNdx, False, True, True, "") Then
                            Msg = ModName & " Item Not found " & ExistingItemName
                            DoErrorsNoReturn(Msg, "CRITICAL" & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                            ' A failed lookup sets retB to 2 and leaves with the function result
                            ' still False.
                            retB = MsgBoxResult.Cancel
                            N = -111
                            Exit Function
                        End If

                        'at this point, the Item object has either been loaded or nothing (not available)
                        'if nothing, then must be an error somewhere
                        qbCommon.EditSequence = qbCommon.ItemObj.EditSequence.GetValue
                        ' The edit sequence read from the existing item is passed to the modify
                        ' call below, since the modify request must carry the item's current
                        ' sequence.
                        ItemEditSequence = qbCommon.ItemObj.FullName.GetValue
                        TxnID = qbCommon.ItemObj.Type.GetAsString
                        'if new type is of different type than the actual one coming in, then the call will fail
                        qbCommon.GetItemOrirFromString2(TxnID, qbCommon.RequestMsgSetI, Obj, "M")
                        If ItemModSubIIF(Obj, pNdxAR, pFlds, qbCommon.ListID, qbCommon.EditSequence, N, "") Then WasSuccessful = True
                    Else
                        ' Without add-and-replace, a duplicate name is reported and the function
                        ' returns False.
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    End If
                End If

            Else
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

            End If
        End If

        'Closing
        N = N - 1
        ' The result is True only when the add succeeded or the fallback modify succeeded.
        ItemSubTotalAddSubIIF = WasSuccessful

        ' Leaves before the error label so the handler runs only after a trapped error.
        Exit Function

ERROR_ROUTINE:
        Dim ErrNum As Object = Err.Number
        Dim ErrDescription As Object = Err.Description

        Msg = "Account add sub iif err=" & ErrNum & " " & ErrDescription
        fnDebug(Msg, 5, False, True, True)
        'apparently an error here indicates that there is no tax table and no
        'default tax was assigned it seems.
        If ErrNum = -2147220725 Or ErrNum = 1030 Then
            ' Resume Next continues at the statement after the one that raised the error, leaving
            ' that field unset.
            Resume Next
        End If
        On Error GoTo 0
        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
        If MyTesting Then
            Stop
            ' In testing, Stop breaks into the debugger and Resume re-runs the failing statement.
            Resume
        Else
            CloseEnd()
        End If
    End Function

    ''' <summary>
    ''' Fills the vendor, description and tax rate of a sales tax item request. It runs only when
    ''' QBCountry is "US"; otherwise it returns without touching pObj.
    ''' </summary>
    Public Sub DoItemSalesTaxCommonIIF(ByVal pObj As Object, ByRef pNdxAR As Object)

        Dim NewValue As String
        Dim retS As String

        If QBCountry <> "US" Then Exit Sub

        QBSetValS(pObj.TaxVendorRef.FullName, fTAXVEND, False, False, Nothing, Nothing, False, False)
        QBSetValS(pObj.ItemDesc, fDESC, False, False, Nothing, Nothing, False, False)
        NewValue = 0
        ' The rate is read from the price column. A value is treated as a percentage only if it
        ' contains "%".
        GetIfThere(retS, pNdxAR, pgmfPRICE, Flds, False, 0, False, True, True, True, True)

        'make this a determination as to existence of % sign
        If InStr(retS, "%") Then
            'now there is a tax percentage to set up
            'first extract out pure numeric value

            retS = Replace(retS, "%", "")
            ' "8.25%" becomes "8.25", and Val gives 8.25. A bare "%" leaves the value at 0. A
            ' price without "%", such as "8.25", also leaves the rate at 0.
            If Len(retS) > 0 Then NewValue = Val(retS)
        End If

        QBSetVal(pObj.TaxRate, NewValue, False, False, False, "", False, False, "")

    End Sub

    ''' <summary>
    ''' Startup setup. It resets the bill cache arrays and builds the country table, either from
    ''' Countries.txt in ProdPath or from the built-in comma list.
    ''' </summary>
    Private Sub HouseKeeper()

        Dim CountryFileName As String
        Dim CountryRec As String
        Dim CountriesRec As String
        Dim I As Integer
        Dim N As Integer
        Dim MaxU As Integer
        Dim T() As String


        On Error GoTo ERROR_ROUTINE

        pth = ProdPath
        CommonHeaderM.CommonHeaderHouseKeeper()
        BillTxnCacheBol = True
        InvoiceTxnCacheBol = True

        BillCachePtr = 0
        ReDim BillCacheTxnNOAR(0)
        ReDim BillCacheListIDAR(0)
        ReDim BillCacheDateAR(0)
        ReDim BillCacheAmtAR(0)
        ReDim BillCacheListIDAR(0)
        ReDim BillCacheNameAR(0)


        ' dTaxesAR starts with two elements, indexes 0 and 1.
        ReDim dTaxesAR(1)
        cCountries = "US,USA,UNITED STATES,UNITED STATES OF AMERICA, CA,CANADA,UNITED KINGDOM, UK"
        CountryFileName = ProdPath & "Countries.txt"
        ReDim CountryAR(250)
        ReDim CountriesOfficialCodesAR(250)
        ReDim CountriesAliasAR(250)
        CountryNdx = 0

        ' Each line of Countries.txt is tab-separated as name, official code, then any aliases.
        ' Every line needs at least two fields for the Flds(1) read below.
        If My.Computer.FileSystem.FileExists(CountryFileName) Then
            'input countries and codes file
            'The primary reason for this is so that there is a full translation between code and gentler names
            'when this module is called, almost everything else has been defined 
            CountryNdx = 0
            CountriesRec = ""
            FileOpen(1, CountryFileName, OpenMode.Input)
            Do Until EOF(1)
                CountryRec = LineInput(1)
                Flds = Split(CountryRec, vbTab)
                iFlds = UBound(Flds)
                If iFlds > 0 Then
                    For I = 0 To iFlds
                        Flds(I) = Trim(Flds(I))
                    Next
                End If
                ' The three parallel arrays grow in steps of ten past the current index, so they
                ' stay aligned by CountryNdx.
                If CountryNdx >= UBound(CountryAR) Then ReDim Preserve CountryAR(CountryNdx + 10)
                If CountryNdx >= UBound(CountriesOfficialCodesAR) Then ReDim Preserve CountriesOfficialCodesAR(CountryNdx + 10)
                If CountryNdx >= UBound(CountriesAliasAR) Then ReDim Preserve CountriesAliasAR(CountryNdx + 10)
                ' Every raw line is also appended with a trailing tab, so splitting later yields a
                ' flat list of all fields from all lines.
                CountriesRec = CountriesRec & CountryRec & vbTab
                CountryAR(CountryNdx) = Flds(0)
                If iFlds > 0 Then CountriesOfficialCodesAR(CountryNdx) = Flds(1)
                N = 0
                ' T is rebuilt per line. Aliases are copied from Flds index 2 onward into T
                ' starting at 0, and are joined with commas.
                ReDim T(Math.Max(iFlds - 2, 0))
                If iFlds > 1 Then
                    For MaxU = 2 To iFlds
                        T(MaxU - 2) = Flds(MaxU)
                    Next
                    CountriesAliasAR(CountryNdx) = Trim(Join(T, ","))
                End If
                CountryNdx = CountryNdx + 1
            Loop
            FileClose(1)

            ' Two lines "Canada<tab>CA" and "Mexico<tab>MX" give "Canada", "CA", "Mexico", "MX"
            ' plus one empty element from the final tab.
            CountriesAndCodesAR = Split(CountriesRec, vbTab)

        Else
            'existing method
            CountriesAndCodesAR = Split(cCountries, ",")
        End If
        MaxU = UBound(CountriesAndCodesAR)

        ' Trimming runs only when the list has more than one element.
        If MaxU > 0 Then
            For I = 0 To MaxU
                CountriesAndCodesAR(I) = Trim(CountriesAndCodesAR(I))
            Next

        End If
        ' When no countries were read from the file, CountryAR is replaced by the flattened list,
        ' and CountryNdx becomes its element count.
        If CountryNdx = 0 Then
            CountryAR = CountriesAndCodesAR
            CountryNdx = MaxU + 1
        End If
        Exit Sub

ERROR_ROUTINE:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "House Keeper Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Stop
            Resume
        Else
            MsgBox(Msg)
            CloseEnd()
        End If

    End Sub

    '
    'INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT 
    'INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT 
    'INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT 
    'INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT INVENTORY ADJUSTMENT 
    Public Function InventoryAdjustmentSub(Optional ByRef pRequestMsgSet As IMsgSetRequest = Nothing, _
                                 Optional ByRef pResponseMsgSet As IMsgSetResponse = Nothing, _
                                 Optional ByRef pClear As Boolean = True, _
                                 Optional ByRef pDoRequest As Boolean = True, _
                                 Optional ByRef pNdxAR() As Short = Nothing, _
                                 Optional ByRef pFlds() As String = Nothing, _
                                 Optional ByRef pQty As Object = Nothing) As Boolean

        ' rStatus stays False unless a request is sent or deferred, so the skip and bail exits
        ' return False.
        Dim rStatus As Boolean
        'Inventory Adjustment Add that will do a subroutine level add request
        'pClear clears the pending requests before the append
        'To send a line item, the name and amount must exist
        '-----------------------------------------------

        Dim RequestMsgSet1 As IMsgSetRequest
        Dim ResponseMsgSet1 As IMsgSetResponse
        Dim InventoryAdjustmentAdd As IInventoryAdjustmentAdd
        Dim InventoryAdjustmentLineAdd As IInventoryAdjustmentLineAdd

        Dim Amt As String
        Dim I As Integer

        Dim MyFlds() As String

        Dim MyNdxAR() As Short

        fnDebug("Inventory Adjustment Sub entered ", 5, False, True, True)

        On Error GoTo ERROR_ROUTINE

        ' Only inventory and inventory assembly items can be adjusted. Any other known item type
        ' jumps to the exit and returns False.
        If ThisItemNdx > -1 AndAlso ItemXTypeOrirAR(ThisItemNdx) <> ENORItemRet.orirItemInventoryRet AndAlso ItemXTypeOrirAR(ThisItemNdx) <> ENORItemRet.orirItemInventoryAssemblyRet Then GoTo SKIPOUT

        ' Defaults are copies of the shared index and field arrays. Caller-supplied arrays replace
        ' them, and pQty overrides the quantity read from the record.
        MyNdxAR = Support.CopyArray(CommonHeaderM.sNdxAR)
        MyFlds = Support.CopyArray(Flds)

        If Not IsNothing(pNdxAR) Then
            MyNdxAR = pNdxAR
        End If

        If Not IsNothing(pFlds) Then
            MyFlds = pFlds
        End If

        GetIfThere(Amt, MyNdxAR, pgmfQNTY, MyFlds, False, 0, False, True, True, True, True)
        If Not IsNothing(pQty) Then
            Amt = pQty
        End If

        Amt = FixAmt(Amt, False, True, True, "")

        'This tests for no amount and opt out
        If Val(Amt) = 0 Then
            InventoryAdjustmentSub = True
            Exit Function
        End If

        If QBFileMode = CType(0, ENQBFileMode) Then
            Msg = "Inventory Adjustments require Single User Mode. "
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            ' Bailed is module-level and is never reset in this module. Once single-user mode is
            ' refused, every later call exits at the next check with False.
            Bailed = True
        End If

        If Bailed Then
            Exit Function
        End If

        RequestMsgSet1 = qbCommon.RequestMsgSet
        ResponseMsgSet1 = qbCommon.ResponseMsgSet
        ' Caller-supplied message sets replace the shared ones, so the adjustment can be added to
        ' a batch the caller is building.
        If Not IsNothing(pRequestMsgSet) Then If Not pRequestMsgSet Is Nothing Then RequestMsgSet1 = pRequestMsgSet
        If Not IsNothing(pResponseMsgSet) Then If Not pResponseMsgSet Is Nothing Then ResponseMsgSet1 = pResponseMsgSet

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        Dim BailBool As Boolean

        BailBool = frmMain.chkQBIIFSimulation.Checked

        ' The adjustment account is looked up by the name typed on the main form as an
        ' other-current-asset account, and the simulation checkbox is passed through.
        I = GetAccntNdx(frmMain.txtInventoryAdjAccnt.Text, BailBool, True, CType(-1, ENAccountType), ENAccountType.atOtherCurrentAsset, "")

        'Opening

        'set error trap to returning warning status if execution fails

        If pClear Then
            ' Pending requests are cleared only when pClear is True. Otherwise this adjustment is
            ' appended behind whatever the set already holds.
            RequestMsgSet1.ClearRequests()
            RequestMsgSet1.Attributes.OnError = ENRqOnError.roeStop
        End If

        ' The adjustment is dated today and posted to the account named on the main form.
        InventoryAdjustmentAdd = RequestMsgSet1.AppendInventoryAdjustmentAddRq
        'we will need the ACCOUNT ID for this purpose. we can get it from the account collection
        'using the name
        InventoryAdjustmentAdd.AccountRef.FullName.SetValue(frmMain.txtInventoryAdjAccnt.Text)
        'We will need the exactly item name from the collection
        InventoryAdjustmentAdd.TxnDate.SetValue(Today)

        InventoryAdjustmentLineAdd = InventoryAdjustmentAdd.InventoryAdjustmentLineAddList.Append
        If ItemName = "" Then ItemName = Item
        'This technique is required even though it looks like double work. Otherwise it alters the global itemname to 'Item SubTotal Add'
        Dim FullName As String = ItemName

        ' When a parent was split off earlier, the full name is rebuilt, so "Buildings" and
        ' "Garage" become "Buildings:Garage".
        If Len(qbCommon.ItemParentName) > 0 Then FullName = qbCommon.ItemParentName & ":" & qbCommon.ItemName

        InventoryAdjustmentLineAdd.ItemRef.FullName.SetValue(FullName)
        ' Amt is sent as the item's new quantity on hand, not as a difference from the current
        ' quantity.
        QBSetVal(InventoryAdjustmentLineAdd.ORTypeAdjustment.QuantityAdjustment.ORQuantityAdjustment.NewQuantity, Amt, False, False, False, "", False, False, "")

        If pDoRequest Then
            rStatus = qbDoRequest("Inventory Adj Sub", False, RequestMsgSet1, ResponseMsgSet1, False, True, Nothing, False, False, False, "", "", "", True, "", "")
        Else
            ' With pDoRequest False, the request is left queued for the caller to send, and
            ' success is reported in advance.
            rStatus = True
        End If

SKIPOUT:
        fnDebug("Inventory Adjustment Sub Exit " & rStatus, 5, False, True, True)

        Return rStatus

ERROR_ROUTINE:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Inventory Adjustment Sub err " & Ern & " " & Erd & "rec#=" & InCnt
        If MyTesting Then
            Stop
            Resume
        Else
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            ' Outside testing, the error is reported and execution resumes at the exit, returning
            ' whatever rStatus held.
            Resume SKIPOUT
        End If

    End Function


End Module
