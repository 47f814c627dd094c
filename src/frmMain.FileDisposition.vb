Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carries out the post-import choice picked by the option buttons on the input file Pth &amp;
    ''' Fn: delete it, move it, or rename it. Each file step is bracketed by WhereAT markers so the
    ''' error handler can report the step that failed. Every path that reaches Bye returns True,
    ''' including refusals and skipped replacements. Paths that leave the error handler through
    ''' Exit_Renamed return the default False.
    ''' </summary>
    Private Function DoFileDisposition() As Boolean
        Dim WUBC As Int16
        Dim FEX As String
        If MyTesting Then
        End If

    ' The trimmed copy is used only for the enumeration. Kill appends the pattern straight onto
    ' ProdPath, so ProdPath is expected to end with a backslash.
    Dim ProdPathNoSlash as String = ProdPath: If ProdPathNoSlash.EndsWith("\") Then ProdPathNoSlash = Strings.Left(ProdPathNoSlash, Len(ProdPathNoSlash) - 1)
        If IO.Directory.EnumerateFiles(ProdPathNoSlash, "~*.*", IO.SearchOption.TopDirectoryOnly).Any() Then
            ' A file that cannot be deleted is ignored here. The next line re-arms the real
            ' handler.
            On Error Resume Next
            Kill(ProdPath & "~*.*")
        End If
        On Error GoTo Err_Renamed
        Dim FTarget as String = Trim(txtDispMoveToFolder.Text)
        sAR = Split(FTarget, "\")
        ' A target with no backslash, such as "Done", is taken as a subfolder of the production
        ' folder, giving ProdPath & "Done".
        If sAR.Length = 1 AndAlso Len(FTarget) > 0 Then FTarget = ProdPath & FTarget    'add production folder name if only a filename
        WhereAT = PreDoDoDisp & "Entry "
        Dim FFN As String = Pth & Fn
        ' Splits off the last extension. For example, "jan.sales.iif" gives FEX ".iif", and
        ' emptying the last element leaves "jan.sales." before the trailing dot is trimmed to
        ' "jan.sales". An empty Fn gives UBound -1, and NewFn stays as Fn.
        sAR = Split(Fn, ".")
        Dim wub As Int16 = UBound(sAR)
        Dim NewFn As String = Fn
        ' One timestamp serves every rename mode, so a single run names all its outputs the same
        ' way.
        Dim Pf As String = GetDateTimeString(Nothing, Nothing, "", Nothing)
        If wub > 0 Then
            FEX = "." & sAR(wub)
            sAR(wub) = ""
            NewFn = Trim(Join(sAR, "."))
            If Strings.Right(NewFn, 1) = "." Then NewFn = Strings.Left(NewFn, Len(NewFn) - 1)
        End If
        ' The prompt helpers' answers are read from retB after each call below, so an answer left
        ' from earlier is cleared first.
        retB = 0
        If optDispDeleteFile.Checked Then
            ' Deletion is allowed only with zero errors and zero warnings and a nonzero count in
            ' slot 2 or slot 4. For example, counts of 0, 0, 5 allow it, while any warning blocks
            ' it.
            If TheCountsAR(0) > 0 OrElse TheCountsAR(1) > 0 OrElse  'errors or warnings
                (TheCountsAR(2) = 0 AndAlso TheCountsAR(4) = 0) Then 'no good or BadMDL counts
                ' In a monitor run the refusal is silent, and the file stays where it is.
                If Not DoingMonitorRun Then
                    Msg = "Can not delete Input file " & FFN & " while there are errors or warnings or nothing imported"
                    DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                End If
                WUBC = WUBC
                GoTo Bye
            End If
            Msg = "Delete Input file " & FFN
            DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "YES to delete", vbYesNo, -99, False, False, True, True)
            If retB = vbNo Then GoTo Bye
            ' Once No has been handled above, the delete goes ahead for any answer except Cancel.
            If retB <> vbCancel OrElse retB = 1 OrElse retB = 0 Then    'just log, normal or unattended
                fnDebug("Killing " & FFN, 5, False, True, True)
                WhereAT = PreDoDoDisp & "Killing " & FFN
                Kill(FFN)
                WhereAT = PreDoDoDisp & "Killing " & FFN & " done "
            End If
        ElseIf optDispMoveFile.Checked Then
            If Len(FTarget) = 0 OrElse Not My.Computer.FileSystem.DirectoryExists(Replace(FTarget, "%qbn%", QBCompanyName)) Then
                Msg = "Move to folder invalid " & Replace(FTarget, "%qbn%", QBCompanyName)
                WriteErr("INFO" & vbTab & Msg, False, False)
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                WUBC = WUBC
                GoTo Bye
            End If
            ' Without the trailing backslash, Fn would be glued onto the folder name.
            If Strings.Right(FTarget, 1) <> "\" Then FTarget = FTarget & "\"
            Dim WFT As String = Replace(FTarget, "%qbn%", QBCompanyName) & Fn
            If My.Computer.FileSystem.FileExists(WFT) Then
                Msg = WFT & " exists, replace it?"
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "", vbYesNo, -1, False, False, True, True)
                ' A retB of 7 leaves the existing target and the input file untouched. Any other
                ' reply deletes the target first.
                If retB = vbNo Then GoTo Bye
                WriteErr("INFO" & vbTab & vbTab & vbTab & "Deleting " & WFT, False, False)
                fnDebug("Killing " & WFT, 5, False, True, True)
                WhereAT = PreDoDoDisp & "Killing " & WFT
                Kill(WFT)
                WhereAT = PreDoDoDisp & "Killing " & WFT & " done "
            End If
            fnDebug("Moving " & FFN & " " & WFT, 5, False, True, True)
            WhereAT = PreDoDoDisp & "Moving " & FFN & "/" & WFT
            ' The overwrite flag also covers a target that was created between the delete and the
            ' move.
            My.Computer.FileSystem.MoveFile(FFN, WFT, True)
            WhereAT = PreDoDoDisp & "Moving " & FFN & "/" & WFT & " done "
        ElseIf optDispRenameDTAndMove.Checked Then
            If Len(FTarget) = 0 OrElse Not My.Computer.FileSystem.DirectoryExists(Replace(FTarget, "%qbn%", QBCompanyName)) Then
                Msg = "Move to folder invalid " & Replace(FTarget, "%qbn%", QBCompanyName)
                WriteErr("INFO" & vbTab & Msg, False, False)
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                WUBC = WUBC
                GoTo Bye
            End If
            If Strings.Right(FTarget, 1) <> "\" Then FTarget = FTarget & "\"
            ' The timestamp goes onto the part before the last dot, so "jan.sales.iif" becomes
            ' "jan.sales_<Pf>.iif". Fn must contain a dot. Otherwise index -1 raises an error and
            ' control passes to Err_Renamed.
            sAR = Fn.Split("."c)
            sAR(sAR.Length - 2) &= "_" & Pf
            Dim WF As String = Join(sAR, ".")
            Dim WFT as String = Replace(FTarget, "%qbn%", QBCompanyName) + WF
            If My.Computer.FileSystem.FileExists(WFT) Then
                Msg = WFT & " exists, replace it?"
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "", vbYesNo, -1, False, False, True, True)
                If retB = vbNo Then GoTo Bye
                WriteErr("INFO" & vbTab & vbTab & vbTab & "Deleting " & WFT, False, False)
                fnDebug("Killing " & WFT, 5, False, True, True)
                WhereAT = PreDoDoDisp & "Killing " & WFT
                Kill(WFT)
                WhereAT = PreDoDoDisp & "Killing " & WFT & " done "
            End If
            fnDebug("Rename and Moving " & FFN & " to " & WFT, 5, False, True, True)
            WhereAT = PreDoDoDisp & "Moving " & FFN & "/" & WFT
            My.Computer.FileSystem.MoveFile(FFN, WFT, True)
            WriteLog("INFO" & vbTab & vbTab & vbTab & "File " & FFN & " moved to " & WFT, False, False, "", "", "", "", "", "")
            WhereAT = PreDoDoDisp & "Renamed and Moved " & FFN & " to " & WFT & " done "
        ElseIf optDispRenameFile.Checked OrElse optDispRenameFileWithPrefixDT.Checked Then
            Dim WP As String = ""
            ' Plain rename uses no prefix. The prefix-and-timestamp option puts the text box value
            ' in front, giving, for example, Pth & "old_" & "jan.sales" & "_" & Pf & ".iif".
            If optDispRenameFileWithPrefixDT.Checked Then WP = txtDispRenameFileWithPrefix.Text
            Dim WFT as String = Pth + WP + NewFn & "_" & Pf & FEX
            ' An existing target is deleted without asking, unlike the move modes. The
            ' FileSystemObject MoveFile call raises an error if the destination exists.
            If My.Computer.FileSystem.FileExists(WFT) Then
                fnDebug("Deleting " & WFT, 5, False, True, True)
                Kill(WFT)
            End If
            WriteErr("INFO" & vbTab & vbTab & vbTab & "Renaming " & FFN & " to " & WFT, False, False)
            fnDebug("Renaming " & FFN & " to " & WFT, 5, False, True, True)
            WhereAT = PreDoDoDisp & "Moving " & FFN & "/" & WFT
            SysFileObj.MoveFile(FFN, WFT)
            WhereAT = PreDoDoDisp & "Moving " & FFN & "/" & WFT & " done "
        ElseIf optDispRenameFileDone.Checked Then
            Dim WP As String = ""
            ' The file keeps its base name and takes the extension .DONE in place of its own. For
            ' example, "jan.sales.iif" becomes "jan.sales.DONE".
            Dim WFT as String = Pth + WP + NewFn & ".DONE"
            If My.Computer.FileSystem.FileExists(WFT) Then
                Msg = "Renaming " & FFN & " to " & WFT
                fnDebug("Deleting " & WFT, 5, False, True, True)
                Kill(WFT)
            End If
            WriteErr("INFO" & vbTab & vbTab & vbTab & "Renaming " & FFN & " to " & WFT, False, False)
            fnDebug("Renaming " & FFN & " to " & WFT, 5, False, True, True)
            WhereAT = PreDoDoDisp & "Moving " & FFN & "/" & WFT
            ' RenameFile takes only the new name, not a path, so the file stays in Pth.
            My.Computer.FileSystem.RenameFile(FFN, WP + NewFn & ".DONE")
            WhereAT = PreDoDoDisp & "Moving " & FFN & "/" & WFT & " done "
        ElseIf optDispRenameFileWithPrefix.Checked Then
            Dim WP As String = txtDispRenameFileWithPrefix.Text
            ' The prefix is added in front, and the original extension is kept with no timestamp.
            Dim WFT as String = Pth + WP + NewFn & FEX
            If My.Computer.FileSystem.FileExists(WFT) Then
                Msg = WFT & " exists, replace it?"
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "", vbYesNo, -1, False, False, True, True)
                If retB = vbNo Then GoTo Bye
                fnDebug("Killing " & WFT, 5, False, True, True)
                fnDebug("Deleting " & WFT, 5, False, True, True)
                WhereAT = PreDoDoDisp & "Killing " & WFT
                Kill(WFT)
                WhereAT = PreDoDoDisp & "Killing " & WFT & " done "
            End If
            fnDebug("Renaming " & FFN & " to " & WFT, 5, False, True, True)
            WriteErr("INFO" & vbTab & vbTab & vbTab & "from " & FFN & " to " & WFT, False, False)
            WhereAT = PreDoDoDisp & "Moving " & FFN & "/" & WFT
            SysFileObj.MoveFile(FFN, WFT)
            WhereAT = PreDoDoDisp & "Moving " & FFN & "/" & WFT & " done "
        End If
' Normal completion and every deliberate skip end here.
Bye:
        WhereAT = "Go After Disp"
        DoFileDisposition = True
Exit_Renamed:
        fnDebug("Do file Disposition Exit " & CStr(DoFileDisposition), 5, False, True, True)
        Exit Function

Err_Renamed:
        ' The error values are captured first, because the calls below can reset Err.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do File Dispostion Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume Next
        End If

        If Strings.Left(WhereAT, Len(PreDoDoDisp)) = PreDoDoDisp Then Msg = Msg & " " & WhereAT

        ' Error 70 (permission denied) and error 57 (device I/O) are treated as a locked file. Yes
        ' retries the failing statement through Resume. Cancel (retB 2) reports the cancellation.
        ' Any other answer exits, returning False.
        If Ern = 70 Or Ern = 57 Then
            Msg = "A file is locked by another process. Please free the file then YES or NO to TERMINATE" & vbCrLf & WhereAT
            DoErrorsNoReturnCancel(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
            If retB = vbCancel Then lblMsg.Text = "Canceled (PDIT01844)" : Resume Exit_Renamed
            If retB = vbYes Then Resume
            Resume Exit_Renamed
        End If

        If Ern = 53 Then
            Msg = "The file was not found. Please try again" & vbCrLf & vbCrLf & Msg & vbCrLf & vbCrLf & TheFFN
            ' The file list is refreshed so that it matches the disk after the missing file.
            filIIF.Refresh()
            DoErrorsNoReturnCancel(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
            If retB = vbCancel Then lblMsg.Text = "Canceled (PDIT01844)" : Resume Exit_Renamed
            ' No branch retries. Every answer leaves the function without reaching Bye.
            If retB = 1 OrElse retB = 0 Then Resume Exit_Renamed
            retB = vbCancel    'assume bail out
            Resume Exit_Renamed
        End If

        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug("Do File Disposition Err=" & Ern & " " & Erd, 5, False, True, True)
        ' Error 1030 resumes at the next statement and skips both the prompt and the cleanup.
        If Ern = 1030 Then Resume Next
        DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        ' File number 1 and the shared GenTextStream are closed, so their handles do not stay open
        ' after an unexpected failure.
        FileClose(1)
        If Not GenTextStream Is Nothing Then
            GenTextStream.Close()
            GenTextStream = Nothing
        End If
        Resume Exit_Renamed
    End Function

End Class
