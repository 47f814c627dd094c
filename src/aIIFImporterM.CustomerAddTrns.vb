Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports Interop.QBFC13
Imports System.Type
Imports System.Runtime.InteropServices.Marshal
Partial Module aIIFImporterM


    Private a As Boolean
    ''' <summary>
    ''' Shared nesting depth for the recursive calls below: raised once per call after the name is
    ''' split, lowered (not below 0) on every exit through NoAddExit, and forced to 0 when an add fails.
    ''' </summary>
    Private k As Short                    ' Level for recursion


    ''' <summary>
    ''' Adds the customer whose full name may be colon-separated. When the option is checked, it
    ''' first calls itself on the missing parent path so the chain is created from the top level
    ''' down, then adds the leaf name with ParentRef set to the parent path. Returns the outcome of
    ''' the add request, or, after a handled error, whether the Yes answer was given.
    ''' </summary>
    Public Function CustomerAddSubIIFTrns(ByRef pNdxAR() As Short, Optional ByVal pName As String = "", Optional ByVal pParent As String = "",
                                       Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo DoErr1
        Dim kIn As Short = k
        pOutReason = ""
        ModName = "Customer Add Sub IIF Trns"

        fnDebug("Customer Add Sub IIF Trans Entered name=" & pName & " parent=" & pParent & " Level=" & k, 5, False, True, True)
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        ' A negative depth ends the call without adding anything.
        If k < 0 Then
            pOutReason = "Level < 0 " & k
            GoTo NoAddExit
        End If

        Dim pParentName As String
        Dim mParentName As String = ""
        Dim CustomerRet As ICustomerRet = Nothing
        ' mName is module-level, so it is refilled from the row here. Removing spaces around
        ' colons turns "Acme : East" into "Acme:East" so later splits and lookups match.
        GetIfThere(mName, pNdxAR, pgmFName, TrnsFlds, False, 0, False, True, True, True, True)
        mName = Replace(Replace(mName, " :", ":"), ": ", ":")   ' need to strip out any leading or trailing spaces that QB adds
        If Len(pParentName) = 0 Then
            pParentName = Trim(mName)
        End If

        ' Will create complete structure 1st LEVEL is 0 
        If Len(pName) > 0 Then
            ' A name passed in by a recursive call replaces the name read from the row.
            mName = Trim(pName)
        End If
        Dim T As String = mName
        ' Example: "Acme:East:Store 5" gives three parts, so iFlds = 2 and the leaf is "Store 5".
        Dim V() As String = Split(T, ":")
        iFlds = UBound(V)
        Dim iR As Integer
        For iR = 0 To iFlds
            V(iR) = Trim(V(iR))
        Next
        If iFlds < 0 Then
            Msg = "Blank row # " & InCnt
            pOutReason = Msg
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate", _
                MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            GoTo NoAddExit
        End If
        ' The leaf is kept here because the recursive call below overwrites the shared mName.
        Dim L As String = V(iFlds)
        k = k + 1
        If iFlds > 0 Then
            ' Scans back to the last colon. For "Acme:East:Store 5", iR stops on that colon, so
            ' the parent path becomes "Acme:East".
            For iR = Len(T) To 1 Step -1
                If Mid(T, iR, 1) = ":" Then Exit For
            Next
            mParentName = Left(T, iR - 1)
            ' With the option off, no parents are created; the leaf is still added under
            ' mParentName.
            If Not FormMain.chkAddParents.Checked Then GoTo PostParentLoop
            ' When the parent is not found, the same routine runs on "Acme:East", which in turn
            ' checks "Acme" first.
            If Not CustomerQuerySub(CustomerRet, mParentName, ENActiveStatus.asAll, Nothing, Nothing, Nothing, Nothing, _
                    "", "", "", "", "", "", True, 500, 0, False, False, "") Then
                B = CustomerAddSubIIFTrns(pNdxAR, mParentName, "", pOutReason)
                If Not B Then
                    ' 2 matches MsgBoxResult.Cancel, so a cancel in a nested call stops the whole
                    ' chain.
                    If retB = MsgBoxResult.Cancel Then
                        pOutReason = "Canceled"
                        GoTo NoAddExit
                    End If
                End If
                If k > 0 Then mName = Trim(V(k - 1))
                iR = iR
            End If
        ElseIf iFlds = 0 Then        'MAIN or first level (NO Parent)
            mParentName = ""
            mName = Trim(V(iFlds))
        End If
PostParentLoop:
        ' Restores the leaf name before the request is built.
        mName = L
        ' The request set is shared, so earlier requests are cleared. roeStop halts processing of
        ' the set on the first error.
        RequestMsgSetC.ClearRequests()
        RequestMsgSetC.Attributes.OnError = ENRqOnError.roeStop
        On Error GoTo DoErr1


        CustomerAdd = RequestMsgSetC.AppendCustomerAddRq
        QBSetVal(CustomerAdd.Name, mName, False, False, False, "", False, False, "")
        QBSetVal(CustomerAdd.ParentRef.FullName, mParentName, False, False, False, "", False, False, "")
        ' When the shared fields cannot be filled, k is reset so each enclosing call also unwinds.
        If Not DoCustomerAddModCommonIIF(CustomerAdd, pNdxAR, mName, mParentName, TrnsFlds, "") Then
            k = 0                                           ' Make sure we return all the way
            GoTo NoAddExit
        End If
        ListID = ""


        CustomerAddSubIIFTrns = qbDoRequest("Customer Add ", False, RequestMsgSetC, ResponseMsgSetC, False, True, Nothing, _
            True, False, False, "", "", "", True, "", "")
        If Not CustomerAddSubIIFTrns Then
            k = 0
        End If

        GoTo NoAddExit
StandardExit:
        WhereAT = "After Customer Collection"
        ' StandardExit is reached only from the error handler, after the query response has been
        ' put into CustomerCollection.
        If Len(ListID) = 0 Then
            ListID = CustomerRet.ListID.GetValue
            EditSequence = CustomerRet.EditSequence.GetValue
        End If
NoAddExit:


        fnDebug("Customer Add Sub IIF Trns Exit " & CustomerAddSubIIFTrns & " " & pOutReason & " level=" & k, 5, False, True, True)
        If k > 0 Then k = k - 1 ' getting out
        If Not CustomerAddSubIIFTrns Then GoTo DoWrites
        On Error Resume Next
        ' Logging errors are ignored from here on, so they cannot change the returned result.
        Dim CustomerRet1 As ICustomerRet = Response.Detail
        T = "INFO" & vbTab & InCntWorkingOn & vbTab & mName & vbTab & "Customer" & mName & _
                " Added via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn

        T = CustomerRet1.ListID.GetValue
        DoWriteLog(mName, "", "", "", "Customer", T, CustomerRet1, "Added")
DoWrites:
        Return CustomerAddSubIIFTrns
DoErr1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Add Sub iif trns err " & Ern & " " & Erd & ", rec#=" & InCnt
        If MyTesting Then
            Stop
            Resume
        End If
        ' Error 1030 resumes at the line after the failing one.
        If Ern = 1030 Then Resume Next           ' data problems

        ' During the collection step, the response detail is reloaded and control goes on to
        ' StandardExit to read ListID and EditSequence.
        If WhereAT = "Customer Collection" Then
            CollectionClear(CustomerCollection)
            CustomerCollection.Add(Response.Detail)
            On Error GoTo 0
            Resume StandardExit
        End If

        fnDebug(Msg, 5, False, True, True)
        If Err.Number = -2147220725 Then Resume Next

        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, " & _
             "NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, _
             False, True, True)
        k = kIn
        ' True only when retB is 6 (MsgBoxResult.Yes), meaning the user chose to continue.
        Return (retB = MsgBoxResult.Yes)

    End Function
End Module
