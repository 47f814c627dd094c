Imports Interop.QBFC13

Partial Module aIIFImporterM

    ''' <summary>
    ''' Shared nesting counter: it is raised each time the parent check runs, lowered at
    ''' exitFunction, and used as an index into sNameAR after a recursive parent add returns.
    ''' </summary>
    Private b As Short

    'Item Other Charge Add Sub
    Function ItemOtherChargeAddSubIIF(ByRef pNdxAR As Short(), ByRef pFlds As Object, Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAccnt As String = "",
                                      Optional ByRef pAccntCogs As String = "", Optional ByRef pAccntAsset As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' retB ends up holding the failing status code, or 2 when the user stops on a missing
        ' item.
        retB = 0
        pOutReason = ""
        ModName = "Item other charge add sub iif"

        On Error GoTo ItemOtherChargeAddSubIIFErrorHandler

        Dim bMatch As Boolean
        Dim bRaised As Boolean
        Dim fName As String
        Dim iPos As Integer
        Dim iNdx As Integer
        Dim ParLeft As String
        Dim s As String
        Dim sType As String
        Dim sNameAR() As String
        Dim sName As String

        Dim Name As String

        With My.Forms.frmMain
            ParLeft = ""
            ' Name is read from the record's name field, but a non-empty pName, as passed by
            ' recursive parent calls, overrides it below.
            GetIfThere(Name, pNdxAR, CommonHeaderM.pgmFName, Flds, False, 0, False, True, True, True, True)
            If Len(fName) = 0 Then
                fName = Trim(Name)
            End If

            If Len(pName) > 0 Then Name = Trim(pName)
            s = Name
            ' The full name is split on colons, so "Fees:Shipping:Rush" gives iFlds = 2 and sName
            ' = "Rush".
            sNameAR = Split(s, ":")
            iFlds = UBound(sNameAR)
            ' A split with no parts is reported as a blank row, and the record fails after the
            ' user chooses whether to go on.
            If iFlds < 0 Then
                Msg = "Blank row # " & InCnt
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                Return False
            End If
            sName = sNameAR(iFlds)

            ' With Add Parents unchecked, ParLeft stays blank, so the item is added with no
            ' parent.
            If FormMain.chkAddParents.Checked = False Then GoTo SkipParentCheck

            b += 1
            bRaised = True
            If iFlds > 0 Then
                'Does the parent exist?
                For iPos = Len(s) To 1 Step -1
                    If Mid(s, iPos, 1) = ":" Then Exit For
                Next

                sAR = Split(s, ":")
                iNdx = UBound(sAR)
                ParLeft = Left$(s, iPos - 1)

                ' When the parent is not found, this function calls itself on the parent's full
                ' name, which first creates any missing grandparents the same way. The parent
                ' reuses this record's description, price and accounts.
                If ItemQuerySub(ParLeft, "", "", "", "", "", "", "", Nothing, Nothing, Nothing, CType(-1, ENORItemRet), Nothing, Nothing, True, "") = False Then
                    If ItemOtherChargeAddSubIIF(pNdxAR, pFlds, ParLeft, "", pDesc, pPrice, pAccnt, pAccntCogs, pAccntAsset, pOutReason) = False Then
                        Return False
                    End If
                    'Reload ar after recursive call
                    Name = Trim(sNameAR(b - 1))

                End If
            ElseIf iFlds = 0 Then
                ParLeft = ""             'NO parent
                Name = Trim(sNameAR(iFlds))
            End If
SkipParentCheck:
            'End of Parent Check/Create

            Name = sName
            ' Ensures a session with the local desktop company before the request is built.
            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

            RequestMsgSetI.ClearRequests()
            ' With roeStop, processing halts at the first failing request, and only one is
            ' appended here.
            RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
            ItemOtherChargeAdd = RequestMsgSetI.AppendItemOtherChargeAddRq
            ' Set field value for ItemOtherChargeAddRq
            ItemParentName = ""
            ItemName = pFlds(CommonHeaderM.sNdxAR(CommonHeaderM.pgmFName))

            'ItemName is actually the full name
            For iPos = Len(ItemName) - 1 To 1 Step -1
                If Mid(ItemName, iPos, 1) = ":" Then Exit For
            Next
            ' Only the last name segment is sent, and the parent is given separately by full name
            ' through ParentRef.
            ItemOtherChargeAdd.Name.SetValue(Name)          ' * Name (STR32TYPE, Required)
            QBSetValFN(ItemOtherChargeAdd.ParentRef, ParLeft)

            ' The class reference is set only for desktop company files at major version 12 or
            ' later.
            If DoingQBOE = False AndAlso qbMaj >= 12 Then
                QBSetValFlds(ItemOtherChargeAdd.ClassRef.FullName, pNdxAR(CommonHeaderM.fClass), False, Nothing, False, False, False)
            End If

            ' DoItemCommonIIF fills the remaining fields from the record. If it fails, nothing is
            ' sent and the function returns False.
            If DoItemCommonIIF(ItemOtherChargeAdd, pNdxAR, pFlds, 1, "OtherChg", "", "", "", "", "", False, pOutReason) = False Then
                GoTo exitFunction
            End If

            bMatch = False

            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
            ' Only one request was appended, so its response is at index 0.
            Response = ResponseMsgSetI.ResponseList.GetAt(0)

            ItemObj = Nothing
            ItemType = ""
            CommonM.Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
            'Did QB like the request?
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            ' Status 0 or 530 counts as success, and the returned item is cached in both
            ' collections so later records can find it.
            If Response.StatusCode = 0 Or StatusCode = 530 Then
                ItemOtherChargeAddSubIIF = True
                ItemObj = Response.Detail
                ItemType = CStr(2)

                ItemCollection.Add(ItemObj)
                ItemOtherChargeCollection.Add(ItemObj)
            Else        'Request could not be fulfilled

                fnDebug(Msg, 5, False, True, True)
                fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True)
                fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True)
                retB = Response.StatusCode

                ' The conflicting name is taken from between the first pair of double quotes after
                ' "The name ". If none is found, fName stays "???".
                If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then
                    fName = "???"
                    iPos = InStr(Msg, "The name ")
                    If iPos > 0 Then
                        iPos = iPos + Len("The name ")
                        iNdx = InStr(iPos, Msg, """")
                        If iNdx > 0 Then
                            Dim iPos2 As Integer
                            iPos2 = InStr(iNdx + 1, Msg, """")
                            If iPos2 > 0 Then
                                fName = Trim$(Mid$(Msg, iNdx + 1, iPos2 - iNdx - 1))
                            End If
                        End If
                    End If

                    ' Status 3100 with Add and Replace checked turns the add into a modify of the
                    ' existing item. Other already-in-use statuses fall through without a prompt.
                    If Response.StatusCode = 3100 Then
                        If My.Forms.frmMain.chkAddAndReplaceLists.Checked Then
                            If GetItemFromAR(fName, ItemObj, ThisItemNdx, False, True, True, "") = False Then
                                Msg = ModName & " Item Not found " & fName
                                DoErrorsNoReturn(Msg, "CRITICAL" & Msg,
                                "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                                retB = MsgBoxResult.Cancel     'enduser stopped processing
                                GoTo exitFunction
                            End If

                            ' The modify request needs the item's current EditSequence. A request
                            ' of the item's own type is built into Obj from RequestMsgSetI.
                            EditSequence = ItemObj.EditSequence.GetValue
                            s = ItemObj.FullName.GetValue
                            sType = ItemObj.Type.GetAsString
                            GetItemOrirFromString2(sType, RequestMsgSetI, Obj, "M")
                            ' The result of the modify becomes this function's result.
                            If ItemModSubIIF(Obj, pNdxAR, pFlds, ListID, EditSequence, b, "") Then
                                ItemOtherChargeAddSubIIF = True
                            End If
                            GoTo exitFunction

                        Else        'Stop processing right now?
                            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg,
                            "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        End If
                    End If          'Ok is already in the QuickBooks
                Else              'Another Error Type
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg,
                    "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                End If
            End If
        End With

exitFunction:

        ' Pairs with the increment made when the parent check ran.
        If bRaised Then b -= 1
        fnDebug("Item Other Chg Add Sub IIF " & b, 5, False, True, True)
        Return ItemOtherChargeAddSubIIF


ItemOtherChargeAddSubIIFErrorHandler:
        ' Unhandled runtime errors land here. They are logged first, and in testing mode execution
        ' stops for inspection.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Other Charge Add Sub iif err=" & Ern & " " & Erd
        If MyTesting Then
            Stop : Resume
        End If

        fnDebug(Msg, 5, False, True, True)
        ' These two error numbers are logged and skipped, and execution resumes at the following
        ' statement.
        If Ern = -2147220725 Or Ern = 1030 Then
            Resume Next
        End If
        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
        If MyTesting Then
            Stop : Resume
        End If

        ' Error 438 is logged after the message box and skipped.
        If Ern = 438 Then 'Object doesn't support this property or method
            fnDebug(Msg, 5, False, True, True)
            Resume Next
        End If
        ' Any other error asks the user whether to continue, then exits with the current return
        ' value, which is False unless already set to True.
        Msg = "Cannot process record #" & InCnt & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume exitFunction
    End Function

End Module
