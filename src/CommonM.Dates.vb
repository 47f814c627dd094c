Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars

Partial Module CommonM


    ' *******************************************************
    '* These 3 variables should be put at the start of each
    '* procedure that has an error handling routine
    '
    Private s As String


    ''' <summary>
    ''' Returns True when pTo holds a usable date. pTo starts as a copy of pFrom, so every early
    ''' exit leaves the input unchanged unless it sets pTo itself. Any exit that never sets the
    ''' result returns False, with pOutReason saying why.
    ''' </summary>
    Public Function FixDate(ByRef pTo As String, ByVal pFrom As String, Optional ByVal pEuro As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        'returns True for a valid date
        Dim EuroDay As Boolean
        Dim d2, y As String
        Dim d1, OrigDate, dd2 As String
        Dim x, y1 As Short
        dd2 = ""
        OrigDate = ""

        On Error GoTo ErrorHandler
        retB = 0
        pOutReason = ""

        pTo = pFrom

        Dim s2 As String = ""
        If pFrom = "" Then
            FixDate = True
        ElseIf pFrom = "0/0/0" Then
            pTo = ""
            FixDate = True
        Else
            'Find  the first space
            x = InStr(pFrom, " ")
            '20/02/2005 08:00:00 PM
            '20/02/2005
            OrigDate = pFrom
            pTo = OrigDate
            ' With the option to leave dates alone ticked, the text, including any time part, is
            ' passed through as valid.
            If aIIFImporterM.FormMain.chkDontFixDates.Checked Then
                FixDate = True
                pOutReason = "Dont fix dates "
                GoTo ExitFunction
            End If
            fnDebug("Fix Date Entry non blank fromdate=" + pFrom + " format=" + OSCommon.RegistryDateFormat, 7, False, True, True)
            If Len(Trim(OrigDate)) = 0 Then
                FixDate = True
                pOutReason &= "Trim date len zero"
                GoTo ExitFunction
            End If
            ' Text containing both a dash and a slash leaves with the result still False and pTo
            ' equal to pFrom.
            If InStr(OrigDate, "-") > 0 AndAlso InStr(OrigDate, "/") > 0 Then
                pOutReason = "No dash or slash " & OrigDate
                GoTo ExitFunction
            End If
            '20/02/2005
            fnDebug("Fix Date 1664 from=" + pFrom + " format=" + OSCommon.RegistryDateFormat + " s=" + OrigDate, 9, False, True, True)
            ' Drops the time part, so "20/02/2005 08:00:00 PM" becomes "20/02/2005". x is kept for
            ' the invalid-date path below.
            If x > 0 Then OrigDate = Trim(Left(OrigDate, x - 1))
            If OrigDate = "00:00.0" OrElse OrigDate = "0/0/0" Then
                pTo = ""
                FixDate = True
                pOutReason &= "00s" & OrigDate
                GoTo ExitFunction
            End If
            'been as 04/22/03 now as 04/22/2003
            sAR = Split(OrigDate, "/")
            sarCnt = UBound(sAR)
            ' All three branches build the same year-first text and differ in which part holds the
            ' day, month and year. For example, with a month-first format "04/22/03" becomes
            ' "2003-04-22", because a two-digit year takes the first two digits of the current
            ' year.
            If OSCommon.RegistryDateFormat.ToUpper().StartsWith("D") AndAlso sarCnt >= 2 Then
                dd2 = OrigDate
                If sarCnt >= 2 Then
                    d1 = sAR(0)
                    d2 = sAR(1)
                    y = sAR(2)
                    If Len(y) = 2 Then
                        y = Left(Today.Year.ToString(), 2) & y
                    End If
                    OrigDate = y + "-" + d2 + "-" + d1
                End If
                fnDebug("Fix Date Rev 1 " & sarCnt & " " & OrigDate & " was " & dd2, 5, False, True, True)
            ElseIf OSCommon.RegistryDateFormat.ToUpper().StartsWith("Y") AndAlso sarCnt >= 2 Then
                dd2 = OrigDate
                If sarCnt >= 2 Then
                    d1 = sAR(1)
                    d2 = sAR(2)
                    y = sAR(0)
                    If Len(y) = 2 Then
                        y = Left(Today.Year.ToString(), 2) & y
                    End If
                    OrigDate = y + "-" + d1 + "-" + d2
                End If
                fnDebug("Fix Date Rev 2 " & sarCnt & " " & OrigDate & " was " & dd2, 5, False, True, True)
            ElseIf sarCnt >= 2 Then
                dd2 = OrigDate
                If sarCnt >= 2 Then
                    d1 = sAR(0)
                    d2 = sAR(1)
                    y = sAR(2)
                    If Len(y) = 2 Then
                        y = Left(Today.Year.ToString(), 2) & y
                    End If
                    OrigDate = y + "-" + d1 + "-" + d2
                End If
                fnDebug("Fix Date Rev 3 " & sarCnt & " " & OrigDate & " was " & dd2, 5, False, True, True)
            End If
            If IsDate(OrigDate) Then

                ' Every value with two or more slashes was rebuilt with dashes above, so a slash
                ' can remain here only when the text had a single slash. RevDate then hands it
                ' back unchanged, but EuroDay still switches the output to day-first.
                If aIIFImporterM.FormMain.chkReverseDates.Checked OrElse UCase(Left(OSCommon.RegistryDateFormat, 1) <> "M") Then
                    If InStr(OrigDate, "/") > 0 Then
                        dd2 = OrigDate
                        OrigDate = RevDate(OrigDate)
                        EuroDay = True
                        fnDebug("Fix Date Rev 2 " & OrigDate & " was " & dd2, 5, False, True, True)
                    End If

                End If
                ' Option Strict Off lets the string convert implicitly to DateTime using the
                ' current culture.
                Dim myDate As DateTime = OrigDate
                y = Format(DateAndTime.Year(myDate), "##00")
                If Len(y) < 4 Then
                    y = New String("0", (4 - Len(y))) & y
                End If
                d1 = Format(DateAndTime.Month(myDate), "00")
                d2 = Format(myDate.Day, "00")
                ' Output is year-first for AU, day-first after a reversal, and month-first
                ' otherwise. So "04/22/03" ends as "04/22/2003" outside AU.
                If qbCommon.QBCountry = AU Then
                    pTo = y + "-" + d1 + "-" + d2
                ElseIf EuroDay Then
                    pTo = d2 + "/" + d1 + "/" + y
                Else
                    pTo = d1 + "/" + d2 + "/" + y
                End If
                fnDebug("Fix Date Exiting 1 to=" + pTo + " from=" + pFrom, 7, False, True, True)
                FixDate = True
            Else
                fnDebug("Fix Date - invalid date=" + OrigDate, 5, False, True, True)
                pTo = OrigDate
                ' A time part that survived here makes the date invalid and returns False.
                If InStr(pTo, ":") > 0 Then
                    pOutReason &= "No colon " & pTo
                    GoTo ExitFunction
                End If
                ' The dash repair runs only when the original text had a space. It then expects
                ' three dash-separated parts after a four-digit year and rewrites them
                ' month-first, as in "2005-2-7" to "02/07/2005".
                If x > 0 Then
                    pTo = Trim(Left(pTo, x - 1))
                    x = InStr(OrigDate, "-")
                    If x > 0 Then
                        If x = 5 AndAlso UBound(Split(OrigDate, "-")) >= 2 Then
                            'yyyy-mm
                            sAR = Split(OrigDate, "-")
                            y1 = UBound(sAR)
                            y = Trim(sAR(0))
                            d1 = Format(Val(sAR(1)), "00")
                            d2 = Format(Val(sAR(2)), "00")
                            pTo = d1 + "/" + d2 + "/" + y
                            fnDebug("Fix Date Exiting 2 to=" + pTo + " from=" + pFrom, 7, False, True, True)
                        End If
                    End If
                End If
                ' The result rests on whether the final pTo parses as a date.
                FixDate = IsDate(pTo)
                If Not FixDate Then
                    pOutReason &= "Bad date on exit "
                    fnDebug("Fix Date Exiting false baddate=" + pTo, 7, False, True, True)
                End If
            End If
        End If
ExitFunction:
        ' Failures and any recorded reason are always logged. Successful calls are also logged
        ' while ChangeControl.Beta is set.
        If Not FixDate OrElse pOutReason <> "" OrElse ChangeControl.Beta <> "" Then
            fnDebug("Fix Date Exit " & FixDate & " " & pOutReason & " From=" & pFrom & " to " & pTo, 5, False, True, True)
        End If
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Fix Date Err=" & Ern & " " & Erd
        ' In testing, Stop breaks into the debugger and Resume retries the failing line.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' After the report, control rejoins the normal exit. FixDate keeps whatever value it held
        ' when the error occurred, which is False unless it had already been set.
        Resume ExitFunction
    End Function

    ''' <summary>
    ''' Swaps the first two slash-separated parts only when there are exactly three, so "20/02/2005"
    ''' becomes "02/20/2005". Any other input is returned as given, untrimmed. Blank or all-space
    ''' input returns an empty string.
    ''' </summary>
    Public Function RevDate(ByVal pS As String, Optional ByRef pOutReason As String = "") As String
        'change month/day
        'This should be called with entries like received date but not with transaction date etc which should be mm/dd
        Dim Res As String = ""
        Dim s2 As String
        Dim DatePartsAR As String()
        Dim ii As Integer
        s2 = Trim(pS)
        If s2 = "" Then GoTo Exitfunction
        Res = pS

        DatePartsAR = Split(pS, "/")
        ii = UBound(DatePartsAR)
        If ii = 2 Then
            Res = DatePartsAR(1) + "/" + DatePartsAR(0) + "/" + DatePartsAR(2)
        End If

Exitfunction:
        Return Res
    End Function
    Public Function FixEuroDate(ByRef pFrom As Object) As String
        Dim Res As String
        On Error GoTo ErrorHandler

        FixEuroDate = ""
        FixEuroDate = Res
        Exit Function
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        ' WhereAT is added so the message carries the last location recorded before the fault.
        QBMsg = "QuickBooks Open XML err=" + CStr(Err.Number) & " " & Erd & NL & WhereAT

        If MyTesting Then
            Stop
            Resume
        End If
        ' The error row is tab-separated: ERROR, customer name, reference number and message.
        QBAddToErrorAR("ERROR" & vbTab & qbCommon.CustomerNm & vbTab & aIIFImporterM.TheRefNo & vbTab & QBMsg)
    End Function
End Module
