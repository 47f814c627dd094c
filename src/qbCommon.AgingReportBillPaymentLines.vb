Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Scripting
Imports Microsoft.VisualBasic.Compatibility
Imports System.DirectoryServices

Imports Interop.QBFC13
Partial Module qbCommon


    ''' <summary>
    ''' Returns True only when the whole report is read without a runtime error. Any error jumps to
    ''' L0 and leaves the default False. pRepDataAR and pRepTitleAR are reallocated here, so their
    ''' earlier contents are lost. pAsOf and pRepPgmNamesAR are never read.
    ''' </summary>
    Function AgingQueryReportQuerySub(ByRef pRepDataAR As Object, Optional ByRef pIncludeColsAR As Object = Nothing, Optional ByRef pRepTitleAR As Object = Nothing, Optional ByRef pName As Object = "", Optional ByRef pRepPgmNamesAR As Object = Nothing, Optional ByRef pRepMax As Object = Nothing, Optional ByRef pFromDate As Object = "", Optional ByRef pToDate As Object = "", Optional ByRef pAsOf As Object = "", Optional ByRef pListID As Object = "", Optional ByRef pReportType As Object = 0, Optional ByRef pDetailLevel As Object = 2, Optional ByRef pDisplay As Object = False) As Boolean
        'EntryPoint

        On Error GoTo L0

        ' Resets the program column map on every call. The -111 and -1000 values are placeholders
        ' that stay in place until they are overwritten below.
        ReDim sRepPgmNamesAR(5)
        ReDim iRepNdxAR(5)
        iRepMax = 0
        iRepFName = -111
        iRepFDate = -111
        iRepFType = -111
        iRepFAmount = -111

        Dim iAR As Integer
        Dim reportQuery As IAgingReportQuery
        For iAR = 0 To UBound(iRepNdxAR)
            iRepNdxAR(iAR) = -1000
        Next iAR
        '==========================
        '=========Name=============
        '==========================
        Dim i As Short
        ' Fills the six slots from ReDim(5) in order: Name 0, Amount 1, Date 2, Type 3, Num 4,
        ' Open Balance 5. iRepMax ends at 6, which is the count and not the last index.
        i = 0
        sRepPgmNamesAR(i) = "Name"
        iRepFName = i
        i = i + 1
        sRepPgmNamesAR(i) = "Amount"
        iRepFAmount = i
        i = i + 1
        sRepPgmNamesAR(i) = "Date"
        iRepFDate = i
        i = i + 1
        sRepPgmNamesAR(i) = "Type"
        iRepFType = i
        i = i + 1
        sRepPgmNamesAR(i) = "Num"
        iRepFRefNo = i
        i = i + 1
        sRepPgmNamesAR(i) = "Open Balance"
        iRepFOpenBal = i
        i = i + 1
        iRepMax = i

        Call QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' Clearing first makes the aging query the only request in the set, so reading GetAt(0)
        ' later gets its response.
        RequestMsgSetReports.ClearRequests()
        reportQuery = RequestMsgSetReports.AppendAgingReportQueryRq

        reportQuery.AgingReportType.SetValue(pReportType)
        reportQuery.DisplayReport.SetValue(pDisplay)  '0 = false -1 = true
        reportQuery.ReportDetailLevelFilter.SetValue(pDetailLevel)
        Dim EntityStr As String
        ' pName can be a single full name or an array of them. Each array element is added to
        ' FullNameList one at a time.
        If VB.IsArray(pName) Then
            Dim ii As Short
            For ii = 0 To UBound(pName)
                EntityStr = pName(ii)
                QBAddVal(reportQuery.ReportEntityFilter.ORReportEntityFilter.FullNameList, EntityStr, False)
            Next
        Else
            QBAddVal(reportQuery.ReportEntityFilter.ORReportEntityFilter.FullNameList, pName, False)
        End If
        ' An array of list IDs goes to FullListIDList through a late-bound call. A single value
        ' goes to ListIDList instead.
        If VB.IsArray(pListID) Then
            Dim ii As Short
            For ii = 0 To UBound(pListID)
                EntityStr = pListID(ii)
                QBAddVal(CObj(reportQuery.ReportEntityFilter.ORReportEntityFilter).FullListIDList, EntityStr, False)
            Next
        Else
            QBAddVal(reportQuery.ReportEntityFilter.ORReportEntityFilter.ListIDList, pListID, False)
        End If

        ' The aging date is always today. None of the parameters can change it.
        QBSetVal(reportQuery.ReportAgingAsOf, ENReportAgingAsOf.raaoToday, False, False, False, "", False, False, "")
        QBSetVal(reportQuery.ORReportPeriod.ReportPeriod.FromReportDate, pFromDate, False, False, False, "", False, False, "")

        Dim RecDateDT As Date
        ' The end date is set only when one is given. Under Option Strict Off the string is
        ' converted to Date, and text that cannot be parsed raises an error that goes to L0.
        If VB.Len(pToDate) > 0 Then
            RecDateDT = pToDate
            QBSetVal(reportQuery.ORReportPeriod.ReportPeriod.ToReportDate, RecDateDT, False, False, False, "", False, False, "")
        End If

        ' Asks for every transaction type, so the report is not narrowed by transaction type.
        reportQuery.ReportTxnTypeFilter.TxnTypeFilterList.Add(ENTxnTypeFilter.ttfAll)

        'IIncludeColumnList
        If Not IsNothing(pIncludeColsAR) Then
            Dim ii As Short
            ' Each entry in the caller's column list is added as a column to include. When the
            ' argument is Nothing, the report keeps its default columns.
            For ii = 0 To UBound(pIncludeColsAR)
                QBAddVal(reportQuery.IncludeColumnList, pIncludeColsAR(ii), False)
            Next ii
        End If

        ' Sends the whole report request set in one call and stores the reply in the shared
        ' response field.
        ResponseMsgSetReports = QBSessionManager.DoRequests(RequestMsgSetReports)
        i = 1148

        ResponseList = ResponseMsgSetReports.ResponseList
        ' Only the first response is read, which matches the single request added above.
        Response = ResponseList.GetAt(0)
        StatusCode = Response.StatusCode

        StatusMessage = Response.StatusMessage
        ' When the status is nonzero, the code and message are passed to CloseWmsg. The code that
        ' follows still reads Response.Detail.
        If StatusCode <> 0 Then
            Call CloseWmsg(" Gen Detail Rep Q Sub failed " & StatusCode & " " & StatusMessage)
        End If
        ResponseType = Response.Type.GetValue

        ' Any response type other than 1148 is treated as the wrong reply and sent to CloseWmsg.
        If ResponseType <> 1148 Then
            Call CloseWmsg(" Gen Detail Rep Q Sub wrong resp " & ResponseType)
        End If

        Dim reportRet As IReportRet
        Dim ColSort As Short
        Dim ColTitleNo As Short
        Dim ColDataNo As Short
        Dim RowNum As Short
        Dim TextLines As Short
        Dim ROs As Short
        Dim colDesc As IColDesc
        Dim colTitle As IColTitle

        Dim orData As IORReportData
        Dim colData As IColData
        Dim colType As ENColType
        Dim dataType As ENdataType
        Dim ColDataStr As String
        Dim ColRowStr As String
        Dim ColNum As Integer
        Dim TitleRow As Integer
        Dim RowID As Integer
        Dim rowType As ENrowType
        Dim RowTypeStr As String
        Dim Bal As Double

        ' Response.Detail is assigned to IReportRet through late binding, which Option Strict Off
        ' allows.
        reportRet = Response.Detail
        Dim ReportTitleStr As String
        ReportTitleStr = reportRet.ReportTitle.GetValue
        Dim ReportSubtitleStr As String
        ReportSubtitleStr = reportRet.ReportSubtitle.GetValue
        TextLines = reportRet.NumRows.GetValue
        ROs = reportRet.NumColumns.GetValue
        Dim DateStr As String
        Dim ColHdrNo As Short
        ColHdrNo = reportRet.NumColTitleRows.GetValue
        ' The column count is taken again from ColDescList. This is the value used to size the
        ' arrays below.
        ROs = reportRet.ColDescList.Count
        ' 5 is used only as the first row bound of the ReDim below. The variable is then reused as
        ' a loop index.
        ColDataNo = 5   'Column Runner

        ' The upper bound is the column count, so slot 0 through slot count all exist. With 6
        ' columns, colIDs 1 through 6 fit.
        ReDim pRepTitleAR(ROs)
        ReDim pRepDataAR(ColDataNo, ROs)
        ReDim RepTotalAR(ROs)

        For ColSort = 0 To reportRet.ColDescList.Count - 1
            colDesc = reportRet.ColDescList.GetAt(ColSort)

            colType = colDesc.ColType.GetValue
            ColRowStr = colDesc.ColType.GetAsString
            ' colID, not ColSort, chooses the title slot. Titles therefore line up with the colIDs
            ' that the data rows use.
            ColNum = colDesc.colID.GetValue
            ' Reminder that ColTitleRow is a number from 0 to (NumColTitleRows - 1),
            ' where NumColTitleRows is a value returned within the report response
            ' This determines which column titles to use for each column

            ' col types are typically: ENColType.cotTxnType, ENColType.cotDate,
            ' ENColType.cotAmount, and ENColType.cotString
            dataType = colDesc.dataType.GetValue
            ColRowStr = colDesc.dataType.GetAsString
            ' Data Type possible values are ENdataType.dtInt, ENdataType.dtFloat, ENdataType.dtDate,
            ' ENdataType.dtString, and ENdataType.dtName
            ' While the data type indicates what kind of data (e.g. date or string) you still need
            ' the colDesc.colType to determine if the number is a normal number or an amount
            ' or the string is a name or string.
            For ColTitleNo = 0 To (colDesc.ColTitleList.Count - 1)
                ' If a column has several title rows, each value overwrites the same slot. The
                ' last non-empty title in the list is the one kept.
                colTitle = colDesc.ColTitleList.GetAt(ColTitleNo)
                TitleRow = colTitle.titleRow.GetValue
                If Not colTitle.value Is Nothing Then
                    pRepTitleAR(ColNum) = colTitle.value.GetValue
                End If
            Next
            ' col titles are the top line of each column. Usually only a single title row is returned
            ' if NumColTitleRows is 1 otherwise there will be 1 field in the list per NumColTitleRows
        Next 'ColNum

        ' This replaces the shape set earlier with one row per report entry and one column per
        ' colID. Rows are indexed by their position in ORReportDataList, not by rowNumber.
        ReDim pRepDataAR(reportRet.ReportData.ORReportDataList.Count, reportRet.ColDescList.Count)
        ' Only data rows write into pRepDataAR. Text, subtotal and total entries still use a row
        ' index but leave that row empty. For example, with data, data, subtotal, rows 0 and 1 are
        ' filled and row 2 stays blank.
        For RowNum = 0 To reportRet.ReportData.ORReportDataList.Count - 1
            orData = reportRet.ReportData.ORReportDataList.GetAt(RowNum)
            RowID = -19
            ' Rows can be returned as data, subtotals, and/or total rows in that order
            ' however, data rows aren't always returned Sections with no data rows
            ' will not show the subtotal or total rows
            If Not orData.DataRow Is Nothing Then
                If Not orData.DataRow.RowData Is Nothing Then
                    If Not orData.DataRow.RowData.rowType Is Nothing Then
                        rowType = orData.DataRow.RowData.rowType.GetValue
                        RowTypeStr = orData.DataRow.RowData.rowType.GetAsString
                        RowID = orData.DataRow.rowNumber.GetValue
                    End If
                    If Not orData.DataRow.RowData.value Is Nothing Then
                        ColDataStr = orData.DataRow.RowData.value.GetValue
                    End If
                End If
                If Not orData.DataRow.ColDataList Is Nothing Then
                    For ColDataNo = 0 To orData.DataRow.ColDataList.Count - 1
                        colData = orData.DataRow.ColDataList.GetAt(ColDataNo)
                        ColNum = colData.colID.GetValue
                        If Not colData.value Is Nothing Then
                            ' The cell is addressed by list position and colID and gets the
                            ' value's string form. A cell with no value keeps its default.
                            pRepDataAR(RowNum, ColNum) = colData.value.GetValue

                            ColNum = ColNum
                        End If

                        If Not colData.dataType Is Nothing Then
                            dataType = colData.dataType.GetValue
                            DateStr = colData.dataType.GetAsString
                            ColNum = ColNum
                        End If
                    Next
                End If
                RowID = orData.DataRow.rowNumber.GetValue
            End If
            ' The data row has both column and row data. Column data specifies the column value,
            ' type, and column id the element is in. Row data has the string value of the entire
            ' row and the type. It is possible for any given data row to have no column data, but
            ' to have row data.
            If Not orData.TextRow Is Nothing Then
                RowID = orData.TextRow.rowNumber.GetValue
                If Not orData.TextRow.value Is Nothing Then
                    ColDataStr = orData.TextRow.value.GetValue
                    ColNum = ColNum
                End If
            End If

            ' A text row contains explanatory text for the report, for example a warning that the report
            ' data is not accurate

            If Not orData.SubtotalRow Is Nothing Then
                If Not orData.SubtotalRow.RowData Is Nothing Then
                    If Not orData.SubtotalRow.RowData.rowType Is Nothing Then
                        rowType = orData.SubtotalRow.RowData.rowType.GetValue
                        RowTypeStr = orData.SubtotalRow.RowData.rowType.GetAsString
                    End If
                    If Not orData.SubtotalRow.RowData.value Is Nothing Then
                        ColDataStr = orData.SubtotalRow.RowData.value.GetValue
                        ColNum = ColNum
                    End If
                End If
                RowID = orData.SubtotalRow.rowNumber.GetValue
                If Not orData.SubtotalRow.ColDataList Is Nothing Then
                    For ColDataNo = 0 To orData.SubtotalRow.ColDataList.Count - 1
                        colData = orData.SubtotalRow.ColDataList.GetAt(ColDataNo)
                        ColNum = colData.colID.GetValue
                        If Not colData.value Is Nothing Then
                            ColDataStr = colData.value.GetValue
                            ' iRepNdxAR is reset to -1000 at the start of the call and is not
                            ' assigned anywhere in this routine.
                            If ColNum = iRepNdxAR(iRepFOpenBal) AndAlso VB.Len(ColDataStr) > 0 Then

                                Bal = Val(ColDataStr)

                            End If
                        End If

                        If Not colData.dataType Is Nothing Then
                            dataType = colData.dataType.GetValue
                            DateStr = colData.dataType.GetAsString
                            ColNum = ColNum
                        End If
                    Next
                End If
            End If

            If Not orData.TotalRow Is Nothing Then
                If Not orData.TotalRow.RowData Is Nothing Then
                    If Not orData.TotalRow.RowData.rowType Is Nothing Then
                        rowType = orData.TotalRow.RowData.rowType.GetValue
                        RowTypeStr = orData.TotalRow.RowData.rowType.GetAsString
                    End If
                    If Not orData.TotalRow.RowData.value Is Nothing Then
                        ColDataStr = orData.TotalRow.RowData.value.GetValue
                        ColNum = ColNum
                    End If
                End If
                RowID = orData.TotalRow.rowNumber.GetValue

                If Not orData.TotalRow.ColDataList Is Nothing Then
                    For ColDataNo = 0 To orData.TotalRow.ColDataList.Count - 1
                        colData = orData.TotalRow.ColDataList.GetAt(ColDataNo)
                        ColNum = colData.colID.GetValue
                        If Not colData.value Is Nothing Then
                            ColDataStr = colData.value.GetValue

                            ColNum = ColNum
                        End If

                        If Not colData.dataType Is Nothing Then
                            dataType = colData.dataType.GetValue
                            RowTypeStr = colData.dataType.GetAsString
                        End If
                    Next
                End If
            End If
        Next RowNum

        ' Reached only when no runtime error occurred, after every entry in the report list has
        ' been processed.
        AgingQueryReportQuerySub = True
        Exit Function
L0:

        Ern = VB.Err.Number
        Erd = VB.Err.Description
        Msg = "Gen Seb Query Sub Err=" & Ern & " " & Erd

        ' While testing, execution stops in the debugger, and Resume then retries the statement
        ' that failed.
        If MyTesting Then Stop : Resume

        ' If control comes back from DoErrorsNoReturn, the function ends with its default result
        ' of False.
        Call DoErrorsNoReturn(Msg, "CRITICAL" & VB.vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

    End Function


    ''' <summary>
    ''' pByCreditCard is an Object read as a Boolean under Option Strict Off, and Nothing counts as
    ''' False, which means the check path. Both paths pass the amount, transaction ids, auto-apply
    ''' flag, set-credit flag and just-set flag. The credit array and reason are always passed as
    ''' Nothing and "".
    ''' </summary>
    Function BillPaymentLineAddSub(ByRef pAmtStr As String, Optional ByRef pTxnID As String = "", Optional ByRef pLineTxnID As String = "", Optional ByRef pAutoApply As Boolean = False, Optional ByRef pSetCredit As Boolean = False, Optional ByRef pJustSet As Boolean = False, Optional ByRef pCreditAR() As String = Nothing, Optional ByRef pByCreditCard As Object = Nothing) As Boolean
        If pByCreditCard Then
            BillPaymentLineAddSub = BillPaymentCreditCardLineAddSub(pAmtStr, pTxnID, pLineTxnID, pAutoApply, pSetCredit, pJustSet, Nothing, "")
        Else
            BillPaymentLineAddSub = BillPaymentCheckLineAddSub(pAmtStr, pTxnID, pLineTxnID, pAutoApply, pSetCredit, pJustSet, Nothing, "")
        End If

    End Function


    ''' <summary>
    ''' Returns True only when a bill is paid, meaning TxnID was set on a new applied entry.
    ''' Auto-apply, a missing id and the set-credit path all return False. pOutReason tells the
    ''' caller why nothing was applied.
    ''' </summary>
    Function BillPaymentCheckLineAddSub(ByRef pAmtStr As String, Optional ByRef pTxnID As String = "", Optional ByRef pLineTxnID As String = "", Optional ByRef pAutoApply As Boolean = False, Optional ByRef pSetCredit As Boolean = False, Optional ByRef pJustSet As Boolean = False, Optional ByRef pCreditAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        'EntryPoint

        Dim Amt As Double
        Dim Outmsg As String = ""
        Dim Total As String = ""
        Dim AmtT As String = ""
        Dim TranID As String = ""
        Dim CreditRef As String = ""

        On Error GoTo L3

        ' The payments request set becomes the active set before any work, and the error path sets
        ' it again.
        WhichRequestMsgSet = RequestMsgSetPayments
        Dim MainFrm As frmMain = FormMain

        ' Val reads only the leading number, and text with no number gives 0. A negative amount is
        ' made positive, so "-125.50" becomes 125.5.
        Amt = Val(pAmtStr)
        If Amt < 0 Then
            Amt = -Amt
        End If
        ' When RPDoing is "R", the header is not built here. BillPaymentCheckAdd must already hold
        ' a check payment, or the Append below fails and goes to L3.
        If Not RPDoing = "R" Then
            Call BillPaymentCheckAddSub(pAutoApply, Amt)
        End If
        ' On auto-apply no entry is appended. Control falls through to L2, which logs the reason,
        ' and the result stays False.
        If pAutoApply Then
            If MyTesting Then Stop
            pOutReason = " Auto Apply "
        Else
            If VB.Len(pTxnID) = 0 Then
                If MyTesting Then Stop
                pOutReason = "Missing Txn id"
            Else
                ' Every applied entry is added to the shared check payment, so several calls build
                ' up several lines on one payment.
                AppliedToTxnAdd = BillPaymentCheckAdd.AppliedToTxnAddList.Append()
                If pSetCredit Then
                    ' With pJustSet, an applied entry is appended but no credit is put on it.
                    ' Either way, Exit Function skips the L2 log and returns False.
                    If Not pJustSet Then
                        SetCredit = AppliedToTxnAdd.SetCreditList.Append
                        SetCredit.AppliedAmount.SetValue(Amt)
                        SetCredit.CreditTxnID.SetValue(pTxnID)
                        ' The credit line id goes through QBSetVal, while the credit transaction
                        ' id and amount are set directly.
                        QBSetVal(SetCredit.TxnLineID, pLineTxnID, False, False, False, "", False, False, "")
                    End If
                    Exit Function
                Else
                    AppliedToTxnAdd.TxnID.SetValue(pTxnID)
                    ' An amount of zero is left out entirely. Any other amount is sent as
                    ' two-decimal text, so 125.5 becomes "125.50".
                    If Not Amt = 0 Then
                        AppliedToTxnAdd.PaymentAmount.SetValue(VB6.Format(Amt, "0.00"))
                    End If
                    WhichRequestMsgSet = RequestMsgSetPayments
                    BillPaymentCheckLineAddSub = True
                End If
                GoTo L2

            End If
        End If

L2:
        ' Logs the outcome and reason for the auto-apply, missing-id and bill paths. The
        ' set-credit path never reaches this line.
        fnDebug("Bill Payment Check Line Add Sub Exit " & BillPaymentCheckLineAddSub & " " & pOutReason, 5, False, True, True)

        Exit Function
L3:

        WhichRequestMsgSet = RequestMsgSetPayments

        Ern = VB.Err.Number
        Erd = VB.Err.Description
        Msg = "Bill Payment CHeck Line Add Sub Err=" & Ern & " " & Erd
        ' An error equal to qbErrNotInVer resumes at the statement after the one that failed. That
        ' one field is skipped and the rest of the line is still built.
        If VB.Err.Number = qbErrNotInVer Then
            'Not avail in this version
            Resume Next
        End If
        If MyTesting Then Stop : Resume
        Msg = "Unable to process Bill Payment " & vbCrLf & vbCrLf & Msg

        ' Reports the failure with InCnt in the log text. The function result stays as it was when
        ' the error occurred.
        Call DoErrorsNoReturn(Msg, "ERROR" & VB.vbTab & InCnt & VB.vbTab & VB.vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)


    End Function

End Module
