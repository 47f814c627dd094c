Imports System.Reflection
Imports System.Type
Imports Microsoft.VisualBasic.DateInterval
Imports Microsoft.VisualBasic.FileIO.FileSystem

Imports Microsoft.VisualBasic
Imports System.Globalization.CultureInfo
Imports System.Threading.Thread
Imports System
Imports System.Environment

Imports System.DirectoryServices
Imports Interop.QBFC13

Partial Module qbCommon
#Region "Constants"



#End Region

    ''' <summary>
    ''' Sends one cleared-status change for a transaction line; pStatus defaults to 0 and is passed
    ''' straight to ClearedStatus.SetValue.
    ''' </summary>
    Public Function ClearedStatusModSub(ByRef pTxnID As Object, ByRef pLineTxnID As Object, Optional ByRef pStatus As Object = 0) As Boolean
        'see quickbooks help

        Dim pClearedStatusMod As IClearedStatusMod

        On Error GoTo ClearedStatusModErr

        fnDebug("Cleared Status Mod Sub Com Hdr entered ", 5, False, True, True)

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' Clearing first makes sure earlier requests left in the shared set are not sent again
        ' with this one.
        RequestMsgSetX.ClearRequests()

        RequestMsgSetX.Attributes.OnError = ENRqOnError.roeStop
        pClearedStatusMod = RequestMsgSetX.AppendClearedStatusModRq

        pClearedStatusMod.ClearedStatus.SetValue(pStatus)
        pClearedStatusMod.TxnID.SetValue(pTxnID)

        QBSetVal(pClearedStatusMod.TxnLineID, pLineTxnID, False, False, False, "", False, False, "")

        ' With DoingQBOE the request is built but never sent, and the function returns its default
        ' value False.
        If Not DoingQBOE Then
            ClearedStatusModSub = qbDoRequest("Cleared Status Mod", False, RequestMsgSetX, _
                               ResponseMsgSetX, False, True, Nothing, False, False, False, "", "", "", True, "", "")
        End If

        Exit Function
        Dim Reason As String

ClearedStatusModErr:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Cleared Status Mod Sub Com Hdr err=" & Ern & " " & Erd & " " & WhereAT

        ' Error 1030 and qbErrNotInVer are logged and skipped with Resume Next, so a field the
        ' connection rejects does not stop the remaining SetValue calls.
        If Ern = qbErrNotInVer Or Ern = 1030 Then
            Reason = Msg & " resume next"
            fnDebug(Reason, 5, False, True, True)
            Resume Next
        End If

        If MyTesting Then
            ' In testing mode, Resume re-runs the failing statement after the Stop.
            Stop

            Resume

        End If


        DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
    End Function



    ''' <summary>
    ''' Grows or rebuilds the vendor arrays; returns True when no error occurred. pVal above zero
    ''' replaces VendorNdx as the index that must fit.
    ''' </summary>
    Public Function CheckVendorBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 500, Optional ByRef pIncrVal As Integer = 100, Optional ByRef pVal As Integer = -9, Optional ByRef pForceReDim As Boolean = False) As Boolean
        ' UBound is probed under Resume Next so a failure can be read from Err before the real
        ' handler is installed.
        On Error Resume Next
        Dim I As Integer
        Dim J As Integer
        Dim k As Integer
        I = UBound(VendorNameAR)
        Ern = Err.Number
        Erd = Err.Description

        On Error GoTo CheckVendorBoundsErr

        ' Err.Number 9 from the probe is handled like pNew and rebuilds the arrays below; any
        ' other nonzero number is raised again into CheckVendorBoundsErr.
        If Ern <> 0 Then
            If Ern <> 9 Then
                Err.Raise(Ern, "Check Vendor Bounds", Erd)
            End If
        End If

        k = VendorNdx
        J = VendorNdx
        If pVal > 0 Then
            J = pVal
            k = pVal
        End If


        ' A fresh start resets VendorNdx to 0 and dimensions every array to pInitVal, for example
        ' 500, giving indexes 0 to 500; any earlier contents are discarded.
        If pNew Or Ern = 9 Then
            VendorNdx = 0 'noting zero is reserverd and will always be blank
            I = pInitVal

            ReDim VendorNameAR(I)
            ReDim VendorListIDAR(I)
            ReDim VendorConfirmedAR(I)
            ReDim VendorAccntNOAR(I)
            ReDim VendorCurrencyNameAR(I)
        Else

            ' Growth step example: VendorNdx 500, pIncrVal 100 and an upper bound of 500 give J
            ' 500 >= 500, so the arrays grow to 600 with contents kept; at VendorNdx 480 nothing
            ' is resized.
            I = VendorNdx + pIncrVal
            If J >= UBound(VendorNameAR) Or pForceReDim Then

                If pForceReDim Or J > I Then
                    I = J
                End If
                ReDim Preserve VendorNameAR(I)
                ReDim Preserve VendorListIDAR(I)
                ReDim Preserve VendorConfirmedAR(I)
                ReDim Preserve VendorAccntNOAR(I)
                ReDim Preserve VendorCurrencyNameAR(I)

            End If


        End If
        CheckVendorBounds = True
        Exit Function
CheckVendorBoundsErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Vendor Bounds Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop

            Resume

        End If

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Exit Function

    End Function


    ''' <summary>
    ''' Unwraps the item-return union into the concrete item object chosen by its ortype, returned
    ''' as Object; the caller casts it to the matching item interface.
    ''' </summary>
    Public Function GetItemRetObjFromOrItemRet(ByRef pOrObj As IORItemRet, Optional ByRef pOutOrir As ENORItemRet = Nothing) As Object

        On Error GoTo GetItemRetObjFromOrItemRetErr
        ' WhereAT is included in the error message, so it shows how far the function got.
        WhereAT = "GITTSFO starting"
        Dim ORItemRet As IORItemRet

        ORItemRet = pOrObj
        Dim RetVal As Object
        Dim Type1 As Short

        Dim orir1 As ENORItemRet
        orir1 = ORItemRet.ortype
        ' pOutOrir is ByRef, so the caller also receives the ortype that chose the branch.
        If Not IsNothing(pOutOrir) Then pOutOrir = ORItemRet.ortype
        RetVal = Nothing

        ' Example: ortype orirItemServiceRet returns ORItemRet.ItemServiceRet. An ortype with no case
        ' leaves RetVal as Nothing, and Nothing is returned.
        Select Case orir1
            Case ENORItemRet.orirItemInventoryRet
                RetVal = ORItemRet.ItemInventoryRet
            Case ENORItemRet.orirItemInventoryAssemblyRet
                RetVal = ORItemRet.ItemInventoryAssemblyRet
            Case ENORItemRet.orirItemNonInventoryRet
                RetVal = ORItemRet.ItemNonInventoryRet
            Case ENORItemRet.orirItemServiceRet
                RetVal = ORItemRet.ItemServiceRet
            Case ENORItemRet.orirItemSubtotalRet
                RetVal = ORItemRet.ItemSubtotalRet
            Case ENORItemRet.orirItemSalesTaxRet
                RetVal = ORItemRet.ItemSalesTaxRet
            Case ENORItemRet.orirItemSalesTaxGroupRet
                RetVal = ORItemRet.ItemSalesTaxGroupRet
            Case ENORItemRet.orirItemPaymentRet
                RetVal = ORItemRet.ItemPaymentRet
            Case ENORItemRet.orirItemGroupRet
                RetVal = ORItemRet.ItemGroupRet
            Case ENORItemRet.orirItemOtherChargeRet
                RetVal = ORItemRet.ItemOtherChargeRet
            Case ENORItemRet.orirItemDiscountRet
                RetVal = ORItemRet.ItemDiscountRet
            Case ENORItemRet.orirItemFixedAssetRet
                RetVal = ORItemRet.ItemFixedAssetRet

            Case Else

                Type1 = Type1 'junk code
        End Select

        If MyTesting Then If RetVal Is Nothing Then Stop


        GetItemRetObjFromOrItemRet = RetVal
        Exit Function

GetItemRetObjFromOrItemRetErr:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Stop

            Resume

        End If

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Exit Function
    End Function



    ''' <summary>
    ''' Builds and sends one time-tracking add from string fields; returns True only after
    ''' qbDoRequest succeeds, and pOutReason carries the error text from a failed request or from
    ''' the handler.
    ''' </summary>
    Public Function TimeTrackingAddSub(ByVal pEntity As String, ByVal pItem As String, _
               ByVal pDurationAR() As String, _
               ByVal pDate As String, _
               Optional ByVal pRate As String = "", _
               Optional ByVal pCust As String = "", _
               Optional ByVal pClass As String = "", _
               Optional ByVal pNotes As String = "", _
               Optional ByVal pItemPayroll As String = "", _
               Optional ByVal pBillableStatus As String = "", _
               Optional ByVal pIsBillable As String = "", _
            Optional ByRef pOutReason As String = "") As Boolean
        'see quickbooks help

        Dim pTimeTrackingAdd As ITimeTrackingAdd
        Dim FullD As String
        Dim D As String
        Dim Reason As String

        On Error GoTo TimeTrackingAddSubErr

        ' retB is reset here because it is tested after the prompts below; a value of vbCancel abandons
        ' the add.
        retB = 0
        pOutReason = ""
        fnDebug("Time Tracking Add Sub Entered " & pEntity & "/" & pItem & "/", 5, False, True, True)

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        RequestMsgSet.ClearRequests()
        pTimeTrackingAdd = RequestMsgSet.AppendTimeTrackingAddRq

        QBSetValFN(pTimeTrackingAdd.ClassRef, pClass)
        QBSetValFN(pTimeTrackingAdd.CustomerRef, pCust)

        ' Duration example: {"1","30","0",""} gives 1 hour 30 minutes with the negative flag
        ' False; element 3 is only read when it is not empty, and Val turns empty or non-numeric
        ' parts into 0.
        B = False
        If pDurationAR(3) <> "" Then B = pDurationAR(3)
        pTimeTrackingAdd.Duration.SetValue(Val(pDurationAR(0)), Val(pDurationAR(1)), Val(pDurationAR(2)), B)

        QBSetVal(pTimeTrackingAdd.EntityRef.FullName, pEntity, False, False, False, "", False, False, "")

        QBSetValFN(pTimeTrackingAdd.ItemServiceRef, pItem)
        QBSetVal(pTimeTrackingAdd.Notes, pNotes, False, False, False, "", False, False, "")

        QBSetValFN(pTimeTrackingAdd.PayrollItemWageRef, pItemPayroll)
        ' Rate is sent only when DoingQBOE is set.
        If DoingQBOE Then QBSetVal(pTimeTrackingAdd.Rate, pRate, False, False, False, "", True, False, "")

        FullD = pDate
        D = ""

        ' When the trans-date box is checked, the picker date replaces pDate. With DoingQBOE and an
        ' empty pDate the first branch is empty, so control also falls through to the picker
        ' line. Otherwise pDate is kept.
        If FullD = "" And DoingQBOE Then
        ElseIf Not FormMain.chkTransDate.Checked = True Then
            GoTo DateLine
        End If
        FullD = FormMain.dtpTrnsDate.Text
DateLine:

        ' When FullD is empty FixDate is skipped, and D, still empty, is what goes to TxnDate.
        If FullD <> "" Then
            If Not FixDate(D, FullD, False, Reason) Then
                DoErrorsNoReturnCancelStop(Reason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & vbTab & Reason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                ' When retB is vbCancel after the prompt, the request is never sent and the function
                ' returns False.
                If retB = vbCancel Then GoTo fini
            End If
        End If
        QBSetVal(pTimeTrackingAdd.TxnDate, D, False, False, False, "", False, False, "")


        QBSetVal(pTimeTrackingAdd.IsBillable, pIsBillable, False, False, False, "", False, False, "")


        ' Only the first character counts, for example "Billable" gives "B". Under DoingQBOE
        ' billable status is not set, and a character other than N, 0, B, 1 or H sets nothing.
        If pBillableStatus = "" Then GoTo doRequest
        D = Microsoft.VisualBasic.Left$(pBillableStatus, 1)
        If DoingQBOE Then GoTo doRequest
        If (D = "N" Or D = "0") Then
            pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsNotBillable)
        ElseIf (D = "B" Or D = "1") Then
            pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsBillable)
        ElseIf D = "H" Then
            pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsHasBeenBilled)
        End If


doRequest:
        If Not qbDoRequest("Time Tracking Add", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", pOutReason) Then

            If retB = vbCancel Then GoTo fini

        Else

            ' TheCountsAR(4) counts successful time-tracking adds.
            TheCountsAR(4) = TheCountsAR(4) + 1


            TimeTrackingRet = Response.Detail

            DoWriteLog("", "", "", "", "TRNS", "", TimeTrackingRet, "Added")

            TimeTrackingAddSub = True
        End If

fini:
        fnDebug("Time Tracking Add Sub Exit " & TimeTrackingAddSub & " " & pOutReason, 5, False, True, True)

        Exit Function

TimeTrackingAddSubErr:

        Ern = Err.Number
        Erd = Err.Description

        Msg = "Time Tracking Add Sub err=" & Ern & " " & Erd

        If MyTesting Then
            If Ern = qbErrNotInVer Then Resume Next
            Stop

            Resume

        End If

        ' A qbErrNotInVer error skips the failing field and resumes building; any other error
        ' becomes pOutReason, prompts the user, then jumps to fini so the exit is logged and False
        ' is returned.
        If Ern = qbErrNotInVer Then Resume Next

        pOutReason = Msg

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        Resume fini
    End Function
    ''' <summary>
    ''' Variant taking Short durations and sending on RequestMsgSetTT; unlike TimeTrackingAddSub,
    ''' Rate is always set, and pDate goes to TxnDate as given, with no FixDate or picker date.
    ''' </summary>
    Public Function TimeTrackingAddSubTI(ByRef pEntity As String, ByRef pItem As String, _
                   ByRef pDurationAR() As Short, _
                  ByRef pDate As String, _
                  Optional ByRef pRate As String = "", _
                  Optional ByRef pCust As String = "", _
                  Optional ByRef pClass As String = "", _
                  Optional ByRef pNotes As String = "", _
                  Optional ByRef pItemPayroll As String = "", _
                  Optional ByRef pBillableStatus As String = "" _
                         ) As Boolean
        'see quickbooks help

        Dim pTimeTrackingAdd As ITimeTrackingAdd
        Dim D As String

        On Error GoTo TimeTrackingAddSubTIErr

        fnDebug("Time Tracking Add Sub Entered ", 5, False, True, True)

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        RequestMsgSetTT.ClearRequests()
        pTimeTrackingAdd = RequestMsgSetTT.AppendTimeTrackingAddRq

        QBSetValFN(pTimeTrackingAdd.ClassRef, pClass)
        QBSetValFN(pTimeTrackingAdd.CustomerRef, pCust)

        B = False
        ' Any nonzero Short in element 3 sets the negative-duration flag.
        B = pDurationAR(3)
        pTimeTrackingAdd.Duration.SetValue(pDurationAR(0), pDurationAR(1), pDurationAR(2), B)

        QBSetVal(pTimeTrackingAdd.EntityRef.FullName, pEntity, False, False, False, "", False, False, "")

        QBSetValFN(pTimeTrackingAdd.ItemServiceRef, pItem)
        QBSetVal(pTimeTrackingAdd.Notes, pNotes, False, False, False, "", False, False, "")

        QBSetValFN(pTimeTrackingAdd.PayrollItemWageRef, pItemPayroll)
        QBSetVal(pTimeTrackingAdd.Rate, pRate, False, False, False, "", True, False, "")


        ' pDate is passed to QBSetVal unchanged, so the caller supplies the date.
        QBSetVal(pTimeTrackingAdd.TxnDate, pDate, False, False, False, "", False, False, "")


        D = pBillableStatus
        D = Microsoft.VisualBasic.Left$(D, 1)

        ' An empty status jumps to fini, which still sends the request; it only skips setting
        ' BillableStatus.
        If pBillableStatus = "" Then GoTo fini
        If DoingQBOE Then

            ' Under DoingQBOE, "2" sends the text from the settings box when it is filled and the
            ' raw character otherwise. Other numeric characters go through Val, and any character
            ' not matched falls back to billable.
            If D = "0" Then
                pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsNotBillable)
            ElseIf D = "2" Then
                If frmSettingsBase.txtQBOETimeTrackHasBeenBilled.Text <> "" Then
                    pTimeTrackingAdd.BillableStatus.SetValue(frmSettingsBase.txtQBOETimeTrackHasBeenBilled.Text)
                Else
                    pTimeTrackingAdd.BillableStatus.SetValue(D)
                End If
            ElseIf D = "N" Then
                pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsNotBillable)
            ElseIf D = "B" Then
                pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsBillable)
            ElseIf D = "H" Then
                pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsHasBeenBilled)
            ElseIf IsNumeric(D) Then
                pTimeTrackingAdd.BillableStatus.SetValue(Val(D))
            Else
                pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsBillable)
            End If
        Else
            ' Without DoingQBOE a numeric first character is sent as its integer, so "0" and "1"
            ' never reach the letter tests; a letter not matched sets nothing.
            If IsNumeric(D) Then
                pTimeTrackingAdd.BillableStatus.SetValue(CInt(D))
            ElseIf D = "N" Then

                pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsNotBillable)
            ElseIf D = "B" Then
                pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsBillable)
            ElseIf D = "H" Then
                pTimeTrackingAdd.BillableStatus.SetValue(ENBillableStatus.bsHasBeenBilled)
            ElseIf IsNumeric(D) Then
                pTimeTrackingAdd.BillableStatus.SetValue(Val(D))
            End If


        End If

fini:
        ' This request goes out on the TT message set. A failure returns False without a prompt
        ' here and without logging the exit.
        If Not qbDoRequest("Time Tracking Add", False, RequestMsgSetTT, ResponseMsgSetTT, False, True, Nothing, False, False, False, "", "", "", True, "", "") Then

            If retB = vbCancel Then Exit Function

            Exit Function

        End If

        fnDebug("Time Tracking Add Sub Exit ", 5, False, True, True)

        TimeTrackingAddSubTI = True
        Exit Function

TimeTrackingAddSubTIErr:

        Ern = Err.Number
        Erd = Err.Description

        Msg = "Time Tracking Add Sub err=" & Err.Number & " " & Erd

        If MyTesting Then
            Stop

            Resume

        End If

        ' In the handler qbErrNotInVer resumes at the next statement; any other error prompts the
        ' user and the function ends returning False.
        If Ern = qbErrNotInVer Then Resume Next


        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Function


End Module
