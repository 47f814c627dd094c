#Region "Imports"
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32

#End Region

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths

#Region "Variable Dictionary"

#End Region

#Region "Credit Memos"

    ''' <summary>
    ''' Gathers the invoice number, customer, date and two amounts from the current records and
    ''' returns DoCreditMemos' result. On error it logs and resumes at L0, so it returns False if
    ''' the failure came before the call.
    ''' </summary>
    Function DoCreditMemosSPLIIF(Optional ByRef pJustForApply As Boolean = False, Optional ByVal pDoInvoiceLink As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean

        'here we need to capture both the CreditMemos and the pending CreditMemos
        'we will use the Memo field to get to the Invoice Number

        On Error GoTo L1

        InvNoStr = ""

        'Link To AR Invoice
        CommonM.GetFldSNdxIfThere(InvNoStr, CommonHeaderM.pgmfDOCNUM, False, False, True)

        'this may have been put in the memo field- note this might contain a Str store it in the Memo field
        'it could also be in the RefNum field?
        If (chkCMInvRefNoInMemo(0).Checked) Then
            CommonM.GetFldSNdxIfThere(InvNoStr, CommonHeaderM.pgmFMemo, False, False, True)
            If (InvNoStr = "") Then
                ' If the split record's memo gave nothing, the memo column of the TRNS record in
                ' TrnsFlds is tried next.
                CommonM.GetIfThere(InvNoStr, CommonHeaderM.tNdxAR, CommonHeaderM.pgmFMemo, CommonHeaderM.TrnsFlds, False, 0, False, True, True, True, True)
            End If
        ElseIf (chkCMInvRefNoInMemo(1).Checked) Then
            CommonM.GetFldSNdxIfThere(InvNoStr, CommonHeaderM.pgmFREFNUM, False, False, True)
            If (InvNoStr = "") Then
                ' Same fallback as the memo case, using the TRNS record's reference number column.
                CommonM.GetIfThere(InvNoStr, CommonHeaderM.tNdxAR, CommonHeaderM.pgmFREFNUM, CommonHeaderM.TrnsFlds, False, 0, False, True, True, True, True)
            End If
        End If

        Dim pTDte As String = ""

        ' Customer goes into the shared qbCommon.CustNm, so other code reading it sees this memo's
        ' customer.
        CommonM.GetIfThere(qbCommon.CustNm, CommonHeaderM.tNdxAR, CommonHeaderM.pgmFName, CommonHeaderM.TrnsFlds, False, 0, False, True, True, True, True)
        CommonM.GetIfThere(pTDte, CommonHeaderM.tNdxAR, CommonHeaderM.pgmFDate, CommonHeaderM.TrnsFlds, False, 0, False, True, True, True, True)

        Dim PrevLine As String = aIIFImporterM.TrnsRecsAR(CommonM.InCntWorkingOn)

        Dim pLineStart As String = aIIFImporterM.TrnsRecsAR(CommonM.InCnt)

        Dim pStr As String = ""
        ' Stores in CommonM.B4 whether the next record ends the transaction, before DoCreditMemos
        ' runs.
        CommonM.B4 = aIIFImporterM.IsNextEndTrnsIIF(pStr)

        ' The first amount comes from the split fields (Flds via sNdxAR), the second from the TRNS
        ' fields. Both are cleaned by FixVal with the same flags.
        DoCreditMemosSPLIIF = DoCreditMemos(qbCommon.CustNm, InvNoStr, pTDte, CommonM.FixVal(CommonM.Flds(CommonHeaderM.sNdxAR(CommonHeaderM.pgmfAMOUNT)), False, True), CommonM.FixVal(CommonHeaderM.TrnsFlds(CommonHeaderM.tNdxAR(CommonHeaderM.pgmfAMOUNT)), False, True), pJustForApply, pDoInvoiceLink, "", True, True, pOutReason)

L0:
        ' Reached on both the normal path and after the error handler, so every run logs its
        ' result and reason.
        CommonM.fnDebug("Do Credit Memos SPL IIF  Exit " & DoCreditMemosSPLIIF & " " & pOutReason, 5, False, True, True)

        Exit Function

L1:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Do Credit Memos SPL IIF Err=" & CommonM.Ern & " " & CommonM.Erd & " " & CommonM.WhereAT
        ' In testing mode, Stop breaks into the debugger and Resume retries the failing line.
        ' Otherwise the error is reported and control jumps to L0 without raising.
        If CommonM.MyTesting Then
            Stop
            Resume
        End If
        CommonM.DoErrorsNoReturnStd(CommonM.Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume L0

    End Function

    ''' <summary>
    ''' Appends one entry to four parallel arrays that share CMTrnsToPostNdx. The arrays must
    ''' already be allocated, since UBound fails on an unallocated array.
    ''' </summary>
    Private Sub AddToTrnsToPost(ByVal pTxnID As String, ByVal pEditSequence As String, ByVal pRefNo As String, ByVal pAmt As Double)

        ' When full, all four grow together to 20 beyond the index. Example: UBound 9 and index 10
        ' gives UBound 30.
        If (aIIFImporterM.CMTrnsToPostNdx > UBound(aIIFImporterM.CMTrnsToPostAmtAR)) Then
            ReDim Preserve aIIFImporterM.CMTrnsToPostAmtAR(aIIFImporterM.CMTrnsToPostNdx + 20)
            ReDim Preserve aIIFImporterM.CMTrnsToPostEditSequenceAR(aIIFImporterM.CMTrnsToPostNdx + 20)
            ReDim Preserve aIIFImporterM.CMTrnsToPostRefNoAR(aIIFImporterM.CMTrnsToPostNdx + 20)
            ReDim Preserve aIIFImporterM.CMTrnsToPostTxnIDAR(aIIFImporterM.CMTrnsToPostNdx + 20)
        End If
        aIIFImporterM.CMTrnsToPostTxnIDAR(aIIFImporterM.CMTrnsToPostNdx) = pTxnID
        aIIFImporterM.CMTrnsToPostEditSequenceAR(aIIFImporterM.CMTrnsToPostNdx) = pEditSequence
        aIIFImporterM.CMTrnsToPostRefNoAR(aIIFImporterM.CMTrnsToPostNdx) = pRefNo
        aIIFImporterM.CMTrnsToPostAmtAR(aIIFImporterM.CMTrnsToPostNdx) = pAmt

        ' Afterwards the index equals the entry count and points at the next free slot.
        aIIFImporterM.CMTrnsToPostNdx += 1

    End Sub

#End Region

End Class
