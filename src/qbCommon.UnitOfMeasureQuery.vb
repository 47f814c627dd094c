Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Diagnostics
Imports Interop.QBFC13

Partial Module qbCommon
    ''' <summary>
    ''' Queries unit-of-measure sets and fills the module's UOM state, with one flat row per related
    ''' unit and one per-set column block starting with the base unit. Returns True once at least
    ''' one set has been read. pOutReason carries the status or error text. A name or ListID
    ''' argument sets the active-status filter, and a name also filters by name. With neither given, the collections are cleared
    ''' and bounds are reset before querying.
    ''' </summary>
    Public Function UnitOfMeasureQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asAll, Optional ByRef pOutReason As String = "") As Boolean
        Dim UOMConversionValue As String
        Dim aMaxSuppNdx As Integer
        Dim RelatedUnitAbbreviation As String
        Dim RelativeUnitFullName As String
        Dim RelativeUnitAbbreviation As String
        Dim ListIDCtr As Short
        Dim BaseUnitAbbreviation As String
        Dim BaseUnitFullName As String
        On Error GoTo L2
        Dim DefaultUnitCtr As Short
        Dim ListIDAR() As String
        Dim ArNameOrig() As String
        Dim RelatedTypeAsStr As String
        Dim UOMSetFullName As String
        Dim j As Short
        Dim ArTypeAsStr As String

        fnDebug("Unit of Measure Query Sub Enter name=" & pName & " ListID=" & pListID & " Active=" & pActive, 5, False, True, True)

        ' Both name dictionaries are recreated on every call, so lookups only reflect the sets
        ' read by the latest query. UOMConversionDict is not recreated here, so its entries
        ' persist between calls.
        RequestMsgSetQ.ClearRequests()
        UOMNameDict = New Dictionary(Of String, String())
        UOMAbvDict = New Dictionary(Of String, String())

        UnitOfMeasureQuery = RequestMsgSetQ.AppendUnitOfMeasureSetQueryRq()

        If pListID <> "" Then
            UnitOfMeasureQuery.ORListQuery.ListFilter.ActiveStatus.SetValue(pActive)
        ElseIf pName <> "" Then
            UnitOfMeasureQuery.ORListQuery.ListFilter.ActiveStatus.SetValue(pActive)
            QBAddVal(UnitOfMeasureQuery.ORListQuery.FullNameList, pName, False)
        Else
            CollectionClear(UnitOfMeasureSetCollection)
            CollectionClear(UnitOfMeasureCollection)
            ' Unfiltered query: the two collections are emptied and CheckUOMBounds is called with
            ' True before any rows are written. This reset path only runs when both pName and
            ' pListID are blank.
            CheckUOMBounds(True, 20, 10, -4, False, -30, "")
        End If

        ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
        rsList = ResponseMsgSetQ.ResponseList 'to track multiple response

        ' ListIDCtr is still zero here, so both arrays start with a single slot. They are resized
        ' per set inside the loop.
        ReDim ListIDAR(0 To ListIDCtr)
        ReDim ArNameOrig(0 To ListIDCtr)

        For x As Short = 0 To rsList.Count - 1
            Response = rsList.GetAt(x)
            StatusCode = Response.StatusCode
            StatusMessage = Response.StatusMessage
            StatusSeverity = Response.StatusSeverity

            ' Every nonzero status ends the whole call at L1 after pOutReason is set. The branches
            ' below only decide whether to log, reset bounds or prompt. Status 1 or 500 is treated
            ' as an empty result.
            If StatusCode <> 0 Then
                If StatusCode = 1 OrElse StatusCode = 500 Then '1 is above CNt of 1, 500 is cause none found)
                    Msg = "No invoices were found within  range"
                    fnDebug("UOM Query Sub " & Msg, 5, False, True, True)
                Else
                    If pName = "" AndAlso pListID = "" Then
                        CheckUOMBounds(True, 0, 10, -4, False, -30, "")
                    End If

                    Msg = "Units of Measure Quick, Message from QuickBooks. Status Code = " & Response.StatusCode & ", Status Message = " & Response.StatusMessage & ", Status Severity = " & Response.StatusSeverity
                    fnDebug("UOM Query Sub error " & Msg, 5, False, True, True)

                    If LCase(Response.StatusSeverity) = "warn" Then
                        aMaxSuppNdx = aMaxSuppNdx 'do nothing; just continue
                    ElseIf StatusCode = 3250 Then
                        fnDebug(Msg, 5, False, True, True)
                    Else
                        ' Other statuses ask the user whether to go on. A cancel choice is only
                        ' reported on the main form's label, and control still reaches L1.
                        DoErrorsNoReturnCancel(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                        If retB = vbCancel Then
                            aIIFImporterM.FormMain.lblMsg.Text = "User Cancelled (UOMQS004780) " & Msg
                        End If
                    End If
                End If
                pOutReason = StatusCode & " " & StatusMessage
                GoTo L1
            Else
                UnitOfMeasureSetRetList = Response.Detail
                fnDebug("UOM Query Sub count=" & UnitOfMeasureSetRetList.Count, 5, False, True, True)

                ' UOMSetNamesMaxCnt keeps the largest set count seen so far. It is overwritten
                ' again at the first set of each response.
                j = UnitOfMeasureSetRetList.Count
                If UnitOfMeasureSetRetList.Count > UOMSetNamesMaxCnt Then
                    UOMSetNamesMaxCnt = UnitOfMeasureSetRetList.Count
                End If
                For j = 0 To UnitOfMeasureSetRetList.Count - 1
                    UnitOfMeasureQuerySub = True
                    UnitOfMeasureSetRet = UnitOfMeasureSetRetList.GetAt(j)
                    ' A set without related units gets a zero related count and is handled by
                    ' the no-related-units branch below. UnitOfMeasureQuerySub has already been set
                    ' True at that point.
                    If UnitOfMeasureSetRet.RelatedUnitList Is Nothing Then
                        fnDebug("Unit of Meaure QUery Sub UnitOfMeasureSetRet.RelatedUnitList is nothing ", 5, False, True, True)
                        ListIDCtr = 0
                    Else
                        ListIDCtr = UnitOfMeasureSetRet.RelatedUnitList.Count
                    End If

                    ' On the first set of a response, the per-set arrays are reallocated and lose
                    ' their contents. The ratio table has one row per set and one column per slot
                    ' of UOMSetNameAR. The name and abbreviation tables start with columns 0 to
                    ' 20.
                    If j = 0 Then
                        UOMSetNamesMaxCnt = UnitOfMeasureSetRetList.Count
                        ReDim UOMConversionRatioAR(0 To UOMSetNamesMaxCnt - 1, 0 To UOMSetNameAR.Length - 1)
                        ReDim UOMPerSetNdxAR(0 To UOMSetNamesMaxCnt - 1)
                        ReDim UOMNamePerSetAR(0 To UOMSetNamesMaxCnt - 1, 0 To 20)
                        ReDim UOMAbvPerSetAR(0 To UOMSetNamesMaxCnt - 1, 0 To 20)
                    End If
                    ' Index 0 of these arrays holds the base unit, and index n+1 holds related
                    ' unit n. For example, a set with three related units gets arrays 0..3.
                    ReDim ListIDAR(0 To ListIDCtr)
                    ReDim ArNameOrig(0 To ListIDCtr)
                    If Not UnitOfMeasureSetRet.IsActive.GetValue() Then
                        aMaxSuppNdx = aMaxSuppNdx
                    End If

                    UOMSetFullName = UnitOfMeasureSetRet.Name.GetValue
                    ' Takes the larger of the flat row index and one past the unique-name count.
                    ' That value goes to CheckUOMBounds before either index is used to write the
                    ' arrays below.
                    aMaxSuppNdx = UOMNdx
                    If UOMSetNameUniqueNdx > aMaxSuppNdx Then
                        aMaxSuppNdx = UOMSetNameUniqueNdx + 1
                    End If
                    CheckUOMBounds(False, 20, 10, aMaxSuppNdx, False, -30, "")

                    ' Array.IndexOf is case-sensitive, so names that differ only in case each get
                    ' their own entry here.
                    If Array.IndexOf(UOMSetNamesUniqueAR, UOMSetFullName) < 0 Then
                        UOMSetNamesUniqueAR(UOMSetNameUniqueNdx) = UOMSetFullName
                        UOMSetNameUniqueNdx += 1
                    End If

                    ' Only the set's first flat row gets its name written here. Later rows of the
                    ' same set are filled by the copy step inside the related-unit loop.
                    UOMSetNameAR(UOMNdx) = UOMSetFullName

                    If pName = "" AndAlso pListID = "" Then
                        UnitOfMeasureCollection.Add(UnitOfMeasureSetRet)
                    End If

                    QBGetVal(UnitOfMeasureSetRet.BaseUnit.Name, BaseUnitFullName, False, False, False, False)
                    QBGetVal(UnitOfMeasureSetRet.BaseUnit.Abbreviation, BaseUnitAbbreviation, False, False, False, False)

                    ArTypeAsStr = UnitOfMeasureSetRet.UnitOfMeasureType.GetAsString()
                    UnitOfMeasureType = UnitOfMeasureSetRet.UnitOfMeasureType.GetValue()

                    CheckUOMBounds(False, 20, 10, -4, False, -30, "")
                    UOMTypeStrAR(UOMNdx) = ArTypeAsStr
                    UOMTypeCodeAR(UOMNdx) = UnitOfMeasureType
                    UOMListIDAR(UOMNdx) = UnitOfMeasureSetRet.ListID.GetValue
                    UOMBaseNameAR(UOMNdx) = BaseUnitFullName
                    UOMBaseAbvAR(UOMNdx) = BaseUnitAbbreviation
                    ListIDAR(0) = BaseUnitFullName
                    ArNameOrig(0) = BaseUnitAbbreviation
                    ' Column 0 of each per-set row is always the uppercased base unit. Related
                    ' units follow from column 1.
                    UOMNamePerSetAR(j, 0) = UCase(BaseUnitFullName)
                    UOMAbvPerSetAR(j, 0) = UCase(BaseUnitAbbreviation)

                    WhereAT = "UOMQS, DEFAULT"
                    DefaultUnitList = UnitOfMeasureSetRet.DefaultUnitList
                    ' V, V2 and V3 live at module level and are cleared so no earlier set's value
                    ' carries over.
                    V = Nothing
                    V2 = Nothing
                    V3 = Nothing
                    Dim aDefault As String = ""
                    Dim aUsedForAbv As String = ""
                    Dim aUsedFor As String = ""
                    Dim V3Abv As String = ""

                    If DefaultUnitList IsNot Nothing Then
                        DefaultUnitCtr = DefaultUnitList.Count
                        fnDebug("UOMQS, default count=" & DefaultUnitCtr, 5, False, True, True)
                        For DefaultUnitCtr = 0 To DefaultUnitList.Count - 1
                            WhereAT = "UOMQS, default ndx=" & DefaultUnitCtr & " UOMNdx=" & UOMNdx
                            V = Nothing
                            V2 = Nothing
                            V3 = Nothing
                            DefaultUnitRet = DefaultUnitList.GetAt(DefaultUnitCtr)

                            V3Abv = DefaultUnitRet.Unit.GetValue()
                            aUsedFor = DefaultUnitRet.UnitUsedFor.GetAsString()
                            V = DefaultUnitRet.UnitUsedFor.GetValue()
                            V1 = DefaultUnitRet.UnitUsedFor.GetAsString()
                            V2 = DefaultUnitRet.Type.GetAsString()
                            V3 = DefaultUnitRet.Type.GetValue()

                            ' Default-unit types and their used-for values are appended with a
                            ' trailing tab to whatever the current flat row already holds. For
                            ' example, two defaults produce "type1<tab>type2<tab>".
                            UOMDefaultStrAR(UOMNdx) = UOMDefaultStrAR(UOMNdx) & V2 & vbTab
                            UOMUsedForStrAR(UOMNdx) = UOMUsedForStrAR(UOMNdx) & V1 & vbTab
                            aMaxSuppNdx = aMaxSuppNdx
                        Next DefaultUnitCtr
                    End If

                    WhereAT = "UOMQS, Related"
                    If UnitOfMeasureSetRet.RelatedUnitList IsNot Nothing Then
                        UOMIsUsingItemSets = True
                        ListIDCtr = UnitOfMeasureSetRet.RelatedUnitList.Count
                        fnDebug("UOMQS, related count=" & ListIDCtr, 5, False, True, True)

                        ' Each related unit normally takes one flat row, so UOMNdx advances once
                        ' per unit rather than once per set.
                        For ListIDCtr = 0 To UnitOfMeasureSetRet.RelatedUnitList.Count - 1
                            WhereAT = "UOMQS, Related ndx=" & ListIDCtr & " UOMNdx=" & UOMNdx
                            CheckUOMBounds(False, 20, 10, -4, False, -30, "")
                            RelatedUnit = UnitOfMeasureSetRet.RelatedUnitList.GetAt(ListIDCtr)
                            QBGetVal(CType(RelatedUnit.Abbreviation, IQBStringType), RelatedUnitAbbreviation, False, False, False, False)
                            QBGetVal(CType(RelatedUnit.ConversionRatio, IQBPriceType), UOMConversionValue, False, False, False, False)
                            QBGetVal(CType(RelatedUnit.Name, IQBStringType), RelativeUnitFullName, False, False, False, False)
                            QBGetVal(RelatedUnit.Type, RelativeUnitAbbreviation, False, False, False, False)

                            ' These are filled before the bracket check below. A bracketed unit
                            ' therefore still appears in the per-set dictionaries, but nowhere
                            ' else.
                            ListIDAR(ListIDCtr + 1) = RelativeUnitFullName
                            ArNameOrig(ListIDCtr + 1) = RelatedUnitAbbreviation

                            ' A name with "[" followed later by "]" is skipped. For example, "Case
                            ' [6]" gets no flat row, no ratio and no per-set column, and UOMNdx
                            ' does not advance for it.
                            aMaxSuppNdx = InStr(RelativeUnitFullName, "[", CompareMethod.Binary)
                            If aMaxSuppNdx > 0 Then
                                Dim aMaxSuppNdx1 As Integer
                                aMaxSuppNdx1 = InStr(aMaxSuppNdx + 1, RelativeUnitFullName, "]", CompareMethod.Binary)
                                If aMaxSuppNdx1 > 0 Then
                                    Continue For
                                Else
                                    aMaxSuppNdx = aMaxSuppNdx
                                End If
                            End If
                            V = Nothing
                            V = RelatedUnit.Type.GetValue()
                            RelatedTypeAsStr = RelatedUnit.Type.GetAsString()

                            ' Rows after the first in a set have no set name yet, so default,
                            ' ListID, base and set name are copied from the row above. Type
                            ' strings and codes are not copied.
                            If UOMSetNameAR(UOMNdx) = "" Then
                                'copy over from last last before incr
                                UOMDefaultStrAR(UOMNdx) = UOMDefaultStrAR(UOMNdx - 1)
                                UOMListIDAR(UOMNdx) = UOMListIDAR(UOMNdx - 1)
                                UOMBaseAbvAR(UOMNdx) = UOMBaseAbvAR(UOMNdx - 1)
                                UOMBaseNameAR(UOMNdx) = UOMBaseNameAR(UOMNdx - 1)
                                UOMSetNameAR(UOMNdx) = UOMSetNameAR(UOMNdx - 1)
                            End If

                            UOMRelNameAR(UOMNdx) = RelativeUnitFullName
                            UOMRelAbvAR(UOMNdx) = RelatedUnitAbbreviation
                            ' The ratio is stored both as Val of the text in the table (set j,
                            ' flat row UOMNdx) and as a Decimal in the dictionary. For example,
                            ' set "Pack" with unit "Box" and ratio "12" gives key "PACK:BOX"
                            ' mapped to 12. Dictionary.Add raises on a repeated key, which sends
                            ' control to L2.
                            If UOMConversionRatioAR(j, UOMNdx) <> 0 Then
                                aMaxSuppNdx = aMaxSuppNdx
                            End If
                            UOMConversionRatioAR(j, UOMNdx) = Val(UOMConversionValue)
                            UOMConversionDict.Add(UOMSetFullName.ToUpper & ":" & RelativeUnitFullName.ToUpper, Convert.ToDecimal(UOMConversionValue))

                            ' Check and expand bounds
                            If UOMPerSetNdxAR(j) + 1 > UBound(UOMNamePerSetAR, 2) Then
                                ReDim Preserve UOMNamePerSetAR(0 To UOMSetNamesMaxCnt - 1, 0 To (UOMPerSetNdxAR(j) + 20))
                                ReDim Preserve UOMAbvPerSetAR(0 To UOMSetNamesMaxCnt - 1, 0 To (UOMPerSetNdxAR(j) + 20))
                            End If
                            UOMNamePerSetAR(j, UOMPerSetNdxAR(j) + 1) = UCase(RelativeUnitFullName)
                            UOMAbvPerSetAR(j, UOMPerSetNdxAR(j) + 1) = UCase(RelatedUnitAbbreviation)
                            UOMPerSetNdxAR(j) += 1
                            UOMNdx += 1
                        Next ListIDCtr
                    Else
                        UOMIsUsingItemSets = False
                    End If

                    WhereAT = "UOMQS, Sets"
                    ' When the set has no related units, the current row keeps its base-unit data.
                    ' Any blank fields are filled from the row above, and UOMNdx advances once for
                    ' the whole set.
                    If UOMIsUsingItemSets = False Then
                        'copy over from last last before incr
                        If UOMNdx > 0 Then
                            If UOMDefaultStrAR(UOMNdx) = "" Then
                                UOMDefaultStrAR(UOMNdx) = UOMDefaultStrAR(UOMNdx - 1)
                            End If
                            If UOMListIDAR(UOMNdx) = "" Then
                                UOMListIDAR(UOMNdx) = UOMListIDAR(UOMNdx - 1)
                            End If
                            If UOMBaseAbvAR(UOMNdx) = "" Then
                                UOMBaseAbvAR(UOMNdx) = UOMBaseAbvAR(UOMNdx - 1)
                            End If
                            If UOMBaseNameAR(UOMNdx) = "" Then
                                UOMBaseNameAR(UOMNdx) = UOMBaseNameAR(UOMNdx - 1)
                            End If
                            If UOMSetNameAR(UOMNdx) = "" Then
                                UOMSetNameAR(UOMNdx) = UOMSetNameAR(UOMNdx - 1)
                            End If
                        End If
                        UOMNdx += 1
                    End If

                    ' Keyed on the uppercased set name. Add raises on a set name already present
                    ' with any casing, and that error is handled at L2.
                    UOMNameDict.Add(UOMSetFullName.ToUpper, ListIDAR)
                    UOMAbvDict.Add(UOMSetFullName.ToUpper, ArNameOrig)
                Next j  'UnitOfMeasureSetRetList.Count - 1
            End If
        Next x  'rsList.Count - 1
        WhereAT = "UOMQS, Almost Done"
        ' The final bounds pass gets the total number of rows written and True in the fifth
        ' argument. It only runs when every response and set finished without jumping to L1.
        CheckUOMBounds(False, 20, 10, UOMNdx, True, -30, "")
        WhereAT = "UOMQS, Exit"
L1:
        fnDebug("Unit Of Measure Query Sub Exit " & UnitOfMeasureQuerySub & " " & pOutReason, 5, False, True, True)
        ' Requests are cleared on every exit, including after errors, so the shared request set is
        ' empty for the next query.
        RequestMsgSetQ.ClearRequests()
        Exit Function
L2:
        Ern = Err.Number
        Erd = Err.Description
        ' MyTesting breaks into the debugger and retries the failing line with Resume. Otherwise
        ' errors 1030, qbErrNotInVer and 438 are only logged. Any other error prompts the user,
        ' and in both cases the function leaves through L1.
        pOutReason = "Unit Of Measure Query Sub Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            If Ern <> 1030 AndAlso Ern <> qbErrNotInVer Then
                aMaxSuppNdx = aMaxSuppNdx
            End If
            Debugger.Break()
            Resume
        End If
        If (Ern = 1030 OrElse Ern = qbErrNotInVer) Or Ern = 438 Then
            fnDebug(pOutReason, 5, False, True, True)
            Resume L1
        End If
        DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        If retB = vbCancel Then
            aIIFImporterM.FormMain.lblMsg.Text = "Canceled (UOMQ004693) " & Msg
            pOutReason = aIIFImporterM.FormMain.lblMsg.Text
        End If
        Resume L1
    End Function

    ''' <summary>
    ''' Resolves a base name, base abbreviation or related abbreviation to a unit name. pOutNdx is
    ''' set to the flat row index, or stays -19 if nothing matches. In that case the trimmed input
    ''' is returned unchanged.
    ''' </summary>
    Public Function GetUOMNameFromAbv(ByVal pName As String, Optional ByRef pOutNdx As Integer = -3, Optional ByRef pOutReason As String = "") As String
        pName = Trim(pName)
        GetUOMNameFromAbv = pName
        pOutNdx = -19
        On Error GoTo L2
        Dim ArNdx1 As Integer
        Dim ArNdx2 As Integer
        Dim UCn As String
        Dim ck As Integer
        Dim aMaxSuppNdx As Integer
        If pName = "" Then
            pOutReason = "name is blank"
            GoTo Get1
        End If
        ' Exact and then case-insensitive matches on base names come first. A hit returns the
        ' trimmed input as given, not the stored spelling.
        ArNdx1 = Array.IndexOf(UOMBaseNameAR, pName)
        If ArNdx1 > -1 Then
            pOutNdx = ArNdx1 : GoTo Get1
        End If
        UCn = UCase(pName)
        For ck = 0 To UOMBaseNameAR.Length - 1
            If UCn = UCase(UOMBaseNameAR(ck)) Then
                pOutNdx = ck : GoTo Get1
            End If
        Next ck

        'it is not the name, can it be the abv?
        ArNdx2 = Array.IndexOf(UOMBaseAbvAR, pName)
        If ArNdx2 < 0 Then
            ArNdx2 = Array.IndexOf(UOMBaseAbvAR, UCn)
        End If
        If ArNdx2 > -1 Then
            pOutNdx = ArNdx2
            GetUOMNameFromAbv = UOMBaseNameAR(ArNdx2)
            GoTo Get1
        End If

        For ck = 0 To UOMBaseAbvAR.Length - 1
            If UCn = UCase(UOMBaseAbvAR(ck)) Then
                pOutNdx = ck
                GetUOMNameFromAbv = UOMBaseNameAR(ck)
                GoTo Get1
            End If
        Next ck
        ' Related abbreviations are only tried exactly and in uppercase, and a hit returns the
        ' related unit's full name. A mixed-case stored abbreviation cannot match a different-case
        ' input here.
        If pOutNdx < 0 Then
            aMaxSuppNdx = Array.IndexOf(UOMRelAbvAR, pName)
            If aMaxSuppNdx < 0 Then
                aMaxSuppNdx = Array.IndexOf(UOMRelAbvAR, pName.ToUpper)
            End If
            If aMaxSuppNdx > -1 Then
                pOutNdx = aMaxSuppNdx
                GetUOMNameFromAbv = UOMRelNameAR(aMaxSuppNdx)
            Else
                aMaxSuppNdx = aMaxSuppNdx
            End If
        End If

Get1:
        fnDebug("Get UOM Name From Abv exit " & GetUOMNameFromAbv & " " & pOutReason & " ndx=" & pOutNdx, 5, False, True, True)
        Exit Function
L2:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get UOM Name From Abv Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            ' In testing, the failing line is retried. Otherwise the error is reported and the
            ' function returns whatever had been set before the fault.
            Debugger.Break() : Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Resume Get1
    End Function

    ''' <summary>
    ''' Returns the first flat row whose unit matches, or -99 when pRelAbv is blank or nothing
    ''' matches.
    ''' </summary>
    Public Function UOMFind(ByRef pRelAbv As String, ByRef pSetName As String) As Integer
        Dim y As Boolean
        Dim RelAbvU As String
        Dim SetNameU As String
        Dim j As Integer
        UOMFind = -99
        ' Both inputs are uppercased and used as Like patterns, so characters such as * ? # and [
        ' ] in them act as wildcards. A blank set name becomes "*", which matches every set.
        RelAbvU = UCase(pRelAbv)
        If RelAbvU = "" Then Exit Function

        SetNameU = UCase(pSetName)
        If SetNameU = "" Then
            SetNameU = "*"
        End If
        y = True

        ' With item sets, a row must match the set pattern and either the related name or the
        ' related abbreviation. For example, ("doz", "Count") finds the first row of set COUNT
        ' whose related name or abbreviation is DOZ.
        If UOMIsUsingItemSets Then
            For j = 0 To UOMNdx - 1
                If UCase(UOMSetNameAR(j)) Like SetNameU Then
                    If UCase(UOMRelNameAR(j)) Like RelAbvU OrElse UCase(UOMRelAbvAR(j)) Like RelAbvU Then
                        UOMFind = j : Exit For
                    End If
                End If
            Next j
        Else
            ' y is always True, so the set pattern never filters here. The first row whose base
            ' name or base abbreviation matches wins.
            For j = 0 To UOMNdx - 1
                If y Or UCase(UOMSetNameAR(j)) Like SetNameU Then
                    If UCase(UOMBaseNameAR(j)) Like RelAbvU OrElse UCase(UOMBaseAbvAR(j)) Like RelAbvU Then
                        UOMFind = j : Exit For
                    End If
                End If
            Next j
        End If

    End Function


End Module
