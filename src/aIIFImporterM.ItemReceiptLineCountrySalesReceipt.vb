Option Strict Off
Option Explicit On

Partial Module aIIFImporterM

    ''' <summary>
    ''' Appends one line to the pending ItemReceiptAdd from the current record's Flds. With no item
    ''' name it becomes an expense line; otherwise it becomes an item line. Returns True when it
    ''' finishes. On an error it fills pOutReason and returns False, except for the one error number
    ''' that is resumed past.
    ''' </summary>
    Function ItemReceiptLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        '12/21/09
        Dim ItemLineAdd As QBFC13Lib.IItemLineAdd
        Dim ItemReceiptLineAdd As QBFC13Lib.IORItemLineAdd
        ' Declared as Object and used late-bound (Option Strict Off), so the shared customer,
        ' class and amount code after the branch works on either an expense line or an item line.
        Dim LineAdd As Object

        Dim i As Integer
        Dim s As String
        Dim s2 As String
        Dim cost As String
        Dim ItemFldNdx As Short
        Dim InvRefNdx As Integer
        Dim Amt As Double

        ' Cleared so that a successful call reports no reason.
        pOutReason = ""

        On Error GoTo DoError

        ' Reads the item name from the field mapped to pgmFInvItem into Item; an empty result
        ' selects the expense path below.
        GetIfThere(Item, sNdxAR, pgmFInvItem, Flds, False, 0, False, True, True, True, True)

        ' Set before the branch; only the item path replaces it, through CheckRegItem, and reads
        ' it.
        InvRefNdx = 99992
        If Len(Item) = 0 Then
            'Only NO Inventory Items
            ExpenseLineAdd = ItemReceiptAdd.ExpenseLineAddList.Append()
            ' Held in LineAdd so the customer, class and amount code after the If applies to this
            ' expense line.
            LineAdd = ExpenseLineAdd
            With LineAdd
                QBSetValFlds(.Memo, sNdxAR(pgmFMemo), False, Nothing, False, False, False)
                QBSetValFlds(.AccountRef.FullName, sNdxAR(pgmFAccnt), False, Nothing, False, False, False)
            End With
        Else
            ' Item path: the ORItemLineAdd wrapper is appended and its ItemLineAdd member is the
            ' line that gets filled.
            ItemReceiptLineAdd = ItemReceiptAdd.ORItemLineAddList.Append()
            ItemLineAdd = ItemReceiptLineAdd.ItemLineAdd
            LineAdd = ItemLineAdd
            With LineAdd
                QBSetVal(.ItemRef.FullName, Item, False, False, False, "", False, False, "")
                ' The account field overrides the item's own account on this line.
                QBSetValFlds(.OverrideItemAccountRef.FullName, sNdxAR(pgmFAccnt), False, Nothing, False, False, False)
                ' The memo goes into Desc first; the later description write targets the same
                ' Desc, so a mapped description can replace it.
                QBSetValFlds(ItemLineAdd.Desc, sNdxAR(pgmFMemo), False, Nothing, False, False, False)

                ItemFldNdx = pgmfCOST
                ' The field index is passed ByRef, and cost comes back empty when the field is
                ' absent, which skips the block.
                GetFldSNdxIfThere(cost, ItemFldNdx, False, False, True)
                If cost <> "" Then
                    ' Rounding happens only when the checkbox is on and a format string is set;
                    ' for example, cost "12.3456" with format "0.00" becomes "12.35".
                    If (FormSettingsBase.chkDoRounding.Checked = True) Then 'Round values 12/27/13
                        If (FormSettingsBase.txtFormatCost.Text <> "") Then
                            cost = Format(Val(cost), FormSettingsBase.txtFormatCost.Text) 'rounding 12/9/13
                        End If
                    End If
                    ' This cost can be overwritten below by the price when CheckRegItem returns a
                    ' positive value.
                    QBSetVal(.Cost, cost, False, False, False, "", False, False, "")
                End If

                QBSetValFlds(.Desc, sNdxAR(fDESC), False, Nothing, False, False, False)

                '12/21/09 9/6/07 2009-03-11 inv item
                InvRefNdx = CheckRegItem(Item)
                ' A positive CheckRegItem result means quantity and per-item price are set
                ' explicitly; otherwise QuickBooks works out the price from the amount.
                If InvRefNdx > 0 Then
                    ' Quantity is touched only when its field is mapped; an empty mapped field
                    ' sends 1.
                    If sNdxAR(pgmfQNTY) > -1 Then    'Qty
                        If Len(Flds(sNdxAR(pgmfQNTY))) > 0 Then
                            s = Flds(sNdxAR(pgmfQNTY))
                            If Len(s) > 0 Then
                                If IsNumeric(s) Then
                                    If Val(s) < 0 Then
                                        ' Negative numeric quantities are made positive, e.g. "-3"
                                        ' becomes "3"; non-numeric text is passed to SetValue
                                        ' unchanged.
                                        s = -CDbl(s)
                                    End If
                                End If
                            End If
                            .Quantity.SetValue(s) 'qty
                        Else
                            .Quantity.SetValue(1)
                        End If
                    End If

                    ItemFldNdx = pgmfPRICE
                    GetFldSNdxIfThere(s, ItemFldNdx, False, False, True)
                    'amount is per item
                    i = InStr(s, ".")
                    If i > 0 Then
                        s2 = Mid(s, i + 1)
                        If Len(s2) > 5 Then 'rounding 12/9/13
                            ' CommonM.D is a shared numeric scratch value; assigning it back to s
                            ' turns the rounded number into text.
                            CommonM.D = System.Math.Round(FixVal(s, False, True), 5, MidpointRounding.AwayFromZero)
                            s = CommonM.D
                        End If
                    End If

                    ' The price goes into Cost and replaces any value from the cost field written
                    ' above.
                    QBSetVal(.Cost, s, False, False, False, "", False, False, "")  'Cost

                Else
                    'amount calculated by qty * price QB calculates price
                End If
            End With
        End If
        ' Customer and class are set on either line type through the late-bound LineAdd.
        QBSetValFlds(LineAdd.CustomerRef.FullName, sNdxAR(fCUSTOMER), False, Nothing, False, False, False)
        QBSetValFlds(LineAdd.ClassRef.FullName, sNdxAR(fClass), False, Nothing, False, False, False)

        ' The amount is applied only when its field is mapped and non-empty, so the "0" default is
        ' never sent.
        If sNdxAR(pgmfAMOUNT) > -1 Then          '12/9/13 -----per Item
            s = "0"
            If Flds(sNdxAR(pgmfAMOUNT)) <> "" Then 'this is qty*price
                s = Flds(sNdxAR(pgmfAMOUNT))
            End If

            ' The sign is dropped and the value is rounded to two places away from zero, e.g.
            ' "-25.455" gives 25.46.
            Amt = FixVal(s, False, True)
            If Amt < 0 Then Amt = -Amt
            If Len(Flds(sNdxAR(pgmfAMOUNT))) > 0 Then
                LineAdd.Amount.SetValue(System.Math.Round(Amt, 2, MidpointRounding.AwayFromZero))
            End If
        End If
        ItemReceiptLineAddSubIIF = True

Exit_Renamed:
        ' Logged at debug level 5 on both the normal path and the error exit.
        fnDebug("Item Receipt Line Add Sub Exit " & CStr(ItemReceiptLineAddSubIIF) & " " & pOutReason, 5, False, True, True)
        Exit Function

DoError:                                '3/31/08 3/15/08
        ' Ern and Erd are module-wide error holders shared with the other handlers.
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "ItemReceipt Line Add Sub err " & CStr(Ern) & " " & Erd
        ' In testing, Stop breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If

        ' This one error number is skipped with Resume Next, so the line keeps being built and the
        ' function can still return True.
        If Ern = -2147220725 Then
            Resume Next
        End If

        ' Any other error is reported with the record counter, the user is asked whether to
        ' continue, and the function exits returning False.
        pOutReason = "Not able to process this trans rec#" & InCntWorkingOn & vbNewLine & pOutReason
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume Exit_Renamed
    End Function
    ''' <summary>
    ''' Scans the five address fields ending at pStart, from pStart downward, for a line that equals
    ''' an entry of CountriesAndCodesAR once spaces are collapsed and the case is ignored. The first
    ''' match sets pObj.Country to the original text and blanks that field in pFlds and pOutFlds2.
    ''' Returns True only when a country matched; it returns False when formatting is switched off,
    ''' when nothing matches, or on an error.
    ''' </summary>
    Function CheckCountry(ByRef pStart As Short, ByRef pNdxAR() As Short, ByVal pObj As Object, ByRef pFlds() As String, Optional ByRef pOutFlds2() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        '11/27/09 removed multiple blanks from addresses
        'Try to match Addr(1) to 5
        'if match check to see if shiftable, if so, shift
        'Takes last non-Nothing Addr and uses for country
        'shifts all else up

        'Requires: Addr and Country in qbCommon

        'This sub depends on the UpperCase of TRNS.CSV addresses starting with the City

        Dim AddrasARSave() As String    'Input from form
        Dim AddTmp As String
        Dim MxNdx As Integer
        Dim MxNdx2 As Short
        Dim CopyToNdx As Integer
        Dim PickFromNdx As Integer
        Dim CTStndx As Integer

        On Error GoTo DoError

        If frmMain.chkDontDoAddressFormatting.Checked Then
            Exit Function
        End If
        ' ReDim to 4 gives five empty slots.
        ReDim AddrAR(4)
        MxNdx = UBound(CountriesAndCodesAR)  'this is for search thru countries array
        adrNdx = 0

        For PickFromNdx = 0 To 4
            GetIfThere(Addr, pNdxAR, CShort(pStart - PickFromNdx), pFlds, False, 0, False, True, True, True, True)
            AddrAR(4 - PickFromNdx) = Addr
        Next
        ' MxNdx2 starts at 4 and drops by one on each pass, so it always equals 4 - PickFromNdx,
        ' the AddrAR slot of the field being tested.
        MxNdx2 = UBound(AddrAR)              'this is for search thru addr
        For PickFromNdx = 0 To 4            'previously not pickfromndx
            GetIfThere(Addr, pNdxAR, CShort(pStart - PickFromNdx), pFlds, False, 0, False, True, True, True, True)
            If Len(Addr) > 0 Then
                ' Runs of spaces are shrunk before comparing; "NEW    ZEALAND" with four spaces
                ' becomes two spaces after the first Replace and one after the second.
                AddTmp = Replace(Addr, Space(3), Space(1)) '2013-04-25
                AddTmp = Replace(AddTmp, Space(2), Space(1))
                AddTmp = UCase(AddTmp)        'get work strings ready to search for Country
                If Len(AddTmp) > 0 Then
                    For CTStndx = 0 To MxNdx
                        If AddTmp = UCase(CountriesAndCodesAR(CTStndx)) Then
                            'Found Country
                            'For Now, need to fill in qbCountry
                            QBSetVal(pObj.Country, Addr, False, False, False, "", False, False, "")
                            ' The slot is emptied so the compaction below leaves the country line
                            ' out.
                            AddrAR(MxNdx2) = ""          'done with this one
                            PutIfThere("", pNdxAR, CShort(pStart - PickFromNdx), pFlds, False)
                            If Not IsNothing(pOutFlds2) Then
                                PutIfThere("", pNdxAR, CShort(pStart - PickFromNdx), pOutFlds2, False)
                            End If
                            ' Only the first match is used, counting from pStart downward.
                            GoTo DoRt
                        End If
                    Next
                End If
            End If
            MxNdx2 = MxNdx2 - 1
        Next
        ' Without a match the fields stay untouched and the function returns False.
        GoTo Exit_Renamed
DoRt:
        'get current spots for addresses
        CopyToNdx = 0
        ' When reformatting is off the country line is only blanked, and the other lines keep
        ' their positions.
        If FormMain.chkReformatAddress.Checked Then 'reformat the addresses
            'move all up
            AddrasARSave = VB6CopyArray(AddrAR)
            ReDim AddrAR(4)
            For PickFromNdx = 0 To 4
                If Len(AddrasARSave(PickFromNdx)) > 0 Then      '11/27/09
                    AddrAR(CopyToNdx) = AddrasARSave(PickFromNdx)
                    CopyToNdx = CopyToNdx + 1
                End If
            Next
            'Replace blanks
            For PickFromNdx = 4 To 0 Step -1
                ' AddrAR(0) is written back to the field four below pStart and AddrAR(4) to
                ' pStart, only for fields mapped to an index above -1.
                If pNdxAR(pStart - PickFromNdx) > -1 Then
                    pFlds(pNdxAR(pStart - PickFromNdx)) = AddrAR(4 - PickFromNdx)
                    If Not IsNothing(pOutFlds2) Then    'Test 12/24/09
                        pOutFlds2(pNdxAR(pStart - PickFromNdx)) = AddrAR(4 - PickFromNdx)
                    End If
                End If

            Next
        End If
        CheckCountry = True
Exit_Renamed:
        Exit Function

DoError:             '2014-06-10 removed thisis toobroad of a number check & changed msg
        Ern = Err.Number
        Erd = Err.Description

        ' Errors only set Msg and return False, with no prompt to the user.
        Msg = "Trns Ship Addr err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume               '3/4/08 had neither before
        End If
    End Function
    ''' <summary>
    ''' Fills one address object, bill or ship, from five TRNS field constants. Addr1 is copied,
    ''' CheckCountry blanks any country line, and GetCityState then looks for the city line from
    ''' Addr5 down to Addr2. SetAddressFromCityIn distributes the lines using CityIn. Because the
    ''' country runs first, the city search sees the country line already blanked in Flds.
    ''' </summary>
    Sub DoTrnsAddr(ByVal pObj As Object, ByRef pAddr1 As Short, ByRef pAddr2 As Short, ByRef pAddr3 As Short, ByRef pAddr4 As Short, ByRef pAddr5 As Short)
        'Addr2,Addr3,Addr4,Addr5,Country are in TRNS.CSV file
        'Need to do a double conversion here
        'Check each TRNS.JMP for Addr field position lining up with TRNS addr fields
        'TRANS.JMP Given            Should be TRNS.CSV   Property ID
        'DOC.BIL.ADR1.LINE 1                             Trans.Addr1
        '           2                                   Trans.Addr2
        '           3                                   Trans.Addr3
        '           4                                   Trans.Addr4
        'CITY.STE.ZIP                                   specific sub
        'TO.PRT = "Prt Chk?
        'to look for: Addr1 - address 1, 2
        'city
        'state
        'zip
        On Error GoTo DoError

        ' Cleared so that city, state and postal code from an earlier address, such as the bill
        ' address, are not carried into this one.
        qbCommon.City = ""      '1/19/09 bug fix search order
        qbCommon.State = ""
        qbCommon.PostalCode = ""
        CityIn = 0

        QBSetValFlds(pObj.Addr1, tNdxAR(pAddr1), False, Nothing, False, False, False)

        'Test for and do Addr5 For Country
        CheckCountry(pAddr5, tNdxAR, pObj, Flds, TrnsFlds, "")

        'Get from the    CITY.STE.ZIP
        'Reset search for Entity City, State, Zip
        'if fld doesn't exist pAddr will be 0
        'if field isn't in TRNS.CSV, tNdxAR will = -1
        If GetCityState(Flds, tNdxAR, pAddr5) Then
            CityIn = pAddr5
        Else
            ' The first line GetCityState accepts wins; if it rejects Addr5 but accepts Addr4,
            ' CityIn becomes pAddr4, and if none are accepted CityIn stays 0.
            If GetCityState(Flds, tNdxAR, pAddr4) Then
                CityIn = pAddr4
            Else
                If GetCityState(Flds, tNdxAR, pAddr3) Then
                    CityIn = pAddr3
                Else
                    If GetCityState(Flds, tNdxAR, pAddr2) Then
                        CityIn = pAddr2
                    End If
                End If
            End If
        End If

        'Look for Country Code INSIDE Addr field(s) - sets Country
        'Word all else according to value of QBCountry
        'remove the Country from all other fields
        'SetAddresses from TRNS, move uppercase J to Addr5,
        'look for County's Name or Code in Addr1-5
        'If Found, remove from field
        SetAddressFromCityIn(pObj, "T", pAddr5, pAddr4, pAddr3, pAddr2, pAddr1, TrnsFlds, tNdxAR, Not FormMain.chkIgnoreBlankFldsWhenMod.Checked, "")


Exit_Renamed:
        Exit Sub

DoError:             '1/26/13 was just vb err no other tests
        Ern = Err.Number
        Erd = Err.Description
        ' Errors are reported with a yes/no/cancel prompt and the sub returns normally to its
        ' caller.
        Msg = "Trns Ship Addr err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
        End If

        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        GoTo Exit_Renamed
    End Sub
    ''' <summary>
    ''' Builds a SalesReceiptAdd request in qbCommon.RequestMsgSet from the TRNS fields. The steps
    ''' are: open QuickBooks, clear the earlier requests, append the request, then fill the bill
    ''' address, check number, ship address, payment method, deposit account, common order fields,
    ''' tax codes, memo, and print and e-mail flags. The request is only built here, not sent.
    ''' </summary>
    Function SalesReceiptAddSubIIF(ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean

        Dim c As String
        Dim s As String

        Dim testb As Boolean

        'This Sub is connected to QuickBooks
        On Error GoTo DoError
        ' retB is shared status; a value of 2 from OrderCommonIIF or DoTaxCodesOnTrns stops
        ' building the request.
        retB = 0
        pOutReason = ""
        ' Amt takes the absolute TRNS amount, e.g. "-150.00" gives 150; it keeps its previous
        ' value when the field is unmapped or empty.
        If tNdxAR(pgmfAMOUNT) > -1 Then
            If Len(TrnsFlds(tNdxAR(pgmfAMOUNT))) > 0 Then
                Amt = FixVal(TrnsFlds(tNdxAR(pgmfAMOUNT)), False, True)
                If Amt < 0 Then Amt = -Amt
            End If
        End If

        'Start up QuickBooks
        QBOpen("", "", QBFC13Lib.ENOpenMode.omDontCare, QBFC13Lib.ENConnectionType.ctLocalQBD, True, "")
        ' Clearing keeps the previous record's requests from being sent again; roeStop makes
        ' QuickBooks stop processing the remaining requests at the first error.
        qbCommon.RequestMsgSet.ClearRequests()
        qbCommon.RequestMsgSet.Attributes.OnError = QBFC13Lib.ENRqOnError.roeStop

        On Error GoTo DoError
        ' The request must exist before DoTrnsAddr runs, because the address objects belong to it.
        qbCommon.SalesReceiptAdd = qbCommon.RequestMsgSet.AppendSalesReceiptAddRq
        DoTrnsAddr(qbCommon.SalesReceiptAdd.BillAddress, pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5)

        If QBCountry = "CA" Then

        End If
        If QBCountry = "US" Then

        End If

        '2008-12-27 this was my error, the txn # should have been set here
        QBSetValT(qbCommon.SalesReceiptAdd.CheckNumber, fCheckNum, False, False) 'TNAME	1

        ' The ship address uses the same qbCommon city and state scratch as the bill address, so
        ' the reset inside DoTrnsAddr matters here.
        DoTrnsAddr(qbCommon.SalesReceiptAdd.ShipAddress, pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5)

        'Header
        'Preferred Payment Method reference Name
        c = frmMain.cboPaymentMethod.Text
        ' The payment method chosen on the form wins; the TRNS field is read only when the combo
        ' is empty.
        If c = "" Then
            GetIfThere(c, tNdxAR, fPAYMETH, TrnsFlds, False, 0, False, True, True, True, True)
        End If
        QBSetVal(qbCommon.SalesReceiptAdd.PaymentMethodRef.FullName, c, False, False, False, "", False, False, "")

        QBSetValFlds(qbCommon.SalesReceiptAdd.DepositToAccountRef.FullName, tNdxAR(pgmFAccnt), False, Nothing, False, False, False)

        s = ""

        '2008-08-05

        If Not OrderCommonIIF(qbCommon.SalesReceiptAdd, pCFAR, pOutReason) Then
            ' A failure is ignored unless retB is 2, which skips the tax, memo and flag steps.
            If retB = MsgBoxResult.Cancel Then
                GoTo Exit_Renamed
            End If
        End If
        If Not DoTaxCodesOnTrns(qbCommon.SalesReceiptAdd, False, pOutReason) Then
            If retB = MsgBoxResult.Cancel Then
                GoTo Exit_Renamed
            End If
        End If
        QBSetValFlds(qbCommon.SalesReceiptAdd.Memo, tNdxAR(pgmFMemo), False, Nothing, False, False, False)

        'This one works 08/05/08
        'Does IIF file have a ToPrint field
        testb = False
        ' When the to-print field is mapped, only an exact "Y" (case-sensitive) prints, and any
        ' other value clears the flag; the checkbox is used only when the field is unmapped.
        If tNdxAR(pgmFToPrint) > -1 Then
            If TrnsFlds(tNdxAR(pgmFToPrint)) = "Y" Then
                testb = True
            End If
            qbCommon.SalesReceiptAdd.IsToBePrinted.SetValue(testb)
        Else
            ' This one works 08/05/08
            qbCommon.SalesReceiptAdd.IsToBePrinted.SetValue(frmMain.chkSetToPrint.Checked)
        End If

        '2015-01-30
        testb = False
        ' E-mailing is on when the checkbox is set or when the send field in Flds is "Y" in any
        ' case.
        If frmMain.chkSetToEmail.Checked Then
            testb = True
        End If
        If tNdxAR(fToSend) > -1 Then
            If UCase(Flds(tNdxAR(fToSend))) = "Y" Then
                testb = True
            End If
        End If
        qbCommon.SalesReceiptAdd.IsToBeEmailed.SetValue(testb)
        SalesReceiptAddSubIIF = True

Exit_Renamed:
        fnDebug("Sales Receipt Add Sub IIF Exit " & CStr(SalesReceiptAddSubIIF) & " " & pOutReason, 5, False, True, True)
        Exit Function

DoError:                                '8/1/06 had reset Err and didn't get error #
        Ern = Err.Number             'so I don't.
        Erd = Err.Description
        If MyTesting Then
            Stop
            ' In testing, the two skipped numbers continue at the next statement and any other
            ' error retries its statement.
            If (Ern = -2147220725) Or (Ern = 1030) Then
                Resume Next
            End If
            Resume
        End If

        ' These two error numbers are resumed past, so the request keeps being built.
        If Ern = -2147220725 Or Ern = 1030 Then
            Resume Next
        End If
        ' Any other error is reported, the user is asked whether to continue, and the function
        ' exits through Exit_Renamed.
        Msg = "Sales Receipt Add Sub IIF Err=" & Ern & " " & Erd
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume Exit_Renamed
    End Function


End Module
