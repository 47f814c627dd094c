#Region "Imports"
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports Interop.QBFC13

#End Region ' Imports

Partial Module qbCommon


#Region "Events"

#Region "UOM Stuff"

    'this array is used to dimension any other array holding data about this set
    'it should match the number of ealemnts in UOMNamePerSetAR and UOMAbvPerSetAR

    'this is the total unhandled list

    'the key is the name of the set

    'this first array deimension must match the number of ealemnts available from UOMSetNamesUniqueAR
    'THIS is the group holding

#End Region

#End Region ' Events

#Region "QuickBooks"


    ''' <summary>
    ''' Returns True if at least one terms record comes back. pListID has priority over pName, and
    ''' pActive is used only when both are blank; only that last, unfiltered form adds records to
    ''' TermsCollection.
    ''' </summary>
    Public Function TermsQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pActive As String = "", _
                            Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo ErrHand

        'this looks for terms, not just one
        Dim myResponseList As IResponseList
        Dim j As Short
        Dim k As Short

        Dim myMsgSetRequest As IMsgSetRequest

        Dim myMsgSetResponse As IMsgSetResponse

        Dim myResponseType As Short
        retB = 0

        pOutReason = ""

        fnDebug("Ship Method Query Sub Entered " & pName & ", " & pListID, 5, False, True, True)

        If DoingQBOE Then
            'do nothing
        Else
            ' QBOpen may switch DoingQBOE on, in which case the function ends at once with False.
            QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, "")

            If DoingQBOE Then
                Exit Function
            End If

            myMsgSetRequest = QBSessionManager.CreateMsgSetRequest(QBCountry,
                qbMaj, qbMin)
            ' The request set holds only this one query, and roeStop makes the remaining requests
            ' stop at the first error.
            myMsgSetRequest.ClearRequests()
            myMsgSetRequest.Attributes.OnError = ENRqOnError.roeStop

            TermsQuery = myMsgSetRequest.AppendTermsQueryRq()

            ' A list-ID lookup leaves TermsCollection as it is, whereas a name or status query
            ' clears it first.
            If Len(pListID) = 0 Then
                CollectionClear(TermsCollection)
                If Len(pName) > 0 Then
                    QBAddVal(TermsQuery.ORListQuery.FullNameList, pName, False)
                Else
                    'this aint right, it crashed and shows onlly inactive items
                    QBSetVal(TermsQuery.ORListQuery.ListFilter.ActiveStatus, pActive, False, False, False, "", False, False, "")
                End If
            Else
                QBAddVal(TermsQuery.ORListQuery.ListIDList, pListID, False)
            End If

            myMsgSetResponse = QBSessionManager.DoRequests(myMsgSetRequest)
            'make sure to use GetAt here

            Response = myMsgSetResponse.ResponseList.GetAt(0)

            Msg = "Status: Code = " & Response.StatusCode & ", " & _
                                                "Message = " & Response.StatusMessage & ", Severity = " & _
                                                Response.StatusSeverity & vbCrLf

            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage

            ' For DoingQBOE this status code ends the call quietly with False.
            If DoingQBOE AndAlso StatusCode = 1030 Then
                Exit Function
            End If

            ' Codes 0 and 1, and 530, skip the dialog; other codes are logged, and except for 1030
            ' the request and response XML are logged and the user is asked.
            If Response.StatusCode > 1 AndAlso StatusCode <> 530 Then
                fnDebug(Msg, 5, False, True, True)
                If (StatusCode <> 1030) Then
                    fnDebug("ResponseXML " & myMsgSetResponse.ToXMLString, 5, False, True, True)
                    fnDebug("RequestXML " & myMsgSetRequest.ToXMLString, 5, False, True, True)

                    DoErrorsNoReturn(Msg & vbCrLf & _
                                     "YES to continue, NO to terminate", _
                                     "ERROR" & vbTab & pName & vbTab & Msg, _
                                     "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                    ' vbNo ends the program through CloseEnd, and vbCancel skips the loop that reads the
                    ' results.
                    If retB = vbNo Then CloseEnd()
                    If retB = vbCancel Then GoTo ExitHere
                End If
            End If


            myResponseList = myMsgSetResponse.ResponseList

            ' Every response is read; a response with a nonzero status writes its code and message
            ' into pOutReason, but the function can still return True if another response carried
            ' terms.
            For j = 0 To myResponseList.Count - 1
                Response = myResponseList.GetAt(j)

                StatusCode = Response.StatusCode
                StatusMessage = Response.StatusMessage
                StatusSeverity = Response.StatusSeverity

                If StatusCode = 0 Then
                    If Not Response.Detail Is Nothing Then
                        myResponseType = Response.Type.GetValue
                        ' Only terms-list responses are used, and each may hold several
                        ' IORTermsRet entries.
                        If myResponseType = ENResponseType.rtORTermsRetList Then

                            'There could be more than one here, in effect a group return? GroupReturn
                            ORTermsRetList = Response.Detail

                            For k = 0 To ORTermsRetList.Count - 1
                                ORTermsRet = ORTermsRetList.GetAt(k)
                                ' A name or list-ID match is kept only in the shared ORTermsRet,
                                ' which holds the last entry returned; only unfiltered results are
                                ' collected.
                                If Len(pName) > 0 Or Len(pListID) > 0 Then
                                Else
                                    TermsCollection.Add(ORTermsRet)
                                End If

                                TermsQuerySub = True
                            Next k
                        End If
                    End If

                Else
                    pOutReason = StatusCode & " " & StatusMessage
                End If
            Next j

        End If

ExitHere:
        fnDebug("Terms Query Sub exit " & TermsQuerySub & " " & pOutReason, 5, False, True, True)
        Exit Function

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Terms Query Sub Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop
            Resume
        End If

        ' The error text goes back through pOutReason and the dialog, and Resume ExitHere clears
        ' the error so the exit line is still logged.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

        Resume ExitHere

    End Function

#End Region ' QuickBooks

    ''' <summary>
    ''' Looks pUOM up as a name or abbreviation of set pUOMSet. It returns the set's name and
    ''' abbreviation arrays, the matching positions, a found-in tag and the conversion ratio stored
    ''' under "SET:UNIT" in UOMConversionDict. pLookIn limits the second search to "A"
    ''' (abbreviations) or "N" (names).
    ''' </summary>
    Public Function UOMIsItInSet(pUOM As String, pUOMSet As String, Optional pLookIn As String = "", _
                                 Optional ByRef pOutName As String = "", _
                                 Optional ByRef pOutAbv As String = "", _
                                 Optional ByRef pOutNamesInSetAR() As String = Nothing, _
                                 Optional ByRef pOutAbvInSetAR() As String = Nothing, _
                                 Optional ByRef pOutFoundIn As String = "", _
                                 Optional ByRef pOutAbvNdx As Integer = -4, _
                                 Optional ByRef pOutNameNdx As Integer = -4, _
                                 Optional ByRef pOutConversionRationDbl As Double = 1.0, _
                                 Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Integer
        Dim iHolder As Integer
        Dim setNdx As Integer
        Dim j As Integer
        Dim uomNdx As Integer
        Dim myConversionNdx As Integer
        Dim myConversionStr As String
        Dim myHolderStr As String = ""
        Dim myKey As String = ""
        myConversionStr = ""
        myConversionNdx = -4

        Dim pAbvNdx As Integer = -4
        Dim pNameNdx As Integer = -4

        On Error GoTo ErrHand

        ' Every output is reset before the blank checks, so an early exit still leaves empty
        ' arrays, positions of -8 and a ratio of 1.0.
        pOutReason = ""

        pOutAbvInSetAR = Nothing
        pOutNamesInSetAR = Nothing
        pOutName = ""
        pOutAbv = ""
        pOutFoundIn = ""
        pOutAbvNdx = -8
        pOutNameNdx = -8
        pOutConversionRationDbl = 1.0

        If pUOM = "" Then
            pOutReason = "UOM is blank"
            GoTo ExitHere
        End If
        If pUOMSet = "" Then
            pOutReason = "UOM Set is blank"
            GoTo ExitHere
        End If

        'fn see if unit is in set such
        'in dozen, units in dozen --- maybe name or abbreviation
        'in units, units in units 
        'lots of units, multiples of lot, 4 lot in units

        setNdx = Array.IndexOf(UOMSetNamesUniqueAR, pUOMSet) ' the names in the set list
        Dim myABV As String
        ' The upper-cased unit is what is compared against the per-set 2D arrays, so that fallback
        ' assumes they hold upper-case text.
        myABV = UCase(pUOM)
        i = Array.IndexOf(UOMSetNamesUniqueAR, pUOMSet) ' the names in the set '.Name
        iHolder = Array.IndexOf(UOMBaseAbvAR, pUOM)

        ' The dictionaries are keyed by the upper-cased set name, e.g. "case" is looked up as
        ' "CASE".
        If UOMAbvDict.ContainsKey(pUOMSet.ToUpper) Then ' appear to be no holes in the queue
            pOutAbvInSetAR = UOMAbvDict(pUOMSet.ToUpper)
        End If
        If UOMNameDict.ContainsKey(pUOMSet.ToUpper) Then ' appear to be no holes in the queue
            pOutNamesInSetAR = UOMNameDict(pUOMSet.ToUpper)
        End If

        'if the abvdict is nothing or count is 1 get it from UOMNamePerSetAR
        If pOutAbvInSetAR Is Nothing OrElse pOutAbvInSetAR.Length = 1 Then ' appear to be no holes in the queue
            ' A set name missing from UOMSetNamesUniqueAR leaves setNdx at -1, so indexing row -1
            ' raises an error that is handled at ErrHand.
            If Not UOMNamePerSetAR Is Nothing Then ' make sure there is anything there
                For i = 0 To UOMNamePerSetAR.GetLength(1) - 1
                    ' When the unit appears among the set's names, the whole abbreviation row of
                    ' that set is copied; k2 ends at the row width, so the Preserve keeps the full
                    ' length.
                    If myABV = UOMNamePerSetAR(setNdx, i) Then
                        'get the names
                        ReDim pOutAbvInSetAR(UOMNamePerSetAR.GetLength(1) - 1)
                        Dim k2 As Integer = 0
                        For j = 0 To UOMNamePerSetAR.GetLength(1) - 1
                            pOutAbvInSetAR(k2) = UOMAbvPerSetAR(setNdx, j)
                            k2 = k2 + 1
                        Next
                        ReDim Preserve pOutAbvInSetAR(k2 - 1)
                    End If
                Next i
            End If
        End If

        If pOutNamesInSetAR Is Nothing OrElse pOutNamesInSetAR.Length = 1 Then
            If Not pOutAbvInSetAR Is Nothing Then ' make sure there is anything there
                ' Same fallback for names: when the unit appears among the set's abbreviations,
                ' the whole name row is copied.
                For i = 0 To UOMAbvPerSetAR.GetLength(1) - 1 ' track through that bunch
                    If myABV = UOMAbvPerSetAR(setNdx, i) Then ' is m ine there
                        'get the name info
                        ReDim pOutNamesInSetAR(UOMNamePerSetAR.GetLength(1) - 1)
                        Dim k2 As Integer = 0
                        For j = 0 To UOMNamePerSetAR.GetLength(1) - 1
                            pOutNamesInSetAR(k2) = UOMNamePerSetAR(setNdx, j)
                            k2 = k2 + 1
                        Next
                        ReDim Preserve pOutNamesInSetAR(k2 - 1)
                    End If
                Next i
            End If
        End If

        ' The first lookup tries the text as given and then upper case; the second lookup further
        ' down tries only the exact text.
        pNameNdx = Array.IndexOf(pOutNamesInSetAR, pUOM) ' the names in the abrev '.Name
        If pNameNdx < 0 Then pNameNdx = Array.IndexOf(pOutNamesInSetAR, pUOM.ToUpper) ' the names in the set '.Name
        pAbvNdx = Array.IndexOf(pOutAbvInSetAR, pUOM) ' the abbrieviations in the set
        If pAbvNdx < 0 Then pAbvNdx = Array.IndexOf(pOutAbvInSetAR, pUOM.ToUpper) ' try all upper cases

        'was the pUOM found only as name
        If pNameNdx = 0 AndAlso pAbvNdx = 0 Then
            pOutAbvNdx = pAbvNdx
            pOutNameNdx = pNameNdx
            UOMIsItInSet = True
            pOutFoundIn = "BB"
            GoTo ExitHere

        ElseIf pNameNdx = 0 AndAlso pAbvNdx < 0 Then
            pOutNameNdx = pNameNdx
            UOMIsItInSet = True
            pOutFoundIn = "BN"
            GoTo ExitHere
        ElseIf pNameNdx < 0 AndAlso pAbvNdx = 0 Then
            pOutAbvNdx = pAbvNdx
            UOMIsItInSet = True
            pOutFoundIn = "BA"
            GoTo ExitHere
        Else
            i = i
            ' Any other combination, including a match at a position above 0, continues with this
            ' tag to the exact-case search.
            pOutFoundIn = "BNotFound"
        End If

        'This will actually get the first instance of the abrev when it appears in multiple units

        WhereAT = "UOMIsIt In AAAA"
        'look in the abrev list
        If pLookIn = "" OrElse pLookIn = "A" Then
            ' The abbreviation search runs unless pLookIn is "N"; on a miss pOutAbv stays blank
            ' and pOutAbvNdx stays -8.
            WhereAT = "UOMIsIt In AAAA 1111"
            pAbvNdx = Array.IndexOf(pOutAbvInSetAR, pUOM) ' the abbrieviations in the set
            If pAbvNdx >= 0 Then
                pOutAbv = pOutAbvInSetAR(pAbvNdx)
                pOutAbvNdx = pAbvNdx
            End If
            WhereAT = "UOMIsIt In AAAA 1111 iii=" & pAbvNdx & "/" & pOutAbv
        End If

        'loo in the name list
        If pLookIn = "" OrElse pLookIn = "N" Then
            ' The name search runs unless pLookIn is "A"; with pLookIn "N", pAbvNdx keeps its
            ' value from the earlier case-insensitive check.
            WhereAT = "UOMIsIt In AAAA 2222 "
            pNameNdx = Array.IndexOf(pOutNamesInSetAR, pUOM) ' the names in the set '.Name
            If pNameNdx >= 0 Then
                pOutName = pOutNamesInSetAR(pNameNdx)
                pOutNameNdx = pNameNdx
            End If
            WhereAT = "UOMIsIt In AAAA 2222 myRelNameNdx=" & pNameNdx & "/" & pOutName
        End If

        WhereAT = "UOMIsIt In AAAA 3333 " & pAbvNdx & "/" & pNameNdx
        ' With both positions below 0 the unit is not in the set, and the result stays False.
        If pAbvNdx < 0 AndAlso pNameNdx < 0 Then
            pOutReason = "UOM not found in abreviation or names"
            GoTo ExitHere
        ElseIf pAbvNdx > -1 AndAlso pNameNdx > -1 Then 'are we dealing with both
            pOutFoundIn = "RB"
            uomNdx = setNdx - 1 ' just dummy up the size for self sufficiency
        ElseIf pAbvNdx > -1 AndAlso pNameNdx < 0 Then 'we are only find abv in the rel slot
            pOutFoundIn = "RA"
            ' For an abbreviation-only match, pUOM is replaced by the unit name that
            ' GetUOMNameFromAbv returns, so the conversion key is built from the name.
            pUOM = (GetUOMNameFromAbv(pUOM, uomNdx, pOutReason))
        Else ' only found in the names
            pOutFoundIn = "RN"
        End If

        ' For example, set "Case" and unit "dz" give the key "CASE:DZ".
        myHolderStr = pUOMSet.ToUpper & ":" & pUOM.ToUpper

        ' If the key is missing, the ratio stays 1.0 and the reason records the missing key.
        If UOMConversionDict.ContainsKey(myHolderStr) Then
            pOutConversionRationDbl = UOMConversionDict(myHolderStr)
        Else
            i = i
            pOutReason = "Not found in conversion dictionary " & myHolderStr
        End If

        If pOutConversionRationDbl = vbNullString Then pOutConversionRationDbl = 1.0

        WhereAT = "UOMIsIt In AAAA 4444 " & pAbvNdx & "/" & pNameNdx & " in=" & pOutFoundIn
        ' If both were found at different positions, a warning is added to pOutReason but the
        ' result is not changed.
        If pAbvNdx <> pNameNdx AndAlso pAbvNdx > -1 AndAlso pNameNdx > -1 Then ' got both, make sure they are in order
            pOutReason &= " warning name ndx (" & pAbvNdx & ") <> abv ndx (" & pNameNdx & ")"
        End If

        ' The result is True whenever pOutFoundIn holds any tag at this point.
        UOMIsItInSet = Not pOutFoundIn = ""

ExitHere:
        fnDebug("UOM Is It In Set Exit " & UOMIsItInSet & " " & pOutReason & _
                " FoundIn=" & pOutFoundIn & _
                " Ratio=" & pOutConversionRationDbl & _
                " i=" & i & _
                " myRelNameNdx=" & pNameNdx, 5, False, True, True)
        Exit Function

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "UOM Is It In Set Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ' On an error, pOutReason carries the message and the outputs keep the values they had at
        ' the moment of the error.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Resume ExitHere

    End Function

End Module
