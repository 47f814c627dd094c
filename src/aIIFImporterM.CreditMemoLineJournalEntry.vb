Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System.Math
Imports System
Imports Interop.QBFC13
Imports DialogResult = System.Windows.Forms.DialogResult

Partial Module aIIFImporterM


    ''' <summary>
    ''' Builds one credit memo line from the current record, read through Flds and sNdxAR, with the
    ''' amount, item, quantity and price parameters overriding the record's values. It returns True
    ''' only after the line reaches DoLineTax. Every earlier exit goes through L0 and returns False,
    ''' with pOutReason giving the reason, such as a line sent to auto sales tax or a row matched as
    ''' a sales tax item.
    ''' </summary>
    Public Function CreditMemoLineAddSubIIF(Optional ByRef pAmt As String = "", Optional ByRef pTxnID As String = "",
                                            Optional ByRef pAutoApply As Boolean = False, Optional ByRef pDoCredit As Boolean = False,
                                            Optional ByVal pItem As String = "", Optional ByVal pQty As String = "",
                                            Optional ByRef pPrice As String = "",
                                            Optional ByVal pIgnoreInd As String = IgnoreInd,
                                            Optional ByRef pOutReason As String = "") As Boolean
        Dim Tmp As Boolean
        Dim iLoop As Short
        Dim I As Integer
        Dim InnerLoopCnt As Integer
        Dim AccntCnt As Integer
        Dim PriceIN As String
        Dim Amount As String
        Dim TempS As String
        Dim LineTaxable As String
        Dim TempA As String
        Dim AccntFrom As String
        Dim SQty As String = ""
        PriceIN = ""
        ' Errors jump to L1. There, error -2147220725 is only logged and execution resumes at the
        ' next statement, so one rejected field does not abandon the line.
        On Error GoTo L1

        If Val(pAmt) < 0 Then
            I = I
        End If

        fnDebug("Credit Memo Line Add Sub IIF Entered " & pAmt & "," & pTxnID & "," & pAutoApply & " //" & pItem & "//" & pQty, 5, False, True, True)
        ' The record's price is read first and then replaced by pPrice when one is given. Item and
        ' quantity below follow the same read-then-override order.
        GetFldSNdxIfThere(PriceIN, pgmfPRICE, False, False, True) ''rare condition where line also entered as a RATE for the previous line, did not ignore
        If pPrice <> "" Then PriceIN = pPrice
        GetIfThere(Item, sNdxAR, pgmFInvItem, Flds, False, 0, False, True, True, True, True) 'Item can be blank if service 
        If pItem <> "" Then Item = pItem
        GetIfThere(SQty, sNdxAR, pgmfQNTY, Flds, False, 0, False, True, True, True, True) 'Qty should have a name if hours or qty
        If pQty <> "" Then
            ' pQty is normalized by FixAmt before the numeric test. A non-numeric result ends the
            ' line with False and a reason naming the record count InCntWorkingOn.
            pQty = FixAmt(pQty, False, True, True, "")
            If Not IsNumeric(pQty) Then
                pOutReason = "Qty not Numeric rec=" & InCntWorkingOn
                GoTo L0
            ElseIf pQty = pIgnoreInd Then
                SQty = ""
            Else
                SQty = pQty
            End If
        End If

        ' The extra field decides whether this record is an automatic sales tax row rather than an
        ' item line.
        GetIfThere(TempS, sNdxAR, pgmFExtra, Flds, True, 0, False, True, True, True, True)

        ' Unless CMDoing is "R", the credit memo header is started before any line is appended. A
        ' failed header, or a request for auto apply, returns False with no line added.
        If CMDoing <> "R" Then
            WhereAT = "CMLAS, Do CMADD "
            If Not CreditMemoAddSubIIF(-3, False, Msg) Then
                GoTo L0
            ElseIf pAutoApply = True Then
                Msg = "CM Auto Apply not supported "
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                GoTo L0
            End If
        End If

        ' For AUTOSTAX the rate TempA comes from PriceIN when it is set and not the ignore marker.
        ' When PriceIN is empty, the rate is the record's price after FixAmt. When PriceIN is the
        ' marker, TempA stays empty.
        If TempS = "AUTOSTAX" Then
            If PriceIN <> "" Then
                If PriceIN <> pIgnoreInd Then  'qbo ignored on multi lines sometimes, not calc correctly 
                    GetIfThere(TempA, sNdxAR, pgmfPRICE, Flds, False, 0, False, True, True, True, True)
                    TempA = FixAmt(TempA, False, True, True, "")
                    TempA = PriceIN
                End If
            Else
                GetIfThere(TempA, sNdxAR, pgmfPRICE, Flds, False, 0, False, True, True, True, True)
                TempA = FixAmt(TempA, False, True, True, "")
            End If
            GetIfThere(Amount, sNdxAR, pgmfAmount, Flds, False, 0, False, True, True, True, True) 'Should not Need rt here
            If Val(Replace(TempA, "%", "")) <> 0 Or Val(Amount) <> 0 Then

            End If

            ' DoAutoStax gets the rate, the line amount and the transaction-level amount. Whatever
            ' it returns, control leaves through L0, so no regular line is appended for this
            ' record.
            WhereAT = "CMLAS, Do Auto Tax "
            If DoAutoStax(CreditMemoAdd, orCreditMemoLineAdd, CreditMemoLineAdd, TempA, Amount, TrnsFlds(tNdxAR(pgmfAmount)), InnerLoopCnt, "") = False Then
                If retB = MsgBoxResult.Cancel Then
                    GoTo L0
                End If
            End If
            pOutReason = WhereAT
            GoTo L0
        End If

        ' Here the extra field is tested again through Flds with UCase. For DoingQBOE, the row's
        ' amount is summed into dTaxesAR(0) instead of being posted. For example, rows of 1.25 and
        ' 3.75 add 5.00.
        If sNdxAR(pgmFExtra) > -1 Then
            WhereAT = "CMLAS, Do Auto Tax "
            If UCase(Flds(sNdxAR(pgmFExtra))) = "AUTOSTAX" Then
                WhereAT = "CMLAS, Do Auto Tax 222"
                '### Moved to after sales taxes added, GL flag not reset between adds so rounding error appears as sales tax account added but never used.
                If DoingQBOE Then
                    GetFldSNdxIfThere(TempS, pgmfAMOUNT, False, False, True)
                    dTaxesAR(0) = dTaxesAR(0) + Val(TempS)
                    pOutReason = "QBO " & WhereAT
                    GoTo L0
                End If

            End If
        End If

        GetFldSNdxIfThere(LineTaxable, pgmfTAXABLE, True, False, True)
        I = I
        ' Each configured sales tax item is compared with the record's item. A non-empty match
        ' means the row names a tax item, so no line is appended. If the row is also AUTOSTAX, the
        ' memo's ItemSalesTaxRef is set from the item field.
        For iLoop = 0 To SalesTaxNdx - 1
            WhereAT = "CMLAS, STPtr Loop " & iLoop
            GetFldSNdxIfThere(TempS, pgmFInvItem, True, False, True)
            If TempS = UCase(SalesTaxItemsAR(iLoop)) AndAlso TempS <> "" Then
                If sNdxAR(pgmFExtra) > -1 Then
                    If UCase(Flds(sNdxAR(pgmFExtra))) = "AUTOSTAX" Then
                        QBSetValS(CreditMemoAdd.ItemSalesTaxRef.FullName, pgmFInvItem, False, False, Nothing, Nothing, False, False)
                    End If
                End If
                pOutReason = "QBO " & WhereAT
                GoTo L0
            End If
        Next


        ' Append creates the new line in the header's line list. Every later setter writes to this
        ' line, so the header must already exist.
        orCreditMemoLineAdd = CreditMemoAdd.ORCreditMemoLineAddList.Append()
        CreditMemoLineAdd = orCreditMemoLineAdd.CreditMemoLineAdd
        'Enter the Item line ref
        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.ItemRef.FullName, Item, False, False, False, "", False, False, "")

        QBSetValS(orCreditMemoLineAdd.CreditMemoLineAdd.Desc, pgmFMemo, False, False, Nothing, Nothing, False, False)

        'Add the amount and quantity
        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.Quantity, SQty, False, False, False, "", False, False, "")

        ' Both an empty PriceIN and a real price go to Rate. The ignore marker skips Rate
        ' entirely, leaving the rate to come from the item.
        If PriceIN = "" Then
            QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.ORRatePriceLevel.Rate, PriceIN, False, False, False, "", False, False, "")
        ElseIf PriceIN <> pIgnoreInd Then
            QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.ORRatePriceLevel.Rate, PriceIN, False, False, False, "", False, False, "")
        End If

        'Add the class if any
        QBSetValS(orCreditMemoLineAdd.CreditMemoLineAdd.ClassRef.FullName, fClass, False, False, Nothing, Nothing, False, False) ' MPC1

        'Qty is compared to amt in FIxAmt
        WhereAT = "CMLAS, amt "
        ' A passed amount is run through FixVal before it is set. Otherwise the record's amount
        ' field is used as read.
        If pAmt <> "" Then
            QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.Amount, FixVal(pAmt, False, True), True, False, False, "", False, False, "") ''Process A Credit if negative
        Else
            GetFldSNdxIfThere(TempS, pgmfAMOUNT, False, False, True)
            QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.Amount, TempS, True, False, False, "", False, False, "")
        End If

        If QBCountry = "CA" Then
        End If
        If QBCountry = "US" Then
        End If

        WhereAT = "CMLAS, Accnt from From FN  "

        ' GetAccntFnFrom resolves the account from the record's account field. Its result
        ' overrides the item's default income account for this line only.
        TempS = GetAccntFnFrom(AccntFrom, sNdxAR, pgmFAccnt, Flds, AccntCnt, "", False, "", "")
        WhereAT = "CMLAS, back from Accnt from From FN  "
        QBSetVal(orCreditMemoLineAdd.CreditMemoLineAdd.OverrideItemAccountRef.FullName, TempS, False, False, False, "", False, False, "")

        If QBCountry = "CA" Then
        End If

        If QBCountry = "CA" Then
        End If

        If QBCountry = "CA" Then

        End If

        If pTxnID <> "" Then
            I = I
        End If

        If pDoCredit Then
            I = I
        End If


        WhereAT = "CMLAS, do line tax "
        ' DoLineTax sets the line's tax handling. Only after it returns is Tmp set to True.
        DoLineTax(orCreditMemoLineAdd.CreditMemoLineAdd, "")
        WhereAT = "CMLAS, back from do line tax "
        Tmp = True

L0:
        fnDebug("Credit Memo Line Add Sub IIF Exit " & Tmp & " " & pOutReason, 5, False, True, True)
        Return Tmp

' Under MyTesting, the handler breaks into the debugger and retries the failing statement.
' Otherwise the user sees Yes/No/Cancel; a cancel (retB = 2) updates the status label, and the
' function returns False.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Credit memo line add sub iif err=" & Ern & " " & Erd & " " & WhereAT
        If Ern = -2147220725 Then
            fnDebug(Msg, 5, False, True, True)
            Resume Next
        End If

        If MyTesting Then
            Stop
            Resume
        Else
            Msg = "An Internal problem has prevented this transaction from being processed" & vbCrLf & vbCrLf & Msg
            pOutReason = Msg
            DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
            If retB = MsgBoxResult.Cancel Then
                frmMain.lblMsg.Text = "Cancelled (CMLASI06952)"
            End If
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Starts a QuickBooks journal entry request from the current transaction row. It opens the
    ''' session, clears any queued requests, appends the journal entry add, and sets the date, memo
    ''' and reference number. It then returns whatever JournalEntryLineAddSubIIF reports for the
    ''' lines.
    ''' </summary>
    Public Function JournalEntryAddSubIIF(Optional ByVal pRefNo As String = "") As Boolean
        On Error GoTo L0
        Dim tmp As Boolean
        Dim T2 As String


        Dim FromDate As String
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        ' Clearing first means the set holds only this entry's request. With roeStop, QuickBooks
        ' stops processing the set at the first failing request.
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        JournalEntryAdd = RequestMsgSet.AppendJournalEntryAddRq()
        GetIfThere(T2, tNdxAR, pgmFDate, TrnsFlds, False, 0, False, True, True, True, True)
        FromDate = T2
        QBSetVal(JournalEntryAdd.TxnDate, FromDate, False, False, False, "", False, False, "")
        QBSetValT(JournalEntryAdd.RefNumber, pgmfDOCNUM, False, False)
        QBSetValT(JournalEntryAdd.Memo, pgmFMemo, False, False)
        ' FromDate is reused here to hold the document number, and a non-empty pRefNo takes
        ' precedence. This later set of RefNumber supersedes the one from the document-number
        ' field above. It also passes the form's chkRefnumBlanksOK state.
        GetIfThere(FromDate, tNdxAR, pgmfDOCNUM, TrnsFlds, False, 0, False, True, True, True, True)
        If pRefNo <> "" Then
            FromDate = pRefNo
        End If

        QBSetVal(JournalEntryAdd.RefNumber, FromDate, False, FormMain.chkRefnumBlanksOK.Checked, False, "", False, False, "")
        tmp = JournalEntryLineAddSubIIF("")
        Return tmp

' Under MyTesting, the handler stops and exits. Error -2147220725 resumes at the next statement.
' Any other error is shown as a critical message with the row count, and the function returns
' False.
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Jounral Entry Add Sub IIF err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Exit Function
            Resume
        End If
        If Err.Number = -2147220725 Then
            Resume Next
        End If
        Msg = "An internal error has prevented this JOURNAL from being created row=" & InCntWorkingOn & " " & Msg
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Exit Function

    End Function

End Module
