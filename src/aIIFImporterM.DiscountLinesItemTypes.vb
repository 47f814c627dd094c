Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.ControlChars
Imports Interop.QBFC13
Partial Module aIIFImporterM

    ''' <summary>
    ''' Adds a discount line to whichever sales transaction request the current import row names,
    ''' and maps between item type codes, the QBFC item-return enum and its object type names.
    ''' LineAddDiscount reads the transaction type from the row fields, picks the matching add
    ''' request held by qbCommon into the shared TrnsObj, and passes it to TrnsDiscountLineAddSub,
    ''' which fills in DiscountLineAdd. GetORIRfromInvType and GetItemTypeFromOrIr are independent
    ''' lookups over the same set of item kinds. Every routine reports failures through
    ''' DoErrorsNoReturn. When MyTesting is set, the error handlers stop in the debugger and retry
    ''' the failing statement.
    ''' </summary>
    Public Function LineAddDiscount(ByRef pCust As Object,
                     Optional ByRef pDate As String = "", Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "",
                   Optional ByRef pDesc As String = "", Optional ByRef pDoTax As Object = True, Optional ByRef pShipMethod As String = "", Optional ByRef pTemplate As String = "", Optional ByRef pRep As String = "",
                   Optional ByRef pClass As String = "", Optional ByRef pClassListID As String = "", Optional ByRef pPending As String = "", Optional ByRef pGroup As Object = False,
                   Optional ByRef pServiceDate As String = "", Optional ByRef pPONum As String = "",
                   Optional ByRef pMemo As String = "", Optional ByRef pARAccnt As String = "",
                   Optional ByRef pListID As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim cFlds As String

        On Error GoTo L1

        retB = 0
        pOutReason = ""

        fnDebug("Line Add Sales Tax Entered ", 5, False, True, True)

        GetFldSNdxIfThere(cFlds, pgmfDOCNUM, False, False, True)

        Dim pTrnsType As String
        ' The type comes from the current row's fields and is upper-cased, so the codes below
        ' match whatever case the import file uses.
        pTrnsType = UCase(Flds(sNdxAR(pgmFTRNSTYPE)))

        ' Clearing the shared TrnsObj first means an unknown type can never leave a request from
        ' an earlier row in place.
        TrnsObj = Nothing
        If pTrnsType = Invoice Then
            TrnsObj = qbCommon.InvoiceAdd
        ElseIf pTrnsType = "STMT CHG" Then
            TrnsObj = qbCommon.ChargeAdd
        ElseIf pTrnsType = "CASH SALE" Then
            TrnsObj = qbCommon.SalesReceiptAdd
        ElseIf pTrnsType = "SALESORD" Then
            TrnsObj = qbCommon.SalesOrderAdd
        ElseIf pTrnsType = "ESTIMATE" Then
            TrnsObj = qbCommon.EstimateAdd
        ElseIf pTrnsType = "CREDIT MEMO" Then
            TrnsObj = qbCommon.CreditMemoAdd
        Else
            ' An unknown type is reported and the function exits without assigning its result, so
            ' it returns False.
            Msg = "Line Add Sales Tax Invalid Trns Type "
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Exit Function
        End If

        ' Named arguments are needed from pServiceDate on, because the sub's pLineClass and
        ' pLineClassListID come before pServiceDate and are skipped. pAccnt, pTaxable and
        ' pOutReason keep the sub's defaults.
        TrnsDiscountLineAddSub(TrnsObj, pCust, pDate, pItem, pQty, pPrice, pAmt, pDesc, pDoTax, pPending, pShipMethod,
                  pTemplate, pRep, pClass, pClassListID, pServiceDate:=pServiceDate, pGroup:=pGroup, pPONum:=pPONum)

        ' The sub handles its own errors, so they never reach L1 here, and this line still runs
        ' after the sub has reported a failure.
        LineAddDiscount = True

' This is the shared exit for both success and the error path, so the logged result and pOutReason
' reflect whichever path ran.
L0:
        fnDebug("Line Add Discount Exit " & LineAddDiscount & " " & pOutReason, 5, False, True, True)
        Exit Function

L1:
        ' Err is copied before any other call, because the calls that follow can reset it.
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Line Add QuickBooks OE Sales Tax err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            ' Under MyTesting, Resume re-runs the failing statement after the debugger stop, so
            ' the state can be inspected and changed.
            Resume
        End If

        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' Resume L0 clears the error and exits through the common log. When the error is raised
        ' before the True assignment, the result stays False.
        Resume L0

    End Function

    ''' <summary>
    ''' Fills DiscountLineAdd on the given add request: first one amount or rate, then taxability,
    ''' then the account. The ORDiscountLineAdd choice takes either Amount or RatePercent, so only
    ''' one of them is set.
    ''' </summary>
    Public Sub TrnsDiscountLineAddSub(ByVal pObj As Object,
                      ByRef pCust As String, Optional ByRef pDate As String = "",
                      Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pDoTax As Boolean = True,
                       Optional ByRef pPending As String = "", Optional ByRef pShipMethod As String = "", Optional ByRef pTemplate As String = "", Optional ByRef pRep As String = "",
                       Optional ByRef pClass As String = "", Optional ByRef pClassListID As String = "", Optional ByRef pLineClass As String = "", Optional ByRef pLineClassListID As String = "",
                       Optional ByRef pServiceDate As String = "", Optional ByRef pGroup As Boolean = False, Optional ByRef pAccnt As String = "", Optional ByRef pTaxable As String = "",
                       Optional ByRef pPoNum As String = "",
                       Optional ByRef pOutReason As String = "")

        Dim InvObj As Object
        Dim CMObj As Object
        Dim ChObj As Object
        Dim SRObj As Object
        Dim EstObj As Object
        Dim QBObjType As String
        Dim cLIneCnt As Integer = 0
        Dim ItemAppendStr As String = ""
        Dim pClassRef As Object
        Dim pParentRef As Object
        Dim pDateTime As Object
        Dim qbres As Integer
        Dim pCustMsgRef As Object
        Dim pSetVal As Object

        On Error GoTo L0

        retB = 0
        pOutReason = ""

        fnDebug("Trns Discount Tax Line Add Sub entered," & pCust & "," & pDate, 5, False, True, True)

        ' A non-empty pAmt takes precedence over pPrice, and pAmt goes to Amount with the flag
        ' QBSetVal uses for amounts.
        If Len(pAmt) > 0 Then
            pSetVal = pObj.DiscountLineAdd.ORDiscountLineAdd.Amount
            QBSetVal(pSetVal, pAmt, True, False, False, "", False, False, "")

        ElseIf pPrice <> "" AndAlso pPrice.EndsWith("%") = True Then
            pSetVal = pObj.DiscountLineAdd.ORDiscountLineAdd.RatePercent
            QBSetVal(pSetVal, Replace(pPrice, "%", ""), False, False, False, "", False, False, "")
        Else
            ' assume flat number
            pSetVal = pObj.DiscountLineAdd.ORDiscountLineAdd.Amount
            QBSetVal(pSetVal, pPrice, True, False, False, "", False, False, "")
        End If

        ' Taxability and account are set after the amount or rate in every branch, taking whatever
        ' strings the caller supplied.
        pSetVal = pObj.DiscountLineAdd.IsTaxable
        QBSetVal(pSetVal, pTaxable, False, False, False, "", False, False, "")

        pSetVal = pObj.DiscountLineAdd.AccountRef
        QBSetVal(pSetVal, pAccnt, False, False, False, "", False, False, "")

        ' Return keeps normal completion out of the handler below.
        Return

' After reporting, the handler runs off the end without a Resume, so any field after the one that
' failed stays unset.
L0:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Trns Discount Line Add Sub  err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Sub

    ''' <summary>
    ''' Maps an item type code to the ENORItemRet value, and returns the matching object type name
    ''' through pOutObjType. The match ignores case, so "serv" gives orirItemServiceRet and
    ''' "ItemServiceRet".
    ''' </summary>
    Public Function GetORIRfromInvType(ByRef pType As String, Optional ByRef pOutObjType As String = "") As ENORItemRet
        Dim cTypeStr As String
        ' -1 is the result for an unrecognised or empty code. In that case pOutObjType is left as
        ' the caller passed it.
        GetORIRfromInvType = -1
        cTypeStr = UCase(pType)
        If cTypeStr = "INVENTORY" Then
            GetORIRfromInvType = ENORItemRet.orirItemInventoryRet
            pOutObjType = "ItemInventoryRet"
        ElseIf cTypeStr = "PART" Then
            GetORIRfromInvType = ENORItemRet.orirItemNonInventoryRet
            pOutObjType = "ItemNonInventoryRet"
        ElseIf cTypeStr = "SERV" Then
            GetORIRfromInvType = ENORItemRet.orirItemServiceRet
            pOutObjType = "ItemServiceRet"
        ElseIf cTypeStr = "OTHC" Then
            GetORIRfromInvType = ENORItemRet.orirItemOtherChargeRet
            pOutObjType = "ItemOtherChargeRet"
        ElseIf cTypeStr = "PMT" Then
            GetORIRfromInvType = ENORItemRet.orirItemPaymentRet
            pOutObjType = "ItemPaymentRet"
        ElseIf cTypeStr = "DISC" Then
            GetORIRfromInvType = ENORItemRet.orirItemDiscountRet
            pOutObjType = "ItemDiscountRet"
        ElseIf cTypeStr = "SUBT" Then
            GetORIRfromInvType = ENORItemRet.orirItemSubtotalRet
            pOutObjType = "ItemSubtotalRet"
        ElseIf cTypeStr = "GRP" Then
            GetORIRfromInvType = ENORItemRet.orirItemGroupRet
            pOutObjType = "ItemGroupRet"
        ElseIf cTypeStr = "COMPTAX" Then
            GetORIRfromInvType = ENORItemRet.orirItemSalesTaxRet
            pOutObjType = "ItemSalesTaxRet"
        ElseIf cTypeStr = "STAX" Then
            GetORIRfromInvType = ENORItemRet.orirItemSalesTaxGroupRet
            pOutObjType = "ItemSalesTaxGroupRet"
        ElseIf cTypeStr = "FIXEDASSET" Then
            GetORIRfromInvType = ENORItemRet.orirItemFixedAssetRet
            pOutObjType = "ItemFixedAssetRet"
        ElseIf cTypeStr = "ASSEMBLY" Then
            GetORIRfromInvType = ENORItemRet.orirItemInventoryAssemblyRet
            pOutObjType = "ItemInventoryAssemblyRet"
        End If

    End Function

    ''' <summary>
    ''' Reverse lookup from an ENORItemRet value to its object type name. It covers the same twelve
    ''' kinds as GetORIRfromInvType and returns "" for any other value. pOutObjType is never
    ''' assigned.
    ''' </summary>
    Public Function GetItemTypeFromOrIr(ByRef pOrir As ENORItemRet, Optional ByRef pOutObjType As String = "") As String
        On Error GoTo L0
        GetItemTypeFromOrIr = ""

        If pOrir = ENORItemRet.orirItemInventoryRet Then
            GetItemTypeFromOrIr = "ItemInventoryRet"
        ElseIf pOrir = ENORItemRet.orirItemInventoryAssemblyRet Then
            GetItemTypeFromOrIr = "ItemInventoryAssemblyRet"
        ElseIf pOrir = ENORItemRet.orirItemNonInventoryRet Then
            GetItemTypeFromOrIr = "ItemNonInventoryRet"
        ElseIf pOrir = ENORItemRet.orirItemServiceRet Then
            GetItemTypeFromOrIr = "ItemServiceRet"
        ElseIf pOrir = ENORItemRet.orirItemOtherChargeRet Then
            GetItemTypeFromOrIr = "ItemOtherChargeRet"
        ElseIf pOrir = ENORItemRet.orirItemPaymentRet Then
            GetItemTypeFromOrIr = "ItemPaymentRet"
        ElseIf pOrir = ENORItemRet.orirItemDiscountRet Then
            GetItemTypeFromOrIr = "ItemDiscountRet"
        ElseIf pOrir = ENORItemRet.orirItemSubtotalRet Then
            GetItemTypeFromOrIr = "ItemSubtotalRet"
        ElseIf pOrir = ENORItemRet.orirItemGroupRet Then
            GetItemTypeFromOrIr = "ItemGroupRet"
        ElseIf pOrir = ENORItemRet.orirItemSalesTaxRet Then
            GetItemTypeFromOrIr = "ItemSalesTaxRet"
        ElseIf pOrir = ENORItemRet.orirItemSalesTaxGroupRet Then
            GetItemTypeFromOrIr = "ItemSalesTaxGroupRet"
        ElseIf pOrir = ENORItemRet.orirItemFixedAssetRet Then
            GetItemTypeFromOrIr = "ItemFixedAssetRet"
        End If

        ' Returning here skips the handler. The result is "" when no branch matched.
        Return GetItemTypeFromOrIr
' After reporting, the function falls off the end and returns the value assigned so far, which is
' "" unless a branch completed.
L0:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Get Item Type From OrIr Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Function

End Module
