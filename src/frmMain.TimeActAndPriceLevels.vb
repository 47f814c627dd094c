Option Strict Off
Option Explicit On

Imports System.IO
Imports Interop.QBFC13
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
    Function DoTimeAct(Optional ByRef pOutReason As String = "") As Boolean
        Dim isBillable, Job As String
        Dim sClassRef As String
        Dim bIsNeg As Boolean
        Dim Billable, Note, Duration, sPItem As String
        Dim SplitRet() As String
        Dim RetX, RetY As Short
        Dim dMinutes As Double
        Dim iMinutes As Integer
        Dim sMinutes As String
        Dim dTmp As Decimal
        ' On an error the function returns False, except where the handler resumes or skips the
        ' failing statement.
        On Error GoTo DoIIFTimeActErr
        pOutReason = ""
        retB = 0
        Call GetFldSNdxIfThere(TheName, fEmp)
        Call GetFldSNdxIfThere(Item, fItem)
        Call GetFldSNdxIfThere(sPItem, fPItem)
        Call GetFldSNdxIfThere(Duration, fDuration)
        ' The sign is stripped here and passed on separately as text, so the hour and minute parts
        ' are parsed as positive numbers.
        If Strings.Left(Duration, 1) = "-" Then
            bIsNeg = True
            Duration = Mid(Duration, 2)
        End If
        SplitRet = Split(Duration, ":")
        RetX = UBound(SplitRet, 1)
        ' A decimal hour value is turned into hours and minutes, for example "1.25" becomes "1:15"
        ' because 0.25 times 60 is 15, and "1.333" becomes "1:20" because 19.98 is formatted to
        ' two digits.
        If Not Duration.Contains(":") AndAlso Duration.Contains(".") Then
            SplitRet = Split(Duration, ".")
            RetX = UBound(SplitRet, 1)
            If SplitRet(1) <> "" Then
                dTmp = CDec(Val("0." & SplitRet(1)) * 60)
                SplitRet(1) = dTmp.ToString("00")
                Duration = SplitRet(0) & ":" & SplitRet(1)
            End If
        End If
        ' The array is always widened to four slots, hours, minutes, a "0" and the sign flag,
        ' before it goes to TimeTrackingAddSub.
        If RetX < (3) Then ReDim Preserve SplitRet(3)
        ' For a plain whole-hour value such as "3", only the hours slot and the sign flag are filled
        ' and the other two are left empty.
        If RetX = 0 Then
            SplitRet(3) = CStr(bIsNeg)
        ElseIf Duration <> "" Then
            dMinutes = Math.Round(FixVal(Duration) * 60, 2, MidpointRounding.AwayFromZero)
            iMinutes = CInt(dMinutes)
            sMinutes = CStr(iMinutes)
            RetX = FixVal(Duration)
            RetY = dMinutes Mod 60
            ' For "-1.5" the array ends up as "1", "30", "0", "True".
            SplitRet(2) = "0"
            SplitRet(3) = CStr(bIsNeg)
        End If
        Call GetFldSNdxIfThere(TheDate, pgmFDate)
        Call GetFldSNdxIfThere(Billable, fPItem)
        Call GetFldSNdxIfThere(Note, pgmFNote)
        Call GetFldSNdxIfThere(Job, fJob)
        Call GetFldSNdxIfThere(qbCommon.ClassName, fProj)
        Call GetFldSNdxIfThere(isBillable, fBillingStatus)
        ' The value read into sPItem from fPItem is replaced here by the rate field before the
        ' time entry is added.
        Call GetFldSNdxIfThere(sPItem, pgmFRate)
        If qbCommon.TimeTrackingAddSub(TheName, Item, SplitRet, TheDate, sPItem, Job, qbCommon.ClassName, Note, Billable, isBillable, sClassRef) = False Then
        Else
            ' Slot 13 of TheCountsAR counts the time transactions that were added successfully.
            TheCountsAR(13) += 1 '- count this transaction
            DoTimeAct = True
        End If
        Exit Function
DoIIFTimeActErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Time Act Err=" & CStr(Ern) & " " & Erd
        ' Error 70 means a locked file. Yes retries the failing statement after the user frees the
        ' file, and No ends the program.
        If Ern = 70 Then
            Msg = "A file is locked by another process. Please free the file then YES or NO to TERMINATE"
            retB = MsgBox(Msg, MsgBoxStyle.YesNo)
            Call fnDebug(Msg & " " & CStr(retB), 5)
            If retB = MsgBoxResult.No Then Call CloseEnd()
            Resume
        End If
        If MyTesting = True Then
            Stop
            Resume
        End If
        Call fnDebug("Process It Err=" & CStr(Ern) & " " & Erd, 5, False, True)
        ' Error 1030 skips the failing statement and the import carries on. Any other error is
        ' reported, and the function returns False.
        If Ern = 1030 Then Resume Next
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function

    ''' <summary>
    ''' Finds the column map for the record type in the first field, so later GetIfThere calls read
    ''' the correct columns. TRNS rows fill tNdxAR, other rows fill sNdxAR, and xNdxAR always gets a
    ''' copy. The result is True only once a TRNS map exists, so it stays False until the first TRNS
    ''' header has been matched.
    ''' </summary>
    Function GetDynaNdxAR(Optional ByRef pFlds() As String = Nothing) As Boolean
        Const cRtnName = "GetDynaNdxAR"
        Dim I As Short

        ' Header rows must be loaded first, because HdrNdx is the number of entries in HdrNamesAR
        ' and HdrsNdxAR.
        If HdrNdx <= 0 Then
            Msg = "Headers Missing (HdrNdx <= 0 value=" & HdrNdx & ")"
            Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Return False
        End If
        If pFlds Is Nothing Then pFlds = CommonM.Flds
        If FormInternal.chkDynamicNdxARs.Checked Then
            ' Header names are compared to the upper-cased record type, so "trns" in the data
            ' matches the TRNS header.
            For I = 0 To HdrNdx - 1
                If HdrNamesAR(I) = UCase$(pFlds(0)) Then
                    If UCase$(pFlds(0)) = "TRNS" Then
                        CommonHeaderM.tNdxAR = CType(VB6.CopyArray(HdrsNdxAR(I)), Short())
                        CommonHeaderM.xNdxAR = CType(VB6.CopyArray(CommonHeaderM.tNdxAR), Short())
                    Else
                        CommonHeaderM.sNdxAR = CType(VB6.CopyArray(HdrsNdxAR(I)), Short())
                        CommonHeaderM.xNdxAR = CType(CommonHeaderM.sNdxAR.Clone, Short())
                    End If
                    CommonHeaderM.thisHdrNdx = I
                    Exit For
                End If
            Next
            If UCase$(pFlds(0)) = "TRNS" Then CommonHeaderM.tNdxAR = CType(VB6.CopyArray(CommonHeaderM.xNdxAR), Short())
        End If
        On Error Resume Next
        GetDynaNdxAR = Not CommonHeaderM.tNdxAR Is Nothing
    End Function
    ''' <summary>
    ''' Does the same job as GetDynaNdxAR on the shared Flds, but it always fills sNdxAR. Success is
    ''' tested by calling UBound on tNdxAR, which raises an error while that array is Nothing.
    ''' </summary>
    Function GetDynaNdxAROld() As Boolean
        '- depends on HdrNdx and HdrNamesAR and HdrsNdxAR
        Const cRtnName = "GetDynaNdxAR"
        Dim I As Short

        If HdrNdx <= 0 Then
            Msg = "Headers Missing (HdrNdx <= 0 value=" & HdrNdx & ")"
            Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Return False
        End If

        If frmInternal.chkDynamicNdxARs.Checked Then
            For I = 0 To HdrNdx - 1
                If HdrNamesAR(I) = UCase$(Flds(0)) Then
                    CommonHeaderM.sNdxAR = CType(VB6.CopyArray(HdrsNdxAR(I)), Short())
                    CommonHeaderM.thisHdrNdx = I
                    CommonHeaderM.xNdxAR = CType(VB6.CopyArray(CommonHeaderM.sNdxAR), Short())
                    Exit For
                End If
            Next
            If UCase$(Flds(0)) = "TRNS" Then CommonHeaderM.tNdxAR = CType(VB6.CopyArray(CommonHeaderM.xNdxAR), Short())
        End If
        On Error Resume Next
        I = UBound(CommonHeaderM.tNdxAR)
        Ern = Err.Number
        Erd = Err.Description

        Return Ern = 0I
    End Function
    ''' <summary>
    ''' Handles one price-level record. The level's line items build up in a request that is sent
    ''' only when a record with another level name arrives, and UpdatePL then records the result.
    ''' The function returns False only through the error handler, which jumps past the True
    ''' assignment.
    ''' </summary>
    Function DoPriceLevels(Optional ByRef pOutReason As String = "") As Boolean
        Dim I As Integer
        Dim UPL As String
        On Error GoTo DoPriceLevelsErr
        pOutReason = ""

        Call GetIfThere(PL, CommonHeaderM.sNdxAR, pgmFName, CommonM.Flds, False, 0)
        I = qbCommon.PriceLevelCollection.Count
        ' bPLDone makes the list query run only once, even when the company file has no price
        ' levels and the collection stays empty.
        If I = 0 AndAlso Not bPLDone Then
            bPLDone = True
            Call qbCommon.PriceLevelQuerySub()
        End If

        I = qbCommon.PriceLevelCollection.Count
        If PrevPL = PL Then GoTo PLsTheSame
        ' PrevPL is empty on the first record, so nothing is sent then.
        If Len(PrevPL) > 0 Then
            ' ListID and EditSequence are cleared so that after the request they hold only what
            ' this response returned.
            qbCommon.ListID = ""
            qbCommon.EditSequence = ""
            If qbCommon.qbDoRequest("PL Changed", False, qbCommon.RequestMsgSetI, qbCommon.ResponseMsgSetI, True, True, , , , , qbCommon.ListID, , qbCommon.EditSequence) = False Then
            Else : UpdatePL()
            End If
        End If
PLsTheSame:
        UPL = UCase$(PL)
        ' The cached slot is kept while its name still matches the record. Otherwise the name
        ' arrays are searched again, and a negative index means an add rather than a modify.
        If qbCommon.ThisPriceLevelNdx > -1 Then
            If UCase$(qbCommon.PriceLevelNameAR(qbCommon.ThisPriceLevelNdx)) <> PL Then
                qbCommon.ThisPriceLevelNdx = -134
                For I = 0 To qbCommon.PriceLevelNdx - 1
                    If UPL = UCase$(qbCommon.PriceLevelNameAR(I)) Then
                        qbCommon.ThisPriceLevelNdx = I : Exit For
                    End If
                Next
            End If
        Else
            ' The collection is 1-based, so collection item I+1 maps to array slot I.
            For I = 0 To qbCommon.PriceLevelCollection.Count - 1
                qbCommon.PriceLevelRet = CType(qbCommon.PriceLevelCollection.Item(I + 1), IPriceLevelRet)
                If UPL = UCase$(qbCommon.PriceLevelRet.Name.GetValue) Then
                    qbCommon.ThisPriceLevelNdx = I : Exit For
                End If
            Next
        End If
DoItClassLoadNdx:

        bDoQBDo = True
        If Not VerifyAllListsInLists(Flds(0)) Then
            Msg = "Predefined entries were not defined rec=" & CStr(InCnt) & " " & Flds(CommonHeaderM.sNdxAR(pgmFName)) & vbNewLine & Msg
            Call DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Else
            I = qbCommon.PriceLevelCollection.Count

            ' An empty DoingFunction modifies an existing level or adds a new one, "APPEND" adds
            ' lines, and any other value warns and then adds.
            If Len(DoingFunction) = 0 Then
                If qbCommon.ThisPriceLevelNdx < 0 Then
                    PriceLevelLineAddSubIIF(sNdxAR)
                Else
                    PriceLevelLineModSubIIF(sNdxAR, qbCommon.PriceLevelListAR(qbCommon.ThisPriceLevelNdx), qbCommon.PriceLevelEditSequenceAR(qbCommon.ThisPriceLevelNdx))
                End If
            ElseIf DoingFunction = "APPEND" Then
                PriceLevelAppendSubIIF(sNdxAR)
            Else : Msg = "Invalid Extra Field " : Call DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No)
                PriceLevelLineAddSubIIF(sNdxAR)
            End If
        End If
        ' Saved only after the record is queued, so the next record with the same name skips the
        ' send step.
        PrevPL = PL
DoItClassRecChg_Exit:
        DoPriceLevels = True
DoItClassRecChg_ExitA:
        fnDebug("Do Price levels exit " & CStr(DoPriceLevels) & " " & pOutReason)
        Exit Function
DoPriceLevelsErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Price Levels Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        Call DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
        Resume DoItClassRecChg_ExitA
    End Function
    ''' <summary>
    ''' Records the reply from the company file after a price-level request has been sent. A modify
    ''' reply first removes the old collection entry and adds "~" to its old name, so name searches
    ''' no longer find the stale slot. Each reply then adds a new slot with its name, ListID and
    ''' EditSequence, and makes that slot current.
    ''' </summary>
    Sub UpdatePL()
        Dim sType As String
        Dim sDetailType As String
        On Error GoTo UpdatePLErr

        qbCommon.PriceLevelRet = CType(qbCommon.Response.Detail, IPriceLevelRet)
        ' The reply is added to the collection before its type is checked, so an unknown reply
        ' type still leaves it in the collection.
        qbCommon.PriceLevelCollection.Add(qbCommon.Response.Detail, , , )
        sType = qbCommon.Response.Type.GetAsString
        sDetailType = qbCommon.Response.Detail.Type.GetAsString
        If sType = CStr(1380) Or sType = "PriceLevelAddRs" Then
        ElseIf sType = CStr(1379) Or sType = "PriceLevelModRs" Then
            qbCommon.PriceLevelCollection.Remove(qbCommon.ThisPriceLevelNdx + 1)
            qbCommon.PriceLevelNameAR(qbCommon.ThisPriceLevelNdx) = "~" & qbCommon.PriceLevelNameAR(qbCommon.ThisPriceLevelNdx)
        Else : Call DoErrorsNoReturnStdCancel("Update PL unknown type", "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True) : Exit Sub
        End If
        ' The name array grows only when it is full, while the other two arrays are resized every
        ' time. For example, with PriceLevelNdx 5 and a name array ending at index 4, all three
        ' arrays end at index 15.
        If qbCommon.PriceLevelNdx > UBound(qbCommon.PriceLevelNameAR) Then ReDim Preserve qbCommon.PriceLevelNameAR(qbCommon.PriceLevelNdx + 10)
        ReDim Preserve qbCommon.PriceLevelListAR(qbCommon.PriceLevelNdx + 10)
        ReDim Preserve qbCommon.PriceLevelEditSequenceAR(qbCommon.PriceLevelNdx + 10)
        qbCommon.PriceLevelNameAR(qbCommon.PriceLevelNdx) = qbCommon.PriceLevelRet.Name.GetValue
        qbCommon.PriceLevelListAR(qbCommon.PriceLevelNdx) = qbCommon.ListID
        qbCommon.PriceLevelEditSequenceAR(qbCommon.PriceLevelNdx) = qbCommon.EditSequence
        qbCommon.ThisPriceLevelNdx = qbCommon.PriceLevelNdx
        qbCommon.PriceLevelNdx += 1

        Exit Sub
UpdatePLErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Update PL Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then Stop : Resume
        Call DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
    End Sub
    ''' <summary>
    ''' Stores the label and in-use flag for one custom item field. The record's index value picks
    ''' the slot in the qbCommon arrays.
    ''' </summary>
    Sub DoIIFCustomFldsItems()
        Dim bInUse As Boolean
        Dim I As Short
        Dim sFld, sLabel As String
        Call GetIfThere(sFld, CommonHeaderM.sNdxAR, fINUSE, CommonM.Flds, False, 0)
        bInUse = True
        ' Only an exact "N" marks the field as unused, so an empty value counts as in use.
        If sFld = "N" Then bInUse = False
        Call GetIfThere(sFld, CommonHeaderM.sNdxAR, fINDEX, CommonM.Flds, False, 0)
        ' A record with no index is ignored without any warning.
        If Len(sFld) = 0 Then Exit Sub
        If Not IsNumeric(sFld) Then
            Msg = "Non numeric index rec=" & CStr(InCnt)
            Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No)
        Else
            ' Val turns a numeric index such as "3" into the slot number, and the same slot is
            ' used in both arrays.
            I = Val(sFld)
            Call GetIfThere(sLabel, CommonHeaderM.sNdxAR, fLABEL, CommonM.Flds, False, 0)
            qbCommon.IIpgmFCustFldXXNamesItemsAR(I) = sLabel
            qbCommon.IIpgmFCustFldXXInUseItemsAR(I) = bInUse
        End If
    End Sub
End Class
