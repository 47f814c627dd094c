Imports Interop.QBFC13

Partial Module qbCommon

    ''' <summary>
    ''' Builds a deposit header from the current TRNS record. The record's date, account and memo go
    ''' into a fresh request set holding a single DepositAdd. Nothing here sends the request.
    ''' Returns False when the operator stops on a bad date or an error is raised.
    ''' </summary>
    Public Function DepositAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim s As String = ""
        Dim TrnsDate As String, rsn As String

        On Error GoTo ProcErr
        ' Marks that a header exists, so DepositLineAddSubIIF appends to this DepositAdd instead
        ' of building its own.
        Doing = "L"


        ' Asks for a local desktop company-file connection before RequestMsgSet is used.
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' Drops any requests left from the previous record, so the set holds only the DepositAdd
        ' appended below.
        RequestMsgSet.ClearRequests()

        ' Set attributes on the request set
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

        ' Create the Add request object for the Request Message Set
        DepositAdd = RequestMsgSet.AppendDepositAddRq

        ' Starts blank so a record with no date field leaves it empty rather than keeping an
        ' earlier value.
        TrnsDate = ""
        GetIfThere(TrnsDate, tNdxAR, pgmFDate, TrnsFlds, False, 0, False, True, True, True, True)
        s = ""

        ' The outer test is true whenever the inner one can be, so the net rule is this: a blank
        ' record date takes the date picker's text only when DoingQBOE is set or the
        ' transaction-date box is checked. A record date that is present is never replaced, unlike
        ' in TransferAddSubIIF.
        If TrnsDate <> "" Or (DoingQBOE) Or (FormMain.chkTransDate.Checked = True) Then If TrnsDate = "" Then TrnsDate = FormMain.dtpTrnsDate.Text


        If TrnsDate <> "" Then
            ' FixDate writes the normalized date into s and the failure text into rsn.
            If Not FixDate(s, TrnsDate, False, rsn) Then
                DoErrorsNoReturnCancelStop(rsn, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & rsn, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                ' A retB of vbCancel after the prompt abandons the header and returns False; any other
                ' answer goes on with s as FixDate left it.
                If retB = vbCancel Then GoTo ProcExit
            End If
        End If

        QBSetVal(DepositAdd.TxnDate, s, False, False, False, "", False, False, "")

        QBSetValT(DepositAdd.DepositToAccountRef.FullName, pgmFAccnt, False, False)
        QBSetValT(DepositAdd.Memo, pgmFMemo, False, False)

        DepositAddSubIIF = True
ProcExit:
        fnDebug("Deposit Add Sub IIF Exit " & DepositAddSubIIF & " " & pOutReason, 5, False, True, True)
        Exit Function

' In testing, Stop breaks and Resume retries the failing statement. Both sit inside the
' single-line If, so normal runs fall through to the report below.
ProcErr: If MyTesting Then Stop : Resume

        Ern = Err.Number : Erd = Err.Description

        Msg = "Deposit Add Sub IIF err=" & Ern & " " & Erd


        ' Hands the error text back to the caller, who can log why the record was skipped.
        pOutReason = Msg
        Doing = ""
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, Err.Number, True)
        ' Goes back through ProcExit so the exit line is always logged, with the function still
        ' False.
        Resume ProcExit


    End Function

    ''' <summary>
    ''' Adds one deposit line from the current SPL record to the module-level DepositAdd. If no
    ''' header has been built since start-up, it builds one first. Entity, account, memo, payment
    ''' method, class, amount and check number come from the split fields.
    ''' </summary>
    Public Function DepositLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim EntityName As String

        If Doing <> "L" Then
            If Not DepositAddSubIIF(pOutReason) Then GoTo ProcExit
        End If

        On Error GoTo ProcErr

        ' DepositAdd must already exist here. The guard above ensures that only while Doing is
        ' "L".
        DepositLineAdd = DepositAdd.DepositLineAddList.Append

        QBSetValFlds(DepositLineAdd.ORDepositLineAdd.DepositInfo.EntityRef.FullName, sNdxAR(pgmFName), False, Nothing, False, False, False)

        ' If the split gives no entity name, the TRNS record's name is used instead.
        GetFldSNdxIfThere(EntityName, pgmFName, False, B, True)
        If EntityName = "" Then
            GetFldTrnsNdxIfThere(EntityName, pgmFName, False, False, True)
            QBSetValFN(DepositLineAdd.ORDepositLineAdd.DepositInfo.EntityRef, EntityName)
        End If
        QBSetValFlds(DepositLineAdd.ORDepositLineAdd.DepositInfo.AccountRef.FullName, sNdxAR(pgmFAccnt), False, Nothing, False, False, False)

        QBSetValFlds(DepositLineAdd.ORDepositLineAdd.DepositInfo.Memo, sNdxAR(pgmFMemo), False, Nothing, False, False, False)

        ' A payment method chosen on the main form overrides the record's PAYMETH field for every
        ' line.
        If FormMain.cboPaymentMethod.Text <> "" Then
            QBSetVal(DepositLineAdd.ORDepositLineAdd.DepositInfo.PaymentMethodRef.FullName, FormMain.cboPaymentMethod.Text, False, False, False, "", False, False, "")
        Else
            QBSetValFlds(DepositLineAdd.ORDepositLineAdd.DepositInfo.PaymentMethodRef.FullName, sNdxAR(fPAYMETH), False, Nothing, False, False, False)
        End If

        QBSetValFlds(DepositLineAdd.ORDepositLineAdd.DepositInfo.ClassRef.FullName, sNdxAR(fClass), False, Nothing, False, False, False)

        Dim pAmountNeg As String
        ' EntityName is reused to hold the split's amount text.
        GetIfThere(EntityName, sNdxAR, pgmfAMOUNT, Flds, False, 0, False, True, True, True, True)
        If Len(EntityName) > 0 Then
            ' The split amount's sign is flipped, and the number is turned back into text on
            ' assignment. For example, "125.50" becomes -125.5, stored as "-125.5". Text that Val
            ' cannot read becomes 0.
            pAmountNeg = -Val(EntityName)
        End If

        QBSetVal(DepositLineAdd.ORDepositLineAdd.DepositInfo.Amount, pAmountNeg, False, False, False, "", False, False, "")

        ' The record's document number goes into the line's check number.
        QBSetValNdx(DepositLineAdd.ORDepositLineAdd.DepositInfo.CheckNumber, pgmfDOCNUM, False, False, Nothing, Nothing)

        DepositLineAddSubIIF = True
ProcExit:
        fnDebug("Deposit Line Add Sub IIF exit " & DepositLineAddSubIIF & " " & pOutReason, 5, False, True, True)
        Exit Function

ProcErr: If MyTesting Then Stop : Resume

        Ern = Err.Number : Erd = Err.Description

        Msg = "Deposit Line Add Sub IIF err=" & Ern & " " & Erd


        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, Err.Number, True)
        Resume ProcExit

    End Function

    ''' <summary>
    ''' Builds a deposit header from explicit arguments instead of the current record. A blank pDate
    ''' leaves the transaction date unset.
    ''' </summary>
    Public Function DepositAddSub(pAccntTo As String, pDate As String, Optional pMemo As String = "") As Boolean
        On Error GoTo ProcErr
        Doing = "L"


        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSet.ClearRequests()

        ' Set attributes on the request set
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

        ' Create the Add request object for the Request Message Set
        DepositAdd = RequestMsgSet.AppendDepositAddRq

        ' SetValue is called directly, so a date the library rejects raises an error into ProcErr.
        If pDate <> "" Then DepositAdd.TxnDate.SetValue(pDate)

        DepositAdd.DepositToAccountRef.FullName.SetValue(pAccntTo)
        DepositAdd.Memo.SetValue(pMemo)

        DepositAddSub = True
        Exit Function

ProcErr: If MyTesting Then Stop : Resume

        Ern = Err.Number : Erd = Err.Description

        Msg = "Deposit Add Sub err=" & Ern & " " & Erd


        ' After the report, the function ends without Resume and returns False.
        Doing = ""
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Function

    ''' <summary>
    ''' Builds a transfer header from the current TRNS record: date, memo and an unsigned amount.
    ''' The accounts are added afterwards by TransferLineAddSubIIF. Errors are caught, reported and
    ''' returned through pOutReason.
    ''' </summary>
    Public Function TransferAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim s As String

        Doing = "L"

        Try
            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

            RequestMsgSet.ClearRequests()

            ' Set attributes on the request set
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

            ' Create the Add request object for the Request Message Set
            TransferAdd = RequestMsgSet.AppendTransferAddRq
            Dim TrnsDate As String, rsn As String

            GetIfThere(TrnsDate, tNdxAR, pgmFDate, TrnsFlds, False, 0, False, True, True, True, True)
            s = ""

            ' The checked transaction-date box replaces the record's date even when one is
            ' present.
            If FormMain.chkTransDate.Checked = True Then TrnsDate = FormMain.dtpTrnsDate.Text

            If TrnsDate <> "" Then
                If Not FixDate(s, TrnsDate, False, rsn) Then
                    DoErrorsNoReturnCancelStop(rsn, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & rsn, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    ' A retB of vbCancel after the prompt jumps out of the Try and returns False.
                    If retB = vbCancel Then GoTo ProcExit
                End If
            End If

            QBSetVal(TransferAdd.TxnDate, s, False, False, False, "", False, False, "")

            QBSetValT(TransferAdd.Memo, pgmFMemo, False, False)

            ' s is reused, now for the TRNS amount text.
            GetIfThere(s, tNdxAR, pgmfAMOUNT, TrnsFlds, False, 0, B4, True, True, True, True)

            ' Only the size is kept, because direction comes from the account order. For example,
            ' "-250.00" becomes "250".
            s = Math.Abs(Val(s))

            QBSetVal(TransferAdd.Amount, s, False, False, False, "", False, False, "")

            TransferAddSubIIF = True
        Catch ex As Exception
            ' Err.Number is filled by the Catch, and the inner exception's message is appended
            ' when there is one.
            pOutReason = "Transfer Line Add Sub IIF Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            Doing = ""
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End Try
ProcExit:
        fnDebug("Transfer Add Sub IIF Exit " & TransferAddSubIIF & " " & pOutReason, 5, False, True, True)

    End Function

    ''' <summary>
    ''' Completes the transfer by choosing its from and to accounts. The choice depends on the TRNS
    ''' amount's sign and on both the TRNS and SPL accounts. Invalid amounts or a missing account
    ''' are reported, and the function returns False without setting the accounts.
    ''' </summary>
    Public Function TransferLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim TrnsAmnt As String
        Dim TrnsAcct As String = ""
        Dim SPLAcct As String = ""
        Dim AcctFrom As String = ""
        Dim AcctTo As String = ""
        Dim pTrnsAmt As Decimal
        Dim pSPLAmt As Decimal
        Dim SPLAmnt As String = ""

        Try
            ' AndAlso builds the header only when Doing isn't "L". A failed header build ends the
            ' line as well.
            If Doing <> "L" AndAlso Not TransferAddSubIIF(pOutReason) Then GoTo ProcExit


            GetFldTrnsNdxIfThere(TrnsAmnt, pgmfAMOUNT, False, False, True)
            ' The amount is normalized by FixAmt before parsing, so TryParse sees its output and
            ' not the raw field.
            TrnsAmnt = FixAmt(TrnsAmnt, B1, True, True, "")

            If Not Decimal.TryParse(TrnsAmnt, pTrnsAmt) Then
                pOutReason = "Invalid TRNS amount " & TrnsAmnt & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                GoTo ProcExit
            End If

            GetFldSNdxIfThere(SPLAmnt, pgmfAMOUNT, False, False, True)
            SPLAmnt = FixAmt(SPLAmnt, B1, True, True, "")
            If Not Decimal.TryParse(SPLAmnt, pSPLAmt) Then
                pOutReason = "Invalid SPL amount " & SPLAmnt & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                GoTo ProcExit
            End If


            GetFldTrnsNdxIfThere(TrnsAcct, pgmFAccnt, False, False, True)
            GetFldSNdxIfThere(SPLAcct, pgmFAccnt, False, False, True)
            ' Both sides are required, because a transfer needs a source and a destination.
            If TrnsAcct = "" OrElse SPLAcct = "" Then
                pOutReason = "From and/or to accounts missing " & TrnsAmnt & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                GoTo ProcExit
            End If

            ' A negative TRNS amount moves money out of the TRNS account into the SPL account. For
            ' example, with TRNS -100 on checking and SPL savings, the transfer goes from checking
            ' to savings. Zero or positive amounts go the other way.
            If pTrnsAmt < 0 Then
                AcctTo = SPLAcct
                AcctFrom = TrnsAcct
            Else
                AcctTo = TrnsAcct
                AcctFrom = SPLAcct
            End If

            TransferAdd.TransferFromAccountRef.FullName.SetValue(AcctFrom)
            TransferAdd.TransferToAccountRef.FullName.SetValue(AcctTo)

            TransferLineAddSubIIF = True
        Catch ex As Exception
            pOutReason = "Transfer Line Add Sub IIF Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End Try
ProcExit:
        fnDebug("Transfer Line Add Sub IIF exit " & TransferLineAddSubIIF & " " & pOutReason, 5, False, True, True)

    End Function

    ''' <summary>
    ''' Queries customer types by active status, optional ListID and optional full name. It adds
    ''' every returned ICustomerTypeRet to pColl. Returns True only when at least one type comes
    ''' back. It does not call QBOpen, so the session and RequestMsgSet must already exist.
    ''' </summary>
    Public Function CustomerTypeQuerySub(
    Optional ByVal pName As String = "",
     Optional ByVal pListID As String = "",
    Optional pActive As ENActiveStatus = ENActiveStatus.asAll,
     Optional ByRef pColl As Collection = Nothing) As Boolean


        Dim ndx As Integer
        Dim i As Integer, j As Integer, k As Integer, QBSErr As Integer
        Dim FullName As String = "", Name As String = "", s As String = ""

        On Error GoTo ProcErr

        RequestMsgSet.ClearRequests()

        ' With roeStop, the desktop software stops at the first failed request in the set.
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

        CustomerTypeQuery = RequestMsgSet.AppendCustomerTypeQueryRq

        QBSetVal(CustomerTypeQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
        ' QBAddVal is given pListID and pName as they come in, blank or not.
        QBAddVal(CustomerTypeQuery.ORListQuery.ListIDList, pListID, False)
        QBAddVal(CustomerTypeQuery.ORListQuery.FullNameList, pName, False)

        ' pColl is emptied before sending, so it holds only this query's results.
        CollectionClear(pColl)

        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)

        ResponseList = ResponseMsgSet.ResponseList

        For ndx = 0 To ResponseList.Count - 1

            Response = ResponseList.GetAt(ndx)

            ' Status 0 is success. Any other status is logged along with the full request and
            ' response XML, and the loop goes on to the next response.
            If Response.StatusCode = 0 Then

                If Not Response.Detail Is Nothing Then
                    ResponseType = Response.Type.GetValue
                    CustomerTypeRetList = Response.Detail

                    For i = 0 To CustomerTypeRetList.Count - 1
                        ' Set inside the loop, so an empty result list leaves the function False.
                        CustomerTypeQuerySub = True
                        CustomerTypeRet = CustomerTypeRetList.GetAt(i)

                        Name = CustomerTypeRet.Name.GetValue
                        FullName = CustomerTypeRet.FullName.GetValue

                        pColl.Add(CustomerTypeRet)
                    Next
                End If
            Else
                s = Response.StatusMessage
                fnDebug(s, 5, False, True, True)
                s = RequestMsgSet.ToXMLString
                fnDebug(s, 5, False, True, True)
                s = ResponseMsgSet.ToXMLString
                fnDebug(s, 5, False, True, True)
            End If
        Next

ProcFinished:

        s = "Customer Type Query Sub Exit " & CustomerTypeQuerySub
        fnDebug(s, 5, False, True, True)
        Exit Function

' Errors are reported once, then control goes back to ProcFinished so the exit line is logged.
ProcErr: If MyTesting Then Stop : Resume

        Ern = Err.Number : Erd = Err.Description
        Msg = "Customer Type Query Sub Err=" & Ern & " " & Erd
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume ProcFinished

    End Function

End Module
