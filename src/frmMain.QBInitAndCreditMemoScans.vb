Imports System.Runtime.InteropServices
Imports Interop.QBFC13
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports IIFImporter2.QBOECommon
Imports IIFImporter2.CommonM
Imports IIFImporter2.qbCommon

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the shared QBOECompRegistryAR table with one row per combo item: column 0 holds
    ''' the company name, column 1 its connection ticket and column 2 its installation ID, both
    ''' read from registry values named "ConnTkt" and "InstallationID" followed by the name. The
    ''' ticket of the row whose name equals the combo text is returned through
    ''' pOutTheCurrentCompConnTkt, and that row number goes to ThisQBOECompRegNdx. If no name
    ''' matches, the ticket stays empty and the index is left unchanged.
    ''' </summary>
    Public Function FillQBOECompReg(ByRef pOutTheCurrentCompConnTkt As String) As Boolean
        On Error GoTo L0

        Dim i As Short
        i = cboCompanyCurr.Items.Count
        ' Upper bound equals the item count, so 3 companies give rows 0 to 3 and row 3 stays
        ' empty. With no items there is one empty row, the loop is skipped and the function
        ' still returns True with an empty ticket.
        ReDim QBOECompRegistryAR(i, 2)
        pOutTheCurrentCompConnTkt = ""
        For i = 0 To cboCompanyCurr.Items.Count - 1
            ' Cannot trip, since the row bound equals the item count, but it keeps the index
            ' inside the array if the two ever differ.
            If i > UBound(QBOECompRegistryAR, 1) Then Exit For

            Dim CmpNm As String = GetItemString(cboCompanyCurr, i)

            QBOECompRegistryAR(i, 0) = CmpNm
            ' The registry root is passed as a raw number; the key path is per application and
            ' the value name is per company, so each company keeps its own ticket.
            QBOECompRegistryAR(i, 1) = regQuery_A_Key(-2147483647, "Software\Intuit\QBOEQBXMLRP\" & cAppName, "ConnTkt" & CmpNm, False, Nothing)
            QBOECompRegistryAR(i, 2) = regQuery_A_Key(-2147483647, "Software\Intuit\QBOEQBXMLRP\" & cAppName, "InstallationID" & CmpNm, False, Nothing)
            ' Exact string comparison with the combo text; if several items match, the last
            ' one wins because the loop keeps going.
            If CmpNm = cboCompanyCurr.Text Then
                pOutTheCurrentCompConnTkt = QBOECompRegistryAR(i, 1)
                ThisQBOECompRegNdx = i
            End If
        Next


        ' Returns before the label so the error block only runs when an error jumps to L0.
        Return True

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Fill QBOE Comp Reg Err=" & Ern & " " & Erd & " " & WhereAT
        ' In testing mode, execution stops in the debugger and Resume retries the failing
        ' statement.
        If MyTesting = True Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        Return False
    End Function

    ''' <summary>
    ''' Clears retB and the reason, then lets QBInit1 do the work. Both the normal path and the
    ''' error path end at L0, so the exit is always logged. After an error the result stays
    ''' False and pOutReason carries the error text.
    ''' </summary>
    Public Function QBInit(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1

        retB = 0
        pOutReason = ""
        QBInit = QBInit1(pOutReason)
L0:
        fnDebug("QuickBooks Init Exit " & CStr(QBInit) & " " & pOutReason, 5, False, True, True)
        Exit Function

L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QBINIT Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting = True Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' Clears the error and goes on to the exit log instead of returning straight from the
        ' handler.
        Resume L0

    End Function

    Public Function AddModTheVendor(Optional ByRef pDoMod As Boolean = False, Optional ByRef pListID As String = "", Optional ByRef pEditSequence As String = "", Optional ByRef pName As Object = "", Optional ByRef pOutAddOrMod As String = "") As Boolean
        AddModTheVendor = False
    End Function

    ''' <summary>
    ''' Copies employee fields from the late-bound pObj into the sNdxAR slots chosen by field
    ''' constants, after GetFldSNdxIfThere runs on pgmFName. If pObj lacks one of these members,
    ''' error 438 resumes at the next field, so the rest are still copied.
    ''' </summary>
    Public Function EmployeeAddModCommonIIF(pObj As Object, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L0
        Dim TheNdx As String

        fnDebug("qbFC Employee Add Mod Entered ", 5, False, True, True)

        GetFldSNdxIfThere(TheNdx, pgmFName, False, False, True)

        QBSetValFlds(pObj.AccountNumber, sNdxAR(fACCNUM), False, Nothing, False, False, False)
        QBSetValFlds(pObj.Phone, sNdxAR(fPHONE1), False, Nothing, False, False, False)
        QBSetValFlds(pObj.Fax, sNdxAR(fFAXNUM), False, Nothing, False, False, False)
        QBSetValFlds(pObj.Mobile, sNdxAR(fPHONE2), False, Nothing, False, False, False)
        QBSetValFlds(pObj.Email, sNdxAR(fEMAIL), False, Nothing, False, False, False)
        QBSetValFlds(pObj.EmployeeAddress.Addr1, sNdxAR(pgmfADDR1), False, Nothing, False, False, False)
        QBSetValFlds(pObj.EmployeeAddress.Addr2, sNdxAR(pgmfADDR2), False, Nothing, False, False, False)
        QBSetValFlds(pObj.EmployeeAddress.Addr3, sNdxAR(pgmfADDR3), False, Nothing, False, False, False)
        QBSetValFlds(pObj.EmployeeAddress.Addr4, sNdxAR(pgmfADDR4), False, Nothing, False, False, False)
        QBSetValFlds(pObj.FirstName, sNdxAR(pgmFFIRSTNAME), False, Nothing, False, False, False)
        QBSetValFlds(pObj.MiddleName, sNdxAR(pgmfMIDINIT), False, Nothing, False, False, False)
        QBSetValFlds(pObj.LastName, sNdxAR(pgmfLASTNAME), False, Nothing, False, False, False)


        EmployeeAddModCommonIIF = True

        fnDebug("qbFC Employee Add Mod Exit " & CStr(EmployeeAddModCommonIIF) & " " & pOutReason, 5, False, True, True)
        Exit Function

L0:
        Ern = Err.Number
        Erd = Err.Description
        ' Error 438 (object does not support the property or method) is always skipped with
        ' Resume Next. Any other error is reported and returns False, the default result, with
        ' pOutReason left untouched.
        If MyTesting = True Then
            If Ern = 438 Then Resume Next
            Stop
            If Ern = 438 Then Resume Next
        End If
        If Ern = 438 Then Resume Next
        DoErrorsNoReturn("QuickBooks Fc Employee Add Mod Common", "ERROR" & vbTab & InCnt & vbTab & vbTab & "Err=" & Ern & " " & Erd, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function


    ''' <summary>
    ''' Wired to cmdCMScanInvoices. Controls are disabled for the whole scan and re-enabled
    ''' afterward. Whichever scan runs, a failure leaves its reason in the label.
    ''' </summary>
    Private Sub cmdScanCMs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCMScanInvoices.Click

        Dim pOutTxnIDOrNONE = ""

        Dim pOutReason As String = ""
        lblMsg.Text = "Doing Credit Memo Scans "
        ' The scan runs on the UI thread and blocks painting, so the label is repainted now or
        ' the message would not show until the scan ends.
        lblMsg.Refresh()
        SetCtls(False)
        If chkCMScanCMs.Checked = False Then
            lblMsg.Text = "Starting Invoice scan for Credit Memos "
            lblMsg.Refresh()
            If DoScanInvoices4CMs(pOutReason) = False Then
                lblMsg.Text = pOutReason
            Else
                lblMsg.Text = "Doing Credit Memo Scans complete "
            End If
        Else
            lblMsg.Text = "Starting Credit Memo scan "
            lblMsg.Refresh()
            If DoScanCMs(pOutReason) = False Then
                lblMsg.Text = pOutReason
            Else
                lblMsg.Text = "Doing Credit Memo Scans complete "
            End If
        End If
        SetCtls(True)
    End Sub

    ''' <summary>
    ''' Opens the error log and a local desktop connection, queries invoices with a
    ''' not-paid-only status up to the picker time, then credit memos up to the same time. Each
    ''' memo with credit left is passed to DoCreditMemos. The first failure of a query or of
    ''' DoCreditMemos ends the scan with False and the callee's reason.
    ''' </summary>
    Private Function DoScanInvoices4CMs(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1

        Dim CreditRemaining As Double
        Dim CreditTxnID As String
        Dim CreditTxnIDate As String
        Dim CreditOrigAmt As Double                  ' original amt
        Dim FCSTSO As String
        Dim CreditRefNo As String
        Dim optmtd As Double

        Dim ThisCrDte1DD As Date


        Dim StartScanDte As String
        Dim EndScanDte As String
        Dim ThisCrOfst As Double
        Dim ThisCrPct As Double

        Dim mIsMinus As Boolean
        Dim Pct2 As Double
        Dim ThisCMAmt As Double


        Dim MyBAmtAdj As Double
        Dim MyQBAmt As Double

        fnDebug("Do Scan CMs Entered " & dtpScanCM.Text & " " & CStr(dtpScanCM.Value), 5, False, True, True)
        OpenErrLog("OUTPUT", True, True, "")

        QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

        ' Initialize the Scan Between vars YYYY-MM-DD 17:53:29
        'DEFAULT
        'FIND START DATE OF EPOCH

        StartScanDte = "2017-01-01"

        ' Twenty-four-hour time with seconds, so memos entered later on the picker's own day
        ' are still taken into account.
        EndScanDte = Format(dtpScanCM.Value, "yyyy-MM-dd HH:mm:ss")
        ThisCrDte1DD = Now

        'DO THE QUARYS

        'Now QB Query the Invoices Extracting needed info

        fnDebug("Do Scan CMs 1 Query Invoices ")
        If InvoiceQuerySub("", "", False, "", "", True, "", "", EndScanDte, "", "", ENPaidStatus.psNotPaidOnly, Nothing, False, True, 500, False, "", "", False, Nothing, pOutReason) = False Then
            ' Jumps past the success assignment, so the result stays False and pOutReason
            ' keeps the query's text.
            GoTo L0
        End If

        fnDebug("Do Scan CMs 2 Query Credit Memos ")
        If CreditMemoQuerySub("", "", "", "", "", EndScanDte, "", "", "", "", "", "", "", pOutReason) = False Then
            GoTo L0
        End If
        fnDebug("Do Scan CMs 2A Query Credit Memos ")

        Dim Crd As ICreditMemoRet
        ThisCrPct = 0.0
        mIsMinus = False
        optmtd = 0.0
        CreditTxnID = ""
        CreditRefNo = ""
        CreditTxnIDate = ""
        FCSTSO = ""
        fnDebug("Do Scan CMs 3 Loop Credit Memos ")
        ' CreditMemoCollection is the shared result of CreditMemoQuerySub. CreditMemoRet is a
        ' shared field too and is overwritten on each pass, so helpers read the memo currently
        ' being handled.
        For Each Crd In CreditMemoCollection
            CreditMemoRet = Crd
            CreditRemaining = CreditMemoRet.CreditRemaining.GetValue

            CreditTxnID = CreditMemoRet.TxnID.GetValue
            CreditTxnIDate = Format(CreditMemoRet.TxnDate.GetValue, "yyyy-MM-dd")
            CreditRefNo = ""
            QBGetVal(CreditMemoRet.RefNumber, CreditRefNo, False, False, False, False)

            ' Resets the shared transaction arrays to six empty slots (0 to 5) and the index
            ' to 0 before each memo, so nothing from the previous memo carries into
            ' DoCreditMemos.
            itrnNdx = 0
            ReDim TrnsNoAR(5)
            ReDim TrnsIDAR(5)
            ReDim TrnsESAR(5)
            ReDim TrnsBalAmtAR(5)
            ReDim TrnsDateAR(5)
            ReDim TrnsXNdxAR(5)
            ReDim TrnsDateAR(5)

            ' Fully used memos (0 remaining) are skipped. For example, 125.50 remaining is
            ' passed as 125.50 and as -125.50.
            If CreditRemaining > 0.0 Then
                ' CustNm and ListID are shared fields and must be set before DoCreditMemos
                ' runs.
                CustNm = CreditMemoRet.CustomerRef.FullName.GetValue
                ListID = CreditMemoRet.CustomerRef.ListID.GetValue
                If DoCreditMemos(CustNm, "", CreditTxnIDate, CreditRemaining, -CreditRemaining, False, True, CreditTxnID, False, False, pOutReason) = False Then GoTo L0

            End If
        Next
        fnDebug("Do Scan CMs 4 After Loop Credit Memos ")

        ' Set only after every memo has been handled; any earlier jump leaves False.
        DoScanInvoices4CMs = True
L0:

        fnDebug("Do Scan Invoices4 CMs Exit " & CStr(DoScanInvoices4CMs) & " " & pOutReason, 5, False, True, True)
        Exit Function

L1:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting = True Then
            If Ern = 438 Then Resume Next
            Stop
            If Ern = 438 Then Resume Next
        End If
        ' Outside testing, 438 also resumes at the next statement; all other errors are
        ' reported and the function returns False.
        If Ern = 438 Then Resume Next
        Msg = "Do Scan Invoices4 CMs" & " " & " Err=" & Ern & " " & Erd
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        Return False
    End Function

    ''' <summary>
    ''' Scans credit memos only, with no invoice query. Unlike the invoice path, a failed memo
    ''' only adds to ErrCnt and the loop goes on. When DoCreditMemos leaves retB at 2 (marked
    ''' cantedit), the scan stops at once and returns False.
    ''' </summary>
    Private Function DoScanCMs(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L2


        Dim CreditRemaining As Double
        Dim CreditTxnID As String
        Dim CreditTxnIDate As String
        Dim CreditOrigAmt As Double                  ' original amt
        Dim FCSTSO As String
        Dim CreditRefNo As String
        Dim optmtd As Double

        Dim ThisCrDte1DD As Date


        Dim StartScanDte As String
        Dim EndScanDte As String
        Dim ThisCrOfst As Double
        Dim ThisCrPct As Double

        Dim mIsMinus As Boolean
        Dim Pct2 As Double
        Dim ThisCMAmt As Double
        Dim MyBAmtAdj As Double
        Dim MyQBAmt As Double
        Dim cntr As Integer
        Dim EDTE As String
        Dim RecCnt As Integer
        Dim ErrCnt As Integer


        fnDebug("Do Scan CMs Entered " & dtpScanCM.Text & " " & CStr(dtpScanCM.Value), 5, False, True, True)
        OpenErrLog("OUTPUT", True, True, "")

        ' Opens the connection with the default arguments, unlike the invoice scan, which
        ' names the local desktop connection type.
        QBOpen()

        EndScanDte = Format(dtpScanCM.Value, "yyyy-MM-dd HH:mm:ss")
        ThisCrDte1DD = Now

        'DO THE QUARYS

        If CreditMemoQuerySub("", "", "", "", "", EndScanDte, "", "", "", "", "", "", "", pOutReason) = False Then
            GoTo L0
        End If

        Dim Crd As ICreditMemoRet
        ThisCrPct = 0.0
        mIsMinus = False
        optmtd = 0.0
        MyBAmtAdj = 0.0
        MyQBAmt = 0.0
        CreditTxnID = ""
        CreditRefNo = ""
        CreditTxnIDate = ""
        FCSTSO = ""
        EDTE = ""
        RecCnt = 0
        ErrCnt = 0
        For Each Crd In CreditMemoCollection
            CreditMemoRet = Crd
            CreditRemaining = CreditMemoRet.CreditRemaining.GetValue

            CreditTxnID = CreditMemoRet.TxnID.GetValue
            CreditTxnIDate = Format(CreditMemoRet.TxnDate.GetValue, "yyyy-MM-dd")
            CreditRefNo = ""
            QBGetVal(CreditMemoRet.RefNumber, CreditRefNo, False, False, False, False)

            itrnNdx = 0
            ReDim TrnsNoAR(5)
            ReDim TrnsIDAR(5)
            ReDim TrnsESAR(5)
            ReDim TrnsBalAmtAR(5)
            ReDim TrnsDateAR(5)
            ReDim TrnsXNdxAR(5)
            ReDim TrnsDateAR(5)

            If CreditRemaining > 0.0 Then
                CustNm = CreditMemoRet.CustomerRef.FullName.GetValue
                ListID = CreditMemoRet.CustomerRef.ListID.GetValue
                If DoCreditMemos(CustNm, "", CreditTxnIDate, CreditRemaining, -CreditRemaining, False, True, CreditTxnID, False, False, pOutReason) = False Then
                    ErrCnt += 1
                    If retB = MsgBoxResult.Cancel Then 'cantedit
                        GoTo L1

                    End If
                Else

                    ' Counts memos handled without error; neither counter leaves this
                    ' function.
                    RecCnt += 1
                End If

            End If
        Next

        ' True even when some memos failed, as long as none ended the scan through retB 2.
        DoScanCMs = True
L0:
L1:

        fnDebug("Do Scan CMs Exit " & CStr(DoScanCMs) & " " & pOutReason, 5, False, True, True)
        Exit Function

L2:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting = True Then
            If Ern = 438 Then Resume Next
            Stop
            If Ern = 438 Then Resume Next
        End If
        If Ern = 438 Then Resume Next
        Msg = "Do Scan CMs" & " Err=" & Ern & " " & Erd
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        ' Clears the error and ends at the exit log; the result stays False, because errors
        ' can only reach here before the success assignment.
        Resume L1
    End Function

    ''' <summary>
    ''' Output mode creates CtlFile.dat under CTLPath, or empties it, and nothing is written, so
    ''' a later ReadCTLFile finds no records and leaves the picker unchanged.
    ''' </summary>
    Public Sub WriteCTLFile(Optional ByRef pOutReason As String = "")
        Dim fnum As Integer

        fnum = FreeFile()
        TheFFN = CTLPath & "CtlFile.dat"
        FileOpen(fnum, TheFFN, OpenMode.Output)
        FileClose(fnum)

    End Sub

    ''' <summary>
    ''' Reads CtlFile.dat line by line and splits each line on "=". Only a line with exactly two
    ''' parts, the picker's control name on the left and a parseable date on the right, sets
    ''' dtpScanCM. A later valid line overrides an earlier one. A value that itself contains "="
    ''' gives three parts and is logged as invalid. A missing file is only logged.
    ''' </summary>
    Private Sub ReadCTLFile(Optional ByRef pOutReason As String = "")
        Dim fnum As Integer
        Dim fnum2 As Integer
        Dim L As String
        Dim s As String

        fnum = FreeFile()
        fnum2 = FreeFile()
        L = ""

        TheFFN = CTLPath & "CtlFile.dat"

        If My.Computer.FileSystem.FileExists(TheFFN) = True Then
            s = "RCF, file found " & TheFFN
            fnDebug(s, 5, False, True, True)
            FileOpen(fnum, TheFFN, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

            Do While Not EOF(fnum)
                L = LineInput(fnum)
                s = "RCF, data " & L
                fnDebug(s, 5, False, True, True)
                sAR = Split(L, "=")
                sarCnt = UBound(sAR)
                If sarCnt = 1 AndAlso sAR(0) = Me.dtpScanCM.Name AndAlso IsDate(sAR(1)) Then
                    ' IsDate has just accepted the text, so the implicit string-to-Date
                    ' conversion on assignment uses the same current-culture parsing.
                    Me.dtpScanCM.Value = sAR(1)
                Else
                    s = "RCF, Invalid record "
                    fnDebug(s, 5, False, True, True)
                End If
            Loop
            FileClose(fnum)
        Else
            s = "RCF, file not found " & TheFFN
            fnDebug(s, 5, False, True, True)
        End If
    End Sub
    ''' <summary>
    ''' Re-reads the folder so files added or removed since the last listing appear.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click

        filIIF.Refresh()
    End Sub

    Private Sub GoToSupportWebSiteToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GoToSupportWebSiteToolStripMenuItem.Click
        ' Opens the support page in the default handler through the shell; the result is kept
        ' in the shared retB.
        retB = ShellExecute(0, Nothing, "https://www.vendor-site.example/Support.htm", Nothing, LorveTorWorkingPath, SW_SHOWNORMAL)
        L = L

    End Sub

    Private Sub GtoToContactUsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GtoToContactUsToolStripMenuItem.Click
        retB = ShellExecute(0, Nothing, "https://www.vendor-site.example/Contact.php", Nothing, LorveTorWorkingPath, SW_SHOWNORMAL)
        L = L

    End Sub

    ''' <summary>
    ''' Runs the download-and-import with an empty argument, then re-enables controls whatever
    ''' the result was.
    ''' </summary>
    Private Sub cmdFTPDownloadAndImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFTPDownloadAndImport.Click
        DoCmdFTPDownloadAndImport("")
        SetCtls(True)
    End Sub

End Class
