Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices.Marshal
Imports System.Collections.Generic

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one import pass and returns True only when it reaches the normal end; every early exit
    ''' jumps to L4 and leaves DoIt False. It makes sure the company file connection is open and
    ''' settles the zero-tax and resume prompts. If the dictionary option is on, the dictionary file
    ''' is read first; then the main file is read and every non-blank record that passes the filters
    ''' goes to ProcessIt. Afterwards it finishes a trailing transaction, sends any queued requests,
    ''' reports the counts and calls DoFileDisposition. pOutReason is handed on to FixFileDLM and
    ''' ProcessIt.
    ''' </summary>
    Private Function DoIt(Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim k As Integer
        Dim SkipRec As Boolean
        Dim DT As String
        Dim ck As String
        Dim pStripped As String
        Dim ErrMsg As String
        Dim sarNdx As Integer
        On Error GoTo L5
        ' Per-run state that ProcessIt and the other handlers share is reset here, so a cancelled
        ' or failed earlier run cannot leave this run inside an assembly, a group or a stop
        ' request.
        bInItemAssembly = False
        bInItemGroup = False
        bStop = False
        bDoingDict = False
        retB = 0
        SkipSPLs = False
        fnDebug("Do it entered ", 5, False, True, True)
        ' The bar stays at zero until the file size is known further down.
        PB.Maximum = 0
        ToolTip1.SetToolTip(PB, "Not Started ")
        On Error GoTo L5
        ' The connection is opened only when it is not already open; if QBOpen returns False, the
        ' run ends at L4.
        If QBOpened = False Then
            If QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "") = False Then GoTo L4
        End If
        Dim resumeAt As Integer
        ' The check applies only when sales tax is on, PaySalesTax is not negative and the target
        ' is not QBOE. Yes continues; any other answer stops the run at L4, and Cancel also
        ' changes the status text.
        If cboZeroTaxItem.Text = "" And PaySalesTax > -1 And DoSalesTax And DoingQBOE = False Then
            Msg = "Zero Sales Tax Item Missing and may be required for proper tax Calculations"
            DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", _
            MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If retB = MsgBoxResult.Cancel Then
                lblMsg.Text = "User Cancelled " & Msg
            End If
            If retB <> MsgBoxResult.Yes Then GoTo L4
        End If

        FormMain.txtResumeRecNo.Text = Trim(FormMain.txtResumeRecNo.Text)
        ' Val of non-numeric text gives 0, which turns resume off. For example, "  12 " is trimmed
        ' and becomes 12.
        resumeAt = Val(FormMain.txtResumeRecNo.Text)
        ' A value of 1 means starting at the first record, so only values above 1 prompt. Yes
        ' keeps resumeAt, No clears it and the textbox, and Cancel aborts.
        If resumeAt > 1 Then
            lblMsg.Text = "Resume at record # " & txtResumeRecNo.Text & "?" & vbNewLine
            DoErrorsNoReturnStdCancel(lblMsg.Text, "WARNING", "YES to skip records until resume number " & txtResumeRecNo.Text & ", NO to ignore resume, CANCEL to abort import", MsgBoxStyle.YesNoCancel _
                , -5, True, False, True, 1, True)
            If retB = MsgBoxResult.No Then
                resumeAt = 0
                txtResumeRecNo.Text = ""
            ElseIf retB = MsgBoxResult.Cancel Then
                GoTo L4
            End If
        End If
        DoRPCMApply = Not chkRPDontCMApply.Checked

        ' Controls are disabled for the run; every path through L4 calls SetCtls(True) again.
        SetCtls(False)

        If Pth & Fn <> "" Then
            ' CInt of a length above 2,147,483,647 raises an overflow, which is handled at L5.
            L = CInt(My.Computer.FileSystem.GetFileInfo(Pth & Fn).Length)
            DT = CStr(My.Computer.FileSystem.GetFileInfo(Pth & Fn).LastWriteTime)
        Else
            L = 0
            DT = "Blank"
        End If
        fnDebug("Do it, opening fn=" & Pth & Fn & " size=" & CStr(L) & " dated=" & DT, 5, False, True, True)
        FExt = ""
        ' The extension is the text after the last dot, lower-cased: "Jan.Sales.IIF" gives "iif".
        ' A name with no dot has UBound 0, so FExt stays empty.
        sAR = Split(Fn, ".")
        sarNdx = UBound(sAR)
        If sarNdx > 0 Then
            FExt = LCase(sAR(sarNdx))
        End If


        PB.Visible = True

        ' Unit 1 and GenTextStream are closed before anything reopens them, so handles from a
        ' previous run are released.
        FileClose(1)
        If GenTextStream IsNot Nothing Then
            GenTextStream.Close()
            GenTextStream = Nothing
        End If
        '   open dictionary file if enabled
        If chkCFUseDictionaryFile.Checked = True And thisPV >= 5 Then
            If txtCFDictFile.Text <> "" Then
                DT = txtCFDictFile.Text
                sAR = Split(DT, "\")
                sarCnt = CShort(UBound(sAR))
                TheFN = DT
                TheFFN = DT
                ' A name with no backslash splits into one element (UBound 0), so it is taken
                ' relative to Pth: "dict.iif" becomes Pth & "dict.iif".
                If sarCnt < 1 Then
                    TheFN = DT
                    DT = Pth & DT
                    TheFFN = DT
                End If
                ' If the file is missing, Cancel ends the run; any other answer goes on with only
                ' the main file, because bDoingDict stays False.
                If My.Computer.FileSystem.FileExists(DT) = False Then
                    Msg = "Custom Field dictionary file not found " & vbNewLine & DT & vbNewLine
                    DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", _
                    MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then
                        lblMsg.Text = "Import terminated (CGO1386)"
                        GoTo L4
                    End If
                Else
                    ' bDoingDict makes the loop below read the dictionary on its first pass and
                    ' the main file on its second.
                    bDoingDict = True
                    DictFFn = TheFFN
                    lblMsg.Text = "Doing Custom Fields Dictionary " & TheFN
                End If
            End If
        End If

        FileClose(1)
        If GenTextStream IsNot Nothing Then
            GenTextStream.Close()
            GenTextStream = Nothing
        End If
        EOF1 = False
        OpenErrLog("REOPENAPPEND", True, True, Fn)

        ParsingDlm = ""
        HdrNdx = 0
        ReDim HdrsNdxAR(HdrNdx + 10)
        ReDim HdrNamesAR(HdrNdx + 10)

        ' Header state restarts: no headers are recorded, and each of the 231 slots of tNdxAR (0
        ' to 230) starts at -221.
        thisHdrNdx = -31
        ReDim tNdxAR(230)
        For k = 0 To UBound(tNdxAR)
            tNdxAR(k) = -221
        Next k

        Resetflds()

        ReDim AllRecsAR(0)
        ' After Erase, AllRecsAR holds nothing until a later branch fills it.
        Erase AllRecsAR
        AllRecsNdx = 0
        Dim pTextAll As String = ""
        Dim pCRLF As String = vbNewLine
        ' The loop runs at most twice: once for the dictionary when bDoingDict is set, then once
        ' for the main file, which ends in Exit Do.
        Do
            ' During the dictionary pass, TheFN and TheFFN keep the dictionary paths set above.
            If Not bDoingDict Then
                TheFN = Fn
                TheFFN = Pth & Fn
                lblMsg.Text = "Doing file " & TheFN
            End If
            ' The counters restart for each pass, so InCnt numbers the records of the current file
            ' from 1.
            EOF1 = False
            InCnt = 0
            InCntWorkingOn = 0
            InGoodRecCnt = 0
            WriteErr("INFO" & vbTab & vbTab & vbTab & "Opening file " & TheFFN & " for import into QuickBooks Company " & QBCompanyName & " file=" & QBCompanyFileNameCurr, False, False)
            ReDim Flds(200)
            TrnsRecDoingPtr = 0

            ' The whole file is read once as ANSI text (TristateFalse), so its line ending can be
            ' detected and FixFileDLM can inspect it.
            Dim trx As Scripting.TextStream = SysFileObj.GetFile(TheFFN).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
            pTextAll = trx.ReadAll
            ' If the first character is above 128, the file is flagged and read again with
            ' ReadAllText, which detects the encoding itself.
            If Asc(pTextAll) > 128 Then
                FileEncodeWrong = True
                pTextAll = My.Computer.FileSystem.ReadAllText(TheFFN)
            End If
            ' CRLF is kept whenever any CRLF appears. Otherwise a file with only CR uses vbCr and
            ' one with only LF uses vbLf; for example, "A\nB" gives pntCRLF=0, pntCR=0 and
            ' pntLF=2, so it uses vbLf. A file with lone CRs and lone LFs but no CRLF keeps
            ' vbNewLine.
            Dim pntCRLF As Integer = InStr(pTextAll, vbCrLf)
            Dim pntCR As Integer = InStr(pTextAll, vbCr)
            Dim pntLF As Integer = InStr(pTextAll, vbLf)

            If pntCRLF = 0 AndAlso pntCR > 0 AndAlso pntLF = 0 Then
                pCRLF = vbCr
            ElseIf pntCRLF = 0 AndAlso pntCR = 0 AndAlso pntLF > 0 Then
                pCRLF = vbLf
            ElseIf pntCRLF = 0 AndAlso pntCR > 0 AndAlso pntLF = 0 Then
                pCRLF = vbCr
            End If

            TrnsRecsAR = Split(pTextAll, pCRLF)
            ' FixFileDLM works on a clone, so TrnsRecsAR changes only when it returns True.
            Dim pTRARClone() As String = TrnsRecsAR.Clone
            Dim pFixed As Boolean = FixFileDLM(pTextAll, pCRLF, "", pTRARClone, pOutReason)
            If pFixed = True Then
                ' Fixed records also fill AllRecsAR, which the in-memory read branch below uses.
                TrnsRecsAR = pTRARClone.Clone
                AllRecsAR = TrnsRecsAR.Clone
                AllRecsNdx = UBound(AllRecsAR)
            End If
            trx.Close()
            trx = Nothing

            ' Outside the dictionary pass, both names refer from here on to the main file, or to
            ' the rewritten copy set just below.
            If Not bDoingDict Then
                TheFN = Fn
                TheFFN = Pth & Fn
            End If

            ' PrintLine ends each line with CRLF, so a CR-only or LF-only file is rewritten as
            ' ProdPath & "~" & Fn with CRLF endings. TheFFN then names that copy for the readers
            ' below.
            If pCRLF <> vbCrLf Then
                Dim douf As Integer = FreeFile()
                TheFFN = ProdPath & "~" & Fn
                FileOpen(douf, TheFFN, OpenMode.Output)
                For k = 0 To UBound(TrnsRecsAR)
                    PrintLine(douf, TrnsRecsAR(k))
                Next
                FileClose(douf)
            End If

            ' Unless the file was fixed, the records are read again from TheFFN: with ReadAllText
            ' when the encoding was flagged, otherwise with ReadAll split on CRLF, unless
            ' chkDontReadAll is checked.
            If Not pFixed Then
                If FileEncodeWrong Or FormSettingsBase.chkDontReadAll.Checked = False Then
                    If FileEncodeWrong = True Then
                        AllRecsAR = Split(My.Computer.FileSystem.ReadAllText(TheFFN), pCRLF)
                    Else
                        GenTextStream = SysFileObj.GetFile(TheFFN).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
                        AllRecsAR = Split(GenTextStream.ReadAll, vbCrLf)
                    End If
                    AllRecsNdx = UBound(AllRecsAR)
                    TrnsRecsAR = AllRecsAR.Clone
                    If GenTextStream IsNot Nothing Then
                        GenTextStream.Close()
                        GenTextStream = Nothing
                    End If
                End If
            End If

            ' Three read modes follow: LineInput on unit 1; AllRecsAR in memory when the encoding
            ' was flagged or the file was fixed; otherwise GenTextStream.ReadLine.
            If FileEncodeWrong = False And FormInternal.chkSysFileObjDontNew.Checked Then
                FileOpen(1, TheFFN, OpenMode.Input, , )
            ElseIf Not pFixed Then
                If Not FileEncodeWrong Then
                    GenTextStream = SysFileObj.GetFile(TheFFN).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
                End If
                PB.Visible = True

                ' The bar's maximum is the file length in bytes, and i below adds up the
                ' characters read against it.
                PB.Maximum = CInt(My.Computer.FileSystem.GetFileInfo(TheFFN).Length)
                PB.Value = 0
                ToolTip1.SetToolTip(PB, "Started ")
                On Error GoTo L5
            End If

            ' A tab delimiter is fixed only when CSV parsing is off and dynamic delimiters are
            ' off; in every other case ParsingDlm stays empty.
            If FormInternal.chkDontUseParseCSV.Checked = True And FormInternal.chkDynamicDLM.Checked = False Then
                ParsingDlm = vbTab
            ElseIf FormInternal.chkDynamicDLM.Checked Then
                ParsingDlm = ""
            Else
                ParsingDlm = ""
            End If

            While EOF1 = False
                If Not pFixed AndAlso Not FileEncodeWrong AndAlso FormInternal.chkSysFileObjDontNew.Checked = True Then
                    DT = LineInput(1)
                    EOF1 = EOF(1)
                    i = i + 1
                ElseIf FileEncodeWrong OrElse pFixed Then
                    DT = ""
                    If InCnt < AllRecsAR.Length Then
                        DT = AllRecsAR(InCnt)
                    Else
                        EOF1 = True
                    End If
                Else
                    DT = GenTextStream.ReadLine
                    EOF1 = GenTextStream.AtEndOfStream
                End If

                i = i + Len(DT)
                ' A trailing CR left by splitting is removed: "TRNS" & vbTab & "X" & vbCr becomes
                ' "TRNS" & vbTab & "X".
                If VB.Right(DT, 1) = vbCr Then DT = VB.Left(DT, Len(DT) - 1)
                InCnt = InCnt + 1
                OrigRec = DT
                ' InCntWorkingOn is the zero-based form of InCnt and is used in log lines.
                InCntWorkingOn = InCnt - 1
                ' Blank lines still raise InCnt, so resume numbers count blank lines too.
                If DT = "" Then
                    Continue While
                End If

                ' Setting PB.Value above PB.Maximum throws, so errors in this progress update are
                ' ignored and the L5 handler is restored afterwards. For example, 2500 of 10000
                ' gives D = 0.25.
                On Error Resume Next
                D = CDbl(i) / CDbl(PB.Maximum)
                PB.Value = i
                ToolTip1.SetToolTip(PB, Format(D, "00.00% Complete for file " & TheFFN))
                On Error GoTo L5
                InGoodRecCnt = InGoodRecCnt + 1
                ' DoEvents lets the Stop button set bStop and lets the form repaint while the loop
                ' runs.
                DoEvents()

                Refresh()


                ' Records shorter than 4 characters, or starting with four tabs or four commas,
                ' are skipped: ",,,,X" is dropped and "TRNS" is kept.
                If Len(DT) >= 4 AndAlso VB.Left(DT, 4) <> vbTab & vbTab & vbTab & vbTab AndAlso VB.Left(DT, 4) <> ",,,," Then
                Else
                    Continue While
                End If

                ' Only the first 20 characters are upper-cased for the keyword checks below.
                ck = UCase(VB.Left(DT, 20))

                ' During the dictionary pass, only records whose first 20 characters contain
                ' !CUSTNAMEDICT or !CUSTITEMDICT reach ProcessIt. A !ENDCUSTITEMDICT record is
                ' dropped in either pass.
                If bDoingDict Then
                    If InStr(ck, "!CUSTNAMEDICT") = 0 AndAlso InStr(ck, "!CUSTITEMDICT") = 0 Then
                        Continue While
                    End If
                End If
                If bDoingDict AndAlso InStr(ck, "ENDCUSTNAMEDICT") > 0 Then
                    Continue While
                ElseIf InStr(ck, "!ENDCUSTITEMDICT") > 0 Then
                    Continue While
                End If
                ' A record wrapped in one pair of quotes with no quote inside is unwrapped: a
                ' quoted TRNS row loses its outer quotes. If any quote remains inside, the record
                ' is kept whole. Only OrigRec changes; ck was taken from DT.
                If VB.Left(OrigRec, 1) = Chr(34) And VB.Right(OrigRec, 1) = Chr(34) Then
                    pStripped = Mid(OrigRec, 2, Len(OrigRec) - 2)
                    If InStr(pStripped, Chr(34)) = 0 Then
                        OrigRec = pStripped
                    End If
                End If

                ' When bad transactions are written, every header row starting with ! is also
                ' passed to WriteErr.
                If chkWriteBadTrans.Checked Then
                    If OrigRec <> "" AndAlso OrigRec.StartsWith("!") Then
                        WriteErr(OrigRec, False, True)
                    End If
                End If
                ' Header rows always clear SkipRec and are processed, even before the resume
                ' point. With resumeAt 50, data records 2 to 49 are logged and skipped, and record
                ' 50 turns resume off for the rest of the file.
                If resumeAt > 0 Then
                    If OrigRec <> "" AndAlso OrigRec.StartsWith("!") = False Then
                        If InCnt < resumeAt Then
                            Msg = "Skipping record " & InCnt & " which is less than resume number " & txtResumeRecNo.Text
                            WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, False, False, "", "", "", "", "", "")
                            SkipRec = True
                        Else
                            txtResumeRecNo.Text = ""
                            resumeAt = 0
                            SkipRec = False
                        End If
                    Else
                        If OrigRec <> "" Then SkipRec = False
                    End If


                End If
                If Not SkipRec Then

                    ' If ProcessIt returns False, the run ends at L4 with DoIt False and no file
                    ' disposition.
                    If ProcessIt(OrigRec, pOutReason) = False Then
                        GoTo L4
                    End If
                End If
                ' TrnsRecDoingPtr counts every record that passed the filters, skipped ones
                ' included.
                TrnsRecDoingPtr = TrnsRecDoingPtr + 1

                DoEvents()
                ' bStop comes from the UI; the run leaves through L4 with retB set to Cancel.
                If bStop Then
                    bStopIgnore = False
                    retB = MsgBoxResult.Cancel
                    GoTo L4
                End If
            End While

            FileClose(1)
            If GenTextStream IsNot Nothing Then
                GenTextStream.Close()
                GenTextStream = Nothing
            End If

            WhichRequestMsgSet = RequestMsgSet
            ' After the dictionary pass, bDoingDict is cleared, so the loop repeats for the main
            ' file.
            If bDoingDict Then
                fnDebug("cmd go cf dict eof", 5, False, True, True)
                bDoingDict = False
            Else
                Exit Do
            End If

        Loop
        ' bInTrns still set means the last transaction had no ENDTRNS. Its saved fields, 0 to
        ' iFlds, are copied back into Flds and completed with EndTrnsAddSub, and then the
        ' terms-discount state is cleared. Cancel closes the handles and exits without completing
        ' it.
        If bInTrns Then
            Msg = "Last Trans missing ENDTRNS will process it, rec#" & InCnt
            DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If retB = MsgBoxResult.Cancel Then
                lblMsg.Text = "Import canceled (PDI1457)"
                FileClose(1)
                If GenTextStream IsNot Nothing Then
                    GenTextStream.Close()
                    GenTextStream = Nothing
                End If

                WhichRequestMsgSet = RequestMsgSet

                SetCtls(True)

                GoTo L4
            End If


            For k = 0 To iFlds
                Flds(k) = TrnsFlds(k)
            Next k
            EndTrnsAddSub(True, "")
            TermsDiscountCMTxnID = ""
            TermsDiscountAmtDbl = 0
            ItIsTermsDiscount = False
            DidTheTermsDiscountThisTrans = False
        End If

        ' Queued requests are sent in one final qbDoRequest; UpdatePL runs only if it succeeds,
        ' and the flag is cleared either way.
        If bDoQBDo Then
            If qbDoRequest("Do QuickBooks DO EOF", False, RequestMsgSetI, ResponseMsgSetI, True, True, Nothing, False, False, False, "", "", "", True, "", "") Then
                UpdatePL()
            End If
            bDoQBDo = False
        End If

        FileClose(1)
        If GenTextStream IsNot Nothing Then
            GenTextStream.Close()
            GenTextStream = Nothing
        End If

        SetCtls(True)

        ' The connection is closed only when neither file mapping nor close-each-cycle is set;
        ' otherwise it stays open for the caller.
        If chkFileMappingEnabled.Checked = False AndAlso chkCloseQBEachCycle.Checked = False Then
            QBClose("")
        End If

        ' An empty slot 5 becomes 0, so the summary below shows a number. In the summary, slots 0,
        ' 1, 2, 3, 5 and 7 are errors, warnings, transactions, items, not modified and any type.
        If Len(TheCountsAR(5)) = 0 Then TheCountsAR(5) = 0

        L = TheCountsAR(2)
        L2 = TheCountsAR(4)
        lblMsg.Text = "Complete File =" & Fn & " Trans =" & CStr(TheCountsAR(2)) & ", records in file = " & CStr(InCnt) & _
                        ", Items = " & CStr(TheCountsAR(3)) & ", Not Modified = " & CStr(TheCountsAR(5)) & _
                        ", Any Type Cnt=" & CStr(TheCountsAR(7)) & ", Errs=" & CStr(TheCountsAR(0)) & ", Warnings=" & CStr(TheCountsAR(1))
        WriteErr("INFO" & vbTab & InCntWorkingOn & vbTab & vbTab & lblMsg.Text, False, False)
        VB6.SetDefault(cmdClose, True)
        ' The completion popup appears only in interactive runs that have it enabled.
        If Not DoingMonitorRun AndAlso chkCompletionPopup.Checked AndAlso Not RunSilent Then
            MsgBox(lblMsg.Text.Replace(",", "," & vbNewLine), MsgBoxStyle.OkOnly)
        End If

        ' Errors while closing the progress form are ignored.
        If chkShowProgressPopup.Checked AndAlso Not frmProgress Is Nothing Then
            On Error Resume Next
            frmProgress.Hide()
            frmProgress.Close()
            frmProgress.Dispose()
        End If
        cmdClose.TabIndex = 0
        If Not DoingMonitorRun Then
            On Error Resume Next
            cmdClose.Focus()
            On Error GoTo L5
        End If

        ' Any errors or warnings raise a prompt; its answer is not checked.
        If TheCountsAR(0) > 0 Or TheCountsAR(1) > 0 Then
            ErrMsg = "There were " & CStr(TheCountsAR(0)) & " error(s) and " & CStr(TheCountsAR(1)) & " warnings - please review the error files (2)"
            WriteErr(ErrMsg, False, False)
            fnDebug(ErrMsg, 5, False, True, True)

            DoErrorsNoReturn(ErrMsg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End If

        lblMsg.Text = "Complete File =" & Fn & " Trans =" & CStr(TheCountsAR(2)) & ", records in file = " & CStr(InCnt) & _
        ", Items = " & CStr(TheCountsAR(3)) & ", Not Modified = " & CStr(TheCountsAR(5)) & _
        ", Any Type Cnt=" & CStr(TheCountsAR(7)) & ", Errs=" & CStr(TheCountsAR(0)) & ", Warnings=" & CStr(TheCountsAR(1))
        ' The error log is closed only when no command was given, the log option is set and this
        ' is not a file-map run.
        If Len(MyCommand) = 0 Then
            If chkWriteErrsToLog.Checked Then
                If DoingFileMapRun = False Then CloseErrLog()

            End If
        End If

        fnDebug("cmd Go Go Sub Do It Returning " & lblMsg.Text, 5, False, True, True)


        ' File disposition happens only on this successful path; early exits to L4 skip it.
        DoFileDisposition()
        WhereAT = "Do it Back from DoDisp "
        DoIt = True
' The common exit fills the bar and re-enables the controls on every path.
L4:
        PB.Value = PB.Maximum
        FileClose(1)
        If GenTextStream IsNot Nothing Then
            GenTextStream.Close()
            GenTextStream = Nothing
        End If

        fnDebug("Do It Exit " & CStr(DoIt), 5, False, True, True)


        SetCtls(True)
        Exit Function

L5:
        ' The number and description are saved before later calls reset Err.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do It Err=" & CStr(Ern) & " " & Erd

        ' With MyTesting set, execution breaks into the debugger and Resume retries the failing
        ' statement.
        If MyTesting Then
            Stop
            Resume
            retB = MsgBoxResult.Cancel
            Exit Function
            Resume
        End If

        ' WhereAT is added to the message only when it starts with PreDoDoDisp.
        If VB.Left(WhereAT, Len(PreDoDoDisp)) = PreDoDoDisp Then Msg = Msg & " " & WhereAT

        ' For a locked file, Yes retries the failing statement through Resume; No and Cancel leave
        ' through L4.
        If Ern = 70 Then
            Msg = "A file is locked by another process. Please free the file then YES or NO to TERMINATE" & vbNewLine & WhereAT
            DoErrorsNoReturnCancel(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If retB = MsgBoxResult.Cancel Then
                lblMsg.Text = "Canceled (PDIT01844)"
                Resume L4
            End If
            If retB = MsgBoxResult.Yes Then
                Resume
            End If

            Resume L4
        End If
        ' For a missing file, the file list is refreshed and the run always ends at L4 with retB
        ' set to Cancel.
        If Ern = 53 Then
            Msg = "The file was not found. Please try again" & vbNewLine & vbNewLine & Msg & vbNewLine & vbNewLine & TheFFN
            filIIF.Refresh()
            DoErrorsNoReturnCancel(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If retB = MsgBoxResult.Cancel Then
                lblMsg.Text = "Canceled (PDIT01844)"
                Resume L4
            End If
            retB = MsgBoxResult.Cancel
            Resume L4
        End If

        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug("Do It Err=" & CStr(Ern) & " " & Erd, 5, False, True, True)
        ' Error 1030 resumes at the next statement without a prompt.
        If Ern = 1030 Then Resume Next
        ' Any other error is reported, the handles are closed, and the run ends through L4 with
        ' DoIt False.
        DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        FileClose(1)
        If GenTextStream IsNot Nothing Then
            GenTextStream.Close()
            GenTextStream = Nothing
        End If

        Resume L4
    End Function

End Class
