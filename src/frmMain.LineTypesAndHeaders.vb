Option Strict Off
Option Explicit On

#Region "Imports"

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Imports System.Environment
Imports System.Data
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text.RegularExpressions

#End Region 'Imports

Partial Friend Class frmMain
        Inherits System.Windows.Forms.Form

    Public Function GetLineObjType(ByRef pOrLineObj As Object, Optional ByRef pOutType As Interop.QBFC13.ENTxnDataExtType = 0 _
        ) As Object

        On Error GoTo ErrorHandler


        Dim lo As Object = Nothing
        ' -99 is left in place when the object is Nothing or its type is not one of the five
        ' handled.
        Dim lt As Interop.QBFC13.ENTxnDataExtType = -99

        If pOrLineObj Is Nothing = False Then
            Dim Typ As String = pOrLineObj.Type.GetAsString
            ' Drops the first two and the last seven characters of the type string; for example, a
            ' 16-character "abINVOICEqqqqqqq" gives a 7-character slice from position 3,
            ' "INVOICE".
            Dim Typ2 As String = Mid(Typ, 3, Len(Typ) - 9)
            Select Case UCase(Typ2)
                Case "INVOICE"
                    lt = Interop.QBFC13.ENTxnDataExtType.tdetInvoice
                    lo = pOrLineObj.InvoiceLineRet

                Case UCase("SalesReceipt")
                    lt = Interop.QBFC13.ENTxnDataExtType.tdetSalesReceipt
                    lo = pOrLineObj.SalesReceiptLineRet

                Case UCase("SalesOrder")
                    lt = Interop.QBFC13.ENTxnDataExtType.tdetSalesOrder
                    lo = pOrLineObj.SalesOrderLineRet

                Case "ESTIMATE"
                    lt = Interop.QBFC13.ENTxnDataExtType.tdetEstimate
                    lo = pOrLineObj.EstimateLineRet

                Case UCase("PurchaseOrder")
                    lt = Interop.QBFC13.ENTxnDataExtType.tdetPurchaseOrder
                    lo = pOrLineObj.PurchaseOrderLineRet

                Case Else
                    Msg = "Type " & Typ & " not supported for custom fields and is ignored"
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & CStr(InCnt) & vbTab & vbTab & Msg, _
                        "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True _
                        )
                    'note more robust code would check the parent txn type in the relationship calls subs above
            End Select
        End If

        ' An unsupported type only raises the warning and returns Nothing, so callers must check
        ' for Nothing before using the line object.
        GetLineObjType = lo
        If IsNothing(pOutType) = False Then
            pOutType = lt
        End If

        Exit Function

ErrorHandler:
        Ern = Err.Number()
        Erd = Err.Description
        Msg = "Get Line Type err=" & Ern & " " & Erd
        If MyTesting Then
            Debugger.Break()
            ' In testing, Resume re-runs the statement that failed after the debugger break,
            ' instead of falling through to the critical message.
            Resume
        End If

        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, _
                            False, True, 1, True)
    End Function

    Public Function otherUpdateTrnsLinesCFsNotUsed(ByVal pObj As Object, ByRef pFlds() As String) As Boolean
        ' udpate cust fields for invoices and all other txns which pass the line level or txn level object
        ' tried to avoid excessive code figuring out which object is passed in
        On Error GoTo ErrorHandler

        Dim qbType As Interop.QBFC13.ENTxnDataExtType = -67
        Dim sType As String
        Dim sLeft As String
        Dim IDV As String

        If pObj Is Nothing = False Then
            sType = pObj.Type.GetAsString
            ' Strips the last three characters of the type string before matching, so the match
            ' works on the type name without that suffix; an unmatched name leaves qbType at -67.
            sLeft = Strings.Left(sType, Len(sType) - 3)
            Select Case UCase(sLeft)
                Case "INVOICE"
                    qbType = Interop.QBFC13.ENTxnDataExtType.tdetInvoice
                    'note more robust code would check the parent txn type in the relationship calls subs above
                Case UCase("SalesReceipt")
                    qbType = Interop.QBFC13.ENTxnDataExtType.tdetSalesReceipt
                Case UCase("SalesOrder")
                    qbType = Interop.QBFC13.ENTxnDataExtType.tdetSalesOrder
                Case "ESTIMATE"
                    qbType = Interop.QBFC13.ENTxnDataExtType.tdetEstimate
                Case "PURCHASEORDER"
                    qbType = Interop.QBFC13.ENTxnDataExtType.tdetPurchaseOrder
            End Select

            IDV = pObj.TxnID.GetValue
            ' The custom fields are applied against the transaction's own TxnID, not a line ID,
            ' using the type chosen above.
            If DoCommonDataExtIIF(sNdxAR, qbType, IDV, pFlds, "") = False Then
                If retB = MsgBoxResult.Cancel Then
                    Exit Function
                End If
            End If
        End If

        Exit Function

ErrorHandler:
        Ern = Err.Number()
        Erd = Err.Description
        Msg = "Do Trns Cust Flds Sub: err=" & Ern & " " & Erd & ", rec=#" & CStr(InCnt)

        If MyTesting Then
            Debugger.Break()
            Resume
        End If

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", _
                         MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Exit Function
    End Function

    Public Function ClearAllCFiifArrays() As Boolean
        'for SPL and trns cfs

        IIFcfTrnsExpDefNdx = 0
        ' Both counters restart at zero, so the next custom-field definition found is stored in
        ' slot 0.
        IIFcfSPLExpDefNdx = 0

        ' ReDim without Preserve discards all old names and header pointers and leaves 31 empty
        ' slots (0 to 30) in each array.
        ReDim IIFCfTrnsExpDefNamesAR(30)
        ReDim IIFCfTrnsExpDefHdrPtrAR(30)
        ReDim IIFcfSPLExpDefNamesAR(30)
        ReDim IIFcfSPLExpDefHdrPtrAR(30)

        ClearAllCFiifArrays = True

    End Function

    Public Function ClearSPLCFiifArrays() As Boolean
        'for commissions may need special handling, since global settings might be the commission account

        IIFcfSPLExpDefNdx = 0

        ' Only the SPL-side arrays are reset, and the TRNS-side definitions collected so far are
        ' kept.
        ReDim IIFcfSPLExpDefNamesAR(30)
        ReDim IIFcfSPLExpDefHdrPtrAR(30)

        ClearSPLCFiifArrays = True

    End Function

    Public Function DoTrnsHdr() As Boolean

        'move the following line of IIF data (DataExt def & data rows)
        ' to array of lines per Trns, since DataExt can be placed anyplace in the TRNS group of data
        'a TRNS can have many DataExt sets
        'add DataExt fields to TrnRet

        'record only recs for this TRNS to begin with - ie, for the current HDR
        Dim x As Integer = 0

        ' Nothing is copied unless records have been loaded; otherwise RecsThisTrnsAR keeps
        ' whatever it held before.
        If AllRecsNdx > 0 Then
            If AllRecsAR Is Nothing = False Then
                RecsThisTrnsNdx = 0
                'copy recs we need for just one trns here
                ReDim RecsThisTrnsAR(RecsThisTrnsNdx + 100)
                ' Copies from index InCnt - 1 through the end of the whole record array, not just
                ' up to the next header; for example, InCnt = 5 and UBound = 9 copy records 4 to
                ' 9, six rows.
                For x = InCnt - 1 To UBound(AllRecsAR)
                    If RecsThisTrnsNdx > UBound(RecsThisTrnsAR) Then
                        ' Grows in steps of 100 slots so that a long transaction does not
                        ' reallocate on every row.
                        ReDim Preserve RecsThisTrnsAR(RecsThisTrnsNdx + 100)
                    End If
                    RecsThisTrnsAR(RecsThisTrnsNdx) = AllRecsAR(x)
                    RecsThisTrnsNdx += 1
                Next
                ' Trims to the count just copied, leaving the upper bound equal to RecsThisTrnsNdx
                ' (six rows give bounds 0 to 6).
                ReDim Preserve RecsThisTrnsAR(RecsThisTrnsNdx)
            End If
        End If

        DoTrnsHdr = True

    End Function

    Public Function DoSPLHdr()

        ' Keeps a separate copy of the SPL header fields, so later rows read into Flds do not
        ' change the saved header.
        SPLHdrAR = VB6.CopyArray(Flds)
        DoSPLHdr = True

    End Function

    Public Sub DoAccntHdr()

        'the only Name field is in SPL, and we arent using Name w/Real Accnts

        If frmListMappings.chkRepActiveAccnt.Checked _
            AndAlso thisPV >= 7 Then
            ' When the option is on and thisPV is 7 or more, the header row is passed through the
            ' list-mappings form first, so the column scan below sees the replaced names.
            frmListMappings.ReplaceListHeader("A", Flds)
        End If


        Dim x As Short
        ' Starts at 1 because column 0 holds the row marker; if a name appears twice, the last
        ' position wins.
        For x = 1 To UBound(Flds)
            If Flds(x) <> "" Then
                If UCase(Flds(x)) = "NAME" Then
                    afName = x
                ElseIf UCase(Flds(x)) = "ACCNTTYPE" Then
                    afAccntType = x
                End If
            End If
        Next x


    End Sub

    Private Function DoCommonTranslate(ByRef pFlds() As String, _
                                       Optional ByRef pOutReason As String = "" _
                                      ) As Boolean

        'hdr is in first FLDS array, translate for each col
        'for detail, header and intermediate lines in MEMO to purge pgm chars
        retB = 0

        Dim MemoStr As String
        Dim n As String
        If Not (frmSettingsBase.chkDontConvertPgmChars.Checked) Then
            'only convert MEMO field
            'convert program chars to normal
            GetIfThere(MemoStr, tNdxAR, pgmFMemo, pFlds, False, 0, False, True, True, True, True)
            n = MemoStr
            ' Maps each program marker for newline, tab, CR and LF back to the accounting
            ' package's own character form, with the newline marker replaced first.
            MemoStr = Replace(Replace(Replace(Replace(MemoStr, NLc, QBNL), Tabc, QBTab), CRc, QBCR), LFc, _
                           QBLF)
            ' Writing back only on change leaves the row untouched when the memo is empty or has
            ' no markers.
            If MemoStr <> n Then
                'only put back if a change was made
                PutIfThere(MemoStr, tNdxAR, pgmFMemo, pFlds, False)
            End If
        End If

        DoCommonTranslate = True

    End Function

    ' create headers and cross-links in both directions
    '   current hdr and pointors to this hdr in the hdr name table
    Public Function DoCommonDefHdr(ByRef pNdxAR() As Short, ByRef pFlds() As String, ByRef pIFlds As Short, _
                                   Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrorHandler

        Dim rXAR As String
        Dim rNdx As Short
        Dim rHdrNdx As Integer
        Dim x As Integer
        Dim colCnt As Integer
        Dim colNdx As Integer
        Dim iifNdx As Integer
        Dim ignType As String
        Dim ignName As String
        Dim replName As String

        ' -83 marks "no header stored yet" until the header table step below runs.
        thisHdrNdx = -83

        ' A "!HDR" row is not a column header, so it returns False without building any map.
        If pFlds(0) = "!HDR" Then
            Exit Function
        End If

        For rNdx = 0 To pIFlds
            ' Upper-casing every header cell makes all later name comparisons case-insensitive
            ' against upper-case tables.
            pFlds(rNdx) = UCase(pFlds(rNdx))
        Next rNdx

        rNdx = -333
        thisCustomerNdx = -4911
        thisVendorNdx = -4911
        thisItemNdx = -4911
        'initialize before setting the dtfndxs()
        CustTaxCode = ""
        CustTaxItem = ""

        ' ReDim without Preserve clears the map at the same size before the -3120 fill, so no
        ' column position from a previous header survives.
        ReDim pNdxAR(UBound(pNdxAR))

        'init all cols for this Hdr
        For rHdrNdx = 0 To UBound(pNdxAR) - 1
            pNdxAR(rHdrNdx) = -3120
        Next rHdrNdx

        ' A row with only the marker and an empty first column is treated as carrying no columns,
        ' and the map and header table are left as they are.
        If Len(pFlds(1)) > 0 OrElse pIFlds > 1 Then
            ' means its not just the hdr indicator(s)
            If FillNameFromHdrs(pNdxAR, pFlds, pIFlds) = False Then
                Exit Function
            End If


            'put in order encountered
            rXAR = UCase(Mid(pFlds(0), 2))
            ' If the name is already known, rNdx stops at its slot; otherwise the loop ends with
            ' rNdx = HdrNdx, the next free slot.
            For rNdx = 0 To HdrNdx - 1
                If rXAR = HdrNamesAR(rNdx) Then
                    GoTo Old_Name
                End If
            Next rNdx

            If rNdx > UBound(HdrsNdxAR) Then
                'not already there, grow
                ReDim Preserve HdrsNdxAR(rNdx + 10)
            End If
            ' HdrNamesAR always gets ten spare slots past rNdx, while HdrsNdxAR is grown only when
            ' rNdx passes its own end.
            ReDim Preserve HdrNamesAR(rNdx + 10)

            'add name to hdr table for future tab sheet reference
            HdrNamesAR(rNdx) = rXAR
            ' With "TRNS" and "SPL" stored (HdrNdx = 2), a new "ENDTRNS" goes to slot 2 and HdrNdx
            ' becomes 3.
            HdrNdx = rNdx + 1
Old_Name:

            CommonHeaderM.thisHdrNdx = rNdx

            'trnstype col may be defined twice, keep the 1st instance
            If pNdxAR(pgmFTRNSTYPE) < 0 _
                AndAlso pNdxAR(fTRANSTYPE) > -1 Then
                pNdxAR(pgmFTRNSTYPE) = pNdxAR(fTRANSTYPE)
            End If

            ' Each header table entry and xNdxAR get their own copy of the map, so later edits to
            ' pNdxAR do not reach them.
            HdrsNdxAR(rNdx) = VB6.CopyArray(pNdxAR)
            xNdxAR = VB6.CopyArray(pNdxAR)
        End If

        'columns the user chose to ignore or replace
        replName = ""
        If thisPV >= 7 Then
            colCnt = chkIgnoreColumn.Count
            For colNdx = 0 To chkIgnoreColumn.Count - 1
                If chkIgnoreColumn(colNdx).Checked Then
                    ignType = cboIgnoreColumnType(colNdx).Text
                    ignName = UCase(cboIgnoreColumn(colNdx).Text)
                    replName = cboRepaceColumn(colNdx).Text
                    iifNdx = -9
                    ' Finds the program's index for the chosen column name; -9 means the name is
                    ' not a known field, and that row is skipped.
                    For x = 0 To UBound(IIFNamesAR)
                        If ignName = UCase(IIFNamesAR(x)) Then
                            iifNdx = x
                            Exit For
                        End If
                    Next x
                    If ignName <> "" AndAlso ignType <> "" AndAlso iifNdx > -1 Then
                        ' The row applies only when its column type matches this header's marker,
                        ' for example type "SPL" with a "!SPL" header.
                        If "!" & ignType = UCase(pFlds(0)) Then
                            If replName = "" OrElse replName.ToUpper().Contains("IGNORE") Then
                                ' -3319 is negative, so every "> -1" test treats the column as
                                ' absent, and its data is ignored.
                                pNdxAR(iifNdx) = -3319
                            Else
                                ' Renaming changes pFlds in place, so the caller's header row
                                ' carries the new name, but the column map built above is not
                                ' rebuilt here.
                                x = Array.IndexOf(pFlds, ignName)
                                If x > -1 Then
                                    pFlds(x) = replName
                                Else
                                    pOutReason = "Column Name to be replaced was not found in hdr"
                                    DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, _
                                                     "YES to continue, NO to terminate", MsgBoxStyle.YesNo, _
                                                     7, False, False, True, True)
                                    ' The function ends here returning False, and later ignore
                                    ' rows are not applied.
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                End If
            Next colNdx
            If thisHdrNdx > -1 Then
                HdrsNdxAR(rNdx) = VB6CopyArray(pNdxAR)
                xNdxAR = VB6CopyArray(pNdxAR)
            End If
        End If

        ' When Other1 has no column but Other2 and Other3 do, the columns move down one slot; for
        ' example Other2 = 8 and Other3 = 9 become Other1 = 8 and Other2 = 9, and Other3 is set to
        ' -3333.
        If pNdxAR(pgmFOther3) > -1 _
            AndAlso pNdxAR(pgmFOther2) > -1 _
            AndAlso pNdxAR(pgmFOther1) < 0 Then
            pNdxAR(pgmFOther1) = pNdxAR(pgmFOther2)
            pNdxAR(pgmFOther2) = pNdxAR(pgmFOther3)
            pNdxAR(pgmFOther3) = -3333
        End If

        ' This is repeated after the ignores, so if the TRNSTYPE column was ignored, TRANSTYPE
        ' still fills it.
        If pNdxAR(pgmFTRNSTYPE) < 0 _
            AndAlso pNdxAR(fTRANSTYPE) > -1 Then
            pNdxAR(pgmFTRNSTYPE) = pNdxAR(fTRANSTYPE)
        End If

        DoCommonDefHdr = True

ExitDefHdr:
        Exit Function


ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Common Hdr Err=" & Ern & " " & Erd
        If MyTesting Then
            Debugger.Break()
            Resume
        End If
        ' The error text goes back through pOutReason, and Resume ExitDefHdr leaves the function
        ' returning False.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, _
                          7, False, False, True, True)
        Resume ExitDefHdr

    End Function

End Class
