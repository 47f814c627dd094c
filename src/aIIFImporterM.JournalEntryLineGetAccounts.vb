Option Strict Off
Option Explicit On

Partial Module aIIFImporterM

    ''' <summary>
    ''' Appends one line to JournalEntryAdd from the current Flds record. A negative amount becomes
    ''' a credit line with the sign removed, and any other amount becomes a debit line. Returns True
    ''' for a credit, a debit or a skipped zero TRNS record. Returns False when there is an amount
    ''' but no account, or after an error, because no Return is reached.
    ''' </summary>
    Public Function JournalEntryLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        'assumes Flds(0) = "TRNS" and field number offset is +1

        Dim AcntLNdx As Integer
        Dim AcntName As String
        Dim lAmount As Double
        Dim sAmount As String
        Dim Class_Renamed As String
        Dim bReturn As String = ""
        Dim xfrmMain As frmMain = frmMain
        Dim EntityName As String
        pOutReason = ""

        On Error GoTo ERROR_RTN

        If MyTesting AndAlso Class_Renamed = "" Then
        End If

        GetFldSNdxIfThere(AcntName, pgmFAccnt)

        GetFldSNdxIfThere(EntityName, pgmFName, False)
        ' Trims spaces around colons in hierarchical names, e.g. "Smith : Job1" becomes "Smith:
        ' Job1" and then "Smith:Job1".
        EntityName = Replace(Replace(EntityName, " :", ":"), ": ", ":")
        If EntityName <> "" Then
            AcntLNdx = AcntLNdx
        End If

        'see if a GetFields bug caused blank acct
        '    treat like AR
        If AcntName <> "" AndAlso EntityName = "" Then
            ' The fallback name is used only when both the customer and vendor fallback names are
            ' filled in on the settings form.
            If FormSettings.txtCustomerIfNeeded.Text <> "" AndAlso FormSettings.txtVendorIfNeeded.Text <> "" Then
                For AcntLNdx = 0 To AccountARNdx - 1
                    ' The list entry is uppercased but AcntName is not, so only an uppercase
                    ' account name matches.
                    If AcntName = UCase(AccountARAR(AcntLNdx)) Then
                        'force AR journal entry into customer column
                        EntityName = frmSettings.txtCustomerIfNeeded.Text
                        Msg = "JE AR name missing using " & AcntName
                        DoErrorsNoReturn(Msg, "INFO" & vbTab & InCnt & vbTab & Msg & vbCrLf & Join(Flds, vbTab),
                           "YES to continue, NO to terminate")
                        ' Jumps past the AP loop, so an account found in the AR list never gets
                        ' the vendor name as well.
                        GoTo LOCATIONTW
                    End If
                Next
                For AcntLNdx = 0 To AccountAPNdx - 1
                    If AcntName = UCase(AccountAPAR(AcntLNdx)) Then
                        EntityName = FormSettings.txtVendorIfNeeded.Text
                        Msg = "JE AP name missing using " & AcntName
                        DoErrorsNoReturn(Msg, "INFO" & vbTab & InCnt & vbTab & Msg & vbCrLf & _
                          Join(Flds, vbTab), "YES to continue, NO to terminate")
                        Exit For
                    End If
                Next
            End If
        End If
LOCATIONTW:
        ' The amount column is found through sNdxAR; FixVal turns the text into a number, so the
        ' sign alone picks credit or debit below.
        sAmount = Flds(sNdxAR(pgmfAMOUNT))
        lAmount = FixVal(sAmount)
        ' A zero TRNS amount is skipped only when the checkbox is ticked. Otherwise a zero amount
        ' with an account falls through to the debit branch.
        If lAmount = 0 AndAlso Flds(0) = "TRNS" AndAlso FormMain.chkIgnoreJETrnsZero.Checked Then
            pOutReason = "Skipping 0 amount TRNS journal entry Record#=" & InCntWorkingOn
            WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason)
            bReturn = True
        ElseIf lAmount <> 0 AndAlso AcntName = "" Then
            pOutReason = "Journal has an amount of " & lAmount.ToString(FormatAmt) & " but no account in Record#=" & InCntWorkingOn
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
          "YES to continue, NO to terminate, Cancel to cancel operation")
        ElseIf lAmount < 0 Then
            'credit
            'add it
            ORJournalLine = JournalEntryAdd.ORJournalLineList.Append()
            'amount needs to be positive)
            lAmount = -lAmount

            ' QuickBooks credit lines take a positive amount, which is why the sign was removed
            ' above.
            QBSetVal(ORJournalLine.JournalCreditLine.AccountRef.FullName, AcntName)

            QBSetVal(ORJournalLine.JournalCreditLine.Amount, lAmount, True)

            QBSetValS(ORJournalLine.JournalCreditLine.Memo, pgmFMemo)

            QBSetValFN(ORJournalLine.JournalCreditLine.EntityRef, EntityName)
            GetIfThere(Class_Renamed, sNdxAR, fClass, Flds, False, 0)
            ' Class precedence: an empty combo always uses the record's class, and a forced combo
            ' always wins. Otherwise the record's class wins unless it is blank. Example: combo
            ' "Retail" with record class "Wholesale" gives "Wholesale", or "Retail" when forced.
            If Len(xfrmMain.cboClassTrns.Text) = 0 Then
                QBSetVal(ORJournalLine.JournalCreditLine.ClassRef.FullName, Class_Renamed)
            ElseIf xfrmMain.chkClassForced.Checked Then
                QBSetVal(ORJournalLine.JournalCreditLine.ClassRef.FullName, xfrmMain.cboClassTrns.Text)
            Else
                If Len(Class_Renamed) = 0 Then
                    QBSetVal(ORJournalLine.JournalCreditLine.ClassRef.FullName, xfrmMain.cboClassTrns.Text)
                Else
                    QBSetVal(ORJournalLine.JournalCreditLine.ClassRef.FullName, Class_Renamed)
                End If
            End If
            xfrmMain = Nothing
            bReturn = True
        Else
            'debit
            'add it
            ORJournalLine = JournalEntryAdd.ORJournalLineList.Append()
            QBSetValS(ORJournalLine.JournalDebitLine.AccountRef.FullName, pgmFAccnt)

            QBSetVal(ORJournalLine.JournalDebitLine.Amount, lAmount, True)

            ' TRNS records read the memo through the tNdxAR index, while other records use the
            ' standard field lookup.
            If Flds(0) = "TRNS" Then
                QBSetValNdx(ORJournalLine.JournalDebitLine.Memo, pgmFMemo, False, False, Nothing, tNdxAR)
            Else
                QBSetValS(ORJournalLine.JournalDebitLine.Memo, pgmFMemo)
            End If

            QBSetValFN(ORJournalLine.JournalDebitLine.EntityRef, EntityName)

            GetIfThere(Class_Renamed, sNdxAR, fClass, Flds, False, 0)
            If Len(xfrmMain.cboClassTrns.Text) = 0 Then
                QBSetVal(ORJournalLine.JournalDebitLine.ClassRef.FullName, Class_Renamed)
            ElseIf xfrmMain.chkClassForced.Checked Then
                QBSetVal(ORJournalLine.JournalDebitLine.ClassRef.FullName, xfrmMain.cboClassTrns.Text)
            Else
                If Len(Class_Renamed) = 0 Then
                    QBSetVal(ORJournalLine.JournalDebitLine.ClassRef.FullName, xfrmMain.cboClassTrns.Text)
                Else
                    QBSetVal(ORJournalLine.JournalDebitLine.ClassRef.FullName, Class_Renamed)
                End If
            End If
            ' The debit path returns here, so the exit debug line below is written only for the
            ' credit, skip and missing-account cases.
            Return True
        End If
        fnDebug("Journal Entry line Add Sub IIF Exit " & bReturn & ", Reason=" & pOutReason)
        ' bReturn is a String; with Option Strict Off, True is stored as "True", so this
        ' comparison turns it back into a Boolean.
        Return bReturn = "True"

ERROR_RTN:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Journal Entry Line Add Sub IIF err=" & Ern & " " & Erd & vbCrLf & WhereAT
        ' In testing, execution halts and Resume retries the failing statement.
        If MyTesting Then Stop : Resume
        ' Resume Next carries on at the following statement, leaving the line partly filled.
        If Err.Number = -2147220725 Then Resume Next ' FOR QUICKBOOKS "ANOTHER DIALOGUE BOX IS COVERING THE QUICKBOOKS WINDOW"
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", , , , , , 1)
    End Function

    ''' <summary>
    ''' Opens a local QuickBooks session, clears the request set and builds one InvoiceModRq for
    ''' TxId. It fills the sales rep initials, terms, due date and edit sequence. It does not send
    ''' the request.
    ''' </summary>
    Public Sub InvoiceModSubNotUsed(ByRef TxId, Optional ByRef EdtSeq = "", Optional ByRef pDuedate = "", Optional ByRef tRep = "", _
           Optional ByRef Trms = "", Optional ByRef DrNm = "")
        Dim RepSave, RepInit As Object
        Dim xfrmMain As frmMain
        xfrmMain = frmMain
        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        ' Clearing first leaves this modification as the only request in the set.
        RequestMsgSet.ClearRequests()

        InvoiceMod = RequestMsgSet.AppendInvoiceModRq
        InvoiceMod.TxnID.SetValue(CStr(TxId))

        ' Stays empty when the record has no rep or GetRepInits finds no initials, and that empty
        ' value is what gets passed on.
        RepInit = ""
        GetIfThere(RepSave, tNdxAR, pgmfREP, CommonM.Flds, True, 0)
        If (Len(RepSave) > 0) Then
            If GetRepInits(RepInit, RepSave) Then
            End If
        End If

        QBSetVal(InvoiceMod.SalesRepRef.FullName, RepInit)

        If Len(Trms) > 0 Then
            InvoiceMod.TermsRef.FullName.SetValue((Trms))
        End If

        ' pDuedate must hold a value CDate can convert.
        InvoiceMod.DueDate.SetValue(CDate(pDuedate))

        If Len(EdtSeq) > 0 Then
            ' The edit sequence is set only when one is supplied.
            InvoiceMod.EditSequence.SetValue((EdtSeq))
        End If

        xfrmMain = Nothing
    End Sub

    ''' <summary>
    ''' Loads account names and numbers from Chart.iif in qbPth. A !ACCNT header line gives the
    ''' ACCNUM column, and each ACCNT line then adds its uppercased name (field 1) and number to
    ''' AccntAR and AccntNumAR at aNdx.
    ''' </summary>
    Public Sub GetAccounts()
        Dim InCnt As Integer
        Dim AcntLNdx As Integer
        Dim instr1 As Object
        Dim dumvar As Object
        Dim sFileName As Object
        Dim sRecord As Object
        fnDebug("Get Accounts Entered ")

        ' Resizes without Preserve, so any names already held are cleared while aNdx keeps its
        ' count.
        ReDim AccntAR(aNdx + 10)
        ReDim AccntNumAR(aNdx + 10)

        sFileName = qbPth & "Chart.iif"
        ' A missing folder ends the program at once through End.
        If Not My.Computer.FileSystem.DirectoryExists(qbPth) Then
            Msg = "Account iif file " & sFileName & " not found"
            fnDebug(Msg)
            retB = MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
            End
        End If

        If Not My.Computer.FileSystem.FileExists(CStr(sFileName)) Then
            Msg = "Account iif file " & sFileName & " not found"
            fnDebug(Msg)
            retB = MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
            CloseEnd()
        End If

        FileOpen(7, qbPth & "Chart.iif", OpenMode.Input)

        While Not EOF(7)
            If sRecordHasNoCR Then
            End If
            sRecord = LineInput(7) 'read records until EOF
            InCnt = InCnt + 1
            ' Any line holding an LF is treated as many records joined by LF.
            instr1 = InStr(sRecord, vbLf)
            If instr1 > 0 Then
                sRecordHasNoCR = True
                sRecordAR = Split(sRecord, vbLf)
                iRecMax = UBound(sRecordAR)
                ' Example: three pieces give iRecMax 2, so successive calls take pieces 0, 1 and
                ' 2, then wrap back to 0.
                If iRecNdx > iRecMax Then
                    iRecNdx = 0
                End If
                sRecord = sRecordAR(iRecNdx)
                iRecNdx = iRecNdx + 1
                Msg = "There is no cr (chr(13)) in the record"
                DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", , , , , , 1)
                ' The label sits before FileClose, so this leaves the loop and closes the file.
                GoTo GETACCTSCONTINUE
            End If
            ParseIt(sRecord, Flds, vbTab, , , True)

            If Flds(0) = "!ACCNT" Then
                ' Only fields 1 to iFlds are searched, so a header whose ACCNUM sits in field 0 is
                ' not found.
                For dumvar = 1 To iFlds
                    If Flds(dumvar) = "ACCNUM" Then
                        AcntLNdx = dumvar
                        Exit For
                    End If
                Next dumvar
            ElseIf Flds(0) = "ACCNT" Then
                ' * Account
                If AcntLNdx = 0 Then
                    ' An ACCNT line before any header with ACCNUM stops the program, since the
                    ' number column is unknown.
                    Msg = "ACCNUM column not found in " & sFileName
                    fnDebug(Msg)
                    retB = MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
                    End
                End If
                ' Grows both arrays ten slots at a time, e.g. aNdx 10 with UBound 10 gives UBound
                ' 20; AccntNumAR is resized on every row so it stays the same size.
                If aNdx >= UBound(AccntAR) Then
                    ReDim Preserve AccntAR(aNdx + 10)
                End If
                ReDim Preserve AccntNumAR(aNdx + 10)
                AccntAR(aNdx) = UCase(Flds(1))
                AccntNumAR(aNdx) = Flds(AcntLNdx)
                aNdx = aNdx + 1

            End If
        End While
GETACCTSCONTINUE:
        FileClose(7)
    End Sub

End Module
