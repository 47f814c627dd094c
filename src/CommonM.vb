Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft
Imports Microsoft.VisualBasic.Compatibility
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Partial Module CommonM

  ''' <summary>
  ''' Starts at -3, which lies outside the 1 to 7 range of the standard message box result codes.
  ''' </summary>
  Public VBYesNoOkCancelMine As Integer = -3

  ''' <summary>
  ''' Declared with upper bound 12, so the array has 13 slots numbered 0 to 12 and a month number 1
  ''' to 12 can index it directly, leaving slot 0 spare.
  ''' </summary>
  Public MonthsAR(12) As String
  Public DaysInMoAR(12) As Short
  Public LoadComplete As Boolean
  Public ProductEndDate As Date
  Public ProductUpdateEndDate As Date
  Public ProductEndGraceDays As Double = 15
  Public ProductEndGraceDateEnd As Date
  Public ProductMsgDate As String = ""
  Public ProductStatus As Integer = 0
  ''' <summary>
  ''' Starts outside the 0 to 9 range of the pv edition constants below, so it equals no edition
  ''' until it is assigned.
  ''' </summary>
  Public ProductDBPV As Integer = -9988  'db Product Version # used in Product_Fld_Status record.  I.e. "Platinum, etc."

  ''' <summary>
  ''' Five comma-separated column names, written as the first line of a CSV error log.
  ''' </summary>
  Public Const ErrLogHdrCon As String = "Date/Time,Severity,Rec#,ID,Msg"

  '// Let op following #s does not match FldList used above, it is app generated.
  Public Const ErrLogSevEn As Short = 1
  ''' <summary>
  ''' Counting Severity as 1, the values 5 to 7 go past the five columns named in ErrLogHdrCon.
  ''' </summary>
  Public Const ErrLogRecNoEn As Short = 2
  Public Const ErrLogIDEn As Short = 3
  Public Const ErrLogMsgEn As Short = 4
  Public Const ErrLogDocNumEn As Short = 5
  Public Const ErrLogNameEn As Short = 6
  Public Const ErrLogAmtEn As Short = 7
  Public Const ErrLogMaxEn As Short = 20

  ''' <summary>
  ''' Unlike the other command words it ends in an equals sign, so in an argument the text after it
  ''' is the value.
  ''' </summary>
  Public Const CommandImport As String = "Import="
  Public Const CommandMonitor As String = "MONITOR"
  Public Const CommandFolder As String = "Folder"
  Public Const CommandFTPImport As String = "FTPIMPORT"

  ''' <summary>
  ''' Visual Basic strings have no escape sequences, so each of these holds two characters, a
  ''' backslash and a letter, rather than a control character; NL and t further down hold the real
  ''' ones.
  ''' </summary>
  Public NLc As String = "\n"
  Public Tabc As String = "\t"
  Public LFc As String = "\l"
  Public CRc As String = "\r"

  ''' <summary>
  ''' With this custom format, 12.5 prints as "12.50" and 12.345678 as "12.34568": always two
  ''' decimals, and at most five.
  ''' </summary>
  Public FormatPrice As String = "0.00###"
  Public FormatAmt As String = "0.00"
  ''' <summary>
  ''' Groups thousands and rounds to a whole number, e.g. 1234567.8 prints as "1,234,568".
  ''' </summary>
  Public FormatLarge As String = "#,###,##0"
  Public Const FormatBig As String = "#,###,##0"

  Public CBOIndex As Short = 0
  Public CTLIndex As Short = 0  'used in 2.0.35+ to identify readline's in iniFixCheckBlockErrs
  Public lblIndex As Short = 0

  Public iniNdx As Short = 0
  Public CloseDownWhenDoneIfNoErrorsBol As Boolean
  Public CloseDownWhenDoneBol As Boolean
  Public CloseDownWhenDoneIfNoErrWarnsBol As Boolean

  Public RunSilent As Boolean

  Public TheDebugFN As String
  Public TheDebugFFN As String
  Private FnDebugMsg2Do As String = ""
  Private FnDebugsMyOutCnt As Long

  Public oJunk As Object

  Public Const ZTemp As String = "Z:\Temp\"
  Public Const Amp As String = "&"  'amper
  Public Const AmpX As String = "%26"  'amper
  Public chkBypassItemQueryLogical As Boolean


  ''' <summary>
  ''' VB FileOpen numbers; files open at the same time need different numbers, so 118 here, 111 for
  ''' debug and 122 for errors must stay distinct.
  ''' </summary>
  Public IniFileNo As Short = 118
  ''' <summary>
  ''' Read once, when the module is first used, from the assembly version as four dot-separated
  ''' parts.
  ''' </summary>
  Public AppVer As String = My.Application.Info.Version.ToString
  ''' <summary>
  ''' 9 is the Visual Basic run-time error number for subscript out of range, for comparing with
  ''' Err.Number.
  ''' </summary>
  Public ErrOutOfBounds As Integer = 9
  ''' <summary>
  ''' The level constants rise with severity (info 2, warning 6, error 9), and the starting value 5
  ''' sits above info and below warning.
  ''' </summary>
  Public DebugLevel As Short = 5
  Public Const ErrorLvlEn As Short = 9 '//errors and worse, also must clear the Done flags for trns and inv
  Public Const WarningLvlEn As Short = 6
  Public Const InfoLvlEn As Short = 2


  ''' <summary>
  ''' The negative values are the special hWndInsertAfter handles for SetWindowPos, and the conSwp
  ''' values are its wFlags bits; HWND_TOPMOST repeats conHwndTopmost and HWND_NORMAL repeats
  ''' conHwndNoTopmost.
  ''' </summary>
  Public Const conHwndTop As Short = 0
  Public Const conHwndBottom As Short = 1
  Public Const conHwndTopmost As Short = -1
  Public Const conHwndNoTopmost As Short = -2
  Public Const conSwpNoSize As Short = 1
  Public Const conSwpNoMove As Short = 2
  Public Const conSwpNoActivate As Short = 16
  Public Const conSwpShowWindow As Short = 64
  Public Const HWND_TOPMOST As Short = -1
  Public Const HWND_NORMAL As Short = -2

  ''' <summary>
  ''' A single backslash, since a VB literal does not double it; the three constants below hold the
  ''' same one character.
  ''' </summary>
  Public Const ToolTipSep As String = "\"

  Public Const SlashBack As String = "\" 'one is for the parser going to the file system
  Public Const BackSlash As String = "\" 'one is for the parser going to the file system
  Public Const Slash As String = "\" 'one is for the parser going to the file system
  Public Const BrackSQOp As String = "["
  Public Const BrackSQCL As String = "]"
  Public Const BrackCurlyOp As String = "{"
  Public Const BrackCurlyCl As String = "}"
  Public Const ParenOp As String = "("
  Public Const ParenCl As String = ")"
  Public Const Pipe As String = "|"
  Public Const Colon As String = ":"
  Public Const SemiColon As String = ";"
  Public Const DOT As String = "."
  Public Const Comma As String = ","
  Public Const Tilde As String = "~"
  Public Const ExclamationPt As String = "!"
  Public Const Dash As String = "-"
  Public Const Hyphen As String = "-"
  ''' <summary>
  ''' rBracket holds the opening curly brace and lBracket the closing one, the same values as
  ''' BrackCurlyOp and BrackCurlyCl.
  ''' </summary>
  Public Const rBracket As String = "{"
  Public Const lBracket As String = "}"

  Public iLvl As Short

  Public RequestXML As String
  Public ResponseXML As String

  Public Const PHParSimpleCon As String = "PHPARSIMPLE"  'placed at start of simple Ini parm
  Public Const PHParComplexCon As String = "PHPARCOMPLEX"  'placed at start of complext Ini parm, means expanded when the Ini is reloaded
  Public Const ParseCon As String = "P("
  Public Const ParseSimpleCon As String = "Parse"  'placed at start of simple Ini parm
  Public Const ParseMultiCon As String = "ParseMulti"  'placed at start of simple Ini parm
  Public Const ParseWdCon As String = "ParseWd"  'placed at start of simple Ini parm

  Public Const cPrf As String = " -- "

  ''' <summary>
  ''' All three start with cPrf, a space then two dashes, so one prefix test matches every one of
  ''' these placeholder entries.
  ''' </summary>
  Public Const cNone As String = " -- None --"  'con is used to compare the results, if the first two chars are dash's, then will be treated as empty
  Public Const conAll As String = " -- All --"  'con is used to compare the results, if the first two chars are dash's and All, then wil be treated as all
  Public Const cPickOne As String = " -- Pick One -- "  'con is used to compare the results, if the first two chars are dash's and All, then wil be treated as all

  Public Const ErrorC As String = "ERROR"
  Public Const Warning As String = "WARNING"
  Public Const Info As String = "INFO"
  Public Const Crit As String = "CRITICAL"

  Public IniAR() As String
  Public QBErrorAR() As String
  Public QBMsg As String

  Public CtlInternalCollection As Collection
  Public CtlFormNamesAR() As String
  Public CtlFormsNdx As Short
  Public CtlCollectionAR() As Collection

  Public FormsAR() As Form
  Public FormsNdxAR() As Short

  Public ReDoIniSwt As Boolean
  ''' <summary>
  ''' Begins with a semicolon, the usual INI comment marker, so a version line written with it reads
  ''' as a comment to INI parsers.
  ''' </summary>
  Public Const iniVerCon As String = ";Ver="
  Public IniVerNo As String 'pieces of record, major.minor.patch
  Public INIVer As String 'content of record
  Public DateTimeLastExecuted As Date
  Public DateTimeOfIniSave As Date
  Public ThisVer As String
  Public ThisVerNo As String  'major.minor.patch
  Public XMLAR() As String

  Public Const ImpResTrnsEn As Short = 0
  Public Const ImpResCustEn As Short = 1
  Public Const ImpResItemEn As Short = 2
  Public Const ImpResOtherEn As Short = 3
  Public Const ImpResVendorEn As Short = 4
  Public Const ImpResOtherNameEn As Short = 5
  Public Const ImpResEmployeeEn As Short = 6
  Public Const ImpResAccntEn As Short = 7
  Public SamplePath As String
  Public PPWasJustCreated As Boolean
  Public iniFFnInPgmfiles As String
  Public bIniInUserAppData As Boolean
  Public bProdPathInUserAppData As Boolean
  Public FileObj As Scripting.File
  Public AppVerFormat4 As String
  Public AppVerNewAvail As String

  ''' <summary>
  ''' A time-only literal means midnight on 1 January 0001, the same value as a Date that was never
  ''' assigned, so comparing against it detects an unset date.
  ''' </summary>
  Public Const DateNilCon As Date = #12:00:00 AM#
  Public ZeroDate As Date
  Public ForeignCurrencySymbolsAR() As String

  Public ArgAR() As String
  Public ArgCnt As Short

  Public TheFFN As String = ""
  Public TheFN As String = ""

  ''' <summary>
  ''' These are the codes DoCountries returns and stores in OSCountry; the United Kingdom is "UK"
  ''' here, not the ISO 3166 code "GB".
  ''' </summary>
  Public Const DefaultCountry As String = "US"  'United States of America
  Public Const US As String = DefaultCountry
  Public Const CA As String = "CA"
  Public Const UK As String = "UK"
  Public Const NZ As String = "NZ"
  Public Const AU As String = "AU"
  ''' <summary>
  ''' SN is not in the DoCountries table, so that function never returns it.
  ''' </summary>
  Public Const SN As String = "SN"
  Public CountriesAliasAR() As String
  Public cCountries As String
  Public CountriesAndCodesAR() As String
  Public CountriesOfficialCodesAR() As String
  Public CountryAR() As String
  Public CountryNdx As Short
  Public CountriesAR() As String
  Public CountryAbrAR() As String
  Public ThisCountryNdx As Short
  Public VendorAddCnt As Integer
  Public CustModCnt As Integer
  Public SkipSPLs As Boolean

  Public Const cboAllInd As String = "/all/"

  Public Const InvoiceC As String = "Invoice"
  Public Const EstimateC As String = "Estimate"
  Public Const SalesOrderC As String = "SalesOrder"
  Public Const SalesReceiptC As String = "SalesReceipt"
  Public Const ReceivePaymentC As String = "ReceivePayment"
  Public Const CreditMemoC As String = "CreditMemo"
  Public Const InvoiceFullC As String = "Invoice"
  Public Const EstimateFullC As String = "Estimate"
  Public Const SalesOrderFullC As String = "Sales Order"
  Public Const SalesReceiptFullC As String = "Sales Receipt"
  Public Const ReceivePaymentFullC As String = "Receive Payment"
  Public Const CreditMemoFullC As String = "Credit Memo"
  Public Const BillC As String = "Bill"
  Public Const VendorCreditC As String = "Vendor Credit"
  Public Const CheckC As String = "Check"
  Public Const PurchaseOrderC As String = "Purchase Order"
  Public iniDefaultNamesAR() As String
  Public iniDefaultFormAR() As String
  Public iniDefaultValAR() As String

  Public IniIgnoreKWAR() As String
  Public IniIgnoreKWFormAR() As String
  Public IniRepKWAR() As String
  Public IniRepKWFormAR() As String

  Public IniIgnoreKWValAR() As String  'null means ignore any line whose Keyword matches, if Value not null and matches, then ignore that line
  Public IniRepValAR() As String
  Public IniFndValAR() As String

  Public NotUsingQB As Boolean
  Public bClipBoardDisabled As Boolean

  Public NoDateCon As Date
    Public ProfileName As String
    Public D4 As Double
    Public D2 As Double
    Public D As Double
    Public D1 As Double
    Public D3 As Double
    Public D5 As Double
    Public Dbl As Double

    Public MyCommand As String
    Public TheErrFn As String
  Public TheErrFFN As String
  Public ErrorB4LogOpen As Boolean 'used in the DataErrLog.AddITem when we try to add a record to the log without it being open)

  Public Const TheErrFileNumber As Short = 122
  Public Const TheDebugFileNumber As Short = 111

  Public ChksARs() As Short
  Public optsARs() As Boolean

  Public DoingForIntuitBol As Boolean

  Public CLST As System.Windows.Forms.CheckedListBox
  Public CBO As System.Windows.Forms.ComboBox
  Public CHK As System.Windows.Forms.CheckBox
  Public FRM As System.Windows.Forms.Form
  Public txt As System.Windows.Forms.TextBox
  Public lblCtl As System.Windows.Forms.Label
  Public FIL As VB6.FileListBox
  Public LST As System.Windows.Forms.ListBox
  Public OPT As System.Windows.Forms.RadioButton
  Public FRA As System.Windows.Forms.GroupBox
  Public CMD As Button
  Public MNU As ToolStripMenuItem
  Public TabPage As TabPage
  Public InGoodRecCnt As Integer

  ''' <summary>
  ''' VB doubles a quote inside a literal, so DQ is one double-quote character, DDQ two in a row and
  ''' TDQ three.
  ''' </summary>
  Public Const DQ As String = """"
  Public Const DDQ As String = """"""
  Public Const SQ As String = "'"
    Public Const TDQ As String = """"""""

    Public L4 As Integer
    Public L2 As Integer
    Public L As Integer
    Public L1 As Integer
    Public L3 As Integer
    Public L5 As Integer

    Public DateTimeStrThisRun As String 'used in Import, ImportTakeCustMST, and Util's
  Public iFnoRedo As Short
  Public RedoFN As String
  Public RedoFFN As String

  Public Const SW_SHOWNORMAL As Short = 1

  Public bGoodAll As Boolean
  Public bGood As Boolean

  Public gblS As String 'mod level variable used on non recursive calls to pass back value from function, to avoid having to do a Globals NameSpace call
  Public FExt As String
  Public sAR2() As String
  Public sAR3() As String
  Public sarCnt As Short
  Public sar2Cnt As Short
  Public sar3Cnt As Short
    Public s2AR(,) As String

    ''' <summary>
    ''' In VB.NET one As clause types every name in the list, so all six are Boolean and, on the
    ''' next line, all four are Object.
    ''' </summary>
    Public B4 As Boolean
    Public B2 As Boolean
    Public B1 As Boolean
    Public B3 As Boolean
    Public B5 As Boolean
    Public V2, V, V1, V3 As Object
    Public KeyVal As String
    Public KeyWord As String
    Public KeySubName As String

    Public Dt2 As Date
    Public Dt1 As Date
    Public Dt3 As Date
    Public DateNil As Date
    Public Const NIL As String = ""
    Public Const Sp As String = " "
    Public Const SP2 As String = "  "
    Public Const SP3 As String = "   "
    Public Const SP4 As String = "    "
    Public Const SP5 As String = "     "
    Public Const Ts2 As String = vbTab & vbTab
    Public Const Ts3 As String = vbTab & vbTab & vbTab
    Public Const Ts4 As String = vbTab & vbTab & vbTab & vbTab
    Public Const TS5 As String = vbTab & vbTab & vbTab & vbTab & vbTab

    Public Const MsgYesNoCancel As String = "YES to continue, NO to terminate, Cancel to cancel operation"
    Public Const MsgYesNoCancelFix As String = "YES to Fix, NO to Skip, Cancel to STOP Import"
    Public Const MsgYesNoCancelSkip As String = "YES to Continue, No to Skip, Cancel to cancel import"
    Public Const MsgYesNoCancelStop As String = "YES to continue, NO to terminate, Cancel to cancel operation"
  Public Const MsgYesToRetry As String = "YES to Retry, No to TERMINATE"
  Public Const MsgYesToRetryCancel As String = "YES to Retry, No to TERMINATE, Cancel to cancel QuickBooks connection"
  Public Const MsgYesNoRetrySkip As String = "YES to Retry, No to Skip, Cancel to stop import"

  Public MyDate As String
  Public SQL As String
  ''' <summary>
  ''' 70 is the Visual Basic run-time error number for permission denied, raised when a file cannot
  ''' be opened because access is refused.
  ''' </summary>
  Public Const ErrFileLockedEn As Short = 70

  ''' <summary>
  ''' These values overlap the TrnsCntEn and TC groups below: 4 is both TrnsAddedEn and AddedCntEn,
  ''' and 10 is both ItemsAddedEn and TCCMaddedEn, so each group only has meaning against its own
  ''' array.
  ''' </summary>
  Public Const ErrCntEn As Short = 0
  Public Const WarnCntEn As Short = 1
  Public Const TrnsAddedEn As Short = 4
  Public Const CustomersAddedEn As Short = 6
  Public Const CustomersModedEn As Short = 7
  Public Const PaymentMethodAddedEn As Short = 9
  Public Const ItemsAddedEn As Short = 10
  Public Const VendorsAddedEn As Short = 11
  Public Const VendorsModedEn As Short = 12
  Public Const OtherNmAddedEn As Short = 13
  Public Const EmployeesAddedEn As Short = 14
  Public Const OtherNamesAddedEn As Short = 15
    Public Const TrnsModedEn As Short = 16
  Public Const TheCntMaxEn As Short = 20

  ''' <summary>
  ''' Sales kinds take 0 to 4 and purchase kinds 20 to 22, so a single comparison against 20
  ''' separates the two families.
  ''' </summary>
  Public Const zInvoiceEn As Short = 0
  Public Const zSalesReceiptEn As Short = 1
  Public Const zSalesOrderEn As Short = 2
  Public Const zEstimateEn As Short = 3
  Public Const zReceivePaymentEn As Short = 4

  Public Const zBillEn As Short = 20
  Public Const zPurchaseOrderEn As Short = 21
  Public Const zVendorCreditEn As Short = 22
  Public zTransNamesAR() As String

  Public Const TrnsCntEn As Short = 2
  Public Const InvCntEn As Short = 3
  Public Const AddedCntEn As Short = 4
  Public Const NotDoneCntEn As Short = 5
  Public Const DoneCntEn As Short = 6
  Public Const AnyTypeEn As Short = 7

  Public Const TCCMaddedEn As Short = 10
  Public Const TDCMDeletedEn As Short = 11
  Public Const CMFndCntEn As Short = 12
  Public Const TimeTrackAddedEn As Short = 13
  Public Const TermsAddedEn As Short = 14
  Public Const TCVendorsAddedEn As Short = 15
  Public Const TCEmployeesAddedEn As Short = 16
  Public Const TCOtherNmAddedEn As Short = 17
    Public Const TCCustomersAddedEn As Short = 18
    Public Const TCReceivePaymentsModedEn As Short = 19
    Public Const TCCntMaxEn As Short = 30

    Public TheCountsAR() As Integer


    Public Const AmtMaxEn As Integer = 30
    Public TheAmtsAR() As Double
    Public TheAmtsInFileAR() As Double
    Public TheAmtsThisExecAR() As Double

    Public TheAmtsNdx As Short = 0

    ''' <summary>
    ''' Starts at -4, which matches none of the z transaction constants.
    ''' </summary>
    Public zThisTransNdx As Short = -4

    Public saveNdx As Short
    Public iErrLvl As Short
    Public saveAR() As String = {}
    Public Saves As String

    Public gblChkDontAskAgain As Boolean
    Public bAccountPermissionsErr As Boolean
    Public MyComputer As Boolean

    Public Pth As String                      '// File Path
    Public Fn As String                      '// File Name

    Public Const ReasonCon As String = ", Reason="

    Public SysFileObj As Scripting.FileSystemObject
    Public Const retBExit As Short = -9000
    Public OutCnt As Integer

    Public CurrDateYYYYMMYY As String = ""
    ''' <summary>
    ''' Editions rise in value with rank and 4 and 6 are unused, so a comparison such as thisPV
    ''' &gt;= pvGold picks gold and above.
    ''' </summary>
    Public Const pvTrialExpired As Short = 0
    Public Const pvFree As Short = 1
    Public Const pvLE As Short = 2
    Public Const pvStandard As Short = 3
    Public Const pvSilver As Short = 5
    Public Const pvGold As Short = 7
    Public Const pvPlatinum As Short = 8
    Public Const pvDiamond As Short = 9
    ''' <summary>
    ''' Six spaces then a dash.
    ''' </summary>
    Public Const AccntDlm As String = "      -"
    Public AccntAP As String = "QuickBooks"
    Public FreeTransCnt As Short
    Public iTrialDaysLeft As Integer
    Public thisPV As Short
    Public pvTrialEdAsked As Boolean = False
    ''' <summary>
    ''' pvTrialMaxEn is 3, one past the two entries defined here (0 and 1), which leaves room for
    ''' more.
    ''' </summary>
    Public Const pvTrialMaxTransEn As Short = 0
    Public Const pvTrialMaxRowsEn As Short = 1
    Public Const pvTrialMaxEn As Short = 3
    ''' <summary>
    ''' The upper bound is pvDiamond + 1 = 10, giving 11 slots, so every edition value from 0 to 9
    ''' has its own slot.
    ''' </summary>
    Public pvLevelsAR(pvDiamond + 1) As String
    Public pvTrialMax As Short
    Public pvTrialMaxAR() As Short

    Public pvTrial As Boolean = True
    Public pvTrialCnt As Short = 0
    Public bPVItFree As Boolean
    Public bPVFreeSupported As Boolean
    Public Const FreeEdSupport As Boolean = True

    Public splashSwt As Boolean


    Public Const iniFn As String = "IIFImporter2.ini"
    Public iniFFn As String
    Public saveINIFFn As String

    Public Flds() As String
    Public nxtFlds() As String
    Public PrevFlds() As String
    Public SaveFlds() As String
    Public iFlds As Short

    Public HdrFlds() As String
    Public iNdx As Integer
    Public WhereAT As String

    Public InCnt As Integer
  Public InCntWorkingOn As Integer

  Public ErrLogOpened As Boolean

  Public ErrLogOutCnt As Long

    Public DoingXLS As Boolean

    Public Curryy As String
    Public CurrMM As String
    Public ThisDD As String
    Public iCurrYY As Short
    Public iCurrMM As Short
    Public iCurrDD As Short
    Public CurryyYY As String
    Public iCurryyyy As Short

    Public MyCustAR() As String = {}
    Public MyCustLevelAR() As String
    Public MyCountryAR() As String
    Public MyRegOwnerAR() As String
    Public MyRegOrgAR() As String
    Public MyRegLevelAR() As Short
    Public MyRegCountryAR() As String
    Public MyCustGrpAR() As String
    Public MyQBOEAR() As Boolean

    ''' <summary>
    ''' Position n holds the nth capital letter, e.g. Mid(Alfa, 3, 1) gives "C".
    ''' </summary>
    Public Const Alfa As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

    ''' <summary>
    ''' Standard Windows file attribute bits; combine them with Or, e.g. faREADONLYcon Or
    ''' faHIDDENcon gives 3, and pass the result to SetFileAttributes.
    ''' </summary>
    Public Const faREADONLYcon As Short = &H1
    Public Const faHIDDENcon As Short = &H2
    Public Const faSYSTEMcon As Short = &H4
    Public Const faARCHIVEcon As Short = &H20
    Public Const faNORMALcon As Short = &H80

#Region "Change Company File Related Items"
    ''' <summary>
    ''' Builds the name and code tables for five countries, reads the user's regional country name
    ''' and short date pattern, and returns the two-letter code of the matching country, or an empty
    ''' string when the name is not in the table. It also sets ThisCountryNdx and OSCountry as side
    ''' effects, so callers can read the result from either the return value or those globals.
    ''' </summary>
    Public Function DoCountries() As String
        ' A negative start means the check at the end stays false unless the loop finds a match;
        ' CountryNdx is reset so the count is rebuilt on every call.
        ThisCountryNdx = -93
        CountryNdx = 0
        Dim C As String = ""
        Dim i As Short
        Dim CountryREgvalue As String
        fnDebug("Do Countries- Registry Country=" & CountryREgvalue, 5, False, True, True)
        ' The arrays are grown to 21 slots so entries can be added before the count is known, then
        ' trimmed to fit below.
        ReDim Preserve CountriesAR(20), CountryAbrAR(20)
        i = 0
        CountriesAR(i) = "Australia"
        CountryAbrAR(i) = AU
        i = i + 1
        CountriesAR(i) = "Canada"
        CountryAbrAR(i) = CA
        i = i + 1
        CountriesAR(i) = "New Zealand"
        CountryAbrAR(i) = NZ
        i = i + 1
        CountriesAR(i) = "United Kingdom"
        CountryAbrAR(i) = UK
        i = i + 1
        CountriesAR(i) = "United States"
        CountryAbrAR(i) = US
        i = i + 1
        ' After five entries i is 5, so the ReDim leaves upper bound 5 with slot 5 empty; the loop
        ' below stops at CountryNdx - 1 = 4 and never compares that empty slot.
        CountryNdx = i
        ReDim Preserve CountriesAR(i), CountryAbrAR(i)
        ' &H80000001 is the Windows HKEY_CURRENT_USER root, so both values come from the current
        ' user's regional settings, not the machine's.
        CountryREgvalue = RegistryStuff.regQuery_A_Key(HKEY_CURRENT_USER, "Control Panel\International\", "sCountry", True, Nothing)
        ' The short date pattern is stored in SecurityIncludeM.sRegistryShortDate and is not part
        ' of the return value.
        SecurityIncludeM.sRegistryShortDate = RegistryStuff.regQuery_A_Key(&H80000001, "Control Panel\International\", "sShortDate", True, Nothing)
        fnDebug("Do Countries- Registry Country=" & CountryREgvalue, 5, False, True, True)
        For i = 0 To CountryNdx - 1 'Aus, Cad, NZ, UK, US
            ' Whole-name equality: a registry value of "Canada" stops at index 1 and sets
            ' OSCountry to "CA", while a name such as "Germany" matches nothing and leaves
            ' ThisCountryNdx at -93.
            If CountryREgvalue = CountriesAR(i) Then
                ThisCountryNdx = i
                OSCountry = CountryAbrAR(i)
                Exit For
            End If
        Next
        fnDebug("Do Countries- Registry Country=" & CountryREgvalue & ", OSCountry=" & OSCountry, 5, False, True, True)

        ' With no match, C stays an empty string and OSCountry keeps whatever it held before, so
        ' callers get an empty return rather than DefaultCountry.
        If ThisCountryNdx > -1 Then
            C = CountryAbrAR(ThisCountryNdx)
            OSCountry = CountryAbrAR(ThisCountryNdx)
        End If
        Return C
    End Function

#End Region
End Module
