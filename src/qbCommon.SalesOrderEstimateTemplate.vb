Option Strict Off
Option Explicit On

Imports Interop.QBFC13

Partial Module qbCommon

    Public ownerID As Object

    ''' <summary>
    ''' Only builds the sales order request in RequestMsgSet and never calls DoRequests, so sending
    ''' is left to the caller.
    ''' </summary>
    Sub SalesOrderAddSub(Optional ByVal pName As String = "", Optional ByVal pDate As String = "", Optional ByVal pMemo As String = "", Optional ByVal pPending As String = "", Optional ByVal pListID As String = "", Optional ByVal pTemplate As String = "", Optional ByVal pTemplateListid As String = "", Optional ByVal pToPrint As String = "")
        Dim BadType As String
        Dim Msg2 As String
        Dim Ldate As String
        Dim Pending As String
        Dim GotDate As String

        Doing = "L"
        Pending = pPending
        ' This handler only covers QBOpen; from the next line on, errors go to L2 instead.
        On Error GoTo L1
        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        On Error GoTo L2

        RequestMsgSet.ClearRequests()

        RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
        SalesOrderAdd = RequestMsgSet.AppendSalesOrderAddRq

        ' The pDate argument is not read; the date comes from the transaction fields through
        ' GetIfThere.
        GetIfThere(GotDate, tNdxAR, pgmFDate, TrnsFlds, False, 0, False, True, True, True, True)
        Ldate = ""
        ' A missing date takes the picker text in QBOE mode; a checked chkTransDate forces the
        ' picker text in any case, e.g. GotDate "" with the box checked becomes the picker's text.
        If GotDate = "" AndAlso DoingQBOE Then
            GotDate = FormMain.dtpTrnsDate.Text
        ElseIf FormMain.chkTransDate.Checked Then
            GotDate = FormMain.dtpTrnsDate.Text
        End If
        If GotDate <> "" Then
            ' If FixDate fails, the user is prompted; a retB of 2 leaves the request appended but
            ' with no fields set, and any other answer continues with whatever FixDate left in
            ' Ldate.
            If Not FixDate(Ldate, GotDate, False, BadType) Then
                Msg2 = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & BadType
                DoErrorsNoReturnCancelStop(BadType, Msg2, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
        End If

        QBSetVal(SalesOrderAdd.TxnDate, Ldate, False, False, False, "", False, False, "")
        QBSetVal(SalesOrderAdd.Memo, pMemo, False, False, False, "", False, False, "")
        QBSetVal(SalesOrderAdd.CustomerRef.FullName, pName, False, False, False, "", False, False, "")
        QBSetVal(SalesOrderAdd.CustomerRef.ListID, ListID, False, False, False, "", False, False, "")
        ' isPending is reached through CObj, so the call is resolved late-bound at run time under
        ' Option Strict Off.
        QBSetVal(CObj(SalesOrderAdd).isPending, Pending, False, False, False, "", False, False, "")

        QBSetVal(SalesOrderAdd.TemplateRef.FullName, pTemplate, False, False, False, "", False, False, "")
        QBSetVal(SalesOrderAdd.TemplateRef.ListID, pTemplateListid, False, False, False, "", False, False, "")
        QBSetVal(SalesOrderAdd.IsToBePrinted, pToPrint, False, False, False, "", False, False, "")

        Exit Sub

L1:
        ' For any error other than 5, handling is switched off and the failing QBOpen is retried,
        ' so a repeat error goes up to the caller.
        If Err.Number <> 5 Then
            On Error GoTo 0
            Resume
        End If
        retB = MsgBox("Error during UpdateQBInv - Quickbooks may not be up. Continue" & vbCrLf &
              "Yes to Continue after you restart QuickBooks, otherwise to terminate", MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.Cancel Then
            System.Diagnostics.Debugger.Break()
        End If
        ' MsgBox with YesNo returns 7 for No, which ends the program; a Yes falls through and retB
        ' is forced to 2 before the sub exits without building the request.
        If retB = MsgBoxResult.No Then
            End
        End If
        retB = 2
        Exit Sub

L2:
        ' On any other error, handling is switched off and the statement is retried, so a second
        ' failure propagates to the caller.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If

        On Error GoTo 0
        Resume

    End Sub

    ''' <summary>
    ''' Marks one purchase order as manually closed and sends it at once through qbDoRequest. There
    ''' is no QBOpen call here, so RequestMsgSet must already come from an open session, and
    ''' pEditSequence must match the order's current edit sequence.
    ''' </summary>
    Sub PurchaseOrderModSub(ByVal pTxnID, ByRef pEditSequence)
        fnDebug(("Purchase Order Mod Sub Entered " & pTxnID & "," & pEditSequence), 5, False, True, True)

        RequestMsgSet.ClearRequests()

        RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
        PurchaseOrderMod = RequestMsgSet.AppendPurchaseOrderModRq

        PurchaseOrderMod.TxnID.SetValue(pTxnID)
        PurchaseOrderMod.EditSequence.SetValue(pEditSequence)
        PurchaseOrderMod.IsManuallyClosed.SetValue(True)

        qbDoRequest("Purchase Order Mod Sub", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")

    End Sub

    ''' <summary>
    ''' Walks the custom field entries of CustomerRet, overwriting the module-level DataExt values
    ''' and ownerID on each entry.
    ''' </summary>
    Function GetCustomFields(Optional ByRef pName As String = "", Optional ByRef pType As Object = "") As Object
        Dim LI As Short

        With FormMain
            ownerID = ""
            DataExtName = ""
            DataExtType = 0
            DataExtValue = ""

            If Not CustomerRet.DataExtRetList Is Nothing Then
                For LI = 0 To (CustomerRet.DataExtRetList.Count - 1)
                    DataExtRet = CustomerRet.DataExtRetList.GetAt(LI)
                    ' ownerID is overwritten only when the entry has an owner, so it can keep the
                    ' value from an earlier entry.
                    If Not DataExtRet.OwnerID Is Nothing Then ownerID = DataExtRet.OwnerID.GetValue
                    DataExtName = DataExtRet.DataExtName.GetValue
                    DataExtType = DataExtRet.DataExtType.GetValue
                    DataExtValue = Trim(DataExtRet.DataExtValue.GetValue)
                Next
            End If

        End With
    End Function

    ''' <summary>
    ''' Sends a template query at once and fills pCol, pAR and pTypeAR, returning True when any
    ''' response has status 0. The error handler at L0 also sets retB to 2.
    ''' </summary>
    Function TemplateQuerySub(Optional ByVal pActive As String = "", Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing, Optional ByRef pTypeAR() As String = Nothing) As Boolean
        On Error GoTo L0
        Dim i As Short
        Dim GotActive As Boolean
        Dim GotTemplate As Short
        Dim Response As IResponse
        Dim LResponseList As IResponseList
        Dim LTemplateRetList As ITemplateRetList

        fnDebug("Template Query Sub Entered ", 5, False, True, True)
        CollectionClear(pCol)
        ' Each array starts with a single element, so callers get one blank entry when nothing is
        ' found.
        ReDim pAR(0)
        ReDim pTypeAR(0)

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        RequestMsgSet.ClearRequests()

        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        ' L1 guards only the append. On qbErrNotInVer it turns error handling off and reaches End
        ' Function, so the result stays False; any other error is shown and the append is retried
        ' with no handler.
        On Error GoTo L1

        TemplateQuery = RequestMsgSet.AppendTemplateQueryRq
        On Error GoTo L0

        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
        LResponseList = ResponseMsgSet.ResponseList
        Dim L_i As Object

        For L_i = 0 To (LResponseList.Count - 1)

            Response = LResponseList.GetAt(L_i)
            If Response.StatusCode = 0 Then
                TemplateQuerySub = True
                If Not Response.Detail Is Nothing Then
                    GotTemplate = Response.Type.GetValue
                    If GotTemplate = ENResponseType.rtTemplateQueryRs Then

                        LTemplateRetList = CType(Response.Detail, ITemplateRetList)

                        ' Sizing by Count gives Count+1 slots because VB upper bounds are
                        ' inclusive, so the last slot is always empty.
                        ReDim pAR(LTemplateRetList.Count)
                        ReDim pTypeAR(LTemplateRetList.Count)

                        For i = 0 To LTemplateRetList.Count - 1

                            TemplateRet = LTemplateRetList.GetAt(i)

                            ' With an empty pActive nothing is stored, so pCol and the arrays stay
                            ' empty even when templates come back.
                            If Len(pActive) > 0 Then
                                ' CBool needs text such as "True" or "False"; any other text
                                ' raises an error that goes to L0.
                                GotActive = CBool(pActive)
                                B = TemplateRet.IsActive.GetValue
                                ' Templates whose active flag matches pActive go into pCol; the
                                ' others keep their slot but get a suffix. For example, with
                                ' pActive "True" an inactive "Invoice A" becomes "Invoice
                                ' A(InActive Do Not Use)", while with pActive "False" it is the
                                ' active templates that get the suffix.
                                If (B = True And GotActive = True) Or (B = False And GotActive = False) Then
                                    pCol.Add(TemplateRet)
                                    pAR(i) = TemplateRet.Name.GetValue
                                    pTypeAR(i) = TemplateRet.TemplateType.GetAsString
                                Else
                                    pAR(i) = TemplateRet.Name.GetValue & "(InActive Do Not Use)"
                                    pTypeAR(i) = TemplateRet.TemplateType.GetAsString
                                End If
                            End If
                        Next
                    End If
                End If

            End If
        Next

        fnDebug("Template Query Sub Exit ", 5, False, True, True)

        Exit Function

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Template Query Sub Err=" & Ern & " " & Erd
        ' In testing mode the debugger breaks and the failing statement is retried instead of
        ' being reported.
        If MyTesting Then
            System.Diagnostics.Debugger.Break()
            Resume
        End If
        If RequestMsgSet Is Nothing Then
            fnDebug("Request Msg is nothing", 5, False, True, True)
        Else
            fnDebug(RequestMsgSet.ToXMLString(), 5, False, True, True)
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        retB = 2
        Exit Function

L1:
        If Err.Number <> qbErrNotInVer Then
            Msg = "Template Query sub err " & Err.Description & " " & Err.Number
            fnDebug(Msg, 5, False, True, True)
            MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
            On Error GoTo 0
            Resume
        Else
            On Error GoTo 0
        End If

    End Function

    ''' <summary>
    ''' Builds an estimate request in RequestMsgSet without sending it, picking the customer by
    ''' ListID or name, the date by the same rules as SalesOrderAddSub, and the sales rep from
    ''' GetRepInits.
    ''' </summary>
    Sub EstimateAddSub(Optional ByVal pName As String = "", Optional ByVal pListID As String = "", _
    Optional ByVal pDate As String = "", Optional ByVal pMemo As String = "", _
    Optional ByVal pPending As String = "", Optional ByVal pTemplate As String = "", _
    Optional ByVal pTemplateListid As String = "", Optional ByVal pClass As String = "", _
    Optional ByVal pTrnsNo As String = "", Optional ByVal pRep As String = "", _
    Optional ByRef pOutReason As String = "")

        Dim BadType As String
        Dim Ldate As String
        Dim Pending As String
        Dim GotDate As String

        Doing = "L"
        Pending = pPending
        With FormMain
            ' An empty pPending takes the checkbox state as the text "True" or "False".
            If Len(Pending) = 0 Then Pending = CStr(.chkMarkPending.Checked)
            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

            ' The handler is set after QBOpen, so an error while opening is not caught here.
            On Error GoTo L1

            RequestMsgSet.ClearRequests()

            EstimateAdd = RequestMsgSet.AppendEstimateAddRq

            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
            ' A non-empty pListID only chooses this branch; the value written is the module-level
            ' ListID.
            If Len(pListID) > 0 Then
                QBSetVal(EstimateAdd.CustomerRef.ListID, ListID, False, False, False, "", False, False, "")
            Else
                QBSetVal(EstimateAdd.CustomerRef.FullName, pName, False, False, False, "", False, False, "")
            End If

            ' Unlike SalesOrderAddSub, the date starts from the pDate argument.
            GotDate = pDate
            Ldate = ""
            If GotDate = "" AndAlso DoingQBOE Then
                GotDate = FormMain.dtpTrnsDate.Text
            ElseIf FormMain.chkTransDate.Checked Then
                GotDate = FormMain.dtpTrnsDate.Text
            End If
            If GotDate <> "" Then
                If Not FixDate(Ldate, GotDate, False, BadType) Then
                    Dim Msg2 As String
                    Msg2 = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & BadType
                    DoErrorsNoReturnCancelStop(BadType, Msg2, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then
                        Exit Sub
                    End If
                End If
            End If

            QBSetVal(EstimateAdd.TxnDate, Ldate, False, False, False, "", False, False, "")
            QBSetVal(EstimateAdd.ClassRef.FullName, pClass, False, False, False, "", False, False, "")
            QBSetVal(EstimateAdd.RefNumber, pTrnsNo, False, False, False, "", False, False, "")

            ' IsActive is set only when DoingQBOE is False.
            If Not DoingQBOE Then
                EstimateAdd.IsActive.SetValue(True)
            End If

            Dim FullName As String
            FullName = ""
            ' The result of GetRepInits is ignored; whatever it leaves in FullName, possibly "",
            ' is written as the rep name.
            If GetRepInits(FullName, pRep) Then
            End If
            QBSetVal(EstimateAdd.SalesRepRef.FullName, FullName, False, False, False, "", False, False, "")

        End With
        Exit Sub
L1:
        ' qbErrNotInVer skips the failing field; any other error is retried with handling off, so
        ' it reaches the caller.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        On Error GoTo 0
        Resume

    End Sub

End Module
