Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop


Partial Module qbCommon


    ''' <summary>
    ''' Returns True only once at least one customer record has been processed; otherwise it returns
    ''' False, including on cancel before any record.
    ''' </summary>
    Public Function CustomerQuerySubOld(Optional ByRef pOutRet As QBFC13.ICustomerRet = Nothing, Optional ByRef pName As String = "", Optional ByRef pActive As Object = "", Optional ByRef pCol As Object = Nothing, Optional ByRef pAR As Object = Nothing, Optional ByRef pAcctNoAR As Object = Nothing, Optional ByRef pListIDar As Object = Nothing, Optional ByRef pMatchCriterion As Object = "", Optional ByRef pListID As Object = "", Optional ByRef pFromModDate As Object = "", Optional ByRef pFromModTime As Object = "", Optional ByRef pToModDate As Object = "", Optional ByRef pToModTime As Object = "", Optional ByRef pUseIteration As Object = True, Optional ByRef pIterationMax As Object = 500, Optional ByRef pCustNdx As Integer = 0, Optional ByRef pUseCustArray As Boolean = False, Optional ByRef pNewCustArray As Boolean = False) As Boolean
        On Error GoTo errH


        Dim r As Integer
        Dim L As String
        Dim OK As Boolean
        Dim CustomerRetList_Count As Integer
        Dim iRemainingCount As Integer
        Dim X As Integer
        Dim iBase As Integer
        Dim test As String

        fnDebug("Customer Query Sub " & pName, 5, False, True, True)

        Dim FormMain As frmMain = aIIFImporterM.FormMain

        ' Cleared first so that a record from an earlier call is never handed back when this query
        ' finds zero or several customers.
        pOutRet = Nothing
        QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, "")

        If Not IsNothing(pCol) Then CollectionClear(pCol)

        r = 0
        ' Unless the shared customer array is used, each supplied array is resized to one slot and
        ' pCustNdx is reset.
        If pUseCustArray = False Then
            If Not IsNothing(pAR) Then
                ReDim pAR(r)
                pCustNdx = 0
            End If
            If Not IsNothing(pAcctNoAR) Then
                ReDim pAcctNoAR(r)
            End If
            If Not IsNothing(pListIDar) Then
                ReDim pListIDar(r)
            End If
        Else
            CheckCustomerBounds(pNewCustArray, 500, 100, -9, "")
        End If
        OK = False
        ' Paging is used only for unfiltered queries (no name, no ListID) against desktop, with
        ' paging requested and a nonzero iteration maximum in the settings form.
        If pUseIteration AndAlso Not DoingQBOE AndAlso Not (Val(frmSettingsBase.txtIterationMax.Text) = 0) AndAlso pName = "" AndAlso pListID = "" Then
            OK = True
        End If

        RequestMsgSetC.ClearRequests()
        ' The first request continues on error; the continuation requests built later use stop
        ' instead.
        RequestMsgSetC.Attributes.OnError = QBFC13.ENRqOnError.roeContinue

        CustomerQuery = RequestMsgSetC.AppendCustomerQueryRq

        CustomerQuery.OwnerIDList.Add("0")

        ' ListID wins over name; a name with a match criterion becomes a partial-name filter, and
        ' a name without one becomes an exact full-name lookup.
        If Len(pListID) > 0 Then
            CustomerQuery.ORCustomerListQuery.ListIDList.Add(pListID)

        ElseIf Len(pName) > 0 Then


            If Len(pMatchCriterion) > 0 Then

                CustomerQuery.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(pMatchCriterion)

                CustomerQuery.ORCustomerListQuery.CustomerListFilter.ORNameFilter.NameFilter.Name.SetValue(pName)
            Else
                CustomerQuery.ORCustomerListQuery.FullNameList.Add(pName)
            End If
        Else
            'search only for active, all or inactive customers

            If UCase(pActive) = "TRUE" Then
                ' Only "TRUE", "FALSE" and "ALL" in any case are converted to the enum; any other
                ' value is passed to QBSetVal as it is.
                pActive = QBFC13.ENActiveStatus.asActiveOnly
            ElseIf UCase(pActive) = "FALSE" Then
                pActive = QBFC13.ENActiveStatus.asInactiveOnly
            ElseIf UCase(pActive) = "ALL" Then
                pActive = QBFC13.ENActiveStatus.asAll
            End If


            QBSetVal(CustomerQuery.ORCustomerListQuery.CustomerListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")


        End If

        If OK Then
            ' Ern is cleared so that a failure while setting the iterator can be detected
            ' afterwards.
            Ern = 0

            CustomerQuery.iterator.SetValue(QBFC13.ENiterator.itStart)

            ' If the iterator is unsupported, the handler stores qbErrNotInVer in Ern and resumes
            ' here, and OK turns False so a single unpaged request is sent.
            If Ern = 0 Then
                CustomerQuery.iteratorID.SetEmpty()
                If Ern = 0 Then
                    CustomerQuery.ORCustomerListQuery.CustomerListFilter.MaxReturned.SetValue(pIterationMax)
                End If
            Else
                OK = False
            End If

        End If

        test = ""

        ' Starting at 1 enters the loop; without paging this count stays 1, and the loop ends
        ' through the Exit While statements instead.
        iRemainingCount = 1

        While iRemainingCount
            If Not (DoingQBOE) Then
                CustomerQuery.OwnerIDList.Add("0")
            End If
            ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
            ' DoEvents lets the form process a cancel click, which sets bStop before the check
            ' below.
            DoEvents()
            If (bStop = True) Then
                bStop = False
                retB = vbCancel
                aIIFImporterM.FormMain.lblMsg.Text = "User Cancelled (CQS 007302)"
                ' The cancel flag is reset and retB tells the caller the user cancelled; any
                ' arrays already filled keep their contents.
                Exit Function
            End If

            ' Only one request is sent per pass, so its response is always at index 0.
            Response = ResponseMsgSetC.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity

            Msg = "Customer Query Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
            CustomerRetList = Response.Detail

            If OK Then
                ' The iterator ID is saved so the next request can continue from where this batch
                ' ended.
                test = Response.iteratorID
                iRemainingCount = Response.iteratorRemainingCount
            End If


            If StatusCode <> 0 Then

                ' Any nonzero status other than 530 ends the loop; with 530 the detail is still
                ' read.
                If StatusCode <> 530 Then Exit While

            End If

            If CustomerRetList IsNot Nothing Then
                CustomerRetList_Count = CustomerRetList.Count
                r = CustomerRetList_Count
                If pUseCustArray Then
                    CheckCustomerBounds(False, 20, r + 5, CustNdx + r, "")
                Else

                    If Not IsNothing(pAR) Then
                        ' ReDim Preserve grows the arrays by the batch, so a first batch of 3
                        ' customers yields indices 0 to 3, of which 0 to 2 are filled by X.
                        ReDim Preserve pAR(iBase + r)
                    End If
                    If Not IsNothing(pAcctNoAR) Then
                        ReDim Preserve pAcctNoAR(iBase + r)
                    End If
                    If Not IsNothing(pListIDar) Then
                        ReDim Preserve pListIDar(iBase + r)
                    End If

                End If
                For X = 0 To CustomerRetList.Count - 1
                    If (bStop = True) Then
                        bStop = False
                        retB = vbCancel
                        aIIFImporterM.FormMain.lblMsg.Text = "User Cancelled (CQS 007302)"
                        Exit Function
                    End If

                    CustomerRet = CustomerRetList.GetAt(X)
                    If (CustomerRetList.Count = 1) AndAlso iBase = 0 Then
                        pOutRet = CustomerRet

                    End If

                    CustomerQuerySubOld = True
                    ' Errors are ignored while reading these name fields; L ends up holding
                    ' FullName and is not used for the result.
                    On Error Resume Next
                    L = CustomerRet.Name.GetValue()
                    If CustomerRet.CompanyName IsNot Nothing Then
                        L = CustomerRet.CompanyName.GetValue()
                    End If

                    L = CustomerRet.FullName.GetValue()

                    On Error GoTo errH

                    'Set sub's globals
                    ListID = CustomerRet.ListID.GetValue()
                    EditSequence = CustomerRet.EditSequence.GetValue()

                    L = CustomerRet.Name.GetValue()

                    'If the name column is specified, add this record
                    If Not IsNothing(pCol) Then
                        pCol.Add(CustomerRet)
                    End If

                    If (pUseCustArray = True) Then
                        ' In shared-array mode the record goes to the array through CustNdx, and
                        ' pCustNdx counts the records added across all batches.
                        AddCustomerToARFromRet(CustomerRet, CustNdx, True, Nothing, "")

                        pCustNdx = pCustNdx + 1
                    Else

                        'Add name to array if needed and column pAR is not nothing
                        If Not IsNothing(pAR) Then pAR(iBase + X) = CustomerRet.FullName.GetValue

                        'Add ListID to array if needed and column pListIDar is not nothing
                        If Not IsNothing(pListIDar) Then pListIDar(iBase + X) = CustomerRet.ListID.GetValue
                        'Add Acct/No to array if needed and column pAcctNo is not nothing
                        If Not IsNothing(pAcctNoAR) Then
                            ' QBGetVal receives the array element for this record's account
                            ' number.
                            QBGetVal(CustomerRet.AccountNumber, pAcctNoAR(iBase + X), False, False, False, False)
                        End If


                        'If only one customer is found in customer query set pOutRet
                        If (CustomerRetList.Count = 1) AndAlso iBase = 0 Then
                            pOutRet = CustomerRet
                        End If

                    End If

                Next
                iBase = iBase + CustomerRetList_Count
                ' A fresh continuation request replaces the previous one, carrying the saved
                ' iterator ID and the same batch size.
                If OK Then

                    RequestMsgSetC.ClearRequests()
                    RequestMsgSetC.Attributes.OnError = QBFC13.ENRqOnError.roeStop

                    CustomerQuery = RequestMsgSetC.AppendCustomerQueryRq

                    CustomerQuery.iterator.SetValue(QBFC13.ENiterator.itContinue)
                    CustomerQuery.iteratorID.SetValue(test)
                    CustomerQuery.ORCustomerListQuery.CustomerListFilter.MaxReturned.SetValue(pIterationMax)
                    ' The label shows the count still on the server, e.g. 1234 displays as
                    ' "1,234".
                    aIIFImporterM.FormSplash.lblMsg.Text = "Getting Customers to go " & VB6.Format(iRemainingCount, "#,###,##0")
                    aIIFImporterM.FormSplash.lblMsg.Refresh()

                Else

                    ' Without paging, a single batch is all that is fetched.
                    Exit While

                End If
            Else
                Exit While
            End If
        End While


        ' Name lookups return here without writing the closing debug line.
        If (Len(pName) > 0) Then Exit Function

        fnDebug("Customer Query Sub end sub", 5, False, True, True)
        FormMain = Nothing
        Exit Function

errH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Query Sub Err=" & Ern & " " & Erd
        ' In testing mode, Stop breaks into the debugger and Resume retries the failing statement;
        ' the unsupported-version error is still skipped.
        If MyTesting Then
            If Ern = qbErrNotInVer Then Resume Next
            Stop : Resume
        End If
        If (Ern = qbErrNotInVer) Then Resume Next

        ' The request and response are dumped as XML so the failing exchange can be inspected.
        If Not RequestMsgSetC Is Nothing Then fnDebug(RequestMsgSetC.ToXMLString(), 5, False, True, True) Else fnDebug("RequestMsgSetC is nothing ", 5, False, True, True)

        If Not ResponseMsgSetC Is Nothing Then fnDebug(ResponseMsgSetC.ToXMLString(), 5, False, True, True) Else fnDebug("ResponseMsgSetC is nothing", 5, False, True, True)

        Msg = "Unable to complete Customer Query " & vbCrLf & Msg
        ' The dialog offers continue, terminate or cancel; afterwards the function returns the
        ' value it had reached.
        DoErrorsNoReturnStd(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, 1, True)


        ' On cancel the main form label records that the operation was aborted.
        If retB = vbCancel Then
            aIIFImporterM.FormMain.lblMsg.Text = "Operation aborted (CUQ38)"
        End If


    End Function

End Module
