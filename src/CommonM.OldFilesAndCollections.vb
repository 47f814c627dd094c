Imports Interop.QBFC13
Imports Scripting

Partial Module CommonM

    ''' <summary>
    ''' Copies one field of a split record into pTo, trimmed and optionally upper-cased. pNdxAR maps
    ''' the logical field pNdx to a column in pFlds, and pOffset shifts that column. The result is
    ''' False, with pTo empty, when pNdx or its mapped column is negative or the column lies past
    ''' the end. Example: pNdxAR(3)=5, pOffset=1 and UBound(pFlds)=7 give pTo = Trim(pFlds(6)).
    ''' </summary>
    Public Function GetIfThereIT(ByRef pTo As String, ByVal pNdxAR() As Short, ByVal pNdx As Short, ByVal pFlds() As String _
        , Optional ByVal pUCase As Boolean = False, Optional ByVal pOffset As Short = 0 _
        , Optional ByRef pOutIsDefined As Boolean = False) As Boolean
        On Error Resume Next
        ' pTo is cleared first so every False return leaves it empty.
        pTo = ""
        On Error GoTo Label0
        pOutIsDefined = False

        If pNdx < 0 Then Exit Function
        If pNdxAR(pNdx) < 0 Then Return False

        ' From here on the field counts as mapped, so pOutIsDefined stays True even when the
        ' record turns out too short.
        pOutIsDefined = True

        'check  that an array was passed

        If Not IsArray(pFlds) Then Return False

        If pNdxAR(pNdx) > UBound(pFlds) Then Return False

        On Error Resume Next
        If UBound(pFlds) = 1 Then
            Dim yyy As Integer = yyy
        End If
        ' Any error raised while reading the array bound above is held in Ern and turns into a
        ' plain False result instead of reaching Label0.
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo Label0
        If Ern Then Return False
        ' The offset is checked separately because the mapped column alone can pass the test at
        ' 55. Example: UBound 5, mapped column 5, offset 1 gives 6 > 5, so the result is False.
        If pNdxAR(pNdx) + pOffset > UBound(pFlds) Then Return False

        If pUCase Then
            pTo = UCase(Trim(pFlds(pOffset + pNdxAR(pNdx))))
        Else
            pTo = Trim(pFlds(pOffset + pNdxAR(pNdx)))
        End If
        Return True

' Unexpected errors log an ERROR line with the working count and approximate record number, then
' ask YES/NO. The function then returns False.
Label0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get If There err=" & Ern & " " & Erd & ", apx rec#=" & InCnt - 1
        If MyTesting Then
            Stop
            Exit Function : Resume
        End If

        DoErrorsNoReturn(Msg, "ERROR" & t & InCntWorkingOn & Ts2 & InCnt - 1 & Ts3 & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function

    ''' <summary>
    ''' Deletes files matching a name pattern whose creation date is more than pDays days before
    ''' today. The folder and pattern come from pPath and pFn, or from pFFn, which overrides both
    ''' and is split at its last backslash. frmMain's filFind control lists the matches. A pDays of
    ''' 0 or above 998 disables purging and returns True; a malformed name or an error returns
    ''' False.
    ''' </summary>
    Public Function DeleteOldFiles(Optional ByRef pPath As String = "", Optional ByRef pFn As String = "" _
               , Optional ByRef pDays As Short = 7, Optional ByRef pSep As String = "_", Optional ByRef pFFn As String = "" _
               , Optional ByRef pUseCreateDate As Boolean = False _
               ) As Boolean
        With frmMain
            Dim i As Scripting.File
            Dim iCnt As Integer
            Dim FileN As String, FileExtension As String
            Dim Days As Integer
            Dim DateX As String, DateDate As Date
            On Error GoTo Label6

            fnDebug("Delete Old Files Entered " & pDays & ", " & pPath & ", " & pFn, 5, False, True, True)

            If pDays > 998 Then Return True
            If pDays = 0 Then Return True

            Dim PathAdd As String, FnAdd As String
            If Len(pPath) > 0 Then PathAdd = pPath
            If Len(pFn) > 0 Then FnAdd = pFn
            ' A trailing backslash is ensured so that PathAdd & FnAdd forms a full name.
            If Right(PathAdd, 1) <> "\" Then PathAdd &= "\"
            Dim FFnAdd As String = PathAdd & FnAdd
            If Len(pFFn) > 0 Then FFnAdd = pFFn

            ' Example: "C:\Logs\run_*.txt" gives the pattern "run_*.txt" and the extension "txt".
            ' Blanking the last part and joining gives "C:\Logs\". A name with no backslash has
            ' FnAdx 0 and returns False.
            If Len(FFnAdd) > 0 Then
                Dim vAR() As String = Split(FFnAdd, "\")

                Dim FsAR() As String, FnAdx As Integer, FsPx As Integer
                FnAdx = UBound(vAR)
                If FnAdx < 1 Then Return False

                FsAR = Split(vAR(FnAdx), ".")
                FsPx = UBound(FsAR)
                If FsPx < 0 Then Return False
                FnAdd = vAR(FnAdx)
                FileExtension = FsAR(FsPx)
                vAR(FnAdx) = ""
                PathAdd = Join(vAR, "\")
                ' When the folder part already ended in a backslash, the join leaves two, so one
                ' is dropped.
                If Right(PathAdd, 2) = "\\" Then PathAdd = Left(PathAdd, Len(PathAdd) - 1)
            End If

            WhereAT = "DOF, FilFind " & PathAdd & " " & FnAdd
            ' Setting Path and Pattern and then calling Refresh reloads Items with the matching
            ' names that the loop walks.
            .filFind.Path = PathAdd : .filFind.Pattern = FnAdd : .filFind.Refresh()
            Dim FilePath As String

            For iCnt = 0 To .filFind.Items.Count - 1

                FileN = .filFind.Items(iCnt)
                i = SysFileObj.GetFile(PathAdd & FileN)

                DateX = i.DateCreated

                DateDate = Today

                ' OLE dates count days, and assigning the Double difference to an Integer rounds
                ' it. Example: a file created at 18:00 eight days ago gives 7.25, which rounds to
                ' 7. That is not greater than 7, so the file is kept.
                Days = DateDate.ToOADate() - CDate(DateX).ToOADate()

                If Days > Val(pDays) Then

                    FilePath = .filFind.Path & "\" & FileN
                    fnDebug("Delete Old file " & FilePath, 5, False, True, True)
                    If My.Computer.FileSystem.FileExists(FilePath) Then
                        ' A file that cannot be deleted is skipped silently, and the handler is
                        ' restored right after.
                        On Error Resume Next
                        Kill(FilePath)
                    End If
                    On Error GoTo Label6
                End If
            Next iCnt

            fnDebug("Delete Old Files Exit " & pDays, 5, False, True, True)

            Return True

Label6:
            WhereAT = WhereAT & " ErrX"
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Delete old files err=" & Ern & " " & Erd
            If MyTesting Then
                Stop
                Resume
            End If

            ' Errors 71 to 79 are VB file and path errors, such as 76 for path not found, so the
            ' folder, pattern and full name are added to the message.
            If (Ern > 70) AndAlso (Ern < 80) Then
                Dim FfnX As String = PathAdd & " " & FnAdd & NL & FFnAdd
                Msg &= " " & FfnX
            End If

            fnDebug(Msg, 5, False, True, True)

            DoErrorsNoReturn(Msg, "INFO" & t & t & t & Msg & " " & WhereAT, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)

            Return False
        End With
    End Function

    ''' <summary>
    ''' Replaces the item at 1-based position pIndex with pObj. The old item is removed, then pObj
    ''' is placed at position L. Example: with Cnt 5 and pIndex 2, item 2 is removed and pObj
    ''' goes before the item that moved into slot 2, ending at position 2. An index above the count
    ''' is reported with pID and returns False.
    ''' </summary>
    Public Function CollectionReplace(ByRef pCol As Microsoft.VisualBasic.Collection, ByRef pIndex As Object _
    , pObj As Object, Optional ByRef pID As Object = "") As Boolean
        On Error GoTo Label0
        Dim Cnt As Integer = pCol.Count
        ' L ends holding the insert position. It keeps -988 only when the index check fails or an
        ' error occurs first.
        L = -988
        If pIndex > Cnt Then
            If MyTesting Then Stop
            Msg = "Collection item # > count - cache cannot be loaded " & pID
            DoErrorsNoReturn(Msg, ErrorToString() & Ts3 & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Exit Function
        Else
            pCol.Remove(pIndex)
            If pIndex = Cnt Then
                L = Cnt
            Else
                L = pIndex
            End If
        End If
        If L > pCol.Count Then pCol.Add(pObj) Else pCol.Add(pObj, Before:=L)
        Return True

' Errors are only logged here, with no dialog, and the result is False.
Label0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Collection Replace Err=" & Err.Number & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If

        fnDebug(Msg, 5, False, True, True)
    End Function

    ''' <summary>
    ''' Copies one QuickBooks customer record into the parallel customer arrays at slot pNdx. It
    ''' copies the full name, name, type, account number, edit sequence and list ID, then custom
    ''' fields, then tax code, tax item and terms. It returns True when the copy completes. On any
    ''' other error, pOutReason carries the message and the result stays False.
    ''' </summary>
    Public Function AddCustomerToARFromRet(ByRef pRet As ICustomerRet, ByRef pNdx As Integer _
    , Optional ByRef pMarkConfirmed As Object = True _
    , Optional ByRef pCustomerDeltaRet As Object = Nothing _
    , Optional ByRef pOutReason As String = "" _
    ) As Boolean
        Dim i As Short
        On Error GoTo Label6

        retB = 0

        pOutReason = ""
        If Not pCustomerDeltaRet Is Nothing Then
            QBGetVal(pCustomerDeltaRet.Name, CustomerNameAR(pNdx), False, False, False, False)
        End If

        WhereAT = "AD2ARFR, Entry " & pNdx
        CheckCustomerBounds(False, 20, 100, -9, "")
        QBGetValFN(pRet, CustomerFNAR(pNdx), False, False)
        QBGetVal(pRet.Name, CustomerNameAR(pNdx), False, False, False, False)
        QBGetValFN(pRet.CustomerTypeRef, CustomerTypeAR(pNdx), False, False)
        QBGetVal(pRet.AccountNumber, CustomerAccntNoAr(pNdx), False, False, False, False)
        CustomerEditSequenceAR(pNdx) = pRet.EditSequence.GetValue
        CustomerListIDAR(pNdx) = pRet.ListID.GetValue

        If pMarkConfirmed Then CustomerConfirmedAR(pNdx) = True

        ' Custom field names and values are stored in pairs, indexed by their position in the
        ' returned list.
        If Not pRet.DataExtRetList Is Nothing Then
            i = pRet.DataExtRetList.Count

            WhereAT = "AD2ARFR, DataExt " & pNdx & "/" & i & "/" & CustNdx
            For i = 0 To pRet.DataExtRetList.Count - 1
                DataExtRet = pRet.DataExtRetList.GetAt(i)
                CustomerCustomFldNamesAR(i, CustNdx) = DataExtRet.DataExtName.GetValue
                CustomerCustomFldValuesAR(i, CustNdx) = DataExtRet.DataExtValue.GetValue
            Next
        End If

        WhereAT = "AD2ARFR, Get Tax " & pNdx & "/" & CustNdx
        ' Errors while reading the tax and terms references are ignored, so a customer without
        ' them still counts as copied.
        On Error Resume Next

        QBGetValFN(pRet.SalesTaxCodeRef, CustomerTaxCodeAR(pNdx), False, False)
        QBGetValFN(pRet.ItemSalesTaxRef, CustomerTaxItemAR(pNdx), False, False)
        QBGetValFN(pRet.TermsRef, CustomerTermsAR(pNdx), False, False)
        WhereAT = "AD2ARFR, Get Tax 222" & pNdx & "/" & CustNdx
        If CustomerTaxCodeAR(pNdx) = "" Then
            QBGetValFN(pRet.SalesTaxCodeRef, CustomerTaxCodeAR(pNdx), False, False)
        End If

        On Error GoTo Label6

        AddCustomerToARFromRet = True

' Label0 is the common exit. It logs only on failure or when a reason was set.
Label0:
        If AddCustomerToARFromRet = False OrElse pOutReason <> "" Then fnDebug("Add Customer to AR From Ret Exit " & AddCustomerToARFromRet & " " & pOutReason, 5, False, True, True)

        Exit Function

Label6:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Customer To AR FromRet Err=" & Err.Number & " " & Erd
        ' Error 438 (object does not support the property or method) and this COM error resume at
        ' the next statement, so they do not fail the copy.
        If Ern = 438 Or Ern = -2147220725 Then Resume Next
        If MyTesting Then
            Stop
            Resume
        End If

        ' Any other error becomes pOutReason, and the function leaves through Label0 with a False
        ' result.
        pOutReason = Msg
        Resume Label0
    End Function

    ''' <summary>
    ''' Works out the settings file name and stores it in iniFFn. With pWhere "CM", the name
    ''' switches to the copy in ProdPath and is returned. If pDoCopy is also set, program data is
    ''' first copied into ProdPath and program binaries are removed from it. Any other pWhere
    ''' returns an empty string.
    ''' </summary>
    Public Function GetINIFFN(Optional ByRef pWhere As String = "", Optional ByRef pDoCopy As Boolean = False) As String
        Dim RetS As String = ""
        On Error GoTo Label0
        Dim DataFolder As String = LorveTorProductProgramFiles
        Dim UcCompany As String

        iniFFnInPgmfiles = iniFFn

        iniFFn = SlashAdd(LorveTorProdPath) & iniFn

        If UcCompany = "1" Then

            iniFFn = iniFFnInUserData

            bProdPathInUserAppData = True
            bIniInUserAppData = True

        Else

            iniFFnInPgmfiles = iniFFn
            bProdPathInUserAppData = False
            bIniInUserAppData = False
        End If

        If pWhere = "CM" Then
            Dim AllUsersPrFFn As String = ProdPath & iniFn
            Dim SrcFFn As String = LorveTorProductProgramFiles & "*.*"
            Dim DstFolder As String = ProdPath
            fnDebug("VistaMsg: checking " & NL & iniFFn & NL & "AllUsersPr=" & AllUsersPrFFn, 5, False, True, True)

            If pDoCopy Then
                If OsIsVista Then
                    DataFolder = LorveTorProductProgramData
                    ' When the program data folder is unset or missing, the IIFImporter2 folder
                    ' under program files is used as the source.
                    If (DataFolder = "") OrElse (Not My.Computer.FileSystem.DirectoryExists(DataFolder)) Then
                        DataFolder = SlashAdd(LorveTorProgramFiles & "IIFImporter2")
                    End If

                    SrcFFn = DataFolder & "*.*"

                    fnDebug("VistaMsg: copying source no " & SrcFFn, 5, False, True, True)
                End If

                fnDebug("VistaMsg: copying " & NL & SrcFFn & NL & DstFolder, 5, False, True, True)
                On Error Resume Next
                ' Copying happens only when source and destination differ, compared
                ' case-insensitively like Windows paths.
                If UCase(DataFolder) <> UCase(ProdPath) Then

                    ' CopyDirectory's error is held in Ern and Erd instead of stopping. The Kill
                    ' calls then strip backups, executables and libraries so ProdPath holds data
                    ' only, and a pattern with no matches is ignored.
                    My.Computer.FileSystem.CopyDirectory(DataFolder, ProdPath)
                    Ern = Err.Number : Erd = Err.Description

                    Kill(ProdPath & "*.bak")
                    Kill(ProdPath & "*.exe")
                    Kill(ProdPath & "*.dll")
                    Kill(ProdPath & "*.ocx")
                    Kill(ProdPath & "*.tlb")
                    Kill(ProdPath & "*.OLB")

                    DstFolder = DstFolder & My.Application.Info.AssemblyName & ".exe"
                    On Error GoTo Label0

                End If
                fnDebug("VistaMsg: copying done", 5, False, True, True)

                On Error Resume Next

            End If
            ' Whether or not anything was copied, the shared copy in ProdPath becomes the settings
            ' file.
            iniFFn = AllUsersPrFFn
            RetS = iniFFn

            fnDebug("Get ini FFN: " & "INIFFN=" & iniFFn, 5, False, True, True)
            Msg = "Now using the Shared Documents file below.  Please do not put or change any files in Program files but " & NL & "use the folder below instead" & NL & NL & ProdPath

        End If

        fnDebug("Get INI FFN Exit " & RetS, 5, False, True, True)
        Return RetS

' After a failure, ProdPath falls back to the product's program files folder, a CRITICAL line is
' reported, and no name is returned.
Label0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get INI FFn err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Could not create/copy program files data to Shared Docs. Using Program Files." & NL & Msg
        ProdPath = LorveTorProductProgramFiles
        DoErrorsNoReturn(Msg, "CRITICAL" & t & Msg, MsgYesNo, MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Exit Function
    End Function

End Module
