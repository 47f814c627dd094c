Imports Interop.QBFC13
Imports System.Runtime.InteropServices

Partial Module qbCommon

    ''' <summary>
    ''' Returns True when the UOM arrays are ready, and False after an error has been reported. A
    ''' positive pVal is used as the index instead of UOMNdx.
    ''' </summary>
    Function CheckUOMBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 20, Optional ByRef pIncrVal As Integer = 10, Optional ByRef pVal As Integer = -4, Optional ByRef pForceReDim As Boolean = False, Optional ByVal pSetMax As Integer = -30, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        On Error GoTo L1
        Dim sNdx As Integer = UOMNdx
        If pVal > 0 Then
            sNdx = pVal
        End If
        ' A negative set maximum falls back to UOMSetNamesMaxCnt, and then to 30 if that is also
        ' negative.
        If pSetMax < 0 Then
            pSetMax = UOMSetNamesMaxCnt
        End If
        If (pSetMax) < 0 Then
            pSetMax = 30
        End If

        Dim sNewBounds As Integer
        ' A fresh start, or no arrays yet, reallocates everything with upper bound pInitVal. With
        ' the default of 20 that gives 21 slots, indexed 0 to 20.
        If pNew OrElse UOMSetNameAR Is Nothing Then
            UOMNdx = 0
            sNewBounds = pInitVal
            ReDim UOMSetNameAR(sNewBounds)
            ReDim UOMListIDAR(sNewBounds)
            ReDim UOMBaseNameAR(sNewBounds)
            ReDim UOMBaseAbvAR(sNewBounds)
            ReDim UOMConversionRatioAR(pSetMax, sNewBounds)
            ReDim UOMRelNameAR(sNewBounds)
            ReDim UOMRelAbvAR(sNewBounds)
            ReDim UOMUsedForStrAR(sNewBounds)
            ReDim UOMDefaultStrAR(sNewBounds)
            ReDim UOMTypeStrAR(sNewBounds)
            ReDim UOMTypeCodeAR(sNewBounds)
            ReDim UOMSetNamesUniqueAR(sNewBounds)
            ' The conversion dictionary is emptied along with the arrays so that no old rates
            ' outlive a rebuild.
            If UOMConversionDict IsNot Nothing Then
                UOMConversionDict.Clear()
            Else
                UOMConversionDict = New Dictionary(Of String, Decimal)
            End If
        ElseIf sNdx >= UBound(UOMSetNameAR) OrElse pForceReDim Then
            sNewBounds = sNdx + pIncrVal
            ' A forced resize sets the bound to exactly the index, which can shrink the arrays.
            ' The bound is also kept at the index when a negative increment would put it below.
            If pForceReDim OrElse sNdx > sNewBounds Then
                sNewBounds = sNdx
            End If
            ReDim Preserve UOMSetNameAR(sNewBounds)
            ReDim Preserve UOMListIDAR(sNewBounds)
            ReDim Preserve UOMBaseNameAR(sNewBounds)
            ReDim Preserve UOMBaseAbvAR(sNewBounds)
            ' ReDim Preserve can change only the last dimension, so the first dimension is carried
            ' over from its current length.
            ReDim Preserve UOMConversionRatioAR(UOMConversionRatioAR.GetLength(0) - 1, sNewBounds)
            ReDim Preserve UOMRelNameAR(sNewBounds)
            ReDim Preserve UOMRelAbvAR(sNewBounds)
            ReDim Preserve UOMUsedForStrAR(sNewBounds)
            ReDim Preserve UOMDefaultStrAR(sNewBounds)
            ReDim Preserve UOMTypeStrAR(sNewBounds)
            ReDim Preserve UOMTypeCodeAR(sNewBounds)
            ReDim Preserve UOMSetNamesUniqueAR(sNewBounds)
            ReDim Preserve UOMNamePerSetAR(UOMNamePerSetAR.GetLength(0) - 1, sNewBounds)
            ReDim Preserve UOMAbvPerSetAR(UOMAbvPerSetAR.GetLength(0) - 1, sNewBounds)
        End If
        CheckUOMBounds = True
L0:
        Exit Function
' Logs the error and prompts the user, then leaves through L0. The result stays False because it
' was never set to True.
L1:
        Ern = Err.Number : Erd = Err.Description
        msg = "Check UOM Bounds Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(msg, "CRITICAL" & vbTab & vbTab & vbTab & msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume L0
    End Function


    ''' <summary>
    ''' An exact name lookup asks for pName and, when pDoReverseAlso is set, also for its reversed
    ''' form. Every returned entity is collected into pCol.
    ''' </summary>
    Function EntityQuerySub(Optional pName As String = "", Optional pListID As String = "", Optional pMatchCriterion As String = "", Optional ByRef pOutObj As Object = Nothing, Optional ByRef pOutTypeV As Object = Nothing, Optional ByRef pOutTypeStr As String = "", Optional ByRef pOutOrType As ENOREntityRet = -1, Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutListID As String = "", Optional pDoReverseAlso As Boolean = False, Optional ByRef pIsOrigCustNm As Boolean = True, Optional ByRef pOutName As String = "", Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        ' This procedure asks Quickbooks for information about an entity and returns the Quickbooks return object
        'the procedure will return the edit sequence of the entity
        'the procedure also determines if the entity name is customer or vendor and returns that result
        On Error GoTo L1
        pOutReason = ""
        Dim sName As String
        fnDebug("entity Query Sub entered " & pName, 5, False, True, True)
        ' Every output is reset first, so a failed or empty query never leaves values from an
        ' earlier call.
        CollectionClear(pCol)
        pOutObj = Nothing
        pOutTypeV = ""
        pOutOrType = -1
        pOutTypeStr = ""
        pOutEditSequence = ""
        pOutListID = ""
        pIsOrigCustNm = False
        pOutName = ""
        Dim sRetCustQB1 As Object = Nothing

        ' The request set is cleared before reuse, so only this one entity query is sent. With
        ' roeStop, processing halts on the first error.
        Call QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        RequestMsgSetE.ClearRequests()
        RequestMsgSetE.Attributes.OnError = ENRqOnError.roeStop
        EntityQuery = RequestMsgSetE.AppendEntityQueryRq()
        Dim sReverseName As String = ""
        If pDoReverseAlso AndAlso pName <> "" Then
            sReverseName = NameReverse(pName, "")
        End If
        ' A list ID takes priority over a name. A match criterion turns the name into a filtered
        ' search rather than an exact full-name match.
        If Len(pListID) > 0 Then
            Call CObj(EntityQuery).ORentityListQuery.ListIDList.Add(pListID)
        ElseIf Len(pName) > 0 Then
            If Len(pMatchCriterion) > 0 Then
                Call CObj(EntityQuery).ORentityListQuery.entityListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(pMatchCriterion)
                Call CObj(EntityQuery).ORentityListQuery.entityListFilter.ORNameFilter.NameFilter.Name.SetValue(pName)
            Else ' exact name
                EntityQuery.ORListQuery.FullNameList.Add(pName)
                QBAddVal(EntityQuery.ORListQuery.FullNameList, sReverseName, False)
            End If
        End If

        ResponseMsgSetE = QBSessionManager.DoRequests(RequestMsgSetE)
        ' Only the first response is read, because exactly one request was appended.
        Response = ResponseMsgSetE.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        msg = "entity Query Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf

        sRetCustQB1 = Nothing
        OREntityRetList = Response.Detail
        fnDebug("entity Query sub Status Code=" & StatusCode & "/" & StatusMessage, 5, False, True, True)
        If OREntityRetList IsNot Nothing Then
            fnDebug("entity Query sub Returns=" & OREntityRetList.Count, 5, False, True, True)
            ' Each returned entity overwrites pOutOrType, pOutTypeStr and the captured record, so
            ' with several matches the last one wins.
            For x As Integer = 0 To OREntityRetList.Count - 1
                OREntityRet = OREntityRetList.GetAt(x) ' get OREntityRet list item
                pOutOrType = OREntityRet.OrType
                pOutTypeStr = GetEntityStringFromEnum(OREntityRet.OrType)
                pCol.Add(OREntityRet)
                If pName <> "" Then
                    V = Nothing
                    V = OREntityRet.OrType
                    sName = OREntityRet.Type.GetAsString
                    V1 = OREntityRet.Type.GetValue
                    ' Whichever customer, employee, other-name or vendor record is present becomes
                    ' the result object. This happens only when a name was given.
                    If OREntityRet.CustomerRet IsNot Nothing Then
                        sRetCustQB1 = OREntityRet.CustomerRet
                        pOutObj = OREntityRet.CustomerRet
                    ElseIf OREntityRet.EmployeeRet IsNot Nothing Then
                        sRetCustQB1 = OREntityRet.EmployeeRet
                        pOutObj = OREntityRet.EmployeeRet
                    ElseIf OREntityRet.OtherNameRet IsNot Nothing Then
                        sRetCustQB1 = OREntityRet.OtherNameRet
                        pOutObj = OREntityRet.OtherNameRet
                    ElseIf OREntityRet.VendorRet IsNot Nothing Then
                        sRetCustQB1 = OREntityRet.VendorRet
                        pOutObj = OREntityRet.VendorRet
                    End If
                End If
                ' Reaching this point with at least one returned entity is the only way the
                ' function returns True.
                EntityQuerySub = True
            Next
        End If
        ' The result object is late-bound, so EditSequence, ListID and Type are read the same way
        ' whatever the entity kind.
        If sRetCustQB1 IsNot Nothing Then
            pOutEditSequence = sRetCustQB1.EditSequence.GetValue
            pOutListID = sRetCustQB1.ListID.GetValue
            If pDoReverseAlso AndAlso sReverseName <> "" Then
                If OREntityRetList.Count = 1 Then
                    sName = sRetCustQB1.Name.GetValue
                    If UCase(sName) = UCase(sReverseName) Then
                        pIsOrigCustNm = False
                    ElseIf UCase(sName) = UCase(pName) Then
                        pIsOrigCustNm = True
                    End If
                End If
            End If
            ' Name is read first and FullName then overwrites it. For a record without FullName,
            ' the error is ignored and Name stays.
            On Error Resume Next
            pOutName = sRetCustQB1.Name.GetValue
            pOutName = sRetCustQB1.FullName.GetValue
            On Error GoTo L1
            pOutTypeV = sRetCustQB1.Type.GetValue
            pOutTypeStr = sRetCustQB1.Type.GetAsString
        End If
L0:
        fnDebug("Entity Query Sub Exit " & EntityQuerySub & " " & pOutReason, 5, False, True, True)
        Exit Function
' Besides the not-in-version skip, the handler logs the request and response XML when they exist,
' so a failed query can be inspected.
L1:
        Ern = Err.Number : Erd = Err.Description
        msg = "Entity Query Sub err " & Ern & " " & Erd
        fnDebug(msg, 5, False, True, True)
        If Ern = qbErrNotInVer Then Resume Next
        If MyTesting Then Stop : Resume
        msg = "Unable to complete Entity Query " & vbCrLf & msg
        pOutReason = msg
        If RequestMsgSetE IsNot Nothing Then
            fnDebug("RequestMsgSetE " & RequestMsgSetE.ToXMLString, 5, False, True, True)
        Else
            fnDebug("RequestMsgSetE is nothing", 5, False, True, True)
        End If
        If ResponseMsgSetE IsNot Nothing Then
            fnDebug("ResponseMsgSetE " & ResponseMsgSetE.ToXMLString, 5, False, True, True)
        Else
            fnDebug("ResponseMsgSetE is nothing", 5, False, True, True)
        End If
        DoErrorsNoReturn(msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, True)
        ' When the shared retB is vbCancel after the prompt, the main form shows that the operation was
        ' aborted.
        If retB = vbCancel Then
            FormMain.lblMsg.Text = "Operation aborted (EQ123)"
        End If



        Resume L0
    End Function


    ''' <summary>
    ''' ISAP is checked first, so an account matching both tests is reported as payable. The result
    ''' is True whenever either test matched.
    ''' </summary>
    Function IsARorAP(pAccnt As String, Optional ByRef pOutWhichAbv As String = "", Optional ByRef pOutWhich As String = "") As Boolean
        pOutWhichAbv = ""
        pOutWhich = ""
        If ISAP(pAccnt) Then
            pOutWhichAbv = "AP"
            pOutWhich = "Accounts Payable"
        ElseIf ISAR(pAccnt) Then
            pOutWhichAbv = "AR"
            pOutWhich = "Accounts Receivable"
        End If
        Return pOutWhich <> ""
    End Function

    ''' <summary>
    ''' Matches the account number (only when the company uses account numbers) or the short name,
    ''' ignoring case. Returns True only for an accounts receivable type and False otherwise,
    ''' including when the account list is empty.
    ''' </summary>
    Function ISAR(pAccnt As String) As Boolean
        retB = 0
        Dim sAcc, sAcctQB As String
        Dim sPrefB As Boolean
        sAcc = UCase(pAccnt)
        If AccountCollection Is Nothing Then
            Return False
        End If
        If AccountCollection.Count = 0 Then
            Exit Function
        End If
        If PreferencesRet IsNot Nothing AndAlso PreferencesRet.AccountingPreferences IsNot Nothing Then
            sPrefB = PreferencesRet.AccountingPreferences.IsUsingAccountNumbers.GetValue
        End If
        sAcc = UCase(pAccnt)
        ' The loop variable is the module field AccountRet, so after the loop it holds the last
        ' account examined.
        For Each AccountRet In AccountCollection
            If sPrefB Then
                QBGetVal(AccountRet.AccountNumber, sAcctQB, False, False, False, False)
                ' When the number is missing or not in use, a fixed run of dashes is compared
                ' instead, leaving the name comparison to decide.
                If sAcctQB = "" Then sAcctQB = "----------------------------------------------------------------------"
            Else
                sAcctQB = "----------------------------------------------------------------------"
            End If
            If sAcc = sAcctQB OrElse sAcc = UCase(AccountRet.Name.GetValue) Then
                If AccountRet.AccountType.GetValue = ENAccountType.atAccountsReceivable Then
                    Return True
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Works like ISAR, but also accepts the full name as a match and looks for the accounts
    ''' payable type.
    ''' </summary>
    Function ISAP(pAccnt As String) As Boolean
        Dim sAcctNdx As Integer
        Dim sAcc, sAcctQB, sAcctName, sAcctFullName As String
        Dim sPrefB As Boolean
        sAcc = UCase(pAccnt)
        If AccountCollection Is Nothing Then
            Return False
        End If
        If AccountCollection.Count = 0 Then
            Exit Function
        End If
        If PreferencesRet IsNot Nothing AndAlso PreferencesRet.AccountingPreferences IsNot Nothing Then
            sPrefB = PreferencesRet.AccountingPreferences.IsUsingAccountNumbers.GetValue
        End If
        sAcc = UCase(pAccnt)
        For Each AccountRet In AccountCollection
            If sPrefB Then
                QBGetVal(AccountRet.AccountNumber, sAcctQB, False, False, False, False)
                If sAcctQB = "" Then sAcctQB = "----------------------------------------------------------------------"
            Else
                sAcctQB = "----------------------------------------------------------------------"
            End If
            sAcctName = UCase(AccountRet.Name.GetValue)
            sAcctFullName = UCase(AccountRet.FullName.GetValue)
            ' A match on number or short name falls through to the type test. Otherwise the
            ' account is skipped unless the full name matches.
            If sAcc = sAcctQB OrElse sAcc = sAcctName Then
            ElseIf sAcc <> sAcctFullName Then
                Continue For
            End If
            If AccountRet.AccountType.GetValue = ENAccountType.atAccountsPayable Then
                Return True
            End If
        Next
    End Function

End Module
