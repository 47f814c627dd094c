Imports System.IO
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module CommonM
    ''' <summary>
    ''' Writes one "[FormName]" section with a line per tagged control whose text differs from its
    ''' default, then "[]". pOpen starts a new temp file with a version line, pClose renames it into
    ''' place, and pJustDump writes only the section markers. The form defaults to frmMain and must
    ''' be in FormsAR, because its position selects its control collection.
    ''' </summary>
    Sub SaveSettingsDoIt(Optional ByRef pForm As Form = Nothing, Optional ByRef pOpen As Boolean = True, Optional ByRef pClose As Boolean = True, Optional ByVal pJustDump As Boolean = False, Optional ByVal pFFN As String = "")
        Dim iniSvCnt As Int16
        Dim j As Int32
        Dim lf As Int16
        Dim CTLNam As String
        Dim Val As String
        Dim iField As String
        Dim idx As Int16
        Dim oDTP As DateTimePicker
        Dim fik As Int16
        Dim ichr As Int32 = 0
        Dim lpos As Int32 = 0
        Dim iz As Int32 = 0
        Dim ncnt As Int32 = 0

        Dim frmx As Form
        Dim NamS As String = ""
        Dim nam1 As String
        Dim nam2 As String
        Dim nam3 As String
        Dim nam4 As String
        Dim nam5 As String
        Dim LstFrmName As String = ""
        Dim LstPath As String = ""
        Const NameSuffics As String = "." & "SystemDefaults"

        nam1 = ""
        nam2 = ""
        nam3 = ""
        nam4 = ""
        nam5 = ""

        On Error GoTo ErrHand

        If pForm IsNot Nothing Then NamS = pForm.Name
        fnDebug("Save Settings Do It Entered form=" & NamS, pLevel:=5)

        If pForm IsNot Nothing Then
            frmx = pForm
        Else
            frmx = frmMain
        End If

        NamS = ""
        ' -292 is the "not found" sentinel. Any non-negative value is a real position.
        fik = -292
        j = 0
        ' j advances only for non-Nothing entries, so it counts in the same way as the
        ' CtlCollectionAR index.
        For Each FRM In FormsAR
            If FRM Is Nothing Then Continue For
            If frmx.Name = FRM.Name Then
                fik = j
                Exit For
            End If
            j = j + 1
        Next

        ' Exits before any file is touched, so an unknown form leaves the existing settings file
        ' unchanged.
        If fik < 0 Then
            fnDebug("Save Settings Do It Form not found " & frmx.Name & " no=" & CStr(fik), pLevel:=5)
            MyMsgBox("Form not found " & frmx.Name & " settings may not have saved successfully")
            Exit Sub
        End If

        iniChanged = False

' The error 70 handler resumes here. When pOpen is True the backup, folder creation and FileOpen
' are all redone on each retry.
ErrTryAgain:
        If pOpen Then
            fnDebug("Save Settings Entered " & frmx.Name, pLevel:=5)

            ' Any old .bak is deleted and the current file moved onto it. Errors are ignored here,
            ' so a missing .bak or a failed move does not stop the save.
            If My.Computer.FileSystem.FileExists(iniFFn) AndAlso pOpen = True Then         ' saves to my documents
                TheFFN = iniFFn & ".bak"
                On Error Resume Next
                Kill(TheFFN)
                My.Computer.FileSystem.MoveFile(iniFFn, TheFFN)
                On Error GoTo ErrHand
            Else
                ' With no existing file and bIniInUserAppData set, up to two folder levels are
                ' created. For example, iniFFn "C:\A\B\x.ini" gives LstPath "C:\A\B"; if that is
                ' missing, "C:\A\" is made when absent, then "C:\A\B".
                TheFFN = iniFFn     ' saves to my documents
                ' converted to saving to mydocs
                sAR = Split(iniFFn, "\")
                ichr = UBound(sAR)
                If ichr > 0 AndAlso bIniInUserAppData Then
                    sAR(ichr) = ""
                    LstPath = Join(sAR, "\")
                    If Right(LstPath, 1) = "\" Then LstPath = Left(LstPath, Len(LstPath) - 1)
                    If Not My.Computer.FileSystem.DirectoryExists(LstPath) Then
                        sAR = Split(LstPath, "\")
                        ichr = UBound(sAR)
                        If ichr > 0 Then
                            sAR(ichr) = ""
                            LstFrmName = Join(sAR, "\")
                            If Not My.Computer.FileSystem.DirectoryExists(LstFrmName) Then
                                MkDir(LstFrmName)
                            End If
                        End If
                        MkDir(LstPath)
                    End If
                End If
            End If
            ' Releases any handle left open by an earlier or failed call. Opening for Output then
            ' empties the temp file.
            FileClose(IniFileNo)
            FileOpen(IniFileNo, iniFFn & "~", OpenMode.Output)
            NamS = iniVerCon & My.Application.Info.Version.ToString
            PrintLine(IniFileNo, NamS)
            IniAR(iniNdx) = NamS
            iniSvCnt = iniSvCnt + 1
        End If

        ' Written on every call, even when pOpen is False, so each form in a shared file gets its
        ' own section.
        NamS = "[" & frmx.Name & "]"
        PrintLine(IniFileNo, NamS)
        IniAR(iniNdx) = NamS
        iniSvCnt = iniSvCnt + 1
        fnDebug(NamS, 5, True, True, True)

        If fik < 0 Then
            Msg = "unable to save the settings, Form ndx is negative (" & CStr(fik) & ") "
            DoErrorsNoReturn(ErrorC, Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Exit Sub
        End If

        lf = 0
        For Each intctl As Control In CtlCollectionAR(fik)
            lf = lf + 1
            nam1 = UCase(frmx.Name)
            CTLNam = ""
            Val = ""
            iField = ""
            ' -71 only marks "not yet computed". GetCTLIndex results use -1 to -3.
            idx = -71   ' not -1 as this could be part of the list of excluded lines.
            ' Tag or Text may fail for some controls. Val then stays "", and the control is
            ' skipped later because only tagged controls are saved.
            On Error Resume Next        'cbox has no tag , carriage return sets default val to null
            CTLNam = intctl.Name
            Val = intctl.Tag
            iField = intctl.Text

            If CTLNam = "optVendLookUP" Then
                iz = iz
            End If

            ' Only the trimmed text before the first backslash of the tag is used as the key. For
            ' example, "chkAuto \ note" becomes "chkAuto".
            iz = InStr(Val, "\")
            If iz > 0 Then
                Val = Trim(Left(Val, iz - 1))
            End If

            If Len(iField) = 0 Then
                iField = intctl.Text
            End If
            On Error GoTo ErrHand   ' reinstates the old on error call.

            On Error Resume Next  'just to err in case the intctl is of no value
            Err.Clear()
            ' Presetting -3 means that if GetCTLIndex raises, idx keeps -3 and the error number
            ' stays in Ern.
            idx = -3
            idx = GetCTLIndex(intctl)  ' index will be -1 if not found, -2 if undefined value, -3 reurn value not set
            Ern = Err.Number
            Erd = Err.Description
            On Error GoTo ErrHand

            ' With pJustDump, no control lines are written, only the section header and "[]".
            If Not pJustDump Then
                If Len(Val) > 0 Then
                    nam2 = UCase(Val)
                    If iniDefaultValAR IsNot Nothing Then
                        ' Finds the first entry whose form and name patterns both match. Both
                        ' sides are upper-cased, so the match ignores case. If the control's Text
                        ' equals that entry's default, the whole control is skipped. Otherwise the
                        ' search stops at the first match. The Text is compared, not the Checked
                        ' state.
                        For iz = 0 To UBound(iniDefaultValAR)
                            If iz = 69 Then
                                iz = iz
                            End If
                            NamS = UCase(iniDefaultFormAR(iz))
                            If iniDefaultFormAR(iz) = "" Then
                                NamS = "*"
                            End If
                            If Val = "cboTemplate" AndAlso iniDefaultNamesAR(iz) = Val Then
                                iz = iz
                            End If
                            If nam1 Like NamS AndAlso nam2 Like UCase(iniDefaultNamesAR(iz)) Then
                                If intctl.Text = iniDefaultValAR(iz) Then
                                    GoTo NextCtl
                                End If
                                Exit For
                            End If
                        Next
                    End If

                    On Error Resume Next
                    Err.Clear()
                    idx = -3
                    idx = GetCTLIndex(intctl)
                    Ern = Err.Number
                    Erd = Err.Description
                    On Error GoTo ErrHand

                    ' Error 343 or a negative index selects the plain "Tag=value" format below.
                    ' Otherwise the line is "Tag(idx)=value".
                    If Ern = 343 Or idx < 0 Then
                    Else
                        If Ern <> 0 Then GoTo ErrHand

                        ' Default indexed line. For example, tag "txtAmt", index 2 and Text "10"
                        ' give "txtAmt(2)=10".
                        NamS = Val & "(" & CStr(idx) & ")=" & intctl.Text
                        Select Case True
                            Case TypeOf (intctl) Is CheckBox
                                CHK = CType(intctl, CheckBox)
                                NamS = Val & "(" & CStr(idx) & ")=" & CStr(CHK.Checked)
                            Case TypeOf (intctl) Is RadioButton
                                OPT = CType(intctl, RadioButton)
                                ' In an indexed group, unchecked radio buttons write nothing, so
                                ' only the selected member is saved.
                                If OPT.Checked = False Then Continue For
                                NamS = Val & "(" & CStr(idx) & ")=" & CStr(OPT.Checked)
                            Case TypeOf (intctl) Is TextBox
                                'do nothing
                            Case TypeOf (intctl) Is FileListBox    'control is nothing ????
                                FIL = CType(intctl, FileListBox)
                                NamS = Val & "=" & FIL.Path & "\" & intctl.Text
                            Case TypeOf (intctl) Is ComboBox
                                CBO = CType(intctl, ComboBox)
                            Case TypeOf (intctl) Is Label
                                'do nothing
                            Case TypeOf (intctl) Is DateTimePicker
                                oDTP = CType(intctl, DateTimePicker)
                                ' The Value is written only when Text is empty. Otherwise the Text
                                ' line already built stands.
                                If oDTP.Text = "" Then
                                    NamS = Val & "(" & CStr(idx) & ")=" & CStr(oDTP.Value)
                                End If
                            ' One line per item, such as "Tag(idx)[item]=True". Continue For skips
                            ' the common write below.
                            Case TypeOf (intctl) Is CheckedListBox
                                NamS = CTLNam
                                iz = iz   ' debug

                                CLST = CType(intctl, CheckedListBox)
                                For iz = 0 To CLST.Items.Count - 1
                                    NamS = Val & "(" & CStr(idx) & ")" & "[" & CLST.Items(iz) & "]" & "=" & CLST.GetItemChecked(iz)
                                    PrintLine(IniFileNo, NamS)
                                    IniAR(iniNdx) = NamS
                                    iniSvCnt = iniSvCnt + 1
                                Next
                                Continue For
                        End Select

                        If MyTesting Then
                            If Left(CTLNam, 3) = "mnu" Then
                                iz = iz
                            End If
                        End If

                        PrintLine(IniFileNo, NamS)
                        IniAR(iniNdx) = NamS
                        iniSvCnt = iniSvCnt + 1

                        Continue For
                    End If

                    ' Non-indexed controls are written as "Tag=value", with value taken from Text
                    ' unless a case below replaces it.
                    NamS = Val & "=" & intctl.Text
                    Select Case True
                        Case TypeOf (intctl) Is CheckBox
                            CHK = CType(intctl, CheckBox)
                            NamS = Val & "=" & CStr(CHK.Checked)
                        ' Unlike the indexed path, both checked and unchecked radio buttons are
                        ' written here.
                        Case TypeOf (intctl) Is RadioButton
                            OPT = CType(intctl, RadioButton)
                            NamS = Val & "=" & CStr(OPT.Checked)
                        Case TypeOf (intctl) Is TextBox
                            'do nothing
                        Case TypeOf (intctl) Is ComboBox
                            CBO = CType(intctl, ComboBox)
                            If CBO.DropDownStyle = ComboBoxStyle.DropDown Then
                                iz = iz
                            End If
                        ' This case must stay above the ListBox case. Select Case True takes the
                        ' first match, and a CheckedListBox is also a ListBox.
                        Case TypeOf (intctl) Is CheckedListBox
                            NamS = CTLNam
                            iz = iz   ' debug
                            CLST = CType(intctl, CheckedListBox)
                            For iz = 0 To CLST.Items.Count - 1
                                NamS = Val & "[" & CLST.Items(iz).ToString & "]=" & CStr(CLST.GetItemChecked(iz))
                                PrintLine(IniFileNo, NamS)
                                IniAR(iniNdx) = NamS
                                iniSvCnt = iniSvCnt + 1
                            Next
                            Continue For
                        Case TypeOf (intctl) Is FileListBox    'control is nothing ????
                            FIL = CType(intctl, FileListBox)
                            NamS = Val & "=" & FIL.Path & "\" & intctl.Text
                        ' MultiExtended lists write one "Tag[item]=True/False" line per item to
                        ' record the selection. In other selection modes the line written is just
                        ' the control's Name.
                        Case TypeOf (intctl) Is ListBox
                            LST = CType(intctl, ListBox)
                            NamS = LST.Name
                            If TypeOf (intctl) Is CheckedListBox Then
                                iz = iz   ' debug
                            End If
                            If LST.SelectionMode = SelectionMode.MultiExtended Then
                                For iz = 0 To LST.Items.Count - 1
                                    NamS = Val & "[" & LST.Items(iz).ToString & "]=" & CStr(LST.GetSelected(iz))
                                    PrintLine(IniFileNo, NamS)
                                    IniAR(iniNdx) = NamS
                                    iniSvCnt = iniSvCnt + 1
                                Next
                                Continue For
                            End If
                        Case TypeOf (intctl) Is DateTimePicker
                            oDTP = CType(intctl, DateTimePicker)
                            If oDTP.Text = "" Then
                                NamS = Val & "=" & CStr(oDTP.Value)
                            End If
                            iz = iz
                    End Select
                    If Left(NamS, 12) = "cboAccntDisc" Then
                        iz = iz
                    End If
                    PrintLine(IniFileNo, NamS)
                    IniAR(iniNdx) = NamS
                    iniSvCnt = iniSvCnt + 1
                    fnDebug(NamS, 5, True, True, True)
                End If
            End If
NextCtl:
        Next
        ' "[]" closes the form's section.
        NamS = "[]"
        PrintLine(IniFileNo, NamS)
        IniAR(iniNdx) = NamS
        iniSvCnt = iniSvCnt + 1
        fnDebug(NamS, 5, True, True, True)

        ' Only the call that closes the file swaps it into place. Anything still at iniFFn is
        ' deleted first, because MoveFile here does not overwrite.
        If pClose Then
            FileClose(IniFileNo)
            fnDebug("Save Settings Exit close=" & CStr(pClose), pLevel:=5)

            If My.Computer.FileSystem.FileExists(iniFFn) Then
                Kill(iniFFn)
            End If
            My.Computer.FileSystem.MoveFile(iniFFn & "~", iniFFn)

        End If

        fnDebug("Save Settings Do It Exit ", pLevel:=5)

        Exit Sub

ErrHand:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Save settings do it err=" & CStr(Ern) & " " & Erd
        ' Error 70 is reported as the file being held by another process. No calls CloseEnd. Yes
        ' resumes at ErrTryAgain, which restarts the section from its header; with pOpen True the
        ' temp file is first truncated again.
        If Ern = ErrFileLockedEn Then
            Msg = TheFFN & " is held by another process, retry?"
            retB = MyMsgBox(Msg,
                vbYesNo, "IIFImporter2")

            If retB = MsgBoxResult.No Then
                CloseEnd()
            End If
            Resume ErrTryAgain
        End If

        ' In the call that closes the file, releases the temp file and puts the previous settings
        ' file back if it was moved aside.
        If pClose Then
            FileClose(IniFileNo)
            If Not My.Computer.FileSystem.FileExists(iniFFn) AndAlso My.Computer.FileSystem.FileExists(iniFFn & ".bak") Then
                My.Computer.FileSystem.MoveFile(iniFFn & ".bak", iniFFn)
            End If
        End If

        ' In testing mode, execution breaks into the debugger instead of reporting the error.
        If MyTesting Then
            Stop : Exit Sub
        End If

        ' All other errors are passed to DoErrorsNoReturn with a Yes/No continue prompt.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        Exit Sub

    End Sub
    ''' <summary>
    ''' Builds a tab-separated line "code, row, name, ref, type msg" and passes it to WriteLog. It
    ''' always returns True. For example, "INFO", 5, "Smith", "101", "Bill", "added" gives
    ''' "INFO\t5\tSmith\t101\tBill added".
    ''' </summary>
    Function WriteLogFormated(ByRef pName As String _
            , ByRef pRefNo As String _
            , ByRef pRow As Int32 _
            , ByRef pMsg As String _
            , ByRef pType As String _
            , Optional ByRef pErrCode As String = Info _
            , Optional ByRef pListID As String = "" _
            , Optional ByRef pTxnID As String = "" _
            , Optional ByRef pEditSequence As String = "" _
            , Optional ByRef pDisplay As Boolean = False _
            ) As Boolean

        Dim idin As String
        Dim xx As String
        Dim yy As String

        xx = ""
        If pListID <> "" Then
            xx = "ListID=" & pListID
        ElseIf pTxnID <> "" Then
            xx = "TxnIDID=" & pListID
        End If

        idin = pErrCode & vbTab & pRow & vbTab _
        & pName & vbTab & pRefNo & vbTab _
        & pType & " " & pMsg

        WriteLog(idin, pDisplay)

        Return True

    End Function

    ''' <summary>
    ''' Forwards every field to WriteLog, with False fixed as the third argument and the optional
    ''' fields in the same order.
    ''' </summary>
    Sub WriteNew2Log(ByVal pMsg As String, Optional ByVal pDisplay As Boolean = False _
            , Optional ByVal pName As String = "", Optional ByVal pAmtStr As String = "" _
            , Optional ByVal pRefNo As String = "", Optional ByVal pDoingTrns As String = "" _
            , Optional ByVal pDate As String = "", Optional ByVal pTrns As String = "")

        WriteLog(pMsg, pDisplay, False, pName, pAmtStr, pRefNo, pDoingTrns, pDate, pTrns)

        Exit Sub
    End Sub    'WriteNew2Log
End Module
