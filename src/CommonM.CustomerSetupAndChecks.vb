Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Partial Module CommonM

    ''' <summary>
    ''' Returns an edition level: -999 for a blank name, 7 for the sample company, -9999 when no
    ''' table entry matches, otherwise CInt of the matched MyCustLevelAR entry, forced to 9 while
    ''' MyTesting is set.
    ''' </summary>
    Public Function CustomerSetup(ByVal pCust As String, Optional ByVal pReportErr As Boolean = False) As Integer
        Dim inFile As String = ""
        Dim Value As String
        Dim thising As String = ""
        Dim KeyDta As String = ""
        Dim KeyReg As String = ""
        Dim OutKey As String = ""
        Dim RegSection As String = ""
        Dim i As Integer
        Dim x As Integer
        CustomerSetup = -88
        Dim CustUp As String = ""
        On Error GoTo ErrHandler

        fnDebug("CSUP Entry " & pCust, 5, False, True, True)

        With frmMain
            CustomerSetup = -11
            ' Both sides are upper-cased (table entries at the next step), so matching ignores
            ' case.
            CustUp = Trim(UCase(pCust))
            If CustUp = "" Then
                CustomerSetup = -999
                GoTo TheEnd
            End If

            If IsSampleCompany Then
                thisPV = 7
                CustomerSetup = 7
                GoTo TheEnd
            End If

            ' Each entry is tried three ways and the first hit wins: a "~" prefix matches the
            ' start of RegisteredOrg, otherwise a substring of the customer name, otherwise a
            ' substring of QBCompanyName. For example, "~ABC" matches RegisteredOrg "Abc Traders",
            ' because its first three letters upper-cased equal "ABC".
            For i = 0 To UBound(MyCustAR)
                thising = UCase(MyCustAR(i))
                ' A blank entry ends the scan, so entries after it are never checked and the
                ' result falls to -9999.
                If Len(thising) = 0 Then Exit For
                If Left(thising, 1) = "~" Then
                    thising = Mid(thising, 2)
                    If UCase(Left(RegisteredOrg, Len(thising))) = thising Then
                        MyCustFound = True
                        fnDebug("Registered user found in internal table " & RegisteredOrg, 5, False, True, True)
                        GoTo ContinueX
                    End If
                End If

                ' InStr is a substring test, so a short entry matches any name that contains it
                ' anywhere.
                If InStr(CustUp, thising) > 0 Then
                    MyCustFound = True
                    GoTo ContinueX
                End If

                If QBCompanyName <> "" Then
                    If InStr(UCase(QBCompanyName), thising) > 0 Then
                        MyCustFound = True
                        GoTo ContinueX
                    End If
                End If

            Next i

            ' Reached only when no entry matched.
            CustomerSetup = -9999

            ' The marker file's first line is compared with the date part of GetDateTimeString,
            ' which has the form yyyyMMdd_HHmmss, followed by AppVer. A match therefore happens
            ' only on the same calendar day and for the same version.
            inFile = ProdPath & "LorveTorFile.dat"
            Value = AppVer
            If My.Computer.FileSystem.FileExists(inFile) Then
                i = FreeFile()
                FileOpen(i, inFile, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                inFile = LineInput(i)
                FileClose(i)
                sAR = Split(GetDateTimeString, "_")
                x = UBound(sAR)
                ' The comparison string is built only when the stamp split into two parts.
                If x > 0 Then
                    thising = sAR(0) & Value
                End If

                If inFile = thising Then
                    pvTrialMax = -9

                End If
                fnDebug("CSU, PVTM" & CStr(pvTrialMax), 5, False, True, True)


            End If

            fnDebug("CSUP N F " & CStr(CustomerSetup), 5, False, True, True)
            GoTo TheEnd

' i still holds the matched index here and selects the entry in the parallel arrays.
ContinueX:
            fnDebug("CSUP GC " & CStr(i), 5, False, True, True)
            MyDate = ""
            pvTrial = False

            If MyQBOEAR(i) Then

            Else

            End If

            ' CInt raises an error on non-numeric level text, which sends control to ErrHandler.
            CustomerSetup = CInt(MyCustLevelAR(i))
            If MyTesting Then
                MyDate = ""
                pvTrial = False
                CustomerSetup = 9
            End If

            ' For level 2, "(LE EDITION)" is appended to chkAddAndReplaceLists' tooltip unless
            ' chkDoJournals' tooltip already contains it.
            If CustomerSetup = 2 Then
                If InStr(.ToolTip1.GetToolTip(.chkDoJournals), "(LE EDITION)") = 0 Then
                    .ToolTip1.SetToolTip(.chkAddAndReplaceLists, .ToolTip1.GetToolTip(.chkAddAndReplaceLists) & "(LE EDITION)")
                End If
            End If

            ' Below level 7, outside the sample company, an active QBOE choice triggers an error
            ' message, is switched off, and AccntAP reverts to "QuickBooks".
            If Not pvTrial Then
                If Not IsSampleCompany Then
                    If CustomerSetup < 7 Then
                        If DoingQBOE Then
                            Msg = "QBOE is not supported in this edition"
                            DoErrorsNoReturn(Msg, "ERROR" & Ts3 & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, True)
                            DoingQBOE = False
                            AccntAP = "QuickBooks"
                        End If
                    End If
                End If
            End If

            If pvTrial Then
                .chkOnlineEdition.Visible = True
                .chkOnlineEdition.Enabled = True
            End If

        End With

' Every normal path ends here, logging the level, the trial flag and the sample-company flag.
TheEnd:
        fnDebug("CSUP Exit " & CStr(CustomerSetup) & CStr(pvTrial) & " " & CStr(IsSampleCompany), 5, False, True, True)
        Exit Function

' Under MyTesting execution stops and the failing line is retried; otherwise the message goes to
' CloseWmsg.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Set up Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Stop : Resume
        End If
        CloseWmsg(Msg)

    End Function

    Public Function CustomerSetupOld(ByRef pCust As String, Optional ByRef pReportErr As Boolean = False) As Short



    End Function

    ''' <summary>
    ''' pAR is reset to 21 elements (0 to 20) before any check, so blank input still leaves a fresh
    ''' array.
    ''' </summary>
    Public Function PutAddrIntoAR(ByRef pS As Object, ByRef pAR As Object) As Boolean
        Dim AddrX As String
        On Error GoTo ErrHandler

        AddrX = Trim(pS)
        ReDim pAR(20)
        If AddrX = "" Then GoTo TheExit

        ' Lines are split into the shared sAR, not into pAR.
        sAR = Split(pS, vbNewLine)

        Exit Function

ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Put Addr Into AR Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Stop : Resume
        End If
        CloseWmsg(Msg)


TheExit:

    End Function

    ''' <summary>
    ''' Returns yyyyMMdd_HHmmss and fills pOutDate as yyyy-MM-dd and pOutTime as HH:mm:ss. It uses
    ''' today and the current time when pDt or pTm is omitted, and returns an empty string when
    ''' either given value is not a date.
    ''' </summary>
    Public Function GetDateTimeString(Optional ByRef pDt As Object = Nothing, Optional ByRef pTm As Object = Nothing, Optional ByRef pOutDate As String = "", Optional ByRef pOutTime As Object = Nothing) As String
        Dim thisDate As Date
        Dim thisTime As Date
        Dim thisTimeStr As String
        Dim strDate As String
        Dim CTime As String
        Dim tmpAR() As String
        Dim lnAR As Integer
        Dim TimeNdx As Integer
        Dim i As Short
        Dim n As Short
        Dim s As Short
        On Error GoTo ErrHandler

        ' Outputs are cleared first, so an early exit on an invalid argument leaves them empty.
        pOutDate = ""
        pOutTime = ""

        If Not IsNothing(pDt) Then
            If Not IsDate(pDt) Then
                Exit Function
            End If
        End If

        If Not IsNothing(pTm) Then
            If Not IsDate(pTm) Then
                Exit Function
            End If
        End If


        ' Only year, month and day are taken from the date, and only hour, minute and second from
        ' the time, so the date and time can come from separate values.
        thisDate = Today
        If Not IsNothing(pDt) Then
            thisDate = pDt
        End If


        thisTime = TimeOfDay
        If Not IsNothing(pTm) Then
            thisTime = pTm
        End If


        ' The time is turned into text and parsed back with CDate, so it depends on the current
        ' culture's time format round-tripping.
        thisTimeStr = CStr(thisTime)
        ' Zero-padding keeps the field widths fixed; month 3 becomes "03", giving an 8-digit date.
        strDate = Format(Val(CStr(Year(thisDate))), "0000") & _
                    Format(Val(CStr(Month(thisDate))), "00") & _
                    Format(Val(CStr(Microsoft.VisualBasic.DateAndTime.Day(thisDate))), "00")
        tmpAR = Split(thisTimeStr, ":")
        lnAR = UBound(tmpAR)
        TimeNdx = 0
        i = Hour(CDate(thisTimeStr))
        n = Minute(CDate(thisTimeStr))
        s = Second(CDate(thisTimeStr))
        ' Hour() runs from 0 to 23, so 9:05:07 PM becomes "210507".
        CTime = VB6.Format(i, "00") & VB6.Format(n, "00") & VB6.Format(s, "00")

        thisTimeStr = strDate & "_" & CTime

        ' Slices the fixed-width parts; yyyyMMdd becomes yyyy-MM-dd and HHmmss becomes HH:mm:ss.
        pOutDate = Left(strDate, 4) & "-" & Mid(strDate, 5, 2) & "-" & Right(strDate, 2)
        pOutTime = Left(CTime, 2) & ":" & Mid(CTime, 3, 2) & ":" & Right(CTime, 2)
        GetDateTimeString = thisTimeStr
        Exit Function
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Date time String Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop : Exit Function : Resume
        End If
        CloseWmsg(Msg)

        Exit Function
    End Function

    ''' <summary>
    ''' Returns True at once unless MyTesting is set. Otherwise it redirects iniFFn to the debug
    ''' file for one SaveSettings call, then restores it, so later settings writes go to the real
    ''' file.
    ''' </summary>
    Public Function DoLogCtl(ByVal pCtl As Control) As Boolean
        Dim thisCtl As Control
        Dim k As Integer = 0
        Dim CtlCnt As Integer = 0
        Dim FC As Integer = 0
        Dim CtlArrayCnt As Integer = 0
        Dim CtlArrayNdx As Integer = 0
        Dim tCnt As Integer
        Dim CTag As String = ""
        Dim CtlName As String = ""
        Dim SName As String = ""
        Dim x As Boolean

        If Not MyTesting Then Return True

        On Error GoTo ErrHandler
        tCnt = 0

        SaveINIFFN = iniFFn
        iniFFn = TheDebugFFN
        SaveSettings(Nothing, False, "", "", True, True, "")
        iniFFn = SaveINIFFN

        Return True

ErrHandler:
        ' Each error is logged and skipped with Resume Next up to nine times; the tenth error
        ' leaves the function, which then returns False.
        tCnt = tCnt + 1
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Log Ctl Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop : Resume
        End If

        fnDebug(Msg, 5, False, True, True)

        If tCnt < 10 Then Resume Next
        Exit Function
    End Function

    Public Function MyMsgBox(ByRef Prompt As String, Optional ByRef Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef Title As String = "", Optional ByRef HelpFile As Object = Nothing, Optional ByRef Context As Object = Nothing) As MsgBoxResult
        On Error GoTo ErrHandler

        ' An empty Title is not passed on, so MsgBox shows its default caption.
        If Title = "" Then
            MyMsgBox = MsgBox(Prompt, Buttons)
        Else
            MyMsgBox = MsgBox(Prompt, Buttons, Title)
        End If

        Exit Function

ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "My Msg Box ErrX=" & Erd & " " & Ern

        If MyTesting Then
            Stop : Resume
        End If

        fnDebug(Msg, 5, False, True, True)
    End Function

    ''' <summary>
    ''' Returns True only when pS passes every check, and otherwise puts the cause in pOutReason. pS
    ''' may be rewritten. pHi = 0 removes the upper limit, and the default pMaxDec of -5 turns off
    ''' the decimal check.
    ''' </summary>
    Public Function CheckNumerics(ByRef pS As String, Optional ByRef pLow As Double = 0, Optional ByRef pHi As Double = 99999, Optional ByRef pBlankOK As Boolean = False, Optional ByRef pDecimalOk As Boolean = False, Optional ByRef pFixVal As Boolean = True, Optional ByRef pMaxDec As Short = -5, Optional ByRef pMaxDecIsErr As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Double
        Dim n As Integer
        Dim DecCnt As Integer
        Dim tmpS As String
        On Error GoTo ErrHandler

        WhereAT = "Check Numerics "
        pOutReason = ""
        ' Blank is tested before cleanup, so "  " is not treated as blank; with pFixVal it trims
        ' to "" and fails as "Not numeric".
        If pS = "" Then
            CheckNumerics = pBlankOK
            If Not pBlankOK Then
                pOutReason = "Is Blank"
            End If
            GoTo TheExit
        End If

        If pFixVal Then
            ' "$1,234.50" becomes "1234.50" before the numeric test.
            pS = Trim(Replace(Replace(pS, ",", ""), "$", ""))
        End If

        If IsNumeric(pS) = False Then
            pOutReason = "Not numeric"
            GoTo TheExit
        End If

        ' Without pDecimalOk the value is stored in an Integer, so "12.7" is range-checked as 13,
        ' and values beyond Integer range raise an error.
        If pDecimalOk Then
            i = Val(pS)
        Else
            n = Val(pS)
            i = n
        End If

        ' With pLow 0 and pHi 99999, "100000" fails; with pHi 0 only the lower bound applies.
        If i < pLow Or (i > pHi AndAlso pHi <> 0) Then
            pOutReason = "Out of valid Range"
            GoTo TheExit
        End If

        ' Decimals are counted from the text after the first ".". The replacement value is pS
        ' formatted to five places with trailing zeros stripped, so "1.234567" with pMaxDec 2 has
        ' six decimals and pS becomes "1.23457".
        If pMaxDec > -1 Then
            sAR = Split(pS, ".")
            sarCnt = UBound(sAR)
            If sarCnt > 0 Then
                tmpS = VB6.Format(pS, "0.00000")
                n = Len(tmpS)
                While n >= 1
                    If Mid(tmpS, n, 1) <> "0" Then
                        Exit While
                    End If
                    n = n - 1
                End While

                tmpS = Left(tmpS, n)

                DecCnt = Len(sAR(1))
                If DecCnt > pMaxDec Then
                    pOutReason = "Exceed Max Decimals"
                    pS = tmpS
                    ' When pMaxDecIsErr is False the result is still True, but pS is rewritten and
                    ' the reason is set.
                    CheckNumerics = Not pMaxDecIsErr
                    GoTo TheExit
                End If

            End If
        End If

        CheckNumerics = True

        Exit Function
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Parse EDI Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop : Resume
        End If
        ' After the report the function returns False.
        DoErrorsNoReturn(Msg, "ERROR" & Ts3 & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, True)
TheExit:

    End Function

    ''' <summary>
    ''' pNdxAR maps field number pNdx to a column in pFlds, shifted by pOffset. It returns True with
    ''' pTo filled when that column exists in the row. pOutIsDefined becomes True once the mapping
    ''' is non-negative, even when the row is too short, which lets callers tell an unmapped field
    ''' from a missing column.
    ''' </summary>
    Public Function GetIfThere(ByRef pTo As String, ByVal pNdxAR() As Short, ByVal pNdx As Short, ByVal pFlds() As String, Optional ByVal pUCase As Boolean = False, Optional ByVal pOffset As Short = 0, Optional ByRef pOutIsDefined As Boolean = False, Optional ByVal pTrim As Boolean = True, Optional ByVal pRemoveDQs As Boolean = True, Optional ByVal pDoFixAmt As Boolean = True, Optional ByVal pConvertPC As Boolean = True) As Boolean
        Dim NoErrX As Integer
        On Error Resume Next
        pTo = ""

        On Error GoTo ErrHandler

        pOutIsDefined = False

        ' A negative pNdx exits with pOutIsDefined still False.
        If pNdx < 0 Then Exit Function


        If pNdxAR(pNdx) < 0 Then GoTo TheExit
        pOutIsDefined = True
        If IsArray(pFlds) = False Then GoTo TheExit
        If pNdxAR(pNdx) > UBound(pFlds) Then GoTo TheExit

        On Error Resume Next

        If UBound(pFlds) = 1 Then
            NoErrX = NoErrX
        End If

        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo ErrHandler

        ' Any error captured from the UBound probe ends with pTo empty and False.
        If Ern Then GoTo TheExit

        ' The offset column is checked against the row length; the CShort conversion raises an
        ' error on overflow.
        If CShort(pNdxAR(pNdx) + pOffset) > UBound(pFlds) Then GoTo TheExit

        If pUCase Then
            pTo = UCase(Trim(pFlds(CShort(pOffset + pNdxAR(pNdx)))))
        Else
            pTo = Trim(pFlds(CShort(pOffset + pNdxAR(pNdx))))
        End If

        If pTo <> "" Then
            ' Only values longer than one character are unwrapped, so a lone quote stays. Trimming
            ' happens first, so " "12" " becomes 12.
            If pTo.Length > 1 Then
                If pRemoveDQs Then
                    If pTo.StartsWith(DQ) AndAlso pTo.EndsWith(DQ) Then
                        pTo = Mid(pTo, 2, pTo.Length - 2)
                    End If
                End If
            End If
        End If

        If pDoFixAmt Then
            If pTo <> "" Then
                ' Only the price, amount and cost fields go through FixAmt.
                If pNdx = pgmfPRICE OrElse pNdx = pgmfAMOUNT OrElse pNdx = pgmfCOST Then
                    pTo = FixAmt(pTo, False, True, pConvertPC, "")
                End If
            End If
        End If

        GetIfThere = True

        Exit Function

ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get If There err=" & Ern & " " & Erd & ", apx rec#=" & (InCnt - 1)
        If MyTesting Then
            Stop : Exit Function : Resume
        End If
        ' The report includes InCntWorkingOn and InCnt - 1 to locate the row.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & Ts2 & (InCnt - 1) & Ts3 & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, True)
TheExit:
    End Function

End Module
