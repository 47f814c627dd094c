Imports System.IO
Imports System.Drawing.Printing
Imports System.ComponentModel

Partial Module CommonM

  'Ctl Name Handling ----------------------------------------------------------------------------------------------------------
  Public CTL As Control 'Will be the current control if found
  ''' <summary>
  ''' Scratch array that many routines fill with Split and read back at once.
  ''' </summary>
  Public sAR() As String
  ''' <summary>
  ''' FixFileDLM splits text into records on this CRLF when the caller passes no record delimiter.
  ''' </summary>
  Public Const NL As String = vbCrLf
  Public B As Boolean
  Public Const t As String = vbTab
  Public Const MsgYesNo As String = "YES to continue, NO to terminate"
  Public Msg As String
  Public retB As Integer
  ''' <summary>
  ''' When True, the error handlers Stop in the debugger and Resume to re-run the failing statement
  ''' instead of logging and exiting.
  ''' </summary>
  Public MyTesting As Boolean
  Public File As Scripting.File
  Public iniChanged As Boolean
  ''' <summary>
  ''' DoFormScreenChanged does nothing until this is True, so resize events raised while forms are
  ''' still loading rescale nothing.
  ''' </summary>
  Public MainComplete As Boolean
  ''' <summary>
  ''' Ern and Erd hold the last error's number and description, and every handler in this module
  ''' overwrites them.
  ''' </summary>
  Public Ern As Integer
  Public Erd As String

#Disable Warning IDE1006 ' Naming Styles
  ''' <summary>
  ''' Measures how far the form grew or shrank since LastSize and scales every child by that ratio.
  ''' pForm is late-bound, so it must expose ScreenWidthChange, ScreenWidthRatio, ScreenHeightChange
  ''' and ScreenHeightRatio. Example: width 800 to 1000 gives change 200 and ratio 0.25, so each
  ''' child's Width and Left are multiplied by 1.25.
  ''' </summary>
  Sub DoFormScreenChanged(ByRef pForm As Object, ByRef LastSize As Size)
    Dim Loc As String = ""

    If MainComplete = False Then Exit Sub
    On Error GoTo ERipErr

    ' A minimized form reports a tiny size, and storing that size would make the next restore
    ' produce a huge ratio.
    If pForm.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
    Loc = pForm.name

    ' A positive LastSize avoids division by zero; on the first call an empty Size drops through
    ' to the preset-ratio check.
    If LastSize.Width > 0 AndAlso LastSize.Height > 0 Then
      pForm.ScreenWidthChange = pForm.Width - LastSize.Width
      pForm.ScreenWidthRatio = pForm.ScreenWidthChange / LastSize.Width
      pForm.ScreenHeightChange = pForm.Height - LastSize.Height
      pForm.ScreenHeightRatio = pForm.ScreenHeightChange / LastSize.Height


    ElseIf Math.Abs(pForm.ScreenWidthRatio) > 0.01 OrElse Math.Abs(pForm.ScreenHeightRatio) > 0.01 Then
      'Good set by sort form resize during debug
    Else
      ' There is no previous size and no preset ratio, so there is nothing to scale and LastSize
      ' stays unchanged.
      Exit Sub
    End If

    ' The form is passed both as the root control and as pForm, so only the top call appends the
    ' form name to a failure reason, and DoChangeSize's Form check leaves the form's own size
    ' alone.
    DoChangeSize(pForm, pForm.ScreenHeightChange, pForm.ScreenHeightRatio, pForm.ScreenWidthChange, pForm.ScreenWidthRatio, pForm, "")

    ' Because LastSize is ByRef, the next resize is measured against this size rather than the
    ' original one.
    LastSize = pForm.Size

ExitProc:
    Exit Sub
ERipErr:
    Ern = Err.Number
    Erd = Err.Description
    Msg = "Do Form Screen Changed Err=" & Ern & " " & Erd & " form=" & Loc
    fnDebug(Msg, 5, False, True, True)
    ' In testing, Stop breaks into the debugger and Resume retries the statement that failed.
    If MyTesting Then Stop : Resume
    Resume ExitProc
  End Sub
  ''' <summary>
  ''' Recurses depth-first, scaling children before the control itself. If any child returns False,
  ''' the remaining siblings are skipped and False propagates upward. pOutReason is shared ByRef
  ''' down the recursion, so a child's error text reaches the top caller.
  ''' </summary>
  Function DoChangeSize(ByVal pCTL As Control,
                        ByVal pScreenHeightChange As Integer, ByVal pScreenHeightRatio As Double,
                        ByVal pScreenWidthChange As Integer, ByVal pScreenWidthRatio As Double,
                        Optional ByRef pForm As Form = Nothing, Optional ByRef pOutReason As String = "") As Boolean
    Dim pFHeightChange As Integer = Nothing
#Enable Warning IDE1006 ' Naming Styles
    On Error GoTo ErrHand

    retB = 0
    pOutReason = ""
    If pCTL.HasChildren Then ' needs to do ctls collection
      ' CTL is the shared module variable, and nested loops overwrite it; the enumerator keeps its
      ' own place, so each iteration reassigns CTL before use.
      For Each CTL In pCTL.Controls
        ' Nothing is passed as pForm so the form name is appended only once, at the top level.
        If Not DoChangeSize(CTL, pScreenHeightChange, pScreenHeightRatio, pScreenWidthChange, pScreenWidthRatio, Nothing, pOutReason) Then
          GoTo ExitProc
        End If
      Next CTL
    End If

    If Not (TypeOf pCTL Is Form) Then
      ' The Integer change is used as a condition, so zero skips scaling. Example: ratio 0.25
      ' turns Top 40 into 50 and Height 20 into 25, rounded to Integer.
      If pScreenHeightChange Then
        pCTL.Height *= (1 + pScreenHeightRatio)
        pCTL.Top *= (1 + pScreenHeightRatio)
        If pCTL.Font Is Nothing Then pFHeightChange = pFHeightChange
      End If
      If pScreenWidthChange Then
        pCTL.Width *= (1 + pScreenWidthRatio)
        pCTL.Left *= (1 + pScreenWidthRatio)
      End If
    End If
    DoChangeSize = True
ExitProc:
    ' Logging happens on failure or whenever a reason was set, including reasons bubbled up from
    ' children.
    If DoChangeSize = False OrElse pOutReason <> "" Then
      If pForm IsNot Nothing Then pOutReason &= " form=" & pForm.Name
      fnDebug("Do Change Size Exit " & DoChangeSize & " " & pOutReason, 5, False, True, True)
    End If

    Exit Function
ErrHand:
    Ern = Err.Number
    Erd = Err.Description

    ' After logging, Resume ExitProc reaches the exit block with DoChangeSize still False, so the
    ' failure is reported again there with the form name when pForm is set.
    pOutReason = "Do Change Size  Err=" & Ern & " " & Erd
    If MyTesting Then Stop : Resume
    fnDebug(pOutReason, 5, False, True, True)
    Resume ExitProc
  End Function
  ''' <summary>
  ''' Adds pMult points to the font of every descendant control. Example: 10pt with +2 becomes 12pt.
  ''' The bounds are tested before adding, so 21pt with +2 still becomes 23pt.
  ''' </summary>
  Sub DoFontSize(ByVal pCTL As Control, ByVal pMult As Short)
    Dim NoFont As Integer

    If pCTL.HasChildren Then ' needs to do ctls collection
      For Each CTL In pCTL.Controls
        DoFontSize(CTL, pMult)
      Next CTL
    End If

    ' Children have already been processed by now, so a form's own font is never changed.
    If TypeOf pCTL Is Form Then Exit Sub
    If pMult = 0 Then GoTo ExitProc 'nothing to do

    If pCTL.Font Is Nothing = False Then
      If pMult < 0 AndAlso pCTL.Font.Size <= 6 Then GoTo ExitProc
      If pMult > 0 AndAlso pCTL.Font.Size >= 22 Then GoTo ExitProc  'not messing with larger fonts
      ' A new Font is built because Font size is read-only; the name and style carry over.
      Dim newFont As New System.Drawing.Font(pCTL.Font.Name, pCTL.Font.Size + pMult, pCTL.Font.Style)
      pCTL.Font = newFont
    Else
      NoFont = NoFont
    End If

ExitProc:
    Exit Sub
  End Sub
  Sub DoSetResize(ByVal pCTL As Control)
    If pCTL.HasChildren Then ' needs to do ctls collection
      For Each CTL In pCTL.Controls
        DoSetResize(CTL)
      Next CTL
    End If
  End Sub
  ''' <summary>
  ''' The form is hidden rather than closed, so it can be shown again with its state intact.
  ''' </summary>
  Sub DoReturn(ByRef pForm As Object)
    Dim LOC As String = ""

    On Error GoTo ErrHand
    LOC = pForm.Name

    ' A dialog shown with ShowDialog ends through its DialogResult: Hide alone leaves its owner
    ' disabled under Mono.
    pForm.DialogResult = DialogResult.Cancel
    pForm.hide()
    frmMain.BringToFront()

ExitProc:
    Exit Sub
ErrHand:
    Ern = Err.Number
    Erd = Err.Description
    Msg = "Do Return Err=" & Ern & " " & Erd & " form=" & LOC
    fnDebug(Msg, 5, False, True, True)
    If MyTesting Then Stop : Resume
    Resume ExitProc
  End Sub
  Sub DoCloseSaveSettings(ByRef pForm As Object)
    Dim LOC As String = ""

    On Error GoTo ErrHand
    LOC = pForm.Name

    ' Controls are disabled and the wait cursor shown while settings are written, so the user
    ' cannot start a run or close mid-save.
    SetCtls(False)
    iniChanged = True
    SaveSettings(Nothing, False, "", "", True, True, "")

    SetCtls(True)

    pForm.DialogResult = DialogResult.Cancel
    pForm.hide()

ExitProc:
    Exit Sub
ErrHand:
    Ern = Err.Number
    Erd = Err.Description
    Msg = "Do Close Save Setttings Err=" & Ern & " " & Erd & " form=" & LOC
    fnDebug(Msg, 5, False, True, True)
    If MyTesting Then Stop : Resume
    Resume ExitProc
  End Sub
  ''' <summary>
  ''' True restores the default cursor and enables Go, Save Settings and Close; False shows the wait
  ''' cursor and disables them. The file control is toggled only while it is visible. Because of On
  ''' Error Resume Next, any failing assignment is skipped and the function always returns True.
  ''' </summary>
  Function SetCtls(ByRef pTF As Boolean, Optional ByRef pForm As Form = Nothing) As Boolean
    Dim myForm As Form = frmMain
    If pForm IsNot Nothing Then myForm = pForm

    On Error Resume Next
    If pTF Then
      Cursor.Current = Cursors.Default
      If frmMain.filIIF.Visible = True Then frmMain.filIIF.Enabled = True
    Else
      Cursor.Current = Cursors.WaitCursor
      If frmMain.filIIF.Visible = True Then frmMain.filIIF.Enabled = False
    End If
    frmMain.cmdGO.Enabled = pTF
    frmMain.cmdSaveSettings.Enabled = pTF
    frmMain.cmdClose.Enabled = pTF

    Return True
  End Function
  '-------------------------------------Error Log Building-------------------------------------------
  Public ErrLogFldsAR() As String
  ''' <summary>
  ''' ReDim gives slots 0 to 20 and clears earlier values. Severity, record number, ID, message and
  ''' amount go to slots 1, 2, 3, 4 and 7, and the tab join keeps each field in a fixed column with
  ''' empty columns between.
  ''' </summary>
  Function ErrLogFldBldWriteSub(ByVal pMsg As String, ByVal pRecNo As Integer, ByVal pID As String, _
                                      ByVal pSev As String, ByVal pRefNo As String, _
                                      Optional ByVal pAmt As String = "", _
                                      Optional ByVal pWriteIt As Boolean = True, _
                                      Optional ByRef pOutReason As String = "") As Boolean
    ReDim ErrLogFldsAR(20)
    ErrLogFldsAR(4) = pMsg
    ErrLogFldsAR(3) = pID
    ErrLogFldsAR(2) = pRecNo
    ErrLogFldsAR(1) = pSev
    ErrLogFldsAR(7) = pAmt
    If pWriteIt Then WriteLog(
         Join(ErrLogFldsAR, vbTab), False, False, "", pAmt, pRefNo, "", "", "")
    ErrLogFldBldWriteSub = True
  End Function
  ''' <summary>
  ''' Percent-encodes every reserved character; for example, "a b&amp;c" becomes "a%20b%26c".
  ''' </summary>
  Function escapeURLFld(ByVal pS As String) As String
    Return Uri.EscapeDataString(pS)
  End Function

#Disable Warning IDE1006 ' Naming Styles
  ''' <summary>
  ''' Only plus signs and apostrophes are encoded; "O'Neil+Co" becomes "O%27Neil%2BCo" and all other
  ''' characters pass through.
  ''' </summary>
  Function CleanURL(ByVal pURL As String) As String
    Dim ToClean As String
    ToClean = pURL

    'Special Characters with other codes substituting to accept UTF16/8 strings '  http://www.w3schools.com/tags/ref_urlencode.asp

    ToClean = Replace(ToClean, "+", "%2B")
    ToClean = Replace(ToClean, "'", "%27")
    CleanURL = ToClean
  End Function
  ''' <summary>
  ''' Returns the match count and writes the 1-based match positions into pWhere, each followed by a
  ''' comma. Each search restarts one past the previous match start, so overlaps count: "dordavio"
  ''' searched for "aa" gives 2 and "1,2,".
  ''' </summary>
  Function HowMany(ByVal pS As String, _
                   ByVal pFnd As String, Optional ByRef pWhere As String = "", Optional ByVal pCaps As Boolean = True) As Short
    'Returns count of pFnd(s) in pS AND it's Locations 
    'is for rather one char atm & could be made longer with work
    'CONSIDER using Regex for this purpose consumes less resources & would be faster - KISS first
    Dim aFoundAt As Object = 1
    Dim oh As Object = 0 ' many things to alternatively used short
    Dim St As String = ""

    pWhere = ""
    St = pS : Dim Fnd As String = pFnd
    ' The comparison is case-insensitive by default because both strings are uppercased.
    If pCaps Then
      St = UCase(St)
      Fnd = UCase(Fnd)
    End If 'compare
    Do Until aFoundAt = 0
      aFoundAt = InStr(aFoundAt, St, Fnd)
      If aFoundAt > 0 Then
        pWhere &= aFoundAt & ","
        oh += 1
        aFoundAt += 1
      End If
    Loop

    HowMany = oh
  End Function
  ''' <summary>
  ''' In VB, comparing Nothing with "" is equal, so a null string also returns True.
  ''' </summary>
  Function IsNil(ByVal pS As String) As Boolean
    'KISS
    If pS = "" Then
      IsNil = True
    Else
      IsNil = False
    End If
  End Function
  ''' <summary>
  ''' Returns Nothing with reason "blank" for empty input; otherwise it parses a single record of pS
  ''' into an array.
  ''' </summary>
  Function Parser2StringArray(ByRef pS As String, Optional ByVal pDLM As String = ",", Optional ByVal pInQuotes As Boolean = True, Optional ByRef pOutReason As String = "") As String()
    'This function returns an array of values from a delimitered string values 
    'Quotes can occur in data that are different from code delimitering quotes they aren't considered
    'Quote within quotes handled correctly as a quote
    'delimiter marks found within Quoted strings are ignored quotes must be the first char of the field
    'This function relies on using code delimiters which eliminated the need for twice parsing & worrying about orphan quotes
    'NOTES:DO NOT HAVE \ followed by r or n in C#/Vb.net data it's treated as \r \n chars - unless string has @ in front - Do NOT LIKE THAT
    'Handling carriage returns, line feeds is done by having \ followed by s for spaces eg "Line1\sLine2"
    'The consumer of this data must change the \s to a space or \r or \n is expected - must consume as \s to space and must change //s to \r \n again

    Dim ErrChoice As Short

    Dim parser As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing

    pOutReason = ""
    Parser2StringArray = Nothing

    If pS = "" Then
      pOutReason = "blank"
      Exit Function
    End If
    On Error GoTo ErrHand
    ' Tab-delimited data switches quote handling off, so a leading quote stays part of the field.
    If pDLM = vbTab Then pInQuotes = False
    parser = New Microsoft.VisualBasic.FileIO.TextFieldParser(New System.IO.StringReader(pS))
    parser.HasFieldsEnclosedInQuotes = pInQuotes
    parser.Delimiters = New String() {pDLM}
    ' ReadFields consumes one record, so any later lines in pS are ignored.
    Parser2StringArray = parser.ReadFields()

    parser.Close()
    parser.Dispose()
    parser = Nothing
ExitProc:
    If parser IsNot Nothing Then

      parser.Close()
      parser.Dispose()
    End If

    Exit Function
ErrHand:
    pOutReason = "Parser 2 String Array Err=" & Err.Number & " " & Err.Description
    If MyTesting Then
      Stop
      ' ErrChoice stays 0 unless changed in the debugger, which makes Resume the default there.
      Select Case ErrChoice
        Case 0 : Resume
        Case 1 : Resume Next
        Case 2 : Exit Function
      End Select
    End If
    ' When the tab-delimited parse throws, the code falls back to a plain tab split so the caller
    ' still receives fields.
    If pOutReason.Contains("cannot be parsed using the current Delimiters.") AndAlso pDLM = vbTab Then  'vbtab vice comma
      Parser2StringArray = Split(pS, vbTab)
    End If

    Resume ExitProc
  End Function
  ''' <summary>
  ''' Returns a shallow clone, or returns Nothing unchanged.
  ''' </summary>
  Function VB6CopyArray(ByVal pAR As Array) As Array
    'handles possible invalid cast exception

    If pAR Is Nothing Then
      VB6CopyArray = pAR
    Else
      VB6CopyArray = pAR.Clone
    End If
  End Function
#Enable Warning IDE1006 ' Naming Styles
  ''' <summary>
  ''' When the option is checked, the text (read from TheFFN when none is passed) is split into
  ''' records and each continuation line is merged into the record it continues, so the array
  ''' length does not change. Returns True if any merge happened, and False with "Not requested"
  ''' when the option is off.
  ''' </summary>
  Function FixFileDLM(Optional ByRef pRecsAll As String = "", Optional ByRef pOutInRecDLM As String = "", Optional ByRef pOutInFldDLM As String = "", Optional ByRef pOutRecsAllAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
    'special to ensure no CR LF problems in this case
    'See other portions of code that this throws off like TaxGroup proc

    Dim FldsAR() As String
    Dim RecNum As Integer
    Dim LOC As String = ""
    Dim TType As Integer
    Dim LastRecNum As Integer
    Dim HdrTypes As String = "|"
    Dim ErrChoice As Integer

    On Error GoTo ErrHand

    If aIIFImporterM.FormSettingsBase.chkFixEmbeddedNL.Checked = False Then
      pOutReason = "Not requested"
      Exit Function
    End If

    pOutRecsAllAR = Nothing
    If pOutInRecDLM = "" Then pOutInRecDLM = NL

    If pRecsAll <> "" Then
    Else
      pRecsAll = My.Computer.FileSystem.ReadAllText(TheFFN)
    End If
    pOutRecsAllAR = Split(pRecsAll, pOutInRecDLM)

    If pOutInFldDLM = "" Then
      ' If GetDLM finds nothing, the field delimiter falls back to tab.
      pOutInFldDLM = GetDLM(pRecsAll)
    End If
    If pOutInFldDLM = "" Then pOutInFldDLM = vbTab

    For RecNum = 0 To pOutRecsAllAR.Length - 1
      LOC = pOutRecsAllAR(RecNum)
      FldsAR = Split(LOC, pOutInFldDLM)
      TType = Array.IndexOf(qbCommon.IIFTrnsTypesAR, Trim(FldsAR(0)))
      If LOC.StartsWith("!") Then HdrTypes &= Mid(Trim(FldsAR(0)), 2) & "|"
      ' Empty lines and the first record are never merged, since the first record has no
      ' predecessor.
      If LOC <> "" AndAlso RecNum > 0 Then
        FldsAR(0) = Trim(FldsAR(0))
        ' Header lines ("!"), TRNS, SPL and ENDTRNS rows, and rows of a type that a header line
        ' declared (CUST after !CUST) start real records and are left in place.
        If LOC.StartsWith("!") OrElse FldsAR(0) = "TRNS" OrElse FldsAR(0) = "SPL" OrElse FldsAR(0) = "ENDTRNS" OrElse TType > -1 OrElse HdrTypes.Contains("|" & FldsAR(0) & "|") Then
          LastRecNum = RecNum
          Continue For
        End If
        ' Example: "SPL\tx\tNote part" followed by "continued" becomes "SPL\tx\tNote part
        ' continued", and the second slot becomes empty. A further continuation line joins the same
        ' record, LastRecNum, not the slot just emptied.
        pOutRecsAllAR(LastRecNum) &= " " & pOutRecsAllAR(RecNum) 'compress the CR LF into the prior 2nd File line
        pOutRecsAllAR(RecNum) = ""
        FixFileDLM = True
      End If
    Next
FixDLMUSEEDexit:
    Exit Function
ErrHand:
    pOutReason = "Fix File DLM err=" & Err.Number & " " & Err.Description
    If MyTesting Then
      Stop
      Select Case ErrChoice
        Case 0 : Resume
        Case 1 : Resume Next
        Case 2 : Resume FixDLMUSEEDexit
        Case 3 : Exit Function
        Case 4 : Return True
        Case 5 : Return False
      End Select
    End If
    ' The reason is raised as a CRITICAL, tab-separated error with a yes/no choice, after which
    ' the function exits.
    Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True) ' SEND ERRORS BACK
    Resume FixDLMUSEEDexit
  End Function

End Module

Module ExcelStub
  Public Row As Integer = 0
  Function CloseSS() As Boolean
    CloseSS = True
  End Function

End Module
