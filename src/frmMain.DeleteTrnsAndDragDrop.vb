Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports DateTime = System.DateTime
Imports Microsoft.Win32

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when at least one invoice from the chosen file was matched and a delete
    ''' request was sent, even if some deletes then fail. It reads the file, finds the invoice
    ''' document numbers, shows them for confirmation, looks up their transaction IDs, then deletes
    ''' them. pOutReason is left empty when the user cancels the file dialog and holds "Cancelled"
    ''' or an error text otherwise.
    ''' </summary>
    Private Function DoDeleteTRNS(Optional ByRef pOutReason As String = "") As Boolean
        Dim uFnm As String = ""
        Dim ErrMsg As String = ""
        Dim Ans As String = ""
        Dim i As Integer
        Dim UBI As Integer
        Dim j As Integer
        Dim DocNum() As String
        Dim RefNo() As String
        Dim Name() As String
        Dim Type() As String
        Dim TxnID() As String
        Dim Amounts() As Double
        Dim tmp As Integer
        Dim MAcct() As String
        Dim MGroup() As String
        ' CRLF is the default line break; the checks below switch it to CR or LF only when the
        ' file has no CRLF at all.
        Dim uDlm As String = vbCrLf
        Dim AllTypes() As Interop.QBFC13.ENTxnDelType
        Dim FileData As String = ""
        Dim DtlI As Integer = 0
        Dim DoNotExport() As Integer
        Dim TabI3 As Integer
        Dim CommaI As Integer
        Dim ErrCnt As Integer
        Dim DetailType As String

        ' Any runtime error jumps to ErrHand, which reports it and resumes at Finished, so the
        ' controls are always re-enabled.
        On Error GoTo ErrHand
        bStop = False
        pOutReason = ""

        Call fnDebug("Do Delete From IIF File Enter ", 5, False, True, True)
        InCnt = 0
        lblMsg.Text = "Delete Transactions from IIF file"
        lblMsg.Refresh()
        B = False
        If MyTesting Then Stop
        If B = False Then
            B = DoBrowse(ProdPath, "", uFnm, "All IIF files (*.IIF)|*.IIF|All files (*.*)|*.*", 1)
            TheFFN = uFnm
            ' Cancelling the file dialog ends here with a False result and an empty reason.
            If B = False OrElse uFnm = "" Then GoTo Finished
        End If

        Msg = ""
        If B = True Then
            lblMsg.Text = "Delete Transactions from IIF - reading " & TheFFN
            lblMsg.Refresh()
            FileData = My.Computer.FileSystem.ReadAllText(TheFFN)
            ReDim Flds(0 To 200)
            TrnsRecDoingPtr = 0
            Call SetCtls(False)
            UBI = InStr(FileData, vbCrLf)
            i = InStr(FileData, vbCr)
            j = InStr(FileData, vbLf)
            ' Example: a file holding "A" & vbCr & "B" has no CRLF (UBI=0), a CR at 2 (i=2) and no
            ' LF (j=0), so lines are split on CR. A file with both lone CRs and lone LFs but no
            ' CRLF keeps the CRLF default.
            If UBI = 0 Then
                If i > 0 Then
                    If j = 0 Then
                        uDlm = vbCr
                    End If
                Else
                    If UBI = 0 Then
                        If i = 0 Then
                            If j > 0 Then
                                uDlm = vbLf
                            End If
                        End If
                    End If
                End If
            End If

            ' Holds the column position of each header name: 0 TRNSTYPE, 1 NAME, 2 DOCNUM, 3
            ' AMOUNT, 4 TOPRINT, 5 TOEMAIL. -3 means no header row has been seen yet.
            ReDim DoNotExport(0 To 15) 'in vb DoNotExport has to have the 0 to x part ' redimmed for VB
            For j = 0 To 15
                DoNotExport(j) = -3
            Next

            TrnsRecsAR = Split(FileData, uDlm)
            UBI = UBound(TrnsRecsAR)
            ' Every per-invoice array is sized to the line count, an upper bound, since each line
            ' adds at most one entry.
            ReDim DocNum(0 To UBI)
            ReDim RefNo(0 To UBI)
            ReDim Name(0 To UBI)
            ReDim Type(0 To UBI)
            ReDim Amounts(0 To UBI)
            ReDim AllTypes(0 To UBI)
            ReDim MAcct(0 To UBI)
            ReDim MGroup(0 To UBI)
            ReDim TxnID(0 To UBI)
            Msg = "" 'will accumulate error msgs here
            DoEvents()

            Dim PrevDocNum As String = ""
            '############
            If bStop = True Then
                bStopIgnore = False
                GoTo Finished
            End If
            '############
            For InCnt = 0 To UBound(TrnsRecsAR)
                ' The trimmed copy is only used for the blank-line test and delimiter detection;
                ' ParseIt gets the raw line.
                uFnm = Trim(TrnsRecsAR(InCnt))

                If uFnm = "" Then GoTo NextLine
                If uFnm.StartsWith(Chr(34)) AndAlso uFnm.EndsWith(Chr(34)) Then
                    uFnm = Mid(uFnm, 2, Len(uFnm) - 2)
                End If
                ' One-based record number reported in the error list.
                InCntWorkingOn = InCnt + 1

                ' The delimiter is chosen once, from the first non-blank line: a tab found after
                ' the first character selects tab, anything else selects comma.
                If ParsingDlm = "" Then
                    ''.10-25-06
                    TabI3 = uFnm.IndexOf(vbTab)
                    CommaI = uFnm.IndexOf(",")
                    If TabI3 > 0 Then
                        ParsingDlm = vbTab
                    Else
                        ParsingDlm = ","
                    End If
                    ''.10-25-06 end
                End If
                Call ParseIt(TrnsRecsAR(InCnt), Flds, ParsingDlm, True, 30, True, 0)
                For i = 0 To iFlds
                    ' A quoted field loses its outer quotes and doubled quotes collapse, so "a""b"
                    ' with its outer quotes becomes a"b.
                    If Flds(i).StartsWith(Chr(34)) AndAlso Flds(i).EndsWith(Chr(34)) Then
                        Flds(i) = Replace(Mid(Flds(i), 2, Len(Flds(i)) - 2), Chr(34) & Chr(34), Chr(34))
                    End If
                Next
                DoEvents()
                '############
                If bStop = True Then
                    bStopIgnore = False
                    GoTo Finished
                End If
                '############
                If Flds(0) = "!TRNS" Then
                    HdrFlds = VB6.CopyArray(Flds)
                    DoNotExport(0) = Array.IndexOf(HdrFlds, "TRNSTYPE")
                    DoNotExport(1) = Array.IndexOf(HdrFlds, "NAME")
                    DoNotExport(2) = Array.IndexOf(HdrFlds, "DOCNUM")
                    DoNotExport(3) = Array.IndexOf(HdrFlds, "AMOUNT")
                    DoNotExport(5) = Array.IndexOf(HdrFlds, "TOEMAIL")
                    DoNotExport(4) = Array.IndexOf(HdrFlds, "TOPRINT") 'this is so I can tell it to the user
                    If DoNotExport(0) < 0 OrElse DoNotExport(2) < 0 Then
                        pOutReason = "TrnsType and DOCNUM are required "
                        lblMsg.Text = pOutReason
                        GoTo Finished
                    End If
                ElseIf Flds(0) = "TRNS" Then
                    ' Rows with a blank document number, or the same number as the last accepted
                    ' invoice row, are skipped. Only consecutive repeats collapse: 101, 101, 102,
                    ' 101 yields 101, 102, 101.
                    If Trim(Flds(DoNotExport(2))) = "" OrElse PrevDocNum = Flds(DoNotExport(2)) Then GoTo NextLine
                    ''.11-29-06
                    If Flds(DoNotExport(0)) = "INVOICE" Then
                        AllTypes(tmp) = Interop.QBFC13.ENTxnDelType.tdtInvoice
                    Else
                        ErrCnt += 1
                        Msg = Msg & Flds(DoNotExport(0)) & vbTab & Flds(DoNotExport(2)) & vbTab & If(DoNotExport(1) > -1, Flds(DoNotExport(1)), "") & vbTab & InCntWorkingOn & vbCrLf
                        GoTo NextLine
                    End If
                    If DoNotExport(1) > -1 Then
                        TheName = Flds(DoNotExport(1))
                        Name(tmp) = TheName
                    End If
                    If DoNotExport(2) > -1 Then
                        DocNum(tmp) = Flds(DoNotExport(2))
                    End If
                    If DoNotExport(3) > -1 Then
                        Amounts(tmp) = Val(Flds(DoNotExport(3)))
                    End If
                    Type(tmp) = Flds(DoNotExport(0))

                    ' tmp is both the count of accepted invoices and the next free slot.
                    tmp += 1
                    PrevDocNum = Flds(DoNotExport(2))
                End If
NextLine:
            Next
            '############
            ReDim Preserve DocNum(0 To tmp)
            ReDim Preserve Name(0 To tmp)
            ReDim Preserve Type(0 To tmp)
            ReDim Preserve Amounts(0 To tmp)
            ReDim Preserve AllTypes(0 To tmp)

7000:
            ' The dialog text is cut to 700 characters plus "...more" while the full list goes in
            ' the second argument. The answer is read back from retB, and anything but Yes
            ' cancels.
            If Msg <> "" OrElse ErrCnt > 0 Then
                Msg = "The follow had errors" & vbCrLf & Replace("Type,DocNum,Name,Record#", ",", vbTab) & vbCrLf & Msg
                ErrMsg = Msg
                If Len(ErrMsg) > 700 Then
                    ErrMsg = VB.Left(ErrMsg, 700) & "...more"
                End If
MsgBox4:
                Call SetCtls(True)
                Call DoErrorsNoReturn(ErrMsg, "INFO" & vbTab & vbTab & vbTab & Msg, "Continue with deletions?", MsgBoxStyle.YesNo, -9, True, False, True, True)
                If retB <> vbYes Then
                    pOutReason = "Cancelled"
                    GoTo Finished
                End If
            End If
FoundHdr:
            ' Controls are disabled again for the listing, query and delete steps.
            Call SetCtls(False)
            Ans = ""
            For j = 0 To -1 + tmp
                Ans = Ans & DocNum(j) & vbTab & Name(j) & vbTab & Type(j) & vbTab & Format(Amounts(j), FormatAmt) & vbCrLf
            Next
            Msg = "The Following were in the file and about to be deleted" & vbCrLf & Replace("DocNum,Name,Type,Amt", ",", vbTab) & vbCrLf & Ans
            ErrMsg = Msg
            If Len(ErrMsg) > 700 Then
                ErrMsg = VB.Left(ErrMsg, 700) & "...more"
            End If

            Call DoErrorsNoReturn(ErrMsg, "INFO" & vbTab & vbTab & vbTab & Msg, "Continue with deletions?", MsgBoxStyle.YesNo, -9, True, False, True, True)
            If retB <> vbYes Then
                pOutReason = "Cancelled"
                GoTo Finished
            End If
            lblMsg.Text = "Query Transactions for QuickBooks"
            lblMsg.Refresh()
            DoEvents()
            If bStop = True Then
                bStopIgnore = False
                GoTo Finished
            End If
            ' The collected document numbers go to the invoice query, whose responses are read
            ' back from qbCommon.ResponseMsgSetQ.
            Call qbCommon.InvoiceQuerySub("", "", True, "", "", True, "", "", "", "", "", Interop.QBFC13.ENPaidStatus.psAll, Nothing, False, True, 500, False, "", "", False, DocNum, "")

            lblMsg.Text = "Query Transactions for QuickBooks Complete"
            lblMsg.Refresh()
            Msg = ""

            If qbCommon.ResponseMsgSetQ IsNot Nothing Then
                If qbCommon.ResponseMsgSetQ.ResponseList IsNot Nothing Then
                    ' Each response holds a list of returned invoices. TxnID and RefNo are filled
                    ' in parallel at DtlI, so the same index refers to the same invoice in both.
                    For i = 0 To qbCommon.ResponseMsgSetQ.ResponseList.Count - 1  'loop through all responses
                        DoEvents()
                        If bStop = True Then
                            bStopIgnore = False
                            GoTo Finished
                        End If
                        qbCommon.Response = qbCommon.ResponseMsgSetQ.ResponseList.GetAt(i)
                        qbCommon.StatusCode = qbCommon.Response.StatusCode
                        qbCommon.StatusMessage = qbCommon.Response.StatusMessage
                        qbCommon.StatusSeverity = qbCommon.Response.StatusSeverity
                        If qbCommon.StatusCode = 0 Then
                            DetailType = qbCommon.Response.Detail.Type.GetAsString
                        End If

                        'we start with an IQBBase pointer in the response detail; also ENResponseType lets us know what kind of data object to expect
                        If qbCommon.Response.Detail Is Nothing Then Continue For
                        qbCommon.InvoiceRetList = CType(qbCommon.Response.Detail, Interop.QBFC13.IInvoiceRetList)
                        For j = 0 To qbCommon.InvoiceRetList.Count - 1

                            qbCommon.InvoiceRet = qbCommon.InvoiceRetList.GetAt(j)
                            DetailType = qbCommon.Response.Detail.Type.GetAsString

                            ' Only invoice details are recorded; DtlI counts the matched invoices.
                            If DetailType.StartsWith("Invoice") Then
                                qbCommon.InvoiceRet = qbCommon.Response.Detail.GetAt(j)   'cast the item as the expected object; in this case IInvoiceRet
                                Call qbCommon.QBGetVal(qbCommon.InvoiceRet.RefNumber, TheRefNo, False, False, False, False)
                                TxnID(DtlI) = qbCommon.InvoiceRet.TxnID.GetValue
                                RefNo(DtlI) = TheRefNo
                                DtlI += 1
                            End If
                        Next
                    Next
                End If

CommonFinished:
                DoEvents()
                If bStop = True Then
                    bStopIgnore = False
                    GoTo Finished
                End If

NoMoreRecs:
                'have collected what we want so now send the delete
                Msg = ""
                ' With no matches nothing is deleted, and the function returns False with no
                ' message.
                If DtlI > 0 Then
                    '#######################
                    If qbCommon.TxnDelFromArraySub(Interop.QBFC13.ENTxnDelType.tdtInvoice, TxnID, Nothing, pOutReason) = False Then
                        '#######################
                        For i = 0 To qbCommon.ResponseMsgSetD.ResponseList.Count - 1  'loop through all responses
                            qbCommon.Response = qbCommon.ResponseMsgSetD.ResponseList.GetAt(i)
                            qbCommon.StatusCode = qbCommon.Response.StatusCode
                            qbCommon.StatusMessage = qbCommon.Response.StatusMessage
                            If qbCommon.StatusCode <> 0 Then
                                ErrCnt += 1
                                Msg = Msg & RefNo(i) & vbTab & qbCommon.StatusCode & " " & qbCommon.StatusMessage & vbTab & TxnID(i) & vbCrLf
                            End If
                        Next
                        If Msg <> "" Then
                            Msg = "The follow errors occurred for these TxnIds" & vbCrLf & Replace("RefNo,Error,TxnId", ",", vbTab) & vbCrLf & Msg
                            ErrMsg = Msg
                            ' The failure dialog is capped at 500 characters, with the full text
                            ' in the second argument.
                            If Len(ErrMsg) > 500 Then
                                ErrMsg = VB.Left(ErrMsg, 500) & "...more"
                            End If
MsgBox6:
                            Call DoErrorsNoReturn(ErrMsg, "INFO" & vbTab & vbTab & vbTab & Msg, "", MsgBoxStyle.OkCancel, -4, True, False, True, True)
                        End If

                    End If
                    ' ErrCnt here totals the skipped non-invoice rows plus the failed deletes.
                    lblMsg.Text = "Deletions complete total count=" & DtlI & " Error cnt=" & ErrCnt
                    DoDeleteTRNS = True

                End If
            End If
        End If

' Every exit, including the error path, re-enables the controls and logs the result and reason.
Finished:
        Call SetCtls(True)
        Call fnDebug("Do Delete From Log Exit " & DoDeleteTRNS & " " & pOutReason, 5, False, True, True)
        Exit Function

' The reason is built from the error number and description; after the dialog, control resumes at
' Finished, so the result stays False unless it was already set.
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Delete From Log Err=" & Ern & " " & Erd
        ' In testing mode execution stops and Resume retries the failing statement.
        If MyTesting Then Stop : Resume
        Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCnt & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, True)
        Resume Finished
    End Function
    ''' <summary>
    ''' After the user confirms, the error log is closed first so its files can be collected. The
    ''' download address is then opened with ShellExecute, and the return value is stored in retB.
    ''' </summary>
    Private Sub TroubleShootingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TroubleShootingToolStripMenuItem.Click
        Dim TheUrl As String = "https://www.LorveTor.com/Downloads/TroubleShooting.exe"
        retB = MsgBox("Download LorveTor's TroubleShooting program to gather troubleshooting files?" & vbCrLf & vbCrLf & TheUrl, MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.Yes Then
            CloseErrLog()
            Call MsgBox("Please Download, run and follow the directions by the numbers." & vbCrLf & "Please make sure the date/time range covers the date/times in question" & vbCrLf & "Close this program so all the files are available")
            retB = ShellExecute(0, Nothing, TheUrl, Nothing, LorveTorPath, SW_SHOWNORMAL)
        End If
    End Sub
    ''' <summary>
    ''' Blank input is allowed. Non-numeric or negative input shows a message and sets Cancel, which
    ''' keeps focus in the box. Decimal input is rounded, so "3.7" passes as 4. Validation is
    ''' skipped until MainComplete is set.
    ''' </summary>
    Private Sub txtResumeRecNo_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtResumeRecNo.Validating
        ' Cancel is copied locally and written back at EventExitSub, so every path sets the event
        ' result.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim Number As Integer
        If MainComplete = False Then GoTo EventExitSub
        txtResumeRecNo.Text = Trim(txtResumeRecNo.Text)
        If txtResumeRecNo.Text = "" Then GoTo EventExitSub
        If Not IsNumeric(txtResumeRecNo.Text) Then
            Call MyMsgBox("Not numeric", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            Cancel = True
        Else
            Number = CInt(Val(txtResumeRecNo.Text))
            If Number < 0 Then Call MyMsgBox("Invalid - must be positive", MsgBoxStyle.OkOnly, "", Nothing, Nothing) : Cancel = True
        End If
EventExitSub:
        eventArgs.Cancel = Cancel
    End Sub
    ''' <summary>
    ''' The dropped data is handed to DoFileDrop, and the controls are re-enabled afterwards.
    ''' </summary>
    Private Sub frmMain_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim Ans As String = ""
        Call DoFileDrop(e, Ans)
        Call SetCtls(True)
    End Sub
End Class
