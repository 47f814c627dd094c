Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports QBFC13Lib

Imports Scripting


Partial Module CommonM

    ''' <summary>
    ''' Splits pS on every occurrence of pDLM, whether or not it falls inside quotes, and writes the
    ''' trimmed pieces into pFlds from pStartNo on. Example with a tab delimiter:
    ''' a&lt;TAB&gt;"b""c"&lt;TAB&gt; d gives a, then b"c (leading quote dropped, doubled quote
    ''' collapsed, trailing quote dropped), then d, leaving iFlds at 2.
    ''' </summary>
    Public Function ParseItPrev(ByVal pS As String _
                , ByRef pFlds() As String _
                , ByVal pDLM As String _
                , Optional ByVal pStartNo As Integer = 0 _
                , Optional ByVal pOkToRedim As Boolean = True _
                , Optional ByRef pOutIFlds As Short = Nothing _
                    ) As Boolean
        ' Static, so its value survives between calls: the grow-by-two retry below can happen at
        ' most once for the whole run, and later overflows go to the error dialog.
        Static RedidmBol1 As Boolean

        On Error GoTo DoErr1

        ' The WhereAT marker lets the handler tell that an error came from this UBound call; in
        ' that case it ReDims pFlds to 101 entries and continues with the next statement.
        WhereAT = "TestFld" : Dim LastFldNdx As Integer = UBound(pFlds) : WhereAT = "Not TestFld"
        Dim j As Integer
        ' Blanks every slot first so that a short line does not leave fields over from the line
        ' parsed before it.
        For j = 0 To UBound(pFlds)
            pFlds(j) = ""
        Next

        Dim test As Integer, start As Integer
        test = 1
        start = 1
        ' iFlds is module-level; after the call it holds the index of the last field written,
        ' which is one less than the field count when pStartNo is 0.
        iFlds = pStartNo
        Do 'while strpos
            test = InStr(test, pS, pDLM) 'dont use var in Instr it causes late binding instr(start, str, ddq)
            If test = 0 Then
                ' Pointing test one past the end lets the Mid after the loop take everything from
                ' start up to the end of the string as the last field.
                test = Len(pS) + 1
                'the len is the string length so the next increment comes to it
                Exit Do
            Else : pFlds(iFlds) = Trim(Mid(pS, start, test - start))
                If InStr(UCase(pFlds(iFlds)), "NET ") > 0 Then
                    test = test ' possible bp
                End If
                If Left(pFlds(iFlds), 1) = """" Then
                    pFlds(iFlds) = Trim(Replace(Mid(pFlds(iFlds), 2), DDQ, """"))
                    If Right(pFlds(iFlds), 1) = """" Then
                        pFlds(iFlds) = Trim(Left(pFlds(iFlds), Len(pFlds(iFlds)) - 1))
                    End If
                End If
                start = test
                iFlds = iFlds + 1
                ' This overrides the assignment two lines up; the next field begins just after the
                ' delimiter.
                start = test + 1

                test = test + 1
            End If
        Loop
        ' The text after the last delimiter is always stored, so an empty pS still yields one
        ' empty field at pStartNo.
        pFlds(iFlds) = Trim(Mid(pS, start, test - start))
        If Left(pFlds(iFlds), 1) = """" Then
            If InStr(UCase(pFlds(iFlds)), "NET ") > 0 Then
                test = test ' possible bp
            End If
            pFlds(iFlds) = Trim(Replace(Mid(pFlds(iFlds), 2), DDQ, """"))
            If Right(pFlds(iFlds), 1) = """" Then
                pFlds(iFlds) = Trim(Left(pFlds(iFlds), Len(pFlds(iFlds)) - 1))
            End If
        End If

        ' The error path never reaches this line and falls off the end of the function, so the
        ' caller gets the Boolean default, False.
        Return True
DoErr1:
        Ern = Err.Number : Erd = Err.Description

        Msg = "Parse it err=" & Ern & " " & Erd
        If WhereAT = "TestFld" Then
            If Ern = 13 Then
                ReDim pFlds(100)
                Resume Next
            End If
        End If
        ' Error 9 means a subscript is out of range, that is, the line has more fields than pFlds
        ' has slots.
        If Ern = ErrOutOfBounds Then
            If pOkToRedim = True Then
                If RedidmBol1 = False Then
                    RedidmBol1 = True
                    ' Adds two slots and retries the very statement that overflowed.
                    ReDim Preserve pFlds(UBound(pFlds) + 2)
                    Resume
                End If
            End If

        End If
        If MyTesting = True Then Stop : Resume


        DoErrorsNoReturnStd(Msg, Crit, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)

    End Function

    ''' <summary>
    ''' Chooses the parser by the module-level ParsingDlm rather than by pDLM. A comma always goes
    ''' to ParseCSV; tab, an empty delimiter, or the checked box on frmInternal sends any other
    ''' delimiter to ParseItPrev.
    ''' </summary>
    Public Function ParseIt(ByRef pS As String _
                , ByRef pFlds() As String _
                , ByRef pDLM As String _
                , Optional ByRef pOkToRedim As Boolean = True _
                , Optional ByRef pRedimInit As Short = 30 _
                , Optional ByRef pTrim As Boolean = True _
                , Optional ByRef pStartNo As Short = 0 _
                    ) As Boolean
        On Error GoTo DoErr

        If ParsingDlm <> "," Then
            If frmInternal.chkDontUseParseCSV.Checked = True Or ParsingDlm = t Or ParsingDlm = "" Then ' you can simplepare at csv using csv parser line or simple one below but the first is fine for tab at parse it... you could say it to look at next col in qb with two following "" for blank line which seems better
                Return ParseItPrev(pS, pFlds, pDLM, pStartNo, pOkToRedim) 'convert csv tonextQBcol parse to tab or sep char parse
            End If
        End If

        'does comma sep lines but the rest used to clear a csv file
        Dim retStat9 As Boolean
        retStat9 = ParseCSV(pS, pFlds, pDLM, pOkToRedim, 90, pTrim, pStartNo, 0)
DoExit:
        Return retStat9
DoErr:
        Ern = Err.Number : Erd = Err.Description  '1 file number already open
        Msg = "Parse it err=" & Ern & " " & Erd

        If MyTesting = True Then Stop : Resume


        DoErrorsNoReturnStd(Msg, Crit, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)

        ' Returns retStat9, which is still False when the error came before ParseCSV set it.
        Resume DoExit

    End Function
    ''' <summary>
    ''' Same lookup as GetFldTrnsNdxIfThere, but through the sNdxAR mapping into the fields of the
    ''' current split line, Flds.
    ''' </summary>
    Public Function GetFldSNdxIfThere(ByRef pTo As String _
                    , ByVal pNdx As Short _
                    , Optional ByVal pUCase As Boolean = False _
                    , Optional ByRef pOutIsDefined As Boolean = False _
                    , Optional ByVal pConvertPC As Boolean = True _
                    ) As Boolean
        Return GetIfThere(pTo, sNdxAR, pNdx, Flds, pUCase, 0, pOutIsDefined, True, True, True, pConvertPC)

    End Function
    Public Function GetFldTrnsNdxIfThere(ByRef pTo As String _
                    , ByVal pNdx As Short _
                    , Optional ByVal pUCase As Boolean = False _
                    , Optional ByRef pOutIsDefined As Boolean = False _
                    , Optional ByVal pConvertPC As Boolean = True _
                    ) As Boolean
        Return GetIfThere(pTo, tNdxAR, pNdx, TrnsFlds, pUCase, 0, pOutIsDefined, True, True, True, pConvertPC)

    End Function
    Public Function PutFldSNdxIfThere(ByVal pFrom As String _
                , ByVal pNdx As Short _
                    , Optional ByRef pOutIsDefined As Boolean = False _
                    ) As Boolean
        Return PutIfThere(pFrom, sNdxAR, pNdx, Flds, pOutIsDefined)

    End Function
    ''' <summary>
    ''' pNdxAR maps a logical field number to a column of pFlds, and a negative entry means the
    ''' column is not mapped. Example: pNdxAR(3) = 5 stores pFrom in pFlds(5) and returns True;
    ''' pNdxAR(3) = -1 writes nothing, leaves pOutIsDefined alone and returns False.
    ''' </summary>
    Public Function PutIfThere(ByVal pFrom As String _
                , ByVal pNdxAR() As Short _
                , ByVal pNdx As Short _
                , ByVal pFlds() As String _
                    , Optional ByRef pOutIsDefined As Boolean = False _
                    ) As Boolean
        'its reverse order get is via the flds pointer to it's col num
        If pNdxAR(pNdx) < 0 Then
            Return False
        End If

        'all have _ndx and subfields
        'the sub field starts with number <nm Flds(NdxC) the ndx is the one in the ar
        pOutIsDefined = True
        ' pFlds is passed ByVal, but an array is a reference type, so this store lands in the
        ' caller's array.
        pFlds(pNdxAR(pNdx)) = pFrom
        Return True
    End Function
    ''' <summary>
    ''' Shows a status text followed by the company name, either on the splash form or on a given
    ''' label. Refresh repaints at once, because the UI thread stays busy while an import runs.
    ''' Errors are only logged, never shown.
    ''' </summary>
    Public Sub SplashSetCtl(ByVal pDat As String, Optional ByVal pLab As Label = Nothing)
        On Error GoTo DoErr1

        If SplashSkipBol = True Then Exit Sub

        If pLab Is Nothing Then
            frmSplash.lblMsg.Text = pDat & " " & qbCommon.QBCompanyName
            frmSplash.lblQBCompany.Text = qbCommon.QBCompanyName
            frmSplash.lblMsg.Refresh()
        Else
            pLab.Text = pDat & " " & qbCommon.QBCompanyName
            pLab.Refresh()
        End If

        Exit Sub
DoErr1:
        Ern = Err.Number : Erd = Err.Description

        Msg = "Set Splash ErrX=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        fnDebug(Msg, 5, False, True, True)


    End Sub
    ''' <summary>
    ''' Works in one of two modes. If MyCommand has no "/" and is no Import= command, it is a file path; otherwise every entry
    ''' of ArgAR is a switch. With pDoNow True the FTP switch runs the download and import at once
    ''' and then closes the program; otherwise it only sets DoFTPImport.
    ''' </summary>
    Public Function DoCommandArgs(Optional ByVal pDoNow As Boolean = False _
                                        , Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo DoErr1

        pOutReason = ""

        Dim i As Integer, w As Integer
        Dim Match4ItWise As Integer

        Match4ItWise = InStr(MyCommand, "/")
        If Match4ItWise = 0 AndAlso UCase(Left(MyCommand, Len(CommandImport))) <> UCase(CommandImport) Then
            'params here
            FileToImport = MyCommand
            If FormMain.chkCommandLineNoMessages.Checked Then
                FormMain.optStopOnNone.Checked = True
            End If
            If My.Computer.FileSystem.FileExists(FileToImport) Then
                ' Example: C:\in\a.iif splits into C:, in and a.iif; blanking the last part and
                ' rejoining gives the folder C:\in\ with a trailing backslash, and a.iif becomes
                ' the list pattern.
                sAR = Split(FileToImport, "\")
                If sAR.Length > 0 Then
                    Dim WhatFn As String : WhatFn = sAR(sAR.Length - 1)
                    sAR(sAR.Length - 1) = ""
                    FormMain.filIIF.Path = Join(sAR, "\")
                    FormMain.filIIF.Pattern = WhatFn
                    FormMain.filIIF.Text = WhatFn
                    If FormMain.filIIF.Items.Count = 1 Then
                        FormMain.filIIF.SetSelected(0, True)
                    End If
                    i = i
                End If

            End If
        Else
            For w = 0 To ArgCnt
                KeyWord = ""
                KeyVal = ""

                ' KEY=VALUE form. Both sides are trimmed and upper-cased, so file = c:\x.iif gives
                ' FILE and C:\X.IIF. FILE and COMPANIESFILE are the only keywords acted on; any
                ' other keyword is ignored without a message.
                Match4ItWise = InStr(ArgAR(w), "=")
                If Match4ItWise > 0 Then
                    KeyWord = UCase(Trim(Left(ArgAR(w), Match4ItWise - 1)))
                    KeyVal = UCase(Trim(Mid(ArgAR(w), Match4ItWise + 1)))

                    Select Case KeyWord
                        Case "FILE"
                            FileToImport = KeyVal
                        Case "COMPANIESFILE"
                            If thisPV < 9 Then
                                Msg = pvLevelsAR(9) & " Edition requred for Companies file "
                            End If
                            If KeyVal <> "" Then
                                FormMain.txtFileMappingFFn.Text = Trim(Mid(ArgAR(w), Match4ItWise + 1))
                            End If
                            BatchCompaniesFileBol = True
                    End Select
                ElseIf UCase(ArgAR(w)) = "CLOSE" Then
                    CloseDownWhenDoneBol = True
                ElseIf UCase(ArgAR(w)) = "SILENT" Then
                    RunSilent = True
                    FormMain.optStopOnNone.Checked = True
                ElseIf UCase(ArgAR(w)) = UCase("CloseIfNoErrors") Then
                    CloseDownWhenDoneIfNoErrorsBol = True
                ElseIf UCase(ArgAR(w)) = UCase("CloseIfNoWarnings") Then
                    CloseDownWhenDoneIfNoErrWarnsBol = True

                ElseIf UCase(ArgAR(w)) = "DOWNLOAD" Then
                    i = i

                ElseIf UCase(ArgAR(w)) = "DOWNLOAD_ALL" Then
                    'nothing to do here

                ElseIf ArgAR(w).ToUpper.Contains(CommandFTPImport) Then
                    If pDoNow = True Then
                        FormMain.lblMsg.Text = FormMain.lblMsg.Text & "Doing FTP Import"
                        fnDebug(FormMain.lblMsg.Text, 5, False, True, True)
                        DoingFTPRun = True
                        If Not FormMain.DoCmdFTPDownloadAndImport(pOutReason) Then
                            i = i
                        End If
                        DoingFTPRun = False
                        ' Outside testing, the program closes after an immediate FTP run, whether
                        ' or not the run succeeded.
                        If MyTesting Then i = i Else CloseEnd()
                    Else
                        DoFTPImport = True
                    End If
                ElseIf UCase(ArgAR(w)) = "COMPANIESFILE" Then
                    If thisPV < 9 Then
                        Msg = pvLevelsAR(9) & " Edition requred for Companies file "
                    End If
                    If KeyVal <> "" Then
                        FormMain.txtFileMappingFFn.Text = KeyVal
                    End If
                    BatchCompaniesFileBol = True
                ElseIf UCase(ArgAR(w)) = "IMPORT_ALL" Then
                    ImportAllBol = True
                ElseIf UCase(ArgAR(w)) = "TIMER" Or UCase(ArgAR(w)) = CommandMonitor Then
                    i = i
                    FormMain.chkFolderMonitoringActive.Checked = True
                    ImportAllBol = True
                ElseIf UCase(ArgAR(w)) = "" Then
                    i = i
                Else
                    ' Any switch not matched above goes to CloseWmsg with the text of the switch.
                    CloseWmsg("Unknown line command " & ArgAR(w))
                End If
                fnDebug("FormMain Logical form Go Args" & w & "=" & ArgAR(w), 5, False, True, True)

            Next
        End If
        ' Runs after both modes, so a path from MyCommand and a FILE= value are checked the same
        ' way.
        If FileToImport <> "" Then
            If My.Computer.FileSystem.FileExists(FileToImport) = False Then
                Msg = "File Not Found " & FileToImport
                CloseWmsg(Msg)
            End If
        End If

        ' This second pass only logs each argument again and changes no state.
        For w = 0 To ArgCnt
            Match4ItWise = InStr(ArgAR(w), "=")
            If Match4ItWise > 0 Then
            ElseIf UCase(ArgAR(w)) = "TIMER" Or UCase(ArgAR(w)) = CommandMonitor Then
                i = i
            End If
            fnDebug("FormMain Logical form Go Args" & w & "=" & ArgAR(w), 5, False, True, True)
        Next
        DoCommandArgs = True
' Reached both on success and through Resume DoErr after an error, so the exit log always runs;
' the function returns True only if it got past the line above.
DoErr:
        fnDebug("Do Command Args Exit " & DoCommandArgs & " " & pOutReason, 5, False, True, True)


        Exit Function
DoErr1:
        Ern = Err.Number : Erd = Err.Description

        Msg = "Do Command Args  Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & t & t & t & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume DoErr

    End Function
    ''' <summary>
    ''' A bare name with no backslash gets ProdPath put in front of it; a name that already has a
    ''' folder part is returned trimmed and unchanged, and a blank name returns an empty string.
    ''' Example: map.csv becomes ProdPath &amp; map.csv.
    ''' </summary>
    Public Function FolderAddDefault(pFn As String) As String
        Dim FldA As String = Trim(pFn) : If FldA = "" Then Return FldA
        Dim AX1() As String = Split(FldA, "\")
        If UBound(AX1) = 0 Then
            FldA = ProdPath & FldA
        End If

        Return FldA
    End Function


    ''' <summary>
    ''' Opens frmMain's file dialog starting from pPath or pFn and returns the chosen file in
    ''' pOutFn. The result is True only when the chosen name differs from pPath.
    ''' </summary>
    Public Function DoBrowse(ByRef pPath As String _
                                , ByRef pFn As String _
                                , ByRef pOutFn As String _
                                , Optional ByRef pFilter As String = "" _
                                , Optional ByRef pFilterIndex As Short = 1 _
                                ) _
                                                                        As Boolean
        Dim FilterIndex As Short, FilterLc As Short
        Dim v As String 'value
        Dim FilterSpanLnUpr As Short
        Dim AX0() As String, AX2() As String, AX1() As String
        Dim ctlCDOpen As OpenFileDialog = frmMain.CDOpen
        DoBrowse = False
        pOutFn = ""

        Dim FLastPath As String = pPath
        Dim firstPart As String = FLastPath
        If Len(FLastPath) > 0 Then
            If Right(FLastPath, 1) <> "\" Then
                FLastPath = FLastPath & "\"
            End If
            firstPart = FLastPath
        Else
            ' With no pPath, the folder comes from pFn, but only if pFn has an extension. Example:
            ' C:\data\in.iif splits on the dot into C:\data\in and iif, and dropping the last
            ' backslash part gives C:\data\.
            AX0 = Split(pFn, ".") : FilterIndex = UBound(AX0)
            If FilterIndex > 0 Then
                AX1 = Split(AX0(0), "\") : FilterSpanLnUpr = UBound(AX1)
                If FilterSpanLnUpr > 0 Then
                    AX1(FilterSpanLnUpr) = ""
                    firstPart = Join(AX1, "\")
                    If Right(firstPart, 1) <> "\" Then
                        firstPart = firstPart & "\"
                    End If
                End If
            End If
        End If

        ' Builds a wildcard from pPath's folder and extension. Example: C:\in\a.iif gives
        ' C:\in\*.iif; if the dialog returns exactly this text, the function exits with False.
        AX1 = Split(pPath, "\") : FilterSpanLnUpr = UBound(AX1)
        AX2 = Split(AX1(FilterSpanLnUpr), ".")
        FilterLc = UBound(AX2)
        AX1(FilterSpanLnUpr) = ""
        If FilterLc > -1 Then
            FLastPath = Join(AX1, "\") & "*." & AX2(FilterLc)
        Else
            FLastPath = pPath & pFn
        End If
        ctlCDOpen.FileName = "" '??? need smart default maybe no file name
        If pFn <> "" Then
            ctlCDOpen.FileName = firstPart & pFn
        End If

        ' The IIF filter is the default and pFilter replaces it entirely; pFilterIndex is 1-based,
        ' as OpenFileDialog expects.
        ctlCDOpen.Filter = "All IIF (*.IIF)|*.IIF|All files (*.*)|*.*"
        If Len(pFilter) > 0 Then
            ctlCDOpen.Filter = pFilter
        End If
        ctlCDOpen.FilterIndex = pFilterIndex

        If ctlCDOpen.ShowDialog() <> DialogResult.OK Then Exit Function
        fnDebug("cmdCD_Click showopen returned  " & v, 5, False, True, True)

        If InStr(ctlCDOpen.FileName, "*") > 0 Then Exit Function 'never true
        If FLastPath = ctlCDOpen.FileName Then Exit Function
        v = ctlCDOpen.FileName
        frmMain.lblMsg.Text = ""

        fnDebug("cmdCD_Click showopen returned OK " & v, 5, False, True, True)

        For FilterIndex = Len(v) To 1 Step -1
            If Mid(v, FilterIndex, 1) = "\" Then
                Exit For
            End If
        Next

        frmMain.filIIF.Refresh()
        pOutFn = ctlCDOpen.FileName.Replace("/", "\")
        ' pOutFn is filled even when the result is False because the chosen file equals pPath.
        DoBrowse = Not (ctlCDOpen.FileName = pPath)

        Exit Function
DoErr1:
        Ern = Err.Number : Erd = Err.Description

        Msg = "Do Browse Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        DoErrorsNoReturnStd(Msg, Crit, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)

        ctlCDOpen = Nothing
    End Function


    Public Function FormQueryUnload(ByRef pForm As Form, ByRef pUnloadMode As Short, ByRef pCancel As Short) As Short

    End Function
    ''' <summary>
    ''' Writes pS to fnMain &amp; pEnding &amp; .xml, replacing the file's contents on each call,
    ''' with a fixed file number of 7. With pNL set, a line break is added after every "&gt;". It
    ''' returns an empty string on both success and failure.
    ''' </summary>
    Public Function XMLDeb(Optional ByVal pS As String = "" _
      , Optional ByVal pNL As Boolean = False _
      , Optional ByVal pEnding As String = "" _
      , Optional ByVal pFFn As String = "")

        Dim j As Integer = 0
        On Error GoTo DoErr

        Dim s As String = pS
        Dim fnMain As String = "Z:\temp\XMLDebug" ' no ext
        If pFFn <> "" Then fnMain = pFFn
        FileOpen(7, fnMain & pEnding & ".xml", OpenMode.Output)
        If pNL = True Then
            PrintLine(7, RepWNL(s))
        Else
            PrintLine(7, s)
        End If
        FileClose(7)
        Return ""
DoErr:
        Ern = Err.Number : Erd = Err.Description

        Msg = "XML DEB Err=" & Ern & " " & Erd
        ' j counts entries into the handler, so under testing the error-75 retry runs at most
        ' twice before it falls through to Stop.
        j = j + 1

        If MyTesting = True Then
            If j < 3 Then
                If Ern = 75 Then
                    If InStr(Erd, "user-mapped section") > 0 Then
                        fnDebug(Msg, 5, False, True, True)
                        Resume
                    End If
                End If
            End If
            Stop : Resume
        End If
        ' Outside testing, the failure is logged together with the content that could not be
        ' written.
        fnDebug(Msg & pS, 5, False, True, True)

        Return ""
    End Function

    ''' <summary>
    ''' Example: &lt;a&gt;&lt;b&gt;x&lt;/b&gt;&lt;/a&gt; becomes &lt;a&gt;, &lt;b&gt;, x&lt;/b&gt;,
    ''' &lt;/a&gt; on separate lines, each followed by CRLF, including one at the very end.
    ''' </summary>
    Public Function RepWNL(ByVal pStr As String) As String
        Dim s As String = Replace(pStr, ">", ">" & vbCrLf)

        Return s
    End Function

End Module
