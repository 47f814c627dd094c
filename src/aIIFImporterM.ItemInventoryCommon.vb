Imports IIFImporter2.CommonM, IIFImporter2.SeverityNum, IIFImporter2.LogFileTypeNum
Imports IIFImporter2.Support
Imports IIFImporter2.Expected
Imports IIFImporter2.RowStatusNum
Imports IIFImporter2.OSCommon

Partial Module aIIFImporterM
    Function DoItemInventoryCommonIIF( _
                      ByVal pObj As Object, _
            ByRef pNdxAR() As Short, _
            Optional ByRef pLevel As Short = 1, _
            Optional ByRef pOutReason As String = "") As Boolean
        Dim OK As Boolean : Dim NdxLong As Integer : Dim RC As Boolean : Dim i As Integer : Dim ColHeader As String : Dim Y As String : Dim Z As String
        On Error GoTo DoItemInventoryCommonIIF_Error
        pOutReason = ""
        retB = 0
        ModName = "do Item Inventory Common IIF"
        Dim T As Object : T = pObj.Type.GetAsString()
        Dim ImporterMode As Boolean
        ' ImporterMode stays False for add requests and is True for modify requests only when the
        ' ignore-blank-fields box is unchecked; every QBSetVal call below receives it.
        If pObj.Type.GetAsString().EndsWith("Mod") Then ImporterMode = Not FormMain.chkIgnoreBlankFldsWhenMod.Checked

        Call GetIfThere(Y, pNdxAR, pgmfHidden, Flds)
        Z = ""
        ' A hidden flag of "Y" sets IsActive to "false"; any other value passes an empty string.
        If Y = "Y" Then
            Z = "false"
        Else
            i = i
        End If

        Call QBSetVal(pObj.IsActive, Z)

        Call QBSetValFlds(pObj.SalesDesc, pNdxAR(fDESC), ImporterMode)
        Call QBSetValFlds(pObj.PurchaseDesc, pNdxAR(fPURCHASEDESC), ImporterMode)
        Call QBSetValFlds(pObj.COGSAccountRef.FullName, pNdxAR(fCOGSACCNT), ImporterMode)

        Call GetIfThere(Y, pNdxAR, pgmFAccnt, Flds)
        If Len(Y) > 0 Then
            ' The income account is set only on requests whose type does not end in "Mod", so a
            ' modify never changes it.
            If Right(UCase(T), 3) <> "MOD" Then
                Call QBSetVal(pObj.IncomeAccountRef.FullName, Y, , ImporterMode)
            End If
        End If

        Call QBSetValFlds(pObj.AssetAccountRef.FullName, pNdxAR(fASSETACCNT), ImporterMode)
        Call QBSetValFlds(pObj.PrefVendorRef.FullName, pNdxAR(pgmFPrefVend), ImporterMode)
        Call QBSetValFlds(pObj.ClassRef.FullName, pNdxAR(fClass), ImporterMode)

        If pLevel = 1 Then

            Call QBSetValFlds(pObj.SalesPrice, pNdxAR(pgmfPRICE), ImporterMode)
            ' Opening quantity and total value are likewise sent only for non-modify requests.
            If Right(UCase(T), 3) <> "MOD" Then
                Call GetFldSNdxIfThere(Y, pgmfQNTY, False, False, True)
                Y = FixAmt(Y, False, True, True, "")
                Call QBSetVal(pObj.QuantityOnHand, Y, , ImporterMode)
                Call GetIfThere(Y, pNdxAR, pgmfQNTY, Flds)
                If Val(Y) <> 0 Then
                    i = i
                End If
                Call QBSetValFlds(pObj.TotalValue, pNdxAR(fQNTYVAL), ImporterMode)
            End If
            ' Assembly item types skip the reorder point.
            If Not pObj.type.getasstring.contains("Assembly") Then Call QBSetValFlds(pObj.ReorderPoint, pNdxAR(fREORDERPOINT), ImporterMode)

            Y = ""
            ' A negative index means there is no cost column, so Y stays empty; otherwise, if
            ' QBPriceDecs were 2, a cost of 1.125 would round away from zero to 1.13.
            If pNdxAR(pgmfCOST) > -1 Then
                Y = Math.Round(Val(Flds(pNdxAR(pgmfCOST))), QBPriceDecs, MidpointRounding.AwayFromZero)
            End If
            Y = FixAmt(Y, False, True, True, "")
            Call QBSetVal(pObj.PurchaseCost, Y, False)
        End If
        DoItemInventoryCommonIIF = True

DoItemInventoryCommonIIF_Xit:
        Call fnDebug("Do Item Inventory Common IIF Exit " & DoItemInventoryCommonIIF & " " & pOutReason)
        Exit Function

DoItemInventoryCommonIIF_Error:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Item Inventory Common IIF err " & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' Error 438, an unsupported property or method, is logged and execution resumes at the
        ' next statement, so fields the request type lacks are skipped.
        If Ern = 438 Then
            Call fnDebug(Msg)
            Resume Next
        Else
            Call DoErrorsNoReturnCancel(Msg, "CRITICAL" & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo _
   , MsgBoxResult.No, , , True, True)


            ' A retB of 2 writes a cancellation note to the main form's message label before
            ' exiting.
            If retB = MsgBoxResult.Cancel Then frmMain.lblMsg.Text = "Cancelled (DIICI001272) " & Msg
            Resume DoItemInventoryCommonIIF_Xit
        End If


    End Function

End Module
