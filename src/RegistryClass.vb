''' <summary>
''' Shared advapi32 registry declarations; each returns a Win32 status code, zero on success,
''' instead of throwing.
''' </summary>
Public Class RegistryClass

    ''' <summary>
    ''' lpcbData goes in as the buffer size in bytes and returns the size stored, so lpData needs
    ''' enough capacity first.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("advapi32.dll", SetLastError:=True)> _
    Friend Shared Function RegQueryValueEx(ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal lpReserved As Int32, ByRef lpType As Int32, ByVal lpData As System.Text.StringBuilder, ByRef lpcbData As Int32) As Int32
    End Function

    ''' <summary>
    ''' For string data, lpcbData is a byte count including the terminating null.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("advapi32.dll", SetLastError:=True)> _
    Friend Shared Function RegSetValueEx(ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal lpReserved As Int32, ByVal lpType As Int32, ByVal lpData As String, ByVal lpcbData As Int32) As Int32
    End Function

    ''' <summary>
    ''' phkResult holds a usable handle only when zero is returned, and must then be released
    ''' through RegCloseKey.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("advapi32.dll", SetLastError:=True)> _
    Friend Shared Function RegOpenKeyEx(ByVal hKey As IntPtr, ByVal lpSubKey As String, ByVal ulOptions As Int32, ByVal samDesired As Int32, ByRef phkResult As IntPtr) As Int32
    End Function

    <System.Runtime.InteropServices.DllImport("advapi32.dll", SetLastError:=True)> _
    Friend Shared Function RegCloseKey(ByVal hKey As IntPtr) As Int32

    End Function

End Class
