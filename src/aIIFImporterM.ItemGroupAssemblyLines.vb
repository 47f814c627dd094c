Imports Interop.QBFC13

Partial Module aIIFImporterM
#Region "ItmImp"

#Region "ItemG"

    ''' <summary>
    ''' Starts a new request set that holds one ItemGroupAdd, filled from the row's name,
    ''' description and to-print fields. Nothing is sent here: ItemGroupLineAddSubIIF appends lines
    ''' to qbCommon.ItemGroupAdd afterwards, and DoEndGrp sends the whole set.
    ''' </summary>
    Public Function ItemGroupAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String,
            Optional ByRef pName As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "",
            Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpense As String = "", Optional ByRef pOutReason As String = "") As Boolean
        fnDebug("Item Non Inventory Add Sub IIF entered", 5, False, True, True)
        retB = 0 '20121016
        pOutReason = ""
        OSCommon.ModName = "Item Non Inventory Add Sub IIF"

        ' The session is opened before On Error GoTo L1 is armed, so a failure in QBOpen is not
        ' caught by this function's handler and goes to the caller.
        qbCommon.QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        retB = MsgBoxResult.Yes
        On Error GoTo L1

        Dim tempName As Object
        Dim tempDesc As Object
        Dim tempCur As Object
        Dim nRet As Object
        tempName = Trim(pName)
        tempDesc = Trim(pDesc)
        If Len(tempDesc) = 0 Then
            tempDesc = Replace(tempName, ":", " - ")
        End If

        ' Reads the row's name field into mName. ItemGrpName is copied from it before any trimming
        ' or splitting.
        GetIfThere(mName, pNdxAR, pgmFName, pFlds, False, 0, False, True, True, True, True)

        ItemGrpName = mName
        bInItemGroup = True
        If Len(tempCur) = 0 Then
            tempCur = Trim(mName)
        End If

        ' A non-empty pName replaces the row value for the split below, but ItemGrpName keeps the
        ' row value.
        If Len(pName) > 0 Then
            mName = Trim(pName)
        End If
        Dim terms As String
        Dim termsAR() As String
        Dim termsMastARI As String

        terms = mName
        ' A full name such as "Kits:Small:Red" splits into three segments, so iFlds is 2 and only
        ' the leaf "Red" is kept in mName.
        termsAR = Split(terms, ":")
        iFlds = UBound(termsAR)
        ' If the split yields no elements or the name is empty, the row is reported as blank and the
        ' function returns False without building any request.
        If iFlds < 0 OrElse Len(Trim(terms)) = 0 Then
            Msg = "Blank row # " & CStr(InCnt)
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & CStr(InCnt) & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Return False
        End If
        termsMastARI = termsAR(iFlds)
        mName = termsMastARI

        ' Clearing drops anything queued by earlier rows, so each group starts its own request
        ' set. With roeStop, processing of the set halts at the first failing request.
        qbCommon.RequestMsgSetI.ClearRequests()
        qbCommon.RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop

        ' The request is kept in qbCommon.ItemGroupAdd so later line calls can append to it. Its
        ' Name comes straight from the row field, not from the trimmed leaf in mName.
        qbCommon.ItemGroupAdd = qbCommon.RequestMsgSetI.AppendItemGroupAddRq()
        qbCommon.QBSetValFlds(qbCommon.ItemGroupAdd.Name, pNdxAR(pgmFName), False, pFlds, False, False, False)
        qbCommon.QBSetValFlds(qbCommon.ItemGroupAdd.ItemDesc, pNdxAR(fDESC), False, pFlds, False, False, False)

        Dim toPrint As String = ""
        ' terms is reused here to hold the to-print field, which overwrites the full name it held
        ' before.
        GetIfThere(terms, pNdxAR, pgmFToPrint, pFlds, True, -1, False, True, True, True, True)
        If terms = "N" Then
            toPrint = False
        End If
        qbCommon.QBSetVal(qbCommon.ItemGroupAdd.IsPrintItemsInGroup, toPrint, False, False, False, "", False, False, "")

        nRet = True
L0:
        fnDebug("Item Group Add Sub IIF exit " & nRet & " " & pOutReason & " item=" & pName, 5, False, True, True)
        Return nRet
' When MyTesting is set, the handler breaks into the debugger and retries the failing line.
' Otherwise one error number resumes at the next statement, a missing-information error is logged
' with the current response XML and offered to the user, and any other error is reported as
' critical. Both reported paths leave through L0 with nRet never set, so the function returns
' False.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Group Add Sub IIF err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        If Err.Number = -2147220725 Then
            Resume Next
        End If
        If Ern = -2147220480 Then
            Msg = "Unable to import record due to missing information - ie account" & vbCrLf & Msg
            fnDebug(Msg, 5, False, True, True)
            Dim ResponseStr As String
            ResponseStr = qbCommon.ResponseMsgSetI.ToXMLString
            fnDebug(ResponseStr, 5, False, True, True)
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Resume L0
        End If

        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume L0
    End Function

    ''' <summary>
    ''' Appends one line, made of the item full name and quantity from the row, to the ItemGroupAdd
    ''' started by ItemGroupAddSubIIF. It must therefore run after that call and before DoEndGrp.
    ''' There is no error handler, so any failure here goes straight to the caller.
    ''' </summary>
    Public Function ItemGroupLineAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String,
                    Optional ByRef pName As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "",
                    Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpense As String = "", Optional ByRef pOutReason As String = "") As Boolean

        retB = 0
        pOutReason = ""
        Dim nRet As Boolean

        Dim itemGrpLine As IItemGroupLine

        itemGrpLine = qbCommon.ItemGroupAdd.ItemGroupLineList.Append()

        qbCommon.QBSetValFlds(itemGrpLine.ItemRef.FullName, pNdxAR(pgmFName), False, pFlds, False, False, False) '20100330
        qbCommon.QBSetValFlds(itemGrpLine.Quantity, pNdxAR(pgmfQNTY), False, pFlds, False, False, False)
        nRet = True
        fnDebug("Item Group Line Add Sub IIF Exit " & nRet & " " & pOutReason, 5, False, True, True)
        Return nRet
    End Function

    ''' <summary>
    ''' Appends one component line to qbCommon.ItemInventoryAssemblyAdd, which must already hold an
    ''' assembly add request. The line takes the row's item full name and quantity.
    ''' </summary>
    Public Function ItemAssemblyLineAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String,
            Optional ByRef pName As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "",
            Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpense As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1
        retB = 0
        pOutReason = ""
        Dim nRet As Boolean
        Dim assmeblyLineI As IItemInventoryAssemblyLine

        assmeblyLineI = qbCommon.ItemInventoryAssemblyAdd.ItemInventoryAssemblyLineList.Append()
        qbCommon.QBSetValFlds(assmeblyLineI.ItemInventoryRef.FullName, pNdxAR(pgmFName), False, pFlds, False, False, False) '20100330
        qbCommon.QBSetValFlds(assmeblyLineI.ItemInventoryRef.FullName, pNdxAR(pgmFName), False, pFlds, False, False, False) '20100330
        qbCommon.QBSetValFlds(assmeblyLineI.Quantity, pNdxAR(pgmfQNTY), False, pFlds, False, False, False)
        nRet = True
L0:
        fnDebug("Item Assembly Line Add Sub IIF Exit " & nRet & " " & pOutReason, 5, False, True, True)
        Return nRet
' In test mode the handler stops and returns False. Otherwise the message is copied to pOutReason,
' the user is asked whether to continue, and L0 returns nRet, which is still False.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Assembly Line Add Sub IIF  Err=" & CStr(Ern) & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        If Err.Number = -2147220725 Then Resume Next
        If MyTesting Then
            Stop
            Return False
        End If
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume L0
    End Function
    ''' <summary>
    ''' Appends a component line to the assembly modify request held in
    ''' qbCommon.ItemInventoryAssemblyMod. It uses the same field mapping as the add version.
    ''' </summary>
    Public Function ItemAssemblyLineModSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String,
            Optional ByRef pName As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "",
            Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpense As String = "",
            Optional pClearInGroupStr As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1
        retB = 0
        pOutReason = ""
        Dim nRet As Boolean
        Dim assmeblyLineI As IItemInventoryAssemblyLine
        assmeblyLineI = qbCommon.ItemInventoryAssemblyMod.ORItemInventoryAssemblyLine.ItemInventoryAssemblyLineList.Append()
        ' ClearItemsInGroup is set again from pClearInGroupStr on every line appended, not only on
        ' the first.
        qbCommon.QBSetVal(qbCommon.ItemInventoryAssemblyMod.ORItemInventoryAssemblyLine.ClearItemsInGroup, pClearInGroupStr, False, False, False, "", False, False, "")
        qbCommon.QBSetValFlds(assmeblyLineI.ItemInventoryRef.FullName, pNdxAR(pgmFName), False, pFlds, False, False, False)
        qbCommon.QBSetValFlds(assmeblyLineI.Quantity, pNdxAR(pgmfQNTY), False, pFlds, False, False, False)
        nRet = True
L0:
        fnDebug("Item Assembly Line Mod Sub IIF Exit " & nRet & " " & pOutReason, 5, False, True, True)
        Return nRet
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Assembly Line Add Sub IIF  Err=" & CStr(Ern) & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        If Err.Number = -2147220725 Then Resume Next
        If MyTesting Then
            Stop
            Resume
            Return False
        End If
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume L0
    End Function

    ''' <summary>
    ''' Sends the queued request set and reads only the first response. It returns True only when
    ''' that status code is 0 or 530. In that case the returned item is added to both item
    ''' collections and TheCountsAR(4) goes up by one. Other codes are logged with the request and
    ''' response XML.
    ''' </summary>
    Public Function DoEndGrp(ByRef pNdxAR() As Short, ByRef pFlds As Object) As Boolean
        DoEndGrp = False
        Dim retb1 As Object = False
        On Error GoTo L1
        With frmMain
            ' A request set whose XML length is at most qbCommon.MinReqSize counts as empty.
            ' Nothing is sent, and the function returns False.
            If Len(qbCommon.RequestMsgSetI.ToXMLString) <= qbCommon.MinReqSize Then Return DoEndGrp
            qbCommon.ResponseMsgSetI = qbCommon.QBSessionManager.DoRequests(qbCommon.RequestMsgSetI)
            qbCommon.Response = qbCommon.ResponseMsgSetI.ResponseList.GetAt(0)

            ' Cleared before the status check, so a failed response leaves no item from an earlier
            ' group in ItemObj.
            qbCommon.ItemObj = Nothing : qbCommon.ItemType = "" '20101122

            Msg = "Status: Code = " & qbCommon.Response.StatusCode & ", Message = " & qbCommon.Response.StatusMessage _
                & ", Severity = " & qbCommon.Response.StatusSeverity & vbCrLf & "rec=" & InCnt
            If qbCommon.Response.StatusCode = 0 Or qbCommon.Response.StatusCode = 530 Then
                TheCountsAR(4) += 1
                retb1 = True
                qbCommon.ItemObj = qbCommon.Response.Detail : qbCommon.ItemType = 11 'added 20110517
                qbCommon.ItemCollection.Add(qbCommon.ItemObj) : qbCommon.ItemGroupCollection.Add(qbCommon.ItemObj) '20101122 add to qbCommon.ItemCollection Added 20110517
            Else
                fnDebug(Msg, 5, False, True, True)
                Dim ResponseStr As String
                ResponseStr = "ResponseXML " & qbCommon.ResponseMsgSetI.ToXMLString
                fnDebug(ResponseStr, 5, False, True, True)
                Dim ReqXMLStr As String
                ReqXMLStr = "RequestXML " & qbCommon.RequestMsgSetI.ToXMLString
                fnDebug(ReqXMLStr, 5, False, True, True)
                ' The failing status code is left in retB.
                retB = qbCommon.Response.StatusCode
                ' A status message containing "ALREADY IN USE" is only logged, not shown to the
                ' user. Every other failure asks the user whether to continue.
                If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then
                    If qbCommon.Response.StatusCode = 3100 Then
                    End If
                Else
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                End If
            End If
        End With
L0:
        fnDebug("Do End Grp Exit ", 5, False, True, True)
        Return retb1
' Error 43 and one other number resume at the next statement. A missing-information error is
' logged with the response XML, offered to the user, and returns retb1 through L0. Any other error
' offers continue, terminate or cancel, writes a cancel notice to frmMain.lblMsg when retB is 2,
' and then ends with DoEndGrp still False.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do End Grp err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            Stop
            Return DoEndGrp
            Resume
        End If
        If Err.Number = -2147220725 Or Ern = 43 Then Resume Next
        If Ern = -2147220480 Then
            Msg = "Unable to import record due to missing information - ie account" & vbCrLf & Msg
            fnDebug(Msg, 5, False, True, True)
            Dim ResponseStr As String
            ResponseStr = qbCommon.ResponseMsgSetI.ToXMLString
            fnDebug(ResponseStr, 5, False, True, True)
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Resume L0
        End If
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        If retB = MsgBoxResult.Cancel Then 'MsgBoxResult.Cancel=2 , MsgBoxResult.No) = 7  MsgBoxResult.Yes = 6
            frmMain.lblMsg.Text = "Canceled (ab48475) " & Msg
        End If
    End Function
#End Region

#End Region 'ItmImp
End Module
