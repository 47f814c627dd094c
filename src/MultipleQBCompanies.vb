Imports Interop.QBFC13
Imports IIFImporter2.QBOECommon
Imports IIFImporter2.CommonM
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' The four arrays below are parallel and share one index, with CompaniesNdx counting the loaded
''' rows. CompaniesFileLoad must fill them before the lookup and setup routines run, because
''' those index them without loading them. QBDAddCompany and DoRemoveQBDCompany are the exceptions:
''' they force a load when they have not been created yet.
''' </summary>
Module MultipleQBCompanies
    ''' <summary>
    ''' Column A of each map row holds a folder, or a Like pattern that GetFileQBFFn tests names
    ''' against. All four arrays are resized together, so a row's values sit at the same index in
    ''' each.
    ''' </summary>
    Public CompaniesIIFFolderAR() As String
    Public CompaniesQBFFNAR() As String
    Public CompaniesQBCodeAR() As String
    Public CompaniesIIFFnAR() As String
    ''' <summary>
    ''' Holds the number of data rows loaded. After CompaniesFileLoad each array has one more slot
    ''' than this, and QBDAddCompany writes a new company into slot CompaniesNdx.
    ''' </summary>
    Public CompaniesNdx As Integer
    ''' <summary>
    ''' CompaniesFileLoad sets this True when any row has a non-empty column D, and that enables the
    ''' second pass in GetFileQBFFn. The loader does not reset it, so a reload keeps it True even if
    ''' the new file has no column D.
    ''' </summary>
    Public CompaniesUsingFNPattern As Boolean
    ''' <summary>
    ''' This is the header written when no header row was loaded. QBDAddCompany turns its commas
    ''' into tabs so it matches the data, and the leading semicolon makes the loader treat it as a
    ''' comment line.
    ''' </summary>
    Public Const CompaniesFileHdrRowCon As String = ";IIF Folder,QuickBooks FFN,QuickBooks Company Name,IIF FIle Pattern"
    ''' <summary>
    ''' Holds the first line of the loaded file when that line starts with a semicolon. It is
    ''' written back unchanged on save, so an edited header survives.
    ''' </summary>
    Public CompaniesFileHdrRow As String
    ''' <summary>
    ''' Joins company name and file path in combo items, as in "Shop File=C:\QB\shop.qbw".
    ''' </summary>
    Public CompaniesSepStr As String = " File="

    ''' <summary>
    ''' Returns the QuickBooks full file name of the first matching row and sets pOutFn to its last
    ''' path segment. Both stay empty when pS is empty or nothing matches. Both sides are
    ''' uppercased, so the Like match ignores case whatever Option Compare says.
    ''' </summary>
    Public Function GetFileQBFFn(ByRef pS As String, ByRef pOutFn As String,
                                  Optional ByVal pIIFFn As String = "",
                                  Optional ByRef pOutReason As String = "") As String
        GetFileQBFFn = ""
        pOutFn = ""
        Dim TstS As String = ""
        Dim TstIndex As Short
        TstS = UCase(pS)
        Dim i As Short
        If TstS = "" Then
            ' it needs to be the current current
        Else
            ' The search starts at an exact, case-sensitive hit on pS in column A, otherwise at
            ' row 0, and rows before a hit are not tested. Example: "c:\iif\shop\in" has no exact
            ' hit, so testing starts at row 0, and a column A of "C:\IIF\SHOP*" matches because *
            ' spans the rest.
            TstIndex = Array.IndexOf(CompaniesIIFFolderAR, pS)
            If TstIndex < 0 Then
                TstIndex = 0
            End If
            For i = TstIndex To CompaniesNdx - 1
                If TstS Like UCase$(CompaniesIIFFolderAR(i)) Then
                    GetFileQBFFn = CompaniesQBFFNAR(i)
                    ' Only the text after the last backslash goes to pOutFn, so D:\QB\shop.qbw
                    ' gives shop.qbw. A value without backslashes is returned whole.
                    sAR = Split(CompaniesQBFFNAR(i), "\")
                    sarCnt = UBound(sAR)
                    If sarCnt > -1 Then
                        pOutFn = sAR(sarCnt)
                    End If
                    Exit For
                End If
            Next
            ' This second pass runs only when some row has a column D. It tests the uppercased
            ' pIIFFn against column D, starting from pIIFFn's exact position in column D, and a
            ' match here overwrites the folder match.
            If CompaniesUsingFNPattern AndAlso pIIFFn <> "" Then
                TstS = UCase(pIIFFn)
                TstIndex = Array.IndexOf(CompaniesIIFFnAR, pIIFFn)
                If TstIndex < 0 Then
                    TstIndex = 0
                End If
                For i = TstIndex To CompaniesNdx - 1
                    If TstS Like UCase$(CompaniesIIFFnAR(i)) Then
                        GetFileQBFFn = CompaniesQBFFNAR(i)
                        sAR = Split(CompaniesQBFFNAR(i), "\")
                        sarCnt = UBound(sAR)
                        If sarCnt > -1 Then
                            pOutFn = sAR(sarCnt)
                        End If
                        Exit For
                    End If
                Next
            End If
        End If
        fnDebug("Get File QuickBooks FFn exit " & GetFileQBFFn & " " & pOutReason, 5)
    End Function
    ''' <summary>
    ''' Reads the map file into the four arrays. It returns True only when the file was read and no
    ''' row was incomplete or named a missing file; rows are still loaded when warnings are shown.
    ''' Nothing happens unless DoingCompanies is on or pForce is passed, and thisPV must be at least
    ''' 9.
    ''' </summary>
    Public Function CompaniesFileLoad(Optional ByVal pForce As Boolean = False,
                                      Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo Err_
        Dim Sa As String
        Dim TSInd As Scripting.TextStream
        Dim SALn As Short
        Dim LinesAR() As String
        Dim RecI As Short
        CompaniesFileLoad = False
        If Not DoingCompanies Then
            If pForce Then
            Else
                pOutReason = "Not Doing Companies "
                GoTo Exit_
            End If
        End If
        If thisPV < 9 Then
            pOutReason = "Companies File - Not supported in this edition "
            GoTo Exit_
        End If

        Dim BarI As Short
        Dim BarS As String
        Dim BarS1 As String
        Dim BarS2 As String
        Dim BarS3 As String
        Dim BarS4 As String
        BarI = BarI
        ' BarI is still 0 here, so each array is reset to a single empty slot. If the map file is
        ' missing they stay that way, with CompaniesNdx at 0.
        ReDim CompaniesIIFFolderAR(BarI)
        ReDim CompaniesQBFFNAR(BarI)
        ReDim CompaniesQBCodeAR(BarI)
        ReDim CompaniesIIFFnAR(BarI)

        BarS1 = "" ' for the ones that are missing the QuickBooks FFn COL B
        BarS2 = "" ' for the ones that are missing the QuickBooks FFns
        ' Sa becomes the parent of the IIF folder, or of Pth when the label holds no path, ending
        ' in a backslash. Example: C:\Git\IIF splits into C:, Git and IIF; the last part is
        ' blanked, and Join gives C:\Git\.
        If DoingCompanies Then
            If InStr(FormMain.labIIFFolder.Text, "\") > 0 Then
                Sa = SlashRemove(FormMain.labIIFFolder.Text)
            Else
                Sa = SlashRemove(Pth)

            End If
            If Sa <> "" Then
                sAR = Split(Sa, "\")
                sarCnt = UBound(sAR)
                If sarCnt > 0 Then '  C:\Git\ so remove last one
                    sAR(sarCnt) = ""
                    Sa = Join(sAR, "\")
                    Sa = SlashAdd(Sa)
                End If
            End If
            Sa = SlashAdd(Sa)
        End If

        ' The map file name may be bare or full. With a backslash it is used as is, and BarS3
        ' keeps its folder. With none it is looked up in ProdPath, so companies.txt becomes
        ' ProdPath & companies.txt.
        BarS = FormMain.txtFileMappingFFn.Text
        TheFN = FormMain.txtFileMappingFFn.Text
        TheFFN = FormMain.txtFileMappingFFn.Text
        sAR = Split(BarS, "\")
        sarCnt = UBound(sAR)
        If sarCnt > 0 Then
            TheFN = sAR(sarCnt)
            sAR(sarCnt) = ""
            BarS3 = Join(sAR, "\")
        ElseIf sarCnt = 0 Then
            TheFFN = ProdPath & TheFN
        End If

        ' CompaniesNdx is reset before the existence check, so a missing file leaves an empty map
        ' and a False result.
        CompaniesNdx = 0
        If Not My.Computer.FileSystem.FileExists(TheFFN) Then
            Msg = "File Map Load - companies tdt file not found. " & TheFFN
            fnDebug(Msg, 5)
            frmMain.lblMsg.Text = Msg
            frmMain.lblMsg.Refresh()
            pOutReason = Msg
        Else

            fnDebug("File Map Load Companies File Found=" & TheFFN, 5)
            TSInd = SysFileObj.GetFile(TheFFN).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
            ' Lines are split on CR LF. A trailing line break yields an empty last element, which
            ' has no tab and is skipped below.
            LinesAR = Split(TSInd.ReadAll(), vbNewLine, -1, CompareMethod.Binary)
            SALn = UBound(LinesAR)
            ' read it all in
            TSInd.Close()
            TSInd = Nothing

            ' The arrays are sized for one row per line plus a spare, and trimmed to CompaniesNdx
            ' after the loop.
            ReDim CompaniesIIFFolderAR(SALn + 1)
            ReDim CompaniesQBFFNAR(SALn + 1)
            ReDim CompaniesQBCodeAR(SALn + 1)
            ReDim CompaniesIIFFnAR(SALn + 1)

            InCntWorkingOn = 0
            For RecI = 0 To SALn
                InCntWorkingOn += 1
                fnDebug("File Map Load Companies File Rec=" & LinesAR(RecI), 5, True)

                sAR2 = Split(LinesAR(RecI), vbTab)
                sar2Cnt = UBound(sAR2)
                ' Lines with fewer than two tab-separated fields are ignored completely; they are
                ' neither stored nor reported.
                If sar2Cnt > 0 Then
                    B3 = False : B3 = ((sar2Cnt > 1)) : If B3 Then B3 = If(B3 AndAlso sAR2(2) <> "", 1, 0)
                    ' Lines starting with a semicolon are comments. Only one on the first line is
                    ' kept, as the header to write back on save.
                    If Left(sAR2(0), 1) <> ";" Then
                        ' this is a record with comma delimited values .Has to have at least three fields or it is not a good record
                        For BarI = 0 To 1
                            ' Only columns A and B may be quoted. The outer quotes are removed and
                            ' doubled quotes collapse, so "C:\a ""x""" becomes C:\a "x".
                            If Left(sAR2(BarI), 1) = Chr(34) AndAlso Right(sAR2(BarI), 1) = Chr(34) Then
                                ' string is enclosed in ""
                                BarS = Mid(sAR2(BarI), 2, Len(sAR2(BarI)) - 2)
                                sAR2(BarI) = Replace(BarS, Chr(34) & Chr(34), Chr(34))
                            End If
                        Next
                        BarS4 = UCase(sAR2(1))
                        ' Column A is stored as read. The folder prefix added further down changes
                        ' only the local copy used in the checks.
                        CompaniesIIFFolderAR(CompaniesNdx) = sAR2(0)
                        ' The row is padded to four fields so columns C and D can be read without
                        ' an index error. sar2Cnt keeps the original count, and that count still
                        ' decides which columns are stored.
                        If sar2Cnt < 3 Then
                            ReDim Preserve sAR2(3)
                        End If
                        ' checks 
                        If sar2Cnt >= 1 Then
                            ' A row is incomplete when column A is set but B is empty, or when B
                            ' and C are both empty. Such a row is listed in BarS1 with its
                            ' zero-based line number but is still stored; any other row jumps past
                            ' the listing.
                            If sAR2(0) <> "" AndAlso sAR2(1) = "" Then
                                ' missing thing colA has but col b not
                            ElseIf sAR2(1) = "" AndAlso sAR2(2) = "" Then
                                ' for blank or incomplete record
                            Else
                                GoTo RecComplete
                            End If
                        End If
                        BarS1 = BarS1 & "Col A=" & sAR2(0) & " Col B=" & sAR2(1) & " rec#=" & RecI & vbCrLf
RecComplete:

                        If sar2Cnt > 0 Then
                            CompaniesQBFFNAR(CompaniesNdx) = sAR2(1)
                        End If
                        If sar2Cnt > 1 Then
                            CompaniesQBCodeAR(CompaniesNdx) = sAR2(2)
                        End If
                        If sar2Cnt > 2 Then
                            CompaniesIIFFnAR(CompaniesNdx) = sAR2(3)
                            If sAR2(3) <> "" Then
                                CompaniesUsingFNPattern = True
                            End If
                        End If
                        BarI = BarI
                        ' A column B naming a file that does not exist is listed in BarS2.
                        If sAR2(1) <> "" Then
                            ' check if QB file is really there 
                            If Not My.Computer.FileSystem.FileExists(sAR2(1)) Then
                                BarS2 = BarS2 & "Col B=" & sAR2(1) & " Rec#=" & RecI & vbCrLf

                            End If
                        End If
                        ' check the IIF Folder
                        sAR = Split(sAR2(0), "\")
                        sarCnt = UBound(sAR)
                        ' A column A with no backslash is taken as relative to Sa, so Shop becomes
                        ' C:\Git\Shop.
                        If sarCnt = 0 Then
                            sAR2(0) = Sa & sAR2(0) ' the iif file passed was at same path as the main iif
                        End If
                        CompaniesQBFFNAR(CompaniesNdx) = sAR2(1)

                        If My.Computer.FileSystem.FileExists(sAR2(0)) Then
                            If Not My.Computer.FileSystem.DirectoryExists(sAR2(0)) Then
                                ' it is a file
                            End If
                        End If
                        ' FileExists is False for a directory, so only a column A naming an
                        ' existing file, not a folder, is listed. This listing numbers rows from 1
                        ' through InCntWorkingOn, while the others use the zero-based RecI.
                        If My.Computer.FileSystem.FileExists(CompaniesIIFFolderAR(CompaniesNdx)) Then
                            If Not My.Computer.FileSystem.DirectoryExists(CompaniesIIFFolderAR(CompaniesNdx)) Then
                                ' its a folder check .
                                BarS2 = BarS2 & CompaniesIIFFolderAR(CompaniesNdx) & " Rec#=" & InCntWorkingOn & vbCrLf
                            End If
                        End If

                        ' Every non-comment line with two or more fields takes a slot, complete or
                        ' not.
                        CompaniesNdx = CompaniesNdx + 1
                    Else
                        If RecI = 0 Then
                            CompaniesFileHdrRow = LinesAR(0)
                        End If
                    End If
                End If

            Next
            ' The arrays are trimmed to upper bound CompaniesNdx, leaving Length one greater than
            ' the row count. That spare last slot is where QBDAddCompany writes a new company.
            ReDim Preserve CompaniesIIFFolderAR(CompaniesNdx)
            ReDim Preserve CompaniesQBFFNAR(CompaniesNdx)
            ReDim Preserve CompaniesQBCodeAR(CompaniesNdx)
            ReDim Preserve CompaniesIIFFnAR(CompaniesNdx)
            CompaniesFileLoad = True
            ' Any incomplete row makes the result False even when the user continues. When retB is
            ' Cancel after the prompt, the function leaves before the missing-file report.
            If BarS1 <> "" Then
                CompaniesFileLoad = False ' do not allow a default
                Msg = "The following records were incomplete " & vbCrLf & BarS1
                pOutReason = pOutReason & Msg
                DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    FormMain.lblMsg.Text = "Canceled " & Msg
                    pOutReason = Msg
                    GoTo Exit_
                End If
            End If


            ' Missing files also force False. Cancel here only updates the message, since nothing
            ' follows.
            If BarS2 <> "" Then
                CompaniesFileLoad = False ' do not allow a default
                Msg = "The following folders and/or QuickBooks Full File Names were NOT FOUND" & vbCrLf & BarS2
                pOutReason = pOutReason & Msg
                DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    FormMain.lblMsg.Text = "Canceled " & Msg
                    pOutReason = FormMain.lblMsg.Text
                End If
            End If

        End If
Exit_:
        ' TSInd is Nothing on the normal path, so this close matters only when an error jumped
        ' here while the stream was still open.
        If TSInd IsNot Nothing Then
            TSInd.Close()
        End If
        fnDebug("File Map Load Companies File Exit " & CompaniesFileLoad & " " & pOutReason & " Count=" & CompaniesNdx, 5)
        Exit Function
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Test Err=" & Ern & " " & Erd
        ' Under MyTesting, Stop breaks into the debugger and Resume retries the failing line.
        ' Otherwise the error is reported and the function leaves through Exit_ with the result
        ' set so far.
        If MyTesting Then
            Stop : Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No)
        Resume Exit_
    End Function
    ''' <summary>
    ''' Adds the open company, or a newly opened one, to the map and rewrites the map file. The name
    ''' and file go into slot CompaniesNdx, and columns A and D of that slot are left as they were.
    ''' </summary>
    Public Function QBDAddCompany(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo Err_
        Dim BarI As Short
        Dim BarS As String
        Dim FnNum As Short
        ' A False result is ignored, since warnings also return False while the rows are still
        ' loaded.
        If CompaniesIIFFnAR Is Nothing Then
            If Not CompaniesFileLoad(True, pOutReason) Then
                BarI = BarI
            End If
        End If
        If FormMain.cboCompanyCurr.Text = "" Then

        End If
        ' With no open company, the user opens one in QuickBooks first, and QBOpen with the
        ' launch-UI connection attaches to it. A failure leaves with the result False.
        If Not QBOpened Then
            BarS = "Please close QuickBooks (if opened) then Open the QuickBooks Company to be added as Admin (if authorization is needed)" & vbCrLf & vbCrLf _
            & "YES AFTER QuickBooks is opened and you logged in"
            retB = MsgBox(BarS, MsgBoxStyle.YesNo)
            If retB <> MsgBoxResult.Yes Then
                GoTo Exit_
            End If
            BarI = BarI
            BarS = ""
            If QBOpen(BarS, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBDLaunchUI, True, pOutReason) Then
                If FormMain.chkAllowUnattended.Checked Then
                    ' This only warns when the company does not allow automatic login; adding
                    ' continues either way.
                    If PreferencesRet IsNot Nothing AndAlso PreferencesRet.CurrentAppAccessRights IsNot Nothing Then
                        B = PreferencesRet.CurrentAppAccessRights.IsAutomaticLoginAllowed.GetValue()
                        If B = False Then
                            MsgBox("QuickBooks Authorization not set for Unatteneded. Please change the QuickBooks Preferences, Integrated Applications - Allow when QuickBooks is not open ")
                        End If
                    End If
                End If
                FormMain.QBInit()
                If MainCaptionB4Company <> "" Then
                    FormMain.Text = MainCaptionB4Company & " for company=" & QBCompanyName
                    FormMain.Refresh()
                End If
            Else
                FormMain.lblMsg.Text = "Count not open QuickBooks " & vbCrLf & FormMain.cboCompanyCurr.Text _
                                        & vbCrLf & pOutReason
                GoTo Exit_
            End If
        End If
        ' Duplicates are found by exact, case-sensitive company name over every slot, including
        ' the spare. On a duplicate the user may close it and open a different company, or stop
        ' with False.
        If CompaniesQBFFNAR IsNot Nothing Then
            For BarI = 0 To CompaniesQBFFNAR.Length - 1
                If QBCompanyName = CompaniesQBCodeAR(BarI) Then
                    retB = MsgBox("Company has already been added " & QBCompanyName & vbCrLf & vbCrLf & "Add a different company?", MsgBoxStyle.YesNo)
                    If retB = MsgBoxResult.No Then
                        GoTo Exit_
                    End If
                    BarS = ""
                    QBClose(BarS)
                    If MainCaptionB4Company <> "" Then
                        FormMain.Text = MainCaptionB4Company
                    End If
                    GoTo OpenOther_
                End If
            Next

        End If
        ' Yes adds the open company, No closes it to open another, and Cancel stops with False.
        retB = MsgBox("Add company " & QBCompanyName & "?" & vbCrLf _
                      & QBCompanyFileNameCurr & vbCrLf & "Click NO to open a different Company", MsgBoxStyle.YesNoCancel)
        If retB = MsgBoxResult.Cancel Then
            GoTo Exit_
        End If
        If retB <> MsgBoxResult.No Then
            GoTo Continue_
        End If
OpenOther_:
        If QBOpened Then
            BarS = ""
            QBClose(BarS)
        End If
        retB = MsgBox("Open the new QuickBooks Company File now, use user Admin if it has not been authorized. YES after it is completely opened. No to cancel ", MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.No Then

            pOutReason = "user cannceled"
            FormMain.lblMsg.Text = pOutReason
            GoTo Exit_
        End If
        BarS = ""
        ' QuickBooks is opened without the launch UI, since the user opened the file in the step
        ' before.
        If Not QBOpen(BarS, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, pOutReason) Then
            pOutReason = "Could not open QuickBooks Company file " & vbCrLf & pOutReason
            FormMain.lblMsg.Text = pOutReason
            GoTo Exit_
        End If
        If FormMain.chkAllowUnattended.Checked Then
            If PreferencesRet IsNot Nothing AndAlso PreferencesRet.CurrentAppAccessRights IsNot Nothing Then
                B = PreferencesRet.CurrentAppAccessRights.IsAutomaticLoginAllowed.GetValue()
                If B = False Then
                    MsgBox("QuickBooks Authorization not set for Unatteneded. Please change the QuickBooks Preferences, Integrated Applications - Allow when QuickBooks is not open ")
                End If
            End If
        End If

        If Not FormMain.QBInit(pOutReason) Then
            BarI = BarI
            If retB = MsgBoxResult.Cancel Then
                GoTo Exit_
            End If
        End If
' bStop lets a stop request made during DoEvents end the add before anything is stored or written.
Continue_:
        DoEvents()
        If bStop Then
            bStop = False
            GoTo Exit_
        End If
        ' The new row goes into the slot that follows the loaded rows, and the index moves past it
        ' as the loader's does. After an earlier add that slot is not there yet: all four arrays
        ' grow to it, and no empty slot is left to be written as an empty row.
        If CompaniesNdx > CompaniesIIFFnAR.Length - 1 Then
            BarI = CompaniesNdx
            ReDim Preserve CompaniesIIFFolderAR(BarI)
            ReDim Preserve CompaniesQBFFNAR(BarI)
            ReDim Preserve CompaniesQBCodeAR(BarI)
            ReDim Preserve CompaniesIIFFnAR(BarI)
        End If
        CompaniesQBFFNAR(CompaniesNdx) = QBCompanyFileNameCurr
        CompaniesQBCodeAR(CompaniesNdx) = QBCompanyName
        CompaniesNdx = CompaniesNdx + 1
        FormMain.cboCompanyCurr.Items.Add(QBCompanyName & CompaniesSepStr & QBCompanyFileNameCurr)
        MainComplete = False
        FormMain.cboCompanyCurr.SelectedIndex = FormMain.cboCompanyCurr.Items.Count - 1
        MainComplete = True
        FormMain.Text = MainCaptionB4Company & " for company=" & QBCompanyName
        FormMain.lblMsg.Text = "Now using company=" & QBCompanyName & " file=" & QBCompanyFileNameCurr
        BarS = "INFO" & vbTab & vbTab & vbTab & vbTab & vbTab & FormMain.lblMsg.Text
        WriteLog(BarS, False, False, "", "", "", "", "", "")
        FormMain.Refresh()

        ' The save uses the same path rule as the load: a name without a backslash is placed under
        ' ProdPath.
        FnNum = FreeFile()
        Fn = FormMain.txtFileMappingFFn.Text
        sAR3 = Split(Fn, "\")
        If sAR3.Length < 2 Then
            Fn = ProdPath & Fn
        End If
        TheFFN = Fn
        ' The previous map is copied to .bak before FileOpen in Output mode truncates it, so a
        ' failed write still leaves the old rows in the backup.
        If My.Computer.FileSystem.FileExists(TheFFN) Then ' make a backup
            If My.Computer.FileSystem.FileExists(TheFFN & ".bak") Then
                Kill(TheFFN & ".bak")
            End If
            My.Computer.FileSystem.CopyFile(TheFFN, TheFFN & ".bak", True)
        End If
        FileOpen(FnNum, TheFFN, OpenMode.Output)

        ' The loaded header is written back as is; otherwise the constant header is written with
        ' its commas turned into tabs.
        If CompaniesFileHdrRow = "" Then
            PrintLine(FnNum, Replace(CompaniesFileHdrRowCon, ",", vbTab))
        Else
            PrintLine(FnNum, CompaniesFileHdrRow)
        End If
        ' Every slot up to the upper bound is written as four tab-joined columns, including slots
        ' left empty. Nothing is quoted, so a value holding a tab would shift columns on the next
        ' load.
        For BarI = 0 To CompaniesQBFFNAR.Length - 1
            BarS = CompaniesIIFFolderAR(BarI) & vbTab & CompaniesQBFFNAR(BarI) _
                   & vbTab & CompaniesQBCodeAR(BarI) & vbTab & CompaniesIIFFnAR(BarI)

            PrintLine(FnNum, BarS)
        Next
        If FnNum > 0 Then FileClose(FnNum)
        BarI = BarI
Exit_2:
        ' Exit_2 is reached only after a successful save.
        QBDAddCompany = True
Exit_:
        fnDebug("QBD Add Company " & QBDAddCompany & " " & pOutReason & " Company name=" & QBCompanyName & " Ffn=" & QBCompanyFileNameCurr, 5)
        Exit Function
' The error is reported and the function returns with its result still False.
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QBOE Add Company Err=" & Ern & " " & Erd & " " & WhereAT

        If MyTesting Then
            Stop
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No)
        Exit Function
    End Function
    ''' <summary>
    ''' Rebuilds the company combo from the map file, then either keeps the current company or shows
    ''' frmQBCompanyWhich and reopens QuickBooks on the chosen one. It returns True only when a
    ''' company is kept, or is opened and its name matches the choice.
    ''' </summary>
    Public Function DoQBDMultiCompanySetup(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo Err_
        Dim Sa As String
        retB = 0
        pOutReason = ""
        FormMain.cboCompanyCurr.Items.Clear()
        ' The leading blank item shifts the combo by one, and rows with an empty column B or no
        ' column C are not listed, so below the open company is selected by its item text, not
        ' by its array index.
        FormMain.cboCompanyCurr.Items.Add("") ' need a blank

        Dim CompsCnt As Integer
        Dim CPNdx3 As Short
        Dim CPNdx4 As Short
        Dim SaK1 As String
        Dim CpId2 As String = ""
        ThisQBOECompRegNdx = -1110
        fnDebug("Do QBD Multi Company Setup Conn Trk=" & QBOECurrentConnTkt, 5)
        ' now fill the form
        CPNdx3 = FormMain.cboCompanyCurr.Items.Count
        If thisPV < 9 Then
            pOutReason = "Multi Companies - Not supported in this edition Edition "
            GoTo Exit_2
        End If
        ' This uses the loader's path rule: a bare name is looked up in ProdPath. A missing file
        ' ends with False and leaves only the blank item.
        TheFFN = FormMain.txtFileMappingFFn.Text
        sAR = Split(FormMain.txtFileMappingFFn.Text, "\")
        If sAR.Length < 2 Then
            TheFFN = ProdPath & TheFFN
        End If
        If Not My.Computer.FileSystem.FileExists(TheFFN) Then
            pOutReason = "Companies file does not exists " & TheFFN
            lblMsgCurr.Text = pOutReason
            WriteLog(pOutReason, False, False, "", "", "", "", "", "")
            GoTo Exit_2
        End If
        ' The combo is built from the file text, not from the arrays. Only lines with at least
        ' three fields and a non-empty column B are listed, as name File=path.
        Sa = My.Computer.FileSystem.ReadAllText(TheFFN)
        sAR = Split(Sa, vbNewLine)
        For CPNdx3 = 0 To sAR.Length - 1
            Sa = sAR(CPNdx3)
            If Sa <> "" AndAlso Not Sa.StartsWith(";") Then
                sAR2 = Split(Sa, vbTab)
                If sAR2.Length > 2 Then
                    If sAR2(1) <> "" Then  ' QuickBooks File Name 
                        FormMain.cboCompanyCurr.Items.Add(sAR2(2) & CompaniesSepStr & sAR2(1))
                    Else
                        ' no quickbooks file name 
                    End If
                End If
            End If
        Next
        ' CompsCnt counts the blank item too, so a value of 2 means one company.
        CompsCnt = FormMain.cboCompanyCurr.Items.Count
        fnDebug("Do QBD Multi Company Setup CompsCnt=" & CompsCnt, 5, , True)
        ' Marks the open company in the combo. This reads the arrays filled by CompaniesFileLoad;
        ' Array.IndexOf throws on a Nothing array, and that lands in Err_.
        If QBOECurrentNdx > -1 Then
            If QBOECurrentNdx + 1 <= FormMain.cboCompanyCurr.Items.Count - 1 Then
                If QBOpened Then
                    ' The start row is found by company name, then by file name, otherwise 0. From
                    ' there column B is compared with the open file, ignoring case. No match, or a
                    ' matched row with no item of its text (not listed, or column B in quotes),
                    ' leaves nothing selected.
                    CPNdx4 = Array.IndexOf(CompaniesQBCodeAR, QBCompanyName)
                    If CPNdx4 < 0 Then
                        CPNdx4 = Array.IndexOf(CompaniesQBFFNAR, QBCompanyFileNameCurr)
                    End If
                    If CPNdx4 < 0 Then CPNdx4 = 0
                    SaK1 = UCase(QBCompanyFileNameCurr)
                    CPNdx3 = -1
                    For CPNdx4 = CPNdx4 To CompaniesQBFFNAR.Length - 1
                        If SaK1 = UCase(CompaniesQBFFNAR(CPNdx4)) Then
                            CPNdx3 = CPNdx4
                            Exit For
                        End If
                    Next

                    If CPNdx3 > -1 Then
                        FormMain.cboCompanyCurr.SelectedIndex = FormMain.cboCompanyCurr.Items.IndexOf(CompaniesQBCodeAR(CPNdx3) & CompaniesSepStr & CompaniesQBFFNAR(CPNdx3))
                    End If
                End If
            End If
        End If
        CPNdx3 = CPNdx3
        ' With at least one company and a current name, Yes keeps it and returns True, and Cancel
        ' clears the combo and returns False. No goes on to the chooser.
        If CompsCnt > 1 Then
            If QBOECurrentName <> "" Then
                Msg = "Current company is " & QBOECurrentName & vbCrLf _
                & "continue with this company? YES to use this company, NO to not open a company but bring up companies menu, CANCEL to not open company and no menu"
                fnDebug(Msg, 5, , True)
                retB = MsgBox(Msg, MsgBoxStyle.YesNoCancel)
                If retB = MsgBoxResult.Yes Then
                    DoQBDMultiCompanySetup = True
                    GoTo Exit_2
                ElseIf retB = MsgBoxResult.Cancel Then
                    frmMain.cboCompanyCurr.Text = ""
                    pOutReason = "Cancel QuickBooks Company"
                    GoTo Exit_2
                End If
            End If
        ElseIf CompsCnt = 1 Then
            CPNdx3 = CPNdx3
        End If
        CPNdx3 = CPNdx3
        ' Fewer than two items means no companies, so the chooser is not shown and the result is
        ' False.
        If CompsCnt < 2 Then
            pOutReason = "CompsCnt < 2 "
        ElseIf Not frmQBCompanyWhich.Logical_Form_Load(pOutReason) Then
            pOutReason = "QB Company Which Logical form failed " & pOutReason
        Else
            retB = 0
            ' When chkQBOpenDont is checked, the dialog is skipped and treated as a Cancel with
            ' nothing selected.
            If FormMain.chkQBOpenDont.Checked = False Then
                Call frmQBCompanyWhich.ShowDialog()

            Else
                QBCompanySelectedFromForm = ""
                retB = MsgBoxResult.Cancel
            End If
            ' With no selection, the branch follows retB: Cancel only closes QuickBooks, while Yes
            ' and Abort set a message (Abort also closes) and then call QBOpen. The combo is then
            ' searched for an item whose name, the text before CompaniesSepStr, equals the opened
            ' company name.
            If QBCompanySelectedFromForm = "" Then
                If retB = MsgBoxResult.Cancel Then
                    ' bypass comp message , continue
                    QBClose()
                Else
                    If retB = MsgBoxResult.Yes Then
                        FormMain.lblMsg.Text = "No Company Selected - Last opened company will be used "
                    ElseIf retB = MsgBoxResult.Abort Then
                        QBClose()
                        FormMain.lblMsg.Text = "Different Company to be opened "
                    End If
                    FormMain.lblMsg.Refresh()
                    If QBOpen() Then
                        For CPNdx3 = 0 To FormMain.cboCompanyCurr.Items.Count - 1
                            If QBCompanyName = Trim(Split(VB6.GetItemString(FormMain.cboCompanyCurr, CPNdx3), CompaniesSepStr)(0)) Then
                                FormMain.cboCompanyCurr.SelectedIndex = CPNdx3 ' this fires the comp change index
                                DoQBDMultiCompanySetup = True
                                GoTo Exit_2
                            End If
                        Next
                        CPNdx3 = CPNdx3
                    End If
                    ' Reached when QBOpen fails or no item matches; the result stays False.
                    pOutReason = "Not found "
                End If
            Else
                frmMain.SetCtls(False)
                ' The chosen name is looked up in row 0 of QBOECompRegistryAR, stopping at
                ' CompsCnt or at its last column, whichever comes first. Without a hit the
                ' function returns False.
                For CPNdx3 = 0 To CompsCnt
                    If CPNdx3 > UBound(QBOECompRegistryAR, 2) Then Exit For
                    If QBCompanySelectedFromForm = QBOECompRegistryAR(0, CPNdx3) Then GoTo CompFnd
                Next

                pOutReason = "Do QBD Multi Company Setup Cannot find Comp=" & QBCompanySelectedFromForm
                GoTo Exit_2
CompFnd:
                fnDebug("Do QBD Multi Company Setup Have Comp=" & QBCompanySelectedFromForm, 5, , True)
                ' The current company is closed before the combo text is set and QBOpen is called
                ' for the chosen one.
                QBClose()

                FormMain.cboCompanyCurr.Text = QBCompanySelectedFromForm
                QBOpen()
                fnDebug("Do QBD Multi Company Setup QuickBooks OPENED Comp=" & QBCompanyName, 5, , True)
                ' If a different company opens, it is reported and the function returns False.
                If QBCompanySelectedFromForm <> QBCompanyName Then
                    If MyTesting Then Stop
                    Msg = "Different Company Name opened=" & QBCompanyName & " expected= " & QBCompanySelectedFromForm
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, , , True)
                    retB = -9000
                Else

                    CheckItemXBounds(True, 2000, 1000, -33)
                    CheckCustomerBounds(True, 20, 100, -9, "")

                    FormMain.QBInit()

                    If MainCaptionB4Company <> "" Then
                        frmMain.Text = MainCaptionB4Company & " company now changed to =" & QBCompanyName
                    End If
                    frmMain.lblMsg.Text = "Company now changed to =" & QBCompanyName
                    ' Errors from setting the combo text are caught inline so they do not reach
                    ' Err_, and the handler is restored right after.
                    On Error Resume Next
                    frmMain.cboCompanyCurr.Text = QBCompanyName
                    Ern = Err.Number
                    Erd = Err.Description
                    On Error GoTo Err_
                    If Ern <> 0 Then
                        CPNdx3 = CPNdx3
                    End If

                    WriteLog("INFO" & vbTab & vbTab & vbTab & vbTab & vbTab _
                             & frmMain.lblMsg.Text, False, False, "", "", "", "", "", "")

                    frmMain.Refresh()
                    DoQBDMultiCompanySetup = True
                    GoTo Exit_2
                End If
            End If
        End If
Exit_2:
        fnDebug("Do QBO Multi Company Setup Exit " & DoQBDMultiCompanySetup & " " & pOutReason, 5)
        Exit Function
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Fill QBD Comp Reg Err=" & Ern & " " & Erd & " " & WhereAT

        ' Under MyTesting the failing line is retried after Stop. Otherwise the error is reported
        ' and the function leaves through Exit_2 with its result so far.
        If MyTesting Then
            Stop : Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No)
        Resume Exit_2
    End Function
    ''' <summary>
    ''' Returns True when a non-empty company name in the map equals the combo text's company name
    ''' (the part before CompaniesSepStr), ignoring case. Arrays that are Nothing are loaded first,
    ''' as QBDAddCompany does; the combo and file are left unchanged. A blank combo returns False
    ''' with a message.
    ''' </summary>
    Public Function DoRemoveQBDCompany(Optional ByRef pOutReason As String = "") As Boolean
        Dim BariI As Integer
        Dim BarS1 As String = 0
        Dim BarFnd As Boolean
        If FormMain.cboCompanyCurr.Text = "" Then
            FormMain.lblMsg.Text = "Company is blank"
            Exit Function
        End If
        If CompaniesIIFFnAR Is Nothing Then CompaniesFileLoad(True, pOutReason)
        For BariI = 0 To CompaniesIIFFnAR.Length - 1
            BarS1 = CompaniesQBCodeAR(BariI)
            If BarS1 <> "" AndAlso BarS1.ToUpper = Split(FormMain.cboCompanyCurr.Text, CompaniesSepStr)(0).ToUpper Then
                BarFnd = True
                Exit For
            End If
        Next
        DoRemoveQBDCompany = BarFnd
    End Function

End Module
