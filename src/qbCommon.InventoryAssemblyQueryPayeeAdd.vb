Option Strict Off
Option Explicit On
Imports Interop.QBFC13
Partial Module qbCommon

    'QuickBooks sub routine and Globals




    'Customer Query
    '-----------------------------------------------------------------------

    'Globals for Vendor


    'Globals for Item

    'QuickBooks sub routine globals

    '*********************************************************************************************
    Function ItemInventoryAssemblyQuerySub(Optional ByRef pName As String = "", Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asAll, Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "", Optional ByRef pFromCreatedDate As String = "", Optional ByRef pToCreatedDate As String = "", Optional ByRef pItemType As String = "", Optional ByRef pListIDAR() As String = Nothing, Optional ByRef pListID As String = "", Optional ByRef pReportErr As Boolean = False, Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Short = 100, Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing, Optional ByRef pOutObjRet As Object = Nothing, Optional ByRef pDoCol As Boolean = True, Optional ByRef pMatchCriteria As ENMatchCriterion = CType(-1, ENMatchCriterion), Optional ByRef pOutReason As String = "") As Boolean

        ' The value returned is WasErrors, which is True only once a result list has been read. No
        ' match, status 500, a failed QBOpen, a bad response or an error before the list arrives
        ' all return False.
        On Error GoTo ItemInventoryAssemblyQueryErr

        Dim WasErrors As Boolean
        Dim I As Integer

        Dim ItemInventoryAssemblyQuery As IItemInventoryAssemblyQuery
        Dim ItemInventoryAssemblyRetList As IItemInventoryAssemblyRetList

        Dim Iterator As Integer
        Dim iteratorID As String

        Dim K As String
        Dim Idx As Object

        ' The outputs are reset first so that a failed call never hands back results from a
        ' previous call. pAR becomes a single empty element.
        CommonM.retB = 0
        pOutReason = ""

        If pDoCol Then
            CommonM.CollectionClear(pCol)
        End If
        ReDim pAR(0)
        pOutObjRet = Nothing
        Dim UseIteration As Boolean
        UseIteration = False


        ItemInventoryAssemblyQuerySub = False

        fnDebug("Item InventoryAssembly Query  entered " & pName, 5, False, True, True)
        Dim hErr As String = ""
        ' A failed open leaves with False, and pOutReason holds whatever reason QBOpen wrote.
        If Not QBOpen(hErr, "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, pOutReason) Then GoTo ExitFunc


        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue


        ItemInventoryAssemblyQuery = RequestMsgSetI.AppendItemInventoryAssemblyQueryRq
        ' The default pMatchCriteria of -1 asks for an exact full-name match, and any real
        ' criterion uses the name filter instead. The active status is applied only when neither a
        ' name nor a list ID is given, and never for QBOE.
        If Len(pName) > 0 AndAlso pMatchCriteria < 0 Then
            ItemInventoryAssemblyQuery.ORListQueryWithOwnerIDAndClass.FullNameList.Add(pName)
        ElseIf Len(pName) > 0 AndAlso pMatchCriteria > -1 Then
            ItemInventoryAssemblyQuery.ORListQuery.ListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(pMatchCriteria)
            ItemInventoryAssemblyQuery.ORListQuery.ListFilter.ORNameFilter.NameFilter.Name.SetValue(pName)
        ElseIf Len(pListID) = 0 AndAlso pListIDAR Is Nothing AndAlso Not DoingQBOE Then
            QBSetVal(ItemInventoryAssemblyQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
        End If


        ' An array of list IDs takes precedence, and pListID is used only when no array is passed.
        If pListIDAR IsNot Nothing Then
            ItemInventoryAssemblyQuerySub = True
            For I = 0 To UBound(pListIDAR)
                ItemInventoryAssemblyQuery.ORListQuery.ListIDList.Add(pListIDAR(I))
            Next
        Else
            QBAddVal(ItemInventoryAssemblyQuery.ORListQueryWithOwnerIDAndClass.ListIDList, pListID, False)
        End If
        ' A date alone is sent with the date-only flag B set to True. If a time is also given, the
        ' two are combined through GetDateTimeDBFormat and B becomes False, so the time part
        ' counts.
        If Len(pFromModDate) > 0 Then
            B = True
            K = pFromModDate
            If pFromModTime <> "" Then
                K = GetDateTimeDBFormat(pFromModDate, pFromModTime, " ", "")
                B = False
            End If

            ItemInventoryAssemblyQuery.ORListQuery.ListFilter.FromModifiedDate.SetValue(CDate(K), B)
        End If

        If Len(pToModDate) > 0 Then
            B = True
            K = pToModDate
            If pToModTime <> "" Then
                K = GetDateTimeDBFormat(pToModDate, pToModTime, " ", "")
                B = False
            End If

            ItemInventoryAssemblyQuery.ORListQuery.ListFilter.ToModifiedDate.SetValue(CDate(K), B)
        End If

        Iterator = 1
        iteratorID = ""

        While Iterator <> 0
            ' Owner ID 0 asks QuickBooks Desktop to return public custom fields with each item.
            If Not DoingQBOE Then ItemInventoryAssemblyQuery.OwnerIDList.Add("0")
            ResponseMsgSetI = Nothing
            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)

            ' Only one request is queued, so only the first response is read.
            Response = ResponseMsgSetI.ResponseList.GetAt(0)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = (Response.Type.GetAsString & " Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf)

            ItemInventoryAssemblyRetList = Response.Detail
            ResponseType = (Response.Type.GetValue)


            ' Status 1 and status 500 both leave with False and empty outputs, without going
            ' through the error report.
            If StatusCode = 1 Then GoTo ExitFunc
            If StatusCode = 500 Then GoTo ExitFunc

            ' For QBOE every other positive status is fatal, except 1030, which exits quietly. On
            ' the desktop, positive statuses fall through to the null-detail check below.
            If StatusCode <> 530 AndAlso DoingQBOE AndAlso StatusCode > 0 Then
                If DoingQBOE Then
                    If StatusCode = 1030 Then GoTo ExitFunc
                End If
                GoTo BadExit

            End If

            If ItemInventoryAssemblyRetList Is Nothing Then
                GoTo BadExit
            End If
            WasErrors = True
            I = ItemInventoryAssemblyRetList.Count
            ' pAR gets Count+1 slots: for 3 items, pAR(0) to pAR(2) hold names and pAR(3) stays
            ' Nothing. pOutObjRet and ItemInventoryAssemblyRet end up holding the last item.
            ReDim pAR(I)
            For Idx = 0 To ItemInventoryAssemblyRetList.Count - 1
                ItemInventoryAssemblyRet = ItemInventoryAssemblyRetList.GetAt(Idx)

                If pDoCol Then pCol.Add(ItemInventoryAssemblyRet)
                pAR(Idx) = ItemInventoryAssemblyRet.Name.GetValue
                pOutObjRet = ItemInventoryAssemblyRet
                Msg = ""
                Item = ""
            Next

            ' UseIteration is False here, so the loop leaves after the first response.
            If UseIteration Then
                'queue more
                RequestMsgSetI.ClearRequests()
                RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop

                ItemInventoryAssemblyQuery = RequestMsgSetI.AppendItemInventoryAssemblyQueryRq
                ItemInventoryAssemblyQuery.Iterator.SetValue(ENiterator.itContinue)
                ItemInventoryAssemblyQuery.iteratorID.SetValue(iteratorID)
                ItemInventoryAssemblyQuery.ORListQuery.ListFilter.MaxReturned.SetValue(pIterationMax)

            Else
                GoTo ExitFunc
            End If

        End While


        fnDebug("Item Sub Total Query Sub Exit", 5, False, True, True)

ExitFunc:

        fnDebug("Item Inventory Assembly Query Sub Exit " & WasErrors & " " & pOutReason & " Item=" & pName, 5, False, True, True)
        Return WasErrors

BadExit:

        ' BadExit logs the request and response XML and shows a message box only when a name was
        ' given and pReportErr is set. It always returns False.
        If MyTesting Then Stop

        fnDebug(RequestMsgSetI.ToXMLString, 5, False, True, True)
        fnDebug(ResponseMsgSetI.ToXMLString, 5, False, True, True)
        If Len(pName) > 0 Then
            If pReportErr Then
                Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf & "Error = " & StatusCode & " " & StatusMessage
                fnDebug(Msg, 5, False, True, True)
                retB = MyMsgBox(Msg, vbCritical, "IIFImporter2", Nothing, Nothing)
            End If
        End If

        WasErrors = False
        GoTo ExitFunc

ItemInventoryAssemblyQueryErr:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Item InventoryAssembly Query Err  " & Ern & " hex(" & Hex(Ern) & ") " & Erd

        ' In testing mode any error other than a communication error stops in the debugger and
        ' then retries the failing line, although qbErrNotInVer still skips ahead.
        If MyTesting AndAlso Ern <> qbErrCommErr Then
            If Ern = qbErrNotInVer Then Resume Next
            Stop
            Resume
        End If

        If Ern = qbErrNotInVer Then Resume Next

        If Ern = qbErrCommErr Then
            fnDebug("Item InventoryAssembly Query Problem Comm with QuickBooks " & vbCrLf & Msg, 5, False, True, True)
            fnDebug(RequestMsgSetI.ToXMLString, 5, False, True, True)
            If ResponseMsgSetI Is Nothing Then
                fnDebug("ResponseMsgSetI is nothing", 5, False, True, True)
            Else
                fnDebug(ResponseMsgSetI.ToXMLString, 5, False, True, True)

            End If
        End If
        fnDebug(Msg, 5, False, True, True)
        pOutReason = Msg

        ' After the user answers the prompt, Resume ExitFunc returns WasErrors as it stood when
        ' the error occurred. An error raised after the items were loaded still returns True.
        DoErrorsNoReturn(Msg, "INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

        Resume ExitFunc

    End Function

    ''' <summary>
    ''' Returns True only when the chosen add routine reports success. The None option, a blank
    ''' answer at the prompt or a trapped error all return False.
    ''' </summary>
    Function AddThePayee(ByRef pName As String, Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo AddThePayeeErr

        Dim WasErr As Boolean
        Dim AnswerType As String = ""
        Dim ListID As String
        Dim Answer As String

        With FormMain
            CommonM.retB = 0

            fnDebug("Add The Payee Entered " & pName, 5, False, True, True)
            ' The option buttons are checked in order. The Ask branch deliberately leaves
            ' AnswerType blank so the prompt below can fill it, and any unmatched state falls back
            ' to OtherName.
            If .optAddIfErrNone.Checked = True Then
                GoTo niceExit
            ElseIf .optAddIfErrOther.Checked = True Then
                AnswerType = "OtherName"
            ElseIf .optAddIfErrVendor.Checked = True Then
                AnswerType = "Vendor"
            ElseIf .optAddIfErrCustomer.Checked = True Then
                AnswerType = "Customer"
            ElseIf .optAddIfErrEmployee.Checked = True Then
                AnswerType = "Employee"
            ElseIf .optAddIfErrAsk.Checked = True Then
            Else
                fnDebug("Add The payee unknown type " & pName, 5, False, True, True)
                AnswerType = "OtherName"
            End If

            ' pOutReason is set before prompting, so a blank answer leaves with that text as the
            ' reason. Only the first letter counts: an answer of " vendor " trims to "vendor",
            ' gives "V" and maps to Vendor. Any other letter re-prompts.
            If .optAddIfErrAsk.Checked = True Then
                pOutReason = "Payee (" & pName & ") not in " & CommonM.AccntAP & " please enter type as Othername, Customer, Vendor, Employee"
                Do
                    AnswerType = InputBox("Payee (" & pName & ") not in " & CommonM.AccntAP & " please enter type as first letter of Othername, Customer, Vendor, Employee" & vbCrLf & "Blanks to cancel", "", "Othername")

                    AnswerType = Trim(AnswerType)
                    If AnswerType = "" Then GoTo niceExit
                    Answer = Left(AnswerType.ToUpper, 1)
                    If Answer = "C" OrElse Answer = "V" OrElse Answer = "E" OrElse Answer = "O" Then Exit Do
                    MsgBox("Invalid Entry " & AnswerType)
                Loop
                Select Case Answer
                    Case "C"
                        AnswerType = "Customer"
                    Case "V"
                        AnswerType = "Vendor"
                    Case "E"
                        AnswerType = "Employee"
                    Case Else
                        AnswerType = "OtherName"
                End Select

            End If
            ' AnswerType is upper-cased so it can be compared with the upper-cased literals below.
            AnswerType = AnswerType.ToUpper()

            If .optAddIfErrNone.Checked = True Then
                GoTo niceExit
            End If

            If AnswerType = "OtherName".ToUpper Then

                WasErr = OtherNameAddFromCheckSub(pName, Nothing, "")

                If WasErr Then
                    ' A tally slot is incremented only for other-name adds.
                    TheCountsAR(17) += 1
                    ListID = OtherNameRet.ListID.GetValue
                    CommonM.DoWriteLog(pName, "", "", "", "OtherName", ListID, OtherNameRet, "Added")
                End If
            ElseIf AnswerType = "Vendor".ToUpper Then

                WasErr = VendorAddFromCheckSub(pName, Nothing, "", "", "")

                If WasErr Then
                    ListID = VendorRet.ListID.GetValue
                    CommonM.DoWriteLog(pName, "", "", "", "VENDOR", ListID, VendorRet, "Added")
                End If
            ElseIf AnswerType = "Customer".ToUpper Then

                WasErr = CustomerAddFromCheckSub(pName, "", Nothing, Nothing, "")

                If WasErr Then
                    ListID = CustomerRet.ListID.GetValue
                    CommonM.DoWriteLog(pName, "", "", "", "Customer", ListID, CustomerRet, "Added")
                End If

            ElseIf AnswerType = "Employee".ToUpper Then

                WasErr = EmployeeAddFromCheckSub(pName, "", "", "", "", Nothing)

                If WasErr Then
                    ListID = EmployeeRet.ListID.GetValue
                    CommonM.DoWriteLog(pName, "", "", "", "Employee", ListID, EmployeeRet, "Added")
                End If

            Else
                fnDebug("Add The payee unknown type " & pName, 5, False, True, True)
            End If

        End With

niceExit:

        fnDebug("Add The payee exit " & WasErr & " " & pOutReason & " name=" & pName & " type=" & AnswerType, 5, False, True, True)

        Return WasErr

' In testing mode the handler stops and retries the failing line. Otherwise it prefixes
' pOutReason, lets the user continue, terminate or cancel, and returns WasErr as it stood.
AddThePayeeErr:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Add The Payee Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = "An internal problem as occurred " & vbCrLf & pOutReason
        DoErrorsNoReturnCancel(pOutReason, "CRITICAL" & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Resume niceExit
    End Function


End Module
