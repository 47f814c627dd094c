Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO 'StreamReader, StreamWriter
Imports Interop.QBFC13

Partial Module aIIFImporterM


    ''' <summary>
    ''' Copies source fields p1 to p5 into the Addr lines of pObj, using QBSetValT when pTorS is "T"
    ''' and QBSetValS when it is "S"; p1 always goes to Addr1. Which other lines are filled depends
    ''' on which index CityIn matches. Select Case takes the first matching Case, so if one of p5 to
    ''' p2 is 0 that case wins over Case 0. After the switch, City, PostalCode and State are set
    ''' from the module values, not from pFlds.
    ''' </summary>
    Public Sub SetAddressFromCityIn(ByVal pObj As Object, ByVal pTorS As String, ByVal p5 As Int16, ByVal p4 As Int16 _
    , ByVal p3 As Int16, ByVal p2 As Int16, ByVal p1 As Int16, ByVal pFlds() As String _
    , ByVal pNdxAR() As Int16, Optional ByVal pBlanksOK As Boolean = False, Optional ByRef pOutReason As String = "")
        Dim pFld4, pFldNm As String
        ' When checked on the "T" path, all five lines are copied as they are and the sub exits
        ' early, so City, PostalCode and State are never set.
        Dim blocked As Boolean = FormMain.chkAddressIsBlock.Checked

        '10/2/2013 changes to Deal with Sept Quickbooks Update: previous Update in June left Addr 4 for the 5th and bigomb
        On Error GoTo L1 'Sept Update Changes
        ' Runs before any address field is set, passing the p5 index and the module Flds array.
        CheckCountry(p5, pNdxAR, pObj, Flds, Nothing, "")
        Select Case pTorS
            Case "T"
                If blocked Then
                    QBSetValT(pObj.Addr1, p1, pBlanksOK, False)
                    QBSetValT(pObj.Addr2, p2, pBlanksOK, False)
                    QBSetValT(pObj.Addr3, p3, pBlanksOK, False)
                    'if addr4 does not exist will get error 
                    On Error Resume Next
                    ' Addr4 and Addr5 are set with errors suppressed, so an object without those
                    ' properties is logged at level 5 instead of going to L1.
                    QBSetValT(pObj.Addr4, p4, pBlanksOK, False)
                    Ern = Err.Number : Erd = Err.Description
                    If Ern <> 0 Then
                        fnDebug("Set Address From City In addr4 error " & CStr(Ern) & " " & Erd, 5, False, True, True)
                    End If
                    QBSetValT(pObj.Addr5, p5, pBlanksOK, False)
                    Ern = Err.Number : Erd = Err.Description
                    If Ern <> 0 Then
                        fnDebug("Set Address From City In addr5 error " & CStr(Ern) & " " & Erd, 5, False, True, True)
                    End If
                    ' Restores the L1 handler before the early exit.
                    On Error GoTo L1
                    Exit Sub
                Else
                    QBSetValT(pObj.Addr1, p1, pBlanksOK, False)
                    ' Example: if CityIn equals p4, Addr3 and Addr2 get p3 and p2, Addr4 is left
                    ' unset, and City is filled from the module value at the end.
                    Select Case CityIn
                        Case p5
                            QBSetValT(pObj.Addr4, p4, pBlanksOK, False)
                            QBSetValT(pObj.Addr3, p3, pBlanksOK, False)
                            QBSetValT(pObj.Addr2, p2, pBlanksOK, False)
                        Case p4
                            '4/5/2011
                            QBSetValT(pObj.Addr3, p3, pBlanksOK, False)
                            QBSetValT(pObj.Addr2, p2, pBlanksOK, False)
                        Case p3
                            QBSetValT(pObj.Addr2, p2, pBlanksOK, False)
                        ' When CityIn equals p2, the "T" path sets nothing beyond Addr1.
                        Case p2   'City is Adr 3
                        Case 0 'No CityIn
                            ' The City written here from p5 is overwritten by the module City
                            ' value after the switch.
                            QBSetValT(pObj.City, p5, pBlanksOK, False)
                            QBSetValT(pObj.Addr4, p4, pBlanksOK, False)
                            QBSetValT(pObj.Addr3, p3, pBlanksOK, False)
                            QBSetValT(pObj.Addr2, p2, pBlanksOK, False)
                        Case Else
                            ' An unmatched CityIn reports the record counter and leaves without
                            ' setting City, PostalCode or State.
                            pFld4 = "Continue" : Msg = "program error CityIn=" & CityIn & "Rec=" & InCnt
                            DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg _
                            , "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False _
                            , True, True)
                            Exit Sub
                    End Select
                End If
            Case "S"
                QBSetValS(pObj.Addr1, p1, pBlanksOK, False, Nothing, Nothing, False, False)
                Select Case CityIn
                    Case p5
                        QBSetValS(pObj.Addr4, p4, pBlanksOK, False, Nothing, Nothing, False, False)
                        QBSetValS(pObj.Addr3, p3, pBlanksOK, False, Nothing, Nothing, False, False)
                        QBSetValS(pObj.Addr2, p2, pBlanksOK, False, Nothing, Nothing, False, False)
                    Case p4
                        '4/5/2011
                        QBSetValS(pObj.Addr3, p3, pBlanksOK, False, Nothing, Nothing, False, False)
                        QBSetValS(pObj.Addr2, p2, pBlanksOK, False, Nothing, Nothing, False, False)
                    Case p3
                        QBSetValS(pObj.Addr2, p2, pBlanksOK, False, Nothing, Nothing, False, False)
                    ' With the city in the p2 position, the remaining lines move up one: p5 goes
                    ' to Addr4, p4 to Addr3 and p3 to Addr2.
                    Case p2   'City is Adr 3
                        '10/9/2009 continuation of prev change 4/2/
                        QBSetValS(pObj.Addr4, p5, pBlanksOK, False, Nothing, Nothing, False, False)
                        QBSetValS(pObj.Addr3, p4, pBlanksOK, False, Nothing, Nothing, False, False)
                        QBSetValS(pObj.Addr2, p3, pBlanksOK, False, Nothing, Nothing, False, False)
                        '4/4/2012 - Mgrs Chg - 1st part
                    Case 0 'No CityIn
                        'Addr5 could be CITY, but, it could also be Country which is what causes the problem
                        B2 = False ' indicates no change was made to addr 4 with street4
                        ' When both the p5 and p4 fields have text, they are joined as the p4
                        ' text, a space, then the p5 text, and written to Addr4; for example
                        ' "Suite 5" and "Boston" give "Suite 5 Boston", and B2 becomes True.
                        GetFldSNdxIfThere(pFldNm, p5, False, B, True)
                        If pFldNm <> "" Then
                            GetFldSNdxIfThere(pFld4, p4, False, B, True)
                            'Do we want to add Only Addr 4 to Addr2 as its added to the Adr2 in the Normal Case CityIn = p3
                            If pFld4 <> "" Then
                                '4/4/2012 - have to swap order if Is a City because Addr 5 could be the COUNTRY w/o CityIn
                                pFldNm = pFld4 & " " & pFldNm ' is City
                                '10/29/2013
                                QBSetVal(pObj.Addr4, pFldNm, False, pBlanksOK, False, "", False, False, "")
                                B2 = True
                            End If
                        End If
                        ' City and Addr4 are taken from p5 and p4 only when no joined value was
                        ' written.
                        If Not B2 Then
                            '3/28/2015 treat Addr5 as City per other code - was sometimes Country
                            QBSetValS(pObj.City, p5, pBlanksOK, False, Nothing, Nothing, False, False)
                            QBSetValS(pObj.Addr4, p4, pBlanksOK, False, Nothing, Nothing, False, False)
                        End If
                        '4/4/2012 - Mgrs Chg - 2nd part reset the varable
                        QBSetValS(pObj.Addr3, p3, pBlanksOK, False, Nothing, Nothing, False, False)
                        QBSetValS(pObj.Addr2, p2, pBlanksOK, False, Nothing, Nothing, False, False)
                    ' Unlike the "T" path, an unmatched CityIn here logs the error, shows a
                    ' critical box and calls CloseEnd.
                    Case Else
                        pFld4 = "Continue" : Msg = "program error CityIn=" & CityIn & "Rec=" & InCnt
                        fnDebug(Msg, 5, False, True, True)
                        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
                        CloseEnd()
                End Select
            ' Any pTorS other than "T" or "S" is reported, and the sub leaves without setting any
            ' field.
            Case Else
                DoErrorsNoReturnStd("Invalid T/S in Set Address From CityIn " & pTorS, "CRITICAL" _
                , "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
                'For compiler only
                Exit Sub

        End Select
        ' The caller must have filled the module City and PostalCode for the current record before
        ' this runs.
        QBSetVal(pObj.City, City, False, False, False, "", False, False, "")
        QBSetVal(pObj.PostalCode, PostalCode, False, False, False, "", False, False, "")
        ' Errors are ignored from here, so a rejected State value never reaches L1 and the sub
        ' ends normally.
        On Error Resume Next '4/4/2012 - Mgrs Chg so City=ST did not crash QB - Having problems - Interop.QBFC13.dll appears to have an error
        QBSetVal(pObj.State, State, False, pBlanksOK, False, "", False, False, "")
        Exit Sub
L1: 'Sept Update Changes
        Ern = Err.Number : Erd = Err.Description
        Msg = "Select City Ln Err=" & CStr(Ern) & " " & Erd
        ' This one error code resumes at the next statement, so the field that raised it is left
        ' unset and the remaining fields are still set.
        If Ern = -2147220725 Then Resume Next
        ' When MyTesting is set, Stop breaks into the debugger; otherwise other errors go to
        ' DoErrorsNoReturnStd with a YES or NO choice.
        If MyTesting Then
            Stop
            If Ern = -2147220725 Then Resume Next
            Exit Sub
            Resume
        Else
            If Ern = -2147220725 Then
                fnDebug(Msg, 5, False, True, True)
                Resume Next
            End If
            If MyTesting Then
                Stop
                Resume
            Else
                DoErrorsNoReturnStd(Msg, "CRITICAL" _
                , "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, 1, True)
            End If
        End If
    End Sub     'SetAddressFromCityIn()
    ''' <summary>
    ''' Builds one bill add request from the current record in Flds, looking fields up through
    ''' tNdxAR. It opens the QuickBooks connection, reuses RequestMsgSet or creates it, clears
    ''' earlier requests and sets the request to stop on the first error. It then sets date,
    ''' customer, memo, reference number, terms, print flag, ship date, ship method and FOB. Nothing
    ''' in this sub sends the request.
    ''' </summary>
    Public Sub BillAddSub()
        ' Pos is passed to FixDate and then written to ShipDate, so the formatted date must come
        ' back through it.
        Dim Pos As String
        Dim Dt As String
10:     On Error GoTo L1
20:     QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")
        ' Before the customer is set, the name in Flds is changed in place to drop the spaces
        ' around colons, so "A : B" becomes "A:B".
        On Error GoTo L2
30:     If RequestMsgSet Is Nothing Then RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, 3, 0)
40:     RequestMsgSet.ClearRequests()
50:     RequestMsgSet.Attributes.OnError = ENRqOnError.roeStop

79:     'set text fields
80:     BillAdd = RequestMsgSet.AppendBillAddRq()
91:     QBSetVal(BillAdd.TxnDate, Flds(tNdxAR(pgmFDate)), False, False, False, "", False, False, "")
100:    Flds(tNdxAR(pgmFName)) = Replace(Replace(Flds(tNdxAR(pgmFName)), " :", ":"), ": ", ":")
110:    QBSetVal(BillAdd.CustomerRef.FullName, Flds(tNdxAR(pgmFName)), False, False, False, "", False, False, "")
120:    If tNdxAR(pgmFMemo) > -1 Then QBSetVal(BillAdd.Memo, Flds(tNdxAR(pgmFMemo)), False, False, False, "", False, False, "")
140:    If Len(Flds(tNdxAR(pgmfDOCNUM))) > 0 Then QBSetVal(BillAdd.RefNumber, Flds(tNdxAR(pgmfDOCNUM)), False, False, False, "", False, False, "") : InvNo = Flds(tNdxAR(pgmfDOCNUM))

        ' From here no handler is active, so a failure in terms, print flag, ship date, ship
        ' method or FOB goes to the caller; ToPrint starts from the checkbox, and a "Y" in the
        ' print field, in either case, can only turn it on.
        On Error GoTo 0
160:    QBSetValT(BillAdd.TermsRef.FullName, pgmFTerms, False, False)

170:    Dim ToPrint As Boolean
180:    If frmMain.chkSetToPrint.Checked Then ToPrint = True Else ToPrint = False
190:    If tNdxAR(pgmFToPrint) > -1 Then If UCase(Flds(tNdxAR(pgmFToPrint))) = "Y" Then ToPrint = True
200:    BillAdd.IsToBePrinted.SetValue(ToPrint)

210:    If tNdxAR(fSHIPDATE) > -1 Then
220:        Dt = FixDate(Pos, Flds(tNdxAR(fSHIPDATE)), False, "")
230:        QBSetVal(BillAdd.ShipDate, Pos, False, False, False, "", False, False, "")
240:    End If
250:    QBSetValFN(BillAdd.ShipMethodRef, Flds(tNdxAR(fSHIPVIA)))
270:    If DoingQBOE = False Then QBSetValT(BillAdd.FOB, fFOB, False, False)

        Exit Sub
L1:
        ' L1 covers only QBOpen: any error other than 5 repeats the call with no handler, so it
        ' goes to the caller; for error 5 the user is asked, No ends the program, Cancel stops in
        ' the debugger, and other answers return without building the request.
        If Err.Number <> 5 Then On Error GoTo 0 : Resume
        retB = MsgBox("Error during UpdateQBInv - Quickbooks may not be up. Continue" & vbCrLf & _
        "Yes to Continue after you restart QuickBooks, otherwise to terminate", myVbYesNo)
        If retB = vbCancel Then Stop
        If retB = vbNo Then End
        retB = vbCancel
        Exit Sub
L2:
        ' Any other error repeats the failing statement with no handler, so it goes to the caller.
        If Err.Number = -2147220725 Then Resume Next
        On Error GoTo 0 : Resume
    End Sub

End Module
