Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Module aIIFImporterM

    ''' <summary>
    ''' Nesting depth of ItemInventoryAddSubIIF calls. Each call raises it by one and GoBackOK
    ''' lowers it again. The cancel and error paths set it to 0 or a negative value, and the check
    ''' at entry turns any negative value back into 0.
    ''' </summary>
    Private InCntWorkingOn As Short

    ''' <summary>
    ''' Builds one ItemInventoryAdd request and sends it. A colon-separated name is split into a
    ''' parent path and a leaf name. When parent adding is enabled and the parent is not found, the
    ''' function calls itself with the parent path. Parent adds therefore run before the child,
    ''' starting from the outermost missing level. pCost is ByVal, so filling it from the row has no
    ''' effect on the caller.
    ''' </summary>
    Function ItemInventoryAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pAccntCogs As String = "", Optional ByRef pAccntAsset As String = "", Optional ByRef pMPN As String = "", Optional ByVal pCost As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim i, x As Integer
        Dim s, sAR(), sAccntAsset, sFullName, sInvType, sMsg, sNam, sNameToAdd, sNewItemPath, sParam2, sq As String
        Dim NeedEdit As Boolean
        Dim EndCount As Short
        Dim MyORI As Interop.QBFC13.ENORItemRet

        pOutReason = ""
        On Error GoTo oops
        If InCntWorkingOn < 0 Then
            InCntWorkingOn = 0
        End If
        OSCommon.ModName = "Item Inventory Add Sub IIF"

        Call CommonM.fnDebug("ItemInventory AddSub Entered name=" & pName, 5, False, True, True)
        Dim MyAddedItemOr As Interop.QBFC13.IORItemRet
        Dim ORI As Interop.QBFC13.ENORItemRet

        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        sNewItemPath = ""
        sNewItemPath = pParent
        sNam = Trim(pName)
        sq = Trim(pDesc)
        ' The description falls back to the name with colons replaced, so "Parts:Bolts" becomes
        ' "Parts - Bolts".
        If Len(sq) = 0 Then sq = Replace(sNam, ":", " - ")

        ' The full name comes from the row's name column, and a non-empty pName then overrides it.
        ' sAccntAsset ends up holding the same full name and is later used as the key for finding
        ' an existing item.
        GetIfThere(sFullName, pNdxAR, pgmFName, pFlds, False, 0, False, True, True, True, True)
        If Len(sAccntAsset) = 0 Then
            sAccntAsset = Trim(sFullName)
        End If
        If Len(pName) > 0 Then
            sFullName = Trim(pName)
            sAccntAsset = sFullName
        End If

        s = sFullName
        ' For example, "Parts:Bolts:Hex" splits into three segments, and the last one, "Hex",
        ' becomes sNameToAdd.
        sAR = Split(s, ":")

        x = UBound(sAR)
        ' The blank-row warning runs only when the split yields no segments. It leaves through
        ' GoBackOK without sending any request.
        If x < 0 Then
            Msg = "Blank row # " & InCnt
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            GoTo GoBackOK
        End If
        sNameToAdd = sAR.Last()

        InCntWorkingOn += 1 ' use this to count working on cnt so if error can report the record being worked on
        MyAddedItemOr = Nothing
        If sAR.Length > 1 Then

            ' Scans backwards so that i stops on the last colon. In "Parts:Bolts:Hex" that colon
            ' is at position 12, which gives the path "Parts:Bolts".
            For i = Len(s) To 1 Step -1
                If Mid(s, i, 1) = ":" Then Exit For
            Next
            sNewItemPath = Left(s, i - 1)

            If FormMain.chkAddParents.Checked Then 'Add Parents when needed
                'check to see if it is already added
                If Not ItemQuerySub(sNewItemPath, "", "", "", "", "", "", "", Nothing, Nothing, Nothing, ORI, MyAddedItemOr, Nothing, True, pOutReason) Then
                    If Not ItemInventoryAddSubIIF(pNdxAR, pFlds, sNewItemPath, "", pDesc, pPrice, pAccnt, pAccntCogs, pAccntAsset, pMPN, "", pOutReason) Then ItemInventoryAddSubIIF = False : GoTo GoBackOK

                    sFullName = Trim(sAR(x))
                    ItemQuerySub(sNewItemPath, "", "", "", "", "", "", "", Nothing, Nothing, Nothing, ORI, MyAddedItemOr, Nothing, True, pOutReason)

                    ' A parent whose queried type is not inventory is reported, the depth counter
                    ' is reset and no request is sent.
                    If ORI <> Interop.QBFC13.ENORItemRet.orirItemInventoryRet Then
                        pOutReason = "Queried master item is not same type. This is inventory returned=" & Mid(ORI.ToString, 9, 9)
                        DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & CommonM.InCntWorkingOn & vbTab & Item & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        InCntWorkingOn = 0
                        GoTo GoBackOK

                    End If
                End If
            End If
        ElseIf sAR.Length = 1 Then
            sNewItemPath = ""

            sFullName = Trim(sAR(x))
        End If

        ' The request gets only the leaf segment as its name. The hierarchy is carried by
        ' ParentRef, which stays empty for a top-level item.
        sFullName = sNameToAdd
        On Error GoTo oops

        RequestMsgSetI.ClearRequests()
        ' roeContinue tells the SDK to keep processing the request set after an error. Only one
        ' request is appended here.
        RequestMsgSetI.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue
        ItemInventoryAdd = RequestMsgSetI.AppendItemInventoryAddRq
        ItemInventoryAdd.Name.SetValue(sFullName)

        QBSetVal(ItemInventoryAdd.ParentRef.FullName, sNewItemPath, False, False, False, "", False, False, "")

        QBSetVal(ItemInventoryAdd.ManufacturerPartNumber, pMPN, False, False, False, "", False, False, "")

        ' When the caller passes no cost, it is read from the row's cost column.
        If pCost = "" Then
            'F+ Item Inventory Import Vendor, PurchaseDesc, PurchaseCost, COGSAccount, AssetAccount
            GetIfThere(pCost, pNdxAR, pgmfCOST, pFlds, False, 0, False, True, True, True, True)
        End If
        QBSetVal(ItemInventoryAdd.PurchaseCost, pCost, False, False, False, "", False, False, "")

        ' When the parent query returned an item, its asset, income and COGS account names are
        ' copied onto the new item's request.
        If Not (MyAddedItemOr Is Nothing) AndAlso Not (MyAddedItemOr.ItemInventoryRet Is Nothing) Then ' If it was just added, augment the item with some data.
            ItemInventoryRet = MyAddedItemOr.ItemInventoryRet

            ItemInventoryAdd.AssetAccountRef.FullName.SetValue(ItemInventoryRet.AssetAccountRef.FullName.GetValue)
            ItemInventoryAdd.IncomeAccountRef.FullName.SetValue(ItemInventoryRet.IncomeAccountRef.FullName.GetValue)
            ItemInventoryAdd.COGSAccountRef.FullName.SetValue(ItemInventoryRet.COGSAccountRef.FullName.GetValue)
        End If

        ' Shared inventory fields are filled by DoItemInventoryCommonIIF. If it returns False, the
        ' request is not sent.
        If Not DoItemInventoryCommonIIF(ItemInventoryAdd, sNdxAR, InCntWorkingOn, pOutReason) Then GoTo GoBackOK

        ' A tax code is set only when PaySalesTax is above -1 and the row's taxable field is
        ' exactly "Y" or "N". Any other value leaves the tax code unset.
        If PaySalesTax > -1 Then
            GetIfThere(s, pNdxAR, pgmfTAXABLE, pFlds, True, 0, False, True, True, True, True)
            If s = "Y" Then
                ItemInventoryAdd.SalesTaxCodeRef.FullName.SetValue(DefaultTaxableSalesTaxCode)
            ElseIf s = "N" Then
                ItemInventoryAdd.SalesTaxCodeRef.FullName.SetValue(DefaultNonTaxableSalesTaxCode)
            End If
        End If

2222:
        ' The retry path below jumps back here and resends the same request set. Only the first
        ' response is read, because only one request was appended.
        ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
        Response = ResponseMsgSetI.ResponseList.GetAt(0)
        ItemObj = Nothing
        ItemType = ""
        Msg = "Item Inventory Add - Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf & "Rec#" & InCnt
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage

        ' Status 530 is handled exactly like success (0). The added item is counted and stored in both
        ' item collections.
        If Response.StatusCode = 0 Or Response.StatusCode = 530 Then

            TheCountsAR(4) += 1
            ItemInventoryAddSubIIF = True

            ItemObj = Response.Detail
            ItemType = CStr(3)

            ItemCollection.Add(ItemObj)
            ItemInventoryCollection.Add(ItemObj)

        Else
            Call CommonM.fnDebug(Msg, 5, False, True, True)

            Call CommonM.fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True)
            Call CommonM.fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True)
            retB = Response.StatusCode
            ' An existing item is updated only when the message contains "ALREADY IN USE", the
            ' status code is 3100 and the replace option is checked.
            If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then
                If Response.StatusCode = 3100 Then 'Name al-eady in use

                    If FormMain.chkAddAndReplaceLists.Checked = True Then

                        ' The existing item is looked up by full name in the in-memory array
                        ' first. If that fails, it is fetched with ItemQuerySub. If both lookups
                        ' fail, a critical error is reported and the function leaves.
                        If GetItemFromAR(sAccntAsset, ItemObj, ThisItemNdx, False, True, True, pOutReason) Then

                            ORI = -1
                            If ThisItemNdx > -1 Then
                                ORI = ItemXTypeOrirAR(ThisItemNdx)
                            End If

                        Else
                            Call CommonM.fnDebug(OSCommon.ModName & " Item Not found " & sAccntAsset, 5, False, True, True)
                            If retB = MsgBoxResult.Cancel Then GoTo GoBackOK
                            If ItemQuerySub(sAccntAsset, "", "", "", "", "", "", "", Nothing, Nothing, ItemObj, ORI, Nothing, Nothing, True, "") = False Then
                                Msg = "Get Item failed after Get Item From AR failed " & sAccntAsset
                                DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                                retB = MsgBoxResult.Cancel
                                GoTo GoBackOK
                            End If
                        End If
                        sFullName = ""
                        If ORI > -1 Then sFullName = GetItemTypeFromOrIr(ORI, "")
                        ' The edit sequence and ListID passed to ItemInventoryModSubIIF identify
                        ' the existing record that the update targets.
                        EditSequence = ItemObj.EditSequence.GetValue
                        s = ItemObj.FullName.GetValue
                        ' Drops the first four and the last three characters of the type string.
                        sParam2 = Mid$(ItemObj.Type.GetAsString, 5)
                        sParam2 = Left(sParam2, Len(sParam2) - 3)
                        GetIfThere(sInvType, sNdxAR, fINVITEMTYPE, Flds, True, 0, False, True, True, True, True)
                        MyORI = GetORIRfromInvType(sInvType, sMsg)
                        sNewItemPath = Mid(sFullName, 5)
                        If Len(sNewItemPath) > 0 Then
                            sNewItemPath = Left(sNewItemPath, Len(sNewItemPath) - 3)
                        Else
                            sNewItemPath = sFullName
                        End If

                        ListID = ItemObj.ListID.GetValue
                        NeedEdit = True
                        If NeedEdit Then
                            If ItemInventoryModSubIIF(pNdxAR, pFlds, ListID, EditSequence) Then
                                ItemInventoryAddSubIIF = True


                            End If
                        Else
                            ItemInventoryAddSubIIF = True

                        End If
                    Else

                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

                    End If

                End If
            Else

                ' EndCount starts at 0 on each call. This allows at most three resends, each taken
                ' only when AddListsFunctions returns True. After that, the error is reported.
                EndCount += 1
                If EndCount < 4 Then
                    'just try again
                    If AddListsFunctions(ItemInventoryAdd, StatusMessage, StatusCode, "", "") Then GoTo 2222
                End If


                DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                ' On Cancel, the status label is set and the function exits without passing
                ' through GoBackOK, so the depth counter is reset to 0 instead of being
                ' decremented.
                If retB = MsgBoxResult.Cancel Then
                    My.Forms.frmMain.lblMsg.Text = "Canceled (IIASI01370)"
                    InCntWorkingOn = 0
                    Exit Function
                End If

            End If

        End If

' Every path through this label decrements the depth counter.
GoBackOK:
        InCntWorkingOn -= 1
        Call CommonM.fnDebug("ItemInventory AddSub Exit ", 5, False, True, True)
        Exit Function
oops:
        ' The error number and description are captured before any further call can overwrite Err.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Inventorory Add Sub IIF Err=" & Ern & " " & Erd
        ' When MyTesting is True, execution stops in the debugger and then re-runs the failing
        ' statement.
        If MyTesting = True Then
            Stop
            Resume
        End If

        Call CommonM.fnDebug("Item Inventory AddSub ErrX " & Ern & " " & Erd, 5, False, True, True)
        ' For this error number, execution continues at the statement after the one that failed.
        ' InCntWorkingOn keeps its value.
        If Ern = -2147220725 Then
            Resume Next
        ElseIf Ern = -2147220480 Then
            ' The handler's own message for this error number reports missing information such as
            ' an account. The response XML is logged when there is one.
            Msg = "Unable to import Inventory item due to missing information - ie account, Rec#" & InCnt & vbCrLf & Msg
            Call CommonM.fnDebug(Msg, 5, False, True, True)
            If Not (ResponseMsgSetI Is Nothing) Then
                Call CommonM.fnDebug(ResponseMsgSetI.ToXMLString, 5, False, True, True)
            Else
                Call CommonM.fnDebug("responseMsgSetI is nothing", 5, False, True, True)
            End If
            DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If retB = MsgBoxResult.Cancel Then
                My.Forms.frmMain.lblMsg.Text = "Cancelled (IIASI001198) " & Msg
            End If
            ' Setting -88 makes the next call's entry check reset the counter to 0.
            InCntWorkingOn = -88
            Exit Function
        End If

        ' Any other error is reported with the name and parent, and the function then leaves
        ' through GoBackOK.
        Msg = "Could not process Inventory type for name=" & pName & " parent=" & pParent & " record#=" & CommonM.InCntWorkingOn & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        Resume GoBackOK
    End Function


End Module
