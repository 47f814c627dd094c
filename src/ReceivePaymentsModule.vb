Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports System
Imports System.Linq
Imports Interop.QBFC13

''' <summary>
''' Shared state for one invoice at a time: DoInvoicesAutoApply fills RunningPaymentAmtDbl, Bal and
''' the global Trns*AR arrays, and the helper functions read them or the cboSort list that the sort
''' step fills.
''' </summary>
Module ReceivePaymentsModule
    ''' <summary>
    ''' Marker placed in front of a TxnID in TrnsIDAR once that payment has been applied in this
    ''' run, so that later passes skip it through StartsWith.
    ''' </summary>
    Private Const TxnIDDoneCon = "--Done--"
    ''' <summary>
    ''' Invoice balance still to be covered. It starts at BalanceRemaining and each applied amount
    ''' is taken off it. DoInvoiceAutoApplyInvoice reads it for its debug output.
    ''' </summary>
    Private RunningPaymentAmtDbl As Double
    ''' <summary>
    ''' Invoice BalanceRemaining as it was read on entry to DoInvoicesAutoApply.
    ''' </summary>
    Private Bal As Double

    ''' <summary>
    ''' Returns True only when control reaches Line1, either because the balance was fully covered
    ''' or because the general pass ran to its end. Every jump to DoExit before that leaves the
    ''' default False, and pOutReason holds the cause.
    ''' </summary>
    Public Function DoInvoicesAutoApply(pInvoiceRet As IInvoiceRet, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim pSaveField As Integer
        Dim bSaveField As Boolean
        Dim pPaymentCollection As Collection
        Dim pSortNdx As Integer
        Dim pSortNdxAR() As Integer
        Dim pInvType As String
        Dim pTransAmt As Double
        Dim pMsgString As String = ""
        Dim pAscDesc As String
        Dim pEnd As Integer
        Dim pSortPtr As Integer
        Dim pReceivePaymentRet As IReceivePaymentRet
        Dim ii As Integer

        Dim pTrnsNo As String = ""
        Dim pTrnsID As String = ""
        Dim t0 As Double
        fnDebug("Do Invoice Auto Apply Entered ", 5, False, True, True)
        pPaymentCollection = New Collection
        ' A blank or "None" auto-apply setting turns the feature off, giving False with reason
        ' "not set".
        If FormMain.cboInvoiceAutoApply.Text = "" OrElse FormMain.cboInvoiceAutoApply.Text = "None" Then
            pOutReason = "not set"
            GoTo DoExit
        End If

        If pInvoiceRet Is Nothing Then
            pOutReason = "InvoiceRet is nothing"
            GoTo DoExit
        End If

        Bal = pInvoiceRet.BalanceRemaining.GetValue

        RunningPaymentAmtDbl = Bal
        Call GetFldTrnsNdxIfThere(PaymentRefNo, pgmFREFNUM, False, B3, True)
        ' The first character of the setting picks the date order: "N" gives ascending ("A"), and
        ' any other character gives descending ("D").
        pAscDesc = Left(FormMain.cboInvoiceAutoApply.Text, 1)
        ListID = pInvoiceRet.CustomerRef.ListID.GetValue
        TheName = pInvoiceRet.CustomerRef.FullName.GetValue
        Dim bChkRef As Boolean
        ' The lookup by reference number is used only when the record carries a payment ref and
        ' the leave-unapplied box is checked. Otherwise the lookup is by date window.
        If PaymentRefNo = "" Then
            bChkRef = False
        Else
            bChkRef = FormMain.chkInvoiceAutoRefNotFndLeave.Checked
        End If
        ' Val gives 0 for blank or non-numeric text, so pDt stays "" and no start date is passed.
        ' With 30, pDt is the invoice TxnDate minus 30 days, in yyyy-MM-dd.
        Dim pDaysBack As Double = Val(FormMain.txtInvoiceAutoDaysBack.Text)
        Dim pDt As String = ""
        If pDaysBack > 0 Then
            Dt1 = DateAdd(DateInterval.Day, -pDaysBack, pInvoiceRet.TxnDate.GetValue)
            pDt = Format(Dt1, "yyyy-MM-dd")
        End If

        t0 = Timer
        Dim bSearchListID = True
        Dim pCust As String = ""

        ' A full name "Parent:Job" gives pCust "Parent". A name that contains ":" clears ListID
        ' and passes bSearchListID True, while a plain name keeps its ListID and passes False.
        Dim pRP() As String = Split(TheName, ":")
        pCust = Trim(pRP(0))

        bSearchListID = TheName.Contains(":")
        If bSearchListID Then ListID = ""
        If bChkRef Then
            ' When the lookup by reference fails, a log line is written and the invoice is left
            ' unapplied.
            If Not ReceivePaymentQuerySub(pCust, ListID, PaymentRefNo, "", "True", "", "", 0, pPaymentCollection,
                                          Nothing, "", "", "", "", Nothing, False, 200, "", 0,
                                          False, True, "", "", "", bSearchListID, pOutReason) Then
                Msg = "Do Invoices Auto Apply - Payment No (" & PaymentRefNo & ") was not found leaving unapplied from Invoice ref# (" & TheRefNo & ") Amt=" & TheAmt & " Record#=" & InCntWorkingOn
                WriteLog(Msg, False, False, TheName, TheAmt, TheRefNo, Invoice, TheDate, Invoice)
                GoTo DoExit
            End If
        Else
            ' The date-window lookup passes pDt, which is "" when no days-back value was set.
            If Not ReceivePaymentQuerySub(pCust, ListID, "", "", "True", pDt, "", 0, pPaymentCollection,
                                          Nothing, "", "", "", "", Nothing, False, 200, "", 0,
                                          False, True, "", "", "", bSearchListID, pOutReason) Then
                pEnd = pEnd
                GoTo DoExit
            End If
        End If

        D = Timer - t0

        ' An empty result ends the run with a reason and a False result.
        If pPaymentCollection Is Nothing OrElse pPaymentCollection.Count <= 0 Then
            pOutReason = "Nothing returned from Receive Payment Query "
            GoTo DoExit
        End If

        ' A pending stop request exits early, with retB set to 2, the code that callers in this
        ' module treat as cancel.
        If bStop Then
            bStopIgnore = False : retB = 2 : GoTo DoExit
        End If

        ReDim pSortNdxAR(0)

        pInvType = "D"
        If pAscDesc = "N" Then pInvType = "A"
        ' A False result does not stop processing. pSortNdxAR as left by the sort is used below.
        If Not DoInvoicesAutoApplySortFirst(pPaymentCollection, FormMain.cboInvoiceAutoApply.Text, pInvType, pSortNdxAR, pOutReason) Then
            pEnd = pEnd
        End If
        ' The parallel Trns*AR arrays get one slot per sorted payment, filled in sort order.
        ' TrnsXNdxAR keeps each payment's zero-based collection position, and Item needs that
        ' position plus 1 because a VB Collection is 1-based.
        pEnd = pSortNdxAR.Length - 1
        itrnNdx = 0
        ReDim TrnsNoAR(pEnd)
        ReDim TrnsIDAR(pEnd)
        ReDim TrnsESAR(pEnd)
        ReDim TrnsBalAmtAR(pEnd)
        ReDim TrnsDateAR(pEnd)
        ReDim TrnsXNdxAR(pEnd)
        ReDim TrnsDateAR(pEnd)
        For ii = 0 To pSortNdxAR.Length - 1
            ' pSortNdxAR holds plain integers, so splitting on a tab returns the whole number and
            ' Val gives the position back unchanged.
            pSortNdx = Val(Split(pSortNdxAR(ii), vbTab).Last)
            ReceivePaymentRet = pPaymentCollection.Item(pSortNdx + 1)


            TrnsXNdxAR(itrnNdx) = pSortNdx
            TrnsIDAR(itrnNdx) = ReceivePaymentRet.TxnID.GetValue
            TrnsESAR(itrnNdx) = ReceivePaymentRet.EditSequence.GetValue
            TrnsDateAR(itrnNdx) = ReceivePaymentRet.TxnDate.GetValue
            QBGetVal(ReceivePaymentRet.RefNumber, TrnsNoAR(itrnNdx), False, False, False, False)
            QBGetVal(ReceivePaymentRet.UnusedPayment, TrnsBalAmtAR(itrnNdx), False, False, False, False)
            QBGetVal(ReceivePaymentRet.UnusedPayment, pTrnsNo, False, False, False, False)
            itrnNdx += 1
        Next
        ' IndexOf tries the ref exactly, then in lower case, then in upper case, to find where the
        ' scan starts. If none of these hits, the scan starts at 0, and the upper-case comparison
        ' still matches mixed case. Example: "ab12" against {"X1","AB12"} starts at 1 through
        ' ToUpper.
        If PaymentRefNo <> "" Then
            pSaveField = Array.IndexOf(TrnsNoAR, PaymentRefNo)
            If pSaveField < 0 Then pSaveField = Array.IndexOf(TrnsNoAR, PaymentRefNo.ToLower)
            If pSaveField < 0 Then pSaveField = Array.IndexOf(TrnsNoAR, PaymentRefNo.ToUpper)
            If pSaveField < 0 Then pSaveField = 0
            pTrnsNo = PaymentRefNo.ToUpper
            For pSaveField = pSaveField To TrnsNoAR.Length - 1
                If pTrnsNo = UCase(TrnsNoAR(pSaveField)) Then
                    ' A match counts only when the payment is not already marked done and still
                    ' has an unused amount. Clearing PaymentRefNo records that the ref was
                    ' consumed.
                    If Not TrnsIDAR(pSaveField).StartsWith(TxnIDDoneCon) AndAlso TrnsBalAmtAR(pSaveField) > 0 Then
                        bSaveField = True
                        PaymentRefNo = ""
                        Exit For
                    End If
                End If
            Next
            If bSaveField Then
                bSaveField = False
                pSortNdx = TrnsXNdxAR(pSaveField)
                ReceivePaymentRet = pPaymentCollection.Item(pSortNdx + 1)
                D = ReceivePaymentRet.UnusedPayment.GetValue
                ' The amount applied is the smaller of the remaining balance and the payment's
                ' unused amount. Balance 150 with unused 100 applies 100 and leaves 50. Balance 80
                ' with unused 100 applies 80, reaches 0 and jumps to Line1. Here the balance is
                ' reduced only after the apply call succeeds.
                pTransAmt = RunningPaymentAmtDbl
                If RunningPaymentAmtDbl > D Then pTransAmt = D
                If Not DoInvoiceAutoApplyInvoice(ReceivePaymentRet, pInvoiceRet, pTransAmt, True, True, False, pOutReason) Then
                    pEnd = pEnd
                    ' After a failed apply, retB 2 means cancel and ends the run. Any other
                    ' failure carries on.
                    Select Case retB
                        Case 2
                            GoTo DoExit
                    End Select
                Else
                    RunningPaymentAmtDbl -= pTransAmt
                    TrnsBalAmtAR(pSaveField) -= pTransAmt
                    ' Marking the entry done keeps the general pass below from applying the same
                    ' payment again.
                    TrnsIDAR(pSaveField) = TxnIDDoneCon & TrnsIDAR(pSaveField)
                End If
                If RunningPaymentAmtDbl <= 0 Then GoTo Line1
            Else
                ' When the ref is not found, the error option is checked first and exits after
                ' reporting. The leave option exits after logging. With neither option set, the
                ' miss is logged and the general pass still runs.
                If FormMain.chkInvoiceAutoRefNotFndIsErr.Checked Then
                    pOutReason = "Invoice Payment Number (" & PaymentRefNo & ") was not found from Invoice ref# (" & TheRefNo & ") Amt=" & TheAmt & " Record#=" & InCntWorkingOn
                    FormMain.lblMsg.Text = pOutReason
                    DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & pOutReason & vbCrLf & vbCrLf, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    GoTo DoExit
                End If
                If FormMain.chkInvoiceAutoRefNotFndLeave.Checked Then
                    Msg = "Do Invoices Auto Apply - Paymnt No (" & PaymentRefNo & ") was not found leaving unapplied from Invoice ref# (" & TheRefNo & ") Amt=" & TheAmt & " Record#=" & InCntWorkingOn
                    WriteLog(Msg, False, False, TheName, TheAmt, TheRefNo, Invoice, TheDate, Invoice)
                    GoTo DoExit
                Else
                    Msg = "Do Invoices Auto Apply - Payment# not found (" & PaymentRefNo & ") was not found from Invoice ref# (" & TheRefNo & ") Amt=" & TheAmt & " Record#=" & InCntWorkingOn
                    WriteLog(Msg, False, False, TheName, TheAmt, TheRefNo, Invoice, TheDate, Invoice)
                End If
            End If
        End If
        ' In "exact" mode a search is made for a payment whose unused amount equals the remaining
        ' balance; a payment found is applied in full and ends at Line1. Otherwise a setting that
        ' contains " ONLY" stops after that search, without reaching Line1.
        If FormMain.cboInvoiceAutoApply.Text.ToLower.Contains("exact") Then
            If Not DoInvoicesAutoApplyFindExact(pPaymentCollection, RunningPaymentAmtDbl, pSortNdxAR, pReceivePaymentRet, "", pSortPtr, pEnd, pOutReason) Then
                If retB = 2 Then GoTo DoExit
            ElseIf DoInvoiceAutoApplyInvoice(pReceivePaymentRet, pInvoiceRet, RunningPaymentAmtDbl, True, True, False, pOutReason) Then
                TrnsBalAmtAR(pSortPtr) -= RunningPaymentAmtDbl
                TrnsIDAR(pSortPtr) = TxnIDDoneCon & TrnsIDAR(pSortPtr)
                RunningPaymentAmtDbl = 0
                GoTo Line1
            ElseIf retB = 2 Then
                GoTo DoExit
            End If
            If FormMain.cboInvoiceAutoApply.Text.Contains(" ONLY") Then
                GoTo DoExit
            End If
        End If

        ' The payment's collection position is taken from each pSortNdxAR entry, in the order
        ' SortFirst copied from cboSort. pSaveField = ii indexes the Trns*AR arrays by the same loop position.
        For ii = 0 To pSortNdxAR.Length - 1
            pSortNdx = Val(Split(pSortNdxAR(ii), vbTab).Last)
            pSaveField = ii
            ' Payments already applied, or with no unused amount left, are skipped.
            If TrnsBalAmtAR(pSaveField) > 0 AndAlso Not TrnsIDAR(pSaveField).StartsWith(TxnIDDoneCon) Then
                ReceivePaymentRet = pPaymentCollection.Item(pSortNdx + 1)
                Dt1 = ReceivePaymentRet.TxnDate.GetValue
                D = ReceivePaymentRet.UnusedPayment.GetValue
                pTransAmt = RunningPaymentAmtDbl
                If RunningPaymentAmtDbl > D Then pTransAmt = D
                If Not DoInvoiceAutoApplyInvoice(ReceivePaymentRet, pInvoiceRet, pTransAmt, True, True, False, pOutReason) Then
                    pEnd = pEnd
                    Select Case retB
                        Case 2
                            GoTo DoExit
                    End Select
                Else
                    ' As in the reference path, the balance is reduced and the payment marked
                    ' done only after the apply succeeded.
                    RunningPaymentAmtDbl -= pTransAmt
                    TrnsBalAmtAR(pSaveField) -= pTransAmt
                    TrnsIDAR(pSaveField) = TxnIDDoneCon & TrnsIDAR(pSaveField)
                End If
                ' The pass stops as soon as the invoice balance is covered.
                If RunningPaymentAmtDbl <= 0 Then GoTo Line1
            Else
                pEnd = pEnd
            End If
        Next
Line1:
        DoInvoicesAutoApply = True
DoExit:
        fnDebug("Do Invoices Auto Apply Exit " & DoInvoicesAutoApply & " " & pOutReason, 5, False, True, True)
        Exit Function
' Any runtime error is reported through DoErrorsNoReturnCancelStop, then control resumes at
' DoExit, which returns False.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Invoices Auto Apply Err=" & Ern & " " & Erd
        If MyTesting Then Stop
        DoErrorsNoReturnCancelStop(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume DoExit
    End Function

    ''' <summary>
    ''' Applies pAmtDbl of one payment to the invoice by passing the payment's TxnID and
    ''' EditSequence and the invoice TxnID to ReceivePaymentModSub. The result of that call is
    ''' returned. Without calling it, the function returns False when the amount is 0 or less, or
    ''' when it exceeds the payment's unused amount: 120 against unused 100 is refused.
    ''' </summary>
    Private Function DoInvoiceAutoApplyInvoice(ByRef pReceivePaymentRet As IReceivePaymentRet,
                                               pInvoiceRet As IInvoiceRet, pAmtDbl As Double,
                                               Optional pDoNow As Boolean = True, Optional pClear As Boolean = True,
                                               Optional pDoOnly As Boolean = False,
                                               Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim pInvoiceOpenAmtDbl As Double
        Dim pPaymentRemainingAmtDbl As Double
        Dim pNdx As Integer
        Dim pCollectionOur As New Microsoft.VisualBasic.Collection

        Dim pMsg = ""
        Dim pTrnsNo As String = ""

        fnDebug("Do Invoice Auto Apply Invoice Running=" & RunningPaymentAmtDbl & " pAmtDbl=" & pAmtDbl & " now=" & pDoNow & " Clear=" & pClear & " only=" & pDoOnly, 5, False, True, True)
        D = pReceivePaymentRet.TotalAmount.GetValue
        pPaymentRemainingAmtDbl = pReceivePaymentRet.UnusedPayment.GetValue
        pInvoiceOpenAmtDbl = pAmtDbl
        ' Callers cap the amount at the unused payment, so in practice only a zero or negative
        ' balance stops here.
        If pInvoiceOpenAmtDbl <= 0 Then GoTo DoExit
        If pInvoiceOpenAmtDbl > pPaymentRemainingAmtDbl Then GoTo DoExit

        DoInvoiceAutoApplyInvoice = ReceivePaymentModSub(pReceivePaymentRet.TxnID.GetValue, pReceivePaymentRet.EditSequence.GetValue, "", pInvoiceOpenAmtDbl, pInvoiceRet.TxnID.GetValue,
                                 pDoNow, pClear, pDoOnly, ReceivePaymentMod, pReceivePaymentRet, pOutReason)
        If Not DoInvoiceAutoApplyInvoice Then pNdx = pNdx

DoExit:
        fnDebug("Do Invoices Auto Apply Exit " & DoInvoiceAutoApplyInvoice & " " & pOutReason & "  Running=" & RunningPaymentAmtDbl & " InvOpenAmtDbl=" & pInvoiceOpenAmtDbl & " pAmtDbl=" & pAmtDbl, 5, False, True, True)
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Invoices Auto Apply Invoice Err=" & Ern & " " & Erd
        fnDebug(pOutReason, 5, False, True, True)
        ' When testing, Stop breaks into the debugger and Resume retries the failing line.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnCancelStop(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume DoExit
    End Function

    ''' <summary>
    ''' Builds one cboSort entry per payment in the form "dateKey&lt;tab&gt;position", then copies
    ''' the position part into pSortNdxAR following the order of cboSort's items. The date key is
    ''' the TxnDate as a yyyyMMdd number.
    ''' </summary>
    Private Function DoInvoicesAutoApplySortFirst(ByRef pPaymentCollection As Collection, pFunction As String, pAscDesc As String, ByRef pSortNdxAR() As Integer, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim ii As Integer
        ' For ascending order the key is stored as 100000000 minus the date number, so later dates
        ' get smaller keys. Every yyyyMMdd value is below this constant, so the result stays
        ' positive.
        Dim pTotal As UInteger = 100000000
        Dim pTimeNdx As Integer
        Dim pSortEntry As String = ""
        Dim pDirection As String
        Dim pClass As String = ""
        Dim pBaseClasses As New Collection
        pAscDesc = Trim(pAscDesc)
        If pAscDesc = "" Then pAscDesc = "D"
        pDirection = "-"
        If pAscDesc = "A" Then pDirection = ""
        ' Each slot is preset to -44 and then overwritten by the copy loop, since cboSort ends up
        ' with exactly Count items. A count of 0 makes an empty array.
        ReDim pSortNdxAR(pPaymentCollection.Count - 1)
        For ii = 0 To pSortNdxAR.Length - 1
            pSortNdxAR(ii) = -44
        Next
        FormMain.cboSort.Items.Clear()
        ii = 0
        ' The For Each uses the shared ReceivePaymentRet as its loop variable, so after the loop
        ' it holds the last payment in the collection.
        For Each ReceivePaymentRet In pPaymentCollection
            pTimeNdx = Val(Format(ReceivePaymentRet.TxnDate.GetValue, "yyyyMMdd"))
            If pAscDesc <> "D" Then pTimeNdx = pTotal - pTimeNdx
            ' ii counts from 0, so the stored position plus 1 is the Collection index used by the
            ' callers.
            pSortEntry = pTimeNdx & vbTab & ii
            ii += 1
            FormMain.cboSort.Items.Add(pSortEntry)
        Next
        For ii = 0 To FormMain.cboSort.Items.Count - 1
            pSortEntry = Split(FormMain.cboSort.Items(ii), vbTab).Last
            pSortNdxAR(ii) = Val(pSortEntry)
        Next
        DoInvoicesAutoApplySortFirst = True
DoExit:
        fnDebug("Do Invoices Auto Apply Exit " & DoInvoicesAutoApplySortFirst & " " & pOutReason, 5, False, True, True)
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Invoices Auto Apply Sort First Err=" & Ern & " " & Erd
        fnDebug(pOutReason, 5, False, True, True)
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnCancelStop(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume DoExit
    End Function

    ''' <summary>
    ''' Looks through the sorted positions for a payment whose unused amount equals pAmtDbl exactly,
    ''' comparing Double values with no tolerance, among the payments not yet marked done. A match
    ''' sets the out payment and the out indices and returns True.
    ''' </summary>
    Private Function DoInvoicesAutoApplyFindExact(ByRef pPaymentCollection As Collection, pAmtDbl As Double, ByRef pSortNdxAR() As Integer, ByRef pOutReceivePaymentRet As IReceivePaymentRet, Optional pFunction As String = "", Optional ByRef pOutSortPtr As Integer = -4, Optional pOutSortNdx As Integer = -4, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim ii As Integer
        Dim jj As Integer
        Dim pSortNdx As Integer
        Dim pTotal As UInteger = 100000000
        Dim pSortIDName As String = ""
        Dim pClass As String = ""
        Dim pBaseClasses As New Collection
        pOutSortNdx = -4 : pOutSortNdx = -4 : pOutReason = ""
        On Error GoTo ErrorHandler
        fnDebug("Do Invoice Auto Apply Find Exact Entered Amt=" & pAmtDbl, 5, False, True, True)
        ' Clearing cboSort removes the sort entries that SortFirst put there.
        FormMain.cboSort.Items.Clear()
        ii = 0
        For jj = 0 To pSortNdxAR.Length - 1
            pSortNdx = Val(Split(pSortNdxAR(jj), vbTab).Last)
            pOutReceivePaymentRet = pPaymentCollection.Item(pSortNdx + 1)
            If pAmtDbl = pOutReceivePaymentRet.UnusedPayment.GetValue AndAlso Not TrnsIDAR(jj).StartsWith(TxnIDDoneCon) Then
                pOutSortNdx = pSortNdx
                pOutSortPtr = jj
                DoInvoicesAutoApplyFindExact = True
                GoTo DoExit
            End If
        Next
        pOutSortNdx = -14
        pOutSortNdx = -14
        DoInvoicesAutoApplyFindExact = False
DoExit:
        fnDebug("Do Invoices Auto Apply Exit " & DoInvoicesAutoApplyFindExact & " " & pOutReason, 5, False, True, True)
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Invoices Auto Apply Find Exact Err=" & Ern & " " & Erd
        fnDebug(pOutReason, 5, False, True, True)
        ' When testing, Stop breaks into the debugger and the function then exits without the
        ' report.
        If MyTesting Then Stop : Exit Function
        DoErrorsNoReturnCancelStop(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume DoExit
    End Function
End Module
