Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms
Imports System.Math


Partial Module qbCommon
    ''' <summary>
    ''' Module-level state shared across the importer: families of parallel arrays for customers,
    ''' items and sales tax items, the QBFC request sets, and the session manager. Callers fill
    ''' arrays at CustNdx, ItemXndx or SalesTaxNdx and call the matching Check...Bounds function
    ''' before writing past the current upper bound. Each bounds function creates or grows every
    ''' array in its family together, so the arrays stay the same length and one index addresses one
    ''' record across all of them. Passing pNew True resets the index to 0 and reallocates without
    ''' keeping data. QBClose ends the session and clears the session state; because it leaves
    ''' QBSessionManager Nothing, a new manager must be created before reconnecting.
    ''' </summary>
    Public QBNL As String = vbCrLf
    Public QBTab As String = vbTab
    Public QBCR As String = vbCr
    Public QBLF As String = vbLf

    Public ThisQuickBooksEdition As Interop.QBFC13.ENQuickBooksEdition = 0

    ''' <summary>
    ''' CStr on an enum member gives its underlying number as text, so this list holds numeric
    ''' strings rather than member names.
    ''' </summary>
    Public AccntTypeCon As String = CStr(Interop.QBFC13.ENAccountType.atIncome) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atBank) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atExpense) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atAccountsReceivable) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atAccountsPayable) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atOtherCurrentAsset) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atOtherAsset) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atCreditCard) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atOtherCurrentLiability) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atLongTermLiability) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atCostOfGoodsSold) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atNonPosting) _
        & "," & CStr(Interop.QBFC13.ENAccountType.atEquity)


    ''' <summary>
    ''' Both splits yield 13 entries, indexes 0 to 12, which keeps the code-to-enum lookup
    ''' one-to-one.
    ''' </summary>
    Public AccntTypeConStrAR() As String = Split(AccntTypeStrCon, ",")
    Public AccntTypeConAR() As String = Split(AccntTypeCon, ",")

    Public AccntAp2 As String = QuickBooks

    ''' <summary>
    ''' Each transaction type name becomes its own element, splitting on the commas of IIFTrnsTypes.
    ''' </summary>
    Public IIFTrnsTypesAR() As String = IIFTrnsTypes.Split(",")

    Public Invoice As String = "INVOICE"
    Public TaxInvoice As String = "TAX INVOICE"


    Public QBPriceDecs As Short = 5 ' default
    Public UOMSetNamesMaxCnt As Integer = 200



    Public SalesTaxNdx As Integer = 0
    Public SalesTaxGrpNdx As Integer = 0
    Public SalesTaxAllNdx As Integer = 0



    Public PaySalesTax As Short = -919
    Public HowPaySalesTax As Interop.QBFC13.ENPaySalesTax = -919


    Public AccountIncomeFirstId As String = ""
    Public AccountIncomeFirstNm As String = ""



    ''' <summary>
    ''' Created when the module loads; QBClose sets it to Nothing.
    ''' </summary>
    Public QBSessionManager As New Interop.QBFC13.QBSessionManager


    ''' <summary>
    ''' Creates the four sales tax arrays on first use or when pNew is True, and otherwise grows
    ''' them when the index reaches the upper bound. With the defaults, the first call gives 21
    ''' slots (0 to 20). Later, with SalesTaxNdx 20, the test 20 &gt;= 20 passes and the arrays grow
    ''' to 0 to 40 with their contents kept. A pVal above 0 replaces SalesTaxNdx as the index
    ''' tested; 0 and the default -9 do not. It returns True unless an exception occurs, in which
    ''' case pOutReason carries the message.
    ''' </summary>
    Public Function CheckSalesTaxBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 20, Optional ByRef pIncrVal As Integer = 20, Optional ByRef pVal As Integer = -9, Optional ByRef pOutReason As String = "") As Boolean
        Dim bRet As Boolean = False
        Dim iNewSize As Integer = 0
        Dim iCurr As Integer
        Try
            CommonM.retB = 0
            pOutReason = ""
            iCurr = SalesTaxNdx
            If pVal > 0 Then
                iCurr = pVal
            End If
            ' A fresh allocation also resets all three sales tax indexes, so older entries are
            ' lost.
            If pNew OrElse SalesTaxItemsAR Is Nothing Then
                SalesTaxNdx = 0
                SalesTaxGrpNdx = 0
                SalesTaxAllNdx = 0
                iNewSize = pInitVal
                ReDim SalesTaxItemsAR(iNewSize)
                ReDim SalesTaxItemGrpsAR(iNewSize)
                ReDim SalesTaxItemAllAR(iNewSize)
                ReDim dSalesTaxItemsRateAR(iNewSize)
            Else
                iNewSize = iCurr + pIncrVal
                ' Growth happens only at or past the upper bound; below it the call changes
                ' nothing.
                If iCurr >= UBound(SalesTaxItemsAR, 1) Then
                    ReDim Preserve SalesTaxItemsAR(iNewSize)
                    ReDim Preserve SalesTaxItemGrpsAR(iNewSize)
                    ReDim Preserve SalesTaxItemAllAR(iNewSize)
                    ReDim Preserve dSalesTaxItemsRateAR(iNewSize)
                End If
            End If
            bRet = True
        Catch ex As Exception
            ' Err.Number is read inside a structured Catch, so the text combines it with the
            ' exception message and any inner message.
            pOutReason = "Check Sales Tax Bounds Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If CommonM.MyTesting Then
                Debugger.Break()
            End If
            CommonM.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CommonM.InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End Try
        ' Logs only on failure, so a normal call writes nothing.
        If Not bRet OrElse pOutReason <> "" Then
            CommonM.fnDebug("Check SalesTax Bounds Exit " & bRet & " " & pOutReason, 5, False, True, True)
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Same pattern as CheckSalesTaxBounds, with a default growth of 100. With CustNdx 20 and
    ''' UBound 20, the arrays grow to 0 to 120. Errors are handled with On Error: if a ReDim fails,
    ''' the function name still holds its default False when the handler resumes at L0, so the
    ''' caller sees False and the message in pOutReason.
    ''' </summary>
    Public Function CheckCustomerBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 20, Optional ByRef pIncrVal As Integer = 100, Optional ByRef pVal As Integer = -9, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1
        CommonM.retB = 0
        pOutReason = ""
        Dim iNewSize As Integer
        Dim iCurr As Integer = CustNdx
        If pVal > 0 Then
            iCurr = pVal
        End If
        If pNew OrElse CustomerFNAR Is Nothing Then
            CustNdx = 0
            iNewSize = pInitVal
            ReDim CustomerTypeAR(iNewSize)
            ReDim CustomerNameAR(iNewSize)
            ReDim CustomerFNAR(iNewSize)
            ReDim CustomerAccntNoAR(iNewSize)
            ReDim CustomerListIDAR(iNewSize)
            ReDim CustomerEditSequenceAR(iNewSize)
            ' These keep 31 rows (0 to 30) for each customer column.
            ReDim CustomerCustomFldValuesAR(30, iNewSize)
            ReDim CustomerCustomFldNamesAR(30, iNewSize)
            ReDim CustomerTaxCodeAR(iNewSize)
            ReDim CustomerEmailAR(iNewSize)
            ReDim CustomerTaxItemAR(iNewSize)
            ReDim CustomerTermsAR(iNewSize)
            ReDim CustomerConfirmedAR(iNewSize)
            ' Reallocating here also clears this item-named array whenever the customer list
            ' starts fresh.
            ReDim ItemXConfirmedRecentAR(iNewSize)
        Else
            iNewSize = iCurr + pIncrVal
            If iCurr >= UBound(CustomerFNAR, 1) Then
                ReDim Preserve CustomerTypeAR(iNewSize)
                ReDim Preserve CustomerNameAR(iNewSize)
                ReDim Preserve CustomerFNAR(iNewSize)
                ReDim Preserve CustomerAccntNoAR(iNewSize)
                ReDim Preserve CustomerListIDAR(iNewSize)
                ReDim Preserve CustomerEditSequenceAR(iNewSize)
                ' Only the customer dimension changes, which is the one change ReDim Preserve
                ' allows on a two-dimensional array.
                ReDim Preserve CustomerCustomFldValuesAR(30, iNewSize)
                ReDim Preserve CustomerCustomFldNamesAR(30, iNewSize)
                ReDim Preserve CustomerTaxCodeAR(iNewSize)
                ReDim Preserve CustomerEmailAR(iNewSize)
                ReDim Preserve CustomerTaxItemAR(iNewSize)
                ReDim Preserve CustomerTermsAR(iNewSize)
                ReDim Preserve CustomerConfirmedAR(iNewSize)
                ReDim Preserve ItemXConfirmedRecentAR(iNewSize)
            End If
        End If
        ' Set only after every ReDim succeeds; this value is what the check at L0 reads.
        CheckCustomerBounds = True
' Shared exit for the normal path and for the error handler.
L0:
        If Not CheckCustomerBounds OrElse pOutReason <> "" Then
            CommonM.fnDebug("Check Customer Bounds Exit " & CheckCustomerBounds & " " & pOutReason, 5, False, True, True)
        End If
        Exit Function
L1:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Check Customer Bounds Err=" & CommonM.Ern & " " & CommonM.Erd
        If CommonM.MyTesting Then
            Debugger.Break()
            ' Resume runs the failing statement again, so while testing the same error repeats
            ' unless state is changed in the debugger.
            Resume
        End If
        pOutReason = CommonM.Msg
        CommonM.DoErrorsNoReturn(CommonM.Msg, "CRITICAL" & vbTab & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' Returns to the shared exit, which logs the failure because the result is still False.
        Resume L0
    End Function

    ''' <summary>
    ''' Same pattern for items, with defaults of 2000 slots and growth of 1000. With ItemXndx 2000
    ''' and UBound 2000, the arrays grow to 0 to 3000. Only a pVal above 0 replaces ItemXndx; 0 and
    ''' negative values, including the default -33, keep it. The ElseIf means growth is checked only
    ''' when no fresh allocation happened.
    ''' </summary>
    Public Function CheckItemXBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 2000, Optional ByRef pIncrVal As Integer = 1000, Optional ByRef pVal As Integer = -33) As Boolean
        On Error GoTo L1
        Dim bRet As Boolean
        Dim iNewSize As Integer
        Dim iCurr As Integer = ItemXndx
        If pVal > -1 Then
            If pVal <> 0 Then
                iCurr = pVal
            End If
        End If
        If pNew OrElse ItemXNameAR Is Nothing Then
            CommonM.fnDebug("Check Itemx Bounds NEW=" & pNew & " itemx name ar=" & (ItemXNameAR Is Nothing), 5, False, True, True)
            ItemXndx = 0
            iCurr = 0
            iNewSize = pInitVal
            ' The arrays feeding the item custom field combo box always have 31 slots (0 to 30),
            ' whatever the item count; the growth branch keeps that size.
            ReDim CustomFldNames4ItemsCboAR(30)
            ReDim CustomFldValues4ItemsCboAR(30)
            ReDim ItemXNameAR(iNewSize)
            ReDim ItemXFNAR(iNewSize)
            ReDim ItemXListIDAR(iNewSize)
            ReDim ItemXEditSequenceAR(iNewSize)
            ReDim ItemXTypeStrAR(iNewSize)
            ReDim ItemXDescAR(iNewSize)
            ReDim ItemXDescPurchAR(iNewSize)
            ReDim ItemXITypeAR(iNewSize)
            ReDim ItemXPrefVendorAR(iNewSize)
            ReDim ItemXSalesAndPurchaseAR(iNewSize)
            ReDim ItemXPriceAR(iNewSize)
            ReDim ItemXCostAR(iNewSize)
            ReDim ItemXIsDupAR(iNewSize)
            ReDim ItemXConfirmedAR(iNewSize)
            ReDim ItemXTaxCodeAR(iNewSize)
            ReDim ItemXUOMSetNameAR(iNewSize)
            ReDim ItemXMPNAR(iNewSize)
            ' As with customers, the item index is the last dimension so that the arrays can later
            ' be grown with Preserve.
            ReDim ItemXCustomFldNamesAR(30, iNewSize)
            ReDim ItemXCustomFldValuesAR(30, iNewSize)
            ReDim ItemXPrefVendorAR(iNewSize)
            ReDim ItemXTypeOrirAR(iNewSize)
        ElseIf iCurr >= UBound(ItemXNameAR, 1) Then
            iNewSize = iCurr + pIncrVal
            ReDim Preserve CustomFldNames4ItemsCboAR(30)
            ReDim Preserve CustomFldValues4ItemsCboAR(30)
            ReDim Preserve ItemXNameAR(iNewSize)
            ReDim Preserve ItemXFNAR(iNewSize)
            ReDim Preserve ItemXListIDAR(iNewSize)
            ReDim Preserve ItemXEditSequenceAR(iNewSize)
            ReDim Preserve ItemXTypeStrAR(iNewSize)
            ReDim Preserve ItemXDescAR(iNewSize)
            ReDim Preserve ItemXDescPurchAR(iNewSize)
            ReDim Preserve ItemXITypeAR(iNewSize)
            ReDim Preserve ItemXPrefVendorAR(iNewSize)
            ReDim Preserve ItemXSalesAndPurchaseAR(iNewSize)
            ReDim Preserve ItemXPriceAR(iNewSize)
            ReDim Preserve ItemXCostAR(iNewSize)
            ReDim Preserve ItemXIsDupAR(iNewSize)
            ReDim Preserve ItemXConfirmedAR(iNewSize)
            ReDim Preserve ItemXTaxCodeAR(iNewSize)
            ReDim Preserve ItemXUOMSetNameAR(iNewSize)
            ReDim Preserve ItemXMPNAR(iNewSize)
            ReDim Preserve ItemXCustomFldNamesAR(30, iNewSize)
            ReDim Preserve ItemXCustomFldValuesAR(30, iNewSize)
            ReDim Preserve ItemXPrefVendorAR(iNewSize)
            ReDim Preserve ItemXTypeOrirAR(iNewSize)
        End If
        ' Reuses iNewSize as the loop counter. It runs on every call, not just after growth, so
        ' the entry at the current index is reset to -1 each time. After growth from 2000 to 3000,
        ' slots 2000 to 3000 become -1. A caller must therefore set the item type at the current
        ' index after this call, not before.
        For iNewSize = iCurr To ItemXNameAR.Length - 1
            ItemXTypeOrirAR(iNewSize) = -1
        Next
        bRet = True
L0:
        ' Returns at the label after the loop and again after the error handler resumes at L0.
        Return bRet
L1:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Check Item X Bounds Err=" & CommonM.Ern & " " & CommonM.Erd
        If CommonM.MyTesting Then
            Debugger.Break()
            Resume
        End If
        CommonM.DoErrorsNoReturn(CommonM.Msg, "CRITICAL" & vbTab & vbTab & vbTab & CommonM.Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume L0
    End Function

    ''' <summary>
    ''' Ends the QBFC session, closes the connection, clears the request sets and company name, and
    ''' restores the main window caption, status label and company selector. Failures go to
    ''' pOutReason and the debug log, not to the user.
    ''' </summary>
    Public Sub QBClose(Optional ByRef pOutReason As String = "")
        pOutReason = ""
        Try
            CommonM.fnDebug("QBClose Entered " & QBCompanyName & " FFn=" & QBCompanyFileNameCurr, 5, False, True, True)
            ' Ending the session has its own Try, so a failure there is logged and CloseConnection
            ' still runs.
            If QBSessionManager IsNot Nothing Then
                Try
                    QBSessionManager.EndSession()
                Catch ex As Exception
                    pOutReason = "QB Close End Session Err=" & Err.Number & " " & ex.Message
                    If ex.InnerException IsNot Nothing Then
                        pOutReason = pOutReason & " " & ex.InnerException.Message
                    End If
                    If CommonM.MyTesting Then
                        Debugger.Break()
                    End If
                    CommonM.fnDebug(pOutReason, 5, False, True, True)
                End Try
                QBSessionManager.CloseConnection()
            End If
            RequestMsgSet = Nothing
            RequestMsgSetC = Nothing
            ' QBCompanyName is cleared here and again after the Try, so it ends up empty even if a
            ' form update throws.
            QBFileMode = -777
            QBCompanyName = ""
            ' The caption is restored only if a connection was open and a caption was saved before
            ' the company name was added.
            If QBOpened AndAlso aIIFImporterM.MainCaptionB4Company <> "" Then
                aIIFImporterM.FormMain.Text = aIIFImporterM.MainCaptionB4Company
            End If
            aIIFImporterM.FormMain.lblMsg.Text = "QuickBooks Connection closed "
            ' Refresh repaints the form now, so the status text appears before any slower work
            ' that follows.
            aIIFImporterM.FormMain.Refresh()
            QBOpened = False
            QBSessionManager = Nothing
            ' Selecting the first entry only when the list has items avoids an out-of-range
            ' SelectedIndex.
            If aIIFImporterM.FormMain.cboCompanyCurr.Items.Count > 0 Then
                aIIFImporterM.FormMain.cboCompanyCurr.SelectedIndex = 0
            End If
        Catch ex As Exception
            pOutReason = "QB Close Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If CommonM.MyTesting Then
                Debugger.Break()
            End If
            CommonM.fnDebug(pOutReason, 5, False, True, True)
        End Try
        ' These assignments run after the Try whatever happened inside it, so the module is always
        ' left in the closed state, with QBOpened False and no session manager or request sets.
        QBCompanyName = ""
        QBOpened = False
        QBSessionManager = Nothing
        RequestMsgSet = Nothing
        RequestMsgSetC = Nothing
    End Sub


End Module
