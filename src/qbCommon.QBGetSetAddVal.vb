Option Strict Off
Option Explicit On

Imports Interop.QBFC13
Partial Module qbCommon
	

    ''' <summary>
    ''' Reads the FullName child of a list reference into pDat. pDat stays empty when pObj is
    ''' Nothing or the read fails. pDoSpec and pUCase are passed on to QBGetVal, with pAsString
    ''' fixed to False.
    ''' </summary>
    Public Sub QBGetValFN(ByVal pObj As Object, ByRef pDat As Object, Optional ByRef pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False)
        pDat = ""
        On Error Resume Next
        If Not pObj Is Nothing Then
            QBGetVal(pObj.FullName, pDat, False, pDoSpec, pUCase)
        End If
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Returns the ListID value as text, or leaves pDat empty when pObj or its ListID is Nothing.
    ''' Errors while reading the property are suppressed, and the Err.Number check lets getvalue run
    ''' only when that access succeeded.
    ''' </summary>
    Public Sub QBGetValListID(ByVal pObj As Object, ByRef pDat As Object)
        pDat = ""
        If pObj Is Nothing Then Exit Sub
        On Error Resume Next
        If pObj.ListID Is Nothing Then Exit Sub
        If Err.Number = 0 Then
            pDat = pObj.ListID.getvalue
        End If
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Reads a value into pDat with GetAsString when pAsString is set, otherwise with getValue. Any
    ''' failure is swallowed, so pDat stays "". Every "?" in the result becomes "™", then the
    ''' optional trim and upper-casing are applied in that order.
    ''' </summary>
    Public Sub QBGetVal(ByVal pObj As Object, ByRef pDat As String, Optional ByRef pAsString As Boolean = False, Optional ByRef pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False, Optional ByVal pTrim As Boolean = False)
        pDat = 0
        On Error Resume Next
        pDat = ""
        If Not pObj Is Nothing Then
            If pAsString Then
                pDat = pObj.GetAsString
            Else
                pDat = pObj.getValue
            End If
        End If

        pDat = Replace(pDat, "?", "™")
        If pTrim Then pDat = Trim(pDat)
        If pUCase Then pDat = UCase(pDat)
    End Sub

    ''' <summary>
    ''' Writes pDat into pObj and returns True only when the write completes. Blank input returns
    ''' False without writing unless pBlanksOK is set. Text longer than the edition's maximum is cut
    ''' and the user is told. A cancel at that prompt, or any error in the write, returns False.
    ''' </summary>
    Public Function QBSetVal(ByVal pObj As Object, ByRef pDat As Object, Optional ByRef pFormatAmt As Boolean = False, Optional ByRef pBlanksOK As Boolean = False, Optional ByRef pDoSpec As Boolean = False, Optional ByRef pTruncLeft As String = "", Optional ByVal pFormatPrice As Boolean = False, Optional ByVal pAmtFormat As Boolean = False, Optional ByVal pAsDateOnly As String = "") As Boolean

        Dim lPMaxLen As Object
        Dim lAltDat As String = ""
        Dim lVtype As String
        Dim lTruncLeft As Boolean
        Dim lpDat As String
        Dim lVt As VariantType

        On Error Resume Next
        lVtype = VarType(pDat)
        lVt = VarType(pDat).ToString
        On Error GoTo L4
        lpDat = pDat
        WhereAT = "QuickBooks Start QuickBooks Set Val FN "

        If Len(lpDat) = 0 Then
            If pBlanksOK = False Then
                Exit Function
            End If
        End If

        ' Only the text "TRUE", in any case, turns on left truncation; any other non-empty value
        ' turns it off. An empty pTruncLeft falls back to the settings form's check box.
        If pTruncLeft <> "" Then
            lTruncLeft = UCase(pTruncLeft) = "TRUE"
        Else
            lTruncLeft = frmSettingsBase.chkTruncLeft.Checked
        End If

        ' Numeric text with a comma is read with the current culture's separators. Other text goes
        ' through Val, which keeps only the leading numeric part, so "12.5abc" is formatted as 12.5. Price
        ' formatting wins when both flags are set.
        If pFormatPrice Then
            lpDat = Format(If(InStr(lpDat, ",") > 0 AndAlso IsNumeric(lpDat), CDbl(lpDat), Val(lpDat)), FormatPrice)
        ElseIf pFormatAmt Then
            lpDat = Format(If(InStr(lpDat, ",") > 0 AndAlso IsNumeric(lpDat), CDbl(lpDat), Val(lpDat)), FormatAmt)
        End If

        ' For "US" or an unlisted country, lEd keeps its default enum value. The QBOE flag
        ' overrides the country.
        Dim lEd As ENQuickBooksEdition
        If DoingQBOE Then
            lEd = ENQuickBooksEdition.qbEDITION_Online
        Else
            Select Case QBCountry
                Case "US"
                Case "CA"
                    lEd = ENQuickBooksEdition.qbEDITION_CA
                Case "UK"
                    lEd = ENQuickBooksEdition.qbEDITION_UK
                Case "AU", "NZ", "SN"
                    lEd = ENQuickBooksEdition.qbEDITION_AU
            End Select
        End If

        ' The edition-specific limit is tried first, then the plain limit. If both fail, -3 makes
        ' the length test below pass but the positive-limit test fail, so the text is written
        ' uncut.
        On Error Resume Next
        lPMaxLen = pObj.GetMaxLengthByEdition(lEd)
        Ern = Err.Number
        Erd = Err.Description
        If Ern <> 0 Then
            On Error Resume Next
            lPMaxLen = pObj.GetMaxLength
            Ern = Err.Number
            Erd = Err.Description
            If Ern <> 0 Then
                lPMaxLen = -3
            End If
        End If
        On Error GoTo 0

        ' Example: with a limit of 31, a 40-character value keeps its last 31 characters when
        ' truncating left and its first 31 otherwise. The user is then prompted. Yes or No
        ' continues with the cut value, and Cancel sets bStop and returns False without writing.
        If Len(lpDat) > Val(CStr(lPMaxLen)) Then
            If Val(CStr(lPMaxLen)) > 0 Then
                lAltDat = lpDat
                If lTruncLeft Then
                    lpDat = Right(lpDat, lPMaxLen)
                Else
                    lpDat = Left(lpDat, lPMaxLen)
                End If
                Msg = "Truncating " & lAltDat & " to " & lpDat & " max QuickBooks len is " & lPMaxLen & " was " & Len(lAltDat)
                DoErrorsNoReturnCancelStop(Msg,
                    "INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & Msg,
                      "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                If retB = vbCancel Then
                    bStop = True
                    GoTo L3
                End If
            End If
        End If
        
        On Error GoTo L4
        ' Non-blank text with pAsDateOnly given passes CBool(pAsDateOnly) as setvalue's second
        ' argument. Every other path calls setValue with the text alone, including the empty text
        ' allowed by pBlanksOK.
        If Len(lpDat) > 0 Then
            If pBlanksOK = False Then
                If pAsDateOnly <> "" Then
                    pObj.setvalue(lpDat, CBool(pAsDateOnly))
                Else
                    pObj.setValue(lpDat)
                End If
            Else
                pObj.setValue(lpDat)
            End If
        Else
            pObj.setValue(lpDat)
        End If
       
        QBSetVal = True
L3:
        Exit Function
' Any error after the length check lands here. The row is reported as a warning and ignored, and
' Resume L3 leaves the function with its default False.
L4:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "QuickBooks SET VAL Err=" & Err.Number & " " & Err.Description & ", Data=" & lpDat & " vartype=" & lVtype & lVt & " row=" & InCntWorkingOn
        If MyTesting Then
            Stop
            Return False
            Resume
            Resume
        End If

        Msg = "There was a problem with the data on row#= " & ExcelStub.Row & ", data=" & lpDat & vbNewLine & "It will be ignored " & vbNewLine & Msg
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & ExcelStub.Row & vbTab & TheName & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume L3
     
    End Function

    ''' <summary>
    ''' Adds pDat to the FullName child of pObj. Empty data is skipped before FullName is touched.
    ''' </summary>
    Public Sub QBAddValFN(ByVal pObj As Object, ByRef pDat As Object)
        If Len(pDat) = 0 Then
            Exit Sub
        End If
        QBAddVal(pObj.FullName, pDat, False)
    End Sub

    ''' <summary>
    ''' Appends a value to a repeating SDK element, with AddAsString when pAsString is set and Add
    ''' otherwise. Only strings, or values added as strings, are length-checked. The limit comes
    ''' from ThisQuickBooksEdition rather than from the country.
    ''' </summary>
    Public Sub QBAddVal(ByVal pObj As Object, ByRef pDat As Object, Optional ByRef pAsString As Boolean = False)
        Dim lPMaxLen As Integer = 0
        Dim lAltDat As String = ""
        Dim lPdat As Object, lPobj As Object
        lPdat = pDat
        If Len(pDat) = 0 Then
            GoTo L0
        End If
        On Error GoTo L1

        If pAsString Or VarType(pDat) = VariantType.String Then
            On Error Resume Next
            lPobj = pObj.GetMaxLengthByEdition(ThisQuickBooksEdition)
            Ern = Err.Number
            Erd = Err.Description
            On Error GoTo L1
            If Ern <> 0 Then
                On Error Resume Next
                lPobj = pObj.GetMaxLength
                Ern = Err.Number
                Erd = Err.Description
                On Error GoTo L1
            End If
            lPMaxLen = Val(lPobj)
            ' A limit of 0 disables truncation. Unlike QBSetVal, the cut is silent, and the
            ' settings check box alone picks the side.
            If Len(pDat) > lPMaxLen Then
                If lPMaxLen <> 0 Then
                    lAltDat = pDat
                    If FormSettingsBase.chkTruncLeft.Checked Then
                        lPdat = Right(lPdat, lPMaxLen)
                    Else
                        lPdat = Left(lPdat, lPMaxLen)
                    End If
                End If
            End If
        End If

        If pAsString Then
            pObj.AddAsString(lPdat)
        Else
            pObj.Add(lPdat)
        End If

L0:
        Exit Sub
L1:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "QuickBooks Add Val Err=" & Ern & " " & Erd
        ' The QBOE-not-in-version error number gets a prefix that shows the rejected text.
        If Ern = QBErrQBOENotInVer Then
            Msg = "Invalid Trans string " & pDat & vbNewLine & Msg
        End If

        If MyTesting Then
            Stop
            Exit Sub
            Resume
        End If

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        If MyTesting Then
            Stop
            Resume
        End If
        ' After the prompt, the error is cleared and the sub exits without adding the value.
        Resume L0
    End Sub

    ''' <summary>
    ''' Sets FullName on pObj after fitting pDat to the edition limit. pDat is ByVal, so the
    ''' caller's string is never cut. Here any country other than CA or UK uses the AU limit, and US
    ''' keeps the US limit.
    ''' </summary>
    Public Sub QBSetValFN(ByVal pObj As Object, ByVal pDat As String)

        Dim lPMaxLen As Object

        If Len(pDat) = 0 Then
            Exit Sub
        End If

        Dim lEd As Object = ENQuickBooksEdition.qbEDITION_US
        If DoingQBOE Then
            lEd = ENQuickBooksEdition.qbEDITION_Online
        Else
            Select Case QBCountry
                Case "US"
                Case "CA"
                    lEd = ENQuickBooksEdition.qbEDITION_CA
                Case "UK"
                    lEd = ENQuickBooksEdition.qbEDITION_UK
                Case Else
                    lEd = ENQuickBooksEdition.qbEDITION_AU
            End Select
        End If

        On Error Resume Next
        ' The fallback GetMaxLength still runs under Resume Next, so an error there is not
        ' reported.
        lPMaxLen = pObj.fullname.GetMaxLengthByEdition(lEd)
        Ern = Err.Number
        Erd = Err.Description
        If Ern <> 0 Then
            lPMaxLen = pObj.fullname.GetMaxLength
        End If

        On Error GoTo L1
        ' Example: a limit of 41 and a 50-character name keep 41 characters, taken from the right
        ' or the left according to the settings check box.
        If Len(pDat) > Val(lPMaxLen) Then
            If Val(lPMaxLen) > 0 Then
                If frmSettingsBase.chkTruncLeft.Checked Then
                    pDat = Right(pDat, lPMaxLen)
                Else
                    pDat = Left(pDat, lPMaxLen)
                End If
            End If
        End If
        pObj.FullName.setValue(pDat)
        Exit Sub
' Reports a failed length lookup or write. The sub ends after the prompt, and FullName is left as
' it was before the failed call.
L1:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "QuickBooks Add Val FN Err=" & Ern & " " & Erd & " Data=" & pDat
        If Ern = QBErrQBOENotInVer Then
            Msg = "Invalid Trans string " & pDat & vbNewLine & Msg
        End If

        If MyTesting Then
            Stop
        End If

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Sub

    ''' <summary>
    ''' The body only assigns the main form and exits at L0, so this returns False on every call.
    ''' </summary>
    Public Function CheckIfNotInList() As Boolean
        Dim oBp As frmMain
        oBp = FormMain
L0:
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check If Not In List err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        retB = vbCancel
        Resume L0
        oBp = Nothing

    End Function

End Module
