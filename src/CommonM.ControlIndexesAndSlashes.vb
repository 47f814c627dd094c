Imports System.Data.OleDb
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO

Imports System.Collections.ObjectModel

Imports System.Reflection

Partial Module CommonM

  '   2/9/11 NOTE: CREATING this array here as Public causes all controls to be loaded on ap start
  '   if any other forms or references are part of the Public statement, ap controls are created
  '   at ap start.  This makes the memory load excessive and long to start

  '   1/30/09 this needed to be here as it is not and should not be in the working namespace
  ' 11/11/11 Bulkload needed it too
  ' 1/8/2010 had to use tab for DBFs
  ' but for text, the lines must always be delimited and the fields separated with the delimiter

  ''' <summary>
  ''' pCtl is converted to Control when passed on, so a non-control argument raises an invalid cast
  ''' error here instead of returning -1.
  ''' </summary>
  Public Function GetIndex(ByVal pCtl As Object) As Short
    GetIndex = GetCTLIndex(pCtl)
  End Function

  ''' <summary>
  ''' Returns the numeric text after the second underscore: "_a_7" finds the underscore at position
  ''' 3 and returns 7, while "_12_name_fk" gives "name_fk", which is not numeric, so it returns -1;
  ''' names without a leading underscore also give -1.
  ''' </summary>
  Public Function GetCTLIndex(ByVal pCTL As Control) As Short
    ' 1/20/09 to replace below GetIndex for controls on forms - there are special ctl names now
    Dim lIndex As Integer = 0
    Dim lFnd As Integer = 0, lFnd2 As Integer = 0, lFnd3 As Integer = 0, lFnd4 As Integer = 0
    Dim llus As Integer = 0
    Dim lNm As String = ""
    Dim vName As String = "", vIdx As String = ""
    Dim vClass As String = "", vCtlName As String = "", vFormName As String = "", vfk As String = ""
    lNm = pCTL.Name
    If Left(lNm, 1) = "_" Then
      ' 1/13/10 control names now like _idx_name_fk
      lFnd = InStr(2, lNm, "_", CompareMethod.Binary)
      vName = Mid(lNm, lFnd + 1)
      If IsNumeric(vName) Then
        GetCTLIndex = Val(vName)
        Return GetCTLIndex
      End If
    End If
    Return -1
  End Function

  ''' <summary>
  ''' Compares pName, ignoring case, with the form stored as Item(1) of each collection and returns
  ''' the 1-based position counted over non-Nothing slots only; 0 means not found or an error
  ''' occurred.
  ''' </summary>
  Public Function GetARCollNdxFromFormName(ByVal pName As String) As Short
    Dim lNdx As Short = 0
    On Error GoTo ErrPt
    WhereAT = "Get AR Coll Ndx from From Name Enter " & pName

    Dim lCtl As Control, lColl As Collection
    ' this allows the SetDashFormCaption to only do once per form
    Dim vCtl As Control
    For Each lColl In CtlCollectionAR
      If lColl Is Nothing Then GoTo NextColl
      lNdx += 1
      If lColl.Count > 0 Then
        ' Collection items are 1-based, and CreateCtlCollection always adds the form first.
        vCtl = lColl.Item(1) ' for form vctl(0) does not always return a value
        If UCase(pName) = UCase(vCtl.Name) Then
          Return lNdx
        End If
      End If
NextColl:
    Next
    WhereAT = "Get AR Coll Ndx from From Name Exit " & pName
    Return 0
' After logging, the function falls through to End Function, so an error returns 0, the same as
' not found.
ErrPt:
    Ern = Err.Number : Erd = Err.Description
    Msg = "Get AR Coll Ndx From Form Name Err=" & Ern & " " & Erd & " " & WhereAT
    If MyTesting Then Stop : Resume
    fnDebug(Msg, 5, False, True, True)

  End Function

  ''' <summary>
  ''' A top-level call (pFormNdx left at -3) finds or registers the form's slot; recursive calls
  ''' pass the known slot so every nested control lands flat in the one form collection.
  ''' </summary>
  Public Function CreateCtlCollection(ByVal pCtl As Control, Optional ByVal pFormNdx As Short = -3) As Control
    ' CtlCollectionAR and FormsAR get built here
    ' may need mstrFormName and mstrCtlName public variables to give to user as to where breakdowns are
    ' 11/26/10 added to FormsAR so only ONE collection is needed for each form
    ' starts with Call CreateCtlCollection(Me)  ' 3/7/09 changed form.name to me
    Static lStr As String = ""
    ' lIn is the recursion depth, lStr the parent whose children were last walked, and lLast the
    ' next child position; lStr is cleared only when the outermost call ends.
    Static lIn As Integer = 0
    Static lLast As Integer

    Dim vCtl As Control, vName As String
    Dim lFormNdx As Short = -9391
    Dim lChildNdx As Integer = 0, lNullNdx As Integer = -3
    On Error GoTo ErrPt
    If pFormNdx > -1 Then
      ' do nothing here as the FormsAR have been set up, pFormNdx is known
      lFormNdx = pFormNdx
      GoTo SkipFormNdxSearch
    End If

    ' lChildNdx counts only filled slots, and lNullNdx remembers the first Nothing slot, which is
    ' reused for a new form.
    For Each FRM In FormsAR ' this search is only to find the lFormIdx var value
      If FRM Is Nothing Then
        If lNullNdx < 0 Then lNullNdx = lChildNdx
        ' 11/16/10 for multiple apps in app namespace - not sure if this is the problem or hides the real issue: the array is full of forms
        ' blanks at the FP dims are normal - using Redim Preserve for array expansion as new forms added
      Else
        If pCtl.Name = FRM.Name Then lFormNdx = lChildNdx : Exit For
        lChildNdx += 1
      End If
    Next
    ' above while looking for form found blanks
    If lFormNdx < 0 Then
      ' Only a Form may start a new slot; a plain control passed without a slot index is reported
      ' through CloseWmsg.
      If Not TypeOf (pCtl) Is Form Then
        CloseWmsg("First ctl is not a form, Ctl=" & pCtl.Name)
      End If
      ' Grows all three parallel arrays so they keep the same bounds; the slots that ReDim
      ' Preserve adds start out as Nothing.
      If lChildNdx > UBound(CtlCollectionAR) Then
        ReDim Preserve FormsAR(lChildNdx + 1)
        ReDim Preserve CtlCollectionAR(lChildNdx + 1)
        ReDim Preserve FormsNdxAR(lChildNdx + 1)
        ' from 1/17/11 version BC000 has wrong collections and controls erase here
        ' only occurs at first list frm input
        CollectionClear(CtlCollectionAR(lChildNdx + 1))   ' dim vColl as new collection
        ' leave above clear here 1/22/11 it has always been here
      End If
      If lNullNdx < 0 Then lNullNdx = lChildNdx
      FormsAR(lNullNdx) = pCtl     ' this sets each form name in this array
      ' The Add on the next line needs a Collection in this slot, so the clear must run first; the
      ' form becomes Item(1).
      CollectionClear(CtlCollectionAR(lNullNdx))
      CtlCollectionAR(lNullNdx).Add(pCtl)
      lFormNdx = lNullNdx
    End If
SkipFormNdxSearch:

    lIn += 1
    ' Resumes from the saved lLast only when called again for the same parent name; every
    ' completed call resets lLast to 0, so a walk normally starts at the first child.
    lNullNdx = lLast
    If lStr <> pCtl.Name Then lNullNdx = 0
    For lChildNdx = lNullNdx To pCtl.Controls.Count - 1  ' skip 1 digit if tnx RI
      lLast = lChildNdx + 1
      vCtl = pCtl.Controls.Item(lChildNdx)   ' have to use it here twice because you can't have it in the F...Next above
      vName = vCtl.Name   ' put control name on process output log file
      If InStr(vName, "dtpFrom") > 0 Then lChildNdx = lChildNdx
      lStr = pCtl.Name
      CtlCollectionAR(lFormNdx).Add(vCtl)
      ' Containers such as panels are walked right away, so their children follow them in the
      ' collection.
      If vCtl.Controls.Count > 0 Then vCtl = CreateCtlCollection(vCtl, lFormNdx)
    Next
    lLast = -998
    lIn -= 1
    lChildNdx = CtlCollectionAR(lFormNdx).Count
    If lIn = 0 Then lStr = ""
    lLast = 0
    Exit Function
' Reports the error number in both decimal and hex before handing off to DoErrorsNoReturn.
ErrPt:
    Ern = Err.Number : Erd = Err.Description
    Msg = "Create Ctl Collection Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
    If MyTesting Then Stop : Resume
    ' 1/8/2014 this should kill us - but does not
    ' THIS WILL KILL us 12/10/13
    DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

  End Function

  ''' <summary>
  ''' Trims first, leaves an empty result empty, and appends pEndWith only when it is missing: "
  ''' C:/data " becomes "C:/data/".
  ''' </summary>
  Public Function slashAddBack(ByVal pS As String, Optional ByVal pEndWith As String = "/") As String
    pS = pS.Trim
    If pS = "" Then
      slashAddBack = pS
      Exit Function
    End If
    If pS.EndsWith(pEndWith) Then
      slashAddBack = pS
      Exit Function
    End If
    slashAddBack = pS & pEndWith
  End Function

  ''' <summary>
  ''' Skips pumping Windows messages while DoingMonitorRun is set.
  ''' </summary>
  Sub DoEvents()
    If Not DoingMonitorRun Then Application.DoEvents()
  End Sub

  ''' <summary>
  ''' The user's cboDLM setting wins, with any "[TAB]" (matched in any case) turned into a tab
  ''' character; otherwise a tab anywhere in pS gives tab, then a comma gives comma, else "". For
  ''' example, an empty setting and "a,b&lt;tab&gt;c" give tab.
  ''' </summary>
  Public Function GetDLM(ByVal pS As String) As String
    Dim lDLM As Short = 0, lDLMd As String = "", lT As String = ""
    Dim lFndT As Integer = 0, lFndC As Integer = 0
    ' 1/20/09 NOW Val_RecsFILE AndAlso Val_StructureHeaders use this Public Function
    ' 1/20/09 in GetIIF also

    ' GetDLM WorkFiles delimiters passed type are text only
    ' should be called 1 time per work file then DLM (type string) passed
    ' XLS workbooks using ODBC operate different
    ' 2/2/09 this function was being called everytime from DelimitedTextRow
    ' text files only - xls code takes care of delimited of xls fls (spreadsheets)

    ' things have to be working here for xls files to work   ' 1/11/09
    ' left alone leave code as tab, PIPE, comma

    ' 4/24/09 needs to be called every time now to set Delimiter - put code in caller when valid
    ' lDLM
    ' 1 tab
    ' 2 PIPE
    ' 3 COMMA
    ' 4 other ???
    ' OR user's choice   ' 1/20/2009

    ' 2/13/09 The point here is to set a character if one is to be used in the dataset
    ' for insertion to a 2 column file the char can be a tab...etc. if needed at all
    ' tabs were replacing real commas in fields, therefore causing inserts of valid null field values

    On Error GoTo ErrPt
    ' Option C works as a case
    ' Option D removes bad data from split fields
    ' Option E makes all field values strings (other than CCD)

    lFndT = InStr(pS, t, CompareMethod.Binary)     ' is a TAB
    lFndC = InStr(pS, ",", CompareMethod.Binary)   ' is a COMMA

    ' A setting made only of spaces counts as empty, and UCase also uppercases a letter used as
    ' the delimiter.
    If Trim(frmSettings.cboDLM.Text) <> "" Then
      lT = Trim(Replace(UCase(frmSettings.cboDLM.Text), "[TAB]", t))
      ' if an auto delimited file is to be imported, by choice only
      ' let us hope this is enough to get it set ok
    ElseIf lFndT > 0 Then
      ' this gets a tab file if one, or if no first line data to check
      lT = t
    ElseIf lFndC > 0 Then
      ' this is here such that a tab file mixed with comma fields get a suitable file back
      ' as in doing a check of each record, in a tab file, for commas
      ' or in the case of a text file with retn cr (vblf) only as the record delimiter
      ' and no field data was on the first line of the file
      ' in cases where an auto delimiter file is imported, there should not be any null first line data ever
      ' treticaly all the time
      lT = ","
    End If

    ' an override tab option causes lT to be ected here, this should never be the case if cboDLM.text = hidden
    ' for now but it can be with override of the "Tab,Pipe,Comma,Other"
    GetDLM = lT
    Exit Function
ErrPt:
    ' The handler only builds Msg, so after an error GetDLM returns Nothing rather than a
    ' delimiter.
    Ern = Err.Number : Erd = Err.Description : Msg = "Get DLMD Err=" & Ern & " " & Erd
    If MyTesting Then Stop : Resume
  End Function

  ''' <summary>
  ''' Delegates to the VB6 compatibility CopyArray and hands back its result as an Object array.
  ''' </summary>
  Public Function DordavioCopyArray(ByVal pAR As System.Array) As System.Array
    Dim lNdx As Long = 0
    Dim lAR() As Object = Compatibility.VB6.Support.CopyArray(pAR)
    Return lAR
  End Function

  ''' <summary>
  ''' pS is not changed even though it is ByRef; an empty path comes back as is, and "C:\x" becomes
  ''' "C:\x\".
  ''' </summary>
  Public Function SlashAdd(ByRef pS As String) As String
    ' 4/28/2008 taken from 668 frmref.vb
    SlashAdd = pS
    Dim lS As String = pS
    If lS = "" Then Exit Function
    If Not lS.EndsWith("\") Then lS += "\"
    SlashAdd = lS
  End Function

  ''' <summary>
  ''' Removes only one trailing backslash, so "C:\x\\" becomes "C:\x\"; Nothing compares equal to ""
  ''' and is returned unchanged.
  ''' </summary>
  Function SlashRemove(ByVal pS As String) As String
    ' 1/15/2014
    SlashRemove = pS
    If pS = "" Then Exit Function
    If Right(pS, 1) = "\" Then pS = Left(pS, Len(pS) - 1)
    SlashRemove = pS
  End Function
End Module
