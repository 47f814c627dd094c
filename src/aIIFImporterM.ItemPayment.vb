Imports IIFImporter2.CommonHeaderM
Imports IIFImporter2.CSVfuncs
Imports IIFImporter2.IIFHeaderM
Imports IIFImporter2.OSCommon
Imports IIFImporter2.qbCommon
Imports IIFImporter2.CommonM
Imports Interop.QBFC13

Partial Module aIIFImporterM

    ''' <summary>
    ''' Public untyped holder for the modify request built by GetItemOrirFromString2 when an
    ''' existing item is replaced, which is then passed to ItemModSubIIF.
    ''' </summary>
    Public Function ItemPaymentAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object) As Boolean
        ' return TRUE if successful

        Dim ItemNotThere As Boolean
        Dim retval As Boolean = False
        Dim PaymentMethod As String
        Dim MatchItemSt As String
        Dim retS As String
        Dim locRetB As Boolean
        Dim SpaceNdx As Integer
        Dim fretB As Short
        Dim Temp As String

        ItemPaymentAddSubIIF = False
        ModName = "Item Payment Add Sub IIF"

        ' The session is opened first, and the shared request set is then cleared so that requests
        ' from earlier rows are not sent again with this one.
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSetI.ClearRequests()

        ' stop processing on the first error
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        ' From here until the request is sent, errors go to Err_, which skips a few known error
        ' numbers so the remaining fields still get set.
        On Error GoTo Err_

        ItemPaymentAdd = RequestMsgSetI.AppendItemPaymentAddRq

        ItemParentName = ""
        ItemName = pFlds(sNdxAR(pgmFName))
        ' Finds the last colon, ignoring the final character. For "Deposits:Cash" (13 characters)
        ' the colon is at 9, so the parent becomes "Deposits" and the name becomes "Cash". If
        ' there is no colon the loop ends at 0, and for an empty name it ends at -1, so the name
        ' is kept whole.
        For SpaceNdx = Len(ItemName) - 1 To 1 Step -1
            If Mid(ItemName, SpaceNdx, 1) = ":" Then
                Exit For
            End If
        Next SpaceNdx
        If SpaceNdx > 0 Then
            ItemParentName = Microsoft.VisualBasic.Left(ItemName, SpaceNdx - 1)
            ItemName = Mid(ItemName, SpaceNdx + 1)
        End If

        ItemPaymentAdd.Name.SetValue(ItemName)

        ' The active flag is sent only when DoingQBOE is off.
        If Not DoingQBOE Then ItemPaymentAdd.IsActive.SetValue(True)

        QBSetVal(ItemPaymentAdd.ItemDesc, pFlds(pNdxAR(fDESC)), False, False, False, "", False, False, "")
        QBSetVal(ItemPaymentAdd.DepositToAccountRef.FullName, pFlds(pNdxAR(pgmFAccnt)), False, False, False, "", False, False, "")

        ' A payment method chosen on the form overrides every row; the fPAYMETH column is read
        ' only when the box is blank.
        PaymentMethod = frmMain.cboPaymentMethod.Text
        If PaymentMethod = "" Then GetIfThere(PaymentMethod, pNdxAR, fPAYMETH, pFlds, False, 0, False, True, True, True, True)

        QBSetVal(ItemPaymentAdd.PaymentMethodRef.FullName, PaymentMethod, False, False, False, "", False, False, "")

        If Not DoingQBOE Then
            ' A class is sent only to the desktop product at major version 12 or later.
            If qbMaj >= 12 Then

                QBSetValFlds(ItemPaymentAdd.ClassRef, pNdxAR(fClass), False, Nothing, False, False, False)
            End If
        End If

        ItemNotThere = False

        ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)

        ' Error trapping ends before the response is read, so a failure from here on goes to the
        ' caller rather than to Err_.
        On Error GoTo 0

        Response = ResponseMsgSetI.ResponseList.GetAt(0)

        ItemObj = Nothing
        ItemType = ""


        Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbNewLine

        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage

        ' Status 530 is accepted together with 0, so the item is recorded as added in both cases.
        If Response.StatusCode = 0 Or StatusCode = 530 Then
            retval = True
            ItemObj = Response.Detail
            ItemType = 8
            ItemCollection.Add(ItemObj)
            ItemPaymentCollection.Add(ItemObj)

        Else ' we might have an error
            fnDebug(Msg, 5, False, True, True)
            fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True)
            fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True)

            ' warn & check for specific error
            retB = Response.StatusCode
            ' Replacement needs both the message text and status 3100. Any other status whose
            ' message contains this text is neither reported nor treated as success, and the
            ' function returns False.
            If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then
                If Response.StatusCode = 3100 Then
                    If frmMain.chkAddAndReplaceLists.Checked Then
                        ' get the item and its edit sequence
                        MatchItemSt = pFlds(sNdxAR(pgmFName))
                        locRetB = GetItemFromAR(MatchItemSt, ItemObj, ThisItemNdx, False, True, True, "")
                        If Not locRetB Then
                            Msg = ModName & " Item Not found " & MatchItemSt
                            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                            retB = MsgBoxResult.Cancel
                            fretB = -123
                            Exit Function
                        End If
                        ' The modify request needs the current EditSequence; a stale one would
                        ' make the modify request fail.
                        EditSequence = ItemObj.EditSequence.GetValue
                        retS = ItemObj.FullName.getvalue
                        Temp = ItemObj.Type.GetAsString
                        ' replace the item
                        GetItemOrirFromString2(Temp, RequestMsgSetI, Obj, "M")
                        ' The shared ListID is passed as it stands, and retval becomes True only
                        ' if the modify call reports success.
                        If ItemModSubIIF(Obj, pNdxAR, pFlds, ListID, EditSequence, fretB, "") Then
                            retval = True
                        End If
                    Else
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                    End If

                End If
            Else
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

            End If
        End If

' Reached by falling through or by Resume Exit_ from the handler; the level counter is decremented
' and the exit is logged before the result is returned.
Exit_:
        fretB -= 1
        fnDebug("Item Payment Add Sub IIF exit " & Ern & " level=" & fretB, 5, False, True, True)
        Return retval

Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Account add sub iif err=" & Ern & " " & Erd
        ' These three error numbers are only logged, and Resume Next continues with the statement
        ' after the failing one.
        If Ern = -2147220725 Or Ern = 1030 Or Ern = 438 Then
            fnDebug(Msg, 5, False, True, True)
            Resume Next
        End If
        On Error GoTo 0
        MsgBox(Msg, vbCritical, "IIFImporter2")
        ' With MyTesting on, execution halts in the debugger and Resume retries the failing
        ' statement.
        If MyTesting Then
            Stop
            Resume
        End If

        DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
        ' After the user answers the prompt, the function returns through Exit_, and retval is
        ' still whatever it was when the error occurred.
        Resume Exit_

    End Function
    ''' <summary>
    ''' Builds a modify request for an existing payment item, identified by pListID and
    ''' pEditSequence, with the name, active flag, deposit account and payment method. No
    ''' description or class is sent. The status read after sending decides the result, and the
    ''' earlier qbDoRequest result is overwritten.
    ''' </summary>
    Public Function ItemPaymentModSubIIF(ByRef pNdxAR() As Short _
        , ByRef pFlds As Object _
        , ByRef pListID As Object _
        , ByRef pEditSequence As Object _
        ) As Boolean

        Dim ItemNotThere As Boolean
        Dim PaymentMethod As String
        Dim SpaceNdx As Integer
        Dim Ern, Erd As Object

        ItemNotThere = False

        ItemPaymentModSubIIF = False

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSetI.ClearRequests()

        ' stop processing on the first error
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        On Error GoTo Err_
        ItemPaymentMod = RequestMsgSetI.AppendItemPaymentModRq

        ItemParentName = ""
        ItemName = pFlds(sNdxAR(pgmFName))

        For SpaceNdx = Len(ItemName) - 1 To 1 Step -1
            If Mid(ItemName, SpaceNdx, 1) = ":" Then
                Exit For
            End If
        Next SpaceNdx
        If SpaceNdx > 0 Then
            ItemParentName = Microsoft.VisualBasic.Left(ItemName, SpaceNdx - 1)
            ItemName = Mid(ItemName, SpaceNdx + 1)
        End If

        ItemPaymentMod.Name.SetValue(ItemName)

        If Not DoingQBOE Then ItemPaymentMod.IsActive.SetValue(True)

        ' ListID selects the record, and EditSequence must equal the record's current value or the
        ' modify request is rejected.
        ItemPaymentMod.ListID.SetValue(pListID)
        ItemPaymentMod.EditSequence.SetValue(pEditSequence)

        QBSetVal(ItemPaymentMod.DepositToAccountRef.FullName, pFlds(pNdxAR(pgmFAccnt)), False, False, False, "", False, False, "")

        PaymentMethod = frmMain.cboPaymentMethod.Text
        If PaymentMethod = "" Then GetIfThere(PaymentMethod, pNdxAR, fPAYMETH, pFlds, False, 0, False, True, True, True, True)

        QBSetVal(ItemPaymentMod.PaymentMethodRef.FullName, PaymentMethod, False, False, False, "", False, False, "")

        If qbDoRequest("Item Payment Mod Sub IIF" _
                        , False _
                        , RequestMsgSetI _
                        , ResponseMsgSetI _
                        , False _
                        , True _
                        , Nothing _
                        , False _
                        , False _
                        , False _
                        , "" _
                        , "" _
                        , "" _
                        , True _
                        , "" _
                        , "" _
                            ) Then
            ItemPaymentModSubIIF = True
        End If

        ItemNotThere = False


        On Error GoTo 0

        Response = ResponseMsgSetI.ResponseList.GetAt(0)

        ' Do we have an error
        Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbNewLine
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        ' As in the add path, statuses 0 and 530 both count as success; any other status is logged
        ' and reported.
        If Response.StatusCode = 0 Or StatusCode = 530 Then
            ItemNotThere = True
        Else
            fnDebug(Msg, 5, False, True, True)
            fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True)
            fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True)
            retB = Response.StatusCode
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        End If

        ItemPaymentModSubIIF = ItemNotThere

        Exit Function
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Account Mod sub iif err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        ' Unlike the add handler, only two error numbers are skipped here.
        If Ern = -2147220725 Or Ern = 1030 Then
            Resume Next
        End If
        On Error GoTo 0
        MsgBox(Msg, vbCritical, "IIFImporter2")
        If MyTesting Then
            Stop
            Resume
        End If

        ' When not testing, CloseEnd runs after the message box, and the function ends without
        ' resuming.
        CloseEnd()

    End Function

End Module
