Option Strict Off
Option Explicit On

Imports Interop.QBFC13

Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True only after a tax code has been written to pObj.SalesTaxCodeRef. Subtotal and
    ''' sales-tax item types exit early with False and a reason. The code is picked in this order:
    ''' the sales-tax-code column or, failing that, the VAT column; then the item's own code, which
    ''' replaces it; then a non-empty TAXCODE column on the line, which replaces that. After that
    ''' the TAXABLE column fills in defaults. For example, an item with no code on a "Y" line, with
    ''' the customer option off and QBCountry "US", gets DefaultTaxableSalesTaxCode.
    ''' </summary>
    Public Function DoLineTax(ByVal pObj As Object, Optional ByRef pOutReason As String = "") As Boolean
        Dim CodeNdx As Short
        Dim ItemRaw As String
        Dim ATaxable As String
        Dim Taxable As String
        Dim ATaxCode As String
        Dim TaxCode As String
        Dim Fnd As Boolean
        Dim WasFnd As Boolean
        Dim FNItem As String
        On Error GoTo DoLineTaxError
        ' Callers test retB = 2 to abort, so it is cleared before any path can exit.
        retB = 0
        pOutReason = ""

        If FormInternal.chkTaxesUseOldLine.Checked = True Then
            DoLineTax = OldDoLineTax(pObj, pOutReason)
            Exit Function
        End If

        WhereAT = "DLT Enter "
        If ThisItemNdx > -1 Then
            If ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemSubtotalRet Or _
            ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemSalesTaxRet Or _
            ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemSalesTaxGroupRet Then
                pOutReason = "Tax not used on this type " & ItemXTypeStrAR(ThisItemNdx)
                GoTo DoLineTaxEx
            End If
        End If

        TaxCode = ""
        WhereAT = "DLT doing country "
        ' When PaySalesTax is below zero, no lookup is made and the SalesTaxCodeRef call still
        ' runs with an empty TaxCode.
        If PaySalesTax > -1 Then
            WhereAT = "DLT doing tax "
            CodeNdx = pgmFSalesTtaxCode
            Fnd = False
            WasFnd = False
            GetFldSNdxIfThere(TaxCode, CodeNdx, Fnd, WasFnd)
            If TaxCode = "" Then
                CodeNdx = fVatCode
                Fnd = False
                WasFnd = False
                GetFldSNdxIfThere(TaxCode, CodeNdx, Fnd, WasFnd)
            End If

            ' These defaults are module state, so once filled here they stay filled for later
            ' lines.
            If DefaultNonTaxableSalesTaxCode = "" Then
                DefaultNonTaxableSalesTaxCode = "Non"
            End If
            If DefaultTaxableSalesTaxCode = "" Then
                DefaultTaxableSalesTaxCode = "Tax"
            End If

            ATaxCode = "" 'reset first
            ATaxable = "" 'reset first

            CodeNdx = pgmFTaxCode
            Fnd = True
            WasFnd = False
            GetFldSNdxIfThere(ATaxCode, CodeNdx, Fnd, WasFnd)
            CodeNdx = pgmfTAXABLE
            Fnd = True
            WasFnd = False
            GetFldSNdxIfThere(ATaxable, CodeNdx, Fnd, WasFnd)

            ' When there is an item, this replaces whatever the sales-tax or VAT column supplied;
            ' only a non-empty TAXCODE on the line can override it afterwards.
            If ThisItemNdx >= 0 Then
                FNItem = ItemXFNAR(ThisItemNdx)
                TaxCode = ItemXTaxCodeAR(ThisItemNdx)
            Else
                CodeNdx = CodeNdx 'debug only
            End If

            If ATaxCode <> "" Then 'there is a TAXCODE on trns so use it
                TaxCode = ATaxCode
            End If

            ' A value above -1 means the source file has a TAXABLE column; without one, only the
            ' item and TAXCODE logic decides the code.
            If sNdxAR(pgmfTAXABLE) > -1 Then
                'got a TAXText trns Column so use it
                Taxable = Trim(ATaxable) 'and just use Trim() here
                If Taxable = "Y" Then 'this line is taxable
                    ' Fallback chain for a taxable line with no code: the customer code if the
                    ' option is on, otherwise cboTaxCodeNotZero for QBCountry "CA", otherwise
                    ' DefaultTaxableSalesTaxCode.
                    If TaxCode = "" Then  'per option use the Customer code
                        If FormMain.chkItemTaxCodeIsCust.Checked = True Then
                            'here if this line in taxable and has no Taxcode so default to the tax code on the customer
                            TaxCode = CustTaxCode
                        End If
                        If TaxCode = "" Then 'but didnt find one so default
                            If QBCountry = "CA" Then
                                TaxCode = FormMain.cboTaxCodeNotZero.Text
                            Else
                                TaxCode = DefaultTaxableSalesTaxCode
                            End If
                        End If
                    End If
                    ' The line amount is read through the amount field index and converted with
                    ' FixVal before it is subtracted from the running taxable total.
                    Dim AmndxF As Short = pgmfAMOUNT
                    Fnd = False
                    WasFnd = False
                    GetFldSNdxIfThere(ItemRaw, AmndxF, Fnd, WasFnd)
                    TaxableTrnsAmtDbl = TaxableTrnsAmtDbl - FixVal(ItemRaw)
                ElseIf Taxable = "N" Then 'this line aint taxable
                    If TaxCode = "" Then  'but no local tax code default
                        TaxCode = DefaultNonTaxableSalesTaxCode
                    End If
                Else 'blank in Trns.Taxable Text Field
                    'no problem
                End If
            End If



            ' This runs when the TAXABLE column is absent or blank. If a TAXCODE column gave the
            ' default taxable code and the item carries its own code, the item's code wins. For
            ' example, with TaxCode "Tax" and item code "G", the result is "G".
            If Taxable = "" Then 'no Column for Trns.Taxable (original default working)
                If ThisItemNdx > -1 Then
                    If TaxCode = DefaultTaxableSalesTaxCode Then
                        If ItemXTaxCodeAR(ThisItemNdx) <> "" Then
                            TaxCode = ItemXTaxCodeAR(ThisItemNdx)
                        End If
                    ElseIf TaxCode = "2GO" Then
                        CodeNdx = CodeNdx 'debug only
                    Else
                        CodeNdx = CodeNdx 'debug only
                    End If
                End If
            End If

        End If


        If FormMain.chkQBCalcsTax.Checked = False Then
            QBSetValFN(pObj.SalesTaxCodeRef, TaxCode)
        Else
            QBSetValFN(pObj.SalesTaxCodeRef, TaxCode)
        End If

        DoLineTax = True

DoLineTaxEx:
        fnDebug("Do Line Tax Exit " & DoLineTax & " " & pOutReason & " LineTaxCode=" & TaxCode & " Using Customer code=" & FormMain.chkItemTaxCodeIsCust.Checked)
        Exit Function

' Errors -2147220725 and 1030 resume at the next statement. Any other error is reported through
' DoErrorsNoReturnStd and then leaves through DoLineTaxEx with False. With MyTesting set, the
' debugger stops first.
DoLineTaxError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Line Tax Err =" & Ern & " " & Erd
        If MyTesting Then
            Stop
            If Err.Number = -2147220725 Or Ern = 1030 Then Resume Next
            Resume
        End If
        pOutReason = Msg
        If Err.Number = -2147220725 Or Ern = 1030 Then Resume Next
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, , , , 1)

        Resume DoLineTaxEx
    End Function


    ''' <summary>
    ''' Sets Doing to "L", then opens the session and clears the request set. It appends a single
    ''' EstimateAdd, set to stop on error, and fills in the header fields, the transaction tax codes
    ''' and the billing address from the ADDR1 to ADDR5 columns. EstimateLineAddSubIIF relies on
    ''' Doing being "L" so that it does not start a second estimate.
    ''' </summary>
    Function EstimateAddSubIIF(ByRef pCFAR() As String, _
            Optional ByRef pOutReason As String = "") As Boolean
        Doing = "L"
        On Error GoTo EstimateAddSubIIFErrorExit

        QBOpen()
        RequestMsgSet.ClearRequests()
        EstimateAdd = RequestMsgSet.AppendEstimateAddRq()
        ' With roeStop, the first failing request in the set stops processing of the requests that
        ' follow it.
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop '  roeStop
        EstimateAdd.IsActive.SetValue(True)


        ' Only retB = 2 from a helper skips the remaining steps; any other failure carries on to
        ' the next step.
        If Not OrderCommonIIF(EstimateAdd, pCFAR, pOutReason) Then
            If retB = MsgBoxResult.Cancel Then GoTo EstimateAddSubIIFEx
        End If

        If Not DoTaxCodesOnTrns(EstimateAdd, False, pOutReason) Then
            If retB = MsgBoxResult.Cancel Then GoTo EstimateAddSubIIFEx
        End If

        DoTrnsAddr(EstimateAdd.BillAddress, _
            pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5)

        EstimateAddSubIIF = True

EstimateAddSubIIFEx:
        fnDebug("Estimate Add Sub IIF exit " & EstimateAddSubIIF & " " & pOutReason)
        Exit Function

EstimateAddSubIIFErrorExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Estimate Add Sub IIF Err=" & Ern & " " & Erd
        If MyTesting Then Stop
        If MyTesting Then Resume
        pOutReason = Msg
        If Ern = -2147220725 Then Resume Next
        Resume EstimateAddSubIIFEx


    End Function

    ''' <summary>
    ''' Adds one estimate line from the current Flds. If no estimate has been started, it starts one
    ''' first. When the extra column says AUTOSTAX, or GST/PST for "CA", the line is built by
    ''' DoAutoStax. Otherwise a group line or an item line is appended, the common line fields are
    ''' filled, and any markup is applied. An AUTOSTAX line is True when DoAutoStax succeeds.
    ''' </summary>
    Function EstimateLineAddSubIIF(ByRef pCFAR() As String, _
            Optional ByRef pOutReason As String = "") As Boolean
        Dim LFld As String
        Dim Price As String
        Dim Amt As String
        Dim NdxRegItem As Short

        fnDebug("Estimate Line AddSub iif Entered " & ThisItemNdx, 5, , , True)
        ' The header call is made with pOutReason, so any reason that call returns is passed back
        ' to this method's caller.
        If Doing <> "L" Then
            If Not EstimateAddSubIIF(pCFAR, pOutReason) Then Exit Function
        End If

        With EstimateLineAdd

            On Error GoTo EstimateLineAddSubIIFErrorExit

            retB = 0
            pOutReason = ""
            'this is the AutoSTax LACustomer etc  after the IIF specific stuff is done

            GetIfThere(Item, sNdxAR, pgmFInvItem, Flds, , , , True)
            GetIfThere(LFld, sNdxAR, pgmFExtra, Flds, True)

            If LFld = "AUTOSTAX" Or (QBCountry = "CA" And (LFld = "GST" Or LFld = "PST")) Then
                GetIfThere(Price, sNdxAR, pgmfPRICE, Flds)
                GetIfThere(Amt, sNdxAR, pgmfAMOUNT, Flds)
                ' DoAutoStax receives both this line's amount and the transaction-level amount
                ' from TrnsFlds.
                If Not DoAutoStax(EstimateAdd, orEstimateLineAdd, EstimateLineAdd, _
                        Price, Amt, TrnsFlds(tNdxAR(pgmfAMOUNT)), NdxRegItem, pOutReason) Then
                    NdxRegItem = NdxRegItem 'debug only do nothing
                Else
                    EstimateLineAddSubIIF = True
                End If

            Else

                orEstimateLineAdd = EstimateAdd.OREstimateLineAddList.Append
                ' -777 stays in place when the item is empty, which keeps the markup step below
                ' from running for such lines.
                NdxRegItem = -777
                If Len(Item) > 0 Then
                    'dont do this on a SUBTOTAL or a comment
                    NdxRegItem = CheckRegItem(Item)
                End If


                ' LineObj points at whichever add object was chosen, so that DoSalesTrnsLineCommon
                ' can fill group lines and normal lines alike. The branch for type 11, labelled
                ' "Item group" here, gets a group line.
                If ThisItemNdx > -1 Then
                    If ItemXTypeOrirAR(ThisItemNdx) = 11 Then
                        WhereAT = "ELASIIF Item group"
                        EstimateLineGroupAdd = orEstimateLineAdd.EstimateLineGroupAdd
                        LineObj = orEstimateLineAdd.EstimateLineGroupAdd
                    Else ' (or trns line) 
                        WhereAT = "ELASIIF not group"
                        EstimateLineAdd = orEstimateLineAdd.EstimateLineAdd
                        LineObj = orEstimateLineAdd.EstimateLineAdd
                    End If
                Else
                    EstimateLineAdd = orEstimateLineAdd.EstimateLineAdd
                    LineObj = orEstimateLineAdd.EstimateLineAdd
                End If


                If Not DoSalesTrnsLineCommon(LineObj, pCFAR, , pOutReason) Then
                    If retB = MsgBoxResult.Cancel Then GoTo EstimateLineAddSubIIFEx

                End If


                ' The markup is written only for registered items on non-group lines, because it
                ' goes through EstimateLineAdd.
                If NdxRegItem > 0 Then
                    'Don't do these if Line is a SUBTOTAL or a comment
                    GetIfThere(LFld, sNdxAR, pgmFMarkUp, Flds, , , , True)
                    If ThisItemNdx > -1 Then
                        If ItemXTypeOrirAR(ThisItemNdx) <> 11 Then 'dont do if group
                            ' "15%" becomes "15" and is set as MarkupRatePercent. A plain "15" is
                            ' set as MarkupRate.
                            If Right(LFld, 1) = "%" Then
                                LFld = Left(LFld, Len(LFld) - 1) 'remove % char
                                QBSetVal(EstimateLineAdd.ORMarkupRatePriceLevel().MarkupRatePercent, LFld)
                            Else
                                QBSetVal(EstimateLineAdd.ORMarkupRatePriceLevel().MarkupRate, LFld)
                            End If
                        End If
                    End If
                End If

                EstimateLineAddSubIIF = True

            End If
EstimateLineAddSubIIFEx:
            fnDebug("Estimate Line Add Sub IIF exit " & EstimateLineAddSubIIF & " " & pOutReason, 5, , True, True)
            Exit Function

EstimateLineAddSubIIFErrorExit:
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Estimate Line Add Sub IIF err=" & Ern & " " & Erd
            ' For these two error numbers, the request XML is logged and execution resumes at the
            ' next statement. Other errors give a Yes/No/Cancel prompt and leave through
            ' EstimateLineAddSubIIFEx.
            If Ern = -2147220725 Or _
               Ern = 1030 Then
                fnDebug("Estimate Line Add Sub IIF Not supported " & Msg)
                fnDebug(RequestMsgSet.ToXMLString)
                If MyTesting Then Stop
                Resume Next
            End If
            If MyTesting Then Stop
            If MyTesting Then Resume
            pOutReason = Msg
            DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, , , , 1)

            Resume EstimateLineAddSubIIFEx

        End With
    End Function

End Module
