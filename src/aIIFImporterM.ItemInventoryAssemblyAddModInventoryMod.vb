Imports Interop.QBFC13

Partial Module aIIFImporterM

    ''' <summary>
    ''' Builds one inventory assembly add request from a row, where pNdxAR maps field constants to
    ''' column positions in pFlds, on the shared RequestMsgSetI. It sends the request only when
    ''' pDoNow is True; otherwise it returns True and leaves the request queued. On a failed send,
    ''' pOutReason receives a message naming the item.
    ''' </summary>
    Public Function ItemInventoryAssemblyAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, Optional ByRef pName As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "",
      Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpense As String = "", Optional ByRef pAccntAsset As String = "",
      Optional ByRef pMPN As String = "", Optional pCost As String = "", Optional ByVal pDoNow As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Const cSectionName As String = "Item Non Inventory Add Sub IIF entered"
        CommonM.fnDebug(cSectionName, 5, False, True, True)
        CommonM.retB = 0
        pOutReason = ""
        Dim pErrNum As Object
        Dim pItemName, pSalesDesc, pAssemblyName As Object
        Dim p As String
        ModName = "Item Non Inventory Add Sub IIF"
        ' The connection is opened before the error trap is armed two lines below, so an error
        ' raised here reaches the caller instead of ErrTrap.
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        CommonM.retB = MsgBoxResult.Yes
        On Error GoTo ErrTrap

        pItemName = Trim(pName)
        pSalesDesc = Trim(pDesc)
        ' With pName "Parts:Widget" and no description, the description becomes "Parts - Widget".
        If Len(pSalesDesc) = 0 Then pSalesDesc = Replace(pItemName, ":", " - ")

        GetIfThere(mName, pNdxAR, pgmFName, pFlds, False, 0, False, True, True, True, True)

        ItemAssemblyName = mName
        bInItemAssembly = True

        If Len(pAssemblyName) = 0 Then pAssemblyName = Trim(mName)

        If Len(pName) > 0 Then mName = Trim(pName)
        Dim NewName As String = mName
        ' Example: "Parts:Sub:Widget" splits into three parts, so iFlds is 2 and ChildName becomes
        ' "Widget". An upper bound below zero or an empty name is treated as a blank row.
        Dim ANDArray() As String = Split(NewName, ":")
        iFlds = UBound(ANDArray)

        If iFlds < 0 OrElse Len(NewName) = 0 Then
            Msg = "Blank row # " & InCnt
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Else ' Not blank line that cause error
            Dim ChildName As String = ANDArray(iFlds) ' iFlds is the highest of the joined fields

            mName = ChildName
            ' Clearing drops any request still queued in the shared set, such as one left by an
            ' earlier call made with pDoNow False. With roeContinue, a failing request does not
            ' stop later requests in the same set.
            RequestMsgSetI.ClearRequests()
            RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue

            ItemInventoryAssemblyAdd = RequestMsgSetI.AppendItemInventoryAssemblyAddRq
            With ItemInventoryAssemblyAdd
                ' Each column index taken from pNdxAR picks the field of pFlds copied into the
                ' matching request element. The Name element gets the full row value, not
                ' ChildName.
                QBSetValFlds(.Name, pNdxAR(pgmFName), False, pFlds, False, False, False)
                QBSetValFlds(.SalesDesc, pNdxAR(fDESC), False, pFlds, False, False, False)
                If Len(pSalesDesc) > 0 Then QBSetVal(.SalesDesc, pSalesDesc, False, False, False, "", False, False, "")
                QBSetValFlds(.PurchaseDesc, pNdxAR(fPURCHASEDESC), False, pFlds, False, False, False)
                QBSetValFlds(.SalesPrice, pNdxAR(pgmfPRICE), False, pFlds, False, False, False)
                QBSetValFlds(.SalesPrice, pNdxAR(pgmfPRICE), False, pFlds, False, False, False)
                QBSetValFlds(.PurchaseCost, pNdxAR(pgmfCOST), False, pFlds, False, False, False)
                QBSetValFlds(.ManufacturerPartNumber, pNdxAR(fMPN), False, pFlds, False, False, False)
                QBSetValFlds(.QuantityOnHand, pNdxAR(pgmfQNTY), False, pFlds, False, False, False)
                QBSetValFlds(.IncomeAccountRef.FullName, pNdxAR(pgmFAccnt), False, pFlds, False, False, False)
                QBSetValFlds(.COGSAccountRef.FullName, pNdxAR(fCOGSACCNT), False, pFlds, False, False, False)
                QBSetValFlds(.AssetAccountRef.FullName, pNdxAR(fASSETACCNT), False, pFlds, False, False, False)
                QBSetValFlds(.PrefVendorRef.FullName, pNdxAR(pgmFPrefVend), False, pFlds, False, False, False)
                QBSetValFlds(.SalesTaxCodeRef.FullName, pNdxAR(pgmFTaxCode), False, pFlds, False, False, False)

                ' The cost set from the row a few lines up is overwritten here. A cost passed by
                ' the caller wins; with none passed, the same cost column is read into pCost.
                If pCost = "" Then GetIfThere(pCost, pNdxAR, pgmfCOST, pFlds, False, 0, False, True, True, True, True)
                QBSetVal(.PurchaseCost, pCost, False, False, False, "", False, False, "")

                p = ""
                ' NewName is reused to hold the to-print column. A value of exactly "N" sets p,
                ' and qbDoRequest receives p together with NewName.
                GetIfThere(NewName, pNdxAR, pgmFToPrint, pFlds, True, -1, False, True, True, True, True)
                If NewName = "N" Then p = True
            End With
            If pDoNow Then
                pErrNum = qbDoRequest("Inventory Assembly Add ", False, RequestMsgSetI, ResponseMsgSetI, False, False, Nothing, False, False, False, NewName, "", p, True, "", pOutReason)
                ' When the send fails, the reason is prefixed with the item name and the user can
                ' continue, stop, or cancel the whole operation.
                If Not pErrNum Then
                    pOutReason = "Unable to add Inventory Assembly Item " & vbCrLf & pName & vbCrLf & vbCrLf & pOutReason
                    DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                End If
            Else
                pErrNum = True
            End If
        End If

' Common exit for the normal path and for ErrTrap: it logs the outcome and the final mName, then
' returns pErrNum.
Special:
        fnDebug("Item InventoryAssembly Add Sub IIF exit " & pErrNum & " " & pOutReason & " item=" & mName, 5, False, True, True)
        Return pErrNum

ErrTrap:
        Ern = Err().Number
        Erd = Err().Description
        Msg = "Item InventoryAssembly Add Sub IIF err=" & Ern & " " & Erd
        ' In testing mode the debugger stops and the failing line runs again.
        If MyTesting Then Stop : Resume
        ' For this error code, execution resumes at the next statement, so the rest of the request
        ' is still built.
        If Err().Number = -2147220725 Then Resume Next
        ' For this code, the response XML is logged along with the message before the user chooses
        ' whether to go on, and then the function leaves through Special.
        If Ern = -2147220480 Then
            Msg = "Unable to import record due to missing information - ie account" & vbCrLf & Msg
            fnDebug(Msg, 5, False, True, True)
            fnDebug(ResponseMsgSetI.ToXMLString, 5, False, True, True)
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Resume Special
        Else
            DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        End If
        Resume Special

    End Function

    ''' <summary>
    ''' Builds one inventory assembly modify request for the record identified by pListID. Because
    ''' pEditSequence must match the record's current edit sequence, the change is refused if the
    ''' record changed since it was read. It may also post a quantity adjustment on a separate
    ''' request set, and it sends the modify request only when pDoNow is True.
    ''' </summary>
    Public Function ItemInventoryAssemblyModSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object, ByRef pListID As String, ByRef pEditSequence As String, Optional pClearInGroupStr As String = "",
      Optional ByVal pDoNow As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim PErrNum As Boolean
        Dim i As Integer
        Dim Q As String = ""
        Dim Q0 As String = ""
        ModName = "Item InventoryAssembly Mod Sub IIF"
        On Error GoTo ErrTrap
        CommonM.retB = 0
        pOutReason = ""
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue
        bInItemAssembly = True

        ItemInventoryAssemblyMod = RequestMsgSetI.AppendItemInventoryAssemblyModRq

        ' pClearInGroupStr is passed straight to the ClearItemsInGroup flag of the assembly line.
        QBSetVal(ItemInventoryAssemblyMod.ORItemInventoryAssemblyLine.ClearItemsInGroup, pClearInGroupStr, False, False, False, "", False, False, "")
        ItemParentName = "" ' Only this one needs the ParentFullName X:Y:Z
        ItemName = pFlds(pNdxAR(pgmFName))
        ' Scans right to left for the last colon. For "A:B:C" (length 5), the scan finds ":" at
        ' i=4, giving ItemParentName "A:B" and ItemName "C". With no colon the loop ends at i=0
        ' and both names stay unchanged. The last character is never checked.
        For i = Len(ItemName) - 1 To 1 Step -1 ' getting name from full name like Parent:Child1:ChildThis
            If Mid(ItemName, i, 1) = ":" Then Exit For ' Exit at parent
        Next
        If i > 0 Then ItemParentName = Left(ItemName, i - 1) : ItemName = Mid(ItemName, i + 1)

        ItemInventoryAssemblyMod.ListID.SetValue(pListID)
        ItemInventoryAssemblyMod.EditSequence.SetValue(pEditSequence)

        QBSetValFlds(ItemInventoryAssemblyMod.Name, pNdxAR(pgmFName), False, pFlds, False, False, False)
        QBSetValFlds(ItemInventoryAssemblyMod.SalesDesc, pNdxAR(fDESC), False, pFlds, False, False, False)
        QBSetValFlds(ItemInventoryAssemblyMod.PurchaseDesc, pNdxAR(fPURCHASEDESC), False, pFlds, False, False, False)
        QBSetValFlds(ItemInventoryAssemblyMod.SalesPrice, pNdxAR(pgmfPRICE), False, pFlds, False, False, False)
        QBSetValFlds(ItemInventoryAssemblyMod.PurchaseCost, pNdxAR(pgmfCOST), False, pFlds, False, False, False)
        QBSetValFlds(ItemInventoryAssemblyMod.ManufacturerPartNumber, pNdxAR(fMPN), False, pFlds, False, False, False)
        QBSetValFlds(ItemInventoryAssemblyMod.IncomeAccountRef.FullName, pNdxAR(pgmFAccnt), False, pFlds, False, False, False)
        QBSetValFlds(ItemInventoryAssemblyMod.COGSAccountRef.FullName, pNdxAR(fCOGSACCNT), False, pFlds, False, False, False)
        QBSetValFlds(ItemInventoryAssemblyMod.AssetAccountRef.FullName, pNdxAR(fASSETACCNT), False, pFlds, False, False, False)
        QBSetValFlds(ItemInventoryAssemblyMod.PrefVendorRef.FullName, pNdxAR(pgmFPrefVend), False, pFlds, False, False, False)
        QBSetValFlds(ItemInventoryAssemblyMod.SalesTaxCodeRef.FullName, pNdxAR(pgmFTaxCode), False, pFlds, False, False, False)

        Q0 = ""
        ' Q first takes the to-print column and is then overwritten by the quantity column, so
        ' only the quantity decides whether an adjustment is made.
        GetIfThere(Q, pNdxAR, pgmFToPrint, pFlds, True, 0, False, True, True, True, True)
        GetIfThere(Q, pNdxAR, pgmfQNTY, pFlds, True, 0, False, True, True, True, True)  ' Q is just a temp var holder
        ' Reads the checkbox through the FormMain field, so that field must already hold the main
        ' form before this runs.
        If Q <> "" AndAlso FormMain.chkUpdateQty.Checked Then
            ' The adjustment goes on RequestMsgSetC, separate from the modify request, and a
            ' failed adjustment does not stop the modify.
            If Not InventoryAdjustmentSub(RequestMsgSetC, ResponseMsgSetC, True, True, Nothing, Nothing, Nothing) Then ' must be set because all inv items add start with 0
                i = i
            End If
        End If
        If pDoNow Then
            PErrNum = qbDoRequest("Item InventoryAssembly Mod Sub iif", False, RequestMsgSetI, ResponseMsgSetI, False, True, Nothing, False, False, False, "", "", "", True, "", pOutReason)
        Else
            PErrNum = True
        End If

Special:
        fnDebug("Item Inventory Assembly Mod Sub IIF Exit " & PErrNum & " " & pOutReason & " Listid=" & pListID & " ES=" & pEditSequence, 5, False, True, True)
        Return PErrNum

' Unlike the add path, this handler returns False directly after the prompt and skips the Special
' exit log.
ErrTrap:
        Ern = Err().Number
        Erd = Err().Description
        Msg = ModName & " Err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        If Err().Number = -2147220725 Then Resume Next
        If MyTesting Then Stop : Resume
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
        Return False

    End Function

    ''' <summary>
    ''' Same pattern as the assembly modify, but for a plain inventory item.
    ''' DoItemInventoryCommonIIF fills the fields, and the request is always sent at once. The
    ''' function returns True only when qbDoRequest succeeds, and returns False on any error that
    ''' reaches the handler's end.
    ''' </summary>
    Public Function ItemInventoryModSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object, ByRef pListID As String, ByRef pEditSequence As String) As Boolean
        Dim i As Integer
        Dim Q As String = ""
        ModName = "Item Inventory Mod Sub IIF"
        On Error GoTo ErrTrap
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue

        ItemInventoryMod = RequestMsgSetI.AppendItemInventoryModRq
        ItemParentName = "" ' Only this one needs the ParentFullName X:Y:Z
        ItemName = pFlds(pNdxAR(pgmFName))
        For i = Len(ItemName) - 1 To 1 Step -1 ' getting name from full name like Parent:Child1:ChildThis
            If Mid(ItemName, i, 1) = ":" Then Exit For ' Exit at parent
        Next
        If i > 0 Then ItemParentName = Left(ItemName, i - 1) : ItemName = Mid(ItemName, i + 1)

        ItemInventoryMod.ListID.SetValue(pListID)
        ItemInventoryMod.EditSequence.SetValue(pEditSequence)

        ' A False result from the common field filler is ignored, and the request is still sent.
        If Not DoItemInventoryCommonIIF(ItemInventoryMod, pNdxAR, 1, "") Then
            i = i
        End If

        ' Here the adjustment depends only on the checkbox, read through frmMain, not on whether
        ' the row has a quantity.
        If frmMain.chkUpdateQty.Checked Then
            InventoryAdjustmentSub(RequestMsgSetC, ResponseMsgSetC, True, True, Nothing, Nothing, Nothing) ' must be set because all inv items add start with 0
        End If

        ' Assigning to the function name sets the return value; when the send fails it keeps its
        ' default of False.
        If qbDoRequest("Item Inventory Mod Sub iif", False, RequestMsgSetI, ResponseMsgSetI, False, True, Nothing, False, False, False, "", "", "", True, "", "") Then
            ItemInventoryModSubIIF = True
        End If
Special:
        Exit Function
ErrTrap:
        Ern = Err().Number
        Erd = Err().Description
        Msg = ModName & " Err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        If Err().Number = -2147220725 Then Resume Next

        ' In testing mode the debugger stops and the function returns False without the prompt.
        If MyTesting Then Stop : Return False
        If MyTesting Then
            Stop : Resume
        End If
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
        ' Jumps to the exit, so the function returns whatever value was set before the error,
        ' normally False.
        GoTo Special
    End Function

End Module
