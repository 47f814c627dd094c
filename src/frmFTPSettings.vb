Option Strict Off
Option Explicit On
Imports IIFImporter2.DordavioTeXFTPClass

''' <summary>
''' frmMain's FTP settings: the server (txtFTPURL, such as ftp://127.0.0.1:2121/), its user and
''' password, the remote folder, the pattern of the files to fetch and what becomes of each
''' remote file once it is downloaded. The controls are kept in the INI under [frmFTPSettings],
''' their names being the keys. DoCmdDownloadAll fetches the files for frmMain's FTP download
''' and import.
''' </summary>
Friend Class frmFTPSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by frmMain while it drives a download: DoCmdDownloadAll then leaves a failure to the
    ''' caller instead of showing it in a message box.
    ''' </summary>
    Public ReturnNow As Boolean

    Private LoadedOnce As Boolean

    ''' <summary>
    ''' Registers the controls for the INI and reads them from it the first time; later calls keep
    ''' what the dialog holds. Always True.
    ''' </summary>
    Public Function Logical_Form_Load(Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        If Not LoadedOnce Then
            CreateCtlCollection(Me, -3)
            ReadIni(Me, False, True, Nothing, False, pOutReason)
            LoadedOnce = True
        End If
        Return True
    End Function

    ''' <summary>
    ''' Lists txtFTPFolder on the server and downloads each file matching txtFTPPattern into the
    ''' IIF folder, frmMain's filIIF.Path, where the import reads, listing its name in
    ''' lstFTPFileIn. Each remote file is then left, renamed to name.done or deleted, as the
    ''' options say. The first failure stops with False and pOutReason; files fetched before it
    ''' stay listed. No matching file is no failure: the list stays empty.
    ''' </summary>
    Public Function DoCmdDownloadAll(Optional ByRef pOutReason As String = "") As Boolean
        Dim FTP As New FTPClass
        Dim Files As New List(Of String)
        Dim Fn As String
        Dim RemoteFn As String
        Dim IIFPth As String
        Dim ok As Boolean

        pOutReason = ""
        lstFTPFileIn.Items.Clear()
        FTP.URLBase = Trim(txtFTPURL.Text)
        FTP.UserName = Trim(txtFTPUser.Text)
        FTP.Password = DecodePSWD(txtFTPPw.Text)
        IIFPth = SlashAdd(FormMain.filIIF.Path)
        fnDebug("Do Cmd Download All " & FTP.URLBase & " folder=" & txtFTPFolder.Text & " pattern=" & txtFTPPattern.Text & " to " & IIFPth, 5, False, True, True)

        ok = FTP.GetFiles(Files, Trim(txtFTPFolder.Text), Trim(txtFTPPattern.Text), True, False, pOutReason)
        If ok Then
            For Each Fn In Files
                RemoteFn = slashAddBack(Trim(txtFTPFolder.Text), "/") & Fn
                ok = FTP.Download(RemoteFn, IIFPth & Fn, pOutReason)
                If Not ok Then Exit For
                lstFTPFileIn.Items.Add(Fn)
                If optFTPRemoteRename.Checked Then
                    ok = FTP.Rename(RemoteFn, RemoteFn & ".done", pOutReason, False, True)
                ElseIf optFTPRemoteDelete.Checked Then
                    ok = FTP.Delete(RemoteFn, False, pOutReason)
                End If
                If Not ok Then Exit For
            Next
        End If

        lblMsg.Text = If(ok, "Files downloaded count=" & lstFTPFileIn.Items.Count, pOutReason)
        fnDebug("Do Cmd Download All exit " & lblMsg.Text, 5, False, True, True)
        If Not ok AndAlso Not ReturnNow Then MsgBox(pOutReason)
        Return ok
    End Function

    Private Sub cmdDownloadAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDownloadAll.Click
        DoCmdDownloadAll()
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
