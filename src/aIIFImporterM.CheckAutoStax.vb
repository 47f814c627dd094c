Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO

Imports System

Partial Module aIIFImporterM






    Private Function DoCheckAutoSTAX(ByRef pAddObj As Object, ByRef dItemTaxRate As Double, ByRef pPrice As String, ByRef useTaxAmt As Double,
    ByRef dSPLTaxRate As Double, ByRef dSPLTaxAmtCalc As Double, ByRef dSubTotal As Double, ByRef dSPLTaxAmt As Double,
    ByRef dItemTaxAmtCalc As Double, ByRef pAmt As String, ByRef dTrnsTotalAmt As Double,
        ByRef sItemTaxRate As String, Optional ByRef pOutReason As String = "") As String

        ' Stays empty when the error handler resumes past a failing line. Every other path sets
        ' one of the exit strings.
        DoCheckAutoSTAX = ""
        Dim SPLTaxRate As String = ""

        Dim q As Int32
        Dim cclntR As Double
        Dim x As String = ""

        On Error GoTo Erl

        CommonM.GetFldSNdxIfThere(x, CommonHeaderM.pgmFInvItem, False, False, True)
        ' Clears any earlier dialog answer so it cannot steer the cancel and use-calculated checks
        ' below.
        CommonM.retB = 0
        pOutReason = ""


        CommonM.fnDebug("Do Check Auto STAX entered item=" & x, 5, False, True, True)

        Dim frmM As frmMain = FormMain
        ' For example, "8.25" becomes 0.0825 here, and the string is changed to "8.25%" for the
        ' caller.
        dItemTaxRate = VB.Val(sItemTaxRate) / 100
        sItemTaxRate = sItemTaxRate & "%"


        q = q


        dSubTotal = TaxableTrnsAmtDbl

        If qbCommon.QBCountry <> "US" Then
            CommonM.fnDebug("Do Auto Stax " & qbCommon.QBCountry & " sub t/rate=" & dSubTotal & "/" & dItemTaxRate, 5, False, True, True)
        End If


        'Handle Item Tax Autostax plus handling of the SPL line's own tax item
        If VB.Right(pPrice, 1) = "%" Then   ' if percentage then it is an SPL tax item
            SPLTaxRate = VB.Replace(pPrice, "%", "")

            CommonM.WhereAT = "DAS, ASTAX Have Cust 44444444 "
            ' For a percentage line, the file amount is the default amount the caller will use.
            useTaxAmt = -CommonM.FixVal(pAmt, False, True)   'convert text amount to double and remove negatives
            'tax line amount from SPL line
            dSPLTaxRate = VB.Val(VB.Replace(pPrice, "%", "")) / 100
            dSPLTaxAmt = -CommonM.FixVal(pAmt, False, True)

            cclntR = dSPLTaxRate

            ' Example: a total of 108.25 with a tax line of 8.25 gives a base of 100, unless
            ' TaxableTrnsAmtDbl is nonzero.
            dSubTotal = dTrnsTotalAmt - dSPLTaxAmt 'dSubTotal=subtotal before sales taxes
            If (TaxableTrnsAmtDbl) <> 0 Then dSubTotal = TaxableTrnsAmtDbl
            'calc tax based on tax percent from QBW file times subtotal
            dSPLTaxAmtCalc = System.Math.Round(dSPLTaxRate * dSubTotal, 2, MidpointRounding.AwayFromZero)
            CommonM.D1 = System.Math.Round(dSubTotal * dSPLTaxRate, 2, MidpointRounding.AwayFromZero)
        Else    ' item is autastax item.
            CommonM.WhereAT = "DAS, ASTAX Have Cust 5555555 "
            dSPLTaxRate = 0
            dSPLTaxAmt = -CommonM.FixVal(pAmt, False, True)
            ' With no SPL rate, the calculated SPL amount equals the file amount, so the SPL
            ' difference is zero.
            dSPLTaxAmtCalc = dSPLTaxAmt 'since this is file amounts, these should be the same

            dSubTotal = dTrnsTotalAmt - dSPLTaxAmt 'dSubTotal=subtotal before sales taxes
            If (TaxableTrnsAmtDbl) <> 0 Then dSubTotal = TaxableTrnsAmtDbl
            CommonM.D1 = System.Math.Round(dSPLTaxAmt, 2, MidpointRounding.AwayFromZero)
        End If
        ' The expected tax from the QuickBooks rate. For example, 0.0825 × 100 = 8.25.
        dItemTaxAmtCalc = System.Math.Round(dItemTaxRate * dSubTotal, 2, MidpointRounding.AwayFromZero)
        If qbCommon.QBCountry <> "US" Then
            CommonM.fnDebug("Do Auto Stax " & qbCommon.QBCountry & "  Item Tax Amt Calc=" & dItemTaxAmtCalc, 5, False, True, True)
        End If
        CommonM.GetFldSNdxIfThere(SPLTaxRate, CommonHeaderM.pgmfPRICE, False, CommonM.B5, True)
        SPLTaxRate = CommonM.FixAmt(SPLTaxRate, False, True, True, "")
        ' cclntR is re-read from the price field here. The rate warning below compares this value,
        ' not the one set in the branch above.
        cclntR = CommonM.FixVal(SPLTaxRate, CommonM.B2, True)


        ' The rate warning appears only when the price field has a value and ends in "%".
        If dItemTaxRate <> cclntR Then
            If SPLTaxRate <> "" Then
                If VB.Right(pPrice, 1) = "%" Then   ' if percentage then it is an SPL tax item
                    CommonM.Msg = "QuickBooks Item tax percentage (" & VB.Format(dItemTaxRate, "0.00") & ") is not the same as the tax percentage on the AUTOXTAX SPL line (" & SPLTaxRate & ")" & _
                    "  Name=" & TheName & _
                    " DocNum=" & TheRefNo & _
                         " Record#=" & CommonM.InCntWorkingOn & vbCrLf
                    If FormMain.chkIgnoreTaxWarnings.Checked = False Then
                        CommonM.DoErrorsNoReturnStdCancel(CommonM.Msg, "WARNING", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                        ' A value of 2 is MsgBoxResult.Cancel. It stops processing without setting
                        ' the tax reference.
                        If CommonM.retB = MsgBoxResult.Cancel Then
                            FormMain.lblMsg.Text = "Canceled (DAS008062x)"
                            GoTo DoExit
                        End If
                    Else
                        ' When warnings are ignored, the mismatch is written to the log and
                        ' processing continues.
                        CommonM.WriteErr("WARNING" & vbTab & CommonM.InCntWorkingOn & vbTab & TheName & vbTab & CommonM.Msg, False, False) 'LOGGING
                    End If
                End If
            End If
        End If
        ' Stored in shared CommonM fields, so code elsewhere can read the differences after this
        ' call.
        CommonM.D = System.Math.Round(dSPLTaxAmt - dSPLTaxAmtCalc, 2, MidpointRounding.AwayFromZero)
        ' Example: a calculated 8.25 against a file amount of 8.00 gives D1 = 0.25, which is at
        ' least 0.01 and triggers the mismatch handling unless chkQBCalcsTaxUse is checked.
        CommonM.D1 = System.Math.Round(dItemTaxAmtCalc - dSPLTaxAmt, 2, MidpointRounding.AwayFromZero)
        CommonM.WhereAT = "DAS, ASTAX xxxxx "

        'force use of the QB calculated tax amount if error was returned previously
        If System.Math.Abs(CommonM.D1) >= 0.01 AndAlso FormMain.chkQBCalcsTaxUse.Checked = False Then
            CommonM.Msg = "Tax Rate Calculations from QuickBooks tax % (" & VB.Format(dItemTaxAmtCalc, "0.00") & ")" & _
                       " do NOT match tax amount (" & dSPLTaxAmt & ")" & _
                        " Diff=(" & VB6.Format(CommonM.D1, "0.00") & ")" & _
                         ", rec#=" & CommonM.InCnt & vbCrLf
            ' A value of 6 is MsgBoxResult.Yes, meaning "use the file amount". A value of 7 (No)
            ' selects the calculated amount. Neither 1 nor 6 reaches the calculated branch.
            CommonM.retB = 1
            If DontDispTaxMsgBol = True Then
                CommonM.retB = MsgBoxResult.Yes
                CommonM.Msg = CommonM.Msg & vbCrLf & "Taxable not set on 1 or more SPL, using file tax amount" & vbCrLf
                CommonM.WriteErr("WARNING" & vbTab & CommonM.InCntWorkingOn & vbTab & TheName & vbTab & CommonM.Msg, False, False) 'LOGGING
            ElseIf FormMain.chkIgnoreTaxWarnings.Checked = False Then
                CommonM.DoErrorsNoReturn(CommonM.Msg, "WARNING" & vbTab & CommonM.InCnt & vbTab & CommonM.Msg, "YES to use file amount, No to use calculated amt, Cancel to terminate", MsgBoxStyle.YesNoCancel, 2, False, False, True, True)
            Else
                CommonM.WriteErr("WARNING" & vbTab & CommonM.InCntWorkingOn & vbTab & TheName & vbTab & CommonM.Msg, False, False) 'LOGGING
            End If

            ' Using the calculated amount sets the zero-tax item as the sales-tax reference and
            ' returns at once, without going to the tax-line step.
            If CommonM.retB = MsgBoxResult.No Then
                useTaxAmt = VB6.Format(dItemTaxAmtCalc, "0.00")
                If qbCommon.QBCountry <> "US" Then
                    CommonM.fnDebug("Do Auto Stax " & qbCommon.QBCountry & " Amt/Code=" & useTaxAmt & "/" & CustTaxCode, 5, False, True, True)
                End If

                If qbCommon.QBCountry = "CA" Then
                    CommonM.fnDebug("Ignoring Item sales tax ref for country=" & qbCommon.QBCountry & " item=" & FormMain.cboZeroTaxItem.Text, 5, False, True, True)
                Else
                    pAddObj.ItemSalesTaxRef.FullName.SetValue(FormMain.cboZeroTaxItem.Text)
                End If
                DoCheckAutoSTAX = "EXIT True"
                GoTo DoExit
            Else
                ' Any answer other than No, including the automatic choice, keeps the file amount.
                useTaxAmt = VB.Format(dSPLTaxAmt, "0.00")
            End If
        Else
            CommonM.WhereAT = "DAS, ASTAX Have Cust zzzzzzzzz "
            ' When a customer tax item differs from the current item, continuing requires
            ' matching, nonzero SPL and item rates and a nonzero file amount. Otherwise control
            ' goes to the zero-tax-item checks further down.
            If CustTaxItem <> "" AndAlso CustTaxItem = qbCommon.Item Then
                ' possibly use this tax item instead
            ElseIf CustTaxItem <> "" Then   'if there is a item for the tax vendor then
                'CUST TAX ITEM: if a taxitem is specified for the vendor in which we want to use the calculated amount
                ' then use the calculated amount instead of the quickbooks amount
                ' can also use the rate instead of the amount
                If dSPLTaxRate = dItemTaxRate AndAlso dSPLTaxRate <> 0 AndAlso VB.Val(pAmt) <> 0 Then
                Else
                    GoTo L3
                End If
            End If

            ' With no customer tax item, or one equal to the current item, nothing is set on the
            ' request.
            If CustTaxItem <> "" AndAlso CustTaxItem = qbCommon.Item Then   ' use this tax item instead
            ElseIf CustTaxItem = "" Then
            Else
                GoTo L2
            End If
            DoCheckAutoSTAX = "Exit True Cust"
            GoTo DoExit
L2:


            q = q

            CommonM.fnDebug("Do Check Auto Stax Forcing 0 tax QBCountry=" & qbCommon.QBCountry, 5, False, True, True)

            ' For "CA" the reference is never set. Otherwise the current item is used, falling
            ' back to the zero-tax item when the current item is empty.
            If qbCommon.QBCountry = "CA" Then
                CommonM.fnDebug("Ignore the Item Sales Tax Ref for country=" & qbCommon.QBCountry & " Item=" & qbCommon.Item & _
                                " or " & frmM.cboZeroTaxItem.Text, 5, False, True, True)
            ElseIf qbCommon.Item <> "" Then
                'quickbooks updates also update the AUTOTAX line amount.
                '  these sales tax updates occur when quickbooks updates the total based on the invoice line items
                ' donot correct
                pAddObj.ItemSalesTaxRef.FullName.SetValue(qbCommon.Item)
            Else
                pAddObj.ItemSalesTaxRef.FullName.SetValue(frmM.cboZeroTaxItem.Text)
            End If
            'STAX handling
            GoTo L4

L3:
            q = q
            q = q
        End If

        CommonM.WhereAT = "DAS, ASTAX Force  Tax "
        ' With no zero-tax item selected, only the prompting path stops here. When warnings are
        ' ignored, execution continues and an empty item name may be set below.
        If Len(FormMain.cboZeroTaxItem.Text) = 0 AndAlso FormMain.chkIgnoreTaxWarnings.Checked = False Then
            CommonM.Msg = "Zero Sales Tax Item Required" & ", Defaulting to QuickBooks Tax Calculations"
            pOutReason = CommonM.Msg
            CommonM.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            DoCheckAutoSTAX = "Exit False ZeroTax Item"
            GoTo DoExit
        End If


        ' Without chkQBCalcsTaxUse the zero-tax item is set. With it, the current item is set only
        ' when it is non-empty.
        If qbCommon.QBCountry = "CA" Then
            CommonM.fnDebug("Ignore the item sales tax ref for the country=" & qbCommon.QBCountry & " item=" & qbCommon.Item & _
                            " or " & frmM.cboZeroTaxItem.Text, 5, False, True, True)
        ElseIf FormMain.chkQBCalcsTaxUse.Checked = False Then
            pAddObj.ItemSalesTaxRef.FullName.SetValue(frmM.cboZeroTaxItem.Text)
        ElseIf qbCommon.Item <> "" Then
            pAddObj.ItemSalesTaxRef.FullName.SetValue(qbCommon.Item)
        End If
        ' If there is no SPL rate and no file tax, there is no tax line to add.
        If dSPLTaxRate = 0 AndAlso dSPLTaxAmt = 0 Then
            DoCheckAutoSTAX = "Exit True"
            pOutReason = "No tax"
            GoTo DoExit
        End If

        frmM = Nothing

        pOutReason = "Fall thru"

L4:
        ' Tells the caller to go on and add the tax line using useTaxAmt.
        DoCheckAutoSTAX = "GoTo ADDTAXLINE"

DoExit:
        CommonM.fnDebug("Do Check Auto STAX  Exit " & DoCheckAutoSTAX & " " & pOutReason, 5, False, True, True)
        Exit Function
Erl:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Do Check Auto STAX err=" & CommonM.Ern & " " & CommonM.Erd & ", Rec#=" & CommonM.InCnt & " Where=" & CommonM.WhereAT
        ' Only these two error numbers are skipped. Resume Next continues at the statement after
        ' the one that failed, and the request XML is logged for inspection.
        If CommonM.Ern = -2147220725 Or CommonM.Ern = 1030 Then
            CommonM.fnDebug("Do Auto Stax Not supported " & qbCommon.RequestMsgSet.ToXMLString, 5, False, True, True)
            If CommonM.MyTesting = True Then Stop
            Resume Next
        End If
        ' In testing mode, execution breaks into the debugger. The Exit and Resume lines after
        ' Stop let the developer step out or retry.
        If CommonM.MyTesting = True Then
            Stop
            Exit Function
            Resume
        End If
        pOutReason = CommonM.Msg
        ' All other errors are shown to the user. The function returns "Exit False", and a Cancel
        ' answer is also reported on the form label.
        CommonM.DoErrorsNoReturnStdCancel(CommonM.Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
        DoCheckAutoSTAX = "Exit False"
        If CommonM.retB = MsgBoxResult.Cancel Then
            FormMain.lblMsg.Text = "Canceled DAS008199AA"
        End If
        ' Resuming at the exit label clears the error state and still writes the exit debug line.
        Resume DoExit
    End Function

End Module
