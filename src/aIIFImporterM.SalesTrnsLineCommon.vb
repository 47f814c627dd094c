Option Strict Off
Option Explicit On

Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility

Partial Module aIIFImporterM


#Region "Do SalesTrans"

    ''' <summary>
    ''' Fills one sales line object from the current record's fields: item, description, quantity,
    ''' unit of measure, tax, class, service date, rate, amount and custom data, in that order. It
    ''' returns True when the line is done or when the user chose to skip the item. It returns False
    ''' when the user cancels or an unhandled error ends the line. pOutReason returns the message
    ''' for the last problem found. pCFAR goes to DEAddSub, and only for lines that name an item.
    ''' </summary>
    Public Function DoSalesTrnsLineCommon(ByRef pLineObj As Object, ByRef pCFAR() As String, _
                                           Optional ByRef pAddObj As Object = Nothing, _
                                       Optional ByRef pOutReason As String = "") As Boolean
        ' Any runtime error jumps to ErrorHandler by default. The quantity and optional-field
        ' steps below swap in other handlers for a short span, then restore this one.
        On Error GoTo ErrorHandler

        Dim LineAmountStr As String
        Dim LineRateStr As String
        Dim FoundItemRtn As Short

        Dim LineQty As String
        Dim Qty As String
        Dim E As Double
        Dim I As Integer
        Dim Ndx As Integer

        Dim LineItem As Object
        Dim TransType As String
        Dim TypeOfLine As String
        Dim LineAmount As String
        ' Stays 1.0 unless UOMIsItInSet returns another factor, so quantity is only rescaled when
        ' a unit conversion applies.
        Dim RateFactor As Double = 1.0
        Dim UOM As String
        Dim UOMSetName As String
        Dim Count As Integer

        Dim TmpB As Boolean

        ' Cleared so that the later cancel checks only react to a reply given while this line is
        ' being processed.
        retB = 0
        pOutReason = ""

        fnDebug("Do Sales Trns Line Common Entered ", 5, False, True, True)

        ' Marks the current stage; each later step overwrites it with its own tag.
        WhereAT = "DoSTJC Enter " & ThisItemNdx

        LineItem = pLineObj

        ' The last three characters of the line type become TypeOfLine and the rest becomes
        ' TransType. For a 12-character value, the first 9 characters form TransType. TransType's
        ' leading letters later pick the rate element and decide whether an override account is
        ' set.
        TransType = LineItem.Type.GetAsString
        TypeOfLine = Right(TransType, 3)
        TransType = Left(TransType, Len(TransType) - 3)

        ' Memo text becomes the line description. Every place it is written replaces Chr(5) with
        ' "?".
        GetIfThere(Desc, sNdxAR, pgmFMemo, Flds, False, 0, False, True, True, True, True)

        ' Amount and price are read here, before the item check, so the blank-item rule below can
        ' test them.
        GetFldSNdxIfThere(LineAmountStr, pgmfAMOUNT, False, False, True)
        GetFldSNdxIfThere(LineRateStr, pgmfPRICE, False, False, True)

        ' A blank item gets the default item chosen in settings only when the line carries a
        ' nonzero amount or rate, or when BlankItemWithNoAmtOk is set. With amount "0", no rate
        ' and the option off, the item stays blank. The chosen item is written back to the field
        ' so later reads see it.
        If Item = "" Then
            If Item = "" Then
                If Val(LineAmountStr) <> 0 OrElse ChangeControl.BlankItemWithNoAmtOk OrElse Val(LineRateStr) <> 0 Then
                    'PO have no amt
                    If FormSettings.cboItemBlank.Text <> "" Then
                        Item = FormSettings.cboItemBlank.Text
                        PutFldSNdxIfThere(Item, pgmFInvItem, False)
                    End If
                End If
            End If
        End If


        If Item <> "" Then
            'sets ThisItemNdx
            FoundItemRtn = CheckRegItem(Item)
            If InCntWorkingOn >= 120 Then
                I = I
            End If
        Else
            ' Item-less line: description, amount, quantity and rate come straight from the
            ' fields, with no item lookup.
            QBSetVal(LineItem.Desc, Replace(Desc, Chr(5), "?"), False, True, False, "", False, False, "")

            GetFldSNdxIfThere(LineAmountStr, pgmfAMOUNT, False, False, True)
            GetFldSNdxIfThere(LineRateStr, pgmfPRICE, False, False, True)
            GetFldSNdxIfThere(LineQty, pgmfQNTY, False, False, True)

            ' A missing quantity defaults to 1 when an amount or rate exists, and the amount is
            ' then rebuilt as rate × -1, rounded to 2 places away from zero. A rate of "2.5" gives
            ' "-2.5" here, which the negation on the Amount call flips back to 2.5.
            If LineQty = "" Then
                If LineAmountStr <> "" OrElse LineRateStr <> "" Then
                    LineQty = "1"
                    LineAmountStr = Math.Round(Val(LineRateStr) * (-Val(LineQty)), 2, MidpointRounding.AwayFromZero)
                End If
            End If

            If LineAmountStr <> "" Then
                ' The field's amount is set with its sign inverted, the same inversion the main
                ' amount step uses further down.
                QBSetVal(LineItem.Amount, -FixVal(LineAmountStr, False, True), True, False, False, "", False, False, "")
            End If

            QBSetVal(LineItem.Quantity, LineQty, False, False, False, "", False, False, "")



            If LineRateStr <> "" Then
                ' The rate is formatted with FormatPrice. Types starting with "E" use ORRate and
                ' all others use ORRatePriceLevel.
                D = FixVal(LineRateStr, False, True)
                LineRateStr = VB6.Format(D, FormatPrice)
                If TransType.StartsWith("E") Then
                    QBSetVal(LineItem.ORRate.Rate, LineRateStr, False, False, False, "", False, False, "")
                Else
                    QBSetVal(LineItem.ORRatePriceLevel.Rate, LineRateStr, False, False, False, "", False, False, "")
                End If
            End If

            ' A positive marker, so the quantity normalisation and the unit-of-measure block still
            ' run for this item-less line.
            FoundItemRtn = 999
        End If


        'even if we already figured out qty do it again (so leading zero does not throw people off)

        WhereAT = "DoSTJC Qty "

        'do quantity
        If IsInventorySitesSupported AndAlso Item <> "" Then
            ' The inventory site is set only when sites are supported and the line names an item.
            QBSetValFN(LineItem.InventorySiteRef, UseInventorySite)
        End If

        ' Quantity is cleaned only when B3 is True and FoundItemRtn is positive. A negative number
        ' becomes positive ("-3" becomes 3), and non-numeric text is cleared.
        GetFldSNdxIfThere(Qty, pgmfQNTY, False, B3, True)

        If B3 AndAlso FoundItemRtn > 0 Then
            If Qty <> "" Then
                D = Val(Qty)
                If IsNumeric(Qty) Then
                    If D < 0.0 Then
                        Qty = -D
                    End If
                Else
                    Qty = ""
                End If
            End If
        End If

        WhereAT = "DoSTJC Unique "

        'do account ref
        LineAmount = GetAccntFnFrom(LineRateStr, sNdxAR, pgmFAccnt, Flds, Count, "", False, "", "")

        If Item <> "" Then
            ' Other1 and Other2 are set with errors ignored, so a line object that lacks either
            ' field does not stop the import.
            On Error Resume Next
            QBSetValNdx(LineItem.Other1, pgmFOther1, False, False, Nothing, Nothing)
            QBSetValNdx(LineItem.Other2, pgmFOther2, False, False, Nothing, Nothing)
            On Error GoTo ErrorHandler
        End If

        If ThisItemNdx > -1 Then
            ' A group item only gets its group reference, description and quantity. The line is
            ' marked done and then jumps past tax, class, date, price and custom data.
            If ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemGroupRet Then
                WhereAT = "DoSTJC Grp "
                QBSetVal(LineItem.ItemGroupRef.FullName, Item, False, False, False, "", False, False, "")
                QBSetVal(LineItem.Desc, Replace(Desc, Chr(5), "?"), False, False, False, "", False, False, "")
                DoSalesTrnsLineCommon = True

                'quantity must be set AFTER the item group
                On Error GoTo QtyError
                QBSetVal(LineItem.Quantity, Qty, False, False, False, "", False, False, "")
                On Error GoTo ErrorHandler

                GoTo SkipDone
            End If
            WhereAT = "DoSTJC Not Grp "
            QBSetVal(LineItem.ItemRef.FullName, Item, False, False, False, "", False, False, "")

            ' Subtotal items never get an override account. Other items get one only for
            ' transaction types starting with "I" or "SalesRec".
            If ItemXTypeOrirAR(ThisItemNdx) <> ENORItemRet.orirItemSubtotalRet Then

                If TransType.StartsWith("I") OrElse TransType.StartsWith("SalesRec") Then
                    On Error Resume Next 'incase not vised
                    'use this acct only for sales line credit memo
                    QBSetVal(LineItem.OverrideItemAccountRef.FullName, LineAmount, False, False, False, "", False, False, "")
                    On Error GoTo ErrorHandler  'incase not vised
                End If
            End If

            QBSetVal(LineItem.Desc, Replace(Desc, Chr(5), "?"), False, False, False, "", False, False, "")
        Else
            ' A named item that is not in the cached item list is set by name, together with the
            ' override account, without any type checks.
            If Item <> "" Then
                QBSetVal(LineItem.ItemRef.FullName, Item, False, False, False, "", False, False, "")
                QBSetVal(LineItem.OverrideItemAccountRef.FullName, LineAmount, False, False, False, "", False, False, "")
            Else
                I = I
            End If
            QBSetVal(LineItem.Desc, Replace(Desc, Chr(5), "?"), False, False, False, "", False, False, "")
        End If


        ' FoundItemRtn of zero or less means no item was recognised, so no quantity or unit is set
        ' here.
        If FoundItemRtn <= 0 Then
            'not an item
        Else
            WhereAT = "DoSTJC Qty 222 " & ThisItemNdx & "/" & Item

            If InCntWorkingOn >= 46 Then
                I = I
            End If

            UOM = ""
            If thisPV >= 3 Then
                'if uom supported since this matters iff set
                GetFldSNdxIfThere(UOM, pgmFUOM, False, False, True)

                If UOM <> "" Then
                    ' LineAmountStr now carries the raw unit text into UOMIsItInSet, while UOM is
                    ' replaced by the full unit name.
                    LineAmountStr = UOM

                    ' Looks the item up by name when CheckRegItem left no index, so the unit-set
                    ' check has an entry to read.
                    If ThisItemNdx < 0 Then
                        ThisItemNdx = GetThisItemNdx(Item, True, True, True, "")
                    End If

                    If ThisItemNdx < 0 Then
                        pOutReason = "Item not found " & Item
                    Else


                        UOMSetName = ItemXUOMSetNameAR(ThisItemNdx)

                        WhereAT = "DoSTJC Qty 222 AAAA " & ThisItemNdx & "/" & Item

                        ' An item with no unit set triggers a prompt. Cancel leaves the line with
                        ' result False. A Yes reply (6) drops the unit and carries on. A No reply
                        ' (7) logs the skip and marks the line True without filling the rest.
                        If ItemXUOMSetNameAR(ThisItemNdx) = "" Then
                            pOutReason = "Item (" & Item & ") has no UOM set defined " & _
                                " record#=" & InCntWorkingOn
                            FormMain.lblMsg.Text = pOutReason
                            FormMain.lblMsg.Refresh()
                            'DoErrors also calls display status
                            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & Item & vbTab & pOutReason, "Fix in " & AccntAP & " then YES to Ignore UOM, NO to terminate, Cancel to abort import", vbYesNoCancel, MsgBoxResult.No, False, False, True, False)
                            If retB = vbCancel Then
                                GoTo SkipDone
                            ElseIf retB = MsgBoxResult.Yes Then
                                UOM = ""
                            ElseIf retB = MsgBoxResult.No Then
                                'no
                                DoSalesTrnsLineCommon = True
                                pOutReason = pOutReason & " skipping item "
                                WriteLog("INFO" & vbTab & CStr(InCntWorkingOn) & vbTab & Item & vbTab & _
                                    "Skipping Item " & Item _
                                    & " Record#=" & CStr(InCntWorkingOn), False, False, "", "", "", "", "", "")

                                GoTo SkipDone
                            End If

                        Else
                            WhereAT = "DoSTJC Qty 222 BBBB " & ThisItemNdx & "/" & Item

                            ' The abbreviation is turned into the full unit name, and UOMIsItInSet
                            ' then checks it against the item's set and supplies RateFactor. If
                            ' the unit is missing, Cancel ends the line. Any other reply, No
                            ' included, clears the unit so the line continues without one.
                            UOM = GetUOMNameFromAbv(UOM, Ndx, pOutReason)
                            If Not UOMIsItInSet(UOM, UOMSetName, "", LineQty, LineAmountStr, _
                                sAR2, sAR, "", -4, -4, RateFactor, pOutReason) Then
                                pOutReason = "UOM name or abreviation (" & UOM & ") was not found in UOM Set (" & UOMSetName & ") for item " & Item
                                FormMain.lblMsg.Text = pOutReason
                                FormMain.lblMsg.Refresh()
                                'DoErrors also calls display status
                                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & Item & vbTab & pOutReason, "YES to Ignore UOM, NO to Terminate, Cancel to abort import", vbYesNoCancel, MsgBoxResult.No, False, False, True, False)
                                If retB = vbCancel Then
                                    GoTo SkipDone
                                End If
                                UOM = ""
                            End If


                            WhereAT = "DoSTJC Qty 222 CCCC " & ThisItemNdx & "/" & Item

                            ' Quantity is scaled by the conversion factor, but zero is not. Qty
                            ' "3" with RateFactor 12 becomes "36", and with 0.5 it becomes "1.5".
                            ' Up to five decimals are kept.
                            If UOM <> "" Then
                                D = Val(Qty)
                                If RateFactor <> 1.0 AndAlso D <> 0.0 Then
                                    D = D * RateFactor
                                    Qty = Format(D, "0.#####")
                                End If
                                LineItem.Quantity.SetAsString(Qty)
                                QBSetVal(LineItem.UnitOfMeasure, UOM, False, False, False, "", False, False, "")
                            End If
                        End If
                    End If
                End If
            End If

            WhereAT = "DoSTJC No UOM " & ThisItemNdx & "/" & Item
            ' While quantity is set, QtyError allows one skip of a failing statement per call. A
            ' second failure ends the line.
            On Error GoTo QtyError
            QBSetVal(LineItem.Quantity, Qty, False, False, False, "", False, False, "")
            On Error GoTo ErrorHandler
        End If

        WhereAT = "DoSTJC Do Line Tax "

        ' Sales-tax and tax-group items skip DoLineTax and go straight to class and service date.
        If ThisItemNdx > -1 Then
            If ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemSalesTaxRet OrElse ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemSalesTaxGroupRet Then
                I = I
                GoTo SkipItemTax
            End If

        End If

        ' A tax failure only stops the line when the user answered Cancel. Otherwise the line goes
        ' on.
        If Not DoLineTax(LineItem, pOutReason) Then
            If retB = vbCancel Then
                GoTo SkipDone
            End If
        End If


SkipItemTax:

        QBSetValFlds(LineItem.ClassRef.FullName, sNdxAR(fClass), False, Nothing, False, False, False)

        ' The raw service date is read into LineAmountStr and normalised by FixDate into
        ' LineRateStr. It is set only when FixDate returns True.
        GetFldSNdxIfThere(LineAmountStr, fServiceDate, False, False, True)
        LineRateStr = ""

        If FixDate(LineRateStr, LineAmountStr, False, "") Then
            QBSetVal(LineItem.ServiceDate, LineRateStr, False, False, False, "", False, False, "")
        End If

        WhereAT = "DoSTJC Price"

        ' Subtotal lines skip rate, amount and custom data but still end with a True result.
        If ThisItemNdx > -1 Then
            If ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemSubtotalRet Then
                GoTo SkipPrice
            End If
        End If

        GetFldSNdxIfThere(LineAmountStr, pgmfAMOUNT, False, False, True)

        If MyTesting AndAlso Item.ToUpper = "VT TAX" Then
            I = I
            LineAmountStr = ""
            Flds(sNdxAR(pgmfPRICE)) = ""
            Flds(sNdxAR(pgmfAMOUNT)) = ""
        End If


        ' With a blank amount and a price ending in "%", a value such as "10%" is set as a rate
        ' percent of "10". The amount field is then cleared, so the amount step below sets no
        ' amount and applies the percent again.
        If LineAmountStr = "" Then
            'some one set rate but left amt
            'testing for % sign
            If sNdxAR(pgmfPRICE) > -1 Then
                If Len(Flds(sNdxAR(pgmfPRICE))) > 0 Then
                    If Right(Flds(sNdxAR(pgmfPRICE)), 1) = "%" Then
                        'give us a %
                        I = Len(Flds(sNdxAR(pgmfPRICE)))
                        LineAmountStr = Left(Flds(sNdxAR(pgmfPRICE)), I - 1)
                        ' Ern is reset so that the check below only sees an error code recorded by
                        ' ErrorHandler during this rate call. ErrorHandler resumes at the next
                        ' statement for that code.
                        Ern = 0
                        If TransType.StartsWith("E") Then
                            QBSetVal(LineItem.ORRate.Rate, LineAmountStr, False, False, False, "", False, False, "")
                        Else
                            LineItem.ORRatePriceLevel.RatePercent.SetValue(LineAmountStr)
                        End If

                        If Ern = -2147220725 Then
                            'we did try to set rate but was blank or == 0
                            LineItem.ORRate.RatePercent.SetValue(LineAmountStr)
                        End If

                        PutIfThere("", sNdxAR, pgmfAMOUNT, Flds, False)
                    Else
                        ' The rate is formatted with FormatPrice only when rounding is enabled in
                        ' settings and a format is defined.
                        Ern = 0
                        LineRateStr = Flds(sNdxAR(pgmfPRICE))
                        If Flds(sNdxAR(pgmfPRICE)) <> "" AndAlso _
                            FormSettingsBase.chkDoRounding.Checked AndAlso FormatPrice <> "" Then
                            D = FixVal(Flds(sNdxAR(pgmfPRICE)), False, True)
                            LineRateStr = VB6.Format(D, FormatPrice)
                        End If


                        ' The formatted rate is set first, and then the raw field value is set
                        ' directly on the same rate element.
                        If TransType.StartsWith("E") Then
                            QBSetVal(LineItem.ORRate.Rate, LineRateStr, False, False, False, "", False, False, "")
                            LineItem.ORRate.Rate.SetValue(Flds(sNdxAR(pgmfPRICE)))
                        Else
                            QBSetVal(LineItem.ORRatePriceLevel.Rate, LineRateStr, False, False, False, "", False, False, "")
                            LineItem.ORRatePriceLevel.Rate.SetValue(Flds(sNdxAR(pgmfPRICE)))
                        End If

                        If Ern = -2147220725 Then
                            'we did try to set rate but was blank or == 0
                            LineItem.ORRate.Rate.SetValue(LineRateStr)
                        End If


                    End If
                End If
            End If
        End If


        'do amt
        WhereAT = "DoSTJC Amt "
        ' When an amount column exists, its value is negated and rounded to 2 places away from
        ' zero. It is set only if the field is non-empty: "-19.99" gives 19.99 and "25" gives -25.
        If sNdxAR(pgmfAMOUNT) > -1 Then
            E = FixVal(Flds(sNdxAR(pgmfAMOUNT)), False, True)
            E = -E
            If ThisItemNdx > -1 Then
                If ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemDiscountRet Then
                    'this is a discount line
                    I = I
                End If
            End If

            If Len(Flds(sNdxAR(pgmfAMOUNT))) > 0 Then
                LineItem.Amount.SetValue(Math.Round(E, 2, MidpointRounding.AwayFromZero))
            End If

            ' Types starting with "E" always get the rate. Other types get it only when no amount
            ' was set. A rate ending in "%" goes to RatePercent with the sign stripped.
            LineRateStr = ""

            If sNdxAR(pgmfPRICE) > -1 Then
                LineRateStr = Flds(sNdxAR(pgmfPRICE))

                If LineRateStr <> "" AndAlso FormSettingsBase.chkDoRounding.Checked AndAlso FormatPrice <> "" AndAlso Not LineRateStr.EndsWith("%") Then
                    D = FixVal(LineRateStr, False, True)
                    LineRateStr = Format(D, FormatPrice)
                End If


                If TransType.StartsWith("E") Then
                    QBSetVal(LineItem.ORRate.Rate, LineRateStr, False, False, False, "", False, False, "")
                Else

                    If Not LineItem.Amount.IsSet Then
                        'we did not set an amount so link the amt to the price

                        If LineRateStr.EndsWith("%") Then
                            I = I
                            ' D is only computed for the debug line; the value that is set comes
                            ' from LineRateStr.
                            D = System.Math.Round(-Val(LineAmountStr), 2, MidpointRounding.AwayFromZero)
                            fnDebug("Do Sales Trns Line Common using rate  " & D, 5, False, True, True)
                            QBSetVal(LineItem.ORRatePriceLevel.RatePercent, Replace(LineRateStr, "%", ""), False, False, False, "", False, False, "")
                        Else


                            QBSetVal(LineItem.ORRatePriceLevel.Rate, Replace(LineRateStr, "%", ""), False, False, False, "", False, False, "")
                        End If
                    End If
                End If
            End If
        ElseIf sNdxAR(pgmfPRICE) > -1 Then
            LineRateStr = Flds(sNdxAR(pgmfPRICE))

            If LineRateStr <> "" AndAlso FormSettingsBase.chkDoRounding.Checked AndAlso FormatPrice <> "" Then
                D = FixVal(LineRateStr, False, True)
                LineRateStr = Format(D, FormatPrice)
            End If

            If TransType.StartsWith("E") Then
                QBSetVal(LineItem.ORRate.Rate, LineRateStr, False, False, False, "", False, False, "")
            Else
                QBSetVal(LineItem.ORRatePriceLevel.Rate, LineRateStr, False, False, False, "", False, False, "")
            End If
        End If


        ' Custom data is added only for named items, when line custom fields are supported and
        ' pCFAR was passed.
        If Item <> "" Then
            If Not bQBLineDEsNotSupported Then
                If Not IsNothing(pCFAR) Then
                    DEAddSub(LineItem, pCFAR)

                End If
            End If
        End If

SkipPrice:

        ' Reaching this point means every step completed, so the line is reported as done.
        DoSalesTrnsLineCommon = True

' Common exit: errors are ignored from here on. The line's tax code, or "None" when there is no
' tax code reference, is added to the exit debug message.
SkipDone:
        On Error Resume Next
        LineAmountStr = " TaxCode=None"
        If Not LineItem Is Nothing Then
            If Not LineItem.salestaxcoderef Is Nothing Then
                QBGetValFN(LineItem.SalesTaxCodeRef, LineAmountStr, False, False)
                LineAmountStr = " TaxCode=" & LineAmountStr
            End If
        End If

        fnDebug("Do Sales Trns Line Common Exit " & DoSalesTrnsLineCommon & " " & pOutReason & LineAmountStr, 5, False, True, True)
        Exit Function

' Records the error. Three specific codes resume at the next statement, which leaves Ern set for
' the rate checks above. Every other code falls through into QtyErrorIgnore.
ErrorHandler:  ' Set up the error handler.
        Ern = Err.Number
        Erd = Err.Description

        If Err.Number <> -2147220725 Then
            If Ern = 1030 Then
                Resume Next
            ElseIf Ern = 438 Then
                Resume Next
            End If
        Else
            Resume Next
        End If

QtyErrorIgnore:
        ' Reports the error as critical, stores it in pOutReason and resumes at SkipDone. The
        ' result stays False unless it was already set True.
        Msg = "Do Sales Trns Line Common err=" & Ern & " " & Erd & ", Rec#=" & CStr(InCnt)
        fnDebug(Msg, 5, False, True, True)
        ' Under MyTesting, execution breaks and then reruns the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg

        DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, 1, True)

        Resume SkipDone

' Quantity errors give a warning first. Because TmpB is local and starts False, the first failure
' in each call resumes after the failed statement. The second failure is reported as an error,
' sets SkipSPLs and ends the line.
QtyError:  ' Set up the error handler.
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Do Sales Trns Line Common err=" & Ern & " " & Erd & ", Rec#=" & CStr(InCnt)
        fnDebug(Msg, 5, False, True, True)
        If MyTesting Then
        End If

        DoErrorsNoReturn(Msg, "WARNING" & vbTab & CStr(InCnt) & vbTab & Msg & " will retry?", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

        If Not TmpB Then
            TmpB = True
            Resume Next
        Else
            If MyTesting Then
                Stop
            End If
            pOutReason = Msg

            DoErrors(Msg, vbInformation, "ERROR" & vbTab & CStr(InCnt) & vbTab & Msg & " no retry", False, False, True, True, True)
            SkipSPLs = True
        End If

        Resume SkipDone

    End Function


#End Region

End Module
