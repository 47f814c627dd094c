Partial Module qbCommon

    'Errors


    ''' <summary>
    ''' Returns True only when every field of the new line was set; any runtime error sends control
    ''' to ERH, which reports the error and leaves the result False.
    ''' </summary>
    Public Function ItemLineAddSub(ByRef pItem As String, ByVal pObj As Object, Optional ByRef pQty As String = "", Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pTaxCode _
                      As Object = Nothing, Optional ByRef pClass As String = "", Optional ByRef pCost As Object = "", Optional ByRef pCust As Object = "", Optional ByRef pGroup As Boolean = False, Optional ByRef _
                      pAccnt As String = "", Optional ByRef pBillable As String = "") As Boolean

        Dim pORItemLineAdd As Interop.QBFC13.IORItemLineAdd
        Dim pItemLineAddR As Interop.QBFC13.IItemLineAdd
        Dim pItemGroupLineAddR As Interop.QBFC13.IItemGroupLineAdd
        Dim BStatus As String = ""
        Dim frmMain As frmMain = FormMain


        ItemLineAddSub = False

        On Error GoTo ERH

        ' pObj is late bound and must expose ORItemLineAddList, such as an invoice or bill add
        ' request; each call appends exactly one new line to it.
        pORItemLineAdd = pObj.ORItemLineAddList.Append

        ' pGroup chooses between a plain item line, which takes all the fields below, and an
        ' item-group line, which takes only the item, description and quantity.
        If Not pGroup Then


            pItemLineAddR = pORItemLineAdd.ItemLineAdd


            QBSetValFN(pItemLineAddR.ItemRef, pItem)


            QBSetVal(pItemLineAddR.Quantity, pQty, False, False, False, "", False, False, "")

            QBSetVal(pItemLineAddR.Amount, pAmt, False, False, False, "", False, False, "")


            'the line class if present will over ride the header class.  If not present will be header class
            '  If it is not present then won't disturb the Header class in QB


            'on invoice not bank entries
            QBSetValFN(pItemLineAddR.ClassRef, pClass)

            QBSetVal(pItemLineAddR.Cost, pCost, False, False, False, "", False, False, "")

            QBSetValFN(pItemLineAddR.CustomerRef, pCust)

            QBSetVal(pItemLineAddR.Desc, pDesc, False, False, False, "", False, False, "")


            ' pAccnt names an account that replaces the item's own account for this line only.
            QBSetValFN(pItemLineAddR.OverrideItemAccountRef, pAccnt)


            BStatus = ""
            V = Nothing
            ' Only the first letter of pBillable counts, in any case: "billed" gives Billable,
            ' "no" gives Not Billable, "h" gives Has Been Billed, and any other letter leaves
            ' BStatus empty.
            If pBillable <> "" Then
                If UCase(Left(pBillable, 1)) = "B" Then
                    BStatus = "Billable"
                    V = Interop.QBFC13.ENBillableStatus.bsBillable
                ElseIf UCase(Left(pBillable, 1)) = "N" Then
                    BStatus = "Not Billable"
                    V = Interop.QBFC13.ENBillableStatus.bsNotBillable
                ElseIf UCase(Left(pBillable, 1)) = "H" Then
                    BStatus = "Has Been Billed"
                    V = Interop.QBFC13.ENBillableStatus.bsHasBeenBilled
                End If
            End If

            QBSetVal(pItemLineAddR.BillableStatus, V, False, False, False, "", False, False, "")

        Else


            ' For a group line the group's own items are not added here; the line carries only the
            ' group reference, description and quantity.
            pItemGroupLineAddR = pORItemLineAdd.ItemGroupLineAdd
            ' The group-line object is passed through CObj so its ItemRef is resolved late-bound.
            QBSetValFN(CObj(pItemGroupLineAddR).ItemRef, pItem)
            QBSetVal(pItemGroupLineAddR.Desc, pDesc, False, False, False, "", False, False, "")
            QBSetVal(pItemGroupLineAddR.Quantity, pQty, False, False, False, "", False, False, "")

        End If 'pGroup

        ItemLineAddSub = True
        Exit Function

ERH:
        Ern = Err.Number
        Erd = Err.Description
        ' WhereAT is added to the message so it shows the last step recorded before the failure.
        Msg = "Item Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Stop
            Resume
        End If

        ' The error is sent through DoErrorsNoReturn with a Yes/No prompt to continue or
        ' terminate, and the function then returns False.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

        frmMain = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' pCFAR holds one tab-separated entry per custom field, and each non-empty entry with both a
    ''' name and a value becomes one data extension on the line in pObj.
    ''' </summary>
    Public Function DEAddSub(ByVal pObj As Object, ByRef pCFAR() As String) As Boolean

        Dim y As Short
        Dim s As String
        Dim nItems As Short

        'shouldn't have an array count of less than 3 if any extended fields
        ' this dims in qbItemInventoryAdd in zComObject

        Dim oItem = pObj
        'pObj should be the QBE Item Line pObj.DataExtList
        'pCFAR needs to be redimmed somewhere with (ubound, 2)

        On Error GoTo ERH

        If InStr(UCase(QBCompanyName), "BLUEWATER HAULAGE") > 0 Then Exit Function


        If bQBLineDEsNotSupported = False Then
            If Not IsNothing(pCFAR) Then


                If Not oItem Is Nothing Then
                    s = oItem.Type.GetAsString
                    ' The object's type string must contain "Line"; otherwise the function returns
                    ' False without adding anything, because those objects keep their custom
                    ' fields on the header rather than on the line.
                    If InStr(s, "Line") = 0 Then ' some items don't have line and for them the DE is on the top data ext
                        Exit Function
                    End If
                    If IsArray(pCFAR) Then
                        ' UBound is tried with errors suppressed, so a declared but unsized array
                        ' is logged and treated as success rather than raising an error.
                        On Error Resume Next ' Check arrya
                        nItems = UBound(pCFAR)
                        Ern = Err.Number
                        Erd = Err.Description
                        On Error GoTo ERH
                        If Ern <> 0 Then
                            fnDebug("DE Add Sub Bad Array ern=" & Ern & " " & Erd, 5, False, True, True)
                            DEAddSub = True
                            Exit Function
                        End If
                        fnDebug("DE Add Sub Doing Line Data Ext ", 5, False, True, True)
                        For y = 0 To UBound(pCFAR)

                            Dim fieldn As String = ""
                            Dim fieldv As String = ""
                            Dim fieldo As String = ""

                            s = pCFAR(y)
                            ' WhereAT records the loop position so a later error message or debug
                            ' trace shows which entry was being handled.
                            WhereAT = "DEADS,  111111 loop " & y
                            If s <> "" Then

                                ' Fields are read by position: index 0 is the name, index 1 the
                                ' value and index 3 the owner ID, while index 2 is not read; for
                                ' example "Color<tab>Red<tab><tab>0" gives name Color, value Red
                                ' and owner 0.
                                sAR = Split(s, vbTab)
                                nItems = UBound(sAR)

                                fieldn = sAR(0)
                                ' An entry with no tab has no index 1, so reading it raises an
                                ' error that jumps to ERH and triggers the warning prompt.
                                fieldv = sAR(1)
                                If nItems > 2 Then fieldo = sAR(3)


                                WhereAT = "DEADS,  22222 loop " & y
                                If fieldn <> "" AndAlso fieldv <> "" Then


                                    WhereAT = "DEADS,  33333 loop " & y


                                    ' A missing owner ID defaults to "0".
                                    If fieldo = "" Then fieldo = "0"
                                    DataExt = oItem.DataExtList.Append
                                    DataExt.DataExtName.SetValue(fieldn)
                                    DataExt.DataExtValue.SetValue(fieldv)
                                    DataExt.OwnerID.SetValue(fieldo)

                                End If

                            End If
                        Next
                    End If
                    WhereAT = "DEADS,  done "
                End If

            End If 'not nothing pCFAR
        End If '   bQBLineDEsNotSupported = False 


        DEAddSub = True
        Exit Function

ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DE Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop

            Exit Function

            Resume
        End If
        ' For this error code the data extension element that raised it is skipped and the loop
        ' goes on.
        If Ern = qbErrNotInVer Then
            Resume Next
        End If

        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

    End Function

    ''' <summary>
    ''' Splits an account string at the "·" delimiter into number and name, and returns the number
    ''' unless pGet is anything other than "Num" in any case, in which case it returns the name.
    ''' </summary>
    Public Function FixAccnt(pAccnt As String, ByRef pOutNo As String, ByRef pOutName As String, Optional ByRef pGet As String = "Num") As String

        Dim i As Short


        pOutNo = ""
        pOutName = ""


        Dim acctBeforeDlm As String
        Dim afterDlm As String = ""
        Dim isGroup As Object = Nothing

        'B4DLM(Field1, Fieldx, Value1, Collection, ValueArray)

        acctBeforeDlm = B4DLM(pAccnt, "", afterDlm, isGroup, "")
        FixAccnt = acctBeforeDlm

        ' Without the delimiter, both output parameters stay empty and the function returns the
        ' B4DLM result unchanged.
        i = InStr(acctBeforeDlm, "·") ' delim char

        If i > 0 Then
            ' For example, "1000 · Checking" gives pOutNo "1000" and pOutName "Checking", and with
            ' the default pGet the function returns "1000".
            pOutNo = Trim(Left(acctBeforeDlm, i - 1))
            pOutName = Trim(Mid(acctBeforeDlm, i + 1))
            If UCase(pGet) = "NUM" Then
                FixAccnt = pOutNo
            Else
                FixAccnt = pOutName
            End If
        End If

    End Function




    ''' <summary>
    ''' Queries discount items by full name, list IDs, active status or modified-date range, and
    ''' returns the matches through pCol, pAR and pOutRetObj; it returns True only when a result
    ''' list comes back.
    ''' </summary>
    Public Function ItemDiscountQuerySub(Optional ByRef pItem As Object = "", Optional ByRef pActive As Object = 2,
                                       Optional ByRef pFromModDate As Object = "", Optional ByRef pToModDate As Object = "",
                                       Optional ByRef pFromCreatedDate As Object = "", Optional ByRef pToCreatedDate As Object = "",
                                       Optional ByRef pItemType As Object = "", Optional ByRef pListIDar As Object = "",
                                       Optional ByRef pListID As Object = "", Optional ByRef pReportErr As Object = False, Optional ByRef pCol As Object = Nothing,
                                       Optional ByRef pAR As Object = Nothing, Optional ByRef pOutRetObj As Object = Nothing) As Boolean


        Dim frmMain As frmMain = FormMain

        ' need to allow for discounts reported between dates
        'ok what are in-between? coordinated sales transactions



        On Error GoTo ERH

        ItemDiscountQuerySub = False
        Dim NoneFoundflag As Boolean = False
        Dim j As Integer
        Dim c As Object
        Dim i As Short
        fnDebug("Item Discount QuerySub entered " & pItem, 5, False, True, True)

        ' Each output that the caller passed in is reset first, so results from an earlier call
        ' never mix with this one.
        If Not IsNothing(pCol) Then
            CollectionClear(pCol)
        End If

        Dim bWantRetObj As Boolean = Not IsNothing(pOutRetObj)
        If Not IsNothing(pOutRetObj) Then
            pOutRetObj = Nothing
        End If

        j = 0
        If Not IsNothing(pAR) Then
            ' pAR starts as a one-element array, so a query that returns nothing still leaves the
            ' caller a valid array.
            pAR = New Object(j) {}
        End If

        ' QBOpen is called before RequestMsgSetD and QBSessionManager are used below.
        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "") 'would be open FOR COMPANY FILE


        RequestMsgSetD.ClearRequests()
        ' roeContinue lets the message set keep going past a failing request, so problems are read
        ' from the response status instead of halting the set.
        RequestMsgSetD.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeContinue

        ItemDiscountQuery = RequestMsgSetD.AppendItemDiscountQueryRq

        ' Owner ID "0" asks the query to return each item's public custom fields along with it.
        ItemDiscountQuery.OwnerIDList.Add("0")


        ' A full name and the active-status filter are alternatives within the OR list query, so
        ' the status filter is set only when neither a name nor a single ListID is given.
        If Len(pItem) > 0 Then
            ItemDiscountQuery.ORListQueryWithOwnerIDAndClass.FullNameList.Add(pItem) 'does not like a void filter
        Else

            If Len(pListID) = 0 Then
                QBSetVal(ItemDiscountQuery.ORListQueryWithOwnerIDAndClass.ListWithClassFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
            End If

        End If

        If Len(pListIDar) Then
            NoneFoundflag = True
            For j = 0 To UBound(pListIDar)
                ItemDiscountQuery.ORListQueryWithOwnerIDAndClass.ListIDList.Add(pListIDar(j))
            Next

        Else
            QBAddVal(ItemDiscountQuery.ORListQueryWithOwnerIDAndClass.ListIDList, pListID, False)
        End If

        If Len(pFromModDate) > 0 Then
            ItemDiscountQuery.ORListQueryWithOwnerIDAndClass.ListWithClassFilter.FromModifiedDate.SetValue(CDate(pFromModDate), True)
        End If

        If Len(pToModDate) > 0 Then
            ItemDiscountQuery.ORListQueryWithOwnerIDAndClass.ListWithClassFilter.ToModifiedDate.SetValue(CDate(pToModDate), True)
        End If

        ' keep the response and request seperate for easier troubleshooting
        ResponseMsgSetD = QBSessionManager.DoRequests(RequestMsgSetD)

        ' Only one request is appended above, so the first response is the whole answer.
        Response = ResponseMsgSetD.ResponseList.GetAt(0)

        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = Response.Type.GetAsString & " Status: Code = " & StatusCode & ", Message = " & StatusMessage &
            ", Severity = " & StatusSeverity & vbCrLf

        ItemDiscountRetList = Response.Detail 'I hope this works, probably a few exceptions

        ResponseType = Response.Type.GetValue()

        Const Eyl_Discount = 1039

        ' Status codes 1 and 500 end the function at once, returning False with no message and no
        ' debug dump.
        If (StatusCode = 1) Or (StatusCode = 500) Then Exit Function


        If StatusCode <> 530 AndAlso DoingQBOE = True Then
            If StatusCode > 0 Then GoTo ERH4
        End If


        ' '###########   Normal Processing from Here
        If ItemDiscountRetList Is Nothing Then GoTo NoItem3


        c = ItemDiscountRetList.Count()

        Select Case ResponseType
            Case Eyl_Discount
        End Select

        ' By this point ItemDiscountRetList is known to be set, because the Nothing case has
        ' already jumped to NoItem3.
        If ItemDiscountRetList Is Nothing = False Then
            ItemDiscountQuerySub = True
            j = ItemDiscountRetList.Count()


            If Not IsNothing(pAR) Then
                ' pAR is resized to Count + 1 elements and the loop fills only indices 0 to Count
                ' - 1; for example, three discounts give a four-element array whose last slot
                ' stays Nothing.
                pAR = New Object(j) {}
            End If

            ' Go through all the retrieved records

            For i = 0 To ItemDiscountRetList.Count() - 1

                ItemDiscountRet = ItemDiscountRetList.GetAt(i)


                If Not IsNothing(pCol) Then

                    ' pCol receives the return objects themselves, while pAR receives only their
                    ' full names.
                    pCol.Add(ItemDiscountRet)
                End If


                If Not IsNothing(pAR) Then

                    pAR(i) = ItemDiscountRet.FullName.GetValue
                End If


                If bWantRetObj Then

                    pOutRetObj = ItemDiscountRet

                End If


            Next
        End If
        '#####################
        On Error GoTo 0
Exit1:
        fnDebug("Item Discount Query Sub Exit", 5, False, True, True)

        Exit Function
' NoItem3 and ERH4 share one path: it logs the XML and then jumps to Exit1, so the function
' returns whatever value it had, which is False on both routes into it.
NoItem3:
ERH4:


        If MyTesting Then
        End If

        fnDebug(RequestMsgSet.ToXMLString, 5, False, True, True)

        fnDebug(ResponseMsgSet.ToXMLString, 5, False, True, True)

        ' The message box appears only when a full name was searched for and the caller asked for
        ' errors to be reported, so list or date queries that find nothing stay silent.
        If Len(pItem) > 0 AndAlso pReportErr Then ' I think really need ErrorReport = true else suppress
            Msg = "Item (Discount) " & pItem & " could not be retried from QuickBooks" & vbCrLf & "Error = " & StatusCode & " " & StatusMessage

            fnDebug(Msg, 5, False, True, True)
            retB = MyMsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2", Nothing, Nothing)

        End If
        GoTo Exit1

ERH:
        Ern = Err.Number
        Erd = Err.Description
        ' The code is shown in both decimal and hex so it can be matched against the SDK's error
        ' codes.
        Msg = "Item Discount Query Sub Err " & Ern & " hex (" & Hex(Ern) & ") " & Erd

        If MyTesting Then
            Stop
            Resume
        End If
        If Ern = qbErrNotInVer Then
            Resume Next
        End If
        If Ern = qbErrOENoConn Then
        End If


        fnDebug(Msg, 5, False, True, True)
        MyMsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2", Nothing, Nothing)
        ' Any other runtime error is logged and shown to the user, and then CloseEnd is called
        ' before the function returns False.
        CloseEnd()
        frmMain = Nothing

        Exit Function

    End Function

End Module
