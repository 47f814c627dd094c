Imports Microsoft.VisualBasic.Constants
Imports Interop.QBFC13

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks to confirm, picks a log file, and reads every line containing TXNID into parallel
    ''' arrays of TxnID, RefNo, delete type, type text and amount. It shows the list for a second
    ''' confirmation and passes the arrays to TxnDelFromArraySub, then logs each non-zero response
    ''' status. pOutReason comes back as "Declined" or "Cancelled deletes" when the user stops, as
    ''' an error text after a runtime error, and otherwise as whatever TxnDelFromArraySub leaves in
    ''' it.
    ''' </summary>
    Private Function DoDeleteFromLog(Optional ByRef pOutReason As String = "") As Boolean
        Dim fn As Integer
        Dim ErCt As Integer
        Dim ErCtr As Integer
        Dim ArryCt As Integer
        Dim TxnRefNo() As String
        Dim StrTmp As String
        Dim sdt As String
        Dim sLogT As String
        Dim itemp As Integer
        Dim itemp1 As Integer
        Dim itemp2 As Integer
        ' entT, TxnRefNo, TxnDelType, TxnTmpType and TxnAmt are parallel arrays, and ErCt is the next
        ' free index shared by all five, so they must always be resized together.
        Dim entT() As String
        Dim TxnDelType() As ENTxnDelType
        Dim TxnTmpType() As String
        Dim TxnAmt() As String
        Dim a() As String
        Dim Strlne() As String
        Dim sFFN As String
        Dim bSet As Boolean
        StrTmp = ""
        sdt = ""
        Dim sA As String
        Dim sType As String
        Dim sAmt As String
        Dim sRefNo As String
        Dim s As String

        sA = ""
        sType = ""
        sAmt = ""
        sRefNo = ""
        s = ""

        fn = FreeFile()
        retB = MsgBox("Delete all TRANSACTIONS from the log file?", MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.No Then
            pOutReason = "Declined"
            GoTo NormExit
        End If
        ' The error handler is installed only after the first confirmation, so the declined path
        ' never reaches Errhand.
        On Error GoTo Errhand
        pOutReason = ""
        fnDebug("Do Delete From Log Enter ", 5, False, True, True)
        InCnt = 0
        lblMsg.Text = "Delete Transactions"
        B = False
        ' In testing mode a fixed log file is used and the browse dialog is skipped.
        If MyTesting = True Then
            Stop
            TheFFN = "L:\accnt\CustomerFiles\Fabrikam\Debug_20151103_123847.Log"
            B = True
        End If
        If B = False Then
            ' B is True only when DoBrowse returns a chosen file, whose path comes back in sFFN;
            ' otherwise nothing is read and the function falls through to NormExit.
            B = DoBrowse(ProdPath, "", sFFN, "All log (*.log)|*.log|All files (*.*)|*.*", 1)
            TheFFN = sFFN
        End If
        Msg = ""
        If B = True Then
            lblMsg.Text = "Delete Transactions - reading " & TheFFN
            lblMsg.Refresh()
            FileOpen(fn, TheFFN, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            Do While Not EOF(fn)
                InCnt = InCnt + 1
                sRefNo = ""
                sType = ""
                sAmt = ""
                ' Lines are upper-cased and trimmed first, so every match below compares against
                ' upper-case tokens such as "TXNID=", "ADDED", "TRNS", "REFNO=" and "AMT=".
                StrTmp = UCase(Trim(LineInput(fn)))
                If StrTmp <> "" Then

                    If StrTmp.Contains("TXNID") Then
                        ' The arrays are created on the first TXNID line with upper bound 500 (501
                        ' slots).
                        If entT Is Nothing Then
                            ReDim entT(ErCt + 500)
                            ReDim TxnRefNo(ErCt + 500)
                            ReDim TxnDelType(ErCt + 500)
                            ReDim TxnTmpType(ErCt + 500)
                            ReDim TxnAmt(ErCt + 500)
                        End If
                        ' They grow by 500 once ErCt reaches the last index; for example, at
                        ' length 501, ErCt = 500 triggers a ReDim to upper bound 1000.
                        If ErCt >= entT.Length - 1 Then
                            ReDim Preserve entT(ErCt + 500)
                            ReDim Preserve TxnRefNo(ErCt + 500)
                            ReDim Preserve TxnDelType(ErCt + 500)
                            ReDim Preserve TxnTmpType(ErCt + 500)
                            ReDim Preserve TxnAmt(ErCt + 500)
                        End If
                        ' Fields are tab-separated, and the ID is the field after a field that is
                        ' exactly "TXNID=". Anything after its first space is dropped, so "80-1234
                        ' X" becomes "80-1234".
                        a = Split(StrTmp, vbTab)
                        For ArryCt = 0 To a.Length - 1
                            s = a(ArryCt)
                            If s = "TXNID=" Then
                                TxnID = a(ArryCt + 1)
                                itemp = TxnID.IndexOf(" ")
                                If itemp > 0 Then
                                    TxnID = Trim(Strings.Left(TxnID, itemp))
                                End If
                            ElseIf s.Contains("ADDED") Then
                                ' Runs of three and then two spaces collapse to one, so splitting
                                ' on a single space yields words rather than empty entries.
                                sA = Replace(Replace(s, "   ", " "), "  ", " ")
                                Strlne = sA.Split(" "c)
                                For itemp1 = 0 To Strlne.Length - 1
                                    bSet = True
                                    ' The word after TRNS is the transaction type; surrounding
                                    ' parentheses are removed, so "(INVOICE)" becomes "INVOICE".
                                    If Strlne(itemp1) = "TRNS" Then
                                        sType = Strlne(itemp1 + 1)
                                        If sType.StartsWith("(") AndAlso sType.EndsWith(")") Then
                                            sType = Mid(sType, 2, Len(sType) - 2)
                                        End If
                                    ElseIf Strlne(itemp1).StartsWith("REFNO=") Then
                                        sRefNo = Mid(Strlne(itemp1), 7)
                                        itemp = sRefNo.IndexOf(",")
                                        itemp2 = sRefNo.IndexOf(" ")
                                        If itemp2 < itemp AndAlso itemp2 > 0 Then
                                            itemp = itemp2
                                        End If
                                        If itemp < 0 Then
                                            itemp = Len(sRefNo)
                                        End If
                                        sRefNo = Trim(Strings.Left(sRefNo, itemp))
                                    ElseIf Strlne(itemp1).StartsWith("AMT=") Then
                                        sAmt = Trim(Mid(Strlne(itemp1), 5))
                                        itemp = itemp
                                    End If
                                Next
                            End If
                        Next
                        ' A TxnID already in entT is skipped. Otherwise it is written at ErCt, and
                        ' if its RefNo was seen before, the earlier entry's TxnID is replaced by
                        ' this one and ErCt does not advance.
                        itemp = Array.IndexOf(entT, TxnID) 'Array.IndexOf(SrchArray, SrchValue)
                        If itemp > -1 Then
                            itemp = itemp
                        Else
                            entT(ErCt) = TxnID
                            itemp = Array.IndexOf(TxnRefNo, sRefNo) 'Array.IndexOf(SrchArray, SrchValue)
                            If itemp > -1 Then
                                itemp = itemp
                                entT(itemp) = TxnID
                            Else
                                TxnRefNo(ErCt) = sRefNo
                                TxnTmpType(ErCt) = sType
                                ' The type text picks the delete type, with both joined and spaced
                                ' spellings accepted. An unmatched type leaves the enum at its
                                ' default, but the entry is still stored and counted, and its text
                                ' and line number (InCnt) are added to Msg.
                                Select Case sType
                                    Case "INVOICE"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtInvoice
                                    Case "SALESRECEIPT", "SALES RECEIPT"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtSalesReceipt
                                    Case "SALESORDER", "SALES ORDER"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtSalesOrder
                                    Case "ESTIMATE"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtEstimate
                                    Case "CHARGE"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtCharge
                                    Case "BILL"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtBill
                                    Case "PURHCHASE ORDER", "PURHCHASEORDER"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtPurchaseOrder
                                    Case "CHECK"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtCheck
                                    Case "JOURNALENTRY", "JOURNAL ENTRY"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtJournalEntry
                                    Case "BILLPAYMENTCHECK", "BILL PAYMENT CHECK", "BILLPAYMENT CHECK"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtBillPaymentCheck
                                    Case "BILLPAYMENTCREDITCARD", "BILL PAYMENT CREDITCARD", "BILL PAYMENT CREDIT CARD"
                                        TxnDelType(ErCt) = ENTxnDelType.tdtBillPaymentCreditCard
                                    Case Else
                                        itemp = itemp
                                        Msg = Msg & sType & " (" & InCnt & ") "
                                End Select
                                TxnAmt(ErCt) = sAmt
                                ErCt = ErCt + 1
                                If MyTesting = True Then
                                    itemp = itemp
                                    If ErCt > 4 Then
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Loop
            ' The unknown-type list is cut to 700 characters for the prompt, while the full Msg
            ' goes to the log text.
            If Msg <> "" Then
                Msg = "The following transaction types (record #) are not known and will not be deleted. Continue? " & vbCrLf & Msg
                StrTmp = Msg
                If StrTmp.Length > 700 Then
                    StrTmp = Strings.Left(StrTmp, 700) & vbCrLf & "...more"
                End If
                DoErrorsNoReturn(StrTmp, "INFO" & vbTab & vbTab & vbTab & Msg, "", MsgBoxStyle.YesNo, -4, True, False, True, True)
                If retB <> MsgBoxResult.Yes Then
                    pOutReason = "Cancelled deletes"
                    lblMsg.Text = pOutReason
                    GoTo NormExit
                End If
            End If
            ' fn is zeroed after closing so NormExit does not close the same file number again.
            If fn > 0 Then
                FileClose(fn)
                fn = 0
            End If
            lblMsg.Text = "Delete Transactions - reading complete count=" & ErCt & " file=" & TheFFN
            lblMsg.Refresh()

            ' All five arrays are shrunk to upper bound ErCt together, keeping one index per
            ' transaction across them.
            If Not entT Is Nothing Then
                ReDim Preserve entT(ErCt)
                ReDim Preserve TxnRefNo(ErCt)
                ReDim Preserve TxnDelType(ErCt)
                ReDim Preserve TxnTmpType(ErCt)
                ReDim Preserve TxnAmt(ErCt)
                sLogT = ""
                ' This builds one tab-separated row per index in the order RefNo, Type, Amt,
                ' TxnID, matching the header written with it.
                For itemp = 0 To entT.Length - 1
                    sLogT = sLogT & TxnRefNo(itemp) & vbTab & TxnTmpType(itemp) & vbTab & TxnAmt(itemp) & vbTab & entT(itemp) & vbCrLf ' RefNo,Type,Amt,TxnID
                Next
                WriteLog("INFO" & vbTab & vbTab & vbTab & "Transactions to be deleted " & vbCrLf & Replace("RefNo,Type,Amt,TxnID", ",", vbTab) & vbCrLf & sLogT, False, False, "", "", "", "", "", "")

                Msg = "There are " & ErCt & " transactions to be deleted. Do delete?" & vbCrLf & vbCrLf & "You can check the latest err log from the Help, See log to see the reference numbers"
                ' The error log is closed while the confirmation is shown and reopened in APPEND
                ' mode afterwards.
                CloseErrLog()
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "", MsgBoxStyle.YesNo, -4, True, False, True, True)
                OpenErrLog("APPEND", True, True, "")
                If retB <> MsgBoxResult.Yes Then
                    pOutReason = "Cancelled deletes"
                    lblMsg.Text = pOutReason
                ElseIf Not TxnDelFromArraySub(CType(-1, ENTxnDelType), entT, TxnDelType, pOutReason) Then
                    itemp = itemp

                    sLogT = ""
                    For itemp = 0 To ResponseMsgSetD.ResponseList.Count - 1

                        Response = ResponseMsgSetD.ResponseList.GetAt(itemp)
                        StatusCode = Response.StatusCode
                        StatusMessage = Response.StatusMessage
                        If StatusCode <> 0 Then
                            ErCtr = ErCtr + 1

                            sLogT = sLogT & TxnRefNo(itemp) & vbTab & TxnTmpType(itemp) & vbTab & StatusCode & StatusMessage & vbTab & TxnAmt(itemp) & vbTab & entT(itemp)
                        End If
                    Next
                    WriteLog("INFO" & vbTab & vbTab & vbTab & "Transactions that failed " & vbCrLf & Replace("RefNo,Type,Error,Amt,TxnID", ",", vbTab) & vbCrLf & sLogT, False, False, "", "", "", "", "", "")

                    ' This walks the same responses again, counting non-zero statuses into ErCtr
                    ' and appending them to sLogT with line breaks.
                    For itemp = 0 To ResponseMsgSetD.ResponseList.Count - 1
                        Response = ResponseMsgSetD.ResponseList.GetAt(itemp)
                        StatusCode = Response.StatusCode
                        StatusMessage = Response.StatusMessage
                        If StatusCode <> 0 Then
                            ErCtr = ErCtr + 1
                            sLogT = sLogT & TxnRefNo(itemp) & vbTab & TxnTmpType(itemp) & vbTab & StatusCode & StatusMessage & vbTab & TxnAmt(itemp) & vbTab & entT(itemp) & vbCrLf ' RefNo,Type,Error,Amt,TxnID
                        End If
                    Next
                Else
                    itemp = itemp
                    If ErCtr > 0 Then
                        MsgBox("There were " & ErCtr & " in the deletions from a total of " & entT.Length & vbCrLf & vbCrLf & "See log for details")
                    End If
                End If
            End If
        Else
            itemp = itemp
        End If
' Every exit path, including declines, cancellations and errors, ends here; the input file is
' closed if fn still holds a number.
NormExit:
        If fn > 0 Then
            FileClose(fn)
        End If
        fnDebug("Do Delete From Log Exit " & DoDeleteFromLog & " " & pOutReason, 5, False, True, True)

        Exit Function
' The handler records the error number and description in pOutReason. In testing mode it stops and
' Resume retries the failing statement. Otherwise it reports a CRITICAL entry that includes InCnt,
' the line count reached, and resumes at NormExit so the file is closed.
Errhand:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Delete From Log Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCnt & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, True)
        Resume NormExit
    End Function

    Private Sub ToolStripMenuDeleteTrns_Click(sender As Object, e As EventArgs) Handles ToolStripMenuDeleteTrns.Click
        DoDeleteTRNS("")
    End Sub

End Class
