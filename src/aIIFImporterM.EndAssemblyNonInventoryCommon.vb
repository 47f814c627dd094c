Option Strict Off
Option Explicit On

#If QBW32libLib = 0 Then
Imports QBFC13Lib
#End If
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Diagnostics

Partial Module aIIFImporterM

    ''' <summary>
    ''' Submits a pending assembly-item request to QuickBooks and handles the reply, and copies one
    ''' imported record's fields onto a non-inventory item object. DoEndAssembly sends the request
    ''' set kept in module state and reads only the first response. On success it counts the item,
    ''' collects it and applies custom data fields. On a name-in-use reply with status 3100 it finds
    ''' the existing assembly's ListID and EditSequence and modifies that item instead. Both
    ''' routines report errors through shared helpers that ask the user whether to go on, and set
    ''' retB to 2 when the run is cancelled.
    ''' </summary>

    ''' <summary>
    ''' Returns True only when the add is accepted with status 0 or 530. Every other path, including
    ''' a successful update of an existing item, returns False.
    ''' </summary>
    Public Function DoEndAssembly(ByRef pNdxAR() As Short, ByRef pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean
        Const pgmName As String = "ERROR"
        Dim i As Boolean = False
        Dim idel_CommonEditListID As String = ""
        Dim el_CommonEditSequence As String = ""
        Dim s1upd As String = ""
        ' Cleared so that a retB of 2 seen after the data-extension step reflects only this call.
        retB = 0
        pOutReason = ""
        On Error GoTo derr

        ' A request set no longer than MinReqSize means nothing was queued, so no round trip is
        ' made and the result is False.
        If Len(RequestMsgSetI.ToXMLString) <= MinReqSize Then GoTo lExitFunction

        ' The pgmFName field read here is later used as the name for the assembly query when the
        ' item already exists.
        GetIfThere(s1upd, sNdxAR, pgmFName, TrnsFlds, , , B)

        ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
        Response = ResponseMsgSetI.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        ItemObj = Nothing
        ItemType = ""
        Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf & _
            "rec=" & InCnt
        If Response.StatusCode = 0 OrElse Response.StatusCode = 530 Then
            ' TheCountsAR(4) tallies accepted assemblies.
            TheCountsAR(4) += 1
            i = True
            ItemInventoryAssemblyRet = Response.Detail
            ItemObj = Response.Detail
            ItemType = CStr(11)

            ItemCollection.Add(ItemObj, Nothing, Nothing, Nothing)
            ItemGroupCollection.Add(ItemObj, Nothing, Nothing, Nothing)

            Dim s1upd_CommonListID As String = ItemInventoryAssemblyRet.ListID.GetValue

            ' Custom fields are attached by the new ListID. A failure stops early only when retB
            ' is 2, and the function then returns False because DoEndAssembly was never assigned.
            If Not DoCommonDataExtIIF(CommonHeaderM.TrnsAssmNdxAR, ENListDataExtType.ldetItem, s1upd_CommonListID, CommonHeaderM.TrnsFlds) Then
                If retB = MsgBoxResult.Cancel Then
                    Exit Function
                End If
            End If
        Else

            Dim lClass As String = ""
            fnDebug(Msg)

            ItemInventoryAssemblyRet = Response.Detail
            If Not RequestMsgSetI Is Nothing Then
                lClass = "ResponseXML " & ResponseMsgSetI.ToXMLString
                fnDebug(lClass)
            Else
                lClass = "ResponseXML is nothing"
                fnDebug(lClass)
            End If
            lClass = "RequestXML " & RequestMsgSetI.ToXMLString
            fnDebug(lClass)
            retB = StatusCode
            ' Only the name-in-use message combined with code 3100 leads to an update. Other
            ' messages go to the user prompt, and name-in-use with any other code does nothing
            ' more.
            If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then
                If StatusCode = 3100 Then
                    If ItemInventoryAssemblyRet Is Nothing Then
                        ' An index above -1 means the item was found earlier in the cached ListID
                        ' and EditSequence arrays. Otherwise QuickBooks is queried by name, and a
                        ' failed query returns False.
                        If ThisItemNdx > -1 Then
                            idel_CommonEditListID = ItemXListIDAR(ThisItemNdx)
                            el_CommonEditSequence = ItemXEditSequenceAR(ThisItemNdx)
                        Else
                            If Not ItemInventoryAssemblyQuerySub(s1upd, ENActiveStatus.asAll, , , , , , , , , , False, True, 100, , , ItemInventoryAssemblyRet, True, , pOutReason) Then
                                GoTo lExitFunction
                            End If
                        End If
                    End If
                    idel_CommonEditListID = ItemInventoryAssemblyRet.ListID.GetValue
                    el_CommonEditSequence = ItemInventoryAssemblyRet.EditSequence.GetValue

                    ' The update result is ignored and i stays False, so the caller still gets
                    ' False.
                    If Not ItemInventoryAssemblyModSubIIF(TheNdxAR, Flds, idel_CommonEditListID, el_CommonEditSequence, "", False) Then
                    End If
                End If
            Else
                DoErrorsNoReturnCancelStop(Msg, pgmName & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo)
            End If
        End If
lExitFunction:
        fnDebug("Do End Assembly Exit " & i & " " & pOutReason)
        DoEndAssembly = i
        Exit Function
derr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do End Assembly err=" & Ern & " " & Erd
        If MyTesting Then
            Debugger.Break()
            ' In testing, execution breaks into the debugger and then retries the failing
            ' statement.
            Resume
        End If

        ' These two codes skip the failing statement and continue with the next one.
        If Err.Number = -2147220725 Or Ern = 43 Then Resume Next
        ' Missing-reference errors are logged with the response XML and prompted, then the
        ' function exits returning False.
        If Ern = -2147220480 Then
            Msg = "Unable to import record due to missing information - ie account" & vbCrLf & Msg
            fnDebug(Msg)
            fnDebug(ResponseMsgSetI.ToXMLString)
            DoErrorsNoReturn(Msg, pgmName & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo)
            Resume lExitFunction
        End If
        DoErrorsNoReturnCancel(Msg, pgmName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.Cancel Then
            frmMain.lblMsg.Text = "Canceled (ab48475) " & Msg
        End If
    End Function


    ''' <summary>
    ''' pObj is late-bound, so the same routine can fill any object with these properties. It
    ''' returns True once every assignment has run, including any skipped by Resume Next.
    ''' </summary>
    Public Function DoCommonItemNonInventoryIIF(ByVal pObj As Object, ByRef pNdxAR() As Short, ByRef pFlds As Object, Optional ByRef pItem As Object = "") As Boolean
        Const pgmName As String = "ERROR"
        On Error GoTo derr
        Dim i As Boolean
        Dim s1upd As String
        Dim s2 As String
        Dim ISBOUGHT As Boolean
        ' The pass-through flag is read first and the bought-and-sold flag is used as a fallback.
        ' A case-insensitive "Y" selects the sales-and-purchase form.
        GetIfThere(s1upd, sNdxAR, fISPASSEDTHRU, CType(pFlds, String()))
        If s1upd = "" Then GetIfThere(s1upd, sNdxAR, fIsBoughtAndSold, CType(pFlds, String()))
        ISBOUGHT = False
        If Len(s1upd) > 0 Then If UCase(s1upd) = "Y" Then ISBOUGHT = True
        s2 = CStr(True)
        ' Only an exact uppercase "Y" in the hidden field makes the item inactive. Otherwise
        ' IsActive gets the text of True.
        GetIfThere(s1upd, pNdxAR, pgmfHidden, CType(pFlds, String()))
        If Len(s1upd) > 0 Then
            If s1upd = "Y" Then
                s2 = False
            End If
        End If
        QBSetVal(pObj.IsActive, s2)

        ' The condition is always true, so the tax code is set whatever QBCountry holds.
        If True Or QBCountry = "US" Then
            QBSetValFlds(pObj.SalesTaxCodeRef.FullName, pNdxAR(fTAXVEND), , CType(pFlds, String()))
        End If
        QBSetValFlds(pObj.ManufacturerPartNumber, pNdxAR(fMPN), , CType(pFlds, String()))
        If ISBOUGHT Then
            ' The description and price set here may be replaced below by a rounded price and a
            ' second description assignment.
            QBSetValFlds(pObj.ORSalesPurchase.SalesAndPurchase.SalesDesc, pNdxAR(fDESC), , CType(pFlds, String()))
            QBSetValFlds(pObj.ORSalesPurchase.SalesAndPurchase.SalesPrice, pNdxAR(pgmfPRICE), , CType(pFlds, String()))
            QBSetValFlds(pObj.ORSalesPurchase.SalesAndPurchase.ExpenseAccountRef.FullName, pNdxAR(fCOGSACCNT), , CType(pFlds, String()))
            QBSetValFlds(pObj.ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName, pNdxAR(pgmFAccnt), , CType(pFlds, String()))
            GetIfThere(s2, pNdxAR, pgmfCOST, CType(pFlds, String()))

            ' Rounding needs a non-empty cost format and the rounding box checked. For example,
            ' cost "12.5" with format "0.00" is sent as "12.50".
            If s2 <> "" AndAlso FormSettingsBase.txtFormatCost.Text <> "" AndAlso FormSettingsBase.chkDoRounding.Checked Then
                s2 = Format(Val(s2), FormSettingsBase.txtFormatCost.Text)
                QBSetVal(pObj.ORSalesPurchase.SalesAndPurchase.PurchaseCost, s2)
            End If
            GetIfThere(s2, pNdxAR, pgmfPRICE, CType(pFlds, String()))

            ' The price is formatted with FormatPrice, but the gate still checks the cost format
            ' text.
            If s2 <> "" AndAlso FormSettingsBase.txtFormatCost.Text <> "" AndAlso FormSettingsBase.chkDoRounding.Checked Then
                s2 = Format(Val(s2), FormatPrice)
                QBSetVal(pObj.ORSalesPurchase.SalesAndPurchase.SalesPrice, s2)
            End If

            QBSetValFlds(pObj.ORSalesPurchase.SalesAndPurchase.SalesDesc, pNdxAR(fDESC), , CType(pFlds, String()))
            QBSetValFlds(pObj.ORSalesPurchase.SalesAndPurchase.PurchaseDesc, pNdxAR(fPURCHASEDESC), , CType(pFlds, String()))
        Else
            GetIfThere(s2, pNdxAR, pgmfPRICE, CType(pFlds, String()))

            If s2 <> "" AndAlso FormSettingsBase.txtFormatCost.Text <> "" AndAlso FormSettingsBase.chkDoRounding.Checked Then
                s2 = Format(Val(s2), FormatPrice)
                ' The rounded price is written to both the sales-or-purchase price and the
                ' sales-and-purchase price.
                QBSetVal(pObj.ORSalesPurchase.SalesOrPurchase.ORPrice.Price, s2)
                QBSetVal(pObj.ORSalesPurchase.SalesAndPurchase.SalesPrice, s2)
            End If
            QBSetValFlds(pObj.ORSalesPurchase.SalesOrPurchase.AccountRef.FullName, pNdxAR(pgmFAccnt), , CType(pFlds, String()))
            QBSetValFlds(pObj.ORSalesPurchase.SalesOrPurchase.Desc, pNdxAR(fDESC), , CType(pFlds, String()))
        End If


        DoCommonItemNonInventoryIIF = True
        Exit Function
derr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item c Non Inventory Add Sub IIF err=" & Ern & " " & Erd

        If MyTesting Then
            Debugger.Break()
            Exit Function
            Resume
        End If

        ' Code 438, an unsupported property, and the other listed code both move on to the next
        ' assignment, so a property that does not fit the object is simply skipped.
        If Err.Number = -2147220725 Or Ern = 438 Then Resume Next

        ' Missing-reference errors are prompted and return False.
        If Ern = -2147220480 Then
            Msg = "Unable to import record due to missing information - ie account" & vbCrLf & Msg
            fnDebug(Msg)
            fnDebug(ResponseMsgSetI.ToXMLString)
            DoErrorsNoReturn(Msg, pgmName & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo)
            Exit Function
        End If
        DoErrorsNoReturnCancel(Msg, pgmName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.Cancel Then
            frmMain.lblMsg.Text = "Canceled (INI48475) " & Msg
        End If
    End Function

End Module
