Imports System.Runtime.InteropServices.Marshal
Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Module CommonM

    ''' <summary>
    ''' FnDebugsDt holds the date-time suffix for the debug log name. It is computed once and then
    ''' reused, so every reopen in a run targets the same file. FnDebugsMyOutCnt counts how many
    ''' deferred lines have been flushed.
    ''' </summary>
    Private FnDebugsDt$

    ''' <summary>
    ''' fnDebug writes one line per call to the debug log on file number 111. The first call opens
    ''' it with Output, which truncates it, and later calls append. Each line is prefixed with the
    ''' seconds elapsed since the previous written line. It returns True when the line is written or
    ''' filtered out, and False after an error.
    ''' </summary>
    Public Function fnDebug(ByRef pID As String, Optional ByRef pLevel As Short = 5,
                     Optional ByRef pJustData As Boolean = False, Optional ByRef pOpen As Boolean = True,
                     Optional ByRef pClose As Boolean = True) As Boolean
        Static Occ%

        ' These statics live for the whole run. DebugOpened chooses between truncating and
        ' appending, DidErr disables logging permanently, and DbgT holds the Timer value of the
        ' last successful write.
        Static DebugOpened As Boolean, DidErr As Boolean
        Static DbgT As Double
        Dim TopT#, DiffT$
        Dim AbortOn As Integer

        Dim DebugMsg2Do As String
        DebugMsg2Do = pID
        AbortOn = 10
        On Error GoTo derrorHandler
        If DidErr Then Return False
        ModName = pID

        ' The level filter runs before any file work. For example, with DebugLevel 4 a
        ' default-level call (5) writes nothing and returns True.
        If pLevel > DebugLevel Then Return True
        ' When MyTesting is set, no date-time suffix is computed, so each run reuses the same
        ' debug file name.
        If Not DebugOpened OrElse TheDebugFFN = "" Then
            If Not MyTesting Then
                If FnDebugsDt = "" Then FnDebugsDt = "_" & GetDateTimeString(Nothing, Nothing, "", Nothing)
            End If
            TheDebugFN = "Debug" & FnDebugsDt & ".Log"
            TheDebugFFN = ProdPath & TheDebugFN
            FileOpen(111, TheDebugFFN, OpenMode.Output)

            PrintLine(111, Now.ToString("yyyy-MM-dd HH:mm:ss") & " IIFImporter2 Debug Log Version " &
                     My.Application.Info.Version.ToString & " " & Beta & " " &
                     My.Application.Info.AssemblyName & " " & AppPath)
            DebugOpened = True
        Else
            ' Open errors are ignored here, so a failed append shows up at the first PrintLine
            ' through the handler. Passing pOpen False relies on an earlier call having passed
            ' pClose False.
            If pOpen Then
                On Error Resume Next
                FileOpen(111, TheDebugFFN, OpenMode.Append)
            End If
        End If

        On Error GoTo derrorHandler
        TopT = Timer

        ' DbgT is zero until the first write. For example, a previous Timer of 100.25 and a
        ' current one of 112.5 give DiffT "0012.25000". That is more than 10, so the Long Time
        ' banner is printed.
        If DbgT = 0.0 Then
            DiffT = "0000.00"
        Else
            DiffT = Format(TopT - DbgT, "0000.00000")
        End If

        If CDbl(DiffT) > 10.0 Then
            PrintLine(111, ">>>>>>>>>>>>>>>>>>>>  Long Time <<<<<<<<<<<<<<<<<<<<<<<<<")
        End If

        If FnDebugMsg2Do <> "" Then
            PrintLine(111, FnDebugMsg2Do)
            FnDebugMsg2Do = "" : FnDebugsMyOutCnt += 1
        End If

        ' With pJustData set, pID is written as-is, without the timestamp or the context fields.
        If Not pJustData Then
            DebugMsg2Do = Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & DiffT & "-" & pID & " " & WhereAT & " In Cnt Working On=" & InCntWorkingOn & " QBCountry=" &
                        QBCountry & "/" & FormMain.cboQBCountry.Text & " SkipSPLs=" & SkipSPLs
        End If
        PrintLine(111, DebugMsg2Do)
        ' If pClose is False, file 111 stays open, so later calls can pass pOpen False and skip
        ' the reopen.
        If pClose Then FileClose(111)
        On Error GoTo 0
        DoEvents()  '3.3r2 needed to get things to print in proper order when diagnosing
        ' DbgT moves forward only after a successful write, so DiffT is always measured from the
        ' last line actually logged.
        DbgT = TopT
        Occ = 0
        Return True
derrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "fnDebug Err=" & Err.Number & " " & Erd & " The Debug FFN=" & TheDebugFFN
        ' Occ is static, so retry and abort counts start again at zero only after a successful write.
        Occ += 1
        ' Under MyTesting the code breaks into the debugger and then retries the failing
        ' statement.
        If MyTesting Then Stop : Resume
        Msg &= " Name=" & TheDebugFFN & " Num=" & 111 & "Pid=" & pID
        ' For error 52 with this description, the log is closed, the code pauses with Sleep(1000)
        ' and reopens for append, and Resume Next continues after the failing statement. This
        ' happens at most three times per call.
        If Ern = 52 AndAlso Erd.Contains("Bad file name or number") AndAlso Occ < 4 Then
            FormMain.lblMsg.Text = "Retrying " & Occ & " Err=" & Msg
            FormMain.lblMsg.Refresh()
            FileClose(111)
            Sleep(1000)
            FileOpen(111, TheDebugFFN, OpenMode.Append)
            Resume Next
        End If

        ' The unwritten line is queued together with the error text for the next call to flush.
        FnDebugMsg2Do &= DebugMsg2Do & "===" & Msg & NL
        If Occ < AbortOn Then Return False
        MsgBox(Msg, MsgBoxStyle.Critical) : DidErr = True : Return False
    End Function

    ''' <summary>
    ''' CloseEnd shuts the application down. It logs, closes the main and splash forms, runs
    ''' CloseAll, closes every form still open, and then End terminates the process. InCloseEnd
    ''' makes any nested call during shutdown return immediately.
    ''' </summary>
    Public Sub CloseEnd()
        Const MEntered = "Close End Entered "
        Static InCloseEnd As Boolean

        On Error Resume Next
        If InCloseEnd Then Exit Sub

        If MyTesting Then
        End If
        InCloseEnd = True

        fnDebug(MEntered)

        My.Forms.frmMain.Close()
        FormSplash.Close()
        CloseAll()
        On Error Resume Next
        ' The module-level FRM field is reused as the loop variable. Resume Next keeps the loop
        ' going past any form whose Close raises.
        For Each FRM In My.Application.OpenForms
            FRM.Close()
        Next FRM
        InCloseEnd = False : End
    End Sub
    ''' <summary>
    ''' CloseAll passes an empty message to QBClose and then runs CloseSS. Errors are ignored, so
    ''' CloseSS still runs if QBClose fails.
    ''' </summary>
    Public Sub CloseAll()
        Const MEntered = "Close All Entered "
        fnDebug(MEntered)
        On Error Resume Next

        Dim msg As String = ""
        QBClose(msg)
        CloseSS()
    End Sub
    ''' <summary>
    ''' CollectionClear takes a late-bound collection and removes items from the front, since VB
    ''' Collections are 1-based. It always ends by pointing the caller's variable at a new empty
    ''' Collection, even when Nothing was passed.
    ''' </summary>
    Public Sub CollectionClear(ByRef pCol As Object)
        Dim i As Integer

        'get rid of ALL collection info
        Ern = 0
        ' Ern is zeroed just above, so a nonzero Ern inside the loop can only come from the
        ' handler. The first failed Remove stops the loop.
        On Error GoTo derror
        If pCol Is Nothing Then 'just return a new one
            i = i
        Else
            For i = 0 To pCol.count - 1
                If Ern <> 0 Then Exit For
                pCol.Remove(1)
                If Ern <> 0 Then Exit For
            Next
        End If
        On Error GoTo 0
        ' Because pCol is ByRef, the caller's variable is replaced. Any other reference to the old
        ' object keeps whatever items remain in it.
        pCol = New Collection()
        Return
derror:     'normal path when collection is empty bug if we try to use current one
        Ern = Err.Number : Erd = Err.Description
        Resume Next
    End Sub

    ''' <summary>
    ''' This older variant has no Nothing check and does not record Ern. Each error is skipped and
    ''' the loop carries on.
    ''' </summary>
    Public Sub CollectionClearOld(ByRef pCol As Object)
        Dim i As Short

        'get rid of ALL collection info
        On Error GoTo derror
        For i = 0 To pCol.count - 1
            pCol.Remove(1)
        Next
        On Error GoTo 0
        pCol = New Collection()
        Exit Sub
derror:     'normal path when collection is empty bug if we try to use current one
        Resume Next
    End Sub

    Public Sub WriteIni()
        SaveSettings(Nothing, False, "", "", True, True, "")
    End Sub
    ''' <summary>
    ''' CloseErrLog closes file 122 only while ErrLogOpened is set, so a second call does nothing. A
    ''' close failure is reported as a warning through DoErrorsNoReturn.
    ''' </summary>
    Public Sub CloseErrLog()

        On Error GoTo derror

        If ErrLogOpened Then
            FileClose(122)
            ErrLogOpened = False
        End If
        Exit Sub
derror:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Close Err Log Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, Warning, MsgYesNo, vbYesNo, MsgBoxResult.No, False, False, True, True)
    End Sub

    ''' <summary>
    ''' OpenErrLog builds the error log name, opens file 122 for Output or Append, writes the tab
    ''' header, and sets ErrLogOpened. Outside MyTesting, OUTPUT becomes APPEND and REOPEN becomes
    ''' REOPENAPPEND, so an existing log is always appended to.
    ''' </summary>
    Public Sub OpenErrLog(Optional ByRef pHow$ = "OUTPUT", Optional ByRef pOldLog As Boolean = True,
                          Optional ByRef pAddDateTime As Boolean = True, Optional pFn$ = "")
        Dim Reason$, FNF_only_errorLogger$
        Dim TempString As String, TempAddString As String, NFN$  'fn Nameonly
        Dim FFN$, ShortFN$, OpenReqestType$
        Dim DQ As String, RealFn As String, Pley As String, PrefixFn$
        Dim LogOpenDateTime$, HdrMsg$
        Dim ForceSkip As Boolean
        Dim tCnt As Integer

        FNF_only_errorLogger = ""
        Pley = ""
        HdrMsg = ""
        TempAddString = ""
        TempString = ""
        NFN = ""
        DQ = ""
        LogOpenDateTime = ""
        ShortFN = ""
        ' ThisLog becomes True when the user agrees to drop the log after a fatal error. Every
        ' later call then exits at once until a call passes RESETDONT. TodayLogErr is computed
        ' once, so the name stays stable.
        Static ThisLog As Boolean, TodayLogErr As String = "", PrevP1 As String
        PrefixFn = ""
        RealFn = ""
        FFN = ProdPath
        If pHow = "RESETDONT" Then ThisLog = False
        If ThisLog Then Exit Sub
        On Error GoTo derror
        If FormSettingsBase.chkPutErrorFileInProgramFolder.Checked Then FFN = ProdPath

        pHow = UCase(pHow)
        ' After any header has been written, ForceSkip stops further headers from being printed.
        If ErrLogOutCnt > 0 Then ForceSkip = True

        If Not MyTesting Then
            If pAddDateTime AndAlso My.Forms.frmSettingsBase.chkErrLogNoDateTime.Checked = False AndAlso TodayLogErr = "" Then TodayLogErr = "_" & GetDateTimeString(Nothing, Nothing, "", Nothing)
            If pHow = "OUTPUT" Then
                pHow = "APPEND"
            ElseIf pHow = "REOPEN" Then
                pHow = "REOPENAPPEND" : ForceSkip = True
            End If
        End If
        OpenReqestType = pHow

        ShortFN = "Err" & TodayLogErr & ".log"
        If FormSettingsBase.optErrLogPrefixSuffixNone.Checked Then
            tCnt = tCnt
        ElseIf FormSettingsBase.optErrLogPrefixWithIIFName.Checked Then
            PrefixFn = pFn
        ElseIf FormSettingsBase.optErrLogSuffixWithIIFName.Checked Then
            RealFn = pFn
        End If

        ShortFN = PrefixFn & "Err" & RealFn & TodayLogErr & ".Log"
        ' Both reopen kinds close file 122 and clear the flag, so the open block below runs again.
        ' Plain REOPEN can only arrive here under MyTesting.
        If OpenReqestType = "REOPEN" Then
            FileClose(122)
            OpenReqestType = "OUTPUT" : ErrLogOpened = False
        ElseIf OpenReqestType = "REOPENAPPEND" Then
            FileClose(122)
            OpenReqestType = "APPEND" : ErrLogOpened = False
        End If
        ' AndAlso binds tighter than OrElse, so the name is rebuilt only when TheErrFn is empty,
        ' or when the request is not APPEND and no log is open. A repeat APPEND keeps the existing
        ' name.
        If TheErrFn = "" OrElse UCase(OpenReqestType) <> "APPEND" AndAlso Not ErrLogOpened Then
            TheErrFn = ShortFN
            TheErrFFN = FFN & TheErrFn
        End If
        fnDebug("OpenErrLog Entered " & TheErrFFN & "," & pFn)
' This label is the retry target after error 70.
L0:
        TempAddString = "" : TempAddString = "DateTime" & t
        If Not ErrLogOpened Then
            HdrMsg = Replace(ErrLogHdrCon, ",", t) & t & t & t & t & t & t & t & OpenReqestType & " Err Log BldIIFImporter2 " & AppVer & " " & AppPath
            If UCase(OpenReqestType) = "OUTPUT" Then
                FileOpen(122, TheErrFFN, OpenMode.Output)
                If Not ForceSkip Then PrintLine(122, HdrMsg) : ErrLogOutCnt += 1
                ErrLogOpened = True
            ElseIf UCase(OpenReqestType) = "APPEND" Then
                FileOpen(122, TheErrFFN, OpenMode.Append)
                If Not ForceSkip Then PrintLine(122, HdrMsg) : ErrLogOutCnt += 1
                ErrLogOpened = True
            Else
                Reason = "Program err - invalid log open " & OpenReqestType
                retB = MyMsgBox(Reason, MsgBoxStyle.Critical, "IIFImporter2", Nothing, Nothing)
            End If
        End If

        'so the open logs dont get output until we are sure we can write it
        If ErrLogOpened AndAlso ErrorB4LogOpen Then
            ' When the flag is set, a single INFO line points to the debug file, and the flag is
            ' then cleared so the note is written only once.
            WriteErr("INFO" & t & t & t & "Errors before log open check debug file", False, False)
            ErrorB4LogOpen = False
        End If

        PrevP1 = pFn
        Exit Sub
derror:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Open Err Log err=" & Ern & " " & Erd & " The Err FFN=" & TheErrFFN
        ' Answering No calls CloseEnd, which ends the process. Answering Yes jumps back to L0 to
        ' try the open again.
        If Ern = ErrFileLockedEn Then 'file is in use by another user
            Msg = TheErrFFN & " is held by another process, retry?"
            retB = MyMsgBox(Msg, MsgBoxStyle.YesNo, "IIFImporter2", Nothing, Nothing)
            If retB = MsgBoxResult.No Then
                CloseEnd()
            End If
            Resume L0
        End If
        If MyTesting Then Stop : Resume
        ' For any other error, answering Yes sets ThisLog, so later calls skip the log entirely.
        retB = MsgBox("Error log had fatal error and will not be used. OK? ", MsgBoxStyle.YesNo, Title:=Nothing)
        ThisLog = (retB = vbYes)
    End Sub

    ''' <summary>
    ''' B4DLM returns the trimmed text before the first delimiter, or pS unchanged when there is
    ''' none. For example, "Bank      -Checking" with the default delimiter gives p2 = 5, a return
    ''' value of "Bank", and pOutPrice = "-Checking". pOutAfter is the text after the whole
    ''' delimiter, without a closing ")": "a.dat     (GL)" with sepCommon gives "GL". An empty pS
    ''' returns "" and leaves every output untouched.
    ''' </summary>
    Public Function B4DLM(pS$, Optional ByVal pDLM As String = "",
                          Optional ByRef pOutPrice As String = "", Optional ByRef pOutIsGroup As Object = Nothing, Optional ByRef pOutAfter As String = "") As String
        Dim p2 As Short
        Dim p3 As Short, jDLM As Short
        Dim dlm As String
        Dim AfterS As String

        On Error GoTo derror

        dlm = AccntDlm
        If pDLM <> "" Then dlm = pDLM

        If pS = "" Then Return ""
        pOutIsGroup = False : B4DLM = pS : p2 = InStr(pS, dlm)
        If p2 > 0 Then
            B4DLM = Trim(Left(pS, p2 - 1))
            pOutPrice = Trim(Mid(pS, p2 + 1))
            p3 = InStr(p2 + 1, pS, " ") '3: just skip spaces
            If p3 > 0 Then
                jDLM = p3
                For p3 = p3 To Len(pS)
                    If Mid(pS, p3, 1) <> " " Then Exit For
                Next p3
                AfterS = Trim(Mid(pS, p3))
            End If
            pOutAfter = Trim(Replace(Mid(pS, p2 + Len(dlm)), sepCommonEnd, ""))
        End If

        Exit Function
derror:
        Ern = Err.Number : Erd = Err.Description
        Msg = "B4 DLM err=" & Ern & " " & Erd
        If MyTesting Then Stop : Exit Function : Resume
        ' Outside MyTesting, an error goes to CloseWmsg.
        CloseWmsg(Msg)
        Exit Function
    End Function

    ''' <summary>
    ''' This appends the record number and name to the shared Msg. It then builds a tab line of
    ''' code, record, name, reference and message, and passes that line as the error code to
    ''' DoErrorsNoReturn.
    ''' </summary>
    Public Function DoErrorsNoReturnStdFix(ByRef pMsg As String, ByRef pErrCode As String,
                                    Optional ByRef pMsgYesNo As String = "YES to Fix, NO to Skip, Cancel to STOP Import",
                                    Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = MsgBoxResult.No, Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False,
                                    Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pRetBDefault As Short = MsgBoxResult.Ok, Optional ByRef pSetSkip As Boolean = True) As Boolean
        Dim TempMsg$
        Msg &= vbNewLine & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "
        TempMsg = pErrCode & t & InCntWorkingOn & t & TheName & t & TheRefNo & t & pMsg
        Return DoErrorsNoReturn(pMsg, TempMsg, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, True, pSetSkip)
    End Function

    ''' <summary>
    ''' This forwards to DoErrorsNoReturn with pDoDontAsk always set to True, whatever the caller
    ''' passed. pRetBDefault is not forwarded.
    ''' </summary>
    Public Function DoErrorsNoReturnStd(ByRef pMsg As String, ByRef pErrCode As String,
                                        Optional ByRef pMsgYesNo As String = "YES to continue, NO to terminate",
                                        Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = MsgBoxResult.No, Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False,
                                        Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pRetBDefault As Object = 1, Optional ByRef pSetSkip As Boolean = True) As Boolean
        Dim TempMsg$
        ' Msg is module-level, so this context is appended to whatever text the caller left in it.
        Msg &= vbNewLine & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "

        TempMsg = pErrCode & t & InCntWorkingOn & t & TheName & t & TheRefNo & t & pMsg
        Return DoErrorsNoReturn(pMsg, TempMsg, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, True, pSetSkip)
    End Function
End Module
