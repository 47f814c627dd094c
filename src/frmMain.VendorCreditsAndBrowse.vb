Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Microsoft.VisualBasic.FileIO
Imports Interop.QBFC13
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set True for the length of cmdSaveSettings_Click, so a second click that arrives before
    ''' DoSaveSettings returns exits at once.
    ''' </summary>
    Private SavingSettings As Boolean

    ''' <summary>
    ''' Empties the vendor-credit cache, then fills it from VendorCreditsTxn.Dat in ProdPath, but
    ''' only when MyTesting is set. The six parallel arrays share one index, VendorCreditCachePtr,
    ''' which ends as the record count and is the scan bound in GetVendorCreditTxnID.
    ''' </summary>
    Private Sub cmdVendorCreditLoadFile_Click()
        VendorCreditCachePtr = 0
        ' The arrays start with room for 4001 entries (indexes 0 to 4000). They are reallocated
        ' before the MyTesting check, so the cache is emptied even when nothing is loaded.
        ReDim VendorCreditCacheRefNoAR(VendorCreditCachePtr + 4000)
        ReDim VendorCreditCacheDateAR(VendorCreditCachePtr + 4000)
        ReDim VendorCreditCacheTxnNOAR(VendorCreditCachePtr + 4000)

        ReDim VendorCreditCacheNameAR(VendorCreditCachePtr + 4000)
        ReDim VendorCreditCacheListIDAR(VendorCreditCachePtr + 4000)
        ReDim VendorCreditCacheAmtAR(VendorCreditCachePtr + 4000)

        ' Outside testing the cache stays empty with pointer 0, so GetVendorCreditTxnID finds no
        ' match.
        If Not MyTesting Then Exit Sub

        Dim vcFILE As Short
        Dim vcFn As String
        Dim j As Short


        vcFn = ProdPath & "VendorCreditsTxn.Dat"
        ' If the file is missing, the cache stays empty and the answer arrays are not reset.
        If Not My.Computer.FileSystem.FileExists(vcFn) Then
            MsgBox("Find not found" & vbCrLf & vcFn)
            Exit Sub
        End If
        vcFILE = CShort(FreeFile())
        FileOpen(1, vcFn, OpenMode.Input)   'FILE 1 = vcFn
        ' The first line is read and discarded as a header row before records are counted.
        vcFn = LineInput(1)

        j = 0

        Do While Not EOF(1)
            ' All six arrays grow together to 400 past the pointer, so they keep the same length.
            ' For example, record 4002 (pointer 4001) grows them to bound 4401.
            If VendorCreditCachePtr > UBound(VendorCreditCacheRefNoAR) Then
                ReDim Preserve VendorCreditCacheRefNoAR(VendorCreditCachePtr + 400)
                ReDim Preserve VendorCreditCacheDateAR(VendorCreditCachePtr + 400)
                ReDim Preserve VendorCreditCacheNameAR(VendorCreditCachePtr + 400)
                ReDim Preserve VendorCreditCacheTxnNOAR(VendorCreditCachePtr + 400)
                ReDim Preserve VendorCreditCacheListIDAR(VendorCreditCachePtr + 400)
                ReDim Preserve VendorCreditCacheAmtAR(VendorCreditCachePtr + 400)
            End If
            vcFn = LineInput(1)
            ' Each line is split on tabs into RefNo, Date, TxnNo, Name, ListID and Amount, in that
            ' order. A line with fewer than six fields is skipped.
            Flds = Split(vcFn, vbTab)
            iFlds = UBound(Flds)
            If iFlds < 5 Then Continue Do

            VendorCreditCacheRefNoAR(VendorCreditCachePtr) = Flds(0)
            VendorCreditCacheDateAR(VendorCreditCachePtr) = Flds(1)
            VendorCreditCacheTxnNOAR(VendorCreditCachePtr) = Flds(2)

            VendorCreditCacheNameAR(VendorCreditCachePtr) = Flds(3)
            VendorCreditCacheListIDAR(VendorCreditCachePtr) = Flds(4)
            VendorCreditCacheAmtAR(VendorCreditCachePtr) = Flds(5)

            VendorCreditCachePtr = VendorCreditCachePtr + 1
        Loop

        FileClose(vcFILE)
        ' Each array is trimmed to bound VendorCreditCachePtr, which leaves one empty slot past
        ' the last record. For example, 3 records fill indexes 0 to 2 and leave index 3 empty.
        ReDim Preserve VendorCreditCacheRefNoAR(VendorCreditCachePtr)
        ReDim Preserve VendorCreditCacheDateAR(VendorCreditCachePtr)

        ReDim Preserve VendorCreditCacheNameAR(VendorCreditCachePtr)

        ReDim Preserve VendorCreditCacheTxnNOAR(VendorCreditCachePtr)
        ReDim Preserve VendorCreditCacheListIDAR(VendorCreditCachePtr)
        ReDim Preserve VendorCreditCacheAmtAR(VendorCreditCachePtr)


        lblMsg.Text = "VendorCredit Cache Records " & CStr(VendorCreditCachePtr)
        ' The answer index list is reset so that the next lookup starts with no matches.
        VendorCreditAnsPtr = 0
        ReDim VendorCreditAnsPtrsAR(VendorCreditAnsPtr + 3)
    End Sub

    ''' <summary>
    ''' Scans the loaded cache for records whose RefNo and Name both equal the arguments, ignoring
    ''' case, and returns True if any match. Each match puts its TxnNo into pOutTxnAR and its cache
    ''' index into VendorCreditAnsPtrsAR, both at position VendorCreditAnsPtr, which ends as the
    ''' match count.
    ''' </summary>
    Public Function GetVendorCreditTxnID(ByRef pFndNm As Object, ByRef pFndRefNo As Object, ByRef pOutTxnAR As Object, Optional ByRef pFndAmt As String = "") As Boolean
        Dim i As Short
        Dim sFndNm As String 'customer name
        Dim sFndRefNo As String
        Dim sFndAmt As String
        Dim FndNmB, FoundCreditMemoB As Boolean
        Dim AllreadyFoundVCsB() As Boolean

        ' Both output arrays are reset on every call, so earlier results never carry over.
        VendorCreditAnsPtr = 0
        ReDim pOutTxnAR(VendorCreditAnsPtr + 3)
        ReDim VendorCreditAnsPtrsAR(VendorCreditAnsPtr + 3)

        sFndNm = UCase(pFndNm)
        sFndRefNo = UCase(pFndRefNo)
        sFndAmt = ""

        ReDim AllreadyFoundVCsB(VendorCreditCachePtr)

        ' The bound stops before the spare slot left by the loader. With an empty cache (pointer
        ' 0) the loop runs zero times and the function returns False.
        For i = 0 To VendorCreditCachePtr - 1

            If sFndRefNo = UCase(VendorCreditCacheRefNoAR(i)) Then
                If sFndNm = UCase(VendorCreditCacheNameAR(i)) Then
                    If Not AllreadyFoundVCsB(i) Then '--------------this VC not already found
                        FndNmB = True

                        If VendorCreditAnsPtr > UBound(VendorCreditAnsPtrsAR) Then
                            ReDim Preserve pOutTxnAR(VendorCreditAnsPtr + 3)
                        End If
                        ReDim Preserve VendorCreditAnsPtrsAR(VendorCreditAnsPtr + 3)
                        VendorCreditAnsPtrsAR(VendorCreditAnsPtr) = i
                        pOutTxnAR(VendorCreditAnsPtr) = VendorCreditCacheTxnNOAR(i)

                        ' After each match both arrays are trimmed to bound VendorCreditAnsPtr,
                        ' leaving one spare slot. For example, two matches leave TxnNos at 0 and 1
                        ' and bound 2.
                        VendorCreditAnsPtr = VendorCreditAnsPtr + 1
                        ReDim Preserve pOutTxnAR(VendorCreditAnsPtr)
                        ReDim Preserve VendorCreditAnsPtrsAR(VendorCreditAnsPtr)
                    End If
                End If
            End If
        Next i

        Return FndNmB
    End Function
    ''' <summary>
    ''' Lets the user pick a company file, starting in txtQBPth's folder. The chosen full path is
    ''' split into a folder ending in a backslash (txtQBPth) and a file name (txtQBFn).
    ''' </summary>
    Private Sub cmdBrowseQB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseQB.Click
        Dim i As Integer
        With CDOpen
            ' The trailing backslash also means DoOpen never takes its branch that rewrites
            ' labIIFFolder for this dialog.
            If VB.Right(txtQBPth.Text, 1) <> "\" Then txtQBPth.Text = txtQBPth.Text & "\"
            Fn = txtQBPth.Text & txtQBFn.Text
            ' DoOpen returns False on cancel or when the same file is chosen again, and then both
            ' text boxes stay as they were.
            If DoOpen(Fn, txtQBPth.Text, "All QBW files (*.qbw)|*.qbw|All files (*.*)|*.*", ".qbw") Then
                Fn = .FileName.Replace("/", "\")
                i = Len(Fn)
                ' Scans back to the last backslash. For example, "C:\QB\Co.qbw" stops at i=6,
                ' giving Pth "C:\QB\" and Fn "Co.qbw". With no backslash, i is 0 and Pth becomes
                ' "\".
                Do While i >= 1
                    If Mid(Fn, i, 1) = "\" Then Exit Do
                    i = i - 1
                Loop
                Pth = VB.Left(Fn, i)
                Fn = Mid(Fn, i + 1)
                If VB.Right(Pth, 1) <> "\" Then Pth = Pth & "\"
                Me.txtQBFn.Text = Fn
                Me.txtQBPth.Text = Pth
            End If
        End With
    End Sub
    ''' <summary>
    ''' Picks an IIF file and points filIIF at its folder, using a pattern built from its extension.
    ''' It then selects the file, stores the folder in labIIFFolder and moves FSW there if FSW is
    ''' watching.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
        Dim i As Integer
        With CDOpen
            Dim lst(), Folder As String
            Folder = labIIFFolder.Text()
            sAR = Split(Folder, "\")
            sarCnt = UBound(sAR)
            If DoOpen(filIIF.FileName, labIIFFolder.Text(), "All iif files (*.iif)|*.iif|All files (*.*)|*.*", ".iif") Then

                fnDebug("cmd Browse fn was " & Fn & " now changed to " & .FileName, 5, False, True, True)
                Fn = .FileName.Replace("/", "\")
                ' The pattern uses the text after the last dot. For example, "C:\In\Jan.iif" gives
                ' "*.iif".
                lst = Split(Fn, ".")
                i = UBound(lst)
                fnDebug("cmd Browse filtext.pattern was " & filIIF.Pattern & " now changed to " & "*." & lst(i), 5, False, True, True)
                filIIF.Pattern = "*." & lst(i)
                i = Len(Fn)
                Do While i >= 1
                    If Mid(Fn, i, 1) = "\" Then Exit Do
                    i = i - 1
                Loop
                ' Uses the same last-backslash split as cmdBrowseQB_Click. filIIF.Path is set
                ' before the backslash is appended further down.
                Pth = VB.Left(Fn, i)
                Fn = Mid(Fn, i + 1)
                ' change filtxt to point to iiffiles folder just choosen
                fnDebug("cmd Browse fn=" & Fn & ", filtext.path was " & filIIF.Path & " now=" & Pth, 5, False, True, True)
                filIIF.Path = Pth 'back to iif path
                ' The list is refreshed first, so Items reflect the new folder and pattern before
                ' the name is matched.
                filIIF.Refresh()

                If VB.Right(Pth, 1) <> "\" Then Pth = Pth & "\"

                ' Selects the first item whose name equals the chosen file, and selects nothing if
                ' none does. Selecting raises SelectedIndexChanged, which can enable cmdGO.
                For i = 0 To filIIF.Items.Count - 1
                    If filIIF.Items(i) = Fn Then
                        filIIF.SetSelected(i, True)
                        Exit For
                    End If
                Next i

                labIIFFolder.Text() = Pth
                If FSW.EnableRaisingEvents Then
                    FSW.EnableRaisingEvents = False
                    FSW.Path = labIIFFolder.Text
                    FSW.Filter = txtPattern.Text
                    ' FSW's filter comes from txtPattern, not from the extension just used for
                    ' filIIF.
                    FSW.NotifyFilter = IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName Or IO.NotifyFilters.LastAccess
                    FSW.EnableRaisingEvents = True
                    lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                    fnDebug(lblMsg.Text, 5, False, True, True)
                End If
                fnDebug("cmd Browse exit labIIFFolder=" & labIIFFolder.Text, 5, False, True, True)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Sets up and shows CDOpen. It returns True only when the user picks a file other than pFn,
    ''' and in that case also enables cmdGO and clears lblMsg.
    ''' </summary>
    Function DoOpen(ByVal pFn As String, ByVal pFolder As String, ByVal pFilter As String, ByVal pFileExt As String, Optional ByVal pFilterIndex As Short = 1) As Boolean
        Dim Flag As Boolean
        Dim Ans As String
        Dim sFolder As String
        fnDebug("Do Open entered ", 5, False, True, True)
        With CDOpen

            .Filter = pFilter
            .FilterIndex = pFilterIndex

            sFolder = pFolder
            ' A non-empty folder that lacks a trailing backslash gets one. It is then copied to
            ' labIIFFolder, and FSW is moved there if it is watching.
            If VB.Right(sFolder, 1) <> "\" AndAlso sFolder <> "" Then
                sFolder = sFolder & "\"
                labIIFFolder.Text() = sFolder
                If FSW.EnableRaisingEvents Then
                    FSW.EnableRaisingEvents = False
                    FSW.Path = labIIFFolder.Text
                    FSW.Filter = txtPattern.Text
                    lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                    FSW.NotifyFilter = IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName Or IO.NotifyFilters.LastAccess
                    FSW.EnableRaisingEvents = True
                    fnDebug(lblMsg.Text, 5, False, True, True)
                End If
            End If
            ' Clearing FileName makes a cancelled dialog come back with "", which the check below
            ' treats as no choice.
            .FileName = ""

            sFolder = "*" & pFileExt
            If pFolder <> "" Then .InitialDirectory = pFolder

            .ShowDialog()
            fnDebug("Do Open showopen returned  " & Ans, 5, False, True, True)

            ' A cancel (empty name) or picking pFn again leaves Flag False, so the function
            ' returns False.
            If pFn = .FileName Or .FileName = "" Then
                Flag = False
                Exit Function
            End If
            ' sFolder now holds "*" plus the extension, for example "*.iif". A FileName equal to
            ' that pattern also counts as no choice.
            If sFolder = .FileName Then
                Flag = False
                Exit Function
            End If
            Flag = True
            cmdGO.Enabled = True
            lblMsg.Text = ""
        End With

        fnDebug("Do Open showopen returned OK " & Ans & " " & CStr(Flag), 5, False, True, True)
        DoOpen = Flag
    End Function
    ''' <summary>
    ''' Shows the selected file's last-modified time, size in MB and name in lblMsg. Clicks are
    ''' ignored until MainComplete is set.
    ''' </summary>
    Private Sub filIIF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles filIIF.Click
        Dim ant As Short
        Dim fn2 As String
        Dim cdt As String
        Dim mdt As String
        ant = 0

        fn2 = ""
        cdt = ""
        mdt = ""
        If Not MainComplete Then Exit Sub
        On Error GoTo ErrExit
        ant = CShort(filIIF.SelectedIndex)   ' avoid random error of pointer setting to -1
        If filIIF.Path <> "" Then
            If filIIF.SelectedItem IsNot Nothing Then
                fn2 = SlashAdd(filIIF.Path) & filIIF.SelectedItem.ToString
                cdt = My.Computer.FileSystem.GetFileInfo(fn2).CreationTime.ToString
                mdt = My.Computer.FileSystem.GetFileInfo(fn2).LastWriteTime.ToString

                ' Length is divided by 1024 twice before formatting. For example, 3,145,728 bytes
                ' becomes 3.
                lblMsg.Text = "File Last Modified " & mdt & ", size " & Format(My.Computer.FileSystem.GetFileInfo(fn2).Length / 1024.0# / 1024.0#, "#,###,###.##MB") & " Name=" & filIIF.SelectedItem.ToString
            End If
        End If
        Exit Sub
' Any error, such as the file vanishing between listing and click, lands here and is logged. When
' MyTesting is set, Stop breaks into the debugger first.
ErrExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "fil IIF Click Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then Stop

        fnDebug("fil IIF CLick " & Msg, 5, False, True, True)
    End Sub
    ''' <summary>
    ''' Each selection change resets bStop, retB and SkipSPLs. cmdGO is enabled once any item is
    ''' selected, and it is never disabled here.
    ''' </summary>
    Private Sub filText_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filIIF.SelectedIndexChanged
        Dim i As Short

        bStop = False
        retB = 0
        SkipSPLs = False

        If cmdGO.Enabled Then Exit Sub

        For i = 0 To filIIF.Items.Count - 1
            If filIIF.GetSelected(i) Then cmdGO.Enabled = True : Exit For
        Next i
    End Sub
    ''' <summary>
    ''' Calls DoCmdGoClick directly, without checking cmdGO.Enabled.
    ''' </summary>
    Private Sub filText_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles filIIF.DoubleClick
        DoCmdGoClick()
    End Sub

    Public Sub mnuCompanyFiles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCompanyFiles.Click
        ' The form is hidden first because ShowDialog throws if the form is already visible.
        frmQBFiles.Hide()
        frmQBFiles.Logical_load()
        frmQBFiles.ShowDialog()
    End Sub

    ''' <summary>
    ''' Walks RPQCollection, reading each payment's amount, customer, reference, date and IDs into
    ''' locals, and calls DepositAddSubIIF("") once per entry. The loop runs only when the
    ''' query call returned True.
    ''' </summary>
    Private Sub cmdFixDueDate_Click()
        Dim RefNum, TxnDt, TxnID, TxnLineID, Amt, sCust As String


        If Not ReceivePaymentToDepositQuerySub(RPQCollection) Then
            fnDebug("cmdFixDueDate payment query failed", 5, False, True, True)
            Exit Sub
        End If
        For Each ReceivePaymentToDepositRet In RPQCollection

            QBGetVal(ReceivePaymentToDepositRet.Amount, Amt, False, False, False, False)
            QBGetValFN(ReceivePaymentToDepositRet.CustomerRef, sCust, False, False)

            QBGetVal(ReceivePaymentToDepositRet.RefNumber, RefNum, False, False, False, False)
            QBGetVal(ReceivePaymentToDepositRet.TxnDate, TxnDt, False, False, False, False)
            TxnID = ReceivePaymentToDepositRet.TxnID.GetValue
            QBGetVal(ReceivePaymentToDepositRet.TxnLineID, TxnLineID, False, False, False, False)

            If Not DepositAddSubIIF("") Then
                fnDebug("cmdFixDueDate deposit add failed RefNum=" & RefNum, 5, False, True, True)
            End If

        Next
    End Sub
    Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        fnDebug("cmdQuit_Click Entered ", 5, False, True, True)
        ' The trial reminder appears only for trial copies outside testing, and not for the sample
        ' company.
        If pvTrial AndAlso MyTesting = False Then
            If IsSampleCompany = False Then
                MsgBox(CStr(iTrialDaysLeft) & " days left in trial after purchase you can register from the program's Help, Register menu")
            End If
        End If
        retB = MsgBox("Are you sure you want to QUIT and not save the settings?", MsgBoxStyle.YesNo)
        ' Any answer other than No closes through CloseEnd without saving settings.
        If retB <> vbNo Then
            CloseEnd()
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Handles cmdClose. It shows the same trial reminder and a confirmation, optionally runs
    ''' DoScanCMs, then saves settings and calls CloseEnd.
    ''' </summary>
    Private Sub cmdEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        fnDebug("cmdQuit_Click Entered ", 5, False, True, True)
        If pvTrial AndAlso MyTesting = False Then
            If IsSampleCompany = False Then
                MsgBox(CStr(iTrialDaysLeft) & " days left in trial after purchase you can register from the program's Help, Register menu")
            End If
        End If
        retB = MsgBox("Are you sure you want to Close the program?", MsgBoxStyle.YesNo)
        If retB <> MsgBoxResult.No Then
            lblMsg.Text = ""
            If chkCMDoScanCMsAtClose.Checked Then
                ' A False scan result is shown through DoErrorsNoReturnCancel. Closing is
                ' abandoned only if retB is Cancel afterwards, and any other value goes on to save
                ' and close.
                If DoScanCMs(lblMsg.Text) = False Then
                    lblMsg.Text &= vbCrLf & "YES, to close, No to not save settings and close, Cancel to abort close and continue"
                    DoErrorsNoReturnCancel(lblMsg.Text, "ERROR" & vbTab & lblMsg.Text, "", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

                    If retB = MsgBoxResult.Cancel Then
                        Exit Sub
                    End If
                End If
            End If
            ' iniChanged is set True before every save on close, whatever was edited.
            iniChanged = True
            SaveSettings(Nothing, False, "", "", True, True, "")
            CloseEnd()
        End If
    End Sub
    Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
        If Not MainComplete Then Exit Sub
        ' While SavingSettings is True and the button is disabled, further clicks do nothing until
        ' DoSaveSettings returns.
        If SavingSettings Then Exit Sub
        SavingSettings = True
        Me.cmdSaveSettings.Enabled = False
        DoSaveSettings(Me)
        Me.lblMsg.Text = "Settings Saved"
        Me.cmdSaveSettings.Enabled = True
        SavingSettings = False
    End Sub
End Class
