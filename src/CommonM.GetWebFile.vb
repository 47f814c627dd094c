Option Strict Off
Option Explicit On

Partial Module CommonM
    ''' <summary>
    ''' Downloads pURL into the file pFFN, replacing a file of that name. pOutSource and pOutDest
    ''' hand back the address and the file used. On failure it returns False with the reason in
    ''' pOutReason, which is also shown when pDoMsg is True, and logged.
    ''' </summary>
    Public Function GetWebFile(ByVal pURL As String, ByVal pFFN As String,
                               Optional ByRef pOutSource As String = "", Optional ByRef pOutDest As String = "",
                               Optional ByVal pDoMsg As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        pOutSource = pURL
        pOutDest = pFFN
        Try
            fnDebug("Get Web File Entered " & pURL & " to " & pFFN, 5, False, True, True)
            Using wc As New System.Net.WebClient
                wc.DownloadFile(pURL, pFFN)
            End Using
            GetWebFile = True
        Catch ex As Exception
            pOutReason = "Get Web File Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If pDoMsg Then MsgBox(pOutReason)
        End Try
        fnDebug("Get Web File Exit " & GetWebFile & " " & pOutReason, 5, False, True, True)
    End Function
End Module
