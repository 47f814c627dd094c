Imports Interop.QBFC13

Partial Module qbCommon


    ''' <summary>
    ''' Builds one ReceivePaymentAdd request and sends it when pDoQBReq is True. Returns True when
    ''' the request was queued or sent successfully, and False when input checks fail or an error is
    ''' raised, with the cause in pOutReason.
    ''' </summary>
    Public Function ReceivePaymentAddSub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pDate As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pAmt As String = "", Optional ByRef pPayMeth As String = "", Optional ByRef pMemo As String = "", Optional ByRef pDepositTo As String = "",
                                   Optional ByRef pContinue As Boolean = False, Optional ByRef pAutoApply As Boolean = True, Optional ByRef pTxnID As String = "", Optional ByRef pDoQBReq As Boolean = False, Optional ByRef pDoApplied As Boolean = True, Optional ByRef pARAccnt As String = "",
                                   Optional pUseMacro As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        Dim I As Short
        Dim Name As String
        Dim ListID As String
        Dim TxnDate As String
        Dim RefNo As String
        Dim Amt As String
        Dim PayMeth As String
        Dim Memo As String
        Dim DepositTo As String
        Dim TxnID As String
        Dim ARAccnt As String

        ' Cleared first so that pOutReason only ever describes this call.
        pOutReason = ""

        retB = 0

        ' Working copies let the continuation branch fill blank values without changing the
        ' caller's ByRef arguments.
        Name = pName
        ListID = pListID
        TxnDate = pDate
        RefNo = pRefNo
        Amt = pAmt
        PayMeth = pPayMeth
        Memo = pMemo
        DepositTo = pDepositTo
        TxnID = pTxnID
        ARAccnt = pARAccnt

        Doing = "R"

        Const mObjectName As String = "Rcv Pmt"
        Const mObjectTypeTitle As String = mObjectName
        fnDebug("Receive Payment Add Sub Entered ", 5, False, True, True)
        ' When pContinue is False a customer must be given by name or ListID; a continuation may
        ' omit both.
        If pName = "" AndAlso pListID = "" AndAlso pContinue = False Then
            I = I
            pOutReason = "name blank and not continue"
            GoTo exitFunction
        End If

        ' First payment of a batch: opens the QuickBooks session and starts an empty request set
        ' that stops at the first failed request.
        If pContinue = False Then
            WhichRequestMsgSet = RequestMsgSet


            If MyTesting Then
                If pAutoApply AndAlso aIIFImporterM.FormMain.optRPApplyAuto.Checked = False Then I = I
            End If

            If QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "") = False Then
                pOutReason = "QuickBooks Open failed"
                GoTo exitFunction
            End If

            RequestMsgSet.ClearRequests()
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop 'If error stop


        Else

            ' Continuation: fields the caller left blank are taken from the previous payment
            ' request. The date is read only when pDate is blank.
            If pDate = "" Then QBGetVal(ReceivePaymentAdd.TxnDate, TxnDate, False, False, False, False)
            If pRefNo = "" Then QBGetVal(ReceivePaymentAdd.RefNumber, RefNo, False, False, False, False)
            If pPayMeth = "" Then QBGetVal(ReceivePaymentAdd.PaymentMethodRef.FullName, PayMeth, False, False, False, False)
            If pMemo = "" Then QBGetVal(ReceivePaymentAdd.Memo, Memo, False, False, False, False)
            If pDepositTo = "" Then QBGetVal(ReceivePaymentAdd.DepositToAccountRef.FullName, DepositTo, False, False, False, False)
            If pARAccnt = "" Then QBGetValFN(ReceivePaymentAdd.ARAccountRef, ARAccnt, False, False)

        End If

        ' Needs an amount plus either a target TxnID or auto-apply. For example, pTxnID blank with
        ' pAutoApply True and pAmt "50" passes, while pTxnID blank with pAutoApply False stops
        ' here.
        If (Trim(pTxnID) = "" AndAlso pAutoApply = False) OrElse pAmt = "" Then
            pOutReason = "Txnid=nil, not auto, or amt=nil"
            GoTo exitFunction
        End If

        ' Each call appends a new request, so several payments can build up in one request set
        ' when pContinue is True.
        ReceivePaymentAdd = RequestMsgSet.AppendReceivePaymentAddRq()

        retB = 0

        QBSetVal(ReceivePaymentAdd.TxnDate, TxnDate, False, False, False, "", False, False, "")
        QBSetVal(ReceivePaymentAdd.RefNumber, RefNo, False, False, False, "", False, False, "")
        QBSetVal(ReceivePaymentAdd.PaymentMethodRef.FullName, PayMeth, False, False, False, "", False, False, "")
        QBSetVal(ReceivePaymentAdd.Memo, Memo, False, False, False, "", False, False, "")
        QBSetVal(ReceivePaymentAdd.DepositToAccountRef.FullName, DepositTo, False, False, False, "", False, False, "")

        ' CDbl reads the whole amount. So "1,250.00" becomes 1250.00, and "99.5"
        ' becomes 99.50 before it is stored.
        ReceivePaymentAdd.TotalAmount.SetValue(CDbl(Format(CDbl(Amt), "0.00")))

        QBSetVal(ReceivePaymentAdd.ARAccountRef.FullName, ARAccnt, False, False, False, "", False, False, "")

        ' The ListID is preferred; the full name is used only when no ListID is given.
        If Len(pListID) > 0 Then
            ReceivePaymentAdd.CustomerRef.ListID.SetValue(ListID)
        Else
            ReceivePaymentAdd.CustomerRef.FullName.SetValue(Name)
        End If

        ' Manual apply adds one applied-to line for TxnID that carries the whole amount, and auto
        ' apply lets QuickBooks spread it. With pAutoApply False and pDoApplied False the payment
        ' is recorded unapplied.
        If pAutoApply = False AndAlso pDoApplied Then
            AppliedToTxnAdd = ReceivePaymentAdd.ORApplyPayment.AppliedToTxnAddList.Append()
            AppliedToTxnAdd.TxnID.SetValue(TxnID)
            If pAmt <> 0 Then AppliedToTxnAdd.PaymentAmount.SetValue(CDbl(Amt))
        ElseIf pAutoApply Then
            QBSetVal(ReceivePaymentAdd.ORApplyPayment.IsAutoApply, pAutoApply, False, False, False, "", False, False, "")
        End If


        ' With pDoQBReq False the request stays queued in RequestMsgSet for a later send, and the
        ' function reports success.
        If pDoQBReq Then
            ReceivePaymentAddSub = qbDoRequest("Add RP", False, RequestMsgSet, ResponseMsgSet, False, True, Nothing, False, False, False, "", "", "", True, "", pOutReason)
        Else
            ReceivePaymentAddSub = True
        End If

exitFunction:
        fnDebug("Receive Payment Add Sub Exit " & CStr(ReceivePaymentAddSub) & " " & pOutReason, 5, False, True, True)
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Receive PaymentAdd Sub Err=" & CStr(Ern) & " " & Erd

        Select Case Err.Number
            Case qbErrNotInVer
                Resume Next
        End Select
        ' In testing, execution halts in the debugger and Resume retries the failing line.
        If MyTesting Then
            Stop
            Resume

        Else
            If Ern = -2147220731 AndAlso InStr(Erd, "Invalid Amount format") > 0 Then Msg = "Data format is not valid " & vbCrLf & Msg
        End If

        ' The message goes back through pOutReason. The operator then chooses to continue or stop,
        ' and the function exits through exitFunction with False.
        pOutReason = Msg


        DoErrorsNoReturn(Msg, "INFO" & vbTab & CStr(ExcelStub.Row) & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume exitFunction

    End Function


    ''' <summary>
    ''' Finds a case-insensitive full-name match for pName in ClassCollection and returns its
    ''' zero-based position. Returns -3 for a blank name and -4 when nothing in the collection
    ''' matches. pOutClassRet is left holding the matching class, or the last one scanned.
    ''' </summary>
    Public Function GetClassNdx(Optional ByVal pName As String = "", Optional ByRef pOutClassRet As IClassRet = Nothing, Optional ByVal pDoQuery As Boolean = True, Optional ByRef pOutReason As String = "") As Integer
        GetClassNdx = -4
        On Error GoTo ErrorHandler
        Dim Ndx As Integer
        Dim SearchedName As String
        Dim QBName As String
        Dim Doing As String
        Dim ListCollection As Collection
        Dim Name() As String
        Dim ParentName As String
        Dim ParentNameAR() As String ' Parent Full Name Array

        pName = Trim(pName)

        If pName = "" Then
            GetClassNdx = -3
            pOutReason = "Blank"

            GoTo exitFunction
        End If

        SearchedName = UCase(pName)
        Ndx = 0


        ' pOutClassRet is the loop variable, so the caller receives the class the loop stopped on.
        For Each pOutClassRet In ClassCollection
            QBName = pOutClassRet.FullName.GetValue

            QBName = UCase(QBName)

            If SearchedName = QBName Then
                GetClassNdx = Ndx
                GoTo exitFunction
            End If


            Ndx = Ndx + 1
        Next


        ' With pDoQuery False no QuickBooks lookup is made and the result stays -4.
        If Not pDoQuery Then
            pOutReason = "Not Foound in Col"

            GoTo exitFunction
        End If

        Doing = ""
        ListCollection = Nothing
        Name = Nothing
        ParentName = ""
        ParentNameAR = Nothing

        ' Looks the name up in QuickBooks by full name. On failure pOutReason is overwritten, and
        ' the returned index is not changed by the query.
        If Not ClassQuerySub(pName, Doing, ListCollection, Name, ParentName, ParentNameAR, pOutReason) Then
            pOutReason = "Not Foound in QuickBooks"
        Else
            Ndx = Ndx

        End If

exitFunction:
        fnDebug("Get Class Ndx Exit " & CStr(GetClassNdx) & " " & pOutReason & " class=" & pName, 5, False, True, True)
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Class Query Ndx Err=" & CStr(Ern) & " " & Erd

        If MyTesting Then
            Stop
            Resume

        Else
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End If

        ' SkipSPLs is reset only on this error path. Because there is no Resume, the function
        ' returns the value set before the error, normally -4.
        SkipSPLs = False
    End Function

    ''' <summary>
    ''' Updates a class from the current import row. The name comes from the full-name field, and
    ''' the hidden field decides whether the class is made inactive.
    ''' </summary>
    Public Function ClassModSubIIF(ByVal pListID As String, ByVal pEditSequenece As String, Optional ByRef pOutReason As String = "") As Boolean

        Dim Val As String
        Dim ClassName As String
        Dim ActiveStatus As String


        GetFldSNdxIfThere(Val, CommonHeaderM.pgmfHidden, False, False, True)  ' inactive toc

        GetFldSNdxIfThere(ClassName, CommonHeaderM.pgmFName, False, False, True)


        ' A first letter of Y gives "False", which ClassModSub turns into an inactive class, and
        ' N or 0 gives "Yes", an active class. Any other value leaves ActiveStatus unset, so
        ' IsActive is not sent.
        Select Case UCase(Left(Val, 1))  ' inactive class
            Case "Y"
                ActiveStatus = "False"
            Case "N", "0"
                ActiveStatus = "Yes"
        End Select


        ClassModSubIIF = ClassModSub(pListID, pEditSequenece, ClassName, "", ActiveStatus, pOutReason)
    End Function


    ''' <summary>
    ''' Sends one ClassMod request for pListID. pEditSequence must be the class's current edit
    ''' sequence from an earlier query, otherwise QuickBooks rejects the change. Returns the result
    ''' of qbDoRequest.
    ''' </summary>
    Public Function ClassModSub(ByVal pListID As String, ByVal pEditSequence As String, Optional ByVal pName As String = "", Optional ByVal pParentName As String = "", Optional ByVal pActive As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Modifies the name of the Class
        On Error GoTo ErrorHandler

        Dim Val As String
        Dim ClassMod As IClassMod
        Dim Name As Object
        Dim HasEnd As Boolean
        Dim HasAll As Boolean
        Dim Typ As String
        Dim Doing As String
        Dim ResponseMsgSet As IMsgSetResponse
        Dim Number As String
        Dim ListCollection As Collection
        Dim FullName As String
        Dim Info As String
        Dim ListNumber As String

        ' Under QBOE the change is skipped and reported as done.
        If DoingQBOE Then Return True

        If pListID = "" OrElse pEditSequence = "" Then
            pOutReason = "ListID/EditSequence is blank"

            Exit Function
        End If


        ' Clearing drops any requests already queued in the shared set, so only this change is
        ' sent.
        RequestMsgSet.ClearRequests()

        ClassMod = RequestMsgSet.AppendClassModRq()

        ClassMod.EditSequence.SetValue(pEditSequence)
        ClassMod.ListID.SetValue(pListID)

        QBSetVal(ClassMod.Name, pName, False, False, False, "", False, False, "")
        QBSetValFN(ClassMod.ParentRef, pParentName)


        ' A first letter of Y, A or 1 means active; anything else, such as "False" or "No", sets
        ' the class inactive. A blank value leaves the status as it is.
        If pActive <> "" Then
            Val = UCase(Left(pActive, 1))
            B = Val = "Y" Or Val = "A" Or Val = "1"

            ClassMod.IsActive.SetValue(B)

        End If


        ClassModSub = qbDoRequest("Class Mod", False, RequestMsgSet, ResponseMsgSet, False, True, Nothing, False, False, False, "", "", "", True, "", pOutReason)
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Class Mod Sub Exit Err=" & CStr(Ern) & " " & Erd

        If MyTesting Then
            Stop
            Resume

        Else
            ' Because there is no Resume, an error returns False after the operator chooses to
            ' continue, stop or cancel.
            DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
        End If

    End Function

    ''' <summary>
    ''' Queries classes by ListID or full name, filtered by pActive, and returns True when at least
    ''' one class comes back. With pName blank it lists every matching class and fills pCol, pNameAR
    ''' and pFNAR in the same order.
    ''' </summary>
    Public Function ClassQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pCol As Collection = Nothing, Optional ByRef pFNAR() As String = Nothing, Optional ByRef pActive As String = "", Optional ByRef pNameAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        ClassQuerySub = False
        Dim Count As Integer
        Dim Ndx As Integer
        Dim ThisQBinfo As String


        fnDebug("Class Query Sub Entered " & pName, 5, False, True, True)

        ' The output collection and arrays are reset only for a full listing, since that is the
        ' only case that fills them.
        If pName = "" Then
            CollectionClear(pCol)
            ReDim pNameAR(0)
            ReDim pFNAR(0)
        End If

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")


        RequestMsgSet.ClearRequests()
        ClassQuery = RequestMsgSet.AppendClassQueryRq()
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

        QBSetVal(ClassQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")


        ' A ListID takes precedence over the name filter.
        If Len(pListID) > 0 Then
            ClassQuery.ORListQuery.ListIDList.Add(pListID)  'just the one
        Else
            QBAddVal(ClassQuery.ORListQuery.FullNameList, pName, False)
        End If


        ' Requests go straight through the session manager. Only responses with status 0 and a
        ' class query result are read.
        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
        ResponseList = ResponseMsgSet.ResponseList

        For Ndx = 0 To ResponseList.Count - 1
            Response = ResponseList.GetAt(Ndx)

            If Response.StatusCode = 0 Then ' if good

                If Not Response.Detail Is Nothing Then
                    ResponseType = Response.Type.GetValue()

                    If ResponseType = ENResponseType.rtClassQueryRs Then
                        ClassRetList = Response.Detail

                        ' The arrays get Count+1 slots: for 3 classes, indexes 0 to 3 exist, 0 to
                        ' 2 are filled and the last stays blank. A caller that passes Nothing gets
                        ' no array.
                        If Not IsNothing(pNameAR) Then ReDim pNameAR(ClassRetList.Count)
                        If Not IsNothing(pFNAR) Then ReDim pFNAR(ClassRetList.Count)

                        For Count = 0 To ClassRetList.Count - 1
                            ClassRet = ClassRetList.GetAt(Count)
                            ClassQuerySub = True

                            ClassName = ClassRet.Name.GetValue

                            ThisQBinfo = ClassRet.FullName.GetValue
                            If ClassRet.IsActive IsNot Nothing Then ThisQBinfo = ClassRet.IsActive.GetValue

                            ' For a subclass the module-level ClassName becomes "Parent:Name", for
                            ' example "Jobs:North".
                            If ClassRet.ParentRef IsNot Nothing Then
                                ThisQBinfo = ClassRet.ParentRef.FullName.GetValue
                                If Len(ThisQBinfo) > 0 Then ClassName = ThisQBinfo & ":" & ClassName
                            End If
                            ThisQBinfo = ClassRet.Sublevel.GetValue


                            If Len(pName) = 0 Then
                                If Not IsNothing(pCol) Then pCol.Add(ClassRet)
                                If Not IsNothing(pNameAR) Then pNameAR(Count) = ClassRet.Name.GetValue
                                If Not IsNothing(pFNAR) Then pFNAR(Count) = ClassRet.FullName.GetValue
                            End If
                        Next
                    End If

                End If

            End If

        Next 'Ndx

        fnDebug("Class Query Sub Exit ", 5, False, True, True)
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Lists " & CStr(Ern) & " " & Erd & " " & WhereAT

        If MyTesting Then
            Stop
            Resume

        Else
            retB = 0

            ' The message includes WhereAT and is shown with a continue-or-stop choice. The
            ' function then returns True only if a class had already been read before the error.
            Msg = "The program had an error get the lists from QuickBooks " & vbCrLf & Msg

            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End If
    End Function


End Module
