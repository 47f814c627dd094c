' Guards a product install with a trial or licence marker. DoAntiPiracy picks a folder and reads
' an optional registry "Control" copy of the key. If neither the marker file nor that copy exists,
' SetUpKey builds a 62-character key from today's date, weekday digit, product ID, trial flag,
' trial periods and level, and CreateAPFileReg shifts it and writes it, plus encoded customer
' lines, to a hidden read-only file. Otherwise CheckAPFile reads the file, compares it with the
' registry copy, and passes it to CheckAPData, which unshifts it, pulls the fields back out and
' turns the file's creation date into days left, returned as a coded integer. Module-level state
' carries data between these steps: sKey62NotCoded, sKey62Coded, sProductDayKey, FileObj,
' dtFileCreateDate and the NoEncode arrays. The key helpers must therefore run in that order
' within a session. Separate helpers save registration details, check the Windows registered
' organization against a deny list, and show the licence text.
Option Strict Off
Option Explicit On
Imports System.IO.IsolatedStorage
Imports System.Reflection
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module SecurityIncludeM
     Private Const DoRegistry As Boolean = False

    ' outsource locations on their internet at their IP addresses
    ' and invalid company names
    Public Const BadRegisteredOrg As String = "Microsoft,Microsoft Corporation,Dell," &
                                                "HP,Hewlett-Packard,Hewlett-Packard Company," &
                                                "Gateway,Toshiba,Rackspace*,GoDaddy*,user"
    ''' <summary>
    ''' Filled on first use by IsWindowsRegOwnerGood, which splits BadRegisteredOrg on commas;
    ''' entries ending in "*" act as Like patterns there.
    ''' </summary>
    Public BadRegisteredOrgAR() As String
    ''' <summary>
    ''' DoAntiPiracy reallocates this to 11 empty slots (indices 0 to 10) on every call.
    ''' </summary>
    Public AntiPCustAR() As String

    Private Const Asc1 As Short = 1

    ''' <summary>
    ''' Pool of filler characters; EncodeCust picks randomly from it to pad each 128-character
    ''' customer record.
    ''' </summary>
    Private Const CustAlfa As String =
    "ZYXWVUTSRQPONMLKJIHGFEDCBA9876543210abcdefghijklmnopqrstuvwxyz()_+`-+[{]};:',./*~!@#$%"
    ''' <summary>
    ''' Start position of the two-digit length field inside a 128-character customer record, so the
    ''' length occupies positions 122 and 123.
    ''' </summary>
    Private Const LenLoc As Short = 122
    ''' <summary>
    ''' SetUpKey draws random filler only from the first 36 characters, digits and upper-case
    ''' letters, because it uses Int(36 * Rnd() + 1).
    ''' </summary>
    Const AlfaNum As String =
    "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"
    ''' <summary>
    ''' Positions in the 62-character key that DeCode leaves unshifted, and the characters
    ''' CreateAPFileReg and CheckAPData put back at them after a shift. SetUpKey sets these per key;
    ''' CheckAPFile supplies defaults when NoEncNdx is still zero.
    ''' </summary>
    Private NoEncodeOffSetsAR As Integer()
    Private NoEncodeValuesAR() As String
    ''' <summary>
    ''' Count of NoEncode entries in use; loops over the two arrays run from 0 to NoEncNdx - 1.
    ''' </summary>
    Private NoEncNdx As Short

    ''' <summary>
    ''' CodeKey62To34 maps a character with code c to RevAlfa position c - 48 + 1, and DeCode34 maps
    ''' position p back to Chr(p - 1 + 48). For example "0" (48) goes to position 1, "Z", and back
    ''' again.
    ''' </summary>
    Const RevAlfa As String =
       "ZYXWVUTSRQPONMLKJIHGFEDCBA*~!@#$%9876543210()_+`-+[{]};:',./abcdefghijklmnopqrstuvwxyz"
    Const jTrial As String = "T"
    ''' <summary>
    ''' Key positions are written as offset + 2 + 1, so the version digit sits at position 5 and the
    ''' day digit at position 7. DeCode uses the raw values 2 and 4 only for 16-character strings.
    ''' </summary>
    Const iKey16VerOffset As Short = 2
    Const iKey16DayOffSet As Short = 4
    ''' <summary>
    ''' As offset + 3, these give the 62-key layout used by SetUpKey and CheckAPData: J2 at 6, J3 at
    ''' 9, trial periods at 10, product chars at 8, 15, 12 and 16, Y1 at 13, J1 at 14, Y2 at 17,
    ''' level at 18, trial flag at 19, flag at 20, a fixed "0" at 21, extra product chars from 22,
    ''' and 27 for the max-users field.
    ''' </summary>
    Const skoJ1 As Short = 11
    Const skoJ2 As Short = 3
    Const skoJ3 As Short = 6
    Const skoP1 As Short = 9
    Const skoP2 As Short = 12
    Const skoP3 As Short = 9
    Const skoP4 As Short = 13
    Const skoTP As Short = 7
    Const skoPV As Short = 15
    Const skoY1 As Short = 10
    Const skoY2 As Short = 14
    Const skoCN01 As Short = 20
    Const skoCN02 As Short = 18
    Const skoCN03 As Short = 21
    Const skoCN04 As Short = 17
    Const skoCN05 As Short = 26
    Const skoCN06 As Short = 23
    Const skoCN07 As Short = 25
    Const skoCN08 As Short = 19
    Const skoCN09 As Short = 22
    Const skoCN10 As Short = 24
    Public Const SkeyStart As Short = 3
    Const SupportEmail As String = "support@LorveTor.example"
    Const SalesEmail As String = "sales@LorveTor.example"
    Const ContactSupport As String = "contact LorveTor Support " & SupportEmail
    Const ContactSales As String = "contact LorveTor Sales " & SalesEmail
    ''' <summary>
    ''' Chosen in DoAntiPiracy: the user application-data folder on servers, SafePath on Vista when
    ''' it is set, otherwise SafePath.
    ''' </summary>
    Public AntiPirFilePath As String
    Private Const faREADONLYcon As Short = &H1s
    Private Const faHIDDENcon As Short = &H2s
    Private Const faSYSTEMcon As Short = &H4s
    Private Const faARCHIVEcon As Short = &H20s
    Private Const faNORMALcon As Short = &H80s

    ''' <summary>
    ''' Marker file name is folder + this prefix + lower-case product ID + ".sys"; for product
    ''' "SCI0" that ends in "MSqbSystek" &amp; "sci0.sys".
    ''' </summary>
    Public Const AntiPirFilePrefix As String = "MSqbSystek"
    Public Const AntiPirFileExt As String = "sys"
    Public AntiPirFileFPrefix As String
    Private AntiPirFFN As String

    ''' <summary>
    ''' Set by CreateAPFileReg and CheckAPFile; CheckAPFile reads its creation date, so it must
    ''' refer to the marker file before CheckAPData computes elapsed days.
    ''' </summary>
    Dim FileObj As Scripting.File
    ''' <summary>
    ''' Product IDs passed as pProdID are four characters; SetUpKey writes their characters into
    ''' fixed key positions.
    ''' </summary>
    Private Const ProdIDASCI As String = "SCI0"
    Private Const ProdIDIIF As String = "IIF0"
    Private Const ProdIDMB As String = "MRB0"
    Private Const ProdIDCalcIt As String = "CAL0"
    ''' <summary>
    ''' Joined to CTLPath by both DoSaveRegistrationInfo versions to form the registration file
    ''' path.
    ''' </summary>
    Public ActRegFn As String = "ActReg.dat"
    ''' <summary>
    ''' Both start as 62 spaces. SetUpKey fills sKey62NotCoded character by character over its
    ''' current length, so that length decides the key length; CreateAPFileReg stores the shifted
    ''' form in sKey62Coded.
    ''' </summary>
    Public sKey62Coded As String = Space(62)
    Public sKey62NotCoded As String = Space(62)
    ''' <summary>
    ''' CheckAPData copies Len(pOutSkey26) characters from key position 4, so these 26 spaces make
    ''' it copy positions 4 to 29.
    ''' </summary>
    Public xSkey16NotUsedNow26 As String = Space(26)
    Public xTrial As String = Space(1)
    Public xVer As String = Space(1)
    Public xDay As String = Space(1)
    Public xJJJ As String = Space(3)
    Public xYY As String = Space(2)
    ''' <summary>
    ''' Six characters wide, so CheckAPData fills positions 5 and 6 with the extra product
    ''' characters from key positions 23 and 22.
    ''' </summary>
    Public xProdID4 As String = Space(6)
    Public xPV As String = Space(1)
    Public xSkey62NotCoded As String = Space(62)
    Public xSKey62Coded As String = Space(62)
    Public xTP As String = Space(1)

    Private sCountry As String
    Private sLongDate As String
    Public gblRegistryCountry As String
    Public sRegistryShortDate As String
    Public gblRegistryShortDate As String
    ''' <summary>
    ''' Set by CheckAPFile from the marker file's creation date; CheckAPData subtracts it from today
    ''' to get the days used.
    ''' </summary>
    Private dtFileCreateDate As Date
    Private UseTodaysDate As Date
    Private sKeyDate As Date
    Private sFileCreateDate As String
    ''' <summary>
    ''' Registry copy of the key with its first character dropped. It stays empty when no registry
    ''' value is read, which DoAntiPiracy and CheckAPFile treat as no registry record.
    ''' </summary>
    Private sRegKey As String = ""

    Public sDD As String
    Public sMM As String
    Public sYY As String
    Public sY1
    Public sD1
    Public sM1
    Public sM2
    Public sD2
    Public sY2
    Public sJ2
    Public sJ1
    Public sJ3
    Private sPv As String
    Private sTrial As String
    Private tDate As Date
    Public Key34NotCoded As String
    Public Key34Coded As String

    Public ProdKey26 As String = Space(26)

    Dim DtCreated As Date
    Dim DtModified As Date
    ''' <summary>
    ''' Receives days left from CheckAPData through DoAntiPiracy's call to CheckAPFile.
    ''' </summary>
    Public iDaysLeft As Short

    ''' <summary>
    ''' Weekday digit chosen by SetUpKey and used by CreateAPFileReg as the DoEncode shift. Position
    ''' 7 keeps it unshifted in the file so CheckAPData can read it back as the DeCode shift.
    ''' </summary>
    Dim sProductDayKey As String = Space(1)
    Dim sKey As String = Space(62)
    Dim tsObj As Scripting.TextStream
    Private EKey34 As String

    Public Const AscA As Short = 65
    Public Const Asc0 As Short = 48

    Public sRegistrationCode As String
    Public bLicenseAccepted As Boolean

    ''' <summary>
    ''' Negative status codes returned by CheckAPFile and CheckAPData in place of a trial or licence
    ''' code.
    ''' </summary>
    Private Const ErrAPNoFile As Short = -9998
    Private Const ErrAPOther As Short = -9997
    Private Const ErrAPNoReg As Short = -9995
    Private Const ErrAPRegNE As Short = -9994
    Private Const ErrAPBadTrial As Short = -9992
    Private Const ErrAPBadDates As Short = -9991
    Private Const ErrTrialExpired As Short = -9999
    Private Const ErrApLow As Integer = -99993
    Private Const ErrApHi As Short = -9900

    ''' <summary>
    ''' Builds pOutKey from pFrontPad pad characters, pKey and pBackPad pad characters. Each of the
    ''' first Len(pKey) characters of that string is then replaced by the matching pKey character's
    ''' code plus pShift. Returns True on success.
    ''' </summary>
    Private Function EnCodeAsc(ByRef pKey As String,
                             ByRef pShift As Short,
                             ByRef pOutKey As String,
                             Optional ByRef pFrontPad As Short = 0,
                             Optional ByRef pBackPad As Short = 0) As Boolean

        Dim i
        Dim X
        Dim y
        Dim by
        Dim Ic
        Dim chc As String
        Dim wAscI
        Dim wNewChr
        On Error GoTo EriTrap
        Dim Alfa
        Dim RevChr
        Dim t50

        Alfa = ""
        For i = 1 To pFrontPad
            t50 = Int(Len(AlfaNum) * 36 + 1)
            RevChr = Mid(RevAlfa, t50, 1)
            Alfa = Alfa & RevChr
        Next i

        Alfa = Alfa & pKey
        For i = 1 To Len(pKey)
            ' A shifted code outside the range Chr accepts raises an error and goes to the error
            ' trap.
            wAscI = Asc(Mid(pKey, CInt(i), Asc1)) + pShift
            Dim sSS As String = Alfa
            Mid(sSS, CInt(i), Asc1) = Chr(CInt(wAscI))
            Alfa = sSS
        Next
        For i = 1 To pBackPad
            t50 = Int(Len(AlfaNum) * 36 + 1)
            RevChr = Mid(RevAlfa, t50, 1)
            Alfa = Alfa & RevChr
        Next i


        pOutKey = Alfa

        Return True
' Error path: in test mode it stops and retries the failing line; otherwise it reports through
' DoErrorsNoReturn, and the function then returns its default False.
EriTrap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AP ENA err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Function

    ''' <summary>
    ''' Turns a 62-character key into 34 characters. The first character is taken as a type;
    ''' characters 2 to 21 plus "C" are each mapped through RevAlfa. The result is padded with
    ''' random characters to length 34.
    ''' </summary>
    Public Function CodeKey62To34(ByRef pKey62Coded, ByRef pOutKey34) As Boolean

        Dim i, xyz
        Dim wAscI
        Dim wNewChr
        On Error GoTo EriTrap
        Dim Alfa
        Dim RevChr
        Dim t50
        Dim sKey30NotCoded As String

        Dim pType As String = Left(pKey62Coded, 1)
        ' Takes 20 characters from position 2 and appends "C". A full-length key therefore gives
        ' 21 mapped characters and 13 random pad characters.
        Dim sKeyRaw As String = Mid(pKey62Coded, 2, 17 + 3) & "C"
        Alfa = ""
        For i = 1 To Len(sKeyRaw)
            xyz = Asc(Mid(sKeyRaw, CInt(i), Asc1))
            ' Converts a character code to a 1-based RevAlfa position, so "0" gives 1 and "9"
            ' gives 10. Characters below "0" give a position of zero or less, and Mid then raises
            ' an error into the trap.
            xyz = xyz - Asc0 + 1
            Alfa = Alfa & Mid(RevAlfa, CInt(xyz), Asc1)
        Next

        Dim pKey34NotCoded = Alfa
        Dim iLen = Len(pKey34NotCoded)
        Randomize()
        For i = 1 To 34 - iLen
            ' RevAlfa has 86 characters, so pad characters come from its first 60, which excludes
            ' the trailing lower-case letters.
            xyz = Int((Len(RevAlfa) - 26) * Rnd() + 1)
            RevChr = Mid(RevAlfa, CInt(xyz), 1)
            pKey34NotCoded = pKey34NotCoded & RevChr
        Next

        pOutKey34 = pKey34NotCoded

        Return True

EriTrap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AP CK6_4 err=" & Ern & " " & Erd
        If MyTesting Then Stop : Exit Function : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Function

    ''' <summary>
    ''' Reverses the RevAlfa mapping for a "D" prefix plus the first 20 characters of pKey34. Each
    ''' character at RevAlfa position p becomes Chr(p - 1 + 48). Any character not found in RevAlfa
    ''' shows "Invalid Codes" and ends the program unless in test mode.
    ''' </summary>
    Private Function DeCode34(ByRef pKey34, ByRef pOutKey34) As Boolean
        Dim i, sk, sKey34NotCoded, sHld, Ic
        On Error GoTo EriTrap
        pOutKey34 = ""

        Dim xAlfa = ""
        Dim types
        ' types is never assigned before this test, so its length is 0 and it always becomes "D".
        ' At RevAlfa position 23, "D" itself decodes to "F".
        If Len(types) <> 1 Then types = "D"
        sKey34NotCoded = types & Left(pKey34, 20)
        For i = 1 To Len(sKey34NotCoded)
            Ic = Mid(sKey34NotCoded, CInt(i), Asc1)
            sk = InStr(RevAlfa, Ic)
            If sk <= 0 Then
                retB = MyMsgBox("Invalid Codes", MsgBoxStyle.Critical, "", Nothing, Nothing)
                If Not MyTesting Then End
                Stop
            End If
            Ic = Chr(CInt(sk - 1 + Asc0))
            xAlfa = xAlfa & Ic
        Next
        DeCode34 = True
        pOutKey34 = xAlfa

        Exit Function
EriTrap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AP DC34 err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Function

    ''' <summary>
    ''' Main entry. On a first install it writes a new key and returns -(10000 + periods*100 +
    ''' level) for a trial, or 100 + level otherwise. On later runs it returns CheckAPFile's result.
    ''' Trial results are also decoded here to show days remaining, and pvTrial is set for any
    ''' negative result.
    ''' </summary>
    Public Function DoAntiPiracy(ByVal pProdID As String,
                                 ByVal pIsTrialT As String,
                                 ByVal pWhatLevel As String,
                                 Optional ByVal pHowManyTrialPeriods As String = "3",
                                 Optional ByVal pUseRegCurUser As Boolean = False,
                                 Optional ByVal pReportErr As Boolean = True,
                                 Optional ByRef pOutsKey62Coded As String = "",
                                 Optional ByRef pCust As String = "", Optional pKillAfterSleepSeconds As Short = 0, Optional ByRef pCustAR() As String = Nothing, Optional ByRef pOutCustAR() As String = Nothing, Optional pQBOE As Boolean = False, Optional pCheckRegistery As Boolean = False, Optional pUpdateRegistry As Boolean = False, Optional ByRef pOutQBOE As Boolean = False, Optional ByRef pOutReason As String = "") As Integer

        Dim wErr As Integer = 0
        Dim wErrAbs As Integer = 0
        Dim wTrialDays As Integer = 0
        Dim wTrialMonths As Integer = 0
        Dim wDaysLeft As Integer = 0
        Dim i2 As String = ""
        Dim i3 As String = ""
        Dim ie As String = ""

        Dim sustr As String = ""
        Dim pins As String = ""
        Dim j2 As String = ""
        Dim j3 As String = ""
        Dim je As String = ""
        Dim jec As String = ""

        On Error GoTo MySafeGotBad

        ' Replaces whatever array the caller passed with 11 empty slots; CheckAPFile later
        ' replaces it again with the customer lines it reads.
        ReDim pOutCustAR(10)
        ReDim AntiPCustAR(10)

        ' Creates the shared FileSystemObject on first use; CreateAPFileReg and CheckAPFile depend
        ' on it.
        If SysFileObj Is Nothing Then SysFileObj = CreateObject("Scripting.FileSystemObject")
        Dim iDP As Integer
        Dim sPath, sDrv As String
        AntiPirFilePath = "C:\"

        If SystemIsServerBol Then
            AntiPirFilePath = UserAppData
        ElseIf OsIsVista Then
            If SafePath <> "" Then AntiPirFilePath = SafePath
        Else
            ' The Windows drive root is computed here, but AntiPirFilePath is then replaced by
            ' SafePath, so SafePath is the folder used on this branch.
            sPath = Environ("WinDir")
            sDrv = SysFileObj.GetDriveName(sPath)
            If Right(sDrv, 1) <> "\" Then sDrv = sDrv & "\"
            AntiPirFilePath = sDrv
            AntiPirFilePath = SafePath

        End If
        AntiPirFileFPrefix = AntiPirFilePath & AntiPirFilePrefix

        ' The regional country and date formats are read from the current user's Control Panel
        ' settings. CheckAPData consults sRegistryShortDate.
        sCountry = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International\", "sCountry", "")
        gblRegistryCountry = sCountry

        sRegistryShortDate = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International\", "sShortDate", "")
        gblRegistryShortDate = sRegistryShortDate

        sLongDate = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\International\", "sLongDate", "")

        AntiPirFFN = AntiPirFileFPrefix & LCase(pProdID) & ".sys" '"MSqbSystek.sys"

        sustr = ""
        sRegKey = ""
        ' Lookup order: the per-user key when pUseRegCurUser is set. Otherwise the machine key
        ' through the registry API and then through regQuery_A_Key with the HKEY_LOCAL_MACHINE
        ' handle. As a last resort the HKEY_CLASSES_ROOT handle is used under "LORVETOR." plus the
        ' product ID.
        If pCheckRegistery Then
            If pUseRegCurUser Then '
                sustr = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\LORVETOR\ " & pProdID & "\", "Control", "")
            Else
                sustr = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\LORVETOR\" & pProdID & "\", "Control", "")
                If sustr = "" Then
                    sustr = regQuery_A_Key(&H80000002, "Software\LORVETOR\" & pProdID, "Control", True, Nothing)
                End If

            End If

            If sustr = "" Then
                sustr = regQuery_A_Key(&H80000000, "LORVETOR." & pProdID, "Control", True, Nothing)
            End If

            sRegKey = ""

            If Len(sustr) > 0 Then

                ' The stored value was shifted by 1 over every position, so DeCode with shift 1
                ' and bypass skipped restores it. The first character is the reinstall marker and
                ' is dropped next.
                sustr = DeCode(sustr, 1, "N", True)
            End If
            sRegKey = Mid(sustr, 2)
        End If

        Dim sAA As String
        Dim ib
        Dim chc As String
        Dim sJ1, sJ2, sJ3
        Dim ss As String
        Dim ncc As Integer

        ' First install is detected only when both the marker file and the registry copy are
        ' absent.
        If Not My.Computer.FileSystem.FileExists(AntiPirFFN) AndAlso Len(sRegKey) = 0 Then
            sKey62NotCoded = SetUpKey(pWhatLevel, pProdID, pIsTrialT, pHowManyTrialPeriods, , pCust, "0", pQBOE)
            If Not CreateAPFileReg(sKey62NotCoded, AntiPirFFN, True, pProdID, , , , pKillAfterSleepSeconds, pCustAR) Then
                wErr = wErr
            End If
            ' Example: trial "T", periods "3", level "2" gives -(10000 + 300 + 2) = -10302, and
            ' the message reports 30 days. A non-trial with level "2" returns 102.
            DoAntiPiracy = CInt(-(10000 + Val(pHowManyTrialPeriods) * 100 + Val(pWhatLevel)))
            If Left(pIsTrialT, 1) <> jTrial Then DoAntiPiracy = CInt(100 + Val(pWhatLevel))
            If pReportErr AndAlso Left(pIsTrialT, 1) = jTrial Then
                wTrialDays = Val(pHowManyTrialPeriods) * 10
                retB = MyMsgBox("Trial set to end in " & CStr(wTrialDays) & " days", MsgBoxStyle.Information, "", Nothing, Nothing)
            End If

        Else ' file exists

            wErr = CheckAPFile(AntiPirFFN, pProdID, xSkey16NotUsedNow26, xTrial, xPV, xDay, xJJJ, xYY, xProdID4,
                                  xVer, xTP, iDaysLeft, pReportErr, , , xSkey62NotCoded, xSKey62Coded, , pCustAR, pOutCustAR, pOutQBOE, "")
            ' Both keys start as 62 spaces, so these copies from CheckAPFile's outputs only happen
            ' if they were emptied beforehand.
            If Len(sKey62NotCoded) = 0 Then
                sKey62NotCoded = xSkey62NotCoded
            End If
            If Len(sKey62Coded) = 0 Then
                sKey62Coded = xSKey62Coded
            End If

            DoAntiPiracy = wErr
            ' A trial code from CheckAPData is -(10000 + daysLeft*10 + level). For -10152 this
            ' gives 152, so wTrialMonths is 15 (shown as days) and wDaysLeft is the level, 2. That
            ' level becomes wErr here, but the function's return value was already set from the
            ' full code.
            If wErr < 0 Then
                wErr = Math.Abs(wErr) - 10000
                wTrialMonths = wErr \ 10
                wDaysLeft = wErr Mod 10
                pvTrial = True
                If wErr < -30 Then
                    If pReportErr Then
                        retB = MyMsgBox("Trial Period ended - contact LorveTor Sales - " & ContactSales, MsgBoxStyle.Critical, "", Nothing, Nothing)
                    End If

                Else
                    If pReportErr AndAlso Not MyTesting Then
                        retB = MyMsgBox("Trial period ends in " & wTrialMonths & " days", MsgBoxStyle.Information, "", Nothing, Nothing)
                    End If
                    wErr = wDaysLeft
                End If
            End If

            If Not IsNothing(pOutsKey62Coded) Then pOutsKey62Coded = sKey62Coded

            wErr = wErr
        End If

' Normal exit; the error handler also resumes here after reporting.
MySafeGotBadFIEXIT:
        Exit Function

MySafeGotBad:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DAP err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume MySafeGotBadFIEXIT
    End Function
    ''' <summary>
    ''' Writes the marker file. Any existing file is deleted first when pKill is set. The key is
    ''' shifted by the weekday digit, NoEncode positions get their original characters back, and
    ''' customer entries follow on separate lines. The file is then marked read-only, hidden and
    ''' system, and when asked a copy goes to the registry.
    ''' </summary>
    Private Function CreateAPFileReg(ByVal pKey As String,
                                  ByVal pFFn As String,
                                  ByVal pKill As Boolean,
                                  ByVal pProdID As String,
                                  Optional pCheckRegistry As Boolean = False,
                                  Optional pUpdateRegistry As Boolean = False,
                                  Optional pDoEncrypt As Boolean = True, Optional pKillAfterSleepSeconds As Short = 0, Optional ByRef pCustAR() As String = Nothing) As Boolean

        Dim i As Integer
        On Error GoTo EriTrap
        WhereAt = "Create A P F R F"

        If My.Computer.FileSystem.FileExists(pFFn) Then
            FileObj = SysFileObj.GetFile(pFFn)

            Dim Prev As String = FileObj.Attributes
            If pKill Then
                ' The file was left read-only, hidden and system by an earlier run, so its
                ' attributes are cleared first so that Kill can delete it.
                SetAttr(pFFn, vbNormal)
                Kill(pFFn)
                If pKillAfterSleepSeconds Then Sleep(pKillAfterSleepSeconds * 1000)
            End If
        End If
        WhereAt = "Create A P F R F -  TS OBJ"
        tsObj = SysFileObj.CreateTextFile(pFFn, True)
        Dim wOutString As String
        wOutString = pKey
        If pDoEncrypt Then
            ' Every position is shifted by Val(sProductDayKey). The loop then restores the version
            ' and day digits SetUpKey recorded, so CheckAPData can read them without knowing the
            ' shift; it stops at the first empty value.
            wOutString = DoEncode(pKey, sProductDayKey)
            For i = 0 To NoEncNdx - 1
                Dim oldvalSS As String = NoEncodeValuesAR(i)
                If Len(oldvalSS) = 0 Then Exit For
                Dim wP1 As Integer = NoEncodeOffSetsAR(i)
                Mid(wOutString, wP1, 1) = oldvalSS
            Next
        End If
        WhereAt = "Create A P F R F -  Almost Done"
        ' Kept in module state; CheckAPFile compares the registry copy against this shifted form.
        sKey62Coded = wOutString

        Dim ToWrite As String = wOutString
        Dim ToWrite2 As String
        ' Only non-empty customer entries are written, each as its own 128-character EncodeCust
        ' record after the key line.
        If Not IsNothing(pCustAR) Then
            For i = 0 To UBound(pCustAR)
                If pCustAR(i) <> "" Then
                    ToWrite2 = EncodeCust(pCustAR(i))
                    ToWrite = ToWrite & vbCrLf & ToWrite2
                End If
            Next
        End If
        tsObj.Write(ToWrite)
        tsObj.Close()

        ' Read-only + hidden + system is 1 + 2 + 4 = 7; any later rewrite must clear these first,
        ' as done above.
        SetAttr(pFFn, FileAttribute.ReadOnly + FileAttribute.Hidden + FileAttribute.System)

        If pUpdateRegistry Then
            ' The string length stays the same: "1" plus all but the last character. Readers drop
            ' the first character and compare all but the last.
            wOutString = "1" & Left(wOutString, Len(wOutString) - 1) 'modify to reinstall status 
            Dim wSpecial As String = DoEncode(wOutString, 1, "N", True)

            ' &H80000002 is the HKEY_LOCAL_MACHINE handle; the value is shifted by 1 over every
            ' position.
            regCreate_Key_Value(&H80000002, "Software\LorveTor\" & pProdID, "Control", wSpecial, 1)
            i = i

        End If
        WhereAt = "Create A P F R F - Done"
        Return True
' Error path: test mode retries the line; otherwise it reports, and the function returns its
' default False.
EriTrap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CAP FR err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function

    Public Function CheckAPFile(ByRef pFFn As String, ByRef pThisProdID As String, ByRef pOutSkey16 As String,
                                  ByRef pOutTrial As String, ByRef pOutPV As String, ByRef pOutDay As String,
                                  ByRef pOutJJJ As String, ByRef pOutYY As String, ByRef pOutProdID4 As String,
                                  ByRef pOutVer As String, ByRef pOutTrialPeriods As String, ByRef pOutDaysLeft As Short,
                                  Optional ByRef pEnd As Boolean = True, Optional ByRef pCheckRegistry As Boolean = False,
                                  Optional ByRef pUpdateRegistry As Boolean = False, Optional ByRef pOutKey62NotCoded As String = Nothing,
                                  Optional ByRef pOutKey62Coded As String = Nothing, Optional ByRef pDoEnCode As Boolean = True, Optional ByRef pCustAR() As String = Nothing, Optional ByRef pOutCustAR() As String = Nothing, Optional ByRef pOutQBOE As Boolean = False, Optional ByRef pOutReason As String = "") As Integer

        ' Open pFFN preparing to write to the file.

        Dim wErr As Integer
        ' Returns the CheckAPData code, or a negative status when the file and the registry copy
        ' disagree on existence or content. Missing-file and mismatch cases show a message and,
        ' when pEnd is set, close the program outside test mode.
        Dim wRet As Short = 0
        Dim wI As Short = 0
        Dim wChr As Short = 0
        Dim wAscI As Short = 0
        Dim ZZZId As Short = 0
        Dim waline As String = ""
        Dim xwatline As String
        Dim wline As String = ""
        Dim wOut As String = ""
        xwatline = New String(" "c, 3)

        UseTodaysDate = Today
        Dim wK62 As String
        On Error GoTo EriTrap
        sRegKey = ""
        Dim IsAP = My.Computer.FileSystem.FileExists(pFFn)
        If pCheckRegistry Then
            waline = regQuery_A_Key(&H80000002, "Software\LORVETOR\" & pThisProdID, "Control", True, Nothing)
            If waline = "" Then
                waline = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\LORVETOR\" & pThisProdID & "\", "Control", "")
            End If
            ' The trailing "-" stands in for the last key character. Removing one character from
            ' each side in the comparison below then compares the registry key with all but the
            ' last character of the file key.
            waline = DeCode(waline, 1, "N", True)
            If Len(waline) > 0 Then
                sRegKey = Mid(waline, 2) & "-"      ' 62 digit key
            End If
        End If

        ' When SetUpKey has not run in this process, defaults are used: position 5 restored to "0"
        ' and position 7 left unshifted. The restore loop stops at the empty second value, so only
        ' position 5 is overwritten.
        If NoEncNdx = 0 Then
            ReDim NoEncodeOffSetsAR(3)
            ReDim NoEncodeValuesAR(3)
            NoEncodeOffSetsAR(0) = 5
            NoEncodeValuesAR(0) = "0"
            NoEncodeOffSetsAR(1) = 7
            NoEncNdx = 2
        End If

        ' A registry record without the file means the file was removed after install.
        If Not IsAP AndAlso Len(sRegKey) > 0 Then
            wErr = ErrAPNoFile
            retB = MyMsgBox("Installation was done but required Installation files have not been found " & ContactSupport & vbCrLf & wErr, MsgBoxStyle.Critical, "", Nothing, Nothing)
            If pEnd Then
                If MyTesting Then Stop Else CloseEnd()
            End If

        ElseIf IsAP AndAlso sRegKey = "" AndAlso pCheckRegistry Then
            wErr = ErrAPNoReg
            retB = MyMsgBox("Installation was previously done and controls are still in place. " & ContactSupport & vbCrLf & wErr, MsgBoxStyle.Critical, "", Nothing, Nothing)
            If pEnd Then
                If MyTesting Then Stop : Return wErr
                CloseEnd()
            End If

        Else

            If IsAP Then

                FileObj = SysFileObj.GetFile(pFFn)
                Dim wret2 As Short = 0
                FileOpen(1, pFFn, OpenMode.Input, , OpenShare.Default)
                Dim wCustAR(10) As String
                ' The first line is the shifted key; each later line is a customer record decoded
                ' into the next slot. More than 11 customer lines would index past the array and
                ' go to the error trap.
                Do While Not EOF(1)
                    waline = LineInput(1)
                    wret2 = wret2 + 1
                    If wret2 = 1 Then
                        sKey62Coded = waline
                        ' Without a caller array for customers, only the key line is read.
                        If IsNothing(pOutCustAR) Then Exit Do
                    Else
                        wline = DeCodeCust(waline)
                        wCustAR(wret2 - 2) = wline
                    End If
                Loop
                wK62 = sKey62Coded
                FileClose(1)
                ' Shrinks the buffer to the number of customer lines actually read; with none it
                ' keeps all 11 empty slots.
                If wret2 > 1 Then ReDim Preserve wCustAR(wret2 - 2)
                If Not IsNothing(pOutCustAR) Then pOutCustAR = VB6.CopyArray(wCustAR)
            Else
                ' With no file and no registry copy, both this block and the next report the same
                ' missing-file error, whether or not registry checking is on.
                If Not IsAP AndAlso Len(sRegKey) = 0 Then
                    If pCheckRegistry Then
                        wErr = ErrAPNoFile
                        retB = MyMsgBox("Installation was done but required Installation files have not been found " & ContactSupport & vbCrLf & wErr, MsgBoxStyle.Critical, "", Nothing, Nothing)
                        If pEnd Then
                            If MyTesting Then Stop : GoTo EriTrap2_DDRet
                            CloseEnd()
                        End If
                        GoTo EriTrap2_DDRet
                    End If
                End If

                If Not IsAP AndAlso Len(sRegKey) = 0 AndAlso pCheckRegistry = False Then
                    wErr = ErrAPNoFile
                    retB = MyMsgBox("Installation was done but required Installation files have not been found " & ContactSupport & vbCrLf & wErr, MsgBoxStyle.Critical, "", Nothing, Nothing)
                    If pEnd Then
                        If MyTesting Then Stop : GoTo EriTrap2_DDRet
                        CloseEnd()
                    End If
                    GoTo EriTrap2_DDRet

                End If
            End If

            If Len(sRegKey) > 0 Then
                ' Example: the registry holds "1" plus the file key without its last character.
                ' After the first character is dropped and "-" appended, both sides compare the
                ' first 61 characters.
                If Left(sRegKey, Len(sRegKey) - 1) <> Left(sKey62Coded, Len(sKey62Coded) - 1) Then  ' checking key but eliminating tries field 20,21
                    wErr = ErrAPRegNE
                    retB = MyMsgBox("Installation Controls have been corrupted." & ContactSupport & vbCrLf & wErr, MsgBoxStyle.Critical, "", Nothing, Nothing)
                    If pEnd Then
                        If MyTesting Then Stop : GoTo EriTrap2_DDRet
                    End If
                    GoTo EriTrap2_DDRet

                End If
            End If
            DtCreated = FileObj.DateCreated
            DtModified = FileObj.DateLastModified
            ' The default start date is 100 days before today. It is replaced by the date part,
            ' the text before the first space, of the file's creation date converted to a string.
            sFileCreateDate = CStr(Date.FromOADate(UseTodaysDate.ToOADate - 100))
            wAscI = InStr(DtCreated, " ")
            If wAscI > 0 Then sFileCreateDate = Left(DtCreated, wAscI - Asc1)
            dtFileCreateDate = CDate(sFileCreateDate)
            ' CheckAPData uses dtFileCreateDate, set just above, to count the days used.
            wErr = CheckAPData(sKey62Coded, pThisProdID, pOutSkey16, pOutTrial, pOutPV, pOutDay, pOutJJJ, pOutYY, pOutProdID4,
                                   pOutVer, pOutTrialPeriods, pOutDaysLeft, pEnd, pCheckRegistry, pUpdateRegistry, pOutKey62NotCoded, pOutKey62Coded, pDoEnCode, , pCustAR, pOutQBOE)

        End If
EriTrap2_DDRet:
        fnDebug("CAF Exit " & wErr & " " & pOutPV, 5, False, True, True)
        Return wErr
' Any runtime error shows a corruption message and closes the program outside test mode.
EriTrap:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then Stop : Resume
        MyMsgBox("Corruption in install files (CAF) " & Ern & " " & Erd, MsgBoxStyle.Critical, "", Nothing, Nothing)

        If MyTesting Then Stop : Resume
        CloseEnd()
        GoTo EriTrap2_DDRet
    End Function
    ' returns iDaysLeft 
    Public Function CheckAPData(ByRef pFileKey62 As String, ByRef pThisProdID As String, ByRef pOutSkey26 As String, ByRef pOutTrial As String,
                                  ByRef pOutPV As String, ByRef pOutDay As String, ByRef pOutJJJ As String, ByRef pOutYY As String,
                                  ByRef pOutProdID4 As String, ByRef pOutVer As String, ByRef pOutTrialPeriods As String,
                                  ByRef pOutDaysLeft As Short, Optional ByRef pEnd As Boolean = True, Optional ByRef pCheckRegistry As Boolean = False,
                                  Optional ByRef pUpdateRegistry As Boolean = False, Optional ByRef pOutKey62NotCoded As String = Nothing,
                                  Optional ByRef pOutKey62Coded As String = Nothing, Optional ByRef pDoEnCode As Boolean = True,
                                  Optional ByRef pCheckCust As Boolean = False, Optional ByRef pCustAR() As String = Nothing, Optional ByRef pOutQBOE As Boolean = False) As Integer
        ' Takes the shifted key from the file, reads the unshifted day digit and uses it to
        ' unshift the rest. It then extracts the fields written by SetUpKey, rebuilds the key
        ' date, and computes days left from the file creation date. Result: -(10000 + daysLeft*10
        ' + level) for trials, 100 + level otherwise, or an error code.
        Dim sFileKey62 As String
        Dim wErr As Integer
        Dim wOutKey62 As String
        On Error GoTo EriTrap
        Dim wPV As Integer
        Dim jJJJ As Integer
        Dim wMM As Integer
        Dim wDD As Integer
        Dim wTrialPeriods As Integer
        Dim tDate As String
        Dim sTmp2 As Short
        Dim wProdID4Length As Short = 0
        'needs month days input
        ' only for a few days then expires subject to file dates
        pOutVer = Mid(pFileKey62, iKey16VerOffset + 2 + 1, 1)
        pOutDay = Mid(pFileKey62, iKey16DayOffSet + 2 + 1, 1)
        '--------------
        If pDoEnCode Then
            Dim AP3 As String = pFileKey62
            Dim wDeCoded As String = DeCode(pFileKey62, pOutDay, "N", False)
            For i As Integer = 0 To NoEncNdx - 1
                Dim xyz As String = NoEncodeValuesAR(i)
                If Len(xyz) = 0 Then Exit For
                Dim wP1 As Integer = NoEncodeOffSetsAR(i)
                Mid(wDeCoded, wP1, 1) = xyz
            Next
            ' When pDoEnCode is False, wOutKey62 is never assigned, so every field extracted below
            ' comes out empty.
            wOutKey62 = wDeCoded
        End If
        '--------------
        sKey62NotCoded = wOutKey62

        pOutVer = Mid(sKey62NotCoded, iKey16VerOffset + 2 + 1, 1)

        sJ2 = Mid(sKey62NotCoded, skoJ2 + 2 + 1, 1)
        pOutDay = Mid(sKey62NotCoded, iKey16DayOffSet + 2 + 1, 1)

        ' Each field is read from the same position SetUpKey wrote it to, so any change to the
        ' layout must be made in both places.
        Mid(pOutProdID4, 1, 1) = Mid(sKey62NotCoded, 8, 1)

        sJ3 = Mid(sKey62NotCoded, skoJ3 + 2 + 1, 1)
        Mid(pOutTrialPeriods, 1, 1) = Mid(sKey62NotCoded, skoTP + 2 + 1, 1)
        Mid(pOutProdID4, 3, 1) = Mid(sKey62NotCoded, skoP3 + 2 + 1, 1)

        sY1 = Mid(sKey62NotCoded, skoY1 + 2 + 1, 1)
        sJ1 = Mid(sKey62NotCoded, skoJ1 + 2 + 1, 1)
        Mid(pOutProdID4, 2, 1) = Mid(sKey62NotCoded, skoP2 + 2 + 1, 1)
        Mid(pOutProdID4, 4, 1) = Mid(sKey62NotCoded, skoP4 + 2 + 1, 1)
        sY2 = Mid(sKey62NotCoded, skoY2 + 2 + 1, 1)
        Mid(pOutPV, 1, 1) = Mid(sKey62NotCoded, skoPV + 2 + 1, 1)
        Mid(pOutTrial, 1, 1) = Mid(sKey62NotCoded, skoPV + 3 + 1, 1)
        pOutQBOE = Mid(sKey62NotCoded, skoCN04 + 2 + 1, 1) = "1"

        Dim wac As Integer = 0
        ' The literal has length 6, so this loop always runs. For the six-character buffer it
        ' reads key position 23 into output position 5 and position 22 into output position 6, the
        ' reverse of how SetUpKey wrote them.
        If "IIFI02".Length > 4 Then
            For i As Integer = pOutProdID4.Length To 5 Step -1
                Mid(pOutProdID4, 5 + wac, 1) = Mid(sKey62NotCoded, skoCN01 + 2 + i - 5, 1)
                wac = wac + 1
            Next
        End If
        pOutJJJ = sJ1 & sJ2 & sJ3
        pOutYY = sY1 & sY2
        pOutSkey26 = Mid(sKey62NotCoded, 4, Len(pOutSkey26))
        ProdKey26 = pOutSkey26

        If Len(pThisProdID) > 0 Then
            ' The product ID is compared as a whole string with the six characters decoded. A
            ' mismatch shows a corruption message and closes the program when pEnd is set outside
            ' test mode.
            If pThisProdID <> pOutProdID4 Then
                retB = MyMsgBox("Required installation file from this product is corrupt " & ContactSupport & vbCrLf & wErr, MsgBoxStyle.Critical, "", Nothing, Nothing)
                If pEnd Then
                    If MyTesting Then Stop : GoTo EriTrapRet
                    CloseEnd()
                End If
            End If
        End If

        ' Reverses SetUpKey's month*31 + day + 13 digits. Example: March 15 was stored as 121,
        ' giving 108, remainder 15 for the day and (108 - 1) \ 31 = 3 for the month. A day of 31
        ' leaves remainder 0, which is replaced by 1.
        wPV = CInt(Val(pOutJJJ)) - 13
        jJJJ = wPV Mod 31
        If jJJJ = 0 Then jJJJ = 1

        wMM = (wPV - 1) \ 31
        sMM = VB6.Format(wMM, "00")
        sDD = VB6.Format(jJJJ, "00")
        ' This form follows the user's short-date order, but the next assignment replaces it with
        ' year-month-day, so that order never reaches CDate.
        If UCase(Left(sRegistryShortDate, 1)) = "D" Then
            tDate = sDD & "/" & sMM & "/" & pOutYY
        Else
            tDate = sMM & "/" & sDD & "/" & pOutYY

        End If
        tDate = pOutYY & "-" & sMM & "-" & sDD

        ' Two-digit years get "20" prepended, so "24-03-15" becomes "2024-03-15".
        If pOutYY.Length = 2 Then
            tDate = "20" & tDate
        End If
        ' A date that does not parse shows the details and closes the program.
        If Not IsDate(tDate) Then
            Msg = "Corruption in install files (CAD-date) sss=" & tDate & "/" & pOutJJJ & " date format=" & RegistryDateFormat
            MyMsgBox(Msg, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            fnDebug(Msg, 5, False, True, True)
            CloseEnd()
        End If
        sKeyDate = CDate(tDate)

        ' Whole days between the file's creation date and today, held in a Short.
        Dim sDataDiff2 As Short = UseTodaysDate.ToOADate - dtFileCreateDate.ToOADate

        ' A trial runs for periods*10 days. With "3" periods and a file created 12 days ago, 18
        ' days remain and the code is -(10000 + 180 + level). It counts as expired only once days
        ' left falls below -2.
        If pOutTrial = jTrial Then
            wTrialPeriods = CInt((Val(pOutTrialPeriods)) * 10)
            pOutDaysLeft = wTrialPeriods - sDataDiff2
            If pOutDaysLeft + 2 < 0 Then
                wErr = ErrAPBadTrial
                If pEnd Then
                    If MyTesting Then Stop : GoTo EriTrapRet
                    CloseWmsg("The Trial period has ended - " & ContactSales)
                End If
                ' After expiry the result is forced to ErrTrialExpired, whatever value
                ' pOutDaysLeft holds.
                pOutDaysLeft = pOutDaysLeft * 10
                wErr = ErrTrialExpired
                GoTo EriTrapRet
            End If
            wErr = CInt(-(10000 + pOutDaysLeft * 10 + pOutPV))   ' shift for trial ranges and adjust for missing limits
        Else '  paper versions
            ' Non-trial licences return 100 plus the level digit, for example 102 for level "2".
            wErr = CInt(Val(pOutPV) + 100)
        End If

        ' Applies only to a trial result above 10000, which is reported as a corrupt installation
        ' file.
        If pOutTrial = jTrial AndAlso wErr > 10000 Then ' offset out of range
            wErr = ErrAPBadTrial
            retB = MyMsgBox("Corruption on installation file - Positive " & ContactSupport & vbCrLf & wErr, MsgBoxStyle.Critical, "", Nothing, Nothing)
            If pEnd Then
                If MyTesting Then Stop : GoTo EriTrapRet
                CloseEnd()
            End If
        End If
        wPV = wPV
EriTrapRet:
        If Not IsNothing(pOutKey62NotCoded) Then
            pOutKey62NotCoded = DeCode(sFileKey62, pOutDay, "N", False)
        End If
        If Not IsNothing(pOutKey62Coded) Then
            pOutKey62Coded = sFileKey62
        End If
        fnDebug("CAPD, Exit " & wErr & pOutPV, 5, False, True, True)

        Return wErr
' Any runtime error logs, shows a corruption message and ends the program.
EriTrap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CAPD Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        fnDebug(Msg, 5, False, True, True)
        MyMsgBox("Corruption in install files (CAPD) " & Ern & " " & Erd, MsgBoxStyle.Critical, "", Nothing, Nothing)
        wPV = wPV
        If MyTesting Then Stop : Resume
        End

    End Function
    Private Function SetUpKey(ByRef pPV As String,
                                ByRef pProdID4 As String,
                                ByRef pTrial As String,
                                ByRef pTrialPeriods As String,
                                Optional ByRef pDayOfWk As String = "",
                                Optional ByRef pCust As Object = Nothing,
                                Optional pMaxUsersDoubled As String = "0",
                                 Optional pQBOE As Boolean = False) As String

        ' Builds the key. Every position gets a random digit or upper-case letter, then the date,
        ' weekday, product, trial and flag fields are written at fixed positions. The version and
        ' day positions are recorded in the NoEncode arrays for CreateAPFileReg. Shared state
        ' written here is also used later: sProductDayKey, sKey62NotCoded and the date parts.
        Dim pKey62 As String
        Dim ic As String = ""
        Dim c34 As String = ""
        Dim iCust As Short = 0
        Dim ChrMod26 As Short = 0
        Dim ChrMod10 As Short = 0
        Dim wForJ As Short = 0
        Dim ChrY1 As Short = 0
        Dim ChrX As Short = 0
        Dim ChrY As Short = 0
        Dim wCustPos As Short = 0
        Dim wTrialPeriods As Short = 0
        Dim wac As Short = 0
        Dim jX As String = ""
        Dim jX1 As String = ""
        Dim jX2 As String = ""
        Dim jX3 As String = ""
        Dim xYear As String = ""
        Dim dtm As String = ""
        Dim sTrial As String = ""
        Dim wTrc As String = ""
        Dim jxc As String = ""
        Dim sCski As String = Space(3)

        Dim wErr As Integer = 0
        On Error GoTo EriTrap
        xYear = ""
        UseTodaysDate = Today
        jxc = ""
        If Len(pDayOfWk) > 0 Then jxc = pDayOfWk
        ' An empty or zero pDayOfWk falls back to today's weekday, 1 to 7. That single digit later
        ' becomes the encoding shift.
        If Len(jxc) = 0 Or Val(jxc) = 0 Then jxc = Weekday(UseTodaysDate)
        sProductDayKey = jxc
        Randomize()
        For wForJ = 1 To Len(sKey62NotCoded)
            ChrMod26 = CInt(Int(36 * Rnd() + 1))
            Mid(sKey62NotCoded, wForJ, 1) = Mid(AlfaNum, ChrMod26, 1)
        Next wForJ
        sMM = VB6.Format(Month(UseTodaysDate), "00")
        sDD = VB6.Format(Day(UseTodaysDate), "00")
        ChrY = Year(UseTodaysDate)
        ' Only years after 2000 are reduced, so 2024 becomes "24".
        If ChrY > 2000 Then ChrY = ChrY - 2000
        sYY = VB6.Format(ChrY, "00")

        sM1 = Mid(sMM, 1, 1)
        sM2 = Mid(sMM, 2, 1)
        sD1 = Mid(sDD, 1, 1)
        sD2 = Mid(sDD, 2, 1)
        sY1 = Mid(sYY, 1, 1)
        sY2 = Mid(sYY, 2, 1)
        ' Example: March 15 gives 3*31 + 15 + 13 = 121, split into the digits 1, 2, 1. The largest
        ' value, December 31, is 416, which still fits three digits.
        wCustPos = CInt(Val(sMM) * 31 + Val(sDD) + 13)
        sCski = VB6.Format(wCustPos, "000")
        sJ1 = Mid(sCski, 1, 1)
        sJ2 = Mid(sCski, 2, 1)
        sJ3 = Mid(sCski, 3, 1)
        ' Resets the list so that only the entries added below, the version and day positions, are
        ' exempt from shifting for this key.
        NoEncNdx = 0
        ReDim NoEncodeOffSetsAR(4)
        ReDim NoEncodeValuesAR(4)
        ' The version is always written as "0"; its position and value are recorded so the shift
        ' can be undone at that spot.
        Mid(sKey62NotCoded, iKey16VerOffset + 2 + 1, 1) = "0"
        NoEncodeOffSetsAR(NoEncNdx) = iKey16VerOffset + 2 + 1
        NoEncodeValuesAR(NoEncNdx) = Mid(sKey62NotCoded, NoEncodeOffSetsAR(NoEncNdx), 1)
        NoEncNdx = NoEncNdx + 1

        Mid(sKey62NotCoded, skoJ2 + 2 + 1, 1) = sJ2
        Mid(sKey62NotCoded, iKey16DayOffSet + 2 + 1, 1) = jxc
        NoEncodeOffSetsAR(NoEncNdx) = iKey16DayOffSet + 2 + 1
        NoEncodeValuesAR(NoEncNdx) = Mid(sKey62NotCoded, NoEncodeOffSetsAR(NoEncNdx), 1)
        NoEncNdx = NoEncNdx + 1

        Mid(sKey62NotCoded, 8, 1) = Mid(pProdID4, 1, 1)
        Mid(sKey62NotCoded, skoJ3 + 2 + 1, 1) = sJ3
        Mid(sKey62NotCoded, skoTP + 2 + 1, 1) = Mid(pTrialPeriods, 1, 1)
        Mid(sKey62NotCoded, skoP3 + 2 + 1, 1) = Mid(pProdID4, 3, 1)
        Mid(sKey62NotCoded, skoY1 + 2 + 1, 1) = sY1
        Mid(sKey62NotCoded, skoJ1 + 2 + 1, 1) = sJ1
        Mid(sKey62NotCoded, skoP2 + 2 + 1, 1) = Mid(pProdID4, 2, 1)
        Mid(sKey62NotCoded, skoP4 + 2 + 1, 1) = Mid(pProdID4, 4, 1)
        Mid(sKey62NotCoded, skoY2 + 2 + 1, 1) = sY2
        Mid(sKey62NotCoded, skoPV + 2 + 1, 1) = Left(pPV, 1)
        Mid(sKey62NotCoded, skoPV + 3 + 1, 1) = Left(pTrial, 1)
        If Not pQBOE Then
            Mid(sKey62NotCoded, skoCN04 + 2 + 1, 1) = "0"
        Else
            Mid(sKey62NotCoded, skoCN04 + 2 + 1, 1) = "1"
        End If

        Mid(sKey62NotCoded, skoCN02 + 2 + 1, 1) = "0"
        wac = 0


        ' Product IDs longer than four characters store their extra characters from position 22
        ' onward, last character first. For "IIFI02", "2" goes to 22 and "0" to 23.
        If pProdID4.Length > 4 Then
            For wForJ = pProdID4.Length To 5 Step -1
                Mid(sKey62NotCoded, skoCN01 + 2 + wac, 1) = Mid(pProdID4, wForJ, 1)
                wac = wac + 1
            Next
        End If

        ' xYear is still empty here, so the comparison yields False for the default "0".
        ' Mid-assignment then writes only the first character of "False" at position 27.
        Mid(sKey62NotCoded, skoCN10 + 2 + 1, 1) = CStr(Mid(xYear, skoCN08, 1) = pMaxUsersDoubled)
        SetUpKey = sKey62NotCoded

        fnDebug("SUK, Exit " & pPV, 5, False, True, True)
        Return SetUpKey
' On error it shows a startup message and closes the program.
EriTrap:
        Ern = Err.Number
        Erd = Err.Description
        MyMsgBox("Basic Startup Err=" & Ern & " " & Erd, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
        CloseEnd()
        Return pKey62

    End Function

    ''' <summary>
    ''' For type "N", adds Val(pKey) to every character code. For example, a shift of 3 turns "A"
    ''' (65) into "D". Any other type returns spaces of the same length. Unlike DeCode it shifts
    ''' every position, so callers restore exempt positions themselves.
    ''' </summary>
    Public Function DoEncode(ByRef pS As String, ByRef pKey As String, Optional ByRef pType As String = "N", Optional ByRef pSkipBypass As Boolean = False) As String

        Dim wR As String
        Dim wLenR As Integer
        Dim wAscI As String
        Dim wHold As String
        Dim wI As Integer

        wR = pS
        Dim newR As String = Space(Len(wR))

        ' only needed because of new MSSCI code 
        Select Case UCase(pType)
            Case "N"
                For wI = 1 To Len(wR)
                    wAscI = Asc(Mid(wR, wI, Asc1)) + Val(pKey)
                    Mid(newR, wI, Asc1) = Chr(CInt(wAscI))
                Next
            Case "I"
        End Select

        DoEncode = newR
    End Function
    Public Function DeCode(ByRef pS As String, ByRef pKey As String, Optional ByRef pType As String = "N", Optional ByRef pSkipBypass As Boolean = False) As String

        Dim wR As String
        Dim wAscI As String
        Dim wHold As String
        Dim wI As Short = 0
        Dim wI2 As Short = 0
        Dim wNewChr
        Dim wNew2Chr
        Dim wEncodeThis As Boolean
        Dim wSkeyShift As Short = 0
        Dim jShift As Short = 0
        Dim XJ As Short = 0

        ' A negative key means the shift is read from the string itself: the leading number from
        ' position 4 for 16-character strings, otherwise from position 7.
        wSkeyShift = Val(pKey)

        If wSkeyShift < 0 Then
            If Len(pS) = 16 Then
                wSkeyShift = Val(Mid(pS, 4))
            Else
                wSkeyShift = Val(Mid(pS, 7))
            End If
        End If
        wR = pS

        Dim newR As String = Space(Len(wR))


        Select Case UCase(pType)
            Case "N"

                For wI = Asc1 To Len(wR)

                    wAscI = Asc(Mid(wR, wI, Asc1))
                    wNewChr = wAscI - wSkeyShift
                    wEncodeThis = True

                    ' Unless bypass is skipped, exempt positions are copied unchanged: 2 and 4 for
                    ' 16-character strings, otherwise the current NoEncode offsets. Decoding
                    ' therefore depends on the NoEncode state set earlier in the session.
                    If Not pSkipBypass Then
                        If Len(pS) = 16 AndAlso (wI = iKey16VerOffset Or wI = iKey16DayOffSet) Then
                            wEncodeThis = False
                        ElseIf Len(pS) <> 16 Then

                            For XJ = 0 To NoEncNdx - 1
                                jShift = CInt(NoEncodeOffSetsAR(XJ))
                                If wI = jShift Then
                                    wEncodeThis = False
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                    If wI = 18 Then XJ = XJ
                    ' Because exempt positions keep the shifted character, DoEncode followed by
                    ' DeCode restores them only after CreateAPFileReg has written the original
                    ' characters back.
                    If wEncodeThis Then ' dont encode 2, 4 and possibly others 
                        Mid(newR, wI, 1) = Chr(CInt(wNewChr))
                    Else  'don't encode trial or day
                        Mid(newR, wI, Asc1) = Mid(wR, wI, 1)
                    End If

                Next
                XJ = XJ
            Case "I"

        End Select

        DeCode = newR
    End Function
    ''' <summary>
    ''' Loads each line of the file into the read-me list and shows the dialog modally. Afterwards
    ''' bLicenseAccepted decides: when it is False a message is shown and the program ends. A
    ''' missing file skips all of this.
    ''' </summary>
    Private Function ReadLicense(ByRef pReadMeFile)
        If My.Computer.FileSystem.FileExists((pReadMeFile)) Then
            FileOpen(Asc1, pReadMeFile, OpenMode.Input, , OpenShare.Default)
            Dim wLine
            Do While Not EOF(Asc1)
                wLine = LineInput(Asc1)
                frmReadMe.lstReadMe.Items.Add(wLine)
            Loop
            FileClose(Asc1)
            frmReadMe.ShowDialog()

            If Not bLicenseAccepted Then
                retB = MyMsgBox("Since you declined the agreement please uninstall this product", MsgBoxStyle.Critical, "", Nothing, Nothing)
                End
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds a 128-character record of random filler. The characters of pS are stored in reverse
    ''' from position 4, each with its code raised by 1, and the two-digit length goes at position
    ''' 122. Example: "AB" puts "C" at 4, "B" at 5 and "02" at 122.
    ''' </summary>
    Public Function EncodeCust(ByRef pS) As String
        Dim wFirst As Short
        Dim wRandomChrProp As Short
        Dim xNewInedX As Short
        Dim wLen As Short
        Dim wNewLength As String = Space(128)
        EncodeCust = ""
        Dim yz
        For wFirst = 1 To Len(wNewLength)
            Randomize()
            yz = Rnd()
            wRandomChrProp = Int((Len(CustAlfa) * yz) + 1)
            yz = Mid(CustAlfa, wRandomChrProp, 1)
            Mid(wNewLength, wFirst, 1) = yz
        Next wFirst
        xNewInedX = 3
        For wLen = Len(pS) To 1 Step -1
            xNewInedX = xNewInedX + 1
            ' Only the first 123 characters of a longer string are taken, scanning down from the
            ' last character.
            If wLen > Len(wNewLength) - 5 Then Exit For
            Dim wOneChar As String = Mid(pS, wLen, 1)
            Dim wOneChar26 As Short = Asc(wOneChar) + 1
            Dim wNewChar As String = CStr(Chr(wOneChar26))
            Mid(wNewLength, xNewInedX, 1) = wNewChar

        Next wLen    ' End of FOR...NEXT structure.
        Mid(wNewLength, LenLoc, 2) = VB6.Format(Len(pS), "00")
        EncodeCust = wNewLength
    End Function
    ''' <summary>
    ''' Reverses EncodeCust. It reads the length at position 122, starts at position length + 3 and
    ''' walks back to 4, lowering each code by 1. For "AB" the length is 2: position 5 gives "A" and
    ''' position 4 gives "B", so the result is "AB". A non-numeric length field gives 0 and an empty
    ''' result.
    ''' </summary>
    Public Function DeCodeCust(ByRef pS) As String
        Dim AiB() As String
        Dim wLen As Short
        Dim wNewLength As String = Space(128)
        Dim outS As String
        DeCodeCust = ""
        Dim wS As String = Mid(pS, LenLoc, 2)
        wLen = CInt(Val(wS))
        ' Allocates one slot more than needed; the extra slot stays empty, so Join adds nothing
        ' for it.
        ReDim AiB(wLen)
        Dim xNewInedX As Short

        xNewInedX = wLen + 3
        Dim wOneChar As String
        Dim wNewChar As String

        For Dim1 As Short = 0 To wLen - 1
            wOneChar = Mid(pS, CInt(xNewInedX), 1)
            wNewChar = ""
            Dim wOneChar26 As Short = Asc(wOneChar) - 1
            wNewChar = CStr(Chr(wOneChar26))
            If wNewChar = "" Then
                outS = ""
                GoTo done
            End If
            AiB(Dim1) = wNewChar
            xNewInedX = xNewInedX - 1
        Next

        outS = Join(AiB, "")

done:
        Return outS

    End Function


    ''' <summary>
    ''' are registered owner and company good  
    ''' </summary>

    Public Function IsWindowsRegOwnerGood(Optional ByVal pName As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim ndx As Integer = 0
        Dim Org As String = ""
        Dim retstr As String = ""

        ' The deny list is split only once per process; later calls reuse the array.
        If BadRegisteredOrgAR Is Nothing OrElse BadRegisteredOrgAR.Length < 1 Then BadRegisteredOrgAR = Split(BadRegisteredOrg, ",")

        Org = RegisteredOrg ' get the current windows registered organization value 
        If pName IsNot Nothing Then Org = CType(pName, String)
        retstr = UCase(Org)
        ' A blank organization returns False with a reason.
        If Org = "" Then ' what does the owner have to say
            pOutReason = "Windows Registration Organization Is blank "
        Else

            ' Exact matching is case-sensitive. The second, upper-cased lookup only finds list
            ' entries already written in upper case.
            ndx = Array.IndexOf(BadRegisteredOrgAR, Org)
            If ndx < 0 Then ndx = Array.IndexOf(BadRegisteredOrgAR, retstr)
            If ndx >= 0 Then
                pOutReason = "in manufacturers list " & Org
            ElseIf Org = "" Then
                pOutReason = "Invalid Windows Register Organization is blank"
            Else
                ' Each entry is upper-cased and used as a Like pattern, so entries ending in "*"
                ' match any organization starting with that text. The function returns True only
                ' when no entry matches.
                For ndx = 0 To UBound(BadRegisteredOrgAR)
                    If retstr Like UCase(BadRegisteredOrgAR(ndx)) Then
                        pOutReason = "Invalid Organization=" & Org & " must be unique to your organization "
                        Exit Function
                    End If
                Next ndx
                Return True
            End If
        End If
    End Function
    Public Function DoSaveRegistrationInfoOld(ByVal pName As String, ByVal pPhone As String, ByVal pZip As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim tKey As String
        On Error GoTo EriTrap2
        retB = 0
        pOutReason = ""
        ' Layout: "021", zip length (2 digits), "2", name length (3 digits), phone length (2
        ' digits), name, zip, phone, "049". Name "AB", zip "123" and phone "4567" give
        ' "02103200204AB1234567049". Lengths over 99, or 999 for the name, take more digits than
        ' their field.
        tKey = "021" & Format(Len(pZip), "00") & "2" & Format(Len(pName), "000") & Format(Len(pPhone), "00") & pName & pZip & pPhone & "049"
        TheFFN = CTLPath & ActRegFn
        ' The file is left read-only and hidden, so its attributes are reset to normal before it
        ' is overwritten.
        If My.Computer.FileSystem.FileExists(TheFFN) Then SetAttr(TheFFN, FileAttribute.Normal)
        My.Computer.FileSystem.WriteAllText(TheFFN, tKey, False)
        SetAttr(TheFFN, FileAttribute.ReadOnly + FileAttribute.Hidden)
        DoSaveRegistrationInfoOld = True
' Reached both on success and, through the resume below, after an error, so the debug line runs
' either way.
EriTrap:
        fnDebug("Do Save Registration Info exit " & DoSaveRegistrationInfoOld & " " & pOutReason & " x=" & tKey, 5, False, True, True)
        Exit Function
EriTrap2:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Do Save Registration Info Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        Resume EriTrap

    End Function

    Public Function DoSaveRegistrationInfo(ByVal pName As String, ByVal pPhone As String, ByVal pZip As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim tKey As String
        Try
            retB = 0
            pOutReason = ""
            ' Same layout as the old version, but the tail is "007" (the length of "0000000")
            ' followed by "0000000049".
            tKey = "021" & Format(Len(pZip), "00") & "2" & Format(Len(pName), "000") & Format(Len(pPhone), "00") & pName & pZip & pPhone & "0000000".Length.ToString("000") & "0000000049"

            TheFFN = CTLPath & ActRegFn
            ' The plain key is passed through StringCipher.Encrypt with TheCyberKey before being
            ' written, and the file attributes are not changed here.
            Dim tKeyEncrypted As String = StringCipher.Encrypt(tKey, TheCyberKey)
            My.Computer.FileSystem.WriteAllText(TheFFN, tKeyEncrypted, False)
            DoSaveRegistrationInfo = True

        Catch ex As Exception
            ' Failures return False with the exception message, plus the inner exception's message
            ' when there is one. The debug line below runs in both cases.
            pOutReason = "Do Save Registration Info Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
        End Try
        fnDebug("Do Save Registration Info exit " & DoSaveRegistrationInfo & " " & pOutReason, 5, False, True, True)

    End Function

End Module
