Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Constants
Imports System
Imports Microsoft.VisualBasic.ControlChars

Imports System.Runtime.InteropServices.Marshal


Partial Module qbCommon



    ''' <summary>
    ''' Adds one line to the current journal entry from pAmt's sign, fills a missing name for
    ''' receivable or payable accounts, and can submit the request at once; returns True when the
    ''' line is set, or the submit result when pDoQBDo is True.
    ''' </summary>
    Public Function JournalEntryLineAddSub(Optional ByVal pName As String = "",
                                           Optional ByVal pDocNum As String = "",
                                           Optional ByVal pAmt As String = "",
                                           Optional ByVal pAccnt As String = "",
                                           Optional ByVal pDate As String = "",
                                           Optional ByVal pMemo As String = "",
                                           Optional ByVal pClass As String = "", Optional ByVal pDoQBDo As Boolean = True) As Boolean 'pAmt needs to posted accordingly
        Dim FormMain1 As frmMain = FormMain
        Dim tAccnt, tName, ar() As String
        Dim tClass As String
        Dim tAmt As Double
        Dim xOK As Boolean
        Dim i, RtnVal As Integer

        On Error GoTo Err01

        ' Calls JournalEntryAddSub unless Doing is already "L", then sets Doing so later lines of
        ' the same entry skip that call.
        If Doing <> "L" Then
            JournalEntryAddSub("", "", "", "", "", "", "", "", True, True, "")
        End If
        Doing = "L"

        GetFldSNdxIfThere(tAccnt, pgmFAccnt, True, False, True)
        GetFldSNdxIfThere(tName, pgmFName, False, False, True)

        ' Defaulting needs an account, no name, and both the customer and vendor defaults filled
        ' in; if either default is blank, no name is supplied.
        If tAccnt <> "" AndAlso tName = "" _
        AndAlso FormSettings.txtCustomerIfNeeded.Text <> "" _
        AndAlso FormSettings.txtVendorIfNeeded.Text <> "" Then

            ' tAccnt is compared with upper-cased list entries, so a receivable match uses the
            ' customer default and jumps past the payable scan.
            For i = 0 To AccountARNdx - 1
                If tAccnt = UCase(AccountARAR(i)) Then
                    tName = frmSettings.txtCustomerIfNeeded.Text
                    Msg = "JE AR name missing using " & tName
                    ' Logs and shows an INFO prompt with the row count and the tab-joined fields,
                    ' so the user sees each defaulted name and can stop the import.
                    DoErrorsNoReturn(Msg, "INFO" & vbTab & InCnt & vbTab & Msg & vbCrLf & Join(Flds, vbTab),
                                     "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    GoTo ContinueD
                End If
            Next i
            For i = 0 To AccountAPNdx - 1
                If tAccnt = UCase(AccountAPAR(i)) Then
                    tName = (frmSettings.txtVendorIfNeeded.Text)
                    Msg = "JE AP name missing using " & tName
                    DoErrorsNoReturn(Msg, "INFO" & vbTab & InCnt & vbTab & Msg & vbCrLf & Join(Flds, vbTab),
                                     "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    GoTo ContinueD
                End If
            Next i
        End If
ContinueD:

        ORJournalLine = JournalEntryAdd.ORJournalLineList.Append

        ' Sign picks the side: if FixVal gives -12.5, the credit branch flips it to 12.5 and
        ' writes "12.50"; zero or positive values become debit lines.
        tAmt = FixVal(pAmt, False, True)
        If tAmt >= 0 Then
            QBSetVal(ORJournalLine.JournalDebitLine.AccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
            QBSetVal(ORJournalLine.JournalDebitLine.Amount, Format(tAmt, "0.00"), False, False, False, "", False, False, "")
            QBSetVal(ORJournalLine.JournalDebitLine.Memo, pMemo, False, False, False, "", False, False, "")
            ' The debit line takes tName, which may be the default picked above, rather than
            ' pName.
            QBSetValFN(ORJournalLine.JournalDebitLine.EntityRef, tName)
            tClass = pClass
            QBSetVal(ORJournalLine.JournalDebitLine.ClassRef.FullName, pClass, False, False, False, "", False, False, "")
            JournalEntryLineAddSub = True
        Else
            tAmt = -tAmt
            QBSetVal(ORJournalLine.JournalCreditLine.AccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
            QBSetVal(ORJournalLine.JournalCreditLine.Amount, Format(tAmt, "0.00"), False, False, False, "", False, False, "")
            QBSetVal(ORJournalLine.JournalCreditLine.Memo, pMemo, False, False, False, "", False, False, "")
            ' The credit line takes tName as well, which may be the default picked above.
            QBSetVal(ORJournalLine.JournalCreditLine.EntityRef.FullName, tName, False, False, False, "", False, False, "")
            tClass = pClass
            QBSetVal(ORJournalLine.JournalCreditLine.ClassRef.FullName, pClass, False, False, False, "", False, False, "")
            JournalEntryLineAddSub = True
        End If

        ' With pDoQBDo False the line stays in the request, so several lines can be built and then
        ' sent together.
        If pDoQBDo Then
            JournalEntryLineAddSub = qbDoRequest("JE ADD", False, RequestMsgSetI, ResponseMsgSetI, True, True, Nothing,
                                                 False, False, False, "", "", "", True, "", "")
        End If

        Exit Function

Err01:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Journal Entry Line Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAT
        ' In testing the debugger stops and Resume retries the failing statement.
        If MyTesting Then Stop : Resume
        If Err.Number = qbErrNotInVer Then Resume Next

        ' Other errors raise a CRITICAL prompt; the function then returns whatever result was set
        ' before the error, False if none.
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate",
                            MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        FormMain1 = Nothing
    End Function

    ''' <summary>
    ''' Starts a new journal entry header on RequestMsgSet, or on pRequestMsgSet when one is given,
    ''' setting date and reference number; later line calls append to the JournalEntryAdd it leaves
    ''' behind.
    ''' </summary>
    Public Function JournalEntryAddSubTI(ByRef pDate As Object,
                                   Optional ByRef pMemo As Object = "",
                                   Optional ByRef pDocNum As Object = "",
                                   Optional ByRef pClear As Object = True, Optional ByRef pRequestMsgSet As Object = Nothing) As Boolean


        ' Marks the header as present, so JournalEntryLineAddSub does not start another entry for
        ' the following lines.
        Doing = "L"
        Dim tRequestMsgSetI As QBFC13Lib.IMsgSetRequest

        ' Opens the local QuickBooks connection before the request set is used.
        QBOpen("", "", QBFC13Lib.ENOpenMode.omDontCare, QBFC13Lib.ENConnectionType.ctLocalQBD, True, "")

        tRequestMsgSetI = RequestMsgSet

        If Not IsNothing(pRequestMsgSet) Then
            tRequestMsgSetI = CType(pRequestMsgSet, QBFC13Lib.IMsgSetRequest)
        End If


        ' Clearing drops requests already queued in the set, and stop-on-error makes the first
        ' failed request halt the rest of the batch.
        If CBool(pClear) Then
            tRequestMsgSetI.ClearRequests()
            tRequestMsgSetI.Attributes.OnError = QBFC13Lib.ENRqOnError.roeStop
        End If

        On Error GoTo Err0
        JournalEntryAdd = tRequestMsgSetI.AppendJournalEntryAddRq


        QBSetVal(JournalEntryAdd.TxnDate, pDate, False, False, False, "", False, False, "")
        QBSetVal(JournalEntryAdd.RefNumber, pDocNum, False, False, False, "", False, False, "")

        JournalEntryAddSubTI = True

        Exit Function
Err0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "JEAS Err=" & Ern & " " & Erd

        If MyTesting Then Stop : Resume
        If Err.Number = qbErrNotInVer Then Resume Next

        ' The message text carries the row number and the error details.
        Msg = "Unable to process JE row#=" & InCnt & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate",
                         MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Function

    ''' <summary>
    ''' Appends a debit line to the current JournalEntryAdd whatever the sign of pAmt, so the caller
    ''' decides the side; nothing is submitted here.
    ''' </summary>
    Public Function JournalEntryDebitLineAddSubTI(
                                   ByRef pAccnt As Object,
                                   ByRef pAmt As Object,
                                   ByRef pDate As Object,
                                   Optional ByRef pMemo As Object = "",
                                   Optional ByRef pName As String = "",
                                   Optional ByRef pClass As Object = "") As Boolean
        Dim tAmt As Double
        Dim FormMain1 As frmMain = FormMain
        On Error GoTo Err0

        CommonM.fnDebug("Journal Entry Debit line Add Sub Entred " & pAccnt & " " & pAmt & " " & pDate, 5, False, True, True)

        ORJournalLine = JournalEntryAdd.ORJournalLineList.Append
        ' Val reads the leading number and gives 0 for text that does not start with one, so such
        ' input posts a zero amount.
        tAmt = Val(pAmt)
        QBSetVal(ORJournalLine.JournalDebitLine.AccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
        ' Formatted with the shared FormatAmt pattern, unlike the fixed "0.00" in
        ' JournalEntryLineAddSub.
        QBSetVal(ORJournalLine.JournalDebitLine.Amount, Format(tAmt, FormatAmt), False, False, False, "", False, False, "")
        QBSetVal(ORJournalLine.JournalDebitLine.Memo, pMemo, False, False, False, "", False, False, "")
        QBSetVal(ORJournalLine.JournalDebitLine.EntityRef.FullName, pName, False, False, False, "", False, False, "")
        QBSetVal(ORJournalLine.JournalDebitLine.ClassRef.FullName, pClass, False, False, False, "", False, False, "")

        JournalEntryDebitLineAddSubTI = True
        FormMain1 = Nothing

        Exit Function

Err0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Journal Entry Debit Line Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAT
        If MyTesting Then Stop : Resume
        If Err.Number = qbErrNotInVer Then Resume Next
        Msg = "Unable to process JE Debit Line row#=" & InCnt & vbCrLf & Msg

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate",
                         MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Function


    ''' <summary>
    ''' Mirror of the debit version for the credit side: appends one credit line with the amount as
    ''' given, without changing its sign, and submits nothing.
    ''' </summary>
    Public Function JournalEntryCreditLineAddSub(
                                   ByRef pAccnt As String,
                                   ByRef pAmt As String,
                                   ByRef pDate As Object,
                                   Optional ByRef pMemo As String = "",
                                   Optional ByRef pName As String = "",
                                   Optional ByRef pClass As String = "") As Boolean
        Dim tAmt As Double

        Dim FormMain1 As frmMain = FormMain
        On Error GoTo Err0

        CommonM.fnDebug("Journal Entry Credit line Add Sub Entred " & pAccnt & " " & pAmt & " " & pDate, 5, False, True, True)

        ' Needs a header from JournalEntryAddSubTI or JournalEntryAddSub first; without one,
        ' JournalEntryAdd is Nothing and the append goes to the error handler.
        ORJournalLine = JournalEntryAdd.ORJournalLineList.Append
        tAmt = Val(pAmt)
        QBSetVal(ORJournalLine.JournalCreditLine.AccountRef.FullName, pAccnt, False, False, False, "", False, False, "")
        QBSetVal(ORJournalLine.JournalCreditLine.Amount, Format(tAmt, FormatAmt), False, False, False, "", False, False, "")
        QBSetVal(ORJournalLine.JournalCreditLine.Memo, pMemo, False, False, False, "", False, False, "")
        QBSetVal(ORJournalLine.JournalCreditLine.EntityRef.FullName, pName, False, False, False, "", False, False, "")
        QBSetVal(ORJournalLine.JournalCreditLine.ClassRef.FullName, pClass, False, False, False, "", False, False, "")

        JournalEntryCreditLineAddSub = True
        FormMain1 = Nothing

        Exit Function

Err0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Journal Entry Credit Line Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAT
        If MyTesting Then Stop : Resume
        If Err.Number = qbErrNotInVer Then Resume Next
        Msg = "Unable to process JE Credit Line row#=" & InCnt & vbCrLf & Msg

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate",
                         MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Function

    ''' <summary>
    ''' Builds a check add request from the current row's fields on RequestMsgSet; it does not
    ''' submit it, so the caller must send the request afterwards.
    ''' </summary>
    Public Function CheckAddSub(Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Dim tToPrint, OK As Boolean
        Dim tPos As Integer
        Dim tName As String

        QBOpen("", "", QBFC13Lib.ENOpenMode.omDontCare, QBFC13Lib.ENConnectionType.ctLocalQBD, True, "")

        ' Any requests still queued in RequestMsgSet are discarded, so the check is the only
        ' request in the set.
        RequestMsgSet.ClearRequests()
        CheckAdd = RequestMsgSet.AppendCheckAddRq

        QBSetValT(CheckAdd.TxnDate, pgmFDate, False, False)
        QBSetValT(CheckAdd.AccountRef.FullName, pgmFAccnt, False, False)

        GetIfThere(tName, tNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True)
        ' In testing, names starting with "EMP" lose their first word, so "EMP1 North Store"
        ' becomes "North Store".
        If MyTesting AndAlso Left(tName, 3) = "EMP" Then
            tPos = InStr(tName, " ")
            If tPos > 0 Then
                tName = Trim(Mid(tName, tPos + 1))
            End If
        End If
        QBSetValFN(CheckAdd.PayeeEntityRef, tName)

        QBSetValT(CheckAdd.RefNumber, pgmfDOCNUM, False, False)
        QBSetValT(CheckAdd.Memo, pgmFMemo, False, False)

        GetFldSNdxIfThere(tName, fCLEAR, True, False, True)

        ' The to-print flag defaults to the main form's checkbox and is overridden only when the
        ' row has a to-print field, where an index of -1 means it is absent.
        tToPrint = FormMain.chkSetToPrint.Checked
        If tNdxAR(pgmFToPrint) > -1 Then
            tName = UCase(TrnsFlds(tNdxAR(pgmFToPrint)))
            ' Only "Y" in any case sets printing; "N", blank or any other value clears it.
            If tName = "Y" Then
                tToPrint = True
            ElseIf tName = "N" Then
                tToPrint = False
            Else
                tToPrint = False
            End If
        End If
        CheckAdd.IsToBePrinted.SetValue(tToPrint)

        ' The result is always True and pOutReason is always left empty.
        OK = True
        CheckAddSub = OK
    End Function

End Module
