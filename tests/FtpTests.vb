Option Strict Off
Option Explicit On
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports IIFImporter2
Imports IIFImporter2.My

''' <summary>
''' A real FTP server for a test: tests/ftpserver.sh (Debian's python3-pyftpdlib) on 127.0.0.1
''' at a free port, serving a fresh temporary folder to one user. Dispose stops it by its pid.
''' </summary>
Friend Class LocalFtpServer
    Implements IDisposable

    Public Const User As String = "ftpuser"
    Public Const Pw As String = "ftppass"
    Public ReadOnly Root As String
    Public ReadOnly Port As Integer
    Private ReadOnly Proc As Process

    Public Sub New()
        Dim L As New TcpListener(IPAddress.Loopback, 0)
        Root = Path.Combine(Path.GetTempPath(), "ftptest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Root)
        L.Start()
        Port = CType(L.LocalEndpoint, IPEndPoint).Port
        L.Stop()
        Dim Script As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "ftpserver.sh"))
        Proc = Process.Start(New ProcessStartInfo("bash", String.Format("""{0}"" {1} ""{2}"" {3} {4} 127.0.0.1", Script, Port, Root, User, Pw)) With {.UseShellExecute = False})
        For i As Integer = 1 To 100
            Try
                Using C As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Sub
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        Throw New InvalidOperationException("FTP server did not start: " & Script)
    End Sub

    ''' <summary>The server's address, as the user types it in the FTP settings.</summary>
    Public ReadOnly Property Url As String
        Get
            Return "ftp://127.0.0.1:" & Port
        End Get
    End Property

    ''' <summary>Writes a file on the server, e.g. Put("in/a.iif", text).</summary>
    Public Sub Put(ByVal pRemoteFn As String, ByVal pText As String)
        Dim FFn As String = Path.Combine(Root, pRemoteFn)
        Directory.CreateDirectory(Path.GetDirectoryName(FFn))
        IO.File.WriteAllText(FFn, pText)
    End Sub

    ''' <summary>A fresh local folder beside the served one, removed with it; ends with a separator.</summary>
    Public Function LocalFolder(ByVal pName As String) As String
        LocalFolder = Root & "_" & pName & Path.DirectorySeparatorChar
        Directory.CreateDirectory(LocalFolder)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit()
        For Each D As String In Directory.GetDirectories(Path.GetDirectoryName(Root), Path.GetFileName(Root) & "*")
            Directory.Delete(D, True)
        Next
    End Sub
End Class

Public Class FtpTests

    ''' <summary>
    ''' FTP download and import. frmFTPSettings points at the local server; frmMain's
    ''' DoCmdFTPDownloadAndImport (as /FTPIMPORT runs it) fetches the two IIF files of the remote
    ''' folder into the IIF folder and imports them, and each remote file is renamed to name.done.
    ''' </summary>
    <Fact>
    Public Sub FtpDownloadAndImport_FetchesTwoFilesAndImportsThem()
        Using Srv As New LocalFtpServer()
            Srv.Put("in/FtpCust1.iif", "!CUST" & vbTab & "NAME" & vbCrLf & "CUST" & vbTab & "Ftp Customer One" & vbCrLf)
            Srv.Put("in/FtpCust2.iif", "!CUST" & vbTab & "NAME" & vbCrLf & "CUST" & vbTab & "Ftp Customer Two" & vbCrLf)
            Srv.Put("in/notes.txt", "not an IIF file")
            Dim IIFDir As String = Srv.LocalFolder("iif")
            Dim FM As frmMain = ProgramStart.Started()
            FM.filIIF.Path = IIFDir
            With MyProject.Forms.frmFTPSettings
                .Logical_Form_Load()
                .txtFTPURL.Text = Srv.Url
                .txtFTPUser.Text = LocalFtpServer.User
                .txtFTPPw.Text = LocalFtpServer.Pw
                .txtFTPFolder.Text = "in"
                .txtFTPPattern.Text = "*.iif"
                .optFTPRemoteRename.Checked = True
            End With
            Dim Reason As String = ""
            aIIFImporterM.DoingFTPRun = True
            Try
                FM.DoCmdFTPDownloadAndImport(Reason)
            Finally
                aIIFImporterM.DoingFTPRun = False
            End Try

            Assert.Equal(New String() {"FtpCust1.iif", "FtpCust2.iif"}, MyProject.Forms.frmFTPSettings.lstFTPFileIn.Items.Cast(Of String)().OrderBy(Function(s) s).ToArray())
            Assert.True(IO.File.Exists(Path.Combine(Srv.Root, "in", "FtpCust1.iif.done")) AndAlso IO.File.Exists(Path.Combine(Srv.Root, "in", "FtpCust2.iif.done")), "remote files renamed to .done")
            Assert.True(IO.File.Exists(Path.Combine(Srv.Root, "in", "notes.txt")), "a file outside the pattern is left alone")
            Assert.True(qbCommon.CustomerQuerySub(Nothing, "Ftp Customer One"), "first file imported " & Reason & " " & FM.lblMsg.Text)
            Assert.True(qbCommon.CustomerQuerySub(Nothing, "Ftp Customer Two"), "second file imported " & Reason & " " & FM.lblMsg.Text)
        End Using
    End Sub

    ''' <summary>
    ''' IXTALIA2Ascend lists the company folders under AP on the server, selecting a
    ''' company lists its remote files, and "Download files for company" fetches them into the
    ''' output folder and, with "Delete File from FTP AFTER: Download", deletes them from the
    ''' company's remote folder, all through frmIXTALIA2AscendMain's own routines. Without
    ''' overwrite, a re-sent file whose local copy exists is neither downloaded nor deleted.
    ''' </summary>
    <Fact>
    Public Sub IXTALIA_ListsACompanysRemoteFolderDownloadsItsFilesAndDeletesThem()
        ProgramStart.Started()
        Using Srv As New LocalFtpServer()
            Srv.Put("AP/FtpCo/FtpCoAP1.csv", "1,2,3" & vbCrLf)
            Srv.Put("AP/FtpCo/FtpCoAP2.csv", "4,5,6" & vbCrLf)
            Srv.Put("AP/OtherCo/OtherAP1.csv", "7,8,9" & vbCrLf)
            Dim OutDir As String = Srv.LocalFolder("out")
            Dim OldDataPath As String = OSCommon.DataPath
            Dim OldMapPath As String = OSCommon.MapPath
            If OSCommon.MapPath = "" Then OSCommon.MapPath = OutDir
            ' Each file type needs its map; a comment line is the plainest one.
            IO.File.WriteAllText(OSCommon.MapPath & "IIFImporter2AP.map", "; FTP test map" & vbCrLf)
            IO.File.WriteAllText(OSCommon.MapPath & "IIFImporter2GL.map", "; FTP test map" & vbCrLf)
            Dim F As frmIXTALIA2AscendMain = MyProject.Forms.frmIXTALIA2AscendMain
            Try
                F.txtFTPURL.Text = Srv.Url
                F.txtFTPUser.Text = LocalFtpServer.User
                F.txtFTPPw.Text = LocalFtpServer.Pw
                F.txtOutPath.Text = OutDir
                F.chkFTPOverwrite.Checked = True
                F.optFTPDeleteAfterDownload.Checked = True
                F.lstFolderToUse.SetItemChecked(F.lstFolderToUse.Items.IndexOf("AP"), True)

                Dim Args() As Object = {""}
                Assert.True(CallFormRoutine(F, "DocmdGetDirectoriesInFolder", Args), CStr(Args(0)))
                Assert.Equal(New String() {"FtpCo", "OtherCo"}, F.lstCompanyFolders.Items.Cast(Of String)().OrderBy(Function(s) s).ToArray())

                ' Selecting the company lists its remote files, as the user's click does.
                F.lstCompanyFolders.SelectedIndex = F.lstCompanyFolders.Items.IndexOf("FtpCo")
                Assert.Equal(2, F.lstFTPFileIn.Items.Count)

                Args = New Object() {"", "", ""}
                Assert.True(CallFormRoutine(F, "DocmdDownloadFilesForCompany", Args), CStr(Args(2)))
                Assert.Equal("1,2,3" & vbCrLf, IO.File.ReadAllText(OutDir & "FtpCoAP1.csv"))
                Assert.Equal("4,5,6" & vbCrLf, IO.File.ReadAllText(OutDir & "FtpCoAP2.csv"))
                Assert.False(IO.File.Exists(OutDir & "OtherAP1.csv"))
                Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(Srv.Root, "AP", "FtpCo")))
                Assert.True(IO.File.Exists(Path.Combine(Srv.Root, "AP", "OtherCo", "OtherAP1.csv")))

                ' Without overwrite a re-sent file whose name is in the output folder stays on the
                ' server and is not listed as downloaded.
                Srv.Put("AP/FtpCo/FtpCoAP1.csv", "new" & vbCrLf)
                F.chkFTPOverwrite.Checked = False
                Assert.True(CallFormRoutine(F, "GetFilesInFolderByPatttern", New Object() {True, ""}))
                Assert.True(CallFormRoutine(F, "DocmdDownloadFilesForCompany", Args), CStr(Args(2)))
                Assert.True(IO.File.Exists(Path.Combine(Srv.Root, "AP", "FtpCo", "FtpCoAP1.csv")))
                Assert.Empty(F.lstFilesDownloaded.Items)
            Finally
                F.optFTPDeleteNever.Checked = True
                OSCommon.DataPath = OldDataPath
                OSCommon.MapPath = OldMapPath
            End Try
        End Using
    End Sub

    ''' <summary>Runs one of the form's private routines with its ByRef arguments.</summary>
    Private Shared Function CallFormRoutine(ByVal pForm As Object, ByVal pName As String, ByVal pArgs() As Object) As Boolean
        Return CBool(pForm.GetType().GetMethod(pName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pForm, pArgs))
    End Function

End Class
