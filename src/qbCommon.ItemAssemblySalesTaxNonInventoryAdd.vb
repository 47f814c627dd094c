Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Imports Interop.QBFC13
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Module qbCommon

    Private bx As Integer
    Private ca As Boolean

    ''' <summary>
    ''' Maps a numeric item type to the SDK return type name, and optionally to a short code.
    ''' Any value not listed returns an empty string and leaves the code empty.
    ''' </summary>
    Public Function GetItemTypeStringFromOrir(ByRef pTT As Short, Optional ByRef pOutTypeCode As Object = Nothing) As String
        'this is designed to handle ir4module returns
        On Error GoTo ErrHandler
        WhereAT = "GITTSFO starting"

        ' The code is only written when the caller passed an argument. The default Nothing
        ' means an omitted argument is never assigned.
        If Not IsNothing(pOutTypeCode) Then pOutTypeCode = ""
        GetItemTypeStringFromOrir = ""
        Select Case pTT
            Case 3
                GetItemTypeStringFromOrir = "ItemInventoryRet"
                ' For most types the code is the fifth character of the name, so
                ' "ItemInventoryRet" gives "I", "ItemNonInventoryRet" gives "N" and
                ' "ItemOtherChargeRet" gives "O". Assembly, subtotal and the two tax types get
                ' explicit codes instead, because their fifth letters would clash.
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(GetItemTypeStringFromOrir, 5, 1)
            Case 4
                GetItemTypeStringFromOrir = "ItemInventoryAssemblyRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = "A"
            Case 1
                GetItemTypeStringFromOrir = "ItemNonInventoryRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(GetItemTypeStringFromOrir, 5, 1)
            Case 0
                GetItemTypeStringFromOrir = "ItemServiceRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(GetItemTypeStringFromOrir, 5, 1)
            Case 6
                GetItemTypeStringFromOrir = "ItemSubtotalRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = "T"
            Case 9
                GetItemTypeStringFromOrir = "ItemSalesTaxRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = "X"
            Case 10
                GetItemTypeStringFromOrir = "ItemSalesGroupTaxRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = "XG"
            Case 8
                GetItemTypeStringFromOrir = "ItemPaymentRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(GetItemTypeStringFromOrir, 5, 1)
            Case 11
                GetItemTypeStringFromOrir = "ItemGroupRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(GetItemTypeStringFromOrir, 5, 1)
            Case 2
                GetItemTypeStringFromOrir = "ItemOtherChargeRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(GetItemTypeStringFromOrir, 5, 1)
            Case 7
                GetItemTypeStringFromOrir = "ItemDiscountRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(GetItemTypeStringFromOrir, 5, 1)
            Case 5
                GetItemTypeStringFromOrir = "ItemFixedAssetRet"
                If Not IsNothing(pOutTypeCode) Then pOutTypeCode = Mid(GetItemTypeStringFromOrir, 5, 1)
        End Select
        Exit Function
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            ' In testing mode execution stops and then retries the failing statement.
            ' Otherwise the error is reported and the function returns whatever name was set
            ' before the error.
            Stop : Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function

    ''' <summary>
    ''' Builds one inventory assembly add request in RequestMsgSet and can send it at once or
    ''' leave it queued. To batch several adds, call with pClear and pDoNow False, then call
    ''' with pExecOnly True to send everything pending. Only the first response in the list is
    ''' checked.
    ''' </summary>
    Public Function ItemInventoryAssemblyAddSub(Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pAccntCOGS As String = "", Optional ByRef pAccntAsset As String = "", Optional ByRef pTaxCode As Object = "", Optional ByRef pCost As String = "", Optional ByRef pDoNow As Boolean = True, Optional ByRef pClear As Boolean = True, Optional ByRef pExecOnly As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        'NG prog this thing adds costs 2 qb items use pExecOnly true 2 just exec pending reqs
        'pName = item name
        'pDesc = sales desc
        'pPrice = sales price
        'pAccnt = sales acc
        Dim MyName As String
        Dim MyDesc As String, MyParent As String

        On Error GoTo ErrHandler
        ' Resets retB so that a cancel value left over from an earlier prompt cannot be
        ' mistaken for a cancel in this call.
        retB = 0
        pOutReason = ""

        fnDebug("ItemInventoryAssembly AddSub Entered ", 5, False, True, True)
        ' Opens the session if needed, so that QBSessionManager and RequestMsgSet can be used
        ' below.
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        If Not pExecOnly Then
            MyParent = pParent
            MyName = Trim(pName)
            MyDesc = Trim(pDesc)
            ' A blank description falls back to the item name, with colons turned into " - ";
            ' for example "Widgets:Bolt" becomes "Widgets - Bolt".
            If Len(MyDesc) = 0 Then
                MyDesc = Replace(MyName, ":", " - ")
            End If

            ' When ca is set, it is cleared and bx is decremented once, before the request is
            ' built.
            If ca Then
                ca = False : bx -= 1
            End If

            On Error GoTo ErrHandler
            ' With pClear False, requests already queued stay in the set and this add is
            ' appended after them. roeContinue lets the later requests run even if an earlier
            ' one fails.
            If pClear Then
                RequestMsgSet.ClearRequests()
                RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            End If

            ItemInventoryAssemblyAdd = RequestMsgSet.AppendItemInventoryAssemblyAddRq()

            ItemInventoryAssemblyAdd.Name.SetValue(MyName)
            Call QBSetVal(ItemInventoryAssemblyAdd.ParentRef.FullName, MyParent, False, False, False, "", False, False, "")

            ItemInventoryAssemblyAdd.SalesDesc.SetValue(MyDesc)
            ' PurchaseDesc takes pDesc as passed, untrimmed. It can therefore be empty even
            ' when SalesDesc was filled from the name.
            ItemInventoryAssemblyAdd.PurchaseDesc.SetValue(pDesc)
            ' Price and cost go through FixVal and are then formatted to five decimals; a
            ' value FixVal yields as 12.5 is sent as "12.50000".
            Call QBSetVal(ItemInventoryAssemblyAdd.SalesPrice, VB6.Format(FixVal(pPrice, False, True), "0.00000"), False, False, False, "", False, False, "")
            Call QBSetVal(ItemInventoryAssemblyAdd.PurchaseCost, VB6.Format(FixVal(pCost, False, True), "0.00000"), False, False, False, "", False, False, "")
            Call QBSetVal(ItemInventoryAssemblyAdd.COGSAccountRef.FullName, pAccntCOGS, False, False, False, "", False, False, "")

            Call QBSetVal(ItemInventoryAssemblyAdd.IncomeAccountRef.FullName, pAccnt, False, False, False, "", False, False, "")

            Call QBSetVal(ItemInventoryAssemblyAdd.AssetAccountRef.FullName, pAccntAsset, False, False, False, "", False, False, "")
            Call QBSetVal(ItemInventoryAssemblyAdd.SalesTaxCodeRef.FullName, pTaxCode, False, False, False, "", False, False, "")
        End If

        ' When neither flag is set the request only stays queued, and the function returns
        ' True without contacting the company file.
        If pDoNow Or pExecOnly Then
            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
            'chk err code
            Response = ResponseMsgSet.ResponseList.GetAt(0)
            Dim msg As String
            msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            ' Status 0 and status 530 are both treated as success. The response detail is kept
            ' in ItemInventoryAssemblyRet for later use by callers.
            If StatusCode = 0 Or (StatusCode = 530 AndAlso Not Response Is Nothing) Then
                ItemInventoryAssemblyRet = Response.Detail
                ItemInventoryAssemblyAddSub = True
            Else
                ' A duplicate name with the qbErrAlreadyInList code returns False with no
                ' prompt, so bulk imports can skip existing items.
                If InStr(UCase(msg), "ALREADY IN USE") > 0 Then
                    If Response.StatusCode = qbErrAlreadyInList Then
                        Return False
                    End If
                End If
                DoErrorsNoReturnStdCancel(msg, ErrorToString(), "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                ' retB 2 marks cancel. Any other answer falls through to logging both XML
                ' documents and returns False.
                If retB = MsgBoxResult.Cancel Then 'cancel
                    FormMain.lblMsg.Text = "Operation Aborted (IIAAS6057)"
                    Return False
                End If
                fnDebug(msg, 5, False, True, True)
                fnDebug("ResponseXML " & ResponseMsgSet.ToXMLString(), 5, False, True, True)
                fnDebug("RequestXML " & RequestMsgSet.ToXMLString(), 5, False, True, True)
            End If
            fnDebug("ItemInventoryAssembly AddSub Exit " & ItemInventoryAssemblyAddSub, 5, False, True, True)
        Else
            'ret T else false
            ItemInventoryAssemblyAddSub = True
        End If
ErrHandlerX:
        fnDebug("Item Inventory Assembly Add sub exit " & ItemInventoryAssemblyAddSub & " " & pOutReason, 5, False, True, True)

        Exit Function
ErrHandler:
        'here like a dup
        Ern = Err.Number : Erd = Err.Description
        Dim msg2 As String
        msg2 = "Item InventoryAssembly AddSub ErrX " & Ern & " " & Erd
        If MyTesting Then
            Stop : Resume
        Else
            ' Negative error numbers get a readable prefix naming the item, placed ahead of
            ' the raw error text.
            If Ern < 0 Then msg2 = "There was an error with the data and the item could not be added. Something may be missing item=" & pName & vbCrLf & msg2
            If Err.Number = qbErrNotInVer Then Resume Next
            DoErrorsNoReturnStdCancel(msg2, ErrorToString(), "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
            If retB = MsgBoxResult.Cancel Then 'cancel
                FormMain.lblMsg.Text = "Operation Aborted (IIAAS11765)"
            End If
            Return False
        End If

    End Function

    ''' <summary>
    ''' Adds a sales tax item with the given rate and the default tax vendor, and sends it at
    ''' once through qbDoRequest. The function's value is what qbDoRequest returns.
    ''' </summary>
    Public Function ItemSalesTaxAddSub(ByVal pName As String, Optional ByVal pTaxRatePCDbl As Double = 0, Optional ByRef pOutReason As String = "") As Boolean
        'pName = item name

        pOutReason = ""
        fnDebug("Item Sales Tax Add Sub Entered " & pName & " " & CStr(pTaxRatePCDbl), 5, False, True, True)

        ' Runs before the error handler is armed and does not call QBOpen, so RequestMsgSetI
        ' must already exist; a failure here goes straight to the caller.
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue

        On Error GoTo ErrHandler
        ItemSalesTaxAdd = RequestMsgSetI.AppendItemSalesTaxAddRq()

        ItemSalesTaxAdd.Name.SetValue(pName)
        Call QBSetValS(ItemSalesTaxAdd.ItemDesc, pgmFMemo, False, False, Nothing, Nothing, False, False)
        Call QBSetValFN(ItemSalesTaxAdd.TaxVendorRef, TaxVendorDefault)
        Call QBSetValS(ItemSalesTaxAdd.ItemDesc, pgmFMemo, False, False, Nothing, Nothing, False, False)

        ItemSalesTaxAdd.TaxRate.SetValue(pTaxRatePCDbl)

        ' Any error raised while the request is built or sent lands in ErrHandler. From there
        ' the function exits with False and the message in pOutReason.
        ItemSalesTaxAddSub = qbDoRequest("Item Sales Tax Add Sub ", False, RequestMsgSetI, ResponseMsgSetI, False, True, Nothing, False, False, False, "", "", "", True, "", "")

ErrHandlerX:
        fnDebug("Item Sales Tax Add Sub Exit " & ItemSalesTaxAddSub & " " & pOutReason, 5, False, True, True)
        Exit Function

ErrHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Item Sales Tax Add Sub ErrX " & Ern & " " & Erd
        If MyTesting Then
            Stop : Resume
        End If
        If Ern < 0 Then
            Msg = "There was an error with the data and the item could not be added. Something may be missing item=" & pName & vbCrLf & Msg
        End If
        ' This error resumes at the next statement before pOutReason is set, so a skipped
        ' field leaves no reason behind.
        If Err.Number = qbErrNotInVer Then Resume Next
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
        If retB = MsgBoxResult.Cancel Then 'cancel
            FormMain.lblMsg.Text = "Operation Aborted (IIAAS11765)"
        End If
        ' Rejoins the exit logging after the prompt, whatever the user chose, so the return
        ' value stays False.
        Resume ErrHandlerX
    End Function

    ''' <summary>
    ''' Adds a non-inventory item and sends it at once through the C request set. A non-success
    ''' status shows a Yes/No prompt and the function still returns True afterwards. It returns
    ''' False only on an online-mode 1030 status or a duplicate name.
    ''' </summary>
    Public Function ItemNonInventoryAddSub(ByVal pItem As String, ByVal pDesc As String, ByVal pPrice As String, ByVal pAccnt As String, Optional ByVal pAccntCogs As String = "", Optional ByVal pAccntAsset As String = "", Optional ByVal pItemSale4Cust As Boolean = False, Optional ByVal pCost As String = "") As Boolean
        'pItem = item name
        'pDesc = sales desc
        'pPrice = sales price
        'pAccnt = sales acc

        With FormMain
            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

            ' retB is preset to 6; on a failed status it is replaced by that status code
            ' before any prompt.
            retB = 6
            RequestMsgSetC.ClearRequests()
            RequestMsgSetC.Attributes.OnError = ENRqOnError.roeContinue

            On Error GoTo ErrHandler
            ItemNonInventoryAdd = RequestMsgSetC.AppendItemNonInventoryAddRq
            ItemNonInventoryAdd.Name.SetValue(pItem)
            ' IsActive is only set when not in online mode.
            If Not DoingQBOE Then
                ItemNonInventoryAdd.IsActive.SetValue(True)
            End If
            ' ParentRef is set only when the module-level ItemParentName is non-empty, and it
            ' is given pItem.
            If Len(ItemParentName) > 0 Then
                ItemNonInventoryAdd.ParentRef.FullName.SetValue(pItem) 'item name is parent
            End If
            ' Desc and Price always go into the SalesOrPurchase aggregate. The account fields
            ' go into SalesAndPurchase only when pItemSale4Cust is True; otherwise the single
            ' AccountRef gets pAccnt.
            Call QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesOrPurchase.Desc, pDesc, False, False, False, "", False, False, "")

            Call QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesOrPurchase.ORPrice.Price, pPrice, False, False, False, "", False, False, "")
            If pItemSale4Cust Then
                Call QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.ExpenseAccountRef.FullName, pAccntCogs, False, False, False, "", False, False, "")
                Call QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
                Call QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.PurchaseCost, pCost, False, False, False, "", False, False, "")

            Else
                Call QBSetVal(ItemNonInventoryAdd.ORSalesPurchase.SalesOrPurchase.AccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
            End If

            ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
            Response = ResponseMsgSetC.ResponseList.GetAt(0)
            Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
            StatusMessage = Response.StatusMessage : StatusCode = Response.StatusCode
            If DoingQBOE Then
                ' In online mode a 1030 status leaves the function at once, returning False
                ' with nothing logged.
                If StatusCode = 1030 Then Exit Function
            End If
            If Response.StatusCode <> 0 Then
                ' Status 530 is treated like 0: nothing is logged and the function returns
                ' True.
                If StatusCode <> 530 Then
                    fnDebug(Msg, 5, False, True, True)
                    fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString(), 5, False, True, True)
                    fnDebug("RequestXML " & RequestMsgSetC.ToXMLString(), 5, False, True, True)
                    retB = Response.StatusCode
                    ' The "already in use" text alone is not enough to skip quietly; only the
                    ' qbErrAlreadyInList code returns False here. Other codes fall through to
                    ' the prompt.
                    If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then 'this can be one of 2 errors probed below
                        If Response.StatusCode = qbErrAlreadyInList Then
                            Exit Function 'do cont
                        End If
                    End If
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                End If
            End If
            ItemNonInventoryAddSub = True
            Exit Function

ErrHandler:
            ' Any other error turns off error handling and retries the failing statement. If
            ' the error happens again, it goes to the caller.
            If Err.Number = qbErrNotInVer Then Resume Next
            On Error GoTo 0
            Resume
        End With

    End Function

End Module
