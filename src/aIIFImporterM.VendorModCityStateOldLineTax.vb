Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Globalization.CultureInfo
Imports Microsoft.VisualBasic.Compatibility
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Interop.QBFC13

Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True only when the vendor modify request is sent and its status code is 0, 1 or 530.
    ''' A False return leaves pOutReason empty unless the error handler ran.
    ''' </summary>
    Public Function VendorModSubIIF(ByRef pNdxAR() As Short, ByRef pListID As String, ByRef pEditSequence As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim Reply As Boolean
        Dim sMsg As String

        With FormMain
            Call fnDebug("Vendor Mod Sub IIF Entered ", 5, False, True, True)

            Call QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
            ' Flds is reloaded from SaveFlds before the request is built, so the vendor fields are
            ' read from the SaveFlds values.
            Flds = VB6CopyArray(SaveFlds)

            RequestMsgSet.ClearRequests()
            ' With roeStop the session stops at the first failing request. Only one vendor request
            ' is appended here.
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop
            On Error GoTo L1


            Call GetIfThere(sMsg, pNdxAR, pgmFName, Flds, False, 0, False, True, True, True, True)
            sMsg = Replace(Replace(sMsg, " :", ":"), ": ", ":")

            VendorMod = RequestMsgSet.AppendVendorModRq
            VendorMod.ListID.SetValue(pListID)
            ' The modify needs the record's current EditSequence along with its ListID. QuickBooks
            ' rejects the change if the record was edited after that sequence was read.
            VendorMod.EditSequence.SetValue(pEditSequence)

            ' If the shared add/modify field mapping fails, no request is sent and the function
            ' returns False.
            If Not DoVendorAddModCommonIIF(VendorMod, pNdxAR, "", Nothing, "") Then GoTo L0

            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)

            Response = ResponseMsgSet.ResponseList.GetAt(0)

            Msg = "Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            ' Codes 0 and 1 never reach this branch, and 530 is excluded as well, so all three
            ' count as success. Any other code is logged with the full request and response XML
            ' and shown to the user, and Reply stays False.
            If Response.StatusCode > 1 AndAlso StatusCode <> 530 Then
                Call fnDebug(Msg, 5, False, True, True)
                Call fnDebug("ResponseXML " & ResponseMsgSet.ToXMLString(), 5, False, True, True)
                Call fnDebug("RequestXML " & RequestMsgSet.ToXMLString(), 5, False, True, True)
                Msg = "Vendor " & Flds(pNdxAR(pgmFName)) & " rec=" & InCnt & " " & Msg
                Call DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Else
                Reply = True
            End If


L0:         Call fnDebug("Vendor Mod Sub IIF Exit " & CStr(Reply) & " " & pOutReason, 5, False, True, True)
            VendorModSubIIF = Reply
            Exit Function
L1:         Ern = Err.Number : Erd = Err.Description
            Msg = "Vendor mod sub iif err=" & Err.Number & " " & Err.Description : Call fnDebug(Msg, 5, False, True, True)
            ' These two error numbers resume at the statement after the failing one, so processing
            ' continues instead of being reported as critical.
            If Ern = -2147220725 Or Ern = 1030 Then Resume Next
            pOutReason = Msg
            Call DoErrorsNoReturnCancelStop(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Resume L0
        End With
    End Function
    ''' <summary>
    ''' A negative index in pNdAR means the field is absent in this record, so the function returns
    ''' False without parsing.
    ''' </summary>
    Public Function GetCityState(ByRef pFlds, ByRef pNdAR, ByRef pX) As Boolean

        If pNdAR(pX) < 0 Then Exit Function

        GetCityState = GetCityStateC(pFlds(pNdAR(pX)))

        Exit Function

    End Function
    Public Function GetCityStateC(ByRef pVal) As Boolean

        Dim Reply As Boolean = False, ln, ComPos, ZipPos, RetStr, ZipCode, s, pp

        ' The handler only covers the trim below, because On Error GoTo 0 follows it. Later errors
        ' pass to the caller.
        On Error GoTo ErrXit

        ln = ""
        ln = Trim(pVal) : If Len(ln) = 0 Then Exit Function
        On Error GoTo 0
        ComPos = InStr(ln, ",")
        ' Comma form, e.g. "Springfield, IL 62704". RetStr takes "Springfield" before the comma,
        ' and the state runs from the first non-space after the comma up to the next space ("IL").
        ' The rest is the postal code, which must be 5 or 10 characters, otherwise False. Its
        ' digits are not checked in this form.
        If ComPos > 0 Then
            ComPos += 1
            RetStr = Trim(Left(ln, ComPos - 2))
            For ComPos = ComPos To Len(ln)
                If Mid(ln, ComPos, 1) <> " " Then Exit For
            Next
            pp = InStr(ComPos, ln, " ")
            ' With no space after the state there is no postal code. ZipCode becomes empty and the
            ' length test fails.
            If pp = 0 Then pp = Len(ln) + 1
            ZipPos = pp
            For pp = pp To Len(ln)
                If Mid(ln, pp, 1) <> " " Then Exit For
            Next
            s = Trim(Mid(ln, ComPos, ZipPos - ComPos + 1))
            ZipCode = Trim(Mid(ln, pp))
            If Len(ZipCode) = 5 Or Len(ZipCode) = 10 Then
                City = RetStr
                State = s
                PostalCode = ZipCode
                Return True
            End If
        Else
            ' Comma-less form, e.g. "Springfield IL 62704-1234": the text after the last space,
            ' "62704-1234", is the postal code. Its first 5 characters must be numeric, and a
            ' 10-character code must also end in 4 numeric characters.
            For ComPos = Len(ln) To 1 Step -1
                If Mid(ln, ComPos, 1) = " " Then Exit For
            Next
            ZipCode = Trim(Mid(ln, ComPos + 1))
            If IsNumeric(Left(ZipCode, 5)) Then
            Else : Return Reply
            End If
            If Len(ZipCode) = 5 Or Len(ZipCode) = 10 Then
            Else : Return Reply
            End If
            If Len(ZipCode) = 10 Then : If Not IsNumeric(Right(ZipCode, 4)) Then Return Reply
            End If
            ZipPos = ComPos
            ' Steps back over the spaces before the postal code to the state's last letter. The
            ' state must then be exactly 2 characters ("IL"), and a string with no space at all
            ' returns False at this point.
            For ComPos = ComPos To 1 Step -1
                If Mid(ln, ComPos, 1) <> " " Then Exit For
            Next
            If ComPos = 0 Then Return Reply
            s = Trim(Mid(ln, InStrRev(ln, " ", ComPos) + 1, ComPos - InStrRev(ln, " ", ComPos)))
            If Len(s) <> 2 Then Return Reply
            ' The city is everything before the space that precedes the state: "Springfield".
            For ComPos = ComPos To 1 Step -1
                If Mid(ln, ComPos, 1) = " " Then Exit For
            Next
            If ComPos = 0 Then Return Reply
            RetStr = Trim(Left(ln, ComPos))
            For ComPos = ComPos To Len(ln)
                If Mid(ln, ComPos, 1) <> " " Then Exit For
            Next
            City = RetStr
            State = s
            PostalCode = ZipCode
            Return True
        End If
Xit:    Exit Function
ErrXit: GoTo Xit
    End Function
    Public Function OldDoLineTax(ByVal pObj As Object, Optional ByRef pOutReason As String = "") As Boolean
        Dim Reply As Boolean
        Dim sTC As String


        On Error GoTo L1

        Call fnDebug("Old Do Line Tax Entered ", 5, False, True, True)
        ' Subtotal items get no tax code, and the function returns False for them.
        If ThisItemNdx > -1 Then
            If ItemXTypeOrirAR(ThisItemNdx) = ENORItemRet.orirItemSubtotalRet Then
                Exit Function
            End If
        End If


        If True Or QBCountry = "US" Then
            ' When PaySalesTax is -1, no code is set and Reply stays False.
            If PaySalesTax > -1 Then
                ' Empty default codes are filled in the shared variables, so the values persist
                ' for later lines.
                If Len(DefaultNonTaxableSalesTaxCode) = 0 Then
                    DefaultNonTaxableSalesTaxCode = "Non"
                End If
                If Len(DefaultTaxableSalesTaxCode) = 0 Then
                    DefaultTaxableSalesTaxCode = "Tax"
                End If
                ' A line is non-taxable unless the TAXABLE field exists and holds exactly "Y". For
                ' example, "Y" gives "Tax", while "N" or a missing field gives "Non".
                sTC = DefaultNonTaxableSalesTaxCode
                If sNdxAR(pgmfTAXABLE) > -1 Then
                    If Flds(sNdxAR(pgmfTAXABLE)) = "Y" Then
                        sTC = DefaultTaxableSalesTaxCode
                    End If
                End If
                QBSetValFN(pObj.SalesTaxCodeRef, sTC)
                Reply = True
            End If
        Else
            If QBCountry = "CA" Then
                If Len(DefaultNonTaxableSalesTaxCode) = 0 Then
                    DefaultNonTaxableSalesTaxCode = "E"
                End If
                If Len(DefaultTaxableSalesTaxCode) = 0 Then
                    DefaultTaxableSalesTaxCode = "G"
                End If
                sTC = DefaultNonTaxableSalesTaxCode
                If sNdxAR(pgmfTAXABLE) > -1 Then
                    If Flds(sNdxAR(pgmfTAXABLE)) = "Y" Then
                        sTC = DefaultTaxableSalesTaxCode
                    End If
                End If
                QBSetValFN(pObj.SalesTaxCodeRef, sTC)
            End If
        End If
L0:     Call fnDebug("Old Do Line Tax Exit " & CStr(Reply) & " " & pOutReason, 5, False, True, True)
        OldDoLineTax = Reply
        Exit Function
L1:     Ern = Err.Number : Erd = Err.Description
        Msg = "Do Line Tax Err =" & Ern & " " & Erd
        ' In testing the debugger breaks. Resume then re-executes the failing statement unless the
        ' error is one of the two that are skipped.
        If MyTesting Then
            Stop
            If Err.Number = -2147220725 Or Ern = 1030 Then Resume Next
            Resume
        End If
        ' pOutReason is set before the skip check, so even skipped errors leave their message in
        ' it.
        pOutReason = Msg
        If Err.Number = -2147220725 Or Ern = 1030 Then Resume Next
        Call DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume L0
    End Function

End Module
