Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports Interop.QBFC13
Partial Module aIIFImporterM


    'DO NOT copy to QBD code
    ''' <summary>
    ''' Nesting level of the recursive parent adds. It is raised only when parents are added or
    ''' simulated but lowered at every normal exit, and it is set to negative values on terminate or
    ''' error paths.
    ''' </summary>
    Private c As Short
    Public Function ItemServiceAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pAccntCogs As String = "", Optional ByRef pAccntAsset As String = "", Optional ByRef pCost As String = "", Optional ByRef pAddOnly As Boolean = False, Optional ByVal pSaleOrPur As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim bAdded As Boolean
        Dim ThisName As String
        Dim ThisFulLName As String
        Dim NameAR() As String
        Dim iUbound As Integer
        Dim ItemType As ENORItemRet
        Dim iParent As Integer
        Dim SaveItemRet As IORItemRet
        ' Starts at -1 so that, unless ItemQuerySub sets it, it never matches orirItemServiceRet.
        ItemType = -1
        On Error GoTo ItemServiceAddSubIIFError
        pOutReason = ""
        retB = False

        Dim LongParentName As String
        Dim LongTransactionParentName As String
        Dim SimpleTransactionParentName As String
        Dim ItemType2 As String

        fnDebug("Item Service Add Sub IIF Entered name=" & pName & " Parent=" & pParent & " level=" & c, 5, False, True, True)
        ModName = "Item Service Add Sub IIF"
        LongParentName = ""
        ' Reads the item's full name from the row. A non-empty pName, as in a recursive parent
        ' add, overrides it below.
        GetIfThere(ThisFulLName, pNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True)
        If Len(ThisName) = 0 Then
            ThisName = Trim(ThisFulLName)
        End If
        If Len(pName) > 0 Then
            ThisFulLName = Trim(pName)
        End If
        LongTransactionParentName = ThisFulLName
        If Len(ThisName) = 0 Then
            ThisName = Trim(ThisFulLName)
        End If
        ' Removes spaces around colons, so "Labor : Install" becomes "Labor:Install" before it is
        ' split into levels.
        LongTransactionParentName = Replace(Replace(LongTransactionParentName, " :", ":"), ": ", ":")
        NameAR = Split(LongTransactionParentName, ":")
        iUbound = UBound(NameAR)
        ' A row with no name parts is reported as a warning and the function returns False without
        ' adding anything.
        If iUbound < 0 OrElse Len(LongTransactionParentName) = 0 Then
            Msg = "Blank row # " & CStr(InCnt)
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Exit Function ' Dont try to add a blank row
        End If
        ' The last level is the item's own short name; for "Labor:Install:Hourly" it is "Hourly".
        SimpleTransactionParentName = NameAR(iUbound)
        If FormMain.chkAddParents.Checked OrElse FormMain.chkQBIIFSimulation.Checked Then
            c = c + 1
            ' With "Labor:Install:Hourly", iUbound is 2, ReDim keeps elements 0..1 and
            ' LongParentName becomes "Labor:Install". The recursive call for that name in turn
            ' ensures "Labor" exists.
            If iUbound > 0 Then
                NameAR = Split(LongTransactionParentName, ":")
                iParent = UBound(NameAR)
                ReDim Preserve NameAR(NameAR.Length - 2)
                LongParentName = Join(NameAR, ":")
                ' If the parent is not found it is added first; if that add fails, the child is
                ' not attempted.
                If Not ItemQuerySub(LongParentName, "", "", "", "", "", "", "", Nothing, Nothing, Nothing, ItemType, SaveItemRet, Nothing, True, pOutReason) Then
                    If Not ItemServiceAddSubIIF(pNdxAR, pFlds, LongParentName, "", pDesc, pPrice, pAccnt, pAccntCogs, pAccntAsset, pCost, False, False, pOutReason) Then
                        c = 0 : GoTo ItemServiceAddSubIIFExit
                    End If
                Else
                    ' An existing parent must itself be a service item. Mid from 9 drops the
                    ' 8-character "orirItem" prefix, so orirItemInventoryRet is shown as
                    ' "InventoryRet".
                    If ItemType <> ENORItemRet.orirItemServiceRet Then
                        pOutReason = "Queried master item is not same type. This is service returned=" & Mid(ItemType.ToString, 9)
                        DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & Item & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        c = 0 : GoTo ItemServiceAddSubIIFExit
                    End If
                End If
            ElseIf iUbound = 0 Then
                LongParentName = ""
                ThisFulLName = Trim(NameAR(iUbound))
            End If
        End If
        ThisFulLName = SimpleTransactionParentName
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        ' Clearing is needed because a recursive parent add uses the same request set; without it
        ' the parent's request would be sent again with this one.
        RequestMsgSetI.ClearRequests()
        ' roeStop makes QuickBooks stop processing the set at the first failing request.
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        On Error GoTo ItemServiceAddSubIIFError
        ItemServiceAdd = RequestMsgSetI.AppendItemServiceAddRq
        Call QBSetVal(ItemServiceAdd.Name, ThisFulLName, False, False, False, "", False, False, "")
        Call QBSetVal(ItemServiceAdd.ParentRef.FullName, LongParentName, False, False, False, "", False, False, "")
        ' SaveItemRet is filled only when the parent query found an item. The parent's income
        ' account, and for the sales-and-purchase form also its expense account, are copied to the
        ' new child.
        If Not SaveItemRet Is Nothing Then
            With SaveItemRet
                ItemServiceRet = .ItemServiceRet
                If Not ItemServiceRet.ORSalesPurchase Is Nothing Then
                    'non qb-hardly any
                    If Not ItemServiceRet.ORSalesPurchase.SalesAndPurchase Is Nothing Then
                        ItemServiceAdd.ORSalesPurchase.SalesAndPurchase.ExpenseAccountRef.FullName.SetValue(ItemServiceRet.ORSalesPurchase.SalesAndPurchase.ExpenseAccountRef.FullName.GetValue)
                        ItemServiceAdd.ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName.SetValue(ItemServiceRet.ORSalesPurchase.SalesAndPurchase.IncomeAccountRef.FullName.GetValue)
                    ElseIf Not ItemServiceRet.ORSalesPurchase.SalesOrPurchase Is Nothing Then
                        'QuickBooks
                        CObj(ItemServiceAdd.ORSalesPurchase.SalesOrPurchase).IncomeAccountRef.FullName.SetValue(CObj(ItemServiceRet.ORSalesPurchase.SalesOrPurchase).IncomeAccountRef.FullName.GetValue)
                    End If
                End If

            End With
        End If
        ' DoItemCommonIIF fills the remaining fields from the row. If it fails, nothing is sent
        ' and the function returns False.
        If Not DoItemCommonIIF(ItemServiceAdd, pNdxAR, pFlds, c, "", pPrice, pCost, pDesc, pAccnt, pAccntCogs, pSaleOrPur, pOutReason) Then
            pOutReason = "Do Item Common IIF Failed " & pOutReason
        Else
            ' A pending stop request skips sending, resets the flag and sets retB to 2.
            If bStop Then
                bStop = False : retB = MsgBoxResult.Cancel
            Else
                ' The Do loop runs once unless Continue Do retries after AddListsFunctions
                ' succeeds.
                Do
                    ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
                    Response = ResponseMsgSetI.ResponseList.GetAt(0)
                    StatusCode = Response.StatusCode
                    StatusMessage = Response.StatusMessage
                    StatusSeverity = Response.StatusSeverity
                    Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & _
                        " row=" & InCntWorkingOn
                    ItemObj = Nothing
                    qbCommon.ItemType = vbNullString
                    ' Status 530 is counted as a success in the same way as 0.
                    If (StatusCode = 0) OrElse (StatusCode = 530) Then
                        TheCountsAR(4) = TheCountsAR(4) + 1
                        bAdded = True
                        ItemObj = Response.Detail
                        qbCommon.ItemType = 7
                        If ItemCollection Is Nothing Then
                            ItemCollection = New Collection
                        End If
                        ' The added item's detail is kept in ItemServiceCollection and logged as
                        ' "Added".
                        ItemCollection.Add(ORItemRet)
                        ItemServiceCollection.Add(ItemObj)
                        Call DoWriteLog("", "", "", "", "TRNS", "", ItemObj, "Added")
                    Else
                        fnDebug(Msg, 5, False, True, True)
                        fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString(), 5, False, True, True)
                        fnDebug("RequestXML " & RequestMsgSetI.ToXMLString(), 5, False, True, True)
                        retB = Response.StatusCode
                        ' Code 3100 is handled here only when the message says the name is already
                        ' in use or already exists; other 3100 messages fall through to the retry
                        ' logic.
                        If StatusCode = 3100 Then
                            If InStr(UCase(Msg), "ALREADY IN USE") > 0 OrElse _
                                InStr(Msg, "already exists") > 0 Then
                                If Response.StatusCode = 3100 Then
                                    If FormMain.chkAddAndReplaceLists.Checked Then
                                        ' Edit the record then write it
                                        If Not GetItemFromAR(ThisName, ItemObj, ThisItemNdx, False, True, True, pOutReason) Then
                                            Msg = "Item Service Add Sub IIF Item Not found in Item Table " & ThisName & vbCrLf & StatusCode & " " & StatusMessage
                                            pOutReason = pOutReason & Msg
                                            DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt - 1) & vbTab & vbTab & Msg, _
                                                "YES to continue, NO to terminate, Cancel to cancel operation", _
                                                MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                                            If retB = MsgBoxResult.Cancel Then
                                                My.Forms.frmMain.lblMsg.Text = "Operation Termainted (ISASIX12)"
                                            End If
                                            Exit Do
                                        End If
                                        EditSequence = ItemObj.EditSequence.GetValue
                                        ListID = ItemObj.listid.getvalue
                                        LongTransactionParentName = ItemObj.FullName.GetValue
                                        ItemType2 = ItemObj.Type.GetAsString
                                        GetItemOrirFromString2(ItemType2, RequestMsgSetI, Obj, "M")
                                        bAdded = ItemModSubIIF(Obj, pNdxAR, pFlds, ListID, EditSequence, c, "")
                                        Exit Do
                                    Else
                                        DoErrorsNoReturnCancelStop(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                                        ' When the user chooses to terminate, c is set to -33
                                        ' before leaving the loop.
                                        If retB = MsgBoxResult.Cancel Then c = -33 : Exit Do
                                    End If
                                End If
                                Exit Do
                            End If

                        End If
                        ' A local declared inside a loop body without an initializer keeps its
                        ' value across iterations in VB.NET. This allows at most 6 retries after
                        ' AddListsFunctions reports that it resolved the failure.
                        Dim RetryCnt As Short
                        RetryCnt = RetryCnt + 1
                        If RetryCnt < 7 Then
                            If AddListsFunctions(ItemServiceAdd, StatusMessage, StatusCode, "", "") Then Continue Do
                        End If
                        ' After retries run out, or if AddListsFunctions cannot help, the error is
                        ' shown. A retB of 2 is treated as terminate.
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
                        If retB = MsgBoxResult.Cancel Then
                            My.Forms.frmMain.lblMsg.Text = "Operation Terminated (ISASI11)"
                            c = -91
                        End If
                    End If
                    Exit Do
                Loop
            End If
        End If

' Normal exit: lowers the nesting level and returns whether the item was added or modified.
ItemServiceAddSubIIFExit:
        c = c - 1
        fnDebug("ItemService AddSub Exit " & bAdded & " " & pOutReason & " level=" & c, 5, False, True, True)
        Return bAdded
' The handler paths below do not pass the exit label. Unless they resume, they leave the function
' returning False and set c to a negative value instead of lowering it.
ItemServiceAddSubIIFError:
        Ern = Err.Number
        Erd = Err.Description
        ' This error number is resumed at the next statement, so it never aborts the add.
        If Err.Number = -2147220725 Then 'We can get an errors defining version
            Resume Next
        End If
        Msg = ModName & " err " & Ern & " " & Erd
        ' In testing mode, execution breaks into the debugger and retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        If Ern = -2147220477 Then
            Msg = "Something may be missing from the QuickBooks request or feature not turned on in QBO" & vbCrLf & Msg
        End If
        ' Negative numbers are COM errors, and their text is replaced by QBGetEnglishMsg.
        If Ern < 0 Then
            Msg = QBGetEnglishMsg("", 0, "", Ern, Erd, False, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, -8)
        End If
        If bInItemGroup Then
            CloseWmsg(Msg & vbCrLf & "In Item Grp")
        End If
        ' This error is reported with the row number and the response XML, if any, and then the
        ' function ends with c set to -199.
        If Ern = -2147220480 Then 'Name and Parent Name must be set
            Msg = "Unable to import Service Item due to missing information - ie account for" & ThisName & ", rec#" & InCnt & vbCrLf & Msg
            fnDebug(Msg, 5, False, True, True)
            If Not ResponseMsgSetI Is Nothing Then
                fnDebug(ResponseMsgSetI.ToXMLString(), 5, False, True, True)
            Else
                fnDebug("responseMsgSetI is nothing", 5, False, True, True)
            End If
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            c = -199 : Exit Function
        End If
        ' Error 438, an unsupported property or method on a late-bound object, is only logged, and
        ' execution continues with the next statement.
        If Ern = 438 Then
            fnDebug(Msg, 5, False, True, True)
            Resume Next
        End If


        ' All other errors are reported as a failed add with c set to -99.
        Msg = "Unable to add the Service Item due to an error" & vbCrLf & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        c = -99
        If MyTesting Then
            Stop
            Resume
        End If

    End Function

End Module
