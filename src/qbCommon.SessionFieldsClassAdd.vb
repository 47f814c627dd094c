Imports Interop.QBFC13


''' <summary>
''' Holds the QuickBooks session, the request and response sets and the last-result fields shared by
''' every add routine below; because they are module-level, each call overwrites whatever the
''' previous call left in them.
''' </summary>
Module qbCommon

    Public Const QuickBooks As String = "QuickBooks"
    Public DoingQBOE As Boolean

    ''' <summary>
    ''' ClassAddSub appends the returned IClassRet here only when its caller passes no collection of
    ''' its own.
    ''' </summary>
    Public ClassCollection As Collection    'returned from QB when a class has been added, modded, or copied
    Public ClassAdd As IClassAdd
    Public ClassRet As IClassRet

    Public Item As String
    Public EditSequence As String
    Public ListID As String

    Public StatusCode As Integer
    Public StatusMessage As String
    Public StatusSeverity As String

    Public Response As IResponse
    Public ResponseList As IResponseList

    ''' <summary>
    ''' The X pair serves the class add routines and the C pair serves the customer message add, so
    ''' the two kinds of request never share a response set.
    ''' </summary>
    Public RequestMsgSetX As IMsgSetRequest
    Public ResponseMsgSetX As IMsgSetResponse

    '     IF DOING MORE THAN ONE QUICKBOOKS DOREQUEST CALLS THEN       
    '     EACH SEPARATE CALL MUST USE ITS OWN RESPONSEMSGSET VARIABLE  
    '     BECAUSE IT IS POSSIBLE FOR QUICKBOOKS TO RETURN MORE THAN ONE  
    '     IN A COLLECTION IN THE DOREQUEST THERE IS A CHANCE THAT WHEN  
    '     IF USING THE SAME VARIABLE THAT RESPONSES WITH MULTIPLE RESPONSES SPILL INTO THE  
    '     NEXT DOREQUEST CAUSING SERIOUS ISSUES. ALSO - AFTER A RESPONSE IS CREATED
    '     IT IS NOT NORMALLY REDIMENSIONED DOWN AND EXTRA ITEMS IN THE ARRAY CAN BE
    '     LEFT IN THE ARRAY I.E. PREVIOUS RESPONSE COUNT HIGHER THAN CURRENT RESPONSE
    '     COUNT

    Public RequestMsgSetC As IMsgSetRequest
    Public ResponseMsgSet As IMsgSetResponse
    Public ResponseMsgSetC As IMsgSetResponse


    ''' <summary>
    ''' Recursion depth for ClassAddSub: raised on entry, lowered at Exit_, and forced to 1 before a
    ''' failing exit so that the decrement leaves it at 0.
    ''' </summary>
    Private ClassAddDepth As Integer
    ''' <summary>
    ''' The same depth counter for ClassAddSubIIF; a blank parent sets it to 1 before leaving, so the decrement leaves it at 0.
    ''' </summary>
    Private ClassAddIIFDepth As Integer

    ''' <summary>
    ''' Splits a colon-separated full name into leaf and parent path, and adds missing parents first
    ''' by calling itself. Example: "Region:East:Store1" gives leaf "Store1" and parent
    ''' "Region:East". If ClassQuerySub cannot find "Region:East", the recursive call checks
    ''' "Region" in the same way before adding "East". Only then is "Store1" sent with
    ''' ParentRef.FullName "Region:East".
    ''' </summary>
    Public Function ClassAddSub(pName As String, _
                                Optional pParent As String = "", _
                                Optional pActive As String = "", _
                                Optional ByRef pCol As Collection = Nothing, _
                                Optional ByRef pOutAR() As String = Nothing, _
                                Optional ByRef pOutReason As String = "") _
                              As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : ClassAddSub - add a class, but first check and add parents if needed
        '---------------------------------------------------------------------------------------

        On Error GoTo Err_

        ' Reset here so that a value of vbCancel tested after the request or the error prompt comes from
        ' this call, not an earlier one.
        retB = 0                    ' Assume OK
        pOutReason = ""

        Dim WR() As String, i As Integer, S As String, PA As String, s1 As String, s2 As String
        Dim sPar As String
        Dim Full As String = ""

        QBOpen(Full, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")    ' If QuickBooks is not open, open it and start the Session

        ClassAddDepth = ClassAddDepth + 1   ' counts levels as it recurses

        PA = pParent                                ' Save "the" parent
        S = Trim(pName)                            ' Save name - removed parent qualification
        s1 = S
        ' UBound of the split gives the nesting depth: 0 means a top-level class, and anything
        ' higher means there is a parent path to build.
        WR = Split(s1, ":")
        i = UBound(WR)
        s2 = WR(i)
        ' Does WR() exist (has parents)
        If i > 0 Then
            ' Yes. Keep everything up to but not including last element and rejoin - so have parents as text in parent variable - for previous sub.
            sAR = WR
            i = UBound(sAR)
            If i > 0 Then
                ' Blanking the last element and rejoining leaves a trailing colon, which the next
                ' lines trim: ["Region","East",""] joins to "Region:East:", then becomes
                ' "Region:East".
                sAR(i) = ""
                sPar = Join(sAR, ":")
                If Microsoft.VisualBasic.Right(sPar, 1) = ":" Then
                    sPar = Microsoft.VisualBasic.Left(sPar, Len(sPar) - 1)
                End If
            End If
            ' Does parent exist
            If sPar = "" Then
                ' Reached when the parent segments are empty, for example a name of ":East", which
                ' splits to ["","East"] and rejoins to an empty parent.
                Msg = "Class add sub - Parent is blank err:"
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt - 1 & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                GoTo Exit_
            End If
            PA = sPar
            ' Does Parent exist - check class list
            If Not ClassQuerySub(PA, "", Nothing, Nothing, "", Nothing, "") Then
                ' No. Lets add it
                If Not ClassAddSub(PA, "", "", Nothing, Nothing, pOutReason) Then     ' add it
                    ' A failed parent add abandons this level too; setting ClassAddDepth to 1 makes the
                    ' decrement at Exit_ leave it at 0.
                    ClassAddDepth = 1
                    GoTo Exit_
                End If
                ' Now get it again
                S = Trim(WR(ClassAddDepth - 1))
            End If
        ElseIf i = 0 Then
            ' No. 
            PA = ""
            S = Trim(WR(i))
        End If

        ' Only the leaf is sent as Name, and the hierarchy comes from ParentRef.FullName. For
        ' "Region:East:Store1" the request carries Name "Store1" with parent "Region:East".
        S = s2      ' Put back only last part of name - QuickBooks fullname handles the rest.

        ' Clearing the shared request set ensures that only this ClassAdd goes out, and no request
        ' appended by an earlier call is sent again.
        RequestMsgSetX.ClearRequests()
        ClassAdd = RequestMsgSetX.AppendClassAddRq()

        ' Set field value for Name
        QBSetVal(ClassAdd.Name, S, False, False, False, "", False, False, "")

        ' Set field value for ParentRef.FullName - NOT list ID
        QBSetVal(ClassAdd.ParentRef.FullName, PA, False, False, False, "", False, False, "")

        ' Set field value for IsActive
        QBSetVal(ClassAdd.IsActive, pActive, False, False, False, "", False, False, "")

        If Not qbDoRequest("ClassAdd", False, RequestMsgSetX, ResponseMsgSetX, False, True, Nothing, False, False, False, "", "", "", True, "", "") Then
            fnDebug("Class Add Sub return from QuickBooks DO BAD ", 5, False, True, True)
            If retB = vbCancel Then
                ClassAddDepth = 1 ' BAD OR THREW ERROR BUT NOT RETRY - (RETRY=RETB=1) EXIT OUT OF EVERYTHING
            End If
            GoTo Exit_
        Else
            fnDebug("Class Add Sub return from QuickBooks DO GOOD ", 5, False, True, True)
        End If

        ' Reads the added class from the module-level Response, which this method does not assign
        ' itself.
        ClassRet = CType(Response.Detail, IClassRet)

        ' Where the result goes depends on the caller: a supplied pCol receives the full name
        ' string as passed in, otherwise the module's ClassCollection receives the IClassRet
        ' object.
        If pCol Is Nothing Then
            fnDebug("Class Add Sub return from QuickBooks DO PCOL is  NOTHING ", 5, False, True, True)
            If ClassCollection Is Nothing Then
                fnDebug("Class Add Sub return from QuickBooks DO - ClassCollection is nothing ", 5, False, True, True)
                CollectionClear(ClassCollection)
            End If
            ' The second test covers the case where CollectionClear still left the collection
            ' unset, so Add is never called on Nothing.
            If ClassCollection Is Nothing Then
                fnDebug("Class Add Sub return from QuickBooks DO - ClassCollection still is nothing ", 5, False, True, True)
            Else
                ClassCollection.Add(ClassRet)  ' ClassAdd  or Detail
            End If
        Else
            fnDebug("Class Add Sub return from QuickBooks DO PCOL is NOT NOTHING ", 5, False, True, True)
            pCol.Add(pName)  ' ClassAdd  or Detail
        End If

        ' The array always keeps an empty last slot: the name fills that slot and the array then
        ' grows by one, so [""] becomes ["A",""]. The caller must pass at least one element.
        If Not pOutAR Is Nothing Then
            i = UBound(pOutAR)
            pOutAR(i) = pName
            ReDim Preserve pOutAR(i + 1)
        End If

        ClassAddSub = True

Exit_:
        fnDebug("Class Add Sub Exit " & ClassAddSub & " level=" & ClassAddDepth & " " & pOutReason, 5, False, True, True)

        ' Runs on success and on every failure path, since both reach Exit_.
        ClassAddDepth = ClassAddDepth - 1
        ' WRITE LOG RECORD
        If ClassAddSub AndAlso ClassRet IsNot Nothing Then
            ' A failure while reading the ListID moves on rather than re-entering the handler, so
            ' the log line can still be written with an empty ID.
            On Error Resume Next
            Dim li2 As String
            li2 = ClassRet.ListID.GetValue
            ' S holds only the leaf name here, so the log records "Store1" rather than the full
            ' path.
            DoWriteLog(S, "", "", "", "Class", li2, Nothing, "Added")
        End If
        Exit Function

Err_:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Class Add Sub err=" & Ern & " " & Erd & vbNewLine & WhereAT
        ' While testing, execution halts in the debugger and then retries the failing statement.
        If MyTesting Then Stop : Resume
        If Err.Number = qbErrNotInVer Then Resume Next

        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)

        ' When retB is vbCancel after the prompt, the main form's label shows that the operation was
        ' canceled.
        If retB = vbCancel Then aIIFImporterM.FormMain.lblMsg.Text = "Operation Canceled (CAS1231)"
        ClassAddDepth = 1 ' BAD EXIT OUT OF EVERYTHING
        Resume Exit_

    End Function

    ''' <summary>
    ''' Works from the current import record rather than a name argument. It first reads the name
    ''' field, and when GetClassNdx already knows the class it sends a modify through ClassModSub
    ''' using that class's ListID and EditSequence, and returns its result. Otherwise it builds a
    ''' ClassAdd from the same name, splitting off parents and adding missing ones through ClassAddSub. Activity comes from the
    ''' record's hidden field when there is one.
    ''' </summary>
    Public Function ClassAddSubIIF(Optional pParent As String = "", _
                                   Optional pActive As String = "", _
                                   Optional ByRef pCol As Collection = Nothing, _
                                   Optional ByRef pOutAR() As String = Nothing, _
                                   Optional ByRef pOutReason As String = "") _
                                   As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : ClassAddSubIIF - add a class, but first check and add parents if needed
        '---------------------------------------------------------------------------------------

        On Error GoTo Err_

        Dim WR() As String, i As Integer, LiN As String
        Dim S As String, PA As String, s1 As String, s2 As String
        Dim CR As IClassRet = Nothing
        Dim EdS As String

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")   ' If QuickBooks is not open, open it and start the Session

        '-------------------- Added to handle change or no change in class -------------------------------
        ' Was it already added - if so is there any changes?
        GetFldSNdxIfThere(s1, pgmFName, True, False, True)
        ' Returns -1 when the class is not known; otherwise it fills CR with the stored class.
        i = GetClassNdx(s1, CR, True, "")
        If i > -1 Then
            LiN = CR.ListID.GetValue  ' value
            EdS = CR.EditSequence.GetValue  ' value

            ' QuickBooks accepts a modify only when the EditSequence matches its current one,
            ' which is why both values come from the stored class.
            ClassAddSubIIF = ClassModSub(LiN, EdS, s1, _
                                         "", "", pOutReason)
            Exit Function
        End If
        '--------------------------------------------------------------------------------------------------'

        ClassAddIIFDepth = ClassAddIIFDepth + 1   ' counts levels as it recurses

        PA = pParent                                ' Save "the" parent

        ' Reads the name field again into S with the second flag off; s1 is reused for the split.
        GetFldSNdxIfThere(S, pgmFName, False, False, True)
        s1 = S
        WR = Split(s1, ":")
        i = UBound(WR)
        s2 = WR(i)
        ' Does WR() exist (has parents)
        If i > 0 Then
            ' Yes. Keep everything up to but not including last element and rejoin - so have parents as text in parent variable - for previous sub.
            sAR = WR
            i = UBound(sAR)
            If i > 0 Then
                sAR(i) = ""
                LiN = Join(sAR, ":")
                If Microsoft.VisualBasic.Right(LiN, 1) = ":" Then
                    LiN = Microsoft.VisualBasic.Left(LiN, Len(LiN) - 1)
                End If
            End If
            ' Does parent exist
            If LiN = "" Then
                Msg = "Item Inventory add sub - Parent is blank err:"
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt - 1 & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                ' After the decrement at Exit_ the counter reads 0 in the debug line.
                ClassAddIIFDepth = 1   ' stop it
                GoTo Exit_
            End If
            PA = LiN
            ' Does Parent exist - check class list
            If Not ClassQuerySub(PA, "", Nothing, Nothing, "", Nothing, "") Then
                ' No. Lets add it
                If Not ClassAddSub(PA, "", "", Nothing, Nothing, "") Then     ' add it
                    GoTo Exit_        ' No penalty - just not added (duplicate or user said don't add)
                End If
                ' Now get it again
                S = Trim(WR(ClassAddIIFDepth - 1))
            End If
        ElseIf i = 0 Then
            '   Simple no parent - does it already exist?
            PA = ""
            S = Trim(WR(i))
        End If

        S = s2      ' Put back only last part of name - QuickBooks fullname handles the rest.

        RequestMsgSetX.ClearRequests()
        ClassAdd = RequestMsgSetX.AppendClassAddRq()

        ' Set field value for Name
        QBSetVal(ClassAdd.Name, S, False, False, False, "", False, False, "")

        ' Set field value for ParentRef.FullName - NOT list ID
        QBSetVal(ClassAdd.ParentRef.FullName, PA, False, False, False, "", False, False, "")

        ' Set field value for IsActive
        If Not DoingQBOE Then
            ' A hidden value starting with Y, T or 1 makes the class inactive, so "Yes" sets
            ' IsActive False and "No" sets True. An empty field falls back to pActive, and under
            ' QBOE IsActive is not set at all.
            B = GetFldSNdxIfThere(s1, pgmfHidden, False, False, True)
            If s1 <> "" Then
                s1 = UCase(Microsoft.VisualBasic.Left(s1, 1))
                B = Not (s1 = "Y" Or s1 = "T" Or s1 = "1")
                ClassAdd.IsActive.SetValue(B)
            Else
                QBSetVal(ClassAdd.IsActive, pActive, False, False, False, "", False, False, "")
            End If
        End If

        ' Unlike ClassAddSub, success records the leaf name S, not the full name, in both the
        ' collection and the array.
        If qbDoRequest("ClassAdd", False, RequestMsgSetX, ResponseMsgSetX, False, True, Nothing, False, False, False, "", "", "", True, "", "") Then
            If pCol IsNot Nothing Then pCol.Add(S)
            If Not IsNothing(pOutAR) Then
                i = UBound(pOutAR)
                pOutAR(i) = S
                ReDim Preserve pOutAR(i + 1)
            End If
            ClassAddSubIIF = True
        End If

Exit_:
        ' Only the paths that reach Exit_ lower the counter; the error handler resets it to 0 and returns directly.
        ClassAddIIFDepth = ClassAddIIFDepth - 1

        fnDebug("Class Add Sub IIF exit " & ClassAddSubIIF & " " & pOutReason & " level=" & ClassAddIIFDepth, 5, False, True, True)

        Exit Function

Err_:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Class Add Sub IIF err=" & Ern & " " & Erd & vbNewLine & WhereAT

        If MyTesting Then Stop : Resume
        If Err.Number = qbErrNotInVer Then Resume Next

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
        If retB = vbCancel Then aIIFImporterM.FormMain.lblMsg.Text = "Operation Canceled (CAS1231)"
        ClassAddIIFDepth = 0
        Return False

    End Function

    ''' <summary>
    ''' Adds one customer message under the name given, with every colon changed to a hyphen, so
    ''' "Thanks:Again" is sent as "Thanks-Again". It uses the C request and response set and calls
    ''' the session manager directly, then checks each response. It returns False at the first
    ''' response it does not accept.
    ''' </summary>
    Public Function CustomerMsgAddSub(pName As String, Optional ByRef pAR() As String = Nothing, Optional ByRef pCol As Collection = Nothing) As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : CustomerMsgAddSub
        '---------------------------------------------------------------------------------------

        On Error GoTo Err_

        'Note: The following code doesn't add the Name element to the request. In this case,
        'QuickBooks will automatically assign a default value of "New Customer Msg"

        RequestMsgSetC.ClearRequests()
        Dim CustomerMsgAdd As ICustomerMsgAdd = RequestMsgSetC.AppendCustomerMsgAddRq

        'Set the value for Name
        CustomerMsgAdd.Name.SetValue(Replace(pName, ":", "-"))

        'Send the request and get the response from QuickBooks using the session manager
        'object constructed earlier.
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)

        WhereAT = "CMAS, Do QuickBooks return"

        'Interrogate every response that came back.
        Dim j As Integer
        ' Walks every response in the set, since one request set can return more than one.
        For j = 0 To (ResponseMsgSetC.ResponseList.Count - 1)
            Response = ResponseMsgSetC.ResponseList.GetAt(j)
            Msg = "Customer Msg Add  Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbNewLine & "Rec#=" & InCnt
            WhereAT = "CMAS, responses=" & ResponseMsgSet.ResponseList.Count
            ' Status 0, status 530 and any Info severity all count as accepted; anything else
            ' prompts the user and stops the loop.
            If Not (Response.StatusCode = 0 Or Response.StatusCode = 530 Or Response.StatusSeverity = "Info") Then
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                Return False
            End If
            If Not pAR Is Nothing Then
                ' Records pName as given, colons included, not the hyphenated name that was sent.
                pAR(UBound(pAR)) = pName
                ReDim Preserve pAR(UBound(pAR) + 1)
            End If
            If Not pCol Is Nothing Then
                ' The collection receives the response detail object, not a name.
                pCol.Add(Response.Detail)
            End If
        Next

        Return True

Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Msg Add Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' After the prompt the function ends without a Return, so it yields the default False.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function

End Module
