Partial Module aIIFImporterM
#Region "Globals"
#End Region
#Region "Functions"
    ''' <summary>
    ''' Builds one ChargeAdd request in the shared RequestMsgSet. Fields are read from pFlds through
    ''' the pNdxAR indexes, where -1 means the column is absent. Returns True when every step ran. A
    ''' helper that fails ends the build early only when the operator chose Cancel (retB = 2);
    ''' otherwise building continues.
    ''' </summary>
    Public Function ChargeAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        With frmMain
            On Error GoTo TRYC

            ' retB is reset so that a Cancel left over from an earlier record does not end this
            ' one at the first helper check.
            retB = 0

            pOutReason = ""

            QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

            If .optAddEachCustomer.Checked = True Then

                Call CustomerAddSubIIF(pNdxAR, "", "", True, "")

            End If

            If RequestMsgSet Is Nothing Then

                RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, 3, 0)

            End If

            ' Requests are cleared so that only this charge is sent. roeStop makes the remaining
            ' requests stop once one fails.
            RequestMsgSet.ClearRequests()
            RequestMsgSet.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeStop
            ChargeAdd = RequestMsgSet.AppendChargeAddRq

            QBSetValT(ChargeAdd.ARAccountRef.FullName, pgmFAccnt, False, False)

            If OrderCommonIIF(ChargeAdd, pCFAR, pOutReason) = False Then

                If retB = MsgBoxResult.Cancel Then GoTo ExitFunction

            End If
            If DoTaxCodesOnTrns(ChargeAdd, False, pOutReason) = False Then
                If retB = MsgBoxResult.Cancel Then GoTo ExitFunction
            End If

            Call DoTrnsAddr(CObj(ChargeAdd).BillAddress, pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5)

            Dim ToPrint As Boolean = False

            If frmMain.chkSetToPrint.Checked = True Then ToPrint = True

            ' A print column value of "Y" in any case (for example "y") turns the flag on. A blank
            ' or "N" keeps the checkbox setting, so a column can never turn printing off.
            If pNdxAR(pgmFToPrint) > -1 Then

                If UCase(pFlds(pNdxAR(pgmFToPrint))) = "Y" Then ToPrint = True

            End If

            CObj(ChargeAdd).IsToBePrinted.SetValue(ToPrint)

            ' ToPrint is reused for the e-mail flag with the same rule: the checkbox or a "Y" in
            ' the send column. The flag is written only when DoingQBOE is False.
            ToPrint = False
            If frmMain.chkSetToEmail.Checked = True Then ToPrint = True
            If pNdxAR(fToSend) > -1 Then
                If UCase(pFlds(pNdxAR(fToSend))) = "Y" Then ToPrint = True
            End If
            If DoingQBOE = False Then CObj(ChargeAdd).IsToBeEmailed.SetValue(ToPrint)

            DoTrnsAddr(CObj(ChargeAdd).ShipAddress, pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5)

            ChargeAddSubIIF = True
ExitFunction:

            fnDebug("Charge Add Sub IIF Exit " & ChargeAddSubIIF & " " & pOutReason, 5, False, True, True)

            Exit Function

TRYC:
            Ern = Err.Number
            Erd = Err.Description

            Msg = "Charge Add sub err=" & Ern & " " & Erd

            If MyTesting Then
                ' In testing, errors 438 and -2147220725 skip the failing statement, both before
                ' and after the Stop.
                If Ern = -2147220725 Or Ern = 438 Then
                    Resume Next
                End If
                Stop
                If Ern = -2147220725 Or Ern = 438 Then
                    Resume Next
                End If
            End If
            Msg = "Error during Ivoice Add - cannot process this transactions. " & vbCrLf & vbCrLf & Msg
            ' Outside testing, these two error numbers also skip just the failing statement and
            ' keep building the charge. Every other error goes to the operator.
            If Ern = -2147220725 Or Ern = 438 Then
                Resume Next
            End If

            DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)

            If retB = MsgBoxResult.Cancel Then
                frmMain.lblMsg.Text = "Operation Canceled (IASI05097)"
            End If
            ' The function result stays False here, and the caller receives the error text in
            ' pOutReason.
            pOutReason = Msg
            Resume ExitFunction
        End With
    End Function

    ''' <summary>
    ''' Delegates the check line to the shared purchase-line builder, using the module's current
    ''' CheckAdd.
    ''' </summary>
    Public Function CheckLineAddSubIIF() As Boolean
        With frmMain
            CheckLineAddSubIIF = DoCommonPurchaseLineAdd(CheckAdd, "")

            Exit Function

        End With
    End Function

    ''' <summary>
    ''' Adds one invoice line from the current split fields (Flds, sNdxAR) to the module's
    ''' InvoiceAdd. Sales-tax lines go to DoAutoStax. Every other line gets a regular or group line.
    ''' An AUTOSTAX line is True when DoAutoStax succeeds.
    ''' </summary>
    Public Function InvoiceLineAddSubIIF(ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean

        Dim Extra As String = ""

        Dim ChargeAmt As String = ""

        Dim AmtExt As String = ""

        Dim StaxAmtExt As String

        Dim ILGA As Interop.QBFC13.IInvoiceLineGroupAdd

        Dim ILA As Object

        On Error GoTo TRYA
        InvoiceLineAddSubIIF = False

        retB = 0

        pOutReason = ""

        Call fnDebug("Invoice Line Add Sub IIF Entered ", 5, False, True, True)

        WhereAT = "ILASIIF Entered " & ThisItemNdx

        Call GetIfThere(Item, sNdxAR, pgmFInvItem, Flds, False, 0, False, True, True, True, True)
        Call GetIfThere(Extra, sNdxAR, pgmFExtra, Flds, True, 0, False, True, True, True, True)

        Dim ItOrIA As Short
        ' AUTOSTAX lines are always routed here. GST and PST lines are routed here only when the
        ' country is CA, so a GST line from another country becomes an ordinary item line.
        If Extra = "AUTOSTAX" OrElse (QBCountry = "CA" AndAlso (Extra = "GST" OrElse Extra = "PST")) Then

            Call GetIfThere(ChargeAmt, sNdxAR, pgmfPRICE, Flds, False, 0, False, True, True, True, True)
            Call GetIfThere(StaxAmtExt, sNdxAR, pgmfAMOUNT, Flds, False, 0, False, True, True, True, True)

            If DoAutoStax(InvoiceAdd, orInvoiceLineAdd, InvoiceLineAdd, ChargeAmt, StaxAmtExt, FixAmt(TrnsFlds(tNdxAR(pgmfAMOUNT)), False, True, True, ""), ItOrIA, pOutReason) = False Then
                If retB = MsgBoxResult.Cancel Then GoTo ExitFunction
            Else
                InvoiceLineAddSubIIF = True
            End If

        Else

            ' -777 marks that CheckRegItem was not run. The value is kept when there is no item or
            ' the price is not positive.
            ItOrIA = -777

            Call GetFldSNdxIfThere(Extra, pgmfPRICE, False, False, True)
            Call GetFldSNdxIfThere(AmtExt, pgmfAMOUNT, False, False, False)

            ' A percentage price keeps its number without the sign, so "7.5%" becomes "7.5".
            ' Otherwise the price is rounded away from zero to QBPriceDecs places. With 2 places,
            ' "2.345" becomes 2.35.
            If Right(Extra, 1) = "%" Then Extra = Left(Extra, Len(Extra) - 1) Else If Extra <> "" Then Extra = Math.Round(Val(Extra), QBPriceDecs, MidpointRounding.AwayFromZero)

            If Item = "" Then
                ' A blank item is replaced only when the line has a price, has an amount, or
                ' BlankItemWithNoAmtOk allows it. The replacement is also written back into the
                ' field, so later readers of the field see it.
                If Val(Extra) <> 0 OrElse ChangeControl.BlankItemWithNoAmtOk = True OrElse Val(AmtExt) <> 0 Then
                    If FormSettings.cboItemBlank.Text <> "" Then

                        Item = FormSettings.cboItemBlank.Text
                        Call PutFldSNdxIfThere(Item, pgmFInvItem, False)

                    End If

                End If
            End If

            If Len(Item) > 0 AndAlso Val(Extra) > 0 Then ItOrIA = CheckRegItem(Item)

            orInvoiceLineAdd = InvoiceAdd.ORInvoiceLineAddList.Append

            ' ThisItemNdx of -1 means no item entry was found, so a plain line is added. Otherwise
            ' the item's stored type decides between a group line and a regular line.
            If ThisItemNdx > -1 Then

                If ItemXTypeOrirAR(ThisItemNdx) = Interop.QBFC13.ENORItemRet.orirtItemGroupRet Then

                    WhereAT = "ILASIIF Item group"
                    ILGA = orInvoiceLineAdd.InvoiceLineGroupAdd
                    ILA = CObj(orInvoiceLineAdd.InvoiceLineGroupAdd)

                Else

                    WhereAT = "ILASIIF Not group"
                    InvoiceLineAdd = orInvoiceLineAdd.InvoiceLineAdd
                    ILA = CObj(orInvoiceLineAdd.InvoiceLineAdd)

                End If

            Else

                InvoiceLineAdd = orInvoiceLineAdd.InvoiceLineAdd
                ILA = CObj(orInvoiceLineAdd.InvoiceLineAdd)

            End If

            ' ILA is late-bound, so one common routine fills either line kind.
            If DoSalesTrnsLineCommon(ILA, pCFAR, InvoiceAdd, pOutReason) = False Then

                If retB = MsgBoxResult.Cancel Then GoTo ExitFunction

            End If

            InvoiceLineAddSubIIF = True

        End If

ExitFunction:

        fnDebug("Invoice Line Add Sub IIF exit " & InvoiceLineAddSubIIF & " " & pOutReason, 5, False, True, True)

        Exit Function

TRYA:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Invoice Line Add Sub IIF err=" & Ern & " " & Erd & ", Rec#=" & InCnt
        fnDebug(Msg, 5, False, True, True)

        ' In testing, Resume retries the same failing statement after the Stop.
        If MyTesting Then
            Stop
            Resume
        End If
        ' Outside testing, the operator is prompted and the function exits with False, leaving
        ' pOutReason empty.
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        GoTo ExitFunction

    End Function

#End Region
End Module
