Option Strict Off
Option Explicit On
Imports Interop.QBFC13
Partial Module aIIFImporterM
#Region "pricing"
    ''' <summary>
    ''' Starts a price-level modification on the shared requestMsgSet, opening the session first,
    ''' and identifies the existing price level by ListID and EditSequence. Lines are then appended
    ''' to PriceLevelMod by PriceLevelLineModSubIIF.
    ''' </summary>
    Public Function PriceLevelModSubIIF(ByRef pNdxAR() As Short, ByRef pListID As Object, ByRef pEditSequence As Object) As Object
        'uses the request msg set that is already set up 
        'the wos and prediminaries have already been done in the calling sub 
        'Purpose:   This sub may be called by adds or modifications
        On Error GoTo ErrorRoutine
        fnDebug("Price Level Mod SubIIF entered ", 5, False, True, True)
        ' Setting Doing to "L" tells PriceLevelLineModSubIIF that the header request already
        ' exists, so later lines are appended to it rather than starting a new request.
        Doing = "L"
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        ' Clearing first leaves the set holding only this one modification request.
        requestMsgSet.ClearRequests()
        ' With roeStop, processing halts at the first failing request in the set.
        requestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        PriceLevelMod = requestMsgSet.AppendPriceLevelModRq()
        QBSetVal(PriceLevelMod.EditSequence, pEditSequence, False, False, False, "", False, False, "")
        QBSetVal(PriceLevelMod.ListID, pListID, False, False, False, "", False, False, "")
ErrorRoutineResume:
        Exit Function
ErrorRoutine:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Price Level Mod Sub IIF err=" & Ern & " " & Erd
        ' In testing mode, Stop breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then Stop : Resume
        ' Error -2147220725 is only logged, and execution continues at the statement after the one
        ' that failed.
        If Ern = -2147220725 Then fnDebug(Msg, 5, False, True, True) : Resume Next
        ' Any other error goes to the critical-error dialog, and the function then exits.
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
        GoTo ErrorRoutineResume
    End Function

    ''' <summary>
    ''' Adds one price line to the shared PriceLevelMod. It reads the item name and value from Flds
    ''' through the field indexes in pNdxAR.
    ''' </summary>
    Public Function PriceLevelLineModSubIIF(ByRef pNdxAR() As Short, ByRef pListID As Object, ByRef pEditSequence As Object) As Object
        'uses the request msg set that is already set up 
        'the wos and prediminaries have already been done in the calling sub 
        'Purpose:   This sub may be called by adds or modifications
        On Error GoTo ErrorRoutine
        fnDebug("Price Level Mod SubIIF entered ", 5, False, True, True)
        With frmMain
            ' The header is built only when Doing is not "L". Building it clears requestMsgSet, so
            ' lines appended earlier would be lost.
            If Doing <> "L" Then
                PriceLevelModSubIIF(pNdxAR, pListID, pEditSequence)
            End If
            Doing = "L"
            Dim holdPrice As String
            ' Item is module-level state, so it keeps the name read for this record.
            GetIfThere(Item, pNdxAR, pgmFInvItem, Flds, False, 0, False, True, True, True, True)
            GetIfThere(holdPrice, pNdxAR, fValue, Flds, False, 0, False, True, True, True, True)
            holdPrice = FixVal(holdPrice, False, True)
            If Len(Item) > 0 Then
                If Len(holdPrice) > 0 Then
                    ' A trailing % marks a percentage. For example, "10%" becomes "10" and is set
                    ' as CustomPricePercent, while "12.50" is set as a fixed CustomPrice.
                    If Right(holdPrice, 1) = "%" Then
                        holdPrice = Replace(holdPrice, "%", "")
                        ' Each item gets its own entry appended to PriceLevelPerItemList.
                        PriceLevelPerItem = PriceLevelMod.ORPriceLevel.PriceLevelPerItemList.Append()
                        QBSetVal(PriceLevelPerItem.ItemRef.FullName, Item, False, False, False, "", False, False, "")
                        QBSetVal(PriceLevelPerItem.ORPriceLevelPrice.ORCustomPrice.ORORCustomPrice.CustomPricePercent, holdPrice, False, False, False, "", False, False, "")
                    Else
                        PriceLevelPerItem = PriceLevelMod.ORPriceLevel.PriceLevelPerItemList.Append()
                        QBSetVal(PriceLevelPerItem.ItemRef.FullName, Item, False, False, False, "", False, False, "")
                        QBSetVal(PriceLevelPerItem.ORPriceLevelPrice.ORCustomPrice.ORORCustomPrice.CustomPrice, holdPrice, False, False, False, "", False, False, "")
                    End If
                End If
            Else 'if no item then is an default percent with default %
                ' With no item name, the value, as returned by FixVal, becomes the level's fixed
                ' percentage for all items.
                QBSetValS(PriceLevelMod.ORPriceLevel.PriceLevelFixedPercentage, holdPrice, False, False, Nothing, Nothing, False, False)
            End If
        End With 'frmMain
ErrorRoutineResume:
        Exit Function
ErrorRoutine:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Price Level Line Mod Sub IIF err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        If Ern = -2147220725 Then fnDebug(Msg, 5, False, True, True) : Resume Next
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        GoTo ErrorRoutineResume
    End Function
#End Region

#Region "vendor subs"
    ''' <summary>
    ''' Sends a vendor add. When the name is rejected as already in use and the replace option is
    ''' checked, it finds the existing vendor and modifies it instead. In both cases it records the
    ''' returned vendor and writes data-ext fields. It returns True on success and also when an
    ''' error dialog leaves retB at 6.
    ''' </summary>
    Public Function VendorAddSubIIF(ByRef pNdxAR() As Short, Optional ByRef pName As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim VendorAddSubIIF_Level As Short
        On Error GoTo ErrorRoutine2
        ' retB is shared state that later checks compare with 2 and 6, so it is reset before use.
        retB = 0
        pOutReason = ""
        ModName = "Vendor add sub iif"
        Dim holdName As String
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        With frmMain
            Dim fldid As String
            'Opening of QB is no longer opened so we can open it from this sub.
            GetIfThere(fldid, pNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True)
            If Len(holdName) = 0 Then
                holdName = Trim(fldid)
            End If
            ' A non-empty pName overrides the name field read from the record.
            If Len(pName) > 0 Then
                fldid = pName
            End If
            Dim myName1 As String = fldid
            'the wos and prediminaries have already been done in the calling sub 
            requestMsgSetV.ClearRequests()
            requestMsgSetV.Attributes.OnError = ENRqOnError.roeStop
            On Error GoTo ErrorRoutine2
            vendorAdd = requestMsgSetV.AppendVendorAddRq
            ' If filling the add request fails, the function returns False at once, before
            ' anything is sent.
            If Not DoVendorAddModCommonIIF(vendorAdd, pNdxAR, "", Nothing, "") Then : Exit Function : End If
            ' ListID is emptied so that VendorAddM2 can tell whether the existing-vendor path
            ' already supplied one.
            ListID = ""
VendorAddM1:
            ' VendorAddM1 is also the retry point after AddListsFunctions succeeds; the unchanged
            ' request set is sent again.
            ResponseMsgSetV = QBSessionManager.DoRequests(requestMsgSetV)
            ' The set holds one request, so only the first response is inspected.
            Response = ResponseMsgSetV.ResponseList.GetAt(0)
            Msg = "Status: Code = " & Response.StatusCode & _
                ", Message = " & Response.StatusMessage & _
                ", Severity = " & Response.StatusSeverity & vbCrLf
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            ' Status codes 0 and 1 pass as success, and 530 is tolerated as well.
            If Response.StatusCode > 1 Then
                If StatusCode = 530 Then 'tolerate incomplete address status
                    'ok
                Else
                    fnDebug(Msg, 5, False, True, True)
                    fnDebug("ResponseXML " & ResponseMsgSetV.ToXMLString, 5, False, True, True)
                    fnDebug("RequestXML " & requestMsgSetV.ToXMLString, 5, False, True, True)
                    retB = MsgBoxResult.Yes
                    If StatusCode = 3100 Then
                        If .chkAddAndReplaceLists.Checked Then
                            ' Both checks are made on the upper-cased message, so they match
                            ' regardless of case.
                            If InStr(UCase(StatusMessage), "ALREADY IN") > 0 Or InStr(UCase(StatusMessage), "ALREADY USING ") Then
                                'already in as different vendor type so take existing
                                'need to go to modify sub and record listid  and edit sequence
                                myName1 = vendorAdd.Name.GetValue
                                ' The lookup covers both active and inactive vendors. On success,
                                ' the existing ListID and EditSequence are read from the shared
                                ' vendorRet.
                                If Not VendorQuerySub(myName1, "", "", ENActiveStatus.asAll, Nothing, Nothing, "", "", "", "", pOutReason) Then
                                    Msg = "Vendor Could not be added " & Flds(pNdxAR(pgmFName)) & " rec=" & InCnt & _
                                        " " & Msg & " " & pOutReason
                                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
                                    GoTo ErrorRoutineResume
                                End If
                                ListID = vendorRet.ListID.GetValue
                                EditSequence = vendorRet.EditSequence.GetValue
                                vendorRetList = Response.Detail
                                vendorRet = vendorRetList.GetAt(0)
                                ' The existing record is updated with this record's fields. If the
                                ' modification fails, the function exits without returning True.
                                If Not VendorModSubIIF(pNdxAR, ListID, EditSequence, pOutReason) Then : GoTo ErrorRoutineResume : End If
                                ListID = vendorRet.ListID.GetValue
                                EditSequence = vendorRet.EditSequence.GetValue
                                ' Jumping to VendorAddM2 with ListID already set makes the
                                ' data-ext step target the existing vendor.
                                GoTo VendorAddM2 'need to get out of here
                            End If
                        End If
                    End If
                    ' Simulation mode lets AddListsFunctions react to the status; a True result
                    ' resends the request.
                    If frmMain.chkQBIIFSimulation.Checked Then
                        If AddListsFunctions(Nothing, StatusMessage, StatusCode, "", pOutReason) Then GoTo VendorAddM1
                    End If
                    Msg = "Vendor " & Flds(pNdxAR(pgmFName)) & " rec=" & InCnt & " " & Msg
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then frmMain.lblMsg.Text = "Operation Canceled (VASI39):level=-2:exit function"
                    ' If retB is still 6 after the dialog, the failure counts as handled: the
                    ' function returns True and VendorAddSubIIF_Level is set to -5.
                    If retB = MsgBoxResult.Yes Then VendorAddSubIIF_Level = -5 : VendorAddSubIIF = True
                    GoTo ErrorRoutineResume
                End If
            End If
VendorAddM2:
            ' The collection is created on first use, and every vendor return is appended to it.
            If vendorCollection Is Nothing Then
                vendorCollection = New Collection
            End If
            vendorRet = Response.Detail
            vendorCollection.Add(vendorRet)
            ' For a fresh add, the ListID and EditSequence come from the add response.
            If Len(ListID) = 0 Then
                ListID = vendorRet.ListID.GetValue
                EditSequence = vendorRet.EditSequence.GetValue
            End If
            'handle data ext
            If Not DoCommonDataExtIIF(pNdxAR, ENListDataExtType.ldetVendor, ListID, Flds, "") Then
                ' A data-ext failure aborts only when retB is 2; otherwise the vendor add still
                ' counts as success.
                If retB = MsgBoxResult.Cancel Then : Exit Function : End If
            End If
            VendorAddSubIIF = True
        End With
ErrorRoutineResume:
        ' Clearing requestMsgSetV on every exit path leaves it empty for the next call.
        requestMsgSetV.ClearRequests()
        fnDebug("Vendor Add Sub IIF Exit " & VendorAddSubIIF & " " & pOutReason & " level=" & VendorAddSubIIF_Level, 5, False, True, True)
        ' VendorAddSubIIF_Level is logged before it is decremented.
        VendorAddSubIIF_Level = VendorAddSubIIF_Level - 1
        Exit Function

ErrorRoutine2:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Vendor Add Sub IIF err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        ' This error code is only logged, and execution continues at the next statement.
        If Ern = -2147220725 Then Resume Next
        If MyTesting Then Stop
        pOutReason = Msg
        VendorAddSubIIF_Level = -3
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
        ' Resuming at ErrorRoutineResume clears the error and runs the common cleanup. The
        ' function returns False unless it was set True earlier.
        Resume ErrorRoutineResume

    End Function
#End Region

End Module
