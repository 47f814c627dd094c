Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.Windows.Forms
Imports System.IO
Imports System.Collections.Generic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Declared Public without WithEvents, so code outside the form can reach it but no Handles
	''' clause can bind to its events. A ToolTip shows text only for controls registered on it
	''' through SetToolTip, and one instance serves any number of controls.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' Public and not WithEvents, so other classes can open it directly but no Handles clause binds
	''' its FileOk event here. ShowDialog returns DialogResult.OK only when the user confirms a
	''' choice, and FileName carries that choice only after an OK result.
	''' </summary>
	Public CDOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents cboAutoIncPattern As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cboAutoIncRules As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents lblDragDrop1 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents chkMarkInvIfPaid As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkReformatAddress As System.Windows.Forms.CheckBox
    Friend WithEvents txtBlankAddressLine As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Short holds -32768 through 32767 and starts at 0. Arithmetic that pushes it past 32767
    ''' raises OverflowException, because VB checks integer overflow unless that check is turned off
    ''' for the project.
    ''' </summary>
    Dim TheFilePtr As Short
    ''' <summary>
    ''' The array is Nothing until a ReDim or an assignment gives it elements. UBound, Length or a
    ''' For Each over it before then throws rather than treating it as empty.
    ''' </summary>
    Dim IIFTypesAR() As String 'used at beginning of code to strore everything from COMMON\IIFTypes.txt
    ''' <summary>
    ''' Class-level Dim fields are Private to frmMain. This Boolean starts False and the Integer
    ''' below starts at 0, and both keep their values between events because they live on the form
    ''' instance rather than inside one handler.
    ''' </summary>
    Dim MainDropDragInHere As Boolean
    Dim MainDropDragCnt As Integer

    ''' <summary>
    ''' As a Const, the value is fixed at compile time and substituted at each use, and it fits the
    ''' Short range. Being negative, it can never equal a zero-based index such as the 0 to 7 slot
    ''' numbers of the column controls.
    ''' </summary>
    Const IgnoreColIndCon As Short = -3319 '999ddcb Use to tag cbo/chks that are for ignoring a column

    ''' <summary>
    ''' Size is a value type, so this field starts at 0 by 0 and each assignment copies Width and
    ''' Height. A ratio taken against it before it is set divides by zero. With VB's / operator the
    ''' result is a Double, so that gives Infinity or NaN rather than an exception.
    ''' </summary>
    Public LastSize As Size
    ''' <summary>
    ''' Both names in this declaration are Integer, because one As clause covers every name listed
    ''' before it. Both start at 0 and can hold negative values, such as -200 when a width drops
    ''' from 1000 to 800.
    ''' </summary>
    Public ScreenWidthChange, ScreenHeightChange As Integer
    ''' <summary>
    ''' Both are Double and start at 0.0, so they can hold fractional ratios. For example, a width
    ''' that grows from 800 to 1000 gives 1000 / 800 = 1.25.
    ''' </summary>
    Public ScreenWidthRatio, ScreenHeightRatio As Double

    ''' <summary>
    ''' Like IIFTypesAR, this array starts as Nothing. Reading Length or an element before it is
    ''' assigned throws NullReferenceException.
    ''' </summary>
    Private fAR() As String

    ''' <summary>
    ''' A String field starts as Nothing. VB's = operator and Len treat Nothing as a zero-length
    ''' string, so InvNoStr = "" is True at first. Instance calls such as InvNoStr.Trim throw
    ''' NullReferenceException until a value is stored.
    ''' </summary>
    Private InvNoStr As String

    Private afName As Short
    Private afAccntType As Short

    ''' <summary>
    ''' Boolean fields default to False, and nothing in this declaration sets it, so every new
    ''' frmMain instance begins with this flag cleared.
    ''' </summary>
    Private bInTrns As Boolean

    ''' <summary>
    ''' These are plain references without WithEvents. Pointing one at a combo box on the form
    ''' creates no event binding. The field then refers to that same control object, so any change
    ''' made through it shows on the control itself.
    ''' </summary>
    Private CBO As System.Windows.Forms.ComboBox
    Private CBO2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A private compile-time constant of 1. As a Short it widens implicitly wherever an Integer
    ''' index is expected, so it can index a collection without a cast.
    ''' </summary>
    Const TabSettingsEn As Short = 1
    Private bDoQBDo As Boolean
    ''' <summary>
    ''' prevIIFType and ThisIIFType both start as Nothing. VB's = treats two Nothing strings as
    ''' equal, so comparing them before either is set reports them as the same. String comparison
    ''' with = is also case-sensitive under the default Option Compare Binary.
    ''' </summary>
    Private prevIIFType As String
    Private ThisIIFType As String

    Private bPLDone As Boolean
    ''' <summary>
    ''' PrevPL and PL follow the same rules as prevIIFType and ThisIIFType. Both start as Nothing,
    ''' so PrevPL = PL is True until one of them receives a value.
    ''' </summary>
    Private PrevPL As String
    Private PL As String
    ''' <summary>
    ''' Typed Object, so under Option Strict Off any value can be stored and every operation on it
    ''' is late-bound, resolved at run time. A Boolean stored here is boxed. Comparing it with
    ''' another value converts at run time and throws InvalidCastException when no conversion
    ''' exists.
    ''' </summary>
    Private OriginalchkOnlineEdition As Object
    ''' <summary>
    ''' Double stores binary fractions, so decimal amounts are not always exact. For example, 0.1 +
    ''' 0.2 yields 0.30000000000000004, and an equality test against 0.3 returns False.
    ''' </summary>
    Private PaymentAmtDbl As Double
    ''' <summary>
    ''' Boolean fields default to False, so this flag reads False on a new form instance until code
    ''' sets it.
    ''' </summary>
    Private EOF1 As Boolean
    Private bDoingDict As Boolean
    ''' <summary>
    ''' DictFFn starts as Nothing. The System.IO File and Path methods imported by this file reject
    ''' a Nothing path with ArgumentNullException, so a value must be assigned before DictFFn is
    ''' passed to them.
    ''' </summary>
    Private DictFFn As String
    ''' <summary>
    ''' These List fields are Nothing until a New List is assigned. Count or an index on one before
    ''' then throws NullReferenceException, and an index at or past Count throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public cboIgnoreColumnType As List(Of System.Windows.Forms.ComboBox)
    Public cboIgnoreColumn As List(Of System.Windows.Forms.ComboBox)
    ''' <summary>
    ''' Typed ComboBox to match the eight fields _cboRepaceColumn_0 through _cboRepaceColumn_7, so
    ''' one index can reach any of them once they are added in order.
    ''' </summary>
    Public cboRepaceColumn As List(Of System.Windows.Forms.ComboBox)
    ''' <summary>
    ''' Each of these three lists has the CheckBox type of the _0 and _1 pair with the same stem,
    ''' such as _chkRPInvRefNoInMemo_0 and _chkRPInvRefNoInMemo_1, so two elements cover each pair.
    ''' </summary>
    Public chkRPInvRefNoInMemo As List(Of System.Windows.Forms.CheckBox)
    Public chkCMInvRefNoInMemo As List(Of System.Windows.Forms.CheckBox)
    Public chkBillRefNoInMemo As List(Of System.Windows.Forms.CheckBox)
    Public chkIgnoreColumn As List(Of System.Windows.Forms.CheckBox)
    ''' <summary>
    ''' Typed GroupBox to match _fraBase_0 through _fraBase_9, which makes ten frames in all,
    ''' numbered 0 to 9.
    ''' </summary>
    Public fraBase As List(Of System.Windows.Forms.GroupBox)

End Class
