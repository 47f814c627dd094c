#Region "Imports"
Imports Interop.QBFC13
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support
#End Region

''' <summary>
''' Caches invoices read from QuickBooks in a set of parallel arrays that share one slot index.
''' CheckInvoiceBounds(pNew:=True) must run before the first CacheTransInvoiceAddTo, because the
''' arrays stay unallocated until then and UBound would raise an error. CacheTransInvoiceAddTo fills
''' slot InvoicePtr from InvoiceRet, and GetInvoiceTxnID scans slots 0 to InvoicePtr - 1.
''' </summary>
Module QBCacheTransM
#Region "Cache Trans Constants"
    Public Const CacheTransInvoiceEn As Short = 0
    Public Const CacheTransBillEn As Short = 1
#End Region

#Region "Cache Trans Global Vars"
    ''' <summary>
    ''' Set by CacheTransHouseKeeper to OSCommon.ProdPath followed by "Cache\", so it always ends
    ''' with a backslash.
    ''' </summary>
    Public CacheFolder As String
    Public ThisCacheTransNdx As Integer

    ''' <summary>
    ''' Count of filled slots and the index the next CacheTransInvoiceAddTo writes to. Every array
    ''' below holds the same invoice at the same index.
    ''' </summary>
    Public InvoicePtr As Integer
    Public InvoiceRefNoAR() As String
    Public InvoiceTxnIDAR() As String
    Public InvoiceEditSequenceAR() As String 'v4.0
    ''' <summary>
    ''' Subtotal plus sales tax, parsed with Val; InvoiceAmtAR holds the same value formatted as
    ''' "0.00".
    ''' </summary>
    Public InvoiceAmtDblAR() As Double   'transaction net amount
    Public InvoiceAmtAR() As String      'transaction net amount
    Public InvoiceBalRemDblAR() As Double
    Public InvoiceDateAR() As String
    Public InvoiceNameAR() As String
    Public InvoiceListIDAR() As String
    Public InvoiceConfirmedAR() As Boolean 'to know if it was been achknowledge in file
    Public InvoiceAnsPtr As Short ' pointer to found transaction Answers in outer data structure
    Public InvoiceAnsPtrsAR() As Short ' pointer to found transaction Answers in outer data structure
#End Region

    ' *****************************************************************************************
    ' *****************************************************************************************
    ' *****************************************************************************************
#Region "Cache Trans Functions"

    ''' <summary>
    ''' Creates the cache folder only when it is missing, so calling this again does nothing more.
    ''' </summary>
    Public Function CacheTransHouseKeeper() As Boolean
        CacheFolder = OSCommon.ProdPath & "Cache\"
        If Not SysFileObj.FolderExists(CacheFolder) Then
            MkDir(CacheFolder)
        End If
    End Function

#Region "Cached Trans Invoice Functions"
    ''' <summary>
    ''' Has three modes. pNew resets the cache. pRedim reallocates without Preserve, which empties
    ''' every slot, and only when the cache is full. With neither flag it grows the arrays and keeps
    ''' their contents. Because ReDim takes an upper bound, pInitVal 100 gives 101 slots, indices 0
    ''' to 100.
    ''' </summary>
    Public Function CheckInvoiceBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 100, Optional ByRef pIncrVal As Integer = 100, Optional ByRef pVal As Integer = -3, Optional ByRef pRedim As Boolean = False) As Boolean
        On Error GoTo ErrorHandler

        Dim NewLimit As Integer
        Dim OldLimit As Integer

        ' A positive pVal replaces InvoicePtr as the fill level to compare, so a caller can
        ' reserve room ahead. The default of -3 leaves InvoicePtr in use.
        OldLimit = InvoicePtr
        If pVal > 0 Then
            If pVal Then OldLimit = pVal ' use this lookahead value if one was specfied
        End If

        ' The pointer must go back to 0 together with the fresh arrays, otherwise later writes
        ' would start past old data.
        If pNew Then 'this is the first time
            InvoicePtr = 0
            NewLimit = pInitVal
            ReDim InvoiceRefNoAR(NewLimit)
            ReDim InvoiceTxnIDAR(NewLimit)
            ReDim InvoiceEditSequenceAR(NewLimit)   'v4.0
            ReDim InvoiceAmtAR(NewLimit)
            ReDim InvoiceAmtDblAR(NewLimit)
            ReDim InvoiceBalRemDblAR(NewLimit)
            ReDim InvoiceNameAR(NewLimit)
            ReDim InvoiceListIDAR(NewLimit)
            ReDim InvoiceDateAR(NewLimit)
            ReDim InvoiceConfirmedAR(NewLimit)
        ElseIf pRedim Then
            ' Only Mods if you are truly Full
            If InvoicePtr >= OldLimit Then
                InvoicePtr = 0
                NewLimit = pInitVal
                ReDim InvoiceRefNoAR(NewLimit)
                ReDim InvoiceTxnIDAR(NewLimit)
                ReDim InvoiceEditSequenceAR(NewLimit)   'v4.0
                ReDim InvoiceAmtAR(NewLimit)
                ReDim InvoiceAmtDblAR(NewLimit)
                ReDim InvoiceBalRemDblAR(NewLimit)
                ReDim InvoiceNameAR(NewLimit)
                ReDim InvoiceListIDAR(NewLimit)
                ReDim InvoiceDateAR(NewLimit)
                ReDim InvoiceConfirmedAR(NewLimit)
            End If
        Else
            ' Example: with InvoicePtr 100 and UBound 100, NewLimit becomes 200. That frees slot
            ' 100 for the next write.
            If OldLimit >= UBound(InvoiceRefNoAR) Then
                NewLimit = InvoicePtr + pIncrVal
                ReDim Preserve InvoiceRefNoAR(NewLimit)
                ReDim Preserve InvoiceTxnIDAR(NewLimit)
                ReDim Preserve InvoiceEditSequenceAR(NewLimit)  'v4.0
                ReDim Preserve InvoiceAmtAR(NewLimit)
                ReDim Preserve InvoiceAmtDblAR(NewLimit)
                ReDim Preserve InvoiceBalRemDblAR(NewLimit)
                ReDim Preserve InvoiceNameAR(NewLimit)
                ReDim Preserve InvoiceListIDAR(NewLimit)
                ReDim Preserve InvoiceDateAR(NewLimit)
                ReDim Preserve InvoiceConfirmedAR(NewLimit)
            End If
        End If

        CheckInvoiceBounds = True ' all good
        Exit Function
ErrorHandler:
        Ern = Err.Number()
        Erd = Err.Description
        Msg = "Check Invoice Bounds Err=" & Ern & " " & Erd
        ' In test mode, Resume retries the failing statement. Otherwise the error is reported and
        ' the function returns False.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function
    Public Function CacheTransInvoiceLoadTable(Optional ByRef pConfirmed As Object = False) As Boolean
    End Function

    Public Function CacheTransInvoiceBuild() As Boolean
    End Function
    ''' <summary>
    ''' Matches both the reference number and the customer name, ignoring case. Each hit adds its
    ''' TxnID to pOutTxnAR and its cache slot, as a string, to pOutAnsPtrAR. pNdx returns the number
    ''' of hits, and the result is True only when there is at least one.
    ''' </summary>
    Public Function GetInvoiceTxnID(ByRef pFndNm As String, ByRef pFndRefNo As String, ByRef pOutTxnAR() As String, ByRef pNdx As Integer, ByRef pOutAnsPtrAR() As String) As Boolean
        On Error GoTo ErrorHandler
        pNdx = 0 'start new search
        WhereAT = "GITID, Enter "

        ' On an empty cache the loop never runs, so both arrays keep upper bound 3, pNdx stays 0
        ' and the result is False.
        ReDim pOutTxnAR(pNdx + 3) 'initial count of matches would typically be low
        ReDim pOutAnsPtrAR(pNdx + 3) 'initial count of matches would typically be low
        Dim FndRefNo As String
        Dim FndNm As String
        Dim I As Integer = 0, X As Integer
        FndNm = UCase(pFndNm)
        FndRefNo = UCase(pFndRefNo)
        For I = 0 To InvoicePtr - 1
            If FndRefNo = UCase(InvoiceRefNoAR(I)) AndAlso FndNm = UCase(InvoiceNameAR(I)) Then
                GetInvoiceTxnID = True
                If pNdx > UBound(pOutTxnAR) Then
                    ReDim Preserve pOutTxnAR(pNdx + 3)
                    ReDim Preserve pOutAnsPtrAR(pNdx + 3)
                End If
                pOutAnsPtrAR(pNdx) = CStr(I)
                pOutTxnAR(pNdx) = InvoiceTxnIDAR(I)
                pNdx += 1
            End If
            ' Trims pOutTxnAR on every pass so its upper bound equals pNdx. Example: hits at slots
            ' 4 and 9 leave {TxnID4, TxnID9, Nothing}, with pOutAnsPtrAR starting "4","9" and pNdx
            ' 2.
            ReDim Preserve pOutTxnAR(pNdx)
            ReDim Preserve pOutAnsPtrAR(pNdx + 3)
        Next
ExitRtn:
        ' Records the result and the match count for tracing; the error path also ends here
        ' through Resume ExitRtn.
        WhereAT = "GITID, Exit " & CStr(GetInvoiceTxnID) & "/" & CStr(pNdx)
        Exit Function
ErrorHandler:
        Ern = Err.Number()
        Erd = Err.Description
        Msg = "Get Invoice Txn ID Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Trans Cache Disabled due to error " & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume ExitRtn
    End Function

#Region "     Trans Cache Get Invoice Operators"
    ''' <summary>
    ''' Copies the current InvoiceRet into slot InvoicePtr. The call to CheckInvoiceBounds uses
    ''' default arguments, so it takes the grow path and the array has room before the slot is
    ''' written.
    ''' </summary>
    Public Function CacheTransInvoiceAddTo() As Boolean
        On Error GoTo ErrorHandler
        Dim StrAmt As String
        Dim StrATax As String
        CheckInvoiceBounds()
        InvoiceTxnIDAR(InvoicePtr) = InvoiceRet.TxnID.GetValue
        InvoiceEditSequenceAR(InvoicePtr) = InvoiceRet.EditSequence.GetValue
        QBGetVal(InvoiceRet.TxnDate, InvoiceDateAR(InvoicePtr))
        QBGetVal(InvoiceRet.RefNumber, InvoiceRefNoAR(InvoicePtr))
        QBGetValFN(InvoiceRet.CustomerRef, InvoiceNameAR(InvoicePtr))
        QBGetValListID(InvoiceRet.CustomerRef, InvoiceListIDAR(InvoicePtr))
        QBGetVal(InvoiceRet.Subtotal, StrAmt)
        QBGetVal(InvoiceRet.SalesTaxTotal, StrATax)
        Dim StrOth As String = "", StrOth2 As String = ""

        ' Example: a subtotal of "100.00" and a sales tax of "8.25" store 108.25 and "108.25".
        InvoiceAmtDblAR(InvoicePtr) = Val(StrAmt) + Val(StrATax) + Val(StrOth) + Val(StrOth2)
        InvoiceAmtAR(InvoicePtr) = VB6.Format(InvoiceAmtDblAR(InvoicePtr), "0.00")
        QBGetVal(InvoiceRet.BalanceRemaining, StrAmt)
        InvoiceBalRemDblAR(InvoicePtr) = Val(StrAmt)
        ' Advanced only after every field is written, so a failure part way through leaves the
        ' slot to be overwritten by the next call.
        InvoicePtr += 1
        CacheTransInvoiceAddTo = True

        Exit Function
ErrorHandler:
        Ern = Err.Number()
        Erd = Err.Description
        Msg = "Cache Trans Invoice Add To Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ' After this warning the function returns False and InvoicePtr has not moved.
        Msg = Msg & vbCrLf & vbCrLf & "Invoice Caching is being DISABLED" & vbCrLf & vbCrLf
        DoErrorsNoReturnCancel(Msg, "WARNING", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function
#End Region

#End Region

#End Region

End Module
