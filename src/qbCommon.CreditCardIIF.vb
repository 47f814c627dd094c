#Region "Imports"
Imports Interop
#End Region 'Imports

Partial Module qbCommon


    ''' <summary>
    ''' Adds one line to the current credit-card charge, building the charge header first if needed;
    ''' returns True once the line's fields have been set.
    ''' </summary>
    Function CreditCardChargeLineAddSubIIF() As Boolean

        Dim Cost As String

        Dim iOut As Boolean = False
        ' Assigning the function name as well as iOut means the error path, which ends without a
        ' Return, still yields False.
        CreditCardChargeLineAddSubIIF = iOut


        If Doing <> "L" Then
            Call CreditCardChargeAddSubIIF()
        End If

        ' The handler is enabled only after the header call, so a failure inside
        ' CreditCardChargeAddSubIIF is handled by that function's own handler.
        On Error GoTo DbErrorHandler
        ' The item name comes from the line-row fields (Flds through sNdxAR), whereas the header
        ' reads from the transaction-row fields (TrnsFlds through tNdxAR).
        Call GetIfThere(Item, sNdxAR, pgmFInvItem, Flds, False, 0, False, True, True, True, True)

        ' A line with an item becomes an item line; a line without one becomes an expense line
        ' posted straight to the account field.
        If Len(Item) > 0 Then

            ORItemLineAdd = CreditCardChargeAdd.ORItemLineAddList.Append

            QBSetValS(ORItemLineAdd.ItemLineAdd.Amount, pgmfAMOUNT, False, False, Nothing, Nothing, False, False)

            QBSetValS(ORItemLineAdd.ItemLineAdd.ClassRef.FullName, fClass, False, False, Nothing, Nothing, False, False)
            ' Cost is read separately from the other fields because it may be reformatted before
            ' being set.
            Call GetFldSNdxIfThere(Cost, pgmfCOST, False, False, True)
            If Cost <> "" Then
                ' Rounding applies only when the setting is on and a format is given; for example,
                ' Cost "12.5" with format "0.00" becomes "12.50", and a non-numeric cost becomes 0
                ' through Val before formatting.
                If frmSettingsBase.chkDoRounding.Checked Then
                    If frmSettingsBase.txtFormatCost.Text <> "" Then
                        Cost = Format(Val(Cost), frmSettingsBase.txtFormatCost.Text)
                    End If
                End If
            End If
            QBSetVal(ORItemLineAdd.ItemLineAdd.Cost, Cost, False, False, False, "", False, False, "")

            QBSetValS(ORItemLineAdd.ItemLineAdd.CustomerRef.FullName, fCUSTOMER, False, False, Nothing, Nothing, False, False)
            ' Both the customer field and the name field are routed to the same CustomerRef;
            ' whatever QBSetValS leaves there after the second call is what the line carries.
            QBSetValS(ORItemLineAdd.ItemLineAdd.CustomerRef.FullName, pgmFName, False, False, Nothing, Nothing, False, False)

            QBSetValS(ORItemLineAdd.ItemLineAdd.Desc, fDESC, False, False, Nothing, Nothing, False, False)

            QBSetVal(ORItemLineAdd.ItemLineAdd.ItemRef.FullName, Item, False, False, False, "", False, False, "")

            ' On a credit-card item line, the account field is used to override the item's own
            ' account instead of naming the card account.
            QBSetValS(ORItemLineAdd.ItemLineAdd.OverrideItemAccountRef.FullName, pgmFAccnt, False, False, Nothing, Nothing, False, False)

            QBSetValS(ORItemLineAdd.ItemLineAdd.Quantity, pgmfQNTY, False, False, Nothing, Nothing, False, False)
        Else
            ExpenseLineAdd = CreditCardChargeAdd.ExpenseLineAddList.Append
            QBSetValS(ExpenseLineAdd.AccountRef.FullName, pgmFAccnt, False, False, Nothing, Nothing, False, False)
            QBSetValS(ExpenseLineAdd.Amount, pgmfAMOUNT, False, False, Nothing, Nothing, False, False)

            QBSetValS(ExpenseLineAdd.ClassRef.FullName, fClass, False, False, Nothing, Nothing, False, False)
            QBSetValS(ExpenseLineAdd.CustomerRef.FullName, fCUSTOMER, False, False, Nothing, Nothing, False, False)

            QBSetValS(ExpenseLineAdd.CustomerRef.FullName, pgmFName, False, False, Nothing, Nothing, False, False)

            QBSetValS(ExpenseLineAdd.Memo, pgmFMemo, False, False, Nothing, Nothing, False, False)
        End If
        iOut = True
        Return iOut

' When MyTesting is set, Stop breaks into the debugger and Resume re-runs the failing statement;
' otherwise the error is reported and the function ends returning False.
DbErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Credit Card Add Sub IIF err=" & Ern & " " & Erd
        Call DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", _
                                       MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)


    End Function
    ''' <summary>
    ''' Starts a new credit-card charge request in RequestMsgSet and fills its header (account,
    ''' payee, reference number, date and memo) from the transaction-row fields.
    ''' </summary>
    Function CreditCardChargeAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo DbErrorHandler

        Dim iOut As Boolean


        ' Set first so that a line function calling back into this one does not trigger a second
        ' header build.
        Doing = "L"



        Dim ErrorS As String
        Dim Date1 As String
        Dim Date2 As String

        ' The connection is opened before RequestMsgSet is used, since the next lines depend on
        ' it.
        Call QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSet.ClearRequests()
        ' With roeStop, the SDK stops processing the remaining requests in the set once one fails.
        RequestMsgSet.Attributes.OnError = QBFC13.ENRqOnError.roeStop
        ' The appended request is stored in the shared field so that CreditCardChargeLineAddSubIIF
        ' can add lines to it.
        CreditCardChargeAdd = RequestMsgSet.AppendCreditCardChargeAddRq

        QBSetValT(CreditCardChargeAdd.AccountRef.FullName, pgmFAccnt, False, False)

        QBSetValT(CreditCardChargeAdd.PayeeEntityRef.FullName, pgmFName, False, False)

        QBSetValT(CreditCardChargeAdd.RefNumber, pgmfDOCNUM, False, False)

        Call GetIfThere(Date1, tNdxAR, pgmFDate, TrnsFlds, False, 0, False, True, True, True, True)

        ' Cleared so that a transaction with no usable date sends an empty TxnDate rather than a
        ' stale value.
        Date2 = ""

        ' The empty branches fall through to the picker date: if the file date is missing while
        ' DoingQBOE is set, or if the transaction-date box is checked, Date1 is replaced by the
        ' picker's text; in every other case the file date is kept.
        If Date1 = "" AndAlso DoingQBOE Then
        ElseIf FormMain.chkTransDate.Checked Then
        Else
            GoTo SkipDateChange
        End If
        Date1 = FormMain.dtpTrnsDate.Text
SkipDateChange:
        ' An empty Date1 skips FixDate entirely, leaving Date2 empty.
        If Date1 <> "" Then
            If Not FixDate(Date2, Date1, False, ErrorS) Then

                Call DoErrorsNoReturnCancelStop(ErrorS, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & ErrorS, _
                                        "YES to continue, NO to terminate, Cancel to cancel operation", _
                                        MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

                ' A retB of vbCancel after the dialog skips setting the date and memo, and the function
                ' returns False; any other answer carries on with whatever FixDate left in Date2.
                If retB = vbCancel Then
                    GoTo SkipQBOpen
                End If
            End If
        End If

        QBSetVal(CreditCardChargeAdd.TxnDate, Date2, False, False, False, "", False, False, "")
        QBSetValT(CreditCardChargeAdd.Memo, pgmFMemo, False, False)

        ' Date2 is reused here only as a target for reading the memo field, after TxnDate has
        ' already been set from it.
        Call GetIfThere(Date2, tNdxAR, pgmFMemo, TrnsFlds, False, 0, False, True, True, True, True)

        iOut = True
SkipQBOpen:
        Return iOut


' This handler has no Resume, so after the dialog the function ends and returns False.
DbErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Credit Card Add Sub IIF err=" & Ern & " " & Erd
        Doing = ""
        Call DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)


    End Function
    ''' <summary>
    ''' The same header build as CreditCardChargeAddSubIIF, but for a credit-card credit; in
    ''' addition, it reports failures through pOutReason and logs its exit.
    ''' </summary>
    Function CreditCardCreditAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo DbErrorHandler

        Dim iOut As Boolean

        Doing = "L"



        Dim ErrorS As String
        Dim Date1 As String
        Dim Date2 As String


        Call QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = QBFC13.ENRqOnError.roeStop
        CreditCardCreditAdd = RequestMsgSet.AppendCreditCardCreditAddRq

        QBSetValT(CreditCardCreditAdd.AccountRef.FullName, pgmFAccnt, False, False)

        QBSetValT(CreditCardCreditAdd.PayeeEntityRef.FullName, pgmFName, False, False)

        QBSetValT(CreditCardCreditAdd.RefNumber, pgmfDOCNUM, False, False)

        Call GetIfThere(Date1, tNdxAR, pgmFDate, TrnsFlds, False, 0, False, True, True, True, True)

        Date2 = ""

        ' The same date choice as the charge header: no file date under DoingQBOE, or a checked
        ' transaction-date box, switches to the picker's date.
        If Date1 = "" AndAlso DoingQBOE Then
        ElseIf FormMain.chkTransDate.Checked Then
        Else
            GoTo SkipDateChange
        End If
        Date1 = FormMain.dtpTrnsDate.Text
SkipDateChange:
        If Date1 <> "" Then
            If Not FixDate(Date2, Date1, False, ErrorS) Then

                Call DoErrorsNoReturnCancelStop(ErrorS, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & ErrorS, _
                                        "YES to continue, NO to terminate, Cancel to cancel operation", _
                                        MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

                If retB = vbCancel Then
                    GoTo SkipQBOpen
                End If
            End If
        End If

        QBSetVal(CreditCardCreditAdd.TxnDate, Date2, False, False, False, "", False, False, "")
        QBSetValT(CreditCardCreditAdd.Memo, pgmFMemo, False, False)

        Call GetIfThere(Date2, tNdxAR, pgmFMemo, TrnsFlds, False, 0, False, True, True, True, True)

        iOut = True
' The normal path, the cancel path and the error handler all converge here, so every exit is
' logged with the result and the reason.
SkipQBOpen:

        Call fnDebug("Credit Card Credit Add Sub IIF Exit " & iOut & " " & pOutReason, 5, False, True, True)
        Return iOut


DbErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Credit Card Credit Add Sub IIF err=" & Ern & " " & Erd
        ' The error text is handed back to the caller before the dialog; Resume SkipQBOpen then
        ' exits through the logging path with iOut still False.
        Doing = ""
        pOutReason = Msg
        Call DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)

        Resume SkipQBOpen
    End Function
    ''' <summary>
    ''' Adds one item or expense line to the current credit-card credit, building the credit header
    ''' first if Doing is not "L"; any failure text is passed back in pOutReason.
    ''' </summary>
    Function CreditCardCreditLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean

        Dim Cost As String
        Dim iOut As Boolean = False
        CreditCardCreditLineAddSubIIF = iOut
        ' The header call's own pOutReason is not passed through, so a header failure is reported
        ' only by that function's dialog.
        If Doing <> "L" Then Call CreditCardCreditAddSubIIF()

        On Error GoTo DbErrorHandler

        ' As in the charge version, a non-empty item selects an item line and an empty one selects
        ' an expense line.
        Call GetIfThere(Item, sNdxAR, pgmFInvItem, Flds, False, 0, False, True, True, True, True)

        If Len(Item) > 0 Then

            ORItemLineAdd = CreditCardCreditAdd.ORItemLineAddList.Append

            QBSetValS(ORItemLineAdd.ItemLineAdd.Amount, pgmfAMOUNT, False, False, Nothing, Nothing, False, False)

            QBSetValS(ORItemLineAdd.ItemLineAdd.ClassRef.FullName, fClass, False, False, Nothing, Nothing, False, False)
            ' Cost formatting follows the same rule as the charge line, so a change to either
            ' should be mirrored in the other.
            Call GetFldSNdxIfThere(Cost, pgmfCOST, False, False, True)
            If Cost <> "" Then
                If frmSettingsBase.chkDoRounding.Checked Then
                    If frmSettingsBase.txtFormatCost.Text <> "" Then
                        Cost = Format(Val(Cost), frmSettingsBase.txtFormatCost.Text)
                    End If
                End If
            End If
            QBSetVal(ORItemLineAdd.ItemLineAdd.Cost, Cost, False, False, False, "", False, False, "")

            QBSetValS(ORItemLineAdd.ItemLineAdd.CustomerRef.FullName, fCUSTOMER, False, False, Nothing, Nothing, False, False)
            QBSetValS(ORItemLineAdd.ItemLineAdd.CustomerRef.FullName, pgmFName, False, False, Nothing, Nothing, False, False)

            QBSetValS(ORItemLineAdd.ItemLineAdd.Desc, fDESC, False, False, Nothing, Nothing, False, False)

            QBSetVal(ORItemLineAdd.ItemLineAdd.ItemRef.FullName, Item, False, False, False, "", False, False, "")

            QBSetValS(ORItemLineAdd.ItemLineAdd.OverrideItemAccountRef.FullName, pgmFAccnt, False, False, Nothing, Nothing, False, False)

            QBSetValS(ORItemLineAdd.ItemLineAdd.Quantity, pgmfQNTY, False, False, Nothing, Nothing, False, False)
        Else

            ExpenseLineAdd = CreditCardCreditAdd.ExpenseLineAddList.Append
            QBSetValS(ExpenseLineAdd.AccountRef.FullName, pgmFAccnt, False, False, Nothing, Nothing, False, False)
            QBSetValS(ExpenseLineAdd.Amount, pgmfAMOUNT, False, False, Nothing, Nothing, False, False)

            QBSetValS(ExpenseLineAdd.ClassRef.FullName, fClass, False, False, Nothing, Nothing, False, False)
            QBSetValS(ExpenseLineAdd.CustomerRef.FullName, fCUSTOMER, False, False, Nothing, Nothing, False, False)


            QBSetValS(ExpenseLineAdd.CustomerRef.FullName, pgmFName, False, False, Nothing, Nothing, False, False)

            QBSetValS(ExpenseLineAdd.Memo, pgmFMemo, False, False, Nothing, Nothing, False, False)
        End If
        iOut = True
SkipQBOpen:

        Call fnDebug("Credit Card Credit Line Add Sub IIF Exit " & iOut & " " & pOutReason, 5, False, True, True)
        Return iOut


DbErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Credit Card Credit Line Add Sub IIF err=" & Ern & " " & Erd
        pOutReason = Msg
        Call DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", _
                                       MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)

        ' Returns through SkipQBOpen so that the exit is logged with False and the error text.
        Resume SkipQBOpen
    End Function
    ''' <summary>
    ''' Adds a sales-tax line to whichever sales add-request matches the current line's transaction
    ''' type, delegating the line building to TrnsSalesTaxLineAddSub.
    ''' </summary>
    Function LineAddSalesTax(ByVal pName As String, _
                             Optional ByVal pDate As String = "", _
                             Optional ByVal pItem As String = "", _
                             Optional ByVal pQty As String = "", _
                             Optional ByVal pPrice As String = "", _
                             Optional ByVal pAmt As String = "", _
                             Optional ByVal pDesc As String = "", _
                             Optional ByVal pDoTax As Boolean = True, _
                             Optional ByVal pShipMethod As String = "", _
                             Optional ByVal pTemplate As String = "", _
                             Optional ByVal pRep As String = "", _
                             Optional ByVal pClass As String = "", _
                             Optional ByVal pClassListID As String = "", _
                             Optional ByVal pPending As String = "", _
                             Optional pGroup As Boolean = False, _
                             Optional pServiceDate As String = "", _
                             Optional pPONum As String = "", _
                             Optional pMemo As String = "", _
                             Optional pARAccnt As String = "", _
                             Optional pListID As String = "", _
                             Optional pLineClass As String = ""
                             ) As Boolean

        On Error GoTo DbErrorHandler
        Dim DocNum As String
        Dim TrnsType As String

        LineAddSalesTax = False
        ' The type is read from the line-row fields and upper-cased, so each comparison below must
        ' use an upper-case value.
        TrnsType = UCase(Flds(sNdxAR(pgmFTRNSTYPE)))
        Call fnDebug("Line Add Sales Tax Entered", 5, False, True, True)
        Call GetFldSNdxIfThere(DocNum, pgmfDOCNUM, False, False, True)

        ' Reset first, so a previous call's request object can never be reused for an unmatched
        ' type.
        TrnsObj = Nothing
        If TrnsType = Invoice Then
            TrnsObj = InvoiceAdd
        ElseIf TrnsType = STMTCHG Then
            ' A statement charge maps to ChargeAdd, and "CASH SALE" maps to SalesReceiptAdd.
            TrnsObj = ChargeAdd
        ElseIf TrnsType = "CASH SALE" Then
            TrnsObj = SalesReceiptAdd
        ElseIf TrnsType = SalesOrder Then
            TrnsObj = SalesOrderAdd
        ElseIf TrnsType = SalesOrderFullNoSp Then
            TrnsObj = SalesOrderAdd
        ElseIf TrnsType = "Sales Order" Then
            TrnsObj = SalesOrderAdd
        ElseIf TrnsType = Estimate Then
            TrnsObj = EstimateAdd
        ElseIf TrnsType = CreditMemo Then
            TrnsObj = CreditMemoAdd
        Else
            Msg = "Line Add Sales Tax Invalid Trns Type " & TrnsType
            Call DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", _
                                                MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If retB = vbCancel Then
                FormMain.lblMsg.Text = "Canceled (LAST08367)"
            End If
            Exit Function
        End If

        ' Arguments are passed positionally in that function's order, which differs from this
        ' one's (pPending comes right after pDoTax), so any change must follow
        ' TrnsSalesTaxLineAddSub's signature.
        If TrnsSalesTaxLineAddSub(TrnsObj, pName, pDate, pItem, pQty, pPrice, pAmt, pDesc, pDoTax, pPending, pShipMethod, pTemplate, pRep, _
                                 pClass, pClassListID, pLineClass, "", pServiceDate, pGroup, "", "") Then
            LineAddSalesTax = True
        End If

        Call fnDebug("Line Add Sales Tax Exit " & LineAddSalesTax & " ", 5, False, True, True)

        Exit Function
' No Resume follows the dialog, so an error returns the False set at entry.
DbErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Line Add QuickBooks OE Sales Tax err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Call DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)

    End Function
End Module
