Option Strict Off
Option Explicit On
Imports System.IO

Namespace DordavioTeXFTPclient

    ''' <summary>
    ''' An FTP client for one server folder (the URL given to New) and one login, over
    ''' DordavioTeXFTPClass.FTPClass: names are read against that URL.
    ''' </summary>
    Public Class FTPClient

        Private FTP As New DordavioTeXFTPClass.FTPClass
        Private Binary As Boolean

        ''' <summary>
        ''' pBinary True moves files as they are; False as text.
        ''' </summary>
        Public Sub New(ByVal pURL As String, ByVal pUser As String, ByVal pPassword As String, ByVal pBinary As Boolean)
            FTP.URLBase = pURL
            FTP.UserName = pUser
            FTP.Password = pPassword
            Binary = pBinary
        End Sub

        ''' <summary>
        ''' Downloads each named file (Nothing and "" entries are skipped) from pRemoteFolder under
        ''' the URL (Nothing: the URL's own folder) into pLocalFolder. Without pOverwrite a local file
        ''' of the same name is kept and that name skipped and set to Nothing in pFileNames. Stops at
        ''' the first failure with False; pOutCount counts the files downloaded.
        ''' </summary>
        Public Function DownloadFiles(ByVal pFileNames() As String, ByVal pRemoteFolder As String, ByVal pLocalFolder As String, Optional ByVal pOverwrite As Boolean = True, Optional ByRef pOutCount As Integer = 0, Optional ByRef pOutReason As String = "") As Boolean
            Dim Fn As String
            Dim LocalFFn As String
            pOutCount = 0
            pOutReason = ""
            For I As Integer = 0 To UBound(pFileNames)
                Fn = pFileNames(I)
                If Fn = "" Then Continue For
                LocalFFn = SlashAdd(pLocalFolder) & Fn
                If Not pOverwrite AndAlso System.IO.File.Exists(LocalFFn) Then pFileNames(I) = Nothing : Continue For
                If Not FTP.Download(slashAddBack(pRemoteFolder & "", "/") & Fn, LocalFFn, pOutReason, False, Not Binary) Then Return False
                pOutCount += 1
            Next
            Return True
        End Function

        ''' <summary>
        ''' Deletes the remote file pRemoteFn (read against the URL).
        ''' </summary>
        Public Function FtpDelete(ByVal pRemoteFn As String, Optional ByRef pOutReason As String = "") As Boolean
            Return FTP.Delete(pRemoteFn, False, pOutReason)
        End Function

    End Class

End Namespace
