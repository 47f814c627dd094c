Imports Microsoft.VisualBasic.FileIO
Imports System.Math
Imports IIFImporter2.qbCommon
Imports Interop.QBFC13
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Old Parser"
    ''' <summary>
    ''' Handles one item row already split into Flds and indexed by sNdxAR. It returns True when the
    ''' row was added or updated, or when the item filter skipped it, and False when it was
    ''' rejected. pOutReason carries the reason text. A reason containing "do nothing" from an add
    ''' routine jumps straight to the exit log, so the row is not written to the error file.
    ''' </summary>
    Function DoInvItem(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo HandleErr
        ' The shared retB is cleared first because later steps stop early when it equals 2 after a
        ' prompt.
        DoInvItem = False : retB = 0 : pOutReason = ""
        If InCnt >= 369 Then 'Stop
        End If
        Dim Accnt As String, Tmp As Integer
        Dim rslt As Boolean, bProcess As Boolean
        Dim fSettings As frmSettings = FormSettings
        fnDebug("Do Inv Item Entered ", 5)
        ' The item type comes from the row. When it is blank, the type chosen in settings is used
        ' and written back into the row, and with no setting the row is treated as SERV.
        Dim rec As String : GetFldSNdxIfThere(rec, fINVITEMTYPE) : Accnt = rec
        If Accnt = "" Then
            If FormSettings.cboItemTypeBlank.Text <> "" Then Accnt = FormSettings.cboItemTypeBlank.Text : PutFldSNdxIfThere(Accnt, fINVITEMTYPE)
            If Accnt = "" Then Accnt = "SERV"
        End If
        ' The row is counted in slot 3 of TheCountsAR, then its account names and amounts are
        ' normalised in Flds before any account lookup reads them.
        TheCountsAR(3) += 1 : FixAccnts() : FixAmounts()
        Tmp = 1
        ' Rows inside an item group or assembly block skip all classification; bProcess stays
        ' False, so they report success.
        If Not bInItemGroup AndAlso Not bInItemAssembly Then
            Dim ExpAcct As String, FixAcct As String, LocalAcct As String
            Dim ItemRec As String, FoundAcct As String, FoundNdx As Integer
            'only bother if NOT grp or assm
            GetFldSNdxIfThere(ItemRec, pgmFName) : ThisItemNdx = GetThisItemNdx(ItemRec, False, True, False, pOutReason)
            GetFldSNdxIfThere(ExpAcct, fCOGSACCNT) : GetFldSNdxIfThere(FixAcct, fASSETACCNT) : GetFldSNdxIfThere(LocalAcct, pgmFAccnt)
            ' Only an item not found in the item list (index below zero) gets its blank accounts
            ' filled from settings: entry 1 for COGS, 2 for asset, 0 for income, each passed
            ' through B4DLM with the "      -" delimiter.
            If ThisItemNdx < 0 Then
                If ExpAcct = "" Then ExpAcct = B4DLM(fSettings.cboAccntIfBlank(1).Text, "      -") 'assume is expense acnt
                If FixAcct = "" Then FixAcct = B4DLM(fSettings.cboAccntIfBlank(2).Text, "      -") 'assume is fixed asset
                If LocalAcct = "" Then LocalAcct = B4DLM(fSettings.cboAccntIfBlank(0).Text, "      -")
                ' Each account is then resolved through GetAccntFnFrom with its field index and
                ' default; FoundAcct and FoundNdx are reused as scratch across the three calls.
                ExpAcct = GetAccntFnFrom(FoundAcct, sNdxAR, fCOGSACCNT, Flds, FoundNdx, ExpAcct, False)
                FixAcct = GetAccntFnFrom(FoundAcct, sNdxAR, fASSETACCNT, Flds, FoundNdx, FixAcct, False)
                LocalAcct = GetAccntFnFrom(FoundAcct, sNdxAR, pgmFAccnt, Flds, FoundNdx, LocalAcct, False)
                ' An income account still empty after lookup falls back to AccountIncomeFirstNm
                ' only when both the simulation and dynamic-add options are checked.
                If LocalAcct = "" AndAlso AccountIncomeFirstRet IsNot Nothing Then
                    If chkQBIIFSimulation.Checked AndAlso chkDynaAddAccnts.Checked Then
                        LocalAcct = AccountIncomeFirstNm
                    End If
                End If
            End If
            ' bProcess starts True, so each case only clears it when the type is filtered out.
            ' ItemObj is reset so an object left from an earlier row is not treated as this row's
            ' result.
            bProcess = True : ItemObj = Nothing
            Select Case Accnt
                Case "INVENTORY"
                    ' INVENTORY, PART and SERV write the resolved accounts back into Flds, which
                    ' is what the add routine receives.
                    PutFldSNdxIfThere(ExpAcct, fCOGSACCNT)
                    PutFldSNdxIfThere(FixAcct, fASSETACCNT)
                    PutFldSNdxIfThere(LocalAcct, pgmFAccnt)
                    ' Example: with only optItemsServiceOnly checked, an INVENTORY row sets
                    ' bProcess False and rslt stays False. At the end the function turns rslt into
                    ' True, so the row counts as skipped, not rejected.
                    If Not optItemsAll.Checked AndAlso Not optItemsInventoryOnly.Checked Then
                        bProcess = False
                    Else
                        rslt = ItemInventoryAddSubIIF(sNdxAR, Flds, , , , , , , , , , pOutReason)
                        If Not rslt AndAlso pOutReason <> "" AndAlso pOutReason.ToLower.Contains("do nothing") Then GoTo xt
                    End If
                Case "PART"
                    PutFldSNdxIfThere(ExpAcct, fCOGSACCNT)
                    PutFldSNdxIfThere(FixAcct, fASSETACCNT)
                    PutFldSNdxIfThere(LocalAcct, pgmFAccnt)
                    If Not optItemsAll.Checked AndAlso Not optItemsNonInventoryOnly.Checked Then
                        bProcess = False
                    Else
                        rslt = ItemNonInventoryAddSubIIF(sNdxAR, Flds, , , , , , , pOutReason)
                        If Not rslt AndAlso pOutReason <> "" AndAlso pOutReason.ToLower.Contains("do nothing") Then GoTo xt
                    End If
                Case "SERV"
                    PutFldSNdxIfThere(ExpAcct, fCOGSACCNT)
                    PutFldSNdxIfThere(FixAcct, fASSETACCNT)
                    PutFldSNdxIfThere(LocalAcct, pgmFAccnt)
                    If Not optItemsAll.Checked AndAlso Not optItemsServiceOnly.Checked Then
                        bProcess = False
                    Else
                        rslt = ItemServiceAddSubIIF(sNdxAR, Flds, , , , , , , , , , , pOutReason)
                        If Not rslt AndAlso pOutReason <> "" AndAlso pOutReason.ToLower.Contains("do nothing") Then GoTo xt
                    End If
                ' COMPTAX, SUBT, OTHC, GRP, ASSEMBLY, DISC and PMT rows pass only when optItemsAll
                ' is checked; no single-type option admits them.
                Case "COMPTAX"
                    If Not optItemsAll.Checked Then
                        bProcess = False
                    Else
                        rslt = ItemSalesTaxAddSubIIF(sNdxAR, Flds)
                    End If
                Case "SUBT"
                    If Not optItemsAll.Checked Then
                        bProcess = False
                    Else
                        rslt = ItemSubTotalAddSubIIF(sNdxAR, Flds)
                    End If
                Case "OTHC" 'otherc:Drop Shipping Fee:Drop ship fees:0.05:0.04:0.05::
                    PutFldSNdxIfThere(LocalAcct, pgmFAccnt)
                    If Not optItemsAll.Checked Then
                        bProcess = False
                    Else
                        rslt = ItemOtherChargeAddSubIIF(sNdxAR, Flds, , , , , , , , pOutReason)
                        If Not rslt AndAlso pOutReason <> "" AndAlso pOutReason.ToLower.Contains("do nothing") Then GoTo xt
                    End If
                Case "GRP"
                    If Not optItemsAll.Checked Then
                        bProcess = False
                    Else
                        ' A copy of the group row is kept in TrnsFlds before the add call.
                        TrnsFlds = VB6.CopyArray(Flds) : rslt = ItemGroupAddSubIIF(sNdxAR, Flds, , , , , , pOutReason)
                    End If
                Case "ASSEMBLY"
                    If Not optItemsAll.Checked Then
                        bProcess = False
                    Else
                        ' The assembly row and its index array are copied to TrnsFlds and
                        ' TrnsAssmNdxAR. The assembly name is then looked up to choose between
                        ' modifying an existing assembly and adding a new one.
                        TrnsFlds = VB6.CopyArray(Flds) : TrnsAssmNdxAR = VB6.CopyArray(sNdxAR)
                        GetIfThere(ItemAssemblyName, sNdxAR, pgmFName, Flds, False, 0, , True, True, True, True)
                        ThisItemNdx = GetThisItemNdx(ItemAssemblyName, True, True, True)
                        If ThisItemNdx > -1 Then '                       added from above but not ID'd in header
                            ListID = ItemXListIDAR(ThisItemNdx) : EditSequence = ItemXEditSequenceAR(ThisItemNdx)
                        ElseIf ItemInventoryAssemblyRet IsNot Nothing Then '  used for bld assembly but header is not yet ID'd
                            ListID = ItemInventoryAssemblyRet.ListID.GetValue : EditSequence = ItemInventoryAssemblyRet.EditSequence.GetValue
                        End If
                        ' A non-negative index means the assembly is already known, so the Mod
                        ' call receives the current ListID and EditSequence; otherwise the
                        ' assembly is added.
                        If ThisItemNdx > -1 Then
                            rslt = ItemInventoryAssemblyModSubIIF(sNdxAR, Flds, ListID, EditSequence, , , pOutReason)
                        Else
                            rslt = ItemInventoryAssemblyAddSubIIF(sNdxAR, Flds, , , , , , , , , , pOutReason)
                        End If
                        If Not rslt AndAlso pOutReason <> "" AndAlso pOutReason.ToLower.Contains("do nothing") Then GoTo xt
                    End If
                Case "DISC"
                    If Not optItemsAll.Checked Then
                        bProcess = False
                    Else
                        rslt = ItemDiscountAddSubIIF(sNdxAR, Flds)
                    End If
                Case "PMT"
                    If Not optItemsAll.Checked Then
                        bProcess = False
                    Else
                        rslt = ItemPaymentAddSubIIF(sNdxAR, Flds)
                    End If
                ' Description-only rows are handled as SERV items and admitted by the same two
                ' options. The type is rewritten to SERV, so the later item-type mapping receives
                ' SERV.
                Case "DESCRIPTION ONLY", "Description only" 'serv w/o accnt
                    Accnt = "SERV"
                    PutFldSNdxIfThere(LocalAcct, pgmFAccnt)
                    If Not (optItemsAll.Checked Or optItemsServiceOnly.Checked) Then
                        bProcess = False
                    Else
                        rslt = ItemServiceAddSubIIF(sNdxAR, Flds)
                    End If
                ' For an unknown type, the user is asked whether to continue. When retB is 2 the
                ' function exits with rslt False. Otherwise the type becomes SERV, but no add is
                ' made, so rslt stays False and the row may be written to the error file.
                Case Else
                    pOutReason = "Unknown InvItem type =" & Accnt & ", record # =" & InCnt
                    DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & VB.vbTab & InCnt & VB.vbTab & TheName & VB.vbTab & VB.vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then GoTo xt
                    Accnt = "SERV"
            End Select
            If Not rslt AndAlso retB = MsgBoxResult.Cancel Then Exit Function
            Tmp = ThisItemNdx
            If Tmp < 0 Then Tmp = ItemXndx
            ' Only a successful add that produced an item object goes on to data extensions,
            ' records ListID and EditSequence, adds the item to the in-memory list using the type
            ' mapping, and reads the preferred vendor.
            If ItemObj IsNot Nothing AndAlso rslt Then
                ItemRec = ItemObj.ListID.GetValue
                ' A failed data-extension write ends the function, returning False, only when retB
                ' is 2; otherwise the item is still recorded.
                If Not DoCommonDataExtIIF(sNdxAR, ENListDataExtType.ldetItem, ItemRec, Flds) Then If retB = MsgBoxResult.Cancel Then Exit Function
                Vendor = "" : ListID = "" : EditSequence = ""
                ListID = ItemObj.ListID.GetValue : EditSequence = ItemObj.EditSequence.GetValue
                Dim ItemTypeOrir As ENORItemRet = GetORIRfromInvType(Accnt, ItemRec)
                If Not AddItemToAR(, , ItemObj, ItemTypeOrir) Then Debug.Print("unhandled item add")
                ' The two vendor reads target different item shapes. Errors are ignored so that
                ' whichever property the item lacks does not reach HandleErr, and a second
                ' successful read overwrites the first.
                On Error Resume Next
                QBGetVal(ItemObj.ORSalesPurchase.SalesAndPurchase.PrefVendorRef.FullName, Vendor) : QBGetVal(ItemObj.PrefVendorRef.FullName, Vendor)
                On Error GoTo HandleErr
            ElseIf Not rslt Then
                ' Rows skipped by the filter are never written out; only processed rows that
                ' failed are.
                If bProcess Then If chkWriteBadTrans.Checked Then WriteErr(OrigRec)
            End If
            If Not rslt AndAlso retB = MsgBoxResult.Cancel Then Exit Function
        End If
        If Not bProcess Then rslt = True
        fSettings = Nothing
' xt is also the landing point after errors and "do nothing" reasons, so the exit log always runs
' before rslt is returned.
xt:     fnDebug("Do Inv Item Exit " & rslt & " " & pOutReason, 5)
        Return rslt
' The handler saves the error and stops for a debugger when MyTesting is set. Otherwise it puts
' the message in pOutReason, reports it, and resumes at xt, so the function returns the current
' rslt.
HandleErr: Ern = Err.Number : Erd = Err.Description
        Msg = "Do On Item err=" & Ern & " " & Erd & ", rec=#" & InCnt
        If MyTesting Then Stop : Resume
        Msg = "Could not process this record " & VB.vbTab & InCnt & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & VB.vbTab & VB.vbTab & InCnt & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume xt
    End Function

    ''' <summary>
    ''' Normalises the income, COGS and asset account fields of the current row in place.
    ''' </summary>
    Sub FixAccnts()
        FixAccnt(pgmFAccnt)
        FixAccnt(fCOGSACCNT)
        FixAccnt(fASSETACCNT)
    End Sub

    ''' <summary>
    ''' Removes spaces after the first ": " in an account path and skips fields whose index is zero
    ''' or less. Example: "A: B: C" gives Loc 2, Left gives "A:", Trim of " B: C" gives "B: C", so
    ''' the result is "A:B: C".
    ''' </summary>
    Sub FixAccnt(ByRef pNdx As Short)
        If sNdxAR(pNdx) <= 0 Then Exit Sub
        Dim tmp As String, Loc As Short
        tmp = Flds(sNdxAR(pNdx)) : Loc = InStr(tmp, ": ")
        If Loc > 0 Then tmp = VB.Left(tmp, Loc) & Trim(Mid(tmp, Loc + 1))
        Flds(sNdxAR(pNdx)) = tmp
    End Sub

    ''' <summary>
    ''' Removes every comma from the price, cost and quantity fields, so "1,234.50" becomes
    ''' "1234.50".
    ''' </summary>
    Sub FixAmounts()
        FixAmount(pgmfPRICE)
        FixAmount(pgmfCOST)
        FixAmount(fQNTYVAL)
    End Sub

    ''' <summary>
    ''' Loops until InStr returns 0, cutting one comma per pass, so "12,345,678" takes three
    ''' removals. Only a negative index is skipped here; index 0 is processed.
    ''' </summary>
    Sub FixAmount(ByRef n)
        If sNdxAR(n) < 0 Then Exit Sub
        'fix $ amounts with comma thousands delim 
        Dim c = 1
        While c <> 0
            c = InStr(Flds(sNdxAR(n)), ",")
            If c > 0 Then Flds(sNdxAR(n)) = VB.Left(Flds(sNdxAR(n)), c - 1) & Mid(Flds(sNdxAR(n)), c + 1)
        End While
    End Sub
#End Region
End Class
