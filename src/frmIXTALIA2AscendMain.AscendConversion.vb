Imports System.IO

Partial Public Class frmIXTALIA2AscendMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts one input file for pCompany into a line file and, for AP, a header file in the
    ''' txtOutPath folder, and returns True once the end of the input is reached. On failure
    ''' pOutReason gets the message and the result stays False. For AP, consecutive rows sharing
    ''' fields 0 and 1 form a group that becomes one voucher. For GL the whole file is one group,
    ''' and a per-month counter in the control file numbers the run.
    ''' </summary>
    Private Function DoIt( _
    ByVal pCompany As String, _
    ByVal pFn As String, _
    Optional ByRef pOutReason As String = "" _
    ) As Boolean
        Dim ThePeriod As Short
        Dim RtnDblSum As Double
        Dim VchrSeq As Short
        Dim N As Integer
        Dim ThDt As DateTime
        Dim DtSuffix, TheOutFullFn As String
        Dim FldNdx, WrkMo, MoCntr As Short
        Dim CtlLineAr() As String
        Dim TheFCtlOnBuf As String
        Dim Ndx As Integer = 0
        Dim Cnt1 As Integer = 0
        Dim ColumnCnt As Short
        Dim ProcessedFnAr() As String
        Dim ProcessedFnCnt As Short = 0
        Dim Fld1, LastFld1, MapFld, MapDefLine As String
        Dim MapNdx, GrpCnt As Short
        Dim MapNdxAR() As Short
        Dim BaseFilename, ln, NxtLn As String
        Dim RowCnt As Integer
        Dim InRowAr() As String
        Dim OutFilesAr(2) As StreamWriter
        Dim OutFld As String
        Dim OutFldNdx As Short
        Dim OutRowAr() As String
        Dim InBuf As String = ""
        Dim OutLine As String = ""
        Dim QuoteDlm As String = ""
        Dim NxtStrt, GrpStrt, GrpEnd, LastRow As Integer
        Dim sr2 As StreamReader
        Dim Fld0, LastFld0, VchrNum As String
        Dim TripleQuoteSw As Short
        Dim CtlWriter As StreamWriter
        Dim PeriodYr As Short

        ' Any runtime error jumps to ErrHandler, which reports it and resumes at ExitDoIt so the
        ' writers are still closed.
        On Error GoTo ErrHandler
        ProcessedFnCnt = 0
        ReDim ProcessedFnAr(ProcessedFnCnt + 10)
        aIXTALIA2Ascend.TheFileSuffix = Trim(txtOutFileSuffix.Text)
        If aIXTALIA2Ascend.TheFileSuffix = "" Then
            aIXTALIA2Ascend.TheFileSuffix = "txt"
        End If
        lblMsg.Text = "Converting Files"
        lblMsg.Refresh()

        aIXTALIA2Ascend.TheCompany = pCompany
        ' An empty ID ends the run with the company-not-found reason before any file is opened.
        ' TheCompanyMoEnd, passed here too, is later handed to GetPeriod for the *P map rules.
        aIXTALIA2Ascend.TheCompanyID = aIXTALIA2Ascend.CompanyGetID(aIXTALIA2Ascend.TheCompany, aIXTALIA2Ascend.TheCompanyMoEnd, -4)

        If aIXTALIA2Ascend.TheCompanyID = "" Then
            pOutReason = "Company not found in companies file Company=" & aIXTALIA2Ascend.TheCompany
            lblMsg.Text = pOutReason
            lblMsg.Refresh()
            GoTo ExitDoIt
        End If

        ' Thirteen slots: indexes 0 to 11 hold the voucher counter of each calendar month, and
        ' index 12 holds the year those counters belong to.
        ReDim CtlLineAr(12)

        TheFCtlOnBuf = ""

        MoCntr = 0
        WrkMo = 0

        If aIXTALIA2Ascend.TheType = "GL" Then
            ' For GL the counters live in a file named from the company followed by GLCtl.csv
            ' under CTLPath. TheFCtlOnBuf keeps that path so the counters can be written back at
            ' RowsDone.
            CommonM.TheFN = aIXTALIA2Ascend.TheCompany & aIXTALIA2Ascend.TheType & "Ctl.csv"
            CommonM.TheFFN = OSCommon.CTLPath & CommonM.TheFN
            TheFCtlOnBuf = CommonM.TheFFN
            If My.Computer.FileSystem.FileExists(CommonM.TheFFN) Then
                FileOpen(91, CommonM.TheFFN, OpenMode.Input, OpenAccess.Read, OpenShare.Shared, -1)
                InBuf = LineInput(91)
                FileClose(91)

                ' Only the first line of the control file is read. Later code indexes it up to 12,
                ' so that line is expected to carry 13 comma-separated values.
                CtlLineAr = Split(InBuf, ",")
            Else
                ReDim CtlLineAr(12)
            End If
        End If

        CommonM.TheFN = pFn
        ' The name must contain exactly one dot, so ap0301.csv gives base name ap0301, while
        ' a.b.csv or a name with no extension is rejected.
        CommonM.sAR = Split(CommonM.TheFN, ".")
        CommonM.sarCnt = CShort(UBound(CommonM.sAR))
        If CommonM.sarCnt <> 1 Then
            pOutReason = "Invalid file name " & CommonM.TheFN
            GoTo ExitDoIt
        End If
        BaseFilename = CommonM.sAR(0)

        ' The input file is read from the same folder that txtOutPath names for the outputs.
        CommonM.TheFFN = txtOutPath.Text & CommonM.TheFN

        If ProcessedFnCnt > UBound(ProcessedFnAr) Then
            ReDim Preserve ProcessedFnAr(ProcessedFnCnt + 10)
        End If
        ' Each converted file is recorded here so ExitDoIt can hand it to DoLocalFileDisp after a
        ' successful run.
        ProcessedFnAr(ProcessedFnCnt) = CommonM.TheFFN
        ProcessedFnCnt += 1

        sr2 = New StreamReader(CommonM.TheFFN)
        InBuf = sr2.ReadToEnd
        ' CRLF and lone CR are both turned into LF first, so one split gives one element per row.
        ' A final line break leaves an empty last element, which the skip tests ignore.
        InBuf = Replace(InBuf, vbCrLf, vbLf)
        InBuf = Replace(InBuf, vbCr, vbLf)
        ln = ""
        InRowAr = Split(InBuf, vbLf)

        ' RowCnt is the upper bound, that is, the index of the last row, not the number of rows.
        RowCnt = UBound(InRowAr)
        sr2.Close()
        NxtLn = ""

        ' The timestamp suffix keeps each run's output names distinct. Under MyTesting it is
        ' dropped, so names repeat from run to run.
        DtSuffix = "_" & CommonM.GetDateTimeString(Nothing, Nothing, "", Nothing)
        If CommonM.MyTesting Then
            DtSuffix = ""
        End If
        OutRowAr = Nothing

        TheOutFullFn = txtOutPath.Text & BaseFilename & "HDR" & DtSuffix & "." & aIXTALIA2Ascend.TheFileSuffix
        OutFldNdx = 0
        GrpCnt = 0
        OutFld = ""

        'header file
        If aIXTALIA2Ascend.TheType = "AP" Then
            OutLine = ""
            ' AP header headings are the map names from MapFilesNdxAR(0) up to two before
            ' MapFilesNdxAR(1). Each is followed by the output delimiter, so the heading line ends
            ' with one, and it goes to a file named with HDR after the base name.
            For Ndx = IXTALIACommonHeadings.MapFilesNdxAR(0) To IXTALIACommonHeadings.MapFilesNdxAR(1) - 2
                OutLine = OutLine & IXTALIACommonHeadings.PgmMapNmAR(Ndx) & aIXTALIA2Ascend.TheDLMOut
            Next
            OutFilesAr(0) = New StreamWriter(TheOutFullFn)
            If chkHeaders.Checked Then
                OutFilesAr(0).WriteLine(OutLine)
            End If
        End If

        'line file
        If aIXTALIA2Ascend.TheType = "AP" Then
            ' AP lines go to a file named with Line after the base name; GL lines use the base
            ' name alone.
            InBuf = "Line"
            MapNdxAR = IXTALIACommonHeadings.MapFilesNdxAR
        Else
            InBuf = ""
            ' For GL the headings and the map walk run from index 0 up to the map's start index,
            ' on indexes of their own, so the shared MapFilesNdxAR stays as loaded for the next
            ' file of the run.
            MapNdxAR = New Short() {0, 0, IXTALIACommonHeadings.MapFilesNdxAR(0)}
        End If
        TheOutFullFn = txtOutPath.Text & BaseFilename & InBuf & DtSuffix & "." & aIXTALIA2Ascend.TheFileSuffix
        OutLine = ""
        For Ndx = MapNdxAR(1) To MapNdxAR(2)
            OutLine = OutLine & IXTALIACommonHeadings.PgmMapNmAR(Ndx) & aIXTALIA2Ascend.TheDLMOut
        Next
        ' The line file is opened for both types; its heading line is written only when chkHeaders
        ' is ticked.
        OutFilesAr(1) = New StreamWriter(TheOutFullFn)
        If chkHeaders.Checked Then
            OutFilesAr(1).WriteLine(OutLine)
        End If

        VchrNum = ""
        N = 0
        VchrSeq = 1
        LastRow = 0
        ' GrpEnd starts out huge. For AP each scan sets it to the last row of the group it found,
        ' and for GL it becomes RowCnt.
        GrpEnd = 9999999
        GrpStrt = 0
        NxtStrt = 0
        Fld0 = ""
        LastFld0 = ""
        LastFld1 = ""
        Fld1 = ""
        RtnDblSum = 0
        MapFld = ""
        MapDefLine = ""
        FldNdx = -3
        MapNdx = 0
        ' ColumnCnt is the smallest upper bound a row's split fields must reach: at least 11
        ' fields for AP, whose amount sits in field 10, and 6 for GL.
        ColumnCnt = 10
        If aIXTALIA2Ascend.TheType = "GL" Then
            ColumnCnt = 5
        End If

        ' Each pass handles one group: for AP a scan finds the group's rows and total, then every
        ' row of it is mapped and written. The loop ends through ExitDoIt when a scan finds no new
        ' group, or through RowsDone when a written row's index reaches RowCnt.
        Do
            RtnDblSum = 0
            GrpStrt = N
            If aIXTALIA2Ascend.TheType = "AP" Then
                'find the end of the next voucher group and its total
                For N = NxtStrt To RowCnt
                    If Not (aIXTALIA2Ascend.TheType = "GL" And N = 0) Then
                        ln = InRowAr(N)
                        ' Empty rows, and rows opening with five input delimiters (empty cells of
                        ' a spreadsheet export), belong to no group. The test is built from the
                        ' delimiter's first character only. Such a row ahead of a group moves the
                        ' next group's start past it, so the group opens on its first real row.
                        If ln = "" Or Strings.Left(ln, 5) = New String(CChar(aIXTALIA2Ascend.TheDLMin), 5) Then
                            If N = NxtStrt Then NxtStrt = N + 1
                            GoTo SkipScanRow
                        End If
                        If N <= RowCnt Then
                            NxtLn = ""
                            If N < RowCnt Then
                                NxtLn = InRowAr(N + 1)
                            End If
                            If NxtLn = "" Then
                                ' With no following row, the next-row fields become a blank array
                                ' the size of the current row, so a row with a non-blank field 0
                                ' or 1 always closes its group.
                                ReDim CommonM.nxtFlds(UBound(Split(ln, aIXTALIA2Ascend.TheDLMin)))
                                Cnt1 = UBound(CommonM.nxtFlds)
                            Else
                                CommonM.nxtFlds = Split(NxtLn, aIXTALIA2Ascend.TheDLMin)
                                Cnt1 = UBound(CommonM.nxtFlds)
                                For Ndx = 0 To UBound(CommonM.nxtFlds) - 1
                                    CommonM.nxtFlds(Ndx) = Trim(CommonM.nxtFlds(Ndx))
                                Next
                            End If
                        Else
                            ReDim CommonM.nxtFlds(CommonM.iFlds)
                        End If
                        CommonM.Flds = Split(ln, aIXTALIA2Ascend.TheDLMin)
                        CommonM.iFlds = CShort(UBound(CommonM.Flds))
                        ' A row with too few fields stops the whole conversion, with retB set to 2
                        ' and the row text in pOutReason.
                        If CommonM.iFlds < ColumnCnt Then
                            pOutReason = "Invalid data - less than the number of fields expected " & ln
                            CommonM.retB = 2
                            GoTo ExitDoIt
                        End If
                        For Ndx = 0 To UBound(CommonM.Flds) - 1
                            CommonM.Flds(Ndx) = Trim(CommonM.Flds(Ndx))
                        Next
                        LastRow = N
                        If CommonM.iFlds >= 10 Then
                            Fld1 = CommonM.Flds(1)
                            Fld0 = CommonM.Flds(0)
                            ' A group ends where the next row differs in field 0 or field 1.
                            ' Example: keys A/1, A/1, A/2 close the first group at the second row,
                            ' whose amount is still added, and the next scan starts at the A/2
                            ' row. VchrSeq rises here, so the first group is written with sequence
                            ' 002.
                            If Fld1 <> CommonM.nxtFlds(1) Or Fld0 <> CommonM.nxtFlds(0) Then
                                RtnDblSum += Math.Round(Val(CommonM.Flds(10)), 2)
                                GrpStrt = NxtStrt
                                GrpEnd = N
                                NxtStrt = N + 1
                                VchrSeq += 1
                                Exit For
                            End If
                            ' Amounts are rounded to cents before and after adding, so the *S
                            ' total carries two decimals.
                            RtnDblSum += Math.Round(Val(CommonM.Flds(10)), 2)
                            RtnDblSum = Math.Round(RtnDblSum, 2)
                        End If
                    End If
SkipScanRow:
                    LastFld1 = Fld1
                    LastFld0 = Fld0
                    lblMsg.Text = "Converting File row=" & CStr(N)
                    lblMsg.Refresh()
                Next
            Else
                ' GL has no grouping: the whole file, rows 0 to RowCnt, is one pass, and row 0 is
                ' treated as a heading and skipped.
                GrpStrt = 0
                GrpEnd = RowCnt
            End If

            ' When a scan reaches the end without closing a group, GrpStrt is the row after the
            ' last group and GrpEnd is still that group's end. This test then ends the AP run with
            ' success by a route that bypasses RowsDone.
            If GrpStrt > GrpEnd Then
                DoIt = True
                GoTo ExitDoIt
            End If

            For N = GrpStrt To GrpEnd
                If Not (aIXTALIA2Ascend.TheType = "GL" And N = 0) Then
                    GrpCnt = 0
                    CommonM.InCnt = N
                    CommonM.InCntWorkingOn = N
                    ln = InRowAr(N)
                    ' OutRowAr is sized to the whole map, which is enough for both the header and
                    ' the line columns of one row.
                    ReDim OutRowAr(UBound(IXTALIACommonHeadings.PgmMapNmAR))
                    ' Rows under five characters, or whose first ColumnCnt characters are all
                    ' input delimiters, are skipped without output.
                    If Len(ln) < 5 Or Strings.Left(ln, ColumnCnt) = New String(CChar(aIXTALIA2Ascend.TheDLMin), ColumnCnt) Then
                        GoTo SkipRow
                    End If
                    OutFldNdx = 0
                    CommonM.Flds = Split(ln, aIXTALIA2Ascend.TheDLMin)
                    CommonM.iFlds = CShort(UBound(CommonM.Flds))
                    If ln = "" Or Strings.Left(ln, 5) = New String(CChar(aIXTALIA2Ascend.TheDLMin), 5) Then
                        GoTo SkipRow
                    End If
                    If CommonM.iFlds < ColumnCnt Then
                        pOutReason = "Invalid data - less than the number of fields expected " & ln
                        CommonM.retB = 2
                        GoTo ExitDoIt
                    End If
                    For Ndx = 0 To UBound(CommonM.Flds) - 1
                        CommonM.Flds(Ndx) = Trim(CommonM.Flds(Ndx))
                    Next
                    ' The map is walked from MapNdxAR(0) to the end of othMapNmAR. PgmMapNmAR
                    ' supplies each entry's name and othMapNmAR its rule; an entry with an empty
                    ' name produces no column.
                    MapFld = ""
                    MapDefLine = ""
                    FldNdx = -3

                    'walk the map and build the output columns
                    For MapNdx = MapNdxAR(0) To CShort(UBound(IXTALIACommonHeadings.othMapNmAR))
                        OutFld = ""
                        If IXTALIACommonHeadings.PgmMapNmAR(MapNdx) = "" Then
                            Continue For
                        End If
                        MapFld = IXTALIACommonHeadings.PgmMapNmAR(MapNdx)
                        Ndx = InStr(MapFld, "=")
                        ' A name containing = divides the map: columns built before it belong to
                        ' the header, and those after it to the line. For AP the header columns
                        ' are written only on the group's first row, once per voucher. In every
                        ' case the buffer is then emptied for the line columns.
                        If Ndx > 0 Then
                            OutLine = ""
                            If aIXTALIA2Ascend.TheType = "AP" Then
                                If N = GrpStrt Then
                                    OutLine = Join(OutRowAr, aIXTALIA2Ascend.TheDLMOut)
                                    If Trim(Join(OutRowAr, "")) <> "" Then
                                        ' Trailing output delimiters left by blank final columns
                                        ' are trimmed one at a time.
                                        For Cnt1 = Len(OutLine) To 1 Step -1
                                            If OutLine.EndsWith(aIXTALIA2Ascend.TheDLMOut) Then
                                                OutLine = Strings.Left(OutLine, Len(OutLine) - 1)
                                            Else
                                                Exit For
                                            End If
                                        Next
                                        CommonM.sAR = Split(OutLine, aIXTALIA2Ascend.TheDLMOut)
                                        CommonM.sarCnt = CShort(UBound(CommonM.sAR))
                                        OutFilesAr(0).WriteLine(OutLine)
                                    End If
                                End If
                            End If
                            GrpCnt += 1
                            OutLine = ""
                            ReDim OutRowAr(UBound(OutRowAr))
                            OutFldNdx = 0
                        Else
                            Fld0 = CommonM.Flds(0)
                            If aIXTALIA2Ascend.TheType = "AP" Then
                                ' An AP voucher number is the run day as yyMMdd plus the
                                ' three-digit group sequence, for example 002 for the first group.
                                VchrNum = Format(Today, "yyMMdd") & Format(VchrSeq, "000")
                            ElseIf VchrNum = "" Then
                                ' GL takes one voucher number per run, from the first row whose
                                ' field 0 is a date, so only that month's counter changes.
                                InBuf = CommonM.Flds(0)
                                If IsDate(InBuf) Then
                                    ThDt = CDate(InBuf)
                                    WrkMo = CShort(ThDt.Month)
                                    ' The month's counter restarts at 0 when the stored year is
                                    ' empty or differs from the row's year; other months keep
                                    ' their values. Example: a stored counter of 4 for the row's
                                    ' month with a matching year gives 5, and the voucher number
                                    ' becomes the run day as yyMMdd- followed by 005.
                                    Ndx = CInt(Val(CtlLineAr(12)))
                                    If Ndx = 0 Or Ndx <> ThDt.Year Then
                                        CtlLineAr(WrkMo - 1) = CStr(0)
                                    End If
                                    MoCntr = CShort(Val(CtlLineAr(WrkMo - 1)) + 1)
                                    CtlLineAr(WrkMo - 1) = CStr(MoCntr)
                                    VchrNum = Format(Today, "yyMMdd-") & Format(MoCntr, "000")
                                    CtlLineAr(12) = ThDt.Year.ToString
                                End If
                            End If
                            ' One leading and one trailing quote are removed from the rule. A rule
                            ' written as a quoted literal therefore keeps its inner quotes and
                            ' takes the literal branch below.
                            MapDefLine = IXTALIACommonHeadings.othMapNmAR(MapNdx)
                            If MapDefLine.StartsWith("""") Then
                                MapDefLine = Mid(MapDefLine, 2)
                            End If
                            If MapDefLine.EndsWith("""") Then
                                MapDefLine = Strings.Left(MapDefLine, Len(MapDefLine) - 1)
                            End If
                            ' Rules starting with * are comma lists whose second character picks
                            ' the kind. An unrecognised letter leaves the column empty.
                            If Strings.Left(MapDefLine, 1) = "*" Then
                                CommonM.sAR = Split(MapDefLine, ",")
                                CommonM.sarCnt = CShort(UBound(CommonM.sAR))
                                ' *f,n,fmt formats the 1-based field n, or the current time when n
                                ' is now, using fmt as a number or date format when the value
                                ' parses as one. The rule needs all three parts. Example:
                                ' *f,3,0.00 with field 3 holding 12.5 gives 12.50.
                                If LCase(Mid(MapDefLine, 2, 1)) = "f" Then
                                    If CommonM.sarCnt < 2 Then
                                        pOutReason = "Invalid format in map - not enough fields " & MapDefLine
                                        GoTo ExitDoIt
                                    End If
                                    If Not IsNumeric(CommonM.sAR(1)) And LCase(CommonM.sAR(1)) <> "now" Then
                                        pOutReason = "Invalid format fld not numeric (" & CommonM.sAR(1) & ")in map " & MapDefLine
                                        GoTo ExitDoIt
                                    End If
                                    If LCase(CommonM.sAR(1)) = "now" Then
                                        OutLine = CStr(Now)
                                    Else
                                        FldNdx = CShort(Val(CommonM.sAR(1)) - 1)
                                        OutLine = CommonM.Flds(FldNdx)
                                    End If
                                    If IsNumeric(OutLine) Then
                                        OutFld = Format(Val(OutLine), CommonM.sAR(2))
                                    ElseIf IsDate(OutLine) Then
                                        OutFld = Format(CDate(OutLine), CommonM.sAR(2))
                                    Else
                                        OutFld = OutLine
                                    End If
                                ElseIf UCase(Mid(MapDefLine, 2, 1)) = "L" Then
                                    ' *L,n,company gives the company ID. With a different third
                                    ' part it gives field n, counted from 0 here, unlike *f and #.
                                    ' A bare *L is copied as text.
                                    If CommonM.sarCnt > 1 Then
                                        If Not IsNumeric(CommonM.sAR(1)) And CommonM.sAR(1) <> "" Then
                                            pOutReason = "Invalid format fld not numeric (" & CommonM.sAR(1) & ")in map " & MapDefLine
                                            GoTo ExitDoIt
                                        End If
                                        FldNdx = CShort(Val(CommonM.sAR(1)))
                                        OutFld = CommonM.Flds(FldNdx)
                                        If CommonM.sarCnt > 1 Then
                                            If LCase(CommonM.sAR(2)) = "company" Then
                                                OutFld = aIXTALIA2Ascend.TheCompanyID
                                            End If
                                        Else
                                            OutFld = aIXTALIA2Ascend.TheCompanyID
                                        End If
                                    Else
                                        OutFld = MapDefLine
                                    End If
                                ElseIf UCase(Mid(MapDefLine, 2, 1)) = "S" Then
                                    ' *S writes the group total from the scan. GL rows never run
                                    ' the scan, so for GL it is 0.00.
                                    OutFld = Format(RtnDblSum, "0.00")
                                ElseIf LCase(Mid(MapDefLine, 2, 1)) = "v" Then
                                    OutFld = VchrNum
                                ElseIf UCase(Mid(MapDefLine, 2, 1)) = "P" Then
                                    ' *P,n passes the date in 1-based field n to GetPeriod with
                                    ' the company's month end. A rule ending in Y outputs PeriodYr
                                    ' as it stands after the call; otherwise the call's return
                                    ' value is output. A field that is not a date outputs the rule
                                    ' text instead.
                                    If CommonM.sarCnt > 0 Then
                                        Ndx = CInt(Val(CommonM.sAR(1)))
                                        InBuf = CommonM.Flds(Ndx - 1)
                                        If IsDate(InBuf) Then
                                            ThDt = CDate(InBuf)
                                            If MapDefLine.ToUpper.EndsWith("Y") Then
                                                PeriodYr = 0
                                                ThePeriod = aIXTALIA2Ascend.GetPeriod(ThDt, aIXTALIA2Ascend.TheCompanyMoEnd, PeriodYr)
                                                OutFld = CStr(PeriodYr)
                                            Else
                                                OutFld = CStr(aIXTALIA2Ascend.GetPeriod(ThDt, aIXTALIA2Ascend.TheCompanyMoEnd, ThePeriod))
                                            End If
                                        Else
                                            OutFld = MapDefLine
                                        End If
                                    Else
                                        OutFld = MapDefLine
                                    End If
                                End If
                            ElseIf MapDefLine.StartsWith("""") Then
                                ' For quoted literals, a run of three or two quotes at the front
                                ' and the matching run at the end are removed, then doubled quotes
                                ' collapse to one.
                                OutFld = MapDefLine
                                TripleQuoteSw = 0
                                If OutFld.StartsWith("""""""") Then
                                    OutFld = Mid(OutFld, Len("""""""") + 1)
                                    QuoteDlm = """"""""
                                    TripleQuoteSw = 1
                                End If
                                If OutFld.StartsWith("""""") Then
                                    OutFld = Mid(OutFld, Len("""""") + 1)
                                    QuoteDlm = """"""
                                End If
                                If OutFld.EndsWith(QuoteDlm) Then
                                    OutFld = Strings.Left(OutFld, Len(OutFld) - Len(QuoteDlm))
                                End If
                                OutFld = Replace(OutFld, """""", """")
                            ElseIf Strings.Left(MapDefLine, 1) = "#" Then
                                ' #n and a bare number n both copy field n counted from 1, so 3
                                ' takes Flds(2). Any other text is written as a constant.
                                FldNdx = CShort(Val(Mid(MapDefLine, 2)) - 1)
                                OutFld = CommonM.Flds(FldNdx)
                            ElseIf IsNumeric(MapDefLine) Then
                                FldNdx = CShort(Val(MapDefLine) - 1)
                                OutFld = CommonM.Flds(FldNdx)
                            Else
                                OutFld = MapDefLine
                            End If
                            ' Columns are filled in map order, and an empty value still takes its
                            ' slot, so output columns keep their positions.
                            OutRowAr(OutFldNdx) = OutFld
                            OutFldNdx += 1
                        End If
                    Next

                    OutLine = Join(OutRowAr, aIXTALIA2Ascend.TheDLMOut)
                    ' A row is written only if it has some content and doesn't begin with five
                    ' empty columns.
                    If Trim(OutLine) <> "" And Strings.Left(OutLine, 5) <> New String(CChar(aIXTALIA2Ascend.TheDLMOut), 5) Then
                        For Cnt1 = Len(OutLine) To 1 Step -1
                            If OutLine.EndsWith(aIXTALIA2Ascend.TheDLMOut) Then
                                OutLine = Strings.Left(OutLine, Len(OutLine) - 1)
                            Else
                                Exit For
                            End If
                        Next
                        CommonM.sAR = Split(OutLine, aIXTALIA2Ascend.TheDLMOut)
                        CommonM.sarCnt = CShort(UBound(CommonM.sAR))
                        OutFilesAr(1).WriteLine(OutLine)
                    End If
                    ' The buffer is cleared after each row so no value carries into the next row.
                    ReDim OutRowAr(UBound(OutRowAr))
                    OutFldNdx = 0
                End If
SkipRow:
                ' Reaching the last row index ends the conversion at RowsDone. This is how a GL
                ' run finishes, and it also ends AP if the last row is reached while writing.
                If N >= RowCnt Then
                    GoTo RowsDone
                End If
            Next

            ' Any buffered columns are flushed with the same trim and five-delimiter test as a
            ' per-row write.
            OutLine = Join(OutRowAr, aIXTALIA2Ascend.TheDLMOut)
            If Trim(OutLine) <> "" And Strings.Left(OutLine, 5) <> New String(CChar(aIXTALIA2Ascend.TheDLMOut), 5) Then
                For Cnt1 = Len(OutLine) To 1 Step -1
                    If OutLine.EndsWith(aIXTALIA2Ascend.TheDLMOut) Then
                        OutLine = Strings.Left(OutLine, Len(OutLine) - 1)
                    Else
                        Exit For
                    End If
                Next
                CommonM.sAR = Split(OutLine, aIXTALIA2Ascend.TheDLMOut)
                CommonM.sarCnt = CShort(UBound(CommonM.sAR))
                OutFilesAr(1).WriteLine(OutLine)
            End If
            ReDim OutRowAr(UBound(OutRowAr))
            OutFldNdx = 0
        Loop

RowsDone:
        DoIt = True

        'save the monthly voucher counters
        If aIXTALIA2Ascend.TheType = "GL" And TheFCtlOnBuf <> "" Then
            ' GL writes the counters back as one comma line in the same 13-slot order, overwriting
            ' the control file, so the next run continues the numbering.
            CommonM.TheFFN = TheFCtlOnBuf
            CtlWriter = New StreamWriter(CommonM.TheFFN)
            InBuf = Join(CtlLineAr, ",")
            CtlWriter.Write(InBuf)
            CtlWriter.Close()
        End If

ExitDoIt:
        ' Converted files are passed to DoLocalFileDisp only after success, and only when the
        ' no-display option isn't chosen.
        If DoIt And Not optLocalDispNone.Checked Then
            For Ndx = 0 To UBound(ProcessedFnAr) - 1
                InBuf = ProcessedFnAr(Ndx)
                If InBuf <> "" Then
                    DoLocalFileDisp(InBuf, pOutReason)
                End If
            Next
        End If
        CommonM.fnDebug("Do It Exit " & CStr(DoIt), 5, False, True, True)
        lblMsg.Text = "Converting File complete"
        ' Errors are ignored from here on, so closing a writer that was never opened, such as the
        ' header writer in a GL run, doesn't stop the exit.
        On Error Resume Next
        OutFilesAr(0).Close()
        OutFilesAr(1).Close()
        Exit Function

ErrHandler:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Get Files In Folder List Err=" & CStr(CommonM.Ern) & " " & CommonM.Erd
        ' Under MyTesting the debugger stops and Resume retries the line that failed.
        If CommonM.MyTesting Then
            Debugger.Break()
            Resume
        End If
        ' Otherwise the message goes to pOutReason and the error dialog. Control then resumes at
        ' ExitDoIt with the result still False, unless RowsDone had already set it.
        pOutReason = CommonM.Msg
        CommonM.DoErrorsNoReturnCancelStop(CommonM.Msg, "ERROR" & vbTab & CommonM.Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume ExitDoIt

    End Function

End Class
