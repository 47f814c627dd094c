Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' All state lives in module-level fields shared with the rest of the program, so these routines
''' pass data through the ItemX, Customer and Vendor parallel arrays, their collections and the
''' settings form rather than through parameters. The arrays and the collections are kept
''' position-aligned: array index n pairs with collection position n + 1, and the delta routines
''' rely on this when they replace an entry in place.
''' </summary>
Module QBCache
#Region "Cache Constants"

    ''' <summary>
    ''' Stored into CacheStatusOrigStr at the same moment the cache checkbox is cleared, when the
    ''' user declines to load a cache whose header names a different company or company file.
    ''' </summary>
    Public Const StatusDisabledNowCon As String = "D"

    Public Const StatusDisabledCon As String = "0"

    Public Const StatusEnabledCon As String = "1"

    Public CacheCustomersStatusOrigStr As String

    Public CacheStatusOrigStr As String

    Public CacheItemsStatusOrigStr As String

    Public CacheVendorsStatusOrigStr As String

    ''' <summary>
    ''' Column positions within the "!HDR" line. WriteQBCacheFromAR writes the marker, the assembly
    ''' name, the company file name, the last-query date text and the company name in that order, so
    ''' positions 0 to 4 match the HdrAR indices 1, 2 and 4 that BuildListARsFromCache reads back.
    ''' </summary>
    Private Const CacheHdrEn As Short = 0

    Private Const CacheHdrPgmNameEn As Short = CacheHdrEn + 1

    Private Const CacheHdrQBFileNameEn As Short = CacheHdrPgmNameEn + 1

    Private Const CacheHdrDateTimeEn As Short = CacheHdrQBFileNameEn + 1

    Private Const CacheHdrQBCompanyNameEn As Short = CacheHdrDateTimeEn + 1

    ''' <summary>
    ''' Upper bound used when IIFCFNamesAR is re-dimensioned at the start of each cache load, so
    ''' CUSTITEMDICT index values from 0 to 500 fit; a larger index raises an error that goes to the
    ''' load's error handler.
    ''' </summary>
    Private Const IIFCnamesMax As Short = 500

    Private Const ItemXMaxCon As Short = 200

    Private Const cCustInitMax As Short = 500
    Private Const cCustIncrMax As Short = 200
    Private Const ItemXInitMaxCon As Short = 1000
    Private Const ItemXIncrMaxCon As Short = 500

    Private Const VendorInitMax As Short = 200
    Private Const VendorIncrMax As Short = 100

    Public Const NameMax As Short = 230

#End Region

#Region "VB Variable Names"
    ''' <summary>
    ''' The cache file name as typed in the settings form; CacheHouseKeeper copies it from
    ''' txtCacheFN and joins it to QBCachePth to form QBCacheFFn.
    ''' </summary>
    Public QBCacheFn As String

    ''' <summary>
    ''' Set here to ProdPath followed by "Cache\"; the folder is created with MkDir on demand before
    ''' the file is read or written.
    ''' </summary>
    Public QBCachePth As String

    Public QBCacheFFn As String

    ''' <summary>
    ''' Scripting.File handle for the cache file, taken only when the file exists, so that its
    ''' last-modified time can be read.
    ''' </summary>
    Public CacheFile As Scripting.File

    ''' <summary>
    ''' CacheHouseKeeper resets this to the OLE Automation zero date, which is earlier than
    ''' CacheDateNone. The delta routines therefore take the file's time as the query start only
    ''' after BuildListARsFromCache has read an existing cache file.
    ''' </summary>
    Public CacheFileDateMod As Date

    Public CacheFileDateCreated As Date

    ''' <summary>
    ''' Threshold compared against CacheFileDateMod; only later values are treated as a real file
    ''' time.
    ''' </summary>
    Public Const CacheDateNone As Date = #1/1/1990#

    ''' <summary>
    ''' Filled by the delta routines from the text of CacheFileDateMod split at its first space: the
    ''' date part goes to CacheDateDone and the time part to CacheTimeDone.
    ''' </summary>
    Public CacheDateDone, CacheTimeDone As Date

    ' this is different than qbcommon.customer collection because it does not just hold current day changes

    Public CustomerDeltaCollection As Collection

    ''' <summary>
    ''' Loop variable of the For Each over CustomerDeltaCollection; after the loop it still refers
    ''' to the last record merged.
    ''' </summary>
    Public CustomerDeltaRet As Interop.QBFC13.ICustomerRet

    Public VendorDeltaCollection As Collection

    Public VendorDeltaRet As Interop.QBFC13.IVendorRet

    ''' <summary>
    ''' Holds IORItemRet wrappers; each is unwrapped with GetItemRetFromOrType before its name and
    ''' ListID are read.
    ''' </summary>
    Public ItemDeltaCollection As Collection

    Public ORItemDeltaRet As Interop.QBFC13.IORItemRet

    ''' <summary>
    ''' Declared without a type, so calls such as .Name.GetValue and .ListID.GetValue are late-bound
    ''' and work on whichever specific item type GetItemRetFromOrType returns.
    ''' </summary>
    Public ItemDeltaRet

    Public DeltaStatAR() As String

    Public delPtr As Integer

    ''' <summary>
    ''' Index into the ItemX arrays of the entry matched or added for the latest delta item.
    ''' Negative values are set before each search and mean that no match has been found yet.
    ''' </summary>
    Public ThisCacheItemNdx As Integer

    Public ThisCacheCustomerNdx As Integer

    Public ThisCacheVendorNdx As Integer

    Public WasBypasssedItems As Boolean

    ''' <summary>
    ''' Captured from the cache checkbox on every CacheHouseKeeper call, even when the cache is off
    ''' and the call returns early.
    ''' </summary>
    Public WasCacheEnabled As Boolean

    Public WasBypassedCustomers As Boolean

    Public WasBypassedVendors As Boolean

#End Region

#Region "Module Variables"

    ''' <summary>
    ''' Set while the reader is between a GRP or ASSEMBLY line and its ENDGRP or ENDASSEMBLY line; DoItemBuildIIF
    ''' checks it to limit which component rows are stored.
    ''' </summary>
    Private InGroupBol As Boolean
    ''' <summary>
    ''' Set by a "!ENDASSEMBLY" column line and cleared by an ENDASSEMBLY data line.
    ''' </summary>
    Private InAssembleBol As Boolean
    ''' <summary>
    ''' Counts INVITEM rows read while a group or assembly window is open; it is zeroed only when an
    ''' item load starts.
    ''' </summary>
    Private GrpAsmCntL As Integer
    ''' <summary>
    ''' Running line count of the file being read, shown in the progress label.
    ''' </summary>
    Private recRow As Integer
    ''' <summary>
    ''' Label text from CUSTITEMDICT records, stored at the position given by each record's INDEX
    ''' field.
    ''' </summary>
    Private IIFCFNamesAR() As String

#End Region

#Region "Object Variables"

#End Region

    ''' <summary>
    ''' Reads the cache settings into the path fields and makes sure the cache folder exists.
    ''' Returns True only when the cache checkbox is checked. Otherwise it returns False and leaves
    ''' QBCacheFn, QBCachePth, QBCacheFFn and the file dates as they were. Callers here ignore the
    ''' result, which is why BuildListARsFromCache re-derives the path when it is still empty.
    ''' </summary>
    Public Function CacheHouseKeeper() As Boolean

        WasCacheEnabled = frmSettingsBase.chkCacheEnabled.CheckState = CheckState.Checked

        If Not frmSettingsBase.chkCacheEnabled.Checked Then Exit Function

        QBCacheFn = frmSettingsBase.txtCacheFN.Text

        QBCachePth = ProdPath & "Cache\"

        QBCacheFFn = QBCachePth & QBCacheFn

        ' Clearing both dates stops a cache file read in an earlier run from supplying the start
        ' time of the next delta query.
        CacheFileDateMod = Date.FromOADate(0)

        CacheFileDateCreated = Date.FromOADate(0)

        ' There is no error handler in this function, so a MkDir failure is raised to the caller's
        ' handler.
        If Not SysFileObj.FolderExists(QBCachePth) Then
            MkDir(QBCachePth) 'Create a folder for any new output files
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reads the cache file line by line and rebuilds the item, customer and vendor arrays for each
    ''' list whose bypass and cache checkboxes are both set, so those lists need not be queried.
    ''' Returns True after the whole file is read. Returns False when the file is missing, when the
    ''' user cancels or refuses a header that names another company or file, or after an error is
    ''' reported. Each data line first selects its column map through GetDynaNdxAR, and the
    ''' Do*BuildIIF routines then read fields by those indices.
    ''' </summary>
    Public Function BuildListARsFromCache() As Boolean
        Dim HdrAR() As String

        Dim HdrfldStr As String

        Dim HdrdtStr As String

        Dim Fileoutnum As Integer

        Dim tFn As Short

        Dim recCnt As Short

        Dim InStrX As String

        On Error GoTo LocalErr

        fnDebug("Build List AR From Cache Entered ", 5, False, True, True)

        CacheHouseKeeper()

        ' Re-dimensioning without Preserve empties any CUSTITEMDICT labels left by an earlier
        ' load.
        ReDim IIFCFNamesAR(IIFCnamesMax)

        lblMsgCurr.Text = "Build Lists From Cache "

        recRow = 0

        InStrX = QBCacheFFn

        ' Fallbacks for the case where CacheHouseKeeper returned early and left the paths blank.
        If QBCachePth = "" Then QBCachePth = ProdPath & "Cache\"

        If Not SysFileObj.FolderExists(QBCachePth) Then
            MkDir(QBCachePth) 'Create a folder for any new output files
        End If

        If QBCacheFFn = "" Then QBCacheFFn = QBCachePth & QBCacheFn

        ' With no cache file the function returns False before any list is reset, so the existing
        ' arrays stay as they were.
        If Not SysFileObj.FileExists(QBCacheFFn) Then Exit Function

        CacheFile = SysFileObj.GetFile(QBCacheFFn)

        ' CacheFileDateMod later becomes the start time of the delta queries whenever it is later
        ' than CacheDateNone.
        CacheFileDateMod = CacheFile.DateLastModified()
        CacheFileDateCreated = CacheFile.DateLastModified()

        ' The item and customer lists are reset only when their queries are being bypassed,
        ' because only then will cache rows be loaded into them. The group and assembly state is
        ' also cleared, so a window left open by an earlier load cannot suppress rows.
        If frmSettingsBase.chkBypassItemQuery.CheckState = CheckState.Checked Then
            InGroupBol = False
            InAssembleBol = False
            GrpAsmCntL = 0
            ' Called with True as its first argument here, unlike the per-row calls in
            ' DoItemBuildIIF, which pass False.
            Call CheckItemXBounds(True, 2000, 1000, -33)
        End If

        If frmSettingsBase.chkBypassCustomerQuery.CheckState = CheckState.Checked Then
            Call CheckCustomerBounds(True, 20, 100, -9, "")
            ' The collection is emptied together with the arrays so that array index n and
            ' collection position n + 1 start out aligned again.
            Call CollectionClear(CustomerCollection)
            CustomerRet = Nothing
        End If

        tFn = FreeFile()

        FileOpen(tFn, InStrX, OpenMode.Input)

        While Not EOF(tFn)

            InStrX = LineInput(tFn)

            recRow = recRow + 1

            recCnt += 1

            ' Progress is shown every 1000 lines; recCnt is a Short and is reset at 1000, so it
            ' never nears its limit.
            If recCnt >= 1000 Then
                lblMsgCurr.Text = "Build Lists From Cache Rec# " & VB6.Format(recRow, "#,###,##0")

                lblMsgCurr.Refresh()

                recCnt = 0

            End If

            ' Lines are split on tabs only, so a tab inside a quoted field still splits that
            ' field.
            Flds = Split(InStrX, vbTab)

            iFlds = UBound(Flds)

            For Fileoutnum = 0 To iFlds

                ' Quoted fields are unwrapped. A field written as "A ""B""" first loses its outer
                ' quotes, giving A ""B"", and then each doubled quote is collapsed, giving A "B".
                If Left(Flds(Fileoutnum), 1) = """" And Right(Flds(Fileoutnum), 1) = """" Then

                    InStrX = Trim(Mid(Flds(Fileoutnum), 2, Len(Flds(Fileoutnum)) - 2))

                    Flds(Fileoutnum) = Trim(Replace(InStrX, """""", """"))

                End If

            Next

            ' Padding Flds to 231 elements lets later lookups through sNdxAR reach any column up
            ' to 230 on short lines without an index error; longer lines keep their length.
            If iFlds < 230 Then ReDim Preserve Flds(230)

            If Flds(0) = "!HDR" Then

                ' Saved before InStrX is reused for the date text, so the header split further
                ' down still sees the header fields.
                HdrfldStr = InStrX

                ' Defaults used when no usable date is found; the settings date changes only when
                ' both the date part and the time part pass IsDate.
                InStrX = "01/01/90"

                HdrdtStr = "00:00"

                ' When the second field starts with "QBFileName", the third field is taken as date
                ' and time text and split at its first space. Otherwise the text form of the
                ' file's last-modified time is split the same way. In a header written by
                ' WriteQBCacheFromAR the second field is the assembly name, so the else branch
                ' applies unless that name starts with "QBFileName".
                If Left(Flds(1), Len("QBFileName")) = "QBFileName" Then
                    InStrX = Flds(2)

                    Fileoutnum = InStr(InStrX, " ")

                    If Fileoutnum > 0 Then

                        HdrdtStr = Trim(Mid(InStrX, Fileoutnum + 1))

                        InStrX = Trim(Left(InStrX, Fileoutnum - 1))

                    End If

                    If IsDate(InStrX) AndAlso IsDate(HdrdtStr) Then

                        frmSettingsBase.dtpCacheLastQDateNew.Value = CDate(InStrX & " " & HdrdtStr)

                    End If
                Else
                    InStrX = CacheFileDateMod

                    Fileoutnum = InStr(InStrX, " ")

                    If Fileoutnum > 0 Then

                        HdrdtStr = Trim(Mid(InStrX, Fileoutnum + 1))

                        InStrX = Trim(Left(InStrX, Fileoutnum - 1))

                    End If

                    If IsDate(InStrX) AndAlso IsDate(HdrdtStr) Then

                        frmSettingsBase.dtpCacheLastQDateNew.Value = CDate(InStrX & " " & HdrdtStr)

                    End If

                End If


                HdrAR = Split(HdrfldStr, vbTab)

                ' A header from another program only raises a warning prompt; the code here
                ' continues reading after it.
                If HdrAR(1) <> My.Application.Info.AssemblyName Then
                    Msg = "Cache Hdr not from this program " & HdrAR(1) & "Continue?"
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                ElseIf QBCompanyName <> HdrAR(4) Or QBCompanyFileNameCurr <> HdrAR(2) Then
                    ' The company name is compared with field 4 and the company file name with
                    ' field 2, the positions where WriteQBCacheFromAR writes them.
                    Msg = "Cache Hdr Company name or file name does not match " & vbCrLf & "Company Names QuickBooks / Cache File " & QBCompanyName & "/" & HdrAR(4) & vbCrLf & "File Names QuickBooks / Cache File " & QBCompanyFileNameCurr & "/" & HdrAR(2) & vbCrLf & "Continue with getting cache? (No will Terminate), or Cancel Cache input "
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, MsgBoxResult.No, True, False, True, True)

                    ' Cancel stops the load but leaves the cache enabled. Any answer other than
                    ' Yes or Cancel also stops the load, and in addition clears the cache checkbox
                    ' and sets the status to disabled-now. Yes falls through and reading
                    ' continues.
                    If retB = vbCancel Then
                        FileClose(tFn)
                        Return False
                    ElseIf retB <> vbYes Then
                        frmSettingsBase.chkCacheEnabled.CheckState = CheckState.Unchecked
                        CacheStatusOrigStr = StatusDisabledNowCon
                        FileClose(tFn)
                        Return False
                    End If
                End If

            ElseIf Flds(0) = "HDR" Then
                ' Plain "HDR" data lines carry nothing for the lists and are skipped.
                Continue While

            ElseIf Left(Flds(0), 1) = "!" Then
                ' Any other line starting with "!" is a column-name line. After the reset, tNdxAR
                ' takes a copy of the current sNdxAR, whose positions the following data rows are
                ' read by.
                If Flds(0) = "!ENDASSEMBLY" Then InAssembleBol = True
                Resetflds()
                tNdxAR = VB6.CopyArray(sNdxAR)

            ElseIf Len(InStrX) > 5 AndAlso Left(InStrX, 5) <> New String(vbTab, 5) Then
                ' Picks the column map for this record type before any field is read, so each
                ' list's fields are found by their position in the map rather than by a fixed
                ' column.
                GetDynaNdxAR()

                tNdxAR = VB6.CopyArray(sNdxAR)

                ' ENDASSEMBLY and ENDGRP close the window that limits which component rows
                ' DoItemBuildIIF stores.
                If Flds(0) = "ENDASSEMBLY" Then
                    InAssembleBol = False
                    InGroupBol = False

                ElseIf Flds(0) = "ENDGRP" Then
                    InGroupBol = False

                ElseIf Flds(0) = "INVITEM" AndAlso frmSettingsBase.chkBypassItemQuery.CheckState = CheckState.Checked AndAlso frmSettingsBase.chkCacheItems.CheckState = CheckState.Checked Then
                    ' Each list is loaded only when both its bypass box and its cache box are
                    ' checked; otherwise its rows are read and ignored.
                    DoItemBuildIIF()

                ElseIf Flds(0) = "CUST" AndAlso frmSettingsBase.chkBypassCustomerQuery.CheckState = CheckState.Checked AndAlso frmSettingsBase.chkCacheCustomers.CheckState = CheckState.Checked Then
                    DoCustomerBuildIIF()

                ElseIf Flds(0) = "VEND" AndAlso frmSettingsBase.chkBypassVendorQuery.CheckState = CheckState.Checked AndAlso frmSettingsBase.chkCacheVendors.CheckState = CheckState.Checked Then
                    DoVendorBuildIIF()

                ElseIf Flds(0) = "CUSTITEMDICT" Then
                    ' The INUSE field is read into InStrX. Unless it is "N", the record's INDEX is
                    ' converted with Val, so an empty index gives 0, and the record's LABEL is
                    ' stored at that position.
                    GetFldSNdxIfThere(InStrX, fINUSE, True, False, True)

                    If InStrX <> "N" Then
                        GetFldSNdxIfThere(HdrdtStr, fINDEX, False, False, True)
                        Fileoutnum = Val(HdrdtStr)

                        GetFldSNdxIfThere(IIFCFNamesAR(Fileoutnum), fLABEL, False, False, True)
                    End If
                End If

            End If

        End While

        FileClose(tFn)

        fnDebug("Build List AR From Cache Exit ", 5, False, True, True)

        lblMsgCurr.Text = "Build Lists From Cache Complete"

        Return True

' In testing mode the handler stops in the debugger and Resume re-runs the failing line; otherwise
' the error is reported and the function returns False.
LocalErr:

        Ern = Err.Number
        Erd = Err.Description

        Msg = "Build ItemAR from Cache Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        If tFn > 0 Then FileClose(tFn)

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

    End Function


#Region "Cache Do Build Lists"
    ''' <summary>
    ''' Adds one cached INVITEM row to the ItemX arrays and a Nothing placeholder to ItemCollection,
    ''' which keeps index n aligned with collection position n + 1. Rows that are hidden, have no
    ''' name, or fall inside a group or assembly after its first counted row return True without
    ''' adding anything, so ItemXndx grows only for stored rows.
    ''' </summary>
    Private Function DoItemBuildIIF() As Boolean
        Dim InvItemType As String
        Dim FlagYN As String

        On Error GoTo LocalErr

        lblMsgCurr.Text = "Build Item Lists From Cache Started "

        ' GrpAsmCntL reaches 1 on the first row read while a window is open, and that row is
        ' stored; from the second such row on, the function returns at once.
        If InGroupBol Or InAssembleBol Then
            GrpAsmCntL = GrpAsmCntL + 1
            If GrpAsmCntL > 1 Then Return True
        End If

        GetFldSNdxIfThere(InvItemType, fINVITEMTYPE, False, False, True)

        ' Called before the hidden and name checks, so the arrays are sized for ItemXndx even when
        ' the row is then skipped.
        Call CheckItemXBounds(False, 2000, 1000, -33)

        GetFldSNdxIfThere(FlagYN, pgmfHidden, True, False, True)

        Dim FullName As String = Flds(sNdxAR(pgmFName))

        ' A hidden flag of "Y" or an empty name leaves ItemXndx unchanged, so the next row reuses
        ' the slot.
        If FlagYN = "Y" Or FullName = "" Then Return True

        Dim LastNameNdx As Integer
        Dim ShortName As String

        ShortName = FullName

        ' The leaf of a colon-separated full name becomes the short name. "Parent:Child:Leaf"
        ' gives sAR a UBound of 2, so ItemXNameAR gets "Leaf" while ItemXFNAR keeps the whole
        ' path; a name without colons is used for both.
        sAR = Split(FullName, ":")

        LastNameNdx = UBound(sAR)

        If LastNameNdx > 0 Then ShortName = sAR(LastNameNdx)

        ItemXFNAR(ItemXndx) = FullName

        ItemXNameAR(ItemXndx) = ShortName

        ' Each of the two name arrays falls back to the other, so neither is left empty when one
        ' of them has a value.
        If ItemXNameAR(ItemXndx) = "" Then ItemXNameAR(ItemXndx) = ItemXFNAR(ItemXndx)

        If ItemXFNAR(ItemXndx) = "" Then ItemXFNAR(ItemXndx) = ItemXNameAR(ItemXndx)

        GetFldSNdxIfThere(ItemXListIDAR(ItemXndx), pgmFListID, False, False, True)

        GetFldSNdxIfThere(ItemXPriceAR(ItemXndx), pgmfPRICE, False, False, True)

        GetFldSNdxIfThere(ItemXCostAR(ItemXndx), pgmfCOST, False, False, True)

        GetFldSNdxIfThere(ItemXPrefVendorAR(ItemXndx), pgmFPrefVend, False, False, True)

        ' The pass-through flag is read first, and the bought-and-sold flag only when the first is
        ' empty. A "Y" in either marks the item as sales-and-purchase, and nothing here sets that
        ' flag back to False.
        GetFldSNdxIfThere(FlagYN, fISPASSEDTHRU, True, False, True)

        If FlagYN = "" Then GetFldSNdxIfThere(FlagYN, fIsBoughtAndSold, True, False, True)

        If FlagYN = "Y" Then ItemXSalesAndPurchaseAR(ItemXndx) = True

        GetFldSNdxIfThere(ItemXPrefVendorAR(ItemXndx), pgmFPrefVend, False, False, True)

        GetFldSNdxIfThere(ItemXTaxCodeAR(ItemXndx), pgmFTaxCode, False, False, True)

        ' Cache rows carry no QuickBooks object, so a Nothing placeholder is added. The delta
        ' routine later replaces it in place when a query returns the same item.
        ItemCollection.Add(Nothing, Nothing, Nothing, Nothing)

        ' GRP and ASSEMBLY rows map straight to their QBFC types and open the group window for the
        ' component rows that follow; all other types go through GetOrirFromIIFInvType.
        If InvItemType = "GRP" Then

            InGroupBol = True

            ItemXTypeOrirAR(ItemXndx) = Interop.QBFC13.ENORItemRet.orirtItemGroupRet

        ElseIf InvItemType = "ASSEMBLY" Then

            InGroupBol = True

            ItemXTypeOrirAR(ItemXndx) = Interop.QBFC13.ENORItemRet.orirtItemInventoryAssemblyRet

        Else

            ItemXTypeOrirAR(ItemXndx) = GetOrirFromIIFInvType(InvItemType)

        End If

        ' ItemXndx is advanced last, after every array at that index has been filled.
        ItemXndx += 1

        lblMsgCurr.Text = "Build Item Lists From Cache Complete "

        Return True


LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        Msg = "Do Item Build IIF Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

    End Function

    ''' <summary>
    ''' Adds one cached CUST row to the customer arrays, appends CustomerRet to CustomerCollection,
    ''' and records the 1-based collection position in CustomerColPtrRel1AR. Rows without a name
    ''' return True and add nothing.
    ''' </summary>
    Private Function DoCustomerBuildIIF() As Boolean
        On Error GoTo LocalErr
        Dim FullName As String
        Dim LastNameNdx As Integer
        Dim ShortName As String


        lblMsgCurr.Text = "Build Customer Lists From Cache Started "

        Call CheckCustomerBounds(False, 20, 100, -9, "")

        ' sNdxAR(pgmFName) is the name column that GetDynaNdxAR chose for the current record type.
        FullName = Flds(sNdxAR(pgmFName))

        If FullName = "" Then Return True

        ShortName = FullName

        sAR = Split(FullName, ":")

        LastNameNdx = UBound(sAR)

        ' As for items, "Parent:Job" gives CustomerNameAR the value "Job" and CustomerFNAR the
        ' value "Parent:Job".
        If LastNameNdx > 0 Then ShortName = sAR(LastNameNdx)

        CustomerFNAR(CustNdx) = FullName

        CustomerNameAR(CustNdx) = ShortName

        GetIfThere(CustomerListIDAR(CustNdx), sNdxAR, pgmFListID, Flds, False, 0, False, True, True, True, True)


        GetIfThere(CustomerTypeAR(CustNdx), sNdxAR, fCTYPE, Flds, False, 0, False, True, True, True, True)

        GetIfThere(CustomerAccntNoAR(CustNdx), sNdxAR, pgmFNote, Flds, False, 0, False, True, True, True, True)

        ' CustNdx is advanced before the collection add, so the pointer is written at CustNdx - 1,
        ' the entry just filled.
        CustNdx += 1

        ' CustomerRet is set to Nothing before the read loop and is not assigned in this routine,
        ' so during a cache load this adds a placeholder that CacheAddDeltaCustomers can later
        ' replace.
        CustomerCollection.Add(CustomerRet, Nothing, Nothing, Nothing)

        CustomerColPtrRel1AR(CustNdx - 1) = CustomerCollection.Count

        lblMsgCurr.Text = "Build Customer Lists From Cache Complete "

        Return True


LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        Msg = "Do Customer Build IIF Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

    End Function

    ''' <summary>
    ''' Adds one cached VEND row. Its full name goes to VendorNameAR and its ListID to
    ''' VendorListIDAR, and VendorRet is appended to VendorCollection so that positions stay
    ''' aligned. Rows with no name add nothing and still return True.
    ''' </summary>
    Private Function DoVendorBuildIIF() As Boolean
        On Error GoTo LocalErr

        Dim FullName As String
        Dim LastNameNdx As Integer
        Dim ShortName As String

        Call CheckVendorBounds(False, 500, 100, -9, False)


        ' Vendors keep the full colon-separated name in VendorNameAR, unlike customers and items,
        ' which also keep a separate leaf name.
        FullName = Flds(sNdxAR(pgmFName))

        If FullName <> "" Then

            sAR = Split(FullName, ":")

            LastNameNdx = UBound(sAR)

            If LastNameNdx > 0 Then ShortName = sAR(LastNameNdx)

            VendorNameAR(VendorNdx) = FullName

            GetFldSNdxIfThere(VendorListIDAR(VendorNdx), pgmFListID, False, False, True)

            VendorNdx += 1

            VendorCollection.Add(VendorRet, Nothing, Nothing, Nothing)

        End If


        Return True


LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        Msg = "Do Vendor Build IIF Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

    End Function

#End Region

#Region "Cache File Output"
    ''' <summary>
    ''' Writes the in-memory lists back to the cache file as tab-delimited rows, one section for
    ''' each list whose cache checkbox is checked, each section headed by a "!" column line. The
    ''' previous file is first renamed to a .bak copy, replacing any earlier backup. When CustNdx,
    ''' ItemXndx and VendorNdx are all zero, the old file has already been moved aside and no new
    ''' cache file is created. Returns True after writing, or False after a reported error.
    ''' </summary>
    Public Function WriteQBCacheFromAR() As Boolean

        ' Function to create customer and item files so that imports do not need to get the information from QuickBooks

        On Error GoTo LocalErr

        Dim Fld2 As String

        CacheHouseKeeper()

        Dim I, Fileoutnum As Integer, CacheFilePath As String, OCacheFFn As String, BakCacheFFn As String

        ' The path is rebuilt from ProdPath and the settings form rather than taken from
        ' QBCacheFFn.
        CacheFilePath = ProdPath & "Cache\"

        OCacheFFn = CacheFilePath & frmSettingsBase.txtCacheFN.Text

        BakCacheFFn = OCacheFFn & ".bak"

        fnDebug("Do Cache Write - " & OCacheFFn, 5, False, True, True)

        If Not SysFileObj.FolderExists(CacheFilePath) Then
            MkDir(CacheFilePath) 'Create a folder for any new output files
        End If

        ' The old backup is deleted first because the Scripting MoveFile call fails when its
        ' destination already exists.
        If SysFileObj.FileExists(BakCacheFFn) Then Kill(BakCacheFFn)

        If SysFileObj.FileExists(OCacheFFn) Then SysFileObj.MoveFile(OCacheFFn, BakCacheFFn)

        If CustNdx > 0 Or ItemXndx > 0 Or VendorNdx > 0 Then

            Fileoutnum = FreeFile()

            FileOpen(Fileoutnum, OCacheFFn, OpenMode.Output)

            ' Header fields in order are marker, program, company file, last-query date text and
            ' company name; BuildListARsFromCache reads them back by these positions.
            PrintLine(Fileoutnum, "!HDR" & vbTab & My.Application.Info.AssemblyName & vbTab & QBCompanyFileNameCurr & vbTab & frmSettingsBase.dtpCacheLastQDateNew.Text & vbTab & QBCompanyName)

            If frmSettingsBase.chkCacheCustomers.CheckState = CheckState.Checked Then
                ' The column line is written inside the loop at I = 0, so a list with no entries
                ' writes no section at all.
                For I = 0 To CustNdx - 1

                    If I = 0 Then
                        Fld2 = "!CUST" & ",NAME,LISTID,CTYPE,NOTE"
                        PrintLine(Fileoutnum, Replace(Fld2, ",", vbTab))
                    End If

                    ' Four data columns follow the CUST marker, in the same order as the column
                    ' line above.
                    PrintLine(Fileoutnum, "CUST" & vbTab & CustomerFNAR(I) & vbTab & CustomerListIDAR(I) & vbTab & CustomerTypeAR(I) & vbTab & CustomerAccntNoAR(I))
                Next

            End If


            If frmSettingsBase.chkCacheItems.CheckState = CheckState.Checked Then
                For I = 0 To ItemXndx - 1

                    If I = 0 Then
                        Fld2 = Replace("!INVITEM" & ",NAME,LISTID,INVITEMTYPE,PRICE,COST,SALESTAXCODE,PREFVENDOR,VENDOR,MPN", ",", vbTab)
                        PrintLine(Fileoutnum, Fld2)
                    End If

                    ' Items with an empty full name are skipped, so slots the loader left unused
                    ' produce no rows.
                    If ItemXFNAR(I) <> "" Then
                        ' The numeric type is turned back into its IIF type word; for example, the
                        ' inventory type gives "INVENTORY", and a negative value gives an empty
                        ' column.
                        Fld2 = GetIIFInvTypeFromOrir(ItemXTypeOrirAR(I))

                        PrintLine(Fileoutnum, "INVITEM" & vbTab & ItemXFNAR(I) & vbTab & ItemXListIDAR(I) & vbTab & Fld2 & vbTab & ItemXPriceAR(I) & vbTab & ItemXCostAR(I) & vbTab & ItemXTaxCodeAR(I) & vbTab & ItemXPrefVendorAR(I))
                    End If
                Next

            End If

            If frmSettingsBase.chkCacheVendors.CheckState = CheckState.Checked Then
                For I = 0 To VendorNdx - 1

                    If I = 0 Then PrintLine(Fileoutnum, "!VEND" & vbTab & "NAME" & vbTab & "LISTID" & vbTab)

                    If VendorNameAR(I) <> "" Then
                        PrintLine(Fileoutnum, "VEND" & vbTab & VendorNameAR(I) & vbTab & VendorListIDAR(I) & vbTab)

                    Else
                        I = I
                    End If
                Next

            End If

            FileClose(Fileoutnum)

        End If

        Return True

LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        Msg = "Do Customer Write IIF Err=" & Ern & " " & Erd

        ' Error 70 is the runtime's permission-denied error, raised here when another process
        ' holds the file. After the prompt, Resume retries the same statement, so the write
        ' carries on once the file is released.
        If Ern = ErrFileLockedEn Then

            Msg = "Another Process has locked a cache file. YES AFTER is is released or No to terminate" & vbCrLf & Msg

            Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, True, False, True, True)

            Resume

        Else

            If MyTesting Then
                Stop
            End If
            If Fileoutnum > 0 Then FileClose(Fileoutnum)
            Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, True, False, True, True)

        End If

    End Function

    ''' <summary>
    ''' Maps an IIF item type word to the QBFC ENORItemRet value, comparing in upper case, so "serv"
    ''' and "SERV" both give the service type. Unrecognised words give -1; -9 is returned only if an
    ''' error occurs before the Select assigns a value.
    ''' </summary>
    Public Function GetOrirFromIIFInvType(ByRef pType) As Interop.QBFC13.ENORItemRet

        Dim I As Integer

        On Error GoTo LocalErr

        GetOrirFromIIFInvType = -9

        Select Case UCase(pType)

            Case "INVENTORY"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemInventoryRet

            Case "PART"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemNonInventoryRet

            Case "SERV"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemServiceRet

            Case "OTHC"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemOtherChargeRet

            Case "DISC"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemDiscountRet

            Case "GRP"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemGroupRet

            Case "COMPTAX"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemSalesTaxRet

            Case "STAX"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemSalesTaxGroupRet

            Case "SUBT"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemSubtotalRet

            Case "PMT"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemPaymentRet

            Case "ASSEMBLY"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemInventoryAssemblyRet

            Case "FIXEDASSET"
                GetOrirFromIIFInvType = Interop.QBFC13.ENORItemRet.orirtItemFixedAssetRet

            Case Else
                I = I

                GetOrirFromIIFInvType = -1

        End Select

        Exit Function

LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        Msg = "Do Customer Write IIF Err=" & Ern & " " & Erd


        If MyTesting Then
            Stop
            Resume
        End If

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

    End Function


    ''' <summary>
    ''' Inverse of GetOrirFromIIFInvType for the same twelve types: each QBFC type gives the word
    ''' that the other function maps back to it. A negative input, such as the -1 returned for an
    ''' unknown word, and any value not listed both give an empty string.
    ''' </summary>
    Public Function GetIIFInvTypeFromOrir(ByRef pType) As String

        On Error GoTo LocalErr

        GetIIFInvTypeFromOrir = ""

        If pType < 0 Then Exit Function

        Select Case pType

            Case Interop.QBFC13.ENORItemRet.orirtItemInventoryRet

                GetIIFInvTypeFromOrir = "INVENTORY"

            Case Interop.QBFC13.ENORItemRet.orirtItemNonInventoryRet

                GetIIFInvTypeFromOrir = "PART"

            Case Interop.QBFC13.ENORItemRet.orirtItemServiceRet

                GetIIFInvTypeFromOrir = "SERV"

            Case Interop.QBFC13.ENORItemRet.orirtItemOtherChargeRet

                GetIIFInvTypeFromOrir = "OTHC"

            Case Interop.QBFC13.ENORItemRet.orirtItemDiscountRet
                GetIIFInvTypeFromOrir = "DISC"

            Case Interop.QBFC13.ENORItemRet.orirtItemGroupRet
                GetIIFInvTypeFromOrir = "GRP"

            Case Interop.QBFC13.ENORItemRet.orirtItemSalesTaxRet
                GetIIFInvTypeFromOrir = "COMPTAX"

            Case Interop.QBFC13.ENORItemRet.orirtItemSalesTaxGroupRet
                GetIIFInvTypeFromOrir = "STAX"

            Case Interop.QBFC13.ENORItemRet.orirtItemSubtotalRet
                GetIIFInvTypeFromOrir = "SUBT"

            Case Interop.QBFC13.ENORItemRet.orirtItemPaymentRet
                GetIIFInvTypeFromOrir = "PMT"

            Case Interop.QBFC13.ENORItemRet.orirtItemInventoryAssemblyRet
                GetIIFInvTypeFromOrir = "ASSEMBLY"

            Case Interop.QBFC13.ENORItemRet.orirtItemFixedAssetRet
                GetIIFInvTypeFromOrir = "FIXEDASSET"

            Case Else

                GetIIFInvTypeFromOrir = ""

        End Select

        Exit Function

LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        Msg = "Do Customer Write IIF Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

        GetIIFInvTypeFromOrir = ""

    End Function

#End Region

#Region "Cache in progress additions"


#Region "Delta Cache Delta AR's"

    ''' <summary>
    ''' Merges customers changed since the last cache query into the customer arrays and
    ''' CustomerCollection. Each delta record is matched against the cached entries by ListID or by
    ''' upper-case full name; a match replaces the entry in place, and otherwise a new entry is
    ''' appended. When pOutIndAR is given, it receives one status per delta record in query order:
    ''' "N" for new, "I" when the full name is unchanged, or "C n" when entry n was renamed.
    ''' </summary>
    Public Function CacheAddDeltaCustomers(Optional ByRef pOutIndAR = Nothing) As Boolean

        On Error GoTo LocalErr

        ' routine to get all customers that changed since the last cache query

        Dim sCName, sCNameDel As String
        Dim sListID, sListIDDel As String
        Dim InStrX, HdrdtStr As String
        Dim I As Integer, CNtry As Integer, OutNdx As Integer
        Dim colRel0 As Integer, cml As Integer
        Dim StatStr As String
        Dim NewI As Integer


        fnDebug("Cache Add Delta Customers Entered ", 5, False, True, True)

        With frmSettingsBase

            Call CollectionClear(CustomerDeltaCollection)

            If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(0)

            ' When a cache file has been read, its last-modified time becomes the start of the
            ' query. Its text form is split at the first space, the date and time parts are
            ' rejoined into the settings date, and the two parts are kept in CacheDateDone and
            ' CacheTimeDone.
            If CacheFileDateMod > CacheDateNone Then

                InStrX = CacheFileDateMod

                NewI = InStr(InStrX, " ")

                HdrdtStr = "00:00"

                If NewI > 0 Then

                    HdrdtStr = Trim(Mid(InStrX, NewI + 1))

                    InStrX = Trim(Left(InStrX, NewI - 1))

                End If

                .dtpCacheLastQDateNew.Value = CDate(InStrX & " " & HdrdtStr)
                CacheDateDone = InStrX
                CacheTimeDone = HdrdtStr

            End If


            If .chkCacheDeltaQuery.CheckState = CheckState.Checked Then
                fnDebug("Cache Add Delta Customers doing delta query " & .dtpCacheLastQDateNew.Value, 5, False, True, True)

                ' The query receives the start as separate date and time strings in yyyy-MM-dd and
                ' HH:mm:ss form.
                InStrX = Format(.dtpCacheLastQDateNew.Value, "yyyy-MM-dd")
                HdrdtStr = Format(.dtpCacheLastQDateNew.Value, "HH:mm:ss")

                If Not CustomerQuerySub(Nothing, "", "", CustomerDeltaCollection, Nothing, Nothing, Nothing, "", "", InStrX, HdrdtStr, "", "", True, 500, 0, False, False, "") Then
                    NewI = NewI
                End If

                CNtry = 0
                I = 0
                OutNdx = 0

                NewI = CustomerDeltaCollection.Count

                fnDebug("Cache Add Delta Customers doing delta returned " & NewI, 5, False, True, True)

                ThisCacheCustomerNdx = -97

                ' Sized to the delta count, so positions 0 to count - 1 take the statuses and one
                ' spare slot remains.
                If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(NewI)

                ' UBound raises an error when CustomerFNAR has never been dimensioned. The error
                ' is caught here, and Ern <> 0 is passed to CheckCustomerBounds together with a
                ' size large enough for the current entries plus every delta record.
                On Error Resume Next

                NewI = UBound(CustomerFNAR)

                Ern = Err.Number
                Erd = Err.Description

                On Error GoTo LocalErr

                Call CheckCustomerBounds(Ern <> 0, 20, 100, NewI + CustomerDeltaCollection.Count, "")

                For Each CustomerDeltaRet In CustomerDeltaCollection

                    StatStr = ""
                    I = 0
                    ThisCacheCustomerNdx = -99


                    ' Names are compared in upper case, so a change of case alone does not create
                    ' a second entry.
                    sCNameDel = UCase(CustomerDeltaRet.FullName.GetValue)
                    sListIDDel = CustomerDeltaRet.ListID.GetValue

                    colRel0 = CustomerCollection.Count

                    cml = colRel0 + 40

                    For Each CustomerRet In CustomerCollection

                        I = I + 1
                        CNtry = I - 1
                        sCName = UCase(CustomerFNAR(CNtry))
                        sListID = CustomerListIDAR(CNtry)


                        If Not CustomerRet Is Nothing Then
                            If CustomerRet.ListID.GetValue <> sListID AndAlso sListID <> "" Then
                                NewI = NewI
                            End If

                        End If

                        ' test for listids when user changed name in QB
                        If (sListID <> "" AndAlso sListID = sListIDDel) Or (sCNameDel = sCName AndAlso sCName <> "") Then ' update QB cache Customer collection


                            ' Reached on a match. ListID is tested first so that a customer
                            ' renamed in QuickBooks still matches its cached entry, and empty
                            ' ListIDs and names never match. For a match with the third cached
                            ' entry, CNtry is 2, collection position 3 is replaced, and the status
                            ' is "C 2", or "I" if the full name is unchanged.
                            If CustomerRet Is Nothing Then
                                fnDebug("Gl, replacing cache Customer collection from nothing to " & sCNameDel, 5, False, True, True)

                            Else
                                sCName = UCase(CustomerRet.FullName.GetValue)

                                fnDebug("GL, Replacing cache Customer collection from " & sCName & " to " & sCNameDel, 5, False, True, True)

                            End If

                            ListID = sListIDDel

                            If CustomerListIDAR(CNtry) <> sListID AndAlso CustomerListIDAR(CNtry) <> "" Then
                                NewI = NewI
                            End If

                            If sCNameDel <> sCName AndAlso sCName <> "" Then
                                fnDebug("CADC - same listids but different names " & sCNameDel & " " & sCName, 5, False, True, True)
                            End If


                            ThisCacheCustomerNdx = CNtry

                            StatStr = "C " & CNtry

                            ' The collection position is CNtry + 1 because Visual Basic Collection
                            ' indexes start at 1.
                            CollectionReplace(CustomerCollection, ThisCacheCustomerNdx + 1, CustomerDeltaRet, "Cust Delta")

                            InStrX = CustomerDeltaRet.FullName.GetValue

                            ' The comparison is case-sensitive, so a change of case alone still
                            ' gives a "C n" status.
                            If CustomerFNAR(CNtry) = InStrX Then StatStr = "I"

                            CustomerFNAR(CNtry) = InStrX

                            ' AddCustomerToARFromRet refreshes the other customer arrays at the
                            ' same index from the returned record.
                            Call AddCustomerToARFromRet(CustomerDeltaRet, CNtry, True, CustomerDeltaRet, "")

                            Exit For

                        End If

                    Next

                    ' No match after the full scan, so the record is appended at CustNdx and
                    ' marked confirmed. Its collection pointer is Count + 1, the position the add
                    ' below gives it.
                    If ThisCacheCustomerNdx < 0 Then
                        Call CheckCustomerBounds(False, 20, 100, -9, "")

                        CNtry = CustNdx

                        CustomerConfirmedAR(CustNdx) = True

                        CustomerFNAR(CustNdx) = CustomerDeltaRet.FullName.GetValue

                        CustomerListIDAR(CustNdx) = CustomerDeltaRet.ListID.GetValue

                        CustomerNameAR(CustNdx) = CustomerDeltaRet.Name.GetValue

                        QBGetVal(CustomerDeltaRet.Email, CustomerEmailAR(CustNdx), False, False, False, False)

                        ThisCacheCustomerNdx = CustNdx

                        CustomerColPtrRel1AR(CustNdx) = CustomerCollection.Count + 1

                        CustNdx += 1

                        StatStr = "N"

                    End If

                    If StatStr = "N" Then CustomerCollection.Add(CustomerDeltaRet, Nothing, Nothing, Nothing)

                    If Not IsNothing(pOutIndAR) Then pOutIndAR(OutNdx) = StatStr

                    OutNdx += 1

                Next

                ' Cleared after merging so the next run starts from an empty delta set.
                Call CollectionClear(CustomerDeltaCollection)

            End If


            ' if there are records in the delta AR that do not exist in the cache replace cache with that one


            fnDebug("Cache Add Delta Customers Exit ", 5, False, True, True)

            CacheAddDeltaCustomers = True

        End With

        GoTo exitSub

LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        Msg = "Cache Add Delta Customer Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)


exitSub:

        Exit Function

    End Function

    ''' <summary>
    ''' Performs the same merge as CacheAddDeltaCustomers, for vendors. Each delta vendor is matched
    ''' by ListID or by upper-case Name. A match updates VendorNameAR, VendorListIDAR and
    ''' VendorConfirmedAR at that index and replaces the collection entry; an unmatched vendor is
    ''' appended at VendorNdx. Statuses in pOutIndAR follow the same "N", "I" and "C n" scheme.
    ''' </summary>
    Public Function CacheAddDeltaVendors(Optional ByRef pOutIndAR = Nothing) As Boolean

        On Error GoTo LocalErr

        ' routine to get all Vendors that changed since the last cache query


        Dim sVName, sVNameDel As String

        Dim sListID, sListIDDel As String

        Dim InStrX, HdrdtStr As String

        Dim I As Integer, VCtr As Integer, OutNdx As Integer

        Dim colRel0 As Integer, cml As Integer

        Dim StatStr As String

        Dim NewI As Integer


        fnDebug("Cache Add Delta Vendors Entered ", 5, False, True, True)

        With frmSettingsBase

            Call CollectionClear(VendorDeltaCollection)

            If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(0)

            If CacheFileDateMod > CacheDateNone Then

                InStrX = CacheFileDateMod

                NewI = InStr(InStrX, " ")

                HdrdtStr = "00:00"

                If NewI > 0 Then

                    HdrdtStr = Trim(Mid(InStrX, NewI + 1))

                    InStrX = Trim(Left(InStrX, NewI - 1))

                End If


                .dtpCacheLastQDateNew.Value = CDate(InStrX & " " & HdrdtStr)

                CacheDateDone = InStrX
                CacheTimeDone = HdrdtStr
            End If


            If .chkCacheDeltaQuery.CheckState = CheckState.Checked Then

                fnDebug("Cache Add Delta Vendors doing delta query " & .dtpCacheLastQDateNew.Value, 5, False, True, True)

                InStrX = Format(.dtpCacheLastQDateNew.Value, "yyyy-MM-dd")
                HdrdtStr = Format(.dtpCacheLastQDateNew.Value, "HH:mm:ss")

                If Not VendorQuerySub("", "", "", Interop.QBFC13.ENActiveStatus.asAll, VendorDeltaCollection, Nothing, InStrX, HdrdtStr, "", "", "") Then
                    NewI = NewI
                End If

                VCtr = 0
                I = 0
                OutNdx = 0

                NewI = VendorDeltaCollection.Count

                fnDebug("Cache Add Delta Vendors doing delta returned " & NewI, 5, False, True, True)

                ThisCacheVendorNdx = -97

                If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(NewI)

                Call CheckVendorBounds(False, 500, 100, -9, False)

                For Each VendorDeltaRet In VendorDeltaCollection

                    StatStr = ""

                    I = 0

                    ThisCacheVendorNdx = -99

                    ' The delta vendor's Name is compared with the cached full name in
                    ' VendorNameAR, both in upper case.
                    sVNameDel = UCase(VendorDeltaRet.Name.GetValue)
                    sListIDDel = VendorDeltaRet.ListID.GetValue

                    colRel0 = VendorCollection.Count


                    cml = colRel0 + 40

                    Call CheckVendorBounds(False, 500, 100, -9, False)

                    NewI = VendorCollection.Count

                    For Each VendorRet In VendorCollection

                        I = I + 1
                        VCtr = I - 1

                        sVName = UCase(VendorNameAR(VCtr))
                        sListID = VendorListIDAR(VCtr)


                        If Not VendorRet Is Nothing Then
                            If VendorRet.ListID.GetValue <> sListID AndAlso sListID <> "" Then
                                NewI = NewI
                            End If
                        End If

                        ' test for listids when user changed name in QB

                        If (sListID <> "" AndAlso sListID = sListIDDel) Or (sVNameDel = sVName AndAlso sVName <> "") Then ' update QB cache Vendor collection


                            If VendorRet Is Nothing Then
                                fnDebug("Gl, replacing cache Vendor collection from nothing to " & sVNameDel, 5, False, True, True)

                            Else
                                ' CObj makes the FullName access late-bound on the stored vendor
                                ' object.
                                sVName = UCase(CObj(VendorRet).FullName.GetValue)

                                fnDebug("GL, Replacing cache Vendor collection from " & sVName & " to " & sVNameDel, 5, False, True, True)

                            End If

                            ListID = sListIDDel

                            If VendorListIDAR(VCtr) <> sListID AndAlso VendorListIDAR(VCtr) <> "" Then
                                NewI = NewI
                            End If

                            If sVNameDel <> sVName AndAlso sVName <> "" Then
                                fnDebug("CADC - same listids but different names " & sVNameDel & " " & sVName, 5, False, True, True)
                            End If

                            ThisCacheVendorNdx = VCtr

                            StatStr = "C " & VCtr

                            ' The position is VCtr + 1 because the collection is 1-based while the
                            ' arrays start at 0.
                            CollectionReplace(VendorCollection, ThisCacheVendorNdx + 1, VendorDeltaRet, "Vend Delta")

                            InStrX = VendorDeltaRet.Name.GetValue

                            On Error GoTo LocalErr

                            If VendorNameAR(VCtr) = InStrX Then
                                StatStr = "I"
                            End If

                            VendorNameAR(VCtr) = InStrX

                            HdrdtStr = VendorDeltaRet.Name.GetValue

                            VendorNameAR(VCtr) = HdrdtStr
                            VendorListIDAR(VCtr) = sListIDDel

                            VendorConfirmedAR(VCtr) = True

                            Exit For

                        End If

                    Next


                    ' An unmatched vendor is appended at VendorNdx and marked confirmed, and
                    ' VendorNdx is advanced afterwards.
                    If ThisCacheVendorNdx < 0 Then

                        Call CheckVendorBounds(False, 500, 100, -9, False)

                        VCtr = VendorNdx

                        VendorConfirmedAR(VendorNdx) = True

                        VendorNameAR(VendorNdx) = VendorDeltaRet.Name.GetValue

                        VendorListIDAR(VendorNdx) = VendorDeltaRet.ListID.GetValue

                        ThisCacheVendorNdx = VendorNdx

                        VendorNdx += 1

                        StatStr = "N"

                    End If


                    If StatStr = "N" Then VendorCollection.Add(VendorDeltaRet, Nothing, Nothing, Nothing)

                    If Not IsNothing(pOutIndAR) Then pOutIndAR(OutNdx) = StatStr

                    OutNdx += 1

                Next

                Call CollectionClear(VendorDeltaCollection)
            End If

            ' if there are records in the delta AR that do not exist in the cache replace cache with that one


            fnDebug("Cache Add Delta Vendors Exit ", 5, False, True, True)


            CacheAddDeltaVendors = True

        End With

        GoTo exitSub

LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        Msg = "Cache Add Delta Vendor Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)


exitSub:

        Exit Function

    End Function

    ''' <summary>
    ''' Runs the customer, item and vendor delta merges in that order, but only when both the cache
    ''' checkbox and the delta-query checkbox are checked; otherwise it returns False without
    ''' querying. Once all three have run it returns True, whatever each one returned. The order
    ''' matters: CacheAddDeltaItems sets the settings date to Now after a successful query, and the vendor
    ''' merge then resets it from CacheFileDateMod when a cache file was read.
    ''' </summary>
    Public Function CacheAddDelta(Optional ByRef pOutIndAR = Nothing) As Boolean

        On Error GoTo LocalErr

        With frmSettingsBase

            If Not .chkCacheEnabled.Checked Or Not .chkCacheDeltaQuery.Checked Then
                Exit Function
            End If

            Dim CustStatAR As Object = Nothing
            Dim ItemStatAR As Object = Nothing
            Dim VendStatAR As Object = Nothing

            If Not IsNothing(pOutIndAR) Then
                CustStatAR = New String(0) {}
                ItemStatAR = New String(0) {}
                VendStatAR = New String(0) {}
            End If

            If Not CacheAddDeltaCustomers(CustStatAR) AndAlso .chkCacheCustomers.CheckState = CheckState.Checked Then
            End If


            If Not CacheAddDeltaItems(ItemStatAR) AndAlso .chkCacheItems.CheckState = CheckState.Checked Then
            End If

            If Not CacheAddDeltaVendors(VendStatAR) AndAlso .chkCacheVendors.CheckState = CheckState.Checked Then
            End If

            If Not IsNothing(pOutIndAR) Then
                ReDim pOutIndAR(0)
                AppendDeltaStats(pOutIndAR, CustStatAR)
                AppendDeltaStats(pOutIndAR, ItemStatAR)
                AppendDeltaStats(pOutIndAR, VendStatAR)
            End If

        End With

        CacheAddDelta = True

        Exit Function

LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        Msg = "Cache Add Delta Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

    End Function

    Private Sub AppendDeltaStats(ByRef pOutIndAR As Object, ByVal pPartAR As Object)
        Dim I As Integer, Base As Integer
        If IsNothing(pPartAR) Then Exit Sub
        Base = UBound(pOutIndAR)
        ReDim Preserve pOutIndAR(Base + UBound(pPartAR))
        For I = 0 To UBound(pPartAR) - 1
            pOutIndAR(Base + I) = pPartAR(I)
        Next
    End Sub

    ''' <summary>
    ''' Merges items changed since the last cache query into the ItemX arrays and ItemCollection.
    ''' Each IORItemRet is unwrapped, and its full name (or Name when the full name is empty) and
    ''' ListID are read. It is then matched against cached entries by ListID or by name. Matched
    ''' entries are replaced in place and refreshed, and unmatched ones are added through addIt.
    ''' Statuses in pOutIndAR follow the customer scheme.
    ''' </summary>
    Public Function CacheAddDeltaItems(Optional ByRef pOutIndAR = Nothing) As Boolean

        On Error GoTo LocalErr

        ' routine to get all items that changed since the last cache query


        Dim sName As String

        Dim sName2 As String

        Dim foundB As Boolean

        Dim CacheDateDT, Cache2DateDT As Date

        Dim sListID, sListIDDel As String

        Dim InStrX, HdrdtStr As String

        Dim HdrAbsNdx As Integer

        Dim I As Integer, ICtr As Integer, OutNdx As Integer

        Dim ItmCnt As Short

        Dim colRel0 As Integer, cml As Integer

        Dim StatStr As String

        Dim ItemRet As Object

        fnDebug("Cache Add Delta Items Entered ", 5, False, True, True)

        With frmSettingsBase

            ' get files modified date and match to last query date
            If .chkCacheDeltaQuery.CheckState = CheckState.Checked Then

                If SysFileObj.FileExists(QBCachePth & frmSettingsBase.txtCacheFN.Text) Then
                    FileObj = SysFileObj.GetFile(QBCachePth & frmSettingsBase.txtCacheFN.Text)

                    CacheDateDT = FileObj.DateCreated

                    Cache2DateDT = FileObj.DateLastModified

                    InStrX = Cache2DateDT

                    HdrAbsNdx = InStr(InStrX, " ")

                    If HdrAbsNdx > 0 Then

                        HdrdtStr = Trim(Mid(InStrX, HdrAbsNdx + 1))

                        InStrX = Trim(Left(InStrX, HdrAbsNdx - 1))

                    End If

                Else
                    fnDebug("Cache Add Delta Items - no cache file", 5, False, True, True)
                End If

                Call CollectionClear(ItemDeltaCollection)

                If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(0)

                If CacheFileDateMod > CacheDateNone Then

                    InStrX = CacheFileDateMod

                    HdrAbsNdx = InStr(InStrX, " ")

                    HdrdtStr = "00:00"

                    If HdrAbsNdx > 0 Then

                        HdrdtStr = Trim(Mid(InStrX, HdrAbsNdx + 1))

                        InStrX = Trim(Left(InStrX, HdrAbsNdx - 1))

                    End If

                    CacheDateDone = InStrX
                    CacheTimeDone = HdrdtStr

                End If

                InStrX = Format(.dtpCacheLastQDateNew.Value, "yyyy-MM-dd")
                HdrdtStr = Format(.dtpCacheLastQDateNew.Value, "HH:mm:ss")

                fnDebug("Cache Add Delta Items doing delta query " & InStrX & " " & HdrdtStr, 5, False, True, True)

                If Not ItemQuerySubNew("", Interop.QBFC13.ENActiveStatus.asAll, InStrX, Today, "", "", "", "", "", False, Val(frmSettingsBase.txtIterationMax.Text) > 0, frmSettingsBase.txtIterationMax.Text, Nothing, Nothing, -11, False, HdrdtStr, TimeOfDay, ItemDeltaCollection, False, "", "", "", True, "", "", "", "") Then
                    HdrAbsNdx = HdrAbsNdx
                Else
                    ' The settings date moves to Now right after a successful query, so it becomes the start of
                    ' the next delta query and the date that WriteQBCacheFromAR writes into the
                    ' header.
                    .dtpCacheLastQDateNew.Value = Now()
                End If

                ICtr = 0
                I = 0
                OutNdx = 0

                HdrAbsNdx = ItemDeltaCollection.Count

                fnDebug("Cache Add Delta Items doing delta returned " & CStr(HdrAbsNdx), 5, False, True, True)

                ThisCacheItemNdx = -97

                If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(HdrAbsNdx)

                ' The arrays are sized once for every delta item and checked again before each
                ' record, since addIt writes at ItemXndx.
                Call CheckItemXBounds(False, 2000, 1000, ItemXndx + ItemDeltaCollection.Count)

                ' With an empty ItemCollection there is nothing to match, so every delta record
                ' falls straight through to addIt with ThisCacheItemNdx set to -2000.
                foundB = ItemCollection.Count = 0


                For Each ORItemDeltaRet In ItemDeltaCollection

                    StatStr = ""
                    I = 0

                    ThisCacheItemNdx = -99

                    Call CheckItemXBounds(False, 2000, 1000, -33)

                    ItemDeltaRet = GetItemRetFromOrType(ORItemDeltaRet, False, False, -111)

                    QBGetValFN(ItemDeltaRet, sName, True, False)

                    fnDebug("Cache Add Delta Items 11111 Item=" & sName, 5, False, True, True)

                    ' The full name is read first, and Name is the fallback when QBGetValFN yields
                    ' nothing.
                    If sName = "" Then QBGetVal(ItemDeltaRet.Name, sName, True, False, False, False)

                    sListIDDel = ItemDeltaRet.ListID.GetValue

                    colRel0 = ItemCollection.Count

                    cml = colRel0 + 40

                    Call CheckItemXBounds(False, 2000, 1000, -33)

                    If foundB Then
                        ThisCacheItemNdx = -2000
                    Else
                        For Each ORItemRet In ItemCollection
                            ' Cleared on each pass so that a Nothing placeholder left by
                            ' DoItemBuildIIF does not reuse the previous item's object; such
                            ' entries are logged as replaced "from nothing".
                            ItemRet = Nothing

                            If ORItemRet Is Nothing Then
                                HdrAbsNdx = HdrAbsNdx
                            Else
                                ItemRet = GetItemRetFromOrType(ORItemRet, False, False, -111)

                            End If

                            I = I + 1
                            ICtr = I - 1
                            sName2 = UCase(ItemXFNAR(ICtr))

                            sListID = ItemXListIDAR(ICtr)


                            If Not ItemRet Is Nothing Then
                                If ItemRet.ListID.GetValue <> sListID AndAlso sListID <> "" Then
                                    HdrAbsNdx = HdrAbsNdx
                                End If
                            End If

                            If I >= 18 Then
                                HdrAbsNdx = HdrAbsNdx
                            End If

                            fnDebug("Cache Add Delta Items 2222 Item=" & sName2, 5, False, True, True)

                            ItmCnt += 1

                            ' The label is refreshed once every 100 compared entries, so long
                            ' scans stay visible without redrawing on every item.
                            If ItmCnt > 99 Then
                                ItmCnt = 0
                                lblMsgCurr.Text = "Cache Delta Item lookup " & sName & " " & sName2

                                lblMsgCurr.Refresh()

                            End If


                            ' test to see if list id or full(long) name matches item name

                            If (sListID <> "" AndAlso sListID = sListIDDel) Or (sName = sName2 AndAlso sName2 <> "") Then ' update QB cache Item collection


                                If ItemRet Is Nothing Then
                                    fnDebug("Cache Add Delta Items , replacing cache Item collection from nothing to " & sName, 5, False, True, True)

                                Else
                                    sName2 = UCase(ItemRet.FullName.GetValue)


                                    fnDebug("GIRFOT, Replacing cache Item collection from " & sName2 & " to " & sName, 5, False, True, True)

                                End If

                                ListID = sListIDDel

                                If ItemXListIDAR(ICtr) <> sListID AndAlso ItemXListIDAR(ICtr) <> "" Then
                                    HdrAbsNdx = HdrAbsNdx
                                End If

                                If sName <> sName2 AndAlso sName2 <> "" Then
                                    fnDebug("CADC - same listids but different names " & sName & " " & sName2, 5, False, True, True)
                                End If

                                ThisCacheItemNdx = ICtr

                                StatStr = "C " & ICtr

                                ' Replaces the 1-based collection position ICtr + 1 with the delta
                                ' wrapper, keeping the IORItemRet form that the collection holds.
                                CollectionReplace(ItemCollection, ThisCacheItemNdx + 1, ORItemDeltaRet, "Cust Delta")

                                QBGetValFN(ItemDeltaRet, InStrX, False, False)

                                If ItemXFNAR(ICtr) = InStrX Then
                                    StatStr = "I"
                                Else
                                    HdrAbsNdx = HdrAbsNdx
                                End If
                                ItemXFNAR(ICtr) = InStrX

                                HdrdtStr = ItemDeltaRet.Name.GetValue

                                ItemXNameAR(ICtr) = HdrdtStr

                                ' As in the loader, each name array falls back to the other so
                                ' that neither stays empty.
                                If ItemXNameAR(ICtr) = "" Then
                                    ItemXNameAR(ICtr) = ItemXFNAR(ICtr)
                                End If

                                If ItemXFNAR(ICtr) = "" Then
                                    ItemXFNAR(ICtr) = ItemXNameAR(ICtr)
                                End If

                                ItemXListIDAR(ICtr) = sListIDDel

                                ' Both confirmed flags are set so later steps treat the entry as
                                ' returned by the latest query.
                                ItemXConfirmedAR(ICtr) = True
                                ItemXConfirmedRecentAR(ICtr) = True

                                Exit For

                            End If

                        Next

                        ' Flow continues at addIt for an unmatched record and at loopback for a
                        ' matched one; the empty-collection case reaches addIt by falling out of
                        ' the If.
                        If ThisCacheItemNdx < 0 Then
                            GoTo addIt
                        Else
                            GoTo loopback
                        End If
                    End If

' New entries take both names from the delta record. AddItemToARandCollection receives the full
' name, the wrapper and its ortype, and ItemXndx is advanced only after the confirmed flags are
' set at the current index.
addIt:


                    Call CheckItemXBounds(False, 2000, 1000, -33)

                    ICtr = ItemXndx

                    ItemXNameAR(ItemXndx) = ItemDeltaRet.Name.GetValue

                    QBGetValFN(ItemDeltaRet, ItemXFNAR(ItemXndx), False, False)

                    AddItemToARandCollection(ItemXFNAR(ItemXndx), ORItemDeltaRet, ORItemDeltaRet.ortype, Nothing, -9999, "")
                    ItemXConfirmedAR(ItemXndx) = True

                    ItemXConfirmedRecentAR(ItemXndx) = True
                    sListID = ""

                    ThisCacheItemNdx = ItemXndx


                    ItemXndx = ItemXndx + 1
                    StatStr = "N"

' Both paths end here: the wrapper is appended to ItemCollection only when no entry holds its
' position yet, and the record's status is stored at OutNdx.
loopback:

                    If ItemCollection.Count < ThisCacheItemNdx + 1 Then ItemCollection.Add(ORItemDeltaRet, Nothing, Nothing, Nothing)

                    If Not IsNothing(pOutIndAR) Then pOutIndAR(OutNdx) = StatStr

                    OutNdx += 1

                Next

                Call CollectionClear(ItemDeltaCollection)

            End If

            fnDebug("Cache Add Delta Items Exit ", 5, False, True, True)


            CacheAddDeltaItems = True

        End With

        Exit Function

LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        ' Error 438 is the runtime's "object doesn't support this property or method" error. It is
        ' skipped with Resume Next, so for an item type that lacks a member read here, that value
        ' stays unset and processing continues.
        If Ern = 438 Then Resume Next

        Msg = "Cache Add Delta Item Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)

    End Function

#End Region


    ''' <summary>
    ''' Selects the column map for the current row. The row's first field, in upper case, is looked
    ''' up in HdrNamesAR, and the matching entry of HdrsNdxAR becomes sNdxAR, with copies in xNdxAR
    ''' and tNdxAR and its position in thisHdrNdx. When nothing matches, all of these keep the
    ''' previous row's values. TRNS rows take tNdxAR from xNdxAR. On an error the function returns
    ''' False without a report unless it is in testing mode.
    ''' </summary>
    Private Function GetDynaNdxAR() As Boolean

        On Error GoTo LocalErr

        Dim arNum As Short

        ' Only the first matching header is used, because the loop exits on the first hit.
        For arNum = 0 To HdrNdx - 1
            'QuickBooks Classes are dynamic so we need to find the correct header
            If HdrNamesAR(arNum) = UCase(Flds(0)) Then
                sNdxAR = HdrsNdxAR(arNum)
                thisHdrNdx = arNum
                xNdxAR = VB6.CopyArray(sNdxAR)

                tNdxAR = VB6.CopyArray(sNdxAR)

                Exit For

            End If

        Next

        If UCase(Flds(0)) = "TRNS" Then

            tNdxAR = VB6.CopyArray(xNdxAR)

        End If

        GetDynaNdxAR = True


        Exit Function

LocalErr:

        Ern = Err.Number

        Erd = Err.Description

        Msg = "Get Dyna Ndx AR Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

    End Function

#End Region

End Module
