Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports System.IO

Module aIXTALIA2Ascend
    'Finds
    Public FindReturnFldsAR() As String
    ''' <summary>
    ''' Slot indexes into FindReturnFldsAR; FindReturnFldMaxEn is the upper bound used to size it,
    ''' so the array holds two entries.
    ''' </summary>
    Public Const FindReturnFldIdEn As Short = 0
    Public Const FindReturnFldSaleNoEn As Short = 1

    Public Const FindReturnFldMaxEn As Short = 1
    Public AppFrameWorkOn As Boolean

    ''' <summary>
    ''' Parallel arrays filled by CompanyLoadFile and read by CompanyGetID: each index holds one
    ''' company's lookup key, its ID and its fiscal month-end.
    ''' </summary>
    Public CompanyFndAR() As String
    Public CompanyIDAR() As String
    Public CompanyMoEndAR() As Short
    Public Const TypeAP As String = "AP"
    Public Const TypeGL As String = "GL"
    Public Const CustomersChangedEn As Short = 2
    Public Const CustomersSelectedEn As Short = 3
    Public Const CreditsAddedEn As Short = 4
    Public Const DiscAddedEn As Short = 5
    Public Const TheCountsMaxEn As Short = 10
    Public TimerFunction As String = ""
    Public CompanyNdx As Short = 0
    Public TheCompany As String = ""
    Public TheCompanyID As String = ""
    Public TheType As String = "??"
    Public TheCompanyMoEnd As Short = -3
    Public TheFileSuffix As String = "tdt"
    Public TheAmtsMaxEn As Short = 10
    Public TheDLMOut As String = vbTab
    Public TheDLMin As String = ","
    Public PSWD As String = ""
    Public Const sepCommon As String = "     ("
    Public Const sepCommonEnd As String = ")"

    Public Sub IXTALIA2AscendMain()
        On Error GoTo ErrorHandler
        Dim s As String = ""
        Dim ndx As Short = 0
        Dim sarNdx As Short = 0
        Dim Maxsar As Short = 0
        Dim Fld As Short = 0
        Dim ValNdx As Short = 0
        ReDim FindReturnFldsAR(FindReturnFldMaxEn)
        ReDim CompanyFndAR(CompanyNdx)
        ReDim CompanyIDAR(CompanyNdx)
        ReDim CompanyMoEndAR(CompanyNdx)

        ' Pads each dotted part of AppVer to four digits, so 1.2.10 becomes 0001.0002.0010 and
        ' every part has equal width; the trailing dot left by the loop is trimmed afterwards.
        sAR = Split(AppVer, ".")
        sarCnt = UBound(sAR)
        For sarNdx = 0 To sarCnt
            s = s & Format(Val(sAR(sarNdx)), "0000") & "."
        Next
        If Right(s, 1) = "." Then s = Left(s, Len(s) - 1)
        AppVerFormat4 = s

        CommonHousekeeper()

        ' Sizes the per-form arrays to 31 slots and clears one control collection per open form,
        ' then shrinks them so the upper bound equals the number of open forms.
        ndx = 30
        ReDim CtlCollectionAR(ndx)
        ReDim FormsAR(ndx)
        ReDim FormsNdxAR(ndx)
        ndx = 0
        For Each FRM In My.Application.OpenForms
            CollectionClear(CtlCollectionAR(ndx))
            ndx = ndx + 1
        Next
        ReDim Preserve CtlCollectionAR(ndx)
        ReDim Preserve FormsAR(ndx)
        ReDim Preserve FormsNdxAR(ndx)
        ndx = 9

        ndx = 0
        If cAppName = "" Then cAppName = "IIFImporter2"

        ' Same sizing and clearing pass as above, run again after cAppName has been given a
        ' default.
        ndx = 30
        ReDim CtlCollectionAR(ndx)
        ReDim FormsAR(ndx)
        ReDim FormsNdxAR(ndx)
        ndx = 0
        For Each FRM In My.Application.OpenForms
            CollectionClear(CtlCollectionAR(ndx))
            ndx = ndx + 1
        Next
        ReDim Preserve CtlCollectionAR(ndx)
        ReDim Preserve FormsAR(ndx)
        ReDim Preserve FormsNdxAR(ndx)

        ' ThisVerNo joins the parts with no separator; the last part still carries the space and
        ' the Beta text.
        s = My.Application.Info.Version.ToString & " " & Beta
        ThisVer = s
        sAR = Split(ThisVer, ".")
        Maxsar = UBound(sAR)
        s = ""
        If Maxsar > -1 Then
            For sarNdx = 0 To Maxsar
                s = s & Format(sAR(sarNdx), "0000")
            Next
        End If
        ThisVerNo = s
        ReDim TheCountsAR(TheCountsMaxEn)
        ReDim TheAmtsAR(TheAmtsMaxEn)
        CurrDateYYYYMMYY = GetDateTimeDBFormat((Today))

        ' A command line starting with a semicolon is ignored, and MyCommand keeps its previous
        ' value.
        If Left(Command(), 1) <> ";" Then MyCommand = Command()

        OSCountry = "US"
        ' Four slots are made, but only the first two are filled here.
        ReDim ForeignCurrencySymbolsAR(3)
        ndx = 0
        ForeignCurrencySymbolsAR(ndx) = ChrW(&HA3S) 'GBP
        ndx = ndx + 1
        ForeignCurrencySymbolsAR(ndx) = "EUR"
        ndx = ndx + 1

        fnDebug("IXTALIA 2 Ascend Main - Starting Up ")
        fnDebug("Main Showing Forms cust ar " & UBound(MyCustAR))
        Pth = DataPath
        HouseKeeper()
        ndx = 0
        ' The US value set above is only a default; DoCountries replaces it.
        OSCountry = DoCountries()
        fnDebug("main - windows country=" & OSCountry)
        ' The main window is shown modally, so this Sub reaches its exit log only after that
        ' window closes.
        If AppFrameWorkOn = False Then
            frmIXTALIA2AscendMain.ShowDialog()
        End If
        On Error Resume Next
        fnDebug("Main Showing Exit ")
        Exit Sub
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "IXTALIA2 Ascend Main Err=" & Ern & " " & Erd
        ' In testing, execution stops here and Resume retries the line that failed.
        If MyTesting = True Then Stop : Resume
DoErr:
        ' Reports the error as critical, shows its number and text, then calls CloseEnd.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        retB = MyMsgBox(ModName & " err=" & Err.Number & "=" & Err.Description, MsgBoxStyle.Critical, "IIFImporter2")
        CloseEnd()
EndRoutine:
    End Sub

    ''' <summary>
    ''' Only writes an entry to the debug log; it changes no shared state.
    ''' </summary>
    Public Sub HouseKeeper()
        Dim ndx As Integer = 0
        Dim ct As Integer = 0
        Dim maxInt As Integer = 0
        Dim strTestPath As String = ""
        Dim Drv As String = ""

        fnDebug("House Keeper Entered ")

    End Sub

    ''' <summary>
    ''' Finds pS among the loaded company keys. On a match it fills pOutMoEnd and pOutCompanyNdx and
    ''' returns the ID. Otherwise it returns an empty string and leaves both outputs untouched, so
    ''' callers see their own starting values (-3 and -4 by default).
    ''' </summary>
    Public Function CompanyGetID(ByVal pS As String, Optional ByRef pOutMoEnd As Short = -3,
        Optional ByRef pOutCompanyNdx As Short = -4) As String
        Dim ndx As Integer = 0
        Dim rvt As String = 0

        ' The match ignores case and surrounding spaces in pS; see TabLookup.
        ndx = TabLookup(pS, CompanyFndAR)
        If ndx > -1 Then
            pOutMoEnd = CompanyMoEndAR(ndx)
            pOutCompanyNdx = ndx
            rvt = CompanyIDAR(ndx)
        Else
            rvt = ""
        End If
        CompanyGetID = rvt
    End Function

    ''' <summary>
    ''' Returns the first index whose entry equals the trimmed, upper-cased key; entries are
    ''' upper-cased but not trimmed. A blank key returns -111 and no match returns -3, so callers
    ''' test for a result above -1. For example, "acme " matches an entry "ACME".
    ''' </summary>
    Public Function TabLookup(ByVal pS As String, ByVal pFndAR() As String) As Integer
        Dim ndx As Integer = 0
        Dim ap As String = ""

        ap = Trim(UCase(pS))
        If ap = "" Then Return -111
        For ndx = 0 To UBound(pFndAR)
            If ap = UCase(pFndAR(ndx)) Then
                If pFndAR(ndx) <> "" Then Return ndx
            End If
        Next
        Return -3
    End Function

    Public Function CompanyLoadFile(Optional ByRef pOutReason As String = "") As Boolean
        Dim rvt As Boolean = False
        Dim rd As Integer = 0
        Dim recCnt As Integer = 0
        Dim Delimiter As String = ""
        Dim bAr() As String
        Dim s As String = ""
        Dim mx As Integer = 0
        On Error GoTo ErrorHandler

        ' Each load starts again from index 0 with room for 101 companies, discarding any earlier
        ' list.
        CompanyNdx = 0
        ReDim CompanyFndAR(CompanyNdx + 100)
        ReDim CompanyIDAR(CompanyNdx + 100)
        ReDim CompanyMoEndAR(CompanyNdx + 100)
        TheFFN = ProdPath & "Companies.txt"
        ' A missing file leaves the list empty and returns False with the reason filled in.
        If My.Computer.FileSystem.FileExists(TheFFN) = False Then
            pOutReason = "Companies file not found " & TheFFN
            GoTo EndRoutine
        End If

        ' File number 19 is closed in EndRoutine on the normal exits.
        FileOpen(19, TheFFN, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        Delimiter = ""
        Do While EOF(19) = False
            s = LineInput(19)
            recCnt = recCnt + 1
            s = Trim(s)
            ' Skips comment lines, lines under five characters after trimming spaces, and lines
            ' that start with two delimiters, which have no key.
            If s.StartsWith(";") = True _
            Or Len(s) < 5 _
            Or Left(s, 2) = vbTab & vbTab _
            Or Left(s, 2) = "," & "," Then Continue Do

            ' The delimiter is taken from the first line kept, with tab winning over comma. It is
            ' then used for every later line, even if those lines use the other one.
            If Delimiter = "" Then
                If s.Contains(vbTab) = True Then
                    Delimiter = vbTab
                ElseIf s.Contains(",") = True Then
                    Delimiter = ","
                End If
            End If
            If Delimiter = "" Then Continue Do
            bAr = Split(s, Delimiter)
            mx = UBound(bAr)

            ' Field 0 is the key, field 1 the ID and field 3 the month-end; Val turns a
            ' non-numeric month-end into 0.
            If mx > 1 Then
                bAr(0) = Trim(bAr(0)) 'account
                If bAr(0) = "" Then Continue Do
                ' Grows all three arrays by another 100 slots once the next index passes the end.
                If CompanyNdx > UBound(CompanyFndAR) Then
                    ReDim Preserve CompanyFndAR(CompanyNdx + 100)
                    ReDim Preserve CompanyIDAR(CompanyNdx + 100)
                    ReDim Preserve CompanyMoEndAR(CompanyNdx + 100)
                End If
                CompanyFndAR(CompanyNdx) = bAr(0)
                CompanyIDAR(CompanyNdx) = Trim(bAr(1))
                CompanyMoEndAR(CompanyNdx) = If(mx > 2, Val(Trim(bAr(3))), 0)
                CompanyNdx = CompanyNdx + 1
            End If
        Loop
        ' No kept line had a tab or comma, so the file is rejected with a reason.
        If Delimiter = "" Then
            pOutReason = "companes format Invalid - delimiter tab or comma not found "
            GoTo EndRoutine
        End If
        ' CompanyNdx now holds the count, so after this the key and ID arrays end one slot past
        ' the last company.
        ReDim Preserve CompanyFndAR(CompanyNdx)
        ReDim Preserve CompanyIDAR(CompanyNdx)
        rvt = True

EndRoutine:
        fnDebug("Companies loaded count=" & CompanyNdx)
        ' Errors are ignored from here on, so closing a file that was never opened raises nothing.
        On Error Resume Next
        FileClose(19)
        Return rvt
' The function ends after the report without setting rvt, so an error returns False.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Company Load Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        On Error Resume Next
        FileClose(19)
DoErr:
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function


    ''' <summary>
    ''' Numbers the month of pDate within a fiscal year that closes after month pMoEnd, and sets
    ''' pOutPeriodYear to the year in which that fiscal year ends.
    ''' </summary>
    Public Function GetPeriod(pDate As Date, ByVal pMoEnd As Short, ByRef pOutPeriodYear As Short) As Short
        Dim rv As Short = 0
        Dim SqlRecCnt As Integer = 0
        Dim SqlS As String = ""
        Dim FiscalPeriod As Short = -3
        Dim month As Short = 0
        Dim FiscalYearYear As Short = 0
        Dim FiscalYearMo As Integer = 0
        Dim FiscalYearDate As Date = #1/1/2000#
        Dim SqlRec As Short = 0
        Dim periodNo As Short = 0

        FiscalPeriod = -3
        FiscalYearYear = pDate.Year
        month = pDate.Month
        ' Example with pMoEnd 6: August of year Y gives period 2 in year Y+1, March gives 3+12-6=9
        ' in year Y, and June itself gives 12. With pMoEnd 0 the period is the calendar month and
        ' the year is always Y+1.
        If month > pMoEnd Then
            FiscalPeriod = month - pMoEnd
            pOutPeriodYear = FiscalYearYear + 1
        Else
            FiscalPeriod = month + 12 - pMoEnd
            pOutPeriodYear = FiscalYearYear
        End If
        rv = FiscalPeriod
        GetPeriod = rv
    End Function

End Module
