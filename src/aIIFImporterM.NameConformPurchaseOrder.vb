Option Strict Off
Option Explicit On

Imports QBFC13Lib
Partial Module aIIFImporterM

    ''' <summary>
    ''' Capitalises the first letter of each word and lowercases the rest, where a word starts after
    ''' a space, period, hyphen, apostrophe or comma. For example "o'BRIEN-smith" becomes
    ''' "O'Brien-Smith", while "mcDONALD" becomes "Mcdonald". Empty input is returned unchanged.
    ''' </summary>
    Public Function NameConform(ByRef pName As Object) As String

        Dim myName As String = pName
        fnDebug("Name Conform function entered ", 5)
        Dim pValue As Object = pName
        If Len(pValue) = 0 Then
            Return myName
        End If
        Dim wkBool As Boolean = True
        ' Mid is 1-based. wkBool starts True, so leading separators are kept and the first letter
        ' after them is uppercased.
        For I As Int32 = 1 To Len(pValue)
            If wkBool Then
                If Mid(pValue, I, 1) = " " Or Mid(pValue, I, 1) = "." Or Mid(pValue, I, 1) = "-" Or Mid(pValue, I, 1) = "'" Or Mid(pValue, I, 1) = "," Then
                Else
                    wkBool = False
                    Mid(pValue, I, 1) = UCase(Mid(pValue, I, 1))
                End If
            Else

                If Mid(pValue, I, 1) = " " Or Mid(pValue, I, 1) = "." Or Mid(pValue, I, 1) = "-" Or Mid(pValue, I, 1) = "'" Or Mid(pValue, I, 1) = "," Then
                    wkBool = True
                Else
                    wkBool = False
                    Mid(pValue, I, 1) = LCase(Mid(pValue, I, 1))
                End If
            End If
        Next I

        myName = pValue
        Return myName

    End Function

    ''' <summary>
    ''' Turns tabs, CR and LF into spaces, keeps only the non-empty pieces of a split on single
    ''' spaces, and joins them with one space. For example "  a" &amp; vbTab &amp; vbTab &amp; "b "
    ''' becomes "a b".
    ''' </summary>
    Public Function RemoveExtraWhiteSpaces(ByRef pName As Object) As String

        Dim myName As String = pName
        Dim i As Integer
        Dim pValue As String = Replace(Replace(Replace(pName, vbTab, " "), vbCr, " "), vbLf, " ")
        pValue = Replace(pValue, Space(3), Space(1))
        pValue = Replace(pValue, Space(2), Space(1))
        Dim ResultArray As Object = Split(pValue, " ")
        ' iFlds is not declared in this function, so each call overwrites that shared variable.
        iFlds = UBound(ResultArray)

        Dim Result As String = ""
        For I = 0 To iFlds
            If Len(ResultArray(I)) > 0 Then
                Result = Result & ResultArray(I) & " "
            End If
        Next

        Result = Trim(Result)

        myName = Result
        Return myName

    End Function

    ''' <summary>
    ''' Opens the session and builds one purchase order add request in the shared PurchaseOrderAdd
    ''' from the transaction fields (tNdxAR, TrnsFlds). It must run before
    ''' PurchaseOrderLineAddSubIIF, which appends lines to that request. It returns True on success.
    ''' After a reported error it returns False.
    ''' </summary>
    Public Function PurchaseOrderAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim pResult As Boolean = False
        Dim myMsgAdd As String = ""
        Dim routine As String = ""
        Dim toSend As Boolean
        Dim toPrint As Boolean = FormMain.chkSetToPrint.Checked

        On Error GoTo PurchaseOrderAddErr

        qbOpen("", routine, ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD)
        ' The message set is created once at version 3.0 and reused across orders.
        If RequestMsgSet Is Nothing Then
            RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, 3, 0)
        End If
        ' Clearing first keeps only this order's request in the reused set.
        RequestMsgSet.ClearRequests()
        ' roeStop halts the remaining requests in the set once one fails.
        RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
        PurchaseOrderAdd = RequestMsgSet.AppendPurchaseOrderAddRq()

        QBSetValT(PurchaseOrderAdd.TxnDate, pgmFDate)
        QBSetValT(PurchaseOrderAdd.VendorRef.FullName, pgmFName)

        QBSetValT(PurchaseOrderAdd.Memo, pgmFMemo)
        QBSetValT(PurchaseOrderAdd.ClassRef.FullName, fClass)
        QBSetValT(PurchaseOrderAdd.RefNumber, pgmfDOCNUM)
        ' FOB is sent only when DoingQBOE is False.
        If Not DoingQBOE Then
            QBSetValT(PurchaseOrderAdd.FOB, fFOB)
        End If
        Dim toPrinted As String = ""


        GetIfThere(toPrinted, tNdxAR, pgmFToPrint, TrnsFlds, True, 0, False)

        ' An empty print field falls back to the Set To Print checkbox. Otherwise only "Y" prints,
        ' so "N" or any other text gives False.
        If Len(toPrinted) = 0 Then
            QBSetVal(PurchaseOrderAdd.IsToBePrinted, toPrint)
        Else
            QBSetVal(PurchaseOrderAdd.IsToBePrinted, toPrinted = "Y")
        End If

        toSend = frmMain.chkSetToEmail.Checked
        ' An index of -1 means the e-mail column is absent, so the checkbox value stands. When the
        ' column is present, only "Y" gives True.
        If tNdxAR(fToSend) > -1 Then
            If TrnsFlds(tNdxAR(fToSend)) = "Y" Then
                toSend = True
            Else
                toSend = False
            End If
        End If
        PurchaseOrderAdd.IsToBeEmailed.SetValue(toSend)

        ' The five address lines fill the vendor address. The ship address below is filled the
        ' same way.
        DoTrnsAddr(PurchaseOrderAdd.VendorAddress, pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5)

        QBSetValT(PurchaseOrderAdd.TermsRef.FullName, pgmFTerms)
        QBSetValT(PurchaseOrderAdd.ShipMethodRef.FullName, fSHIPVIA)

        DoTrnsAddr(PurchaseOrderAdd.ShipAddress, pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5)

        pResult = True
        myMsgAdd = "Purchase Order Add Sub IIF " & pResult & " " & pOutReason
        fnDebug(myMsgAdd, 5, False, True)
        Return pResult

' Error -2147220725 resumes at the statement after the failing one, so only that value is left
' unset. Any other error stops in test runs and retries the same statement. Outside test runs it
' is reported and the function returns False.
PurchaseOrderAddErr:
        Ern = Err.Number
        Erd = Err.Description
        'sales rep not found - ignore it
        Msg = "Purchase Order Add Sub IIF err=" & Ern & " " & Erd
        If MyTesting Then
            If Ern = -2147220725 Then
                Resume Next
            End If
            Stop
            Resume
        End If
        If Ern = -2147220725 Then
            Resume Next
        End If
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True)
        Exit Function

    End Function

    ''' <summary>
    ''' Appends one line to the order started by PurchaseOrderAddSubIIF, using the shared Flds and
    ''' sNdxAR for the current record.
    ''' </summary>
    Public Function PurchaseOrderLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean

        Dim myMsgLine As String
        Dim pResult As Boolean

        ' This runs before the handler is installed, so an error here is not caught by this
        ' function.
        orPurchaseOrderLineAdd = PurchaseOrderAdd.ORPurchaseOrderLineAddList.Append()
        On Error GoTo PurchaseOrderLineAddErr
        PurchaseOrderLineAdd = orPurchaseOrderLineAdd.PurchaseOrderLineAdd

        Dim iRegItem As Integer
        ' Quantity is set only when CheckRegItem returns a positive value.
        iRegItem = CheckRegItem(Item)
        QBSetVal(PurchaseOrderLineAdd.ItemRef.FullName, Item)
        ' The customer field is set first. It is then replaced by the line's name field whenever
        ' that differs from TheName.
        QBSetValFlds(PurchaseOrderLineAdd.CustomerRef.FullName, sNdxAR(fCUSTOMER))

        If Flds(sNdxAR(pgmFName)) <> TheName Then
            QBSetValFlds(PurchaseOrderLineAdd.CustomerRef.FullName, sNdxAR(pgmFName))
        End If

        QBSetValFlds(PurchaseOrderLineAdd.Desc, sNdxAR(pgmFMemo))

        If iRegItem <= 0 Then
        Else
            GetIfThere(myMsgLine, sNdxAR, pgmfQNTY, Flds, False, 0, False)
            QBSetValFlds(PurchaseOrderLineAdd.Quantity, sNdxAR(pgmfQNTY))
        End If


        QBSetValFlds(PurchaseOrderLineAdd.ClassRef.FullName, sNdxAR(fClass))
        QBSetValFlds(PurchaseOrderLineAdd.ServiceDate, sNdxAR(fServiceDate))

        ' Price and amount both pass through FixAmt before being set as Rate and Amount.
        GetFldSNdxIfThere(myMsgLine, pgmfPRICE)
        myMsgLine = FixAmt(myMsgLine, False, True)
        QBSetVal(PurchaseOrderLineAdd.Rate, myMsgLine)

        GetFldSNdxIfThere(myMsgLine, pgmfAMOUNT)
        myMsgLine = FixAmt(myMsgLine, False, True)
        QBSetVal(PurchaseOrderLineAdd.Amount, myMsgLine, True)
        pResult = True
        Return pResult

' Error -2147220725 is skipped the same way as in the header. In test runs execution stops and
' then carries on to that check. Other errors are logged with the record count InCnt and shown,
' and the function returns False.
PurchaseOrderLineAddErr:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "PurchaseOrder(1) Line Add Sub IIF err=" & Ern & " " & Erd & ", Rec#=" & InCnt
        If MyTesting Then
            Stop
        End If
        If Err.Number = -2147220725 Then
            Resume Next 'ignore an invalid sales rep
        End If

        Msg = "PurchaseOrder(2) Line Add Sub IIF err=" & Ern & " " & Erd & ", Rec#=" & InCnt
        fnDebug(Msg, 5, False, True, True)
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1)
        Exit Function

    End Function

End Module
