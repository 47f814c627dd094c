Imports Interop.QBFC13
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Math
Partial Module qbCommon

    ''' <summary>
    ''' Copies field pDat of the current record into a QBFC value object, optionally formatted as a
    ''' price or an amount and cut to the edition's maximum length; returns 0 on success, a positive
    ''' code after truncation, or the error number raised while setting the value.
    ''' </summary>
    Public Function QBSetValFlds(ByVal pObj As Object, ByVal pDat As Integer, Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pFlds() As String = Nothing, Optional ByVal pExceedsMaxLenIsErr As Boolean = False,
                                 Optional ByVal pFormatPrice As Boolean = False, Optional ByVal pFormatAmt As Boolean = False) As Integer
        ' Defaults to the shared record CommonM.Flds; callers pass pFlds to read from a different
        ' array.
        Dim mFlds() As String = CommonM.Flds
        Dim mF As Integer
        If pFlds IsNot Nothing Then
            mFlds = pFlds
        End If
        Dim i As Integer
        Dim d As String
        Dim Edition As Interop.QBFC13.ENQuickBooksEdition

        QBSetValFlds = 0
        ' A negative index means the column is absent, so nothing is set and 0 is returned.
        If pDat < 0 Then GoTo Flds
        On Error GoTo eh
        If Not IsNumeric(pDat) Then
            CommonM.fnDebug("QBSet Val Flds p Dat not numeric " & pDat, 5, False, True, True)
            GoTo Flds
        End If
        ' An empty source field is skipped unless pBlanksOK is set, so existing values are not
        ' blanked by default.
        If Len(mFlds(pDat)) = 0 AndAlso Not pBlanksOK Then GoTo Flds
        d = mFlds(pDat)
        ' Price formatting wins when both flags are set; Val turns non-numeric text into 0 before
        ' formatting.
        If pFormatPrice Then
            d = Format(Val(d), CommonM.FormatPrice)
        ElseIf pFormatAmt Then
            d = Format(Val(d), CommonM.FormatAmt)
        End If
        i = 0
        ' The US branch sets nothing, so US companies keep this 0.
        Edition = 0
        If DoingQBOE Then
            Edition = 1
        ElseIf QBCountry = "US" Then
        ElseIf QBCountry = "CA" Then
            Edition = 2
        ElseIf QBCountry = "UK" Then
            Edition = 3
        Else
            Edition = 4
        End If
        ' Not every QBFC value object exposes these length methods, so errors are trapped inline:
        ' edition-specific length first, then the generic one, then -3, which the length test
        ' below treats as "no limit".
        On Error Resume Next
        i = pObj.GetMaxLengthByEdition(Edition)
        Ern = Err.Number
        Erd = Err.Description
        If Ern <> 0 Then
            i = pObj.GetMaxLength
            Ern = Err.Number
            Erd = Err.Description
            If Ern <> 0 Then
                i = -3
            End If
        End If
        On Error GoTo eh
        ' Example: a 23-character name with a limit of 15 keeps its first 15 characters and
        ' returns 2147220732.
        If Len(d) > Val(i) AndAlso Val(i) > 0 Then
            Dim dd As String = d
            d = Left(d, i)
            Msg = "Msg1-Field Truncation of '" & dd & "' to '" & d & "', rec#=" & InCnt
            Dim Severity As String = "WARNING"
            ' Either the form checkbox or the caller can turn truncation into an error; SkipSPLs
            ' is also raised in that case.
            If FormMain.chkExceedsMaxLenIsErr.Checked OrElse pExceedsMaxLenIsErr Then
                Severity = "ERROR"
                SkipSPLs = True
            End If
            CommonM.fnDebug("Truncating " & d & " len=" & Len(d) & " max=" & i & " code=" & QBSetValFlds & " err=" & Ern & " " & Erd, 5, False, True, True)
            DoErrorsNoReturn(Msg, Severity & vbTab & InCnt & vbTab & Msg & vbTab & dd & vbTab & d, "Yes to truncate, No to Terminate, Cancel to not update this field", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
            QBSetValFlds = Math.Abs(qbErrStringTooLong)
            ' vbCancel matches the prompt's "not update this
            ' field" choice, so SetValue is skipped.
            If retB = vbCancel Then GoTo Flds
        End If
        pObj.SetValue(d)
        GoTo Flds
eh:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Set Val Flds Err " & Ern & " " & Erd & ", rec#=" & InCntWorkingOn & ", data=" & pDat
        ' In testing mode execution breaks here, and Resume re-runs the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        ' A too-long error raised by SetValue itself is reported as a warning and returned
        ' unchanged (negative); any other error number is returned as-is after a critical report.
        If Ern = qbErrStringTooLong Then
            QBSetValFlds = qbErrStringTooLong
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Resume Flds
        Else
            QBSetValFlds = Ern
            DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
            Resume Flds
        End If
Flds:
        ' Logging runs only on a nonzero result or at a high debug level. Errors are ignored here
        ' so the exit log can't raise, and -111 stays in mF if the array has no length.
        If QBSetValFlds <> 0 OrElse DebugLevel > 5 Then
            d = ""
            mF = -111
            On Error Resume Next
            mF = mFlds.Length
            ' Guards the index so an out-of-range pDat logs a note instead of the value.
            If pDat < mF Then
                d = mFlds(pDat)
            Else
                d = "pDat > len  len=" & mF
            End If
            CommonM.fnDebug("QuickBooks Set Val Flds Exit " & QBSetValFlds & " pdat=" & pDat & " mFlds Data=" & d, 5, False, True, True)
        End If
        Exit Function
    End Function
    ''' <summary>
    ''' Same as QBSetValFlds but writes to the FullName property of pObj, with no price or amount
    ''' formatting.
    ''' </summary>
    Public Function QBSetValFldsFN(ByVal pObj As Object, ByVal pDat As Integer, Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pFlds() As String = Nothing, Optional ByVal pExceedsMaxLenIsErr As Boolean = False) As Integer
        Return QBSetValFlds(pObj.FullName, pDat, pBlanksOK, pFlds, pExceedsMaxLenIsErr)
    End Function
    ''' <summary>
    ''' Resolves an account from pTheAccntFld, or from the record via GetIfThere. It splits "number
    ''' · name" at the separator, or else optionally finds the full name in
    ''' AccountNamesAR/AccountFNAR. It returns the number, the matched full name, or the raw text
    ''' when neither applies.
    ''' </summary>
    Public Function GetAccntFnFrom(ByRef pOutS As String, ByVal pNdxAR() As Short, ByVal pNdx As Short, ByVal pFlds() As String,
                                   Optional ByRef pOutNdx As Short = -8, Optional pTheAccntFld As String = "", Optional ByVal pDoLookup As Boolean = False, Optional ByRef pOutAccntName As String = "",
                                   Optional ByRef pOutReason As String = "") As String
        Dim pAccutNum As String
        GetAccntFnFrom = ""
        pOutReason = ""
        AccntNameSplit = ""
        AccntNumberSplit = ""
        Dim s1 As String
        Dim FndLoc As Integer
        Dim SplitSz As Integer
        If pTheAccntFld <> "" Then
            pAccutNum = pTheAccntFld
        Else
            GetIfThere(pAccutNum, pNdxAR, pNdx, pFlds, True, 0, False, True, True, True, True)
        End If
        GetAccntFnFrom = pAccutNum
        If pAccutNum = "" Then
            GoTo NoGood
        End If
        pOutS = pAccutNum
        GetAccntFnFrom = pAccutNum
        AccntNameSplit = pAccutNum
        ' The middle dot is checked first; the alternative separator is used only when no dot is
        ' found, and SplitSz keeps the skip width right for multi-character separators.
        FndLoc = InStr(pAccutNum, "·", CompareMethod.Binary)
        SplitSz = Len("·")
        If FndLoc = 0 AndAlso QBAccntSepCharsAlternative <> "" Then
            FndLoc = InStr(pAccutNum, QBAccntSepCharsAlternative, CompareMethod.Binary)
            SplitSz = Len(QBAccntSepCharsAlternative)
        End If
        ' Example: "6000 · Office Supplies" finds the dot at 6, giving number "6000" and name
        ' "Office Supplies" after trimming.
        If FndLoc > 0 Then
            pOutAccntName = Trim(Mid(pAccutNum, FndLoc + SplitSz))
            AccntNameSplit = Trim(Mid(pAccutNum, FndLoc + SplitSz))
            AccntNumberSplit = Trim(Left(pAccutNum, FndLoc - 1))
            pOutS = Trim(Left(pAccutNum, FndLoc - 1))
            GetAccntFnFrom = Trim(Left(pAccutNum, FndLoc - 1))
        ElseIf pDoLookup OrElse FormMain.chkAccntLookup.Checked Then
            ' The scan starts at an exact full-name match if there is one, else at 0; the loop
            ' bound leaves the last element of AccountNamesAR unvisited.
            FndLoc = Array.IndexOf(AccountFNAR, pAccutNum)
            If FndLoc < 0 Then FndLoc = 0
            For FndLoc = FndLoc To UBound(AccountNamesAR) - 1
                If AccountNamesAR(FndLoc) = "" Then GoTo NoGood
                ' Compares against upper-cased names and full names; on a hit the full name and
                ' its index are returned.
                If pAccutNum = UCase(AccountNamesAR(FndLoc)) Or pAccutNum = UCase(AccountFNAR(FndLoc)) Then
                    GetAccntFnFrom = AccountFNAR(FndLoc)
                    pOutS = AccountFNAR(FndLoc)
                    AccntNameSplit = AccountFNAR(FndLoc)
                    pOutNdx = FndLoc
                    Exit For
                End If
            Next
        End If
NoGood:
        s1 = GetAccntFnFrom
    End Function
    ''' <summary>
    ''' Same resolution as GetAccntFnFrom, but pOutAccntName is first set to the raw text, pDoLookup
    ''' and pOutAccntName swap positions, and an empty account name exits at once.
    ''' </summary>
    Public Function GetAccntFnFromFnNotUsed(ByRef pOutS As String, ByVal pNdxAR() As Short, ByVal pNdx As Short, ByVal pFlds() As String,
                                     Optional ByRef pOutNdx As Short = -8, Optional pTheAccntFld As String = "",
                                            Optional ByRef pOutAccntName As String = "", Optional ByVal pDoLookup As Boolean = False,
                                            Optional ByRef pOutReason As String = "") As String
        Dim pAccutNum As String
        GetAccntFnFromFnNotUsed = ""
        pOutReason = ""
        AccntNameSplit = ""
        AccntNumberSplit = ""
        Dim s1 As String
        Dim FndLoc As Integer
        Dim SplitSz As Integer
        If pTheAccntFld <> "" Then
            pAccutNum = pTheAccntFld
        Else
            GetIfThere(pAccutNum, pNdxAR, pNdx, pFlds, True, 0, False, True, True, True, True)
        End If
        pOutAccntName = pAccutNum
        If pAccutNum = "" Then
            Exit Function
        End If
        pOutS = pAccutNum
        GetAccntFnFromFnNotUsed = pAccutNum
        AccntNameSplit = pAccutNum
        FndLoc = InStr(pAccutNum, "·", CompareMethod.Binary)
        SplitSz = Len("·")
        If FndLoc = 0 AndAlso QBAccntSepCharsAlternative <> "" Then
            FndLoc = InStr(pAccutNum, QBAccntSepCharsAlternative, CompareMethod.Binary)
            SplitSz = Len(QBAccntSepCharsAlternative)
        End If
        If FndLoc > 0 Then
            pOutAccntName = Trim(Mid(pAccutNum, FndLoc + SplitSz))
            AccntNameSplit = Trim(Mid(pAccutNum, FndLoc + SplitSz))
            AccntNumberSplit = Trim(Left(pAccutNum, FndLoc - 1))
            pOutS = Trim(Left(pAccutNum, FndLoc - 1))
            GetAccntFnFromFnNotUsed = Trim(Left(pAccutNum, FndLoc - 1))
        ElseIf Not pDoLookup AndAlso Not FormMain.chkAccntLookup.Checked Then
            Return False
        Else
            FndLoc = Array.IndexOf(AccountFNAR, pAccutNum)
            If FndLoc < 0 Then FndLoc = 0
            For FndLoc = FndLoc To UBound(AccountNamesAR) - 1
                If AccountNamesAR(FndLoc) = "" Then Exit Function
                If pAccutNum = UCase(AccountNamesAR(FndLoc)) OrElse pAccutNum = UCase(AccountFNAR(FndLoc)) Then
                    GetAccntFnFromFnNotUsed = AccountFNAR(FndLoc)
                    pOutS = AccountFNAR(FndLoc)
                    AccntNameSplit = AccountFNAR(FndLoc)
                    pOutNdx = FndLoc
                    Exit For
                End If
            Next
        End If
        s1 = GetAccntFnFromFnNotUsed
    End Function
    ''' <summary>
    ''' Reads a card expiry either as month/day/year or as MMYY/MYY text. It returns the two-digit
    ''' month plus the two-digit year and fills pToMo and pToYr; empty or unreadable input returns
    ''' "".
    ''' </summary>
    Public Function GetCCDate(ByRef pToMo As String, ByRef pToYr As String, ByVal pFrom As String) As String
        Dim pFromMo As String, pFromYr As String, pFrm As String
        Dim ff As Integer, ss As Object
        Dim mCCDateText As String, mToMo As String, mToYr As String
        With FormMain
            GetCCDate = ""
            pFrm = pFrom
            If Len(pFrm) = 0 Then Exit Function
            ss = Split(pFrom, "/")
            ff = UBound(ss)
            ' Three slash-separated parts: month is zero-padded from the first part, year is the
            ' last two characters of the third, e.g. "7", "1", "2029" gives "0729".
            If ff = 2 Then
                pFromYr = Right(ss(ff), 2)
                pFromMo = Format(Val(ss(0)), "00")
                pToMo = pFromMo
                pToYr = pFromYr
                GetCCDate = pFromMo & Right(pFromYr, 2)
                Exit Function
            End If

            pFromYr = Right(pFrm, 2)
            ' A three-character value has a one-digit month, e.g. "729" becomes month "07", year
            ' "29".
            If Len(pFrm) = 3 Then
                pFrm = "0" & Left(pFrm, 1)
            Else
                pFrm = Left(pFrm, 2)
            End If
            pFromMo = pFrm
            If Not IsNumeric(pFrm) Or Not IsNumeric(pFromYr) Then
                pToMo = pFromMo
                pToYr = pFromYr
                ' A month of "--" passes through and returns "--" plus the year; other non-numeric
                ' input returns "".
                If pFrm <> "--" Then
                    Msg = "Invalid CC Date (" & pFrom & "& in rec#" & CommonM.InCnt
                    CommonM.fnDebug(Msg, 5, False, True, True)
                    Exit Function
                End If
            Else
                ' Year is placed before month so the number orders by time, e.g. year 29, month 07
                ' gives 2907.
                Dim f1 As Integer = Val(Right(pFromYr, 2) & pFromMo)
                Dim t1 As Integer = Val(Format(Now, "yyMM"))
                pToMo = pFromMo
                pToYr = pFromYr
                If f1 < t1 Then
                    Msg = "Credit Card Date Expired mo=" & pFromMo & " yr=" & pFromYr
                    GetCCDate = ""
                    CommonM.fnDebug(Msg, 5, False, True, True)
                    Exit Function
                End If
            End If
            pToMo = pFromMo
            pToYr = pFromYr

            GetCCDate = pFromMo & Right(pFromYr, 2)
        End With
    End Function

End Module
