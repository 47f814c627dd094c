Option Strict Off
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports System.Xml
Imports System.Windows.Forms.Cursor
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Interop.QBFC13


Partial Module aIIFImporterM


    'To hold the replacement values

    'Last replacement-needed field


    ''' <summary>
    ''' Counts successful deletes in TxnDelSub and wraps back to 0 when it reaches 200.
    ''' </summary>
    Dim q As Integer

    Public Sub Main(Optional ByRef pOutReason As String = "")
        On Error GoTo ErrExit

        pOutReason = ""

        qbCommon.cAppName = "LorveTor's IIFImporter2"

        Dim x As Short

        x = 40

        ' In VB, ReDim(x) makes indexes 0 to x, so each of these three form tables gets 41 slots.
        ReDim CtlCollectionAR(x)
        ReDim FormsAR(x)
        ReDim FormsNdxAR(x)
        ReDim Preserve CtlCollectionAR(x)
        ReDim Preserve FormsAR(x)
        ReDim Preserve FormsNdxAR(x)

        ReDim Preserve qbCommon.CFTrnsAR(30)
        ReDim Preserve CFLIneAR(30)
        ReDim Preserve AccntOverridesTrnsTypeAR(0, 0)
        ReDim Preserve AccntOverridesAccntIfItsAR(0, 0)

        qbCommon.QBPriceDecs = 5

        IsVistaSupported = True
        DoSalesTax = True

        CommonM.pvTrialMax = 20

        If My.Application.Info.Version.MinorRevision <> 0 Then
            Beta = "Beta"
        End If

        AppPath = My.Application.Info.DirectoryPath

        AppVer = My.Application.Info.Version.ToString

        Dim ver As String
        ver = AppVer
        ' Anything after a first space is cut off before the version is split on dots.
        x = InStr(AppVer, " ")
        If x > 0 Then
            ver = Trim(Microsoft.VisualBasic.Left(ver, x - 1))
        End If

        sAR = Split(ver, ".")
        sarCnt = UBound(sAR)

        Dim sAPPVerFormat4 As String = ""

        ' Version.ToString gives four dotted parts, so sAR(0) to sAR(3) exist here; Val turns each
        ' part into a number before it is padded to four digits.
        If sarCnt > 1 Then
            sAPPVerFormat4 = Format(Val(sAR(0)), "0000.") & "." & Format(Val(sAR(1)), "0000.") & "." & Format(Val(sAR(2)), "0000.") & "." & Format(Val(sAR(3)), "0000")
        End If
        AppVerFormat4 = sAPPVerFormat4

        AppVer = AppVer & " " & Beta

        AccntAP = "QuickBooks"

        DoingForIntuitBol = False

        If InStr(UCase(My.Application.Info.DirectoryPath), "\ACCNT\CODE\") > 0 _
                    Or InStr(My.Application.Info.DirectoryPath, ":\AccntCodePackaging\") > 0 Then

            MyTesting = True
            MyComputer = True
            If Not MyTesting Then
                Stop
            End If
        End If

        If MyTesting Then
            pvTrial = False
            thisPV = 7      'Silver
        End If


        ' A command line that begins with ";" is ignored, and MyCommand keeps its earlier value.
        If Microsoft.VisualBasic.Left(Command, 1) <> ";" Then
            MyCommand = Command()
        End If


        '6/12/2013 - remove no-char (special apostrophe) which QBFC and xml don't like
        MyCommand = Replace(Replace(MyCommand, ChrW(8216), "'"), ChrW(8217), "'")
        ' Runs of three and two spaces are removed first, then single spaces, and the result is
        ' split on "/"; for example "/a /b" becomes "/a/b", which gives ArgAR = {"", "a", "b"} and
        ' ArgCnt = 2.
        ver = Trim(Replace(Replace(Replace(MyCommand, Space(3), ""), Space(2), ""), " ", ""))
        ArgAR = Split(ver, "/")
        ArgCnt = UBound(ArgAR)

        '         pOutAccountBndry,pOutInvBndryLng,pOutTxnsLinesLng,pOutTxnLineNoItemCnt,pOutGotAHostsFile)
        ' AccountBndry, pOutInvBndryLng,pOutTxnsLinesLng,pOutTxnLineNoItemCnt,pOutGotAHostsFile

        Call QBCacheTransM.CheckInvoiceBounds(True, 100, 100, -3, False)


        '------ basic variable initialization for package common


        HdrNdx = 0
        ReDim Preserve HdrsNdxAR(HdrNdx + 10)
        ReDim Preserve HdrNamesAR(HdrNdx + 10)
        thisHdrNdx = -88 - 3

        DebugLevel = 9

        If Microsoft.VisualBasic.Left(Command, 1) <> ";" Then
            MyCommand = Command()
        End If

        pvTrial = True
        If Not MyTesting Then thisPV = -88 - 4



        '------ basic variable initialization ------

        Dim MyDataPathAR() As String
        Dim MyCustFPathAR() As String
        Dim MyCustFNameAR() As String
        Dim GotSpecialAR() As Boolean

        x = 90


        ' These customer and registration arrays are grown to 91 slots and then cut back below.
        ' After that, the registration tables hold two entries: index 0 is "TestLorveTor" at level
        ' 9, and index 1 is left empty.
        ReDim Preserve MyCustAR(x)
        ReDim Preserve MyCustLevelAR(x)
        ReDim Preserve MyCountryAR(x)
        ReDim Preserve MyCustGrpAR(x)
        ReDim Preserve MyQBOEAR(x)


        ReDim Preserve MyRegOwnerAR(x)
        ReDim Preserve MyRegOrgAR(x)
        ReDim Preserve MyRegLevelAR(x)
        ReDim Preserve MyRegCountryAR(x)
        ReDim Preserve GotSpecialAR(x)

        ReDim Preserve MyCustGrpAR(x)

        '- remove this code for reducing customer array size
        x = 0
        ReDim Preserve MyCustAR(x)
        ReDim Preserve MyCustLevelAR(x)
        ReDim Preserve MyCountryAR(x)
        ReDim Preserve MyCustGrpAR(x)
        ReDim Preserve MyQBOEAR(x)

        x = 1
        ReDim Preserve MyRegOrgAR(x)
        ReDim Preserve MyDataPathAR(x)
        ReDim Preserve MyCustFPathAR(x)
        ReDim Preserve MyCustFNameAR(x)
        ReDim Preserve MyRegLevelAR(x)
        ReDim Preserve MyRegCountryAR(x)
        ReDim Preserve GotSpecialAR(x)

        x = 0
        MyRegOrgAR(x) = "TestLorveTor"
        MyRegLevelAR(x) = 9        '--- reg info need to call entire includes common routines due to comm port call
        x += 1
        ReDim Preserve MyRegOrgAR(x)
        ReDim Preserve MyDataPathAR(x)
        ReDim Preserve MyCustFPathAR(x)
        ReDim Preserve MyRegLevelAR(x)
        ReDim Preserve MyRegCountryAR(x)
        ReDim Preserve MyCustFNameAR(x)
        ReDim Preserve GotSpecialAR(x)
        '------ basic variable initialization ------


        frmSplash.Show()


        ' This call must come before the folder check below, because CommonHousekeeper is what
        ' sets ProdPath.
        CommonHousekeeper()

        BpVcPtr = 0

        Erase BpVcAmtDblAR
        Erase BpVcTxnIDAR
        Erase BpVCAPAccntAR
        ReDim Preserve BpVcAmtDblAR(0)
        ReDim Preserve BpVcTxnIDAR(0)
        ReDim Preserve BpVCAPAccntAR(0)

        ' The three IIF index and name tables are sized to IIFHdrColMax, so an import can use
        ' every header column from 0 to that bound.
        SysFileObj = CreateObject("Scripting.FileSystemObject")
        ReDim sNdxAR(IIFHdrColMax)
        ReDim tNdxAR(IIFHdrColMax)
        ReDim IIFNamesAR(IIFHdrColMax)

        ReDim ReplaceFromAR(repNdx)
        ReDim ReplaceToAR(repNdx)

        Dim aCustomFldOtherAR() As String

        ReDim aCustomFldOtherAR(30)
        ReDim qbCommon.IIFCustomFldUserOtherAR(30)

        Dim pvb() As Boolean
        Dim pva() As String
        Dim pvc() As Short

        Dim tmpCustomFldName() As String

        ReDim tmpCustomFldName(30)
        ReDim pvb(30)
        ReDim pvc(30)
        ReDim pva(30)
        ReDim tmpCustomFldName(30)

        myVbYesNo = MsgBoxResult.Yes

        ' If ProdPath is still missing after the housekeeping step, the user is told, and End
        ' stops the whole program.
        If Not My.Computer.FileSystem.DirectoryExists(ProdPath) Then
            retB = MsgBox("Required installation folder not found " & ProdPath, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "IIFImporter2")
            If MyTesting Then
                x = x
            End If
            End
        End If

        ' The housekeeping routines run only after the product folder is known to exist.
        HouseKeeper()        '--- SQL create
        CacheTransHouseKeeper()

        Invoice = "INVOICE"
        ' The invoice label depends on the country that qbCommon reports, so housekeeping has to
        ' run before this check.
        If qbCommon.QBCountry = "AU" Then
            Invoice = "TAX INVOICE"
        End If


        If EnvironWrites() Then
            x = x
        End If

        ' HostName.txt changes the server URL. A file whose text contains "<" is deleted and its
        ' text reported through pOutReason. Text that contains "/" replaces the whole URL. Any
        ' other text replaces only the DordavioTeXSSLHost part of the current URL.
        If My.Computer.FileSystem.FileExists(ProdPath & "HostName.txt") Then
            ver = My.Computer.FileSystem.ReadAllText(ProdPath & "HostName.txt")
            If ver <> "" Then
                If ver.Contains("<") Then
                    pOutReason = "Kill HostName.txt " & ver
                    Kill(ProdPath & "HostName.txt")
                ElseIf ver.Contains("/") Then
                    DordavioTeXSSLURL = ver
                ElseIf Not ver.Contains("<") Then
                    DordavioTeXSSLURL = DordavioTeXSSLURL.Replace(DordavioTeXSSLHost, ver)
                Else
                    pOutReason = "Invalid HostName.txt " & ver
                End If
            End If
        End If

        fnDebug("Main - ending ", 5, False, True, True)
        Exit Sub
' Error 5 raised while starting qbCommon is taken to mean QBFC needs installing, so GetQBFC is
' called, and when it returns True the user is asked to restart. Every error outside testing ends
' in a message box and End.
ErrExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Main Err=" & Ern & " " & Erd

        If Ern = 5 _
                    AndAlso Erd.Contains(("The type initializer for 'IIFImporter2.qbCommon")) Then
            Dim pvL As String

            If GetQBFC(pvL) Then
                Msg = "Please restart the program after the QBFC install has completed "
                CloseWmsg(Msg)
            End If
        End If


        If MyTesting Then
            Stop
            Resume
        End If

        MsgBox(Msg)
        End
    End Sub

    ''' <summary>
    ''' Sets up the folder layout and the shared tables. It decides ProdPath, creates any missing
    ''' folders, loads the INI data, fills the month and licence-level tables and clears the INI
    ''' keyword arrays.
    ''' </summary>
    Public Sub CommonHousekeeper()

        Dim ii As Integer
        Dim remain As Integer
        Dim OSCDrive As String
        Dim IIFDrive As String

        SysFileObj = CreateObject("Scripting.FileSystemObject")

        DoEnviron()

        ' When OSServerChecks fails, the product folder becomes the IIFImporter2 folder under
        ' LorveTorSharedPath; otherwise the ProdPath set earlier is kept.
        If Not OSServerChecks("") Then
            ii = ii
            LorveTorProdPath = LorveTorSharedPath
            LorveTorFolder = ProgramFiles + "LorveTor\"
            ProdPath = SlashAdd(LorveTorSharedPath & "IIFImporter2")
        Else    '-- testing (or for maybe some other future reason)
            LorveTorProdPath = ProdPath
        End If

        '--- for starters
        MapPath = ProdPath
        SQLPath = ProdPath
        CMDPath = ProdPath
        XMLPath = ProdPath
        DataPath = ProdPath
        CTLPath = ProdPath & "CTL\"

        pvTrial = True
        If Not MyTesting Then thisPV = -9292

        PPWasJustCreated = False

        ' The shared folder is created before ProdPath because ProdPath normally sits inside it.
        ' PPWasJustCreated records a new ProdPath and is then passed to GetINIFFN.
        If Not My.Computer.FileSystem.DirectoryExists(LorveTorSharedPath) Then
            MkDir(LorveTorSharedPath)
        End If

        If Not My.Computer.FileSystem.DirectoryExists(ProdPath) Then
            MkDir(ProdPath)
            PPWasJustCreated = True
        End If

        DebugPath = ProdPath
        INIPath = ProdPath

        WorkPath = ProdPath

        '--- for starters
        DataPath = ProdPath
        SQLPath = ProdPath
        CTLPath = ProdPath & "CTL\"
        MapPath = ProdPath

        fnDebug("CM, OS ProductName/ver =" & osProductName & "  /  " & OSCurrentVersion, 5, False, True, True)

        OSCDrive = GetINIFFN(FromCMCon, PPWasJustCreated)
        ' Outside the developer machine and on non-Vista systems, the drive letter of
        ' DordavioTeXEXEPath is changed to match the program's drive. For example, "C:\X\a.exe" with
        ' AppPath "D:\Y" gives "D:" plus Mid from position 3, which is "D:\X\a.exe".
        If Not MyComputer Then
            If Not OsIsVista Then
                OSCDrive = SysFileObj.GetDriveName(DordavioTeXEXEPath) 'update if not found correctly
                IIFDrive = SysFileObj.GetDriveName(AppPath)
                If OSCDrive <> IIFDrive Then
                    DordavioTeXEXEPath = IIFDrive & Mid(DordavioTeXEXEPath, Len(OSCDrive) + 1)
                End If
            End If
        End If
        If Not My.Computer.FileSystem.DirectoryExists(CTLPath) Then
            MkDir(CTLPath)
        End If

        Pth = ProdPath

        ReDim TheCountsAR(30)
        ReDim TheAmtsAR(30)


        ReDim ForExeCountsAR(3)
        ReDim ForExeAmtsAR(3)


        'month & day values for Next Document Number routine
        ii = 1
        MonthsAR(ii) = "January"
        DaysInMoAR(ii) = 31
        ii = ii + 1
        MonthsAR(ii) = "February"
        DaysInMoAR(ii) = 28
        ii = ii + 1
        MonthsAR(ii) = "March"
        DaysInMoAR(ii) = 31
        ii = ii + 1
        MonthsAR(ii) = "April"
        DaysInMoAR(ii) = 30
        ii = ii + 1
        MonthsAR(ii) = "May"
        DaysInMoAR(ii) = 31
        ii = ii + 1
        MonthsAR(ii) = "June"
        DaysInMoAR(ii) = 30
        ii = ii + 1
        MonthsAR(ii) = "July"
        DaysInMoAR(ii) = 31
        ii = ii + 1
        MonthsAR(ii) = "August"
        DaysInMoAR(ii) = 31
        ii = ii + 1
        MonthsAR(ii) = "September"
        DaysInMoAR(ii) = 30
        ii = ii + 1
        MonthsAR(ii) = "October"
        DaysInMoAR(ii) = 31
        ii = ii + 1
        MonthsAR(ii) = "November"
        DaysInMoAR(ii) = 30
        ii = ii + 1
        MonthsAR(ii) = "December"
        DaysInMoAR(ii) = 31
        ii = ii + 1

        OSCountry = DoCountries()

        ' Every level first gets an expired label with its own index. Only levels 2, 3, 5, 7, 8
        ' and 9 are then given names, so pvLevelsAR(4), for example, still reads "** Trial Expired
        ' ** 4".
        For ii = 0 To UBound(pvLevelsAR)
            pvLevelsAR(ii) = "** Trial Expired ** " & ii
        Next
        pvLevelsAR(2) = "LE"
        pvLevelsAR(3) = "Standard"
        pvLevelsAR(5) = "Silver"
        pvLevelsAR(7) = "Gold"
        pvLevelsAR(8) = "Platinum"
        pvLevelsAR(9) = "Diamond"

        ' February gets 29 days whenever the current year divides evenly by 4; in any other year
        ' it keeps the value 28 set above.
        ii = Year(Today)
        remain = ii Mod 4
        If remain = 0 Then
            ' each year that divides by 4 w/o remainder
            '20160229 Leap year - use MonthsAR to hold values for any empty Month column, only needed for Mon AVG calc anyway, 
            '           start each year w/ values that are correct for non-Leap years
            DaysInMoAR(2) = 29
        End If

        '---   ini
        ii = 20
        ' These INI arrays are sized to 21 slots and then cut back to the single index 0, so
        ' keyword loading starts from one empty entry.
        ReDim IniIgnoreKWAR(ii)
        ReDim IniIgnoreKWFormAR(ii)
        ReDim IniRepKWAR(ii)
        ReDim IniRepKWFormAR(ii)
        ReDim IniIgnoreKWValAR(ii)
        ReDim IniFndValAR(ii)
        ReDim IniRepValAR(ii)

        ii = 0
        ii = 0
        ReDim Preserve IniIgnoreKWAR(ii)
        ReDim Preserve IniIgnoreKWFormAR(ii)
        ReDim Preserve IniRepKWAR(ii)
        ReDim Preserve IniRepKWFormAR(ii)
        ReDim Preserve IniIgnoreKWValAR(ii)
        ReDim Preserve IniFndValAR(ii)
        ReDim Preserve IniRepValAR(ii)


    End Sub   'CommonHousekeeper

    ''' <summary>
    ''' Deletes one transaction by TxnID and type in a single QBFC request and returns True only
    ''' when the response status is 0. pOutReason receives the status text on failure. pOutCnt is
    ''' not set here.
    ''' </summary>
    Public Function TxnDelSub(ByVal pTxnID As String, _
                       ByVal pTransType As ENTxnDelType, _
                       Optional ByRef pOutCnt As Integer = 0, _
                       Optional ByRef pOutReason As String = "" _
                       ) As Boolean

        TxnDelSub = False

        Dim lcTxnDel As ITxnDel

        Dim tm1, tm2, TmeSpnt, ken

        Dim funcname As String = ""


        Dim openfn As String = ""
        Dim appName As String = ""

        ' QBOpen runs before On Error is set, so an error inside QBOpen is not handled by ErrExit
        ' below.
        QBOpen(funcname, appName, ENOpenMode.omDontCare, , True)

        On Error GoTo ErrExit

        'remove prev reqs
        RequestMsgSetD.ClearRequests()

        lcTxnDel = RequestMsgSetD.AppendTxnDelRq

        lcTxnDel.TxnDelType.SetValue(pTransType)
        lcTxnDel.TxnID.SetValue(pTxnID)

        ' Timer gives seconds since midnight, so TmeSpnt is the time DoRequests took, in seconds.
        tm1 = (DateAndTime.Timer)

        RequestXML = RequestMsgSetD.ToXMLString()

        ResponseMsgSetD = QBSessionManager.DoRequests(RequestMsgSetD)

        tm2 = (DateAndTime.Timer)
        TmeSpnt = tm2 - tm1

        Response = ResponseMsgSetD.ResponseList.GetAt(0)

        ken = Response.Detail

        RequestXML = ""
        ResponseXML = ""

        retB = Response.StatusCode

        If Response.StatusCode <> 0 Then
            ResponseXML = ResponseMsgSetD.ToXMLString()

            ' Status 3100 and 3160 only fill pOutReason and return False. Other non-zero codes
            ' also write the request and response XML to the debug log and go through DoErrors
            ' before returning False.
            If Response.StatusCode = 3100 Or Response.StatusCode = 3160 Then
                pOutReason = "Del Failed " & Response.StatusCode & " " & Response.StatusMessage
            Else
                RequestXML = RequestMsgSetD.ToXMLString()
                openfn = Flds(sNdxAR(pgmFName)) & "  " & RequestXML
                fnDebug(openfn, 5, False)
                openfn = "response=" & ResponseXML
                fnDebug(openfn, 5, False, True, True)

                pOutReason = "Del Failed " & Response.StatusCode & " " & Response.StatusMessage

                DoErrors("ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation")

                Exit Function
            End If
        Else
            ' Example: after the 200th success in a row, q goes from 199 to 200 and is set back to
            ' 0.
            q = q + 1

            If q >= 200 Then
                q = 0
            End If

            TxnDelSub = True
        End If

        Exit Function



' Outside testing, the error is written into the module-level Msg, which goes into pOutReason and
' DoErrors. The function then returns False.
ErrExit:
        Msg = "TxnDelSub Err=" & Err.Number & " " & Err.Description
        If MyTesting Then
            Stop
            Resume
        End If

        pOutReason = Msg
        DoErrors("ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, Msg, "YES to continue, NO to terminate")

        TxnDelSub = False
        Exit Function


    End Function


End Module
