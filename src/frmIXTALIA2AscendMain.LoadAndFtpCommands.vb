Partial Public Class frmIXTALIA2AscendMain
    Inherits System.Windows.Forms.Form

    Public WithEvents CDOpen As System.Windows.Forms.OpenFileDialog
    Public WithEvents CDSave As System.Windows.Forms.SaveFileDialog
    Public WithEvents lstCompanyFolders As System.Windows.Forms.ListBox

    ''' <summary>
    ''' Prepares the form in a fixed order. It shows the first tab and makes sure the OSCommon paths
    ''' are set. It then builds the control collection and opens the error log. Next it fills the
    ''' output path and working-folder label from those paths and checks every folder entry. Only
    ''' after that does it call ReadIni and SetPVEnables, then hide non-production tabs and run
    ''' housekeeping.
    ''' </summary>
    Private Sub frmIXTALIA2AscendMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim LBnd As Integer = 0
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim o As Integer = 0
        Dim s As String = CStr(0)
        Dim t As String = CStr(0)
        Dim rc As String = CStr(0)

        ' Any runtime error from here on jumps to ERP, which ends the program through CloseEnd
        ' after the message is handled.
        On Error GoTo ERP

        SSTab1.SelectTab(0)

        ' An empty ProdPath means the app framework has not run, so Main("") is called here before
        ' lines below read OSCommon.DataPath and OSCommon.ProdPath.
        If OSCommon.ProdPath = "" Then
            'probably not from an application, try to start it up
            AppFrameWorkOn = True
            Main("")
        End If

        If MyTesting Then

        End If

        CreateCtlCollection(Me, -3)
        OpenErrLog("OUTPUT", True, True, "")

        txtOutPath.Text = OSCommon.DataPath

        lblWorkingFolder.Text &= " " & OSCommon.ProdPath

        ' Every folder entry starts checked, so cmdDownloadNew and DocmdGetDirectoriesInFolder
        ' cover all listed folders unless the user unchecks some or ReadIni, which runs after this
        ' loop, changes the form.
        For i = LBnd To lstFolderToUse.Items.Count - 1

            lstFolderToUse.SetItemChecked(i, True)

        Next i
        ReadIni(Me, True, True, Nothing, False, "")
        SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")

        If MyTesting = False Then

            ' Outside testing, tabs whose caption starts with "Tab ", "Internal", "TabPage" or
            ' "Not Used" are removed; a caption such as "Internal Tools" matches because its first
            ' 8 characters are "Internal".
            For Each TabPage In New ArrayList(SSTab1.TabPages)

                s = TabPage.Text

                If (Strings.Left(s, 4) = "Tab ") Or (Strings.Left(s, 8) = "Internal") Or (Strings.Left(s, 7) = "TabPage") Or (Strings.Left(s, 8) = "Not Used") Then

                    SSTab1.TabPages.Remove(TabPage)

                End If
            Next
        End If

        lblMsg.Text = ""

        ' If FormHouseKeeper returns False, rc is shown and Timer1 stays off; otherwise
        ' TimerFunction is set to "Main" before the 100 ms timer is enabled, so the value is in
        ' place before the first tick.
        If FormHouseKeeper(rc) = False Then
            lblMsg.Text = rc
        Else
            TimerFunction = "Main"
            Timer1.Interval = 100
            Timer1.Enabled = True
        End If

        ' MainComplete is set in both branches, including when housekeeping failed.
        MainComplete = True
        Exit Sub

' Ern, Erd and Msg record the error. In testing, Stop breaks into the debugger and Resume re-runs
' the failing statement. Otherwise the message is passed to CloseWmsg and then to DoErrorsNoReturn
' with a Yes/No prompt, and CloseEnd follows; the other ERP and EarlyExit blocks repeat this
' pattern.
ERP:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Frm Main Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        CloseWmsg(Msg)
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, True)
        CloseEnd()

    End Sub

    ''' <summary>
    ''' Downloads each checked entry of lstFolderToUse. The remote name is
    ''' slashAddBack(FTP.CurrentDirectory, "/") followed by the folder name, and the local target is
    ''' OSCommon.DataPath followed by the same name.
    ''' </summary>
    Private Sub cmdDownloadNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownloadNew.Click
        Dim LBnd As Integer = 0
        Dim i As Integer = 0
        Dim n As String = ""
        Dim o As String = ""

        On Error GoTo EarlyExit

        ' SetCtls(False) here and SetCtls(True) after the loop bracket the FTP work.
        SetCtls(False)

        ' A new FTPClass replaces the shared FTP field on every click, so the URL, user name and
        ' password are always read from the text boxes at click time, with the password passed
        ' through DecodePSWD first.
        FTP = New DordavioTeXFTPClass.FTPClass
        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text)

        For i = LBnd To lstFolderToUse.Items.Count - 1

            If lstFolderToUse.GetItemChecked(i) Then
                n = lstFolderToUse.Items(i)
                o = slashAddBack(FTP.CurrentDirectory, "/") & n
                If FTP.Download(o, OSCommon.DataPath & n, Nothing, Nothing, Nothing) = True Then
                    i = i
                Else
                    MsgBox("Failed to download " & n)
                End If
            End If

        Next i

        SetCtls(True)

        Exit Sub

EarlyExit:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "cmd Download New Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        CloseWmsg(Msg)
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, True)
        CloseEnd()
    End Sub

    ''' <summary>
    ''' Uses the same connection setup as cmdDownloadNew but fetches one fixed remote name to a
    ''' fixed local path, and has no On Error handler.
    ''' </summary>
    Private Sub CmdDownloadTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDownloadTest.Click
        Dim LBnd As Integer = 0
        Dim i As Integer = 0
        Dim n As String = ""
        Dim o As String = ""

        SetCtls(False)

        FTP = New DordavioTeXFTPClass.FTPClass
        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text)

        If FTP.Download("00TestGoingUp.txt", "z:\Temp\Text.Dat", Nothing, Nothing, Nothing) = True Then
            i = i
        Else
            i = i
        End If

        SetCtls(True)

    End Sub

    ''' <summary>
    ''' Unlike the other FTP handlers, this one uses whatever FTPClass the shared FTP field holds
    ''' from an earlier handler instead of creating one.
    ''' </summary>
    Private Sub cmdUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpload.Click

        Dim i As Integer = 0
        Dim TargetName As String = ""
        Dim LocalFn As String = ""

        SetCtls(False)

        If FTP.Upload(TargetName, LocalFn) = False Then
            i = i
        End If

        SetCtls(True)

    End Sub

    Private Sub cmdDeleteFTPFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteFTPFile.Click
        DocmdDeleteFTPFile()

    End Sub
    ''' <summary>
    ''' Trims the remote name and writes it back to txtFTPRemoteFFn, so the box shows exactly the
    ''' name sent to Delete. The result is reported in lblMsg as "Deleted " plus the name on
    ''' success.
    ''' </summary>
    Private Sub DocmdDeleteFTPFile()
        Dim LBnd As Integer = 0
        Dim i As Integer = 0
        Dim rc As String = ""
        Dim o As String = ""

        SetCtls(False)

        txtFTPRemoteFFn.Text = txtFTPRemoteFFn.Text.Trim

        rc = txtFTPRemoteFFn.Text

        FTP = New DordavioTeXFTPClass.FTPClass
        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text)

        If FTP.Delete(rc, False, o) = True Then
            lblMsg.Text = "Deleted " & rc

        Else
            lblMsg.Text = o & " trying to delete " & rc
        End If

        SetCtls(True)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Marks a remote file by renaming it to its trimmed name plus ".done", so "in/data.iif"
    ''' becomes "in/data.iif.done"; on failure lblMsg shows rc.
    ''' </summary>
    Private Sub cmdRenameFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRenameFile.Click
        Dim i As Integer = 0
        Dim TargetName2 As String = ""
        Dim LocalFn As String = ""
        Dim rc As String = ""

        SetCtls(False)
        txtFTPRemoteFFn.Text = txtFTPRemoteFFn.Text.Trim

        TargetName2 = txtFTPRemoteFFn.Text & ".done"

        FTP = New DordavioTeXFTPClass.FTPClass
        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text)


        If FTP.Rename(txtFTPRemoteFFn.Text, TargetName2, rc, False, True) = True Then
            lblMsg.Text = "Renamed successed"

        Else
            lblMsg.Text = rc
        End If

        SetCtls(True)

    End Sub

    Private Sub cmdGetDirectoriesInFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetDirectoriesInFolder.Click

        DocmdGetDirectoriesInFolder()

    End Sub
    ''' <summary>
    ''' Rebuilds lstCompanyFolders from the subfolders of every checked top-level folder, listing
    ''' each one at the FTP URL plus "/" and the folder name plus "/". Names seen under several
    ''' folders are kept once. For example, checked folders A with X,Y and B with Y,Z give X,Y,Z. It
    ''' returns True if any folder's listing succeeded, and pOutReason carries DoGetDirectories'
    ''' reason back to the caller.
    ''' </summary>
    Private Function DocmdGetDirectoriesInFolder(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ERP

        Dim LBnd As Integer = 0
        Dim i As Integer = 0
        Dim Directories As List(Of String)
        Dim n As String = ""
        Dim u As String = ""
        Dim o As String = ""
        Dim t As String = ""
        Dim LocalPath As String = ""
        Dim j As Short = 0
        Dim match As Boolean

        SetCtls(False)

        lblMsg.Text = "Getting Directories "
        lblMsg.Refresh()

        ' Clearing first makes the list reflect only the current checked folders rather than
        ' accumulating across clicks.
        lstCompanyFolders.Items.Clear()
        For i = 0 To lstFolderToUse.Items.Count - 1

            If lstFolderToUse.GetItemChecked(i) = True Then
                u = lstFolderToUse.Items(i)
                o = u

                t = slashAddBack(txtFTPURL.Text, "/") & o & "/"
                Directories = DoGetDirectories(t, pOutReason)
                ' A listing whose first entry is an empty string is treated as a failure and shown
                ' with pOutReason. Because lblMsg is overwritten for each checked folder, it ends
                ' up describing the last folder processed.
                If Directories.Count = 0 Then
                    lblMsg.Text = "Getting Directories found no folders "
                ElseIf Directories.Count < 0 Then
                    lblMsg.Text = "Getting Directories Failed list count < 1"
                ElseIf Directories(0) = "" Then
                    lblMsg.Text = "Getting Directories Failed " & pOutReason
                Else

                    For Each n In Directories

                        match = False
                        ' Linear scan of the names already added; match stays False only when n is
                        ' not yet in lstCompanyFolders.
                        For j = LBnd To lstCompanyFolders.Items.Count - 1

                            If n = lstCompanyFolders.Items(j) Then
                                match = True
                                Exit For
                            End If

                        Next j
                        If match = False Then lstCompanyFolders.Items.Add(n)

                    Next

                    ' The count shown is the size of this folder's own listing, not the merged
                    ' total, so with the example above the final message after B reads 2 even
                    ' though the list holds 3.
                    lblMsg.Text = "Directories count=" & Format(Directories.Count, "#,##0") & " pick one to download and convert files"
                    DocmdGetDirectoriesInFolder = True

                End If

                LocalPath = OSCommon.DataPath & n
                i = i

            End If

        Next i
        SetCtls(True)
        Exit Function

ERP:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do cmd Get Directories in folder_Click Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        CloseWmsg(Msg)
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, True)

        CloseEnd()
    End Function

    Private Sub cmdGetDirectories_Click(sender As Object, e As EventArgs) Handles cmdGetDirectories.Click
        DocmdGetDirectories()
    End Sub
    ''' <summary>
    ''' Lists the folders directly under the FTP URL into lstFTPFolders and returns True when the
    ''' listing succeeded. The reason from DoGetDirectories goes to the local rc rather than
    ''' pOutReason, and the list is not cleared, so each successful call appends after existing
    ''' entries.
    ''' </summary>
    Private Function DocmdGetDirectories(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ERP

        Dim LBnd As Integer = 0
        Dim Directories As List(Of String)
        Dim n As String = ""
        Dim u As String = ""
        Dim o As String = ""
        Dim t As String = ""
        Dim rc As String = ""
        Dim match As Boolean

        SetCtls(False)

        lblMsg.Text = "Getting Directories "
        lblMsg.Refresh()

        Directories = DoGetDirectories(txtFTPURL.Text, rc)

        ' An empty list is reported as a failure here, whereas DocmdGetDirectoriesInFolder reports
        ' it as no folders found; the empty-first-entry check is the same failure marker used
        ' there.
        If Directories.Count < 1 Then
            lblMsg.Text = "Getting Directories Failed list count < 1"
        ElseIf Directories(0) = "" Then
            lblMsg.Text = "Getting Directories Failed " & rc
        Else
            lblMsg.Text = "Getting Directories worked "
            For Each n In Directories
                lstFTPFolders.Items.Add(n)

            Next

            DocmdGetDirectories = True

        End If

        SetCtls(True)

        Exit Function

ERP:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "do cmd Get Directories_Click Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        CloseWmsg(Msg)
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, True)
        CloseEnd()

    End Function

End Class
