Partial Module aIIFImporterM

    ''' <summary>
    ''' Adds an automatic sales-tax line to the transaction in pAddObj, or only sets its tax item
    ''' reference, depending on the option checkboxes and the line's fields. The result is True on
    ''' the Gotit2 path and on the two early option paths. Paths that jump straight to ExitDAS keep
    ''' the default False. pOrLineObj and pLineObj are ByRef, so the caller receives the line this
    ''' function appends. pOutrItemNdx receives the CheckRegItem index, and pOutReason receives the
    ''' error-trap message.
    ''' </summary>
    Public Function DoAutoStax(ByRef pAddObj As Object, ByRef pOrLineObj As Object, ByRef pLineObj As Object, ByRef pPrice As Object, ByRef pAmt As String, ByRef pTrnsTotalAmtStr As String, ByRef pOutrItemNdx As Short, Optional ByRef pOutReason As String = "") As Boolean
        'pAmt is + on Invoice minus on Bills and is before addj
        'pOrTaxDbl is + for both Bills and Invoices, we do not need to negate
        'pThisTaxRate is + for both Bills and Invoices, we do not need to negate
        'pThisTaxValueAmt is + for both Bills and Invoices, we do not need to negate
        'pOrTaxDbl is the total Amount of the invoice, the sum of ALL the NON Auto SalesTax items, excluding AutoSTAX item items
        'TaxAmtAutoSTaxDbl is + for both Bills and Invoices, its ABS Value

        'For example, if we had an invoice with $100 retail, and .07 Alachua tax we want to add a new line for the tax portion of .07
        Dim TrnsTotalAmtDbl As Double
        Dim i1 As Integer
        Dim pThisTaxRate As String
        Dim pThisTaxValueAmt As Double
        Dim pAmtHack As String
        Dim WithTaxTotalDbl As Double
        Dim TaxAmtDbl As Double
        Dim pOrTaxDbl As Double
        Dim FoundTaxItemNdx As Double
        Dim FoundTaxItemItem As Double
        Dim pItemStr As String
        Dim pTaxitem As String

        Dim CustName As String
        Dim pAmt1 As String
        Dim JrnlAmtStr As String
        Dim JrnlAmtDbl As Double
        Dim S As String
        Dim i As Integer
        Dim CustCount As Integer
        Dim AccntNdx As Integer


        pItemStr = ""
        JrnlAmtStr = ""

        ' Any runtime error, including COM errors raised by the QBFC objects, goes to ErrTrap at
        ' the end. WhereAT is updated along the way so that the trap's message names the last
        ' section reached.
        On Error GoTo ErrTrap

        fnDebug("Do Auto Stax Entered " & pPrice & "\" & pAmt & "\" & pTrnsTotalAmtStr)
        'Negate this to make it positive, consistent with SalesTax Trans
        'We use this var globally in AuoStax not really good but....
        GetFldSNdxIfThere(pAmt1, pgmfAMOUNT)
        ' TaxAmtAutoSTaxDbl is not declared here, so it is shared module state. It holds the
        ' negated AMOUNT field of the current row, so a field of -7.00 gives 7.00.
        TaxAmtAutoSTaxDbl = -FixVal(pAmt1)

        ' pAmtHack is a String, so the negated number is stored as text: pAmt "-7" gives Val -7,
        ' negated to "7". This text is the value later written as the tax line's Amount.
        pAmtHack = -Val(pAmt)
        If FormMain.chkUseOldTaxModule.Checked = True Then
            ' The old tax module takes over completely, and its result becomes this function's
            ' result.
            DoAutoStax = UseOldTaxModule(pPrice, pAmt, pAddObj, pOrLineObj, pLineObj, "")
            GoTo ExitDAS
        ElseIf FormMain.chkQBCalcsTax.Checked Then
            ' When QuickBooks calculates the tax itself, nothing is added and the step reports
            ' success.
            DoAutoStax = True
            GoTo ExitDAS
        End If

        If FormMain.chkQBCalcsTaxUse.Checked Then
            'actually this condition should be inclusive in case there are non-AST items to do
            'Use them here too if they occur....
            FoundTaxItemNdx = 0
            ' CustTaxItem is preloaded from the line's item field. It keeps this value only if the
            ' function leaves through Gotit2 before the customer lookup below clears it.
            GetFldSNdxIfThere(CustTaxItem, pgmFInvItem)
        End If


        ' Magnitudes under one cent (for example 0.004) count as zero and end the step
        ' successfully. The exception is the QB-calcs-tax-use option, which continues so the
        ' transaction's tax item reference can still be set.
        If Math.Abs(Val(pAmt)) < 0.01 Then 'if amount is zero 
            If FormMain.chkQBCalcsTaxUse.Checked = False Then GoTo Gotit2 'just ignore
            'Else don't return, continue
        End If
        'Check we found this tax item above and worked off it 
        pTaxitem = UCase(Flds(sNdxAR(pgmFExtra)))

        ItemSalesTaxRet = Nothing
        CustCount = -4

        ' Only rows whose extra field is AUTOSTAX go on. In Canada, rows whose extra field is GST
        ' or PST also go on. Every other row exits successfully through Gotit2.
        If UCase(pTaxitem) <> "AUTOSTAX" Then
            'it is very confusingto do Customer Queries, basically we do NOT need to do
            'a customer query unless we want to confirm tax codes.  So we will turn off unless someone wants it
            'Do not do this function at all for Canaadians, they do not need this
            ' also check for the crazy case of if this is Canada and they still have GST/PST as the item, allow it
            If (QBCountry <> "CA") OrElse (UCase(pTaxitem) <> "GST" AndAlso UCase(pTaxitem) <> "PST") Then
                GoTo Gotit2
            End If
        End If
        WhereAT = "DAS, ASTAX "
        If (QBCountry <> "US") Then
            '**************************************************************************
            'DO NOT DO CUSTOMER QUERY HERE .  USE IT TO CONFIRM THE TAX CODE
            'We do not get to populate this for Canadians, they need not, only Americans
            '25 May 2013 Removed for new tax for canada solution
            '*******************************************************************************
        End If
        ' The transaction total is only passed on to DoCheckAutoSTAX below, which uses it in the
        ' tax calculation.
        TrnsTotalAmtDbl = FixVal(pTrnsTotalAmtStr)

        'These tracks the custo name and the tax it customer has specified.  
        'NOTE BUG, if these TaxItem/TaxCode var same for ALL customers?
        '*******************************TAX CODES COMES IN HERE

        GetIfThere(pAmt1, tNdxAR, pgmFName, TrnsFlds, True, 0)
        ' Spaces around colons in the customer name are removed, so "Smith : Job1" becomes
        ' "Smith:Job1". The match below is an exact string comparison against the trimmed,
        ' upper-cased FullName of each stored customer.
        pAmt1 = Replace(Replace(pAmt1, " :", ":"), ": ", ":")

        If (QBCountry <> "US") Then
            fnDebug("Do Auto Stax " & QBCountry & " Start Total Amt=" & TrnsTotalAmtDbl)
        End If

        ' CustCount held -4 until here; it now starts from zero and is set to the collection size
        ' if one exists.
        CustCount = 0

        Dim GotCustTaxCd As Boolean = False

        ' CustTaxItem and CustTaxCode are module-level, so they are cleared to stop the previous
        ' transaction's customer values from carrying over.
        CustTaxItem = ""
        CustTaxCode = ""

        If CustomerCollection IsNot Nothing Then
            CustCount = CustomerCollection.Count
        End If
        WhereAT = "DAS, ASTAX 11111 "
        If CustCount > 0 Then

            For i = 0 To CustCount - 1
                ' The collection is 1-based, hence i + 1. CustomerRet is left pointing at the last
                ' customer read, which is the match when one is found.
                CustomerRet = CustomerCollection.Item(i + 1)

                S = UCase(Trim(CustomerRet.FullName.GetValue))
                WhereAT = "DAS, ASTAX 11111 DORDAVIO "
                ' On a match, the customer's own sales-tax item and code are taken and the search
                ' stops. GotCustTaxCd then skips the query fallback below.
                If pAmt1 = S Then
                    'But WAIT FIRST - grab the CustomerRet.SalesTaxCodeRef.FullName object that custome has specified
                    'this overrides above Items that customers are using
                    QBGetValFN(CustomerRet.ItemSalesTaxRef, CustTaxItem)
                    QBGetValFN(CustomerRet.SalesTaxCodeRef, CustTaxCode)
                    fnDebug("Do Auto Stax Code=" & CustTaxCode)
                    GotCustTaxCd = True
                    Exit For
                End If
            Next
        End If 'if cust count > 0

        ' Fallback when the customer is not in the loaded collection: the name on the
        ' transaction's CustomerRef is queried directly.
        If Not GotCustTaxCd Then
            WhereAT = "DAS, ASTAX 2222 "
            '***this is a repeat of above but we may need the customer name, we have not been setting (shouldn't matter)

            'DO CUSTOMER QUERY
            'Get The IIF data
            'ONE PROBLEM - WE STILL DON'T DO A GOOD JOB OF DOING SUB-CUSTOMERS
            QBGetValFN(pAddObj.CustomerRef, CustName)
            WhereAT = "DAS, ASTAX 2222 DORDAVIO "
            ' A blank customer name leaves through ExitDAS, so the result stays False.
            If CustName <> "" Then

                'See if there is a Customer Tax Id specified, this overrides Item -> various Items that Customers use
                'SAME AS ABOVE except above was converted to the customer/vendor report data set
                'so basically DO ALL THE STUFF ABOVE from the IIF file
                If CustomerQuerySub(Nothing, CustName, "", Nothing, Nothing, Nothing, Nothing, "", "", "", "", "", "", True, 500, 0, False, False, "") = False Then
                    'DO NOT ERROR MESSAGE THIS HAS BEEN DONE AND IGNORED ALREADY, ABOVE 7686868686889
                    WhereAT = "DAS, ASTAX 3333 "
                    Msg = "Customer (" & CustName & ") not found doing AUTOSTAX"
                    'all of this has been handled above
                    If InStr(CustName, ":") > 0 Then
                        ' For a sub-customer, the last segment is dropped and the parent is
                        ' queried instead. "Parent:Job" splits into two parts, UBound is 1, and
                        ' the array is cut to one element, giving "Parent". "A:B:C" gives "A:B".
                        V1 = Split(CustName, ":")
                        i1 = UBound(V1)
                        If i1 > 0 Then
                            ReDim Preserve V1(i1 - 1)
                            S = Join(V1, ":")
                            WhereAT = "DAS, ASTAX 3333 AAAA "
                            'not found, try just the parent customer
                            If CustomerQuerySub(Nothing, S, Interop.QBFC13.ENActiveStatus.asAll, Nothing, Nothing, Nothing, Nothing, "", "", "", "", "", "", True, 500, 0, False, False, "") = False Then
                                ' Every outcome of this branch leaves through ExitDAS with a False
                                ' result, including a successful add. Only a parent that is found
                                ' continues, at Gotit1.
                                If FormMain.OptAddCustomersIfError.Checked Then
                                    '10 Oct Add code to auto create Customer
                                    WhereAT = "DAS, ASTAX 3333 BBBB "
                                    If CustomerAddSubIIFTrns(tNdxAR, CustName, "", pOutReason) = False Then
                                        Msg = "Add Customer Function did not work - YES after it is fixed in " & AccntAP & " or NO to contintue, CANCEL to abort Rec#=" & InCnt
                                        ' The user's answer is read from retB after the call.
                                        ' Cancel also writes a status message; Yes and No both end
                                        ' up at ExitDAS.
                                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to Fix, NO to Skip, Cancel to STOP Import", vbYesNoCancel, -4)
                                        If retB = vbCancel Then
                                            frmMain.lblMsg.Text = "Operation aborted (32123AA)"
                                            GoTo ExitDAS
                                        ElseIf retB = vbYes Then
                                        Else
                                            GoTo ExitDAS
                                        End If

                                    End If

                                Else
                                    WhereAT = "DAS, ASTAX 3333 DDDD "
                                    Msg = "Customer/Job  (" & CustName & ") not found doing AUTOSTAX"
                                    ' Without the add-customer option, the missing customer/job is
                                    ' reported and the step ends with False.
                                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No)
                                    GoTo ExitDAS
                                End If


                            Else  'NOW WE EXECUITE THE REMAINING CODE OF SUB
                                GoTo Gotit1

                            End If

                        End If
                        WhereAT = "DAS, ASTAX 4444 "
                    Else
                        'THIS CODE VERY CLOSE TO ABOVE BUT NO ADDING NEW CUST
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No)
                        If retB = vbCancel Then
                            frmMain.lblMsg.Text = "Operation Canceled DAS7621"
                        End If
                    End If
                    GoTo ExitDAS
                Else
                    'We have the customer who is in the list from above 3 steps, either above we added them, or previously added them
                    fnDebug("Do Auto STAX Customer Query Worked " & CustName)
                End If
            Else
                'ignore the vendors name it is blank, falls thru to use above tax item
                fnDebug("Do Auto Stax, customer blank " & InCntWorkingOn)
                GoTo ExitDAS
            End If
        End If

Gotit1:
        WhereAT = "DAS, ASTAX Have Cust 1 "
        ' Each reference is checked for Nothing before reading, because a customer record can lack
        ' a tax item or a tax code. Existing values in CustTaxItem and CustTaxCode are then
        ' overwritten.
        If CustomerRet IsNot Nothing Then
            If CustomerRet.ItemSalesTaxRef IsNot Nothing Then
                QBGetValFN(CustomerRet.ItemSalesTaxRef, CustTaxItem)
            End If
            WhereAT = "DAS, ASTAX Have Cust 1 DORDAVIO/BBB "
            If CustomerRet.SalesTaxCodeRef IsNot Nothing Then
                QBGetValFN(CustomerRet.SalesTaxCodeRef, CustTaxCode)
                fnDebug("Do Auto Stax 11010 Code=" & CustTaxCode, 6)
            End If
        Else
            fnDebug("DAS, Customer Ret is nothing ")

        End If
        '*******************************TAX CODES HAS BEEN RECORDED FOR ALL CUSTOMERS NAMED ABOVE
        WhereAT = "DAS, ASTAX Have Cust 1 DORDAVIO "

        '************
        If (QBCountry <> "US") Then
            fnDebug("Do Auto Stax " & QBCountry & " From Cust Item/Code=" & CustTaxItem & "/" & CustTaxCode)

            ' Outside the US, a blank item falls back to the row's item field, and a blank code
            ' falls back to DefaultTaxableSalesTaxCode.
            If CustTaxItem = "" Then
                GetFldSNdxIfThere(CustTaxItem, pgmFInvItem)
            End If
            If CustTaxCode = "" Then
                CustTaxCode = DefaultTaxableSalesTaxCode
            End If
        End If

        'Gets teh variables into one int var for writing out
        WhereAT = "DAS, ASTAX Have Cust 2222 "
        ' In every country, a still-blank tax item falls back to DefaultItemSalesTax. Item, which
        ' is shared, is only filled when it is blank, so a value set earlier wins.
        If CustTaxItem = "" Then
            CustTaxItem = DefaultItemSalesTax
        End If
        If Item = "" Then
            Item = CustTaxItem
        End If
        '"TAX AMOUNT" on the invoice record, same value we expect to assign to sales tax item amt
        'TaxAmtAutoSTaxDbl is + for both Bills and Invoices, its ABS Value


        GetFldSNdxIfThere(pItemStr, pgmFInvItem, False, B) 'This is the sales tax item that we have collected
        GetFldSNdxIfThere(JrnlAmtStr, pgmfAMOUNT, False, B4) 'This is amount on journal record

        ' The journal amount is only used later to decide whether a blank tax item is an error or
        ' can be ignored.
        JrnlAmtDbl = FixVal(JrnlAmtStr)

        'check iif USE TAX CHANGE
        If pItemStr <> "" Then '#Has BILL No TAX
            'This was magically moved down
            fnDebug("Do Auto Stax forcing item was=" & Item & " to " & pItemStr)
            Item = pItemStr '*
            CustTaxItem = FormMain.cboZeroTaxItem.Text
        End If

        'Note if we are automatically adding taxes for all into the program, then the input for Taxname is not import
        'so we need to ADD these lines of from above.
        'NO INSTEAD if this option is checked so WE DO HAVE THE LINES we need


        If FormMain.chkQBCalcsTaxUse.Checked Then
            If QBCountry <> "CA" Then
                ' With QB-calcs-tax-use, the transaction-level sales-tax item is set from the
                ' row's item field, except in Canada.
                QBSetValFN(pAddObj.ItemSalesTaxRef, pItemStr)

            Else
                'Ignore
                fnDebug("ignore Item Sales Tax Ref for country=" & QBCountry & " item-" & pItemStr)
            End If

        End If

        WhereAT = "DAS, ASTAX Have Cust 333333333333 "
        If (QBCountry <> "US") Then
            'Changes above so CustTaxItem/CustTaxCode is for the PARENT customer (the last ":" item), not the first
            fnDebug("Do Auto Stax " & QBCountry & " Item/Code=" & CustTaxItem & "/" & CustTaxCode & " taxamt=" & JrnlAmtStr)
        End If
        'Do two loops instead one looping through SalesTaxGroups then seeing if the group is in he SaleTaxItem list
        Dim P As Integer = Array.IndexOf(SalesTaxItemAllAR, UCase(Item))
        Dim GrpNdx As Integer = 0
        Dim CtrNdx As Integer = 0
        i1 = Array.IndexOf(SalesTaxItemAllAR, UCase(Item))
        If P > -1 Then
            GrpNdx = Array.IndexOf(SalesTaxItemGrpsAR, UCase(Item))
            ' A tax group gets no separate line here. The transaction's ItemSalesTaxRef is set to
            ' the group (except in Canada), and the step ends successfully through Gotit2.
            If GrpNdx > -1 Then
                'ITEM IS FOUND AS A GROUP  TAX ITEM
                'Powerpack people all need adding the SalesTaxTotal so remove this condition.  I can allow it if I get get the 
                'tax Total in adding it to the invoice above, after the last invoice item??
                pOrTaxDbl = -FixVal(pAmt)
                fnDebug("DO Auto STAX Group ")
                'AGain  QBCountry CA users are not Quickbooks supplied so do not do this
                If QBCountry = "CA" Then
                    'Ignore
                    fnDebug("Ignoring Item Sales Tax Ref for country=" & QBCountry & " item=" & Item)
                Else
                    pAddObj.ItemSalesTaxRef.FullName.SetValue(Item)

                End If
                GoTo Gotit2
            End If

        Else 'Not found in the sales tax item list
            CtrNdx = 0
        End If

        '*****************
        'ITEM IS FOUND AS A SIMPLE TAX ITEM
        '*****************

        If FormMain.chkCanUseOtherChargesForTaxItems.Checked Then
            'This change got my OTher charges to be used for Tax pay items ignored earlier by QB

            ThisItemNdx = GetThisItemNdx(Item, False, True, True, pOutReason)
            ' returns -1 if not found, returns ItemNdx, 

            If ThisItemNdx > -1 Then
                ' The item's price text is used as the rate once "%" is removed, so "7%" becomes
                ' "7".
                pThisTaxRate = Replace(ItemXPriceAR(ThisItemNdx), "%", "")

                ' DoCheckAutoSTAX answers with space-separated words. "EXIT x" ends the step, with
                ' True only when x starts with T. "GOTO ADDTAXLINE" jumps to Gotit to append the
                ' line. A blank first word together with a Cancel in retB exits. Anything else
                ' falls through to the tax item search.
                pAmt1 = DoCheckAutoSTAX(pAddObj, FoundTaxItemNdx, pPrice, pAmtHack, pThisTaxValueAmt, TaxAmtDbl, FoundTaxItemItem,
                                        pOrTaxDbl, WithTaxTotalDbl, pAmt, TrnsTotalAmtDbl, pThisTaxRate, pOutReason)
                sAR = Split(pAmt1, " ")
                If sAR.Length > 0 Then
                    If UCase(sAR(0)) = "EXIT" Then
                        DoAutoStax = sAR(1) <> "" AndAlso sAR(1).ToUpper.StartsWith("T")
                        GoTo ExitDAS
                    End If
                    If UCase(sAR(0)) = "GOTO" Then
                        If UCase(sAR(1)) = "ADDTAXLINE" Then GoTo Gotit
                    ElseIf sAR(0) = "" AndAlso retB = vbCancel Then
                        GoTo ExitDAS
                    End If
                ElseIf pAmt1 = "" AndAlso retB = vbCancel Then
                    GoTo ExitDAS
                End If
            End If
        End If  ' End of Paying with othe charge line if

        ' The search starts at the item's position in SalesTaxItemsAR (or 0 if it is absent) and
        ' runs to SalesTaxNdx - 1. Position n is read as item n + 1 of the 1-based
        ' ItemSalesTaxCollection, so both must be in the same order.
        CtrNdx = Array.IndexOf(SalesTaxItemsAR, UCase(Item))  'ITEM COULD BE ANY KIND OF ITEM including AST TYPE ITEM and then why did we look for Taxgroups above
        If CtrNdx < 0 Then CtrNdx = 0
        WhereAT = "DAS, ASTAX Group 333 "
        For CtrNdx = CtrNdx To SalesTaxNdx - 1
            If UCase(Item) = UCase(SalesTaxItemsAR(CtrNdx)) Then
                'FOUND IT - crazy looping to get the tax rate.
                ItemSalesTaxRet = ItemSalesTaxCollection.Item(CtrNdx + 1)
                'We have a tax percent, a tax amount etc... somehow calculate...
                QBGetVal(ItemSalesTaxRet.TaxRate, pThisTaxRate, False, False)
                ' Same reply handling as the other-charge branch, but here the rate comes from the
                ' tax item's TaxRate.
                pAmt1 = DoCheckAutoSTAX(pAddObj, FoundTaxItemNdx, pPrice, pAmtHack, pThisTaxValueAmt, TaxAmtDbl, FoundTaxItemItem,
                                        pOrTaxDbl, WithTaxTotalDbl, pAmt, TrnsTotalAmtDbl, pThisTaxRate, pOutReason)
                sAR = Split(pAmt1, " ")
                If sAR.Length > 0 Then
                    If UCase(sAR(0)) = "EXIT" Then
                        DoAutoStax = sAR(1) <> "" AndAlso sAR(1).ToUpper.StartsWith("T")
                        GoTo ExitDAS
                    End If
                    If UCase(sAR(0)) = "GOTO" Then
                        If UCase(sAR(1)) = "ADDTAXLINE" Then GoTo Gotit
                    ElseIf sAR(0) = "" AndAlso retB = vbCancel Then
                        GoTo ExitDAS
                    End If
                ElseIf pAmt1 = "" AndAlso retB = vbCancel Then
                    GoTo ExitDAS
                End If
            End If

        Next 'search for the custom tax code object
        ' This point is reached when no reply jumped away. A non-blank Item that was not found is
        ' an error. A blank Item is an error only when the journal amount is non-zero. Otherwise
        ' the message is only logged and processing carries on.
        Dim ErrMsg As String = "ERROR"
        If Item <> "" Then
            Msg = "Sales Tax Item (" & Item & ")  was not found in " & AccntAP & ", rec#=" & InCntWorkingOn
        ElseIf JrnlAmtDbl <> 0 Then
            Msg = "Sales Tax Item is blank recorder#=" & InCntWorkingOn
        Else
            ErrMsg = ""
        End If
        If ErrMsg <> "" Then
            DoErrorsNoReturn(Msg, ErrMsg & vbTab & InCntWorkingOn & vbTab & Msg, vbCrLf & "YES to continue, NO to terminate, Cancel to cancel operation" & vbCrLf & vbCrLf, vbYesNoCancel, MsgBoxResult.No)
            ' Cancel sets bStop and ends the step. Yes and No both fall through to Gotit and still
            ' try to add the line.
            If retB = vbCancel Then
                bStop = True
                frmMain.lblMsg.Text = "Operation Aborted (DAS7733)"
                GoTo ExitDAS
            End If
        Else
            '8 Jun 2010
            'Do nto interrupt operation
            fnDebug(Msg) 'Dont interrupt
            'just continue to the next item (blank error item)

        End If
Gotit:
        ' With QuickBooks calculating tax, no line is appended, and the step succeeds.
        If FormMain.chkQBCalcsTaxUse.Checked = True Then GoTo Gotit2
        fnDebug("Do Auto STAX - Set Objs ")
        WhereAT = "DAS, ASTAX Set Objs "
        ' The line list is picked from the first letters of the transaction type. If no prefix
        ' matches, pOrLineObj and pLineObj keep whatever the caller passed in.
        If UCase(Left(pAddObj.Type.GetAsString, 3)) = UCase("Inv") Then
            pOrLineObj = pAddObj.ORInvoiceLineAddList.Append
            pLineObj = pOrLineObj.InvoiceLineAdd
        ElseIf UCase(Left(pAddObj.Type.GetAsString, 6)) = UCase("Charge") Then
            pOrLineObj = pAddObj.ORChargeLineAddList.Append
            pLineObj = pOrLineObj.ChargeLineAdd
        ElseIf UCase(Left(pAddObj.Type.GetAsString, 6)) = UCase("SalesR") Then
            pOrLineObj = pAddObj.ORSalesReceiptLineAddList.Append
            pLineObj = pOrLineObj.SalesReceiptLineAdd
        ElseIf UCase(Left(pAddObj.Type.GetAsString, 6)) = UCase("SalesO") Then
            'WE SHOULD NOT BE DOING THIS FOR SALES
            pOrLineObj = pAddObj.ORSalesOrderLineAddList.Append
            pLineObj = pOrLineObj.SalesOrderLineAdd
        ElseIf UCase(Left(pAddObj.Type.GetAsString, 3)) = UCase("Est") Then
            'WE SHOULD NOT BE DOING THIS FOR SALES
            pOrLineObj = pAddObj.OREstimateLineAddList.Append
            pLineObj = pOrLineObj.EstimateLineAdd
        ElseIf UCase(Left(pAddObj.Type.GetAsString, 3)) = "CRE" Then
            'WE SHOULD NOT BE DOING THIS FOR SALES
            pOrLineObj = pAddObj.ORcreditmemoLineAddList.Append
            pLineObj = pOrLineObj.CreditMemoLineAdd
        End If
        If frmMain.cboItemTaxSub.Text <> "" Then
            ' A substitute tax item chosen on the form replaces the item both in the field array
            ' and in Item.
            Flds(sNdxAR(pgmFInvItem)) = frmMain.cboItemTaxSub.Text
            Item = frmMain.cboItemTaxSub.Text
        End If
        'NOW WE NEED OTHER CODE.....
        If Len(pAmtHack) > 0 Then
            If Right(pAmt1, 1) = "%" Then
                'This was the tax factor (percent)
            End If
        End If
        i1 = CInt(pThisTaxValueAmt)
        ' A tax line needs an item. Without one, the error is reported and the step ends with
        ' False.
        If Len(Item) = 0 Then
            Msg = "Sales tax but no sales item, rec#=" & InCnt
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No)
            GoTo ExitDAS
        End If
        fnDebug("Do Auto STAX - Force  Tax ")
        WhereAT = "DAS, ASTAX Force  Tax 222 "
        ' Fields are written only when DoCheckAutoSTAX left a non-zero tax value or pOrTaxDbl is
        ' non-zero. Otherwise the step ends successfully, and the appended line gets no item or
        ' amount from this function.
        If pThisTaxValueAmt <> 0 OrElse pOrTaxDbl <> 0 Then

            If Len(Item) > 0 Then
                ' The caller receives the item's index in pOutrItemNdx.
                pOutrItemNdx = CheckRegItem(Item)
                ' CustTaxItem has the general Custom Tax item in it, we need the total Sales Tax Liability object
                'Above give the namee of the custom Tax Item assigned to the Customer
                'beneath to change theis object to the name of the LIABILITY of all sales taxes for this customer

            End If
            'Set the new vars.x
            pAmt1 = GetAccntFnFrom(S, sNdxAR, pgmFAccnt, Flds, AccntNdx, "", False, "", "")
            ' The account from the row's account field overrides the item's account, on invoices
            ' only.
            If Len(pAmt1) > 0 Then
                If Left(pAddObj.Type.GetAsString, 3) = "Inv" Then
                    QBSetVal(pLineObj.OverrideItemAccountRef.FullName, pAmt1)
                End If
            End If
            '''*******************************************888
            fnDebug("Do Auto STAX - force tax 2222 B  item/Amt=" & Item & "/" & pAmtHack)
            pAmt1 = Item '<<we added above

            ' The line's item is Item, after any substitution made above.
            QBSetValFN(pLineObj.ItemRef, pAmt1)

            'Taxt amt  TAX AMOUNT NOT UNIT PRICE
            If pThisTaxValueAmt = 0 Then
                'DONT NEGATE TAX AMOUNT
                QBSetVal(pLineObj.Amount, pAmtHack, True)
            Else
                'NO instead use our equation for tax amount if we are doing this
                '31 Mar 2010
                QBSetVal(pLineObj.Amount, pAmtHack, True)

            End If
            ' 8 Mar 2010, add by hand on the rep1 or t056.pas 18th line 
            QBSetValFlds(pLineObj.Desc, sNdxAR(fDESC))
            ' Outside the US, the line gets a sales-tax code. If none came from the customer or
            ' the defaults above, it falls back to DefaultCustomerTaxCodeRef.
            If QBCountry <> "US" Then
                ''AMAZING POINT
                'We are working on the tax item PARENT ITEM, in this case pRev
                'previously we were working on the CHILD item, the parent of the tax items
                'IF WE DID NOt SELECT A CUSTOMERTAXCODEREF then it makes sense to insert "tax" here because "tax" means something special

                ''This means we are doing AutoTAX for Canadians and the Tax code was not seleect for thsi parent account
                If CustTaxCode = "" Then
                    CustTaxCode = DefaultCustomerTaxCodeRef 'For Canada a blank tax code ises thte one in the iif file of the previous row
                    fnDebug("Do Auto STAX - force tax changing blank item/Amt=" & Item & "/" & pAmtHack)
                End If
                QBSetVal(pLineObj.SalesTaxCodeRef.FullName, CustTaxCode)
                fnDebug("Do Tax Codes On Trans Cust Tax 55555 Code=" & CustTaxCode, 6)
            End If
        End If
Gotit2:
        ' Every successful path, including deliberate skips, arrives here.
        DoAutoStax = True
ExitDAS:
        ' Shared exit: the result and any reason are logged before returning.
        fnDebug("Do Auto STax Exit " & DoAutoStax & " " & pOutReason)
        Exit Function
ErrTrap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Auto STax err=" & Ern & " " & Erd & ", Rec#=" & InCnt & " Where=" & WhereAT
        ' For these two error numbers, the request XML is logged and Resume Next continues with
        ' the statement after the failing one, so only that one setting is skipped.
        If Ern = -2147220725 Or Ern = 1030 Then
            fnDebug("Do Auto Stax Not supported " & RequestMsgSet.ToXMLString)
            If MyTesting Then
                Stop
            End If
            Resume Next
        End If
        ' Under MyTesting, execution halts in the debugger, and Resume then retries the failing
        ' statement.
        If MyTesting Then
            Stop
            Resume
        End If
        ' Otherwise the message is handed back in pOutReason and shown to the user.
        pOutReason = Msg
        'GUI ERROR - Has an option for YES (RETRY) and NO GO FORWARD and CNCEl to CancelTHe operation
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, 1)
        If retB = vbCancel Then
            frmMain.lblMsg.Text = "Canceled DAS008199"
        End If
        ' Resume ExitDAS clears the error and returns whatever result was set before it, normally
        ' False.
        Resume ExitDAS

    End Function

End Module
