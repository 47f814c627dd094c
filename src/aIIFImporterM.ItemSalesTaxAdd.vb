Imports Interop.QBFC13

Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True only when QuickBooks answers the add, or the replacing mod, with a success
    ''' status. The item name is read from pFlds, while the other columns are looked up through
    ''' sNdxAR and the shared row.
    ''' </summary>
    Function ItemSalesTaxAddSubIIF(ByRef pNdxAR() As Int16, ByRef pFlds As Object) As Boolean

        ' Any runtime error jumps to the handler at the end of the function. Some error numbers
        ' resume at the next statement; all others are reported and end at NextRec.
        On Error GoTo ItemSalesTaxAddSubIIF_Error

        Dim Cnt As Int16
        Dim oldPrice As String
        Dim ItemAddSub As Boolean
        Dim h As Integer, j As Integer, k As Integer
        Dim prFound As String
        Dim Retried As Boolean
        Dim ItemFullName As String
        Dim frmSets As frmSettings = frmSettings

        ItemAddSub = False
        ItemSalesTaxAddSubIIF = False
        ModName = "Item Sales tax Add Sub iif"

        'connect to QuickBooks
        qbOpen("", "", 2, 1, True, "")
        ' Rebuilds the shared request set so it holds only this add request, and makes QuickBooks
        ' stop at the first error.
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        ItemSalesTaxAdd = RequestMsgSetI.AppendItemSalesTaxAddRq

        'get item name from row

        ItemParentName = ""
        ItemName = pFlds(sNdxAR(CommonHeaderM.pgmFName))
        ' Scans back from the second-to-last character for the last colon. For example,
        ' "Taxes:State" has its colon at position 6, giving parent "Taxes" and name "State". With
        ' no colon, j ends at 0 and the name stays whole.
        j = Len(ItemName) - 1
        While j >= 1
            If Mid(ItemName, j, 1) = ":" Then Exit While
            j += -1
        End While
        If j > 0 Then
            ItemParentName = Microsoft.VisualBasic.Left(ItemName, j - 1)
            ItemName = Microsoft.VisualBasic.Mid(ItemName, j + 1)
        End If

        ItemSalesTaxAdd.Name.SetValue(ItemName)

        ' IsActive is set only when not DoingQBOE. The same rule applies to ClassRef below, which
        ' is also gated on qbMaj being 12 or more.
        If DoingQBOE = False Then ItemSalesTaxAdd.IsActive.SetValue(True)
        QBSetValFlds(ItemSalesTaxAdd.Name, sNdxAR(CommonHeaderM.pgmFName), False, Nothing, False, False, False)
        QBSetValFlds(ItemSalesTaxAdd.ItemDesc, sNdxAR(CommonHeaderM.fDESC), False, Nothing, False, False, False)
        GetIfThere(oldPrice, sNdxAR, CommonHeaderM.pgmfPRICE, Flds, False, 0, False, True, True, True, True)
        ' A rate such as "7.25%" becomes "7.25", and an empty rate is sent as "0".
        oldPrice = Replace(oldPrice, "%", "")
        If oldPrice = "" Then oldPrice = "0"
        QBSetVal(ItemSalesTaxAdd.TaxRate, oldPrice, False, False, False, "", False, False, "")
        GetFldSNdxIfThere(oldPrice, CommonHeaderM.fTAXVEND, False, False, True)
        ' If the row has no tax agency, the agency chosen in the settings form's cboTaxVendorBlank
        ' box is used.
        If oldPrice = "" Then oldPrice = frmSets.cboTaxVendorBlank.Text
        QBSetValFN(ItemSalesTaxAdd.TaxVendorRef, oldPrice)
        If (DoingQBOE = False) Then
            If qbMaj >= 12 Then QBSetValFlds(ItemSalesTaxAdd.ClassRef.FullName, sNdxAR(CommonHeaderM.fClass), False, Nothing, False, False, False)
        End If
        Retried = False
nextItemSalesTaxadd:
        ' The retry jumps back here. The request set then holds either the original add or, after
        ' one retry, the replacing mod.
        ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
        Response = ResponseMsgSetI.ResponseList.GetAt(0)
        ItemObj = Nothing
        ItemType = ""
        Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & _
                        Response.StatusSeverity & vbCrLf & "rec# " & InCnt & vbCrLf

        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        ' Status 0, status 530 or severity INFO all count as success and make the function return
        ' True.
        If Response.StatusCode = 0 Or StatusCode = 530 Or Microsoft.VisualBasic.UCase(Response.StatusSeverity) = "INFO" Then
            ItemAddSub = True
            ItemObj = Response.Detail
            ItemType = 3
            If ItemObj Is Nothing Then
                Msg = "Item Sales Tax Add did not return a response " & "Rec#" & InCnt & _
                        ", Item=" & ItemName & vbCrLf & Msg
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & ItemName & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Else
                ' The new item is stored in both collections, so later rows in the same import can
                ' find it by name.
                ItemCollection.Add(ItemObj)
                ItemSalesTaxCollection.Add(ItemObj)
            End If

        Else
            ' On failure, the status, the response XML and the request XML are all logged before
            ' any decision is made.
            fnDebug(Msg, 5, False, True, True)
            fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True)
            fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True)
            retB = Response.StatusCode
            ' A name clash is only replaced when the add-and-replace option is ticked on the main
            ' form.
            If InStr(UCase(Msg), "ALREADY IN USE") > 0 AndAlso Response.StatusCode = 3100 Then
                If frmMain.chkAddAndReplaceLists.Checked Then
                    prFound = "???"
                    ' Takes the first quoted text after "The name ". A message containing The name
                    ' "State" yields prFound = "State". If nothing can be parsed, prFound stays
                    ' "???" and the lookup below fails.
                    h = InStr(Msg, "The name ")
                    If h > 0 Then
                        h += Len("The name ")
                        k = InStr(h, Msg, """")
                        If k > 0 Then
                            j = InStr(k + 1, Msg, """")
                            If j > 0 Then
                                prFound = Trim(Microsoft.VisualBasic.Mid(Msg, k + 1, j - k - 1))
                            End If
                        End If
                    End If
                    ' Retried allows only one mod attempt. If the mod also clashes, it is reported
                    ' as an error instead of being retried again.
                    If Retried = False Then
                        If GetItemFromAR(prFound, ItemObj, ThisItemNdx, False, True, True, "") = False Then
                            Msg = OSCommon.ModName & " Item Not found " & prFound
                            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                            retB = MsgBoxResult.Cancel
                            Cnt = -1
                            ' This exit returns False with retB set to 2. It skips NextRec, so Cnt
                            ' is not decremented here.
                            Exit Function
                        End If
                        ' A mod request must carry the item's current ListID and EditSequence, so
                        ' both are copied from the existing item found by name.
                        EditSequence = ItemObj.EditSequence.GetValue
                        oldPrice = ItemObj.Name.GetValue
                        ItemFullName = ItemObj.Type.GetAsString
                        GetItemOrirFromString2(ItemFullName, RequestMsgSetI, Obj, "M")
                        ' Clearing the set drops the failed add, so only the mod is sent on the
                        ' retry.
                        RequestMsgSetI.ClearRequests()
                        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
                        ItemSalesTaxMod = RequestMsgSetI.AppendItemSalesTaxModRq
                        ItemSalesTaxMod.ListID.SetValue(ItemObj.ListID.GetValue)
                        ItemSalesTaxMod.EditSequence.SetValue(EditSequence)

                        ItemSalesTaxMod.Name.SetValue(ItemName)
                        If DoingQBOE = False Then ItemSalesTaxMod.IsActive.SetValue(True)
                        QBSetValFlds(ItemSalesTaxMod.Name, sNdxAR(CommonHeaderM.pgmFName), False, Nothing, False, False, False)
                        QBSetValFlds(ItemSalesTaxMod.ItemDesc, sNdxAR(CommonHeaderM.fDESC), False, Nothing, False, False, False)
                        GetIfThere(oldPrice, sNdxAR, CommonHeaderM.pgmfPRICE, Flds, False, 0, False, True, True, True, True)
                        oldPrice = Replace(oldPrice, "%", "")
                        QBSetVal(ItemSalesTaxMod.TaxRate, oldPrice, False, False, False, "", False, False, "")
                        ' In the mod, the agency comes from the pgmFPrefVend column with no
                        ' settings fallback. The rate is not defaulted to "0", and ClassRef is not
                        ' set.
                        QBSetValFldsFN(ItemSalesTaxMod.TaxVendorRef, sNdxAR(CommonHeaderM.pgmFPrefVend), False, Nothing, False)
                        Retried = True
                        'just finished a mod - not an add
                        GoTo nextItemSalesTaxadd
                    Else
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    End If
                Else
                    Msg = "Retried" & vbCrLf & Msg
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                End If
            Else
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            End If
        End If

        frmSets = Nothing
' Both normal completion and the error handler end here, returning whatever ItemAddSub holds.
NextRec:
        Cnt -= 1
        Return ItemAddSub

ItemSalesTaxAddSubIIF_Error:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item sales tax add sub iif err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        ' When MyTesting is on, execution breaks into the debugger at the error.
        If MyTesting Then Stop
        If Ern = -2147220725 Or Ern = 1030 Or Ern = 438 Then
            fnDebug(Msg, 5, False, True, True)
            Resume Next
        End If
        Msg = "Could not process sales tax record" & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        ' After the user is told about the error, control goes to NextRec, so the function returns
        ' False unless a success was already recorded.
        Resume NextRec
        Exit Function

    End Function
 
End Module
