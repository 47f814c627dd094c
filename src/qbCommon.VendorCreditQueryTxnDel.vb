#Region " Imports "

Imports Microsoft.VisualBasic.ControlChars
Imports System.Runtime.InteropServices ' For the COMException class.
Imports Microsoft.Win32       ' For the Registry.
Imports System.ComponentModel ' For the Win32Exception class.
Imports System.Runtime.CompilerServices

Imports INTUIT_SDK_COM = Interop.QBFC13



#End Region ' Imports

Partial Module qbCommon


#Region "Self-Contained Sub Query"

    ''' <summary>
    ''' Filter precedence: a TxnID array whose first entry is non-empty overrides everything else.
    ''' Otherwise a non-empty pInvNumber queries by RefNumber alone, and only without one are pName
    ''' and the date range applied. Returns False when QuickBooks reports a non-zero status other
    ''' than 530, and True once the response list has been walked, even if it is empty.
    ''' </summary>
    Public Function VendorCreditQuerySub(ByVal pName As String,
                             Optional ByVal pInvNumber As String = "",
                             Optional ByVal pFromDate As String = "",
                             Optional ByVal pToDate As String = "",
                             Optional ByVal pGetLines As Boolean = False,
                             Optional ByVal pMaxNum As String = "",
                                Optional ByRef pColTrns As Collection = Nothing,
                                Optional ByRef pColLines As Collection = Nothing,
                             Optional ByVal pPaidStatus As INTUIT_SDK_COM.ENPaidStatus = Nothing,
                             Optional ByVal pTxnIDAR() As String = Nothing,
                             Optional ByVal pDoCollection As Boolean = True,
                             Optional ByVal pUseIteration As Boolean = True,
                             Optional ByVal pIterationMax As Int16 = 500) As Boolean
        ' Does name (vendor) and/or date filtering
        ' Supports the special case when a set of TxnIDs is provided by the caller
        ' Also handles the paid status and MaxReturned (pMaxNum)

        Dim DoingArray As Boolean = Nothing

        Dim pID As String
        Dim ORItemLineRet As INTUIT_SDK_COM.IORItemLineRet
        Dim i As Int32
        Const MyName As String = "VendorCreditQuerySub"
        Dim sRefNumber As String = ""

        On Error GoTo ProgramError
        Dim NeedsClosing As Boolean
        Dim pResp As Object
        Dim j As Int32
        ' Builds the debug line from the parameters with single spaces between them, e.g. pName
        ' "V1", pInvNumber "77" and empty dates log the prefix followed by "V1 77  ".
        Dim pa(7) As String
        pa(0) = "Vendor Credit Qquery sub extered "
        pa(1) = pName
        pa(2) = Space(1)
        pa(3) = pInvNumber
        pa(4) = Space(1)
        pa(5) = pFromDate
        pa(6) = Space(1)
        pa(7) = pToDate
        Call fnDebug(Join(pa, ""), 5, False, True, True)
        VendorCreditQuerySub = False

        ' Emptied only when the caller wants collections, so results from an earlier call are not
        ' mixed in.
        If pDoCollection Then
            CollectionClear(pColTrns)
            CollectionClear(pColLines)
        End If

        ' The session must be open before DoRequests is called below.
        QBOpen("", "", INTUIT_SDK_COM.ENOpenMode.omDontCare, INTUIT_SDK_COM.ENConnectionType.ctLocalQBD, True, "")
        NeedsClosing = False

        sRefNumber = pInvNumber

        ' RequestMsgSetI is shared, so earlier requests are cleared to keep them from being
        ' resent; roeStop halts at the first failing request.
        Call RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = INTUIT_SDK_COM.ENRqOnError.roeStop

        VendorCreditQuery = RequestMsgSetI.AppendVendorCreditQueryRq()
        ' Only the first element is tested, so an array starting with "" falls back to the
        ' ref/name/date filters even if later entries are filled.
        If Not IsNothing(pTxnIDAR) Then
            If pTxnIDAR(0) <> "" Then DoingArray = True
        End If
        If DoingArray Then
            For i = 0 To UBound(pTxnIDAR)
                pID = pTxnIDAR(i)
                ' Empty entries inside the array are skipped rather than sent as blank IDs.
                If pID <> "" Then
                    VendorCreditQuery.ORTxnQuery.TxnIDList.Add(pID)
                End If
            Next
        Else
            If Len(sRefNumber) = 0 Then
                If Len(pName) > 0 Then
                    VendorCreditQuery.ORTxnQuery.TxnFilter.EntityFilter.OREntityFilter.FullNameList.Add(pName)
                End If

                ' Either bound may be given alone. CDate raises an error on an unparsable string,
                ' which lands in ProgramError.
                If pFromDate <> "" Or pToDate <> "" Then
                    If pFromDate <> "" Then
                        VendorCreditQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.FromTxnDate.SetValue(CDate(pFromDate))
                    End If
                    If pToDate <> "" Then
                        VendorCreditQuery.ORTxnQuery.TxnFilter.ORDateRangeFilter.TxnDateRangeFilter.ORTxnDateRangeFilter.TxnDateFilter.ToTxnDate.SetValue(CDate(pToDate))
                    End If
                End If
            Else
                VendorCreditQuery.ORTxnQuery.RefNumberList.Add(sRefNumber)
            End If
        End If

        If pGetLines Then
            VendorCreditQuery.IncludeLineItems.SetValue(True)
        End If

        ' Val ignores non-numeric text, so "abc" sets no limit while "25" caps the result at 25
        ' credits.
        If Len(pMaxNum) > 0 Then
            If Val(pMaxNum) > 0 Then VendorCreditQuery.ORVendorCreditQuery.VendorCreditFilter.MaxReturned.SetValue(pMaxNum)
        End If

        pResp = RequestMsgSetI.ToXMLString
        If Not DoingQBOE Then VendorCreditQuery.OwnerIDList.Add("0")
        ' Only one request was appended, so only the first response is read.
        ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)
        ResponseList = ResponseMsgSetI.ResponseList
        Response = ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        With aIIFImporterM.FormMain

            If Response.StatusCode <> 0 Then

                ' Status 530 is not returned as a failure: it falls through to reading
                ' Response.Detail like a success.
                If StatusCode <> 530 Then
                    ' Status 1 returns quietly and turns off error trapping. A "warn" severity
                    ' also shows no box, and all other codes are shown in a MsgBox before
                    ' returning False.
                    If Response.StatusCode = 1 Then
                        On Error GoTo 0
                    Else
                        Msg = "Error occurred.  Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                        If LCase(Response.StatusSeverity) = "warn" Then
                        Else
                            MsgBox(Msg, vbExclamation, "Message from QuickBooks")
                        End If
                    End If
                    VendorCreditQuerySub = False
                    Exit Function
                End If
            End If

            VendorCreditQuerySub = False
            VendorCreditRetList = Response.Detail
            InvDate = ""
            ' The per-credit globals are reset on every pass, so after the loop they hold whatever
            ' the last credit left in them.
            For j = 0 To VendorCreditRetList.Count - 1
                Terms = ""
                ClassName = ""
                PoNum = ""
                Template = ""
                Amt = 0
                Item = ""
                Desc = ""
                VendorCreditRet = VendorCreditRetList.GetAt(j)
                ' The credit is added before the paid-status test, so pColTrns also receives
                ' credits the filter then skips.
                If pDoCollection Then pColTrns.Add(VendorCreditRet)
                ' psNotPaidOnly skips credits with IsPaid True and psPaidOnly skips unpaid ones;
                ' any other value keeps every credit.
                If Len(pPaidStatus) > 0 Then
                    If pPaidStatus = INTUIT_SDK_COM.ENPaidStatus.psNotPaidOnly Then
                        If VendorCreditRet.IsPaid.GetValue Then GoTo SkipThisPurch
                    ElseIf pPaidStatus = INTUIT_SDK_COM.ENPaidStatus.psPaidOnly Then
                        If Not VendorCreditRet.IsPaid.GetValue Then GoTo SkipThisPurch
                    End If
                End If
                ' EditSequence and TxnID globals end up holding the last credit that passed the
                ' paid filter.
                QBGetVal(VendorCreditRet.EditSequence, EditSequence, False, False, False, False)
                QBGetVal(VendorCreditRet.TxnID, TxnID, False, False, False, False)

                VendorCreditQuerySub = True
                Call RequestMsgSetI.ClearRequests()

                ' InvDate keeps the date of the last credit that passed the filter, or "" when
                ' none did.
                InvDate = VendorCreditRet.TxnDate.GetValue


                If Not VendorCreditRet.ORItemLineRetList Is Nothing Then
                    For i = 0 To VendorCreditRet.ORItemLineRetList.Count - 1
                        ORItemLineRet = VendorCreditRet.ORItemLineRetList.GetAt(i)
                        QBGetVal(ORItemLineRet.VendorCreditLineRet.ItemRef.FullName, pID, False, False, False, False)
                        QBGetVal(ORItemLineRet.VendorCreditLineRet.Desc, pID, False, False, False, False)
                        If pDoCollection Then
                            pColLines.Add(ORItemLineRet)
                        End If
                    Next
                End If

' Filtered-out credits jump here, bypassing the global updates and line collection.
SkipThisPurch:
            Next

        End With

        VendorCreditQuerySub = True
        Exit Function

' In MyTesting mode the debugger stops and Resume retries the failing line. Otherwise the critical
' message goes to DoErrorsNoReturn, and the function returns whatever value it last assigned.
ProgramError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Vendor Credit Query Sub Err= " & Ern & Space(1) & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg,
                         "YES to continue, NO to terminate",
                         MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)


    End Function

#End Region

    ''' <summary>
    ''' Fetches every received payment waiting to be deposited and adds each
    ''' IReceivePaymentToDepositRet object to pCol, which is emptied first. Any non-zero status
    ''' exits with pCol still empty. A Cancel answer to a date error stops the loop with False.
    ''' </summary>
    Public Function ReceivePaymentToDepositQuerySub(ByRef pCol As Collection) As Boolean


        Dim Cnt As Integer
        Dim i As Int32
        Dim BalDue As String
        Dim CustomerName As String
        Dim TxnDate As String
        Dim TxnID As String
        Dim DepositTo As String
        Dim RefIDNum As String

        On Error GoTo ProgramErr

        collectionClear(pCol)
        QBOpen("", "", INTUIT_SDK_COM.ENOpenMode.omDontCare, INTUIT_SDK_COM.ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSetQ.ClearRequests()

        ReceivePaymentToDepositQuery = RequestMsgSetQ.AppendReceivePaymentToDepositQueryRq()
        ' mdNoMetaData asks QuickBooks for the payment records themselves rather than only a
        ' count.
        ReceivePaymentToDepositQuery.metaData.SetValue(INTUIT_SDK_COM.ENmetaData.mdNoMetaData)
        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)

        ResponseList = ResponseMsgSetQ.ResponseList

        Response = ResponseList.GetAt(0)
        StatusCode = Response.StatusCode

        StatusMessage = Response.StatusMessage

        If DoingQBOE Then If StatusCode = 1030 Then Exit Function

        If Response.StatusCode <> 0 Then Exit Function


        ReceivePaymentToDepositRetList = Response.Detail

        Cnt = ReceivePaymentToDepositRetList.Count()

        For i = 0 To ReceivePaymentToDepositRetList.Count - 1

            ReceivePaymentToDepositRet = ReceivePaymentToDepositRetList.GetAt(i)

            QBGetVal(ReceivePaymentToDepositRet.Amount, BalDue, False, False, False, False)
            QBGetValFN(ReceivePaymentToDepositRet.CustomerRef, CustomerName, False, False)
            QBGetVal(ReceivePaymentToDepositRet.RefNumber, RefIDNum, False, False, False, False)

            ' The date tested below starts as the payment's own transaction date. In QBOE mode, or with
            ' chkTransDate checked, it is replaced by the date picker text. On the desktop with
            ' the box unchecked it is kept as is.
            QBGetVal(ReceivePaymentToDepositRet.TxnDate, TxnDate, False, False, False, False)

            BalDue = ""
            If TxnDate <> "" Then
                If DoingQBOE Then
                Else
                    If aIIFImporterM.FormMain.chkTransDate.Checked Then
                    Else
                        GoTo OK2UseIt
                    End If
                End If
                TxnDate = aIIFImporterM.FormMain.dtpTrnsDate.Text
            End If

OK2UseIt:
            If TxnDate <> "" Then
                ' When FixDate rejects the date, the error helper asks the user. retB is compared
                ' with Cancel, and any other answer carries on with the next payment.
                If Not FixDate(BalDue, TxnDate, False, RefIDNum) Then
                    DoErrorsNoReturnCancelStop(RefIDNum,
                             "ERROR" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & vbTab & RefIDNum,
                             "YES to continue, NO to terminate, Cancel to cancel operation",
                             MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then Return False
                End If
            End If

            ' The locals filled here are not stored anywhere, and callers read these fields from
            ' the objects in pCol.
            QBGetVal(ReceivePaymentToDepositRet.TxnDate, BalDue, False, False, False, False)

            TxnID = ReceivePaymentToDepositRet.TxnID.GetValue
            QBGetVal(ReceivePaymentToDepositRet.TxnLineID, DepositTo, False, False, False, False)

            ' Every payment is collected, whether or not its date check succeeded, unless the user
            ' cancelled.
            pCol.Add(ReceivePaymentToDepositRet)

        Next i

        ReceivePaymentToDepositQuerySub = True


        Exit Function

ProgramErr:
        GoTo ProgramError
        Exit Function
ProgramError:


        Ern = Err.Number
        Erd = Err.Description


        ' Same handling as the vendor credit query: MyTesting stops and retries, and otherwise a
        ' YES/NO critical dialog is shown.
        Msg = "Receive Payment to Deposit Query sub Err= " & Ern & Space(1) & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg,
                         "YES to continue, NO to terminate",
                             MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Exit Function


    End Function

    ''' <summary>
    ''' Queues one TxnDel per non-empty ID and submits them together through qbDoRequest, whose
    ''' result and pOutReason become this function's. When pTxnIDAR is Nothing or empty, nothing is
    ''' sent and the result stays False. pType defaults to CType(-1), so callers that do not pass
    ''' pTypeAR should supply a real pType.
    ''' </summary>
    Public Function TxnDelFromArraySub(
         Optional ByVal pType As INTUIT_SDK_COM.ENTxnDelType = CType(-1, INTUIT_SDK_COM.ENTxnDelType),
          Optional ByVal pTxnIDAR() As String = Nothing,
         Optional ByVal pTypeAR() As INTUIT_SDK_COM.ENTxnDelType = Nothing,
         Optional ByRef pOutReason As String = "") As Boolean ' No need for pDoingQBO or post qbe

        Dim i As Int32
        ' The initial tdtInvoice is always replaced before it is used.
        Dim pType2 As INTUIT_SDK_COM.ENTxnDelType = INTUIT_SDK_COM.ENTxnDelType.tdtInvoice

        Dim ITxnDelRqP As INTUIT_SDK_COM.ITxnDel

        ' No error handler is set, so exceptions from here on propagate to the caller.
        QBOpen("", "", INTUIT_SDK_COM.ENOpenMode.omDontCare, INTUIT_SDK_COM.ENConnectionType.ctLocalQBD, True, "")

        Call RequestMsgSetD.ClearRequests()
        RequestMsgSetD.Attributes.OnError = INTUIT_SDK_COM.ENRqOnError.roeContinue
        ' continue on error so that one failing transaction does not stop the others


        ITxnDelRqP = Nothing


        If Not pTxnIDAR Is Nothing Then
            If pTxnIDAR.Count > 0 Then
                For i = 0 To UBound(pTxnIDAR)
                    If pTxnIDAR(i) <> "" Then
                        ITxnDelRqP = RequestMsgSetD.AppendTxnDelRq
                        ' pTypeAR is indexed in step with pTxnIDAR, so it must be at least as
                        ' long. E.g. IDs {"A","","B"} with types {tdtInvoice, x, tdtBill} delete A
                        ' as an invoice and B as a bill, and index 1 is skipped.
                        If pTypeAR Is Nothing OrElse pTypeAR.Count = 0 Then
                            pType2 = pType
                        Else
                            pType2 = pTypeAR(i)
                        End If

                        ITxnDelRqP.TxnDelType.SetValue(pType2)
                        ITxnDelRqP.TxnID.SetValue(pTxnIDAR(i))
                    End If
                Next

                ' The whole batch is sent once after the loop; with the roeContinue set above,
                ' failures are reported through qbDoRequest's result and pOutReason.
                TxnDelFromArraySub = qbDoRequest("Delete Trans", False, RequestMsgSetD, ResponseMsgSetD, False,
                                     True, Nothing, False, False, False, "", "", "", True, "", pOutReason)
            End If
        End If
        ' Logged even when no request was sent, in which case the result shows False with whatever
        ' reason the caller passed in.
        fnDebug("Txn Del Sub Exit " & TxnDelFromArraySub & Space(1) & pOutReason, 5, False, True, True)


    End Function

End Module
