Option Strict Off
Option Explicit On

Imports System.Linq
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports Interop.QBFC13
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks the companies list row by row, pairing folder CompaniesIIFFolderAR(ff) with company
    ''' file CompaniesQBFFNAR(ff). For each folder it lists the files matching txtPattern, opens
    ''' that row's company when needed and passes each file to DoTheFile. Only a full pass over the
    ''' list returns True. Every early exit, including a cancel or a runtime error, goes through
    ''' PFFExit, which closes the company and restores the file list.
    ''' </summary>
    Private Function ProcessFoldersFile(Optional ByRef pOutReason As String = "") As Boolean
        Dim ff As Short
        Dim i As Short
        Dim k As Integer
        Dim MyCompanyName As String
        Dim MyFolder As String
        Dim MyQBName As String
        Dim MyIIFimportedpath As String

        ' retB is cleared first because the code below treats retB = 2 as a cancel. A value left
        ' over from an earlier call would otherwise end this run at the first check.
        retB = 0
        pOutReason = ""
        fnDebug("Process Folders File entered ", 5)

        ' Resume Next covers the read of filIIF.Path, before the real handler is set at PFFErr.
        ' The saved path is put back at PFFExit, because the loop below repoints filIIF at each
        ' import folder.
        On Error Resume Next
        'UPGRADE_WARNING: Couldn't resolve default property of object filIIF.Path. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        MyIIFimportedpath = filIIF.Path

        ' When thisPV is below 9, the function shows the message and returns False without loading
        ' the companies list.
        If thisPV < 9 Then
            pOutReason = "This function requires the Diamond Edition of this program "
            MsgBox(pOutReason)
            GoTo PFFExit
        End If

        ' Any open company session is closed before the companies list is loaded.
        QBClose()

        ' From here on, runtime errors jump to PFFErr, which reports them and still runs the
        ' PFFExit cleanup.
        On Error GoTo PFFErr
        B = True

        If B = False Then
            If CompaniesIIFFolderAR Is Nothing Then
            ElseIf CompaniesIIFFolderAR.Count = 0 Then
            Else
                GoTo L1
            End If
        End If
        ' CompaniesFileLoad fills the two parallel arrays used below. Whether it failed or was
        ' cancelled (retB = 2), the function leaves through PFFExit and returns False.
        If CompaniesFileLoad(False, pOutReason) = False Then
            If retB = MsgBoxResult.Cancel Then
                GoTo PFFExit            '// canceled
            End If
            GoTo PFFExit 'error already handled
        End If
L1:
        ' Without the folder array nothing can be processed. The message carries the last Ern/Erd,
        ' is logged and returned in pOutReason, and the function returns False.
        If CompaniesIIFFolderAR Is Nothing Then
            lblMsg.Text = "Process Folders File Companies file array not created " & Ern & " " & Erd
            lblMsg.Refresh()
            fnDebug(lblMsg.Text, 5, , True, True)
            pOutReason = lblMsg.Text
        Else
            ' ff indexes both arrays together, so they must have the same bounds. ff is a Short,
            ' so a list whose upper bound passes 32767 raises an overflow error, and that error
            ' ends up in PFFErr.
            For ff = 0 To UBound(CompaniesIIFFolderAR)
                MyFolder = CompaniesIIFFolderAR(ff)
                ' QBCompFile is set for every row, including rows skipped below, so it always
                ' holds the current row's company file.
                QBCompFile = CompaniesQBFFNAR(ff)
                fnDebug("Process Folders File QuickBooks Comp=" & QBCompFile & " Path=" & MyFolder, 5, , True, True)
                ' Rows with an empty folder are skipped without a message. Rows starting with ";"
                ' jump to nextff, which still refreshes the progress label.
                If MyFolder <> "" Then
                    If Strings.Left(MyFolder, 1) = ";" Then
                        GoTo nextff '' File needs to be excluded
                    End If
                    ' A missing folder is reported, but only a cancel (retB = 2) stops the run.
                    ' Answering to continue moves on to the next row.
                    If Not My.Computer.FileSystem.DirectoryExists(MyFolder) Then
                        Msg = "Folder not found " & MyFolder
                        pOutReason = Msg
                        DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, , , True)
                        If retB = MsgBoxResult.Cancel Then
                            GoTo PFFExit            '// canceled
                        End If
                    Else
                        'UPGRADE_WARNING: Couldn't resolve default property of object filFind.Path. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        FormInternal.filFind.Path = MyFolder
                        'UPGRADE_WARNING: Couldn't resolve default property of object filFind.Pattern. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        FormInternal.filFind.Pattern = txtPattern.Text
                        'UPGRADE_WARNING: Couldn't resolve default property of object filFind.Refresh(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        FormInternal.filFind.Refresh()
                        'UPGRADE_WARNING: Couldn't resolve default property of object filIIF.Path. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        filIIF.Path = MyFolder

                        ' The error log is closed and reopened in APPEND mode for each folder that
                        ' exists, before its files are handled.
                        CloseErrLog()
                        OpenErrLog("APPEND", True, True)

                        'UPGRADE_WARNING: Couldn't resolve default property of object frmMain.filFind.Items.Count. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If FormInternal.filFind.Items.Count = 0 Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object frmMain.filFind.Path. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            WriteLog("INFO" & vbTab & " No files meeting criteria in folder " & FormInternal.filFind.Path & " with pattern " & FormInternal.filFind.Pattern)
                        Else

                            fnDebug("Process Folders File (2) QuickBooks=" & CompaniesQBFFNAR(ff) & " Curr=" & QBCompanyFileNameCurr & " filecnt=" & FormInternal.filFind.Items.Count, 5)


                            ' A company is reopened only when none is open or when this row names
                            ' a different file. Example: rows A and B both map to X and row C maps
                            ' to Y. X is opened once, serves A and B, and is closed when C opens
                            ' Y.
                            If QBOpened = False OrElse CompaniesQBFFNAR(ff) <> QBCompanyFileNameCurr Then

                                ''''''''''' Close the current QB File, open the new one
                                ''' If the current QuickBooks file has changed then close it and open the new one


                                QBClose()
                                ' The concatenation is non-empty when either the company name or
                                ' the file name is set, so a close is logged only when a company
                                ' was known.
                                If QBCompanyName & QBCompanyFileNameCurr <> "" Then
                                    WriteLog("INFO" & vbTab & "Closing QuickBooks File " & QBCompanyName & vbTab & QBCompanyFileNameCurr)
                                End If

                                'jun 30,2014****
                                If Not My.Computer.FileSystem.FileExists(QBCompFile) Then
                                    Msg = "QBW File not found " & vbCrLf & QBCompFile
                                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No)
                                    If retB = MsgBoxResult.Cancel Then
                                        lblMsg.Text = "Canceled (CPFF00842)"
                                        DoingFileMapRun = False
                                        pOutReason = lblMsg.Text
                                        GoTo PFFExit            '// canceled
                                    End If
                                    GoTo nextff
                                Else

                                    ' The shared error and status fields are cleared so that the
                                    ' failure message below shows only what QBOpen itself set.
                                    Ern = 0
                                    Erd = ""
                                    StatusCode = 0
                                    StatusMessage = ""
                                    If QBOpen("", QBCompFile, ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, pOutReason) = False Then
                                        Msg = "Unable to open QuickBooks file " & vbCrLf & QBCompFile & vbCrLf & "Status=" & StatusCode & " " & StatusMessage & vbCrLf & "Err=" & Ern & " " & Erd & vbCrLf
                                        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No)
                                        If retB = MsgBoxResult.Cancel Then
                                            lblMsg.Text = "Canceled (CPFF00847)"
                                            DoingFileMapRun = False
                                            pOutReason = lblMsg.Text
                                            GoTo PFFExit            '// canceled
                                        End If
                                        GoTo nextff
                                    Else
                                        ' ForExeCountsAR(1) counts companies opened and
                                        ' ForExeCountsAR(0) counts files handled. This function
                                        ' never resets either counter, so they add onto whatever
                                        ' values they already held.
                                        ForExeCountsAR(1) = ForExeCountsAR(1) + 1
                                        WriteLog("INFO" & vbTab & vbTab & vbTab & "Opened " & AccntAP & " company=" & QBCompanyName & " file=" & QBCompanyFileNameCurr)

                                        lblMsg.Text = "Opened QuickBooks File " & QBCompanyName & " " & QBCompanyFileNameCurr
                                        lblMsg.Refresh()

                                        ' A QBInit1 failure is only written to the debug log. The
                                        ' files of this folder are still imported.
                                        If QBInit1(pOutReason) = False Then
                                            fnDebug("Process Folders File QB Init Failed" & pOutReason, 5)
                                        End If
                                    End If
                                End If
                            End If  ''''''''''''' End of if file changed close current and open new

                            ' i is a Short like ff, so a folder holding more than 32767 matching
                            ' files overflows into PFFErr.
                            For i = 0 To FormInternal.filFind.Items.Count - 1
                                'UPGRADE_WARNING: Couldn't resolve default property of object filFind.Path. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                MyFolder = SlashAdd(FormInternal.filFind.Path)
                                ' FileToImport is shared state. It is set for each file before
                                ' DoTheFile is called.
                                FileToImport = MyFolder & FormInternal.filFind.Items(i)
                                If Not My.Computer.FileSystem.DirectoryExists(MyFolder) Then
                                    Msg = "Folder not found " & vbCrLf & MyFolder
                                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No)
                                    If retB = MsgBoxResult.Cancel Then
                                        lblMsg.Text = "Canceled (CPFF00833)"
                                        DoingFileMapRun = False
                                        pOutReason = lblMsg.Text
                                        GoTo PFFExit            '// canceled
                                    End If
                                End If
                                'UPGRADE_WARNING: Couldn't resolve default property of object filIIF.Path. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                filIIF.Path = MyFolder
                                'UPGRADE_WARNING: Couldn't resolve default property of object filIIF.Pattern. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                filIIF.Pattern = FormInternal.filFind.Items(i)
                                'UPGRADE_WARNING: Couldn't resolve default property of object filIIF.Refresh(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                filIIF.Refresh()

                                For k = 0 To filIIF.Items.Count - 1
                                    'UPGRADE_WARNING: Couldn't resolve default property of object filIIF.SetSelected(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    filIIF.SetSelected(k, True)
                                Next
                                ' DoingFileMapRun is set to True around each DoTheFile call. It is
                                ' set back to False on a cancel or after the whole list is done.
                                DoingFileMapRun = True
                                ' A DoTheFile failure stops the run only on a cancel. Otherwise
                                ' the file is still counted and the loop moves on to the next
                                ' file.
                                If DoTheFile(pOutReason) = False Then
                                    If retB = MsgBoxResult.Cancel Then
                                        pOutReason = "Do the file filed " & pOutReason
                                        GoTo PFFExit ' canceled
                                    End If
                                End If
                                ' The count covers every file handed to DoTheFile, whether or not
                                ' it succeeded.
                                ForExeCountsAR(0) = ForExeCountsAR(0) + 1

                            Next ''''''''''' loop thru files in the folder
                            MyCompanyName = QBCompanyName
                            MyQBName = QBCompanyFileNameCurr
                        End If
                    End If
                End If
nextff:
                ' The label is refreshed on each row, including skipped ones, so progress shows
                ' while the loop blocks the form.
                lblMsg.Text = "Doing companies file, Companies having files=" & ForExeCountsAR(1) & " out of " & UBound(CompaniesIIFFolderAR) & ", Files Processed=" & ForExeCountsAR(0) & " from companies file=" & txtFileMappingFFn.Text
                lblMsg.Refresh()
                fnDebug(lblMsg.Text, 5)
            Next
            lblMsg.Text = "Completed companies file, companies having files=" & ForExeCountsAR(1) & " out of " & UBound(CompaniesIIFFolderAR) & ", Files Processed=" & ForExeCountsAR(0) & " from companies file=" & txtFileMappingFFn.Text
            lblMsg.Refresh()
            WriteLog("INFO" & vbTab & vbTab & vbTab & lblMsg.Text)
            DoingFileMapRun = False
            ' This is the only place that sets a True result. It is reached only after every row
            ' has been visited without a cancel or an error.
            ProcessFoldersFile = True
        End If



' Every path reaches this point: normal completion, cancel, early failure and the error handler.
' The open company is always closed and filIIF is pointed back at its starting folder.
PFFExit:
        QBClose()
        'UPGRADE_WARNING: Couldn't resolve default property of object filIIF.Path. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        filIIF.Path = MyIIFimportedpath
        fnDebug("Process Folders File Exit " & CStr(ProcessFoldersFile) & " " & pOutReason, 5)
        Exit Function


' The error number and text are kept in Ern/Erd and returned through pOutReason. Resume PFFExit
' then runs the cleanup, and the function returns False.
PFFErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Test Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No)

        Resume PFFExit
    End Function

    ''' <summary>
    ''' Appends one inventory value adjustment, with a single line, to the shared RequestMsgSet.
    ''' Nothing is sent here, so the caller must send the message set for the adjustment to be
    ''' posted. Each call adds another request to the same set.
    ''' </summary>
    Public Sub InventoryAdjustmentAddSub(ByRef pAccnt As String, ByRef pAmt As Double, ByRef pItem As String, ByRef pRefNo As String, ByRef pDate As Object)
        Dim pAmtA As String
        ' The amount is rounded to two decimals through text and then converted back. Example:
        ' 3.14159 becomes "3.14" and is stored as 3.14.
        pAmtA = VB6.Format(pAmt, "##.00")
        With RequestMsgSet.AppendInventoryAdjustmentAddRq
            QBSetVal(.AccountRef.FullName, pAccnt, False)
            QBSetVal(.TxnDate, pDate, False)
            QBSetVal(.RefNumber, pRefNo, False)

            With .InventoryAdjustmentLineAddList.Append
                QBSetVal(.ItemRef.FullName, pItem, False)
                ' The amount goes into NewValue of a ValueAdjustment. It is posted as the item's
                ' new value, not as a difference, and no quantity is adjusted.
                .ORTypeAdjustment.ValueAdjustment.NewValue.SetValue(CDbl(pAmtA))
            End With
        End With
    End Sub


    ''' <summary>
    ''' Builds an inventory adjustment query in RequestMsgSet, sends it with qbDoRequest and parses
    ''' the reply. Any error along the way is shown in a message box and not returned.
    ''' </summary>
    Public Sub DoInventoryAdjustmentQueryRq(ByRef QBCountry As String)
        On Error GoTo ErrHandler

        BuildInventoryAdjustmentQueryRq(QBCountry)

        qbDoRequest("DoInventoryAdjustmentQueryRq", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")
        ParseInventoryAdjustmentQueryRs(QBCountry)
        Exit Sub

ErrHandler:
        ' Hex shows negative HRESULTs in two's complement, so an Err.Number of -1 shows as
        ' FFFFFFFF.
        MsgBox("HRESULT = " & Err.Number & " (" & Hex(Err.Number) & ") " & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.OkOnly, "Error")
    End Sub

    ''' <summary>
    ''' Reads each response in ResponseMsgSet and passes every returned inventory adjustment to
    ''' ParseInventoryAdjustmentRet. Early exits leave the Boolean result False.
    ''' </summary>
    Public Function ParseInventoryAdjustmentQueryRs(ByVal QBCountry As String) As Boolean

        If ResponseMsgSet Is Nothing Then Exit Function

        Dim responseList As IResponseList = ResponseMsgSet.ResponseList
        If responseList Is Nothing Then Exit Function

        With responseList
            For i As Integer = 0 To .Count - 1
                With .GetAt(i)
                    ' The shared StatusCode and StatusMessage are overwritten by each response, so
                    ' afterwards they hold the status of the last response read.
                    StatusCode = .StatusCode
                    StatusMessage = .StatusMessage
                    ' When DoingQBOE is set and a response has status 1030, parsing stops and
                    ' returns False, leaving that status in the shared fields.
                    If DoingQBOE = True AndAlso StatusCode = 1030 Then Exit Function
                    ' Only successful responses that carry detail are parsed. Failed responses and
                    ' responses of other types in the same set are skipped.
                    If .StatusCode = 0 AndAlso .Detail IsNot Nothing Then
                        Dim responseType As Integer
                        responseType = .Type.GetValue()
                        If responseType = ENResponseType.rtInventoryAdjustmentQueryRs Then
                            'Upcast to the correct response detail type
                            Dim listRet2 As IInventoryAdjustmentRetList
                            ' Option Strict Off lets the generic Detail be assigned straight to
                            ' the typed adjustment list.
                            listRet2 = .Detail
                            ' Walk through all QueryRequest and get data.
                            For j As Integer = 0 To listRet2.Count - 1
                                ParseInventoryAdjustmentRet(listRet2.GetAt(j), QBCountry)
                            Next

                        End If
                    End If
                End With
            Next
        End With

        ' The Integer 1 converts to True for the Boolean result, so reaching this point signals
        ' success.
        Return 1

    End Function


    ''' <summary>
    ''' Reads the header fields of one returned adjustment, then each adjustment line and each data
    ''' extension attached to it. Nothing is read when the adjustment is Nothing.
    ''' </summary>
    Private Sub ParseInventoryAdjustmentRet(ByVal inventoryAdjustmentRet As IInventoryAdjustmentRet, ByVal QBCountry As String)

        If inventoryAdjustmentRet Is Nothing Then Exit Sub


        Dim TxnID As String
        TxnID = inventoryAdjustmentRet.TxnID.GetValue()
        Dim TimeCreated As DateTime
        TimeCreated = inventoryAdjustmentRet.TimeCreated.GetValue()
        Dim TimeModified As DateTime
        TimeModified = inventoryAdjustmentRet.TimeModified.GetValue()
        Dim EditSequence As String
        EditSequence = inventoryAdjustmentRet.EditSequence.GetValue()
        Dim TxnNumber As Integer
        ' Fields checked against Nothing are read only when present. Fields read without a check
        ' are taken as always returned.
        If Not inventoryAdjustmentRet.TxnNumber Is Nothing Then
            TxnNumber = inventoryAdjustmentRet.TxnNumber.GetValue()
        End If
        Dim AccountRef_FullName As String
        AccountRef_FullName = inventoryAdjustmentRet.AccountRef.FullName.GetValue()
        Dim AccountRef_ListID As String
        AccountRef_ListID = inventoryAdjustmentRet.AccountRef.ListID.GetValue()
        Dim TxnDate As DateTime
        TxnDate = inventoryAdjustmentRet.TxnDate.GetValue()
        Dim RefNumber As String
        If Not inventoryAdjustmentRet.RefNumber Is Nothing Then
            RefNumber = inventoryAdjustmentRet.RefNumber.GetValue()
        End If
        Dim CustomerRef_FullName As String
        Dim CustomerRef_ListID As String
        ' Customer and class references are read as pairs, so the full name and the ListID come
        ' from the same reference.
        If Not inventoryAdjustmentRet.CustomerRef Is Nothing Then
            CustomerRef_FullName = inventoryAdjustmentRet.CustomerRef.FullName.GetValue()
            CustomerRef_ListID = inventoryAdjustmentRet.CustomerRef.ListID.GetValue()
        End If
        Dim ClassRef_FullName As String
        Dim ClassRef_ListID As String
        If Not inventoryAdjustmentRet.ClassRef Is Nothing Then
            ClassRef_FullName = inventoryAdjustmentRet.ClassRef.FullName.GetValue()
            ClassRef_ListID = inventoryAdjustmentRet.ClassRef.ListID.GetValue()
        End If
        Dim Memo As String
        If Not inventoryAdjustmentRet.Memo Is Nothing Then
            Memo = inventoryAdjustmentRet.Memo.GetValue()
        End If

        'NOTE: InventoryAdjustmentLineAdd is reported back as InventoryAdjustmentLineRet
        If Not inventoryAdjustmentRet.InventoryAdjustmentLineRetList Is Nothing Then
            ' Each returned line gives the item, its quantity difference and its value difference.
            ' An adjustment posted with a NewValue comes back here as a ValueDifference.
            For i13 As Integer = 0 To inventoryAdjustmentRet.InventoryAdjustmentLineRetList.Count - 1
                Dim inventoryAdjustmentLineRet As IInventoryAdjustmentLineRet = inventoryAdjustmentRet.InventoryAdjustmentLineRetList.GetAt(i13)
                Dim TxnLineID As String
                TxnLineID = inventoryAdjustmentLineRet.TxnLineID.GetValue()
                Dim ItemRef_FullName As String
                ItemRef_FullName = inventoryAdjustmentLineRet.ItemRef.FullName.GetValue()
                Dim ItemRef_ListID As String
                ItemRef_ListID = inventoryAdjustmentLineRet.ItemRef.ListID.GetValue()
                Dim QuantityDifference As Double
                QuantityDifference = inventoryAdjustmentLineRet.QuantityDifference.GetValue()
                Dim ValueDifference As Double
                ValueDifference = inventoryAdjustmentLineRet.ValueDifference.GetValue()

            Next i13
        End If

        ' Data extensions are read only when the response includes them. OwnerID is optional
        ' within each one.
        If Not inventoryAdjustmentRet.DataExtRetList Is Nothing Then
            For i14 As Integer = 0 To inventoryAdjustmentRet.DataExtRetList.Count - 1
                Dim dataExtRet As IDataExtRet = inventoryAdjustmentRet.DataExtRetList.GetAt(i14)
                Dim DataExt_OwnerID As String
                If Not dataExtRet.OwnerID Is Nothing Then
                    DataExt_OwnerID = dataExtRet.OwnerID.GetValue()
                End If
                Dim DataExt_DataExtName As String
                DataExt_DataExtName = dataExtRet.DataExtName.GetValue()
                Dim DataExt_DataExtType As ENDataExtType
                DataExt_DataExtType = dataExtRet.DataExtType.GetValue()
                Dim DataExt_DataExtValue As String
                DataExt_DataExtValue = dataExtRet.DataExtValue.GetValue()

            Next i14
        End If
    End Sub

    ''' <summary>
    ''' Appends one inventory adjustment query to RequestMsgSet. It does nothing when the message
    ''' set has not been created.
    ''' </summary>
    Public Sub BuildInventoryAdjustmentQueryRq(ByVal QBCountry As String)

        If RequestMsgSet Is Nothing Then Exit Sub

        Dim InventoryAdjustmentQuery As IInventoryAdjustmentQuery = RequestMsgSet.AppendInventoryAdjustmentQueryRq()

        With InventoryAdjustmentQuery
            Dim ORQuery As IORInventoryAdjustmentQuery = .ORInventoryAdjustmentQuery
            With ORQuery
                ' The query is limited to adjustments whose lines use the item with full name
                ' "2208".
                .TxnFilterWithItemFilter.ItemFilter.ORItemFilter.FullNameList.Add("2208")
            End With
        End With


    End Sub
End Class
