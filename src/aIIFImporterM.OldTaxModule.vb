Option Strict Off
Option Explicit On

Partial Module aIIFImporterM
    Public Function UseOldTaxModule(ByRef pPrice As String, ByRef pAmt As String, ByRef pAddObj As Object, ByRef pOrLineObj As Object, ByRef pLineObj As Object, Optional ByRef pOutReason As String = "") As Boolean
        ' this is for those customers that already have the tax code imported in their list
        Dim TmpStr As String, TestStr As String, TestLen As Integer, TaxNot As String, q As String
        Dim TaxPrice As Double, UseTaxPrice As Double, PriceWithTax As Double, NewTax As String
        Dim Total As Double, TotalTax As Double, TmpDbl As Double, TestTaxRate As Double, ItemTaxRate As Double
        Dim TestNdx As Integer, pi As Integer, TestSign As Integer, CustTaxNdx As Integer, Stop1040 As Boolean
        Dim pAcctNdx As Short, Ndx As Short, Lne As Short, TmpInt As Integer, TaxAdjust As Double
        Dim TmpVal As Double
        On Error GoTo EE

        retB = 0
        pOutReason = ""
        CustTaxItem = ""
        CustTaxCode = ""

        ' A negative index means the record layout has no extra field, so nothing is changed and
        ' the function returns True; only an extra field equal to AUTOSTAX, in any letter case,
        ' takes the tax path.
        If sNdxAR(pgmFExtra) > -1 Then
            TmpStr = UCase(Flds(sNdxAR(pgmFExtra)))
            If TmpStr = "AUTOSTAX" Then
                GetIfThere(CustomerNm, sNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True)
                ' Removes spaces around colons in hierarchical names, so "Smith : Job1" becomes
                ' "Smith:Job1" before the lookup.
                CustomerNm = Replace(Replace(CustomerNm, " :", ":"), ": ", ":")
                ' When the customer is not found, the reason is set and the function leaves
                ' through SkipIt, returning False.
                If CustomerQuerySub(Nothing, CustomerNm, "", Nothing, Nothing, Nothing, Nothing, "", "", "", "", "", "", True, 500, 0, False, False, "") = False Then
                    pOutReason = "Use Old Tax Cust Not found " & CustomerNm
                    GoTo SkipIt
                End If
                ' Both references come from the customer record that the lookup above has just
                ' loaded.
                QBGetValFN(CustomerRet.ItemSalesTaxRef, CustTaxItem, False, False)
                QBGetValFN(CustomerRet.SalesTaxCodeRef, CustTaxCode, False, False)
                fnDebug("Use Old Tax Module AUTOSTAX Code=" & CustTaxCode, 5, False, True, True)
                q = q
                ' things are messed up if they aren't taxable
                If DoingQBOE = False Then QBSetValFN(pAddObj.CustomerSalesTaxCodeRef, DefaultNonTaxableSalesTaxCode)
                q = q
                If Len(pPrice) > 0 Then
                    If Microsoft.VisualBasic.Right(TaxNot, 1) = "%" Then
                    Else

                    End If
                End If
                ' Thousands separators are stripped before conversion, so "1,250.75" gives 1250.75
                ' here; only whether the amount is nonzero matters, and a zero amount adds no tax
                ' line.
                TmpVal = Val(Replace(pAmt, ",", ""))
                If Math.Abs(TmpVal) > 0 Then
                    ' Item is shared state set before this call; a nonzero tax amount without it
                    ' is reported and the record gets no tax line.
                    If Len(Item) = 0 Then
                        pOutReason = "Sales tax but no sales item, rec#=" & InCnt
                        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                        GoTo SkipIt
                    End If
                    ' The document's type name chooses which line list receives the new tax line;
                    ' the ByRef line objects are replaced, so the caller ends up holding the
                    ' appended line.
                    TmpStr = pAddObj.Type.GetAsString
                    pLineObj = Nothing
                    pOrLineObj = Nothing
                    Select Case TmpStr
                        Case "SalesReceiptAdd"
                            pOrLineObj = pAddObj.ORSalesReceiptLineAddList.Append
                            pLineObj = pOrLineObj.SalesReceiptLineAdd
                        Case "SalesOrderAdd"
                            pOrLineObj = pAddObj.ORSalesOrderLineAddList.Append
                            pLineObj = pOrLineObj.SalesOrderLineAdd
                        Case "InvoiceAdd"
                            pOrLineObj = pAddObj.ORInvoiceLineAddList.Append
                            pLineObj = pOrLineObj.InvoiceLineAdd
                        Case "ChargeAdd"
                            pOrLineObj = pAddObj.ORchargeLineAddList.Append
                            pLineObj = pOrLineObj.ChargeLineAdd
                        Case "EstimateAdd"
                            pOrLineObj = pAddObj.OREstimateLineAddList.Append
                            pLineObj = pOrLineObj.EstimateLineAdd
                    End Select
                    If Len(Item) > 0 Then
                        rItemNdx = CheckRegItem(Item)
                    End If
                    ' The line's account comes from the record's account field and overrides the
                    ' item's own account.
                    TmpStr = GetAccntFnFrom(TestStr, sNdxAR, pgmFAccnt, Flds, pAcctNdx, "", False, "", "")
                    QBSetVal(pLineObj.OverrideItemAccountRef.FullName, TmpStr, False, False, False, "", False, False, "")
                    QBSetValFN(pLineObj.ItemRef, Item)
                    ' The raw amount is normalized by FixAmt before it is stored on the line.
                    QBSetVal(pLineObj.Amount, FixAmt(pAmt, False, True, True, ""), True, False, False, "", False, False, "")
                    QBSetValFlds(pLineObj.Desc, sNdxAR(fDESC), False, Nothing, False, False, False)
                End If
                ' Every AUTOSTAX record leaves here without setting the result, so the function
                ' returns False even after a tax line is added.
                GoTo SkipIt
            End If
        End If
        ' Reached only when the record is not flagged AUTOSTAX.
        UseOldTaxModule = True
SkipIt:
        fnDebug("Use Old Tax Module Exit " & CStr(UseOldTaxModule) & " " & pOutReason, 5, False, True, True)
        Exit Function
EE:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Use OldTax Module Sub IIF err=" & Ern & " " & Erd & ", Rec#=" & InCnt
        If MyTesting = True Then
            Stop
            Resume
        End If
        ' This one error number resumes at the statement after the failing one; every other error
        ' is logged and shown.
        If Err.Number = -2147220725 Then Resume Next
        pOutReason = "Use Old Tax Module err=" & Ern & " " & Erd & ", Rec#=" & InCnt
        fnDebug(pOutReason, 5, False, True, True)
        DoErrorsNoReturnStd(pOutReason, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
        ' After the error is reported, control returns through SkipIt, so the result stays False
        ' and the exit is still logged.
        Resume SkipIt
    End Function
End Module
