Option Strict Off
Option Explicit On

Imports Interop

Partial Module qbCommon
	
    ''' <summary>
    ''' Queries employees by ListID if one is given, otherwise by name (exact, or filtered when
    ''' pMatchCriterion is set), otherwise with no filter. Results are stored from index 0 to
    ''' count-1 in three parallel arrays and in pCol. The arrays are sized count+1, so two matches
    ''' give arrays of length 3 with data in slots 0 and 1. Returns True only when at least one
    ''' employee was stored.
    ''' </summary>
    Function EmployeeQuerySub(Optional ByVal pName As String = "", Optional ByVal pMatchCriterion As String = "", Optional ByVal pListID As String = "", Optional ByVal pActive As String = "", Optional ByRef pOutNameAR() As String = Nothing, Optional ByRef pOutListIDAR() As String = Nothing, Optional ByRef pOutEditSequenceAR() As String = Nothing, Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim ListCount As Integer
        Dim OneOK As Boolean
        Dim MyName As String
        Dim ndxRec As Integer
        Dim PList As String
        On Error GoTo ERH
        retB = 0 'mod2.0
        pOutReason = ""
        fnDebug("Employee Query Sub " & pName, 5, False, True, True)
        CollectionClear(pCol)
        ndxRec = 0
        ' The arrays start with one empty slot, so callers can read index 0 even when nothing
        ' matches or QBOpen fails.
        ReDim pOutNameAR(0)
        ReDim pOutListIDAR(0)
        ReDim pOutEditSequenceAR(0)

        With FormMain
            ' If the session cannot be opened, the function skips to the exit log and returns
            ' False.
            If Not QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, pOutReason) Then GoTo L0

            RequestMsgSetQ.ClearRequests()
            RequestMsgSetQ.Attributes.OnError = 1

            EmployeeQuery = RequestMsgSetQ.AppendEmployeeQueryRq
            EmployeeQuery.OwnerIDList.Add("0")

            ' ListID takes precedence over name. With both blank, no filter is added and every
            ' employee is requested.
            If Len(pListID) > 0 Then
                EmployeeQuery.ORListQuery.ListIDList.Add(pListID)
            ElseIf Len(pName) > 0 Then
                If Len(pMatchCriterion) > 0 Then
                    CObj(EmployeeQuery.ORListQuery.ListFilter).ORNameFilter.NameFilter.MatchCriterion.SetValue(pMatchCriterion)
                    CObj(EmployeeQuery.ORListQuery.ListFilter).ORNameFilter.NameFilter.Name.SetValue(pName)
                Else
                    EmployeeQuery.ORListQuery.FullNameList.Add(pName)
                End If

            End If

            ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
            ' Only one request was appended, so the first response belongs to this query.
            Response = ResponseMsgSetQ.ResponseList.GetAt(0)

            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = "Employee Query Status: Code = " & CStr(StatusCode) & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf

            ' Detail is Nothing when nothing matched, which leaves the one-slot arrays and a False
            ' result.
            EmployeeRetList = Response.Detail
            If Not EmployeeRetList Is Nothing Then
                ListCount = EmployeeRetList.Count
                ReDim pOutNameAR(ListCount)
                ReDim pOutListIDAR(ListCount)
                ReDim pOutEditSequenceAR(ListCount)

                For ndxRec = 0 To EmployeeRetList.Count - 1
                    OneOK = True

                    EmployeeRet = EmployeeRetList.GetAt(ndxRec)

                    ListID = EmployeeRet.ListID.GetValue
                    EditSequence = EmployeeRet.EditSequence.GetValue
                    PList = EmployeeRet.Name.GetValue
                    MyName = PList
                    ' A caller that passes no collection gets only the arrays.
                    If pCol IsNot Nothing Then pCol.Add(EmployeeRet)

                    pOutNameAR(ndxRec) = PList
                    pOutListIDAR(ndxRec) = ListID
                    pOutEditSequenceAR(ndxRec) = EditSequence
                    ' Set inside the loop, so the result becomes True as soon as any record is
                    ' stored.
                    EmployeeQuerySub = True


                Next
            End If
        End With
L0:
        ' After the loop, ndxRec equals the number of records read, or 0 when none were.
        fnDebug("Employee Query Sub end sub " & EmployeeQuerySub & " " & pOutReason & " Cnt=" & ndxRec, 5, False, True, True) 'mod2.0
        Exit Function
ERH:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Employee Query Sub Err=" & Ern & " " & Erd
        ' Under MyTesting the debugger stops and Resume reruns the failing line. Otherwise the
        ' error is reported and the function returns whatever it had stored before the error.
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Resume L0
    End Function

    ''' <summary>
    ''' Modifies an existing employee identified by ListID and EditSequence. It sets the name, fills
    ''' the shared fields through EmployeeAddModCommonIIF, and returns True when qbDoRequest
    ''' succeeds. The add path supplies both keys from a query made just before the call.
    ''' </summary>
    Function EmployeeModSubIIF(ByVal pListID As String, ByVal pEditSequence As String, ByVal pName As String, Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo ERH
        retB = 0 'mod2.0
        pOutReason = ""
        WhereAT = "quick books start Employee Mod qbFC rtn entered for "

        fnDebug("Employee Mod Entered " & pListID & " " & pEditSequence & " " & pName, 5, False, True, True) 'mod2.0


        ' Blank keys return False before any session is opened, with the reason in pOutReason.
        If pListID = "" OrElse pEditSequence = "" Then
            pOutReason = "List or ES blank"
            GoTo L0
        End If

        If Not QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, pOutReason) Then GoTo L0

        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = 0
        EmployeeMod = RequestMsgSet.AppendEmployeeModRq
        EmployeeMod.ListID.SetValue(pListID)
        EmployeeMod.EditSequence.SetValue(pEditSequence)
        QBSetVal(EmployeeMod.Name, pName, False, False, False, "", False, False, "")

        ' The common routine fills the remaining fields. If it fails, the request is never sent
        ' and the result stays False.
        If Not EmployeeAddModCommonIIF(EmployeeMod, pOutReason) Then GoTo L0

        If Not qbDoRequest("Employee Mod Sub", False, RequestMsgSet, ResponseMsgSet, False, False, Nothing, False, False, False, "", "", "", True, "", pOutReason) Then
            fnDebug("Employeee Mod Do Failed" & vbCrLf & RequestMsgSet.ToXMLString() & vbCrLf & ResponseMsgSet.ToXMLString(), 5, False, True, True)
            Msg = "ERROR Could not Mod (" & Flds(sNdxAR(pgmFName)) & ")" & vbCrLf & Msg
            pOutReason = Msg

            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Else
            EmployeeModSubIIF = True
        End If
L0:
        WhereAT = "quick books start Employee Mod qbFC rtn done "
        fnDebug("Employee Mod Exit " & EmployeeModSubIIF & " " & pOutReason, 5, False, True, True) 'mod2.0
        Exit Function
ERH:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Failed to add/mod emp.  Employee Mod Sub IIF " & Ern & " " & Erd
        If MyTesting Then
            Stop
            Exit Function
            Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & "QBS - Err=" & Ern & " " & Erd & vbCrLf & WhereAT & vbCrLf & Left(RequestXML, 300), "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        ' For these two codes, Resume Next continues at the statement after the one that failed.
        If Ern = 1030 _
        Or Ern = qbErrNotInVer Then
            Resume Next
        End If
        pOutReason = Msg

        If Err.Number = 32755 Then 'Cancel Clicked
        Else
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        End If
        EmployeeModSubIIF = True
        Resume L0
    End Function

    ''' <summary>
    ''' Adds an employee named pName and fills the other fields through EmployeeAddModCommonIIF. If
    ''' the add is refused because the name already exists, it looks the employee up by name and
    ''' modifies it using the returned ListID and EditSequence. It then logs the result and returns
    ''' True.
    ''' </summary>
    Function EmployeeAddSubIIF(ByVal pNdxAR() As Short, Optional ByVal pName As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim Tmp As String
        Dim EmployeeName As String = ""
        Dim Name As String
        Dim col As Collection = New Collection
        On Error GoTo ERH

        WhereAT = "quick books start Employee Mod qbFC rtn entered for "
        fnDebug("Employee Add Entered ", 5, False, True, True) 'mod2.0

        If Not QBOpen("", "", QBFC13.ENOpenMode.omDontCare, QBFC13.ENConnectionType.ctLocalQBD, True, pOutReason) Then GoTo L0

        RequestMsgSet.ClearRequests()
        RequestMsgSet.Attributes.OnError = 0
        EmployeeAdd = RequestMsgSet.AppendEmployeeAddRq
        QBSetVal(EmployeeAdd.Name, pName, False, False, False, "", False, False, "")

        ' If the common routine fails, the add request is never sent and the result is False.
        If Not EmployeeAddModCommonIIF(EmployeeAdd, "") Then GoTo L0

        If Not qbDoRequest("Employee Add Sub", False, RequestMsgSet, ResponseMsgSet, False, False, Nothing, False, False, False, "", "", "", True, "", "") Then
            fnDebug("Employeee Add Do Failed" & vbCrLf & RequestMsgSet.ToXMLString() & vbCrLf & ResponseMsgSet.ToXMLString(), 5, False, True, True)
            Msg = "ERROR Could not add (" & Flds(sNdxAR(pgmFName)) & ")" & vbCrLf & Msg

            ' Example: adding a name already in the list fails with this code and a message
            ' containing "is already", which leads to the lookup below.
            If StatusCode = qbErrAlreadyInList Then
                If InStr(StatusMessage, "is already") > 0 Then
                    Name = pName
                    ' When pName is blank, the name is taken from the current record's name field.
                    ' If that is also blank, the operator is prompted and the function returns
                    ' False.
                    If Name = "" Then
                        GetFldSNdxIfThere(Name, pgmFName, False, False, True)
                    End If
                    If Name = "" Then
                        pOutReason = "Cannot find Employee name "
                        DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
                        GoTo L0
                    End If
                    ' If the query finds nothing, control falls through to the error prompt after
                    ' these blocks and the function returns False.
                    If EmployeeQuerySub(Name, "", "", "", Nothing, Nothing, Nothing, col, "") Then
                        ' VB Collection indexes start at 1, so this is the first employee the
                        ' query returned.
                        EmployeeRet = col.Item(1)
                        ' The EditSequence is read immediately before the mod, so the request
                        ' carries the value the query just returned.
                        ListID = EmployeeRet.ListID.GetValue
                        EditSequence = EmployeeRet.EditSequence.GetValue
                        If Not EmployeeModSubIIF(ListID, EditSequence, Name, "") Then 'Modify instead
                            pOutReason = "Could not modify employee " & Name & " rec#=" & InCntWorkingOn
                            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCnt & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                            GoTo L0
                        End If
                        ' The logged employee is read from the shared Response rather than from
                        ' the query's collection.
                        EmployeeRet = Response.Detail
                        'Response has detail now from receipt, so can post  
                        QBGetVal(EmployeeRet.Name, EmployeeName, False, False, False, False)

                        Tmp = "INFO" & vbTab & InCntWorkingOn & vbTab & EmployeeName & vbTab & "Employee" & EmployeeName & " Moded Rec#=" & InCntWorkingOn
                        DoWriteLog(EmployeeName, "", "", "", "Employee", Tmp, EmployeeRet, "Added")
                        EmployeeAddSubIIF = True
                        GoTo L0
                    End If
                End If
            ElseIf StatusCode = 0 OrElse StatusCode = 530 Then
                ' For these status codes, the returned employee is logged as added, but the error
                ' prompt below is still shown and the function returns False.
                EmployeeRet = Response.Detail
                'Response has detail now from receipt, so can post
                QBGetVal(EmployeeRet.Name, EmployeeName, False, False, False, False)

                Tmp = "INFO" & vbTab & InCntWorkingOn & vbTab & EmployeeName & vbTab & "Employee" & EmployeeName & " Added Rec#=" & InCntWorkingOn
                DoWriteLog(mName, "", "", "", "Employee", Tmp, EmployeeRet, "Added")
            End If

            ' Every failed add that did not end in a successful modify reaches this prompt.
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Else
            EmployeeAddSubIIF = True
        End If
L0:
        WhereAT = "quick books start Employee Mod qbFC rtn done "
        fnDebug("Employee Add IIF Exit " & EmployeeAddSubIIF, 5, False, True, True)
        Exit Function

ERH:
        Ern = Err.Number
        Erd = Err.Description
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & "QBS - Err=" & Ern & " " & Erd & vbCrLf & WhereAT & vbCrLf & Left(RequestXML, 300), "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        If MyTesting Then
            Stop
            Exit Function
            Resume
        End If
        ' As in the mod handler, these two codes continue at the statement after the failing one.
        If Ern = 1030 _
        Or Ern = qbErrNotInVer Then
            Resume Next
        End If
        ' Error 32755 skips the second prompt, and all other errors show it again before
        ' returning.
        If Err.Number = 32755 Then 'Cancel Clicked
        Else
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        End If
        EmployeeAddSubIIF = True
        Resume L0
    End Function

End Module
