Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module CommonM



    Public Function GetDateTimeDBFormat(ByRef pDate, Optional ByRef pTime = Nothing, Optional ByRef pDtSep = " ",
                                        Optional ByRef pFormat = "") As String
        On Error GoTo errHand
        ' Non-dates come back unchanged, so callers cannot assume the result is formatted.
        GetDateTimeDBFormat = pDate
        If IsDate(pDate) = False Then Exit Function
        Dim FmtDate, FmtTime As String
        Dim H, N, S As Short


        FmtDate = UCase(pFormat)
        H = 0
        N = 0
        S = 0
        FmtDate = GetDateTimeString(pDate, Nothing, "", Nothing)
        ' The slicing assumes GetDateTimeString puts year, month and day digits in its first eight
        ' characters, so "YYYYMMDD..." becomes "YYYY-MM-DD".
        FmtTime = Left(FmtDate, 4) & "-" & Mid(FmtDate, 5, 2) & "-" & Mid(FmtDate, 7, 2)

        ' A time is appended only when pTime is supplied. For example, 9:05:03 with the default
        ' separator adds " 09:05:03", each part zero-padded to two digits.
        If IsNothing(pTime) = False Then
            H = Hour(pTime)
            N = Minute(pTime)
            S = Second(pTime)
            FmtTime = FmtTime & pDtSep & Support.Format(H, "00") & ":" & Support.Format(N, "00") & ":" & Support.Format(S, "00")
        End If


        GetDateTimeDBFormat = FmtTime

        Exit Function
errHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Date Time DB Format Err=" & Ern & " " & Erd
        ' In testing mode, execution breaks into the debugger and returns early. Otherwise the
        ' message goes to DoErrorsNoReturn with the yes/no prompt.
        If MyTesting = True Then Stop : Exit Function : Resume
        DoErrorsNoReturn(Msg, "ERROR" & t & t & t & t & Msg,
                 MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function
    Public Function GetDocNum() As String
        GetDocNum = TheRefNo
    End Function
    Public Function QBAddToErrorAR(ByRef pMsg)
        ' While the array is still unallocated, UBound raises error 9. That error is captured here
        ' rather than trapped, which leaves i at 0.
        On Error Resume Next

        Err.Clear()
        Dim i As Integer
        i = UBound(QBErrorAR)
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo errHand
        ' The first slot is allocated only in the unallocated case. Otherwise i already points at
        ' the spare empty slot left by the previous call.
        If Ern = ErrOutOfBounds Then ReDim QBErrorAR(0)

        QBErrorAR(i) = pMsg

        ' Growing by one means the next call again finds an empty slot at UBound.
        ReDim Preserve QBErrorAR(i + 1)
        MsgBox(pMsg)

        Exit Function
errHand:
        Ern = Err.Number
        Erd = Err.Description
        QBMsg = "QuickBooks add to error ar Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        QBAddToErrorAR("ERROR" & t & t & t & QBMsg)
    End Function

    Public Function GetBaseContainer(ByRef pContain, Optional ByRef pStopAtName = "frmMain") As Control
        Dim oPrevContainer
        Dim ThisName As String

        On Error GoTo errHand
        V = Nothing
        ' A control that is itself a form, tab control or menu item has no base container.
        V = pContain
        If TypeOf (V) Is System.Windows.Forms.Form Or _
            TypeOf (V) Is TabControl Or TypeOf (V) Is ToolStripMenuItem Then
            GetBaseContainer = Nothing
            Exit Function
        End If
        V = Nothing
        V = pContain.Parent
        oPrevContainer = pContain.Parent
        ThisName = V.Name
        ' The direct parent is checked the same way, so a control placed straight on a form or tab
        ' control returns Nothing.
        If TypeOf (V) Is System.Windows.Forms.Form Or _
            TypeOf (V) Is TabControl Or TypeOf (V) Is ToolStripMenuItem Then
            GetBaseContainer = Nothing
            Exit Function
        End If

        ' Climb one parent at a time, keeping the last container that is neither a form nor a tab
        ' control. For example, a button in a panel inside a group box on a form returns the group
        ' box. A container named pStopAtName is returned as soon as it is reached, including when
        ' it is the direct parent.
        Do Until V Is Nothing Or ThisName = pStopAtName
            V = oPrevContainer.Parent
            If TypeOf (V) Is System.Windows.Forms.Form Or TypeOf (V) Is TabControl Then Exit Do
            If V IsNot Nothing Then
                ThisName = V.Name
                oPrevContainer = V
                If ThisName = pStopAtName Then Exit Do
            End If
        Loop
        GetBaseContainer = oPrevContainer
        Exit Function
errHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Base Container Err=" & Ern & " " & Erd
        ' Error 438 (object lacks the property or method) comes from a late-bound object with no
        ' Parent or Name. It yields Nothing without prompting.
        If Ern = 438 Then
            GetBaseContainer = Nothing
            Exit Function
        End If
        If MyTesting = True Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & t & t & t & t & Msg,
                 MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)


    End Function
#Region "Serialized File To VB Array S/P"
    ' BEG SERIALIZED FILE CODE S/P

    Private HdrLn As String

    ''' <summary>
    ''' Current recursion depth of ParsePHPArray. On failure it is set to a negative code, which
    ''' also makes the next call start fresh.
    ''' </summary>
    Dim Lv As Short
    ''' <summary>
    ''' Next free index in the flat output list, shared across recursive calls.
    ''' </summary>
    Private Well As Short

    ''' <summary>
    ''' Total scan steps across one top-level parse and its recursion, capped at 50000.
    ''' </summary>
    Private MyLoop As Integer

    ''' <summary>
    ''' Parses PHP serialize text such as a:1:{i:0;s:3:"abc";}. Every scalar, keys and values alike,
    ''' goes in order into pOutSimpleAR (here "0", "abc") and into pOutPHPComplexAR rows offset by
    ''' pHowManyPtr, one row per element with its key in column 0 and its value in column 1 (here
    ''' "0" and "abc" in row 0). Any failure returns False.
    ''' </summary>
    Public Function ParsePHPArray(ByRef pS, ByRef pOutPHPComplexAR, ByRef pOutSimpleAR, Optional ByRef pHowManyPtr = -1) As Boolean
        Dim Fnd As Short
        Dim Bt, Bx As Short
        Dim Bb, SqBrCnt As Integer
        Dim EBrL As Integer
        Dim EBr As Integer
        Dim BPtr As Integer
        Dim Bk, Bd, Bl, Bsub As String
        Dim B As Short
        Dim Bi As String
        Dim SL As Short
        On Error GoTo errhand
        If Lv > AmtMaxEn Then Msg = "Parse PHP Array, Max levels 30" : Lv = -30 : fnDebug(Msg, 5, False, True, True) : Exit Function
        Bb = 1
        Bl = pS
        If pHowManyPtr > -1 Then SL = pHowManyPtr
        ' Depth zero, or a negative depth left by a failure, marks a top-level call, which resets
        ' the counters and reallocates both outputs. Nested calls, and the scan below, widen the
        ' flat list when fewer than six slots remain.
        If Lv <= 0 Then
            Lv = 0
            Well = 0
            ReDim pOutPHPComplexAR(60, 2)
            ReDim pOutSimpleAR(30)
            MyLoop = 0
        ElseIf Well + 5 >= UBound(pOutSimpleAR) Then
            ReDim Preserve pOutSimpleAR(Well + 20)
        End If
        Lv = Lv + 1

        ' The text must start with a one-letter type and a colon, as in "a:".
        If Mid(Bl, Bb + 1, 1) <> ":" Then Lv = -9 : fnDebug("Parse PHP Array failed - 9", 5, False, True, True) : Exit Function

        ' The element count is read between the first and second colons. For example, "a:2:{"
        ' gives Bt = 2 and leaves Bb on the first character after the brace.
        BPtr = InStr(Bb + 2, Bl, ":")
        Bd = Mid(Bl, Bb + 2, BPtr - Bb - 2)
        Bt = Val(Bd)
        Bb = BPtr + 2

        For Bx = 0 To Bt - 1

            ' Scanning dispatches on each value's type letter until the element's key and value
            ' are read, or the text is used up.
            Do Until Bb = 0 Or Bb >= Len(Bl)
                MyLoop = MyLoop + 1
                If MyLoop > 50000 Then Msg = "Parse PHP Array max loop -500" : fnDebug(Msg, 5, False, True, True) : Lv = -500 : Exit Function
                If Well + 5 >= UBound(pOutSimpleAR) Then ReDim Preserve pOutSimpleAR(Well + 20)
                Bi = Mid(Bl, Bb, 1)
                Select Case Bi
                    Case "a"
                        B = 1
                        BPtr = InStr(Bb + 2, Bl, ":")

                        EBr = Bb
                        ' The matching closing brace is found by counting nested braces. An
                        ' unbalanced count aborts with -4.
                        If Mid(Bl, BPtr + 1, 1) = "{" Then
                            Fnd = 1
                            For BPtr = BPtr + 2 To Len(Bl)
                                If Mid(Bl, BPtr, 1) = "{" Then
                                    Fnd = Fnd + 1
                                ElseIf Mid(Bl, BPtr, 1) = "}" Then
                                    Fnd = Fnd - 1
                                    If Fnd = 0 Then Exit For
                                End If
                            Next
                            EBrL = BPtr - 1
                            If Fnd <> 0 Then Lv = -4 : fnDebug("Parse PHP ARRAY Failed -4", 5, False, True, True) : Exit Function
                        End If

                        ' The nested array is taken from its type letter through its closing brace
                        ' and parsed recursively, then scanning resumes just past that brace.
                        Bsub = Mid(Bl, EBr, EBrL - EBr + 2)
                        If ParsePHPArray(Bsub, pOutPHPComplexAR, pOutSimpleAR, Bx) = False Then _
                            Lv = -3 : fnDebug("Parse PHP ARRAY Failed -3", 5, False, True, True) : Exit Function
                        Bb = EBrL + 2
                        BPtr = BPtr
                        B = 0 : Exit Do
                    Case "s"
                        ' After skipping "s:", the declared length is read, then the text up to
                        ' the first semicolon past the declared length is taken and one pair of
                        ' surrounding double quotes is stripped.
                        Bb = Bb + 2
                        BPtr = InStr(Bb, Bl, ":")
                        If BPtr = 0 Then Lv = -5 : fnDebug("Parse PHP ARRAY Failed -5", 5, False, True, True) : Exit Function
                        Bd = Mid(Bl, Bb, BPtr - Bb)
                        SqBrCnt = Val(Bd)
                        Bb = BPtr + 1
                        BPtr = InStr(Bb + SqBrCnt, Bl, ";")
                        Bk = Mid(Bl, Bb, BPtr - Bb)
                        If Right(Bk, 1) = Chr(34) AndAlso Left(Bk, 1) = Chr(34) Then Bk = Mid(Bk, 2, Len(Bk) - 2)
                        Bb = BPtr + 1
                        pOutPHPComplexAR(SL + Bx, B) = Bk
                        pOutSimpleAR(Well) = Bk
                        Well = Well + 1
                        If B = 1 Then B = 0 : Exit Do
                        B = 1
                    Case "i", "d"
                        ' Integers and doubles are copied as their raw text between the colon and
                        ' the semicolon.
                        Bb = Bb + 2
                        BPtr = InStr(Bb, Bl, ";")
                        If BPtr = 0 Then Lv = -7 : fnDebug("Parse PHP ARRAY Failed -7", 5, False, True, True) : Exit Function
                        Bk = Mid(Bl, Bb, BPtr - Bb)
                        pOutPHPComplexAR(SL + Bx, B) = Bk
                        pOutSimpleAR(Well) = Bk
                        Well = Well + 1
                        Bb = BPtr + 1
                        If B = 1 Then B = 0 : Exit Do
                        B = 1
                    Case Else
                        BPtr = BPtr
                        If MyTesting = True Then Exit For
                        Bb = InStr(Bb, Bl, ";")
                        If Bb > 0 Then Bb = Bb + 1
                End Select
            Loop
        Next

        ' Leaving a level decrements the depth, never below zero, so a finished top-level parse
        ' leaves Lv at 0.
        Lv = Lv - 1
        If Lv < 0 Then Lv = 0
        If Lv = 0 Then
        End If
        ParsePHPArray = True
        Exit Function

        ' ERROR TRAPPING SECTION S/P
errhand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Php Array err=" & Ern & " " & Erd
        ' In testing mode, execution breaks into the debugger and returns with Lv = -2. Otherwise
        ' Lv is set to -4 before the prompt.
        If MyTesting = True Then Stop : Lv = -2 : Exit Function : Resume
        Lv = -4
        If MyTesting = True Then Stop : Lv = -2 : Resume
        DoErrorsNoReturn(Msg, "ERROR" & t & t & t & Msg,
            MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function

#End Region ' SERIALIZED ARRAY TO VB ARRAY S/P End
End Module
