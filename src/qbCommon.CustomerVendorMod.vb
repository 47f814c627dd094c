Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.compatibility
Imports Microsoft.Win32
Imports Interop

Partial Module qbCommon

    ''' <summary>
    ''' Sends customer and vendor modify requests to the accounting package, and appends item modify
    ''' requests of the right kind to a shared request set. CustomerModSub and VendorModSub both
    ''' reuse RequestMsgSetC. Each one clears it, appends one modify request keyed by ListID and
    ''' EditSequence, and sends it through QBSessionManager. The reply is left in the module-level
    ''' Response, StatusCode and StatusMessage, where later code can read it. The two item pickers
    ''' work differently: they append to RequestMsgSet without clearing it and hand the new request
    ''' back through a ByRef Object, so the caller fills in its fields and sends the set later.
    ''' </summary>

    ''' <summary>
    ''' Returns True when the modify request comes back with status 0 or 530. pName and pActive
    ''' default to empty and are written through QBSetVal rather than set directly. pOutReason is
    ''' cleared on entry.
    ''' </summary>
    Public Function CustomerModSub(pListID As String, pEditSequence As String,
                               Optional pName As String = "", Optional pActive As String = "",
                               Optional ByRef pOutReason As String = "") As Boolean
        Dim rCustomerRet As QBFC13.ICustomerMod
        Dim vXMLStr As String

        retB = 0
        pOutReason = ""

        fnDebug("customer Mod SUb " & pListID & " " & pName & ", " & pActive, 5, False, True, True)
        QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, "")

        ' Clearing first drops any request left over from an earlier call, so the reply read at
        ' index 0 below belongs to this customer mod.
        RequestMsgSetC.ClearRequests()
        ' roeStop makes the package stop processing the batch at its first failing request.
        RequestMsgSetC.Attributes.OnError = QBFC13.ENRqOnError.roeStop
        On Error GoTo MyErr

        With RequestMsgSetC
            rCustomerRet = .AppendCustomerModRq
            ' ListID picks the record, and EditSequence must match the record's current revision,
            ' or the package rejects the change.
            rCustomerRet.ListID.SetValue(pListID)
            rCustomerRet.EditSequence.SetValue(pEditSequence)
            QBSetVal(rCustomerRet.Name, pName, False, False, False, "", False, False, "")
            QBSetVal(rCustomerRet.IsActive, pActive, False, False, False, "", False, False, "")
        End With
        vXMLStr = ""

        ' Only one request was appended, so GetAt(0) is its reply.
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        retB = vbYes
        Msg = "Status: Code = " & Response.StatusCode &
              ", Message = " & Response.StatusMessage & _
              ", Severity = " & Response.StatusSeverity & vbCrLf
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        ' Status 0 and status 530 both count as success and add one to CustModCnt. A code such as
        ' 3100 takes the next branch: it logs the request and response XML and asks the user
        ' whether to continue. Status 1 or a negative code matches neither branch, so the function
        ' returns False with no report.
        If Response.StatusCode = 0 Or StatusCode = 530 Then
            CustomerModSub = True
            CustModCnt += 1
        ElseIf (Response.StatusCode > 1) Then
            ' retB now holds the failing status code in place of the vbYes set above.
            retB = Response.StatusCode
            fnDebug(Msg, 5, False, True, True)
            fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString, 5, False, True, True)
            fnDebug("RequestXML " & RequestMsgSetC.ToXMLString, 5, False, True, True)
            Msg = "Customer Mod Failed, rec#-" & InCnt & vbCrLf &
                  " not defined in " & AccntAP & ". Please correct and redo (Custmod) " & vbCrLf &
                  "Continue? "
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate",
                              MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End If

Done:
        fnDebug("Customer Mod Sub exit " & CustomerModSub & " " & pOutReason, 5, False, True, True)
        Exit Function

MyErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Mod Sub Err=" & Ern & " " & Erd & " name=" & TheName & " row=" & InCntWorkingOn
        ' An error with this number resumes at the statement after the one that raised it, so the
        ' request carries on. Any other error shows the Yes/No/Cancel dialog and leaves through
        ' Done, returning False unless success was already recorded.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & InCntWorkingOn & TheName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation",
                         MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume Done

    End Function

    ''' <summary>
    ''' Follows the same request, send and status steps as CustomerModSub, but builds a vendor
    ''' modify request. It shares RequestMsgSetC, Response and the module status fields with
    ''' CustomerModSub.
    ''' </summary>
    Public Function VendorModSub(pListID As String, pEditSequence As String,
                          Optional pName As String = "", Optional pActive As String = "",
                            Optional ByRef pOutReason As String = "") As Boolean


        Dim rVendorRet As QBFC13.IVendorMod

        Dim qbName As String = ""
        Dim qbActive As String = ""

        Dim theFullName As String = ""
        Dim TheFrm As frmMain = FormMain
        fnDebug("Vendor Mod Sub Entered " & pListID & "/" & pEditSequence, 5, False, True, True)
        QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSetC.ClearRequests()
        RequestMsgSetC.Attributes.OnError = QBFC13.ENRqOnError.roeStop
        On Error GoTo MyErr

        With RequestMsgSetC
            rVendorRet = .AppendVendorModRq
            rVendorRet.ListID.SetValue(pListID)
            rVendorRet.EditSequence.SetValue(pEditSequence)
            If theFullName <> "" Then rVendorRet.Name.SetValue(theFullName)
            QBSetVal(rVendorRet.Name, pName, False, False, False, "", False, False, "")
            QBSetVal(rVendorRet.IsActive, pActive, False, False, False, "", False, False, "")
            qbName = ""

        End With

        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        retB = vbYes
        Msg = "Status: Code = " & Response.StatusCode &
                              ", Message = " & Response.StatusMessage &
                              ", Severity = " & Response.StatusSeverity & vbCrLf
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        ' Uses the same outcome rules as the customer version: 0 or 530 returns True, a code above
        ' 1 is logged and reported, and any other code returns False silently.
        If Response.StatusCode = 0 Or StatusCode = 530 Then
            VendorModSub = True
            CustModCnt += 1
        ElseIf (Response.StatusCode > 1) Then
            retB = Response.StatusCode
            fnDebug(Msg, 5, False, True, True)
            fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString, 5, False, True, True)
            fnDebug("RequestXML " & RequestMsgSetC.ToXMLString, 5, False, True, True)
            Msg = "Vendor Mod Failed, rec#-" & InCnt & vbCrLf &
                       " not defined in " & AccntAP & ". Please correct and redo (Custmod) " & vbCrLf &
                       "Continue? "
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate",
                    MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End If

        fnDebug("Vendor Mod Sub Exit " & VendorModSub & " " & pOutReason, 5, False, True, True)

        Exit Function

MyErr:
        ' This error number resumes at the next statement. Other errors switch handling off and
        ' re-run the failing statement, so if it fails again the error passes to the caller.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        On Error GoTo 0
        Resume
        TheFrm = Nothing

    End Function


    ''' <summary>
    ''' Appends the modify request that matches a list delete type to RequestMsgSet and hands it
    ''' back through pToObj. RequestMsgSet must already exist and is not cleared, so repeated calls
    ''' add requests to the same batch.
    ''' </summary>
    Public Function SetItemObjByDelType(ByRef pToObj As Object, pType As QBFC13.ENListDelType) _
        As Boolean

        If pType = QBFC13.ENListDelType.ldtItemInventory Then
            pToObj = RequestMsgSet.AppendItemInventoryModRq
        ElseIf pType = QBFC13.ENListDelType.ldtItemNonInventory Then
            pToObj = RequestMsgSet.AppendItemNonInventoryModRq
        ElseIf pType = QBFC13.ENListDelType.ldtItemGroup Then
            pToObj = RequestMsgSet.AppendItemGroupModRq
        ElseIf pType = QBFC13.ENListDelType.ldtItemSalesTax Then
            pToObj = RequestMsgSet.AppendItemSalesTaxModRq
        ElseIf pType = QBFC13.ENListDelType.ldtItemPayment Then
            pToObj = RequestMsgSet.AppendItemPaymentModRq
        ElseIf pType = QBFC13.ENListDelType.ldtItemDiscount Then
            pToObj = RequestMsgSet.AppendItemDiscountModRq
        ElseIf pType = QBFC13.ENListDelType.ldtItemSubtotal Then
            pToObj = RequestMsgSet.AppendItemSubtotalModRq
        ElseIf pType = QBFC13.ENListDelType.ldtItemInventoryAssembly Then
            pToObj = RequestMsgSet.AppendItemInventoryAssemblyModRq
        End If
        ' pToObj is not reset on entry. For a type not listed above, the result is True only if
        ' the caller passed in an object that is not Nothing.
        SetItemObjByDelType = pToObj IsNot Nothing

    End Function


    ''' <summary>
    ''' Does the same job as SetItemObjByDelType, but chooses the request from the item kind of a
    ''' query result. It appends to the shared RequestMsgSet without clearing it.
    ''' </summary>
    Public Function SetItemObjForItemRetType(ByRef pToObj As Object, pOrirRet As QBFC13.ENORItemRet) _
        As Boolean

        SetItemObjForItemRetType = False
        ' Starting from Nothing means that any kind not matched below returns False.
        pToObj = Nothing
        Select Case pOrirRet
            Case QBFC13.ENORItemRet.orirItemInventoryRet
                pToObj = RequestMsgSet.AppendItemInventoryModRq
            Case QBFC13.ENORItemRet.orirItemNonInventoryRet
                pToObj = RequestMsgSet.AppendItemNonInventoryModRq
            Case QBFC13.ENORItemRet.orirItemInventoryAssemblyRet
                pToObj = RequestMsgSet.AppendItemInventoryAssemblyModRq
            Case QBFC13.ENORItemRet.orirItemGroupRet
                pToObj = RequestMsgSet.AppendItemGroupModRq
            Case QBFC13.ENORItemRet.orirItemOtherChargeRet
                pToObj = RequestMsgSet.AppendItemOtherChargeModRq
            Case QBFC13.ENORItemRet.orirItemPaymentRet
                pToObj = RequestMsgSet.AppendItemPaymentModRq
            Case QBFC13.ENORItemRet.orirItemSalesTaxRet
                pToObj = RequestMsgSet.AppendItemSalesTaxModRq
            Case QBFC13.ENORItemRet.orirItemDiscountRet
                pToObj = RequestMsgSet.AppendItemDiscountModRq
            Case QBFC13.ENORItemRet.orirItemSubtotalRet
                pToObj = RequestMsgSet.AppendItemSubtotalModRq
            Case Else
                ' An unlisted item kind is reported to the user in a Yes/No dialog. pToObj stays
                ' Nothing, so the function returns False.
                Msg = "Item Mod Sub - Unknown Item type = " & pOrirRet
                DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate",
                                 MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        End Select
        If pToObj IsNot Nothing Then SetItemObjForItemRetType = True

    End Function

End Module
