Option Strict Off
Option Explicit On
Imports Interop.QBFC13

Partial Module aIIFImporterM
    ''' <summary>
    ''' Starts a vendor credit and fills its header from the transaction row: tNdxAR holds column
    ''' positions into the row's fields, and the request built here is stored in VendorCreditAdd,
    ''' where VendorCreditLineAddSubIIF adds each detail line. Returns True even when fields were
    ''' skipped by the Resume Next cases below, and False after any other error.
    ''' </summary>
    Public Function VendorCreditAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrHap
        Dim lCustStr As String
        Dim lDueDateStr As String
        lCustStr = ""

        QBOpen()
        pOutReason = ""
        If RequestMsgSet Is Nothing Then
            ' The message set is created only on first use and then reused by every Add routine in
            ' this module.
            RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, 3, 0)
        End If

        ' Clearing drops the previous transaction's request so that only this one is sent, and
        ' roeStop makes QuickBooks stop processing at the first failed request.
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        VendorCreditAdd = RequestMsgSet.AppendVendorCreditAddRq

        QBSetValFlds(VendorCreditAdd.TxnDate, tNdxAR(pgmFDate))
        ' Reads the name column into lCustStr. CommonM.B receives whether the column was present.
        CommonM.B = GetFldTrnsNdxIfThere(lCustStr, pgmFName)
        'If I find one in FName it is mal-formed.  If they use VendorIfNeeded and a column heading becomes the vendor just put it in the vendor name  
        If lCustStr = "" OrElse (FormSettings.txtVendorIfNeeded.Text <> "" AndAlso FormSettings.chkForceVendor.Checked) Then
            lCustStr = FormSettings.txtVendorIfNeeded.Text
            TheName = lCustStr
        End If
        QBSetValFN(VendorCreditAdd.VendorRef, lCustStr)

        ' lCustStr is reused here to hold the raw due-date text from the transaction row.
        GetIfThere(lCustStr, _
                     tNdxAR, _
                     pgmFDUEDATE, _
                     TrnsFlds)

        If lCustStr <> "" Then
            FixDate(lDueDateStr, lCustStr)
        End If

        QBSetValFlds(VendorCreditAdd.Memo, tNdxAR(pgmFMemo))
        ' The reference number comes from the document-number column.
        QBSetValFlds(VendorCreditAdd.RefNumber, tNdxAR(pgmfDOCNUM))

        QBSetValFlds(VendorCreditAdd.APAccountRef.FullName, tNdxAR(pgmFAccnt))

        VendorCreditAddSubIIF = True
ErrExit:
        fnDebug("Vendor Credit Add Sub IIF Exit " & VendorCreditAddSubIIF & " " & pOutReason)
        Exit Function
ErrHap:
        ' Ern and Erd are shared module variables, so the last error stays visible to other
        ' routines.
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "VendorCredit Add Sub IIF Err=" & Ern & " " & Erd
        ' When MyTesting is set, Stop breaks into the debugger and Resume retries the line that
        ' failed.
        If MyTesting Then
            Stop
            Resume
        End If
        ' This error code and error 438 skip only the failing assignment, so the remaining header
        ' fields are still set.
        If Err.Number = -2147220725 Then Resume Next

        If Ern = 438 Then Resume Next
        ' All other errors are reported as critical with a Yes/No choice, then the function
        ' returns False.
        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

        Resume ErrExit
    End Function

    ''' <summary>
    ''' Adds one detail line to the vendor credit begun by VendorCreditAddSubIIF. It loads the item
    ''' from the detail row (sNdxAR into CommonM.Flds), flips the sign of the amount, and hands the
    ''' line to the shared purchase-line builder. Returns False if there is no open credit or if the
    ''' builder fails.
    ''' </summary>
    Public Function VendorCreditLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrHap
        Dim lCustStr As String
        pOutReason = ""


        CommonM.GetIfThere(Item, _
                     sNdxAR, _
                     pgmFInvItem, _
                     CommonM.Flds)

        CommonM.WhereAT = "BLASIIF, Enter "
        ' Guards against a detail line that arrives before any vendor credit header was started.
        ' The error is reported and the function returns False.
        If VendorCreditAdd Is Nothing Then
            CommonM.Msg = "Unable to do VendorCredit, VendorCredit add was not set Rec# =" & CommonM.InCnt
            DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & CommonM.InCnt & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
            Exit Function
        End If
        ' The sign flip is done only when the amount column exists.
        If sNdxAR(pgmfAMOUNT) > -1 Then
            ' The negated value is written back into the field array, so DoCommonPurchaseLineAdd
            ' reads it. For example, "-40" becomes 40 and is stored as "40.00", and "125.5" is
            ' stored as "-125.50".
            CommonM.D = -FixVal(CommonM.Flds(sNdxAR(pgmfAMOUNT)))
            CommonM.Flds(sNdxAR(pgmfAMOUNT)) = Format$(CommonM.D, "0.00")
        End If
        If Not DoCommonPurchaseLineAdd(VendorCreditAdd) Then Exit Function

        VendorCreditLineAddSubIIF = True
        CommonM.WhereAT = "BLASIIF, Exit " & VendorCreditLineAddSubIIF
ErrExit:
        fnDebug("Vendor Credit Line Add Sub IIF Exit " & VendorCreditLineAddSubIIF & " " & pOutReason)
        Exit Function
ErrHap:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "VendorCredit Line Add Sub err " & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ' Only this error code continues. Every other error is reported per record and the
        ' function returns False.
        If Ern = -2147220725 Then Resume Next

        CommonM.Msg = "Not able to process this trans rec#" & CommonM.InCnt & vbCrLf & pOutReason
        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CommonM.InCnt & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Resume ErrExit

    End Function
    ''' <summary>
    ''' Starts a bill from the transaction row and stores the request in BillAdd. It applies the
    ''' same default-vendor rule as the vendor credit and normalizes spacing around colons in the
    ''' name. It also sets the due date, terms and memo, copies the document number to both
    ''' RefNumber and InvNo, and sets the AP account.
    ''' </summary>
    Public Function BillAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrHap
        Dim lCustStr As String
        Dim lDueDateStr As String

        QBOpen()


        If RequestMsgSet Is Nothing Then
            RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, 3, 0)
        End If

        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        BillAdd = RequestMsgSet.AppendBillAddRq

        QBSetValFlds(BillAdd.TxnDate, tNdxAR(pgmFDate))

        GetIfThere(lCustStr, _
             tNdxAR, _
             pgmFNAME, _
             TrnsFlds)

        'If I find one in FName it is mal-formed.  If they use VendorIfNeeded and a column heading becomes the vendor just put it in the vendor name
        If lCustStr = "" OrElse (FormSettings.txtVendorIfNeeded.Text <> "" AndAlso FormSettings.chkForceVendor.Checked) Then
            lCustStr = FormSettings.txtVendorIfNeeded.Text
            TheName = lCustStr
        End If
        ' Removes one space on each side of a colon in the hierarchical name, so "Acme : East"
        ' becomes "Acme:East". Runs of two or more spaces are reduced by only one space per side.
        lCustStr = Replace(Replace(lCustStr, " :", ":"), ": ", ":")


        ' This stuff always changes the name!
        QBSetVal(BillAdd.VendorRef.FullName, lCustStr)
        ' lCustStr is reused for the due date only after the vendor has already been set.
        GetIfThere(lCustStr, _
                     tNdxAR, _
                     pgmFDUEDATE, _
                     TrnsFlds)

        If lCustStr <> "" Then

            FixDate(lDueDateStr, lCustStr)


            QBSetVal(BillAdd.DueDate, lDueDateStr)
        End If


        QBSetValFldsFN(BillAdd.TermsRef, tNdxAR(pgmFTerms))
        QBSetValFlds(BillAdd.Memo, tNdxAR(pgmFMemo))

        ' RefNumber is set only when the document-number column exists and is non-empty. InvNo
        ' keeps that value in shared state after the call.
        If tNdxAR(pgmfDOCNUM) > -1 Then
            If Len(Flds(tNdxAR(pgmfDOCNUM))) > 0 Then
                QBSetVal(BillAdd.RefNumber, Flds(tNdxAR(pgmfDOCNUM)))
                InvNo = Flds(tNdxAR(pgmfDOCNUM))
            End If
        End If


        QBSetValFlds(BillAdd.APAccountRef.FullName, tNdxAR(pgmFAccnt))

        BillAddSubIIF = True
ErrExit:
        fnDebug("Bill Add Sub IIF exit " & BillAddSubIIF)

        Exit Function
ErrHap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bill Add Sub IIF Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        If Err.Number = -2147220725 Then Resume Next

        ' pOutReason is filled only for errors that are not skipped with Resume Next.
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume ErrExit
    End Function
    ''' <summary>
    ''' Starts an item receipt in ItemReceiptAdd. The vendor is taken directly from the name column,
    ''' with no default-vendor substitution and no colon normalization. Due date, memo and document
    ''' number are handled as they are for bills.
    ''' </summary>
    Public Function ItemReceiptAddSubIIF() As Boolean
        On Error GoTo ErrHap
        Dim lCustStr As String
        Dim lDueDateStr As String
        ItemReceiptAddSubIIF = False


        QBOpen()
        If RequestMsgSet Is Nothing Then
            RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, 3, 0)
        End If

        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        ItemReceiptAdd = RequestMsgSet.AppendItemReceiptAddRq

        QBSetValFlds(ItemReceiptAdd.TxnDate, tNdxAR(pgmFDate))
        QBSetValFlds(ItemReceiptAdd.VendorRef.FullName, tNdxAR(pgmFNAME))


        GetIfThere(lCustStr, _
                     tNdxAR, _
                     pgmFDUEDATE, _
                     TrnsFlds)

        If lCustStr <> "" Then

            FixDate(lDueDateStr, lCustStr)


            QBSetVal(ItemReceiptAdd.DueDate, lDueDateStr)
        End If

        QBSetValFlds(ItemReceiptAdd.Memo, tNdxAR(pgmFMemo))
        If tNdxAR(pgmfDOCNUM) > -1 Then
            If Len(Flds(tNdxAR(pgmfDOCNUM))) > 0 Then
                QBSetVal(ItemReceiptAdd.RefNumber, Flds(tNdxAR(pgmfDOCNUM)))
                InvNo = Flds(tNdxAR(pgmfDOCNUM))
            End If
        End If

        ItemReceiptAddSubIIF = True
ErrExit:
        fnDebug("Item Receipt Add Sub IIF Exit " & ItemReceiptAddSubIIF & " ")
        Exit Function
ErrHap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "ItemReceipt Add Sub IIF Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        If Err.Number = -2147220725 Then Resume Next

        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume ErrExit

    End Function



    ''' <summary>
    ''' Sets Item to pItem, or to the default item combo when pItem is empty. It then returns the
    ''' 1-based position of the item's type in SupQtyTypesAR, or a fallback code. ThisItemNdx caches
    ''' the matched item, and this function may set it.
    ''' </summary>
    Public Function CheckRegItem(ByRef pItem As String) As Short
        On Error GoTo ErrHap
        Dim lNdx As Integer
        Dim lItemNdx As Integer

        ' Remains the result if an error occurs before any other value is assigned.
        CheckRegItem = -8
        WhereAT = "Check Reg Item Enter " & pItem


        Dim lItemUcase As String
        lItemUcase = UCase(pItem)
        ' Reading the combo box is allowed to fail silently, which leaves Item unchanged.
        On Error Resume Next

        If Len(pItem) = 0 Then
            Item = frmMain.cboDefaultItem.Text
            lItemUcase = UCase(Item)
        Else
            Item = pItem
        End If
        On Error GoTo ErrHap

        lNdx = ThisItemNdx
        ' Path for an item that was already resolved. If IndexOf finds the type at position 2, the
        ' first pass of the loop matches and the function returns 3. If the type is not found, the
        ' loop scans from 0, stops at the first empty entry, and the function reaches -4 at the
        ' end.
        If ThisItemNdx > -1 Then
            lNdx = Array.IndexOf(SupQtyTypesAR, ItemXTypeOrirAR(ThisItemNdx))

            If lNdx < 0 Then
                lNdx = 0
            End If
            For lNdx = lNdx To UBound(SupQtyTypesAR)
                If Len(SupQtyTypesAR(lNdx)) = 0 Then Exit For

                If ItemXTypeOrirAR(ThisItemNdx) = SupQtyTypesAR(lNdx) Then
                    CheckRegItem = lNdx + 1
                    GoTo ErrExit
                End If
            Next
        Else
            'Default to first item added alphabetized list before default sent to us (not first added item)


            If ItemXndx = 0 Then

                CheckRegItem = 1
                GoTo ErrExit
            Else
                For lItemNdx = 0 To ItemXndx - 1
                    ' The comparison ignores case and uses the uppercase copy of pItem, or of the
                    ' default item when pItem is empty.
                    If lItemUcase = UCase(ItemXFNAR(lItemNdx)) Then
                        ' This match is cached in the shared ThisItemNdx, so later calls take the
                        ' resolved-item path above.
                        ThisItemNdx = lItemNdx
                        For lNdx = 0 To UBound(SupQtyTypesAR)
                            If Len(SupQtyTypesAR(lNdx)) = 0 Then Exit For


                            If ItemXTypeOrirAR(ThisItemNdx) = SupQtyTypesAR(lNdx) Then
                                CheckRegItem = lNdx + 1
                                GoTo ErrExit
                            End If
                        Next
                        Exit For
                    End If
                Next
            End If
            ' Reached when no name matches or when the matched item's type is not supported. For
            ' example, with 5 loaded items the function returns 6.
            CheckRegItem = ItemXndx + 1
            GoTo ErrExit

        End If
        CheckRegItem = -4

ErrExit:
        WhereAT = "Check Reg Item Enter " & CheckRegItem

        Exit Function
ErrHap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Item Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If

        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)

        Resume ErrExit
    End Function
    ''' <summary>
    ''' Builds an invoice request. It can first add the customer. OrderCommonIIF fills the common
    ''' header and DoTaxCodesOnTrns adds tax codes. The routine then sets the bill-to and ship-to
    ''' addresses and the print and e-mail flags. retB is the shared result of the error dialogs,
    ''' and a value of 2 means the user canceled.
    ''' </summary>
    Public Function InvoiceAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim lOk As Boolean

        Dim lLNTypeStr As String
        Dim lCustStr As String
        Dim lDueDateStr As String
        Dim lShipDateStr As String
        Dim lTitle As String
        Dim lTemplate As String


        Dim lXCountryInt As Integer
        With frmMain
            On Error GoTo ErrHap
            ' Resetting retB keeps a cancel left over from an earlier record from ending this one
            ' early.
            retB = 0
            pOutReason = ""
            fnDebug("Invoice add sub Entered TheName=" & TheName)

            QBOpen()
            ' The customer add runs before the shared message set is cleared and reused for the
            ' invoice. Its result is not checked.
            If .optAddEachCustomer.Checked Then
                CustomerAddSubIIF(pNdxAR)
            End If


            If RequestMsgSet Is Nothing Then
                RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, 3, 0)
            End If

            RequestMsgSet.ClearRequests()
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
            InvoiceAdd = RequestMsgSet.AppendInvoiceAddRq

            QBSetValT(InvoiceAdd.ARAccountRef.FullName, pgmFAccnt)
            If DoingQBOE = False Then
            End If
            ' If the header fails, the rest is skipped and the function returns False, whether or
            ' not the user canceled.
            If OrderCommonIIF(InvoiceAdd, pCFAR, pOutReason) = False Then
                If retB = MsgBoxResult.Cancel Then GoTo ErrExit
            Else


                ' A tax-code failure stops the invoice only when the user canceled. Otherwise the
                ' invoice continues without it.
                If DoTaxCodesOnTrns(InvoiceAdd, False, pOutReason) = False Then
                    If retB = MsgBoxResult.Cancel Then GoTo ErrExit
                End If

                DoTrnsAddr(InvoiceAdd.BillAddress, pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5)


                If frmMain.chkSetToPrint.Checked Then
                    lOk = True
                Else
                    lOk = False
                End If

                ' A "Y" in the print column (any case) can turn printing on, but it can never turn
                ' off the checkbox setting. For example, checkbox off plus "y" gives True.
                If pNdxAR(pgmFToPrint) > -1 Then
                    If UCase(pFlds(pNdxAR(pgmFToPrint))) = "Y" Then
                        lOk = True
                    End If
                End If
                InvoiceAdd.IsToBePrinted.SetValue(lOk)

                lOk = frmMain.chkSetToEmail.Checked
                ' The e-mail flag reads tNdxAR/Flds rather than pNdxAR/pFlds. As with printing,
                ' "Y" can only turn e-mail on.
                If tNdxAR(fToSend) > -1 Then
                    If UCase(Flds(tNdxAR(fToSend))) = "Y" Then
                        lOk = True
                    End If
                End If


                ' IsToBeEmailed is set only when DoingQBOE is False.
                If DoingQBOE = False Then
                    InvoiceAdd.IsToBeEmailed.SetValue(lOk)
                End If

                DoTrnsAddr(InvoiceAdd.ShipAddress, pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5)

                InvoiceAddSubIIF = True
            End If
ErrExit:
            fnDebug("Invoice Add Sub IIF Exit " & InvoiceAddSubIIF & " " & pOutReason, , False)
            Exit Function
ErrHap:
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Invoice Add sub err=" & Ern & " " & Erd

            If MyTesting Then
                ' In testing mode these two codes resume before Stop is reached.
                If Ern = -2147220725 Or Ern = 438 Then Resume Next
                Stop
                If Ern = -2147220725 Or Ern = 438 Then Resume Next
            End If


            Msg = "Error during Ivoice Add - cannot process this transactions. " & vbCrLf & vbCrLf & Msg

            If Ern = -2147220725 Or Ern = 438 Then Resume Next

            ' Yes continues, No terminates, and Cancel sets retB to 2. The cancel is then shown in
            ' lblMsg and the function returns False.
            DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, 1, True)


            If retB = MsgBoxResult.Cancel Then
                frmMain.lblMsg.Text = "Operation Canceled (IASI05097)"
            End If


            pOutReason = Msg

            Resume ErrExit
        End With
    End Function


End Module
