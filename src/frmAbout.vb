Option Strict Off
Option Explicit On
Imports Scripting


Partial Friend Class frmAbout

    ''' <summary>
    ''' Tab to select once the form has loaded. Only Logical_Form_Load writes it, and frmAbout_Load
    ''' applies it near its end, so that function must run before the form is shown or tab 0 is
    ''' used.
    ''' </summary>
    Public TabNo As Integer

    Const READ_CONTROL As Integer = &H20000
    Const KEY_QUERYValue As Short = &H1S
    Const KEY_SETValue As Short = &H2S
    Const KEY_CREATE_SUB_KEY As Short = &H4S
    Const KEY_ENUMERATE_SUB_KEYS As Short = &H8S
    Const KEY_NOTIFY As Short = &H10S
    Const KEY_CREATE_LINK As Short = &H20S
    ''' <summary>
    ''' Sums the access bits: 1+2+4+8+16+32 gives &amp;H3F, and adding &amp;H20000 gives
    ''' &amp;H2003F. It is declared Double and converted when passed as the Integer samDesired
    ''' argument, which Option Strict Off allows.
    ''' </summary>
    Const KEY_ALL_ACCESS As Double = KEY_QUERYValue + KEY_SETValue + KEY_CREATE_SUB_KEY + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + KEY_CREATE_LINK + READ_CONTROL
    Const KEY_READ As Integer = KEY_QUERYValue + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + READ_CONTROL
    ''' <summary>
    ''' The predefined local-machine root key, written as a negative number because the declared
    ''' hKey parameter is a signed 32-bit Integer.
    ''' </summary>
    Const HKEY_LOCAL_MACHINE As Integer = -2147483646
    Const ERROR_SUCCESS As Short = 0
    Const REG_SZ As Short = 1 'Unicode nul terminated String
    Const REG_DWORD As Short = 4 '32-bit number

    ''' <summary>
    ''' StartSysInfo first tries gREGKEYSYSINFO\PATH, which holds a complete program path. If that
    ''' fails it falls back to this key's MSINFO value, which holds only a folder that gets
    ''' MSINFO32.EXE appended.
    ''' </summary>
    Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
    Const gREGVALSYSINFOLOC As String = "MSINFO"
    Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
    Const gREGVALSYSINFO As String = "PATH"
    ''' <summary>
    ''' The ANSI entry points are declared, so string arguments and the ByVal lpData buffer pass as
    ''' ANSI text, one byte per character.
    ''' </summary>
    Private Declare Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer

    ''' <summary>
    ''' Opens every selected entry in every list of the filErrDebug array with its associated
    ''' program through ShellExecute, using DordavioTeXEXEPath as the working folder. An entry from a
    ''' list whose pattern contains "Err" is not opened in place: it is copied to a "~"-prefixed
    ''' name in the same folder and the copy is opened. A name that already starts with "~" is
    ''' opened as it is, so a copy is never copied again.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        Dim objfile As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        Dim i As Short
        Dim s1, retFN, sFN As String
        '
        For Each objfile In filErrDebug
            For i = 0 To objfile.Items.Count - 1
                If objfile.GetSelected(i) Then
                    s1 = (objfile.Path)
                    ' Folder plus item name gives the full file name. sFN starts as that name, so
                    ' lists without "Err" open the original file.
                    retFN = SlashAdd(s1) & objfile.Items(i)
                    sFN = retFN
                    sAR = Split(retFN, "\")
                    ' Split returns an empty array (UBound -1) only for an empty string, and this
                    ' guard skips that case.
                    sarCnt = UBound(sAR)
                    If sarCnt > -1 Then
                        sFN = Join(sAR, "\")
                        ' An empty last segment means the name ends in a backslash, so there is no
                        ' file name to prefix.
                        If Not (sAR(sarCnt) = "") Then
                            If Not (sAR(sarCnt).StartsWith("~")) Then
                                ' The test reads the list's current Pattern, so it follows any
                                ' rewrite made by the date filter. With the designer pattern
                                ' "*Err*.log;Trans*.log", both error and transaction logs take the
                                ' copy path.
                                If objfile.Pattern.Contains("Err") Then
                                    sAR(sarCnt) = "~" & sAR(sarCnt)
                                    sFN = Join(sAR, "\")
                                    ' The program's error log is closed while the copy is made and
                                    ' reopened for appending afterwards. True overwrites a copy
                                    ' left by an earlier click, so Err1.log becomes ~Err1.log
                                    ' every time.
                                    CloseErrLog()
                                    My.Computer.FileSystem.CopyFile(retFN, sFN, True)
                                    OpenErrLog("APPEND", True, True)
                                End If
                            Else
                                L = L
                            End If
                        End If
                    End If
                    '
                    retB = (ShellExecute(0, vbNullString, sFN, vbNullString, OSCommon.DordavioTeXEXEPath, SW_SHOWNORMAL))
                    '
                End If
                '
            Next
        Next
        '
    End Sub

    ''' <summary>
    ''' Builds a query carrying the product name, the level text pvLevelsAR(thisPV), and thisPV
    ''' placed between two fixed pieces. It then opens the support page with that query in the
    ''' default handler. For thisPV = 2 the extra value is "39A2203BE".
    ''' </summary>
    Private Sub cmdHelpSupport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelpSupport.Click

        Dim siteurl As String

        siteurl = "?prod=IIFImporter2&ver=" & pvLevelsAR(thisPV) & "&extra=39A" & CStr(thisPV) & "203BE"
        retB = (ShellExecute(0, vbNullString, "https://www.support-site.example/Support.php/" & siteurl, vbNullString, OSCommon.DordavioTeXEXEPath, SW_SHOWNORMAL))

    End Sub

    ''' <summary>
    ''' Checking the box rewrites the patterns of lists 0 and 1 to the date in dtpSelect. Unchecking
    ''' writes fixed patterns back rather than the designer ones, so list 1 then shows
    ''' "Err*.log;Tr*.Log" instead of "*Err*.log;Trans*.log". List 6 is not touched here.
    ''' </summary>
    Private Sub cmdShowDate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShowDate.CheckStateChanged
        Dim msgstr As String

        If (cmdShowDate.CheckState = System.Windows.Forms.CheckState.Checked) Then
            B = DoShowFilesByDate(filErrDebug(0), CStr(dtpSelect.Value), msgstr)
            B = DoShowFilesByDate(filErrDebug(1), CStr(dtpSelect.Value), msgstr)
        Else
            filErrDebug(0).Pattern = "Debug*.log"
            filErrDebug(1).Pattern = "Err*.log;Tr*.Log"
        End If
        '
    End Sub

    Private Sub cmdSysInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSysInfo.Click
        StartSysInfo()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Buttons work in pairs: Index \ 2 picks the file list, an even Index selects every entry and
    ''' an odd one clears them. For example, buttons 4 and 5 both act on list 2 (*.map): 4 selects
    ''' all and 5 clears. A SetSelected call that changes the selection raises SelectedIndexChanged,
    ''' which enables cmdOpen.
    ''' </summary>
    Private Sub cmdSelClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelClear.Click
        Dim i As Short
        Dim Index As Short = cmdSelClear.GetIndex(eventSender)
        Dim DoSelect As Boolean = (Index Mod 2 = 0)
        '
        Dim V As Short
        V = Index \ 2
        For i = 0 To filErrDebug(V).Items.Count - 1
            filErrDebug(V).SetSelected(i, DoSelect)
        Next i
    End Sub
    ''' <summary>
    ''' Stop breaks into the debugger; when execution continues, the support-files group is enabled.
    ''' </summary>
    Private Sub cmdTest2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest2.Click
        B = cmdTest.Enabled
        B2 = fraBase(1).Enabled
        Stop
        '
        fraBase(1).Enabled = True
    End Sub

    ''' <summary>
    ''' Works like the checkbox handler but also covers list 6, writing its pattern on both paths.
    ''' </summary>
    Private Sub DoCheckDates()
        Dim msgstr As String

        If (cmdShowDate.CheckState = System.Windows.Forms.CheckState.Checked) Then
            B = DoShowFilesByDate(filErrDebug(0), CStr(dtpSelect.Value), msgstr)
            B = DoShowFilesByDate(filErrDebug(1), CStr(dtpSelect.Value), msgstr)
            B = DoShowFilesByDate(filErrDebug(6), CStr(dtpSelect.Value), msgstr)
        Else
            filErrDebug(0).Pattern = "Debug*.log"
            filErrDebug(1).Pattern = "Err*.log;Tr*.Log"
            filErrDebug(6).Pattern = "LorveTorDownload*.txt*.log;LorveTorDownload*.tdt"
        End If
        '
    End Sub

    ''' <summary>
    ''' Any selection change in any list enables cmdOpen and colors it with OLE color &amp;HFF00,
    ''' which has only the green component set.
    ''' </summary>
    Private Sub filErrDebug_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filErrDebug.SelectedIndexChanged
        Dim Index As Short = filErrDebug.GetIndex(eventSender)
        '
        cmdOpen.Enabled = True
        cmdOpen.BackColor = System.Drawing.ColorTranslator.FromOle(&HFF00)
        '
    End Sub
    ''' <summary>
    ''' Accepts pTabNo up to TabCount - 1; with three tab pages that means 0, 1 or 2.
    ''' On rejection TabNo keeps its previous value and pOutReason says why.
    ''' </summary>
    Public Function Logical_Form_Load(Optional ByVal pTabNo As Integer = 0, Optional ByRef pOutReason As String = "") As Boolean

        If pTabNo <= SSTab1.TabCount - 1 Then
            TabNo = pTabNo
            Logical_Form_Load = True
        Else
            pOutReason = "Invalid Tab No " & CStr(pTabNo) & " max is " & CStr(SSTab1.TabCount - 1)
            Logical_Form_Load = False

        End If

    End Function

    ''' <summary>
    ''' Fills the General tab from My.Application.Info, OSCommon and the QuickBooks globals, and
    ''' collects problems as text in lblMsg. It then points the file lists at their folders and
    ''' selects TabNo. Most notes are appended, but the country mismatch and the blank organization
    ''' replace lblMsg, dropping earlier notes. Errors reach L1 until the QuickBooks branch runs On
    ''' Error Resume Next, which replaces that handler for the rest of the procedure.
    ''' </summary>
    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '
        ' Allows push back to Main Form depending on requesting tab
        '
        Dim F1 As Scripting.File
        Dim i As Short
        Dim s1 As String
        On Error GoTo L1

        lblMsg.Text = ""
        lblOrgWarning.Text = ""
        Me.Text = "About " & My.Application.Info.Title

        lblVersion.Text = "Build " & My.Application.Info.Version.ToString
        lblTitle.Text = My.Application.Info.Title
        lblDescription.Text = My.Application.Info.Title
        lblCompany.Text = My.Application.Info.CompanyName & vbCrLf & "www.support-site.example" & vbCrLf & "Contact: info@support-site.example"
        LblCopyright.Text = My.Application.Info.Copyright

        lblOSCountry.Text = OSCountry
        '
        For Each lblCtl In lblWorkingFolder
            lblCtl.Text = OSCommon.ProdPath
        Next
        lblExeFolder.Text = OSCommon.AppPath
        ' The comparison ignores case, and SlashAdd is applied only to AppPath. Any difference
        ' turns the label red and bold and appends a warning.
        If (UCase(SlashAdd(AppPath)) <> UCase(LorveTorProdExePath)) Then
            lblExeFolder.ForeColor = Drawing.Color.Red
            lblExeFolder.Font = Microsoft.VisualBasic.Compatibility.VB6.FontChangeBold(lblExeFolder.Font, True)
            lblExeFolder.Text = lblExeFolder.Text & " WARNING. This is not the normal folder"
        End If

        txtRegisteredOrg.Text = OSCommon.RegisteredOrg
        txtRegisteredOwner.Text = OSCommon.RegisteredOwner

        If txtRegisteredOrg.Text = "" Then lblMsg.Text = lblMsg.Text & "Registered Org is blank "
        If txtRegisteredOwner.Text = "" Then lblMsg.Text = lblMsg.Text & "Registered Owner is blank "
        '
        lblDateFormat.Text = OSCommon.RegistryDateFormat
        ' Without QuickBooks the whole frame is hidden and none of its labels are filled.
        If NotUsingQB Then
            fraQBInfo.Visible = False
        Else

            lblQBCompName.Text = QBCompanyName
            On Error Resume Next
            lblQBCountry.Text = QBCountry
            lblQBFileName.Text = QBCompanyFileNameCurr
            lblQBWSize.Text = ""
            lblQBTlgSize.Text = ""
            ' Unless DoingQBOE is set, sizes are read only for a file name that is set and exists
            ' on disk. Otherwise the size labels stay blank.
            If Not DoingQBOE Then
                If (QBCompanyFileNameCurr <> "") Then
                    If My.Computer.FileSystem.FileExists(QBCompanyFileNameCurr) Then
                        F1 = SysFileObj.GetFile(QBCompanyFileNameCurr)
                        With F1
                            ' Size is shown in kilobytes: a 2,097,152-byte file gives 2048 and
                            ' displays as "2,048K". Above 1,000,000K (1,024,000,000 bytes) the
                            ' label turns red and a note is appended.
                            D2 = F1.Size / 1024
                            lblQBWSize.Text = Format(D2, "#,##0K")
                            If (D2 > 1000000) Then
                                lblQBWSize.ForeColor = Drawing.Color.Red
                                lblMsg.Text = lblMsg.Text & "QBW Size is large "
                            End If
                            ' The TLG file is read only when its name is set; unlike the QBW file,
                            ' it is not checked with FileExists first.
                            If (QBCompanyFileNameCurrTLG <> "") Then
                                F1 = SysFileObj.GetFile(QBCompanyFileNameCurrTLG)
                                D = F1.Size / 1024
                                lblQBTlgSize.Text = Format(D, "#,##0K")
                                If (D > 1000000) Then
                                    lblQBTlgSize.ForeColor = Drawing.Color.Red
                                    lblMsg.Text = lblMsg.Text & "TLG Size is large "
                                End If
                            End If
                        End With
                        fnDebug("frm about=" & lblMsg.Text, 5)

                    Else
                        fnDebug("frm About load - QuickBooks file not found " & QBCompanyFileNameCurr, 5, 0, True, True)
                    End If
                End If
            End If
            ' The version shows as major.minor, so 13 and 0 give "13.0". An IsAutomaticLogin that
            ' is Nothing is reported as not defined instead of being read.
            If (HostResponse IsNot Nothing) Then
                lblQBProductName.Text = HostResponse.ProductName.GetValue()
                lblQBVer.Text = HostResponse.MajorVersion.GetValue() & "." & HostResponse.MinorVersion.GetValue()
                If (HostResponse.IsAutomaticLogin IsNot Nothing) Then
                    lblQBIsUnattended.Text = (HostResponse.IsAutomaticLogin.GetValue())
                Else
                    lblQBIsUnattended.Text = "Not Defined in Host Resp"
                End If
            End If
            lblOSCountry.Text = OSCountry
            ' A mismatch is flagged only when both countries are known; a blank on either side is
            ' not treated as a difference.
            If (QBCountry <> OSCountry) Then
                If (QBCountry <> "" And OSCountry <> "") Then
                    lblQBCountry.ForeColor = Drawing.Color.Red
                    lblOSCountry.ForeColor = Drawing.Color.Red
                    lblMsg.Text = "Countries not the same"
                End If
            End If
            '
        End If
        ' The organization is upper-cased and compared for exact equality with each upper-cased
        ' entry, and the first match sets lblOrgWarning. An asterisk, as in "Rackspace*", is
        ' compared as a literal character.
        BadRegisteredOrgAR = Split("Microsoft,Microsoft Corporation,Dell,HP,Hewlett-Packard,Hewlett-Packard Company,Gateway,Toshiba,Rackspace*,GoDaddy*,user", ",")
        s1 = UCase(OSCommon.RegisteredOrg)
        If s1 = "" Then
            lblMsg.Text = "Invalid Windows Register Organization is blank"
        Else
            For i = 0 To UBound(BadRegisteredOrgAR)
                If s1 = UCase(BadRegisteredOrgAR(i)) Then
                    lblOrgWarning.Text = "Invalid Organization=" & OSCommon.RegisteredOrg
                    Exit For
                End If
            Next
        End If
        ' DoShowFiles points each list at its folder before the requested tab is selected.
        B = DoShowFiles()
        '
        SSTab1.SelectedIndex = TabNo
        SetPVEnables(Me, ToolTip1, , True, False, False, "internal use")
        ' The designer creates this group disabled; enabling it is the last step of the load.
        fraBase(1).Enabled = True
L0:
        Exit Sub
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "frm About Load Err=" & Ern & " " & Erd
        ' With MyTesting set, the handler stops in the debugger and Resume retries the failing
        ' statement. Otherwise the error is reported and Resume L0 leaves the procedure.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL " & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume L0
    End Sub

    ''' <summary>
    ''' Applies the date filter to lists 0 and 1 regardless of the checkbox.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        B = DoShowFilesByDate(filErrDebug(0), CStr(dtpSelect.Value), "")
        B = DoShowFilesByDate(filErrDebug(1), CStr(dtpSelect.Value), "")
    End Sub
    ''' <summary>
    ''' Rewrites each ";"-separated part of pFLB.Pattern so the name prefix is followed by a date
    ''' part and "*". The cut point I3 is the first "_" in the whole pattern, or failing that the
    ''' first "*". For "Debug*.log", I3 is 6, the prefix is "Debug", and the part becomes "Debug"
    ''' &amp; SS &amp; "*.log". SS is "_" plus GetDateTimeString's result, cut before its next
    ''' underscore. Returns True when any part was rewritten.
    ''' </summary>
    Private Function DoShowFilesByDate(ByRef pFLB As Microsoft.VisualBasic.Compatibility.VB6.FileListBox, Optional ByRef pDateStr As String = "", Optional ByRef pOutReason As String = "") As Boolean
        '
        Dim I2 As Short
        Dim I3, I5 As Short
        Dim SS, ss2 As String
        Dim B1 As Boolean
        '
        With IIFImporter2.frmMain.filFind
            ss2 = pFLB.Pattern
            sAR2 = Split(ss2, ";")
            sar2Cnt = UBound(sAR2)
            If sar2Cnt > -1 Then
                For I2 = 0 To sar2Cnt
                    SS = sAR2(I2)
                    sAR = Split(SS, ".")
                    sarCnt = UBound(sAR)
                    I3 = InStr(ss2, "_")
                    If I3 = 0 Then I3 = InStr(ss2, "*")
                    If I3 > 0 Then
                        SS = "_" & GetDateTimeString(pDateStr)
                        I5 = InStr(2, SS, "_")
                        If I5 > 0 Then SS = Trim(Strings.Left(SS, I5 - 1))
                        ' ss2 now holds only the prefix, so later parts of a multi-part pattern
                        ' are rewritten only if that prefix contains "_" or "*".
                        ss2 = Strings.Left(ss2, I3 - 1)
                        ' Only the text before the first dot is replaced, so the extension and any
                        ' later dotted pieces are kept.
                        sAR(0) = ss2 & SS & "*"
                        sAR2(I2) = Join(sAR, ".")
                        B1 = True
                    End If
                Next I2
                ss2 = Join(sAR2, ";")
                ' Drops one trailing separator before the pattern is stored.
                If Strings.Right(ss2, 1) = ";" Then
                    ss2 = Strings.Left(ss2, Len(ss2) - 1)
                End If
                ' Assigning Pattern makes the FileListBox re-read its folder with the new filter.
                pFLB.Pattern = ss2

            End If
        End With
        I3 = I3
        DoShowFilesByDate = B1
        '
    End Function
    ''' <summary>
    ''' Points every list at ProdPath, then moves lists 2, 4 and 5 to the map, XML and SQL folders.
    ''' Each tooltip gets "Files in &lt;folder&gt;" put in front of its existing text, so a repeated
    ''' call adds another prefix. An error stores its number and description in Ern and Erd and
    ''' skips the remaining steps.
    ''' </summary>
    Private Function DoShowFiles(Optional ByRef pDateStr As String = "", Optional ByRef pOutReason As String = "") As Boolean
        '
        Dim objfile As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        On Error GoTo L1
        '
        For Each objfile In filErrDebug
            objfile.Path = OSCommon.ProdPath
            ToolTip1.SetToolTip(objfile, "Files in " & objfile.Path & " " & ToolTip1.GetToolTip(objfile))
        Next
        objfile = filErrDebug(2)
        objfile.Path = OSCommon.MapPath
        ToolTip1.SetToolTip(objfile, "Files in " & objfile.Path & " " & ToolTip1.GetToolTip(objfile))
        objfile = filErrDebug(4)
        objfile.Path = OSCommon.XMLPath
        ToolTip1.SetToolTip(objfile, "Files in " & objfile.Path & " " & ToolTip1.GetToolTip(objfile))
        objfile = filErrDebug(5)
        objfile.Path = OSCommon.SQLPath
        ToolTip1.SetToolTip(objfile, "Files in " & objfile.Path & " " & ToolTip1.GetToolTip(objfile))
        RemoveTabPages(SSTab1)
        '
L0:     Exit Function
L1:     Ern = Err.Number
        Erd = Err.Description
        Resume L0
        '
    End Function

    ''' <summary>
    ''' If neither registry key yields a path, MSINFO32.EXE is missing from the folder, or Shell
    ''' fails, the user sees one generic message.
    ''' </summary>
    Public Sub StartSysInfo()
        On Error GoTo SysInfoErr
        Dim rc As Integer
        Dim SysInfoPath As Object

        'Try to get System Info Program Path\Name from Registry...
        If GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFO, gREGVALSYSINFO, SysInfoPath) Then
            'Try To Get System Info Program Path Only From Registry...
        ElseIf GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFOLOC, gREGVALSYSINFOLOC, SysInfoPath) Then
            If Dir(SysInfoPath & "\MSINFO32.EXE", FileAttribute.Normal) <> vbNullString Then
                SysInfoPath = SysInfoPath & "\MSINFO32.EXE"
                'Error - File can not be found...
            Else
                GoTo SysInfoErr
            End If
            'Error - Registry Entry can not be found...
        Else
            GoTo SysInfoErr
        End If
        Call Shell(SysInfoPath, vbNormalFocus)

        Exit Sub
SysInfoErr:
        MsgBox("System Information Is Unavailable At This Time", MsgBoxStyle.OkOnly)
    End Sub
    '
    Public Function GetKeyValue(ByRef KeyRoot As Integer, ByRef KeyName As String, ByRef SubKeyRef As String, ByRef KeyVal As String) As Boolean
        ' Opens KeyName under KeyRoot, reads SubKeyRef into a 1024-character buffer and returns
        ' the value in KeyVal. REG_SZ text is copied, and REG_DWORD bytes are walked from last to
        ' first, each appended as hex. Any other type leaves KeyVal unchanged yet returns True. On
        ' failure KeyVal is empty and the result is False. The key is closed on both paths.
        Dim i As Integer
        Dim rc As Integer
        Dim hKey As Integer
        Dim hDepth As Integer
        Dim KeyValType As Integer
        Dim tmpVal As String
        Dim KeyValSize As Integer
        '------------------------------------------------------------
        'Retrieves Registry Key Value...
        '------------------------------------------------------------
        rc = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_READ, hKey) 'Open Registry Key

        If rc <> ERROR_SUCCESS Then GoTo GetKeyError '...Handle Error

        tmpVal = New String(Chr(0), 1024) 'Allocate Variable Space
        KeyValSize = 1024 '...Mark Variable Size

        '------------------------------------------------------------
        'Retrieve Registry Key Value...
        '------------------------------------------------------------
        rc = RegQueryValueEx(hKey, SubKeyRef, 0, KeyValType, tmpVal, KeyValSize) 'Get/Create Key Value

        If rc <> ERROR_SUCCESS Then GoTo GetKeyError '...Handle Errors
        ' The returned size counts a terminating NUL when present. For example, "C:\X" stored with
        ' its NUL gives KeyValSize 5; character 5 is Chr(0), so Left keeps 4 characters.
        If Asc(Mid(tmpVal, KeyValSize, 1)) = 0 Then 'Win95 Adds Null Terminated String...
            tmpVal = Strings.Left(tmpVal, KeyValSize - 1) '...Null Found, Extract From String
        Else 'WinNT Does NOT Null Terminate String...
            tmpVal = Strings.Left(tmpVal, KeyValSize) '...Null Not Found, Extract String Only
        End If
        '------------------------------------------------------------
        'Determine Key Value Type For Conversion...
        '------------------------------------------------------------
        Select Case KeyValType 'Search Data Types...
            Case REG_SZ 'String Registry Key Data Type
                KeyVal = tmpVal '...Copy String Value
            Case REG_DWORD 'Double Word Registry Key Data Type
                ' Registry DWORD bytes are stored low to high, so walking backwards puts the most
                ' significant byte first.
                For i = Len(tmpVal) To 1 Step -1 '...Convert Each Bit
                    KeyVal = KeyVal & Hex(Asc(Mid(tmpVal, i, 1))) '...Build Value Char. By Char.
                Next
                KeyVal = Microsoft.VisualBasic.Compatibility.VB6.Format("&h" + KeyVal, "")
        End Select

        GetKeyValue = True 'Return Success
        rc = RegCloseKey(hKey) 'Close Registry Key
        Exit Function 'Exit

GetKeyError: 'Cleanup After An Error Has Occured...
        KeyVal = "" 'Set Return Val To Empty String
        GetKeyValue = False 'Return Failure
        rc = RegCloseKey(hKey) 'Close Registry Key

    End Function

    ''' <summary>
    ''' Opens the folder AppPath; errors are ignored.
    ''' </summary>
    Private Sub lblExeFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblExeFolder.Click
        On Error Resume Next
        retB = ShellExecute(0, Nothing, OSCommon.AppPath, Nothing, OSCommon.DordavioTeXEXEPath, SW_SHOWNORMAL)
    End Sub
    ''' <summary>
    ''' Like lblExeFolder_Click, but uses the text of the clicked label, which frmAbout_Load sets to
    ''' ProdPath.
    ''' </summary>
    Private Sub lblWorkingFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblWorkingFolder.Click
        Dim Index As Short = lblWorkingFolder.GetIndex(eventSender)
        On Error Resume Next
        retB = ShellExecute(0, Nothing, lblWorkingFolder(Index).Text, Nothing, OSCommon.DordavioTeXEXEPath, SW_SHOWNORMAL)
    End Sub

End Class
