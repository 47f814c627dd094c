Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Interop.QBFC13
Partial Module aIIFImporterM

    ''' <summary>
    ''' Adds the customer on the current record (Flds indexed through pNdxAR) as a child of its
    ''' colon-separated parent path. It can first add that parent path recursively, and it switches
    ''' to a modify when the name is already in use. After errors it can retry, skip or cancel, then
    ''' writes custom fields and logs the result. It returns True when the record was added,
    ''' modified or skipped so the import can go on, and False on cancel or an unhandled failure.
    ''' pOutReason receives the failure text.
    ''' </summary>
    Function CustomerAddSubIIF(ByRef pNdxAR() As Short, Optional ByVal pName As String = "", Optional ByVal pParent As String = "", Optional ByRef pNew As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrHandler
        Dim AutomaticMatch As Boolean
        Dim b As String
        Dim vNAme As String
        Dim x As ENOREntityRet
        Dim sNewChildElement As String
        Dim bNoAccount As Boolean
        Dim TempProposedAccountRef As String
        Dim TempCustomerAdd As ICustomerAdd
        Dim TempRequestMsgSetC As IMsgSetRequest
        Dim TempResponseMsgSetC As IMsgSetResponse
        Dim TempResponse As IResponse
        Dim TempCustomerRet As ICustomerRet
        Dim TempCustomerRet2 As ICustomerRet
        Dim FldNAmeWAsUsed() As String
        Dim KK As String
        Dim ParentName As String
        Dim NewName As String
        Dim FullNameSoFar As String
        Dim FullNameSoFarTrailColon As String
        Dim AllowChangeOfParentCLass As Boolean
        Dim ErrorInCode As Short = 0
        Dim MaxTries As Short = 10
        Dim Addr1 As String
        Dim Addr2 As String
        Dim Addr3 As String
        Dim Addr4 As String
        Dim Addr5 As String
        Dim City As String
        Dim State As String
        Dim Zip As String
        Dim Country As String
        Dim Note As String
        Dim PhoneNumber As String
        Dim FaxNumber As String
        Dim SplitTest As Integer
        Dim NameOnPayCheck As String
        Dim ErrorString As String
        Dim bCustomerMod As Boolean
        Dim sParentList As String
        Dim J As Integer
        Dim StrPos As Integer
        Dim InStrPosition As Integer
        Dim PI2 As Integer
        Dim NEwLtype As String
        Dim InfoMsg As String
        Dim bCustomerDone As Boolean

        ' Clears the shared answer code so later checks of retB only see answers given during this
        ' call.
        retB = 0
        pOutReason = ""
        fnDebug("Customer Add Sub IIF " & pName & " " & pParent & " " & pNew)
        ModName = "Customer Add Sub IIF"

        ' Makes sure a local desktop session is open before any request is sent; its result is not
        ' checked here.
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        With frmMain
            If pNew Then
                CustomerAddSubIIF_Level = 0
            End If
            sParentList = ""
            'get the name of the customer to add and also the parents list
            '**** ONLY ONE PARENT LEVEL CALL
            GetIfThere(mName, pNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True) 'Name on the transaction (should be unique)  could actually be subparent:parent
            ' Removes one space on either side of each colon, so "Acme : Jon" becomes "Acme:Jon"
            ' before splitting.
            mName = Replace(Replace(mName, " :", ":"), ": ", ":") 'But if parent:child  typo on :
            If Len(FullNameSoFar) = 0 Then
                FullNameSoFar = Trim(mName)
            End If
            'we already know our parent but if exists this overrides
            If Len(pName) > 0 Then
                ' The recursive parent call passes the parent path here, so that level works on
                ' "Acme:East" instead of the record's full name.
                mName = Trim(pName) 'the one we are going to add
            End If

            'b may hold an TOP LEVEL ROOT Parent:TempName-
            b = mName    'mName=root parentname (family eg parent:jon
            'get the name of the customer
            FldNAmeWAsUsed = Split(b, ":", -1, CompareMethod.Binary)
            ' Each colon segment becomes one array entry; "Acme:East:Jon" gives three entries and
            ' iFlds = 2.
            iFlds = UBound(FldNAmeWAsUsed)
            For J = 0 To iFlds
                FldNAmeWAsUsed(J) = Trim(FldNAmeWAsUsed(J))
            Next
            ' A negative upper bound means there are no name segments; the record is reported and
            ' nothing is added, so the function returns False.
            If iFlds < 0 Then
                Msg = "Cust record has Blank name " & InCnt
                pOutReason = Msg
                DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    frmMain.lblMsg.Text = "Importation Aborted (CASI2812)"
                End If
            Else
                ' The last segment is the customer's own name, which is sent as CustomerAdd.Name
                ' further down.
                KK = FldNAmeWAsUsed(iFlds)  'child names name without parent
                'remove parent name if there is one
                If CustomerAddSubIIF_Level < 0 Then
                    CustomerAddSubIIF_Level = 0
                Else
                    CustomerAddSubIIF_Level = CustomerAddSubIIF_Level + 1
                    If iFlds > 0 Then
                        ' Scans backwards for the last colon so the parent path is everything
                        ' before it: in "Acme:East:Jon" the colon is at 10, so sParentList =
                        ' "Acme:East".
                        For J = Len(b) To 1 Step -1
                            If Mid(b, J, 1) = ":" Then
                                Exit For
                            End If
                        Next
                        sParentList = VB.Left(b, J - 1)

                        ' With the add-parents option on, the parent path is queried first and
                        ' added recursively only when the query fails. pNew False keeps the depth
                        ' counter running instead of resetting it.
                        If .chkAddParents.Checked = True Then
                            '**** CALL PARENT LEVEL BUT ONLY DO 1 pgmFName
                            If CustomerQuerySub(TempCustomerRet, sParentList, "", Nothing, Nothing, Nothing, Nothing, "", "", "", "", "", "", True, 500, 0, False, False, "") = False Then
                                '**** CALL PARENT LEVEL
                                '***** USING SAME pgmFName FOR 2 levels
                                If CustomerAddSubIIF(pNdxAR, sParentList, "", False) = True Then
                                ElseIf retB = MsgBoxResult.Yes Then
                                    'skip set bY THE OTEHR LEVEL sINCE THIS ONE CALLEED THE OTHER
                                Else
                                    ' Any other failure of the parent add ends this call without
                                    ' adding the child.
                                    GoTo xitiit  'cancel out of it
                                End If
                                If CustomerAddSubIIF_Level > 0 Then
                                    mName = Trim(FldNAmeWAsUsed(CustomerAddSubIIF_Level - 1))  'child names name without parent
                                End If
                            End If
                        End If
                    ElseIf iFlds = 0 Then   'top level name of this parent:child
                        ' A single-segment name is a top-level customer, so no ParentRef path is
                        ' sent.
                        sParentList = ""
                        mName = Trim(FldNAmeWAsUsed(iFlds))
                    End If
                    '****************************************ADDING A SUB - ONLY DO 1
                    'SPECIFIC CUSTOMER
                    mName = KK 'cName has child name but no parent name

                    ' RequestMsgSetC and CustomerAdd are shared module state that a nested parent
                    ' call has reused, so the set is cleared and a fresh add request is appended.
                    ' roeStop halts the set at the first error.
                    RequestMsgSetC.ClearRequests()
                    RequestMsgSetC.Attributes.OnError = ENRqOnError.roeStop
                    On Error GoTo ErrHandler
                    CustomerAdd = RequestMsgSetC.AppendCustomerAddRq
                    ' A cancel answer while setting the name returns False straight away.
                    If QBSetVal(CustomerAdd.Name, mName, False, False, False, "", False, False, "") Then
                        If retB = MsgBoxResult.Cancel Then Return False
                    End If
                    ' The outcome is ignored; an empty parent path leaves the customer at top
                    ' level.
                    If QBSetVal(CustomerAdd.ParentRef.FullName, sParentList, False, False, False, "", False, False, "") Then
                    Else
                    End If

                    ReturnedFullName = IIf(Len(sParentList) > 0, sParentList & ":", "") & mName

                    'if there is a parent then add a fullname UpLine to the name
                    If DoCustomerAddModCommonIIF(CustomerAdd, pNdxAR, mName, sParentList, Flds, pOutReason) = False Then
                        pOutReason = "Do Customer Add Mod Common IIF failed " & pOutReason
                        If retB = MsgBoxResult.Cancel Then GoTo xitiit
                        'fall through as success so can work on PARENT
                    End If
                    ' bStop can be raised by the field helpers; the request is then never sent and
                    ' the function returns False.
                    If bStop = True Then
                        bStopIgnore = False
                        GoTo xitiit   'dont keep adding this parent
                    End If
' Retry point. The same request is sent again after a list entry has been added or the user
' answered Yes. ErrorInCode counts failed sends, and MaxTries caps only the automatic list-add
' retries.
tryagain:

                    ' Cleared so that after a plain add the ListID is taken from the new record at
                    ' aftercollection; the modify path sets it itself.
                    ListID = ""
                    ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
                    Response = ResponseMsgSetC.ResponseList.GetAt(0)
                    Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & _
                      Response.StatusSeverity & ", Rec#=" & InCnt & vbCrLf
                    StatusCode = Response.StatusCode
                    StatusMessage = Response.StatusMessage
                    CustomerRet = Response.Detail

                    'customer name exists (530) is not an error
                    If StatusCode > 1 AndAlso StatusCode <> 530 Then
                        ErrorInCode = ErrorInCode + 1
                        fnDebug(Msg)
                        fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString, 5)
                        fnDebug("RequestXML " & RequestMsgSetC.ToXMLString, 5)
                        ' Preset to the Yes answer, so that the parent-level caller treats a
                        ' failure that returns from here without a new answer as one to continue
                        ' past.
                        retB = MsgBoxResult.Yes
                        StrPos = StatusMessage.IndexOf("to QuickBooks Customer Type """)  'special ALT to do add list
                        InStrPosition = InStr(StatusMessage, "to QuickBooks Customer Type """)
                        ' Only with the replace-lists or simulation option on is a name-in-use
                        ' message turned into a modify of the existing customer.
                        If StatusCode = 3100 Then
                            If .chkAddAndReplaceLists.Checked Or .chkQBIIFSimulation.Checked Then
                                'we already know parent is good eitherway just not sure that it is the thing we are adding
                                If InStr(UCase(StatusMessage), "ALREADY IN") > 0 Or _
                                 InStr(StatusMessage, "already exists. QuickBooks message") > 0 Then
                                    mName = CustomerAdd.Name.GetValue
                                    If EntityQuerySub(mName, "", "", Nothing, Nothing, sNewChildElement, x, "", "", False, True, "", Nothing, "") = True Then
                                        ' The name belongs to another kind of entity, so it can be
                                        ' neither added nor modified; a Yes answer counts as
                                        ' success so the import continues.
                                        If x <> ENOREntityRet.orerCustomerRet Then
                                            Msg = "Name (" & mName & ")already exists as a " & sNewChildElement & " cannot be added nor transactions applied to it"
                                            DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                                            If retB = MsgBoxResult.Cancel Then
                                                frmMain.lblMsg.Text = "Canceled (CASI02952)"
                                            ElseIf retB = MsgBoxResult.Yes Then
                                                SkipSPLs = False
                                                CustomerAddSubIIF = True
                                            End If
                                            GoTo xitiit
                                        End If
                                    Else
                                    End If
                                    If Not CustomerAdd.ParentRef Is Nothing Then
                                        QBGetValFN(CustomerAdd.ParentRef, sParentList, False, False)
                                    End If
                                    ' Rebuilds the full path from the request's own ParentRef,
                                    ' e.g. parent "Acme:East" and name "Jon" give "Acme:East:Jon",
                                    ' because the parent can be several levels deep.
                                    If Len(sParentList) > 0 Then
                                        'since parent can be > 1 level
                                        b = sParentList & ":" & mName
                                    End If
                                    ' If the existing customer cannot be found by full path, the
                                    ' problem is reported and True is returned so the import still
                                    ' continues.
                                    If CustomerQuerySub(Nothing, b, "", Nothing, Nothing, Nothing, Nothing, "", "", "", "", "", "", True, 500, 0, False, False, KK) = False Then
                                        Msg = "Customer exists but cannot do a query on it " & vbCrLf & "Customer add sub iif Query not found rec=" & InCnt & " cust=" & b & ", rec#=" & InCnt & vbCrLf & _
                                            StatusCode & " " & Response.StatusMessage
                                        fnDebug(Msg, 5)
                                        fnDebug(RequestMsgSetC.ToXMLString, 5)
                                        fnDebug(ResponseMsgSetC.ToXMLString, 5)
                                        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & b & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                                        If retB = MsgBoxResult.Cancel Then
                                            frmMain.lblMsg.Text = "Import Aborted (CASI2895)"
                                        End If
                                        CustomerAddSubIIF = True
                                        GoTo xitiit
                                    End If
                                    ' The modify needs the existing entry's ListID and
                                    ' EditSequence, which are taken from CustomerRet before it is
                                    ' replaced by the first item of Response.Detail.
                                    ListID = CustomerRet.ListID.GetValue
                                    EditSequence = CustomerRet.EditSequence.GetValue
                                    CustomerRetList = Response.Detail
                                    CustomerRet = CustomerRetList.GetAt(0)
                                    ' A failed modify returns True only when retB is still 0 or 1;
                                    ' any other answer returns False.
                                    If CustomerModSubIIF(pNdxAR, ListID, EditSequence, mName, sParentList, pOutReason) = False Then
                                        SkipSPLs = False
                                        If retB <> 0 And retB <> 1 Then
                                            CustomerAddSubIIF = False
                                        Else
                                            CustomerAddSubIIF = True
                                        End If
                                        GoTo xitiit
                                    End If
                                    SkipSPLs = False
                                    bCustomerMod = True
                                    CustomerAddSubIIF = True
                                    ListID = CustomerRet.ListID.GetValue
                                    EditSequence = CustomerRet.EditSequence.GetValue
                                    ' Skips the collection add, which is only for new customers,
                                    ' and goes straight to writing custom fields.
                                    GoTo aftercollection
                                End If
                            Else
                                'FALL THROUGH
                            End If
                        End If
                        ' A reference to a customer type that does not exist. AddListsFunctions is
                        ' tried first, limited by MaxTries. Otherwise the type name is cut from
                        ' between the quotes and added directly, and the send is retried.
                        If StatusCode = 3140 And InStr(StatusMessage, "to QuickBooks Customer Type """) > 0 Then
                            If AddListsFunctions(CustomerAdd, StatusMessage, StatusCode, "", pOutReason) = True And ErrorInCode < MaxTries Then
                                GoTo tryagain
                            End If
                            'Customers added alone
                            InStrPosition = InStr(StatusMessage, "to QuickBooks Customer Type """)
                            InStrPosition = InStrPosition + Len("to QuickBooks Customer Type """)
                            PI2 = InStr(InStrPosition, StatusMessage, """")
                            If PI2 > 0 Then
                                ' For a message containing to QuickBooks Customer Type "Retail",
                                ' InStrPosition points just past the opening quote and PI2 at the
                                ' closing one, giving "Retail".
                                NEwLtype = Mid(StatusMessage, InStrPosition, PI2 - InStrPosition)
                                If NEwLtype <> "" Then
                                    If CustomerTypeAddSub(NEwLtype, True, pOutReason) = True Then
                                        DoWriteLog(NEwLtype, "", "", "", "CUSTOMER TYPE", "", Response.Detail, "Added")
                                        GoTo tryagain
                                    End If
                                End If
                            End If
                            ' The type could not be added, so the call ends returning False.
                            GoTo skipit  'error
                        End If
                        'Invalid reference to QuickBooks Sales Rep
                        SplitTest = InStr(StatusMessage, "Invalid reference to TermList: ")
                        ' KK is reused here to hold the matching phrase. Terms errors are tested
                        ' in two wordings before sales rep errors.
                        If SplitTest = 0 Then
                            SplitTest = InStr(StatusMessage, "invalid reference to QuickBooks Terms")
                            If SplitTest > 0 Then
                                KK = "invalid reference to QuickBooks Terms"
                            End If
                        Else
                            KK = "invalid reference to QuickBooks Terms"
                        End If
                        If SplitTest = 0 Then
                            SplitTest = InStr(StatusMessage, "invalid reference to QuickBooks Sales Rep")
                            KK = "invalid reference to QuickBooks Sales Rep"
                        End If
                        If SplitTest > 0 Then  ' there is no QBListAdd that works without doing a ShipAddress Add
                            ' Missing terms or sales reps are only added automatically under the
                            ' simulation option, again limited by MaxTries.
                            If FormMain.chkQBIIFSimulation.Checked = True Then
                                SplitTest = SplitTest + Len(KK)
                                If AddListsFunctions(CustomerAdd, StatusMessage, StatusCode, "", pOutReason) = True And ErrorInCode < MaxTries Then
                                    SkipSPLs = False
                                    GoTo tryagain
                                End If
                            End If
                        End If
                        Msg = "Customer " & Flds(pNdxAR(pgmFName)) & vbCrLf & Msg
                        Dim Answer As String
                        Dim Styl As MsgBoxStyle
                        Dim RetVal As System.Windows.Forms.DialogResult
                        AllowChangeOfParentCLass = False
                        Styl = MsgBoxStyle.YesNoCancel
                        Answer = "YES to retry (after you fix the problem), No to Continue, Cancel to stop the import"
                        b = "ERROR"

                        ' A name-in-use message is labelled WARNING. Once MaxTries is reached with
                        ' a does-not-exist message, the prompt becomes Yes/No.
                        If InStr(UCase(StatusMessage), "ALREADY IN") > 0 Then
                            b = "WARNING"
                        ElseIf ErrorInCode >= MaxTries Then
                            AllowChangeOfParentCLass = False
                            If StatusMessage.ToUpper.Contains("DOES NOT EXIST IN THE LIST") Then
                                Answer = "YES to Continue skipping this customer(max retries reached cannot retry), No or Cancel to stop the import"
                                Styl = MsgBoxStyle.YesNo
                                b = "ERROR"
                            Else
                                AllowChangeOfParentCLass = False
                            End If
                        End If
                        DoErrorsNoReturn(Msg, b & vbTab & Flds(pNdxAR(pgmFName)) & vbTab & Msg, Answer, Styl, -4, False, False, True, True)

                        ' Cancel, or No under the Yes/No prompt, stops the import. Depth -1 makes
                        ' any outer level stop too.
                        If retB = MsgBoxResult.Cancel Or (Styl = MsgBoxStyle.YesNo And retB = MsgBoxResult.No) Then
                            frmMain.lblMsg.Text = "Operation Canceled (CASI23)"

                            CustomerAddSubIIF_Level = -1
                            GoTo xitiit
                        ElseIf retB = MsgBoxResult.Yes And Styl <> MsgBoxStyle.YesNo Then
                            SkipSPLs = False
                            GoTo tryagain
                        End If
                        ' No skips this customer but returns True so the import moves on; depth 1
                        ' drops to 0 at xitiit.
                        CustomerAddSubIIF = True
                        CustomerAddSubIIF_Level = 1
                        GoTo xitiit
' Reached only from the customer-type path when no type could be added; returns False.
skipit:
                        GoTo xitiit
                    End If
                    fnDebug("RequestMsgSetC " & RequestMsgSetC.ToXMLString)
                    ' Success path. WhereAT tells the error handler which stage failed. Errors
                    ' while adding to CustomerCollection are ignored so a duplicate entry cannot
                    ' stop the import.
                    CustomerAddSubIIF = True
                    WhereAT = "Customer Collection"
                    CustomerRet = Response.Detail
                    On Error Resume Next
                    CustomerCollection.Add(CustomerRet)
                    On Error GoTo ErrHandler
aftercollection:

                    WhereAT = "After Customer Collection"
                    bCustomerDone = True
                    ' ListID is empty only after a plain add, so the new record's ID and
                    ' EditSequence are used; the modify path has already set both.
                    If Len(ListID) = 0 Then
                        ListID = CustomerRet.ListID.GetValue
                        EditSequence = CustomerRet.EditSequence.GetValue
                    End If
                    '=========================================================END ADD/MOD CUSTOMER, MODIFY CHILD PARENT  =========================================================
                    'Customer Data Ext
                    If DoCommonDataExtIIF(pNdxAR, ENListDataExtType.ldetCustomer, ListID, Flds, "") = False Then
                        If retB = MsgBoxResult.Cancel Then Return False
                    End If
                End If
            End If
        End With
' Common exit for every path except the early Returns: it lowers the depth and, on success, logs
' the customer.
xitiit:
        fnDebug("CUstomer Add Sub IIF Exit " & CustomerAddSubIIF & " " & pOutReason)

        CustomerAddSubIIF_Level = CustomerAddSubIIF_Level - 1
        If CustomerAddSubIIF And bCustomerDone Then
            ' Errors are ignored here so a response without customer detail cannot stop the
            ' logging step. The log says Changed or Added depending on bCustomerMod.
            On Error Resume Next
            TempCustomerRet2 = Response.Detail
            b = ListID
            If bCustomerMod = True Then
                NewName = " Changed "
            Else
                NewName = " Added "
            End If
            InfoMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & mName & vbTab & "Customer" & mName & NewName & _
                "via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn
            DoWriteLog(mName, "", "", "", "Customer", b, TempCustomerRet2, Trim(NewName))
        End If
        Exit Function
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Add Sub iif err=" & Ern & " " & Erd
        ' In testing mode execution halts in the debugger and the function exits without
        ' prompting.
        If MyTesting Then
            Stop
            Exit Function
            Resume
        End If
        ' These two error numbers resume at the next statement, so the import keeps going past
        ' them.
        If Ern = 1030 Or Ern = 438 Then 'no set for list used for IIF
            Resume Next
        End If

        fnDebug(Msg)

        ' If the failure came while storing the new customer, the collection is emptied and
        ' refilled with just this response.
        If WhereAT = "Customer Collection" Then
            CollectionClear(CustomerCollection)
            CustomerCollection.Add(Response.Detail)
        End If

        fnDebug(Msg)

        fnDebug(RequestMsgSetC.ToXMLString)
        Msg = "Error occurred customer=" & mName & ",Parent=" & sParentList & " could not be imported, Rec#=" & InCnt & vbCrLf & _
            Msg
        'don stop on unimported parents as can import via tell the boss alert in a Q
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & mName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        If retB = MsgBoxResult.Cancel Then
            frmMain.lblMsg.Text = "Import Canceled (CASIERRX2962)"
        End If
        ' A Yes answer makes the failed record count as handled so the caller continues; depth is
        ' reset before the common exit lowers it again.
        CustomerAddSubIIF = retB = MsgBoxResult.Yes
        CustomerAddSubIIF_Level = 0
        Resume xitiit
    End Function
End Module
