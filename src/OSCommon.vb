Module OSCommon

    ''' <summary>
    ''' Set in this module only when MyTesting or MyComputer is on, and then to the same folder as
    ''' DordavioTeXEXEPath.
    ''' </summary>
    Public AppPath As String

    ''' <summary>
    ''' Server-mode flag, turned on by OSServerChecks from the settings file. Like the two flags
    ''' below it, it is never reset in this module, so a repeat call keeps the values left by the
    ''' first one.
    ''' </summary>
    Public SystemIsServerBol As Boolean
    ''' <summary>
    ''' True once a WF=folder line has set ProdPath; WFBaseParmThere does the same for a
    ''' WFBASE=folder line. OSServerChecks picks its server-mode folder layout from this pair.
    ''' </summary>
    Public WFParmThere As Boolean
    Public WFBaseParmThere As Boolean
    ''' <summary>
    ''' Holds the settings file split on CRLF, one entry per line, with empty entries for blank
    ''' lines.
    ''' </summary>
    Public SystemParmsAR() As String

    ''' <summary>
    ''' These mirror the Windows ShellExecute return codes: a return above SE_NoERR_IfOver (32)
    ''' means the launch worked, and a value at or below it is one of the errors listed.
    ''' </summary>
    Public Const SE_ERR_OutOfMemory As Short = 0
    Public Const SE_NoERR_IfOver As Short = 32
    Public Const SE_ERR_FNF As Short = 2
    Public Const SE_ERR_PNF As Short = 3
    Public Const SE_ERR_ACCESSDENIED As Short = 5
    Public Const SE_ERR_OOM As Short = 8
    Public Const SE_ERR_DLLNOTFOUND As Short = 32
    Public Const SE_ERR_SHARE As Short = 26
    Public Const SE_ERR_ASSOCINCOMPLETE As Short = 27
    Public Const SE_ERR_DDETIMEOUT As Short = 28
    Public Const SE_ERR_DDEFAIL As Short = 29
    Public Const SE_ERR_DDEBUSY As Short = 30
    Public Const SE_ERR_NOASSOC As Short = 31
    Public Const ERROR_BAD_FORMAT As Short = 11

    Public ModName As String
    Public OSCountry As String

    ''' <summary>
    ''' Every folder path built here ends with this separator, so later code appends names directly
    ''' without adding one.
    ''' </summary>
    Const BackSlash As String = "\"

    ''' <summary>
    ''' Predefined Win32 handle value for HKEY_LOCAL_MACHINE, passed to regQuery_A_Key for the
    ''' machine-wide Windows version values.
    ''' </summary>
    Const HKEY_LOCAL_MACHINE As Integer = -2147483646
    ''' <summary>
    ''' True on Vista and later; it moves the shared and public folders from the all-users profile
    ''' to the Public folder.
    ''' </summary>
    Public OsIsVista As Boolean
    ' Constants for funcs below
    Public LorveTorProgramData As String
    Public LorveTorProgramFiles As String
    Public LorveTorSharedPath As String
    Public LorveTorPublicDocumentsPath As String
    Public AppDataPath As String
    Public ProgramData As String
    Public LorveTorProdExePath As String
    Public SafePath As String
    Public ProgramFiles As String
    Public iniFFnInUserData As String
    Public LorveTorFolders As String
    Public UserAppData As String
    Public UserProfilePath As String
    Public CommonProgramFiles As String
    ''' <summary>
    ''' Most working folders (map, SQL, command, XML, data, CTL) are copies of this. DoEnviron
    ''' starts it at the shared product folder, and OSServerChecks may replace it from the settings
    ''' file.
    ''' </summary>
    Public ProdPath As String 'tax path when true '  where is this path when not true? local??
    Public UserProdPath As String
    Public UserLorveTorPath As String
    Public UserLorveTorAppData As String
    Public UserLorveTorProdPath As String
    Public OS As String
    Public LorveTorFolder As String
    Public AllUsersProfile As String
    Public LorveTorProdPath As String
    Public PublicPath As String
    Public LorveTorPublicPath As String
    Public SharedPath As String
    Public ProductSharedPath As String
    Public LorveTorProductProgramFiles As String
    Public LorveTorProductProgramData As String

    Public INIPath As String
    Public DataPath As String
    Public CMDPath As String
    Public MapPath As String
    Public SQLPath As String
    Public XMLPath As String
    Public CTLPath As String
    ''' <summary>
    ''' Left unset by DoEnviron; OSServerChecks fills it from a DF line or, in server mode, from
    ''' ProdPath.
    ''' </summary>
    Public DebugPath As String
    Public DLPath As String
    Public HomePath As String
    Public HomePathNoDrive As String
    Public SystemUserName As String
    Public HomeDrive As String
    Public UserDocumentsPath As String

    ''' <summary>
    ''' Log of "name=value" pairs gathered by DoEnviron. EnvironVarsNdx is the next free slot and,
    ''' after the final trim, also the index of the single empty slot at the end.
    ''' </summary>
    Public EnvironVarsAR() As String
    Public EnvironVarsNdx As Short

    Public ExePath As String  'these three same?

    Public osProductName As String
    Public RegisteredOwner As String
    Public RegisteredOrg As String
    Public OSCurrentVersion As String
    Public ComputerName As String
    Public IsVistaSupported As Boolean
    Public RootDrive As String
    Public WinDir As String

    ''' <summary>
    ''' Folder of the running executable, except in testing or own-computer runs, where it is forced
    ''' to the program-files install folder.
    ''' </summary>
    Public DordavioTeXEXEPath As String
    Public LorveTorWorkingPath As String
    Public LorveTorPath As String
    ''' <summary>
    ''' The signed-in user's short date pattern from the International settings.
    ''' </summary>
    Public RegistryDateFormat As String

    ''' <summary>
    ''' Builds every folder path in this module from environment variables, the registry and the
    ''' executable's folder, and records raw variable values in EnvironVarsAR. Returns True on
    ''' success; on any runtime error it shows a message and returns False, leaving the paths only
    ''' partly set. OSServerChecks reads SysFileObj, ProdPath, LorveTorProdExePath, UserProdPath and
    ''' SystemUserName, which only this function sets here, so this has to run first.
    ''' </summary>
    Public Function DoEnviron() As Boolean

        Dim Dos As Short
        Dim GoBack As String

        ' Any runtime error below jumps to the message at EarlyExit, skipping all remaining
        ' assignments.
        On Error GoTo EarlyExit
        EnvironVarsNdx = 0
        ' Room for 201 entries (0 to 200); eleven are used, and the array is trimmed at the end.
        ReDim EnvironVarsAR(EnvironVarsNdx + 200)

        ' Created once and shared; OSServerChecks opens the settings file through this object.
        If SysFileObj Is Nothing Then
            SysFileObj = CreateObject("Scripting.FileSystemObject")
        End If

        ' These four registry values are logged by EnvironWrites, and ProductName and
        ' CurrentVersion also decide OsIsVista below.
        RegisteredOwner = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "RegisteredOwner", True, Nothing)
        RegisteredOrg = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "RegisteredOrganization", True, Nothing)
        osProductName = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "ProductName", True, Nothing)
        OSCurrentVersion = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "CurrentVersion", True, Nothing)
        ' &H80000001 is the HKEY_CURRENT_USER handle, so this reads the signed-in user's format,
        ' not a machine-wide one.
        RegistryDateFormat = regQuery_A_Key(HKEY_CURRENT_USER, "Control Panel\International", "sShortDate", True, Nothing)
        ' Any one test sets the flag. Example: CurrentVersion "6.1" gives Val 6.1, which is at
        ' least 6, so the flag is set even if the product name matches nothing. "5.1" with an XP
        ' product name leaves it False. The flag is never cleared here.
        If InStr(UCase(osProductName), "VISTA") > 0 Or Left(osProductName, Len("Windows Server (R) 2008")) = "Windows Server (R) 2008" Or Val(OSCurrentVersion) >= 6 Or InStr(osProductName, "Windows 7") Then
            OsIsVista = True
        End If

        WinDir = Environ("windir") 'C:\WINNT on xp
        HomeDrive = Environ("HomeDrive")
        HomePathNoDrive = Environ("HomePath")
        ' HomeDrive "C:" and HomePath "\Users\bob" give "C:\Users\bob\".
        HomePath = HomeDrive & HomePathNoDrive & BackSlash
        RootDrive = Environ("SystemDrive")
        EnvironVarsAR(EnvironVarsNdx) = "SystemDrive=" & RootDrive
        EnvironVarsNdx += 1
        OS = Environ("OS")
        EnvironVarsAR(EnvironVarsNdx) = "OS=" & OS
        EnvironVarsNdx += 1
        ComputerName = Environ("COMPUTERNAME")

        GoBack = Environ("USEsssRPROFILE")

        UserProfilePath = Environ("USERPROFILE")
        EnvironVarsAR(EnvironVarsNdx) = "USERPROFILE=" & UserProfilePath
        EnvironVarsNdx += 1

        ' Each folder taken from the environment gets a trailing backslash so names can be
        ' appended; an empty value turns into just "\" by this rule.
        If Right(UserProfilePath, 1) <> BackSlash Then UserProfilePath = UserProfilePath & BackSlash

        AllUsersProfile = Environ("ALLUSERSPROFILE")
        EnvironVarsAR(EnvironVarsNdx) = "ALLUSERSPROFILE=" & AllUsersProfile
        EnvironVarsNdx += 1

        ' Unlike the folders above, an empty ALLUSERSPROFILE stays empty, which the SafePath
        ' choice below relies on.
        If AllUsersProfile <> "" Then
            AllUsersProfile = SlashAdd(AllUsersProfile)
        End If

        CommonProgramFiles = Environ("CommonProgramFiles")
        EnvironVarsAR(EnvironVarsNdx) = "CommonProgramFiles=" & CommonProgramFiles
        EnvironVarsNdx += 1
        If Right(CommonProgramFiles, 1) <> BackSlash Then CommonProgramFiles = CommonProgramFiles & BackSlash

        ProgramFiles = Environ("ProgramFiles")        'this value is wrong when the sys 32 bit and the user is 64 bit
        EnvironVarsAR(EnvironVarsNdx) = "ProgramFiles=" & ProgramFiles
        EnvironVarsNdx += 1

        If Right(ProgramFiles, 1) <> BackSlash Then ProgramFiles = ProgramFiles & BackSlash

        ' Built from the first ProgramFiles value, before the ProgramFiles(x86) override further
        ' down.
        LorveTorProgramFiles = ProgramFiles & "LorveTor" & BackSlash
        LorveTorProductProgramFiles = LorveTorProgramFiles & "IIFImporter2" & BackSlash
        ' In normal runs (neither MyTesting nor MyComputer), both program-files folders become the
        ' executable's own folder, so the settings file is first looked for next to the program.
        If Not MyTesting AndAlso Not MyComputer Then
            LorveTorProgramFiles = SlashAdd(My.Application.Info.DirectoryPath)
            LorveTorProductProgramFiles = SlashAdd(My.Application.Info.DirectoryPath)
        End If
        ProgramData = Environ("ProgramData") 'might be null if os not vista. try use programfiles?
        EnvironVarsAR(EnvironVarsNdx) = "ProgramData=" & ProgramData
        EnvironVarsNdx += 1
        ' With no ProgramData variable, the program-data folders fall back under Program Files,
        ' which already ends in a backslash.
        If ProgramData <> "" Then
            If Right(ProgramData, 1) <> BackSlash Then ProgramData = ProgramData & BackSlash
        Else
            ProgramData = ProgramFiles
        End If
        LorveTorProgramData = ProgramData & "LorveTor" & BackSlash
        LorveTorProductProgramData = LorveTorProgramData & "IIFImporter2" & BackSlash
        ' OSServerChecks puts this name in place of %username% in the settings file.
        SystemUserName = Environ("UserName")
        UserAppData = Environ("APPDATA")
        EnvironVarsAR(EnvironVarsNdx) = "AppData=" & UserAppData
        EnvironVarsNdx += 1
        If UserAppData <> "" Then
            If Right(UserAppData, 1) <> BackSlash Then UserAppData = UserAppData & BackSlash
        End If

        ' When set, the 32-bit Program Files folder replaces ProgramFiles for everything built
        ' after this point, including the testing DordavioTeXEXEPath. The LorveTor program-files folders
        ' above keep the earlier value.
        GoBack = Environ("ProgramFiles(x86)")
        EnvironVarsAR(EnvironVarsNdx) = "ProgramFiles(x86)=" & GoBack
        EnvironVarsNdx += 1
        If GoBack <> "" Then
            ProgramFiles = GoBack
        End If

        ' LOCALAPPDATA is only logged; GoBack is reused straight away.
        GoBack = Environ("LOCALAPPDATA")
        EnvironVarsAR(EnvironVarsNdx) = "LOCALAPPDATA=" & GoBack
        EnvironVarsNdx += 1
        GoBack = UserAppData
        If Len(GoBack) < 5 Then GoBack = AllUsersProfile

        ' SafePath is the all-users profile when there is one; otherwise it is worked out from the
        ' first two parts of the roaming AppData path.
        If AllUsersProfile <> "" Then
            SafePath = AllUsersProfile
        Else
            ' sAR and sarCnt are shared outside this function and are overwritten here;
            ' OSServerChecks reuses them for its key=value split.
            sAR = Split(UserAppData, BackSlash, -1, CompareMethod.Binary)
            sarCnt = UBound(sAR)
            If sarCnt > 0 Then
                ' Example: UserAppData "C:\Users\bob\AppData\Roaming\" splits into "C:", "Users"
                ' and so on, so GoBack becomes "C:\Users\" and SafePath "C:\Users\All Users\". If
                ' that folder is missing but "C:\Users\" exists, "C:\Users\Public\" is tried, and
                ' if that is missing too, SafePath is left empty.
                GoBack = sAR(0) & BackSlash & sAR(1) & BackSlash
                SafePath = sAR(0) & BackSlash & sAR(1) & BackSlash & "All Users" & BackSlash

                If Not My.Computer.FileSystem.DirectoryExists(SafePath) Then
                    If My.Computer.FileSystem.DirectoryExists(GoBack) Then
                        SafePath = sAR(0) & BackSlash & sAR(1) & BackSlash & "Public" & BackSlash
                        If Not My.Computer.FileSystem.DirectoryExists(SafePath) Then
                            SafePath = ""
                        End If
                    Else
                        'win8.1 - this folder is hidden and uac requires and admin to look
                        GoBack = sAR(0) & BackSlash & sAR(1) & BackSlash & "Default" & BackSlash
                        If My.Computer.FileSystem.DirectoryExists(GoBack) Then
                            SafePath = GoBack
                        End If
                    End If

                End If
            End If
        End If
        ' The ProgramFiles(x86) value arrives without a trailing backslash, so the separator is
        ' added again here.
        If Right(ProgramFiles, 1) <> BackSlash Then ProgramFiles = ProgramFiles & BackSlash
        PublicPath = Environ("Public")
        EnvironVarsAR(EnvironVarsNdx) = "Public=" & PublicPath
        EnvironVarsNdx += 1
        ' Without a Public variable, PublicPath takes SafePath, which may be empty.
        If PublicPath <> "" Then
            If Right(PublicPath, 1) <> BackSlash Then PublicPath = PublicPath & BackSlash
        Else
            PublicPath = SafePath
        End If
        ' Example: Public "C:\Users\Public\" gives "C:\Users\Public\Documents\LorveTor\" on Vista
        ' and later, and "C:\Users\Public\Application Data\LorveTor\" otherwise. Both public-path
        ' fields get the same value.
        If OsIsVista = True Then
            LorveTorPublicPath = PublicPath & "Documents" & BackSlash & "LorveTor" & BackSlash
            If retb = 7 Then End
            LorveTorPublicDocumentsPath = LorveTorPublicPath
        Else
            '=winxp  maybe
            LorveTorPublicPath = PublicPath & "Application Data" & BackSlash & "LorveTor" & BackSlash
            LorveTorPublicDocumentsPath = LorveTorPublicPath
            Dos = Dos
        End If

        DordavioTeXEXEPath = SlashAdd(My.Application.Info.DirectoryPath)
        ' Only these runs set AppPath here, so in other runs AppPath keeps whatever other code
        ' gave it.
        If MyTesting = True Or MyComputer = True Then
            DordavioTeXEXEPath = ProgramFiles & "LorveTor" & BackSlash & "IIFImporter2" & BackSlash
            AppPath = DordavioTeXEXEPath
        End If

        GoBack = LorveTorProgramFiles
        ' Example: AllUsersProfile "C:\ProgramData\" gives "C:\ProgramData\Documents\"; on Vista
        ' and later this is replaced by "C:\Users\Public\Documents\". If AllUsersProfile is empty,
        ' the result is the relative "Documents\".
        SharedPath = AllUsersProfile & "Documents" & BackSlash 'Still need this for some legacy files, but superceded by WF code
        'moving to shared if os is vista up
        If OsIsVista = True Then
            SharedPath = PublicPath & "Documents" & BackSlash
        End If
        LorveTorSharedPath = SharedPath & "LorveTor" & BackSlash
        ProductSharedPath = LorveTorSharedPath & "IIFImporter2" & BackSlash
        ' AppDataPath hangs off the public path, not the shared documents path, so the two can
        ' differ.
        AppDataPath = LorveTorPublicPath & "IIFImporter2" & BackSlash

        ' ProdPath starts as SharedPath\LorveTor\IIFImporter2\, and every working folder below
        ' copies it now. A later change to ProdPath, such as the ones OSServerChecks makes, does
        ' not reach these copies.
        ProdPath = ProductSharedPath
        Dos = Dos
        LorveTorWorkingPath = LorveTorSharedPath
        ProdPath = ProductSharedPath ' these two folders become shared

        MapPath = ProdPath
        SQLPath = ProdPath
        CMDPath = ProdPath
        XMLPath = ProdPath
        DataPath = ProdPath
        ' CTL files sit one level down, in a CTL subfolder of the product folder.
        CTLPath = ProdPath & "CTL" & BackSlash
        ' In normal runs this is the executable's folder, where OSServerChecks first looks for
        ' IIFImporter2.SYS.
        LorveTorProdExePath = LorveTorProductProgramFiles
        LorveTorProdPath = LorveTorSharedPath & "IIFImporter2" & BackSlash
        'AppDataPath supercedes UserLorveTorAppData

        UserDocumentsPath = UserProfilePath & "\My Documents" & BackSlash

        ' Per-user paths under the profile's My Documents and roaming AppData; in server mode
        ' OSServerChecks moves the working folders onto these.
        UserLorveTorPath = UserProfilePath & "My Documents" & BackSlash & "LorveTor" & BackSlash
        UserProdPath = UserLorveTorPath & "IIFImporter2" & BackSlash
        UserLorveTorAppData = UserAppData & "LorveTor" & BackSlash
        UserLorveTorProdPath = UserLorveTorAppData & "IIFImporter2" & BackSlash

        ' Trims the array to EnvironVarsNdx + 1 slots. With the eleven entries above, that is
        ' indices 0 to 11, with the last one empty.
        ReDim Preserve EnvironVarsAR(EnvironVarsNdx)

        DoEnviron = True

        Exit Function
' DoEnviron stays False here. The message carries the error number in decimal and hex plus the
' shared WhereAT marker.
EarlyExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do environ err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd & " " & WhereAT
        MsgBox(Msg)
    End Function

    ''' <summary>
    ''' Writes the computed folders, registry values and the whole process environment to the debug
    ''' log through fnDebug, always returning True. It only reads module fields, so it reports
    ''' meaningful values only after DoEnviron has run, and after OSServerChecks if that function's
    ''' folder changes should appear.
    ''' </summary>
    Public Function EnvironWrites() As Boolean
        Dim N As Short
        Dim MyVar As String
        Dim DataStr As String

        DataStr = "Environ Writes Start"
        ' The opening and closing entries pass different flag combinations to fnDebug than the
        ' body lines, which all share one set.
        fnDebug(DataStr, 5, False, True, False)

        DataStr = "Environ: ComputerName=" & ComputerName
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: RootDrive=" & RootDrive
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: UserName=" & SystemUserName
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: UserProfilePath=" & UserProfilePath
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: UserProfilePath=" & UserProfilePath
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: CommonProgramFiles=" & CommonProgramFiles
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: ProgramFiles=" & ProgramFiles
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: LorveTorProductProgramFiles=" & LorveTorProductProgramFiles
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: LorveTorProductProgramData=" & LorveTorProductProgramData
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: UserAppData=" & UserAppData
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: SafePath=" & SafePath
        fnDebug(DataStr, 5, True, False, False)


        DataStr = "Environ: PublicPath=" & PublicPath
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: LorveTorPublicPath=" & LorveTorPublicPath
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: LorveTorPublicDocumentsPath=" & LorveTorPublicDocumentsPath
        fnDebug(DataStr, 5, True, False, False)


        DataStr = "Environ: ProductSharedPath=" & ProductSharedPath
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: LorveTorProdExePath=" & LorveTorProdExePath
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: LorveTorProdPath=" & LorveTorProdPath
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: UserLorveTorPath=" & UserLorveTorPath
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: UserProdPath=" & UserProdPath
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: UserLorveTorProdPath=" & UserLorveTorProdPath
        fnDebug(DataStr, 5, True, False, False)


        DataStr = "Environ: RegistryDateFormat=" & RegistryDateFormat
        fnDebug(DataStr, 5, True, False, False)

        DataStr = "Environ: Sets"
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: RegisteredOwner=" & RegisteredOwner
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "Environ: RegisteredOrg=" & RegisteredOrg
        fnDebug(DataStr, 5, True, False, False)

        ' These two lines are written without the "Environ:" prefix the others carry.
        DataStr = "OSProductName=" & osProductName
        fnDebug(DataStr, 5, True, False, False)
        DataStr = "OSCurrentVersion=" & OSCurrentVersion
        fnDebug(DataStr, 5, True, False, False)

        'gets all the current environment vars
        On Error Resume Next
        ' Environ(N) returns the Nth "name=value" entry of the process environment and an empty
        ' string past the last one, so empty results are skipped and at most 255 entries are
        ' written.
        For N = 1 To 255

            MyVar = Environ(N)

            ' On Error Resume Next stays in force to the end of the function, so Err is read right
            ' after the call to spot a failure and end the loop.
            Ern = Err.Number
            Erd = Err.Description
            If (Ern = 0) Then
                If MyVar <> "" Then
                    fnDebug(MyVar, 5, True, False, False)
                End If
            Else
                Exit For
            End If
        Next

        DataStr = "Environ: Writes End"
        fnDebug(DataStr, 5, False, False, True)    'linefeed on last one

        EnvironWrites = True

    End Function

    ''' <summary>
    ''' Reads the optional IIFImporter2.SYS settings file and applies its key=value lines to turn on
    ''' server mode and to move the working (ProdPath), base (LorveTor) and debug folders. In server
    ''' mode it then settles the final working and debug folders according to which keys were given.
    ''' It depends on the paths and SysFileObj set by DoEnviron. Returns True when it reaches the
    ''' end or a NOSERVER line; on an error it fills pOutReason, asks whether to continue, ends the
    ''' program on No and returns False on Yes.
    ''' </summary>
    Public Function OSServerChecks(Optional ByRef pOutReason As String = "") As Boolean

        Dim LocalModName2 As String
        Dim LocalModName3 As String
        Dim LocalModName4 As String
        Dim LocalModName5 As String
        Dim LocalModName6 As String
        Dim InputStr As String
        Dim FileName As String = ""
        Dim tPth As String
        Dim Dos As Integer
        Dim sPar As Short
        Dim retstr As String
        Dim ts As Scripting.TextStream
        Dim iniPath As String

        On Error GoTo EarlyExit
        LocalModName2 = ""
        LocalModName3 = ""
        tPth = ""
        LocalModName4 = ""
        LocalModName5 = ""
        LocalModName6 = ""

        WhereAT = "OSSC, Enter "
        ' Refills the product name when DoEnviron has not run or the registry gave nothing.
        If osProductName = "" Then
            osProductName = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "ProductName", True, Nothing)
        End If

        'first try program path files which is waiting for install or we found it there
        FileName = LorveTorProdExePath & "IIFImporter2.SYS"

        ' The copy beside the executable wins; the one in ProdPath is read only when none is found
        ' there. With neither file, ts stays Nothing and no setting is applied.
        If My.Computer.FileSystem.FileExists(FileName) Then
            ' OpenAsTextStream(1, 0) opens the file for reading as ASCII text.
            ts = SysFileObj.GetFile(FileName).OpenAsTextStream(1, 0)
            InputStr = ts.ReadAll
            ts.Close()
        Else
            'second then non shared:
            FileName = ProdPath & "IIFImporter2.SYS"
            If My.Computer.FileSystem.FileExists(FileName) Then
                ts = SysFileObj.GetFile(FileName).OpenAsTextStream(1, 0)
                InputStr = ts.ReadAll
                ts.Close()
            End If
        End If

        ' ts is set only when a file was read, so it marks whether InputStr holds file text.
        If ts IsNot Nothing Then

            ts = Nothing

            WhereAT = "OSSC, not ts nothing "
            ' Only these three exact spellings of %username% are replaced by the Windows user
            ' name; other mixes of case stay as written.
            InputStr = Replace(InputStr, "%username%", SystemUserName)
            InputStr = Replace(InputStr, "%USERNAME%", SystemUserName)
            InputStr = Replace(InputStr, "%UserName%", SystemUserName)
            ' Lines must end with CRLF to be split. A file with bare LF endings becomes one entry,
            ' and a trailing CRLF yields a final empty entry that the loop skips.
            SystemParmsAR = Split(InputStr, vbCrLf, -1, CompareMethod.Binary)

            InputStr = Replace(InputStr, vbCrLf, "")
            InputStr = Replace(InputStr, vbCr, "")
            InputStr = Replace(InputStr, vbLf, "")

            ' Captured before any line is applied, so DF=[WF] always points at the working folder
            ' as it was on entry, not at one set by a WF or WFBASE line in the file.
            iniPath = ProdPath
            For sPar = 0 To UBound(SystemParmsAR)
                WhereAT = "OSSC, SysPtr=" & sPar
                If SystemParmsAR(sPar) <> "" Then
                    InputStr = SystemParmsAR(sPar)
                    ' Only the text before the first "=" and the text between the first and second
                    ' "=" are used, so a value that itself contains "=" is cut short. Keys and the
                    ' [USER] and [WF] markers are matched without regard to case.
                    sAR = Split(InputStr, "=", -1, CompareMethod.Binary)
                    sarCnt = UBound(sAR)
                    WhereAT = "OSSC, SysPtr=" & sPar & " Sar cnt=" & sarCnt & " " & InputStr  'this has to be server

                    ' Example: "WF=D:\Work" gives sAR ("WF", "D:\Work") and sarCnt 1; a bare
                    ' "SERVER" gives sarCnt 0 and is handled in the Else branch below.
                    If sarCnt > 0 Then    'some have 2 now
                        If UCase(sAR(0)) = "WF" Then
                            If UCase(sAR(1)) = "[USER]" Then
                                ' WF=[USER] only turns on server mode; the server block below then
                                ' places the working folder under the user's own My Documents.
                                SystemIsServerBol = True    'if given user folder, run as server
                            Else
                                ' The folder is accepted whether or not it exists.
                                ProdPath = SlashAdd(sAR(1)) 'user given folder
                                WFParmThere = True
                                If My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                                    Dos = Dos
                                End If
                            End If
                        ElseIf UCase(sAR(0)) = "WFBASE" Then
                            If UCase(sAR(1)) = "[USER]" Then
                                SystemIsServerBol = True    'if given user folder, run as server
                            Else
                                ' Example: WFBASE=D:\Work gives "D:\Work\LorveTor\" for
                                ' UserLorveTorPath and the shared folders, and
                                ' "D:\Work\LorveTor\IIFImporter2\" for ProdPath. LorveTorProdPath
                                ' gets the LorveTor folder here and is set to ProdPath later only
                                ' in server mode.
                                UserLorveTorPath = SlashAdd(sAR(1)) & "LorveTor" & BackSlash
                                LorveTorFolder = UserLorveTorPath
                                LorveTorSharedPath = LorveTorFolder
                                ProductSharedPath = LorveTorFolder & "IIFImporter2" & BackSlash
                                LorveTorProdPath = UserLorveTorPath
                                ProdPath = LorveTorFolder & "IIFImporter2" & BackSlash

                                WFBaseParmThere = True
                                If My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                                    fnDebug("New Working exists=" & sAR(1), 5, False, True, True)
                                End If
                            End If
                        ElseIf UCase(sAR(0)) = "SERVER" Then    'ini changes
                            ' Clearing ProdPath and DebugPath lets the server block fill them with
                            ' defaults. Line order matters: a WF line before SERVER is wiped here
                            ' but WFParmThere stays True, so ProdPath then falls back to
                            ' UserProdPath, while a WF line after SERVER keeps its folder.
                            SystemIsServerBol = True
                            ProdPath = ""
                            DebugPath = ""
                            TheDebugFFN = ""
                        ElseIf UCase(sAR(0)) = "NOSERVER" Then
                            ' Jumps past the server block as well as the remaining lines, so
                            ' folders set by earlier lines stay as they are and the function still
                            ' returns True.
                            GoTo TestExitPoint 'ignore anything after Noserver
                        ElseIf UCase(sAR(0)) = "DF" Then
                            ' DF=[WF] sends debug output to the working folder captured on entry.
                            ' Any other value must be an existing folder; a missing one only
                            ' produces a message and leaves DebugPath unchanged.
                            If UCase(sAR(1)) = "[WF]" Then
                                If My.Computer.FileSystem.DirectoryExists(iniPath) Then
                                    DebugPath = iniPath 'user given folder
                                Else
                                    MsgBox("New Debug folder does not exist=" & sAR(1) & " " & iniPath)
                                End If
                            Else
                                If My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                                    DebugPath = SlashAdd(sAR(1)) 'user given folder
                                Else
                                    MsgBox("New Debug folder does not exist=" & sAR(1))
                                End If
                            End If
                        Else
                            Dos = Dos
                        End If
                    Else
                        ' A line without "=" only turns on server mode and, unlike SERVER=value,
                        ' keeps ProdPath and DebugPath.
                        If UCase(sAR(0)) = "SERVER" Then    'ext. ie, onpremises server
                            SystemIsServerBol = True
                        ElseIf UCase(sAR(0)) = "NOSERVER" Then
                            GoTo TestExitPoint 'ignore anything after Noserver
                        End If
                    End If

                End If

            Next
        End If

        WhereAT = "OSSC, Next Step "
        If SystemIsServerBol = False Then
            If InStr(UCase(osProductName), "SERVER") > 0 Then
            End If
        End If

        ' Server-mode layout. With neither WF nor WFBASE, the shared and working folders move to
        ' the per-user My Documents paths and debug output goes to the working folder. With just
        ' one of them, the working folder from the file is kept and only empty folders are filled.
        ' With both, the user is asked: No ends the program, and Yes keeps the folders as set.
        If SystemIsServerBol = True Then    'ini changes
            If Not My.Computer.FileSystem.DirectoryExists(UserProdPath) Then
                'chk if os if server folders exist
                'if not, make them
            End If

            If WFParmThere = False And WFBaseParmThere = False Then
                UserLorveTorPath = SlashAdd(UserLorveTorPath)
                LorveTorFolder = UserLorveTorPath
                LorveTorSharedPath = UserLorveTorPath
                ProductSharedPath = LorveTorSharedPath & "IIFImporter2" & BackSlash
                ' Example: UserProfilePath "C:\Users\bob\" gives ProdPath "C:\Users\bob\My
                ' Documents\LorveTor\IIFImporter2\".
                ProdPath = SlashAdd(UserProdPath)
                DebugPath = ProdPath
            ElseIf WFParmThere = True And WFBaseParmThere = False Then
                UserLorveTorPath = SlashAdd(UserLorveTorPath)
                LorveTorFolder = UserLorveTorPath
                LorveTorSharedPath = UserLorveTorPath
                ProductSharedPath = LorveTorSharedPath & "IIFImporter2" & BackSlash
                If ProdPath = "" Then ProdPath = SlashAdd(UserProdPath)
                If DebugPath = "" Then DebugPath = ProdPath

            ElseIf WFBaseParmThere = True And WFParmThere = False Then
                UserLorveTorPath = SlashAdd(UserLorveTorPath)
                LorveTorFolder = UserLorveTorPath
                LorveTorSharedPath = UserLorveTorPath
                ProductSharedPath = LorveTorSharedPath & "IIFImporter2" & BackSlash
                If ProdPath = "" Then ProdPath = SlashAdd(UserProdPath)
                If DebugPath = "" Then DebugPath = ProdPath
            Else
                retb = MsgBox("OSC, invalid WF. Continue?", MsgBoxStyle.YesNo)
                If retb <> MsgBoxResult.Yes Then End
            End If
            ' LorveTorProdPath and AntiPirFilePath follow the final working folder only in server
            ' mode.
            LorveTorProdPath = ProdPath
            AntiPirFilePath = ProdPath
        End If

        WhereAT = "OSSC, end "

TestExitPoint:

        WhereAT = "OSSC, exit True "
        OSServerChecks = True

ExitPoint:
        Exit Function
EarlyExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "OS Server Checks  Err=" & Ern & " " & Erd
        ' In testing runs, execution breaks into the debugger and Resume retries the failing
        ' statement.
        If MyTesting = True Then
            Stop
            Resume
        End If
        pOutReason = Msg

        retb = MsgBox(Msg & " " & TheFFN & " " & WhereAT & vbCrLf & vbCrLf & "Yes to continue, No to terminate", MsgBoxStyle.YesNo)
        If retb = MsgBoxResult.No Then End
        If ts IsNot Nothing Then ts.Close()
        ' Resuming at ExitPoint skips the True assignment, so after a continued error the function
        ' returns False with whatever paths had been set.
        Resume ExitPoint

    End Function


    ''' <summary>
    ''' Applies the same settings file and keys as OSServerChecks, with these differences in its own
    ''' code. A WFBASE folder that does not exist prompts the user, and its paths are taken only on
    ''' Yes. SERVER clears ProdPath and DebugPath but not TheDebugFFN, WFBASE leaves LorveTorProdPath
    ''' alone, and the server block does not set AntiPirFilePath. Returns True at the end or on
    ''' NOSERVER, and False after a continued error.
    ''' </summary>
    Public Function OSServerChecksOld(Optional ByRef pOutReason As String = "") As Boolean

        Dim LocalModName2 As String
        Dim LocalModName3 As String
        Dim LocalModName4 As String
        Dim LocalModName5 As String
        Dim LocalModName6 As String
        Dim InputStr As String
        Dim FileName As String
        Dim tPth As String
        Dim Dos As Integer
        Dim sPar As Short
        Dim retstr As String
        Dim ts As Scripting.TextStream
        Dim iniPath As String

        On Error GoTo EarlyExit
        LocalModName2 = ""
        LocalModName3 = ""
        tPth = ""
        LocalModName4 = ""
        LocalModName5 = ""
        LocalModName6 = ""

        WhereAT = "OSSC, Enter "
        If osProductName = "" Then
            osProductName = regQuery_A_Key(HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows NT\CurrentVersion\", "ProductName", True, Nothing)
        End If

        'first try program path files which is waiting for install or we found it there
        FileName = LorveTorProdExePath & "IIFImporter2.SYS"

        If MyTesting = True Then
        End If

        If My.Computer.FileSystem.FileExists(FileName) Then
            ts = SysFileObj.GetFile(FileName).OpenAsTextStream(1, 0)
            InputStr = ts.ReadAll
            ts.Close()
        Else
            'second then non shared:
            FileName = ProdPath & "IIFImporter2.SYS"
            If My.Computer.FileSystem.FileExists(FileName) Then
                ts = SysFileObj.GetFile(FileName).OpenAsTextStream(1, 0)
                InputStr = ts.ReadAll
                ts.Close()
            End If
        End If

        If ts IsNot Nothing Then

            ts = Nothing

            WhereAT = "OSSC, not ts nothing "
            InputStr = Replace(InputStr, "%username%", SystemUserName)
            InputStr = Replace(InputStr, "%USERNAME%", SystemUserName)
            InputStr = Replace(InputStr, "%UserName%", SystemUserName)
            SystemParmsAR = Split(InputStr, vbCrLf, -1, CompareMethod.Binary)

            InputStr = Replace(InputStr, vbCrLf, "")
            InputStr = Replace(InputStr, vbCr, "")
            InputStr = Replace(InputStr, vbLf, "")

            iniPath = ProdPath
            For sPar = 0 To UBound(SystemParmsAR)
                WhereAT = "OSSC, SysPtr=" & sPar
                If SystemParmsAR(sPar) <> "" Then
                    InputStr = SystemParmsAR(sPar)
                    sAR = Split(InputStr, "=", -1, CompareMethod.Binary)
                    sarCnt = UBound(sAR)
                    WhereAT = "OSSC, SysPtr=" & sPar & " Sar cnt=" & sarCnt & " " & InputStr  'this has to be server

                    If sarCnt > 0 Then    'some have 2 now
                        If UCase(sAR(0)) = "WF" Then
                            If UCase(sAR(1)) = "[USER]" Then
                                SystemIsServerBol = True    'if given user folder, run as server
                            Else
                                ' Both branches set the same values, so a WF folder is taken
                                ' whether or not it exists.
                                If My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                                    ProdPath = SlashAdd(sAR(1)) 'user given folder
                                    WFParmThere = True
                                Else
                                    ProdPath = SlashAdd(sAR(1)) 'user given folder
                                    WFParmThere = True
                                End If
                            End If
                        ElseIf UCase(sAR(0)) = "WFBASE" Then
                            If UCase(sAR(1)) = "[USER]" Then
                                SystemIsServerBol = True    'if given user folder, run as server
                            Else
                                If My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                                    UserLorveTorPath = SlashAdd(sAR(1)) & "LorveTor" & BackSlash
                                    LorveTorFolder = UserLorveTorPath
                                    LorveTorSharedPath = LorveTorFolder
                                    ProductSharedPath = LorveTorFolder & "IIFImporter2" & BackSlash
                                    ProdPath = LorveTorFolder & "IIFImporter2" & BackSlash

                                    WFBaseParmThere = True
                                Else
                                    ' On Yes only the path fields change; no folder is created
                                    ' here. On No the line is ignored and WFBaseParmThere stays as
                                    ' it was.
                                    retb = MsgBox("New Working folder does not exist=" & sAR(1) & " Create it?", MsgBoxStyle.YesNo)
                                    If retb = MsgBoxResult.Yes Then
                                        UserLorveTorPath = SlashAdd(sAR(1)) & "LorveTor" & BackSlash 'user given folder
                                        LorveTorFolder = UserLorveTorPath
                                        LorveTorSharedPath = LorveTorFolder
                                        ProductSharedPath = LorveTorFolder & "IIFImporter2" & BackSlash
                                        ProdPath = LorveTorFolder & "IIFImporter2" & BackSlash

                                        WFBaseParmThere = True
                                    End If
                                End If
                            End If
                        ElseIf UCase(sAR(0)) = "SERVER" Then    'ini changes
                            ' TheDebugFFN is kept here, unlike SERVER in OSServerChecks.
                            SystemIsServerBol = True
                            ProdPath = ""
                            DebugPath = ""
                        ElseIf UCase(sAR(0)) = "NOSERVER" Then
                            GoTo TestExitPoint 'ignore anything after Noserver
                        ElseIf UCase(sAR(0)) = "DF" Then
                            If UCase(sAR(1)) = "[WF]" Then
                                If My.Computer.FileSystem.DirectoryExists(iniPath) Then
                                    DebugPath = iniPath 'user given folder
                                Else
                                    MsgBox("New Debug folder does not exist=" & sAR(1) & " " & iniPath)
                                End If
                            Else
                                If My.Computer.FileSystem.DirectoryExists(sAR(1)) Then
                                    DebugPath = SlashAdd(sAR(1)) 'user given folder
                                Else
                                    MsgBox("New Debug folder does not exist=" & sAR(1))
                                End If
                            End If
                        Else
                            Dos = Dos
                        End If
                    Else
                        If UCase(sAR(0)) = "SERVER" Then    'ext. ie, onpremises server
                            SystemIsServerBol = True
                        ElseIf UCase(sAR(0)) = "NOSERVER" Then
                            GoTo TestExitPoint 'ignore anything after Noserver
                        End If
                    End If

                End If

            Next
        End If

        WhereAT = "OSSC, Next Step "
        If SystemIsServerBol = False Then
            If InStr(UCase(osProductName), "SERVER") > 0 Then
            End If
        End If

        If SystemIsServerBol = True Then    'ini changes
            If Not My.Computer.FileSystem.DirectoryExists(UserProdPath) Then
                'chk if os if server folders exist
                'if not, make them
            End If

            If WFParmThere = False And WFBaseParmThere = False Then
                UserLorveTorPath = SlashAdd(UserLorveTorPath)
                LorveTorFolder = UserLorveTorPath
                LorveTorSharedPath = UserLorveTorPath
                ProductSharedPath = LorveTorSharedPath & "IIFImporter2" & BackSlash
                ProdPath = SlashAdd(UserProdPath)
                DebugPath = ProdPath

            ElseIf WFParmThere = True And WFBaseParmThere = False Then
                UserLorveTorPath = SlashAdd(UserLorveTorPath)
                LorveTorFolder = UserLorveTorPath
                LorveTorSharedPath = UserLorveTorPath
                ProductSharedPath = LorveTorSharedPath & "IIFImporter2" & BackSlash
                'form opens as set in ini
                If ProdPath = "" Then ProdPath = SlashAdd(UserProdPath)
                If DebugPath = "" Then DebugPath = ProdPath

            ElseIf WFBaseParmThere = True And WFParmThere = False Then

                UserLorveTorPath = SlashAdd(UserLorveTorPath)
                LorveTorFolder = UserLorveTorPath
                LorveTorSharedPath = UserLorveTorPath
                ProductSharedPath = LorveTorSharedPath & "IIFImporter2" & BackSlash
                'form opens as set in ini
                If ProdPath = "" Then ProdPath = SlashAdd(UserProdPath)
                If DebugPath = "" Then DebugPath = ProdPath

            Else
                retb = MsgBox("OSC, invalid WF. Continue?", MsgBoxStyle.YesNo)
                If retb <> MsgBoxResult.Yes Then End
            End If
            ' Only LorveTorProdPath follows the final working folder here; AntiPirFilePath is left
            ' as it was.
            LorveTorProdPath = ProdPath
        End If

        WhereAT = "OSSC, end "

TestExitPoint:

        WhereAT = "OSSC, exit True "
        OSServerChecksOld = True

ExitPoint:
        Exit Function
EarlyExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "OS Server Checks  Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        pOutReason = Msg

        retb = MsgBox(Msg & " " & TheFFN & " " & WhereAT & vbCrLf & vbCrLf & "Yes to continue, No to terminate", MsgBoxStyle.YesNo)
        If retb = MsgBoxResult.No Then End
        If ts IsNot Nothing Then ts.Close()
        Resume ExitPoint

    End Function

    ''' <summary>
    ''' Checks whether pS begins with pFnd, comparing upper-cased copies when pIgnoreCase is True
    ''' (the default). Example: StartsWith("WFBase=D:\", "wf") compares "WFBASE=D:\" with "WF" and
    ''' returns True. An empty pFnd with a non-empty pS gives True, as String.StartsWith does.
    ''' </summary>
    Public Function StartsWith(ByVal pS As String, ByVal pFnd As String, Optional ByVal pIgnoreCase As Boolean = True) As Boolean
        Dim workstr As String = pFnd
        Dim workvar1 As String = pS
        If pIgnoreCase Then
            pFnd = UCase(pFnd)
            workvar1 = UCase(pS)
        End If

        ' Tested on the original pS after the upper-casing. In VB, Nothing compares equal to "",
        ' so an empty or Nothing pS returns False here.
        If pS = "" Then
            StartsWith = False
            Exit Function
        End If
        ' String.StartsWith with a single string argument compares using the current culture.
        StartsWith = workvar1.StartsWith(pFnd)

    End Function

    ''' <summary>
    ''' Same rules as StartsWith, testing the end instead. Example: EndsWith("Setup.SYS", ".sys")
    ''' compares "SETUP.SYS" with ".SYS" and returns True; an empty or Nothing pS gives False.
    ''' </summary>
    Public Function EndsWith(ByVal pS As String, ByVal pFnd As String, Optional ByVal pIgnoreCase As Boolean = True) As Boolean
        Dim workstr As String = pFnd
        Dim workvar1 As String = pS
        If pIgnoreCase Then
            pFnd = UCase(pFnd)
            workvar1 = UCase(pS)
        End If

        If pS = "" Then
            EndsWith = False
            Exit Function
        End If
        EndsWith = workvar1.EndsWith(pFnd)

    End Function


End Module
