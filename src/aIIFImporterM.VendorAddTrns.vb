Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports EDI.Constant
Imports Interop.QBFC13

Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True when QuickBooks accepts the add, or from the error handler when the user
    ''' answers YES. pOutReason receives the reason for a blank row or an error.
    ''' </summary>
    Public Function VendorAddSubIIFTrns(ByRef pNdxAR() As Short, Optional ByVal pName As String = "", Optional ByVal pParent As String = "", Optional ByVal pDoMod As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim pAccount As String
        ModName = "Vendor Add Sub IIF Trns"
        On Error GoTo Err_Renamed
        fnDebug("Vendor Add Sub IIF Trns Entered Name=" & pName & " Parent=" & pParent, 5, False, True, True)
        ' The session is opened before any request is built or sent.
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' retB is cleared first because the dialogs below are followed by a check of retB = 2,
        ' meaning cancel.
        retB = 0
        pOutReason = ""
        GetIfThere(mName, pNdxAR, pgmFName, TrnsFlds, False, 0, False, True, True, True, True)

        If Len(pAccount) = 0 Then pAccount = Trim(mName)

        If Len(pName) > 0 Then mName = Trim(pName)
        '
        Dim tmp As String
        Dim s() As String
        Dim i As Integer
        tmp = mName

        ' iFlds is the highest index of the split, so "A:B" gives 1, and a negative value is
        ' treated as a blank row.
        s = Split(tmp, ":") 'Vendor Names can have :
        iFlds = UBound(s)
        For i = 0 To iFlds
            s(i) = Trim(s(i))
        Next
        If 0 > iFlds Then
            Msg = "Blank row # " & InCnt
            pOutReason = Msg
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            GoTo ExitRtn
        End If
        ' A name with colons is only logged. The whole name is still sent as one vendor name.
        If 0 < iFlds Then
            fnDebug("Vendor Add Sub IIF Trans Vendor names contains colons " & pName, 5, False, True, True)
        End If

        '

        RequestMsgSetV.ClearRequests()
        ' With roeStop, QuickBooks stops processing the message set at the first failing request.
        RequestMsgSetV.Attributes.OnError = ENRqOnError.roeStop
        On Error GoTo Err_Renamed
        'Add the request to the RequestMsgSet
        VendorAdd = RequestMsgSetV.AppendVendorAddRq

        QBSetVal(VendorAdd.Name, mName, False, False, False, "", False, False, "")

        ' When the shared field filling returns False, the request is never sent and the function
        ' returns False.
        If Not DoVendorAddModCommonIIF(VendorAdd, pNdxAR, mName, TrnsFlds, pOutReason) Then GoTo ExitRtn


        ' ListID is cleared so that after a plain add, the block at WhereTo takes it from the
        ' returned vendor.
        ListID = ""
        ResponseMsgSetV = QBSessionManager.DoRequests(RequestMsgSetV)
        Response = ResponseMsgSetV.ResponseList.GetAt(0)
        Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbNewLine
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage

        VendorRet = Response.Detail
        ' Codes 0 and 1 count as success, and so does 530. For example, 3100 goes to the failure
        ' branch.
        If Response.StatusCode > 1 And StatusCode <> 530 Then
            fnDebug(Msg, 5, False, True, True)
            fnDebug("ResponseXML " & ResponseMsgSetV.ToXMLString(), 5, False, True, True)
            fnDebug("RequestXML " & RequestMsgSetV.ToXMLString(), 5, False, True, True)

            '3100=Name duplicates a Name in this list.

            retB = MsgBoxResult.Yes
            ' Duplicates are handled only for code 3100, with the replace option checked and
            ' "ALREADY IN" in the message. UCase makes that text match case-insensitive.
            If StatusCode = 3100 AndAlso FormMain.chkAddAndReplaceLists.Checked AndAlso InStr(UCase(StatusMessage), "ALREADY IN") > 0 Then
                'Does the name exists with another type
                mName = VendorAdd.Name.GetValue
                Dim q As String
                Dim entRetType As ENOREntityRet
                ' EntityQuerySub returns the entity's type name in q. The "Ret" suffix is cut off,
                ' so "CustomerRet" shows as "Customer". Any entRetType other than 3 is reported as
                ' a name clash.
                If EntityQuerySub(mName, "", "", Nothing, Nothing, q, entRetType, "", "", False, True, "", Nothing, "") Then
                    If q.EndsWith("Ret") Then q = Left(q, q.Length - 3)
                    If entRetType <> 3 Then
                        Msg = "Name (" & mName & ") already is defined as a " & q & " cannot add nor use it on a transaction "
                        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                        If retB = MsgBoxResult.Cancel Then
                            frmMain.lblMsg.Text = "Canceled (CASI02952B)"
                            GoTo ExitRtn
                        End If
                        ' SkipSPLs is set and the function returns False without adding the
                        ' vendor.
                        SkipSPLs = True
                        GoTo ExitRtn
                    End If
                End If
                ' When pDoMod is True, the existing vendor is changed through VendorModSubIIF. It
                ' needs the ListID and EditSequence, which QuickBooks mod requests use to detect
                ' concurrent edits.
                If pDoMod = True Then
                    If Not VendorQuerySub(tmp, "", "", ENActiveStatus.asAll, Nothing, Nothing, "", "", "", "", "") Then
                        Msg = "Vendor add sub iif Query not found (Trans) rec=" & InCnt & " cust=" & tmp
                        fnDebug(Msg, 5, False, True, True)
                        fnDebug(RequestMsgSetV.ToXMLString, 5, False, True, True)
                        fnDebug(ResponseMsgSetV.ToXMLString, 5, False, True, True)
                        GoTo ExitRtn
                    End If
                    ListID = VendorRet.ListID.GetValue
                    EditSequence = VendorRet.EditSequence.GetValue
                    VendorRetList = Response.Detail
                    VendorRet = VendorRetList.GetAt(0)
                    If Not VendorModSubIIF(pNdxAR, ListID, EditSequence, "") Then
                        GoTo ExitRtn
                    End If
                    ListID = VendorRet.ListID.GetValue
                    EditSequence = VendorRet.EditSequence.GetValue
                End If
            Else
                ' Other failures are reported with the vendor name from the row's field prefixed
                ' to the status text.
                Msg = "Vendor " & Flds(pNdxAR(pgmFName)) & " " & Msg
                DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Flds(pNdxAR(pgmFName)) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                ' A retB of 2 means the user aborted, so bStop stops the whole import.
                If retB = MsgBoxResult.Cancel Then
                    bStop = True
                    frmMain.lblMsg.Text = "Import Aborted (CASIT3050)"
                End If
                GoTo ExitRtn

            End If
            GoTo ExitRtn
        Else
            ' WhereAT marks the collection step for the error handler.
            VendorAddSubIIFTrns = True

            WhereAT = "Vendor Collection"
            VendorRet = Response.Detail
            ' Any error while adding to VendorCollection is ignored here.
            On Error Resume Next
            VendorCollection.Add(VendorRet)
            On Error GoTo Err_Renamed
        End If
WhereTo:
        WhereAT = "After Vendor Collection"
        If Len(ListID) = 0 Then
            ListID = VendorRet.ListID.GetValue
            EditSequence = VendorRet.EditSequence.GetValue
        End If

ExitRtn:
        fnDebug("Vendor Add Sub IIF Trns Exit " & VendorAddSubIIFTrns & " " & pOutReason, 5, False, True, True)

        Exit Function
Err_Renamed:
        ' The handler puts the error number, description and record count into pOutReason.
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Vendor Add Sub iif trns err " & Ern & " " & Erd & ", rec#=" & InCnt
        If MyTesting Then
            System.Diagnostics.Debugger.Break()
            ' In testing, execution breaks into the debugger and then retries the failing
            ' statement.
            Resume
        End If
        If 1030 = Ern Then Resume Next
        ' For an error at the collection step, the collection is reset to the response detail
        ' alone and execution continues at WhereTo.
        If WhereAT = "Vendor Collection" Then
            CollectionClear(VendorCollection)
            VendorCollection.Add(Response.Detail)
            On Error GoTo 0
            Resume WhereTo
        End If
        fnDebug(Msg, 5, False, True, True)

        ' This COM error code is skipped, and execution continues with the next statement.
        If Err.Number = -2147220725 Then Resume Next

        DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' The function returns True only if the user answered YES (6) to the error dialog.
        VendorAddSubIIFTrns = retB = MsgBoxResult.Yes
        Resume ExitRtn

    End Function


End Module
