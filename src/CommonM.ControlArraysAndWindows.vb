Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module CommonM


    ''' <summary>
    ''' Swaps between "Last, First" and "First Last". A comma splits at the first comma: "Smith,
    ''' John" becomes "John Smith". Otherwise the name splits at the first space: "John Smith"
    ''' becomes "Smith, John", and "Mary Ann Lee" becomes "Ann Lee, Mary". A pTo of "L" turns off
    ''' the comma branch and "F" turns off the space branch, so the input comes back only trimmed. A
    ''' blank or single-word input is returned trimmed.
    ''' </summary>
    Public Function NameReverse(ByVal pS As String, Optional ByRef pTo As String = "") As String
        Dim pos As Integer
        Dim sResult As String = Trim(pS)
        Dim sName As String
        Dim sFirst As String
        Dim sSecond As String

        If sResult <> "" Then
            sName = Trim(pS)
            pos = InStr(sName, ",")
            If pos > 0 Then
                If pTo <> "L" Then
                    sFirst = Trim(Left(sName, pos - 1))
                    sSecond = Trim(Mid(sName, pos + 1))
                    sResult = sSecond & " " & sFirst
                End If
            ElseIf pTo <> "F" Then
                pos = InStr(sName, " ")
                If pos <> 0 Then
                    sFirst = Trim(Left(sName, pos - 1))
                    sSecond = Trim(Mid(sName, pos + 1))
                    If sSecond <> "" Then
                        sResult = sSecond & ", " & sFirst
                    Else
                        sResult = sFirst
                    End If
                End If
            End If
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Removes every page whose caption starts with "Tab ", "Internal" or "TabPage". The loop
    ''' variable is the shared module field TabPage, so it still refers to the last page visited
    ''' after the call. Errors are logged through fnDebug rather than raised.
    ''' </summary>
    Public Sub RemoveTabPages(ByVal pTabControl As TabControl, Optional ByVal pDoTabCnt As Boolean = False)
        Dim i As Integer = 0
        Dim cnt As Short
        Dim CountOf As String = ""

        On Error GoTo ErrorHandler
        cnt = 0
        If MyTesting = True Then Exit Sub
        For Each TabPage In pTabControl.TabPages
            If TabPage.Text.StartsWith("Tab ") Or TabPage.Text.StartsWith("Internal") Or TabPage.Text.StartsWith("TabPage") Then
                pTabControl.TabPages.Remove(TabPage)
            End If
            cnt = cnt + 1
        Next

        Exit Sub
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Remove Tab Pages Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        fnDebug(Msg, 5, False, True, True)
    End Sub

    ''' <summary>
    ''' pControlAR is late-bound and needs only Count and a zero-based default indexer. With
    ''' "CMDCLICK", pAddrOf is attached to the Click event of every element. With "IC", each element
    ''' is stored in turn in CLST. Any other pType does nothing.
    ''' </summary>
    Public Sub AddHandlers(ByVal pControlAR As Object, ByVal pType As String, Optional ByVal pCtlNameStr As String = "", Optional ByVal pAddrOf As EventHandler = Nothing)
        Dim xx As Integer = 0
        Dim i As Integer = 0
        Dim CtlName As String
        Dim CtlObject As Control

        For xx = i To pControlAR.Count - 1
            CtlObject = pControlAR(xx)
            CtlName = CtlObject.Name
            If pCtlNameStr <> CtlName Then CtlName = pCtlNameStr '26532-02244024
            If pType = "IC" Then
                CLST = CtlObject
            ElseIf pType = "CMDCLICK" Then
                AddHandler CtlObject.Click, pAddrOf 'address of mnuPrintCheckPopup_Click(sender, e)
            End If
        Next xx
    End Sub

    ''' <summary>
    ''' Returns the text it is given unchanged.
    ''' </summary>
    Public Function DecodePSWD(ByVal pPSWD As String) As String
        On Error GoTo ErrorHandler
        Return pPSWD

ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "De code PSWD Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, False)
    End Function

    ''' <summary>
    ''' Maps characters by position: the Nth character of pFrom becomes the Nth of pTo, stopping at
    ''' the shorter string. The replacements run one after another over the whole string, so an
    ''' earlier output can be replaced again. For example, ReplaceEach("ab", "ab", "bc") first gives
    ''' "bb" and then "cc".
    ''' </summary>
    Public Function ReplaceEach(ByVal pS As String, ByVal pFrom As String, ByVal pTo As String) As String
        Dim i As Integer

        For i = 1 To Len(pFrom)
            If i > Len(pTo) Then Exit For
            pS = Replace(pS, Mid(pFrom, i, 1), Mid(pTo, i, 1))
        Next
        Return pS
    End Function

    ''' <summary>
    ''' Asks whether to install QBFC and returns True only when the user answers Yes. In that case,
    ''' after the installer or download has been started, the program is closed through CloseEnd.
    ''' Answering No leaves the result False with the reason in Msg. An error is shown in a MsgBox,
    ''' copied to pOutReason, and the function returns False.
    ''' </summary>
    Public Function GetQBFC(Optional ByRef pOutReason As String = "") As Boolean
        Dim sInstaller As String = ""
        Dim sInstallerPath As String = ""

        On Error GoTo ErrorHandler
        Msg = "Error " & Erd & vbCrLf & "It looks like qbFC" & 13 & " was not installed." & vbCrLf & "Install it now?"
        retB = MsgBox(Msg, MsgBoxStyle.YesNo, "IIFImporter2")
        If retB = MsgBoxResult.Yes Then
            sInstaller = "qbFC" & 13 & "_" & 0 & "Installer.exe"
            ' DordavioTeXEXEPath is joined to the file name directly, so it must already end with a
            ' path separator.
            sInstallerPath = DordavioTeXEXEPath & sInstaller
            If My.Computer.FileSystem.FileExists(sInstallerPath) Then
                fnDebug("QuickBooks Open Shelling QBFC " & sInstallerPath, 5, False, True, True)
                ' Shell is called with Wait set to False, so it returns as soon as the installer
                ' starts. The fixed 30-second Sleep below is the only pause before the closing
                ' message.
                Shell(sInstallerPath, AppWinStyle.MinimizedFocus, False, -1)
            Else
                Msg = sInstallerPath & " was not found in " & DordavioTeXEXEPath & ". Do you want to download it from our web site?"
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, True)
                ' When the installer file is missing, ShellExecute opens the download address for
                ' the same installer name, with DordavioTeXEXEPath as the working folder.
                retB = ShellExecute(0, vbNullString, "https://www.softwarevendor.example/downloads/" & sInstaller, vbNullString, DordavioTeXEXEPath, vbNormalFocus)
            End If
            Sleep(30000)
            retB = MsgBox("YES AFTER qbFC has been installed or No to terminate. You will have to restart this program.", MsgBoxStyle.OkOnly)
            CloseEnd()
            GetQBFC = True
        Else
            Msg = "Error " & Erd & vbCrLf & "It looks like qbFC" & 13 & " was not installed and download/install was refused."
        End If
ExitProc:
        Exit Function
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get QBFC err=" & Ern & " " & Erd & ", rec#=" & InCnt
        If MyTesting = True Then Stop : Resume
        pOutReason = Msg
        MsgBox(Msg)
        Resume ExitProc
    End Function

    ''' <summary>
    ''' Gives every group box except element 0 the position and size of element 0, so the frames
    ''' stack in one place. The index comes from GroupBoxArray.GetIndex, and skipping index 0 keeps
    ''' the base frame where it is.
    ''' </summary>
    Public Sub MakeFrameSameAs0(ByVal pFraBase As GroupBoxArray, Optional ByRef pOutReason As String = "")

        On Error GoTo ErrorHandler
        retB = 0
        pOutReason = ""

        For Each item As GroupBox In pFraBase
            Dim index As Integer

            If TypeOf pFraBase Is GroupBoxArray Then
                index = pFraBase.GetIndex(item)
            Else
                index = GetIndexFromEventSender(item)
            End If

            If index = 0 Then Continue For
            item.Top = pFraBase(0).Top
            item.Left = pFraBase(0).Left
            item.Width = pFraBase(0).Width
            item.Height = pFraBase(0).Height
        Next


        Exit Sub
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Make Frame Same as 0 Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        pOutReason = Msg
        fnDebug(Msg, 5, False, True, True)
    End Sub
    ''' <summary>
    ''' The skip test uses the number at the end of each name, found through
    ''' GetIndexFromEventSender, while the size source is list position 0. The box at position 0
    ''' should therefore be the one named with _0. Names without a leading "_" yield -1 and are
    ''' resized too.
    ''' </summary>
    Public Sub MakeFrameSameAs0(ByVal pFraBase As List(Of GroupBox), Optional ByRef pOutReason As String = "")
        On Error GoTo ErrorHandler

        retB = 0
        pOutReason = ""
        For Each item As GroupBox In pFraBase
            Dim i As Integer
            i = GetIndexFromEventSender(item)
            If i = 0 Then Continue For
            item.Top = pFraBase(0).Top
            item.Left = pFraBase(0).Left
            item.Width = pFraBase(0).Width
            item.Height = pFraBase(0).Height
        Next


        Exit Sub
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Make Frame Same as 0 List Of Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        pOutReason = Msg
        fnDebug(Msg, 5, False, True, True)
    End Sub
    ''' <summary>
    ''' The sender is handed on as a Control, so it must be a control with a Name.
    ''' </summary>
    Public Function GetIndexFromEventSender(ByVal EventSender As Object, Optional ByRef pOutReason As String = "") As Short
        Return GetIndexFromCtlName(EventSender, pOutReason)
    End Function
    ''' <summary>
    ''' Reads the trailing number of names shaped like "_txtAmt_3". Splitting on "_" gives "",
    ''' "txtAmt" and "3", so the result is 3. "_txtAmt" returns -3 with "No _ number", and
    ''' "txtAmt_3" returns -1 with "No _". It overwrites the shared sAR and sarCnt.
    ''' </summary>
    Public Function GetIndexFromCtlName(ByVal pCtl As Control, Optional ByRef pOutReason As String = "") As Short
        Dim tt As Short = 0
        Dim CtlName As String = ""
        pOutReason = ""

        CtlName = pCtl.Name

        If CtlName <> "" AndAlso CtlName.StartsWith("_") Then
            sAR = Split(CtlName, "_")
            sarCnt = UBound(sAR)
            If IsNumeric(sAR(sarCnt)) Then
                Return CInt(sAR(sarCnt))
            Else
                pOutReason = "No _ number" : Return (-3)
            End If
        Else
            pOutReason = "No _" : Return (-1)
        End If

    End Function

    ''' <summary>
    ''' Only replaces pListOf with a new empty menu-item list; no items are searched or added. If
    ''' the name has no "_", the error is logged and Resume Next still reaches the list creation.
    ''' </summary>
    Public Sub MakeCtlArray(ByRef pCtl As ToolStripMenuItem, ByRef pListOf As List(Of ToolStripMenuItem), ByVal pNo As Integer, ByVal pMainControl As Control)
        Dim i As Integer = 0
        Dim arr() As String
        Dim ctls As Object = Nothing
        Dim strFind As String = ""
        Dim sStartWith As String = ""

        On Error GoTo ErrorHandler
        arr = Split(pCtl.Name, "_")
        sStartWith = arr(1) '1=txt 3=NBR 
        pListOf = New List(Of ToolStripMenuItem)()  '27224
        Exit Sub
ErrorHandler:
        '148368
        Ern = Err.Number : Erd = Err.Description
        Msg = "Make Ctl Arry (2) Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        fnDebug(Msg, 5, False, True, True)
        Resume Next
    End Sub
    ''' <summary>
    ''' Takes the second "_" part of pCtl's name, for example "txtAmt" from "_txtAmt_0", and picks
    ''' the list type from pCtl's type. CheckedListBox is tested before ListBox because it derives
    ''' from it. An unknown type shows a message and leaves pListOf unchanged.
    ''' </summary>
    Public Sub MakeCtlArray(ByRef pCtl As Control, ByRef pListOf As Object, ByVal pNo As Integer, ByVal pMainControl As Control)
        Dim i As Integer = 0
        Dim ctls() As System.Windows.Forms.Control
        Dim arr() As String
        Dim strFind As String = ""
        Dim sStartWith As String = ""

        On Error GoTo ErrorHandler
        arr = Split(pCtl.Name, "_")
        sStartWith = arr(1) '1=txt 3=NBR 


        If TypeOf pCtl Is ComboBox Then
            pListOf = New List(Of ComboBox)()
        ElseIf TypeOf pCtl Is TextBox Then
            pListOf = New List(Of TextBox)()
        ElseIf TypeOf pCtl Is CheckBox Then
            pListOf = New List(Of CheckBox)()
        ElseIf TypeOf pCtl Is RadioButton Then
            pListOf = New List(Of RadioButton)()
        ElseIf TypeOf pCtl Is Label Then
            pListOf = New List(Of Label)()
        ElseIf TypeOf pCtl Is CheckedListBox Then
            pListOf = New List(Of CheckedListBox)()
        ElseIf TypeOf pCtl Is Button Then
            pListOf = New List(Of Button)()
        ElseIf TypeOf pCtl Is GroupBox Then
            pListOf = New List(Of GroupBox)()
        ElseIf TypeOf pCtl Is ListBox Then
            pListOf = New List(Of ListBox)()
        ElseIf TypeOf pCtl Is DateTimePicker Then
            pListOf = New List(Of DateTimePicker)()
        Else
            MsgBox("Unknown control type for " & pCtl.Name)
            Exit Sub
        End If

        ' Searches nested controls for names "_txtAmt_0" through "_txtAmt_" & pNo, pNo included.
        ' Missing numbers are skipped, so positions can drift: with _0, _1 and _3 present, _3
        ' lands at position 2.
        For i = 0 To pNo
            strFind = "_" & sStartWith & "_" & i
            ctls = pMainControl.Controls.Find(strFind, True)
            If ctls IsNot Nothing AndAlso ctls.Length > 0 Then
                CTL = ctls(0)
                '30763-20334
                pListOf.Add(CTL)  'INC.Add(CType(CTL,f))
            End If
        Next


        Exit Sub
ErrorHandler:
        '148368
        Ern = Err.Number : Erd = Err.Description
        Msg = "Make Ctl Arry (2) Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        fnDebug(Msg, 5, False, True, True)
        Resume Next
    End Sub
    ''' <summary>
    ''' Same search as above, but the name part comes straight from pName. pListOf must already be a
    ''' list with Add, since none is created here. Any failing Add is logged and skipped by Resume
    ''' Next.
    ''' </summary>
    Public Sub MakeCtlArray(ByVal pName As String, ByRef pListOf As Object, ByVal pNo As Integer, ByVal pControl As Control)
        Dim i As Integer = 0
        Dim ctls() As System.Windows.Forms.Control
        Dim sCtlNbrStr As String = ""
        Dim sStartWith As String = ""
        Dim CtlObject As Object = Nothing

        On Error GoTo ErrorHandler
        sStartWith = pName

        For i = 0 To pNo
            sCtlNbrStr = "_" & sStartWith & "_" & i
            ctls = pControl.Controls.Find(sCtlNbrStr, True)
            If ctls IsNot Nothing AndAlso ctls.Length > 0 Then
                CTL = ctls(0)
                '30763-20334
                pListOf.Add(CTL)
            End If
        Next


        Exit Sub
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Make Ctl Arry Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        fnDebug(Msg, 5, False, True, True)
        Resume Next
    End Sub
    ''' <summary>
    ''' Returns GetWebFile's result. pMod is appended directly, with no separator added, to both the
    ''' URL and the save folder. The folder defaults to LorveTorProdExePath, and the URL defaults to
    ''' the site plus pSubFolder.
    ''' </summary>
    Public Function DownloadNewModNewWay(ByVal pMod As String, Optional ByVal pDoMsg As Boolean = True _
    , Optional ByVal pRename As Boolean = True _
    , Optional ByVal pSubFolder As String = "downloads" _
    , Optional ByVal pMsg As String = "" _
    , Optional ByVal pSavePath As String = "" _
    , Optional ByVal pURL As String = "" _
    , Optional ByRef pOutReason As String = "") As Boolean

        Dim SavePath As String
        Dim DLreturn As Integer
        Dim SourcePath As String = ""
        Dim destPath As String = ""

        SavePath = LorveTorProdExePath
        If pURL = "" Then pURL = "https://www.softwarevendor.example/" & pSubFolder
        If pSavePath <> "" Then SavePath = pSavePath
        Return GetWebFile(pURL & pMod, SavePath & pMod, SourcePath, destPath, False, pOutReason)

    End Function

    ''' <summary>
    ''' Passes -1 (HWND_TOPMOST) to SetWindowPos. The flags are 0, so the call may also move and
    ''' resize the window. The width, height, top and left read beforehand are written back
    ''' afterwards.
    ''' </summary>
    Public Sub SetWindowAlwaysOnTop(ByRef pForm As Form)
        With pForm
            Dim w As Integer = .Width
            Dim h As Integer = .Height
            Dim tp As Integer = .Top
            Dim lf As Integer = .Left
            SetWindowPos(.Handle.ToInt32(), -1, .Top, .Left, 0, 0, 0)     'In a form, call this from anywhere.
            .Height = h : .Width = w : .Top = tp : .Left = lf
        End With

    End Sub
    ''' <summary>
    ''' Same as SetWindowAlwaysOnTop, but -2 (HWND_NOTOPMOST) takes the window out of the topmost
    ''' band.
    ''' </summary>
    Public Sub SetWindowNormal(ByRef pForm As Form)
        With pForm
            Dim w As Integer = .Width
            Dim h As Integer = .Height
            Dim tp As Integer = .Top
            Dim lf As Integer = .Left

            SetWindowPos(.Handle.ToInt32(), -2, .Top, .Left, 0, 0, 0)     'In a form, call this from anywhere.
            .Height = h : .Width = w : .Top = tp : .Left = lf

        End With
    End Sub
    ''' <summary>
    ''' Picks the product level used as the opt value. thisPV is used if it is 2 or more; otherwise
    ''' ProductDBPV is used, raised to 0 if negative. For example, thisPV 1 and ProductDBPV 3 give
    ''' pvLevelsAR(3). The page opens in the default browser.
    ''' </summary>
    Public Sub DoPayForRenewal(Optional ByRef pOutReason As String = "")
        Dim pv As Integer = thisPV
        Dim URL As String = ""
        If pv < 2 Then pv = ProductDBPV
        If pv < 0 Then pv = 0
        URL = "https://www.softwarevendor.example/ZenCart/index.php?main_page=product_info&cPath=77&products_id=" & 294 & "&opt=" & pvLevelsAR(pv)
        retB = (ShellExecute(0, vbNullString, URL, vbNullString, DordavioTeXEXEPath, vbNormalFocus))

    End Sub
    ''' <summary>
    ''' The form name is read only for the error message. Controls are switched off by
    ''' SetCtls(False) while SaveSettings runs and switched back on afterwards. iniChanged is set
    ''' first so that SaveSettings sees a pending change.
    ''' </summary>
    Public Sub DoSaveSettings(ByRef pForm As Object)
        Dim frm As String = ""
        On Error GoTo ErrorHandler
        frm = pForm.name
        SetCtls(False, Nothing)
        iniChanged = True
        SaveSettings(Nothing, False, "", "", True, True, "")
        SetCtls(True, Nothing)

ExitProc:
        Exit Sub
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do Save Settings Err=" & Ern & " " & Erd & " form=" & frm
        If MyTesting = True Then Stop : Resume
        fnDebug(Msg, 5, False, True, True)
        SetCtls(True, Nothing)
        Resume ExitProc

    End Sub

End Module
