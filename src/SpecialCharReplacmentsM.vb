Module SpecialCharReplacmentsM
    ''' <summary>
    ''' Last used index of SpecCharRepAR once the table is built (15 for the eight pairs below); the
    ''' converters treat zero as "table not built yet" and build it on first use.
    ''' </summary>
    Public SpecCharNdx As Int16
    Public SpecCharRepAR() As String
    ''' <summary>
    ''' Find/replace pairs in the same even/odd layout, applied by ReplaceSpecChars; nothing in this
    ''' module fills it, so it may be unset.
    ''' </summary>
    Public ReplaceCharsAR() As String

    ''' <summary>
    ''' Escapes only plus signs as %2B, so a literal plus in a query string is not read back as a
    ''' space; every other character passes through.
    ''' </summary>
    Function ReplCleanURLReplaces(pURL As String) As String
        Dim reurl As String = pURL
        reurl = Replace(reurl, "+", "%2B")
        ReplCleanURLReplaces = reurl
    End Function 'ReplCleanURLReplaces
    ''''**************************************************************************
    ''''
    ''''**************************************************************************
    Public Sub SpecCharHouseKeeping()
        ' Only the starting size of the array; the ReDim Preserve at the end trims it to the pairs
        ' actually added.
        Const TypicalTotalSpecialCharValues As Int16 = 100
        SpecCharNdx = 0
        '****************************************************************
        '* Reset all values to original state
        '****************************************************************
        ReDim SpecCharRepAR(SpecCharNdx + TypicalTotalSpecialCharValues)
        ' J always points at the next free entity slot, so every pair adds 2; adding a pair means
        ' two lines in this pattern before the final trim.
        Dim J As Int16 = 0
        SpecCharRepAR(J) = "&copy;"
        ' The replacement carries a trailing space, so the ASCII direction inserts "© " and the
        ' XML direction only matches the symbol when a space follows it.
        SpecCharRepAR(J + 1) = "© " : J = J + 2
        SpecCharRepAR(J) = "&reg;"
        SpecCharRepAR(J + 1) = "®" : J = J + 2
        ' Order matters: in the ASCII direction "&amp;lt;" first becomes "&lt;" here, and the
        ' later "&lt;" pair then turns it into "<".
        SpecCharRepAR(J) = "&amp;"
        SpecCharRepAR(J + 1) = "&" : J = J + 2
        SpecCharRepAR(J) = "&acute;"
        SpecCharRepAR(J + 1) = "´" : J = J + 2
        SpecCharRepAR(J) = "&lt;"
        SpecCharRepAR(J + 1) = "<" : J = J + 2
        SpecCharRepAR(J) = "&gt;"
        SpecCharRepAR(J + 1) = ">" : J = J + 2
        SpecCharRepAR(J) = "&quot;"
        SpecCharRepAR(J + 1) = """" : J = J + 2
        SpecCharRepAR(J) = "&#8482;"
        SpecCharRepAR(J + 1) = "™" : J = J + 2
        ' Eight pairs leave J at 16; stepping back one gives 15, the index of the last character,
        ' which becomes both SpecCharNdx and the array's upper bound.
        J = J - 1
        SpecCharNdx = J
        ReDim Preserve SpecCharRepAR(J)
    End Sub
    ''''***************************************************************************
    'Replace special characters in string with ASCI equivlant to make string 
    'compatible with VB notation
    ' pS  String to convert
    ' pConverTo ~ A or X: A-ASCII X-XML
    ' pConvertASCIAcc Convert any ascii accented characters to ascii embeded
    ' pConvertQ2 Convert any ? to another character
    '***************************************************************************
    Function SpecCharConvert(ByRef pS As String, ByRef pConverTo As String, Optional ByRef pConvertASCIAcc As Boolean = False, Optional ByRef pConvertQ2 As String = "™", Optional ByVal pHexRemove As Boolean = False,
                             Optional ByVal pRemoveOver127 As Boolean = False, Optional ByVal pRemoveOver127Char As String = "_") As String
        Dim ReS As String = pS
        Dim I As Integer
        Dim Wrk As String = pS
        If pHexRemove Then Wrk = ReplaceHexCtls(Wrk)
        ' The table is built lazily, so callers need not run SpecCharHouseKeeping first.
        If SpecCharNdx <= 0 Then
            If SpecCharNdx = 0 Then
                SpecCharHouseKeeping()
                If SpecCharNdx < 0 Then SpecCharNdx = -3
            End If 'SpecCharNdx = 0
        End If 'SpecCharNdx <= 0
        ' "A" turns entities into characters and "X" turns characters into entities; any other
        ' code returns the text unchanged apart from the optional hex decoding.
        If pConverTo = "A" Then
            ' Runs before the entity table, with pDoAmps on and pToXML off, so accents, user
            ' pairs, "&amp;" and "®" are handled first.
            If pConvertASCIAcc Then Wrk = ReplaceSpecChars(Wrk, False, "!", True, True, False)
            For I = 0 To SpecCharNdx Step 2
                Wrk = Replace(Wrk, SpecCharRepAR(I), SpecCharRepAR(I + 1))
            Next I
            ' Runs after the entity pass, so a "?" produced by decoding is also replaced; the
            ' default turns every question mark into "™".
            If pConvertQ2 <> "" Then
                Wrk = Replace(Wrk, "?", pConvertQ2)
            End If 'pConvertQ2 <> ""
            If pRemoveOver127 Then
                ' The Mid statement overwrites one character in place, so the length stays the
                ' same and only the first character of pRemoveOver127Char is used.
                For I = 1 To Len(Wrk)
                    L = Asc(Mid(Wrk, I, 1))
                    If L > 127 Then
                        Mid(Wrk, I, 1) = pRemoveOver127Char
                    End If
                Next
            End If
        ElseIf pConverTo = "X" Then
            ' Same pairs read in reverse, character first, so each plain symbol found is written
            ' back as its entity.
            For I = 0 To SpecCharNdx Step 2
                If SpecCharRepAR(I + 1) = "&" Then Wrk = Replace(Wrk, SpecCharRepAR(I + 1), SpecCharRepAR(I))
            Next I
            For I = 0 To SpecCharNdx Step 2
                If SpecCharRepAR(I + 1) <> "&" Then Wrk = Replace(Wrk, SpecCharRepAR(I + 1), SpecCharRepAR(I))
            Next I
        End If 'pConverTo = "A"
        ReS = Wrk
        SpecCharConvert = ReS
    End Function 'SpecCharConvert
    ''''***************************************************************************
    'Replace special characters in string with ASCI equivlant to make string 
    'compatible with VB notation
    ' pS  String to convert to XML 
    ' pConverTo ~ A or X: A-ASCII X-XML
    ' pConvertASCIAcc Convert any ascii accented characters to ascii embeded
    ' pConvertQ2 Convert any ? to another character
    '***************************************************************************
    Function MakeCleanXML(ByRef pS As String, ByRef pConverTo As String, Optional ByRef pConvertASCIAcc As Boolean = False, Optional ByRef pConvertQ2 As Object = "™") _
        As String
        ' Same conversion as SpecCharConvert but without the hex decoding and over-127 options.
        Dim J As Int16
        Dim ReS As String = pS
        Dim Wrk As String = pS
        If SpecCharNdx <= 0 Then
            If SpecCharNdx = 0 Then
                SpecCharHouseKeeping()
                If SpecCharNdx < 0 Then SpecCharNdx = -3
            End If 'SpecCharNdx = 0
        End If 'SpecCharNdx <= 0
        If pConverTo = "A" Then
            If pConvertASCIAcc Then Wrk = ReplaceSpecChars(Wrk, False, "!", True, True, False)
            For J = 0 To SpecCharNdx Step 2
                Wrk = Replace(Wrk, SpecCharRepAR(J), SpecCharRepAR(J + 1))
            Next J
            If pConvertQ2 <> "" Then
                Wrk = Replace(Wrk, "?", pConvertQ2)
            End If 'pConvertQ2 <> ""
        ElseIf pConverTo = "X" Then
            For J = 0 To SpecCharNdx Step 2
                Wrk = Replace(Wrk, SpecCharRepAR(J + 1), SpecCharRepAR(J))
            Next J
        End If 'pConverTo = "A"
        Return Wrk
        '''''''''''''''''''''''''''''''''''''
Err_Trap:
        ' Logs the error and hands back the untouched input pS instead of a partial result.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Make Clean XML Err=" & Ern & " " & Erd
        fnDebug(Msg)
        If MyTesting Then Stop : Resume
        fnDebug(Msg & vbCrLf & Wrk)
        Return pS
    End Function 'MakeCleanXML(ByVal pS As String) As String
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''*******************************************************
    Function ReplaceHexCtls(pS As Object) As String
        On Error GoTo Err_Trap
        ' Character codes used as bases for digit values: a hex letter is worth its code minus
        ' Asc("a") plus 10, a digit its code minus Asc("0").
        Dim A As Int16 = Asc("a")
        Dim CapA As Int16 = Asc("A")
        Dim Zero As Int16 = Asc("0")
        Dim I As Integer
        Dim TC As Integer
        Dim y As Integer
        Dim Multiplier As Integer
        Dim D1 As Integer
        Dim D2 As Integer
        Dim P2 As Int16
        Dim TotLen As Integer
        Dim PLen As Int16
        Dim P As Integer
        Dim HexDig As String
        Dim RC As String
        Dim WS As String = "123&#39;"
        WS = "123&#x4b;456" & WS & "9876"
        Dim ReS As String
        ReS = pS
        ' Empty input returns at once, so the parsing below never sees an empty string.
        If pS = "" Then Return ReS
        Dim WSH As String = WS
        P2 = Len("&#")
        WS = pS
        Dim Wrk As String = WS
        P = 1
        ' Maximum digit count plus one for a decimal entity; the "x" branch raises it by one to
        ' allow for the prefix.
        PLen = 4
        Dim HexF As Boolean = False
        Dim I2 As Int16 = 0
        ' Each pass decodes at most the first "&#" in the text, so at most six entities are
        ' decoded per call; the cap also ends the loop when an entity is too long to decode,
        ' because the same "&#" would be found again on every pass.
        While P <> 0 And I2 <= 5
            I2 = I2 + 1
            TC = 0
            P2 = Len("&#")
            D2 = 0
            HexF = False
            PLen = 4
            P = InStr(Wrk, "&#")
            If P > 0 Then
                P = P + Len("&#")
                ' Searches from P for the end of the entity.
                I = InStr(P, Wrk, ";")
                If I > 0 Then
                    TotLen = I - P
                    ' Example "&#x41;": P moves from 3 to 4, TotLen drops from 3 to 2 and P2
                    ' becomes 3, so the prefix length is right when the text is rebuilt.
                    If Mid(Wrk, P, 1) = "x" Then
                        PLen = PLen + 1
                        HexF = True
                        P = P + 1
                        TotLen = TotLen - 1
                        P2 = P2 + 1
                    End If
                    If TotLen < PLen Then
                        I = I + 1
                        WS = Mid(Wrk, P, TotLen)
                        If HexF = True Then
                            WS = LCase(WS)
                            ' Walks right to left so the last digit gets weight 1; "41" gives 1*1
                            ' + 4*16 = 65.
                            For y = Len(WS) To 1 Step -1
                                HexDig = Mid(WS, y, 1)
                                Multiplier = 16 ^ (Len(WS) - y)
                                If HexDig >= "0" And HexDig <= "9" Then
                                    D1 = Asc(HexDig) - Zero
                                    D2 = D1 * Multiplier
                                    TC = TC + D2
                                Else
                                    D1 = Asc(HexDig) - A
                                    D2 = (D1 + 10) * Multiplier
                                    TC = TC + D2
                                End If 'HexDig >= "0" And HexDig <= "9"
                            Next y 'y = Len(WS) To 1 Step -1
                            ' A value above 255 stops all further decoding and returns the text as
                            ' decoded so far.
                            If TC > 255 Then
                                Exit While
                            End If 'TC > 255
                            RC = Chr(TC)
                        Else
                            ' Decimal digits go through the string-to-number conversion inside
                            ' Chr.
                            If CInt(WS) > 255 Then Exit While
                            RC = Chr(WS)
                        End If 'HexF = True
                        WS = Left(Wrk, P - P2 - 1) & RC & Mid(Wrk, I)
                        Wrk = WS
                    End If 'TotLen < PLen
                End If 'I > 0
                ' Resetting P keeps the loop going after a match; when no "&#" is left, P stays 0
                ' and the loop ends.
                P = 1
            End If 'P > 0
        End While
        ReS = Wrk
        Return ReS
Err_Trap:
        Ern = Err.Number
        Erd = Err.Description
        msg = "Replace Hex Ctls Err=" & Ern & " Hex(" &
         Hex(Ern) & ") " & Erd
        If MyTesting Then Stop : Resume
        fnDebug(msg)
        Return ReS
    End Function 'ReplaceHexCtls(pS As Object) As String
    Public Function ReplaceSpecChars(ByRef pS As String, Optional ByRef pAll As Boolean = False, Optional ByRef pRepChar As String = "!",
                                     Optional ByRef pDoAmps As Boolean = True, Optional ByRef pDoEach As Boolean = True, Optional ByRef pToXML As Boolean = False) _
                                    As String
        Dim ReS As String
        Dim J As Integer = 0
        Dim I As Integer = 0
        Dim K As Integer = 0
        Dim A As Integer = 0
        Dim V1 As Integer = 0
        On Error GoTo Err_Trap

        ReS = pS
        Dim Wrk As String = pS
        If pS = "" Then Return ReS
        ' Each character code, read in the system ANSI code page, maps to a plain letter, space or
        ' spaced fraction.
        If pDoEach Then 'Allow this to be seperated from replace all
            Wrk = Replace(Wrk, Chr(186), " ")
            Wrk = Replace(Wrk, Chr(160), " ")
            Wrk = Replace(Wrk, Chr(188), " 1/4 ")
            Wrk = Replace(Wrk, Chr(189), " 1/2 ")
            Wrk = Replace(Wrk, Chr(190), " 3/4 ")
            Wrk = Replace(Wrk, Chr(193), "A")
            Wrk = Replace(Wrk, Chr(209), "N")
            Wrk = Replace(Wrk, Chr(211), "o")
            Wrk = Replace(Wrk, Chr(223), " ")
            Wrk = Replace(Wrk, Chr(228), "a")
            Wrk = Replace(Wrk, Chr(229), "a")
            Wrk = Replace(Wrk, Chr(232), "e")
            Wrk = Replace(Wrk, Chr(233), "e")
            Wrk = Replace(Wrk, Chr(237), "i")
            Wrk = Replace(Wrk, Chr(241), "n")
            Wrk = Replace(Wrk, Chr(252), "u")
        End If
        If pAll = True Then
            ' Runs after the fixed mappings above, so it only catches high characters they did not
            ' replace.
            For I = 129 To 255
                Wrk = Replace(Wrk, Chr(I), pRepChar)
            Next I
        End If
        ' The sentinel stays -9 when UBound fails, so an unset ReplaceCharsAR skips the user pairs
        ' without raising an error.
        I = -9
        On Error Resume Next
        I = UBound(ReplaceCharsAR)
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo Err_Trap
        ' I > 0 requires at least two entries, so one find/replace pair is possible.
        If Ern = 0 And I > 0 Then
            For I = 0 To UBound(ReplaceCharsAR) Step 2
                ' A trailing find string with no replacement is ignored instead of reading past
                ' the end.
                If I + 1 > UBound(ReplaceCharsAR) Then Exit For
                Wrk = Replace(Wrk, ReplaceCharsAR(I), ReplaceCharsAR(I + 1))
            Next I
        End If
        If pDoAmps Then
            If pToXML Then
                ' Both directions also change "®" to "TM ".
                Wrk = Replace(Replace(Wrk, "&", "&amp;"), "®", "TM ")
            Else
                Wrk = Replace(Replace(Wrk, "&amp;", "&"), "®", "TM ")
            End If
        End If
        ReS = Wrk
' ReS was set to pS at the start and only updated on success, so the error path reaches here
' returning the original text.
Exit_Func:
        Return ReS

Err_Trap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Collection Replace Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        fnDebug(Msg)
        Resume Exit_Func
    End Function
End Module
