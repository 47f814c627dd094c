Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System
Imports IIFImporter2.CommonM
Imports IIFImporter2.CommonHeaderM
Imports IIFImporter2.aIIFImporterM

Partial Module qbCommon

    ''' <summary>
    ''' Sends one TxnDisplayMod request for pTxnID with display type pType through the shared
    ''' session manager. Returns True when a response comes back with status 0; otherwise it logs
    ''' and reports the status and returns False. A runtime error shows a critical box and calls
    ''' CloseEnd.
    ''' </summary>
    Public Function TxnDisplayModSub(ByRef pTxnID As String, ByRef pType As Object, Optional ByRef pReqMsgSet As String = "", Optional ByRef pResMsgSet As String = "") As Boolean

        On Error GoTo ErrorHandler

        Dim x As Object

        Dim MyTxnDisplayMod As Interop.QBFC13.ITxnDisplayMod
        Dim myReqMsgSet As Interop.QBFC13.IMsgSetRequest
        Dim myResMsgSet As Interop.QBFC13.IMsgSetResponse

        Dim ReturnVal As Boolean = False

        myReqMsgSet = RequestMsgSetX
        If Len(pReqMsgSet) > 0 Then
            myReqMsgSet = CObj(pReqMsgSet)
        End If

        myResMsgSet = ResponseMsgSet
        If Len(pResMsgSet) > 0 Then
            myResMsgSet = CObj(pResMsgSet)
        End If

        ' Empties the message set first so that only this request is sent, not whatever an earlier
        ' call appended.
        myReqMsgSet.ClearRequests()
        myReqMsgSet.Attributes.OnError = 0

        MyTxnDisplayMod = myReqMsgSet.AppendTxnDisplayModRq
        MyTxnDisplayMod.TxnDisplayModType.SetValue(pType)
        MyTxnDisplayMod.TxnID.SetValue(pTxnID)

        myResMsgSet = QBSessionManager.DoRequests(myReqMsgSet)

        For x = 0 To myResMsgSet.ResponseList.Count - 1

            Response = myResMsgSet.ResponseList.GetAt(0)
            If Response.StatusCode <> 0 Then
                Msg = "Txn Display Mod failed " & Response.StatusCode & " " & Response.StatusMessage
                ' Status 3110 gets a note that the running version may lack the function, and 3120
                ' with "cannot be found" gets a note that the transaction may be gone; any other
                ' status keeps the plain text.
                If Response.StatusCode = 3110 Then
                    Msg = "Txn Display Mod failed - the function may not be supported by this version of " & AccntAP & vbCrLf & Msg
                ElseIf Response.StatusCode = 3120 AndAlso InStr(Response.StatusMessage, "cannot be found") > 0 Then
                    Msg = "Txn Display Mod failed - the transaction may have been deleted" & vbCrLf & Msg
                End If

                fnDebug(Msg, 5, False, True, True)

                fnDebug(myResMsgSet.ToXMLString, 5, False, True, True)
                fnDebug(myResMsgSet.ToXMLString, 5, False, True, True)

                ' Asks the user whether to continue; the function still returns False for this
                ' response.
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

            Else
                ReturnVal = True
            End If

        Next x
        ' Clears the shared message set again so this request is not resent by the next caller.
        myReqMsgSet.ClearRequests()

        Return ReturnVal

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo 0

        ' In testing mode, breaks into the debugger and then retries the failing statement.
        If MyTesting Then Stop : Resume

        fnDebug("Txn Display Mod sub Err " & Ern & " " & Erd, 5, False, True, True)

        Msg = "Txn Display Mod sub Err " & Ern & " " & Erd
        MyMsgBox(Msg, vbCritical, "IIFImporter2", Nothing, Nothing)
        CloseEnd()
        Return ReturnVal

    End Function

    ''' <summary>
    ''' Looks pName up in the item cache without regard to case and can fill pItemObjOut from the
    ''' accounting program. If pName is not cached and pDoQueryIfNotFound is set, it queries by name
    ''' and adds the result to the cache. Returns True with the cache index in pRetNdxOut. On
    ''' failure it returns False with pRetNdxOut = -1.
    ''' </summary>
    Public Function GetItemFromAR(ByRef pName As String, _
                                  ByRef pItemObjOut As Object, _
                                  Optional ByRef pRetNdxOut As Object = Nothing, _
                                  Optional ByRef pDoSubs As Boolean = False, _
                                  Optional ByRef pDoQueryIfNotFound As Boolean = True, _
                                  Optional ByRef pDoQueryIfFound As Boolean = True, _
                                  Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Integer, j As Integer
        Dim ORItemRet As Interop.QBFC13.IORItemRet
        Dim ItemRetX As Object
        Dim ItemEntered As String
        Dim usesubs As Boolean

        Dim Reason
        Dim ListIDFND(0 To 1) As String

        Dim Returnval As Boolean
        Dim ReturnNdx As Integer

        ItemEntered = pName
        ' Sub-item matching is on when the caller asks for it or the form checkbox is ticked.
        usesubs = pDoSubs Or FormMain.chkUseSubItems.Checked

        On Error GoTo ErrorHandler
        ' Preset so that every early exit leaves the caller with -1 and a Nothing item object.
        pRetNdxOut = -1

        ListID = ""
        pItemObjOut = Nothing
        ReturnNdx = -33
        Dim pNameUP As String = UCase(pName)

        fnDebug("Get Item From AR Entered " & pName & " Do Query If Not Found" & pDoQueryIfNotFound, 5, False, True, True)

        ' A blank or all-space name exits at once with False and a reason naming the current row.
        If Trim(pName) = "" Then
            pOutReason = "Name is blank  on row=" & InCntWorkingOn
            GoTo GetItemFromARExit
        End If

        For i = 0 To ItemXndx - 1

            ' Always compares against ItemXFNAR, and against ItemXNameAR only with sub items on.
            ' Example: pName "bolt", ItemXFNAR(3) = "Hardware:Bolt", ItemXNameAR(3) = "Bolt"
            ' matches at 3 only when usesubs is True.
            If pNameUP = UCase(ItemXFNAR(i)) OrElse (usesubs AndAlso pNameUP = UCase(ItemXNameAR(i))) Then
                ReturnNdx = i
                ListIDFND(0) = ItemXListIDAR(i)
                ListID = ListIDFND(0)
                If pDoQueryIfFound Then
                    ' Re-queries by the cached ListID, passed as the first slot of ListIDFND, to
                    ' fill pItemObjOut. If that fails, retB is set to vbCancel and the function returns
                    ' False.
                    If Not ItemQuerySub("", "", "", "", "", "", "", "", pItemObjOut, ListIDFND, Nothing, -1, Nothing, Nothing, True, "") Then
                        Msg = "Get Item From AR Item Not found in QuickBooks item=" & _
                            ItemEntered & " on row=" & InCntWorkingOn & " ItemXndx=" & ItemXndx
                        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", _
                                    vbYesNo, MsgBoxResult.No, False, False, True, True)
                        ' retB = vbCancel is a module-wide failure flag that GetThisItemNdx also checks
                        ' after an add.
                        retB = vbCancel
                        GoTo GetItemFromARExit
                    End If
                End If
                GoTo ITEMFND
            End If


        Next i

        If pDoQueryIfNotFound Then

            ' Not cached: queries by name. A failed query reports, sets retB to vbCancel and returns
            ' False.
            If ItemQuerySub(pName, "", "", "", "", "", "", "", pItemObjOut, Nothing, Nothing, ItemRetX, ORItemRet, Nothing, True, pOutReason) = False Then
                Msg = "Get Item From AR Item  Not found in QuickBooks item=" & _
                    ItemEntered & " row=" & InCntWorkingOn & vbCrLf & pOutReason
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", _
                            vbYesNo, MsgBoxResult.No, False, False, True, True)

                retB = vbCancel
                GoTo GetItemFromARExit


            Else

                ' A failed add returns False with index -1; otherwise flow continues to ITEMFND and
                ' reports success with ThisItemNdx as the index.
                If AddItemToARandCollection(pName, ORItemRet, ItemRetX, pItemObjOut, -9999, pOutReason) = False Then
                    GoTo GetItemFromARExit
                End If
            End If

            ReturnNdx = ThisItemNdx
        Else
            ' No cache match and querying not allowed: returns False, index -1.
            GoTo GetItemFromARExit
        End If



ITEMFND:
        Returnval = True
        pRetNdxOut = ReturnNdx


GetItemFromARExit:

        fnDebug("Get Item From AR exit " & Returnval & " " & pOutReason, 5, False, True, True)
        Return Returnval
' After reporting, control reaches End Function, so the function returns False.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Get Item From AR Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL " & Msg, "YES to continue, NO to terminate", _
                            vbYesNo, MsgBoxResult.No, False, False, True, True)


    End Function

    ''' <summary>
    ''' Returns the cache index of pItem, matching either name array without regard to case.
    ''' Uncached items can be queried and appended to the cache. Returns -9393 when the item is
    ''' neither cached nor added.
    ''' </summary>
    Public Function GetThisItemNdx(ByVal pItem As String, Optional ByVal pDoQuery As Boolean = True, _
                                    Optional ByVal pDoQueryIfNotInList As Boolean = True, _
                                    Optional ByVal pUpdateItem As Boolean = True, _
                                    Optional ByRef pOutReason As String = "") As Integer


        On Error GoTo ErrorHandler

        Dim i As Integer
        Dim DoThisQ As Boolean        ' true if need to do a query

        Dim HoldItem As String
        Dim ItemIN As String

        Dim ItemRetX As Interop.QBFC13.ENORItemRet
        Dim ORItemRet As Interop.QBFC13.IORItemRet
        Dim Reason As Object

        Dim Ndx As Integer
        pOutReason = ""
        Dim ReturnVal As Integer = -9393


        HoldItem = UCase(pItem)

        ' Array.IndexOf is case-sensitive, so it tries pItem as given and then upper-cased. A hit
        ' only sets where the scan below starts, which means an ItemXNameAR match at a lower index
        ' is passed over. Example: ItemXFNAR(5) = "Bolt" and ItemXNameAR(2) = "BOLT" with pItem
        ' "Bolt" gives 5.
        Ndx = Array.IndexOf(ItemXFNAR, pItem)
        If Ndx < 0 Then
            Ndx = Array.IndexOf(ItemXFNAR, HoldItem)
        End If
        If Ndx < 0 Then Ndx = 0


        For Ndx = Ndx To ItemXndx - 1
            If HoldItem = UCase(ItemXNameAR(Ndx)) OrElse HoldItem = UCase(ItemXFNAR(Ndx)) Then

                ThisItemNdx = Ndx
                ' With sub items on, the shared Item is replaced by the matched ItemXFNAR entry
                ' unless pUpdateItem is False.
                If FormMain.chkUseSubItems.Checked Then
                    If pUpdateItem Then
                        Item = ItemXFNAR(Ndx)
                    End If
                End If

                ReturnVal = Ndx

                GoTo GetThisItemNdxExit
            End If

        Next Ndx


        ' Reached only when no cache entry matched, so ReturnVal is still -9393. Since pDoQuery
        ' defaults to True, a query runs unless the caller turns both flags off.
        If pDoQuery Or (pDoQueryIfNotInList And ReturnVal < 0) Then
            DoThisQ = True
        Else
            DoThisQ = False
        End If


        If DoThisQ Then

            ' A failed query leaves ReturnVal at -9393.
            If ItemQuerySub(pItem, "", "", "", "", "", "", "", Nothing, Nothing, Reason, ItemRetX, ORItemRet, Nothing, True, pOutReason) = False Then
                Ndx = Ndx
            ElseIf ReturnVal < 0 Then
                ' If the add fails with retB = vbCancel, the function exits still returning -9393.
                ' Otherwise the new item is taken to be in the last filled slot, ItemXndx - 1.
                If Not AddItemToARandCollection(pItem, ORItemRet, ItemRetX, Reason, -9999, pOutReason) Then
                    If retB = vbCancel Then GoTo GetThisItemNdxExit
                End If
                ReturnVal = ItemXndx - 1

            End If


        End If

GetThisItemNdxExit:
        fnDebug("Get This Item Ndx Exit " & ReturnVal & ", Reason=" & pOutReason, 5, False, True, True)

        Return ReturnVal

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Get This Item Ndx err=" & Ern & " " & Erd & " item=" & Item & " p Item=" & pItem

        If MyTesting Then
            If Ern = qbErrNotInVer Then Resume Next
            Stop
            Resume
        End If

        ' The version error resumes at the next statement; any other error is reported and the
        ' function returns the value ReturnVal held.
        If Ern = qbErrNotInVer Then Resume Next

        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & pOutReason, "YES to continue, NO to terminate", _
                            vbYesNo, MsgBoxResult.No, False, False, True, True)


        Resume GetThisItemNdxExit

    End Function

    ''' <summary>
    ''' Fills the SalesTaxLineAdd of the transaction object pObj. A nonzero pAmt becomes the fixed
    ''' amount; otherwise pPrice becomes the rate percent. pAccnt is then set as the account.
    ''' Returns True on success; on an error it reports and returns False with pOutReason set.
    ''' </summary>
    Public Function TrnsSalesTaxLineAddSub(ByVal pObj As Object, _
                    ByVal pName As String, _
                Optional ByVal pDate As String = "", _
                Optional ByVal pItem As String = "", _
                Optional ByVal pQty As String = "", _
                Optional ByVal pPrice As String = "", _
                Optional ByVal pAmt As String = "", _
                Optional ByVal pDesc As String = "", _
                Optional ByVal pDoTax As Boolean = True, _
                Optional ByVal pPending As String = "", _
                Optional ByVal pShipMethod As String = "", _
                Optional ByVal pTemplate As String = "", _
                Optional ByVal pRep As String = "", _
                Optional ByVal pClass As String = "", _
                Optional ByVal pClassListID As String = "", _
                Optional ByVal pLineClass As String = "", _
                Optional ByVal pLineClassListID As String = "", _
                Optional ByVal pServiceDate As String = "", _
                Optional ByVal pGroup As Boolean = False, _
                Optional ByVal pAccnt As String = "", _
                Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo ErrorHandler
        ' Resets the shared failure flag so a stale vbCancel from an earlier item does not carry over.
        retB = 0
        pOutReason = ""
        Dim sTaxLAdd As Object

        Dim GroupUnit As String
        Dim RateUnit As String
        Dim groupPriceX As String
        Dim AmountX As String
        Dim ClassX As String
        Dim ItemUnit As String
        Dim Item11 As String
        Dim UnitU As String
        Dim GroupItem As String
        Dim PriceX As String

        Dim RatePercentX As Object

        Dim VarData01 As Object
        Dim VarData04 As Object

        Dim ReturnVal As Boolean
        Dim TmpMsg As String

        fnDebug("Trns Sales Tax Line Add Sub entered," & pName & "," & pDate, 5, False, True, True)

        GetIfThere(PriceX, sNdxAR, pgmfPRICE, Flds, False, 0, False, True, True, True, True)
        GetIfThere(AmountX, sNdxAR, pgmfAMOUNT, Flds, False, 0, False, True, True, True, True)
        GetIfThere(ClassX, sNdxAR, fClass, Flds, False, 0, False, True, True, True, True)


        ' Val gives 0 for empty or non-numeric text, so such amounts take the rate branch.
        ' Example: pAmt "12.5" is sent as "12.50"; pAmt "" with pPrice "7.25%" sends rate "7.25".
        If Len(pAmt) > 0 AndAlso Val(pAmt) <> 0 Then

            TmpMsg = Format(Val(pAmt), "0.00")

            QBSetVal(pObj.SalesTaxLineAdd.ORSalesTaxLineAdd.Amount, TmpMsg, False, False, False, "", False, False, "")

        Else

            ' ORSalesTaxLineAdd is a one-of choice, so each call sets either Amount or
            ' RatePercent, never both.
            sTaxLAdd = pObj.SalesTaxLineAdd.ORSalesTaxLineAdd

            VarData04 = Replace(pPrice, "%", "")
            QBSetVal(sTaxLAdd.RatePercent, VarData04, False, False, False, "", False, False, "")

        End If


        ' The account is set in both branches, after the amount or rate.
        QBSetVal(pObj.SalesTaxLineAdd.AccountRef, pAccnt, False, False, False, "", False, False, "")


        ReturnVal = True

TrnsSalesTaxLineAddSubExit:

        Return ReturnVal

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Trans Sales Tax Line Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume

        ' The message cites record InCnt - 1 as the failing transaction.
        Msg = "An error occurred preventing the processing of this transactions, rec#" & _
                    InCnt - 1 & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt - 1 & vbTab & pName & vbTab & Msg, "YES to continue, NO to terminate", _
                            vbYesNo, MsgBoxResult.No, False, False, True, True)

        ' Returns through the exit label with ReturnVal still False.
        Resume TrnsSalesTaxLineAddSubExit

    End Function


End Module
