Imports IIFImporter2.qbTypes
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module CommonM

#Region "Log"

    ''' <summary>
    ''' Each value defaults to the current aIIFImporterM field and is replaced only by a non-empty
    ''' argument; pType picks the branch: list types, types containing METHOD, types not starting
    ''' with "T", or transactions read from the QuickBooks response.
    ''' </summary>
    Sub DoWriteLog(Optional ByVal pName As String = "", Optional ByVal pDate As String = "" _
                    , Optional ByVal pAmt As String = "", Optional ByVal pRefNo As String = "" _
                    , Optional ByVal pType As String = "TRNS" _
                    , Optional ByVal pID As String = "", Optional pRetObj As Object = Nothing, Optional pAdded As String = "Added")

        On Error GoTo ERRR
        Dim i As String : Dim n As String : Dim o As String : Dim x As String : Dim y As String
        Dim ck As String
        Dim ComingUp As String
        Dim sID As String

        Dim TrnsType As String = "TRNS "
        If pID <> "" Then sID = pID
        i = "TxnID"
        x = aIIFImporterM.TheName : If pName <> "" Then x = pName
        n = aIIFImporterM.TheAmt : If pAmt <> "" Then n = pAmt
        o = aIIFImporterM.TheDate : If pDate <> "" Then o = pDate
        y = aIIFImporterM.TheRefNo : If pRefNo <> "" Then y = pRefNo
        ' Default label shows the transaction in progress; each branch below may replace it.
        Dim p2 = " (" & aIIFImporterM.DoingTrns & ") "
        Select Case UCase(pType)
            Case "CUSTOMER", "VENDOR", "ITEM", "EMPLOYEE" _
                    , "CUSTOMER TYPE", "CLASS", "ACCOUNT", "SALESREP", "OTHERNAME", "TERMS"
                i = "ListID"
                p2 = ""
                TrnsType = pType

                ' Account and sales rep entries show their type as the label and keep whatever ID
                ' the caller passed; the other list types take their ListID from the returned
                ' object when none was given.
                If UCase(pType) = "ACCOUNT" _
                    OrElse UCase(pType) = "SALESREP" Then
                    p2 = pType
                Else
                    If i = "ListID" AndAlso pID = "" AndAlso pRetObj IsNot Nothing Then
                        pID = pRetObj.listid.getvalue()
                        sID = pID
                    End If
                End If

            Case Else

                If InStr(UCase(pType), "METHOD") > 0 Then
                    i = "ListID"

                    p2 = pType

                    TrnsType = pType
                Else

                    ' After an earlier failure the response is not touched again, so the line
                    ' keeps the default RefNo, name and amount and an empty ID unless pID was
                    ' given.
                    If r Then Exit Select

                    ' The test is case-sensitive, so only types beginning with an upper-case T,
                    ' such as the default "TRNS", reach the response lookup.
                    If Left(pType, 1) <> "T" Then
                        p2 = pType

                    Else
                        ' Without an explicit object the detail of the shared qbCommon.Response is
                        ' used, so the call must come after that response is set.
                        If pRetObj Is Nothing Then
                            If qbCommon.Response Is Nothing Then
                                fnDebug("Do Write Log Response is NOTHING ", , , , True)

                                Exit Select
                            Else
                                pRetObj = qbCommon.Response.Detail
                            End If
                        End If
                        Dim RetObj = pRetObj
                        If RetObj Is Nothing Then
                            fnDebug("Do Write Log Ret OBJ is NOTHING ")
                            Exit Select
                        End If

                        p2 = RetObj.Type.GetAsString 'InvoiceRet 
                        ' Drops the last three characters of the Ret type name, so "InvoiceRet"
                        ' becomes "(Invoice) "; the trimmed, upper-cased form "(INVOICE)" is what
                        ' the Select below matches.
                        p2 = "(" & Left(p2, Len(p2) - 3) & ") "
                        '(Invoice)
                        On Error Resume Next
                        QBGetVal(RetObj.RefNumber, y)
                        If sID = "" Then
                            sID = RetObj.TxnID.getValue() 'TxnID 
                        End If
                        QBGetVal(RetObj.TxnDate, o)

                        QBGetValFN(RetObj, x)
                        If x = "" Then
                            QBGetVal(RetObj.name, x)
                        End If
                        On Error GoTo ERRR


                        ' Falls back to the caller's name when neither the full-name nor the name
                        ' field gave one.
                        If x = "" Then x = pName

                        ' Each case stores the object in the qbCommon field for its type and picks
                        ' which field supplies the logged amount.
                        Select Case UCase(Trim(p2))

                            Case UCase("Invoice"), UCase("(Invoice)")

                                ' A modified invoice logs no subtotal or tax, so both strings are
                                ' empty and Val gives 0 for each.
                                If RetObj.type.getasstring.endswith("Mod") Then
                                    qbCommon.InvoiceMod = RetObj

                                    n = ""
                                    ck = ""
                                Else


                                    qbCommon.InvoiceRet = RetObj

                                    QBGetVal(qbCommon.InvoiceRet.Subtotal, n)
                                    QBGetVal(qbCommon.InvoiceRet.SalesTaxTotal, ck)
                                End If
                                ' Amount is subtotal plus sales tax, e.g. Subtotal "100.00" and
                                ' SalesTaxTotal "8.25" give D = 108.25, then formatted with
                                ' FormatAmt.
                                D = Val(n) + Val(ck)
                                n = VB6.Format(D, FormatAmt)

                            Case UCase(SalesReceiptC), UCase("(" & SalesReceiptC & ")")
                                qbCommon.SalesReceiptRet = RetObj

                                QBGetVal(qbCommon.SalesReceiptRet.Subtotal, n)
                                QBGetVal(qbCommon.SalesReceiptRet.SalesTaxTotal, ck)
                                D = Val(n) + Val(ck)
                                n = VB6.Format(D, FormatAmt)
                            Case UCase(SalesOrderC), UCase("(" & SalesOrderC & ")")
                                qbCommon.SalesOrderRet = RetObj

                                QBGetVal(qbCommon.SalesOrderRet.Subtotal, n)
                                QBGetVal(qbCommon.SalesOrderRet.SalesTaxTotal, ck)
                                D = Val(n) + Val(ck)
                                n = VB6.Format(D, FormatAmt)

                            Case UCase("Estimate"), UCase("(Estimate)")
                                qbCommon.EstimateRet = RetObj

                                QBGetVal(qbCommon.EstimateRet.Subtotal, n)
                                QBGetVal(qbCommon.EstimateRet.SalesTaxTotal, ck)
                                D = Val(n) + Val(ck)
                                n = VB6.Format(D, FormatAmt)

                            Case UCase(ReceivePaymentC), UCase("(" & ReceivePaymentC & ")")
                                qbCommon.ReceivePaymentRet = RetObj

                                QBGetVal(qbCommon.ReceivePaymentRet.TotalAmount, n)

                            Case UCase(BillC), UCase("(" & BillC & ")")


                                qbCommon.BillRet = RetObj

                                QBGetVal(qbCommon.BillRet.AmountDue, n)


                            Case UCase("ItemReceipt"), UCase("(" & "ItemReceipt" & ")")
                                qbCommon.ItemReceiptRet = RetObj

                                QBGetVal(qbCommon.ItemReceiptRet.TotalAmount, n)
                                ' Item receipts also leave their total as a number in
                                ' qbCommon.Amt.
                                qbCommon.Amt = Val(n)

                            Case UCase(CheckC), UCase("(" & CheckC & ")")
                                qbCommon.CheckRet = RetObj

                                QBGetVal(qbCommon.CheckRet.Amount, n)


                            Case UCase("JournalEntry"), UCase("(" & "JournalEntry" & ")")
                                qbCommon.JournalEntryRet = RetObj

                                n = ""
                            Case "BILLPAYMENTCHECK", "BILLPAYMENT", "(BILLPAYMENTCHECK)", "(BILLPAYMENT)"
                                qbCommon.BillPaymentCheckRet = RetObj
                                QBGetVal(qbCommon.BillPaymentCheckRet.Amount, n)

                            Case UCase("PurchaseOrder"), UCase("(" & "PurchaseOrder" & ")")
                                qbCommon.PurchaseOrderRet = RetObj

                                QBGetVal(qbCommon.PurchaseOrderRet.TotalAmount, n)

                            Case UCase("CreditCardCharge"), UCase("(" & "CreditCardCharge" & ")")
                                qbCommon.CreditCardChargeRet = RetObj

                                QBGetVal(qbCommon.CreditCardChargeRet.Amount, n)

                            Case UCase("Charge"), UCase("(" & "Charge" & ")")
                                qbCommon.ChargeRet = RetObj

                                QBGetVal(qbCommon.ChargeRet.Amount, n)

                            Case UCase("TimeTracking"), UCase("(" & "TimeTracking" & ")")

                                qbCommon.TimeTrackingRet = RetObj

                                QBGetValFN(qbCommon.TimeTrackingRet.EntityRef, x)

                                ' Time tracking and vendor credit always replace the ID with the
                                ' TxnID, even when the caller passed pID.
                                sID = RetObj.TxnID.getValue() 'TxnID
                            Case UCase(VendorCreditC),
                                UCase("VendorCredit"), UCase("(" & "VendorCredit" & ")"),
                                UCase("CREDIT")
                                qbCommon.VendorCreditRet = RetObj
                                QBGetValFN(qbCommon.VendorCreditRet.VendorRef, x)
                                sID = RetObj.TxnID.getValue() 'TxnID
                                ' Vendor credit uses CreditAmount only when no amount has been set
                                ' yet.
                                If n = "" Then
                                    n = qbCommon.VendorCreditRet.CreditAmount.GetAsString
                                End If

                            Case UCase("TransferInventory"), UCase("(" & "TransferInventory" & ")")
                                qbCommon.TransferInventoryRet = RetObj
                                sID = qbCommon.TransferInventoryRet.TxnID.GetValue

                            ' Other transaction types try a generic Amount property; any error is
                            ' ignored and the amount stays empty.
                            Case Else
                                n = ""
                                On Error Resume Next
                                QBGetVal(RetObj.Amount, n)
                                On Error GoTo ERRR

                        End Select
                    End If
                End If
        End Select

        ' For an invoice this gives "TRNS (Invoice)  Added  RefNo=1001, Name=X Amt=108.25", with
        ' two spaces around pAdded.
        ComingUp = TrnsType & p2 & " " & pAdded & "  RefNo=" & y & ", Name=" & x & " Amt=" & n


        Const Info = "INFO"
        ' Tab-separated fields: INFO, the working counter, the RefNo, the summary, five tabs, then
        ' the ID label ("TxnID" or "ListID") and the ID.
        Dim sLine As String = Info & vbTab & InCntWorkingOn & vbTab & y & vbTab & ComingUp & TS5 & i & "=" & vbTab & sID


        ' The name, amount, RefNo, label and date also go separately so WriteNew2Log has them
        ' apart from the assembled line.
        WriteNew2Log(sLine, , x, n, y, p2, o)
        Exit Sub
ERRR:
        ' The error is kept in the module's Ern and Erd fields as well as in Msg.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Write Log err=" & Ern & " " & Erd
        ' In testing mode execution halts in the debugger and Resume retries the failing
        ' statement.
        If MyTesting Then Stop : Resume
        ' Sets the flag that makes later calls skip reading responses for transactions.
        r = True
        fnDebug(Msg)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Starts a new copy of this program's executable and then closes the running one.
    ''' </summary>
    Sub RestartMe()
        ' Path is the running executable's, as the runtime gives it.
        Dim pAppPath = Application.ExecutablePath
        Dim Msg = "Restart Me " & pAppPath
        fnDebug(Msg)
        If LCase(Right(pAppPath, 4)) <> ".exe" Then pAppPath = pAppPath & ".exe"
        ' The new process is launched minimized with focus before CloseEnd runs, so it starts
        ' while this instance is still shutting down.
        Shell(pAppPath, vbMinimizedFocus)
        CloseEnd()
    End Sub

#End Region



End Module
