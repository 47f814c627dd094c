Option Strict Off
Option Explicit On
Imports Microsoft.Win32

''' <summary>
''' Registry reading and writing for the program, over Microsoft.Win32.Registry, which also works
''' under Mono. A hive is passed as its Win32 handle value (HKEY_CURRENT_USER is &amp;H80000001), as
''' callers that write the raw number expect; a path is relative to the hive and may end with "\".
''' Nothing here raises: a failure gives "" or False, and the reason goes to pOutReason where the
''' routine has one.
''' </summary>
Module RegistryStuff
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002

    ''' <summary>
    ''' The hive of a handle value, or Nothing for a value that names none of the three.
    ''' </summary>
    Private Function RegHive(ByVal hKey As Integer) As RegistryKey
        Select Case hKey
            Case HKEY_CLASSES_ROOT : Return Registry.ClassesRoot
            Case HKEY_CURRENT_USER : Return Registry.CurrentUser
            Case HKEY_LOCAL_MACHINE : Return Registry.LocalMachine
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns value sValueName of key sKeyPath as text, or "" when the key or the value is not
    ''' there. pLogMissing True writes a missing value to the debug log; callers pass False where a
    ''' missing value is normal (a company without a stored ticket).
    ''' </summary>
    Public Function regQuery_A_Key(ByVal hKey As Integer, ByVal sKeyPath As String, ByVal sValueName As String,
                                   Optional ByVal pLogMissing As Boolean = True, Optional ByRef pOutReason As String = "") As String
        Dim oVal As Object = Nothing
        pOutReason = ""
        Try
            Using rk As RegistryKey = RegHive(hKey).OpenSubKey(sKeyPath.TrimEnd("\"c))
                If rk IsNot Nothing Then oVal = rk.GetValue(sValueName)
            End Using
        Catch ex As Exception
            pOutReason = "Reg Query Err=" & ex.Message
        End Try
        If oVal Is Nothing Then
            If pOutReason = "" Then pOutReason = "Not found " & sKeyPath & " " & sValueName
            If pLogMissing Then CommonM.fnDebug("Reg Query " & pOutReason, 5, False, True, True)
            Return ""
        End If
        Return CStr(oVal)
    End Function

    ''' <summary>
    ''' Writes value sValueName of key sKeyPath, creating the key when it is not there. pType 1 is
    ''' REG_SZ (text) and 4 is REG_DWORD; any other number stores text. Returns True when written.
    ''' </summary>
    Public Function regCreate_Key_Value(ByVal hKey As Integer, ByVal sKeyPath As String, ByVal sValueName As String,
                                        ByVal pData As Object, Optional ByVal pType As Integer = 1, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Try
            Using rk As RegistryKey = RegHive(hKey).CreateSubKey(sKeyPath.TrimEnd("\"c))
                If pType = 4 Then
                    rk.SetValue(sValueName, CInt(pData), RegistryValueKind.DWord)
                Else
                    rk.SetValue(sValueName, CStr(pData), RegistryValueKind.String)
                End If
            End Using
            Return True
        Catch ex As Exception
            pOutReason = "Reg Create Err=" & ex.Message & " " & sKeyPath & " " & sValueName
            CommonM.fnDebug(pOutReason, 5, False, True, True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' True when key sKeyPath exists in the hive.
    ''' </summary>
    Public Function regDoes_Key_Exist(ByVal hKey As Integer, ByVal sKeyPath As String) As Boolean
        Try
            Using rk As RegistryKey = RegHive(hKey).OpenSubKey(sKeyPath.TrimEnd("\"c))
                Return rk IsNot Nothing
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes value sValueName of key sKeyPath; the key stays. Returns True when the value is gone
    ''' afterwards, including when it was never there.
    ''' </summary>
    Public Function regDelete_Sub_Key(ByVal hKey As Integer, ByVal sKeyPath As String, ByVal sValueName As String) As Boolean
        Try
            Using rk As RegistryKey = RegHive(hKey).OpenSubKey(sKeyPath.TrimEnd("\"c), True)
                If rk IsNot Nothing Then rk.DeleteValue(sValueName, False)
            End Using
            Return True
        Catch ex As Exception
            CommonM.fnDebug("Reg Delete Value Err=" & ex.Message & " " & sKeyPath & " " & sValueName, 5, False, True, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes key sKeyName (a path below sParentPath) when it has no keys under it. Returns True
    ''' when it is gone afterwards, including when it was never there.
    ''' </summary>
    Public Function regDelete_A_Key(ByVal hKey As Integer, ByVal sParentPath As String, ByVal sKeyName As String) As Boolean
        Try
            Using rk As RegistryKey = RegHive(hKey).OpenSubKey(sParentPath.TrimEnd("\"c), True)
                If rk IsNot Nothing Then rk.DeleteSubKey(sKeyName.TrimEnd("\"c), False)
            End Using
            Return True
        Catch ex As Exception
            CommonM.fnDebug("Reg Delete Key Err=" & ex.Message & " " & sParentPath & " " & sKeyName, 5, False, True, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Answers like the Win32 call of that name: 0 when key sKeyPath exists, with phkResult set to
    ''' the hive's value (no key handle is needed here), 2 when it is missing, 6 for an unknown hive.
    ''' </summary>
    Public Function RegOpenKey(ByVal hKey As Integer, ByVal sKeyPath As String, ByRef phkResult As Integer) As Integer
        If RegHive(hKey) Is Nothing Then Return 6
        If Not regDoes_Key_Exist(hKey, sKeyPath) Then Return 2
        phkResult = hKey
        Return 0
    End Function

    ''' <summary>
    ''' Answers like the Win32 call of that name: deletes key sKeyPath when no keys are under it and
    ''' returns 0, or 2 when it is missing, 5 when it cannot be deleted.
    ''' </summary>
    Public Function RegDeleteKey(ByVal hKey As Integer, ByVal sKeyPath As String) As Integer
        If Not regDoes_Key_Exist(hKey, sKeyPath) Then Return 2
        Try
            RegHive(hKey).DeleteSubKey(sKeyPath.TrimEnd("\"c), True)
            Return 0
        Catch ex As Exception
            CommonM.fnDebug("Reg Delete Key Err=" & ex.Message & " " & sKeyPath, 5, False, True, True)
            Return 5
        End Try
    End Function
End Module
