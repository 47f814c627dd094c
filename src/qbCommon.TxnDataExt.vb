Option Strict Off
Option Explicit On

Partial Module qbCommon

    ''' <summary>
    ''' Length of RequestMsgSetC's XML right after it was last cleared. DataExtModTxnSub sends only
    ''' when the current XML is longer. The value carries over between calls made with pClear False.
    ''' </summary>
    Private clearedXMLLen As Integer

    ''' <summary>
    ''' Adds one custom field value to a transaction or line, and returns before opening QuickBooks
    ''' when pData is empty. The Object result is True only when the request succeeds, retB is not 2
    ''' and pDoModIfFails is False. Every other path leaves it Nothing, and no mod is tried.
    ''' </summary>
    Public Function DataExtAddSub(ByVal pField As Object, ByRef pData As Object, ByRef pTxnID As Object, Optional ByRef pLineTxnID As Object = "", Optional ByRef pTxnType As Object = 13, Optional ByRef pOwner As Object = "0", Optional ByRef pDoModIfFails As Boolean = False) As Object
        If Len(pData) = 0 Then Exit Function

        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")
        ' Clearing first makes the add appended below the only request sent from RequestMsgSetDE.
        RequestMsgSetDE.ClearRequests()

        Dim dataExtAdd As Interop.QBFC13.IDataExtAdd
        dataExtAdd = RequestMsgSetDE.AppendDataExtAddRq
        dataExtAdd.OwnerID.SetValue(pOwner)
        dataExtAdd.DataExtName.SetValue(pField)

        dataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(pTxnID)
        dataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(pTxnType)
        QBSetVal(dataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnLineID, pLineTxnID, False, False, False, "", False, False, "")

        dataExtAdd.DataExtValue.SetValue(pData)

        If qbDoRequest("Data Ext Add", False, RequestMsgSetDE, ResponseMsgSetD, False, True, Nothing, False, False, False, "", "", "", True, "", "") Then
            If retB = MsgBoxResult.Cancel Then
                Exit Function
            Else
                If pDoModIfFails Then
                Else
                    DataExtAddSub = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Adds a custom field value and, when pDoModIfFails is True, calls DataExtModTxnSub after a
    ''' failed add. That call passes pDoAddIfFails False, so the add and the mod cannot call each
    ''' other in a loop.
    ''' </summary>
    Public Function DataExtAddTxnSub(ByVal pField As Object, ByRef pData As Object, ByRef pTxnID As Object, Optional ByRef pLineTxnID As Object = "", Optional ByRef pTxnType As Object = 13, Optional ByRef pOwner As Object = "0", Optional ByRef pDoModIfFails As Object = False) As Object
        DataExtAddTxnSub = False
        If Len(pData) = 0 Then Exit Function
        Dim dataExtAdd As Interop.QBFC13.IDataExtAdd
        Dim dontDie As Boolean
        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        RequestMsgSetDE.ClearRequests()
        dataExtAdd = RequestMsgSetDE.AppendDataExtAddRq
        dataExtAdd.OwnerID.SetValue(pOwner)
        dataExtAdd.DataExtName.SetValue(pField)


        dataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(pTxnID)
        dataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(pTxnType)
        ' An empty line ID is never set. Setting a non-empty one is guarded, so a qbErrNotInVer
        ' error returns False instead of prompting.
        If Len(pLineTxnID) > 0 Then
            On Error GoTo DataExtAddTxnSub_OptionalError
            dataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnLineID.SetValue(pLineTxnID)
            On Error GoTo 0
        End If

        dataExtAdd.DataExtValue.SetValue(pData)

        ' dontDie is True only when no mod fallback will follow, and it goes to qbDoRequest as the
        ' sixth argument.
        dontDie = False
        If Not pDoModIfFails Then
            dontDie = True
        End If
        If qbDoRequest("Data Ext Add", False, RequestMsgSetDE, ResponseMsgSetD, False, dontDie, Nothing, False, False, False, "", "", "", True, "", "") Then
            Return True
        Else
            ' When retB is 2 the method returns False at once and skips the fallback.
            If retB = MsgBoxResult.Cancel Then
                Exit Function
            Else
                If pDoModIfFails Then
                    ' pDONow and pClear True make the mod start from an empty RequestMsgSetC and
                    ' send immediately. The last argument, False, stops the mod from calling back
                    ' into this add.
                    If DataExtModTxnSub(pField, pData, pTxnID, pLineTxnID, pTxnType, pOwner, True, True, False) Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Exit Function 'return false if add fails
                End If
            End If
        End If

        Exit Function


' Reached only from the TxnLineID setter. After the prompt the function returns the False assigned
' at the top.
DataExtAddTxnSub_OptionalError:
        Dim [eNum] As Object
        Dim eDesc As Object
        [eNum] = Err.Number
        eDesc = Err.Description
        Msg = "Data Ext Mod Txn Sub err " & [eNum] & " " & eDesc
        fnDebug(Msg, 5, False, True, True)
        If [eNum] = qbErrNotInVer Then DataExtAddTxnSub = False : Exit Function
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function

    ''' <summary>
    ''' Modifies a custom field value, or deletes it when pData is empty. Mods accumulate in
    ''' RequestMsgSetC, so calls with pDONow False can queue several mods, and a later call with
    ''' pDONow True and pClear False sends them as one batch that stops at the first error. modResult is an
    ''' Integer, so assigning True stores -1, and the result is modResult &lt;&gt; 0.
    ''' </summary>
    Public Function DataExtModTxnSub(ByVal pField As String, ByVal pData As String, ByVal pTxnID As String, Optional ByVal pLineTxnID As String = "", Optional ByVal pTxnType As Interop.QBFC13.ENTxnType = 13, Optional ByVal pOwner As String = "0", Optional ByVal pDONow As Boolean = True, Optional ByVal pClear As Boolean = True, Optional ByVal pDoAddIfFails As Boolean = False) As Boolean
        On Error GoTo DataExtModTxnSub_OptionalError

        DataExtModTxnSub = False
        Dim modResult As Integer
        Dim xmlLen As Integer
        fnDebug("Data Ext Mod Txn Sub " & pField & "," & pData & "," & pTxnID & "," & pLineTxnID, 5, False, True, True)

        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")

        If pClear Then
            RequestMsgSetC.ClearRequests()
            RequestMsgSetC.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeStop
            ' Records the size of the empty request set for the growth check below.
            clearedXMLLen = Len(RequestMsgSetC.ToXMLString())
        End If

        ' The delete goes through RequestMsgSetD, so RequestMsgSetC does not grow, the send below
        ' is skipped, and this path ends with the delete result in modResult.
        If Len(pData) = 0 Then
            modResult = DataExtDelTxnSub(pField, pTxnID, pLineTxnID, pTxnType, pOwner)
        Else
            DataExtMod = RequestMsgSetC.AppendDataExtModRq
            DataExtMod.OwnerID.SetValue(pOwner)
            DataExtMod.DataExtName.SetValue(pField)

            DataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(pTxnID)
            DataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(pTxnType)
            QBSetVal(DataExtMod.ORListTxn.TxnDataExt.TxnLineID, pLineTxnID, False, False, False, "", False, False, "")
            DataExtMod.DataExtValue.SetValue(pData)
            modResult = True
        End If
        ' Example: a baseline of 200 characters that grows to 450 after one appended mod gives 450
        ' > 200, so the batch is sent when pDONow is True.
        xmlLen = Len(RequestMsgSetC.ToXMLString())

        If pDONow AndAlso xmlLen > clearedXMLLen Then
            modResult = 0

            If qbDoRequest("Data Ext Mod", False, RequestMsgSetC, ResponseMsgSetC, False, False, Nothing, False, False, False, "", "", "", True, "", "") Then
                modResult = True
            Else
                ' On failure, only StatusCode 3120 with pDoAddIfFails True tries the add. Any
                ' other code leaves modResult at 0, so the method returns False.
                If DoingQBOE AndAlso StatusCode = 1030 Then Exit Function
                If pDoAddIfFails Then
                    If StatusCode = 3120 Then
                        ' The add runs with its default pDoModIfFails False, so it cannot call
                        ' back into this method. If the add fails and retB is not 2, a
                        ' continue-or-stop warning is shown.
                        If DataExtAddTxnSub(pField, pData, pTxnID, pLineTxnID, pTxnType, pOwner) Then
                            modResult = True
                        Else
                            If retB = MsgBoxResult.Cancel Then
                                Exit Function
                            Else
                                Msg = "Failed to mod the data extend " & pField & " with " & pData & " rec#" & InCnt & vbCrLf & StatusCode & " " & StatusMessage
                                DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                            End If

                        End If
                    End If
                Else
                    modResult = 0
                End If
            End If
        Else
            ' Either nothing new was queued or sending was deferred with pDONow False. A queued
            ' mod counts as success, and a delete keeps its own result.
            If Len(pData) > 0 Then modResult = True
        End If
        DataExtModTxnSub = (modResult <> 0)
        Exit Function

DataExtModTxnSub_OptionalError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Data Ext Mod Txn err=" & Ern & " " & Erd
        ' With MyTesting set, the debugger stops and Resume retries the failing statement.
        ' Otherwise the user is prompted and the function returns False.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
    End Function

    ''' <summary>
    ''' Deletes one custom field value from a transaction or line. It always uses a freshly cleared
    ''' RequestMsgSetD set to stop on error, and returns whatever qbDoRequest reports.
    ''' </summary>
    Public Function DataExtDelTxnSub(ByVal pField As String, ByVal pTxnID As String, Optional ByVal pLineTxnID As String = "", Optional ByVal pTxnType As Interop.QBFC13.ENTxnDataExtType = 13, Optional ByVal pOwner As String = "0") As Boolean
        On Error GoTo DataExtDelTxnSub_OptionalError
        Dim thesubSlsTaxLine As Interop.QBFC13.IDataExtDel
        fnDebug("Data Ext Del Txn Sub " & pField & "," & pTxnID & "," & pLineTxnID, 5, False, True, True)

        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")
        RequestMsgSetD.ClearRequests()
        RequestMsgSetD.Attributes.OnError = Interop.QBFC13.ENRqOnError.roeStop

        thesubSlsTaxLine = RequestMsgSetD.AppendDataExtDelRq
        thesubSlsTaxLine.OwnerID.SetValue(pOwner)
        thesubSlsTaxLine.DataExtName.SetValue(pField)

        thesubSlsTaxLine.ORListTxn.TxnDataExt.TxnID.SetValue(pTxnID)
        thesubSlsTaxLine.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(pTxnType)
        If Len(pLineTxnID) > 0 Then thesubSlsTaxLine.ORListTxn.TxnDataExt.TxnLineID.SetValue(pLineTxnID)


        DataExtDelTxnSub = qbDoRequest("Data Ext Del", False, RequestMsgSetD, ResponseMsgSetD, False, True, Nothing, False, False, False, "", "", "", True, "", "")
        Exit Function


' Any runtime error prompts the user, and the function then returns False.
DataExtDelTxnSub_OptionalError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Data Ext del Txn err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
    End Function
    ''' <summary>
    ''' Modifies a single custom field in its own cleared RequestMsgSetDE batch and sends it at
    ''' once. Its add fallback runs after any failed mod, not only after StatusCode 3120 as in
    ''' DataExtModTxnSub. Empty pData returns False without deleting anything.
    ''' </summary>
    Public Function DataExtModTxnSubTI(ByVal pField As String, ByRef pData As String, ByRef pTxnID As String, Optional ByRef pLineTxnID As String = "", Optional ByRef pTxnType As Interop.QBFC13.ENTxnDataExtType = 13, Optional ByRef pOwner As String = "0", Optional ByRef pDoAddIfFails As Boolean = False) As Boolean
        Dim thesubSlsTaxLine As Interop.QBFC13.IDataExtMod
        If Len(pData) = 0 Then Exit Function
        QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")
        RequestMsgSetDE.ClearRequests()

        thesubSlsTaxLine = RequestMsgSetDE.AppendDataExtModRq
        thesubSlsTaxLine.OwnerID.SetValue(pOwner)
        thesubSlsTaxLine.DataExtName.SetValue(pField)

        thesubSlsTaxLine.ORListTxn.TxnDataExt.TxnID.SetValue(pTxnID)
        thesubSlsTaxLine.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(pTxnType)
        If Len(pLineTxnID) > 0 Then
            On Error GoTo DataExtModTxnSubTI_OptionalError
            QBSetVal(thesubSlsTaxLine.ORListTxn.TxnDataExt.TxnLineID, pLineTxnID, False, False, False, "", False, False, "")
            On Error GoTo 0
        End If
        thesubSlsTaxLine.DataExtValue.SetValue(pData)


        If qbDoRequest("Data Ext Mod", False, RequestMsgSetDE, ResponseMsgSetDE, False, False, Nothing, False, False, False, "", "", "", True, "", "") Then
            DataExtModTxnSubTI = True
        Else
            ' When retB is 2, the method returns False before any fallback. Without pDoAddIfFails,
            ' a failed mod also returns False.
            If retB = MsgBoxResult.Cancel Then
                Exit Function
            Else
                If pDoAddIfFails Then
                    ' The add clears RequestMsgSetDE again, but only after this method's mod has
                    ' been sent, so nothing pending is lost.
                    If DataExtAddTxnSub(pField, pData, pTxnID, pLineTxnID, pTxnType, pOwner) Then
                        DataExtModTxnSubTI = True
                    Else
                        If retB = MsgBoxResult.Cancel Then
                            Exit Function
                        Else
                            DataExtModTxnSubTI = False
                        End If

                    End If
                End If
            End If
        End If
DataExtModTxnSubTI_Done:
        Exit Function

DataExtModTxnSubTI_OptionalError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Data Ext Mod Txn Sub err " & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        ' A qbErrNotInVer error returns False without prompting. Resuming at the Done label clears
        ' the error state before the function exits.
        If Ern = qbErrNotInVer Then DataExtModTxnSubTI = False : Resume DataExtModTxnSubTI_Done
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume DataExtModTxnSubTI_Done
    End Function


End Module
