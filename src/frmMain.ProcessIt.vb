Option Strict Off
Option Explicit On

Imports Interop.QBFC13
Imports System.IO
Imports System.Collections.Generic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Processes one input record. It works out the delimiter, parses the record into Flds, and
	''' then either indexes a header line's column names or sends a data record, by its type word,
	''' to the matching QuickBooks add, modify, rename, delete or transaction routine. It returns
	''' True when the record was handled or deliberately skipped. It returns False when a stop was
	''' requested (retB set to 2), a routine failed, or an error was trapped, and pOutReason then
	''' carries the reason text. Most state (Flds, sNdxAR, tNdxAR, TrnsFlds, bInTrns, counters) is
	''' shared with other members and persists between calls.
	''' </summary>
	Private Function ProcessIt(ByRef pRecord As String, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ProcessItErr

        Dim L, L1, LinePos As Integer
        Dim m, i, j As Short
        Dim NxtTType As String = ""
        ' Both outputs are cleared for each record, so a stop code or reason left by an earlier
        ' record cannot trigger the retB = 2 checks below.
        pOutReason = ""
        retB = 0
        Dim tmpstring, FullLine, addrName, repText As String
        Dim city, state, postalCode, tmpValue As String
        Dim x, Returnit As Boolean

        fnDebug("Process It Entered ", 5, False, True, True)

        ' Cleared on every record so that split-account values from the previous line never carry
        ' into this one.
        AccntNameSplit = ""
        AccntNumberSplit = ""

        Dim currRec1 As String = pRecord
        Static LabelRefreshCnt As Short
        If currRec1 <> "" Then
            If currRec1.StartsWith("ENDCUSTNAMEDICT") Then L = L
        End If

        ' The delimiter is chosen only while ParsingDlm is empty, and every later record reuses
        ' it. A header starting with "!" picks tab if it contains any tab, otherwise comma.
        ' Failing that, the extension decides: csv gives comma, log gives tab. A quoted header
        ' uses comma when it has no tab or has both tabs and commas, and uses tab only when it has
        ' tabs alone. Anything else defaults to tab, with a debug note.
        If ParsingDlm = "" Then
            If Microsoft.VisualBasic.Left(currRec1, 1) = "!" Then
                If InStr(currRec1, vbTab) > 0 Then
                    ParsingDlm = vbTab
                Else
                    ParsingDlm = ","
                End If
            ElseIf FExt = "csv" Then
                ParsingDlm = ","
            ElseIf FExt = "log" Then
                ParsingDlm = vbTab
            ElseIf Microsoft.VisualBasic.Left(currRec1, 1) = "!" Or Microsoft.VisualBasic.Left(currRec1, 2) = """!" Then
                ParsingDlm = vbTab
                L = InStr(currRec1, vbTab)
                If L = 0 Then
                    ParsingDlm = ","
                    GoTo FoundParsingDlm
                ElseIf InStr(currRec1, ",") > 0 Then
                    ParsingDlm = ","
                Else
                    ParsingDlm = vbTab
                    fnDebug("Process it, Parsing csv undetermined (2), set to tab", 5, False, True, True)
                End If
            Else
                ParsingDlm = vbTab
                fnDebug("Process it, Parsing csv undetermined, set to tab", 5, False, True, True)
            End If
        End If
FoundParsingDlm:

        WhereAT = "PIT, 3847  "

        ' A record whose first four characters are all the delimiter, such as ",,,,Smith" in a
        ' comma file, counts as blank: it skips all processing and returns True.
        If Microsoft.VisualBasic.Left(currRec1, 4) = New String(ParsingDlm, 4) Then
            GoTo End2LineParse
        End If
        fnDebug("Go - Doing rec #" & CStr(InCnt), 5, False, True, True)
        LinePos = InStr(currRec1, Chr(13))
        ' This split only counts fields. A UBound above 150 (152 or more fields) is taken as
        ' several physical lines run together, so the record is reported as critical and the call
        ' returns False with retB = 2.
        sAR = Split(currRec1, ParsingDlm)
        L1 = UBound(sAR)
        If L1 > 150 Then
            Msg = "Input incorrect, CR may be missing"
            fnDebug(currRec1, 5, False, True, True)
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
            retB = MsgBoxResult.Cancel
            GoTo GoodReturn
        End If
        ' For one particular company file the record is always parsed on commas, whatever
        ' delimiter was detected, and no look-ahead record is parsed on that path.
        If InStr(UCase(QBCompanyName), "NORTHRIDGE LENDING") > 0 Then
            ParseIt(currRec1, Flds, ",", True, 30, True, 0)
        Else
            ' nxtFlds is re-sized empty to match Flds and then receives the record that follows
            ' the current one in TrnsRecsAR, as a look-ahead. It is parsed under Resume Next, so a
            ' bad next record only logs its error number and text instead of aborting this record.
            ReDim nxtFlds(UBound(Flds))
            If TrnsRecsAR Is Nothing OrElse (TrnsRecDoingPtr + 1) > UBound(TrnsRecsAR) Then
                L = L
            Else
                On Error Resume Next
                ParseIt(TrnsRecsAR(TrnsRecDoingPtr + 1), nxtFlds, ParsingDlm, True, 30, True, 0)
                Ern = Err.Number
                Erd = Err.Description
                On Error GoTo ProcessItErr
                If Ern Then
                    fnDebug("Process it Trns Recs AR Error " & Ern & " " & Erd, 5, False, True, True)
                End If
            End If
            ParseIt(currRec1, Flds, ParsingDlm, True, 30, True, 0)
        End If
        ' SaveFlds keeps the fields exactly as parsed, before the record type in Flds(0) is
        ' upper-cased and trimmed into ThisIIFType.
        SaveFlds = VB6.CopyArray(Flds)
        Flds(0) = UCase(Flds(0))
        ThisIIFType = Trim(Flds(0))
        ' A pending request flagged by bDoQBDo is sent once the record type changes from the
        ' previous call's type, for example from INVITEM to ACCNT; a blank type never triggers it.
        ' UpdatePL runs only when the send succeeds, but the flag is cleared either way, so the
        ' request is not sent a second time.
        If bDoQBDo AndAlso prevIIFType <> ThisIIFType AndAlso Len(ThisIIFType) <> 0 Then
            If qbDoRequest("Do QuickBooks DO", False, RequestMsgSetI, ResponseMsgSetI, True, True, Nothing, False, False, False, ListID, "", EditSequence, True, "", "") Then
                'List in this file at update level gets change comment If any
                UpdatePL()
            End If
            bDoQBDo = False
        End If
        WhereAT = "PIT, 3892  "
        ' LabelRefreshCnt throttles the status label to every fifth call, and only once a name column has been
        ' mapped; until then it keeps counting. The current transaction's date (TrnsFlds via
        ' tNdxAR) is loaded into currRec1 for the label, so from here on currRec1 no longer holds
        ' the raw record.
        LabelRefreshCnt += 1
        If LabelRefreshCnt >= 5 Then
            If sNdxAR(pgmFName) > -1 Then
                GetIfThere(currRec1, tNdxAR, pgmFDate, TrnsFlds, False, 0, False, True, True, True, True)
                L = UBound(TrnsRecsAR)
                Fn = filIIF.Items(TheFilePtr)
                lblMsg.Text = "Doing Rec#=" & InCnt & " out of " & L & " file=" & Fn & ", Trns=" & TheCountsAR(2) & ", errs=" & TheCountsAR(0) & ", date=" & currRec1 & ", warnings=" & TheCountsAR(1) & ", Items = " & TheCountsAR(3) & ", Trans =" & TheCountsAR(2) & ", Not Modified = " & TheCountsAR(5) & ", Any Type Cnt=" & TheCountsAR(7) & ", Total Amt=" & VB6.Format(dTotaAmtThisRun, "$#,##0.00")
                LabelRefreshCnt = 0
                Me.Refresh()   'force screen update
            End If
        End If
        ' DoingFunction comes from the record's function column. The list branches below treat
        ' RENAME and DELETE specially and fall through to adding the record otherwise.
        GetIfThere(DoingFunction, sNdxAR, fFunction, Flds, True, 0, False, True, True, True, True)
        ' Trial mode counts only list records; headers, TRNS, SPL and ENDTRNS are exempt. With
        ' pvTrialMax = 50, the 51st list record shows a message and returns False with retB = 2. A
        ' pvTrialMax of 0 or less never stops.
        If pvTrial Then
            If Microsoft.VisualBasic.Left(Flds(0), 1) <> "!" AndAlso Flds(0) <> "ENDTRNS" Then
                If Flds(0) <> "SPL" AndAlso Flds(0) <> "TRNS" Then
                    TheCountsAR(7) += 1
                    If TheCountsAR(7) > pvTrialMax AndAlso pvTrialMax > 0 Then
                        Msg = "Max Trial imports"
                        MsgBox(Msg)
                        retB = 2
                        GoTo GoodReturn
                    End If
                End If
            End If
        End If
        ' Non-IIF input has no record-type column. Every field therefore moves right by one, and a
        ' type word built from the first letter of the input type goes into Flds(0), with "!"
        ' added on the first record so that it is read as the header. Example: an account-input
        ' row "Cash,Bank" becomes Flds = {"ACCNT","Cash","Bank"}. Flds grows by one slot, and the
        ' ReDim clears it before the copy.
        If cboInputType.Text <> "IIF" AndAlso cboInputType.Text <> "" Then
            'process IIF extension to different names
            sAR = VB6.CopyArray(Flds)
            ReDim Flds(UBound(Flds) + 1)
            currRec1 = ""
            If InCnt = 1 Then
                currRec1 = "!"
            End If
            If Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "A" Then
                currRec1 &= "ACCNT"
            ElseIf Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "C" Then
                currRec1 &= "CUST"
            ElseIf Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "V" Then
                currRec1 &= "VEND"
            ElseIf Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "I" Then
                currRec1 &= "INVITEM"
            End If
            For L = 0 To UBound(Flds) - 1
                Flds(L + 1) = sAR(L)
            Next L
            Flds(0) = currRec1
            SaveFlds = VB6.CopyArray(Flds)
            L = L
            ' For account input, the account type can be replaced through the list-mapping form
            ' when thisPV is 7 or more. It is written back into Flds only when ReplaceListData
            ' reports a match and the value actually changed.
            If InCnt > 1 Then
                '2nd and higher rec
                If Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "A" Then        'Accnt lists
                    'add parent account to accnts if not
                    L = 2
                    L = 0
                    GetFldSNdxIfThere(tmpValue, fACCNTTYPE, True, False, True)
                    currRec1 = tmpValue
                    If currRec1 <> "" Then
                        If frmListMappings.chkRepActiveAccnt.Checked AndAlso thisPV >= 7 Then
                            If frmListMappings.ReplaceListData("A", currRec1) Then
                                If currRec1 <> tmpValue Then
                                    PutIfThere(currRec1, sNdxAR, fACCNTTYPE, Flds, False)
                                End If
                            End If
                        End If
                    End If

                ElseIf Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "V" Then   'vendor list
                    'does vendor have address lines in different names
                    With frmListMappings
                        ' Vendor address rebuild. For ADDR1 to ADDR5, every replacement mapping
                        ' whose text names that address line contributes its column value to
                        ' AddrAR(i), each followed by a space. AddrAR is re-sized to 21 empty
                        ' slots on every record, so lines never carry over between vendors.
                        If .chkRepActiveVendors.Checked AndAlso thisPV >= 7 Then
                            ReDim AddrAR(20)
                            For i = 1 To 5
                                addrName = "ADDR" & CStr(i)
                                m = pgmfADDR1 + i - 1
                                L1 = m
                                For j = 0 To .cboRepVendor.Count - 1
                                    tmpstring = ""
                                    repText = UCase(.cboRepVendor(j).Text)
                                    If InStr(repText, addrName) > 0 Then
                                        GetFldSNdxIfThere(tmpstring, L1, False, False, True)
                                        If tmpstring <> "" Then
                                            AddrAR(i) = AddrAR(i) & tmpstring & " "
                                        End If
                                    End If
                                Next j
                                If currRec1 <> "" Then
                                    If frmListMappings.chkRepActiveAccnt.Checked AndAlso thisPV >= 7 Then
                                        If frmListMappings.ReplaceListData(Microsoft.VisualBasic.Left(cboInputType.Text, 1), currRec1) Then
                                            If currRec1 <> tmpValue Then
                                            End If
                                        End If
                                    End If
                                End If
                            Next i
                            ' City, state and postal code merge into one address line: "Reno",
                            ' "NV", "89501" gives "Reno,NV 89501". The state is added only when a
                            ' city exists. The postal code is added after a space even with no
                            ' city, which gives " 89501".
                            GetFldSNdxIfThere(city, fCity, False, False, True)
                            GetFldSNdxIfThere(state, fState, False, False, True)
                            GetFldSNdxIfThere(postalCode, fPostalCode, False, False, True)
                            FullLine = city
                            If city <> "" AndAlso state <> "" Then FullLine &= "," & state
                            If postalCode <> "" Then FullLine &= " " & postalCode
                            ' The merged line goes into the first empty AddrAR slot, and L1
                            ' becomes that slot's address field number. For example, with ADDR1
                            ' and ADDR2 filled it lands in slot 3 and maps to ADDR3.
                            For L = 1 To 5
                                If AddrAR(L) = "" Then Exit For
                            Next L
                            AddrAR(L) = FullLine
                            L1 = L - 1 + pgmfADDR1
                            ' If that address field has no column yet, it claims the first empty
                            ' Flds slot from position 1 and records that position in sNdxAR, so
                            ' that PutFldSNdxIfThere below has a column to write into.
                            If sNdxAR(L1) < 0 Then
                                For L = 1 To UBound(Flds)
                                    If Flds(L) = "" Then
                                        sNdxAR(L1) = L
                                        Flds(sNdxAR(L1)) = FullLine
                                        Exit For
                                    End If
                                Next L
                            End If
                            For L = 1 To 5
                                L1 = L + pgmfADDR1 - 1
                                PutFldSNdxIfThere(AddrAR(L), L1, False)
                            Next L
                        End If    'chkrepactivevendors.checked
                        ' HdrsNdxAR(0) and SaveFlds are refreshed because the column map and
                        ' fields may have changed above. This runs for every vendor-input data
                        ' record, even with the replacement option off.
                        HdrsNdxAR(0) = VB6.CopyArray(sNdxAR)
                        SaveFlds = VB6.CopyArray(Flds)
                    End With
                End If
            End If
        End If

        WhereAT = "PIT, 4028  "
        ' HDR records carry no list data and end the call with True.
        If UCase(Flds(0)) = "HDR" Then GoTo End2LineParse
        ' Log files carry an extra leading column before the IIF content. When the second field is
        ' a header or a known IIF type, all fields shift left by one and the record goes straight
        ' to the header check, bypassing the severity test below.
        If FExt = "log" Then
            If (Flds(1) <> "") Then
                If Flds(1).StartsWith("!") OrElse Array.IndexOf(IIFTypesAR, Flds(1)) > -1 Then
                    sAR = Flds.Clone
                    For L = 1 To iFlds
                        Flds(L - 1) = sAR(L)
                    Next L
                    Flds(L) = ""
                    iFlds = UBound(Flds)
                    L = L
                    GoTo CheckHeader
                End If
            End If
        End If
        ' Log status rows, recognised by a severity word in the second column, are skipped and
        ' count as handled.
        If Flds(1) = "Severity" OrElse Flds(1) = "ERROR" OrElse Flds(1) = "WARNING" OrElse Flds(1) = "INFO" Then GoTo End2LineParse
CheckHeader:     'Now have name (row) of field from file and QB field in a line
        L = L
        ' Header handling runs for any "!" line and, for non-IIF input, for the first good record.
        ' Column names are upper-cased and any repeated name is blanked, so only its first column
        ' gets mapped: "!ACCNT NAME DESC NAME" keeps only the first NAME.
        If Microsoft.VisualBasic.Left(Flds(0), 1) = "!" OrElse cboInputType.Text <> "IIF" AndAlso cboInputType.Text <> "" AndAlso InGoodRecCnt = 1 Then
            'remove duplicate field names
            For L = 0 To iFlds - 2
                Flds(L) = UCase(Flds(L))
                For L1 = L + 1 To iFlds - 1
                    If UCase(Flds(L)) = UCase(Flds(L1)) Then
                        If Len(Flds(L)) > 0 Then
                            Flds(L1) = ""
                        End If
                    End If
                Next L1
            Next L
            If UCase(Flds(0)) = "!HDR" OrElse UCase(Flds(0)) = "HDR" Then GoTo End2LineParse
            ' Any header beginning "!END", which includes !ENDTRNS and !ENDGRP, clears bInTrns and
            ' is otherwise ignored.
            If Microsoft.VisualBasic.Left(UCase(Flds(0)), 4) = "!END" Then
                bInTrns = False
                GoTo End2LineParse
            End If
            If UCase(Flds(0)) <> "!ENDTRNS" Then
                ' The !TRNS header maps its columns into tNdxAR. Every other header maps into
                ' sNdxAR, which SPL and list records read through. A failed mapping stops the call
                ' only when retB is 2.
                If UCase(Flds(0)) = "!TRNS" Then
                    L = UBound(Flds)
                    If Not DoCommonDefHdr(tNdxAR, Flds, L, "") Then
                        If retB = MsgBoxResult.Cancel Then
                            SetCtls(True)
                            GoTo GoodReturn
                        End If
                    End If
                Else    'Not Ender or tran
                    ' On the first good record for account or vendor input, ReplaceListHeader may
                    ' rename the header columns through the mapping form before DoCommonDefHdr
                    ' indexes them, so the renamed columns are the ones that get mapped.
                    If InGoodRecCnt = 1 Then    'check if first HDR then set Default
                        If Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "A" Then
                            If frmListMappings.chkRepActiveAccnt.Checked AndAlso thisPV >= 7 Then
                                If Not frmListMappings.ReplaceListHeader(Microsoft.VisualBasic.Left(cboInputType.Text, 1), Flds) Then
                                    L = L
                                End If
                            End If
                        ElseIf Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "V" Then   'vendor list
                            If frmListMappings.chkRepActiveVendors.Checked AndAlso thisPV >= 7 Then
                                If Not frmListMappings.ReplaceListHeader(Microsoft.VisualBasic.Left(cboInputType.Text, 1), Flds) Then
                                    L = L
                                End If
                            End If
                        End If
                    End If
                    L = UBound(Flds)
                    If Not DoCommonDefHdr(sNdxAR, Flds, L, "") Then
                        If retB = MsgBoxResult.Cancel Then
                            SetCtls(True)
                            GoTo GoodReturn
                        End If
                    End If
                End If
            End If
            WhereAT = "PIT, 4086  "
            Msg = "Unknown Type " & Flds(0) & ", Rec#=" & InCntWorkingOn
            ' After mapping, header types that need setup call their own routine and then go to
            ' LCCL1. The two dictionary headers reset the custom-field in-use and name arrays to
            ' 31 empty slots each (indexes 0 to 30).
            If Flds(0) = "!INVITEM" Then
                doInvItemHdr()
                GoTo LCCL1
            ElseIf Flds(0) = "!ENDGRP" Then
                GoTo End2LineParse
            ElseIf Flds(0) = "!HDR" Then
                GoTo LCCL1
            ElseIf Flds(0) = "!ACCNT" Or (Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "A" AndAlso InCnt = 1) Then
                DoAccntHdr()
                GoTo LCCL1
            ElseIf Flds(0) = "!CUST" Then
                GoTo LCCL1
            ElseIf Flds(0) = "!CUSTITEMDICT" Then
                ReDim IIpgmFCustFldXXInUseItemsAR(30)
                ReDim IIpgmFCustFldXXNamesItemsAR(30)
                GoTo LCCL1
            ElseIf Flds(0) = "!CUSTNAMEDICT" Then
                ReDim IIpgmFCustFldXXInUseOtherAR(30)
                ReDim IIpgmFCustFldXXNamesOtherAR(30)
                GoTo LCCL1
            ElseIf Flds(0) = "!SHIPMETH" Then
                GoTo LCCL1
            ElseIf Flds(0) = "!VEND" Or Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "V" Then
                If frmListMappings.chkRepActiveVendors.Checked AndAlso thisPV >= 7 Then
                    If Not frmListMappings.ReplaceListHeader("V", Flds) Then
                        L = L
                    End If
                End If
                GoTo LCCL1
            ElseIf Flds(0) = "!PRICELEVEL" Then
                doPriceLevelHdr()
                GoTo LCCL1
            ElseIf Flds(0) = "!TIMERHDR" Then
                GoTo LCCL1
            ElseIf Flds(0) = "!TIMEACT" Then
                GoTo LCCL1
            ElseIf Flds(0) = "!TRNS" Then
                ' A new !TRNS while a transaction is still open, with a request larger than
                ' MinReqSize, means the ENDTRNS was missing. Once the user continues, NxtTType =
                ' "1" sends control through L11 to submit the open transaction. LCCL3 then jumps
                ' back to L3 to register this new header.
                If bInTrns AndAlso RequestMsgSet.ToXMLString().Length > MinReqSize Then
                    Msg = "Previously transactions missing ENDTRNS , rec#=" & InCnt
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then
                        lblMsg.Text = "Operation Canceled (CGO1484)"
                        GoTo GoodReturn
                    End If
                    NxtTType = "1"
                    GoTo L11
                End If
            Else 'Not ! , TRNS, "!HDR", "!ENDTRNS", else SPL
                ' Every other header, !SPL included, goes to L4. A !TRNS with no open transaction
                ' falls through to L3. Data records, which do not start with "!", go to L6.
                GoTo L4
            End If
        Else    'not first field
            GoTo L6
        End If
' L3 stores the transaction header. It marks a transaction as open, clears HdrWritten, and
' snapshots the raw line, its fields and the !TRNS map (xNdxAR) into tHdr, TrnsHdrAR and tNdxAR
' before DoTrnsHdr runs.
L3:
        bInTrns = True
        HdrWritten = False
        tHdr = OrigRec
        TrnsHdrAR = VB6.CopyArray(Flds)
        tNdxAR = VB6.CopyArray(xNdxAR)
        L = L
        L = L
        DoTrnsHdr()

        L = L
        GoTo LCCL1
L4:
        ' An !SPL header outside an open transaction is reported and sets SkipSPLs, but its
        ' columns are still indexed and DoSPLHdr still runs. Headers other than !SPL that reach L4
        ' keep only the column map made above.
        If Flds(0) = "!SPL" Then
            L = UBound(Flds)
            If Not DoCommonDefHdr(sNdxAR, Flds, L, "") Then
                If retB = MsgBoxResult.Cancel Then
                    SetCtls(True)
                    GoTo GoodReturn
                End If
            End If
            If Not bInTrns Then
                Msg = "Not TRNS line, rec#=" & InCnt
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                SkipSPLs = True
            End If
            sHdr = OrigRec
            DoSPLHdr()
            'add taxes to splhdr & get all missing fields if not there before spl add sub
            L = GetAutoSTAXFromInTRNS(InCnt, "", "", AutoSTAXFlds, -6, Nothing, pOutReason)

            L = L
        End If
LCCL1:  'CCL1 in original program
        GoTo LCCL3

L6:
        ' ENDGRP and ENDASSEMBLY finish the open group or assembly and clear its flag and name, so
        ' that later INVITEM lines are no longer taken as components.
        If Flds(0) = "ENDGRP" Then
            DoEndGrp(sNdxAR, Flds)
            bInItemGroup = False
            ItemGrpName = ""
            GoTo LCCL3
        ElseIf Flds(0) = "ENDASSEMBLY" Then
            DoEndAssembly(sNdxAR, Flds, "")
            bInItemAssembly = False
            ItemAssemblyName = ""
            GoTo LCCL3
        ElseIf Flds(0) = "INVITEM" Then
            ' When DoingQBOE is set, any item type other than SERV is changed to SERV, and an INFO
            ' log line records the item name and its old type.
            If chkDoInvItems.Checked Or chkDoAllLists.Checked Then
                If DoingQBOE Then
                    GetIfThere(currRec1, sNdxAR, fINVITEMTYPE, Flds, False, 0, False, True, True, True, True)
                    If currRec1 <> "SERV" Then
                        GetIfThere(tmpValue, sNdxAR, pgmFInvItem, Flds, False, 0, False, True, True, True, True)
                        PutIfThere("SERV", sNdxAR, fINVITEMTYPE, Flds, False)
                        WriteLog("INFO" & vbTab & CStr(InCntWorkingOn) & vbTab & tmpValue & vbTab & "Change item type to SERV from " & currRec1 & " row=" & InCntWorkingOn, False, False, "", "", "", "", "", "")
                    End If
                End If
                GetDynaNdxAR(Nothing)
                'check if Parent, does not exist, add it to list
                If chkAccntLookup.Checked Then
                    ' With account lookup on, each account column is resolved through
                    ' GetAccntFnFrom. The result is written back only when L2 is -1 or above and a
                    ' non-empty name is returned; otherwise the file's value stays.
                    currRec1 = GetAccntFnFrom(tmpValue, sNdxAR, pgmFAccnt, Flds, L2, "", False, "", "")
                    If L2 > -1 Then
                        If currRec1 <> "" Then
                            PutIfThere(currRec1, sNdxAR, pgmFAccnt, Flds, False)
                        End If
                    End If
                    currRec1 = GetAccntFnFrom(tmpValue, sNdxAR, fCOGSACCNT, Flds, L2, "", False, "", "")
                    If L2 > -1 Then
                        If currRec1 <> "" Then
                            PutIfThere(currRec1, sNdxAR, fCOGSACCNT, Flds, False)
                        End If
                    End If
                    currRec1 = GetAccntFnFrom(tmpValue, sNdxAR, fASSETACCNT, Flds, L2, "", False, "", "")
                    If L2 > -1 Then
                        If currRec1 <> "" Then
                            PutIfThere(currRec1, sNdxAR, fASSETACCNT, Flds, False)
                        End If
                    End If
                    currRec1 = GetAccntFnFrom(tmpValue, sNdxAR, pgmFAccnt, Flds, L2, "", False, "", "")
                    If L2 > -1 Then
                        If currRec1 <> "" Then
                            PutIfThere(currRec1, sNdxAR, pgmFAccnt, Flds, False)
                        End If
                    End If
                End If

                ' Inside an open group the item becomes a group component. Inside an assembly,
                ' ThisItemNdx is looked up once from ItemAssemblyName: below 0 the line goes
                ' through the add routine, otherwise through the modify routine. A failure on
                ' either path returns False. Both paths still continue into the verification and
                ' DoInvItem below.
                If bInItemGroup Then
                    If Not ItemGroupLineAddSubIIF(sNdxAR, Flds, "", "", "", "", "", pOutReason) Then
                        L = L
                        GoTo GoodReturn
                    End If
                    ItemObj = Nothing
                ElseIf bInItemAssembly Then
                    If ThisItemNdx < 0 Then
                        ThisItemNdx = GetThisItemNdx(ItemAssemblyName, False, True, True, "")
                    End If
                    If ThisItemNdx < 0 Then
                        If Not ItemAssemblyLineAddSubIIF(sNdxAR, Flds, "", "", "", "", "", pOutReason) Then
                            L = L
                            GoTo GoodReturn
                        End If
                        L = L
                    Else
                        If Not ItemAssemblyLineModSubIIF(sNdxAR, Flds, "", "", "", "", "", "", pOutReason) Then
                            L = L
                            GoTo GoodReturn
                        End If
                        L = L
                    End If
                    ItemObj = Nothing
                ElseIf DoingFunction <> "" Then '<<--- if is a inv func of RENAME or DELETE.
                    fnDebug("Process It Doing Function=" & DoingFunction & " Item=" & Flds(sNdxAR(pgmFName)), 5, False, True, True)
                    If Not ItemQuerySub(Flds(sNdxAR(pgmFName)), "", "", "", "", "", "", "", Nothing, Nothing, ItemObj, -1, Nothing, Nothing, True, "") Then
                        Msg = "Item " & Flds(sNdxAR(pgmFName)) & " not found rec#=" & InCnt
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                        GoTo End2LineParse
                    Else
                        ListID = ItemObj.ListID.GetValue
                        EditSequence = ItemObj.EditSequence.GetValue
                        If DoingFunction = "RENAME" Then
                            GetIfThere(currRec1, sNdxAR, fNewName, Flds, False, 0, False, True, True, True, True)
                            ' A rename may not change the hierarchy depth, counted in
                            ' colon-separated parts. "Parts:Bolt" to "Hardware:Screw" is allowed
                            ' because both have two parts; "Bolt" to "Parts:Bolt" is rejected. The
                            ' current name compared is Item.
                            sAR = Split(currRec1, ":")
                            L = UBound(sAR)
                            sAR = Split(Item, ":")
                            L1 = UBound(sAR)
                            If L <> L1 Then
                                Msg = "Names of different levels Item=" & Item & " newName=" & currRec1 & ", rec# = " & InCnt
                                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                                GoTo End2LineParse
                            Else
                                ItemModSub(ListID, EditSequence, ORItemRet.ortype, currRec1, "")
                                GoTo End2LineParse
                            End If
                        ElseIf DoingFunction = "DELETE" Then
                            ListDelSub(ListID, EditSequence, Nothing)
                            GoTo End2LineParse
                        End If
                    End If
                End If
                ' VerifyAllListsInLists must confirm the entries the record refers to before
                ' DoInvItem runs; otherwise a warning is raised and the item is skipped. A
                ' DoInvItem failure stops the call only when retB is 2.
                If Not VerifyAllListsInLists(Flds(0)) Then
                    Msg = "Predefined entries were not defined rec=" & InCnt & " Item=" & Flds(sNdxAR(pgmFName)) & vbCrLf & Msg
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                ElseIf Not DoInvItem(pOutReason) Then
                    SetCtls(True)
                    If retB = MsgBoxResult.Cancel Then GoTo GoodReturn
                End If
            Else    'chkDoInvItems.value
                L = L
            End If    'Checked
            GoTo LCCL3

        ElseIf Flds(0) = "ACCNT" OrElse Microsoft.VisualBasic.Left(cboInputType.Text, 1) = "A" Then
            'this only is called once in a batch file.
            'get a list of ACCNTs
            GetDynaNdxAR(Nothing)
            ' For accounts only DELETE acts here. A found account has its ListID, EditSequence and
            ' full name stored; a missing one ends the record as handled. Any other function value
            ' continues into the add path below.
            If Len(DoingFunction) > 0 Then
                If Not AccountQuerySub(Flds(sNdxAR(pgmFName)), "", "FullName,Name,Desc,AccountType,AccountNumber,IsActive,ParentRef,ListID,EditSequence", True, True, "") Then
                    Msg = "Account " & Flds(sNdxAR(pgmFName)) & " not found rec#=" & InCnt
                    DoErrorsNoReturn(Msg, "ERROR", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                    GoTo End2LineParse
                Else
                    ListID = AccountRet.ListID.GetValue
                    EditSequence = AccountRet.EditSequence.GetValue
                    AccountNm = AccountRet.FullName.GetValue
                    If DoingFunction = "DELETE" Then
                        ListDelSub(ListID, EditSequence, ENListDelType.ldtAccount)
                        GoTo End2LineParse
                    End If
                End If
            End If
            ' The account type is taken from the afAccntType column when one is mapped and is left
            ' empty when that index is -1. The name comes from afName. A failed add clears
            ' SkipSPLs.
            If chkDoAccnts.Checked OrElse chkDoAllLists.Checked Then
                tmpValue = ""
                If afAccntType > -1 Then tmpValue = Flds(afAccntType)
                If Not AccountAddSubIIF(sNdxAR, Flds(afName), tmpValue, "", "") Then
                    SkipSPLs = False
                    If retB = MsgBoxResult.Cancel Then
                        SetCtls(True)
                        GoTo GoodReturn
                    End If
                End If
            End If
        ElseIf Flds(0) = "CUST" Then
            'get a list of CUSTs
            GetDynaNdxAR(Nothing)
            GetIfThere(CustNm, sNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True)
            If chkDoCusts.Checked OrElse chkDoAllLists.Checked Then
                ' Customers follow the same query, rename-depth and delete steps as items, reading
                ' identifiers from the shared CustomerRet. A customer is added only when
                ' OptAddCustomersIfError is checked and its entries verify, and a failed add
                ' always returns False.
                If Len(DoingFunction) > 0 Then
                    Dim custRet As ICustomerRet = Nothing
                    If Not CustomerQuerySub(custRet, Flds(sNdxAR(pgmFName)), "", Nothing, Nothing, Nothing, Nothing, "", "", "", "", "", "", True, 500, 0, False, False, "") Then
                        Msg = "Customer " & Flds(sNdxAR(pgmFName)) & " not found rec#=" & InCnt
                        DoErrorsNoReturn(Msg, "ERROR", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                        GoTo End2LineParse
                    Else
                        ListID = CustomerRet.ListID.GetValue
                        EditSequence = CustomerRet.EditSequence.GetValue
                        CustNm = CustomerRet.FullName.GetValue
                        If DoingFunction = "RENAME" Then
                            GetIfThere(currRec1, sNdxAR, fNewName, Flds, False, 0, False, True, True, True, True)
                            sAR = Split(currRec1, ":")
                            L = UBound(sAR)
                            sAR = Split(CustNm, ":")
                            L1 = UBound(sAR)
                            If L <> L1 Then
                                Msg = "Names of different levels " & CustNm & " " & currRec1 & ", rec#=" & InCnt
                                DoErrorsNoReturn(Msg, "ERROR" & vbTab & CustNm & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                                GoTo End2LineParse
                            Else
                                If Not CustomerModSub(ListID, EditSequence, currRec1, "", pOutReason) Then
                                    If retB = MsgBoxResult.Cancel Then
                                        GoTo GoodReturn
                                    End If
                                End If
                                GoTo End2LineParse
                            End If
                        ElseIf DoingFunction = "DELETE" Then
                            ListDelSub(ListID, EditSequence, ENListDelType.ldtCustomer)
                            GoTo End2LineParse
                        End If
                    End If
                End If
                If Not VerifyAllListsInLists(Flds(0)) Then
                    Msg = "Predefined entries were not defined rec=" & InCnt & " " & Flds(sNdxAR(pgmFName)) & vbCrLf & Msg
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                ElseIf OptAddCustomersIfError.Checked Then
                    If Not CustomerAddSubIIF(sNdxAR, "", "", True, "") Then
                        SetCtls(True)
                        GoTo GoodReturn
                    End If
                End If
            End If
        ElseIf Flds(0) = "EMP" Then
            'get a list of EMP
            GetDynaNdxAR(Nothing)
            GetIfThere(EMPNm, sNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True) 'set for processing fnDebug get
            ' Employees follow the same query, rename-depth and delete pattern. After verification
            ' they are always added through EmployeeAddSubIIF, and a failed add returns False
            ' whatever retB holds.
            If chkDoEmployees.Checked Or chkDoAllLists.Checked Then
                If Len(DoingFunction) > 0 Then
                    If Not EmployeeQuerySub(Flds(sNdxAR(pgmFName)), "", "", "", Nothing, Nothing, Nothing, Nothing, "") Then
                        Msg = "Employee " & Flds(sNdxAR(pgmFName)) & " not found rec#=" & InCnt
                        DoErrorsNoReturn(Msg, "ERROR", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                        GoTo End2LineParse
                    Else
                        ListID = EmployeeRet.ListID.GetValue
                        EditSequence = EmployeeRet.EditSequence.GetValue
                        EMPNm = CObj(EmployeeRet).FullName.GetValue
                        If DoingFunction = "RENAME" Then
                            GetIfThere(currRec1, sNdxAR, fNewName, Flds, False, 0, False, True, True, True, True)
                            sAR = Split(currRec1, ":")
                            L = UBound(sAR)
                            sAR = Split(EMPNm, ":")
                            L1 = UBound(sAR)
                            If L <> L1 Then
                                Msg = "Names of different levels " & EMPNm & " " & currRec1 & ", rec#=" & InCnt
                                DoErrorsNoReturn(Msg, "ERROR" & vbTab & EMPNm & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                                GoTo End2LineParse
                            Else
                                EmployeeModSubIIF(ListID, EditSequence, currRec1, "")
                                GoTo End2LineParse
                            End If
                        ElseIf DoingFunction = "DELETE" Then
                            ListDelSub(ListID, EditSequence, ENListDelType.ldtEmployee)
                            GoTo End2LineParse
                        End If
                    End If
                End If
                If Not VerifyAllListsInLists(Flds(0)) Then
                    Msg = "Predefined entries were not defined rec=" & InCnt & " " & Flds(sNdxAR(pgmFName)) & vbCrLf & Msg
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                ElseIf Not EmployeeAddSubIIF(sNdxAR, "", "") Then
                    SetCtls(True)
                    GoTo GoodReturn
                End If
            End If
        ElseIf Flds(0) = "VEND" Then
            'get a list of VENDs
            If chkDoVends.Checked OrElse chkDoAllLists.Checked Then
                ' Vendors follow the same pattern, with the name taken from VendorRet.Name. A
                ' successful add writes a note naming TheName and increments TheCountsAR(15). A
                ' failed add stops the call only when retB is 2.
                GetDynaNdxAR(Nothing)
                If Len(DoingFunction) > 0 Then
                    If Not VendorQuerySub(Flds(sNdxAR(pgmFName)), "", "", ENActiveStatus.asAll, Nothing, Nothing, "", "", "", "", "") Then
                        Msg = "Vendor " & Flds(sNdxAR(pgmFName)) & " not found rec#=" & InCnt
                        DoErrorsNoReturn(Msg, "ERROR", "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                        GoTo End2LineParse
                    Else
                        ListID = VendorRet.ListID.GetValue
                        EditSequence = VendorRet.EditSequence.GetValue
                        Vendor = VendorRet.Name.GetValue
                        If DoingFunction = "RENAME" Then
                            GetIfThere(currRec1, sNdxAR, fNewName, Flds, False, 0, False, True, True, True, True)
                            sAR = Split(currRec1, ":")
                            L = UBound(sAR)
                            sAR = Split(Vendor, ":")
                            L1 = UBound(sAR)
                            If L <> L1 Then
                                Msg = "Names of different levels name=" & Vendor & ", newame=" & currRec1 & ", rec#=" & InCnt
                                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                                GoTo End2LineParse
                            Else
                                VendorModSub(ListID, EditSequence, currRec1, "", "")
                                GoTo End2LineParse
                            End If
                        ElseIf DoingFunction = "DELETE" Then
                            ListDelSub(ListID, EditSequence, ENListDelType.ldtVendor)
                            GoTo End2LineParse
                        End If
                    End If
                End If
                If Not VerifyAllListsInLists(Flds(0)) Then
                    Msg = "Predefined entries were not defined rec=" & InCnt & " " & Flds(sNdxAR(pgmFName)) & vbCrLf & Msg
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                ElseIf Not VendorAddSubIIF(sNdxAR, "", "") Then
                    If retB = MsgBoxResult.Cancel Then
                        GoTo GoodReturn
                    End If
                Else
                    WriteErr("Vendor " & TheName & " added", False, False) 'Display note
                    TheCountsAR(15) += 1
                End If
            End If
        ElseIf Flds(0) = "PRICELEVEL" Then
            ' Price levels, terms, shipping methods, classes and payment methods are added only
            ' when their own option or the all-lists option is checked. A failure stops the call
            ' only when retB is 2.
            If chkDoPriceLevels.Checked OrElse chkDoAllLists.Checked Then
                GetDynaNdxAR(Nothing)
                If Not DoPriceLevels("") Then
                    If retB = MsgBoxResult.Cancel Then
                        GoTo GoodReturn
                    End If
                End If
            End If
        ElseIf Flds(0) = "TERMS" Then
            If chkDoTerms.Checked OrElse chkDoAllLists.Checked Then
                GetDynaNdxAR(Nothing)
                If Not StandardTermsAddSub(Flds(sNdxAR(pgmFName)), "", "", "", Nothing, "", "") Then
                    If retB = MsgBoxResult.Cancel Then
                        GoTo GoodReturn
                    End If
                End If
            End If
        ElseIf Flds(0) = "SHIPMETH" Then
            If chkDoShipMethod.Checked OrElse chkDoAllLists.Checked Then
                GetDynaNdxAR(Nothing)
                If Not ShipMethodAddSub(Flds(sNdxAR(pgmFName))) Then
                    If retB = MsgBoxResult.Cancel Then
                        GoTo GoodReturn
                    End If
                End If
            End If
        ElseIf Flds(0) = "CLASS" Then
            If chkDoClass.Checked OrElse chkDoAllLists.Checked Then
                GetDynaNdxAR(Nothing)
                If Not ClassAddSubIIF("", "", Nothing, Nothing, "") Then
                    L = L
                    If retB = MsgBoxResult.Cancel Then
                        GoTo GoodReturn
                    End If
                End If
            End If
        ElseIf Flds(0) = "PAYMETH" Then
            If chkDoPaymentMethod.Checked OrElse chkDoAllLists.Checked Then
                GetDynaNdxAR(Nothing)
                If Not PaymentMethodAddSub(Flds(sNdxAR(pgmFName)), True) Then
                    If retB = MsgBoxResult.Cancel Then
                        GoTo GoodReturn
                    End If
                End If
            End If
        ElseIf Flds(0) = "CUSTITEMDICT" Then
            ' Custom-field dictionary rows are processed whatever the list checkboxes are set to.
            GetDynaNdxAR(Nothing)
            DoIIFCustomFldsItems()
        ElseIf Flds(0) = "CUSTNAMEDICT" Then
            GetDynaNdxAR(Nothing)
            DoIIFxxDICTCustomFldsOther()

        ElseIf Flds(0) = "TIMERHDR" Then
            'check if qb company right
            If chkDoTimeAct.Checked Or chkDoAllTrans.Checked Then
                ' The timer header's company name is compared with the open company's name in
                ' upper case. A mismatch raises a warning that can cancel the run.
                GetFldSNdxIfThere(currRec1, pgmfCompanyName, True, False, True)
                If currRec1 <> UCase(QBCompanyName) Then
                    Msg = "Timer Hdr Company Name (" & currRec1 & ") not the same as current company (" & QBCompanyName & ") rec#=" & InCntWorkingOn
                    DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = MsgBoxResult.Cancel Then
                        lblMsg.Text = "Canceled (PIT0002527) " & Msg
                        GoTo GoodReturn
                    End If
                End If
            End If
        ElseIf Flds(0) = "TIMEACT" Then
            If chkDoTimeAct.Checked Or chkDoAllTrans.Checked Then
                GetDynaNdxAR(Nothing)
                ' For TIMEACT, and for TRNS below, a failure with retB = 2 leaves through Exit
                ' Function. That returns False without the SetCtls call and exit log at
                ' GoodReturn.
                If Not DoTimeAct("") Then
                    If retB = MsgBoxResult.Cancel Then Exit Function
                End If
            End If
        ElseIf Flds(0) = "TRNS" Then
            ' A TRNS line opens a transaction. The tax array is reset to two slots and
            ' WhichRequestMsgSet is pointed at RequestMsgSet. TrnsFlds keeps a copy of the fields;
            ' ENDTRNS uses it for the PAYMENT split and copies it back into Flds after submission.
            bInTrns = True
            ReDim dTaxesAR(1)
            GetDynaNdxAR(Nothing)
            'need to split on , and comma key to find saved comma
            If chkRemoveComma.Checked Then
                ' With comma removal on, the name field loses every comma, so "Smith, John"
                ' becomes "Smith John". The value is read and written through tNdxAR.
                Flds(tNdxAR(pgmFName)) = Replace(Flds(tNdxAR(pgmFName)), ",", "")
            End If
            TrnsFlds = VB6.CopyArray(Flds)
            WhichRequestMsgSet = RequestMsgSet
            'add account lookup, if AccntLookup is checked, log accounts that do not exist in qb
            If chkAccntLookup.Checked Then
                ' The TRNS account is resolved through GetAccntFnFrom and is replaced only when a
                ' non-empty name comes back.
                currRec1 = GetAccntFnFrom(tmpValue, tNdxAR, pgmFAccnt, Flds, -8, "", False, "", "")
                If currRec1 <> "" Then
                    PutIfThere(currRec1, tNdxAR, pgmFAccnt, Flds, False)
                End If
            End If
            If Not TrnsAddSub(CFTrnsAR, "") Then
                If retB = MsgBoxResult.Cancel Then Exit Function
            End If
            L = L
        ElseIf Flds(0) = "SPL" Then
            GetDynaNdxAR(Nothing)
            splFlds = VB6CopyArray(Flds)
            If chkRemoveComma.Checked Then
                Flds(sNdxAR(pgmFName)) = Replace(Flds(sNdxAR(pgmFName)), ",", "")
            End If
            'add account lookup, if AccntLookup is checked, log accounts that do not exist in qb
            If chkAccntLookup.Checked Then
                currRec1 = GetAccntFnFrom(tmpValue, sNdxAR, pgmFAccnt, Flds, -8, "", False, "", "")
                If currRec1 <> "" Then
                    PutIfThere(currRec1, sNdxAR, pgmFAccnt, Flds, False)
                End If
            End If
            ' A failed split stops the call unless retB is 6. With 6, the call carries on and ends
            ' as handled.
            If Not SPLAddSub(pOutReason) Then
                If retB <> MsgBoxResult.Yes Then
                    SetCtls(True)
                    GoTo GoodReturn
                End If
            End If
        ElseIf Flds(0) = "ENDTRNS" Then
            ' At ENDTRNS, DoingTrns is cleared. When there is no RequestMsgSet, the PAYMENT step
            ' at L10 runs first. Either way control reaches L9, which zeroes RPTotalSoFarDbl, and
            ' then L11 submits.
            DoingTrns = ""

            If RequestMsgSet Is Nothing Then  'When no transactions were build, don't call QB
                GoTo L10
            ElseIf Len(RequestMsgSet.ToXMLString()) <= MinReqSize Then
                L = L
            End If
L9:
            RPTotalSoFarDbl = 0
            GoTo L11

L10:
            ' For a PAYMENT, the TRNS line is copied into a synthetic SPL with the amount negated
            ' to two decimals and the account set to Accounts Receivable. An amount of 125.5
            ' becomes "-125.50". A non-numeric amount leaves both fields as copied from TRNS.
            If TrnsFlds(tNdxAR(pgmFTRNSTYPE)) = "PAYMENT" Then
                'add the Accounts receivable (for 2nd split of PAYMENT) if the 1st split does not have it
                Flds = VB6.CopyArray(TrnsFlds)
                Flds(0) = "SPL"
                GetFldSNdxIfThere(currRec1, pgmfAMOUNT, False, False, True)
                If IsNumeric(currRec1) Then
                    D = -FixVal(currRec1, False, True)
                    tmpValue = VB6.Format(D, "0.00")
                    PutFldSNdxIfThere(tmpValue, pgmfAMOUNT, False)
                    PutFldSNdxIfThere("Accounts Receivable", pgmFAccnt, False)
                End If
                If Not SPLAddSub("") Then
                    If retB = MsgBoxResult.Cancel Then
                        SetCtls(True)
                        GoTo GoodReturn
                    End If
                    L = L
                End If
            End If
            GoTo L9
        Else
            ' Log status and summary rows are skipped silently. Here LabelRefreshCnt counts skipped rows and
            ' refreshes the label on every eleventh one, sharing the counter with the progress
            ' display above.
            If FExt = "log" AndAlso iFlds > 0 AndAlso (Flds(1) = "INFO" OrElse Flds(1) = "WARNING" OrElse Flds(1) = "ERROR" OrElse Flds(1) = "Severiry" OrElse Flds(0) = "DATETIME" OrElse UCase(Microsoft.VisualBasic.Left(Flds(1), 9)) = "COMPLETE " OrElse UCase(Microsoft.VisualBasic.Left(Flds(1), 6)) = "THERE ") Then
                L = L
                LabelRefreshCnt += 1
                If LabelRefreshCnt > 10 Then
                    LabelRefreshCnt = 0
                    lblMsg.Text = "Skipping log entry rec=" & InCntWorkingOn
                    lblMsg.Refresh()
                End If
            ElseIf Flds(0) = "ENDCUSTNAMEDICT" Then
                L = L
            ElseIf Flds(0) = "ENDCUSTITEMDICT" Then
                L = L
            Else
                ' Unrecognised types are reported as INFO with a cancel option. Cancelling returns
                ' False with the label text as pOutReason; otherwise the record counts as handled.
                Msg = "Unknown Type " & Flds(0) & ", Rec#=" & InCntWorkingOn
                DoErrorsNoReturnStdCancel(Msg, "INFO", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, False, False, True, 1, True)
                If retB = MsgBoxResult.Cancel Then
                    lblMsg.Text = "Canceled (PIT001997)"
                    pOutReason = lblMsg.Text
                    GoTo GoodReturn
                End If
            End If
        End If
        GoTo LCCL3

L11:
        ' L11 submits the open transaction through EndTrnsAddSub. A stop request (bStop) clears
        ' bStopIgnore and returns False with retB = 2 before any state is reset.
        bInTrns = False
        x = EndTrnsAddSub(True, pOutReason)
        If bStop Then
            bStopIgnore = False
            retB = MsgBoxResult.Cancel
            GoTo GoodReturn
        End If
        ' Flds is restored from the TRNS snapshot, and the terms-discount tracking is reset for
        ' the next transaction. When submission failed with retB = 2, file number 1 and
        ' GenTextStream are closed before returning.
        Flds = VB6.CopyArray(TrnsFlds)
        iFlds = UBound(Flds)
        ItIsTermsDiscount = False
        DidTheTermsDiscountThisTrans = False
        TermsDiscountCMTxnID = ""
        If Not x Then
            If retB = MsgBoxResult.Cancel Then
                FileClose(1)
                If GenTextStream IsNot Nothing Then
                    GenTextStream.Close()
                    GenTextStream = Nothing
                End If
                SetCtls(True)
                GoTo GoodReturn
            End If
        End If

        ' ReDim keeps both arrays' sizes but clears their contents. As a result prevIIFType below
        ' becomes empty, and the next record always counts as a type change.
        ReDim TrnsFlds(UBound(TrnsFlds))
        ReDim Flds(UBound(Flds))
        GoTo LCCL3

LCCL3:
        ' prevIIFType feeds the batch-send check at the top of the next call. NxtTType "1" is set
        ' only by a !TRNS that closed an unfinished transaction. It is cleared before the jump to
        ' L3, so that header is registered just once.
        prevIIFType = Trim(Flds(0))
        If NxtTType <> "" Then
            If NxtTType = "1" Then
                NxtTType = ""
                GoTo L3
            End If
        End If

' Only paths that reach End2LineParse return True; paths that jump straight to GoodReturn leave
' Returnit False.
End2LineParse:
        Returnit = True
GoodReturn:
        SetCtls(True)
        fnDebug("Process It Exit " & Returnit & " " & pOutReason, 5, False, True, True)
        Return Returnit

' For error 70 the user is asked to free the locked file: answering No (7) calls CloseEnd,
' otherwise Resume retries the failing statement. In testing mode execution breaks and then
' retries. Error 1030 continues with the next statement. Any other error is shown as critical,
' stored in pOutReason, and the call returns False.
ProcessItErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Process it Err=" & Ern & " " & Erd
        If Ern = 70 Then
            Msg = "A file is locked by another process. Please free the file then YES or NO to TERMINATE"
            retB = MsgBox(Msg, MsgBoxStyle.YesNo)
            fnDebug(Msg & " " & retB, 5, False, True, True)
            If retB = MsgBoxResult.No Then
                CloseEnd()
            End If
            Resume
        End If
        If InStr(UCase(Erd), "OBJECT REFERENCE NOT SET TO") > 0 Then
            fnDebug("Process it Err=============== OBJECT REF==========" & Msg, 5, False, True, True)
        End If
        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True)
        If Ern = 1030 Then
            Resume Next
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Resume GoodReturn
    End Function
End Class
