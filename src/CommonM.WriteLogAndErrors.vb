Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports IIFImporter2.frmMain
Imports IIFImporter2.frmBox
Imports IIFImporter2.DordavioTeXFTPClass
Imports IIFImporter2.DordavioTeXFTPclient
Imports IIFImporter2.DordavioDataIOClass
Imports IIFImporter2.DordavioCryptoClass


Partial Module CommonM
    'Has the items that use more than one form

	'== Actually declared in CommonM =====

    Public Sub WriteLog(ByRef pMsg As String, Optional ByRef pDisplay As Boolean = False, Optional ByRef pForce As Boolean = False, Optional ByRef pName As String = "", Optional ByRef pAmtStr As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pDoingTrns As Object = "", Optional ByRef pDate As String = "", Optional ByVal pTrns As String = "")
        'write information to log file and if display, show to user
        'allow write over name, amt, refno, datestr, trns
        Dim Subscr As Integer, MethodScreen As Integer, pp As Integer, MethodName As String, MethodAmt As String
        Dim MethodRefNumber As String, MethodDate As String, MethodDoingTrns As String, TheEntryData As String
        Dim TheEntryItems() As String, tempI As Short, i As Short
        Dim ReplaceName As String = "", MethodDateStr As String = "", TheMethod As String = ""
        Dim TheInfo As String = ""
        Dim TheAccntsData As String, TheAccntsItems() As String


        ' Any failure jumps to the handler at the end, which reports it through DoErrorsNoReturn
        ' as a CRITICAL line.
        On Error GoTo ErrorHandler
        ' Name, amount, reference, date and transaction type default to the current values in
        ' aIIFImporterM; any non-empty optional argument overrides the matching value.
        MethodName = aIIFImporterM.TheName
        MethodAmt = aIIFImporterM.TheAmt
        MethodRefNumber = aIIFImporterM.TheRefNo
        MethodDate = aIIFImporterM.TheDate
        MethodDoingTrns = aIIFImporterM.DoingTrns
        If pTrns <> "" Then MethodDoingTrns = pTrns

        If pName <> "" Then MethodName = pName
        If pAmtStr <> "" Then MethodAmt = pAmtStr
        If pRefNo <> "" Then MethodRefNumber = pRefNo
        If pDoingTrns <> "" Then MethodDoingTrns = pDoingTrns
        If pDate <> "" Then MethodDate = pDate
        MethodDateStr = MethodDate
        ' The value FixDate leaves in TheInfo becomes the date handed to the transactions view.
        ' TheInfo is then reused for each upper-cased field in the search below.
        FixDate(TheInfo, MethodDateStr, False, "")

        MethodDate = TheInfo
        ' Every message goes to the error file first, with its timestamp, whether or not it is
        ' later routed to a results tab.
        WriteErr(pMsg, pDisplay)

        'split entry if needed
        TheEntryData = pMsg
        TheEntryItems = Split(pMsg, t)
        tempI = UBound(TheEntryItems)
        ' Routing needs at least two tab-separated fields, so a message with no tab is only
        ' written to the file.
        If tempI > 0 Then
            pp = tempI
            Do While pp >= 0
                ' Only messages whose first field is exactly INFO are routed; anything else leaves
                ' here after being written.
                If TheEntryItems(0) <> Info Then Exit Sub
                ' Fields are scanned from last to first, and the first one containing " ADDED" or
                ' " CHANGED" picks the tab. For example, "INFO" & t & "Smith" & t & "Customer
                ' added" gives pp=2, "CUSTOMER ADDED" and Subscr 1.
                TheInfo = UCase$(TheEntryItems(pp))
                If InStr(TheInfo, " ADDED") > 0 OrElse InStr(TheInfo, " CHANGED") > 0 Then
                    If InStr(TheInfo, "CUSTOMER") > 0 Then
                        Subscr = 1
                    ElseIf InStr(TheInfo, "VENDOR") > 0 Then
                        ' A vendor credit leaves Subscr at its starting value of 0, so it is shown
                        ' with transactions rather than vendors.
                        If InStr(TheInfo, "VENDORCREDIT") > 0 Then
                            pp = pp
                        Else
                            Subscr = 4
                        End If
                    ElseIf InStr(TheInfo, "EMPLOYEE") > 0 Then
                        Subscr = 6
                    ElseIf InStr(TheInfo, "OTHERNAME") > 0 Then
                        Subscr = 5
                    ElseIf InStr(TheInfo, "ITEMRECEIPT") > 0 OrElse InStr(TheInfo, "ITEM RECEIPT") > 0 Then
                        Subscr = 0
                    ElseIf InStr(TheInfo, "ITEM") > 0 Then
                        Subscr = 2
                    ElseIf InStr(TheInfo, "TRANS ") > 0 OrElse InStr(TheInfo, "TRNS ") > 0 Then
                        Subscr = 0
                    ElseIf InStr(TheInfo, "ACCOUNT") > 0 OrElse InStr(TheInfo, "ACCNT") > 0 Then
                        Subscr = 7
                    Else
                        Subscr = 3
                    End If
                    Exit Do
                End If
                pp = pp + (-1)
            Loop
            ' pp is -1 when no field matched and the loop ran out, so nothing is routed. Field 0
            ' is always INFO here, so a match always leaves pp at 1 or more.
            If pp > 0 Then
                ' Subscr is also the index of the SSTab1 page whose text is passed as the
                ' category. Each view receives the severity tag and the full message, prefixed
                ' with five tabs.
                Select Case Subscr
                    Case 0
                        'trans
                        If Not aIIFImporterM.FormImportResults.DoViewAddTrans(TheEntryItems(0), MethodName, MethodRefNumber, MethodAmt, MethodDate, MethodDoingTrns, t & t & t & t & t & pMsg) Then pp = pp
                    Case 1
                        'customer
                        If Not aIIFImporterM.FormImportResults.DoViewAddCustomers(TheEntryItems(0), MethodName, MethodRefNumber, MethodAmt, MethodDate, aIIFImporterM.FormImportResults.SSTab1.TabPages(Subscr).Text, t & t & t & t & t & pMsg) Then pp = pp
                    Case 4
                        'vendor
                        If Not aIIFImporterM.FormImportResults.DoViewAddVendors(TheEntryItems(0), MethodName, MethodRefNumber, MethodAmt, MethodDate, aIIFImporterM.FormImportResults.SSTab1.TabPages(Subscr).Text, t & t & t & t & t & pMsg) Then pp = pp
                    Case 2
                        'items
                        If Not aIIFImporterM.FormImportResults.DoViewAddItems(TheEntryItems(0), MethodName, MethodRefNumber, MethodAmt, MethodDate, aIIFImporterM.FormImportResults.SSTab1.TabPages(Subscr).Text, t & t & t & t & t & pMsg) Then pp = pp
                    Case 3
                        'other
                        TheMethod = aIIFImporterM.FormImportResults.SSTab1.TabPages(Subscr).Text
                        ' Messages with five or more fields use the fifth as the category instead
                        ' of the tab caption.
                        If UBound(TheEntryItems) > 3 Then TheMethod = TheEntryItems(4)
                        If Not aIIFImporterM.FormImportResults.DoViewAddOther(TheEntryItems(0), MethodName, MethodRefNumber, MethodAmt, MethodDate, TheMethod, t & t & t & t & t & pMsg) Then pp = pp
                    Case 6
                        'employees
                        If Not aIIFImporterM.FormImportResults.DoViewAddEmployees(TheEntryItems(0), MethodName, MethodRefNumber, MethodAmt, MethodDate, aIIFImporterM.FormImportResults.SSTab1.TabPages(Subscr).Text, t & t & t & t & t & pMsg) Then pp = pp
                    Case 5
                        'other names
                        If Not aIIFImporterM.FormImportResults.DoViewAddOtherNames(TheEntryItems(0), MethodName, MethodRefNumber, MethodAmt, MethodDate, aIIFImporterM.FormImportResults.SSTab1.TabPages(Subscr).Text, t & t & t & t & t & pMsg) Then pp = pp
                    Case 7
                        'accounts
                        If Not aIIFImporterM.FormImportResults.DoViewAddAccounts(TheEntryItems(0), MethodName, aIIFImporterM.TheRefNo, aIIFImporterM.TheAmt, aIIFImporterM.TheDateStrOurFormat, aIIFImporterM.FormImportResults.SSTab1.TabPages(Subscr).Text, t & t & t & t & t & pMsg) Then pp = pp
                    Case Else
                        TheMethod = "MethodElse"
                        If UBound(TheEntryItems) > 3 Then TheMethod = TheEntryItems(4)
                        If Not aIIFImporterM.FormImportResults.DoViewAddOther(TheEntryItems(0), TheEntryItems(2), aIIFImporterM.TheRefNo, aIIFImporterM.TheAmt, aIIFImporterM.TheDateStrOurFormat, TheMethod, t & t & t & t & t & pMsg) Then pp = pp
                End Select

            End If
        End If
        Exit Sub
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description : Msg = "Write Log Err=" & Ern & " " & Erd
        If MyTesting = True Then
            ' In testing, Resume re-runs the statement that failed once the debugger continues.
            Debugger.Break() : Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & t & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Sub

    ''' <summary>
    ''' pJustData writes the line without its leading timestamp column; pDisplay also shows the raw
    ''' message in a message box.
    ''' </summary>
    Public Sub WriteErr(ByVal pMsg As String, Optional ByVal pDisplay As Boolean = False, Optional ByVal pJustData As Boolean = False)
        'write information to error log and if display, show to user
        Dim s As String, c As String, TheDate As String
        On Error GoTo ErrorHandler

        fnDebug("Write Err Entered " & pMsg, 5, False, True, True)
        s = Replace(pMsg, NL, t)

        ' The log is opened on first use; ErrLogOpened is tested again below because the open may
        ' not succeed.
        If Not ErrLogOpened Then
            OpenErrLog("OUTPUT", True, True, "")
        End If
        TheDate = ""
        If Not pJustData Then TheDate = Now.ToString("yyyy-MM-dd HH:mm:ss")
        If ErrLogOpened Then
            ' Each line is the timestamp, a tab and the message, printed to file number 122.
            PrintLine(122, TheDate & t & pMsg)
            ErrLogOutCnt += 1
        End If
        If pDisplay Then
            MsgBox(pMsg)
        End If
        Exit Sub
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description : Msg = "Write Err Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Debugger.Break() : Resume
        End If
        ' If writing fails, the user chooses: Yes carries on without the line, No closes down and
        ' ends the program at once.
        retB = MsgBox(Msg & NL & "Continue?", MsgBoxStyle.YesNo)
        If retB = vbNo Then
            CloseEnd()
            End
        End If
    End Sub

	''' <summary>
	''' Logs a tab-separated message, updates the counters and severity, then decides from the
	''' stop-level option buttons on frmMain whether to ask the user. It returns True when a prompt
	''' was reached and False when the message was only logged.
	''' </summary>
	Public Function DoErrors(ByVal Msg2user As String, ByVal Vb As MsgBoxStyle, ByVal Msg2File As String, Optional ByVal pForce As Boolean = False, Optional ByVal pUseMyBox As Boolean = False, Optional ByVal pDoDontAsk As Boolean = True, Optional ByVal pAddToErrCnt As Boolean = True, Optional ByVal pSetSkip As Boolean = True) As Boolean
		'process errors and writes to error log
		'if force is true then write to log, and response to user regardless of pRunsilent

        Dim QBVendorNames() As String, QBEmployeeNames() As String, sMsg As String, i As Short, pp As Integer
        Dim gg As Integer, LN As String, LNItems() As String, LNU As String, Comp As String
        Comp = ""
        ' When thisPV is 9 or more and a company name is known, it is appended to both the
        ' on-screen and the file text.
        If thisPV >= 9 Then
            If qbCommon.QBCompanyName <> "" Then
                Comp = " Company=" & qbCommon.QBCompanyName
                Msg2user = Msg2user & Comp
                Msg2File = Msg2File & Comp
            End If
        End If

        Comp = ""
        fnDebug("Do Errors Entered " & Msg2user, 5, False, True, True) 'no nl cos msgbox adds 1
        With frmMain

            LNU = ""
            ' LNU is the first tab-separated field, the severity tag used for every decision
            ' below.
            LNItems = Split(Msg2File, t)
            pp = UBound(LNItems)
            If pp >= 0 Then
                LNU = LNItems(0)
            End If

            ' Counting tests only the first four letters and ignores case, so "Error" is counted
            ' even though the LNU checks further down would not match it.
            If UCase$(Strings.Left(Msg2File, 4)) = "ERRO" Then
                If pAddToErrCnt Then TheCountsAR(0) = TheCountsAR(0) + 1
            ElseIf UCase$(Strings.Left(Msg2File, 4)) = "WARN" Then
                If pAddToErrCnt Then TheCountsAR(1) = TheCountsAR(1) + 1
            End If

            LN = Replace(Msg2File, NL, t)

            ' In testing, a message whose second field starts with "=" stops the program.
            If MyTesting = True Then
                pp = InStr(Msg2File, t)
                If pp > 0 Then
                    If Mid(LN, pp + 1, 1) = "=" Then
                        Debug.Print("programming error, missing comma?")
                        Msg = CStr(False)
                        fnDebug(Msg, 5, False, True, True)
                        MsgBox("Pgm Error " & Msg)
                        CloseEnd()
                    End If
                End If
            End If
            ' Both branches write the flattened message. The second opens the log itself first, so
            ' a closed log never loses the line.
            If ErrLogOpened Then
                WriteErr(Replace(Msg2File, NL, t))
            Else
                OpenErrLog("OUTPUT", True, True, "")
                WriteErr(Replace(Msg2File, NL, t))
                fnDebug("Error log closed and msg =" & Msg2File, 5, False, True, True)
            End If

            retB = 1
            If LNU = ErrorC Then
                SkipSPLs = pSetSkip
                iErrLvl = 9
            ElseIf LNU = Warning Then
                iErrLvl = 6
            ElseIf LNU = Info Then
                iErrLvl = 2
            End If

            retB = 1
            ' The flattened message is wrapped in a one-element array because MyBox takes the
            ' detail text as a list.
            ReDim QBVendorNames(0)
            QBVendorNames(0) = LN

            ' pForce or "stop on all" always prompts. "Stop on info" prompts for ERROR, WARNING
            ' and INFO tags and sends any other tag on to 6.
            If pForce Then
            ElseIf .optStopOnAll.Checked Then
            ElseIf .optStopOnInfo.Checked Then
                If LNU = ErrorC Then
                ElseIf LNU = Warning Then
                ElseIf LNU = Info Then
                Else
                    GoTo 6
                End If
            Else '.optStopOnWarning is most of them
                GoTo 6
            End If
            'endif "must stop on this one"
            GoTo 7
6:
            ' At 6, "stop on warning" prompts for ERROR and WARNING and "stop on error" prompts
            ' only for ERROR; everything else jumps to 8 and returns False. For example, with
            ' "stop on warning" an INFO message is logged and counted but not shown.
            If .optStopOnWarning.Checked Then
                If LNU = ErrorC Then
                ElseIf LNU = Warning Then
                Else : GoTo 8
                End If
            ElseIf .optStopOnError.Checked Then
                If LNU = ErrorC Then
                Else : GoTo 8
                End If
            Else
                GoTo 8
            End If
7:
            DoErrors = True
            ' A negative style value uses the custom box form when frmBox loads, setting up its
            ' command buttons with captions and MsgBoxResult tags; otherwise it falls back to a
            ' standard MsgBox.
            If CInt(Vb) < 0 Then  'vbexclamation_ok_cancel) then
                'dont want yes & no with my box
                If frmBox.Logical_Form_Load() = True Then
                    CMD = frmBox.cmds(0)
                    CMD.Text = "Yes"
                    CMD.Visible = True
                    CMD.Tag = MsgBoxResult.Yes
                    CMD = frmBox.cmds(1)
                    CMD.Text = "No"
                    CMD.Visible = True
                    CMD.Tag = MsgBoxResult.No
                    CMD = frmBox.cmds(1)
                    CMD.Text = "OK"
                    CMD.Visible = True
                    CMD.Tag = MsgBoxResult.Ok
                    CMD = frmBox.cmds(1)
                    CMD.Text = "CANCEL"
                    CMD.Visible = True
                    CMD.Tag = MsgBoxResult.Cancel
                    retB = MyBox(Msg2user, Vb, "IIFImporter2 " & LNU, 0, 0, QBVendorNames, pDoDontAsk, FormShowConstants.Modal, False)
                Else
                    retB = MsgBox(Msg2user, Vb, "IIFImporter2 " & LNU)
                End If
            ElseIf pUseMyBox Then
                retB = MyBox(Msg2user, Vb, "IIFImporter2 " & LNU, 0, 0, QBVendorNames, pDoDontAsk, FormShowConstants.Modal, False)
            ElseIf Not RunSilent Then
                retB = MsgBox(Msg2user, Vb, "IIFImporter2 " & LNU)
            Else
                WriteErr(Msg2user)
            End If
8:
        End With
		Exit Function
	End Function

    ''' <summary>
    ''' pAmt is ByRef, so the caller's string is left holding the cleaned text. The result is the
    ''' cleaned amount, "0" when it is not numeric, or pDefaultIfBlank when the input was empty.
    ''' </summary>
    Public Function FixAmt(ByRef pAmt As String, Optional ByRef pbGood As Boolean = False, Optional ByRef pBlankIsErr As Boolean = True, Optional ByVal pConvertPC As Boolean = True, Optional ByVal pDefaultIfBlank As String = "") As String
        'returns a good numeric amt. suppresses $ ,()
        Dim tempSng As String, TempStr As String, RetAmt As String
        Dim TempI As Integer

        TempStr = "" : tempSng = "" : RetAmt = ""
        On Error GoTo ErrorHandler
        If pDefaultIfBlank <> "" Then RetAmt = pDefaultIfBlank
        ' For empty input pbGood is set True only when pBlankIsErr is False; otherwise it keeps
        ' whatever the caller passed.
        If Len(pAmt) = 0 Then
            If Not IsNothing(pbGood) Then
                TempI = TempI
                If pBlankIsErr Then
                Else : pbGood = True
                End If
            End If
        Else
            ' A leading "(" marks a negative: "(1,234.50)" becomes "-1,234.50)", then loses the
            ' ")" and "," to give "-1234.50".
            If Strings.Left(pAmt, 1) = "(" Then pAmt = "-" & Mid$(pAmt, 2)
            pAmt = Replace(pAmt, ")", "")
            pAmt = Replace(pAmt, ",", "")
            pAmt = Replace(pAmt, "$", "")
            pAmt = Replace(pAmt, "£", "")

            ' Bold and line-break tags are stripped in the exact spellings listed; other tags or
            ' casings are left in place and make the amount non-numeric.
            pAmt = Replace(pAmt, "</b>", "")
            pAmt = Replace(pAmt, "</B>", "")
            pAmt = Replace(pAmt, "</br>", "")
            pAmt = Replace(pAmt, "<br />", "")
            pAmt = Replace(pAmt, "</BR>", "")
            pAmt = Replace(pAmt, "<b>", "")
            pAmt = Replace(pAmt, "<B>", "")
            pAmt = Replace(pAmt, "<br>", "")
            pAmt = Replace(pAmt, "<BR>", "")

            pAmt = Trim(pAmt)
            If pAmt <> "" Then
                ' With pConvertPC, "12.5%" becomes "12.5" and then 0.125, marks good and skips the
                ' numeric check. If the text before the % is not numeric, the % stays removed and
                ' the check below returns "0".
                If pAmt.EndsWith("%") Then
                    If pConvertPC Then
                        pAmt = Strings.Left(pAmt, pAmt.Length - 1)
                        If IsNumeric(pAmt) Then
                            pAmt = CStr(Val(pAmt) / 100)
                            pbGood = True
                            RetAmt = pAmt
                            GoTo 7
                        End If
                    End If
                End If
            End If
            ' Text left empty after cleaning, such as a lone "$", also fails IsNumeric and returns
            ' "0" with pbGood False; pDefaultIfBlank applies only when the original input was
            ' empty.
            If Not IsNumeric(pAmt) Then
                If Not IsNothing(pbGood) Then pbGood = False
                RetAmt = CStr(0)
            Else
                If Not IsNothing(pbGood) Then pbGood = True
                RetAmt = pAmt
            End If
        End If
7:
        Return RetAmt
        Exit Function
ErrorHandler: Ern = Err.Number : Erd = Err.Description : Msg = "Fix Amt err=" & Ern & " " & Erd
        ' In testing, execution stops and retries the failing statement; otherwise the function
        ' exits without setting a result.
        If MyTesting = True Then Debugger.Break() : Resume
        Exit Function
    End Function


End Module
