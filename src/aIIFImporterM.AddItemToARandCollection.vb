Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Interop.QBFC13

Partial Module aIIFImporterM

    ''' <summary>
    ''' Stores one item in the ItemX working arrays and returns True once it is recorded. The item
    ''' object comes from pObjRet when that is given, otherwise from pOrObj. It returns False when
    ''' AddItemToAR fails or the item's type string cannot be mapped, and pOutReason then holds the
    ''' reason.
    ''' </summary>
    Public Function AddItemToARandCollection(ByRef pItem As String, ByRef pOrObj As IORItemRet, ByRef pItemTypeOrir As ENORItemRet, Optional ByRef pObjRet As Object = Nothing,
                                          Optional ByRef pNdx As Integer = -9999, Optional ByRef pOutReason As String = "") As Boolean
        Dim myNdx As Integer = ItemXndx
        'if item is built on an error, program crashes here
        On Error GoTo EH
        Dim fct As String = "Add Item To AR and Collection Entry " & pItem & " ndx=" & qbCommon.ItemXndx & "/" & pNdx
        Dim retval As Boolean
        Dim ItemGroupType As ENORItemRet
        Dim ItemRet As Object
        Dim ItemListID As String
        Dim ItemEditSequence As String
        Dim ix As Integer
        Dim sdo As Object
        fnDebug(fct, 5, False, True, True)
        myNdx = ItemXndx
        '2000 assume 1000 groups
        'before processing an item, check we have the room for the entries that will be created for the item
        '30 because that is the minimum number of entries for a bare item. If there is locationqty, more entries will probably be created therefore this test 
        'will be done again when we process the locationqty
        If pNdx > -1 Then myNdx = pNdx
        With frmMain
            If pOrObj IsNot Nothing AndAlso pObjRet Is Nothing Then
                ItemRet = GetItemRetObjFromOrItemRet(pOrObj, ENORItemRet.orirItemServiceRet)
            Else
                ItemRet = pObjRet
            End If
            ItemListID = ListID
            ItemEditSequence = EditSequence
            ' Worked example: for slot 100, CheckItemXBounds is asked for room up to entry 130
            ' before anything is written.
            ix = myNdx + 30
            CheckItemXBounds(False, 2000, 1000, ix)
            ItemObj = ItemRet

            WhereAT = "After Items"
            'some day this may be a problem, need to fully qualify item name, true of all lists
            sAR = Split(pItem, ":")
            sarCnt = UBound(sAR)
            Dim tName As String = pItem
            If sarCnt > -1 Then
                tName = sAR(sarCnt)
            End If
            ItemXNameAR(myNdx) = tName
            ItemXFNAR(myNdx) = pItem
            If ItemRet IsNot Nothing Then
                tName = GetItemTypeStringFromOrir(pItemTypeOrir, Nothing)
                ItemXTypeStrAR(myNdx) = tName
                ' This runs only when the caller gave no slot. For slot 100, ThisItemNdx becomes
                ' 100 and myNdx stays at 100.
                If pNdx < 0 Then
                    ThisItemNdx = myNdx
                End If
                If InCntWorkingOn >= 118 Then
                    ix = ix
                End If
                tName = ""
                tName = ItemRet.Type.GetAsString
                If tName <> "" Then
                    If tName.EndsWith("List") Then
                        ix = ix
                        If MyTesting Then
                            Stop
                            Return False
                        End If
                    End If
                End If
                ' AddItemToAR does the main store. On failure the method jumps to XIT with retval
                ' still False, and pOutReason keeps whatever AddItemToAR wrote into it.
                If Not AddItemToAR(pItem, pOrObj, ItemRet, pItemTypeOrir, False, pNdx, pOutReason) Then
                    ix = ix
                    GoTo XIT
                End If
                ix = ThisItemNdx
                ix = qbCommon.ItemXndx
                WhereAT = "After Items 222"
                tName = ItemRet.Type.GetAsString
                'now you get item by TypeStr 
                If tName <> "" Then
                    If tName.EndsWith("List") = True Then ix = ix
                End If
                '########################################################################################################
                Dim sOut As String
                ' The session manager rebuilds a request set from the current request XML.
                ' GetItemOrirFromString2 then maps the type name to an ENORItemRet value, and a
                ' negative value means the name was not mapped.
                Dim msr As IMsgSetRequest = qbCommon.QBSessionManager.ToMsgSetRequest(qbCommon.RequestMsgSet.ToXMLString)
                ix = ix
                ItemGroupType = qbCommon.GetItemOrirFromString2(tName, msr, sdo, "M")
                WhereAT = "After Items 222111"
                If ItemGroupType < 0 Then
                    Msg = "Process it - bad Orir Type=" & tName
                    ' Whatever the operator answers, the label text is copied to pOutReason and
                    ' the method returns False. Cancel also replaces that text first.
                    DoErrorsNoReturnStd(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                    If retB = vbCancel Then
                        .lblMsg.Text = "Operation canceled (AITC 120)"
                    End If
                    pOutReason = .lblMsg.Text
                    GoTo XIT
                End If
                WhereAT = "After Items 222112"
                If ItemGroupType <= -1 Then
                    If MyTesting = True Then Stop
                End If
                '########################################################################################################
                sOut = Mid(ItemXTypeStrAR(myNdx), 5, 1)
                Select Case sOut
                    Case Is = "I", "A", "N", "S"
                        'esoteric but works on the higher level stuff
                        With ItemRet
                            QBGetValFN(.PrefVendorRef, ItemXPrefVendorAR(myNdx), False, False)
                            If sOut <> "S" Then
                                QBGetVal(.ManufacturerPartNumber, ItemXMPNAR(myNdx), False, False, False, False)
                            End If
                        End With
                End Select
                WhereAT = "After Items 222113"
                ' The description comes from the shared Desc value, not from ItemRet.
                ItemXDescAR(myNdx) = Desc
                WhereAT = "After Items 222114"
            End If
            ' When pNdx was given, ThisItemNdx is not set in this method, so this test uses
            ' whatever value it already had.
            If ThisItemNdx > -1 Then
                WhereAT = "after items 222555"
                If ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemGroupRet Then
                    WhereAT = "after items 222556"
                    bIsItemGroup = True
                End If
                WhereAT = "after items 222557"
            End If

            retval = True
        End With
' The success path and both failure paths meet here, so every call logs its result together with
' the current ItemXndx.
XIT:
        fnDebug("Add Item To Ar AndAlso Collection " & retval & " " & pOutReason & " item x ndx=" & qbCommon.ItemXndx, 5, False, True, True)
        Return retval
' Error 438 (the object does not support the property or method) and -2147220725 resume at the
' next statement, so a property missing on one item type does not stop the store. Any other error
' is shown to the operator, and the function then ends with its default result of False.
EH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Item To AR and Collection err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting = True Then
            If Ern = 438 Or Ern = -2147220725 Then Resume Next
            Stop
            If Ern = 438 Or Ern = -2147220725 Then Resume Next
            Resume
        End If
        If Ern = 438 Or Ern = -2147220725 Then Resume Next
        DoErrorsNoReturnStd(Msg, "ERROR", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
    End Function

End Module
