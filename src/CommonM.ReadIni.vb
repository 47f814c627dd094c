Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module CommonM


#Region " Ini File"

    '============================================
    'READ INI
    Public Function ReadIni(Optional ByRef pForm As Form = Nothing, Optional ByRef pReportErr As Boolean = True, Optional ByRef pReportIniValErr As Boolean = True, Optional ByRef pOnlyKW() As String = Nothing, Optional ByVal pNew As Boolean = False, _
    Optional ByRef pOutReason As String = "") As Boolean

        Dim hdl As String = ""
        Dim RecordField As String
        Dim LastCtlTag As String
        Dim FrmNm As String = ""
        Dim FrmFLE As Form
        Dim back As Boolean = True
        Dim Indx As Int16
        Dim I As Int32 = 0
        Dim J As Int16 = 0
        Dim K As Int16 = 0
        Dim M As Int16 = 0
        Dim N As Int32 = 0
        Dim O As Int32 = 0
        Dim KYWD As String
        Dim XVal As Object
        Dim kywdtst As String
        Dim DidOne, ao As Boolean
        Dim AnyAct As Control
        Dim Frmno As Int16
        Dim lno As Int16
        Dim cLackOf As Short = 0
        Dim Cfound As Short = 0
        Dim bRecErr As Boolean
        Dim sKeyWordU As String
        Dim sKeyWord As String
        Dim sCheckKeyWord As String
        Dim Rno As Int16 = 0
        ' sEleNo starts at -3, so the error handler's sEleNo > 0 test closes the file only after
        ' sEleNo has taken the positive IniFileNo and the file has been opened.
        Dim sEleNo As Int16 = -3
        Dim CkVl As String
        Dim lCkVl As String = ""
        Dim BadKw As String = ""
        Dim ErrMsg As String = ""
        ' LookFor is -9 when no key filter is passed. Otherwise it starts at the number of filter
        ' entries and counts down as exact (non-wildcard) keys are found.
        Dim LookFor As Int16 = 0
        Dim KeyName As Object = ""
        Dim kEyControlArrayNo As String
        Dim ArrayName As String = ""
        Dim ActnDone As Integer = 0
        Dim pName As Object = ""
        ' UnKWndx gathers keywords that matched no control tag on the form. It is reported under
        ' the "KeyWords were not found" heading.
        Dim UnKWndx As String = ""
        Dim ctlText As String = ""
        Dim sXX As String
        Dim FrmName As String
        Dim FLEName As String
        Dim OrigKeyWord As String
        Dim LstItem As String
        Dim ArrNmU As String
        Dim DLst As DirListBox
        Dim dtp As DateTimePicker

        On Error GoTo Ehandler
        fnDebug("Read Ini Entered FFn=" & iniFFn, 5, False, True, True)

        AnyAct = Nothing
        ActnDone = 0
        BadKw = ""
        ErrMsg = ""
        pOutReason = ""

        ' Migrates an older "IIFImporter2ini.txt" before anything is read. If a current file also
        ' exists, it is first renamed to "IIFImporter2.ini.BAK1" after any older BAK1 is deleted,
        ' so the text copy becomes the live settings.
        If My.Computer.FileSystem.FileExists(ProdPath & "IIFImporter2ini.txt") Then
            If My.Computer.FileSystem.FileExists(iniFFn) Then
                fnDebug("Read Ini both Ini and txt.ini found - renaming to " & iniFFn & ".BAK1", 5, False, True, True)
                If My.Computer.FileSystem.FileExists(iniFFn & ".BAK1") Then Kill(iniFFn & ".BAK1")
                ' RenameFile takes only a new file name, so the renamed file stays in the folder
                ' it was already in.
                My.Computer.FileSystem.RenameFile(iniFFn, "IIFImporter2.ini.BAK1")
                My.Computer.FileSystem.RenameFile(ProdPath & "IIFImporter2ini.txt", iniFn)
                fnDebug("Read Ini.txt renamed to ini ", 5, False, True, True)
            Else
                fnDebug("Read ini rename old ini to new IIFImporter2.ini", 5, False, True, True)
                My.Computer.FileSystem.RenameFile(ProdPath & "IIFImporter2ini.txt", iniFn)
                fnDebug("Read Ini.txt renamed to new ini ", 5, False, True, True)
            End If
        End If

        ' The migrated file is placed under ProdPath with the name iniFn. When iniFFn names a
        ' different location and holds nothing yet, the file is copied there so the rest of the
        ' method can read iniFFn.
        If Not My.Computer.FileSystem.FileExists(iniFFn) AndAlso My.Computer.FileSystem.FileExists(ProdPath & iniFn) Then
            fnDebug("Read ini - copying old name to new " & iniFFn, 5, False, True, True)
            My.Computer.FileSystem.CopyFile(ProdPath & iniFn, iniFFn)
        End If
        ' TheFFN holds the path that the error handler names when the file is locked.
        TheFFN = iniFFn
        LookFor = -9
        ' XVal is given the same array object as pOnlyKW. Entries marked with "~" below therefore
        ' also change in the caller's array.
        If Not IsNothing(pOnlyKW) Then
            LookFor = UBound(pOnlyKW) + 1
            XVal = pOnlyKW
        End If

        On Error GoTo Ehandler
        If pForm IsNot Nothing Then
            FrmFLE = pForm
        Else
            FrmFLE = frmMain
        End If
        FrmNm = FrmFLE.Name

        fnDebug("Read Ini form=" & FrmNm, 5, False, True, True)

        ' Frmno is the form's position in FormsAR, counting only non-Nothing entries. That
        ' position indexes CtlCollectionAR, so the two arrays must list the screens in the same
        ' order.
        Frmno = -9390
        K = 0
        For Each FRM In FormsAR
            If FRM IsNot Nothing Then
                If FrmFLE.Name = FRM.Name Then
                    Frmno = K
                    Exit For
                End If
                K += 1
            End If
        Next

        ' A screen that is not in FormsAR has no control collection to fill, so the method returns
        ' False without reading the file.
        If Frmno < 0 Then
            retB = 0
            ReadIni = False
            GoTo EndOfProcessNG
        End If

        ReDoIniSwt = False

        ' IniAR caches the file's lines across calls. The file is read again only on the first
        ' call (iniNdx = 0) or when pNew asks for it. Otherwise processing jumps straight to the
        ' cached lines at L6800.
        If iniNdx = 0 OrElse pNew Then
            ReDim IniAR(500)
            UnKWndx = ""
        Else
            GoTo L6800
        End If
L60:
        ' L60 is also where the locked-file retry in Ehandler resumes. The existence check and
        ' FileOpen therefore run again on each retry.
        If Not My.Computer.FileSystem.FileExists(iniFFn) Then
            fnDebug("Read Ini not found FFn=" & iniFFn, 5, False, True, True)
            kywdtst = iniFFn & "~"
            If My.Computer.FileSystem.FileExists(kywdtst) Then
                ' The emergency copy is iniFFn with "~" appended. Yes copies it over the missing
                ' file and saves a further copy with "~~~" appended. No returns False, and Cancel
                ' ends the program through CloseEnd.
                Msg = "Normal Ini file " & NL & iniFFn & " was not found but emergency backup file was found. Do you want to use it?. Cancel to terminate program."
                retB = MsgBox(Msg, MsgBoxStyle.YesNoCancel)
                If retB = MsgBoxResult.Cancel Then
                    fnDebug("Read ini canceled by user", 5, False, True, True)
                    CloseEnd()
                ElseIf retB = MsgBoxResult.Yes Then
                    My.Computer.FileSystem.CopyFile(kywdtst, iniFFn)
                    KYWD = kywdtst & "~" & "~"
                    If My.Computer.FileSystem.FileExists(KYWD) Then Kill(KYWD)
                    My.Computer.FileSystem.CopyFile(kywdtst, KYWD)
                Else
                    ReadIni = False
                    GoTo EndOfProcessNG
                End If
            Else
                ReadIni = False
                GoTo EndOfProcessNG
            End If
        End If

        sEleNo = IniFileNo
        ' The file uses the legacy numbered-file API, so sEleNo carries the file number that
        ' LineInput, EOF and FileClose all need.
        FileOpen(sEleNo, iniFFn, OpenMode.Input)
        fnDebug("Read Ini - file opened", 5, False, True, False)

        While Not EOF(sEleNo)

            kywdtst = LineInput(sEleNo)

            lno += 1
            ' Lines beginning with ";" are comments and are not stored, except the version line
            ' that starts with iniVerCon. That line fills INIVer and is kept in IniAR.
            If Left(kywdtst, 1) = ";" Then
                If Left(kywdtst, 5) = iniVerCon Then
                    INIVer = Trim(Mid(kywdtst, 6))
                    ' IniVerNo is built from ThisVer, the running program's version, not from the
                    ' version in the file. Each dot-separated part is run through the "0000"
                    ' format and joined into one key.
                    sAR = Split(ThisVer, ".")
                    K = UBound(sAR)
                    KYWD = ""
                    If K > -1 Then
                        For J = 0 To K
                            KYWD &= Format(sAR(J), "0000")
                        Next
                    End If
                    IniVerNo = KYWD
                    IniAR(lno - 1) = kywdtst
                End If
            Else
                J = InStr(kywdtst, "=")

                ' The array is grown 100 slots ahead of the current line, so ReDim Preserve does
                ' not run on every record.
                If lno >= UBound(IniAR) Then
                    ReDim Preserve IniAR(lno + 100)
                End If

                ' Each stored line sits at index lno - 1. Comment lines leave their slot empty, so
                ' later processing skips them as blank records.
                IniAR(lno - 1) = kywdtst
            End If

            fnDebug(kywdtst, 5, True, False, False)
        End While
        fnDebug("Read Ini File Read", 5, True, False, False)
        ' iniNdx is both the cache flag tested on the next call and the loop bound used at L6800.
        iniNdx = lno

        FileClose(sEleNo)
        ' This trims the array to the number of lines actually read.
        ReDim Preserve IniAR(lno)

L6800:
        fnDebug("Read Ini, Processing", 5, False, True, True)

        If iniNdx > 0 Then
            For Indx = 0 To iniNdx - 1
                kywdtst = IniAR(Indx)
                lno = Indx + 1

                hdl = kywdtst
                DidOne = False
                KYWD = Trim(hdl)

                ' LastCtlTag is the trimmed, upper-cased record. It is used for the prefix tests
                ' and for finding "=", and inside the control loop it is reused for each control's
                ' tag.
                LastCtlTag = UCase(Trim(hdl))
                RecordField = ""

                K = InStr(hdl, "=")
                If K > 0 Then
                    RecordField = Trim(Left(hdl, K - 1))
                End If

                ' A "[Name]" record opens a form section. sCheckKeyWord keeps the name in its
                ' original case, for example "[frmMain]" gives "frmMain", and "[]" clears it. sXX
                ' mirrors it so EndProcessGroup can restore it after sCheckKeyWord is used.
                If Left(LastCtlTag, 1) = "[" Then
                    ' When a "[]" header appears while the current section belongs to another
                    ' form, the scan ends, provided a record has already been passed to control
                    ' matching.
                    If sCheckKeyWord <> FrmNm AndAlso sCheckKeyWord <> "" AndAlso LastCtlTag = "[]" AndAlso bRecErr Then
                        Exit For
                    End If

                    If Mid(LastCtlTag, 2) = "]" Then
                        sCheckKeyWord = ""
                        sXX = sCheckKeyWord
                    Else
                        sKeyWordU = Mid(LastCtlTag, 2, Len(LastCtlTag) - 2)
                        sCheckKeyWord = Mid(hdl, 2, Len(LastCtlTag) - 2)
                        sXX = sCheckKeyWord
                    End If

                Else
                    ' FrmName and FLEName drop the first three characters of the section and form
                    ' names, and "Settings" is shown as "Xtra Settings". They are used only in the
                    ' report text.
                    FrmName = Mid(sCheckKeyWord, 4)
                    FLEName = Mid(FrmFLE.Name, 4)
                    If FrmName = "Settings" Then FrmName = "Xtra Settings"
                    If FLEName = "Settings" Then FLEName = "Xtra Settings"
                    ' Records in another form's section are skipped. Once bRecErr is set, the
                    ' first such record ends the scan, so only the block for this form, plus
                    ' unsectioned records before it, is applied. The name comparison is
                    ' case-sensitive.
                    If sCheckKeyWord <> FrmNm AndAlso sCheckKeyWord <> "" Then
                        If bRecErr Then
                            Exit For
                        End If
                    Else
                        ' Blank records and records starting with "*", "#", "!" or ";" are treated
                        ' as comments.
                        If Len(LastCtlTag) < 1 Or Left(LastCtlTag, 1) = "*" Or Left(LastCtlTag, 1) = "#" Or Left(LastCtlTag, 1) = "!" Or Left(LastCtlTag, 1) = ";" Then

                        Else
                            J = InStr(LastCtlTag, "=")
                            If J = 0 Then
                                CloseWmsg("IIFImporter2 invalid ini record #=" & CStr(lno) & NL & hdl)
                            End If
                            ' KYWD and LastCtlTag are the same trimmed text in different case. J
                            ' from one therefore splits the other, giving the key in its original
                            ' case and KeyVal, the trimmed text after "=".
                            sKeyWord = Left(LastCtlTag, J - 1)
                            KeyWord = Left(KYWD, J - 1)
                            KeyVal = Mid(KYWD, J + 1)
                            CkVl = UCase(KeyVal)
                            ' lCkVl is taken from the untrimmed record, so text boxes and DropDown
                            ' combos keep trailing spaces that KeyVal drops.
                            lCkVl = Mid(hdl, J + 1)
                            kEyControlArrayNo = ""
                            ArrayName = ""
                            OrigKeyWord = KeyWord
                            ' A bracket subscript names a list item. In "lstOpts[Sales]=True", "["
                            ' is at 8 and "]" at 14, so kEyControlArrayNo is "Sales" and KeyWord
                            ' becomes "lstOpts".
                            J = InStr(KeyWord, "[")
                            If J > 0 Then
                                K = InStr(J + 1, KeyWord, "]")
                                If K = 0 Then
                                    Msg = ("Invalid Control KeySubName Ini=" & kywdtst & ", rec#=" & CStr(lno))
                                    GoTo EndProcessGroup ' Invalid Control Array KeySubName
                                End If
                                kEyControlArrayNo = Trim(Mid(KeyWord, J + 1, K - J - 1))
                                KeyWord = Left(KeyWord, J - 1)
                                sKeyWord = UCase(KeyWord)
                                J = J
                            End If
                            ' A parenthesised number picks one member of a control array. In
                            ' "cboAcct(2)=Cash", "(" is at 8 and ")" at 10, so ArrayName is "2"
                            ' and KeyWord becomes "cboAcct".
                            J = InStr(KeyWord, "(")
                            If J > 0 Then
                                K = InStr(J + 1, KeyWord, ")")
                                M = K
                                If K = 0 Then
                                    Msg = ("Invalid Control Array Ini=" & kywdtst & ", rec#=" & CStr(lno))
                                    GoTo EndProcessGroup ' Invalid Control Array Name
                                End If
                                ArrayName = Mid(sKeyWord, J + 1, K - J - 1)
                                KeyWord = Left(KeyWord, J - 1)
                                sKeyWord = UCase(KeyWord)
                                J = J
                            End If

                            sKeyWord = UCase(KeyWord)
                            If sCheckKeyWord <> FrmNm AndAlso sCheckKeyWord <> "" Then
                                GoTo EndProcessGroup
                            End If

                            ' bRecErr records that a record of this form has reached control
                            ' matching. From then on, a record from another section ends the scan.
                            bRecErr = True

                            ' Each filter entry is upper-cased and tested with Like, so "*" and
                            ' "?" wildcards work. An empty entry ends the list. A record that
                            ' matches nothing is skipped.
                            If Not IsNothing(pOnlyKW) Then
                                If LookFor > 0 Then
                                    For M = 0 To UBound(XVal)
                                        kywdtst = UCase(XVal(M))
                                        If kywdtst = "" Then Exit For

                                        If sKeyWord Like kywdtst Then

                                            ' An exact match counts one key as found and prefixes
                                            ' its entry with "~", so later records with that key
                                            ' no longer match it. Wildcard entries stay live and
                                            ' never reduce LookFor.
                                            If InStr(kywdtst, "*") = 0 Then
                                                LookFor -= 1
                                                XVal(M) = "~" & XVal(M)
                                            End If
                                            GoTo GotIt
                                        End If
                                    Next
                                    GoTo EndProcessGroup
                                Else
                                    ' Once LookFor has reached zero, the next record drives it
                                    ' below zero. The checks at CheckNext and EndProcessGroup use
                                    ' that negative value to end the scan.
                                    LookFor -= 1
                                End If
                            End If

GotIt:
                            ' The first record using this retired key shows the replacement notice
                            ' while the flag ao is still False. The record is not applied to any
                            ' control.
                            If KeyWord = "txtDBNameDateTime" AndAlso Not ao Then
                                ao = True
                                MyMsgBox("txtDBNameDateTime has been replaced with map setting dbdatetimeNm, please check the map files", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
                            Else
                                N = CtlCollectionAR(Frmno).Count - 1
                                For I = O To N
                                    CTL = CtlCollectionAR(Frmno)(I + 1)
                                    pName = ""
                                    KeyName = ""
                                    ctlText = ""
                                    Rno = -3
                                    pName = CTL.Tag
                                    KeyName = CTL.Name

                                    ' Reading Text and GetCTLIndex can fail for some controls.
                                    ' Errors are suppressed here, and Rno keeps -3 when no index
                                    ' is returned, so such a control never matches an array
                                    ' subscript.
                                    On Error Resume Next
                                    Err.Clear()
                                    ctlText = CTL.Text
                                    ctlText = CTL.Text
                                    If FrmNm = "frmWebDownLoad" Then
                                        If InStr(KeyName, "chkSQLFileOK") > 0 Then
                                            J = J
                                        End If
                                    End If
                                    Rno = GetCTLIndex(CTL)
                                    Ern = Err.Number
                                    Erd = Err.Description
                                    If Len(ctlText) = 0 Then ctlText = CTL.ToString
                                    On Error GoTo Ehandler
                                    If Rno > -1 Then
                                        J = J
                                    End If

                                    ' The ini keyword is the part of the control's Tag before any
                                    ' "\". For example, a Tag of "txtPath\Folder" matches the key
                                    ' "txtPath". The match is on the Tag, not the control name,
                                    ' and untagged controls are passed over.
                                    J = InStr(pName, "\")
                                    If J > 0 Then
                                        pName = Trim(Left(pName, J - 1))
                                    End If

                                    If Len(pName) = 0 Then

                                        GoTo CheckNext
                                    End If
                                    LastCtlTag = UCase(pName)
                                    If pName = "txtPromoCode" AndAlso Left(hdl, 8) = "txtPromo" Then
                                        J = J
                                    End If
                                    ' Keys are compared upper-cased, so the file's keyword case
                                    ' does not matter.
                                    If sKeyWord = UCase(pName) Then
                                        ' With a parenthesised number, only the control whose
                                        ' GetCTLIndex equals Val(ArrayName) takes the value. Other
                                        ' members of the array continue the search.
                                        If Len(ArrayName) > 0 Then

                                            If TypeOf CTL Is ComboBox Then

                                                If Rno <> Val(ArrayName) Then GoTo CheckNext

                                            Else

                                                If Rno <> Val(ArrayName) Then GoTo CheckNext

                                            End If
                                            J = J
                                        End If

                                        DidOne = True
                                        If pName = "lstOptsAddtlSettings" Then
                                            J = J
                                        End If
                                        ' The TypeOf tests run in order, and the first match wins.
                                        ' CheckedListBox is tested before ListBox because it is
                                        ' also a ListBox.
                                        If TypeOf CTL Is CheckBox Then
                                            CHK = CTL
                                            If KeyName = "chkUseCartsOrderNo" Then
                                                J = J
                                            End If

                                            ' A check box value that is empty or numerically above
                                            ' 1 is not applied. It is listed in ErrMsg instead.
                                            If KeyVal = "" Or Val(KeyVal) > 1 Then
                                                Cfound += 1
                                                If Cfound < 20 Then
                                                    ErrMsg &= KeyVal & ", on form [" & FLEName & "] #" & Indx & " " & Mid(CHK.Text, 4) & hdl & " rec#=" & InCnt & NL
                                                End If
                                                GoTo EndProcessGroup
                                            End If
                                            ' Under Option Strict Off, the text converts to
                                            ' Boolean, so "1" or "True" checks the box and "0" or
                                            ' "False" clears it.
                                            CHK.Checked = KeyVal
                                            GoTo EndProcessGroup

                                        ElseIf TypeOf CTL Is TextBox Then

                                            txt = CTL
                                            If KeyName = "_txtAttributeFieldNo_0" Then
                                                J = J
                                            End If
                                            ' Text boxes take lCkVl, the untrimmed value.
                                            txt.Text = lCkVl

                                            GoTo EndProcessGroup

                                        ElseIf TypeOf CTL Is Label Then

                                            CTL.Text = KeyVal
                                            GoTo EndProcessGroup

                                        ElseIf TypeOf CTL Is RadioButton Then

                                            OPT = CTL

                                            ' Any radio value other than TRUE, FALSE, 0 or 1 is
                                            ' ignored without a message.
                                            If CkVl = "TRUE" Or CkVl = "FALSE" Or CkVl = "0" Or CkVl = "1" Then OPT.Checked = KeyVal

                                            GoTo EndProcessGroup

                                        ElseIf TypeOf CTL Is ComboBox Then

                                            CBO = CTL


                                            ' An empty value leaves the combo box as it is.
                                            If Len(KeyVal) > 0 Then

                                                J = CBO.Items.Count

                                                'Accout validation
                                                If CBO.Items.Count = 0 Then
                                                    ' An empty account combo, while
                                                    ' bAccountPermissionsErr is set, gets the saved
                                                    ' value added and selected. The saved account
                                                    ' survives even though the list could not be filled.
                                                    If InStr(UCase(KeyName), "ACCNT") > 0 Then
                                                        If bAccountPermissionsErr Then

                                                            CBO.Items.Add(KeyVal)
                                                            CBO.SelectedIndex = CBO.Items.Count - 1
                                                            GoTo EndProcessGroup
                                                        End If
                                                    End If
                                                End If

                                                cLackOf = CBO.Items.Count

                                                sKeyWordU = UCase(KeyVal)
                                                ' An existing item is matched case-insensitively and
                                                ' selected. For example, saved "cash" selects an
                                                ' item "Cash".
                                                For J = 0 To CBO.Items.Count - 1
                                                    KYWD = UCase(CBO.Items(J).ToString)
                                                    If KYWD = sKeyWordU Then
                                                        CBO.SelectedIndex = J
                                                        GoTo EndProcessGroup
                                                    End If
                                                Next

                                                'Item validation - Item Combo boxes are DropDownList not DropDown
                                                If Not chkBypassItemQueryLogical Then
                                                    ' With item queries not bypassed and caching on, an
                                                    ' unmatched value in an "ITEM" combo that is not
                                                    ' DropDown style is reported. Control then moves
                                                    ' straight to FillCombo, skipping the add-by-style
                                                    ' step.
                                                    If frmSettingsBase.chkCacheEnabled.Checked Then
                                                        If (InStr(UCase(KeyName), "ITEM") > 0) Then
                                                            If (CBO.DropDownStyle <> ComboBoxStyle.DropDown) Then
                                                                Cfound = Cfound + 1
                                                                If Cfound < 20 Then
                                                                    ErrMsg &= KeyVal & ", [" & FrmFLE.Name & "] #" & Indx & " " & Mid(CBO.Text, 4) & hdl & NL
                                                                End If
                                                                GoTo FillCombo
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                                'Add account to drop down List
                                                If CBO.DropDownStyle = ComboBoxStyle.Simple Or CBO.DropDownStyle = ComboBoxStyle.DropDown Then
                                                    ' Editable combos (Simple or DropDown) accept an
                                                    ' unmatched value as a new selected item.
                                                    CBO.Items.Add(KeyVal)
                                                    CBO.SelectedIndex = CBO.Items.Count - 1
                                                    GoTo EndProcessGroup
                                                Else
                                                    ' A DropDownList cannot hold unknown text here, so
                                                    ' the unmatched value is reported in ErrMsg instead.
                                                    Cfound = Cfound + 1
                                                    If Cfound < 20 Then
                                                        ErrMsg &= KeyVal & ", [" & FrmFLE.Name & "] #" & Indx & " " & Mid(CBO.Text, 4) & hdl & NL
                                                    End If

                                                End If

FillCombo:
                                                ' At FillCombo, a combo with fewer than two items,
                                                ' or any DropDown combo, gets the value added and
                                                ' selected. DropDown combos take the untrimmed
                                                ' lCkVl.
                                                If CBO.Items.Count < 2 Or CBO.DropDownStyle = ComboBoxStyle.DropDown Then

                                                    If CBO.DropDownStyle = ComboBoxStyle.DropDown Then
                                                        CBO.Items.Add(lCkVl)
                                                    Else
                                                        CBO.Items.Add(KeyVal)
                                                    End If

                                                    CBO.SelectedIndex = CBO.Items.Count - 1
                                                    GoTo EndProcessGroup
                                                End If
                                                GoTo EndProcessGroup
                                            End If

                                            GoTo EndProcessGroup
                                        ElseIf TypeOf CTL Is DirListBox Then

                                            DLst = CTL

                                            ' A folder list takes the saved path only if the
                                            ' folder exists. Otherwise the entry is listed in
                                            ' BadKw.
                                            If My.Computer.FileSystem.DirectoryExists(KeyVal) Then
                                                DLst.Path = KeyVal
                                            Else
                                                BadKw = BadKw & kywdtst & NL
                                            End If

                                            GoTo EndProcessGroup

                                        ElseIf TypeOf CTL Is FileListBox Then

                                            FIL = CTL

                                            If KeyVal = "" Then GoTo EndProcessGroup
                                            KYWD = ""
                                            ' The folder is the whole value if it ends in "\" or
                                            ' its last segment has no ".". Otherwise the last
                                            ' segment is dropped: "C:\Data\in.iif" splits into
                                            ' three parts, the last is blanked, and the join gives
                                            ' "C:\Data\".
                                            sAR = Split(KeyVal, "\")

                                            If KeyVal.EndsWith("\") Then
                                                KYWD = KeyVal
                                            ElseIf Not sAR.Last.Contains(".") Then
                                                KYWD = KeyVal
                                            ElseIf sAR.Last.Contains(".") Then
                                                kywdtst = sAR.Last
                                                sAR(sAR.Length - 1) = ""
                                                KYWD = Join(sAR, "\")
                                            End If

                                            If My.Computer.FileSystem.DirectoryExists(KYWD) Then
                                                FIL.Path = KYWD
                                            Else
                                                ' A missing folder is reported in ErrMsg, and KYWD
                                                ' is cleared so the Path is not set again.
                                                ErrMsg = ErrMsg & "Path not found (" & KYWD & ") using (" & ProdPath & "), on form [" & FLEName & "] Record#=" & Indx & " " & Mid(FIL.Text, 4) & hdl & " rec#=" & InCnt & NL

                                                KYWD = ""
                                            End If

                                            If KYWD <> "" Then
                                                FIL.Path = KYWD
                                            End If

                                            GoTo EndProcessGroup

                                        ElseIf TypeOf CTL Is CheckedListBox Then

                                            ' A text subscript finds the item whose trimmed
                                            ' caption matches it case-insensitively and sets that
                                            ' item's check state from KeyVal. With a numeric
                                            ' subscript, the index comes from Val and any failure
                                            ' is logged rather than raised.
                                            CLST = CTL
                                            kywdtst = CLST.Name

                                            If KeyVal = "" Then GoTo EndProcessGroup

                                            If kEyControlArrayNo <> "" AndAlso Not IsNumeric(kEyControlArrayNo) Then
                                                If Not IsNumeric(kEyControlArrayNo) Then
                                                    ArrNmU = UCase(kEyControlArrayNo)
                                                    For J = 0 To CLST.Items.Count - 1
                                                        LstItem = UCase(Trim(CLST.Items(J)))
                                                        If ArrNmU = LstItem Then
                                                            If back Or KeyVal Then
                                                                CLST.SetItemChecked(J, KeyVal)
                                                                GoTo EndProcessGroup
                                                            Else
                                                                J = J
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            ElseIf kEyControlArrayNo <> "" Then
                                                J = Val(kEyControlArrayNo)
                                                On Error Resume Next
                                                CLST.SetItemChecked((J), KeyVal)
                                                Ern = Err.Number
                                                Erd = Err.Description
                                                On Error GoTo Ehandler
                                                If Ern <> 0 Then
                                                    fnDebug("Read ini Error " & FrmNm & " Err=" & Ern & " " & Erd & " " & KeyName & " " & hdl, 5, False, True, True)
                                                End If
                                            End If

                                            GoTo EndProcessGroup

                                        ElseIf TypeOf CTL Is ListBox Then

                                            LST = CTL

                                            kywdtst = LST.Name

                                            ' Only MultiExtended lists are restored. Other list
                                            ' boxes accept the key without change.
                                            If LST.SelectionMode = SelectionMode.MultiExtended Then

                                                If kEyControlArrayNo <> "" AndAlso Not IsNumeric(kEyControlArrayNo) Then
                                                    If Not IsNumeric(kEyControlArrayNo) Then
                                                        ' A text subscript that matches an existing item
                                                        ' sets that item's selection from KeyVal and
                                                        ' finishes.
                                                        For J = 0 To LST.Items.Count - 1
                                                            LstItem = UCase(Trim(LST.Items(J).ToString))
                                                            If UCase(kEyControlArrayNo) = LstItem Then
                                                                LST.SetSelected(J, KeyVal)
                                                                GoTo EndProcessGroup
                                                            End If
                                                        Next
                                                    End If
                                                ElseIf kEyControlArrayNo <> "" Then
                                                    J = Val(kEyControlArrayNo)
                                                    If LST.Items.Count > J Then LST.SetSelected(J, KeyVal)
                                                    GoTo EndProcessGroup
                                                Else
                                                    J = LST.Items.Count
                                                End If

                                                ' When no item matched, J has run to Items.Count.
                                                ' With three items, J is 3, the Add makes the new
                                                ' entry index 3, and SetSelected(3, B) applies the
                                                ' saved state to it.
                                                B = True
                                                If kEyControlArrayNo <> "" Then
                                                    B = KeyVal
                                                    LST.Items.Add(kEyControlArrayNo)
                                                Else
                                                    LST.Items.Add(KeyVal)
                                                End If
                                                If LST.Items.Count > J Then LST.SetSelected(J, B)

                                            End If

                                            GoTo EndProcessGroup

                                        ElseIf TypeOf CTL Is DateTimePicker Then

                                            dtp = CTL

                                            ' Time-only pickers reduce a value holding both "/"
                                            ' and ":" to the text before the first space. A value
                                            ' with "/" but no ":" is not used.
                                            If dtp.Format = DateTimePickerFormat.Time Then
                                                J = InStr(KeyVal, "/")
                                                K = InStr(KeyVal, ":")
                                                If J > 0 AndAlso K > 0 Then 'has date
                                                    J = InStr(KeyVal, " ")
                                                    KeyVal = Trim(Left(KeyVal, J - 1))
                                                ElseIf J > 0 AndAlso K = 0 Then
                                                    'only has date must NOT use this value
                                                    GoTo EndProcessGroup

                                                End If
                                            ElseIf dtp.Format = DateTimePickerFormat.Time Then
                                                J = J

                                            End If

                                            ' A value that IsDate rejects raises a warning and
                                            ' leaves the picker unchanged.
                                            If KeyVal <> "" Then
                                                If IsDate(KeyVal) Then
                                                    dtp.Value = CDate(KeyVal)
                                                Else
                                                    Msg = ("invalid date/time" & " (" & KeyVal & ") in " & hdl)
                                                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                                                End If
                                            End If
                                            GoTo EndProcessGroup

                                        ElseIf TypeOf CTL Is Button Then
                                            ' Buttons take the saved text as their caption.
                                            CMD = CTL
                                            kywdtst = CMD.Name
                                            CMD.Text = KeyVal
                                            GoTo EndProcessGroup

                                        End If
                                    End If
CheckNext:

                                    ' AnyAct and ActnDone record the last control examined.
                                    AnyAct = CTL
                                    If ActnDone > -1 Then
                                        ActnDone = I
                                    End If
                                    If Not IsNothing(pOnlyKW) Then
                                        If LookFor < 0 Then GoTo EndOfFN
                                    End If
                                Next I


                                ' The loop finished without any tag matching, so the record is
                                ' listed as an unknown keyword with its record number and section.
                                Cfound = Cfound + 1
                                If Cfound < 20 Then
                                    UnKWndx &= "Rec#=" & CStr(lno) & " [" & FrmName & "]" & hdl & " " & NL
                                End If
                            End If
                        End If
                    End If           'Ini FrmNm

                End If  ' Form Key

EndProcessGroup:

                ' Restoring sCheckKeyWord from sXX keeps the current section for the next record.
                sCheckKeyWord = sXX
                If Not IsNothing(pOnlyKW) Then
                    If LookFor < 0 Then
                        fnDebug("Read ini Exit Ini ", 5, False, False, True)
                        GoTo EndOfFN
                    End If
                End If

            Next Indx
        End If

        fnDebug("Read ini ending ", 5, False, True, True)

EndOfFN:
        ' The result is True once processing ends, even when problems were collected. Problems
        ' surface only through the messages below or pOutReason.
        ReadIni = True

        ' When pReportErr is set, each non-empty list is shown in its own warning through
        ' DoErrorsNoReturn. Value errors are shown only if pReportIniValErr is also set.
        If pReportErr Then
            If UnKWndx <> "" Then
                Msg = ("The following ini KeyWords were not found. Usaully occurs when updating a version of this program and the settings have changed - YOU SHOULD CHECK YOUR SETTINGS. Continue?" _
                        & NL & NL & "Normal response is YES." & NL & "This message will not appear again if you do a Save Settings" & NL & NL & UnKWndx)
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            End If

            If ErrMsg <> "" Then
                If pReportIniValErr Then
                    Msg = "The following ini Values were not found in QuickBooks but where in the config file. Usaully occurs when something in QuickBooks changes and do not settings in this program YOU SHOULD CHECK YOUR SETTINGS. Continue?" & NL & NL & ErrMsg
                    ' Cfound reaching 20 means some entries were left out of the lists.
                    If Cfound >= 20 Then
                        Msg &= NL & "Only the first " & CStr(Cfound) & " were shown"
                    End If
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                End If
            End If

            If BadKw <> "" Then
                Msg = "Config Settings (Read Ini): The Following values were not found  " & NL & NL & BadKw
                If Cfound >= 20 Then
                    Msg &= NL & "Only the first " & CStr(Cfound) & " were shown"
                End If
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            End If

        Else
            ' Without reporting, the text goes to pOutReason. Each later non-empty list overwrites
            ' the earlier one, so an unknown keyword and a bad folder together leave only the
            ' folder text.
            If UnKWndx <> "" Then
                pOutReason = "The following ini KeyWords were not found. Usaully occurs when updating a version of this program and the settings have changed - YOU SHOULD CHECK YOUR SETTINGS. Continue?" _
                        & NL & NL & "Normal response is YES." & NL & "This message will not appear again if you do a Save Settings" & NL & NL & UnKWndx
            End If

            If ErrMsg <> "" Then
                If pReportIniValErr Then
                    pOutReason = "The following ini Values were not found in QuickBooks but where in the config file. Usaully occurs when something in QuickBooks changes and do not settings in this program YOU SHOULD CHECK YOUR SETTINGS. Continue?" & NL & NL & ErrMsg
                End If
            End If

            If BadKw <> "" Then
                pOutReason = "Config Settings (Read Ini): The Following values were not found  " & NL & NL & BadKw
            End If
        End If
EndOfProcessNG:

        ' Every exit, including early failures, logs the result and pOutReason.
        fnDebug("Read ini Exit " & CStr(ReadIni) & " " & pOutReason, 5, False, True, True)

        Exit Function
Ehandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = ("Read ini Err=" & CStr(Ern) & " " & Erd)
        ' Error 70 is treated as the file being held by another process. Yes resumes at L60 to
        ' check for and reopen the file, and No ends the program.
        If Ern = ErrFileLockedEn Then
            Msg = TheFFN & " is held by another process, retry?"
            retB = MyMsgBox(Msg, MsgBoxStyle.YesNo, "IIFImporter2", Nothing, Nothing)
            If retB = MsgBoxResult.No Then
                CloseEnd()
            End If
            Resume L60
        ElseIf MyTesting Then
            ' When MyTesting is set, execution breaks here and then resumes.
            Stop

            If Ern = 53 Then
                Return False
            End If
            Resume
            retB = 0
            Return False
        ElseIf MyTesting Then
            Stop
            Resume
        End If

        ' The file is closed only if it was opened, since sEleNo is still -3 before FileOpen.
        If sEleNo > 0 Then FileClose(sEleNo)

        ' Error 53 returns False without any message.
        If Ern = 53 Then Return False
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        ' Other errors are shown, then resume at EndOfProcessNG to log and leave with the result
        ' set so far.
        Resume EndOfProcessNG

    End Function

#End Region

End Module
