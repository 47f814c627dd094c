Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC13

Partial Module qbCommon

#Region "SalesRep"
    Function SalesRepAddSub( _
        ByVal pInit As String, _
        Optional ByVal pName As String = "", _
        Optional ByVal pListID As String = "", _
        Optional ByVal pType As Object = Nothing, _
        Optional ByRef pOutListID As String = "", _
        Optional ByRef pOutEditSequence As String = "", _
        Optional ByVal pAddEntity As Boolean = True, _
        Optional ByVal pAddEntityAs As String = "O", _
        Optional ByRef pOutReason As String = ""
    ) As Boolean
        Dim RetVal As Boolean
        Dim ExtraLookup As String = ""
        On Error GoTo vbErrHandler

        pOutReason = ""

        ' A supplied list ID is carried as the lookup key for the name search, any name add and
        ' the rep's entity reference.
        If pListID <> "" Then ExtraLookup = pListID
        Dim entity As String = ""
        GetFldTrnsNdxIfThere(entity, pgmfREP, False, False, True)
        ' A value found by GetFldTrnsNdxIfThere takes precedence, so pName is used only when that
        ' lookup leaves entity empty.
        If entity = "" Then entity = pName
        ' The name check is skipped only when both a list ID and a type are given.
        If pListID = "" OrElse pType Is Nothing Then
            ' A successful query means the name already exists, so that branch does nothing and
            ' goes straight on to the rep add.
            If EntityQuerySub(entity, pListID, "", Nothing, V, "", -1, "", _
                              ExtraLookup, False, True, "", Nothing, _
                              pOutReason _
            ) Then

            ElseIf pAddEntity AndAlso pAddEntityAs <> "" Then
                ' Only the first letter is tested, so "O", "Other" and "OTHER" all choose an
                ' other-name add.
                If pAddEntityAs.StartsWith("O") Then
                    If Not OtherNameAddSub(entity, Nothing, Nothing, "", "", "", "", "", "", "", _
                                           "", "", "", "", "", ExtraLookup, "", _
                                           pOutReason _
                                ) Then
                        ' In this branch a failure only adds to pOutReason, and the rep add is
                        ' still attempted.
                        pOutReason &= "Unable to add as other name "
                    End If
                ElseIf pAddEntityAs.StartsWith("V") Then
                    If Not VendorAddSub(entity, ExtraLookup, "", pOutReason) Then
                        pOutReason &= "Unable to add as Vendor "
                        DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & entity & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        ' After a vendor add fails, the rep is not added and RetVal stays False.
                        GoTo NormalExit
                    End If
                ElseIf pAddEntityAs.StartsWith("E") Then
                    If Not EmployeeAddSub(entity, Nothing, Nothing, "", "", "", "", "", "", "", "", ExtraLookup, "", pOutReason) Then
                        pOutReason &= "Unable to add as Vendor "
                        DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & entity & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        GoTo NormalExit
                    End If
                End If
            End If
        End If
        RequestMsgSetA.ClearRequests()
        ' roeStop makes QuickBooks stop at the first failing request in the set.
        RequestMsgSetA.Attributes.OnError = ENRqOnError.roeStop
        SalesRepAdd = RequestMsgSetA.AppendSalesRepAddRq
        QBSetVal(SalesRepAdd.Initial, pInit, False, False, False, "", False, False, "")
        QBSetVal(SalesRepAdd.SalesRepEntityRef.ListID, ExtraLookup, False, False, False, "", False, False, "")
        QBSetVal(SalesRepAdd.SalesRepEntityRef.FullName, entity, False, False, False, "", False, False, "")
        RetVal = qbDoRequest("Sales Rep Add ", False, RequestMsgSetA, responseMsgSetA, False, True, Nothing, False, False, False, pOutListID, "", pOutEditSequence, True, "", pOutReason)
        If RetVal Then
            ' Response.Detail is cast to a sales-rep record for the log, so it is read only after
            ' a successful request.
            SalesRepRet = Response.Detail
            DoWriteLog(pInit, "", "", "", "SalesRep", pOutListID, SalesRepRet, "Added")
        End If

NormalExit:
        fnDebug("QuickBooks Sales Rep Add Sub Exit " & CStr(RetVal) & " " & pOutReason & " Init=" & pInit & " Name=" & pName & " add as=" & pAddEntityAs, 5, False, True, True)
        ' The shared set is cleared again so that the next caller does not send this request a
        ' second time.
        RequestMsgSetA.ClearRequests()
        SalesRepAddSub = RetVal
        Exit Function
vbErrHandler:
        Ern = Err.Number : Erd = Err.Description() : Msg = "QuickBooks Sales Rep Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            ' In testing, Stop breaks into the debugger and Resume retries the statement that
            ' failed.
            Stop : Resume
        End If
        pOutReason = Msg : DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' Control returns through NormalExit, so the function returns whatever RetVal held when
        ' the error occurred.
        Resume NormalExit
    End Function 'SalesRepAddSub

#End Region 'SalesRep

End Module
