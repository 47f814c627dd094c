Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports Microsoft.Win32
Imports Interop.QBFC13

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the company file, either the one named by the path and file-name boxes when file
    ''' mapping is on, or whatever QBOpen picks when QBCompFile stays empty. It then writes the
    ''' edition and company into the caption and selects the matching currency. Controls are
    ''' disabled with SetCtls(False) before the open and re-enabled at the end.
    ''' </summary>
    Private Sub DoOpenQB()

        Dim i As Integer
        Dim lFnNm As String = ""

        ' Cleared first so that, with mapping off or either box blank, QBOpen is handed an empty
        ' company file name.
        QBCompFile = ""
        If QBOpened Then
            lblMsg.Text = "QuickBooks Already opened " & QBCompanyName & " " & QBCompanyFileNameCurr
        Else
            SetCtls(False)
            lblMsg.Text = "Opening " & AccntAP
            lblMsg.Refresh()
            ' A file is only checked for existence when mapping is on and both the path and the
            ' file name are filled in; a missing file ends the routine after the message box, with
            ' the controls enabled again.
            If chkFileMappingEnabled.Checked Then
                If txtQBPth.Text <> "" Then
                    If txtQBFn.Text <> "" Then
                        QBCompFile = SlashAdd(txtQBPth.Text) & txtQBFn.Text
                        If Not My.Computer.FileSystem.FileExists(QBCompFile) Then
                            retB = MsgBox(AccntAP & " file not found " & QBCompFile)
                            SetCtls(True)
                            Exit Sub
                        End If
                    End If
                End If
            End If
            ' The label's current text is passed into QBOpen, and on failure whatever it then
            ' holds is appended after "Could not open QuickBooks".
            If Not QBOpen("", QBCompFile, ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, lblMsg.Text) Then
                lblMsg.Text = "Could not open QuickBooks " & lblMsg.Text
            Else
                lblMsg.Text = "QuickBooks Opened " & QBCompanyName & " " & QBCompanyFileNameCurr
            End If
        End If

        ' A negative edition level is clamped to 0 so pvLevelsAR is never indexed below zero.
        If thisPV < 0 Then thisPV = 0
        Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition " & QBCompanyName
        ' For edition levels 9 and up, the currency combo is set to the first item whose text
        ' begins with the company name. The loop starts at 1, so item 0 is never chosen; for
        ' example, with items "", "Acme - USD" and company "Acme", index 1 is selected.
        If thisPV >= 9 Then
            If cboCompanyCurr.Items.Count > 0 Then
                For i = 1 To cboCompanyCurr.Items.Count - 1
                    If cboCompanyCurr.Items(i).ToString.StartsWith(QBCompanyName) Then
                        cboCompanyCurr.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If

        lblMsg.Refresh()
        SetCtls(True)

    End Sub
    Public Sub mnuRegister_Click(ByVal eventSender As System.Object, _
                                    ByVal eventArgs As System.EventArgs) _
                                    Handles mnuRegister.Click
        frmRegister.ShowDialog()
    End Sub
    Private Sub cboQBCountry_TextChanged(ByVal eventSender As Object, _
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cboQBCountry.TextChanged
        ' Until MainComplete is set, changes are ignored, so filling the combo before then raises
        ' no restart prompt.
        If Not MainComplete Then Exit Sub
        CheckCountryChange()

    End Sub
    Private Sub cboQBCountry_SelectedIndexChanged(ByVal eventSender As Object, _
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles cboQBCountry.SelectedIndexChanged
        If Not MainComplete Then Exit Sub
        CheckCountryChange()

    End Sub
    ''' <summary>
    ''' Asks whether to restart. Answering No leaves the new country shown in the combo but saves
    ''' nothing.
    ''' </summary>
    Public Function CheckCountryChange()

        Msg = "Changing of country requires a restart with saving the current settings."
        Msg = Msg & " Do it now?"

        retB = MsgBox(Msg, MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.No Then Exit Function

        ' iniChanged is raised before SaveSettings so the current settings are written out ahead
        ' of the restart.
        iniChanged = True
        SaveSettings(Nothing, False, "", "", True, True, "")

        fnDebug("cbo Country Restart " & cboQBCountry.Text, 5, False, True, True)

        'restart me
        RestartMe()
        ' Reached only if RestartMe returns; the program is then closed with this message.
        CloseWmsg("cbo Country change - Should not occur - did restart")

    End Function
    ''' <summary>
    ''' Positions 0 and 1 form a pair. Checking one unchecks the other, while unchecking leaves the
    ''' partner alone. Any index other than 0 pairs with 0.
    ''' </summary>
    Private Sub chkBillRefNoInMemo_CheckStateChanged(ByVal eventSender As System.Object, _
                                       ByVal eventArgs As System.EventArgs)

        Dim Index As Int16 = GetIndex(eventSender)
        Dim OtherIndex As Int16 = 0

        If Index = 0 Then OtherIndex = 1

        If chkBillRefNoInMemo(Index).Checked Then
            ' Unchecking the partner raises its own CheckStateChanged, which does nothing because
            ' that box is no longer checked.
            chkBillRefNoInMemo(OtherIndex).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

    End Sub
    ''' <summary>
    ''' Refuses to turn on an ignore rule unless the column heading and record type at the same
    ''' index are both filled in. The three lists are read as parallel lists.
    ''' </summary>
    Private Sub chkIgnoreColumn_CheckStateChanged(ByVal eventSender As System.Object, _
                                       ByVal eventArgs As System.EventArgs)

        Dim Index As Int16 = GetIndex(eventSender)

        If Not MainComplete Then Exit Sub


        If chkIgnoreColumn(Index).Checked Then
            If cboIgnoreColumn(Index).Text = "" OrElse cboIgnoreColumnType(Index).Text = "" Then
                retB = MsgBox("The Column Heading and IIF record type must be set prior to activation")
                ' Reverting to Unchecked re-enters this handler, which then exits because the box
                ' is not checked.
                chkIgnoreColumn(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pairing rule as the bill reference boxes: checking position 0 or 1 unchecks the other.
    ''' </summary>
    Private Sub chkRPInvRefNoInMemo_CheckStateChanged(ByVal eventSender As System.Object, _
                                       ByVal eventArgs As System.EventArgs)

        Dim Index As Int16 = GetIndex(eventSender)
        Dim OtherIndex As Int16 = 0

        If Index = 0 Then OtherIndex = 1

        If chkRPInvRefNoInMemo(Index).Checked Then
            chkRPInvRefNoInMemo(OtherIndex).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

    End Sub
    ''' <summary>
    ''' Same pairing rule for the credit memo reference boxes.
    ''' </summary>
    Private Sub chkCMInvRefNoInMemo_CheckStateChanged(ByVal eventSender As System.Object, _
                                           ByVal eventArgs As System.EventArgs)

        Dim Index As Int16 = GetIndex(eventSender)
        Dim OtherIndex As Int16 = 0

        If Index = 0 Then OtherIndex = 1

        If chkCMInvRefNoInMemo(Index).Checked Then
            chkCMInvRefNoInMemo(OtherIndex).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

    End Sub
    ''' <summary>
    ''' The inventory adjustment account box is shown only while quantity updating is checked. After
    ''' startup, the user may jump to tab index 1 and land in that box.
    ''' </summary>
    Private Sub chkUpdateQty_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkUpdateQty.CheckStateChanged
        B = chkUpdateQty.Visible

        If chkUpdateQty.Checked Then
            txtInventoryAdjAccnt.Visible = True
            If MainComplete Then
                retB = MsgBox("Check the Inventory adjustment account? ", MsgBoxStyle.YesNo)
                If retB = vbNo Then Exit Sub
                If SSTab1.TabPages.Count < 1 Then Exit Sub
                SSTab1.TabPages(1).Visible = True
                SSTab1.SelectedIndex = 1
                txtInventoryAdjAccnt.Focus()
            End If
        Else
            txtInventoryAdjAccnt.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Writes BillsTxn.Dat with a header and one tab-separated line per bill: RefNo, Date, TxnID,
    ''' Name, ListID, Amt. It then reloads the bill cache from that file and builds the vendor
    ''' credit file the same way.
    ''' </summary>
    Private Sub cmdBillBuild_Click()

        Dim BillDate As String

        Dim lRefnum As String = ""
        Dim lVendor As String = ""
        Dim lTxnID As String = ""
        Dim lListID As String = ""
        Dim lNameContains As Boolean = False
        Dim lSkip As String = ""
        ' False converts to the first value of ENPaidStatus, which is passed to the query as the
        ' paid-status filter.
        Dim lPaidStatus As ENPaidStatus = False
        Dim lMaxrecs As Int32
        Dim lIncludeLineItems As Boolean = True
        Dim lIncludeLinkedTxns As Boolean = True
        Dim lMaxReturned As Int32 = 1000
        Dim lFromModifiedDate As String = ""
        Dim lQBprtMsg As String = ""


        Dim lFilNum2 As Int16 = FreeFile()
        FileOpen(lFilNum2, ProdPath & "BillsTxn.Dat", OpenMode.Output)
        PrintLine(lFilNum2, "RefNo" & vbTab & "Date" & vbTab & "TxnID" & vbTab & "Name" & vbTab & "ListID" & vbTab & "Amt")

        ' The query asks for up to 1000 records with line items and linked transactions included;
        ' the loop then reads BillCollection.
        If BillQuerySub(lRefnum, lVendor, lTxnID, lListID, lNameContains, lSkip, lPaidStatus, lIncludeLineItems, lIncludeLinkedTxns, lMaxReturned, lFromModifiedDate, Nothing, lQBprtMsg) Then
            For Each BillRet In BillCollection
                Vendor = BillRet.VendorRef.FullName.GetValue()
                ListID = BillRet.VendorRef.ListID.GetValue()
                QBGetVal(BillRet.RefNumber, Refnum, False, False, False, False)
                QBGetVal(BillRet.TxnDate, BillDate, False, False, False, False)
                TxnID = BillRet.TxnID.GetValue()
                ' The amount written for a bill is its amount due, not its original total.
                Amt = BillRet.AmountDue.GetValue()
                ' Bills with an empty TxnID are left out of the file, since the cache exists to
                ' supply TxnIDs.
                If TxnID <> "" Then
                    PrintLine(lFilNum2, Refnum & vbTab & BillDate & vbTab & TxnID & vbTab & Vendor & vbTab & ListID & vbTab & Amt)
                End If
            Next
        End If
        ' The file is closed before cmdBillLoadFile_Click reads it back.
        FileClose(lFilNum2)

        cmdBillLoadFile_Click()

        cmdVendorCreditBuild_Click()

        ' Both counts come from the collections, not from the lines written, so skipped bills are
        ' still counted.
        Dim lret As Int32 = BillCollection.Count()
        Dim lret2 As Int16 = VendorCreditCollection.Count()
        lblMsg.Text = "Bills Txn created recors =" & lret & ", Vendor Credits=" & lret2

    End Sub
    ''' <summary>
    ''' Rebuilds the six parallel bill cache arrays from BillsTxn.Dat. Index n of each array
    ''' describes the same bill, and BillCachePtr is the record count.
    ''' </summary>
    Private Sub cmdBillLoadFile_Click()

        Dim lFilNum As Int16
        Dim s As String

        ' The cache is emptied and given 4001 slots (0 to 4000) before the MyTesting check, so it
        ' ends up empty whenever loading is skipped.
        BillCachePtr = 0
        ReDim BillCacheRefNoAR(BillCachePtr + 4000)
        ReDim BillCacheDateAR(BillCachePtr + 4000)
        ReDim BillCacheTxnNOAR(BillCachePtr + 4000)
        ReDim BillCacheNameAR(BillCachePtr + 4000)
        ReDim BillCacheListIDAR(BillCachePtr + 4000)
        ReDim BillCacheAmtAR(BillCachePtr + 4000)

        If Not MyTesting Then Exit Sub

        Dim lFileName As String
        lFileName = ProdPath & "BillsTxn.Dat"
        If Not My.Computer.FileSystem.FileExists(lFileName) Then
            MsgBox("Find not found" & vbCrLf & lFileName)
            Exit Sub
        End If
        lFilNum = FreeFile()
        FileOpen(1, lFileName, OpenMode.Input)

        ' The first line read is the header written by cmdBillBuild, and it is discarded.
        s = LineInput(1)
        Dim i As Int16 = 0
        Do While Not EOF(1)
            ' Grows in steps of 400 once the pointer passes the upper bound; at pointer 4001
            ' against UBound 4000, the arrays become UBound 4401.
            If BillCachePtr > UBound(BillCacheRefNoAR) Then
                ReDim Preserve BillCacheRefNoAR(BillCachePtr + 400)
                ReDim Preserve BillCacheDateAR(BillCachePtr + 400)
                ReDim Preserve BillCacheNameAR(BillCachePtr + 400)
                ReDim Preserve BillCacheTxnNOAR(BillCachePtr + 400)
                ReDim Preserve BillCacheListIDAR(BillCachePtr + 400)
                ReDim Preserve BillCacheAmtAR(BillCachePtr + 400)
            End If
            s = LineInput(1)
            ' Fields are taken by position in the order cmdBillBuild writes them, and the amount
            ' is kept as text.
            Flds = Split(s, vbTab)
            iFlds = UBound(Flds)
            If iFlds < 5 Then Continue Do
            BillCacheRefNoAR(BillCachePtr) = Flds(0)
            BillCacheDateAR(BillCachePtr) = Flds(1)
            BillCacheTxnNOAR(BillCachePtr) = Flds(2)
            BillCacheNameAR(BillCachePtr) = Flds(3)
            BillCacheListIDAR(BillCachePtr) = Flds(4)
            BillCacheAmtAR(BillCachePtr) = Flds(5)
            BillCachePtr = BillCachePtr + 1
        Loop

        FileClose(lFilNum, 1)
        ' Trims each array to UBound BillCachePtr, one spare slot past the last record; for 3
        ' records the UBound is 3.
        ReDim Preserve BillCacheRefNoAR(BillCachePtr)
        ReDim Preserve BillCacheDateAR(BillCachePtr)
        ReDim Preserve BillCacheNameAR(BillCachePtr)
        ReDim Preserve BillCacheTxnNOAR(BillCachePtr)
        ReDim Preserve BillCacheListIDAR(BillCachePtr)
        ReDim Preserve BillCacheAmtAR(BillCachePtr)

        ' Resets the match list used by GetBillTxnID, then loads the vendor credit cache.
        BillAnsPtr = 0
        ReDim BillAnsPtrsAR(BillAnsPtr + 3)
        cmdVendorCreditLoadFile_Click()

        lblMsg.Text = "Bill Cache Records " & BillCachePtr & ", Vendor Credits = " & VendorCreditCachePtr

    End Sub
    ''' <summary>
    ''' Collects the TxnIDs of every cached bill whose reference number and vendor name both match,
    ''' ignoring case. Each TxnID goes into pOutTxnAR and its cache index into BillAnsPtrsAR, at the
    ''' same position. It returns True when at least one match is found.
    ''' </summary>
    Public Function GetBillTxnID(ByRef pFndNm As String, _
                         ByRef pFndRefNo As String, _
                         ByRef pOutTxnAR() As String, _
                         Optional ByRef pFndAmt As String = "") As Boolean
        'Note. parameter entry requires a return parameter. giving false means the calling procedure knows not to use.

        On Error GoTo PROC_ERR

        Dim f As Boolean
        Dim i As Double
        Dim matchFound As Boolean
        Dim FndAR() As Boolean
        Dim g As Int16

        ' Each call starts a new result set; with no match, both arrays keep UBound 3 and the
        ' result is False.
        BillAnsPtr = 0
        ReDim pOutTxnAR(BillAnsPtr + 3)
        ReDim BillAnsPtrsAR(BillAnsPtr + 3)

        Dim lhlName As String = UCase(pFndNm)
        Dim lhlRefNo As String = UCase(pFndRefNo)
        Dim sf As System.String = ""

        ' FndAR is allocated fresh on every call, one flag per cache record.
        ReDim FndAR(BillCachePtr)

        '   look for any ref no and name match not already processed.
        For g = 0 To BillCachePtr - 1
            sf = UCase(BillCacheRefNoAR(g))
            If lhlRefNo = UCase(BillCacheRefNoAR(g)) Then
                If lhlName = UCase(BillCacheNameAR(g)) Then
                    If Not FndAR(g) Then
                        matchFound = True
                        If BillAnsPtr > UBound(BillAnsPtrsAR) Then
                            ReDim Preserve pOutTxnAR(BillAnsPtr + 3)
                        End If
                        ' After each match both arrays are trimmed to BillAnsPtr, so after n
                        ' matches entries 0 to n-1 are filled and the UBound is n. For example,
                        ' two matches give UBound 2.
                        ReDim Preserve BillAnsPtrsAR(BillAnsPtr + 3)
                        BillAnsPtrsAR(BillAnsPtr) = g
                        pOutTxnAR(BillAnsPtr) = BillCacheTxnNOAR(g)
                        BillAnsPtr = BillAnsPtr + 1
                        ReDim Preserve pOutTxnAR(BillAnsPtr)
                        ReDim Preserve BillAnsPtrsAR(BillAnsPtr)
                    End If
                End If
            End If
        Next

        ' The result is assigned only here, so a call that reaches PROC_ERR returns False.
        GetBillTxnID = matchFound

        Exit Function

PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Bill TxnID Err=" & Ern & " " & Erd
        ' Under MyTesting, execution stops in the debugger and retries the failing line.
        If MyTesting Then Stop : Resume
        Msg = "Unable to process Bill Cache " & vbCrLf & Msg
        ' avoid showing form that requires variables to be available
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", _
                        MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' Zeroing the count empties the search range, so later calls find nothing until the cache
        ' is reloaded.
        BillCachePtr = 0

    End Function
    ''' <summary>
    ''' Builds VendorCreditsTxn.Dat in the same six-column layout as the bill file, using the credit
    ''' amount as Amt. It then loads that file into the vendor credit cache.
    ''' </summary>
    Private Sub cmdVendorCreditBuild_Click()

        Dim BillDate As String

        Dim lRefnum As String = ""
        Dim lVendor As String = ""
        Dim lTxnID As String = ""
        Dim lListID As String = ""
        Dim lNameContains As Boolean = False
        Dim lSkip As String = ""
        Dim lPaidStatus As ENPaidStatus = False
        Dim lMaxrecs As Int32
        Dim lPaidUnPaid As String = ""

        Dim lFilNum2 As Int16 = FreeFile()
        FileOpen(lFilNum2, ProdPath & "VendorCreditsTxn.Dat", OpenMode.Output)
        PrintLine(lFilNum2, "RefNo" & vbTab & "Date" & vbTab & "TxnID" & vbTab & "Name" & vbTab & "ListID" & vbTab & "Amt")

        ' VendorCreditCollection is passed into the query and is then read by the loop, with a
        ' limit of 1000 records.
        If VendorCreditQuerySub(lRefnum, lVendor, lTxnID, lListID, lNameContains, lSkip, VendorCreditCollection, Nothing, lPaidStatus, Nothing, True, True, 1000) Then
            lMaxrecs = VendorCreditCollection.Count()
            For Each VendorCreditRet In VendorCreditCollection
                Vendor = VendorCreditRet.VendorRef.FullName.GetValue()
                ListID = VendorCreditRet.VendorRef.ListID.GetValue()
                QBGetVal(VendorCreditRet.RefNumber, Refnum, False, False, False, False)
                QBGetVal(VendorCreditRet.TxnDate, BillDate, False, False, False, False)
                TxnID = VendorCreditRet.TxnID.GetValue()
                Amt = VendorCreditRet.CreditAmount.GetValue()
                If TxnID <> "" Then

                    PrintLine(lFilNum2, Refnum & vbTab & BillDate & vbTab & TxnID & vbTab & Vendor & vbTab & ListID & vbTab & Amt)
                End If
            Next
        End If
        lMaxrecs = VendorCreditCollection.Count()
        lblMsg.Text = "VendorCredits Txn created recors =" & lMaxrecs
        ' Closed before cmdVendorCreditLoadFile_Click reads the file. When called from
        ' cmdBillBuild, this label text is overwritten by the combined count.
        FileClose(lFilNum2)
        cmdVendorCreditLoadFile_Click()

    End Sub

End Class
