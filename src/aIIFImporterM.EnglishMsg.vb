Imports System.Runtime.InteropServices 'for dllimport
Imports IIFImporter2.qbFormModuleM
Imports IIFImporter2.qbCommon

Imports IIFImporter2.CommonM
Imports IIFImporter2.SSMail
Imports IIFImporter2.OSCommon
Imports IIFImporter2.CommonHeaderM
Imports System.Reflection

Partial Module aIIFImporterM

    ''' <summary>
    ''' Starts from the module-level Ern and Erd rather than pErn and pErd, which are only written
    ''' to the debug log; pStatusCode and pStatusSeverity are copied but never change the text
    ''' returned.
    ''' </summary>
    Public Function QBGetEnglishMsg(ByVal pStatusMsg As String, Optional ByVal pStatusCode As Integer = 0, Optional ByVal pStatusSeverity As String = "", Optional ByVal pErn As Integer = 0, Optional ByVal pErd As String = "", Optional ByVal pDoMsg As Boolean = False, Optional ByVal pMsgYesNo As String = "YES to continue, NO to terminate, Cancel to cancel operation", Optional ByVal pVBYesNo As MsgBoxStyle = MsgBoxStyle.YesNoCancel, Optional ByVal pTermOn As Short = -8) As String
        Dim xReturn As String = ""
        Dim xOutQBO As String = ""
        Dim xOutLog As String = ""
        Dim xj As Integer = 0
        QBGetEnglishMsg = Ern & " " & Erd
        Dim ErnSv As Integer = Ern
        Dim ErdSv As String = Erd
        Dim StatusCodeSv As Integer = pStatusCode
        Dim StatusMessageSv As String = pStatusMsg
        Dim StatusSeveritySv As String = pStatusSeverity
        ' Any runtime error jumps to Err_Renamed, so the return value keeps whatever text was set
        ' before the failure.
        On Error GoTo Err_Renamed
        fnDebug("QuickBooks Get English msg Entered Status Msg=" & pStatusMsg & " StatusCode=" & CStr(pStatusCode) & " Ern=" & CStr(pErn) & " erd=" & pErd)
        ' With this option checked, the caller gets back just "Ern Erd" unchanged.
        If FormInternal.chkDontUseQBEnglishMsg.Checked = True Then
            'just return what QuickBooks gives 
            GoTo PgmExit
        End If
        ' Any non-empty status message ends the function here; only the two recognised texts are
        ' rewritten, and every other message leaves the "Ern Erd" result.
        If StatusMessageSv <> "" Then
            ' Both phrases must appear; a message with only one of them falls to the Else and is
            ' not rewritten.
            If StatusMessageSv.Contains("Only QuickBooks can make deposit") = True And StatusMessageSv.Contains("Undeposited Funds") Then
                QBGetEnglishMsg = "QuickBooks does not allow this type of transaction. " & vbCrLf &
                                  "Deposits from Undeposited funds must be done via a link to a Receive Payment or similar transaction" & vbCrLf &
                                  vbCrLf & StatusMessageSv
                GoTo PgmExit
            ElseIf StatusMessageSv.Contains("The given record number is not in the Payments to Deposit list") Then
                QBGetEnglishMsg = "The Payment may have already been made for this deposit. " & vbCrLf & StatusMessageSv
                GoTo PgmExit
            Else
                GoTo PgmExit 'this occurs if you delete a required field on an add window. Also occurs if pStatusMsg contains only #'s
            End If
        End If
        ' With no error description, the text comes from the shared qbCommon.StatusCode and
        ' StatusMessage instead of the parameters, e.g. code 3100 gives "QuickBooks Error 3100 "
        ' followed by that message.
        If ErdSv = "" Then
            'from frmInternal when add customer etc
            QBGetEnglishMsg = "QuickBooks Error " & CStr(qbCommon.StatusCode) & " " & qbCommon.StatusMessage
            GoTo PgmExit
        End If
        ' Only negative error numbers while DoingQBOE is set get a rewritten message; positive
        ' numbers, or the non-QBOE case, return "Ern Erd".
        If ErnSv < 0 And qbCommon.DoingQBOE = True Then
            'Any exception, probably from connection to QBO but can't tell,
            If InStr(UCase(ErdSv), "PROBLEM COMMUNICAT") > 0 Then 'PROBLEM COMMUNICATING WITH...
                'detail is in qbo logs at C:\ProgramData\Intuit\QuickBooks
                'QBO catch all error. 
                'This can be do to many different things including Internet or QBO problems


                QBGetEnglishMsg = "QBO catch all error. This can be do to many different things including Internet or QBO problems" & vbCrLf & vbCrLf & "You might want to check the QBO log - qboexmlrp.log in C:\ProgramData\Intuit\QuickBooks. Try opening it now? " & vbCrLf & vbCrLf & "Go to the bottom" & vbCrLf & vbCrLf
                ' When pDoMsg is False the message is only logged and returned, with no dialog and
                ' no attempt to open the log.
                If pDoMsg = True Then
                    DoErrorsNoReturnCancel(QBGetEnglishMsg, "ERROR" & vbTab & QBGetEnglishMsg, pMsgYesNo, pVBYesNo, pTermOn, False, False, True, True)
                    ' The user's choice is read from the shared retB after the dialog call.
                    If retB = vbYes Then
                        xOutQBO = ProgramData & "Intuit\QuickBooks\qboexmlrp.log"
                        ' If the log is missing, a box names the path and control goes to bLog,
                        ' which exits with the message text already set.
                        If My.Computer.FileSystem.FileExists(xOutQBO) = False Then MsgBox("Not found " & xOutQBO) : GoTo bLog
                        ' Shell returns the Notepad process id, which overwrites retB.
                        retB = Shell("Notepad.exe " & xOutQBO, AppWinStyle.NormalFocus)
                    End If
                Else
                    fnDebug(QBGetEnglishMsg)
                    GoTo PgmExit
                End If


            ElseIf ErdSv.Contains("QBXMLRoot: unexpected tag") = True Then

                QBGetEnglishMsg = "QBO catch all error. This can be do to many different things including Internet or QBO problems" & vbCrLf & vbCrLf & "You might want to check the QBO log - qboexmlrp.log in C:\ProgramData\Intuit\QuickBooks. Try opening it now? " & vbCrLf & vbCrLf & "Go to the bottom" & vbCrLf & vbCrLf
                If pDoMsg = True Then
                    ' This branch ignores pMsgYesNo, pVBYesNo and pTermOn and always uses the
                    ' fixed prompt, YesNo style and 7.
                    DoErrorsNoReturnCancel(QBGetEnglishMsg, "ERROR" & vbTab & QBGetEnglishMsg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                    If retB = vbYes Then
                        xOutQBO = ProgramData & "Intuit\QuickBooks\qboexmlrp.log"
                        If My.Computer.FileSystem.FileExists(xOutQBO) = False Then MsgBox("Not found " & xOutQBO) : GoTo bLog
                        retB = Shell("Notepad.exe " & xOutQBO, AppWinStyle.NormalFocus)
                    End If
                Else
                    fnDebug(QBGetEnglishMsg)
                    GoTo PgmExit
                End If
            End If
        End If

bLog:

        GoTo PgmExit

' The failure overwrites the shared Ern, Erd and Msg, so callers reading them afterwards see this
' error rather than the one passed in.
Err_Renamed:
        Ern = Err.Number : Erd = Err.Description
        Msg = "QuickBooks Get English Msg Err=" & Ern & " " & Erd
PgmExit:

    End Function
    ''' <summary>
    ''' Decides a type from the current transaction's account, amount and paid fields: an AP account
    ''' means BILL and an AR account means Invoice, otherwise the type comes from TheName's full
    ''' name prefix. The amount's sign then refines it; an empty result means no type was chosen,
    ''' and pOutReason says why.
    ''' </summary>
    Public Function ReplacedUnknownTypeWith(Optional ByRef pOutReason As String = "") As String
        Dim TrnsType As String = ""
        Dim AccntidFull As String = ""
        Dim strAmt As String = ""
        Dim x As Double
        Dim NewTrnsType As String = ""
        Dim xName As String = ""
        Dim xPaid As String = ""
        retB = 0
        pOutReason = ""
        Try
            fnDebug("Replaced Unknown Type With Entered ")
            ' Returns an empty type with reason "Not enabled ".
            If FormMain.chkTypeUnknownRepDONT.Checked = True Then
                pOutReason = "Not enabled "
                GoTo PgmExit
            End If

            ' TrnsType is only read for the debug log; the decision never uses it.
            GetFldTrnsNdxIfThere(TrnsType, pgmFTRNSTYPE, True, , True)
            fnDebug("Replaced Unknown Type With Type=" & TrnsType)
            GetFldTrnsNdxIfThere(AccntidFull, pgmFAccnt)
            GetFldTrnsNdxIfThere(strAmt, pgmfAMOUNT)

            strAmt = FixAmt(strAmt)   'holds Amount on Transaction
            ' Val of text that is not a number gives 0, which counts as not positive below.
            x = Val(strAmt)

            ' AP is tested before AR, so an account both checks accept becomes BILL.
            If ISAP(AccntidFull) = True Then
                NewTrnsType = "BILL"
            ElseIf ISAR(AccntidFull) = True Then
                NewTrnsType = qbCommon.Invoice
            Else
                pOutReason &= " Account not AR/AP"
                If TheName <> "" Then
                    Dim xlistID As String = ""
                    Dim xxFullName As String = ""
                    ' A full name starting with "C" means Invoice and "V" means BILL; any other
                    ' prefix leaves the type empty with only the reason text added.
                    If Not qbCommon.EntityQuerySub(TheName, "", "", Nothing, Nothing, xxFullName, -1, "", xlistID, False, True, "", Nothing, pOutReason) Then
                        pOutReason &= " Name (" & TheName & ") not found in " & AccntAP
                    ElseIf xxFullName.StartsWith("C") Then
                        NewTrnsType = qbCommon.Invoice
                    ElseIf xxFullName.StartsWith("V") Then
                        NewTrnsType = "BILL"
                    End If
                Else
                    pOutReason &= " No Name"
                End If
            End If
            ' For example, amount 150 with Paid "Yes" (first letter "Y") gives CASH SALE, and 150
            ' with Paid "No" stays Invoice; an amount of -150 or 0 gives CREDIT MEMO whatever Paid
            ' holds.
            If NewTrnsType = qbCommon.Invoice Then
                GetFldTrnsNdxIfThere(xPaid, pgmFPaid, True)
                xPaid = Left(xPaid, 1)
                If x > 0 Then
                    If xPaid = "Y" OrElse xPaid = "T" OrElse xPaid = "1" Then NewTrnsType = "CASH SALE"
                Else
                    NewTrnsType = "CREDIT MEMO"
                End If
            ElseIf NewTrnsType = "BILL" Then
                ' Positive amounts turn a bill into BILL REFUND; zero or negative amounts keep
                ' BILL.
                If x > 0 Then NewTrnsType = "BILL REFUND"
            End If

        Catch ex As Exception
            ' Any type already chosen before the exception is still returned, with this message as
            ' the reason.
            pOutReason = "Replaced Unknown Type With Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

        End Try

PgmExit:
        fnDebug("Replaced Unknown Type With Exit " & NewTrnsType & " , Reason=" & pOutReason & " for " & AccntidFull & " Paid=" & xPaid & " Amt=" & strAmt & " type=" & TrnsType)

        ' The result is set only here, so every path, including the disabled option and the Catch,
        ' returns the current NewTrnsType.
        ReplacedUnknownTypeWith = NewTrnsType
    End Function

End Module
