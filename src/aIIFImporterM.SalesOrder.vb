Imports Interop.QBFC13

Partial Module aIIFImporterM

    ''' <summary>
    ''' Builds the header of one sales order add request from the current record's fields. It
    ''' returns True only when every step through the ship address finishes. A False from a helper
    ''' aborts the build only when that helper set retB to 2; any other failure lets the build
    ''' continue.
    ''' </summary>
    Function SalesOrderAddSubIIF(ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler

        ' retB and pOutReason are reset so that a value left by an earlier record cannot make this
        ' call bail or report a stale reason.
        retB = 0
        pOutReason = ""

        Dim MyDate As String

        Dim MyTmp As String = ""
        Dim NothingStr As String = ""
        Dim OpenMode As ENOpenMode = ENOpenMode.omDontCare
        Dim ConType As ENConnectionType = ENConnectionType.ctLocalQBD
        Dim ACkWin As Boolean = True
        Dim MyErrNDx As String = ""
        Dim MyReturn As Boolean

        Dim MyClosed As String

        ' The connection is opened before any request is built, and the customer is added first
        ' when the option to add each customer is checked.
        Call QBOpen(MyTmp, NothingStr, OpenMode, _
                    ConType, ACkWin, MyErrNDx)
        If FormMain.optAddEachCustomer.Checked = True Then
            Call CustomerAddSubIIF(tNdxAR, "", "", True, "")
        End If

        ' The message set is created once, on first use. ClearRequests empties it on every call so
        ' that only this order's request is in it, and roeStop makes processing stop at the first
        ' request that fails.
        If RequestMsgSet Is Nothing Then
            RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, _
                                                    3, 0)
        End If
        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        SalesOrderAdd = RequestMsgSet.AppendSalesOrderAddRq


        'IsManuallyClosed
        GetIfThere(MyClosed, sNdxAR, fCLosed, Flds)
        ' An empty Closed field leaves IsManuallyClosed unset. Only "Y" or "N" are accepted and
        ' the test is case-sensitive, so "y" is reported as invalid and the function exits
        ' returning False.
        If Len(MyClosed) > 0 Then
            If MyClosed <> "Y" And _
                MyClosed <> "N" Then
                Msg = "Sales Order Field - Closed (" & MyClosed & _
                ") is invalid, rec#=" & InCnt
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, _
                                 "YES to continue, NO to terminate", _
                                 MsgBoxStyle.YesNo, MsgBoxResult.No)
                GoTo Bail2
            End If
            QBSetValS(SalesOrderAdd.IsManuallyClosed, _
                  CBool((MyClosed = "Y")))
        End If

        ' OrderCommonIIF runs first, and tax codes, bill address and terms are then set on the
        ' same request object.
        MyReturn = OrderCommonIIF(SalesOrderAdd, pCFAR, pOutReason)
        If MyReturn = False Then
            If retB = MsgBoxResult.Cancel Then GoTo Bail2
        End If

        MyReturn = DoTaxCodesOnTrns(SalesOrderAdd, False, pOutReason)
        If MyReturn = False Then
            If retB = MsgBoxResult.Cancel Then GoTo Bail2
        End If

        Call DoTrnsAddr(SalesOrderAdd.BillAddress, _
                pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5)


        Call QBSetValT(SalesOrderAdd.TermsRef.FullName, pgmFTerms, False)

        ' The print flag starts from the checkbox, and a "Y" in the record's to-print column, in
        ' any case, can only turn it on. An unchecked box with "y" gives True; a checked box with
        ' "N" stays True.
        Dim ToPrint As Boolean
        If frmMain.chkSetToPrint.Checked = True Then
            ToPrint = True
        Else
            ToPrint = False
        End If
        ' tNdxAR holds one column index per field, or -1 when the file lacks that column, so this
        ' test keeps Flds from being indexed with -1.
        If tNdxAR(pgmFToPrint) > -1 Then
            If UCase(Flds(tNdxAR(pgmFToPrint))) = "Y" Then
                ToPrint = True
            End If
        End If
        SalesOrderAdd.IsToBePrinted.SetValue(ToPrint)

        ' The e-mail flag follows the same rule with the send column, starting again from the
        ' print checkbox.
        If frmMain.chkSetToPrint.Checked = True Then
            ToPrint = True
        Else
            ToPrint = False
        End If
        If tNdxAR(fToSend) > -1 Then
            If UCase(Flds(tNdxAR(fToSend))) = "Y" Then
                ToPrint = True
            End If
        End If
        SalesOrderAdd.IsToBeEmailed.SetValue(ToPrint)

        ' The ship date is set only when the file has a ship-date column.
        If tNdxAR(fSHIPDATE) > -1 Then
            MyDate = FixDate(MyClosed, Flds(tNdxAR(fSHIPDATE)), False)
            QBSetVal(SalesOrderAdd.ShipDate, MyClosed, False)
        End If


        Call QBSetValT(SalesOrderAdd.FOB, fFOB, False)
        Call DoTrnsAddr(SalesOrderAdd.ShipAddress, _
            pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5)

        ' This line is reached only when no step jumped to Bail2, which is the shared exit that
        ' logs the result and the reason.
        SalesOrderAddSubIIF = True

Bail2:
        fnDebug("Sales Order Add Sub IIF Exit " & SalesOrderAddSubIIF & _
        " " & pOutReason, 5, False, True, True)
        Exit Function

' Error -2147220725 is skipped with Resume Next, so execution continues after the failing
' statement. In testing mode, other errors stop in the debugger and retry the same statement.
' Otherwise the reason is recorded, a YES/NO prompt is shown, and the function leaves through
' Bail2 returning False.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Order Add Sub IIF=" & Ern & " " & Erd
        If MyTesting Then
            If Err.Number = -2147220725 Then Resume Next
            Stop
            Resume
        End If
        If Err.Number = -2147220725 Then Resume Next

        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", _
                    "YES to continue, NO to terminate", _
                     MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume Bail2
    End Function

    ''' <summary>
    ''' Appends the current record's line to the order built by SalesOrderAddSubIIF, which must run
    ''' first because SalesOrderAdd is used here.
    ''' </summary>
    Function SalesOrderLineAddSubIIF(ByRef pCFAR() As String, _
        Optional ByRef pOutReason As String = "") As Boolean
        Dim ItemNDx As Integer = 0
        Dim SrcOrderLine As ISalesOrderLineAdd
        Dim i As Short
        Dim MyRet As Boolean
        Dim MyExtra As String = ""
        Dim MyPrice As String
        Dim MyAmount As String

        On Error GoTo ErrorHandler
        retB = 0
        pOutReason = ""
        i = 0
        fnDebug("Sales OrderLine AddSub iif Entered " & ThisItemNdx, 5, False, True, True)

        SrcOrderLine = SalesOrderLineAdd
        WhereAT = "SOLASIIF init "
        GetIfThere(Item, sNdxAR, pgmFInvItem, Flds, False)
        ' i is -777 when the record names no item, otherwise the result of CheckRegItem, and it is
        ' passed on to DoAutoStax.
        i = -777
        If Len(Item) > 0 Then
            i = CheckRegItem(Item)
        End If
        WhereAT = "SOLASIIF Item=" & Item & ", ndx=" & ThisItemNdx
        GetIfThere(MyExtra, sNdxAR, pgmFExtra, Flds)

        ' AUTOSTAX rows are sent to the tax routine in any country, while GST and PST rows go
        ' there only when the country is "CA".
        If MyExtra = "AUTOSTAX" OrElse (QBCountry = "CA" AndAlso (MyExtra = "GST" OrElse _
        MyExtra = "PST")) Then
            WhereAT = "SOLASIIF tax "
            GetIfThere(MyPrice, sNdxAR, pgmfPRICE, Flds, False)
            GetIfThere(MyAmount, sNdxAR, pgmfAMOUNT, Flds, False)
            MyRet = DoAutoStax(SalesOrderAdd, _
            orSalesOrderLineAdd, SalesOrderLineAdd, MyPrice, _
            MyAmount, TrnsFlds(tNdxAR(pgmfAMOUNT)), i, pOutReason)

            If MyRet = False Then
                If retB = MsgBoxResult.Cancel Then GoTo Bail2
            End If
            SalesOrderLineAddSubIIF = True
        Else
            orSalesOrderLineAdd = SalesOrderAdd.ORSalesOrderLineAddList.Append()
            ' ThisItemNdx of -1 gives a plain line. Item groups get a group line, and LineObj
            ' holds whichever kind was made, so the calls that follow work on both.
            If ThisItemNdx > -1 Then
                If ItemXTypeOrirAR(ThisItemNdx) = _
                ENORItemRet.orirItemGroupRet Then
                    WhereAT = "SOLASIIF Item group"
                    SalesOrderLineGroupAdd = orSalesOrderLineAdd.SalesOrderLineGroupAdd
                    LineObj = orSalesOrderLineAdd.SalesOrderLineGroupAdd
                Else
                    WhereAT = "SOLASIIF Not Group "
                    SalesOrderLineAdd = orSalesOrderLineAdd.SalesOrderLineAdd
                    LineObj = orSalesOrderLineAdd.SalesOrderLineAdd
                End If
            Else
                SalesOrderLineAdd = orSalesOrderLineAdd.SalesOrderLineAdd
                LineObj = orSalesOrderLineAdd.SalesOrderLineAdd
            End If

            'IsManuallyClosed
            On Error Resume Next
            ' Resume Next ignores any error while setting the line's closed flag, and the normal
            ' handler is restored right after.
            QBSetValFlds(LineObj.IsManuallyClosed, _
            sNdxAR(fCLosed))
            On Error GoTo ErrorHandler

            WhereAT = "SOLASIIF Doing Common "
            ' DoSalesTrnsLineCommon fills the line's remaining fields through LineObj.
            MyRet = DoSalesTrnsLineCommon(LineObj, pCFAR, , pOutReason)

            If MyRet = False Then
                If retB = MsgBoxResult.Cancel Then GoTo Bail2
            End If
            SalesOrderLineAddSubIIF = True
        End If
Bail2:
        fnDebug("Sales Order Line Add Sub IIF Exit " & SalesOrderLineAddSubIIF & _
        " " & pOutReason, 5, False, True, True)
        Exit Function

' Errors -2147220725 and 1030 resume at the next statement. In testing mode, Stop is hit before
' that check, and other errors retry the same statement.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Order Line Add Sub IIF=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            If Ern = -2147220725 Or Ern = 1030 Then
                Resume Next
            End If
            Resume
        End If
        If Ern = -2147220725 Or Ern = 1030 Then Resume Next

        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", _
                    "YES to continue, NO to terminate", _
                     MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume Bail2
    End Function
End Module
