Imports Interop.QBFC13

Partial Module qbCommon

#Region "DetailReportResults"

    ''' <summary>
    ''' Builds the grid in two passes. The first pass reads the column descriptors to record
    ''' titles and find the Name, Date, Type and Trans # columns. The second pass copies each
    ''' data row's cell values into ReportDataAR, optionally dropping rows whose Type is not in
    ''' pTypeAfter and, in summary mode, dropping repeated lines of one transaction. pDim2 sets
    ''' the starting column bound only. Returns True on success and False when ReportRet is
    ''' Nothing or any error occurs.
    ''' </summary>
    Private Function ParseCustomDetailReportRet(ByRef ReportRet As IReportRet, Optional ByRef pName As String = "", _
          Optional ByRef pTxnNo As Object = "", Optional ByRef pFromModDate As Object = "", _
          Optional ByRef pToModDate As Object = "", Optional ByRef pFromRepDate As Object = "", _
          Optional ByRef pToRepDate As Object = "", Optional ByRef pJob As Object = "", _
          Optional ByRef pMaxNum As Object = "", Optional ByRef pGetLineItems As Object = "", _
          Optional ByRef pGetLinkedTxns As Object = "", Optional ByRef pTypeBefore As Object = "", _
          Optional ByRef pTypeAfter As Object = "", Optional ByRef pDoTypeAfter As Object = True, _
          Optional ByRef pDetailLevel As Object = 0, Optional ByRef pDim2 As Object = 13) As Boolean
        Dim i As Short
        Dim ColID As Short, TitleRow As Integer
        Dim ReportTitle As String, ReportSubTitle As String
        Dim ReportBasis As ENReportBasis
        Dim RowType As ENrowType, ColNum As Integer
        Dim ColType1 As ENColType
        Dim DataType As ENdataType, ColDataType As ENdataType
        Dim NumTitleRows As Integer, NumColumns As Integer, NumRows As Integer
        Dim ReportData As IORReportData, ColDataRet As IColData
        Dim RowNum As Integer
        Dim k As Short, ColData As IColData, ReportTotalValue As String
        Dim mValue As String, ParseCustomDetailReportRet1 As Object = False
        ' These column IDs stay 0 when no title matches, so lookups then read column 0.
        Dim TypeColID As Short, DateColID As Short, NameColID As Short, RefnumColID As Short
        Dim SubTotalRow1 As Integer, RowNum1 As Integer
        Dim TextValue As Object
        Dim loopcount2 As Object, DataColID As Object, i1 As Object
        ' RefNum and TxnType hold the Trans # and Type of the row that began the current
        ' transaction, for comparison with later rows.
        Dim RefNum As String, TxnType As String
        Dim ColDescRet As IColDesc, ColTitleRet As IColTitle
        Dim ReportRowNum As Integer, TextRowNum As Integer
        Dim TotalRowType As ENrowType, TotalRowTotal As String

        ' Starts as False so that the early exit on Nothing and the error path both return
        ' False.
        ParseCustomDetailReportRet = ParseCustomDetailReportRet1
        On Error GoTo BCDRRET_Error

        fnDebug("Parse Custom Report Ret entered", 5, False, True, True)

        If ReportRet Is Nothing Then Exit Function
        ColID = 0
        ReportTitle = ReportRet.ReportTitle.GetValue
        ReportSubTitle = ReportRet.ReportSubtitle.GetValue
        If ReportRet.ReportBasis Is Nothing = False Then ReportBasis = ReportRet.ReportBasis.GetValue

        NumRows = ReportRet.NumRows.GetValue
        NumColumns = ReportRet.NumColumns.GetValue
        NumTitleRows = ReportRet.NumColTitleRows.GetValue
        ' Sized past NumColumns because it is indexed by colID rather than by position.
        ReDim ReportColDescAR(0 To NumColumns + 1)
        For RowNum = 0 To ReportRet.ColDescList.Count - 1
            ColDescRet = ReportRet.ColDescList.GetAt(RowNum)
            ColType1 = ColDescRet.ColType.GetValue
            ColNum = ColDescRet.colID.GetValue
            DataType = ColDescRet.dataType.GetValue
            For k = 0 To ColDescRet.ColTitleList.Count - 1
                ColTitleRet = ColDescRet.ColTitleList.GetAt(k)
                TitleRow = ColTitleRet.titleRow.GetValue
                If ColTitleRet.value Is Nothing = False Then
                    TextValue = ColTitleRet.value.GetValue
                    ReportColDescAR(ColNum) = TextValue
                    ' Title matching is case-insensitive and exact, except that any title
                    ' containing AMOUNT is matched. The empty branches recognise titles
                    ' without recording a column.
                    If UCase(TextValue) = "NAME" Then
                        NameColID = ColNum
                    ElseIf UCase(TextValue) = "QTY" Then 'ignore these
                    ElseIf UCase(TextValue) = "DESCRIPTION" Then 'ignore these
                    ElseIf InStr(UCase(TextValue), "AMOUNT") <> 0 Then
                    ElseIf UCase(TextValue) = "DATE" Then
                        DateColID = ColNum
                    ElseIf UCase(TextValue) = "ITEM" Then
                    ElseIf UCase(TextValue) = "SOURCE NAME" Then
                    ElseIf UCase(TextValue) = "TYPE" Then
                        TypeColID = ColNum
                    ElseIf UCase(TextValue) = "TRANS #" Then
                        RefnumColID = ColNum
                    ElseIf UCase(TextValue) = "NUM" Then
                    End If
                    ' ColID tracks the highest titled colID; after the loop it ends one past
                    ' that.
                    If ColNum > ColID Then ColID = ColNum
                End If
            Next
        Next
        ColID = ColID + 1

        If ReportRet.ReportData Is Nothing = False Then
            loopcount2 = ReportRet.ReportData.ORReportDataList.Count
            fnDebug("Doing Parse Customer Detail Report for " & loopcount2 & " rows", 5, False, True, True)

            RowNum1 = 0
            ' Rows get 20 spare entries beyond the report's row count because the write to
            ' RowNum1 + 1 further down needs a row after the last data row. For example, 50
            ' report rows give row bounds 0 to 70.
            ReDim ReportDataAR(0 To loopcount2 + 20, 0 To pDim2)
            For RowNum = 0 To ReportRet.ReportData.ORReportDataList.Count - 1
                ' Clears the target row on every pass. RowNum1 does not advance for filtered,
                ' dropped, text, subtotal or total entries, so the same row can be written
                ' again and must not keep old cells.
                For loopcount2 = 0 To UBound(ReportDataAR, 2)
                    ReportDataAR(RowNum1, loopcount2) = ""
                Next
                ReportData = ReportRet.ReportData.ORReportDataList.GetAt(RowNum)
                If ReportData.DataRow Is Nothing = False Then
                    If ReportData.DataRow.RowData Is Nothing = False Then
                        If ReportData.DataRow.RowData.rowType Is Nothing = False Then RowType = ReportData.DataRow.RowData.rowType.GetValue
                        If ReportData.DataRow.RowData.value Is Nothing = False Then ReportTotalValue = ReportData.DataRow.RowData.value.GetValue
                    End If
                    If ReportData.DataRow.ColDataList Is Nothing = False Then
                        ReportRowNum = ReportData.DataRow.rowNumber.GetValue
                        For i = 0 To ReportData.DataRow.ColDataList.Count - 1
                            ColData = ReportData.DataRow.ColDataList.GetAt(i)
                            DataColID = ColData.colID.GetValue
                            If ColData.value Is Nothing = False Then
                                mValue = ColData.value.GetValue
                                ' Widens the column dimension when a colID exceeds it. ReDim
                                ' Preserve can only change the last dimension, which here is
                                ' the column one. For example, with pDim2 = 13 a colID of 15
                                ' raises the bound to 16.
                                If DataColID > UBound(ReportDataAR, 2) Then ReDim Preserve ReportDataAR(UBound(ReportDataAR, 1), DataColID + 1)

                                ' The type filter applies only when pDoTypeAfter is True and
                                ' pTypeAfter is an array; otherwise every value is stored.
                                If pDoTypeAfter = False Or IsArray(pTypeAfter) = False Then GoTo JustDoIt
                                ' In the Type column, the value is kept only if it matches,
                                ' case-insensitively, an entry before the first empty one in
                                ' pTypeAfter. Otherwise the whole row is abandoned without
                                ' advancing RowNum1, and the next data row clears the cells
                                ' already written.
                                If UCase(ReportColDescAR(DataColID)) = "TYPE" Then
                                    For loopcount2 = 0 To UBound(pTypeAfter)
                                        If Len(pTypeAfter(loopcount2)) = 0 Then Exit For
                                        If UCase(mValue) = UCase(pTypeAfter(loopcount2)) Then GoTo JustDoIt
                                    Next
                                    GoTo NextI
                                End If
JustDoIt:
                                ' Date text is parsed with CDate and stored back as text, so
                                ' its format follows the current culture.
                                If DataColID = DateColID Then
                                    If Len(mValue) > 0 Then mValue = CDate(mValue)
                                End If
                                ReportDataAR(RowNum1, DataColID) = mValue
                            End If
                            If ColData.dataType Is Nothing = False Then ColDataType = ColData.dataType.GetValue
                        Next
                        ' Blanks the Name cell of the next row ahead of time; this relies on
                        ' the spare rows.
                        ReportDataAR(RowNum1 + 1, NameColID) = ""
                        RowNum1 = RowNum1 + 1
                        i1 = RowNum1 - 1
                        If i1 < 0 Then GoTo NextI
                        ' If there is no previous reference or this row has no Trans #,
                        ' nothing matches and control falls through to record this row as the
                        ' new reference. A different Trans # or Type also resets the
                        ' reference. Only a row equal to the reference in both counts as a
                        ' repeated line.
                        If Len(RefNum) = 0 Or Len(ReportDataAR(i1, RefnumColID)) = 0 Then
                        ElseIf ReportDataAR(i1, RefnumColID) <> RefNum _
                                OrElse ReportDataAR(i1, TypeColID) <> TxnType Then
                            GoTo RefreshRefrence
                        Else
                            ' Summary mode blanks the just-written duplicate and rolls RowNum1
                            ' back. For example, rows with Trans # 7 Invoice, 7 Invoice, 8
                            ' Bill end up as grid rows 0 = 7 and 1 = 8.
                            If pDetailLevel = ENReportDetailLevelFilter.rdlfSummaryOnly Then
                                ' RowNum1 was just incremented, so it is at least 1 here.
                                If RowNum1 > 0 Then 'he hasn't seen it so delete the 1 just put in
                                    For loopcount2 = 0 To UBound(ReportDataAR, 2)
                                        ReportDataAR(RowNum1 - 1, loopcount2) = ""
                                    Next
                                    RowNum1 = RowNum1 - 1
                                End If
                            End If
                            ' Skips the reference update, so later repeats are still compared
                            ' with the first line of the transaction.
                            GoTo NextI
                        End If
RefreshRefrence:
                        ' Taken from the row just written; row i1 is the last stored row.
                        TxnType = ReportDataAR(i1, TypeColID)
                        RefNum = ReportDataAR(i1, RefnumColID)
                    End If
                End If
                ' Text, subtotal and total entries are only read into locals. They add nothing
                ' to ReportDataAR and never advance RowNum1.
                If ReportData.TextRow Is Nothing = False Then
                    TextRowNum = ReportData.TextRow.rowNumber.GetValue
                    If ReportData.TextRow.value Is Nothing = False Then TextValue = ReportData.TextRow.value.GetValue
                End If
                If ReportData.SubtotalRow Is Nothing = False Then
                    If ReportData.SubtotalRow.RowData Is Nothing = False Then
                        If ReportData.SubtotalRow.RowData.rowType Is Nothing = False Then TextValue = ReportData.SubtotalRow.RowData.rowType.GetValue
                        If ReportData.SubtotalRow.RowData.value Is Nothing = False Then TextValue = ReportData.SubtotalRow.RowData.value.GetValue
                    End If
                    If ReportData.SubtotalRow.ColDataList Is Nothing = False Then
                        For k = 0 To ReportData.SubtotalRow.ColDataList.Count - 1
                            ColData = ReportData.SubtotalRow.ColDataList.GetAt(k)
                            TextValue = ColData.colID.GetValue
                            If ColData.value Is Nothing = False Then TextValue = ColData.value.GetValue
                            If Not (ColData.dataType Is Nothing) Then TextValue = ColData.dataType.GetValue
                        Next
                    End If
                    SubTotalRow1 = ReportData.SubtotalRow.rowNumber.GetValue
                End If

                If ReportData.TotalRow Is Nothing = False Then
                    If ReportData.TotalRow.RowData Is Nothing = False Then
                        If ReportData.TotalRow.RowData.rowType Is Nothing = False Then TotalRowType = ReportData.TotalRow.RowData.rowType.GetValue
                        If ReportData.TotalRow.RowData.value Is Nothing = False Then TotalRowTotal = ReportData.TotalRow.RowData.value.GetValue
                    End If
                    If ReportData.TotalRow.ColDataList Is Nothing = False Then
                        For k = 0 To ReportData.TotalRow.ColDataList.Count - 1
                            ColDataRet = ReportData.TotalRow.ColDataList.GetAt(k)
                            TextValue = ColDataRet.colID.GetValue
                            If ColDataRet.value Is Nothing = False Then TextValue = ColDataRet.value.GetValue
                            If ColDataRet.dataType Is Nothing = False Then TextValue = ColDataRet.dataType.GetValue
                        Next
                    End If
                    TextValue = ReportData.TotalRow.rowNumber.GetValue
                End If
NextI:
            Next
        End If
        ' The data occupies rows 0 to RowNum1 - 1. Rows after that are empty strings or
        ' never-assigned Nothing, so callers must treat both as the end of the data.
        ParseCustomDetailReportRet1 = True
        fnDebug("Parse Custom ReportRet exit", 5, False, True, True)
        ParseCustomDetailReportRet = ParseCustomDetailReportRet1
        Exit Function

BCDRRET_Error:
        ' Records the error number, description and message in module-level fields before
        ' reporting.
        Ern = Err.Number : Erd = Err.Description : Msg = "BCDRRET - err=" & Err.Number & " " & Erd
        ' When MyTesting is set, Stop breaks into the debugger and Resume retries the failing
        ' statement.
        If MyTesting Then Stop : Resume
        ' After the message, the function exits with its return value still False.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Exit Function
    End Function

#End Region
End Module
