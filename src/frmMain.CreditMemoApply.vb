Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Scripting
Imports QBFC13Lib
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the fixed-range credit memo apply. It queries credit memos, and for each one with
    ''' credit remaining it fills shared field arrays with a PAYMENT row. It then calls
    ''' DoReceivePayments to build the request and EndTrnsAddSub to send it. Each memo's outcome
    ''' goes to the log through WriteErr as one tab-separated line.
    ''' </summary>
    Private Sub cmdSpecial_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSpecial.Click
        ';
        '07/25/2013
        Dim ItemCnt As Integer
        Dim vItem As Integer

        Dim sdate, edate As String
        Dim TheCnt, TheCntMax As Integer

        Dim theCustomerID, theARAccount, TheClassName As String
        Dim TheCustID As String

        sdate = "01/01/1980"

        sdate = "01/01/1980"

        ' The last assignments decide the range, so the InputBox prompts below only run if these
        ' values are empty.
        sdate = "01/01/2007"
        edate = "12/31/2008"

        If sdate = "" Then
            sdate = InputBox("Enter Start Date", , "08/19/2008")
        End If
        If edate = "" Then
            edate = InputBox("Enter Start Date", , "08/19/2008")
        End If

        ' Answering No exits before SetCtls(False), so no controls are disabled, no flags are set
        ' and no log is opened.
        retB = MsgBox("Special Dates " & sdate & " to " & edate, MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.No Then Exit Sub
        Call SetCtls(False)

        ' These flags and the apply-by-amount option are set once before the loop, so they hold
        ' for every DoReceivePayments call. DoingCMAppliesBol is cleared again at the end.
        ItIsApplyingCreditsOnly = True
        Me.optRPApplyByAmt.Checked = True

        DoingCMAppliesBol = True

        Pth = Me.labIIFFolder.Text
        ' Opens the output log tagged Special before any WriteErr call in the loop.
        Call OpenErrLog("OUTPUT", , , "Special")
        itrnNdx = 0

        'bring in the trns
        itrnNdx = 0
        ' These sizes are only a starting point: each eligible memo resizes the arrays to 101
        ' slots, which discards what they held before.
        ReDim TrnsNoAR(5)
        ReDim TrnsIDAR(5)
        ReDim TrnsESAR(5)
        ReDim TrnsBalAmtAR(5)
        ReDim TrnsDateAR(5)
        ReDim TrnsXNdxAR(5)
        ReDim TrnsDateAR(5)
        'now read in the trnsaction file

        iFlds = 230
        ReDim Flds(iFlds)
        ReDim sNdxAR(230)
        ReDim tNdxAR(230)
        Dim ire As Integer
        Dim ireturn As Integer
        ' Every slot starts at -222, so only the seven fields mapped below hold a real column
        ' index. Without this, unmapped slots would be 0 and would point at the same column as the
        ' first mapped field.
        For ire = 0 To UBound(sNdxAR)
            sNdxAR(ire) = -222
        Next
        ' Columns are assigned in order: type 0, name 1, amount 2, memo 3, doc number 4, date 5,
        ' account 6.
        ireturn = 0 'index
        sNdxAR(pgmFTRNSTYPE) = ireturn
        ireturn = ireturn + 1
        sNdxAR(pgmFName) = ireturn
        ireturn = ireturn + 1
        sNdxAR(pgmfAMOUNT) = ireturn
        ireturn = ireturn + 1
        sNdxAR(pgmFMemo) = ireturn
        ireturn = ireturn + 1
        sNdxAR(pgmfDOCNUM) = ireturn
        ireturn = ireturn + 1
        sNdxAR(pgmFDate) = ireturn
        ireturn = ireturn + 1
        sNdxAR(pgmFAccnt) = ireturn
        ireturn = ireturn + 1

        ' tNdxAR gets the same mapping as sNdxAR, so TrnsFlds and Flds use the same column
        ' positions.
        tNdxAR = VB6.CopyArray(sNdxAR)


        Dim RecName, FullName, ListId As String

        Dim cRetMemo As String
        Dim cRetAMount As String
        Dim cRetDate As String

        RecName = ""
        FullName = ""
        ListId = ""


        ' If the query fails, no memo is processed, but the flags and controls are still restored
        ' below.
        If Not CreditMemoQuerySub(RecName, FullName, ListId, sdate, edate, "", "", "", "", "", "", "", "", "") Then
            'Debug.Print ("No Customer Retrieved")
            vItem = vItem
        Else
            ItemCnt = CreditMemoCollection.Count
            Dim SItemCnt As String = VB6.Format(ItemCnt, "#,###,### ")
            Dim TheMemo As String
            Dim TheCreditCMTxnID, TheCustomer As String
            Dim iReqLng As Integer
            For Each CreditMemoRet In CreditMemoCollection

                TheCnt = TheCnt + 1
                QBGetVal(CreditMemoRet.Memo, TheMemo, False, False, False, False)
                ' CreditRemaining, not the memo total, decides eligibility. A memo that is fully
                ' used gives 0 and fails the Val test below.
                QBGetVal(CreditMemoRet.CreditRemaining, TheAmt, False, False, False, False)
                QBGetVal(CreditMemoRet.TxnDate, TheDate, False, False, False, False)
                TheName = CreditMemoRet.CustomerRef.FullName.GetValue()
                SpecCMName = TheName
                If True OrElse VB.Left(TheMemo, 7) = "LorveTor " Then
                    If Val(TheAmt) > 0 Then
                        ' Reset for each memo so the running total starts at zero for every
                        ' payment.
                        RPTotalSoFarDbl = 0
                        ' Slot 12 counts eligible memos and is shown in the progress and
                        ' completion messages.
                        TheCountsAR(12) = TheCountsAR(12) + 1
                        TheCustomer = CreditMemoRet.CustomerRef.ListID.GetValue()
                        Call QBGetValFN(CreditMemoRet.ARAccountRef, TheARACcount, False, False)
                        ItemCnt = ItemCnt
                        ' Each memo becomes two rows. TrnsFlds carries the positive amount against
                        ' "00 WASH" with a fixed document number. Flds carries the negated amount
                        ' against the memo's AR account. For example, a remaining credit of 150.00
                        ' gives "150.00" in TrnsFlds and "-150" in Flds.
                        TrnsFlds(tNdxAR(pgmFName)) = TheName
                        TrnsFlds(tNdxAR(pgmfAMOUNT)) = TheAmt
                        TrnsFlds(tNdxAR(pgmFDate)) = TheDate
                        TrnsFlds(tNdxAR(pgmFTRNSTYPE)) = "PAYMENT"
                        TrnsFlds(tNdxAR(pgmFAccnt)) = "00 WASH"
                        TrnsFlds(tNdxAR(pgmfDOCNUM)) = "9999999999"
                        Flds(sNdxAR(pgmFName)) = TheName
                        Flds(sNdxAR(pgmfAMOUNT)) = CType(-Val(TheAmt), String)
                        Flds(sNdxAR(pgmFDate)) = TheDate
                        Flds(sNdxAR(pgmFTRNSTYPE)) = "PAYMENT"
                        Flds(sNdxAR(pgmFAccnt)) = TheARACcount

                        ' The memo's amount and TxnID go into shared variables, outside the field
                        ' arrays, before DoReceivePayments runs.
                        TermsDiscountAmtDbl = Val(TheAmt)
                        TermsDiscountCMTxnID = CreditMemoRet.TxnID.GetValue()

                        'bring in the trns
                        itrnNdx = 0
                        ReDim TrnsNoAR(100)
                        ReDim TrnsIDAR(100)
                        ReDim TrnsESAR(100)
                        ReDim TrnsBalAmtAR(100)
                        ReDim TrnsDateAR(100)
                        ReDim TrnsXNdxAR(100)
                        ReDim TrnsDateAR(100)
                        'for now get all trans eyc
                        If Not DoReceivePayments(True, "AC", "", "", "") Then
                            WriteErr("CMApply" & vbTab & "ERROR" & vbTab & TheName & vbTab & TheAmt & vbTab & TheDate & vbTab & "Payment Failed", False, False)
                        Else
                            'ok apply the payment
                            ';
                            '08/04/2013
                            iReqLng = Len(RequestMsgSetPayments.ToXMLString())
                            ';
                            '09/20/2010
                            If Len(RequestMsgSetPayments.ToXMLString()) <= MinReqSize Then

                                WriteErr("CMApply" & vbTab & "ERROR" & vbTab & TheName & vbTab & TheAmt & vbTab & TheDate & vbTab & "Credit Failed", False, False)
                            Else

                                If Not EndTrnsAddSub(True, "") Then
                                    WriteErr("CMApply" & vbTab & "ERROR" & vbTab & TheName & vbTab & TheAmt & vbTab & TheDate & vbTab & "EndTrans Failed", False, False)
                                Else
                                    ' "OK" only means the send succeeded, and the log text says
                                    ' so: the payment may cover less than the full credit.
                                    WriteErr("CMApply" & vbTab & "OK" & vbTab & TheName & vbTab & TheAmt & vbTab & TheDate & vbTab & " note that not all of the amount may be applied", False, False)
                                End If
                            End If
                        End If
                    End If
                End If
                ' New progress text is put in front of the existing label text, so the label gets
                ' longer with every memo.
                Me.lblMsg.Text = "Special Run Doing=" & VB6.Format(TheCnt, "#,###") & " out of " & SItemCnt & ",Count=" & VB6.Format(TheCountsAR(12), "#,##0") & " " & Me.lblMsg.Text
            Next
            Me.lblMsg.Text = "Special Run Complete Eligable Cnt=" & VB6.Format(TheCountsAR(12), "#,##0") & " " & Me.lblMsg.Text
        End If
            '01/10/2007 problem here
next1:
        ' Reached on every path after confirmation, so the flag and the controls are restored
        ' whether or not any memos were found.
        DoingCMAppliesBol = False
        Call SetCtls(True)
    End Sub
    ''' <summary>
    ''' Always returns True and has no other effect.
    ''' </summary>
    Private Function DoCMPApply() As Boolean
        DoCMPApply = True
    End Function

    Private Sub cmdProcessFoldersFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProcessFoldersFile.Click
        ' Passes an empty reason, so whatever ProcessFoldersFile reports back is only written to
        ' the debug log.
        Call DoCmdProcessFoldersFile("")
    End Sub
    ''' <summary>
    ''' Sets DoingCompanies only while ProcessFoldersFile runs. It returns True even when
    ''' ProcessFoldersFile fails, so a caller can only learn of a failure from pOutReason, which is
    ''' passed ByRef and written to the exit debug line.
    ''' </summary>
    Private Function DoCmdProcessFoldersFile(Optional ByRef pOutReason As Object = "") As Boolean
        ';
        ';
        '12/23/2010
        DoingCompanies = True
        Dim i As Integer
        Dim vItem As Integer
        Dim FileName As String
        Dim s As String
        Dim S1 As String
        Dim S2 As String
        Dim UB As Integer


        Call fnDebug("do cmd Process Folders File entered ", 5, False, True, True)

        If Not ProcessFoldersFile(pOutReason) Then
            vItem = vItem
        End If
        DoingCompanies = False
        DoCmdProcessFoldersFile = True
        Call fnDebug("do cmd Process Folders file exit " & DoCmdProcessFoldersFile & " " & pOutReason, 5, False, True, True)

    End Function


End Class
