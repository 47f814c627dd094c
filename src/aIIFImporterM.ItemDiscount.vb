Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports IIFImporter2.qbCommon
Partial Module aIIFImporterM
    ''' <summary>
    ''' Recursion depth counter: raised on entry and lowered before the add
    ''' function returns, so it persists across the nested calls.
    ''' </summary>
    Private l As Short


    ''' <summary>
    ''' Returns True when the item was added or an existing one was modified. Returns False on a
    ''' blank name or a rejected request.
    ''' </summary>
    Function ItemDiscountAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object, Optional ByRef pName As Object = "", Optional ByRef pParent As Object = "", Optional ByRef pp As Object = "", Optional ByRef pDesc As Object = "", Optional ByRef pPrice As Object = "", Optional ByRef pAccnt As Object = "") As Boolean
        Dim s As String
        Dim FullName As String
        Dim ParentName As String
        Dim rData As String
        Dim itmFlds() As String
        Dim Fld As String
        Dim sType As String
        Dim bRequestFailed As Boolean
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim bAddedIt As Boolean
        bAddedIt = False
        ModName = "Item Discount add sub iif"
        QBOpen()
        With frmMain
            ParentName = ""

            ' The name comes from the row's name column; a non-empty pName replaces it, which is
            ' how the recursive parent call supplies its own name.
            CommonM.GetIfThere(rData, pNdxAR, pgmFName, Flds, False, 0)
            If Len(s) = 0 Then s = Trim(rData)
            If Len(pName) > 0 Then rData = Trim(pName)

            FullName = rData
            itmFlds = Split(FullName, ":")
            ' Split of an empty name yields a single empty element, so an empty name is checked
            ' as well and the row is reported as blank.
            iFlds = UBound(itmFlds)
            If iFlds < 0 Or Len(FullName) = 0 Then
                Msg = "Blank row # " & InCnt
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                Exit Function
            End If

            ' The last colon segment is the item's own name: "Disc:Sub:Item" gives "Item".
            Fld = itmFlds(iFlds)
            l = l + 1
            If .chkAddParents.Checked Then
                If iFlds > 0 Then
                    ' Scans back for the last colon. For "Disc:Sub:Item" j ends at 9, so
                    ' ParentName = Left(FullName, 8) = "Disc:Sub".
                    For j = Len(FullName) To 1 Step -1
                        If Mid(FullName, j, 1) = ":" Then
                            Exit For
                        End If
                    Next
                    itmFlds = Split(FullName, ":")
                    k = UBound(itmFlds)
                    ParentName = Left(FullName, j - 1)

                    ' is he top of tree
                    If qbCommon.ItemQuerySub(ParentName) = False Then
                        ' When the parent path does not exist yet, it is created first by a
                        ' recursive call, so the child's ParentRef can resolve. Each level repeats
                        ' this for its own parent.
                        ItemDiscountAddSubIIF(pNdxAR, pFlds, ParentName, "", pDesc, pPrice, pAccnt, "")
                        rData = Trim(itmFlds(k))
                        j = j
                    End If
                ElseIf iFlds = 0 Then
                    ParentName = ""
                    rData = Trim(itmFlds(iFlds))

                End If
            End If

            ' Whatever the parent handling did, the add request uses the last name segment, with
            ' ParentName giving the path.
            rData = Fld
            qbCommon.RequestMsgSetI.ClearRequests()
            ' The shared request set is cleared so no request from an earlier call is sent again;
            ' roeStop halts processing at the first failed request.
            qbCommon.RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
            On Error GoTo L0

            ItemDiscountAdd = RequestMsgSetI.AppendItemDiscountAddRq

            'Class
            'Name
            'ParentRef
            'NumTags
            'IsRequiredForStorage
            ' ListDeleted

            QBSetVal(ItemDiscountAdd.Name, rData)
            QBSetVal(ItemDiscountAdd.ParentRef.FullName, ParentName)

            If DoingQBOE Then

            Else
                ' IsActive is set only when not running against the online edition.
                ItemDiscountAdd.IsActive.SetValue(True)
            End If

            QBSetVal(ItemDiscountAdd.ItemDesc, pFlds(pNdxAR(fDESC)))

            QBSetVal(ItemDiscountAdd.AccountRef.FullName, pFlds(pNdxAR(pgmFAccnt)))

            If Not DoingQBOE Then
                If qbMaj >= 12 Then
                    ' Class is sent only for desktop and only when qbMaj is 12 or more.
                    QBSetValFlds(ItemDiscountAdd.ClassRef.FullName, pNdxAR(CommonHeaderM.fClass))
                End If
            End If

            ' Only the outermost call (depth 1) sets a rate; parents created by recursion run at
            ' depth 2 or more and get none.
            If l = 1 Then
                GetIfThere(FullName, pNdxAR, pgmfPRICE, pFlds, False, 0)
                ' A price containing % becomes a percentage, otherwise an amount. Math.Abs drops
                ' the sign in both cases, so "-10%" is sent as 10 percent. An empty amount sets no
                ' rate.
                If InStr(FullName, "%") > 0 Then
                    FullName = FixAmt(FullName, False, True, True)
                    QBSetVal(ItemDiscountAdd.ORDiscountRate.DiscountRatePercent, Math.Abs(CDbl(Replace(FullName, "%", ""))))
                Else
                    FullName = FixAmt(FullName, False, True, True)
                    If FullName <> "" Then
                        ItemDiscountAdd.ORDiscountRate.DiscountRate.SetValue(Math.Abs(CDbl(FullName)))
                    End If

                End If
            End If

            bRequestFailed = False
            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)

            On Error GoTo 0
            ' got response
            Response = ResponseMsgSetI.ResponseList.GetAt(0)
            ItemObj = Nothing
            ItemType = ""
            Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf

            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage

            ' Status 530 is treated like 0: the returned item is recorded in both item
            ' collections.
            If Response.StatusCode = 0 Or StatusCode = 530 Then
                bAddedIt = True
                ItemObj = Response.Detail
                ItemType = ENORItemRet.orirItemDiscountRet
                ItemCollection.Add(ItemObj, , , )

                ItemDiscountCollection.Add(ItemObj, , , )

            Else
                fnDebug(Msg, 5, False, True, True)
                fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString, 5, False, True, True)
                fnDebug("RequestXML " & RequestMsgSetI.ToXMLString, 5, False, True, True)

                retB = Response.StatusCode

                ' Only a 3100 "already in use" failure can fall through to an update; other
                ' failures are just logged.
                If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then
                    If Response.StatusCode = 3100 Then
                        s = "???"
                        ' The Name you have specified is already being used by another Item or List. 
                        ' :This Software:,First Item The name "z| is already being used by another Item or List.
                        j = InStr(Msg, "The name ")
                        If j > 0 Then
                            j = j + Len("The name ")
                            k = InStr(j, Msg, Chr(34))
                            If k > 0 Then
                                m = InStr(k + 1, Msg, Chr(34))
                                If m > 0 Then
                                    s = Trim(Mid(Msg, k + 1, m - k - 1))
                                End If
                            End If
                        End If
                        ' use existing 
                        If .chkAddAndReplaceLists.Checked Then
                            ' A failed lookup sets l to -111 and exits, skipping the decrement at
                            ' the end.
                            If Not qbCommon.GetItemFromAR(s, ItemObj, ThisItemNdx) Then
                                Msg = ModName & " Item Not found " & s
                                DoErrorsNoReturn(Msg, "CRITICAL" & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                                retB = MsgBoxResult.Cancel
                                l = -111
                                Exit Function
                            End If

                            ' The existing item's EditSequence is required by the modify request
                            ' so the change applies to its current revision.
                            EditSequence = ItemObj.EditSequence.GetValue
                            FullName = ItemObj.FullName.GetValue
                            sType = ItemObj.Type.GetAsString
                            GetItemOrirFromString2(sType, RequestMsgSetI, Obj, "M")
                            If ItemDiscountModSubIIF(pNdxAR,
                                          pFlds,
                                          ListID,
                                          EditSequence) Then
                                bAddedIt = True
                            End If
                        Else
                            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        End If
                    End If
                End If
            End If
            ' Undoes the increment on entry, so the caller's level sees its own depth again.
            l = l - 1
            ItemDiscountAddSubIIF = bAddedIt
        End With

        Exit Function
L0:
        Dim Ern, Erd
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Discount add sub iif" & " Err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)

        ' These two error numbers are passed over with Resume Next. Any other error shows a
        ' message box and calls CloseEnd. In MyTesting mode it breaks into the debugger and
        ' retries the failing line instead.
        If Ern = -2147220725 Or Ern = 1030 Then Resume Next
        On Error GoTo 0


        MsgBox(Msg, vbCritical, "IIFImporter2")

        If MyTesting Then
            Debugger.Break()
            Resume
        End If

        CloseEnd()
        Return ItemDiscountAddSubIIF
    End Function
    ''' <summary>
    ''' Overwrites name, description, account and rate of the item identified by pListID and
    ''' pEditSequence. Returns True when qbDoRequest reports success.
    ''' </summary>
    Function ItemDiscountModSubIIF(ByRef pNdxAR() As Short,
                          ByRef pFlds As Object,
                               ByRef pListID As Object,
                                 ByRef pEditSequence As Object) As Boolean
        Dim s As String
        Dim i As Integer
        Dim fld As Object
        Dim retval As Boolean
        retval = False
        fld = False
        Call QBOpen()

        qbCommon.RequestMsgSetI.ClearRequests()
        qbCommon.RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop
        On Error GoTo L0

        ItemDiscountMod = qbCommon.RequestMsgSetI.AppendItemDiscountModRq

        qbCommon.ItemParentName = ""
        qbCommon.ItemName = pFlds(sNdxAR(pgmFName))
        ' Scanning starts at Len-1, so a trailing colon is ignored. When no colon is found the
        ' loop finishes with i = 0 and the whole value stays the name. For "A:B", i = 2 gives
        ' parent "A" and name "B".
        For i = Len(qbCommon.ItemName) - 1 To 1 Step -1
            If Mid(qbCommon.ItemName, i, 1) = ":" Then
                Exit For
            End If
        Next i
        If i > 0 Then
            qbCommon.ItemParentName = Left(qbCommon.ItemName, i - 1)
            qbCommon.ItemName = Mid(qbCommon.ItemName, i + 1)
        End If

        qbCommon.ItemDiscountMod.ListID.SetValue(pListID)
        qbCommon.ItemDiscountMod.EditSequence.SetValue(pEditSequence)
        qbCommon.ItemDiscountMod.Name.SetValue(qbCommon.ItemName)

        If DoingQBOE Then

        Else
            ItemDiscountMod.IsActive.SetValue(True)
        End If



        'Class
        'Name
        'ParentRef

        'NumTags
        'IsRequiredForStorage
        'ListDeleted

        QBSetVal(qbCommon.ItemDiscountMod.ItemDesc, pFlds(pNdxAR(fDESC)))

        QBSetVal(qbCommon.ItemDiscountMod.AccountRef.FullName, pFlds(pNdxAR(pgmFAccnt)))

        ' Unlike the add path, the rate is written at any depth, as a percentage when % is present,
        ' and as the absolute amount otherwise. An empty amount sets no rate.
        GetIfThere(s, pNdxAR, pgmfPRICE, pFlds, False, 0)
        If InStr(s, "%") > 0 Then
            s = FixAmt(s, False, True, True)
            QBSetVal(ItemDiscountMod.ORDiscountRate.DiscountRatePercent, Math.Abs(CDbl(Replace(s, "%", ""))))
        Else
            s = FixAmt(s, False, True, True)
            If s <> "" Then
                QBSetVal(ItemDiscountMod.ORDiscountRate.DiscountRate, Math.Abs(CDbl(s)))
            End If
        End If
        If qbDoRequest("Item Discount Mod Sub IIF", False, qbCommon.RequestMsgSetI, qbCommon.ResponseMsgSetI, False, True) Then fld = True

        ' fld starts False and becomes True only on a successful request.
        retval = CBool(fld)
        Return retval

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Account Mod sub iif" & " Err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)

        ' The same two error numbers are skipped here as in the add function; any other error ends
        ' through CloseEnd.
        If Ern = -2147220725 Or Ern = 1030 Then Resume Next
        On Error GoTo 0


        MsgBox(Msg, vbCritical, "IIFImporter2")

        If MyTesting Then
            Debugger.Break()
            Resume
        End If

        CloseEnd()
        Return retval
    End Function
End Module
