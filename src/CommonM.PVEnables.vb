Imports System.Windows.Forms
Imports System.Math

Imports Microsoft.VisualBasic.ControlChars
Partial Module CommonM

    ''' <summary>
    ''' Returns True after both passes finish. It returns False when the form has no collection, or
    ''' when the error handler exits without assigning a result. Controls at or below the current
    ''' level are never re-enabled here; they keep whatever Enabled state they already had.
    ''' </summary>
    Function SetPVEnables(ByRef pForm As Form, _
                            ByVal pToolTip As ToolTip, _
                            Optional ByRef pTesting As String = "for testing", _
                            Optional ByRef pSetOff As Boolean = True, _
                            Optional ByRef pVisibleTesting As Boolean = False, _
                            Optional ByRef pVisibleInternal As Boolean = False, _
                Optional ByRef pInternal As String = "internal use") _
                    As Boolean

        '=================================================================
        'this proccessed the PVLevels for each control
        'pSetOff- if the control is not the level, it is set to off
        'if pTesting is provided then it looks in the Text of the control for pTesting
        'pVisible is the setting the Visible to to as the passed in
        'if the level is above the current level then Enabled is turned off
        '=======================================================================

        'this uses the CtlCollectionAR array to find the region for levels

        Dim pvLevel As Object
        Dim thisCtlPV, LastCtlPV As Short
        Dim Enabled As Boolean
        Dim CtlName As String
        Dim MyMode As Object
        Dim CtlTag As String
        Dim CtlText As String
        Dim Visible As Boolean
        Dim Pos As Short = 0
        Dim Pos1 As Short = 0
        Dim Pos2 As Short = 0
        Dim Pos3 As Short = 0

        ' Any failure from here on jumps to Err_H, except while a control's tag and tooltip are
        ' read further down.
        On Error GoTo Err_H
        Dim MenuItem As Object
        Dim mSubMenu As Object
        Dim Field As String
        Dim MyEditOrVersion As String
        Dim ToolTipText As String
        Dim MyLevelWord As String
        Dim MyPhrase As String

        fnDebug("Set PV Enables " & pForm.Name & ", thisPV=" & thisPV, 5, False, True, True)

        WhereAT = "SetPVE,  Entry "

        Dim Ndx As Short  'collection.item starts at 1.  (array starts at 0)
        ' A result of 0 means the form name was not found, so nothing is changed and False is
        ' returned.
        Ndx = GetARCollNdxFromFormName(pForm.Name)
        If Ndx = 0 Then
            'the CtlCollectionAR should have the Ndx form formName as part of its populate
            Msg = "Set PV Enables Cannot find name in collection " & pForm.Name
            fnDebug(Msg, 5, False, True, True)
            retB = 0
            Return False
        ElseIf Ndx - 1 > UBound(CtlCollectionAR) Then
            Msg = "Set PV Enables Cannot Index > collection count " & pForm.Name
            fnDebug(Msg, 5, False, True, True)
            retB = 0
            Return False
        End If
        Dim ctc As Microsoft.VisualBasic.Collection
        ctc = CtlCollectionAR(Ndx - 1)
        For Each CTL In CtlCollectionAR(Ndx - 1)
            ' Every per-control value is reset first, so a level or mode parsed for one control
            ' cannot carry over to the next.
            CtlText = ""
            CtlTag = ""
            CtlName = ""
            LastCtlPV = -34
            Visible = True
            Enabled = True
            pvLevel = ""
            thisCtlPV = -2
            MyMode = ""
            ' Failures while reading the tag, tooltip or properties are ignored. Whatever was read
            ' before the failure stays in place.
            On Error Resume Next
            CtlText = ""
            ' Only the tag is uppercased; the tooltip is appended as it stands. Later comparisons
            ' uppercase again where needed.
            Field = UCase(CTL.Tag)
            Pos = InStr(Field, "\")
            If Pos > 0 Then
                CtlText = Trim(Mid(Field, Pos + 1))
            End If
            ToolTipText = ""
            If Not pToolTip Is Nothing Then
                ToolTipText = pToolTip.GetToolTip(CTL).ToString
            End If
            ' The text scanned is the tag, then the tooltip, then the part of the tag after "\" a
            ' second time. For example, tag "x\(PRO EDITION)" with no tooltip gives "X\(PRO
            ' EDITION)(PRO EDITION)", and only the first "(" is used.
            Field = Field & ToolTipText & CtlText
            CtlText = Field
            Enabled = CTL.Enabled
            CtlName = CTL.Name
            CtlTag = CTL.Tag
            Visible = CTL.Visible
            On Error GoTo Err_H
            If CtlName = "ssTab1" Then
                Pos = Pos
            End If
            ' A control with no tag or tooltip text is left untouched, because the checks after
            ' SKIP find nothing to match in empty text.
            If Len(CtlText) = 0 Then GoTo SKIP

            ' These group names skip the level parse but still go through the testing, internal
            ' and mode checks after SKIP.
            If CtlName = "opts" Or CtlName = "chks" Or CtlName = "dtps" Or CtlName = "cmds" Or CtlName = "cbos" Or CtlName = "lbls" Or CtlName = "updowns" Then GoTo SKIP

            If CtlName = "chkAddItem" Then
                Pos = Pos
            End If
            'tag should be (pvlevel edition)
            WhereAT = "SetPVE,  aaaaaaaa "
            ' The text must read "(level EDITION)" or "(level VERSION)". For "(PRO EDITION)":
            ' Pos=1, the space is at 5 so Pos2 becomes 6, no later space so Pos3 is the ")" at 13,
            ' the word is Mid(6, 7)="EDITION", and the level is Mid(2, 4)="PRO".
            Pos = InStr(CtlText, "(") 'for PV
            If Pos > 0 Then
                Pos2 = InStr(Pos + 1, CtlText, " ") 'poistion of next : (nothing means at end : EOL
                If Pos2 = 0 Then GoTo SKIP
                Pos2 = Pos2 + 1
                Pos3 = InStr(Pos2, CtlText, " ")
                If Pos3 = 0 Then
                    Pos3 = InStr(Pos2, CtlText, ")")
                    If Pos3 = 0 Then GoTo SKIP
                End If
                MyEditOrVersion = UCase(Trim(Mid(CtlText, Pos2, Pos3 - Pos2)))
                If MyEditOrVersion <> "EDITION" AndAlso MyEditOrVersion <> "VERSION" Then GoTo SKIP
                Pos = Pos
                pvLevel = Trim(Mid(CtlText, Pos + 1, Pos2 - Pos - 1))
            Else
                ' A mode is looked for only when there is no "(". For "{DESKTOP ONLY}", Pos=1, the
                ' next space is at 9, and Mid(2, 7) gives "DESKTOP".
                Pos = InStr(CtlText, "{") '(for modes {control mode}
                If Pos > 0 Then
                    Pos1 = InStr(Pos + 1, CtlText, " ") 'poistion of next : (nothing means at end : EOL
                    If Pos1 = 0 Then
                        Pos1 = Len(CtlText)
                    End If
                    MyMode = UCase(Trim(Mid(CtlText, Pos + 1, Pos1 - Pos - 1)))
                End If
            End If
            If Len(CtlText) = 0 Then GoTo SKIP

            ' Takes the first non-empty entry equal to the level, ignoring case, as the control's
            ' level number. If nothing matches, thisCtlPV stays -2.
            MyLevelWord = UCase(pvLevel)
            For Pos = 0 To UBound(pvLevelsAR)
                MyPhrase = UCase(pvLevelsAR(Pos))
                If Len(MyPhrase) > 0 Then
                    If Len(CtlText) > 0 Then
                        If Len(pvLevel) > 0 Then
                            If UCase(pvLevel) <> UCase(pvLevelsAR(2)) Then 'if its the prov word edition of usa skip
                                If MyLevelWord = MyPhrase Then
                                    thisCtlPV = Pos
                                    Exit For 'this exits the forloop
                                End If
                            End If
                        End If
                    End If
                End If

            Next Pos
            'ok now set enables
            WhereAT = "SetPVE,  bbbbbbbbb "
            ' For example, with thisPV=1 and "PRO" at index 3, 3 > 1 disables the control. A radio
            ' button is always unchecked, but a check box is unchecked only when pSetOff is set.
            If thisCtlPV > thisPV AndAlso thisCtlPV > -1 Then
                CTL.Enabled = False
                If TypeOf CTL Is CheckBox Then
                    CHK = CTL
                    If pSetOff = True Then
                        CHK.Checked = False
                    End If
                ElseIf TypeOf CTL Is RadioButton Then
                    OPT = CTL
                    OPT.Checked = False
                End If
            End If
SKIP:  ' usere for testing and iNTERNAL used SO ALWAYS check

            ' The testing phrase may appear anywhere in the combined text, in any case. In testing
            ' mode this also re-enables a control that the level check disabled just above.
            If Len(pTesting) > 0 Then
                If InStr(UCase(CtlText), UCase(pTesting)) > 0 Then
                    If MyTesting Then 'show group if mytesting =true
                        CTL.Enabled = True
                        CTL.Visible = True
                    Else
                        'NOW IF not mytesting then set none of the testing controls Enabled
                        CTL.Enabled = False
                        CTL.Visible = pVisibleTesting
                    End If
                End If
            End If

            ' Same rule as the testing phrase, applied after it. A control carrying both phrases
            ' ends with the internal visibility setting.
            If Len(pInternal) > 0 Then
                If InStr(UCase(CtlText), UCase(pInternal)) > 0 Then
                    If MyTesting Then 'show group if mytesting =true
                        CTL.Enabled = True
                        CTL.Visible = True
                    Else
                        'NOW IF not mytesting then set none of the internal controls Enabled
                        CTL.Enabled = False
                        CTL.Visible = pVisibleInternal
                    End If
                End If
            End If
            ' A DESKTOP mode matters only when DoingQBOE is set and testing mode is off. The
            ' control is then disabled and unchecked.
            If Len(MyMode) > 0 Then
                'we are here if a mode was found
                If MyMode = "DESKTOP" Then
                    If DoingQBOE Then
                        'desktop only controls are turned off when doing QBOE
                        If MyTesting = False Then
                            CTL.Enabled = False
                            If TypeOf CTL Is RadioButton Then
                                OPT = CTL
                                OPT.Checked = False
                            ElseIf TypeOf CTL Is CheckBox Then
                                CHK = CTL
                                CHK.Checked = False
                            End If
                            ' Continue For moves on to the next control, so controls after a
                            ' desktop-only one are still processed in this call.
                            Continue For
                        End If
                    End If
                End If
            End If
        Next

        MenuItem = Nothing
        mSubMenu = Nothing
        'on the main form the menu items are checked by their ToolTipText
        If pForm.Name = My.Forms.frmMain.Name Then
            ' Only the main form's menu is checked. Its items are reached through late binding, so
            ' their properties are resolved at run time.
            If Not My.Forms.frmMain.MainMenu1 Is Nothing Then
                For Each MenuItem In My.Forms.frmMain.MainMenu1.Items
                    ' Top-level items are hidden outside testing mode when their tooltip holds
                    ' either phrase. They get no level check.
                    Field = MenuItem.Name
                    If Not MenuItem.ToolTipText Is Nothing Then
                        Field = LCase(MenuItem.ToolTipText)
                        If (Len(pTesting) > 0 AndAlso InStr(Field, LCase(pTesting)) > 0) Or (Len(pInternal) > 0 AndAlso InStr(Field, LCase(pInternal)) > 0) Then
                            MenuItem.Visible = MyTesting
                        End If
                    End If
                    If Not MenuItem.DropDownItems Is Nothing Then
                        For Each mSubMenu In MenuItem.DropDownItems
                            ToolTipText = mSubMenu.Name
                            ' Submenu items follow the same phrase rule, compared in lower case.
                            Field = LCase(mSubMenu.ToolTipText)
                            If (Len(pTesting) > 0 AndAlso InStr(Field, LCase(pTesting)) > 0) Or (Len(pInternal) > 0 AndAlso InStr(Field, LCase(pInternal)) > 0) Then
                                mSubMenu.Visible = MyTesting
                            End If
                            If Not mSubMenu.ToolTipText Is Nothing Then
                                Pos = Pos
                                CtlText = mSubMenu.ToolTipText.ToString
                                pvLevel = ""
                                thisCtlPV = -2
                                ' The tooltip is parsed exactly as a control's text, and the same
                                ' example traces apply. Any mode found here is not acted on for
                                ' menu items.
                                Pos = InStr(CtlText, "(")
                                If Pos > 0 Then
                                    Pos2 = InStr(Pos + 1, CtlText, " ") 'poistion of next : (nothing means at end : EOL
                                    If Pos2 = 0 Then GoTo SKIP_1
                                    Pos2 = Pos2 + 1
                                    Pos3 = InStr(Pos2, CtlText, " ")
                                    If Pos3 = 0 Then
                                        Pos3 = InStr(Pos2, CtlText, ")")
                                        If Pos3 = 0 Then GoTo SKIP_1
                                    End If
                                    MyEditOrVersion = UCase(Trim(Mid(CtlText, Pos2, Pos3 - Pos2)))
                                    If MyEditOrVersion <> "EDITION" AndAlso MyEditOrVersion <> "VERSION" Then GoTo SKIP_1
                                    Pos = Pos
                                    pvLevel = Trim(Mid(CtlText, Pos + 1, Pos2 - Pos - 1))
                                Else
                                    Pos = InStr(CtlText, "{")
                                    If Pos > 0 Then
                                        Pos1 = InStr(Pos + 1, CtlText, " ") 'poistion of nextspace
                                        If Pos1 = 0 Then
                                            Pos1 = Len(CtlText)
                                        End If
                                        MyMode = UCase(Trim(Mid(CtlText, Pos + 1, Pos1 - Pos - 1)))
                                    End If
                                End If
                                If CtlText = "" Then GoTo SKIP_1
                                'try to find this phrase in the list of pv words,
                                Pos1 = 0
                                ' Array.IndexOf needs an exact, case-sensitive match. On a miss
                                ' the search starts from 0, and the loop below then matches
                                ' ignoring case.
                                Pos1 = Array.IndexOf(pvLevelsAR, pvLevel)
                                If Pos1 < 0 Then
                                    Pos1 = 0
                                End If
                                'now loop starting at this level
                                MyLevelWord = UCase(pvLevel)
                                For Pos = Pos1 To UBound(pvLevelsAR)
                                    MyPhrase = UCase(pvLevelsAR(Pos))
                                    If Len(MyPhrase) > 0 Then
                                        If Len(CtlText) > 0 Then
                                            If Len(pvLevel) > 0 Then
                                                If UCase(pvLevel) <> UCase(pvLevelsAR(2)) Then 'if its the prov word edition of usa skip
                                                    If MyLevelWord = MyPhrase Then
                                                        thisCtlPV = Pos
                                                        Exit For 'this exits the forloop
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next Pos
                                'ok now set visible
                                WhereAT = "SetPVE,  bbbbbbbbb "
                                ' A submenu above the current level is hidden rather than
                                ' disabled.
                                If thisCtlPV > thisPV AndAlso thisCtlPV > -1 Then
                                    mSubMenu.visible = False
                                End If
                            End If
                            Pos = Pos
SKIP_1:
                        Next
                    Else
                        Pos = Pos
                    End If
                Next
            End If
        End If

        fnDebug("Set PV Enables Exit " & pForm.Name & ", thisPV=" & thisPV, 5, False, True, True)

        Return True

Err_H:
        ' Keeps the error number and description for the report below.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Set PV Enables Err=" & Ern & " " & Erd
        ' In testing mode, Stop breaks into the debugger and Resume retries the statement that
        ' failed.
        If MyTesting Then
            Stop
            Resume
        End If
        ' Outside testing mode, the error is reported with a yes/no prompt, and the function exits
        ' returning False.
        DoErrorsNoReturn(Msg, "INFO" & t & Msg, MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, True)
        Exit Function

    End Function

End Module
