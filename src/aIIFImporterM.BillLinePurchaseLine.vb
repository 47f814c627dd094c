Partial Module aIIFImporterM

#Region "Global variables"

    ''' <summary>
    ''' this is part of aiiffileimportermod
    ''' </summary>
    ''' <remarks></remarks>

    Public Function BillLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Const sMyName As String = "Bill Line Add Sub IIF"

        On Error GoTo PROC_ERR

        ' Fills qbCommon.Item from the split row's item field; whether it ends up empty decides if
        ' DoCommonPurchaseLineAdd builds an expense line or an item line.
        GetIfThere(qbCommon.Item, sNdxAR, pgmFInvItem, Flds)
        WhereAT = "BLASIIF, Enter "
        ' Without a bill header there is nothing to append to, so the row is reported and the
        ' function leaves with its default False.
        If qbCommon.BillAdd Is Nothing Then
            Msg = "Unable to do Bill, Bill add was not set Rec# =" & InCnt
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            'next rec
            Exit Function
        Else
            'code should only go thru once so no need to reset values per transaction
            If Not DoCommonPurchaseLineAdd(qbCommon.BillAdd, pOutReason) Then
                ' this is a problem for now don't quit as intuit software does not conform
            Else
                ' Reached only when the line was built; a False from DoCommonPurchaseLineAdd
                ' leaves the result False with no message here.
                BillLineAddSubIIF = True
                WhereAT = "BLASIIF, Exit " & BillLineAddSubIIF
            End If
        End If

ProcExit:

        ' The error handler resumes here too, so every call logs its result and reason.
        fnDebug("Bill Line Add Sub IIF Exit " & BillLineAddSubIIF & ", Reason=" & pOutReason, 5, False, True, True)

        Exit Function

PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Bill Line Add Sub err " & Ern & " " & Erd
        ' In testing, execution breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        ' For this one error number execution continues at the statement after the one that
        ' failed, with no message to the user.
        If Ern = -2147220725 Then Resume Next
        pOutReason = "Not able to process this trans rec#" & InCnt & vbNewLine & pOutReason
        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCnt & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate",
            MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume ProcExit
    End Function

    ''' <summary>
    ''' pObj is late-bound and must expose ExpenseLineAddList and ORItemLineAddList. Each call
    ''' appends exactly one line to it and fills that line from the current split row in Flds.
    ''' </summary>
    Public Function DoCommonPurchaseLineAdd(ByVal pObj As Object, Optional ByRef pOutReason As String = "") As Boolean
        Dim lItemRec As Object
        Dim FileName As String

        Const sMyName As String = "Do Common Purchase Line Add"
        Dim n As Integer
        Dim pOut As String
        Dim TmpOutStr As String

        On Error GoTo PROC_ERR

        ' Clears the reason and the shared retB before any work, so values from the previous row
        ' are not carried over.
        pOutReason = ""
        retB = 0

        GetFldSNdxIfThere(pOut, pgmFAccnt, False)
        ' The expense path never reaches CheckRegItem, so rItemNdx keeps this value there.
        rItemNdx = 99992
        ' The default item from the main form is used only when both item and account are empty. A
        ' row that has an account but no item becomes an expense line instead.
        If qbCommon.Item = "" Then
            'try to get the default item if qb checks acct against template items
            If pOut = "" Then
                qbCommon.Item = frmMain.cboDefaultItem.Text
            End If
        End If
        If Len(qbCommon.Item) = 0 Then
            WhereAT = "BLASIIF, Expenses "
            ' An expense line gets only a memo and an account here; the customer, class and amount
            ' are added below.
            qbCommon.ExpenseLineAdd = pObj.ExpenseLineAddList.Append

            lItemRec = qbCommon.ExpenseLineAdd
            QBSetValFlds(lItemRec.Memo, sNdxAR(pgmFMemo))
            QBSetValFlds(lItemRec.AccountRef.FullName, sNdxAR(pgmFAccnt))
        Else
            'item list collection
            WhereAT = "BLASIIF, Items "
            qbCommon.ORItemLineAdd = pObj.ORItemLineAddList.Append
            qbCommon.ItemLineAdd = qbCommon.ORItemLineAdd.ItemLineAdd

            lItemRec = qbCommon.ItemLineAdd

            QBSetVal(lItemRec.ItemRef.FullName, qbCommon.Item)
            Dim pCost As String
            GetFldSNdxIfThere(pCost, pgmfCOST, False)
            If pCost <> "" Then
                If FormSettingsBase.txtFormatCost.Text <> "" Then
                    ' A cost of "12.5" with the format "0.00" becomes "12.50".
                    pCost = Format(Val(pCost), FormSettingsBase.txtFormatCost.Text)
                End If
                QBSetVal(lItemRec.Cost, pCost)
            End If
            QBSetValFlds(lItemRec.Desc, sNdxAR(fDESC))
            ' Quantity and price are written only when CheckRegItem returns a positive value.
            rItemNdx = CheckRegItem(qbCommon.Item)
            WhereAT = "BLASIIF, rItemNdx=" & rItemNdx
            If rItemNdx > 0 Then
                'lets look here
                If sNdxAR(pgmfQNTY) > -1 Then
                    If Len(Flds(sNdxAR(pgmfQNTY))) > 0 Then

                        pOut = Flds(sNdxAR(pgmfQNTY))
                        If Len(pOut) > 0 AndAlso IsNumeric(pOut) Then
                            ' A negative quantity is stored as positive, so "-3" becomes 3.
                            If Val(pOut) < 0 Then pOut = -CDbl(pOut)
                        End If

                        n = InStr(pOut, ".")
                        If n > 0 Then
                            '7 dec
                            TmpOutStr = Mid(pOut, n + 1)
                            ' More than five decimals are rounded to five, so "2.1234567" becomes
                            ' 2.12346.
                            If Len(TmpOutStr) > 5 Then
                                CommonM.D = Math.Round(FixVal(pOut, False), 5, MidpointRounding.AwayFromZero)
                                pOut = CommonM.D
                            End If
                        End If
                        pOut = FixVal(pOut)
                        If Not IsNumeric(pOut) Then
                            'unless overrode
                            Msg = "non-numeric quantity " & pOut & " on row " & InCntWorkingOn & " name=" & TheName
                            DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation",
                                                      MsgBoxStyle.YesNoCancel, MsgBoxResult.No,
                                                      False, False, True, 1, True)
                            ' Return Nothing makes the Boolean result False, but the line already
                            ' appended stays in pObj's list.
                            Return Nothing
                        End If
                        lItemRec.Quantity.SetValue(pOut)
                    Else
                        ' An empty quantity field defaults to 1.
                        lItemRec.Quantity.SetValue(1)
                    End If
                End If
                ' The price field goes through the same rounding as the quantity.
                GetFldSNdxIfThere(pOut, pgmfPRICE, False)
                n = InStr(pOut, ".")
                If n > 0 Then
                    '7 dec
                    TmpOutStr = Mid(pOut, n + 1)
                    If Len(TmpOutStr) > 5 Then
                        CommonM.D = Math.Round(FixVal(pOut, False), 5, MidpointRounding.AwayFromZero)
                        pOut = CommonM.D
                    End If
                End If
                pOut = FixVal(pOut)
                If Not IsNumeric(pOut) Then
                    'unless overrode
                    Msg = "non-numeric cost " & pOut & " on row " & InCntWorkingOn & " name=" & TheName
                    DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation",
                                              MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                    Return Nothing
                End If
                ' The price is written to Cost, so when both fields are present it replaces the
                ' cost set above.
                QBSetVal(lItemRec.Cost, pOut)
            End If
        End If
        WhereAT = "BLASIIF, 11111"
        GetIfThere(pOut, sNdxAR, pgmFName, Flds, True)
        GetIfThere(FileName, tNdxAR, pgmFName, TrnsFlds, True)
        ' Compares case-insensitively, so "Acme" on the split and "ACME" on the transaction sets
        ' no customer. Only a split name that differs from the payee becomes the line's customer.
        If UCase(pOut) <> UCase(FileName) Then
            QBSetValFlds(lItemRec.CustomerRef.FullName, sNdxAR(pgmFName))
        End If
        QBSetValFlds(lItemRec.ClassRef.FullName, sNdxAR(fClass))
        WhereAT = "BLASIIF, 2222"
        If sNdxAR(pgmfAMOUNT) > -1 Then
            pOut = "0"
            If Flds(sNdxAR(pgmfAMOUNT)) <> "" Then
                pOut = FixVal(Flds(sNdxAR(pgmfAMOUNT)))
            End If
            ' Rounds half away from zero to two places, so 7.125 becomes 7.13.
            Dbl = Math.Round(FixVal(pOut), 2, MidpointRounding.AwayFromZero)

            ' The "0" default is never sent; Amount is set only when the file actually holds an
            ' amount.
            If Len(Flds(sNdxAR(pgmfAMOUNT))) > 0 Then
                lItemRec.Amount.SetValue(Dbl)
            End If
        End If

        DoCommonPurchaseLineAdd = True

ProcExit:

        fnDebug("Do Common Purchase Line Add Exit " & DoCommonPurchaseLineAdd & " " & pOutReason, 5, False, True, True)

        Exit Function

PROC_ERR:

        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Common Purchase Line Add Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ' Same as the bill routine: for this error number execution continues at the next
        ' statement, so the line can finish with that field unset.
        If Ern = -2147220725 Then Resume Next

        pOutReason = "Not able to process this trans rec#" & InCnt & vbNewLine & pOutReason
        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCnt & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate",
                         MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' After the user answers, control goes to ProcExit, and the result stays False.
        Resume ProcExit

    End Function

#End Region

End Module
