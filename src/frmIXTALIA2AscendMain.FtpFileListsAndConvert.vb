Imports IIFImporter2.CommonM
Imports System.IO
Imports Microsoft.Win32
Partial Public Class frmIXTALIA2AscendMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the folder list box, then asks a new client for the directories under the empty base
    ''' folder of pURL; any reason text from the client comes back through pOutReason. The returned
    ''' list is not added to lstFTPFolders here.
    ''' </summary>
    Private Function DoGetDirectories(pURL As String, Optional ByRef pOutReason As String = "") As List(Of String)
        'gets Folders on a FTP site that is assigned as the server (work with files and Folders at the same time)
        Dim I As Integer = 0
        Dim ff As String = ""
        Dim folder As String = "" 'ftpbasefolder
        Dim ErrDesc As String = ""
        lstFTPFolders.Items.Clear()

        FTP = New DordavioTeXFTPClass.FTPClass
        FTP.URLBase = pURL
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text)
        FTP.DoingWindowsNot = chkFTPWindowsNot.Checked
        Return FTP.GetDirectories(folder, pOutReason, True)

    End Function

    Private Sub cmdGetFilesInFolderList_Click(sender As Object, e As EventArgs) Handles cmdGetFilesInFolderList.Click
        'Sub get the files in the current Folder
        'COrder.SO,LO,TR,Customer
        'for testing see cmdTest
        DoCmdGetFilesInFolderList()
    End Sub
    ''' <summary>
    ''' Lists the files directly under the base URL in txtFTPURL, passed through slashAddBack with a
    ''' slash, and appends each one to lstFTPFileIn tagged with the current TheType. The list is not
    ''' cleared first, so repeated clicks add the same names again.
    ''' </summary>
    Private Sub DoCmdGetFilesInFolderList()
        Dim ErrDesc As String = ""
        Dim I As Integer = 0
        Dim aFileList As New List(Of String)
        Dim Std As String = ""
        Dim ff As String = ""
        ' Errors jump to L0, which reports them; in testing mode it stops in the debugger and
        ' resumes at the next line instead.
        On Error GoTo L0
        Call SetCtls(False)

        FTP = New DordavioTeXFTPClass.FTPClass
        FTP.URLBase = slashAddBack(txtFTPURL.Text, "/")
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text)

        ' A False result is treated as a folder with no files, and the list is left as it was.
        If FTP.GetFiles(aFileList, Std, ff, True, False, Nothing) = True Then
            'this will not get the subfolders just the files
            'will pick win or mac the same
            I = aFileList.Capacity
            For Each F As String In aFileList
                lstFTPFileIn.Items.Add(F & "     (" & TheType & ")")
            Next
        Else
            I = I
            'nofiles can be in the folder
        End If

        Call SetCtls(True)
        Exit Sub
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DoCmd Get Files In Folder List Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume Next
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Call SetCtls(True)

    End Sub

    Private Sub cmdGetFilesInFolderByPattern_Click(sender As Object, e As EventArgs) Handles cmdGetFilesInFolderByPattern.Click
        'This handler will get ALL the files with in the list box and want only the files with the pattern file ext into the lstfilesin designated box
        'sets lstFTPFileIn
        Call DoCmdGetFilesInFolderByPattern()
    End Sub
    ''' <summary>
    ''' Fills lstFTPFileIn with the files in the selected company folder whose names end with the
    ''' text in txtInFileExt. Returns True only when at least one file was added; when none are
    ''' found, pOutReason and the label carry the not-found message.
    ''' </summary>
    Private Function DoCmdGetFilesInFolderByPattern(Optional pClear As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        'Sub get the files in the lstfiles box selected
        'COrder.SO,LO,TR,Customer
        'for testing see cmdTest

        Dim ErrDesc As String = ""
        Dim I As Integer = 0
        Dim aFileList As New List(Of String)

        Dim ff As String = ""
        Dim std As String = ""
        On Error GoTo L1
        Call SetCtls(False)
        lblMsg.Text = "Getting Files with file extention=" & txtInFileExt.Text

        lblMsg.Refresh()

        ' With pClear False, new matches are added after the entries already listed.
        If pClear Then lstFTPFileIn.Items.Clear()

        aFileList = GetFilesInFolderListWithEndExtension(txtInFileExt.Text, pClear, pOutReason)


        If aFileList.Count = 0 Then
            pOutReason = "No Files with file extention=" & txtInFileExt.Text & " were found "
            lblMsg.Text = "No Files with file extention=" & txtInFileExt.Text & " were found "
            lblMsg.Refresh()
        Else
            For Each F As String In aFileList
                lstFTPFileIn.Items.Add(F & "     (" & TheType & ")")
                DoCmdGetFilesInFolderByPattern = True
            Next
            lblMsg.Text = "Getting Files with pattern complete count=" & CStr(lstFTPFileIn.Items.Count)
            lblMsg.Refresh()
        End If
L0:
        Call SetCtls(True)
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DoCmd Get Files In Folder By Pattern_Click Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume Next
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        ' Jumping back to L0 restores the default cursor after the error has been reported.
        Resume L0

    End Function
    ''' <summary>
    ''' Requires a selection in lstCompanyFolders; with none, no server call is made and an empty
    ''' list is returned. The folder URL joins txtFTPURL, TheType and TheCompany with slashes and
    ''' passes the result through slashAddBack.
    ''' </summary>
    Private Function GetFilesInFolderListWithEndExtension(pFileExtNoDot As String, Optional pClear As Boolean = True, Optional ByRef pOutReason As String = "") As List(Of String)
        'needs .FTPWindowNot
        'Sub get the files in the current Folder
        'COrder.SO,LO,TR,Customer
        'for testing see cmdTest

        Dim I As Integer = 0
        Dim aFileList As New List(Of String)
        Dim aOutList As New List(Of String)
        Dim F32 As String = ""
        Dim F32Up As String = ""
        ' Upper-casing both sides makes the match case-insensitive: with "dat", the name
        ' 1012010830_GL.dat becomes 1012010830_GL.DAT, which ends with DAT and is kept. No dot is
        ' required, so any name whose last letters match is kept.
        Dim F32Srch = pFileExtNoDot.ToUpper
        On Error GoTo L0
        If F32Srch = "*" Then F32Srch = ""

        If pClear Then lstFTPFileIn.Items.Clear()

        I = lstCompanyFolders.SelectedIndex
        If I > -1 Then
            F32 = lstFTPFolders.SelectedItem
            F32 = txtFTPURL.Text & F32 & "/"
            F32 = slashAddBack(txtFTPURL.Text & "/" & TheType & "/" & TheCompany, "/")

            I = I
            FTP = New DordavioTeXFTPClass.FTPClass
            FTP.URLBase = F32
            FTP.UserName = txtFTPUser.Text
            FTP.Password = DecodePSWD(txtFTPPw.Text)
            FTP.DoingWindowsNot = chkFTPWindowsNot.Checked

            ' The files are not checked against lstFTPFolders; only the type and company path
            ' decide which folder is read.
            If FTP.GetFiles(aFileList, Nothing, Nothing, True, False, Nothing) = True Then
                'this will not get the subfolders just the files
                'will pick win or mac the same
                I = I
                For Each F As String In aFileList
                    F32 = F32Srch
                    F32Up = F.ToUpper
                    If F32 = "" Then
                        '"", is found files in folder
                        aOutList.Add(F)
                    ElseIf F32Up.EndsWith(F32) Then
                        aOutList.Add(F)
                    End If
                Next
            Else
                I = I
            End If
        End If

        SetCtls(True)
        Return aOutList
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Files In Folder List Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume Next
        End If
        ' On error the message goes back through pOutReason and an empty list is returned, which
        ' the caller reports as no matching files.
        pOutReason = Msg
        DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)

        Return New List(Of String)

    End Function
    ''' <summary>
    ''' Only switches the form's cursor between wait and default, and the controls stay enabled.
    ''' Callers pass False before a server call and True after it.
    ''' </summary>
    Public Sub SetCtls(pTF As Boolean)
        If pTF Then
            Cursor = Cursors.Default
        Else
            Cursor = Cursors.WaitCursor
        End If
    End Sub

    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
        Dim I As Integer = 0
        Dim ErrDesc As String = ""
        On Error GoTo L0
        ' Fixed type and company values for a manual test of loading the company file; on success
        ' the label shows the count from CompanyNdx.
        TheType = "GL"
        TheCompany = "Ixlabex"
        If CompanyLoadFile(lblMsg.Text) = False Then
            I = I
            'error
        Else
            lblMsg.Text = "Companies loaded count=" & CStr(CompanyNdx)
        End If
        ErrDesc = ""
        Exit Sub

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "cmd Test Err"
        Stop
        Resume Next
    End Sub


    Private Sub cmdTest4_Click(sender As Object, e As EventArgs) Handles cmdTest4.Click
        Dim I As Integer = 0, FileName As String = ""
        Dim Comp As String = ""
        Dim Reason As String = ""
        FileName = "IxlabexAPinPeach.txt"
        Comp = "Ixlabex"
        TheCompany = Comp
        ' Runs the conversion for one fixed file name and company and shows the reason text if it
        ' fails.
        If DoIt(Comp, FileName, Reason) = False Then
            lblMsg.Text = Reason
        End If
    End Sub

    Private Sub cmdTest2_Click(sender As Object, e As EventArgs) Handles cmdTest2.Click
        Dim I As Integer = 0, FileName As String = ""
        Dim Comp As String = ""
        Dim Reason As String = ""
        FileName = "1012010830_GL.dat"
        Comp = "Ixlabex"
        ' Same test with a GL data file; TheCompany is not set here, so the value already held is
        ' kept.
        If DoIt(Comp, FileName, Reason) = False Then
            lblMsg.Text = Reason
        End If
    End Sub

    Private Sub cmdConvertDownloadedFiles_Click(sender As Object, e As EventArgs) Handles cmdConvertDownloadedFiles.Click
        DocmdConvertDownloadedFiles()
    End Sub
    ''' <summary>
    ''' Converts each checked entry of lstFTPFileIn in list order and stops at the first failure,
    ''' returning False. Entries converted or deleted before that stay converted or deleted, and
    ''' later entries are not attempted. Returns True only when the loop finishes.
    ''' </summary>
    Private Function DocmdConvertDownloadedFiles(Optional ByRef pOutReason As String = "") As Boolean
        Dim I As Integer = 0
        Dim Ndx As Integer = 0, F0 As String = "", DatIn As String = "", LastType As String = ""
        Dim FTPURLBase As String = "", FTPUserName As String = "", FTPPassword As String = ""
        Dim ErrDesc As String = ""
        Ndx = 0
        LastType = ""
        FTPUserName = ""
        FTPPassword = ""
        FTPURLBase = ""
        lblMsg.Text = "Start Converting of downloaded files count=" & CStr(lstFTPFileIn.Items.Count)
        lblMsg.Refresh()
        fnDebug(lblMsg.Text, 5, False, True, True)
        FTPURLBase = txtFTPURL.Text
        FTPUserName = txtFTPUser.Text
        ' The connection values are read once before the loop, so every delete in this run uses
        ' the same URL and credentials.
        FTPPassword = DecodePSWD(txtFTPPw.Text)
        For Ndx = 0 To lstFTPFileIn.Items.Count - 1
            If lstFTPFileIn.GetItemChecked(Ndx) = True Then
                ' Turns the list text back into the bare file name for conversion; TheType is
                ' passed to the call as well.
                F0 = B4DLM(CStr(lstFTPFileIn.Items(Ndx)), sepCommon, "", Nothing, TheType)
                lblMsg.Text = "Converting of downloaded file=" & F0 & " file #=" & CStr(Ndx + 1) & " out of " & lstFTPFileIn.Items.Count
                lblMsg.Refresh()
                ' Mapping is prepared only when the type differs from that of the previous
                ' converted file, so a run of checked GL files prepares it once. A failure here
                ' ends the whole run.
                If TheType <> LastType Then If MappingHouseKeeper(DatIn, TheType, False, pOutReason) = False Then GoTo L0 'need a date for 7 dig julian, else it uses todays date
                LastType = TheType
                If DoIt(TheCompany, F0, pOutReason) = False Then
                    lblMsg.Text = pOutReason
                    GoTo L0
                Else
                    If optFTPDeleteAfterConvert.Checked Then
                        ' The delete path is relative to the base URL: type GL, company C and file
                        ' a.dat give GL/C/a.dat.
                        DatIn = TheType & "/" & TheCompany & "/" & F0
                        'delete remote already downloaded file
                        FTP = New DordavioTeXFTPClass.FTPClass
                        FTP.URLBase = FTPURLBase
                        FTP.UserName = FTPUserName
                        FTP.Password = FTPPassword
                        F0 = DatIn
                        ' A failed delete only shows its error text, and the loop moves on to the
                        ' next checked file because that conversion already succeeded.
                        If FTP.Delete(F0, False, ErrDesc) = True Then
                            lblMsg.Text = "Deleted " & F0
                        Else
                            lblMsg.Text = ErrDesc
                        End If
                        fnDebug("Do Comd Convert Downloaded Files " & lblMsg.Text, 5, False, True, True)
                        lblMsg.Refresh()
                    End If
                End If
            End If
        Next
        lblMsg.Text = "Conversion of downloaded files count=" & CStr(lstFiles.Items.Count)
        lblMsg.Refresh()
        DocmdConvertDownloadedFiles = True
L0:
        Return DocmdConvertDownloadedFiles
    End Function
End Class
