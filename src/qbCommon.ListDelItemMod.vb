Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports Interop
Partial Module qbCommon

    'qb

    ' The sequence number of the update data to be used for this modify.
    ' For new items, can pass in the empty string.


    
    '      ********************************************* Qb code
    Public Function ListDelSub(ByVal pListID As String, Optional ByVal pEditSequence As String = "", Optional ByVal pType As Object = Nothing) As Boolean

        ' Pre-Condition: Input, Modified or Deleted data from the UI (form) or Transaction.
        ' Post-Condition: List (and sublist) data is deleted in the QuickBooks company file.

        ' Purpose: This routine will delete a List that has been replaced by a Transaction.

        Dim iListDelType As QBFC13.ENListDelType
        Dim strName As String
        Dim ListType As QBFC13.ENORItemRet
        Dim strRespType As String
        Dim obj As Object
        Dim iListDelType2 As QBFC13.ENListDelType
        Dim objTemp As Object
        ' Implement connection to QuickBooks
        Dim oFormMain As frmMain = FormMain
        ' Stays False unless the inactive fallback below succeeds.
        ListDelSub = False
        ' Opens the company-file connection before the shared request set is used.
        QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, "")

        ' Create the ListDelRq request
        RequestMsgSet.ClearRequests()

        ' Set Attributes
        ' If ListAddMod contains an error, continue to process the rest of the
        ' requests in the message. The error is returned in the responses.
        ' If this is set to qbStopOnError, then the request processing would
        ' stop.
        RequestMsgSet.Attributes.OnError = QBFC13.ENRqOnError.roeContinue

        ' Append a ListDelRq to the request msgset
        ' First, create the ListDelRq.
        iListDel = RequestMsgSet.AppendListDelRq()

        ' Populate the ListDelRq with data from the submission
        iListDel.ListID.SetValue(pListID)

        ' With a delete type from the caller, that type is used directly; ListType is read from
        ' the shared ORItemRet when pType is missing or has zero length.
        If Not pType Is Nothing Then
            iListDelType = pType
            If Len(pType) = 0 Then
                ListType = ORItemRet.ortype
            End If
        End If

        ' Without a usable pType, the delete type comes from the item record type, e.g.
        ' orirItemInventoryRet gives ldtItemInventory.
        If pType Is Nothing OrElse Len(pType) = 0 Then
            ListType = ORItemRet.ortype
            Select Case ListType

                Case QBFC13.ENORItemRet.orirItemDiscountRet
                    iListDelType = QBFC13.ENListDelType.ldtItemDiscount
                Case QBFC13.ENORItemRet.orirItemGroupRet
                    iListDelType = QBFC13.ENListDelType.ldtItemGroup
                Case QBFC13.ENORItemRet.orirItemInventoryAssemblyRet
                    iListDelType = QBFC13.ENListDelType.ldtItemInventoryAssembly
                Case QBFC13.ENORItemRet.orirItemInventoryRet
                    iListDelType = QBFC13.ENListDelType.ldtItemInventory
                Case QBFC13.ENORItemRet.orirItemNonInventoryRet
                    iListDelType = QBFC13.ENListDelType.ldtItemNonInventory
                Case QBFC13.ENORItemRet.orirItemOtherChargeRet
                    iListDelType = QBFC13.ENListDelType.ldtItemOtherCharge
                Case QBFC13.ENORItemRet.orirItemPaymentRet
                    iListDelType = QBFC13.ENListDelType.ldtItemPayment
                Case QBFC13.ENORItemRet.orirItemSalesTaxRet
                    iListDelType = QBFC13.ENListDelType.ldtItemSalesTax
                Case QBFC13.ENORItemRet.orirItemServiceRet
                    iListDelType = QBFC13.ENListDelType.ldtItemService
                Case QBFC13.ENORItemRet.orirItemSubtotalRet
                    iListDelType = QBFC13.ENListDelType.ldtItemSubtotal
                Case Else
                    ' For a type not listed above, the user is asked whether to continue; No ends
                    ' the whole program.
                    retB = MsgBox("Unknown item type " & ORItemRet.ortype & ". Continue", myVbYesNo)
                    If retB = vbCancel Then Stop
                    If retB = vbNo Then End

            End Select
        End If


        ' The delete type must be set before sending; the delete request then carries both ListID
        ' and ListDelType.
        iListDel.ListDelType.SetValue(iListDelType)
        ' Runs once; only a Continue Do in the prompts below re-sends the same request, and the
        ' Exit Do at the bottom ends every other pass.
        Do ' serialize for dups
            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
            Response = ResponseMsgSet.ResponseList.GetAt(0)
            obj = Response.Detail
            ' The XML is cleared on each pass and filled only when the status is non-zero, so
            ' non-empty values describe the last failed attempt.
            RequestXML = ""
            ResponseXML = ""
            retB = Response.StatusCode
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage

            If Response.StatusCode <> 0 Then
                RequestXML = RequestMsgSet.ToXMLString
                ResponseXML = ResponseMsgSet.ToXMLString
                fnDebug(RequestMsgSet.ToXMLString, 5, False, True, True)
                fnDebug(ResponseMsgSet.ToXMLString, 5, False, True, True)

                ' Codes 3100 and 3160 end the routine at once, with no prompt and a False result.
                If Response.StatusCode = qbErrAlreadyInList Or Response.StatusCode = 3160 Then
                    ' 3100, already in
                    Exit Function
                Else
                    Msg = "Status: Code = " & Response.StatusCode & ", Severity = " & Response.StatusSeverity & ", Message = " & Response.StatusMessage & vbCrLf & ", rec#" & InCnt
                    strRespType = Response.Type.GetValue
                    ' A 3175 whose message contains "already in use" means the entry has
                    ' transactions. If the form's make-inactive box is checked, it is modified to
                    ' inactive instead of deleted.
                    If Response.StatusCode = 3175 And InStr(LCase(Response.StatusMessage), "already in use") > 0 Then
                        Msg = "Entity has transactions assigned to it and can NOT be deleted rec#=" & InCnt
                        If oFormMain.chkMakeInactiveIfCantDelete.Checked Then
                            Msg = Msg & " making inactive"
                            WriteErr("INFO" & vbTab & vbTab & Msg, False, False)
                            ' do InactiveSub
                            objTemp = RequestMsgSet.RequestList.GetAt(0)
                            ' The delete type is read back from the queued request; a non-empty
                            ' pType on the next line takes its place.
                            iListDelType2 = objTemp.Detail.ListDelType.GetValue()
                            objTemp = Nothing
                            If Not pType Is Nothing AndAlso Len(pType) > 0 Then iListDelType2 = pType

                            Select Case iListDelType2
                                Case QBFC13.ENListDelType.ldtCustomer

                                    ' Customers and vendors are set inactive by their own modify
                                    ' routines. Active is passed as False, with the caller's edit
                                    ' sequence.
                                    If CustomerModSub(pListID, pEditSequence, "", False, strName) = False Then
                                    Else
                                        ListDelSub = True
                                    End If
                                Case QBFC13.ENListDelType.ldtVendor
                                    If VendorModSub(pListID, pEditSequence, "", False, "") = False Then
                                    Else
                                        ListDelSub = True
                                    End If

                                Case QBFC13.ENListDelType.ldtAccount
                                    ' Accounts are not set inactive here; the user is only warned.
                                    Msg = "Accounts can NOT be modified to set inactive rec=" & InCnt
                                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, True)
                                Case Else

                                    ' Other list types get an item modify object built from the
                                    ' delete type, and the common item modify fills it. The failed
                                    ' delete is cleared first, so only the modify is sent.
                                    RequestMsgSet.ClearRequests()
                                    SetItemObjByDelType(objTemp, iListDelType2)

                            End Select

                            ' For an item type, a null object means no modify object came from the
                            ' step above, and this is reported as a critical unknown type.
                            If Not objTemp Is Nothing Then
                                If ItemCommonModSub(pListID, pEditSequence, objTemp, "", False) = False Then
                                Else
                                    ListDelSub = qbDoRequest("List Del Sub", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")

                                End If
                            ElseIf iListDelType2 <> QBFC13.ENListDelType.ldtCustomer AndAlso iListDelType2 <> QBFC13.ENListDelType.ldtVendor AndAlso iListDelType2 <> QBFC13.ENListDelType.ldtAccount Then
                                Msg = "List Del Sub - Unknown type"
                                If MyTesting Then Stop
                                DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True)


                            End If
                            ' Every fallback path leaves here, so neither the retry loop nor the
                            ' cleanup below runs after it.
                            Exit Function

                        Else

                            ' With the make-inactive box off, the user chooses: Yes re-sends the
                            ' delete, Cancel closes the program, No skips the entry.
                            Msg = "Entity has transactions assigned to it and can NOT be deleted "
                            DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "", vbYesNoCancel, vbNo, False, False, True, True)
                            If retB = vbCancel Then CloseEnd()
                            If retB = vbYes Then Continue Do
                        End If


                    ElseIf Response.StatusCode = 3175 And InStr(LCase(Response.StatusMessage), "already in use") = 0 Then
                        ' This is <Previous request is still in progress> error
                        Msg = "Already in use - please release then YES to retry, No to Skip, Cancel to Terminate "
                        ' This prompt covers every other 3175 status, such as a request still in
                        ' progress. Yes re-sends the same delete after the user releases the
                        ' record.
                        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "", vbYesNoCancel, vbNo, False, False, True, True)
                        If retB = vbCancel Then CloseEnd()
                        If retB = vbYes Then Continue Do

                    ElseIf Response.StatusCode = 3175 And InStr(LCase(Response.StatusMessage), "another process") > 0 Then
                        ' record locked
                        ' do timeout retry
                        Msg = "Record locked by another process - please release then YES to retry, No to Skip, Cancel to Terminate "
                        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "", vbYesNoCancel, vbNo, False, False, True, True)
                        If retB = vbCancel Then CloseEnd()
                        If retB = vbYes Then Continue Do

                    ElseIf Response.StatusCode = 3175 Then
                        ' For 3175 statuses reaching here, the user can only continue or end;
                        ' there is no retry.
                        Msg = "There are transactions against this entity and cannot get deleted "
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, True)

                    Else
                        ' Any other non-zero status shows the status line built above, including
                        ' the record count.
                        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, True)
                    End If
                End If
            End If
            Exit Do
        Loop


        ' Reached only through the loop exit, not through the early Exit Function paths.
        oFormMain = Nothing

    End Function

    '' End Of qb code ''''''''''''''''''''''''''''''''''''''''''''
    Public Function ItemModSub(ByVal pListID As String, ByVal pEditSequence As String, ByVal pType As QBFC13.ENORItemRet, Optional ByVal pNewName As String = "", Optional ByVal pActive As String = "") As Boolean
        'Paramters needed
        'X   Listid
        'X   Editsequence
        'X   X   Type
        'X   fullname  (newname) 

        ItemModSub = False

        ' Late-bound modify object; its ListID, EditSequence, Name, ParentRef and IsActive are set
        ' through reflection in ItemCommonModSub.
        Dim Obj As Object

        ' Builds the modify object that matches the item record type. A False here is reported as
        ' a critical unknown type, and the result stays False.
        If Not SetItemObjForItemRetType(Obj, pType) Then
            Msg = "List Del Sub - Unknown type"
            If MyTesting Then Stop
            DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True)

        Else

            If Not Obj Is Nothing Then
                ' When the fields can't be filled, the request is not sent and the user is warned.
                If ItemCommonModSub(pListID, pEditSequence, Obj, pNewName, pActive) = False Then
                    Msg = "Item Common Mod failed for type " & pType & ", doing newname=" & pNewName & ",Active=" & pActive
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, True)
                Else
                    ' The result is whatever qbDoRequest reports for sending the filled modify
                    ' request; it is the only path that can return True.
                    ItemModSub = qbDoRequest("Item Mod Sub", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")


                End If
            Else
                Msg = "Item object not found for type " & pType & ", doing newname=" & pNewName & ",Active=" & pActive
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, True)
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills ListID, EditSequence, Name, parent and IsActive on any item modify object. It does not
    ''' send anything; the caller sends it later.
    ''' </summary>
    Public Function ItemCommonModSub(ByVal pListID As String, ByVal pEditSequence As String, ByVal pObj As Object, Optional ByVal pName As String = "", Optional ByVal pActive As String = "") As Boolean

        Dim i As Integer
        fnDebug("Item Common Mod Sub " & pListID & "," & pEditSequence & "," & pName & "," & pActive, 5, False, True, True)

        ItemCommonModSub = False

        ' Any error below jumps to the handler, which decides between a name-only retry and a
        ' critical report.
        On Error GoTo lTrapErr

        pObj.ListID.SetValue(pListID)

        ' The edit sequence must match the one the company file holds for this record, or the
        ' modify is rejected when sent.
        pObj.EditSequence.SetValue(pEditSequence)

        Dim Tokens() As String
        Dim Temp As String
        Temp = ""
        ' Single pass; the Do only gives the name split a block to leave.
        Do
            ' if more than 1 token, 
            ' last is name,prev are parent
            ' rejoin with : and set to parent
            ' set to name
            Tokens = Split(pName, ":")
            ' The last colon-separated token becomes the item name. For example, "Parts:Bolts:Hex"
            ' gives i = 2 and the name "Hex". Dropping that token and rejoining gives
            ' "Parts:Bolts" as the parent full name.
            i = UBound(Tokens)
            ' A name with no colon gives i = 0. No parent is set, and the whole string is used as
            ' the name.
            If i > 0 Then
                pName = Tokens(i)
                ReDim Preserve Tokens(i - 1)
                Temp = Trim(Join(Tokens, ":"))
                QBSetVal(pObj.ParentRef.FullName, Temp, False, False, False, "", False, False, "")
            End If
            QBSetVal(pObj.Name, pName, False, False, False, "", False, False, "")

            Exit Do
        Loop
LabelSkipName:
        ' IsActive is set on both the normal path and the error-1030 path, with the caller's
        ' string passed through QBSetVal.
        QBSetVal(pObj.IsActive, pActive, False, False, False, "", False, False, "")
        ' Success is reported as soon as the fields are set; any failure to send is caught later
        ' by the caller.
        Return True
lTrapErr:
        Ern = Err.Number
        Erd = Err.Description

        ' Error 1030 sets only Name, using pName as it stood when the error occurred, which is
        ' already the last token if the split had run. It then continues at the active flag, so
        ' the call still returns True.
        If Ern = 1030 Then
            If MyTesting Then
                Stop
                ' In testing mode, Resume re-runs the line that failed after the debugger stop.
                Resume
            End If
            QBSetVal(pObj.Name, pName, False, False, False, "", False, False, "")
            Resume LabelSkipName
        End If
        Msg = "Item Common Mod Sub Err " & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ' Other errors give a critical prompt and leave the result False.
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True)

    End Function


End Module
