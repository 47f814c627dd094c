' Stands in for the Windows API Declares the program made of kernel32 (Sleep, SetFileAttributesA,
' GetFileAttributesA), shell32 (ShellExecuteA) and user32 (SetWindowPos): same names and
' signatures, done with managed code (ShellExecute through xdg-open, the opener of a Linux
' desktop). A module of the global namespace, so the program's unqualified calls bind to it.
Imports System.Windows.Forms

Public Module WinApi

    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ''' <summary>Sets the attribute bits of a file (1 read-only, 2 hidden, 4 system, 32 archive); nonzero when done.</summary>
    Public Function SetFileAttributes(ByVal lpFileName As String, ByVal dwFileAttributes As Integer) As Integer
        Try
            IO.File.SetAttributes(lpFileName, CType(dwFileAttributes, IO.FileAttributes))
            Return 1
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>The attribute bits of a file or folder, or -1 (INVALID_FILE_ATTRIBUTES) when there is none.</summary>
    Public Function GetFileAttributes(ByVal lpFileName As String) As Integer
        If Not IO.File.Exists(lpFileName) AndAlso Not IO.Directory.Exists(lpFileName) Then Return -1
        Return CInt(IO.File.GetAttributes(lpFileName))
    End Function

    ''' <summary>
    ''' Opens lpFile, a URL or a file, with the desktop's opener: returns 42 when that started and
    ''' 2 (file not found) when not, as the API answers above and below 32. A local path and the
    ''' working folder lpDirectory have their backslashes turned into "/".
    ''' </summary>
    Public Function ShellExecute(ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
        If Not lpFile.Contains("://") Then lpFile = lpFile.Replace("\"c, "/"c)
        Dim Psi As New ProcessStartInfo("xdg-open", """" & lpFile & """") With {.UseShellExecute = False}
        If lpDirectory <> "" AndAlso IO.Directory.Exists(lpDirectory) Then Psi.WorkingDirectory = lpDirectory.Replace("\"c, "/"c)
        Try
            Process.Start(Psi)
            Return 42
        Catch
            Return 2
        End Try
    End Function

    ''' <summary>
    ''' For the window of hwnd: hWndInsertAfter -1 (HWND_TOPMOST) or -2 (HWND_NOTOPMOST) puts it in
    ''' or out of the topmost band; it moves to x, y unless wFlags has SWP_NOMOVE (2) and takes size
    ''' cx, cy unless wFlags has SWP_NOSIZE (1). Nonzero when the window was found.
    ''' </summary>
    Public Function SetWindowPos(ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
        Dim F As Form = TryCast(Control.FromHandle(New IntPtr(hwnd)), Form)
        If F Is Nothing Then Return 0
        If hWndInsertAfter = -1 OrElse hWndInsertAfter = -2 Then F.TopMost = (hWndInsertAfter = -1)
        If (wFlags And 2) = 0 Then F.Location = New Drawing.Point(x, y)
        If (wFlags And 1) = 0 Then F.Size = New Drawing.Size(cx, cy)
        Return 1
    End Function

End Module
