Imports Scripting

Partial Module aIIFImporterM
#Region "Constants"
    '=Global Constants
    Public Const KWQBNameCon As String = "%qbn%"
    Public Const FTPDispWhenDownEachCon As String = "DownloadEach"
    Public Const FTPDispWhenDownAllCon As String = "DownloadAll"
    Public Const FTPDispWhenImportEachCon As String = "ImportloadEach"
    Public Const FTPDispWhenImportAllCon As String = "ImportloadAll"
    Public Const lstOptQBOEDONTuseDiscountLineEn As Short = 0
    Public Const lstOptQBOEDONTuseTaxLineEn As Short = 1
#End Region 'Constants
#Region "Variables"

#Region "General"
    ''' <summary>
    ''' Declared with Dim at module level, unlike the Public fields around it, so only code in this
    ''' module's partial parts can see it.
    ''' </summary>
    Dim CustomerAddSubIIF_Level As Short
    Public MyCustFound As Boolean
    Public FileEncodeWrong As Boolean
    Public ThisStoreNdx As Short
    Public DoingCompanies As Boolean

    Public CMTrnsToPostRefNoAR() As String
    Public CMTrnsToPostTxnIDAR() As String
    Public CMTrnsToPostAmtAR() As Double
    Public CMTrnsToPostEditSequenceAR() As String
    Public CMTrnsToPostNdx As Short = 0

    Public bAnyTransErrs As Boolean

    Public Const IgnoreInd As String = "--Ignore--"
    Public TheCMTxnID As String = ""
    Public Doing1CM As Boolean = True

    Public TheRefNo As String
    Public TheName As String
    Public TheDate As String
    Public TheAmt As String
    Public TheDateStrOurFormat As String
    Public UseCustNm As String
    Public DoingNSO As Boolean
    Public OrigRec As String
    Public QBAccntSepCharsAlternative As String
    Public SplashSkipBol As Boolean '20080818
    Public ImportAllBol As Boolean '20100706
    Public DoFTPImport As Boolean '20100730
    Public BatchCompaniesFileBol As Boolean '20110819

    Public WorkPath As String '20110308
    Public ForExeCountsAR() As Integer '20110308
    Public ForExeAmtsAR() As Double '20110308
    ''' <summary>
    ''' Files and companies take slots 0 and 1, while ForExeMaxEn is 3, so slot 2 has no named
    ''' constant here.
    ''' </summary>
    Public Const ForExeFilesProcessedEn As Integer = 0
    Public Const ForExeCompaniesProcessedEn As Integer = 1
    Public Const ForExeMaxEn As Integer = 3 'keep last

    'for ReportItemsList
    Public FileToImport As String
    Public MainCaptionB4Company As String

    Public ListRepVendorHeadersAR() As String
    Public ListRepVendorHeadersUniqueAR() As String
    Public ListRepVendorHeadersCntAR() As Short
    Public ListRepVendorHeaders1stPtrAR() As Short

    Public ListRepAccntHeadersAR() As String


    Public Const ListMappingAccntEn As Short = 0        'QB
    Public Const ListMappingVendorEn As Short = 2
    '=20090102
    Public Const lstOptMiscCreditInvoiceOneAtATimeEn As Short = 0
    Public Const lstOptMiscCreditViaRPEn As Short = 1
    Public AccntOverridesTrnsTypeAR(,) As String 'map AR full name, plus link to account overrides
    '20110320 Note, these two arrays contain EITHER ACCOUNT names OR BANK account names
    Public AccntOverridesAccntIfItsAR(,) As String 'account names, these are separate overrides for undeposited funds account depending on the type of payment, cash, check, etc.

    '20070112 Added sales tax code to transaction
    Public DoSalesTax As Boolean
    Public bIsItemGroup As Boolean
    Public RunningPaymentAmtDbl As Double
    Public RunningPaymentAmtThisSPLDbl As Double
    Public TaxAmtAutoSTaxDbl As Double
    Public TaxableTrnsAmtDbl As Double
    Public TaxAmtFromQB As Double
    Public ThisItemTaxYN As String
    Public DontDispTaxMsgBol As Boolean
    Public ItIsApplyingCreditsOnly As Boolean
    Public DoingCMAppliesBol As Boolean
    Public SpecCMName As String
    Public Const FromRPCon As String = "RP"
    Public Const FromCMCon As String = "CM"
    Public Const FromACCon As String = "AC"
    Public AllRecsAR() As String
    Public AllRecsNdx As Integer
    Public AllRecsPtr As Integer
    Public TrnsRecsAR() As String
    Public TrnsRecDoingPtr As Integer
    Public RecsThisTrnsAR() As String
    Public RecsThisTrnsNdx As Integer
    Public TermsDiscountCMTxnID As String
    Public TermsDiscountItem As String
    Public TermsDiscount As String
    Public TermsDiscountCMAccnt As String
    Public TermsDiscountInvTxnID As String
    Public TermsDiscountAmtDbl As Double
    Public ItIsTermsDiscount As Boolean
    Public DidTheTermsDiscountThisTrans As Boolean
    Public DoRPCMApply As Boolean
    Public DoCMCMApply As Boolean
    Public bStop As Boolean
    Public bStopIgnore As Boolean
    Public TimerRunningLng As Integer

    Public DoingMonitorRun As Boolean '20090524
    Public DoingFileMapRun As Boolean '20100102
    Public DoingFTPRun As Boolean '20110319

    Public dTotaAmtThisRun As Double
    Public dTotaAmtThisRunAR() As Double
    Public RPTotalSoFarDbl As Double
    Public CMTotalSoFarDbl As Double

    Public GenTextStream As TextStream

    Public CFLIneAR() As String 'this was brought over from the older cash flow import program from 2001, no idea how it is used
    Public TrnsHdrAR() As String
    Public SPLHdrAR() As String
    Public CustTaxCode As String
    Public CustTaxItem As String
#End Region 'General

    '=Import of lists Variables
    ''' <summary>
    ''' array which contains the 3 columns of data for account select
    ''' </summary>
    ''' <remarks></remarks>
    Public AgingTitleAR() As String 'was compare1AR
    Public AgingRepDataAR(,) As String 'was compare2AR
    'This is the name ptr on the new Aging Report
    Public Const AgingRepNameEn As Short = 1
    ''' <summary>
    ''' The name column is 1 and the current column is 2, so column 0 of the aging data has no named
    ''' constant here.
    ''' </summary>
    Public Const AgingRepCurrentEn As Short = 2

    '=Reports
    'the names of the report program
    Public sRepPgmNamesAR() As String
    Public iRepNdxAR() As Short
    Public iRepMax As Short
    Public RepTitleAR() As String 'array which contains the 3 colmns of data for account select
    Public RepDataAR() As String 'array which contains the 3 columns of data for account select
    Public RepTotalAR() As Object 'array which contains the 3 colmns of data total.  Both strings and doubles are in here
    Public iRepFOpenBal As Short 'RepFieldOpenBal
    Public iRepFAmount As Short 'RepFieldAmount
    Public iRepFDate As Short 'RepFieldDate
    Public iRepFName As Short 'RepFieldName
    Public iRepFType As Short 'RepFieldNam
    Public iRepFRefNo As Short 'RepFieldRef
    Public iRepRefNum As Short 'RepFieldRefNo

    Public Const Skipping As String = "SKIPPING"
    Public SkippingBol As Boolean 'when skipping trans 20100709

#Region "ProductUpdate "
    Public ParsingDlm As String '20100914
#End Region 'ProductUpdate 

#Region "Bill Payments "
    Public BpVcPtr As Short 'this is the running pointer into the arrays
    'these items are used when needing to know the total paid on a bill to the bank (actually credit data so needed to be seperate)
    Public BpVcAmtDblAR() As Double
    Public BpVcTxnIDAR() As String
    Public BpVCAPAccntAR() As String

    Public Const Tax1En As Short = 0
    Public Const Tax2En As Short = 1
    ''' <summary>
    ''' TaxMaxEn aliases Tax2En (1), so the two tax slots run from 0 to 1.
    ''' </summary>
    Public Const TaxMaxEn As Short = Tax2En
    Public dTaxesAR() As Double

    '=Sales Tax
    '=QB SDK Parse Object Code, when parsing an invoice, it picks one of these up
    Public BillTxnCacheBol As Boolean
    Public InvoiceTxnCacheBol As Boolean
#End Region 'Bill Payments 
#Region "Account Overrides"
    '=Account Overrides
    Public Const cboAccntIfIncEn As Short = 0
    Public Const cboAccntIfCOGSEn As Short = 1
    Public Const cboAccntIfAssetEn As Short = 2
    '20090702 these are tabs for the internal settings screen
    Public Const TabGeneralEn As Short = 0
    Public Const TabSettingsEn As Short = 1
    ''' <summary>
    ''' The tab numbers chain from one another: advanced settings shares 1 with settings, unattended
    ''' is 5, control 6, internal 7 and columns 9.
    ''' </summary>
    Public Const TabAdvSettingsEn As Short = TabSettingsEn
    Public Const TabUnattendedEn As Short = TabAdvSettingsEn + 4
    Public Const TabControlEn As Short = TabUnattendedEn + 1
    Public Const TabInternalEn As Short = TabControlEn + 1 'these are hidden ones
    Public Const TabColumnsEn As Short = TabInternalEn + 2
    Public Const TabRepEn As Short = 3
    '20081221 Account Overrides tab for quicker access.
    Public Const TabOverridesEn As Short = TabRepEn + 1
    Public OrigCaption As String 'holds the base Caption property for the form, pulled from the form at form load
    Public bInItemGroup As Boolean
    Public bInItemAssembly As Boolean
    Public ItemGrpName As String

    Public HdrsNdxAR() As Object
    Public HdrNamesAR() As String
    Public HdrNdx As Short

    '=List Unattended Item Names
    'these are the three grids in the Detailed grouping, in the unattended group box
    Public Const chkDoListAccntEn As Short = 0
    Public Const chkDoListCustomersEn As Short = 1
    ''' <summary>
    ''' chkAllowUnattendedEn sits at 2, between the list entries, so the list indexes 0 to 10 are
    ''' not a continuous run of lists.
    ''' </summary>
    Public Const chkAllowUnattendedEn As Short = 2
    Public Const chkDoListEmployeesEn As Short = 3
    Public Const chkDoListVendorsEn As Short = 4
    Public Const chkDoListOtherNamesEn As Short = 5
    Public Const chkDoListRepEn As Short = 6
    Public Const chkDoListShipMethodEn As Short = 7
    Public Const chkDoListTermsEn As Short = 8
    Public Const ChkDoPayMethodEn As Short = 9
    Public Const chkDoListPriceLevelEn As Short = 10

    '20090130 so we can see when looking at code what type of transaction is being used
    Public Const chkDOInvoicesEn As Short = 0
    Public Const chkDoSalesReceiptEn As Short = 1 '20080112
    Public Const chkDoEstimateEn As Short = 2
    Public Const chkDoSalesOrderEn As Short = 3
    Public Const chkDoCreditMemosEn As Short = 4
    Public Const chkDoPaymentsEn As Short = 5
    Public Const chkDoDepositsEn As Short = 6
    Public Const chkDoChecksEn As Short = 7
    Public Const chkDoBillsEn As Short = 8
    Public Const chkDoBillPaymentsEn As Short = 9
    Public Const chkDoCreditCardChargesEn As Short = 10
    Public Const chkDoCreditCardCreditsEn As Short = 11
    Public Const chkDoVendorCreditsEn As Short = 12 '20080918
    Public Const chkDoPOsEn As Short = 13 '20080729
    Public Const chkDoJournalsEn As Short = 14
    ''' <summary>
    ''' The transaction check indexes run from 0 to 14, and the all-transactions entry is 15.
    ''' </summary>
    Public Const chkDoAllTransEn As Short = 15
#End Region 'Account Overrides
#Region "Build SDK XML Pvt Functs "

    '=Variables
    Public Const Deb As String = "IIFImporter2Deb.TXT"
    Public Const IniFN As String = "IIFImporter2.ini"
    ''' <summary>
    ''' This holds the same file name as IniFN, so both constants point at one file.
    ''' </summary>
    Public Const IniFNOld As String = "IIFImporter2.ini" '20100902
    Public Const cQBXMLMajorVersion As Short = 3
    Public Const cQBXMLMinorVersion As Short = 0

    Public TrnsType As String '20070508
    Public splFlds() As String 'this gets used in a few places
    Public Obj As Object

#End Region 'Build SDK XML Pvt Functs 
#Region "Replace Variables IIF to Non IIF "
    Public CFLineDataAR(,) As String 'was CashDetailAR
    Public cfLineNdx As Short
    Public cfColNdx As Short
    Public CFTxnDataAR() As String 'was CashTxnDataAR
    Public cfTxnNdx As Short
#End Region 'Replace Variables IIF to Non IIF 
#Region "Constants"
    Public Const optOverrideHiddenNoneEn As Short = 0      '20110216
    Public Const optOverrideHiddenInactiveEn As Short = 1  '20110216
    Public Const optOverrideHiddenActiveEn As Short = 2    '20110216
#End Region 'Constants
#Region "DoneListAllDone Variables "
    Public sRecordAR() As String
    Public iRecNdx As Short
    Public iRecMax As Short
    Public sRecordHasNoCR As Boolean
#Region "Bill Payments FromName "
    Public Const chkBillRefNoInMemoYes As Short = 0
    Public Const chkBillRefNoInRefNum As Short = 1


    Public Const chkInvRefNoInMemoYes As Short = 0
    Public Const chkInvRefNoInRefNum As Short = 1


    Public Const chkBPAutoLUAlphaYesEn As Short = 0
    Public Const chkBPAutoLUAlphaByDateEn As Short = 1
#End Region 'Bill Payments FromName 
    '=Variables
    Public ReturnedFullName As String 'returned full name from BuildQBList

    Public tHdr As String
    Public sHdr As String
    Public HdrWritten As Boolean

    ''' <summary>
    ''' Because this is a Const set to True, any test of it always takes the True path.
    ''' </summary>
    Public Const optDoMinTrnsSize As Boolean = True
    Public DoingCheck As Boolean

#Region "AmtFrom"
    Public aNdx As Integer
    ''' <summary>
    ''' Private, unlike the neighbouring aNdx, so it is visible only inside this module.
    ''' </summary>
    Private Amt As Double
#End Region 'AmtFrom
    Public Closed As Boolean 'if the customer is closed
#Region "AddBillCMAddMsgFrom "
    Public ReplaceIt As Boolean
#End Region 'AddBillCMAddMsgFrom 
    Public AddrAR() As String
    Public adrNdx As Short
    Public Addr As String
    Public Const AddrNotesEn As Short = 19 '4 '20080702
    Public Const AddrLinesEn As Short = 5 '20071008
    Public Const AddrCityEn As Short = 10 '4
    Public Const AddrStateEn As Short = 11 '5
    Public Const AddrZipEn As Short = 13 '6
    ''' <summary>
    ''' The postal code and country indexes both resolve to 13, so they share one slot with the zip
    ''' index.
    ''' </summary>
    Public Const AddrPostalCodeEn As Short = AddrZipEn '6
    Public Const AddrCountryEn As Short = AddrPostalCodeEn '6
    ''' <summary>
    ''' This is 19, the same slot as AddrNotesEn.
    ''' </summary>
    Public Const AddrNoteEn As Short = 19 '8 '20080624
    Public Const AddrCountyEn As Short = 15
    ''' <summary>
    ''' Every address index named here falls below this value of 20.
    ''' </summary>
    Public Const AddrMaxEn As Short = 20 '20080702
    Public iAd As Short 'used for general address array indexing
#Region "BuildIIFCheckMiscFrom "
    Public ReplaceFromAR() As String 'replace from array
    Public ReplaceToAR() As String 'replace to array
    Public repNdx As Integer
    Public IX As Integer

#End Region 'BuildIIFCheckMiscFrom 
    Public CFReqNdx As Integer
    Public CFOndx As Integer
    Public CFRatesNdx As Integer
    Public CFRatesNameAR() As String
    Public CFRatesNamesAR() As String
    Public CFReqNamesAR() As String

    Public RPDoing As String 'holds the type of Apply Receipt or 'RP'
    Public CMDoing As String
    Public DoingFunction As String 'holds the type of transaction such as Rename or 'REN'
    ''' <summary>
    ''' These function markers are full uppercase words, so any exact comparison must use the same
    ''' spelling.
    ''' </summary>
    Public Const FunRename As String = "RENAME"
    Public Const FunDELETE As String = "DELETE"
    Public Const FunAppend As String = "APPEND"

    Public mName As String 'customer name
    Public ParentName As String 'parent customer (job) name

    'For DisplaySevErrors.ErrSevMax
    Public ErrSevMax As Object

    Public isPending As Boolean 'if the customer is Pending

    Public dSalesTaxItemsAR() As Double
    Public CityIn As Short
    Public Const ChannelSup As String = "CS"
    Public Const ChannelTT As String = "TT"
    Public Const CustElnoFenCon As String = "ElnoFen, Inc"
    Public NameNdx As Short

    Public TrnsNoAR() As String 'take from dataAR
    Public TrnsIDAR() As String 'take from dataAR
    Public TrnsESAR() As String 'take from dataAR
    Public TrnsBalAmtAR() As Double 'keep as a running balance
#End Region 'DoneListAllDone Variables 
#Region "CustList Variables"

#Region "TxnListSub"
    Public TrnsDateAR() As Date '20070619 added array to use in ArrangeNumeric 
    Public TrnsXNdxAR() As Short
#End Region 'TxnListSub
    Public itrnNdx As Integer

#End Region 'CustList Variables

#Region "Products and Services List"
    Public sTaxFlds() As Object
    Public qbPth As String
    Public myVbYesNo As Short

    Public Const PTCOLDate As Short = 0 'if you change this, change the detailMatchAR adjacent
    Public Const PTCOLAccnt As Short = 1 'if you change this, change the detailMatchAR adjacent     '20071222
    Public Const PTColItem As Short = 7
    Public Const PTColInvAdj As Short = 12
    Public Const PTColAssetVal As Short = 13
    Public Const PTColInventoryVal As Short = 14
#End Region 'Products and Services List

    ''' <summary>
    ''' These fields are filled from the My.Forms default instances when the module initializes, so
    ''' they refer to the forms that existed at that moment.
    ''' </summary>
    Public FormMain As frmMain = My.Forms.frmMain
    Public FormSettings As frmSettings = My.Forms.frmSettings
    Public FormSettingsBase As frmSettingsBase = My.Forms.frmSettingsBase
    Public FormSplash As frmSplash = My.Forms.frmSplash
    Public FormInternal As frmInternal = My.Forms.frmInternal
    Public FormQBCompanyWhich As frmQBCompanyWhich = My.Forms.frmQBCompanyWhich
    Public FormQBFiles As frmQBFiles = My.Forms.frmQBFiles
    Public FormProductUpdate As frmProductUpdate = My.Forms.frmProductUpdate
    Public FormImportResults As frmImportResults = My.Forms.frmImportResults
    ''' <summary>
    ''' Holds a reference to frmMain's lblMsg label, taken from the default frmMain instance.
    ''' </summary>
    Public lblMsgCurr As Label = My.Forms.frmMain.lblMsg

    Public DoingTrns As String = ""
    Public OriginalTrns As String = ""
    Public ItemAssemblyName As String = ""
#End Region 'Variables
    Dim xadfd As String = "a" 'just to remove warning of unused variable in PrintOutAARegKey below

    ''' <summary>
    ''' Resizes sNdxAR to 231 slots (0 to 230), discarding any earlier contents because ReDim is
    ''' used without Preserve, then sets every slot to -7.
    ''' </summary>
    Public Sub Resetflds()
        ReDim sNdxAR(230)

        For papp As Short = 0 To UBound(sNdxAR)
            sNdxAR(papp) = -7
        Next
    End Sub

    ''' <summary>
    ''' Builds a document number from the import file's name and, optionally, a running journal
    ''' sequence. It returns empty when CommonM.thisPV is below 8, no rule is chosen, or the name
    ''' cannot be split; DoAutoInc then falls back to plain incrementing. pOutSeq is written only
    ''' when the reset-on-file option is on, and pOutReason explains an empty result caused by the
    ''' file name.
    ''' </summary>
    Private Function DoAutoIncAdvanced(ByRef pOutSeq As String, Optional ByRef pOutReason As String = "") As String
        Dim UsePart As Integer
        Dim NewDocNum As String
        Dim NextSeq As Long
        Dim NameParts() As String
        Dim BaseName As String = ""
        Dim FirstPart As String = ""

        NewDocNum = ""
        NameParts = Nothing
        pOutReason = ""
        Try
            CommonM.fnDebug("Do Auto Inc Advanced Entered ", 5, False, True, True)
            ' Both of these guards leave NewDocNum empty and set no reason, which DoAutoInc treats
            ' as the rule not applying.
            If CommonM.thisPV < 8 Then Exit Try
            If FormMain.cboAutoIncRules.Text = "" OrElse FormMain.cboAutoIncRules.Text.StartsWith("--") Then Exit Try

            If Not FormMain.filIIF.FileName.Contains(".") Then
                pOutReason = "No dot in name " & FormMain.filIIF.FileName
                Exit Try
            End If

            ' Only the text before the first dot is checked, so a split character that appears
            ' only after a dot does not count. For example, 'STORE.A-1.iif' with '-' fails here
            ' because the first part is just 'STORE'.
            FirstPart = FormMain.filIIF.FileName.Split("."c).First()
            If Not FirstPart.Contains(FormMain.txtAutoIncFileSplitChar.Text) Then
                pOutReason = "Not split char in name " & FormMain.filIIF.FileName & " char=" & FormMain.txtAutoIncFileSplitChar.Text
                Exit Try
            End If

            ' BaseName holds the same text as FirstPart. With a non-empty split character, the
            ' check above guarantees that splitting it gives at least two parts.
            BaseName = FormMain.filIIF.FileName.Split("."c)(0)
            NameParts = Split(BaseName, FormMain.txtAutoIncFileSplitChar.Text)
            If FormMain.txtAutoIncFileSplitChar.Text <> "" Then
                ' Rules are matched by prefix, ignoring case. Rule text that matches none of the
                ' three leaves UsePart at 0, so the first part is used. Example: 'STORE-1042.iif'
                ' with '-' gives the parts STORE and 1042. USE SECOND PART and USE LAST PART both
                ' yield 1042, and USE FIRST PART yields STORE.
                If FormMain.cboAutoIncRules.Text.ToUpper().StartsWith("USE FIRST PART") Then
                    UsePart = 0
                ElseIf FormMain.cboAutoIncRules.Text.ToUpper().StartsWith("USE SECOND PART") Then
                    If NameParts.Length < 1 Then
                        pOutReason = "name cannot support 2nd part " & FormMain.filIIF.FileName & " char=" & FormMain.txtAutoIncFileSplitChar.Text
                        Exit Try
                    End If
                    UsePart = 1
                ElseIf FormMain.cboAutoIncRules.Text.ToUpper().StartsWith("USE LAST PART") Then
                    ' For 'A-B-C.iif' with '-', this gives index 2, so the part used is C.
                    UsePart = NameParts.Length - 1
                End If
                ' This guard keeps an index past the end from throwing. In that case BaseName
                ' stays the whole text before the dot.
                If UsePart < NameParts.Length Then
                    BaseName = NameParts(UsePart)
                End If
                NewDocNum = BaseName
            End If

            ' With reset-on-file on, the journal number is appended using the pattern text as a
            ' .NET numeric format string. For example, journal 7 with pattern 000 appends 007,
            ' turning 1042 into 1042007, and pOutSeq becomes 8.
            If FormMain.chkAutoIncResetOnFile.Checked Then
                ' This is set first so that if the formatting on the next line throws, pOutSeq
                ' still holds the current sequence unchanged rather than an advanced one.
                pOutSeq = FormMain.txtAutoIncJournal.Text
                NewDocNum = NewDocNum & Val(FormMain.txtAutoIncJournal.Text).ToString(FormMain.cboAutoIncPattern.Text)
                ' Val counts non-numeric journal text as 0, so the next sequence is then 1.
                NextSeq = CLng(Val(Val(FormMain.txtAutoIncJournal.Text)) + 1)
                pOutSeq = CStr(NextSeq)
            End If
        Catch ex As Exception
            pOutReason = "Do Auto Inc Advanced Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            ' In testing mode, execution halts in the debugger before the error is reported.
            If CommonM.MyTesting Then
                Stop
            End If
            ' The reason becomes the message. The second argument is a tab-separated CRITICAL
            ' record made of the current input count, the current name and the reason, and the
            ' user is offered Yes to continue or No to terminate.
            CommonM.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CommonM.InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        End Try

        CommonM.fnDebug("Do Auto Inc Advanced Exit " & NewDocNum & ", Reason=" & pOutReason, 5, False, True, True)
        Return NewDocNum
    End Function

    ''' <summary>
    ''' Returns the next document number after pDocNum without ever assigning to pDocNum itself.
    ''' When CommonM.thisPV is 8 or more, the file-name rule is tried first; any non-empty result
    ''' wins and sets pOutAdvancedUpdate. Otherwise the number at the end of pDocNum is incremented,
    ''' and its zero-padded width is kept.
    ''' </summary>
    Public Function DoAutoInc(ByRef pDocNum As String, Optional ByRef pOutAdvancedUpdate As Boolean = False, Optional ByRef pOutSeq As String = "", Optional ByRef pOutReason As String = "") As String
        Dim sl As Integer
        Dim sLastChar As String
        Dim fs As String
        Dim ns As String
        Dim dn As Long
        Dim dl As Integer

        On Error GoTo Err_Handler
        pOutReason = ""
        CommonM.retB = 0
        pOutAdvancedUpdate = False

        ' The default result is the input unchanged, which is also what comes back if an error
        ' occurs before a new value is assigned.
        DoAutoInc = pDocNum

        If CommonM.thisPV >= 8 Then
            ' Only pOutSeq is passed, so a reason set by DoAutoIncAdvanced is not copied into
            ' pOutReason and shows only in that routine's exit debug line.
            DoAutoInc = DoAutoIncAdvanced(pOutSeq)
            If DoAutoInc <> "" Then
                pOutAdvancedUpdate = True
                GoTo ExitRtn
            End If
        End If

        ' For fully numeric input, '1041' gives '1042'. Format '0' drops leading zeros, so '0099'
        ' gives '100'. Decimal text is rounded by CLng, so '12.5' becomes 13.5 and then 14.
        If IsNumeric(pDocNum) Then
            dn = CLng(Val(pDocNum) + 1)
            DoAutoInc = Format(dn, "0")
        Else
            'determine if there is a # at the end of the Replace Docnum
            'othewise, the Doc No must be a string
            For sl = Len(pDocNum) To 1 Step -1
                sLastChar = Mid$(pDocNum, sl, 1)
                If IsNumeric(sLastChar) = False Then Exit For
            Next

            fs = Microsoft.VisualBasic.Left(pDocNum, sl)
            ' Example 'INV0099': sl is 3, the prefix is 'INV' and dl is 4. The suffix 99 becomes
            ' 100, padded with the pattern '0000' to '0100', giving 'INV0100'. A number that
            ' outgrows its width widens the result, so 'INV99' gives 'INV100'.
            dl = Len(pDocNum) - sl
            dn = CLng(Val(Mid$(pDocNum, sl + 1)) + 1)
            ns = New String("0"c, dl)

            DoAutoInc = Microsoft.VisualBasic.Left(pDocNum, sl) _
                      & Microsoft.VisualBasic.Compatibility.VB6.Support.Format(dn, ns)
        End If
ExitRtn:
        CommonM.fnDebug("Do Auto Inc Exit " & DoAutoInc & ", Reason=" & pOutReason, 5, False, True, True)
        Exit Function
' Records the error number and text in CommonM, reports it as CRITICAL and resumes at ExitRtn. The
' caller therefore gets whatever DoAutoInc held when the error struck, which at worst is the
' original pDocNum.
Err_Handler:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description

        pOutReason = "Do Auto Inc Err=" & CommonM.Ern & " " & CommonM.Erd
        If CommonM.MyTesting Then
            Stop
            ' In testing mode, Resume re-runs the statement that failed once the debugger stop is
            ' passed.
            Resume
        End If
        CommonM.DoErrorsNoReturnStd(pOutReason, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True)
        Resume ExitRtn
    End Function

End Module
