Imports System.Math
Imports System.Text.RegularExpressions 'also screen   not good REGEX
Imports System.Security
Imports System.Environment
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO
Imports Interop.QBFC13
Imports System.Reflection
Imports System.Windows.Forms

Partial Module qbCommon
    'see GenerateParts1 for help coding direct query QuickBooks into your script
    'see http://developer.intuit.com/ for how-to help - browse to ''QuickBooks SDK'
    '   sdk documentation

#Region "Globals for QuickBooks"

    'Globals not tied to a given project

#End Region

#Region "Globals for all QuickBooks interfaces"
#End Region
    ''' <summary>
    ''' Asks for subtotal items by full name, by one or more list IDs, or by active status and
    ''' modified-date range. It fills pCol with the returned objects and pAR with their names, and
    ''' returns True once a result list arrives. Because the parameters are ByRef, the caller's own
    ''' variables are reset and replaced.
    ''' </summary>
    Function ItemSubTotalQuerySub( _
  Optional ByRef pName As String = "", _
  Optional ByRef pActive As Object = 2, _
  Optional ByRef pFromModDate As Object = "", _
  Optional ByRef pToModDate As Object = "", _
  Optional ByRef pFromCreatedDate As Object = "", _
  Optional ByRef pToCreatedDate As Object = "", _
  Optional ByRef pItemType As Object = "", _
  Optional ByRef pListIDar As Object = "", _
  Optional ByRef pListID As Object = "", _
  Optional ByRef pReportErr As Object = False, _
  Optional ByRef pUseIteration As Object = True, _
  Optional ByRef pIterationMax As Object = 100, _
  Optional ByRef pCol As Object = Nothing, _
  Optional ByRef pAR As Object = Nothing, _
  Optional ByRef pOutObjRet As Object = Nothing _
  ) As Boolean
        ' Note does NOT properly tell parent Name  so if Item is in 2 parents unknow which one it belongs to
        Dim frmMain As frmMain = FormMain

        ' Runtime errors, including COM errors raised by the SDK, go to ErrorHandler1; the
        ' bad-status paths jump to ErrorHandler instead.
        On Error GoTo ErrorHandler1

        If IsNothing(pCol) = False Then  ' collection of IItemSubtotal
            CollectionClear(pCol)
        End If

        ' A supplied array is replaced with one empty slot, so the caller loses its old contents
        ' even if the query then fails.
        If IsNothing(pAR) = False Then  ' Array of IItemSubTotal dimension
            pAR = New Object(0) {}
        End If

        If IsNothing(pOutObjRet) = False Then
            pOutObjRet = Nothing
        End If

        'Do NOT put the pCol, pOutObjRet, pAR in this routine it is being used for sub trees as well
        ' the output object and collection and arrays need to be done in the calling routine
        Dim doingSingle As Boolean = False
        If pUseIteration AndAlso
    Not DoingQBOE AndAlso
    pName = "" AndAlso
    pListID = "" Then
        End If

        Dim iteratorRemainingCount As Short
        Dim iteratorID As String
        Dim j As Integer
        Dim ndx As Object
        ' The result stays False until a result list has been received.
        ItemSubTotalQuerySub = False  ' init
        Dim hasListIDar As Boolean = False
        fnDebug("Item Sub Total QuerySub entered " & pName, 5, False, True, True)

        ' Extend the request message set with a request for a Item Sub Total
        ' Get the RequestMsgSetD object returned to you when you initialized the request
        ' message set.

        If Not QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "") Then
            ' If QBOpen fails, the function returns False before any request is built.
            Exit Function
        End If
        'with OnError option now set to ContinueOnError,   error check handled by Response
        RequestMsgSetD.ClearRequests()
        ' roeContinue makes a failed request come back as a status on the response instead of
        ' halting the message set.
        RequestMsgSetD.Attributes.OnError = ENRqOnError.roeContinue

        ' Add the  subtotal request
        Dim ItemSubTotalQueryRq As IItemSubtotalQuery
        ' This is the only request in the set, so GetAt(0) later returns its response.
        ItemSubTotalQueryRq = RequestMsgSetD.AppendItemSubtotalQueryRq
        ' A non-empty name takes the full-name path. Active status is set only when there is no
        ' name and no single list ID, and only outside QBOE.
        If Len(pName) > 0 Then
            ItemSubTotalQueryRq.ORListQuery.FullNameList.Add(pName)
        Else
            ' Set values for the fields in AppendItemSubTotalQueryRq
            If Len(pListID) = 0 AndAlso Not DoingQBOE Then
                Call QBSetVal(ItemSubTotalQueryRq.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
            End If
        End If
        ' pListIDar defaults to an empty string of length 0, which sends the call to the single-ID
        ' branch.
        If Len(pListIDar) <> 0 Then
            hasListIDar = True
            For j = 0 To UBound(pListIDar)
                ItemSubTotalQueryRq.ORListQuery.ListIDList.Add(pListIDar(j))
            Next
        Else
            QBAddVal(ItemSubTotalQueryRq.ORListQuery.ListIDList, pListID, False)
        End If
        ' CDate raises a runtime error on an unparseable date string, and that error goes to
        ' ErrorHandler1.
        If Len(pFromModDate) > 0 Then
            ItemSubTotalQueryRq.ORListQuery.ListFilter.FromModifiedDate.SetValue(CDate(pFromModDate), True)
        End If
        If Len(pToModDate) > 0 Then
            ItemSubTotalQueryRq.ORListQuery.ListFilter.ToModifiedDate.SetValue(CDate(pToModDate), True)
        End If
        'done
        iteratorID = ""
        ' Seeding the count with 1 makes the loop body run at least once.
        iteratorRemainingCount = 1
        Do While (iteratorRemainingCount <> 0)
            If DoingQBOE = False Then
                ' The owner ID is added inside the loop, so every pass appends another "0" to the
                ' same request.
                ItemSubTotalQueryRq.OwnerIDList.Add("0") 'non-admin
            End If
            ' Clearing the response first means that if DoRequests fails, ResponseMsgSetD stays
            ' Nothing, which is what ErrorHandler1 checks for.
            ResponseMsgSetD = Nothing
            ResponseMsgSetD = QBSessionManager.DoRequests(RequestMsgSetD)

            ' <> ItemSub TotalQuery rs
            Response = ResponseMsgSetD.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = Response.Type.GetAsString() & " Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf

            Dim ItemSubtotalRetList As IItemSubtotalRetList
            ItemSubtotalRetList = Response.Detail
            '<>ItemSubTotal RS
            ResponseType = Response.Type.GetValue ' this is the enumerated value and NOT what it should be  for ItemSubTotalRs

            'may not hiting this
            'even if not found ItemSubtotalRetList is still returned (might have been for QBOE)
            If StatusCode = 1 Or StatusCode = 500 Then
                ' The function returns False with no report whatever pReportErr is, and pCol and
                ' pAR are left already reset.
                Exit Function ' not found -> false   500 for trial version probabaly can not do sub total
                '-2147217900   just non admin error on some calls
            End If

            ' Only under QBOE does a positive code other than 530 fail. For example, 1030 returns
            ' False quietly and 3120 goes to ErrorHandler. On desktop, 3120 passes on to the list
            ' check below.
            If StatusCode <> 530 AndAlso DoingQBOE Then
                If StatusCode > 0 Then
                    'all are peculiar to QBOE and are 'warnings' only
                    If DoingQBOE Then
                        If StatusCode = 1030 Then
                            Exit Function
                        End If
                    End If
                    ' with current message loop pointing something is probably wrong, so terminate
                    GoTo ErrorHandler
                End If
            End If
            ' A missing result list also goes to ErrorHandler, which logs the request and response
            ' XML.
            If ItemSubtotalRetList Is Nothing Then
                GoTo ErrorHandler  ' something wrong - terminate
            End If
            ' True is set before the rows are copied, so an error raised during the copy still
            ' leaves it True.
            ItemSubTotalQuerySub = True  ' for // and OK to continue

            j = ItemSubtotalRetList.Count
            If IsNothing(pAR) = False Then
                ' Count+1 slots are made, so 3 items use indexes 0 to 2 and slot 3 stays Nothing.
                pAR = New Object(j) {}  ' one larger j is ubound
            End If
            For ndx = 0 To ItemSubtotalRetList.Count - 1
                ItemSubTotalRet = ItemSubtotalRetList.GetAt(ndx)
                If IsNothing(pCol) = False Then
                    ' pCol receives the returned IItemSubtotalRet objects themselves, not just
                    ' their names.
                    pCol.Add(ItemSubTotalRet)
                End If

                If IsNothing(pAR) = False Then
                    pAR(ndx) = ItemSubTotalRet.Name.GetValue
                End If
                If IsNothing(pOutObjRet) = False Then
                    pOutObjRet = Nothing    ' you are using an out object then only 1 item at a time is being received
                End If

                ' Msg and Item are blanked after each row so no text from this row carries over.
                Msg = ""    'done
                Item = ""

            Next
            'More? only if going to do more
            If doingSingle Then
                RequestMsgSetD.ClearRequests()
                RequestMsgSetD.Attributes.OnError = ENRqOnError.roeStop   'tolerate error for now
                ItemSubTotalQueryRq = RequestMsgSetD.AppendItemSubtotalQueryRq
                ItemSubTotalQueryRq.iterator.SetValue(ENiterator.itContinue)
                ItemSubTotalQueryRq.iteratorID.SetValue(iteratorID)
                ItemSubTotalQueryRq.ORListQuery.ListFilter.MaxReturned.SetValue(CInt(pIterationMax))
            Else
                ' doingSingle is only ever assigned False, so this Exit Do runs after the first
                ' pass: one request is sent, and pIterationMax never reaches a request.
                Exit Do
            End If
        Loop
ExitRtn:
        fnDebug("Item Sub Total Query Sub Exit", 5, False, True, True)
        If MyTesting Then
        End If
        Exit Function
' This label is reached only by the GoTo statements for a bad status or a missing list, never by
' runtime errors.
ErrorHandler:
        If MyTesting Then
            ' Stop breaks into the debugger only when MyTesting is set.
            Stop
        End If
        ' Both message sets exist at this point, because every jump here comes after DoRequests
        ' has returned.
        fnDebug(RequestMsgSetD.ToXMLString, 5, False, True, True)     ' still in prep so use it
        fnDebug(ResponseMsgSetD.ToXMLString, 5, False, True, True)    '
        ' The error is shown to the user only for a named query with pReportErr set; otherwise it
        ' goes only to the log.
        If (Len(pName) > 0 AndAlso pReportErr) Then   ' Want err out if pName specified
            Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf & _
                    "Error = " & StatusCode & " " & StatusMessage
            fnDebug(Msg, 5, False, True, True)
            retB = MyMsgBox(Msg, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "IIFImporter2", Nothing, Nothing)
        End If
        ItemSubTotalQuerySub = False    ' NOT OKAY TO CONTINUE
        Exit Function

' After ErrorHandler1 runs, the function ends and returns whatever result was set before the
' error, which is True if the error came after the list was received.
ErrorHandler1:
        ' do not put any code above this line 1st 9 commands cannot do MsgBox in error routine
        Ern = Err.Number : Erd = Err.Description
        ' The error number is written in both decimal and hex, for example -2147220477 with its
        ' hex form beside it.
        Msg = "Item Query Sub Sub Total Err  " & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            ' While testing, any error other than the communication error breaks into the
            ' debugger, and Resume then retries the failing statement; qbErrNotInVer still skips
            ' ahead.
            If Ern <> qbErrCommErr Then ' not error in talking to QuickBooks
                If Ern = qbErrNotInVer Then
                    Resume Next '  handled further below
                End If
                Stop
                Resume
            End If
        End If
        If Ern = qbErrNotInVer Then
            Resume Next   ' handled further below
        End If

        If Ern = qbErrCommErr Then
            fnDebug("Item Query Problem Comm with QuickBooks " & vbCrLf & Msg, 5, False, True, True)
            fnDebug(RequestMsgSetD.ToXMLString, 5, False, True, True)
            ' ResponseMsgSetD is Nothing when DoRequests itself raised the communication error.
            If ResponseMsgSetD Is Nothing Then
                fnDebug("ResponseMsgSetD is nothing", 5, False, True, True)
            Else
                fnDebug(ResponseMsgSetD.ToXMLString, 5, False, True, True)
            End If
        End If
        If Ern = qbErrOENoConn Then
        End If
        fnDebug(Msg, 5, False, True, True)
        ' The user is told the error and offered a choice to continue or to terminate.
        DoErrorsNoReturn(Msg, "INFO" & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        frmMain = Nothing
    End Function
    ''' <summary>
    ''' Reads sales tax items, either all of them filtered by pActive or a single one by name. Each
    ''' item is appended to ItemSalesTaxAllCollection, and also to pCol only for unnamed queries.
    ''' TaxVendorDefault is taken from the first item that names a vendor, and the function returns
    ''' True when at least one item is returned.
    ''' </summary>
    Function ItemSalesTaxQuerySub( _
       Optional ByRef pCol As Collection = Nothing, _
       Optional ByRef pActive As ENActiveStatus = 0, _
       Optional ByVal pName As String = "", _
       Optional ByRef pOutReason As String = "") As Boolean

        'pCol is the Item Sales    so should be ItemCollection

        Dim isDone As Object
        ' isfirst is never assigned, so the early returns below always give False.
        Dim isfirst As Boolean
        Dim i As Integer
        Dim nodeName As String
        On Error GoTo ErrorHandler1

        ' pOutReason is cleared here and not set anywhere else in this function.
        pOutReason = ""

        '****************************************************
        fnDebug("Item Sales Tax Query Sub Entered ", 5, False, True, True)
        ReDim SalesTaxItemsAR(4)          ' not sure of size
        ReDim dSalesTaxItemsAR(4)
        ReDim dSalesTaxItemsRateAR(4)
        SalesTaxNdx = 0    ' if series of calls

        '*****************************************************
        If pName = "" Then    ' otherwise either & csv lists 
            ' A named query leaves pCol untouched, both here and in the loop.
            CollectionClear(pCol)

        End If
        ' WhereAT records the current step so that a later error can be traced to it.
        WhereAT = "ISTQS, Enter "
        '********************************************************
        ' generally this is an open call and can be done (tested) but not resaved
        Call QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        RequestMsgSet.ClearRequests()
        ' roeStop halts the message set at the first failed request.
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop   'tolerate error for now
        ItemSalesTaxQuery = RequestMsgSet.AppendItemSalesTaxQueryRq()
        If pName = "" Then
            ItemSalesTaxQuery.ORListQueryWithOwnerIDAndClass.ListWithClassFilter.ActiveStatus.SetValue(pActive)
            ' see qbDirectoryList for a complete set of // calls
        Else
            QBAddVal(ItemSalesTaxQuery.ORListQueryWithOwnerIDAndClass.FullNameList, pName, False)

        End If
        WhereAT = "ISTQS, Do Req "
        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
        Response = ResponseMsgSet.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
        WhereAT = "ISTQS, After Do Req "

        If Response Is Nothing Then
            fnDebug("Items Sales Tax Sub - Response is nothing ", 5, False, True, True)
            Return isfirst
        End If

        If Response.Detail Is Nothing Then
            fnDebug("Items Sales Tax Sub - Response Detail is nothing ", 5, False, True, True)
            Return isfirst
        End If

        WhereAT = "ISTQS, Have Response "
        ItemSalesTaxRetList = Response.Detail
        ResponseType = Response.Type.GetValue ' this is the enumerated value
        i = ItemSalesTaxRetList.Count

        If ResponseType = 1064 Then
        End If
        If ItemSalesTaxRetList Is Nothing Then
            GoTo ExitRtn
        Else
            WhereAT = "ISTQS, Going to Do "
            ' Count+1 slots are made, so 2 items use indexes 0 to 2.
            ReDim SalesTaxItemsAR(ItemSalesTaxRetList.Count)
            ReDim dSalesTaxItemsAR(ItemSalesTaxRetList.Count)
            ReDim dSalesTaxItemsRateAR(ItemSalesTaxRetList.Count)
            For isDone = 0 To ItemSalesTaxRetList.Count - 1
                WhereAT = "ISTQS, Doing " & isDone
                ' With zero rows the loop body never runs and the function returns False.
                ItemSalesTaxQuerySub = True
                ItemSalesTaxRet = ItemSalesTaxRetList.GetAt(isDone)
                If pName = "" Then
                    pCol.Add(ItemSalesTaxRet)
                End If
                ItemSalesTaxAllCollection.Add(ItemSalesTaxRet)
                ' Reads the tax vendor reference's name into nodeName, which stays empty when the
                ' item has no vendor.
                QBGetValFN(ItemSalesTaxRet.TaxVendorRef, nodeName, False, False)
                ' The first non-empty vendor wins and is kept across calls; for example, vendors
                ' "", "A" and "B" in that order give "A".
                If nodeName <> "" AndAlso TaxVendorDefault = "" Then
                    TaxVendorDefault = nodeName ' default it unless for a particular one
                End If
            Next
            WhereAT = "ISTQS, Did them "
        End If
ExitRtn:
        ' The exit log line includes the function's result.
        fnDebug("Item Sales Tax Query Sub Exit " & ItemSalesTaxQuerySub, 5, False, True, True)
        Exit Function
ErrorHandler1:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Item Sales Tax Query Sub Err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        If MyTesting Then
            ' While testing, any error other than 1030 breaks into the debugger and Resume retries
            ' the failing statement.
            If Ern <> 1030 Then ' peculiar to QBOE and is a warning only
                Stop
                Resume
            End If
        End If
        ' Error 1030 resumes at the next statement without prompting the user.
        If Ern = 1030 Then
            Resume Next ' handled further below
            ' QBOE warning 1030
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' After the prompt, Resume ExitRtn clears the error and logs the exit, returning the
        ' result set so far.
        Resume ExitRtn
    End Function
End Module
