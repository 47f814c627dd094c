Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

Namespace DordavioTeXFTPClass

    ''' <summary>
    ''' The FTP calls of the programs, each one request over System.Net's FtpWebRequest with
    ''' UserName and Password. A remote name is read against URLBase as a web address is: with
    ''' URLBase "ftp://127.0.0.1:2121/GL/", "a.dat" is /GL/a.dat and "/AP/b.dat" is /AP/b.dat. A
    ''' failure returns False (GetDirectories: a list whose first entry is "") and its text goes to
    ''' pOutReason and the debug log.
    ''' </summary>
    Public Class FTPClass

        Public URLBase As String = ""
        Public UserName As String = ""
        Public Password As String = ""
        ''' <summary>
        ''' True (the default, as the "Not a Windows System" box) reads folder listings the Unix way,
        ''' "drwxr-xr-x 2 u g 0 Jan 01 10:00 name"; False the Windows (IIS) way,
        ''' "01-31-20  10:00AM  &lt;DIR&gt;  name".
        ''' </summary>
        Public DoingWindowsNot As Boolean = True

        ''' <summary>
        ''' The server folder URLBase points at, "/GL/" for "ftp://host:2121/GL".
        ''' </summary>
        Public ReadOnly Property CurrentDirectory() As String
            Get
                Return ServerPath("")
            End Get
        End Property

        ''' <summary>
        ''' Makes the request for pRemoteFn under URLBase with the given FTP method.
        ''' </summary>
        Private Function FtpRequest(ByVal pRemoteFn As String, ByVal pMethod As String, Optional ByVal pBinary As Boolean = True) As FtpWebRequest
            Dim Req As FtpWebRequest
            Req = CType(WebRequest.Create(New Uri(New Uri(slashAddBack(URLBase, "/")), pRemoteFn)), FtpWebRequest)
            Req.Method = pMethod
            Req.Credentials = New NetworkCredential(UserName, Password)
            Req.UsePassive = True
            Req.UseBinary = pBinary
            Req.KeepAlive = False
            Return Req
        End Function

        ''' <summary>
        ''' The path of pRemoteFn from the server's root, "/in/a b.iif" for "in/a b.iif" under
        ''' "ftp://host:2121/".
        ''' </summary>
        Private Function ServerPath(ByVal pRemoteFn As String) As String
            Return Uri.UnescapeDataString(New Uri(New Uri(slashAddBack(URLBase, "/")), pRemoteFn).AbsolutePath)
        End Function

        ''' <summary>
        ''' Sends a request that moves no data (delete, rename to pRenameTo, remove folder).
        ''' </summary>
        Private Function FtpCommand(ByVal pRemoteFn As String, ByVal pMethod As String, ByVal pRenameTo As String, ByRef pOutReason As String) As Boolean
            Dim Req As FtpWebRequest
            pOutReason = ""
            Try
                Req = FtpRequest(pRemoteFn, pMethod)
                If pRenameTo <> "" Then Req.RenameTo = ServerPath(pRenameTo)
                Req.GetResponse().Close()
                Return True
            Catch ex As Exception
                pOutReason = pMethod & " " & URLBase & " " & pRemoteFn & " failed " & Replace(ex.Message, vbCrLf, " ")
                fnDebug("FTP " & pOutReason, 5, False, True, True)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Copies the remote file to pLocalFFn. With pNoOverwrite a local file already there is
        ''' kept and False returned; pAscii sends it as text, so line ends follow the server's.
        ''' </summary>
        Public Function Download(ByVal pRemoteFn As String, ByVal pLocalFFn As String, Optional ByRef pOutReason As String = "", Optional ByVal pNoOverwrite As Boolean = False, Optional ByVal pAscii As Boolean = False) As Boolean
            pOutReason = ""
            If pNoOverwrite AndAlso System.IO.File.Exists(pLocalFFn) Then
                pOutReason = "Local file exists " & pLocalFFn
                Return False
            End If
            Try
                Using Resp As WebResponse = FtpRequest(pRemoteFn, WebRequestMethods.Ftp.DownloadFile, Not pAscii).GetResponse()
                    Using Fs As New FileStream(pLocalFFn, FileMode.Create)
                        Resp.GetResponseStream().CopyTo(Fs)
                    End Using
                End Using
                fnDebug("FTP Downloaded " & pRemoteFn & " to " & pLocalFFn, 5, False, True, True)
                Return True
            Catch ex As Exception
                pOutReason = "Download " & pRemoteFn & " failed " & Replace(ex.Message, vbCrLf, " ")
                fnDebug("FTP " & pOutReason, 5, False, True, True)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Copies the local file pLocalFFn to the server as pRemoteFn.
        ''' </summary>
        Public Function Upload(ByVal pRemoteFn As String, ByVal pLocalFFn As String) As Boolean
            Dim Req As FtpWebRequest
            Try
                Req = FtpRequest(pRemoteFn, WebRequestMethods.Ftp.UploadFile)
                Using Fs As New FileStream(pLocalFFn, FileMode.Open, FileAccess.Read), Rs As Stream = Req.GetRequestStream()
                    Fs.CopyTo(Rs)
                End Using
                Req.GetResponse().Close()
                Return True
            Catch ex As Exception
                fnDebug("FTP Upload " & pLocalFFn & " to " & pRemoteFn & " failed " & Replace(ex.Message, vbCrLf, " "), 5, False, True, True)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Deletes the remote file, or with pIsFolder the (empty) remote folder.
        ''' </summary>
        Public Function Delete(ByVal pRemoteFn As String, Optional ByVal pIsFolder As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
            Return FtpCommand(pRemoteFn, If(pIsFolder, WebRequestMethods.Ftp.RemoveDirectory, WebRequestMethods.Ftp.DeleteFile), "", pOutReason)
        End Function

        ''' <summary>
        ''' Renames pRemoteFn to pNewFn. With pNewFromBase the new name is read against URLBase as
        ''' the old one is ("in/a.iif" to "in/a.iif.done"); without it, it is a name in the old one's
        ''' folder ("a.iif.done"). pOverwrite first deletes a remote file of the new name.
        ''' </summary>
        Public Function Rename(ByVal pRemoteFn As String, ByVal pNewFn As String, Optional ByRef pOutReason As String = "", Optional ByVal pOverwrite As Boolean = False, Optional ByVal pNewFromBase As Boolean = True) As Boolean
            If Not pNewFromBase Then pNewFn = pRemoteFn.Substring(0, InStrRev(pRemoteFn, "/")) & pNewFn
            If pOverwrite Then Delete(pNewFn)
            Return FtpCommand(pRemoteFn, WebRequestMethods.Ftp.Rename, pNewFn, pOutReason)
        End Function

        ''' <summary>
        ''' Adds to pFileList the names in the remote folder pFolder (under URLBase) that match
        ''' pPattern (Like, any case; "" for all): files when pFiles, folders when pFolders; "." and
        ''' ".." are left out. Returns True when the folder could be listed, even if empty.
        ''' </summary>
        Public Function GetFiles(ByRef pFileList As List(Of String), Optional ByVal pFolder As String = "", Optional ByVal pPattern As String = "", Optional ByVal pFiles As Boolean = True, Optional ByVal pFolders As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
            Dim Line As String
            Dim M As Match
            Dim IsDir As Boolean
            Dim Nm As String
            pOutReason = ""
            If pFileList Is Nothing Then pFileList = New List(Of String)
            If pPattern = "" Then pPattern = "*"
            Try
                Using Resp As WebResponse = FtpRequest(slashAddBack(pFolder & "", "/"), WebRequestMethods.Ftp.ListDirectoryDetails).GetResponse(), Rd As New StreamReader(Resp.GetResponseStream())
                    Line = Rd.ReadLine()
                    Do While Line IsNot Nothing
                        ' Unix: 8 fields before the name; Windows: date, time, then size or <DIR>.
                        M = Regex.Match(Line, If(DoingWindowsNot, "^(\S+\s+){8}(.+)$", "^(\S+\s+){3}(.+)$"))
                        If M.Success Then
                            Nm = M.Groups(2).Value
                            IsDir = If(DoingWindowsNot, Line.StartsWith("d"), Trim(M.Groups(1).Captures(2).Value) = "<DIR>")
                            If Nm <> "." AndAlso Nm <> ".." AndAlso If(IsDir, pFolders, pFiles) AndAlso UCase(Nm) Like UCase(pPattern) Then pFileList.Add(Nm)
                        End If
                        Line = Rd.ReadLine()
                    Loop
                End Using
                Return True
            Catch ex As Exception
                pOutReason = "List " & URLBase & pFolder & " failed " & Replace(ex.Message, vbCrLf, " ")
                fnDebug("FTP " & pOutReason, 5, False, True, True)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The folders in the remote folder pFolder (under URLBase), sorted by name when pSorted.
        ''' On failure the list holds one "" and pOutReason says why.
        ''' </summary>
        Public Function GetDirectories(ByVal pFolder As String, Optional ByRef pOutReason As String = "", Optional ByVal pSorted As Boolean = True) As List(Of String)
            Dim Folders As New List(Of String)
            If Not GetFiles(Folders, pFolder, "", False, True, pOutReason) Then
                Folders.Clear()
                Folders.Add("")
            ElseIf pSorted Then
                Folders.Sort()
            End If
            Return Folders
        End Function

    End Class

End Namespace
