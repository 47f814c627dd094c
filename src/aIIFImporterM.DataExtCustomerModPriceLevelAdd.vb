Option Strict Off
Option Explicit On
Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility
Partial Module aIIFImporterM

    ''' <summary>
    ''' Walks the custom-field slots of the current IIF record and, for customer, vendor, item and
    ''' employee lists, posts each mapped and enabled field as a data-extension value on
    ''' pListOrTxnID through DataExtAddListSub. Returns True only after the loop completes, so a
    ''' file with no custom fields (cfNdx 0) returns False.
    ''' </summary>
    Public Function DoCommonDataExtIIF(ByRef pNdxAR() As Int16, ByRef pType As Interop.QBFC13.ENListDataExtType, ByRef pListOrTxnID As String, _
                                                          ByRef pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean

        '-- pCust call after the customer is added

        '== Currently, vendor, customer, item, inv, charge, sales receipt, sales order, and purchase order , and employee

        retB = 0

        ' Error 1030 is skipped; any other error is logged with the request XML, reported to the
        ' operator, and leaves through CommonDataExtExit.
        On Error GoTo DoCommonCustomerExt_err


        Dim B As Boolean
        Dim cfcnt As Int16
        Dim InUse As Boolean
        Dim myDataType As String
        Dim ndx As Int16
        Dim TmpStr As String
        Dim UserTry As String
        Dim x As Int16
        Dim y As Int16
        Dim z As Int16

        Dim Ch As String


        DoCommonDataExtIIF = False 'init return

        If cfNdx = 0 Then 'no custom fields
            '=== Skip because NOP
        Else

            ' B marks the list types that can receive values; for transaction types B stays False,
            ' so the loop below still walks the fields but posts nothing.
            B = False
            myDataType = ""

            If pType = ENListDataExtType.ldxCustomer Then
                myDataType = "CUSTOMER" : B = True
            ElseIf pType = ENListDataExtType.ldxVendor Then
                myDataType = "VENDOR" : B = True
            ElseIf pType = ENListDataExtType.ldxItem Then
                myDataType = "ITEM" : B = True
            ElseIf pType = ENListDataExtType.ldxEmployee Then
                myDataType = "EMPLOYEE" : B = True
            ElseIf pType = ENListDataExtType.ldxInvoice Then
                myDataType = "INVOICE"
            ElseIf pType = ENListDataExtType.ldxVendor Then
                myDataType = "CHARGE"
            ElseIf pType = ENListDataExtType.ldxSalesReceipt Then
                myDataType = "SALESRECEIPT"
            ElseIf pType = ENListDataExtType.ldxSalesOrder Then
                myDataType = "SALESORDER"
            ElseIf pType = ENListDataExtType.ldxEstimate Then
                myDataType = "ESTIMATE"
            ElseIf pType = ENListDataExtType.ldxPurchaseOrder Then
                myDataType = "PURCHASEORDER"
            Else
                ' An unrecognised type is reported, retB is set to 2 and the function returns
                ' False before any array is touched.
                Msg = "Do Common Data Ext - invalid type " & pType
                Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                retB = MsgBoxResult.Cancel ' I am assuming this can never happpen
                Exit Function
            End If

            ' ndx is the zero-based slot paired with z and is advanced for every slot, mapped or
            ' not, so slot ndx always matches column pgmFCustFld1 + ndx; for example z =
            ' pgmFCustFld1 + 3 gives ndx 3.
            cfcnt = 0
            UserTry = ""
            ndx = 0

            For z = pgmFCustFld1 To pgmFCustFld15

                ' A column map with fewer entries than custom slots stops early and the remaining
                ' slots are ignored.
                If z > UBound(pNdxAR) Then Exit For

                ' A map index of -1 means the column is absent from the file's header, so the slot
                ' is skipped.
                If pNdxAR(z) > -1 Then
                    Call GetIfThere(Ch, pNdxAR, z, pFlds, False, 0, CommonM.B)

                    ' Grows the four parallel arrays by one so CustFldDataAR(ndx) stays in range;
                    ' with UBound 2 and ndx 2 they become 0 to 3.
                    If ndx >= UBound(CustFldNamesAR) Then
                        ReDim Preserve CustFldNamesAR(ndx + 1)
                        ReDim Preserve CustFldDataAR(ndx + 1)
                        ReDim Preserve CustFldUserAR(ndx + 1)
                        ReDim Preserve CustFldInUseAR(ndx + 1)
                    End If

                    CustFldDataAR(ndx) = Ch
                    If Ch <> "" Then
                        cfcnt = cfcnt
                    End If

                    ' Items read their own name and in-use tables, and their user string is forced
                    ' to "I" so they always match below; the other types share the Other tables
                    ' and a per-field letter string.
                    If pType = ENListDataExtType.ldxItem Then
                        UserTry = "I"
                        InUse = IIpgmFCustFldXXInUseItemsAR(ndx)
                        TmpStr = IIpgmFCustFldXXNamesItemsAR(ndx)
                    Else
                        UserTry = UCase(IIFCustomFldUserOtherAR(ndx))
                        InUse = IIpgmFCustFldXXInUseOtherAR(ndx)
                        TmpStr = IIpgmFCustFldXXNamesOtherAR(ndx)
                    End If


                    ' The first letter of the type name must appear in the user string: "CV" posts
                    ' a field for CUSTOMER and VENDOR but not EMPLOYEE, and UCase makes "cv"
                    ' behave the same.
                    x = InStr(UserTry, Left(myDataType, 1))

                    ' Posting requires a list type, a matching letter, the in-use flag and a
                    ' non-empty field name; an empty Ch is still sent.
                    If B = True Then
                        If x > 0 Then
                            If InUse Then 'field is set for use
                                If Len(TmpStr) > 0 Then
                                    Call DataExtAddListSub(TmpStr, Ch, pListOrTxnID, pType, "0", False)
                                End If
                            End If
                        End If
                    End If
                End If
                ndx += 1
            Next z
            DoCommonDataExtIIF = True 'OK
        End If

CommonDataExtExit:

        ' ndx here is the number of slots walked before the loop ended.
        fnDebug("Do Common Data Ext IIF exit " & DoCommonDataExtIIF & " " & pOutReason & " CFI=" & ndx)

        Exit Function

DoCommonCustomerExt_err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Common Data Ext IIF err=" & Ern & " " & Erd
        ' In testing mode execution stops in the debugger and then retries the failing statement.
        If (MyTesting = True) Then Stop : Resume
        If Ern = 1030 Then Resume Next

        fnDebug(Msg)

        fnDebug(RequestMsgSetC.ToXMLString)

        Call DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & InCnt & vbTab & mName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        If (MyTesting = True) Then Stop : Resume
        ' Leaves through the common exit so the exit line is still logged after the operator
        ' answers.
        Resume CommonDataExtExit


    End Function



    ''' <summary>
    ''' Modifies an existing customer: builds CustomerMod from a copy of the saved record, sends it,
    ''' and resends while QuickBooks reports the record modified by another user. Returns True on
    ''' status 1 or lower or 530; other failures set retB to 6 and are reported.
    ''' </summary>
    Public Function CustomerModSubIIF(ByRef pNdxAR() As Int16, ByRef pListID As String, ByRef pEditSequence As String, _
                               Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo CustomerModSubIIF_err
        Dim B As Boolean
        Dim TxnID As String
        Dim Name As String
        Dim ndx As Integer
        Dim retry As Integer
        ' With 10 retries and a 5000 ms wait, at most ten sleeps, about 50 seconds, pass before
        ' the lock is treated as an error.
        Dim retryMax As Integer = 10
        Dim responseList As ICustomerRetList
        Dim workingFld As String
        Dim waitUnlock As Integer = 5000 'm.s. to sleep on 3170 error

        retB = 0

        pOutReason = ""

        Dim TmpStr As String

        TmpStr = "Customer Mod Sub IIF Entered " & pListID & ", name=" & pName & ", Parent=" & pParent
        fnDebug(TmpStr)


        QBOpen("")
        ' Works on a copy of SaveFlds, so filling the request does not change the saved record.
        Flds = VB6.CopyArray(SaveFlds)

        retry = 0
        CustomerModSubIIF = False 'init return val
        GetIfThere(Name, pNdxAR, pgmFName, Flds)
        ' Removes spaces around the hierarchy colon: "Acme : Site 1" becomes "Acme:Site 1".
        Name = Replace(Replace(Name, " :", ":"), ": ", ":")

        If Len(TxnID) = 0 Then TxnID = Trim(Name)
        If Len(pName) > 0 Then Name = pName

        ' Only one request is queued, so response 0 below is always the customer modify; roeStop
        ' halts at the first failing request.
        RequestMsgSetC.ClearRequests()
        RequestMsgSetC.Attributes.OnError = ENRqOnError.roeStop

        CustomerMod = RequestMsgSetC.AppendCustomerModRq()
        CustomerMod.ListID.SetValue(pListID)
        CustomerMod.EditSequence.SetValue(pEditSequence)
        ' A False result aborts only on cancel (retB 2); other failures still send the request.
        B = DoCustomerAddModCommonIIF(CustomerMod, pNdxAR, pName, pParent, Flds, pOutReason)
        If B = False Then
            If retB = MsgBoxResult.Cancel Then 'cancel
                GoTo L24
            End If
        End If

        ' The same request, with the same EditSequence, is resent on each pass.
        Do
            ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)

            Response = ResponseMsgSetC.ResponseList.GetAt(0)

            Msg = "Status: Code = " & Response.StatusCode & _
                   ", Message = " & Response.StatusMessage & _
                   ", Severity = " & Response.StatusSeverity & vbCrLf
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage

            ' Status 1 or lower, or warning 530, counts as success and skips the error report.
            If Response.StatusCode <= 1 OrElse StatusCode = 530 Then

                GoTo L12

            End If

            '== WARNING 530 Name not found


            '=== status <> 0

            fnDebug(Msg)

            ' Any code other than 3170 with that message, or more than retryMax failures, drops to
            ' the error report below.
            retry += 1
            If retry <= retryMax Then
                If StatusCode = 3170 Then
                    If StatusMessage.Contains("modified by another user") Then 'it is multi-user locking issue

                        ' waitUnlock / 1000 shows 5 for 5000 ms.
                        TmpStr = "Sleeping (" & (waitUnlock / 1000) & ") secons waiting for " & AccntAP & " customer (" & pName & ") unlock. Retry " & retry & " of " & retryMax

                        fnDebug("Customer Mod Sub IIF " & TmpStr & " Err=" & StatusCode & " " & StatusMessage)
                        ' Refreshing forces the label to repaint before Sleep blocks the thread.
                        FormMain.lblMsg.Text = TmpStr
                        FormMain.lblMsg.Refresh()

                        Call Sleep(waitUnlock) '5 sec

                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop

        fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString())

        fnDebug("RequestXML " & RequestMsgSetC.ToXMLString())

        '=== status > 0 here

        retB = MsgBoxResult.Yes 'mod data error

        ' The name shown comes from the record's own field via the map, not from pName.
        Msg = "Customer " & Flds(pNdxAR(pgmFName)) & " rec=" & InCnt & vbCrLf & Msg
        Call DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Flds(pNdxAR(pgmFName)) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, False)
        ' DoErrorsNoReturnCancel signals a cancel by setting retB to 2.
        If retB = MsgBoxResult.Cancel Then 'cancel
            frmMain.lblMsg.Text = "Canceled (CMSI03515)"
        End If
        GoTo L24

L12:
        CustomerModSubIIF = True

L24:

        fnDebug("Customer Mod Sub IIF exit " & CustomerModSubIIF & " " & pOutReason)

        Exit Function

CustomerModSubIIF_err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Mod Sub IIF err=" & Ern & " " & Erd
        fnDebug(Msg)
        ' These two error numbers resume at the next statement; any other error shows a box and
        ' calls CloseEnd.
        If Ern = -2147220725 Or Ern = 1030 Then Resume Next 'file not open
        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
        If MyTesting = True Then Stop : Resume
        Call CloseEnd()

    End Function
    ''' <summary>
    ''' Starts a new price level: clears RequestMsgSetI, appends a PriceLevelAddRq and names it from
    ''' the record's name field. Nothing is sent here; PriceLevelAdd is held in module state so
    ''' PriceLevelLineAddSubIIF can append per-item prices or a fixed percentage to it.
    ''' </summary>
    Public Function PriceLevelAddSubIIF(ByRef pNdxAR As Object) As Boolean

        '-- Pricing Level IIF

        Dim B As Boolean
        Dim frm As frmMain = frmMain

        '=== client and reqdqbversion are active

        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = ENRqOnError.roeStop

        PriceLevelAddSubIIF = False

        On Error GoTo PriceLevelAdd_err
        PriceLevelAdd = RequestMsgSetI.AppendPriceLevelAddRq()

        QBSetValNdx(PriceLevelAdd.Name, pgmFName)


        PriceLevelAddSubIIF = True


PriceLevelAdd_bye:

        frm = Nothing

        Exit Function

PriceLevelAdd_err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Price Level Add Sub IIF err=" & Ern & " " & Erd

        fnDebug(Msg)
        If Ern = -2147220725 Then Resume Next
        Call DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)

        GoTo PriceLevelAdd_bye

    End Function

    ''' <summary>
    ''' Adds one record to the price level being built. When Doing is not "L" a new level is started
    ''' first, and Doing then stays "L" so later records append to the same PriceLevelAdd. A record
    ''' with an item becomes a per-item price; one without an item sets the level's fixed
    ''' percentage.
    ''' </summary>
    Public Function PriceLevelLineAddSubIIF(ByRef pNdxAR As Object) As Boolean

        '-- Pricing Level Line IIF

        Dim B As Boolean

        Dim frm As frmMain
        Dim TmpVal As Double
        Dim TmpStr As String
        Dim ItemListID As String

        On Error GoTo PriceLevelLineAdd_err

        '===  multi line ========================================

        '====doing multiple lines and this is the first line, therefore a new session may be required
        If Doing <> "L" Then
            ' Ensures PriceLevelAdd refers to a request in the current set before any line is
            ' appended to it.
            Call PriceLevelAddSubIIF(pNdxAR)

        End If
        Doing = "L"

        fnDebug("Price Level Line Add Sub IIF entered ")

        ModName = "Price Level Line Add Sub IIF"
        frm = frmMain
        '=== doing a line and the heading has been written

        Call GetIfThere(Item, pNdxAR, pgmFInvItem, Flds)
        ' The price or percentage comes from the fValue column as text.
        Call GetIfThere(TmpStr, pNdxAR, fValue, Flds)
        TmpVal = FixVal(TmpStr)

        '=== we have an item to apply price leval to, not a px level item line
        If Len(Item) > 0 Then
            'write it now

            If Len(TmpStr) > 0 Then

                ' Every item record appends a new entry, so the same item listed twice gives two
                ' entries.
                PriceLevelPerItem = PriceLevelAdd.ORPriceLevel.PriceLevelPerItemList.Append

                QBSetVal(PriceLevelPerItem.ItemRef.FullName, Item)

                ' A trailing percent sign selects a percentage: "15%" sends CustomPricePercent
                ' "15", while "12.50" sends CustomPrice "12.50".
                If Right(TmpStr, 1) = "%" Then
                    TmpStr = Replace(TmpStr, "%", "")
                    QBSetVal(PriceLevelPerItem.ORPriceLevelPrice.ORCustomPrice.ORORCustomPrice.CustomPricePercent, TmpStr)
                Else
                    QBSetVal(PriceLevelPerItem.ORPriceLevelPrice.ORCustomPrice.ORORCustomPrice.CustomPrice, TmpStr)
                End If

            End If


        Else
            '=== price level header (no item), we stored the percentage on the heading
            '=== added fixed heading in same location as percentage
            '== its already been written before getting here

            '=== customer level percentage
            QBSetVal(PriceLevelAdd.ORPriceLevel.PriceLevelFixedPercentage, TmpStr)

        End If

L12:
        Exit Function


PriceLevelLineAdd_err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Price Level Add Sub IIF err=" & Ern & " " & Erd

        fnDebug(Msg)
        ' That error number resumes; otherwise error trapping is turned off, the message is shown
        ' and the operator is asked before leaving through L12.
        If Ern = -2147220725 Then Resume Next
        On Error GoTo 0
        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
        If MyTesting = True Then Stop : Resume
        Call DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume L12

    End Function

    ''' <summary>
    ''' Looks up the price level named in the record with PriceLevelQuerySub. When it is missing,
    ''' the operator is warned and a new add is started; when found, lines are modified using the
    ''' ListID and EditSequence the query leaves in module state.
    ''' </summary>
    Public Sub PriceLevelAppendSubIIF(ByRef pNdxAR() As Int16)

        '== this is intended as a test sub that is executed once every time an append occured.

        Dim B As Boolean
        Dim frm As frmMain

        Dim freq As String
        Dim InExcl As String = ""
        Dim TxnID As String
        Dim MError As String


        fnDebug("Price Level Add SubIIF entered ")
        frm = frmMain

        Call GetIfThere(TxnID, pNdxAR, pgmFName, Flds)

        B = qbCommon.PriceLevelQuerySub(TxnID, "", InExcl)

        ' A missing level is treated like a first line: the warning is logged and a fresh add
        ' request is begun.
        If B = False Then
            '=== need to add this price level
            Msg = "Appened Price Level name not found, Continue to Add"
            Call DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Call PriceLevelAddSubIIF(pNdxAR)

        Else
            '=== was able to query for the record and listid is now defined.
            Call PriceLevelLineModSubIIF(pNdxAR, ListID, EditSequence)

            frm = Nothing

        End If


    End Sub


End Module
