#Region "Imports"
Imports System.IO
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Net.NetworkInformation
#End Region

Partial Module CommonM
   ''' <summary>
   ''' Walks pS one character at a time. An unquoted field is taken whole up to the next pDLM with
   ''' InStr. A quoted field is built character by character until its closing quote. Returns True
   ''' only when the loop finishes; every early exit leaves it False and pOutIFlds at -9. Trace
   ''' a,"b""c",d: "a" goes to pFlds(0), then the quoted run yields b"c in pFlds(1), then "d" goes
   ''' to pFlds(2).
   ''' </summary>
   Function ParseCSV(ByRef pS As String, _
                     ByRef pFlds() As String, _
                     Optional ByRef pDLM As String = ",", _
                     Optional ByRef pOkToRedim As Boolean = True, _
                     Optional ByRef pRedimInit As Int16 = 90, _
                     Optional ByRef pTrim As Boolean = True, _
                     Optional ByRef pStartNo As Int16 = 0, _
                     Optional ByRef pOutIFlds As Int32 = 0 _
                     ) As Boolean
      On Error GoTo L6
      Dim InField As Boolean   'true when between quotes
      Dim InQuotes As Int32
      Dim Startisquote As Boolean
      Dim Val As String        'accum apx one field at a time
      Dim I As Int32
      Dim J As Int32
      Dim LenS As Int32
      Dim NF As Int32
      Dim MyI As Int32
      Dim startX As Int32
      Dim GT As String
      Dim FirstChar As String
      Dim FirstQuote As Int32
      Dim NextFld As Int32 = pStartNo
      ' Marks the call as not finished; the count is only written after the loop completes.
      pOutIFlds = -9
      InField = False
      Val = ""
      ' One past the end, so that Mid(pS, I, LenS - I) takes the last field to the end of the line
      ' when no delimiter follows.
      LenS = Len(pS) + 1
      ' The bound probe is done under Resume Next, so an unusable array lands in Ern (checked for
      ' 9 below) instead of jumping to L6.
      On Error Resume Next
      NF = UBound(pFlds)
      Ern = Err.Number
      Erd = Err.Description
      On Error GoTo L6
      ' Both branches ReDim without Preserve, so whatever the caller left in pFlds is always
      ' cleared; the else branch keeps the caller's size.
      If pOkToRedim = True Or IsArray(pFlds) = False Or Ern = ErrOutOfBounds Then
         ReDim pFlds(pRedimInit)
      Else
         ReDim pFlds(UBound(pFlds))
      End If
      For I = 1 To Len(pS)
         If InField Then
            ' Tested before the single-quote case so that an escaped quote is not taken as the end
            ' of the field.
            If Mid(pS, I, 2) = DDQ Then 'parse 2nd of the double 2nd one is literal ditto mark 
               Val = Val & """"
               I = I + 1 'skip the 2nd DblQuote
            ElseIf Mid(pS, I, 1) = """" Then '"":  parse closing quote
               InQuotes = InQuotes - 1
               If InQuotes < 0 Then
                  If MyTesting Then
                     Stop
                  End If
                  Msg = "Parse CSV, Invalid formated msg, Apx Rec#=" & InCntWorkingOn
                  DoErrorsNoReturn(Msg, _
                                   "ERROR" & t & InCntWorkingOn & Ts2 & Msg, _
                                   "YES to continue, NO to terminate, Cancel to cancel operation", _
                                   MsgBoxStyle.YesNoCancel, _
                                   7, _
                                   True, _
                                   False, _
                                   True, _
                                   True)
                  ' Both choices exit without setting the result, so the caller sees False; NO
                  ' also prefixes the status label.
                  If retB = 2 Then 'NO terminate app  
                     frmMain.lblMsg.Text = "Import Stopped (121) " & frmMain.lblMsg.Text
                     Exit Function
                  Else
                     Exit Function
                  End If
               ElseIf InQuotes = 0 Then
                  ' Grows the array 10 slots at a time. With pOkToRedim False it is never grown,
                  ' and a line with more fields than slots raises an index error handled at L6.
                  If pOkToRedim Then 'Then chk if need to add
                     If NextFld > UBound(pFlds) Then
                        ReDim Preserve pFlds(NextFld + 10)
                     End If
                  End If
                  If pTrim Then
                     Val = Trim(Val) 'note: see that we turn it off when pulling in QuikbookS
                  End If
                  If NextFld > UBound(pFlds) Then
                     If pOkToRedim Then
                        ReDim Preserve pFlds(NextFld + 1)
                     End If
                  End If
                  pFlds(NextFld) = Val
                  NextFld = NextFld + 1
                  Val = ""
                  'next char must dlm
                  If Mid(pS, I + 1, 1) <> pDLM AndAlso I < LenS - 1 Then
                     If MyTesting Then
                        Stop
                        Exit Function
                     End If
                     fnDebug("Parse CSV, Improperly formated field apx rec#" & InCntWorkingOn & NL & pS, 5, False, True, True)
                     'Find start of next closing quote
                     MyI = InStr(I, pS, pDLM)
                     If MyI > 0 Then
                        MyI = MyI - 1
                        If MyI > 0 Then
                           'skip to the next closing quote
                           If Mid(pS, MyI, 2) = """" & pDLM Then
                              InField = False
                              I = MyI + 1
                              GoTo ProcNextFld
                           Else
                              'remove non quoted superfluous
                              NextFld = NextFld - 1
                              I = startX 'was just blew past the end of the line
                              J = InStr(MyI + 1, pS, pDLM)
                              InField = False
                              GoTo SkipR
                           End If
                        End If
                     Else
                        ' A quoted field closed with trailing text and no delimiter anywhere after
                        ' it is reported, and the parse stops.
                        Msg = "Parse CSV, Invalid formated msg, Apx Rec#=" & InCntWorkingOn
                        DoErrorsNoReturn(Msg, _
                                         "ERROR" & t & InCntWorkingOn & Ts2 & Msg, _
                                         "YES to continue, NO to terminate, Cancel to cancel operation", _
                                         MsgBoxStyle.YesNoCancel, _
                                         7, _
                                         True, _
                                         False, _
                                         True, _
                                         True)
                        If retB = 2 Then 'NO terminate app  
                           frmMain.lblMsg.Text = "Import Stopped (121) " & frmMain.lblMsg.Text
                           Exit Function
                        Else
                           Exit Function
                        End If
                     End If
                  Else
                     InField = False
                     I = I + 1
                  End If
               End If
            Else
               ' Inside quotes, delimiters are kept as plain text.
               Val = Val & Mid(pS, I, 1)
            End If
         Else
            ' A quote only opens a field at the start of a field. Quotes later in an unquoted
            ' field are copied as they stand, because that field is cut by InStr.
            If Mid(pS, I, 1) = """" Then
               InField = True
               InQuotes = 1
               startX = I
            Else
               J = InStr(I, pS, pDLM)
SkipR:
               If J = 0 Then J = LenS
               ' Between two delimiters this is Mid(pS, I, 0), so "a,,b" keeps an empty middle
               ' field. A trailing delimiter ends the loop, so "a," gives no empty last field.
               Val = Mid(pS, I, J - I)
               If pOkToRedim Then 'then check if need to redim array
                  If NextFld > UBound(pFlds) Then
                     ReDim Preserve pFlds(NextFld + 10)
                  End If
               End If
               If pTrim Then
                  Val = Trim(Val)
               End If
               pFlds(NextFld) = Val
               NextFld = NextFld + 1
               Val = ""
               I = J
            End If
         End If
ProcNextFld:
      Next I
      If InField Then Exit Function
      iFlds = NextFld - 1
      pOutIFlds = NextFld - 1
      ParseCSV = True
      Exit Function
' Error 13 while WhereAT is "TestFld" resets pFlds to 101 slots and continues with the next
' statement. Any other error closes the application through CloseWmsg unless MyTesting is set.
L6:
      Ern = Err.Number
      Erd = Err.Description
      Msg = "Parse CSV err=" & Ern & " " & Erd
      If WhereAT = "TestFld" AndAlso Ern = 13 Then
         ReDim pFlds(100)
         Resume Next
      End If
      If MyTesting Then
         Stop
         Exit Function
         Resume
      End If
      CloseWmsg(Msg)
   End Function
   ''' <summary>
   ''' Logs the message, shows it as critical, then calls CloseEnd; with MyTesting set it only
   ''' stops.
   ''' </summary>
   Sub CloseWmsg(ByRef pMsg As String)
      '9/16/2013 on outlook import problem where apps uses msg server to create mail and import can send use the nonwb form
      fnDebug("Close w msg " & pMsg, 5, False, True, True)
      MsgBox(pMsg, MsgBoxStyle.Critical, "IIFImporter2")
      If MyTesting Then
         Stop
      Else
         CloseEnd()
      End If
   End Sub
   ''' <summary>
   ''' Same conversion as FixVal, but with fixed FixAmt arguments and no success flag passed back;
   ''' Val returns the leading numeric value of the cleaned text.
   ''' </summary>
   Function FixValOld(ByRef pAmt As String) As Double
      FixValOld = Val(FixAmt(pAmt, False, True, True, ""))
   End Function
   Function FixVal(ByRef pAmt As String, Optional ByRef pbGood As Boolean = False, Optional ByRef pBlankIsErr As Boolean = True) As Double
      On Error GoTo L0
      ' Cleared first, so the caller sees False unless FixAmt sets it. After an error the handler
      ' falls through and the function returns 0.
      pbGood = False
      FixVal = Val(FixAmt(pAmt, pbGood, pBlankIsErr, True, ""))
      Exit Function
L0:
      Ern = Err.Number
      Erd = Err.Description
      Msg = "Fix Val err=" & Ern & " " & Erd
      If MyTesting Then
         Stop
         Resume
      End If
   End Function
   ''' <summary>
   ''' Passes the name and attribute to SetFileAttributes. The result is left in retB, and the
   ''' function's own return value is not set.
   ''' </summary>
   Function SetFileAttr(ByRef pFn, ByRef pAttr) As Boolean
      'utility to Set file attributes 2 = hidden; See vbHidden in visual basic online help
      retB = SetFileAttributes(CStr(pFn), CInt(pAttr))
   End Function
   ''' <summary>
   ''' First trims white space on the side named by pTrimSide, then removes one copy of pX from the
   ''' start and/or end, as pMySide says, where it is present. With pX as a quote and pS as  "abc" ,
   ''' Trim gives "abc" in quotes, then both quotes come off, leaving abc.
   ''' </summary>
   Function MyTrim(ByRef pX, ByRef pS, Optional ByRef pMySide = "B", Optional ByRef pTrimSide = "B")
      Dim LenX As Int16
      Dim MyS As String
      If pTrimSide = "B" Then
         MyS = Trim(CStr(pS))
      ElseIf pTrimSide = "R" Then
         MyS = RTrim(CStr(pS))
      ElseIf pTrimSide = "L" Then
         MyS = LTrim(CStr(pS))
      End If
      LenX = Len(pX)
      If pMySide = "B" Or pMySide = "L" Then
         If Left(pX, LenX) = Left(MyS, LenX) Then
            MyS = Mid(MyS, LenX + 1)
         End If
      End If

      If pMySide = "B" Or pMySide = "R" Then
         If Right(pX, LenX) = Right(MyS, LenX) Then
            MyS = Left(MyS, Len(MyS) - LenX)
         End If
      End If
      MyTrim = MyS
   End Function
   Function MySendKeys(ByRef pMsg, Optional ByRef pTrueFalse = True, Optional ByRef pTime = 50)
      'Throttles sendkeys
      Dim I As Int32
      Dim J As Int32
      ' Empty input sends nothing, and one character goes in a single call. Longer text is sent
      ' one key per SendKeys call, with Sleep(pTime) after each; braced codes such as {ENTER} and
      ' modifiers are kept with their key.
      Select Case Len(pMsg)
         Case 0
         Case 1
            Compatibility.VB6.Support.SendKeys(CStr(pMsg), CBool(pTrueFalse))    'basically why sendkeys ; apx 1 sec is permissable for 1 character
         Case Else
            For I = 1 To Len(pMsg)
               J = SendKeyTokenLen(CStr(pMsg), I)
               Compatibility.VB6.Support.SendKeys(Mid(CStr(pMsg), I, J), CBool(pTrueFalse))
               Sleep(CInt(pTime))
               I = I + J - 1
            Next I
      End Select
   End Function
   Private Function SendKeyTokenLen(ByVal pS As String, ByVal pI As Int32) As Int32
      Dim K As Int32 = pI
      Dim E As Int32
      Do While K < Len(pS) AndAlso InStr("+^%", Mid(pS, K, 1)) > 0
         K = K + 1
      Loop
      Select Case Mid(pS, K, 1)
         Case "{"
            E = InStr(K + 2, pS, "}")
         Case "("
            E = InStr(K + 1, pS, ")")
         Case Else
            E = K
      End Select
      If E = 0 Then E = Len(pS)
      Return E - pI + 1
   End Function
   ''' <summary>
   ''' Splits a full name on backslashes. With no backslash it takes the part after the last dot as
   ''' the type and the text before it as the bare name. With a path it also returns the folder,
   ''' ending in a backslash, and returns False when the last segment has no dot.
   ''' </summary>
   Function GetPathData(ByRef pFFn As String, _
                        Optional ByRef pOutFN As String = "", _
                        Optional ByRef pOutFNnoSuffix As String = "", _
                        Optional ByRef pOutFType As String = "", _
                        Optional ByRef pOutFilePath As String = "" _
                        ) As Boolean
      On Error GoTo L0
      Dim I As Int16
      Dim J As Int16
      Dim sA() As String
      Dim sA2() As String
      Dim x As String
      Dim fName As String
      'handle .txt\.x for iif
      pOutFN = ""
      pOutFNnoSuffix = ""
      pOutFilePath = ""
      pOutFType = ""
      If Len(pFFn) = 0 Then
         Exit Function
      End If
      sA = Split(pFFn, "\")
      I = UBound(sA)
      If I < 0 Then  'nothing here
         Exit Function
      ElseIf I = 0 Then  'there's no path
         sA2 = Split(pFFn, ".")
         J = UBound(sA2)
         ' With no dot J is 0, so the whole name goes to pOutFType and pOutFNnoSuffix stays empty;
         ' "report.txt" gives "txt" and "report".
         pOutFType = sA2(J)
         pOutFN = pFFn
         If J > 0 Then
            sA2(J) = ""
            fName = Join(sA2, ".")
            If Right(fName, 1) = "." Then
               fName = Left(fName, Len(fName) - 1)
            End If
            pOutFNnoSuffix = fName
         End If
         GetPathData = True
         Exit Function
      Else
         x = sA(I)
         pOutFN = x
      End If
      sA2 = Split(x, ".")
      J = UBound(sA2)
      If J < 0 Then  'nothing here?
         Exit Function
      ElseIf J = 0 Then  'there was no . aka no suffix what to do?
         Exit Function
      End If
      ' Blanking the last element before Join keeps a trailing separator: "C:\data\in.x.iif" gives
      ' the path "C:\data\", the type "iif", and the name "in.x" once the trailing dot is cut
      ' below.
      sA(I) = ""
      x = Join(sA, "\")
      pOutFilePath = x
      pOutFType = sA2(J)
      sA2(J) = ""
      fName = Join(sA2, ".")
      If Right(fName, 1) = "." Then 'jic more than one .
         fName = Left(fName, Len(fName) - 1)
      End If
      pOutFNnoSuffix = fName
      GetPathData = True
      Exit Function
' On error the outputs keep whatever was already set, the function returns False, and a YES/NO
' prompt is raised through DoErrorsNoReturn.
L0:
      Ern = Err.Number
      Erd = Err.Description
      Msg = "Get Path Data err=" & Ern & " " & Erd
      If MyTesting Then
         Stop
         Resume
      End If
      DoErrorsNoReturn(Msg, _
                       "CRITICAL" & t & Msg, _
                       MsgYesNo, _
                       MsgBoxStyle.YesNo, _
                       7, _
                       False, _
                       False, _
                       True, _
                       True)
   End Function
End Module
