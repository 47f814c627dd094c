Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic

Imports Interop.QBFC13
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Collections.Generic

Partial Module aIIFImporterM

    ''' <summary>
    ''' Module-level counter shared by every call, including the recursive calls that add parents:
    ''' it rises on entry when parents are being added and falls at LastLine. It is zeroed on a type
    ''' mismatch or cancel and set to -99 on a missing-information error. It is passed on to
    ''' DoItemCommonIIF and ItemModSubIIF.
    ''' </summary>
    Private f As Short

    ''' <returns>   Returns True if Item Non inventory imported (or modified)
    '''             Returns False if Item not added, errors, etc
    ''' </returns>
    Public Function ItemNonInventoryAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object, Optional ByRef pName As Object = "", Optional ByRef pParent As Object = "", Optional ByRef pDesc As Object = "", Optional ByRef pPrice As Object = "", Optional ByRef pAccnt As Object = "", Optional ByRef pAccntExpense As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim parent As String
        Dim Ors As IORItemRet
        Dim tmpName As String
        Dim newName As String
        Dim names() As String
        Dim fullName As String
        Dim nameF As String
        Dim desc As String
        Dim Status As ENORItemRet
        Dim tmpParent As String
        Dim tmpTitle As String
        ' Counts failed sends within this one call. Each recursive parent add has its own count
        ' starting at zero.
        Dim retryN As Short

        ' Cleared first so a caller can read a non-empty pOutReason as this call's failure text.
        pOutReason = ""

        fnDebug("Item Non Inventory Add Sub IIF entered name=" & pName & " parent=" & pParent, 5, False, True, True)
        ModName = "Item Non Inventory Add Sub IIF"

        Ors = Nothing

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        ' Reset to vbYes for this row. Later it may hold the failed status code or vbCancel.
        retB = vbYes
        On Error GoTo ERRHAND

        parent = pParent
        nameF = Trim(pName)
        desc = Trim(pDesc)
        If Len(desc) = 0 Then
            ' A missing description is built from the name, so "Parts:Bolt" becomes "Parts -
            ' Bolt".
            desc = Replace(nameF, ":", " - ")
        End If

        '# column to check here
        '#how maybe to check for tmpName and tmpParent too?
        GetIfThere(tmpName, pNdxAR, pgmFName, pFlds, False, 0, False, True, True, True, True)
        ' tmpParent is only ever filled here, from the row value in tmpName before pName replaces
        ' it. The replace path below uses it to find the existing item.
        If Len(tmpParent) = 0 Then
            tmpParent = Trim(tmpName)
        End If
        '#may want for table wich have a specific entry for the name -- for now get it below
        If Len(pName) > 0 Then
            tmpName = Trim(pName)
        End If

        '8888888 has to be fullname here? needs to be name and needs to lookup fullname
        newName = tmpName
        names = Split(newName, ":")
        ' iFlds is the index of the last colon-separated segment, so "A:B:C" gives 2 and a name
        ' with no colon gives 0.
        iFlds = UBound(names)

        ' A negative upper bound means the split produced no segments, so the row is reported as
        ' blank and nothing is sent.
        If iFlds < 0 Then
            Msg = "Blank row # " & InCnt
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Return False
        End If

        ' The leaf segment, "C" for "A:B:C", becomes the item's own Name. The path before it goes
        ' into ParentRef.
        fullName = names(iFlds)


        '#logic here or description below wrong - worry about adding parent first if necessary
        If FormMain.chkAddParents.Checked Then
            '        ADD
            f = f + 1
            Status = 0
            '########NOTE this is original IIF and so the parent is the name with this and iFlds - not pPrices override
            '########should look up the full name and keep it on the stack for after adding the parent
            If iFlds > 0 Then
                ' The loop scans backwards to the last colon. Because iFlds > 0 guarantees one
                ' exists, i is at least 1.
                For i = Len(newName) To 1 Step -1 '. . . go back until find a ":"
                    If Mid(newName, i, 1) = ":" Then
                        Exit For
                    End If
                Next

                ' Everything before the last colon, so "A:B:C" gives parent "A:B".
                parent = Left(newName, i - 1)

                ' If the parent is absent, this routine calls itself with just the parent path.
                ' "A:B" in turn recurses for "A", so ancestors are created top-down before the
                ' child is sent.
                If Not ItemQuerySub(parent, "", "", "", "", "", "", "", Nothing, Nothing, Nothing, Status, Ors, Nothing, True, pOutReason) Then
                    If Not ItemNonInventoryAddSubIIF(pNdxAR, pFlds, parent, "", "", "", "", "", "") Then
                        GoTo LastLine
                    End If
                    ' Status comes from the parent query. A parent of a different item type ends
                    ' this import with a message.
                    If Status <> ENORItemRet.orirItemNonInventoryRet Then
                        pOutReason = "Queried master item is not same type. This is non-inventory returned=" & Mid(Status.ToString, 9)
                        DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & Item & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        f = 0
                        GoTo LastLine
                    End If
                    tmpName = Trim(names(f - 1))
                End If
            ElseIf iFlds = 0 Then
                parent = ""
                tmpName = Trim(names(iFlds))
            End If
        End If

        ' Whatever the branches above chose, the request always uses the leaf name. The hierarchy
        ' travels only through the parent reference.
        tmpName = fullName

        ' Create the Non-Inventory add message
        RequestMsgSetI.ClearRequests()
        ' With roeStop and a single appended request, the response list holds exactly one entry,
        ' read at index 0 below.
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        ItemNonInventoryAdd = RequestMsgSetI.AppendItemNonInventoryAddRq

        ' Fill in general Non-Inventory add fields according to IIF -- name, account, and sales price
        QBSetVal(ItemNonInventoryAdd.Name, tmpName, False, False, False, "", False, False, "")
        ' For a top-level name, parent stays at pParent, or is "" when parents are being added.
        QBSetVal(ItemNonInventoryAdd.ParentRef.FullName, parent, False, False, False, "", False, False, "")
        ' Ors is filled only by the parent query above. In that case the new child copies the
        ' parent's expense and income accounts, or just the income account for a sales-or-purchase
        ' parent.
        If Not Ors Is Nothing Then
            ItemNonInventoryRet = Ors.ItemNonInventoryRet
            If Not ItemNonInventoryRet.ORSalesPurchase Is Nothing Then
                If Not ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase Is Nothing Then
                    '88888888 expense and income account fed from somewhere?
                    ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.ExpenseAccountRef.FullName.SetValue(ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase.ExpenseAccountRef.FullName.GetValue)
                    ItemNonInventoryAdd.ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName.SetValue(ItemNonInventoryRet.ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName.GetValue)
                ElseIf Not ItemNonInventoryRet.ORSalesPurchase.SalesOrPurchase Is Nothing Then
                    ItemNonInventoryAdd.ORSalesPurchase.SalesOrPurchase.IncomeAccountRef.FullName.SetValue(ItemNonInventoryRet.ORSalesPurchase.SalesOrPurchase.IncomeAccountRef.FullName.GetValue)
                End If
            End If
        End If

        ' DoItemCommonIIF fills the remaining fields from the row. If it fails, nothing is sent
        ' and the routine goes straight to LastLine.
        If DoItemCommonIIF(ItemNonInventoryAdd, pNdxAR, pFlds, f, "", "", "", "", "", "", False, pOutReason) = False Then
            If pOutReason <> "" Then
                If pOutReason.ToLower.Contains("do nothing") Then
                    '' we already handled
                End If
            End If
            GoTo LastLine
        End If

        ' The loop body runs once. It repeats only through Continue Do after missing lists were
        ' added.
        Do
            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI) ' Perform Add request and store response
            Response = ResponseMsgSetI.ResponseList.GetAt(0)
            ItemObj = Nothing
            ItemType = ""

            Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf & "rec=" & InCnt
            ' Status codes 0 and 530 are both counted as a successful add.
            If Response.StatusCode = 0 OrElse Response.StatusCode = 530 Then
                ' Slot 4 of TheCountsAR tallies non-inventory items added. The response detail is
                ' also kept in both item collections for later lookups.
                TheCountsAR(4) += 1
                ItemNonInventoryAddSubIIF = True
                ItemObj = Response.Detail
                ItemType = CStr(1)
                ItemCollection.Add(ItemObj)
                ItemNonInventoryCollection.Add(ItemObj)
            Else
                fnDebug(Msg, 5, False, True, True)
                fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True)

                fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True)
                ' The failing status code is stored in retB before any prompt is shown.
                retB = Response.StatusCode

                ' A name-in-use response with code 3100 switches to replacing the existing item,
                ' but only when the replace option is checked. Otherwise it is just reported.
                If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then
                    If Response.StatusCode = 3100 Then
                        If FormMain.chkAddAndReplaceLists.Checked Then
                            '# don't know if other code has been modifying varialbles - need fullName and below retrieves name - but above retrieves Fullname
                            '#I use name more likely than fullname so redo the way it is done below world -- will probably need fullname too - so qbGetItemFromAR twice
                            If Not qbCommon.GetItemFromAR(tmpParent, ItemObj, ThisItemNdx, False, True, True, "") Then
                                Msg = "Item Non Itemventory Add sub IIF -  Item Not found " & tmpParent
                                DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                                retB = vbCancel
                                Exit Function
                            End If
                            EditSequence = ItemObj.EditSequence.GetValue
                            newName = ItemObj.FullName.GetValue
                            tmpTitle = ItemObj.Type.GetAsString()
                            '#currently need RequestMsgSetI so use it and ignore whet Obj is
                            GetItemOrirFromString2(tmpTitle, RequestMsgSetI, Obj, "M")
                            If ItemModSubIIF(Obj, pNdxAR, pFlds, qbCommon.ListID, EditSequence, f, pOutReason) Then
                                ItemNonInventoryAddSubIIF = True
                            End If
                        Else
                            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        End If
                    End If
                Else
                    ' A failure that is not a name clash is retried while retryN stays below 4, so
                    ' at most three list-repair rounds happen. Each round resends only if
                    ' AddListsFunctions reports it added something.
                    retryN += 1
                    If retryN < 4 Then
                        If AddListsFunctions(ItemNonInventoryAdd, Response.StatusMessage, Response.StatusCode, "", "") Then Continue Do
                    End If
                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    ' Cancel is read from retB after the prompt. It shows the message on the main
                    ' form's status label and zeroes f.
                    If retB = vbCancel Then
                        frmMain.lblMsg.Text = "Cancelled (INIASI001387) " & Msg
                        f = 0
                    End If
                End If
            End If
            Exit Do
        Loop
' Every normal path ends here so f is decremented once for this call.
LastLine:
        f -= 1
        fnDebug("Item non Inventory AddSub IIF Exit " & f, 5, False, True, True)
        Exit Function
ERRHAND:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Non Inventory Add Sub IIF err=" & Ern & " " & Erd
        If MyTesting Then Stop
        ' This error code resumes at the statement after the one that raised it, so the import
        ' carries on.
        If Err.Number = -2147220725 Then Resume Next
        ' This code is reported as missing information, such as an account. The response XML is
        ' logged when one exists, and f is set to -99.
        If Ern = -2147220480 Then
            Msg = "Unable to import Non Inventory Item (" & tmpName & ") due to missing information - ie account, rec#=" & InCnt & vbCrLf & Msg
            fnDebug(Msg, 5, False, True, True)
            If Not ResponseMsgSetI Is Nothing Then
                fnDebug(ResponseMsgSetI.ToXMLString, 5, False, True, True)
            Else
                fnDebug("Item Non Inventory add sub iif - responseMsgSetI is nothing", 5, False, True, True)
            End If
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            f = -99
            pOutReason = Msg
            Resume LastLine
        End If
        Msg = "An error occurred preventing the adding of the Non-inventory item" & vbCrLf & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        pOutReason = Msg
        ' Any other runtime error is reported generically. Its text is returned in pOutReason and
        ' the function returns False unless it was already set True.
        Resume LastLine

    End Function


End Module
