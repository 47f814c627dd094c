Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC13

Partial Module qbCommon


    ''' <summary>
    ''' Returns True once every response is processed or tolerated. It returns False when the
    ''' session cannot be opened, the response list is missing or an untolerated status arrives, and
    ''' in those cases Msg holds the reason.
    ''' </summary>
    Public Function CustomerMsgQuerySub(Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing) As Boolean
        On Error GoTo DoErr1
        Dim CustomerMsgQuery As ICustomerMsgQuery '  13.0 QFBC
        Dim CustomerMsgRetList As ICustomerMsgRetList      '  13.0 QFBC
        Dim cnt As Integer
        Dim j As Short
        Const fName As String = "CustomerMsgQuerySub"
        CustomerMsgQuerySub = False

        fnDebug("Customer Msg Query Sub entered", 5, False, True, True)

        If IsNothing(pCol) Then CollectionClear(pCol)
        If IsNothing(pAR) Then ReDim pAR(0)
        Msg = ""
        If QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "") = False Then Exit Function
        RequestMsgSet.ClearRequests()
        CustomerMsgQuery = RequestMsgSet.AppendCustomerMsgQueryRq()
        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
        With ResponseMsgSet
            ResponseList = ResponseMsgSet.ResponseList
            If Not (ResponseList Is Nothing) Then
                For cnt = 0 To ResponseList.Count - 1
                    Response = ResponseList.GetAt(cnt)
                    StatusCode = CInt(Response.StatusCode)
                    StatusMessage = Response.StatusMessage
                    CustomerMsgRetList = Response.Detail
                    If StatusCode = 0 Then
                        ' pAR gets upper bound Count, one slot more than there are records: with 3
                        ' messages, pAR(0) to pAR(2) hold names and pAR(3) stays empty. A message
                        ' without a Name leaves its slot empty but is still added to pCol.
                        If Not IsNothing(pAR) Then ReDim pAR(CustomerMsgRetList.Count)
                        For j = 0 To CustomerMsgRetList.Count - 1
                            CustomerMsgRet = CustomerMsgRetList.GetAt(j)
                            pCol.Add(Item:=CustomerMsgRet)
                            If Not CustomerMsgRet.Name Is Nothing Then
                                pAR(j) = CustomerMsgRet.Name.GetValue
                            End If
                        Next
                    Else
                        ' These status codes are only logged with the full response XML; the loop
                        ' goes on, and the function can still return True with nothing added.
                        If StatusCode = 1 Or StatusCode = 500 Or (DoingQBOE AndAlso StatusCode = 1030) Then
                            fnDebug("Customer Msg Query " & ResponseMsgSet.ToXMLString, 5, False, True, True)
                        Else
                            Msg = "Bad response from Customer Msg Query - Unable to use CustomerMsgs"
                            fnDebug(Msg, 5, False, True, True)
                            fnDebug(RequestMsgSet.ToXMLString(), 5, False, True, True)
                            fnDebug(ResponseMsgSet.ToXMLString(), 5, False, True, True)
                            ' After the dialog the function exits with False, so later responses
                            ' are not read.
                            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                            Exit Function
                        End If
                    End If
                Next
            Else
                Msg = "Customer Msg Query, Response is nothing"
                DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                Exit Function
            End If

        End With
        fnDebug("Customer Msg Query Sub exit ", 5, False, True, True)
        CustomerMsgQuerySub = True
        Exit Function

DoErr1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Msg Query Sub Err=" & Ern & " " & Erd
        ' In testing mode execution breaks into the debugger, then retries the failing statement.
        If MyTesting Then Stop : Resume
        ' Resume Next skips only the failing statement, and the query goes on from there.
        If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
        ' Unless the handler resumes, the function ends with the False set on entry.
        DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
    End Function 'CustomerMsgQuerySub


    ''' <summary>
    ''' Returns True only when at least one vendor comes back, so an empty result gives False.
    ''' pOutReason is filled only by the error handler.
    ''' </summary>
    Public Function VendorQuerySub(Optional ByRef pName As String = "", Optional ByRef pMatchCriterion As String = "", Optional ByRef pListID As String = "", _
  Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asAll, _
        Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing, _
        Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "", _
            Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "", _
                Optional ByRef pOutReason As String = "") As Boolean

        Dim ModDate As String
        Const fName As String = "VendorQuerySub"
        Dim i As Integer
        ' This local hides the module-level Vendor field, which this function leaves unchanged.
        Dim Vendor As String

        With FormMain
            On Error GoTo DoErr1
            retB = 0
            pOutReason = ""
            VendorQuerySub = False
            fnDebug("Vendor Query Sub Entered" & pName, 5, False, True, True)
            WhereAT = "VQS INIT"

            CollectionClear(pCol)
            ' The caller's array is replaced before the query runs, so it is reset even when the
            ' query fails.
            ReDim pAR(0)
            Msg = ""
            If QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "") = False Then Exit Function
            RequestMsgSetQ.ClearRequests()
            ' roeContinue lets the set keep processing later requests after one fails; only one
            ' request is appended here.
            RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeContinue
            VendorQuery = RequestMsgSetQ.AppendVendorQueryRq()
            ' A ListID takes precedence over a name. A name with a criterion uses NameFilter, and
            ' the criterion text must convert with CShort to an ENMatchCriterion value or the
            ' error handler runs; a name without a criterion is matched as an exact full name.
            If Len(pListID) > 0 Then
                VendorQuery.ORVendorListQuery.ListIDList.Add(pListID) ' let's see if insert fix it
            ElseIf Len(pName) > 0 Then
                If Len(pMatchCriterion) > 0 Then
                    VendorQuery.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(CShort(pMatchCriterion))
                    VendorQuery.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(pName)
                Else
                    VendorQuery.ORVendorListQuery.FullNameList.Add(pName)
                End If
            End If

            ' The modified-date range is applied only when neither name nor ListID is given. Each
            ' bound uses its date plus its time when a time is supplied, otherwise the date alone.
            If Len(pName) = 0 And Len(pListID) = 0 Then
                If Not IsNothing(pFromModTime) AndAlso pFromModTime <> "" Then
                    ' Builds year-month-day hour:minute:second text with two-digit padding, so
                    ' month 3 and hour 9 become "03" and "09", before CDate turns it back into a
                    ' date value.
                    ModDate = Year(pFromModDate) & "-" & VB6.Format(Month(pFromModDate), "00") & "-" & _
                    VB6.Format(Microsoft.VisualBasic.DateAndTime.Day(pFromModDate), "00") & " " & _
             VB6.Format(Hour(pFromModTime), "00") & ":" & _
             VB6.Format(Minute(pFromModTime), "00") & ":" & VB6.Format(Second(pFromModTime), "00")

                    VendorQuery.ORVendorListQuery.VendorListFilter.FromModifiedDate.SetValue(CDate(ModDate))
                ElseIf pFromModDate <> "" Then
                    ' The True argument makes QBFC send the value as a date only, without a time
                    ' part.
                    VendorQuery.ORVendorListQuery.VendorListFilter.FromModifiedDate.SetValue(CDate(pFromModDate), True)
                End If
                '
                If Not IsNothing(pToModTime) AndAlso pToModTime <> "" Then
                    ModDate = Year(pToModDate) & "-" & VB6.Format(Month(pToModDate), "00") & "-" & _
                 VB6.Format(Microsoft.VisualBasic.DateAndTime.Day(pToModDate), "00") & " " & _
             VB6.Format(Hour(pToModTime), "00") & ":" & _
             VB6.Format(Minute(pToModTime), "00") & ":" & VB6.Format(Second(pToModTime), "00")

                    VendorQuery.ORVendorListQuery.VendorListFilter.ToModifiedDate.SetValue(CDate(ModDate))
                ElseIf pToModDate <> "" Then
                    VendorQuery.ORVendorListQuery.VendorListFilter.ToModifiedDate.SetValue(CDate(pToModDate), True)
                End If
            End If

            ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)

            ' Only the first response is read, matching the single appended request.
            Response = ResponseMsgSetQ.ResponseList.GetAt(0)
            StatusCode = CInt(Response.StatusCode)
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity
            Msg = "Custome Query Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
            VendorRetList = Response.Detail
            If Not (VendorRetList Is Nothing) Then
                ' VendorCollection is refilled with the same records as pCol, keeping a
                ' module-wide copy of the last result.
                CollectionClear(VendorCollection)
                ' As in CustomerMsgQuerySub, the upper bound equals Count, leaving the last slot
                ' empty.
                ReDim pAR(VendorRetList.Count)
                For i = 0 To VendorRetList.Count - 1
                    VendorQuerySub = True
                    VendorRet = VendorRetList.GetAt(i)
                    VendorCollection.Add(Item:=VendorRet)
                    ' In this block a missing Name or CompanyName raises nothing. The handler is
                    ' restored afterwards, so the next Name read goes to DoErr1 if it fails, and
                    ' pAR(i) ends up holding Name.
                    On Error Resume Next
                    Vendor = VendorRet.Name.GetValue()
                    If Not VendorRet.CompanyName Is Nothing Then Vendor = VendorRet.CompanyName.GetValue()
                    On Error GoTo DoErr1
                    Vendor = VendorRet.Name.GetValue()
                    pCol.Add(Item:=VendorRet)
                    pAR(i) = Vendor
                Next i
            End If
DoExit:
            fnDebug("Vendor Query Sub end sub " & VendorQuerySub & " " & pOutReason, 5, False, True, True)
            Exit Function

DoErr1:
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Vendor Query Sub Err=" & Ern & " " & Erd
            If MyTesting Then Stop : Resume
            pOutReason = Msg
            ' After the dialog, Resume DoExit logs and returns with pOutReason set. The result
            ' stays as it was, so it is True if a vendor had already been stored.
            DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Resume DoExit
        End With
    End Function 'VendorQuerySub

    ''' <summary>
    ''' Maps an ENORItemRet value to its type name, upper-cased when pUCase is True. A value outside
    ''' the listed cases leaves s unassigned.
    ''' </summary>
    Public Function QBItemOrTypeToString(ByRef pType As Object, Optional ByRef pUCase As Boolean = False) As String
        Dim str As String = ""
        Dim s As String
        Select Case pType
            Case ENORItemRet.orirItemInventoryRet
                s = "ItemInventoryRet"
            Case ENORItemRet.orirItemNonInventoryRet
                s = "ItemNonInventoryRet"
            Case ENORItemRet.orirItemGroupRet
                s = "ItemGroupRet"
            Case ENORItemRet.orirItemInventoryAssemblyRet
                s = "ItemInventoryAssemblyRet"
            Case ENORItemRet.orirItemServiceRet
                s = "ItemServiceRet"
            Case ENORItemRet.orirItemSalesTaxRet
                s = "ItemSalesTaxRet"
            Case ENORItemRet.orirItemSalesTaxGroupRet
                s = "ItemSalesTaxGroupRet"
            Case ENORItemRet.orirItemPaymentRet
                s = "ItemPaymentRet"
            Case ENORItemRet.orirItemDiscountRet
                s = "ItemDiscountRet"
            Case ENORItemRet.orirItemFixedAssetRet
                s = "ItemFixedAssetRet"
            Case ENORItemRet.orirItemOtherChargeRet
                s = "ItemOtherChargeRet"
            Case ENORItemRet.orirItemSubtotalRet
                s = "ItemSubtotalRet"
        End Select
        If pUCase Then s = UCase(s)
        QBItemOrTypeToString = s
        str = QBItemOrTypeToString

QBItemOrTypeToStringErrExit:
        QBItemOrTypeToString = str
    End Function 'QBItemOrTypeToString


    ''' <summary>
    ''' Returns 1 when the list is empty. With no current item it returns i + 1 for a name match
    ''' whose type is supported, otherwise ItemXndx + 1. With a current item it returns ThisItemNdx
    ''' + 1 if that slot's type is supported, otherwise -4. The -8 set on entry remains only when
    ''' the error handler runs.
    ''' </summary>
    Public Function CheckRegItem(ByVal pItem As Object) As Short
        On Error GoTo DoErr1
        Const fName As String = "CheckRegItem"
        Dim lItem As String
        Dim i As Long
        Dim lcnt As Long
        CheckRegItem = -8
        WhereAT = "Check Reg Item Enter " & pItem
        lItem = UCase(pItem)

DoErr1Check:
        On Error Resume Next
        ' A blank item falls back to the default item box text. lItem was taken from pItem before
        ' this, so the name search still uses the blank value.
        If Len(pItem) = 0 Then
            Item = FormMain.cboDefaultItem.Text
        Else
            Item = pItem
        End If

        On Error GoTo DoErr1
        i = ThisItemNdx 'reset 
        If ThisItemNdx > -1 Then '(-1 new, 0-? exists so just get supported qty types for this item)
            For lcnt = 0 To UBound(SupQtyTypesAR)
                If Len(SupQtyTypesAR(lcnt)) = 0 Then Exit For
                If ItemXTypeOrirAR(ThisItemNdx) = SupQtyTypesAR(lcnt) Then
                    CheckRegItem = i + 1
                    GoTo CheckRegItemExit
                End If
            Next
        Else
            ' An empty list means the item goes in the first slot, reported as 1.
            If ItemXndx = 0 Then
                CheckRegItem = 1
                GoTo CheckRegItemExit
            Else
                ' With ItemXndx 3 and names A, B, C, pItem "b" matches at i = 1 and sets
                ' ThisItemNdx to 1. A supported type returns 2; an unsupported type or no match
                ' returns 4, because Exit For leaves the outer loop.
                For i = 0 To ItemXndx - 1
                    If lItem = UCase(ItemXFNAR(i)) Then
                        ThisItemNdx = i
                        For lcnt = 0 To UBound(SupQtyTypesAR)
                            If Len(SupQtyTypesAR(lcnt)) = 0 Then Exit For
                            If ItemXTypeOrirAR(i) = SupQtyTypesAR(lcnt) Then
                                CheckRegItem = i + 1
                                GoTo CheckRegItemExit
                            End If
                        Next
                        Exit For
                    End If
                Next 'For i = 0 To ItemXndx - 1
                CheckRegItem = ItemXndx + 1
                GoTo CheckRegItemExit
            End If
        End If
        ' Reached only when ThisItemNdx was already set and its type is not in SupQtyTypesAR.
        CheckRegItem = -4

CheckRegItemExit:
        WhereAT = "Check Reg Item Enter " & CStr(CheckRegItem)
        Exit Function

DoErr1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Item Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' After the dialog the function ends with -8 unless the handler resumes.
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)

    End Function 'CheckRegItem


    ''' <summary>
    ''' Searches like CheckRegItem but compares ItemXITypeAR and also sets Item and UseItem. An
    ''' unknown or unsupported name returns -4 rather than a new slot number.
    ''' </summary>
    Public Function CheckRegItemTI(ByRef pItem As String) As Integer
        On Error GoTo DoErr1

        Dim i, cnt As Integer
        Const fName As String = "CheckRegItemTI"
        CheckRegItemTI = -8
        Dim lItem As String = UCase(pItem)
        On Error Resume Next
        Item = pItem
        UseItem = Item

        On Error GoTo DoErr1
        If ThisItemNdx > -1 Then '(-1 new, 0-? exists so just get supported qty types for this item)
            For cnt = 0 To UBound(SupQtyTypesAR)
                If Len(SupQtyTypesAR(cnt)) = 0 Then Exit For '           empty so done
                If ItemXITypeAR(ThisItemNdx) = SupQtyTypesAR(cnt) Then ' This item supported ?
                    CheckRegItemTI = ThisItemNdx + 1
                    GoTo CheckRegItemTIExit
                End If
            Next
        Else
            ' A name match sets ThisItemNdx even when its type is unsupported, so the next call
            ' skips the name search.
            For i = 0 To ItemXndx - 1
                If lItem = UCase(ItemXFNAR(i)) Then ' name match found 
                    ThisItemNdx = i
                    For cnt = 0 To UBound(SupQtyTypesAR)
                        If Len(SupQtyTypesAR(cnt)) = 0 Then Exit For '           empty so done
                        If ItemXITypeAR(i) = SupQtyTypesAR(cnt) Then ' This item supported ?
                            CheckRegItemTI = i + 1
                            GoTo CheckRegItemTIExit
                        End If
                    Next
                    Exit For ' name match found so no need to search further
                End If
            Next
            ' The blank-name error is reported only when the bypass-item-query option is on;
            ' either way the result is -4.
            If CBool(CommonM.chkBypassItemQueryLogical) Then
                If pItem = "" Then
                    Msg = "Check Reg Item - pItem is blank err"
                    DoErrorsNoReturnStd(Msg, "ERROR", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, True, False, True, 1, True)
                End If
            End If

        End If
        CheckRegItemTI = -4

CheckRegItemTIExit:
        Exit Function

DoErr1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Item Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' After the dialog the function ends with the -8 set on entry.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function 'CheckRegItemTI
End Module
