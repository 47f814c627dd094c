Imports Interop.QBFC13

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns an empty string and clears pOutReason, so this handler never yields the
    ''' "SkipAndExit" or "RetryIt" results that EndTrnsAddSubCustNotDefined produces.
    ''' </summary>
    Private Function EndTrnsAddSubJEName( _
                               ByVal pStatusMessage As String _
                               , ByVal pName As String _
                               , ByRef pAccnt As String _
                               , Optional ByRef pOutReason As String = "" _
                                ) As String
        EndTrnsAddSubJEName = ""

        Dim ShortMsg As String = ""
        pOutReason = ""

        Return ShortMsg
    End Function

    ''' <summary>
    ''' Handles a transaction rejected for an undefined customer. It pulls the customer name out of
    ''' Msg and either adds the customer automatically or asks the user what to do. It returns
    ''' "RetryIt" after a successful add or a Yes on the manual prompt, and "SkipAndExit" for No or
    ''' any other answer there. Cancel, or Yes after a failed automatic add, returns an empty
    ''' string. lType and TheObjectName are handed back ByRef.
    ''' </summary>
    Private Function EndTrnsAddSubCustNotDefined( _
                                  ByRef lType As String _
                                  , ByRef TheObjectName As String _
                                  , Optional ByRef pOutReason As String = "" _
                                  ) As String
        EndTrnsAddSubCustNotDefined = ""

        Dim ShortMsg As String = ""
        Dim iSt As Integer
        Dim iFm As Integer

        lType = "Customer"
        ' Name extraction keeps the text between the first two double quotes found from position 2
        ' on. For example, name "Acme Co" is... becomes Acme Co" is... after the first cut and
        ' Acme Co after the second.
        TheObjectName = Trim(Mid(Msg, iFm + 17))
        iSt = InStr(2, TheObjectName, """")
        If iSt > 0 Then TheObjectName = Trim(Mid(TheObjectName, iSt + 1))
        iSt = InStr(2, TheObjectName, """")
        If iSt > 0 Then TheObjectName = Microsoft.VisualBasic.Left(TheObjectName, iSt - 1)
        ' Strips any quote left over when only one quote, or none, was found.
        TheObjectName = Replace(TheObjectName, """", "")
        ' A placeholder stands in for a blank name so the prompt and log line still show
        ' something.
        If Len(Trim(TheObjectName)) = 0 OrElse TheObjectName = """""" Then
            TheObjectName = "-name is blank-"
        End If
        ' With the option selected, the customer is added first and the user is only prompted if
        ' that add fails.
        If Me.OptAddCustomersIfError.Checked Then
            If Not CustomerAddSubIIFTrns(tNdxAR, TheObjectName, "", "") Then
                ' retB holds the answer to the most recent prompt. If that answer was already
                ' Cancel, the handler leaves with an empty result instead of asking again.
                If retB = MsgBoxResult.Cancel Then
                    GoTo xit   '-----> 
                End If
                Msg = "Add Customer (" & TheObjectName & ") Function did not work" _
                            & " - YES after it is fixed in " & AccntAP _
                            & " or NO to contintue, CANCEL to abort Rec#=" & InCnt

                ' The short message is a tab-separated log row: ERROR, the record number, an empty
                ' column, then the text.
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg _
                                 , "YES to Fix, NO to Skip, Cancel to STOP Import" _
                                 , MsgBoxStyle.YesNoCancel _
                                 , -4, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    Me.SetCtls(True)
                    Me.lblMsg.Text = "Operation aborted (32123)"
                    GoTo xit  '-----> 
                End If
                ' Yes here leaves with an empty result rather than "RetryIt", unlike Yes on the
                ' manual prompt below.
                If retB = MsgBoxResult.Yes Then
                    GoTo xit
                Else
                    GoTo SkipIt '-----> 
                End If
            Else
                ' TheCountsAR(0) counts customers added during the import; the transaction is then
                ' retried.
                WriteErr("Customer " & TheObjectName & " added", False, False)
                TheCountsAR(0) += 1
                GoTo RetryIt    '-----> 
            End If
        End If

        ' Manual path, also reached whenever automatic adding is not selected.
        Msg = "Customer (" & TheObjectName & ") in  transaction (" & qbCommon.InvNo _
            & ")  not defined in QuickBooks. Enter YES after you Fix it." & vbCrLf _
            & qbCommon.Response.StatusMessage

        ' Copies the name so the user can paste it when creating the customer, unless clipboard
        ' use is turned off.
        If bClipBoardDisabled = False Then
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(TheObjectName)
        End If

        ' Same log row layout as above, with the customer name appended as an extra column.
        Dim ShortMsgF As String = "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg & vbTab & TheObjectName

        DoErrorsNoReturn(Msg, ShortMsgF, "YES to Fix, NO to Skip, Cancel to STOP Import" _
                                     , MsgBoxStyle.YesNoCancel _
                            , MsgBoxResult.No, False, False, True, True)
        ' An answer other than Cancel, Yes or No falls through the If to SkipIt, giving
        ' "SkipAndExit".
        If retB = MsgBoxResult.Cancel Then
            Me.SetCtls(True)
            Me.lblMsg.Text = "Operation Stopped (221)"
            GoTo xit '-----> 
        ElseIf retB = MsgBoxResult.Yes Then
            GoTo RetryIt    '-----> 
        ElseIf retB = MsgBoxResult.No Then
            GoTo SkipIt '-----> 
        End If

SkipIt: ShortMsg = "SkipAndExit"
        GoTo xit    '-----> 

RetryIt: ShortMsg = "RetryIt"

xit:    EndTrnsAddSubCustNotDefined = ShortMsg
    End Function

    ''' <summary>
    ''' Writes custom field (data extension) values onto every line of a stored transaction.
    ''' pCFdataAR is indexed (field, line), and each entry is "name&lt;tab&gt;value&lt;tab&gt;".
    ''' Every field with a name is queued through DataExtModTxnSub against pTxnID and the line's
    ''' TxnLineID. Whatever is still queued in RequestMsgSetC is sent at the end. Returns True only
    ''' if the loop finishes and the final send succeeds.
    ''' </summary>
    Private Function UpdateTrnsLinesCFs(ByRef pType As ENTxnDataExtType _
    , ByRef pOrLineColl As Collection _
    , ByRef pCFdataAR(,) As String _
    , ByRef pTxnID As String _
    ) As Boolean

        Const Subname As String = "UpdateTrnsLinesCFs"
' Re-entry point used by the testing branch of LocalError.
LRetry:
        On Error GoTo LocalError
        Dim objectCnt As Short
        Dim ii As Short
        Dim llOK As Boolean
        Dim llcnt As Short
        Dim ls As String
        Dim TheDataExtAR() As String
        Dim TheDataExt As String
        Dim TheDataExtFldName As String
        Dim TheDataExtFldValue As String
        Dim isLastLn As Boolean
        Dim mitm As Short
        Dim nuHdrsN As Integer
        Dim nuHdrsSH As String
        Dim iB As Short
        Dim TheObjectI As Object
        Dim objectAddID As Object
        Dim alsRef As ENTxnDataExtType
        Dim TheObject As Object
        Dim fromScreen As Boolean
        Dim thisTrnsOK As Boolean
        Dim isFirstLn As Boolean
        Dim usIdx As Short
        Dim tLnID As String

        Call CommonM.fnDebug("Update Trns CFs Entered " & pType, 5, False, True, True)
        UpdateTrnsLinesCFs = False
        llOK = False
        WhereAT = "UTFCfs init "
        Dim TheType As ENTxnDataExtType
        alsRef = pType
        ' Checks on the collection run with errors suppressed, and any error number is copied into
        ' Ern/Erd. A missing or empty collection returns False.
        On Error Resume Next
        Err.Clear()

        If pOrLineColl Is Nothing Then GoTo xit '-----> 
        Ern = Err.Number : Erd = Err.Description
        If Ern <> 0 Then GoTo xit '-----> 

        If pOrLineColl.Count < 1 Then GoTo xit '-----> 
        Ern = Err.Number : Erd = Err.Description
        If Ern <> 0 Then GoTo xit '-----> 

        ' With no type given, the type is derived from the first line object's type string. Mid(s,
        ' 3, Len(s) - 9) drops two leading and seven trailing characters, so a 16-character
        ' "xxInvoiceLineRet" gives "Invoice".
        If pType = Nothing Then
            V = Nothing : V = pOrLineColl(1)
            Dim ObjType As String = V.Type.GetAsString()
            Dim lType As String = UCase(Mid(ObjType, 3, Len(ObjType) - 9))
            WhereAT = "UTFCfs, " & lType
            Select Case UCase(lType)
                Case UCase("Invoice")
                    alsRef = ENTxnDataExtType.tdetInvoice
                Case UCase("SalesReceipt")
                    alsRef = ENTxnDataExtType.tdetSalesReceipt
                Case UCase("SalesOrder")
                    alsRef = ENTxnDataExtType.tdetSalesOrder
                Case UCase("Estimate")
                    alsRef = ENTxnDataExtType.tdetEstimate
                Case UCase("PurchaseOrder")
                    alsRef = ENTxnDataExtType.tdetPurchaseOrder
                ' An unrecognised type ends the function with False before anything is queued.
                Case Else
                    Debug.Print("z416  invalid type " & lType)
                    Call CommonM.fnDebug("Update Trns Line CFs invalid type " & lType & " " & ObjType, 5, False, True, True)
                    GoTo xit '--------------------------->
            End Select
            ' pType is ByRef, so the resolved type is handed back to the caller.
            pType = alsRef
        End If

        '----- start with what is left over from last time
        qbCommon.RequestMsgSetC.ClearRequests()
        ' roeStop makes the batch stop at the first failing request instead of processing the
        ' rest.
        qbCommon.RequestMsgSetC.Attributes.OnError = ENRqOnError.roeStop

        If pOrLineColl.Count = 0 Then GoTo doTheRes '-----> 

        WhereAT = "UTFCfs Set Obj "
        If pOrLineColl.Count < 1 Then GoTo xit '-----> 
        ' The first line object must exist, or the function returns False.
        objectAddID = pOrLineColl(1)
        If objectAddID Is Nothing Then GoTo xit '-----> 

        On Error Resume Next
        Err.Clear()

        If IsArray(pCFdataAR) = False Then
            Debug.Print("w482  no array " & Err.Description)
            Ern = Err.Number : Erd = Err.Description
            If Ern <> 0 Then GoTo xit '-----> 
            GoTo xit '-----> 
        End If
        If Ern <> 0 Then GoTo xit '-----> 

        ' A field table whose first dimension has UBound below 1, such as a single field row,
        ' returns False without writing anything.
        If UBound(pCFdataAR, 1) < 1 Then GoTo xit '-----> 
        Ern = Err.Number : Erd = Err.Description
        If Ern <> 0 Then GoTo xit '-----> 

        ' From here on, run-time errors go to LocalError instead of being suppressed.
        On Error GoTo LocalError
        ' il is the line column into pCFdataAR and advances once per line object.
        Dim il As Short = 0
        For Each TheObjectI In pOrLineColl
            ' A blank entry ends the fields for the current line.
            For ii = 0 To UBound(pCFdataAR, 1)
                WhereAT = "UTFCfs loop " & ii
                ls = Trim(pCFdataAR(ii, il))
                If Len(ls) = 0 Then Exit For '-----> 
                ' A trailing tab is expected, so "Color<tab>Red<tab>" splits into three parts with
                ' UBound 2.
                sAR = Split(ls, vbTab)
                iB = UBound(sAR)
                If iB <> 2 Then
                    CloseWmsg("Update Trns CF split wrong")
                End If

                TheDataExtFldValue = sAR(1)
                TheDataExtFldName = sAR(0)
                WhereAT = "UTFCfs The Cf=" & TheDataExtFldName

                If Len(TheDataExtFldName) > 0 Then
                    ' The generic line object is converted to the line type for alsRef. Its line
                    ' ID is stored in the shared TxnLineID.
                    TheObject = GetLineObjType(TheObjectI, alsRef)
                    TxnLineID = TheObject.TxnLineID.GetValue

                    ' With combining on, the first line (il = 0) is flagged first and the last
                    ' line (il = Count - 1) is flagged last; for three lines, that is il 0 and il
                    ' 2. Without combining, every call is both first and last. All fields of a
                    ' line share the same flags.
                    isLastLn = False
                    isFirstLn = True
                    If chkCombineDataExts.Checked Then
                        If il <> 0 Then isFirstLn = False
                        If il = pOrLineColl.Count - 1 Then isLastLn = True
                    Else
                        isLastLn = True
                        isFirstLn = True
                    End If
                    lblMsg.Text = "Doing CF for rec#=" & InCnt & ", line=" & il + 1 & " out of " & pOrLineColl.Count
                    If (chkCombineDataExts.Checked AndAlso isLastLn) _
                        Or (chkCombineDataExts.Checked AndAlso Not isLastLn AndAlso Len(TheDataExtFldValue) > 0) _
                        Or (chkCombineDataExts.Checked = False AndAlso Len(TheDataExtFldValue) > 0) Then
                        usIdx = usIdx ' suppress visual studio warning
                    End If

                    ' Called even when the value is empty. A False result ends the function with
                    ' False.
                    If DataExtModTxnSub(TheDataExtFldName _
                                     , TheDataExtFldValue _
                                     , pTxnID _
                                     , TxnLineID _
                                     , alsRef _
                                     , "0" _
                                     , isLastLn _
                                     , isFirstLn _
                                     , True _
                                    ) = False Then GoTo xit ' goes to xit '-----> 
                    If MyTesting Then
                    End If
                End If
                WhereAT = "UTFCfs next " & ii
            Next ii '-----> next i Next CF
            il += 1
        Next TheObjectI

        WhereAT = "UTFCfs Obj loop done " & ii
' Any requests the loop left queued are sent here. The XML length must exceed MinReqSize for a
' send to happen, so an empty batch is not sent.
doTheRes:
        llOK = True
        If Len(qbCommon.RequestMsgSetC.ToXMLString) > qbCommon.MinReqSize Then
            If qbCommon.qbDoRequest("Last Data Ext" _
                         , False _
                         , qbCommon.RequestMsgSetC _
                         , qbCommon.ResponseMsgSetC _
                         , True, True, Nothing, False, False, False _
                         , "", "", "", True, "", "" _
                       ) = False Then llOK = False

        End If


xit:    WhereAT = "UTFCfs Exit Function "
        UpdateTrnsLinesCFs = llOK
        Exit Function '=======================
' In testing mode, execution stops and restarts from LRetry. Otherwise a YesNo prompt is shown and
' the function returns False.
LocalError:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Update Trns CF err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume LRetry : Resume
        DoErrorsNoReturn(Msg, "INFO" & vbTab & InCnt & vbTab & qbCommon.CustNm & vbTab & Msg _
                         , "YES to continue, NO to terminate" _
                         , MsgBoxStyle.YesNo _
                         , MsgBoxResult.No, False, False, True, True)
    End Function

    ''' <summary>
    ''' Writes header-level custom fields onto a transaction. It first appends each mapped IIF
    ''' column of the current record to aIIFImporterM.CFTxnDataAR as
    ''' "name&lt;tab&gt;value&lt;tab&gt;". Unless only credits are being applied, it then queues a
    ''' DataExtModTxnSub call with an empty line ID for each named entry in pCFdataAR. Any remaining
    ''' queued requests are sent at the end, and True is returned when that send succeeds or nothing
    ''' needs sending.
    ''' </summary>
    Private Function UpdateTrnsCFs(ByRef pType As Object, ByVal pObj As Object _
                                        , ByRef pCFdataAR As Object, ByRef pTxnID As Object) As Boolean
        On Error GoTo LocalError

        Dim i As Short
        Dim llOK As Object
        Dim ndx As Short
        Dim ObjectLstTxnLineID As String
        Dim ObjectBefAdd As String
        Dim ObjectObjType As String
        Dim TheObjectName As String
        Dim objectAddID As Object
        Dim alsRef As Object
        Dim TheDefType As String
        Dim wasErrExists As Object
        Dim iSt As Short
        Dim iEn As Short
        Dim ls As String
        Dim TheDataExtAR() As String
        Dim TheDataExt As String
        Dim TheDataExtFldName As String
        Dim TheDataExtFldValue As String
        Dim isLastLn As Boolean
        Dim listCnt As Short
        Dim mitm As Short
        Dim nuHdrsN As Short
        Dim nuHdrsSH As String
        Dim iB As Short
        Dim FromScreen As Boolean
        Dim thisTrnsOK As Boolean
        Dim isFirstLn As Boolean
        Dim usIdx As Short

        Dim chgType As Object
        Dim tLnID As Object

        Dim Msg2 As String

        Dim TheType As String
        alsRef = pType
        Call CommonM.fnDebug("Update Trns CFs Entered " & pType, 5, False, True, True)
        UpdateTrnsCFs = False
        llOK = False
        ' The type is derived from pObj's type string with its last three characters removed. A
        ' name that matches none of the cases leaves alsRef equal to the blank pType.
        If pType = "" Then
            TheType = pObj.Type.GetAsString()
            ObjectObjType = UCase(Microsoft.VisualBasic.Left(TheType, Len(TheType) - 3))
            Select Case UCase(ObjectObjType)
                Case UCase("Invoice")
                    alsRef = ENTxnDataExtType.tdetInvoice
                Case UCase("SalesReceipt")
                    alsRef = ENTxnDataExtType.tdetSalesReceipt
                Case UCase("SalesOrder")
                    alsRef = ENTxnDataExtType.tdetSalesOrder
                Case UCase("Estimate")
                    alsRef = ENTxnDataExtType.tdetEstimate
                Case UCase("PurchaseOrder")
                    alsRef = ENTxnDataExtType.tdetPurchaseOrder
            End Select
            pType = alsRef
        End If

        '----- start with what is left over from last time
        qbCommon.RequestMsgSetC.ClearRequests()
        qbCommon.RequestMsgSetC.Attributes.OnError = ENRqOnError.roeStop

        ndx = 0
        ' Each mapping pairs a column pointer into CommonM.Flds with a custom field name. Mappings
        ' with a blank name or a blank value are skipped.
        For i = 0 To qbCommon.IIFcfTrnsExpDefNdx - 1

            TheObjectName = Trim(CommonM.Flds(qbCommon.IIFCfTrnsExpDefHdrPtrAR(i)))
            TheDefType = Trim(qbCommon.IIFCfTrnsExpDefNamesAR(i))
            If TheDefType = "" Then Continue For
            If TheObjectName = "" Then Continue For
            aIIFImporterM.CFTxnDataAR(aIIFImporterM.cfTxnNdx) = TheDefType & vbTab & TheObjectName & vbTab
            aIIFImporterM.cfTxnNdx += 1
            ' The index is checked after it is advanced, so for an upper bound of 49 the last
            ' write goes to slot 49 and the loop stops with cfTxnNdx at 50.
            If aIIFImporterM.cfTxnNdx > UBound(aIIFImporterM.CFTxnDataAR) Then
                Call CommonM.fnDebug("Update Trans CF over max of CFTxnDataAR " & aIIFImporterM.cfTxnNdx, 5, False, True, True)
                Exit For
            End If
        Next

        ' When only credits are being applied, no field from pCFdataAR is written, and control
        ' goes straight to the final send.
        If aIIFImporterM.ItIsApplyingCreditsOnly Then GoTo Addtomain '-----> 

        ' A blank entry ends the list.
        For i = 0 To UBound(pCFdataAR)
            ls = Trim(pCFdataAR(i))
            If Len(ls) = 0 Then Exit For  '-----> 
            sAR = Split(ls, vbTab)
            iB = UBound(sAR)
            If iB <> 2 Then
                CloseWmsg("Update Trns CF split wrong")
            End If


            TheDataExtFldValue = sAR(1)
            TheDataExtFldName = sAR(0)
            If Len(TheDataExtFldName) <= 0 Then
                Continue For '-----> 
            End If

            isLastLn = False
            isFirstLn = True
            ' With combining on, only the entry at UBound(pCFdataAR) - 1 is flagged last; for a 0
            ' to 9 array, that is index 8.
            If chkCombineDataExts.Checked Then
                If ndx <> 0 Then isFirstLn = False
                If i = UBound(pCFdataAR) - 1 Then isLastLn = True
            Else
                isLastLn = True
                isFirstLn = True
            End If
            lblMsg.Text = "Doing CF for rec#=" & InCnt & ", CF#" & i
            If (chkCombineDataExts.Checked AndAlso isLastLn) _
                Or (chkCombineDataExts.Checked AndAlso Not isLastLn AndAlso Len(TheDataExtFldValue) > 0) _
                Or (chkCombineDataExts.Checked = False AndAlso Len(TheDataExtFldValue) > 0) Then
                usIdx = usIdx ' suppress visual studio warning
            End If

            ' An empty line ID targets the transaction header rather than a line.
            If DataExtModTxnSub(TheDataExtFldName _
                             , TheDataExtFldValue _
                             , pTxnID _
                             , "" _
                             , alsRef _
                             , "0" _
                             , isLastLn _
                             , isFirstLn _
                             , True _
                            ) = False Then GoTo xit '-----> 
            ndx += 1
        Next i

Addtomain:
        '-------
        llOK = True
        ' Sends any requests still queued in RequestMsgSetC, and only if the batch exceeds
        ' MinReqSize.
        If Len(qbCommon.RequestMsgSetC.ToXMLString) > qbCommon.MinReqSize Then
            If qbCommon.qbDoRequest("Last Data Ext" _
                         , False _
                         , qbCommon.RequestMsgSetC _
                         , qbCommon.ResponseMsgSetC _
                         , True, True, Nothing, False, False, False _
                         , "", "", "", True, "", "" _
                       ) = False Then llOK = False
        End If

xit: 'skip
        UpdateTrnsCFs = llOK
        Exit Function '=======================
' In testing mode, execution stops and retries the failing statement. Otherwise a CRITICAL YesNo
' prompt is shown and the function returns False.
LocalError:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Update Trns CF err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate" _
                            , MsgBoxStyle.YesNo _
                            , MsgBoxResult.No, False, False, True, 1, True)
    End Function

End Class
