Imports IIFImporter2.CommonM, IIFImporter2.qbCommon, IIFImporter2.QBCache, IIFImporter2.OSCommon

Module QBCacheTrans
    ''' <summary>
    ''' Column positions within each CacheTransRptAR row, filled by CacheTransGetNamesCols from the
    ''' header line of the cache file (a new file's header while there is none); a name missing from
    ''' that header leaves its position at -9.
    ''' </summary>
    Public CacheTransRptTxnIDCol As Short
    Public CacheTransRptTypeCol As Short
    Public CacheTransRptDateCol As Short
    Public CacheTransRptNameCol As Short
    Public CacheTransRptRefNoCol As Short
    Public CacheTransRptAmtCol As Short
    Public CacheTransRptEditSequenceCol As Short
    ''' <summary>
    ''' The cached table, indexed (row, column); it is allocated and grown only through
    ''' CheckCacheTransRptBounds, and rows whose first seven cells are empty are not written back
    ''' out.
    ''' </summary>
    Public CacheTransRptAR(,) As String
    ''' <summary>
    ''' Holds the tab-separated fields of the cache file's first line (a new file's header while
    ''' there is none); its last field is read back
    ''' as a row count, and CacheTransRptFileWrite writes these fields, less the last five, ahead of
    ''' its own header fields.
    ''' </summary>
    Public CacheTransRptColDescAR() As String 'this array name should hold the column positions for the AR
    ''' <summary>
    ''' Row of the most recent CacheTransRefLookUP match, or -9392 when that lookup found nothing or
    ''' stopped early.
    ''' </summary>
    Public ThisCacheTransRptNdx As Integer
    ''' <summary>
    ''' Next row for CacheTransAddTo to fill; CacheTransRptFileWrite writes nothing while it is
    ''' zero, and CheckCacheTransRptBounds grows the rows once it reaches their upper bound.
    ''' </summary>
    Public CacheTransRptNdx As Integer
    Public Const CacheTransRptFN As String = "CacheTransRpt.dat"
    Public QBCacheTransRptFFn As String
    ''' <summary>
    ''' Set by CacheTransRptFileLoad to whether its read loop got past row 0.
    ''' </summary>
    Public CacheTransRptLoadedBol As Boolean

    ''' <summary>
    ''' Load the cache file into the CacheTransRptAR array and return the number of lines read
    ''' </summary>
    Function CacheTransRptFileLoad() As Integer
        On Error GoTo L_ERR
        Const cProcName As String = "CacheTransRptFileLoad" 'this procname duplicates the function name
        Dim retval As Boolean

        Dim ChkCol As Integer
        Dim strLine As String
        Dim fFF As Short

        ' Until a cache file's header is read, the columns and header are those of a new file, so
        ' a first run with no file still stores, finds and writes its transactions.
        CacheTransRptColDescAR = Split("Type|Date|Num|Name|Amount|TxnID|EditSequence|||0", "|")
        CacheTransGetNamesCols(CacheTransRptColDescAR)

        ' An empty cache path defaults to the Cache folder under ProdPath; the write routine
        ' applies the same default, so both use one file.
        If QBCachePth = "" Then
            QBCachePth = ProdPath & "Cache\"
        End If
        ' A missing folder is created, but the load still ends with 0, because a new folder holds
        ' no file.
        If Not SysFileObj.FolderExists(QBCachePth) Then
            MkDir(QBCachePth)
            MsgBox("There is not cache file to load (folder missing but was created)" & vbCrLf & _
            QBCachePth)
            Exit Function
        End If

        QBCacheTransRptFFn = QBCachePth & CacheTransRptFN
        If Not My.Computer.FileSystem.FileExists(QBCacheTransRptFFn) Then
            MsgBox("There are no transactions file " & vbCrLf & QBCacheTransRptFFn)
            Exit Function
        End If

        '********************************************************
        ' OK the file exists so LOAD it up
        '********************************************************
        Dim LoadNdx, ColNdx, FldNdx As Integer
        fFF = FreeFile()
        FileOpen(fFF, QBCacheTransRptFFn, OpenMode.Input)
        strLine = LineInput(fFF)
        ' The header fields give both the column positions and, in the last field, the row count
        ' saved by the previous write.
        CacheTransRptColDescAR = Split(strLine, vbTab)
        LoadNdx = UBound(CacheTransRptColDescAR)
        CacheTransGetNamesCols(CacheTransRptColDescAR)

        'the last column holds the last CacheTransRptAR array used so far might be zero based offset
        ChkCol = CInt(Val(CacheTransRptColDescAR(UBound(CacheTransRptColDescAR))))

        ' Forces a fresh table with 100 spare rows beyond the saved count and eight spare columns
        ' beyond the header's upper bound, but no fewer than the 21 columns that CacheTransAddTo
        ' gives the table and the write saves; for example, a saved count of 450 and a 14-field
        ' header (upper bound 13) give ReDim(550, 21). This also resets CacheTransRptNdx to 0.
        CheckCacheTransRptBounds(True, ChkCol + 100, 1000, , Math.Max(LoadNdx + 8, 20), 20)

        ' Each file line becomes one row in file order; reading stops at end of file or when the
        ' table's rows are used up.
        For ColNdx = 0 To UBound(CacheTransRptAR)
            If EOF(fFF) Then
                Exit For
            End If
            strLine = LineInput(fFF)
            Flds = Split(strLine, vbTab)
            iFlds = UBound(Flds)
            ' A blank line still uses up a row index but leaves that row empty.
            If strLine = "" Then Continue For
            ' Copies every field except the last three. A line written by CacheTransRptFileWrite
            ' ends in a tab, so one of those three is the empty trailing field.
            For FldNdx = 0 To iFlds - 3
                CacheTransRptAR(ColNdx, FldNdx) = Flds(FldNdx)
            Next
        Next
        FileClose(fFF)
        retval = True
        ' The next transaction added goes in the row after the loaded ones.
        CacheTransRptNdx = ColNdx
        CacheTransRptLoadedBol = (ColNdx > 0)
        ' Reaching EOF leaves ColNdx at the number of data lines read, blank ones included; if the
        ' loop runs through every row, it is one past the last row. Early exits return 0.
        CacheTransRptFileLoad = ColNdx
        Exit Function

L_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Cache Trans Rpt File Load Err=" & Ern & " " & Erd
        ' Under MyTesting the debugger stops and Resume retries the failing statement; otherwise
        ' the error is reported and the settings checkbox is cleared, which makes lookups and
        ' additions return at once.
        If MyTesting Then
            Stop
            Resume
        End If
        If fFF <> 0 Then FileClose(fFF)

        Msg = "Internal problem with Cache Transactions - Being Disabled" & vbCrLf & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg)

        frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
    End Function

    ''' <summary>
    ''' Write out the CacheTransRptAR array to the cache file which includes column names and also the CacheTransRptNdx
    ''' </summary>
    ''' <returns>the number of lines written</returns>
    Function CacheTransRptFileWrite() As Integer
        On Error GoTo L_ERR
        Const cProcName As String = "CacheTransRptFileWrite" 'this procname duplicates the function name
        Dim retval As Boolean

        If QBCachePth = "" Then
            QBCachePth = ProdPath & "Cache\"
        End If
        If Not SysFileObj.FolderExists(QBCachePth) Then
            MkDir(QBCachePth)
        End If

        QBCacheTransRptFFn = QBCachePth & CacheTransRptFN
        ' With no rows added there is nothing to save, and the existing file is left untouched.
        If CacheTransRptNdx = 0 Then
            MsgBox("There are no transactions in the file")
            Exit Function
        End If

        Dim wNdx, tNdx As Integer
        Dim strLine, strHeader As String
        Dim fFF As Short 'file handle
        Dim wrrNdx As Integer

        fFF = FreeFile()
        ' The header ends with the company name, the company file and CacheTransRptNdx;
        ' CacheTransRptFileLoad reads that last field back as the row count.
        strHeader = "TxnID" & vbTab & "EditSequence" & vbTab & QBCompanyName & _
        vbTab & QBCompanyFileNameCurr & vbTab & CacheTransRptNdx
        ' Output mode replaces any earlier cache file.
        FileOpen(fFF, QBCacheTransRptFFn, OpenMode.Output)

        '*******************************************************************
        ' Write out the header line which has a list of column names
        '*******************************************************************
        strLine = ""
        For wNdx = 0 To UBound(CacheTransRptColDescAR) - 5
            strLine = strLine & CacheTransRptColDescAR(wNdx) & vbTab
        Next
        PrintLine(fFF, strLine & strHeader)

        wrrNdx += 1 'linecount

        For tNdx = 0 To UBound(CacheTransRptAR)
            strLine = ""
            ' Every column up to the array's upper bound is written, each followed by a tab, so a
            ' table with 21 columns yields 21 values and a trailing tab.
            For wNdx = 0 To UBound(CacheTransRptAR, 2)
                strLine = strLine & CacheTransRptAR(tNdx, wNdx) & vbTab
            Next

            ' Seven leading tabs mean the first seven cells are empty, so unused rows are skipped
            ' and the file holds only filled rows.
            If Not Left(strLine, 7) = New String(vbTab, 7) Then
                PrintLine(fFF, strLine)
                wrrNdx = wrrNdx + 1
            End If
        Next

        FileClose(fFF)
        retval = True
        ' The returned count includes the header line.
        CacheTransRptFileWrite = wrrNdx
        Exit Function

L_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Cache Trans Rpt File Write Err=" & Ern & " " & Erd
        ' Error 70 is treated as the file being held by another process. Yes retries the failing
        ' statement through Resume, and No ends the program via CloseEnd.
        If Ern = ErrFileLockedEn Then
            Msg = "The output file is locked by another process. YES after the file is unlocked or NO to TERMINATE" & vbCrLf & QBCacheTransRptFFn
            retB = MsgBox(Msg, vbYesNo)
            If retB = vbNo Then
                'user opted to end it - trying to catch a case of two PIF files loading simultaneously
                CloseEnd()
            End If
            Resume
        End If
        If MyTesting Then
            Stop
            Resume
        End If
        If fFF <> 0 Then FileClose(fFF)

        Msg = "Internal problem with Cache Transactions - Being Disabled" & vbCrLf & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg)

        frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
    End Function

    ''' <summary>
    ''' Custom ReferenceNumber LookUP Function, takes the RefNumber from source Transaction and 
    ''' matches it together with the TransactionType against the cached transactions.
    ''' If a match is FOUND the amount and the row index are returned
    ''' </summary>
    ''' <param name="pRefNo">reference number pattern to match</param>
    ''' <param name="pTransType">transaction type pattern to match</param>
    ''' <param name="pOutAmt">returned amount</param>
    ''' <param name="pOutNdx">returned row index in the cache array</param>
    ''' <returns>True if a match was found</returns>
    Function CacheTransRefLookUP(ByRef pRefNo As Object, ByRef pTransType As Object, ByRef pOutAmt As Object, _
    ByRef pOutNdx As Object, Optional ByRef pDoTransLookUP As Object = False) As Boolean
        On Error GoTo L_ERR
        Const cProcName As String = "CacheTransRefLookUP"
        Dim retval As Boolean
        Dim TCode, RefVal As String
        ' Sentinels remain in place whenever no match is found, the cache is disabled or the table
        ' is not allocated.
        ThisCacheTransRptNdx = -9392
        pOutAmt = -1919
        pOutNdx = -1919

        If Not frmSettingsBase.chkCacheTransReportEnabled.Checked Then
            Exit Function
        End If

        Ern = 0
        Erd = ""
        ' UBound fails on an unallocated table, so errors are trapped here and the lookup returns
        ' False instead of disabling the cache.
        On Error Resume Next
        Dim tInt As Integer
        tInt = UBound(CacheTransRptAR)

        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo L_ERR

        If Ern <> 0 Then
            Exit Function
        End If

        Dim rNdx As Integer
        '*****************************************************************
        ' Look for match in given list of Types with the Types IN the ar
        '*****************************************************************
        For rNdx = 0 To UBound(CacheTransRptAR)
            TCode = CacheTransRptAR(rNdx, CacheTransRptTypeCol)
            RefVal = CacheTransRptAR(rNdx, CacheTransRptRefNoCol)
            ' Rows with an empty type or reference number are never matched, which also skips
            ' unfilled rows.
            If (TCode = "" Or RefVal = "") Then
            Else
                ' Like treats both parameters as patterns, so wildcards such as * and ? work; for
                ' example, a type pattern "Inv*" with reference "10#" matches Type "Invoice" with
                ' Num "105".
                If Not (TCode Like pTransType) Then
                ElseIf Not (RefVal Like pRefNo) Then
                Else
                    ' The amount is returned as stored, as text from the cache.
                    pOutAmt = CacheTransRptAR(rNdx, CacheTransRptAmtCol)
                    ThisCacheTransRptNdx = rNdx
                    pOutNdx = rNdx
                    retval = True
                    Exit For
                End If
            End If
        Next
        CacheTransRefLookUP = retval
        Exit Function

L_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Cache Trans Ref LookUP Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If

        Msg = "Internal problem with Cache Transactions - Being Disabled" & vbCrLf & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg)

        frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
    End Function

    ''' <summary>
    ''' Stores one transaction in row CacheTransRptNdx, using the column positions found by the last
    ''' header load. It does nothing while the settings checkbox is cleared.
    ''' </summary>
    Public Function CacheTransAddTo(ByRef pRefNo As Object, ByRef pTransType As Object, ByRef pDate As Object, _
    ByRef pName As Object, Optional ByRef pAmt As Object = "") As Boolean
        On Error GoTo L_ERR
        Const cProcName As String = "CacheTransAddTo"  'this procname duplicates the function name

        If Not frmSettingsBase.chkCacheTransReportEnabled.Checked Then
            Exit Function
        End If


        '*******************************************************************************************
        ' Do a big empty array and check it every single time and add another 1000
        ' if we are getting too close to the upper end of the array
        '*******************************************************************************************
        CheckCacheTransRptBounds(False, 2000, 1000, , 20, 20)

        CacheTransRptAR(CacheTransRptNdx, CacheTransRptTypeCol) = pTransType
        CacheTransRptAR(CacheTransRptNdx, CacheTransRptRefNoCol) = pRefNo
        CacheTransRptAR(CacheTransRptNdx, CacheTransRptNameCol) = pName
        CacheTransRptAR(CacheTransRptNdx, CacheTransRptDateCol) = pDate
        CacheTransRptAR(CacheTransRptNdx, CacheTransRptAmtCol) = pAmt
        CacheTransRptNdx = CacheTransRptNdx + 1
        CacheTransAddTo = True
        Exit Function

L_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Cache Trans Add To Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If

        Msg = "Internal problem with Cache Trans Add To - Being Disabled" & vbCrLf & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg)

        frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
    End Function

    ''' <summary>
    ''' Maps header names to column positions by exact, case-sensitive match. When a name appears
    ''' twice, the later position wins.
    ''' </summary>
    Private Sub CacheTransGetNamesCols(ByRef pAR() As String)
        On Error GoTo L_ERR
        Const cProcName As String = "CacheTransGetNamesCols" 'this procname duplicates the function name
        Dim ChkCol As Short = -9

        ' All positions start at -9, so a stale value from an earlier header is never kept.
        CacheTransRptNameCol = ChkCol
        CacheTransRptRefNoCol = ChkCol
        CacheTransRptDateCol = ChkCol
        CacheTransRptTypeCol = ChkCol
        CacheTransRptAmtCol = ChkCol
        CacheTransRptTxnIDCol = ChkCol
        CacheTransRptEditSequenceCol = ChkCol

        For ChkCol = 0 To UBound(pAR)
            Select Case pAR(ChkCol)
                Case "Name"
                    CacheTransRptNameCol = ChkCol
                Case "Num"
                    CacheTransRptRefNoCol = ChkCol
                Case "Date"
                    CacheTransRptDateCol = ChkCol
                Case "Type"
                    CacheTransRptTypeCol = ChkCol
                Case "Amount"
                    CacheTransRptAmtCol = ChkCol
                Case "TxnID"
                    CacheTransRptTxnIDCol = ChkCol
                Case "EditSequence"
                    CacheTransRptEditSequenceCol = ChkCol
            End Select
        Next

        Exit Sub

L_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Cache Trans Get NamesCols Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Exit Sub
            Resume
        End If

        Msg = "Internal problem with Cache Transactions - Being Disabled" & vbCrLf & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg)

        frmSettingsBase.chkCacheTransReportEnabled.CheckState = CheckState.Unchecked
    End Sub

    ''' <summary>
    ''' Ensures CacheTransRptAR exists and has room for row CacheTransRptNdx. It can build a fresh
    ''' table, add whole blocks of rows, or widen the columns.
    ''' </summary>
    Public Function CheckCacheTransRptBounds(Optional ByRef pNew As Object = False, _
            Optional ByRef pInitVal1 As Object = 2000, Optional ByRef pIncrVal1 As Object = 1000, _
            Optional ByRef pVal1 As Object = Nothing, _
            Optional ByRef pInitVal2 As Object = 20, Optional ByRef pIncrVal2 As Object = 20, _
            Optional ByRef pVal2 As Object = Nothing) As Boolean
        On Error GoTo L_ERR
        Const cProcName As String = "CheckCacheTransRptBounds" 'this procname duplicates the function name

        Dim maxIx1, maxIx2, lNdx, tInt, i1, i2 As Integer
        Dim WasAnError As Boolean = False

        CommonM.Ern = 0
        Erd = ""
        ' UBound fails on a table that was never allocated; only error 9 or a True pNew leads to
        ' fresh allocation.
        On Error Resume Next
        tInt = UBound(CacheTransRptAR)

        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo L_ERR

        WasAnError = (Ern = 9 Or pNew)

        '**************************************************************
        ' Save the starting values so that if its a new array
        ' just start from 0 on the main index and copy everything over
        '**************************************************************
        lNdx = CacheTransRptNdx
        ' This is the max for the 2nd (columns index)
        maxIx2 = pInitVal2
        ' use pVal1 as maxIx1 if it exists and is not 0
        If Not IsNothing(pVal1) Then
            If pVal1 <> 0 Then
                maxIx1 = pVal1
            End If
        End If

        ' Fresh setup discards any existing contents and restarts the row index at 0, so callers
        ' must pass pNew only when reloading.
        If WasAnError Then
            '*******************************************************
            ' Do the FIRST TIME setup
            '*******************************************************
            '*******************************************************
            ' Set the FIRST lNdx
            ' and redim w max index including the + 1 need and set
            '  the 2nd (cols) to max = 20
            '*******************************************************
            CacheTransRptNdx = 0
            lNdx = pInitVal1 'just set first time
            maxIx2 = pInitVal2
            ' ReDim takes upper bounds, so the defaults of 2000 and 20 give 2001 rows and 21
            ' columns.
            ReDim CacheTransRptAR(lNdx, maxIx2)
        Else
            '******************************************************************************
            ' NOT first time index has already been built / needs increase and save down
            '******************************************************************************
            If lNdx >= UBound(CacheTransRptAR) Then
                '**********************************************************
                ' increase the bounds
                '**********************************************************
                lNdx = (lNdx + pIncrVal1)
                ' ReDim Preserve can resize only the last dimension, so adding rows needs this
                ' manual copy through s2AR. For example, an index of 2000 with upper bound 2000
                ' and an increment of 1000 gives ReDim(3000, 20).
                s2AR = CacheTransRptAR 'copy down current array
                ReDim CacheTransRptAR(lNdx, Math.Max(maxIx2, UBound(s2AR, 2)))  'set new size

                For i1 = 0 To UBound(s2AR)
                    For i2 = 0 To UBound(s2AR, 2)
                        'copy all back over including new empties that were built
                        CacheTransRptAR(i1, i2) = s2AR(i1, i2)
                    Next
                Next
            Else
                '**************************************************************************
                ' Can stay with main index always has the + 1 - just increase 2nd if need
                '**************************************************************************
                If maxIx2 >= UBound(CacheTransRptAR, 2) Then
                    ' The row bound is kept as is, so Preserve changes only the columns, to the
                    ' requested maxIx2.
                    lNdx = UBound(CacheTransRptAR, 1) ' preserve the main index
                    ReDim Preserve CacheTransRptAR(lNdx, maxIx2)
                End If
            End If
        End If

        CheckCacheTransRptBounds = True

        Exit Function

L_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Cache Trans Rpt Bounds Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ' No checkbox is cleared here; callers' handlers decide whether to disable the cache.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg)
    End Function

End Module
