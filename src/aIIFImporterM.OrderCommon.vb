Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports Scripting

Partial Module aIIFImporterM

    ''' <summary>
    ''' Copies header fields from the current IIF row onto the late-bound transaction pObj, which
    ''' must expose the members used below. Returns True only when every step is reached. Returns
    ''' False on cancel, a bad ship date or an unskipped error, with pOutReason holding the message.
    ''' </summary>
    Public Function OrderCommonIIF(ByVal pObj As Object, ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim TypeName As Integer
        Dim SubType As String

        Dim tCust As String
        Dim tDate As String
        Dim tMemo As String
        Dim tData As String
        Dim Initials As String
        Dim Zflg As Boolean

        On Error GoTo ErrorHandler

        TypeName = pObj.Type.GetValue
        ' SubType picks the later branches for sales receipts and estimates.
        SubType = pObj.Type.GetAsString

        GetIfThere(tCust, tNdxAR, pgmFName, TrnsFlds, False, 0, False, True, True, True, True)
        ' The settings customer replaces the file customer when the file value is empty, or when
        ' forcing is checked and a replacement is given.
        If tCust = "" OrElse (FormSettings.chkForceCustomer.Checked AndAlso FormSettings.txtCustomerIfNeeded.Text <> "") Then
            tCust = FormSettings.txtCustomerIfNeeded.Text
        End If
        ' Strips spaces around colons, so "Smith : Job1" becomes "Smith:Job1".
        tCust = Replace(Replace(tCust, " :", ":"), ": ", ":")
        QBSetVal(pObj.CustomerRef.FullName, tCust, False, False, False, "", False, False, "")

        QBSetValT(pObj.TemplateRef.FullName, fTemplate, False, False)
        QBSetValT(pObj.ClassRef.FullName, fClass, False, False)
        GetIfThere(tDate, tNdxAR, pgmFDate, TrnsFlds, False, 0, False, True, True, True, True)
        ' The picker date is used when the file date is empty and DoingQBOE is set, or whenever
        ' chkTransDate is checked. Otherwise the file date is kept by jumping to chk4.
        If tDate = "" AndAlso DoingQBOE Then
        Else
            If FormMain.chkTransDate.Checked Then
            Else
                GoTo chk4
            End If
        End If
        tDate = FormMain.dtpTrnsDate.Text
chk4:
        tMemo = ""
        fnDebug("Order Common IIF DateB4=" & tDate, 5, False, True, True)
        If tDate <> "" Then
            ' FixDate writes the converted date into tMemo. On a failure other than Cancel,
            ' TxnDate is still set from tMemo.
            If Not FixDate(tMemo, tDate, False, pOutReason) Then
                pOutReason &= "Invalid date " & tDate
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                If retB = vbCancel Then GoTo getouttahere
                fnDebug("Order Common IIF DateAft=" & tMemo, 5, False, True, True)
            End If
            QBSetVal(pObj.TxnDate, tMemo, False, False, False, "", False, False, "")
            ' Reads TxnDate back so the debug line shows the stored value rather than the input.
            QBGetVal(pObj.TxnDate, tDate, False, False, False, False)
            fnDebug("Order Common IIF DateAft=" & tDate, 5, False, True, True)
        End If

        QBSetValT(pObj.Memo, pgmFMemo, False, False)

        GetIfThere(tData, tNdxAR, pgmfREP, TrnsFlds, True, 0, False, True, True, True, True)
        Initials = ""
        If tData <> "" Then
            If GetRepInits(Initials, tData) Then
            End If
        End If
        QBSetValFN(pObj.SalesRepRef, Initials)

        GetIfThere(tMemo, tNdxAR, pgmFINVMEMO, TrnsFlds, False, 0, False, True, True, True, True)
        ' Colons become semicolons before the message is looked up by full name.
        tMemo = Replace(tMemo, ":", ";")
        QBSetValFN(pObj.CustomerMsgRef, tMemo)

        QBSetValT(pObj.FOB, fFOB, False, False)

        GetIfThere(tData, tNdxAR, pgmFDUEDATE, TrnsFlds, False, 0, False, True, True, True, True)
        ' A due date of "0/0/0" counts as no due date.
        If tData = "0/0/0" Then tData = ""

        If tData <> "" Then
            tMemo = tData
            If Not IsDate(tMemo) Then
                If tMemo <> "" Then
                    If Not IsDate(tMemo) Then
                        Msg = "Invalid Due Date (" & tMemo & ") Rec#=" & InCnt & " data in file=" & tData
                        pOutReason = Msg
                        DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        If retB = vbCancel Then GoTo getouttahere
                    End If
                End If
            End If
            ' Also reached after a bad due date when the user does not cancel, so the raw text is
            ' passed on.
            QBSetVal(pObj.DueDate, tMemo, False, False, False, "", False, False, "")
        End If

        ' Drops the last three characters of the type string before comparing, so a 15-character
        ' string keeps its first 12.
        If UCase(Left(SubType, Len(SubType) - 3)) <> UCase("SalesReceipt") Then
            QBSetValT(pObj.PONumber, fPONum, False, False)
            QBSetValT(pObj.TermsRef.FullName, pgmFTerms, False, False)

            ' InvNo is module-level, so the document number read here stays visible after the
            ' call.
            GetIfThere(InvNo, tNdxAR, pgmfDOCNUM, TrnsFlds, False, 0, False, True, True, True, True)
            QBSetVal(pObj.RefNumber, InvNo, False, False, False, "", False, False, "")
        Else
            QBSetValT(pObj.RefNumber, pgmFSaleNo, False, False)       ' 08/04/09
            QBSetValT(pObj.CheckNumber, pgmfDOCNUM, False, False)
        End If


        ' Estimates skip ship method, ship date and the print and e-mail flags.
        If UCase(Left(SubType, Len(SubType) - 3)) <> UCase("Estimate") Then
            QBSetValT(pObj.ShipMethodRef.FullName, fSHIPVIA, False, False)
            GetIfThere(tMemo, tNdxAR, fSHIPDATE, TrnsFlds, False, 0, False, True, True, True, True)

            ' An empty ship date is allowed and passed on as empty. Any other non-date ends the
            ' call with False, with no option to continue.
            If Not IsDate(tMemo) Then
                If tMemo <> "" Then
                    If Not IsDate(tMemo) Then
                        Msg = "Invalid Ship Date Rec#=" & InCnt
                        pOutReason = Msg
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

                        GoTo getouttahere
                    End If
                End If

            End If
            QBSetVal(pObj.ShipDate, tMemo, False, False, False, "", False, False, "")

            ' An index of -1 means the column is absent, so the checkbox decides. Only an exact
            ' "Y" sets the flag, so "y" leaves it False.
            If tNdxAR(pgmFToPrint) > -1 Then
                If TrnsFlds(tNdxAR(pgmFToPrint)) = "Y" Then Zflg = True
                pObj.IsToBePrinted.SetValue(Zflg)
            Else
                pObj.IsToBePrinted.SetValue(frmMain.chkSetToPrint.Checked)
            End If

            ' Reset because Zflg may still be True from the print flag.
            Zflg = False
            If tNdxAR(fToSend) > -1 Then
                If TrnsFlds(tNdxAR(fToSend)) = "Y" Then Zflg = True
                pObj.IsToBeEmailed.SetValue(Zflg)
            Else        ' 08/03/09
                pObj.IsToBeEmailed.SetValue(frmMain.chkSetToPrint.Checked)
            End If
        End If
        OrderCommonIIF = True

getouttahere:
        fnDebug("Order Common IIF exit " & CStr(OrderCommonIIF) & " " & pOutReason, 5, False, True, True)
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Order Common Add IIF err=" & Ern & " " & Erd

        ' In testing mode the debugger breaks. After that, the two listed codes skip to the next
        ' statement and any other error retries the failing line.
        If MyTesting Then
            If Ern = 1030 Or Ern = -2147220725 Then Resume Next
            Stop
            If Ern = 1030 Or Ern = -2147220725 Then Resume Next
            Resume
        End If
        ' These two error numbers are passed over without a message, and the next statement runs.
        If Ern = 1030 Or Ern = -2147220725 Then Resume Next

        pOutReason = Msg
        ' Any other error is reported, and the function exits returning False, because
        ' OrderCommonIIF was not yet set to True.
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume getouttahere

    End Function

End Module
