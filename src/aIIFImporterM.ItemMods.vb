Imports Interop.QBFC13

Partial Module aIIFImporterM

#Region "SUBS"
    Public Function ItemGroupModSubIIF() As Boolean
        Dim retB As Boolean = False
        Dim retS As String = ""
        Dim ItemGroupMod As IItemGroupMod
        Dim p As Object

        QBOpen(retS, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' clear QB Request message set
        RequestMsgSet.ClearRequests()
        ' Stop on error so a failing request halts processing of the message set rather than
        ' continuing past it.
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

        ItemGroupMod = RequestMsgSet.AppendItemGroupModRq()
        ItemParentName = ""
        ItemName = Flds(sNdxAR(pgmFName))
        ' Scans backwards from the second-to-last character for the last colon. Example:
        ' "Parts:Bolts:Hex" (length 15) stops at p = 12, giving parent "Parts:Bolts" and name
        ' "Hex".
        For p = Len(ItemName) - 1 To 1 Step -1
            If Mid(ItemName, p, 1) = ":" Then
                Exit For
            End If
        Next p
        ' With no colon the loop runs out and leaves p at 0. A name shorter than two characters
        ' never enters the loop and leaves p at 0 or -1. In all these cases the whole string stays
        ' as ItemName with an empty parent.
        If p > 0 Then
            ItemParentName = Left(ItemName, p - 1)
            ItemName = Mid(ItemName, p + 1)
        End If
        Call ItemGroupMod.ListID.SetValue(ListID)
        Call ItemGroupMod.EditSequence.SetValue(EditSequence)
        ' The description is written unconditionally, so an empty DESC field sends an empty
        ' description.
        ItemGroupMod.ItemDesc.SetValue(Flds(sNdxAR(fDESC)))

        ' The boolean from qbDoRequest is the function's only result; nothing else is checked
        ' here.
        retB = qbDoRequest("item Grp Mod", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")

        Return retB
    End Function

    Public Function ItemSalesTaxModSubIIF() As Boolean
        Dim retB As Boolean = False
        Dim retS As String = ""
        Dim ItemSalesTaxMod As IItemSalesTaxMod
        Dim p As Object

        QBOpen(retS, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' clear QB Request message set
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

        ItemSalesTaxMod = RequestMsgSet.AppendItemSalesTaxModRq()
        ItemParentName = ""
        ItemName = Flds(sNdxAR(pgmFName))
        For p = Len(ItemName) - 1 To 1 Step -1
            If Mid(ItemName, p, 1) = ":" Then
                Exit For
            End If
        Next p
        If p > 0 Then
            ItemParentName = Left(ItemName, p - 1)
            ItemName = Mid(ItemName, p + 1)
        End If
        Call ItemSalesTaxMod.ListID.SetValue(ListID)
        Call ItemSalesTaxMod.EditSequence.SetValue(EditSequence)
        ' As with group items, only the ID, the edit sequence and the description are sent.
        ItemSalesTaxMod.ItemDesc.SetValue(Flds(sNdxAR(fDESC)))

        retB = qbDoRequest("Items Sales Tax Mod iif", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")

        Return retB
    End Function

    ''' <summary>
    ''' pObj is used late-bound, so any modify object exposing ListID and EditSequence can be
    ''' passed. The function returns False unless a path below assigns it.
    ''' </summary>
    Public Function ItemModSubIIF(ByVal pObj As Object, ByRef pNdxAR() As Short, ByRef pFlds() As String, ByRef pListID As String,
       ByRef pEditSequence As String, Optional ByRef pLevel As Short = 1, Optional ByRef pOutReason As String = "") As Boolean
        Dim retS As String = ""
        Dim ThisResp As Object
        Dim p As Integer
        Dim ThisErrString As String

        pOutReason = ""

        QBOpen(retS, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        On Error GoTo ERet

        ' Without both an ID and an edit sequence, no request is built and the function returns
        ' False with an empty pOutReason.
        If pListID = "" OrElse pEditSequence = "" Then     ' no ID, Mod not allowed
            ' no ed seq, Mod not allowed
            GoTo ExitTime
        End If

        ItemParentName = ""
        ItemName = pFlds(pNdxAR(pgmFName))
        For p = Len(ItemName) - 1 To 1 Step -1
            If Mid(ItemName, p, 1) = ":" Then
                Exit For
            End If
        Next p
        If p > 0 Then
            ItemParentName = Left(ItemName, p - 1)
            ItemName = Mid(ItemName, p + 1)
        End If

        ' The ID and edit sequence go onto the caller's object, not onto the shared RequestMsgSet.
        pObj.ListID.SetValue(pListID)
        pObj.EditSequence.SetValue(pEditSequence)

        ' DoItemCommonIIF fills the remaining fields and may put text into pOutReason when it
        ' declines.
        If DoItemCommonIIF(pObj, pNdxAR, Flds, pLevel, "", "", "", "", "", "", False, pOutReason) Then
            ' ThisItemNdx must be a valid index before ItemXTypeOrirAR is read. Only inventory and
            ' inventory-assembly items get a quantity adjustment.
            If FormMain.chkUpdateQty.Checked AndAlso ThisItemNdx > -1 Then
                If ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemInventoryRet _
                    OrElse ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemInventoryAssemblyRet Then
                    If Not InventoryAdjustmentSub(RequestMsgSetC, ResponseMsgSetC, True, True, Nothing, Nothing, Nothing) Then
                        ' A failed adjustment aborts the modify only when retB is 2. In any other
                        ' case the modify is still sent.
                        If retB = MsgBoxResult.Cancel Then GoTo ExitTime
                    End If
                End If
            End If

            ' This send uses the RequestMsgSetI/ResponseMsgSetI pair and passes pOutReason, so
            ' failure text returns to the caller.
            ItemModSubIIF = qbDoRequest("Item Mod Sub iif", False, RequestMsgSetI, ResponseMsgSetI, False, True, Nothing, False, False, False, "", "", "", True, "", pOutReason)
            If ItemModSubIIF Then
                ' Only a successful change is logged, using the detail from the last response.
                ThisResp = Response.Detail
                DoWriteLog("", "", "", "", "TRNS", "", ThisResp, "Changed")
            End If
        ElseIf pOutReason <> "" AndAlso pOutReason.Contains("do nothing") Then
            ThisErrString = "Item Mod Sub IIF - Do nothing " & pOutReason
            fnDebug(ThisErrString, 5, False, True, True)
            ItemModSubIIF = True
        End If
ExitTime:
        ' Every normal path and every handled error ends here, so the exit result and reason are
        ' always logged.
        ThisErrString = "Item Mod Sub IIF exit " & ItemModSubIIF & " " & pOutReason
        fnDebug(ThisErrString, 5, False, True, True)
        Exit Function
ERet:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Mod Sub IIF Err " & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        ' This one error code resumes at the statement after the failure. All other errors are
        ' reported.
        If Err.Number = &H8004030B Then
            Resume Next
        End If
        ' In testing mode execution breaks into the debugger and then returns False without
        ' showing the dialog.
        If MyTesting Then
            Stop
            Return False
        End If
        ' The error text is handed back in pOutReason before the critical dialog, and Resume
        ' ExitTime clears the error state.
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume ExitTime

    End Function

    Public Function ItemServiceModSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim retS As String = ""
        Dim PurchaseOrSales As String = ""
        Dim p As Integer
        Dim ThisErrString As String

        ' Resets the shared retB before this item is processed.
        retB = 0

        pOutReason = ""

        QBOpen(retS, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' clear QB Request message set
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        itemServiceMod = RequestMsgSet.AppendItemServiceModRq()
        ItemParentName = ""
        ItemName = Flds(sNdxAR(pgmFName))
        For p = Len(ItemName) - 1 To 1 Step -1
            If Mid(ItemName, p, 1) = ":" Then
                Exit For
            End If
        Next p
        If p > 0 Then
            ItemParentName = Left(ItemName, p - 1)
            ItemName = Mid(ItemName, p + 1)
        End If
        Call itemServiceMod.ListID.SetValue(ListID)
        Call itemServiceMod.EditSequence.SetValue(EditSequence)

        ' Descriptions are changed only when DESC has text. An empty field leaves the existing
        ' descriptions untouched.
        If Len(Flds(sNdxAR(fDESC))) > 0 Then
            Call GetIfThere(PurchaseOrSales, sNdxAR, fISPASSEDTHRU, Flds, True, 0, False, True, True, True, True)
            If PurchaseOrSales = "" Then
                Call GetIfThere(PurchaseOrSales, sNdxAR, fISPASSEDTHRU, Flds, True, 0, False, True, True, True, True)
            End If
            ' A "Y" flag chooses the combined sales-and-purchase branch, which sets SalesDesc. Any
            ' other value sets the single Desc, plus PurchaseDesc when one is supplied.
            If PurchaseOrSales = "Y" Then
                itemServiceMod.ORSalesPurchaseMod.SalesAndPurchaseMod.SalesDesc.SetValue(Flds(sNdxAR(fDESC)))
            Else
                itemServiceMod.ORSalesPurchaseMod.SalesOrPurchaseMod.Desc.SetValue(Flds(sNdxAR(fDESC)))
                If Len(Flds(sNdxAR(fPURCHASEDESC))) > 0 Then
                    ' The CObj cast makes this a late-bound call, so the member is resolved only
                    ' at run time.
                    CObj(itemServiceMod).PurchaseDesc.SetValue(Flds(sNdxAR(fPURCHASEDESC)))
                End If
            End If
        End If

        ' No handler is active from here on, so errors from the send reach the caller.
        On Error GoTo 0

        ItemServiceModSubIIF = qbDoRequest("", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")
        ThisErrString = "Item Service Mod Sub IIF Exit " & ItemServiceModSubIIF & " " & pOutReason
        fnDebug(ThisErrString, 5, False, True, True)

    End Function

    ''' <summary>
    ''' Only the ID and edit sequence are set; no description is sent. The result of qbDoRequest is
    ''' not returned to the caller.
    ''' </summary>
    Public Sub ItemOtherChargeModSubIIF(ByRef pItem As Object, ByRef pSource As Object, ByRef pStatus As Object)
        Dim retS As String
        Dim p As Object

        retS = ""

        QBOpen(retS, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' clear QB Request message set
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        ItemOtherChargeMod = RequestMsgSet.AppendItemOtherChargeModRq()
        ItemParentName = ""
        ItemName = Flds(sNdxAR(pgmFName))
        For p = Len(ItemName) - 1 To 1 Step -1
            If Mid(ItemName, p, 1) = ":" Then
                Exit For
            End If
        Next p
        If p > 0 Then
            ItemParentName = Left(ItemName, p - 1)
            ItemName = Mid(ItemName, p + 1)
        End If
        Call ItemOtherChargeMod.ListID.SetValue(ListID)
        Call ItemOtherChargeMod.EditSequence.SetValue(EditSequence)

        qbDoRequest("", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")

    End Sub

    Public Function ItemNonInventoryModSubIIF() As Boolean
        Dim retS As String = ""
        Dim PurchaseOrSales As String
        Dim p As Integer

        QBOpen(retS, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' clear QB Request message set
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        ItemNonInventoryMod = RequestMsgSet.AppendItemNonInventoryModRq()
        ItemParentName = ""
        ItemName = Flds(sNdxAR(pgmFName))
        For p = Len(ItemName) - 1 To 1 Step -1
            If Mid(ItemName, p, 1) = ":" Then
                Exit For
            End If
        Next p
        If p > 0 Then
            ItemParentName = Left(ItemName, p - 1)
            ItemName = Mid(ItemName, p + 1)
        End If
        Call ItemNonInventoryMod.ListID.SetValue(ListID)
        Call ItemNonInventoryMod.EditSequence.SetValue(EditSequence)

        ' The branch logic matches the service-item routine. PurchaseOrSales starts as Nothing,
        ' which compares equal to "".
        If Len(Flds(sNdxAR(fDESC))) > 0 Then
            Call GetIfThere(PurchaseOrSales, sNdxAR, fISPASSEDTHRU, Flds, True, 0, False, True, True, True, True)
            If PurchaseOrSales = "" Then
                Call GetIfThere(PurchaseOrSales, sNdxAR, fISPASSEDTHRU, Flds, True, 0, False, True, True, True, True)
            End If
            If PurchaseOrSales = "Y" Then
                ItemNonInventoryMod.ORSalesPurchaseMod.SalesAndPurchaseMod.SalesDesc.SetValue(Flds(sNdxAR(fDESC)))
            Else
                ItemNonInventoryMod.ORSalesPurchaseMod.SalesOrPurchaseMod.Desc.SetValue(Flds(sNdxAR(fDESC)))
                If Len(Flds(sNdxAR(fPURCHASEDESC))) > 0 Then
                    CObj(ItemNonInventoryMod).PurchaseDesc.SetValue(Flds(sNdxAR(fPURCHASEDESC)))
                End If
            End If
        End If

        On Error GoTo 0

        ItemNonInventoryModSubIIF = qbDoRequest("INIMSubIIF", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")

    End Function
#End Region

End Module
