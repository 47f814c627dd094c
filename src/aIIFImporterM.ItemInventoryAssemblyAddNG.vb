Option Strict Off
Option Explicit On

Imports Interop.QBFC13

Partial Module aIIFImporterM


    ''' <summary>
    ''' Shared counter that goes up once per call after the name is split and down at GetOut, so it
    ''' tracks how deeply parent creation has recursed; it is also used as an index into the name
    ''' segments and passed to DoItemInventoryCommonIIF, and error paths reset it to 0 or -88.
    ''' </summary>
    Private g As Short
#Region "ItemInventoryAssembly"
    ''' <summary>
    ''' Adds one assembly item for a row and returns True once the add request was sent and not
    ''' abandoned; it calls itself to create a missing parent first, passing the parent path as
    ''' pName so that call builds its own parents before it.
    ''' </summary>
    Function ItemInventoryAssemblyAddSubIIFNG(ByRef pNdxAR() As Short, ByRef pFlds() As String, Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pAccntCogs As String = "", Optional ByRef pAccntAsset As String = "", Optional ByRef pMPN As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler
        'see qbcommon class item

        Dim OutputItemName As String
        Dim NameNFull() As String
        Dim InvItemType As String
        Dim tmpName As String
        Dim iDx As Integer
        Dim DelimPosition As Integer
        Dim LocalItemORIRType As ENORItemRet
        Dim InvItemORIRType As ENORItemRet
        Dim iCnt As Short
        Dim AccntName As String
        Dim FullName As String
        Dim InputItemName As String
        Dim ItemTypeStr As String
        Dim QBItemType As String
        Dim InvTypeErr As String

        Dim OutputItemParent As String
        Dim OutputItemDesc As String
        Dim NotesField As String

        ' Clears the cancel flag (2 means cancel) so a choice made on an earlier row does not stop
        ' this one.
        retB = 0
        pOutReason = "" 'use this for test TS?
        ModName = "Item InventoryAssembly Add Sub IIF"

        fnDebug("ItemInventoryAssembly AddSub Entered ", 5, False, True, True)

        ' The connection is opened on every call, including each recursive parent call.
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        OutputItemParent = ""
        OutputItemParent = pParent

        InputItemName = Trim(pName)
        OutputItemDesc = Trim(pDesc)
        ' An empty description falls back to the name with colons spaced out, e.g. "Kits:Desk"
        ' becomes "Kits - Desk".
        If Len(OutputItemDesc) = 0 Then
            OutputItemDesc = Replace(InputItemName, ":", " - ")
        End If

        ' Reads the row's name column; AccntName is never set before this point, so it takes the
        ' row's own name unless pName overrides the item being added, and it is later the key
        ' for finding an existing item.
        GetIfThere(OutputItemName, pNdxAR, pgmFName, pFlds, False, 0, False, True, True, True, True)
        If Len(AccntName) = 0 Then
            AccntName = Trim(OutputItemName)
        End If
        If Len(pName) > 0 Then
            OutputItemName = Trim(pName)
            AccntName = OutputItemName
        End If

        FullName = OutputItemName
        NameNFull = Split(FullName, ":", -1)
        iDx = UBound(NameNFull)
        ' An empty split result (UBound -1) is treated as a blank row and skipped after warning
        ' the user.
        If iDx < 0 Then
            Msg = "Blank row # " & InCnt
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            GoTo GetOut
        End If

        ' The last segment is the item's own name, e.g. "Kits:Office:Desk" gives iDx 2 and "Desk".
        tmpName = NameNFull(iDx)
        g = g + 1
        If iDx > 0 Then
            DelimPosition = Len(FullName)
            ' Scans backwards for the last colon; for "Kits:Office:Desk" it stops at position 12
            ' and the parent becomes the first 11 characters, "Kits:Office".
            While DelimPosition >= 1
                If Mid(FullName, DelimPosition, 1) = ":" Then Exit While
                DelimPosition = DelimPosition - 1
            End While
            OutputItemParent = Left(FullName, DelimPosition - 1)

            ' Add the Parent
            ' Create  Add Request Parents

            If FormMain.chkAddParents.Checked = True Then

                ' Only when the parent is not already in QuickBooks is it added by recursion; if
                ' that add fails this row is abandoned and the function returns False.
                If Not ItemQuerySub(OutputItemParent, "", "", "", "", "", "", "", Nothing, Nothing, Nothing, -1, Nothing, Nothing, True, "") Then
                    If Not ItemInventoryAssemblyAddSubIIFNG(pNdxAR, pFlds, OutputItemParent, , pDesc, pPrice, pAccnt, pAccntCogs, pAccntAsset, pMPN) Then
                        GoTo GetOut '********************

                    End If
                    ' Add it
                    OutputItemName = Trim(NameNFull(g - 1)) 'Get the first value in the name
                End If
            End If

        ElseIf iDx = 0 Then
            ' Add it
            OutputItemParent = "" 'No sublevel item in this row
            OutputItemName = Trim(NameNFull(iDx))
            ' Add the item at the highest level
            ' Create Item Add Request
        End If

        ' Whatever either branch chose, the request always uses the leaf name, and the hierarchy
        ' is carried only by ParentRef.
        OutputItemName = tmpName

' Target used only by the testing branch of the error handler to rebuild the request.
Add2:
        On Error GoTo ErrorHandler

        ' Clearing first makes this add the only request in the set, so ResponseList index 0 is
        ' its response.
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue
        ItemInventoryAssemblyAdd = RequestMsgSetI.AppendItemInventoryAssemblyAddRq()
        ItemInventoryAssemblyAdd.Name.SetValue(OutputItemName)
        QBSetVal(ItemInventoryAssemblyAdd.ParentRef.FullName, OutputItemParent, False, False, False, "", False, False, "")
        QBSetVal(ItemInventoryAssemblyAdd.ManufacturerPartNumber, pMPN, False, False, False, "", False, False, "")

        ' If the shared inventory fields cannot be filled, no request is sent and the function
        ' returns False.
        If Not DoItemInventoryCommonIIF(ItemInventoryAssemblyAdd, sNdxAR, g, pOutReason) Then
        Else


            ' AD DONE!!! VB6 code here is on the InvAss class as subs
            ' -----------------------------

            GetIfThere(FullName, pNdxAR, pgmfTAXABLE, pFlds, True, 0, False, True, True, True, True)
            ' GetIfThere reused FullName to receive the taxable flag; only "Y" or "N" set a tax
            ' code, and any other value leaves it unset.
            If FullName = "Y" Then
                ItemInventoryAssemblyAdd.SalesTaxCodeRef.FullName.SetValue(DefaultTaxableSalesTaxCode)

            ElseIf FullName = "N" Then
                ItemInventoryAssemblyAdd.SalesTaxCodeRef.FullName.SetValue(DefaultNonTaxableSalesTaxCode)
            End If

            ' -----------------------------
            ' End Do ItemInvAssAdds
2:
            ' Do the Request
            ResponseMsgSetI = QBSessionManager.DoRequests(RequestMsgSetI)

            '  Response is a RESULT of the request.  Typically, it used to
            '      ' validate the success of the request.
            Response = ResponseMsgSetI.ResponseList.GetAt(0)

            ' Cleared so a failed add does not leave the previous row's item and type behind.
            ItemObj = Nothing
            ItemType = ""

            Msg = ("Item InventoryAssembly Add - Status: Code = " _
                & Response.StatusCode & ", Message = " & Response.StatusMessage _
                & ", Severity = " & Response.StatusSeverity _
                 & vbCrLf & "Rec#" & InCnt)

            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            ' Status codes 0 and 530 are both counted as a successful add.
            If Response.StatusCode = 0 Or Response.StatusCode = 530 Then
                ' Slot 4 of the counts array tallies assembly items added.
                TheCountsAR(4) = TheCountsAR(4) + 1
                ItemInventoryAssemblyAddSubIIFNG = True
                ItemObj = Response.Detail
                ItemType = ENORItemRet.oriItemInventoryAssemblyRet
                ' The new item is kept in both the general and the assembly collections for later
                ' lookups.
                ItemCollection.Add(ItemObj)
                ItemInventoryAssemblyCollection.Add(ItemObj)
            Else
                ' Process a negative response as you desire!
                fnDebug(Msg, 5, False, True, True)
                ' Both XML documents are logged to show exactly what was sent and rejected.
                fnDebug("ResponseXML " & ResponseMsgSetI.ToXMLString(), 5, False, True, True)
                fnDebug("RequestXML " & RequestMsgSetI.ToXMLString(), 5, False, True, True)
                ' retB now holds the status code rather than a user choice.
                retB = Response.StatusCode
                ' 02/15/2016 -It seems last versions don't throw error 3100 error but 3200 with description "The object 'YourQBId' is in use."
                If InStr(UCase(Msg), "ALREADY IN USE") > 0 Then

                    ' Replacement is attempted only when the message says the name is in use and
                    ' the code is 3100; other codes matching that text get no prompt here.
                    If Response.StatusCode = 3100 Then

                        ' The existing item is looked up first in the in-memory list and then by
                        ' querying QuickBooks; if both fail, the row is marked cancelled.
                        If FormMain.chkAddAndReplaceLists.Checked Then ' If the Item Already Exists and we do not check to replace them then skip

                            ' ack this is a mess
                            ' the real behavior is that
                            ' if we entered the 'transaction wrapper' (an iif 'TRNS') we will
                            ' probably not have been through the iif to sdk preliminary gather all bills routine
                            ' and so, getitemfromXXX will fail to find ORIR so when it fail to fid the Named contained in iif
                            ' if we entered here direct (a item only iif) then the gather will should several times
                            ' improvement is for item sub to be called here to 'QI' the item .
                            ' complicated by the different routines callable to get name plus direction.
                            If Not GetItemFromAR(AccntName, ItemObj, ThisItemNdx, False, True, True, "") Then
                                fnDebug(ModName & " Item Not found " & AccntName, 5, False, True, True)
                                If retB = MsgBoxResult.Cancel Then GoTo GetOut
                                If Not ItemQuerySub(AccntName, "", "", "", "", "", "", "", Nothing, Nothing, ItemObj, LocalItemORIRType, Nothing, Nothing, True, "") Then
                                    Msg = "Get Item failed after Get Item From AR failed " & AccntName
                                    DoErrorsNoReturn(Msg, ("CRITICAL" & vbTab & Msg), "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                                    retB = MsgBoxResult.Cancel 'cancel
                                    GoTo GetOut
                                End If
                            Else
                                LocalItemORIRType = -1 ' not used
                                ' The cached index gives the stored ORIR type; -1 means unknown
                                ' and skips the type string.
                                If ThisItemNdx > -1 Then LocalItemORIRType = ItemXTypeOrirAR(ThisItemNdx)
                            End If

                            ItemTypeStr = ""
                            If LocalItemORIRType > -1 Then
                                ItemTypeStr = GetItemTypeFromOrIr(LocalItemORIRType, "")
                            End If

                            ' EditSequence and ListID from the found item are required by the
                            ' modify request at 222.
                            EditSequence = ItemObj.EditSequence.GetValue
                            FullName = ItemObj.FullName.GetValue
                            NotesField = Mid(ItemObj.Type.GetAsString, 4)
                            NotesField = Mid(NotesField, Len(NotesField) - 3)
                            ' The item type column of the file row is mapped to an ORIR type so it
                            ' can be compared with the existing item's type.
                            GetIfThere(InvItemType, sNdxAR, fINVITEMTYPE, Flds, True, 0, False, True, True, True, True)
                            InvItemORIRType = GetORIRfromInvType(InvItemType, InvTypeErr)
                            ' Drops the first four and last three characters of the type string
                            ' for a readable name in the message; an empty result falls back to
                            ' the whole string.
                            QBItemType = Mid(ItemTypeStr, 5)
                            If Len(QBItemType) > 0 Then
                                QBItemType = Left(QBItemType, Len(QBItemType) - 3)
                            Else
                                QBItemType = ItemTypeStr
                            End If
                            ' An item of a different type is never modified; the user may continue
                            ' or cancel.
                            If InvItemORIRType <> LocalItemORIRType Then
                                Msg = "Different Item types. File=(" + InvItemType + "), QuickBooks=(" & QBItemType & ") Cannot modify item"
                                DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)

                                If retB = MsgBoxResult.Cancel Then frmMain.lblMsg.Text = "Operation canceled (IIASI1344)"
                                GoTo GetOut
                            End If
                            ListID = ItemObj.ListID.GetValue
                            ' Replaces the existing item in place using its ListID and
                            ' EditSequence.
                            If ItemInventoryAssemblyModSubIIF(pNdxAR, pFlds, ListID, EditSequence, "", False, "") Then ItemInventoryAssemblyAddSubIIFNG = True

                        Else
                            ' With replacement turned off, the duplicate is reported and the row
                            ' is skipped.
                            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        End If
                    End If

                Else
                    ' iCnt starts at 0 for each call, so up to three attempts add the missing list
                    ' entries named in the status message and resend the same request through
                    ' label 2; the fourth failure falls through to the prompt.
                    iCnt = iCnt + 1
                    If iCnt < 4 Then
                        If AddListsFunctions(ItemInventoryAssemblyAdd, StatusMessage, StatusCode, "", "") Then
                            GoTo 2
                        End If
                    End If

                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then
                        frmMain.lblMsg.Text = "Canceled (IIASI01370)"
                        ' Cancelling resets the depth counter so the next row starts from zero.
                        g = 0
                        GoTo GetOut
                    End If
                End If

            End If
            ' Every path that sent the request and did not jump to GetOut ends here, so True is
            ' returned even after a failed modify or an error the user chose to continue past.
            ItemInventoryAssemblyAddSubIIFNG = True
        End If


GetOut:
        ' Pairs with the increment at 76 on every normal exit.
        g = g - 1
        fnDebug("ItemInventoryAssembly AddSub Exit " & ItemInventoryAssemblyAddSubIIFNG & " " & pOutReason, 5, False, True, True)
        Exit Function


ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Inventorory Add Sub IIF Err=" & Ern & " " & Erd
        ' In testing, Stop breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
            Resume Add2
        End If
        fnDebug("Item InventoryAssembly AddSub ErrX " & Ern & " " & Erd, 5, False, True, True)

        ' This COM error is ignored and execution carries on at the next statement.
        If Ern = &H8004030B Then Resume Next
        g = 0

        If Ern = &H80040400 Then 'leave error message in debug log
            Msg = "Unable to import InventoryAssembly item due to missing information - ie account, Rec#" & InCnt & vbCrLf & Msg
            fnDebug(Msg, 5, False, True, True)
            If Not ResponseMsgSetI Is Nothing Then
                fnDebug(ResponseMsgSetI.ToXMLString(), 5, False, True, True)
            Else
                fnDebug("responseMsgSetI is nothing", 5, False, True, True)
            End If
            DoErrorsNoReturnCancel(Msg, ("ERROR" & vbTab & InCnt & vbTab & vbTab & Msg), "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            If retB = MsgBoxResult.Cancel Then
                frmMain.lblMsg.Text = "Cancelled (IIASI001198) " & Msg
            End If
            ' After GetOut decrements it, the counter ends at -89, marking that a row failed for
            ' missing information.
            g = -88
            GoTo GetOut
        End If

        ' Any other error is reported and the function ends here without passing GetOut, so g
        ' stays 0, no exit line is logged and the return value stays as it was (False unless set
        ' earlier).
        Msg = "Could not process InventoryAssembly type record " & InCnt & vbCrLf & Msg
        DoErrorsNoReturn(Msg, ("ERROR" & vbTab & InCnt & vbTab & vbTab & Msg), "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function
#End Region
End Module
