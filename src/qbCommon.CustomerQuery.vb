Imports Interop
Imports Microsoft.VisualBasic.Compatibility

Partial Module qbCommon
    ' *****************
    ' * API Functions *
    ' *****************

    ''' <summary>
    ''' CustomerQuerySub's handler resumes at the next statement for an error with this number, in
    ''' testing and normal runs alike, so a failing field read or setting is skipped instead of
    ''' reported.
    ''' </summary>
    '**********


#Region "QBQuery"
    '******************************************************************************
    'Purpose: This gets information from QuickBooks or the information
    '           input on the Customer Tab.  Different procedures are required to
    '           gather information from QuickBooks and the Customer Tab.
    'Inputs:  pName - Customer name    or "" if item list is not needed
    '         pJob - Job name    or ""
    '         pDoQuery - True means query QuickBooks.  False means use the line data
    '                   entered in the Customer Tab
    'Returns: True - Information is correct and all needed information were obtained
    '         False    Invalid information or error in the input or information
    '               could not be obtained.
    'Globals: retB is set to 1 if the user clicks No when asked if they want
    '               to continue processing
    '         ThisCustomerNdx is the customer number or -494 if the customer is not on file
    'Calls:   CustomerQuerySub
    '******************************************************************************
    Public Function CustomerQueryFromTabOrQB(ByRef pName As String, Optional ByRef pJob As String = "", _
   Optional ByRef pDoJob As Boolean = True, Optional ByRef pDoQuery As Boolean = True, _
    Optional ByRef pOutCustomerRet As QBFC13.ICustomerRet = Nothing, _
  Optional ByRef pOutReason As String = "") As Boolean
        ' Holds the result and stays False unless a list match or a successful query sets it.
        Dim pCustSub As Boolean
        Dim i As Integer
        Dim qPtr As Integer
        Dim tRet As QBFC13.ICustomerRet ' Thread safe return value

        On Error GoTo ErrorHandler

        retB = 0 ' Return code for called procedures
        pOutReason = "" ' Reason code when false is returned

        Dim pTraceOn As Boolean = False
        Dim pTraceD As Integer = 20 ' Debug Setting
        Dim pTraceOLI As Integer = 100 ' limit debug messages
        Dim pTraceOLD As Integer = -9 ' starting out line number
        Dim pOutTrace As String = "" ' debug and error messages
        CheckCustomerBounds(pTraceOn, pTraceD, pTraceOLI, pTraceOLD, pOutTrace)
        '************************
        ThisCustomerNdx = -494

        ' Upper-cased copies, together with UCase on each stored name, make the name match ignore
        ' case.
        Dim UcaseCustomerName As String = UCase(pName)
        Dim UcaseJob As String = UCase(pJob)

        ' Make sure customer name is present 
        If pDoJob Then
            qPtr = qPtr
        End If
        ' With no name, and either job matching off or no job, nothing is searched; the function
        ' returns False and ThisCustomerNdx stays -494.
        If UcaseCustomerName = "" And (pDoJob = False Or pJob = "") Then
            GoTo CustomerQueryFromTabOrQBExit
        End If

        '   See if pName is already in list
        qPtr = 0
        ' Array.IndexOf finds only an exact, case-sensitive entry and gives the scan a start
        ' point. It returns -1 when there is none, and the scan then starts at 0. For example,
        ' with "SMITH" stored at slot 3 and pName "Smith", IndexOf gives -1, and the scan from 0
        ' finds slot 3 through UCase.
        qPtr = Array.IndexOf(CustomerFNAR, pName)
        If (qPtr < 0) Then
            qPtr = 0
        End If
        ' When CustNdx is 0 the loop body never runs and, given a name, the search goes straight
        ' to QuickBooks.
        For i = qPtr To CustNdx - 1
            ' look for same name but different case
            If UcaseCustomerName <> "" And UcaseCustomerName = UCase(CustomerFNAR(i)) Then
                ThisCustomerNdx = i
                pCustSub = True
                GoTo CustomerQueryFromTabOrQBExit
            Else
                ' The stored entry is compared as it is, not upper-cased, so a job matches only an
                ' entry already held in upper case.
                If (pDoJob And UcaseJob = CustomerNameAR(i)) Then
                    ThisCustomerNdx = i
                    pCustSub = True
                    GoTo CustomerQueryFromTabOrQBExit
                End If
            End If
        Next 'i

        '   Query QuickBooks for the customer
        If pDoQuery AndAlso pName <> "" Then
            ' Asks for one name with no collection or output arrays and with iteration requested.
            ' A non-empty name stops CustomerQuerySub from paging, and tRet is filled only when
            ' exactly one customer comes back.
            pCustSub = CustomerQuerySub(tRet, pName, "", Nothing, Nothing, Nothing, Nothing, "", "", "", "", "", "", True, 500, 0, False, False, pOutReason)
            If pCustSub Then
                CustomerRet = tRet
                pOutCustomerRet = tRet
                ' A failed add only appends to the reason, and no slot index is taken.
                If Not AddCustomerToARFromRet(tRet, CustNdx, True, Nothing, "") Then
                    pOutReason = pOutReason & "Add customer to AR from Ret failed "
                Else
                    ' Example: with CustNdx 12, the customer is stored at slot 12, ThisCustomerNdx
                    ' becomes 12 and CustNdx becomes 13.
                    ThisCustomerNdx = CustNdx
                    CustNdx = CustNdx + 1
                End If
            End If
        Else
            qPtr = qPtr
        End If

' Reached after a list match, after empty input or after the QuickBooks query; the explicit Return
' keeps normal runs out of the error handler.
CustomerQueryFromTabOrQBExit:


        fnDebug("Customer Query From Tab or QuickBooks exit " & pCustSub & " " & pOutReason & " ndx=" & ThisCustomerNdx, 5, False, True, True)
        Return pCustSub
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Query From Tab Or QuickBooks " & Ern & " " & Erd & " " & WhereAT
        ' In testing, Stop breaks into the debugger and Resume retries the failing statement.
        If MyTesting = True Then
            Stop
            Resume
        End If
        retB = 0
        Msg = "The program had an error get the lists from QuickBooks " & vbCrLf & Msg

        ' After the dialog the function runs on to End Function and returns False.
        DoErrorsNoReturn( _
        Msg, _
        "ERROR" & vbTab & vbTab & vbTab & Msg, _
          "YES to continue, NO to terminate", _
        MsgBoxStyle.YesNo, _
        7, _
        False, _
        False, _
        True, _
        True)

    End Function
    '**************************************************************
    'Purpose:   Queries QuickBooks for Customers
    'Inputs:    pCol - if present use it to do the query, otherwise create it
    'Returns:   False - no Customers are found  or error
    'Globals:   ResponseList
    'Calls:
    'Called by: MMWOrder_ViewListCustomerCB_Click
    '           AddCustomer
    'Reference: ReceivePayment
    '**************************************************************
    Public Function CustomerQuerySub(Optional ByRef pOutRet As QBFC13.ICustomerRet = Nothing, _
   Optional ByRef pName As String = "", Optional ByRef pActive As Object = "", _
    Optional ByRef pCol As Collection = Nothing, _
    Optional ByRef pAR As Object = Nothing, Optional ByRef pAcctNoAR As Object = Nothing, Optional ByRef pListIDar As Object = Nothing, _
    Optional ByRef pMatchCriterion As Object = "", Optional ByRef pListID As Object = "", _
Optional ByRef pFromModDate As Object = "", Optional ByRef pFromModTime As Object = "", _
Optional ByRef pToModDate As Object = "", Optional ByRef pToModTime As Object = "", _
  Optional ByRef pUseIteration As Object = True, Optional ByRef pIterationMax As Object = 500, _
  Optional ByRef pCustNdx As Integer = 0, Optional ByRef pUseCustArray As Boolean = False, _
  Optional ByRef pNewCustArray As Boolean = False, _
    Optional ByRef pOutReason As String = "") As Boolean
        ' Sends a customer query to QuickBooks, optionally in pages. It fills the collection, and
        ' either the name, account-number and list-ID arrays or the shared customer arrays, and
        ' returns True once any customer record has been read.
        Dim i As Integer
        Dim iteratorIDValue As String
        Dim tempname As String
        Dim RetCount As Integer
        Dim endFlag As Boolean

        On Error GoTo ErrorHandler

        fnDebug("Customer Query Sub " & pName, 5, False, True, True)
        Dim formz As frmMain = FormMain
        pOutRet = Nothing
        ' Open QuickBooks Session
        QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, "")

        '   Close the collection if open
        CollectionClear(pCol)

        Dim endi As Integer = 0
        Dim pageBase As Integer = 0
        If (pUseCustArray = False) Then
            ' New Object(0) makes a one-element array, so callers get a non-empty array even when
            ' nothing is found.
            pAR = New Object(endi) {}
            pCustNdx = 0
            pAcctNoAR = New Object(endi) {}
            pListIDar = New Object(endi) {}
        Else
            CheckCustomerBounds(pNewCustArray, 500, 100, -9, "")

        End If
        endFlag = False

        ' Paging is used only for a full list: iteration requested, desktop edition, a non-zero
        ' iteration setting on the settings form, and no name or list ID. A single lookup takes
        ' one round trip. The page size comes from pIterationMax, not from the form.
        If pUseIteration AndAlso DoingQBOE = False _
            AndAlso Val(frmSettingsBase.txtIterationMax.Text) <> 0 _
            AndAlso pName = "" AndAlso pListID = "" Then
            endFlag = True
        End If
        ' Removes requests left from earlier calls, because the message set is shared module
        ' state.
        RequestMsgSetC.ClearRequests()
        RequestMsgSetC.Attributes.OnError = QBFC13.ENRqOnError.roeContinue

        CustomerQuery = RequestMsgSetC.AppendCustomerQueryRq
        ' // Set query parameters to query all customer types
        CustomerQuery.OwnerIDList.Add("0")

        ' A list ID takes precedence over a name. A name with a match criterion uses the name
        ' filter, and otherwise it must equal a full name exactly.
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
            ' "TRUE", "FALSE" and "ALL" in any case become the status enum. Any other value goes
            ' to QBSetVal unchanged. pActive is ByRef, so the caller's variable gets the enum
            ' value.
            If UCase(pActive) = "TRUE" Then
                pActive = QBFC13.ENActiveStatus.asActiveOnly
            Else
                If UCase(pActive) = "FALSE" Then
                    pActive = QBFC13.ENActiveStatus.asInactiveOnly
                Else
                    If UCase(pActive) = "ALL" Then
                        pActive = QBFC13.ENActiveStatus.asAll
                    End If
                End If
            End If
            QBSetVal(CustomerQuery.ORCustomerListQuery.CustomerListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
        End If
        '**********

        If endFlag = True Then
            ' If setting the iterator raises the not-in-version error, the handler stores its
            ' number in Ern and resumes here. The query then falls back to a single unpaged
            ' request.
            Ern = 0   ' Work around for multithreading problem
            CustomerQuery.iterator.SetValue(QBFC13.ENiterator.itStart)
            If Ern = 0 Then
                CustomerQuery.iteratorID.SetEmpty()
                If Ern = 0 Then
                    CustomerQuery.ORCustomerListQuery.CustomerListFilter.MaxReturned.SetValue(pIterationMax)
                End If
            Else
                endFlag = False
            End If
        End If

        iteratorIDValue = ""
        ' Starting at 1 makes the loop run at least once. Without paging, RetCount never changes
        ' and the loop ends through Exit Do.
        RetCount = 1
        Do While RetCount <> 0
            If Not DoingQBOE Then
                ' After the first page the query object is the continue request built below, so
                ' the owner ID is added to it here before each send.
                CustomerQuery.OwnerIDList.Add("0")
            End If

            ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
            ' DoEvents lets the form process a cancel click, which sets bStop. The flag is
            ' cleared, retB becomes 2, and the function returns whatever result it has so far.
            DoEvents()
            If aIIFImporterM.bStop = True Then
                aIIFImporterM.bStop = False
                retB = 2
                FormMain.lblMsg.Text = "User Cancelled (CQS 007302)"
                GoTo CustomerQuerySubExit
            End If

            ' Each message set holds one query, so only the first response is read.
            Response = ResponseMsgSetC.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = "Customer Query Status: Code = " + CStr(StatusCode) + ", Message = " + StatusMessage + ", Severity = " + StatusSeverity + vbCrLf
            CustomerRetList = Response.Detail

            If endFlag Then
                ' Example with 1,200 customers and pages of 500: the remaining counts are 700, 200
                ' and 0. The loop test ends the loop after the third page has been stored.
                iteratorIDValue = Response.iteratorID
                RetCount = Response.iteratorRemainingCount
            End If

            ' Any status other than 0 or 530 ends the loop before its detail is read, leaving
            ' earlier results in place.
            If (StatusCode <> 0) And (StatusCode <> 530) Then
                Exit Do
            End If
            If Not (CustomerRetList Is Nothing) Then
                endi = CustomerRetList.Count()
                If pUseCustArray = True Then
                    CheckCustomerBounds(False, 20, endi + 5, CustNdx + endi, "")

                Else
                    ' Each array grows to the customers so far plus one slot, indexed from 0,
                    ' keeping earlier pages. For example, 3 customers give 4 slots, with slots 0
                    ' to 2 filled.
                    ReDim Preserve pAR(pageBase + endi)
                    ReDim Preserve pAcctNoAR(pageBase + endi)
                    ReDim Preserve pListIDar(pageBase + endi)
                End If
                For i = 0 To (CustomerRetList.Count() - 1)
                    If aIIFImporterM.bStop = True Then
                        aIIFImporterM.bStop = False
                        retB = 2
                        FormMain.lblMsg.Text = "User Cancelled (CQS 007302)"
                        GoTo CustomerQuerySubExit
                    End If
                    CustomerRet = CustomerRetList.GetAt(i)
                    ' pOutRet is set only when the whole result is exactly one customer, so a
                    ' multi-customer result leaves it Nothing.
                    If CustomerRetList.Count = 1 AndAlso pageBase = 0 AndAlso (Not endFlag OrElse RetCount = 0) Then
                        pOutRet = CustomerRet
                    End If
                    CustomerQuerySub = True
                    ' Lets a failed field read be skipped without reaching the handler; the normal
                    ' handler is restored two statements later.
                    On Error Resume Next
                    tempname = CustomerRet.Name.GetValue()
                    If Not CustomerRet.CompanyName Is Nothing Then
                        tempname = CustomerRet.CompanyName.GetValue()
                    End If

                    tempname = CustomerRet.FullName.GetValue()

                    On Error GoTo ErrorHandler
                    ListID = CustomerRet.ListID.GetValue()
                    EditSequence = CustomerRet.EditSequence.GetValue()

                    tempname = CustomerRet.Name.GetValue()

                    ' Every record goes into the collection in both modes. In shared-array mode
                    ' it is then added to the shared customer arrays.
                    pCol.Add(CustomerRet)
                    If pUseCustArray = True Then
                        If AddCustomerToARFromRet(CustomerRet, CustNdx, True, Nothing, "") Then
                            CustNdx = CustNdx + 1
                        End If
                        Continue For
                    End If
                    pAR(pageBase + i) = CustomerRet.FullName.GetValue()
                    pListIDar(pageBase + i) = CustomerRet.ListID.GetValue()
                    ' The account number is optional on a customer, so it is read through
                    ' QBGetVal.
                    QBGetVal(CustomerRet.AccountNumber, pAcctNoAR(pageBase + i), False, False, False, False)

                    If CustomerRetList.Count = 1 AndAlso pageBase = 0 AndAlso (Not endFlag OrElse RetCount = 0) Then
                        pOutRet = CustomerRet
                    End If

                Next ' i
                pageBase = pageBase + endi
                If endFlag Then
                    ' The next page is a new continue request carrying the iterator ID from this
                    ' response and the same page size. It now stops at the first error instead of
                    ' continuing.
                    RequestMsgSetC.ClearRequests()
                    RequestMsgSetC.Attributes.OnError = QBFC13.ENRqOnError.roeStop

                    CustomerQuery = RequestMsgSetC.AppendCustomerQueryRq
                    CustomerQuery.iterator.SetValue(QBFC13.ENiterator.itContinue)
                    CustomerQuery.iteratorID.SetValue(iteratorIDValue)

                    CustomerQuery.ORCustomerListQuery.CustomerListFilter.MaxReturned.SetValue(pIterationMax)
                    ' For example, 1234 remaining is shown as "1,234".
                    FormSplash.lblMsg.Text = "Getting Customers to go " & VB6.Format(RetCount, "#,###,##0")
                    FormSplash.lblMsg.Refresh()
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop

        If Len(pName) > 0 Then
            GoTo CustomerQuerySubExit
        End If

        fnDebug("Customer Query Sub end sub", 5, False, True, True)
        formz = Nothing
CustomerQuerySubExit:
        fnDebug("Customer Query Sub exit " & CustomerQuerySub & " " & pOutReason, 5, False, True, True)

        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Query Sub Err=" & Ern & " " & Erd
        If MyTesting = True Then
            ' Not-in-version errors are skipped even while testing, so only other errors break
            ' into the debugger.
            If Ern = qbErrNotInVer Then
                Resume Next
            End If
            Stop
            Resume
        End If
        If Ern = qbErrNotInVer Then
            Resume Next
        End If

        ' Writes the request and response XML to the debug log so a failing query can be
        ' inspected.
        If Not RequestMsgSetC Is Nothing Then
            fnDebug(RequestMsgSetC.ToXMLString(), 5, False, True, True)
        Else
            fnDebug("RequestMsgSetC is nothing ", 5, False, True, True)

        End If

        If Not ResponseMsgSetC Is Nothing Then
            fnDebug(ResponseMsgSetC.ToXMLString(), 5, False, True, True)
        Else
            fnDebug("ResponseMsgSetC is nothing", 5, False, True, True)
        End If

        Msg = "Unable to complete Customer Query " & vbCrLf & Msg

        DoErrorsNoReturnStd( _
                        Msg, _
                        "ERROR", _
                          "YES to continue, NO to terminate, Cancel to cancel operation", _
                        MsgBoxStyle.YesNoCancel, _
                                                         7, _
                                        False, _
                                                     False, _
                                        True, _
                                        1, _
                                        True)
        ' A retB of 2 after the dialog is reported on the main form as an abort.
        If retB = MsgBoxResult.Cancel Then
            FormMain.lblMsg.Text = "Operation aborted (CUQ38)"
        End If
        ' Clears the error state and leaves through the exit label, so the function returns
        ' whatever result it had reached.
        Resume CustomerQuerySubExit

    End Function
#End Region
End Module
