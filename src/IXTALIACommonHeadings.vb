Option Strict Off
Option Explicit On

''' <summary>
''' Finds the field-mapping file for the current store and loads it into module-level arrays that
''' other code reads afterward. MappingHouseKeeper picks the path: the default file first, then a
''' caller-supplied name, then whatever GetMapName finds by probing the map folder with the store
''' combo box text. It reads the file's lines and treats lines whose first field holds "=" as
''' keyword settings and other multi-field lines as program-name to other-name column pairs. Along
''' the way it records the columns mapped to DOCNUM and to TRNSDATE or ORDERDATE. Each call resizes
''' and resets these arrays, so run it before reading them.
''' </summary>
Module IXTALIACommonHeadings

    ''' <summary>
    ''' Resized to NameTabMaxEn on every load and filled with -1000, so -1000 marks a slot that has
    ''' not been assigned.
    ''' </summary>
    Public TheNdxAR() As Short
    ''' <summary>
    ''' Keyword names from "KEY=value" lines, upper-cased; MapKeyMax counts filled entries and is
    ''' the next free slot.
    ''' </summary>
    Public MapKeyWordAR() As String, MapKeyMax As Short
    ''' <summary>
    ''' Parallel by index to MapKeyWordAR, upper-cased, with one leading and one trailing double
    ''' quote removed.
    ''' </summary>
    Public MapKeyValAR() As String
    Public PgmMapNmAR() As String
    Public PgmNamesNMax As Short
    ''' <summary>
    ''' Counts kept map lines, so it is the next free index in both PgmMapNmAR and othMapNmAR.
    ''' </summary>
    Public MapMax As Short 'Program NAMES FROM MAP
    Public PgmNamesFmax As Short 'PROGRAM NAMES FROM FILE
    ''' <summary>
    ''' Second column of pair lines, parallel to PgmMapNmAR; keyword lines leave their slot empty.
    ''' </summary>
    Public othMapNmAR() As String
    Public PgmNamesAR() As String
    Public FMapName As String = ""
    ''' <summary>
    ''' Set only by GetMapName, and only when it finds a file.
    ''' </summary>
    Public useMapName As String
    Public Const IndCon As String = "{"
    Public Const EmailInd As String = "{Email}"
    ''' <summary>
    ''' Only the first character is used in this module, to cut a map path with a brace suffix back
    ''' to a plain ".map" name.
    ''' </summary>
    Public Const ODBCInd As String = "{ODBC}"
    Public Const DownloadInd As String = "{Download}"
    Public OthNamesAR() As String, OthNamesCntAR() As Short
    ''' <summary>
    ''' Holds, for each keyword line, the PgmMapNmAR index of the name after it; after a load, the
    ''' slot after the last one holds UBound(othMapNmAR) as an end marker.
    ''' </summary>
    Public MapFilesNdxAR() As Short
    ''' <summary>
    ''' Reset to one slot on each load, and widened to 601 slots when the first line's third field
    ''' contains OPT.
    ''' </summary>
    Public OthOptsAR() As String
    Public Const FldsMax As Short = 600
    Public Const NameTabMaxEn As Short = 600
    ''' <summary>
    ''' Source column mapped to TRNSDATE or ORDERDATE; a later matching line overrides an earlier
    ''' one.
    ''' </summary>
    Public sMapORderDateName As String = ""
    Public MapName As String = ""
    Public sMapOrderNoName As String = ""
    Public sMapOrderIDNameNotUsed As String = ""

    ''' <summary>
    ''' While True, map lines go to the debug log only until the first line has been printed in the
    ''' process's lifetime.
    ''' </summary>
    Public PollingNowCycleBol As Boolean

    ''' <summary>
    ''' pType goes into the default name, so "X" looks for IIFImporter2X.map under OSCommon.MapPath;
    ''' True means the map was loaded.
    ''' </summary>
    Public Function MappingHouseKeeper(Optional ByVal pMapName As String = "", Optional ByVal pType As String = "", Optional ByVal pReportErr As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim NdxRunning As Short, ndx As Short
        Dim Ndx2 As Short, ndx3 As Short, ndx4 As Short, ndx3B As Short
        Dim MiscCnt As Short, NamesNumb As Short

        Dim NmTabMax As Short
        Dim DidOnce As Boolean

        ' Static values survive across calls; DidOnceFFN is set only after a full successful load.
        Static DidOnceFFN As Boolean
        Static DidOncePrint As Boolean

        Dim X As Short, Y As String, Z As Boolean
        Dim Dm1 As Boolean
        Static Name1 As String
        Dim aFFN As String

        Dim FF As Short, sFld As String, wFLds As Short
        Dim w1() As String
        Dim tFile() As String
        Dim tMax As Short, TSt As Short

        Dim w As Object
        Dim TSub As Short
        Dim wm As String
        Dim MapLine As String
        Dim F4 As String

        ' Any runtime error jumps to EndIt, which reports it and ends with False through exitRtn.
        On Error GoTo EndIt

        aFFN = OSCommon.MapPath & "IIFImporter2" & pType & Chr(46) & "map"

        If My.Computer.FileSystem.FileExists(aFFN) Then
            FMapName = aFFN
            sMapOrderNoName = ""
            sMapORderDateName = ""
        Else
            If pMapName <> "" Then
                aFFN = pMapName
                ' A name with no backslash is read as relative to MapPath, so "Shop.map" becomes
                ' MapPath & "Shop.map" while "C:\m\Shop.map" stays as given.
                sAR = Split(aFFN, "\")
                sarCnt = UBound(sAR)
                If sarCnt = 0 Then aFFN = OSCommon.MapPath & aFFN
            Else
                If GetMapName(aFFN) = False Then
                    FF = FF
                End If
            End If
            If DidOnce = True And DidOnceFFN = True And aFFN = Name1 And aFFN <> "" And MyTesting = False Then
                Return True
            End If

            Y = ""
            sMapOrderNoName = ""
            sMapORderDateName = ""

        End If


        ' Reset on every load so entries from a previous map do not survive.
        ReDim TheNdxAR(NameTabMaxEn)
        For ndx = 0 To UBound(TheNdxAR)
            TheNdxAR(ndx) = -1000
        Next ndx
        ReDim OthNamesAR(NameTabMaxEn)
        ReDim OthNamesCntAR(NameTabMaxEn)
        ReDim OthOptsAR(0)

        Name1 = aFFN

        If Len(CommonM.Pth) = 0 Then CommonM.Pth = OSCommon.DataPath
        FMapName = aFFN
        '============================
        ' get map name
ChkMap:
        ' For a missing "C:\Maps\Store{ODBC}", X is the position of "{", and F4 becomes
        ' "C:\Maps\Store.map".
        If My.Computer.FileSystem.FileExists(FMapName) = False Then
            X = InStr(FMapName, Left(ODBCInd, 1))
            If X > 0 Then
                F4 = Left(FMapName, X - 1) & ".map"
                If My.Computer.FileSystem.FileExists(F4) = True Then
                    FMapName = F4
                    GoTo DoMap
                End If
            End If

            ' A blank name returns False at once, without passing through exitRtn.
            If FMapName = "" Then
                Msg = "Required Install file (MapName) is blank "
                DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                Return False
            End If

            ' GetMapName writes back into FMapName by reference: the store's map path on success,
            ' which the read below then uses, or an empty string on failure.
            If GetMapName(FMapName) = False Then
                Msg = "Required Install file MapName " & Name1 & " not found"

                DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Hit Yes to Return, No to Terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, False)
                GoTo exitRtn
            End If
        End If
        GoTo DoMap

DoMap:
        ' Channel 9 is closed first in case an earlier run left it open; the file is then opened
        ' shared and read-only.
        Name1 = FMapName : FileClose(9)
        ' At most 1001 lines are read; any further lines are ignored.
        ReDim tFile(1000)
        FileOpen(9, FMapName, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        For TSt = 0 To UBound(tFile)
            If EOF(9) Then Exit For
            tFile(TSt) = LineInput(9)
        Next TSt
        ' TSt ends one past the last line read, so a 3-line file gives tFile(0..3) with tFile(3)
        ' empty, and the blank-line check skips that extra slot.
        ReDim Preserve tFile(TSt)
        tMax = UBound(tFile)
        fnDebug("Mapping House Keeper, Opening " & FMapName, 5, False, True, True)
        FileClose(9)

        ReDim PgmMapNmAR(tMax)
        ReDim othMapNmAR(tMax)
        ReDim MapKeyWordAR(MapKeyMax + 1)
        ReDim MapKeyValAR(MapKeyMax + 1)
        MapMax = 0 : MapKeyMax = 0
        ReDim MapFilesNdxAR(2)
        wm = ""
        MapLine = ""
        MiscCnt = 0
        For TSub = 0 To tMax
            MapLine = tFile(TSub)
            ' NdxRunning counts every line, comments included; going past 20000 reports an error
            ' and stops the loop.
            If NdxRunning > 20000 Then
                Msg = "Map file is invalid > 20000 records " & FMapName
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                Exit For
            End If
            NdxRunning += 1
            If Left(MapLine, 1) = ";" Then GoTo NexRec
            MapLine = Trim(MapLine)
            tFile(TSub) = MapLine
            If PollingNowCycleBol = False Or DidOncePrint = False Then
                fnDebug(Replace(MapLine, vbTab, "|"), 5, True, True, True)
                DidOncePrint = True
            End If
            If MapMax > UBound(PgmMapNmAR) Then
                ReDim Preserve PgmMapNmAR(MapMax + 1)
                ReDim Preserve othMapNmAR(MapMax + 1)
            End If

            w1 = Split(MapLine, vbTab)
            iFlds = UBound(w1)
            w = w1
            For FF = 0 To iFlds
                w(FF) = Trim(w(FF))
            Next FF

            For FF = 0 To iFlds
                w1(FF) = Trim(w1(FF))
            Next FF

            ' Only the file's first line, counted with comments included, can enable OthOptsAR,
            ' and only when it has a third field.
            If NdxRunning = 1 Then
                sFld = ""
                If iFlds > 1 Then
                    If iFlds > 1 Then sFld = UCase(w1(2))
                    If InStr(sFld, "OPT") > 0 Then ReDim OthOptsAR(600)
                End If
            End If

            ' Blank, "*" and ";" lines do not advance MapMax.
            If Len(MapLine) = 0 Or Left(MapLine, 1) = "*" Or Left(MapLine, 1) = ";" Then GoTo NexRec
            ' For DELIM="TAB", the keyword is DELIM and the value is TAB; for "SKIP=" with "5" in
            ' the next field, the value is "5" as written.
            X = InStr(w1(0), "=")
            If X > 0 Then
                If MapKeyMax >= UBound(MapKeyWordAR) Then ReDim Preserve MapKeyWordAR(MapKeyMax + 1)
                ReDim Preserve MapKeyValAR(MapKeyMax + 1)
                MapKeyWordAR(MapKeyMax) = UCase(Trim(Left$(w1(0), X - 1)))
                MapKeyValAR(MapKeyMax) = UCase(Trim(Mid$(w1(0), X + 1)))
                If Left(MapKeyValAR(MapKeyMax), 1) = Chr(34) Then MapKeyValAR(MapKeyMax) = Mid(MapKeyValAR(MapKeyMax), 2)
                If Right(MapKeyValAR(MapKeyMax), 1) = Chr(34) Then MapKeyValAR(MapKeyMax) = Left(MapKeyValAR(MapKeyMax), Len(MapKeyValAR(MapKeyMax)) - 1)
                If Len(MapKeyValAR(MapKeyMax)) = 0 And iFlds > 0 Then MapKeyValAR(MapKeyMax) = Trim(w1(1))
                MapKeyMax += 1
                If MiscCnt >= UBound(MapFilesNdxAR) Then ReDim Preserve MapFilesNdxAR(MiscCnt + 1)
                MapFilesNdxAR(MiscCnt) = MapMax + 1 : MiscCnt += 1
                ' A keyword line also takes a PgmMapNmAR slot holding its whole first field.
                PgmMapNmAR(MapMax) = Trim(w1(0))
                X = X
            ElseIf Len(w1(0)) > 0 And iFlds > 0 Then
                PgmMapNmAR(MapMax) = Trim(w1(0))
                othMapNmAR(MapMax) = Trim(w1(1))
                ' Matching ignores case, so "docnum<TAB>InvoiceNo" sets sMapOrderNoName to
                ' "InvoiceNo".
                If UCase(PgmMapNmAR(MapMax)) = "DOCNUM" Then
                    sMapOrderNoName = w(1)
                End If
                If UCase(PgmMapNmAR(MapMax)) = "TRNSDATE" Or UCase(PgmMapNmAR(MapMax)) = "ORDERDATE" Then
                    sMapORderDateName = w(1)
                End If
            End If

            MapMax += 1
NexRec:
        Next TSub

        MapFilesNdxAR(MiscCnt) = UBound(othMapNmAR)

        If Len(wm) > 0 Then
            Msg = "The following Pgm names in the map file were not found" & vbCrLf & wm & vbCrLf & vbCrLf & useMapName
            fnDebug(Msg, 5, False, True, True)
            If pReportErr = True Then
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "Hit Yes to Continue, No to TERMINATE, or Cancel", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                ' A retB of 2, the MsgBox Cancel result, stops the load and shows a status
                ' message.
                If retB = MsgBoxResult.Cancel Then
                    frmIXTALIA2AscendMain.lblMsg.Text = "Operation Cancelled (MHK3838)"
                    GoTo exitRtn
                End If
            End If

        End If

        If Y <> "" Then
            Msg = "The following Map records were invalid, COL B must be > 1 or a valid column" & vbCrLf & Y
            fnDebug(Msg, 5, False, True, True)
            ' When reporting is on, this path returns False whichever button is pressed.
            If pReportErr = True Then
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "Hit Yes to Continue, No to TERMINATE, or Cancel", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                GoTo exitRtn
            End If
        End If

        DidOnceFFN = True
        MappingHouseKeeper = True
        Exit Function

exitRtn:
        ' Errors are ignored here so that a failing close cannot re-enter the error handler.
        On Error Resume Next
        FileClose(9)
        Return False

' In testing mode, execution breaks into the debugger and retries the failing line; otherwise the
' error is reported and the function returns False.
EndIt:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Mapping HouseKeeper Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume exitRtn

    End Function

    ''' <summary>
    ''' Returns True and sets pOutMapName to the first existing candidate. Store text is joined with no
    ''' separator added, so store text "Shop1\" gives MapPath &amp; "Shop1\IIFImporter2.Map".
    ''' </summary>
    Public Function GetMapName(ByRef pOutMapName As String) As Boolean
        'see if specific custcart file exists
        'Custcart\cust..\iifimporter2.map  */
        Dim FullPthAndName As String

        GetMapName = False
        On Error GoTo EndIt
        With frmIXTALIA2AscendMain
            ' Cleared first so that every failure path leaves it empty.
            pOutMapName = ""

            'check for cust path file

            FullPthAndName = .cboStoreCurrent.Text

            TheFFN = OSCommon.MapPath & FullPthAndName & "IIFImporter2.Map"
            If My.Computer.FileSystem.FileExists(TheFFN) Then
                useMapName = TheFFN
            Else
                TheFFN = OSCommon.MapPath & "CustomCart\" & FullPthAndName & "IIFImporter2.Map"
                If My.Computer.FileSystem.FileExists(TheFFN) Then
                    useMapName = TheFFN
                Else
                    TheFFN = OSCommon.MapPath & FullPthAndName & "IIFImporter2.Map"
                    If My.Computer.FileSystem.FileExists(TheFFN) Then
                        useMapName = TheFFN
                    Else
                        ' Leaves GetMapName False and pOutMapName empty.
                        GoTo exitfunc
                    End If
                End If
            End If

            pOutMapName = TheFFN
            GetMapName = True
exitfunc:
            Exit Function

        End With


' Reports the error and returns False; in testing mode it breaks into the debugger and retries
' instead.
EndIt:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Map Name Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Exit Function

    End Function

End Module
