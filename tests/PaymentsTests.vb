' Each test builds IIF text from the helpers at the end of the class, turns on the frmMain options
' it needs, imports the text through Import, and then reads the company XML from
' ProgramStart.Company to check what was applied. Rec finds a transaction by its RefNumber, and
' Applies looks for an AppliedToTxnRet entry that points at a given TxnID. All tests share the one
' frmMain that ProgramStart.Started returns. An option a test changes is set back in a Finally
' block, so later tests start from the default apply modes.
Option Strict Off
Option Explicit On
Imports System.Xml.Linq

''' <summary>
''' Receive payments, credit memos and bill payments (DoReceivePayments, DoCreditMemos, DoBillPMT):
''' an IIF file with a transaction and then its payment or credit is imported from frmMain, and the
''' stand-in's company file shows the payment or credit applied.
''' </summary>
Public Class PaymentsTests

    ''' <summary>A PAYMENT whose split memo names an open invoice is applied to that invoice.</summary>
    <Fact>
    Public Sub PaymentIsAppliedToItsOpenInvoice()
        ' The time down to the millisecond goes into every name and reference number, so each run
        ' gets its own customer, item and transactions. Rec takes the first match, so a repeated
        ' reference number would find an older record.
        Dim S As String = Now.ToString("HHmmssfff")
        Dim FM As frmMain = ProgramStart.Started()
        ' With "apply by transaction", the payment split's MEMO column names the invoice. In the
        ' Spl call below, the seventh argument "I" & S fills MEMO, and the empty eighth argument
        ' leaves INVITEM blank.
        FM.optRPApplyByTrans.Checked = True
        Try
            Import(FM, "Pay" & S, Lists(S) &
                Trns("INVOICE", "01/15/2024", "Accounts Receivable", "Pay Cust " & S, "100.00", "I" & S, "") &
                Spl("INVOICE", "01/15/2024", "Pay Sales " & S, "Pay Cust " & S, "-100.00", "I" & S, "", "Pay Item " & S & vbTab & "100" & vbTab & "-1") & "ENDTRNS" & vbCrLf &
                Trns("PAYMENT", "01/20/2024", "Undeposited Funds", "Pay Cust " & S, "100.00", "C" & S, "") &
                Spl("PAYMENT", "01/20/2024", "Accounts Receivable", "Pay Cust " & S, "-100.00", "C" & S, "I" & S, "") & "ENDTRNS" & vbCrLf)
        Finally
            ' The default Auto mode is put back even if the import throws, so the next test does
            ' not inherit "by transaction".
            FM.optRPApplyAuto.Checked = True
        End Try
        Dim Co As XElement = ProgramStart.Company()
        Dim Inv As XElement = Rec(Co, "InvoiceRet", "I" & S)
        Dim Pay As XElement = Rec(Co, "ReceivePaymentRet", "C" & S)
        Assert.NotNull(Inv)
        Assert.NotNull(Pay)
        Assert.True(Applies(Pay, CStr(Inv.Element("TxnID"))), Pay.ToString())
        ' The 100.00 payment against the 100.00 invoice leaves a balance of 0.
        Assert.Equal(0.0, Val(CStr(Inv.Element("BalanceRemaining"))))
    End Sub

    ''' <summary>"By Amount": a PAYMENT of 100 with no invoice number pays the customer's open invoices of 80 and 20.</summary>
    <Fact>
    Public Sub PaymentByAmountPaysTheCustomersOpenInvoices()
        Dim S As String = Now.ToString("HHmmssfff")
        Dim FM As frmMain = ProgramStart.Started()
        ' By amount, no split memo names an invoice. The 100.00 payment has to cover both open
        ' invoices: 80 + 20 = 100.
        FM.optRPApplyByAmt.Checked = True
        Try
            Import(FM, "Amt" & S, Lists(S) &
                Trns("INVOICE", "01/15/2024", "Accounts Receivable", "Pay Cust " & S, "80.00", "A" & S, "") &
                Spl("INVOICE", "01/15/2024", "Pay Sales " & S, "Pay Cust " & S, "-80.00", "A" & S, "", "Pay Item " & S & vbTab & "80" & vbTab & "-1") & "ENDTRNS" & vbCrLf &
                Trns("INVOICE", "01/16/2024", "Accounts Receivable", "Pay Cust " & S, "20.00", "B" & S, "") &
                Spl("INVOICE", "01/16/2024", "Pay Sales " & S, "Pay Cust " & S, "-20.00", "B" & S, "", "Pay Item " & S & vbTab & "20" & vbTab & "-1") & "ENDTRNS" & vbCrLf &
                Trns("PAYMENT", "01/20/2024", "Undeposited Funds", "Pay Cust " & S, "100.00", "C" & S, "") &
                Spl("PAYMENT", "01/20/2024", "Accounts Receivable", "Pay Cust " & S, "-100.00", "C" & S, "", "") & "ENDTRNS" & vbCrLf)
        Finally
            FM.optRPApplyAuto.Checked = True
        End Try
        Dim Co As XElement = ProgramStart.Company()
        Dim Pay As XElement = Rec(Co, "ReceivePaymentRet", "C" & S)
        Assert.NotNull(Pay)
        For Each Inv As XElement In {Rec(Co, "InvoiceRet", "A" & S), Rec(Co, "InvoiceRet", "B" & S)}
            Assert.True(Applies(Pay, CStr(Inv.Element("TxnID"))), Pay.ToString())
            Assert.Equal(0.0, Val(CStr(Inv.Element("BalanceRemaining"))))
        Next
        ' ProgramStart.Asked records the questions the run put to the user. No "Do This Payment"
        ' question means the amounts were matched without asking.
        Assert.DoesNotContain(ProgramStart.Asked, Function(q) q.Contains("Do This Payment"))
    End Sub

    ''' <summary>
    ''' Invoice auto-apply, "Oldest first - Exact amount first": of the customer's unapplied payments
    ''' of 30 and 50, a new invoice of 50 is paid by the payment of 50 alone.
    ''' </summary>
    <Fact>
    Public Sub InvoiceAutoApplyExactAmountFirstPaysWithTheExactPayment()
        Dim S As String = Now.ToString("HHmmssfff")
        Dim FM As frmMain = ProgramStart.Started()
        ' Auto-apply is still off for this first import, so both payments stay unapplied. They are
        ' P, 30.00 on 01/10, and Q, 50.00 on 01/12.
        Import(FM, "ExP" & S, Lists(S) &
            Trns("PAYMENT", "01/10/2024", "Undeposited Funds", "Pay Cust " & S, "30.00", "P" & S, "") &
            Spl("PAYMENT", "01/10/2024", "Accounts Receivable", "Pay Cust " & S, "-30.00", "P" & S, "", "") & "ENDTRNS" & vbCrLf &
            Trns("PAYMENT", "01/12/2024", "Undeposited Funds", "Pay Cust " & S, "50.00", "Q" & S, "") &
            Spl("PAYMENT", "01/12/2024", "Accounts Receivable", "Pay Cust " & S, "-50.00", "Q" & S, "", "") & "ENDTRNS" & vbCrLf)
        ' The combo's current text is saved so the Finally block can restore it along with the
        ' check box.
        Dim OldAuto As String = FM.cboInvoiceAutoApply.Text
        FM.chkInvoiceAutoApply.Checked = True
        FM.cboInvoiceAutoApply.Text = "Oldest first - Exact amount first"
        Try
            ' Only Hdr is sent here, since the account, customer and item already exist from the
            ' first import.
            Import(FM, "ExI" & S, Hdr() &
                Trns("INVOICE", "01/15/2024", "Accounts Receivable", "Pay Cust " & S, "50.00", "E" & S, "") &
                Spl("INVOICE", "01/15/2024", "Pay Sales " & S, "Pay Cust " & S, "-50.00", "E" & S, "", "Pay Item " & S & vbTab & "50" & vbTab & "-1") & "ENDTRNS" & vbCrLf)
        Finally
            FM.chkInvoiceAutoApply.Checked = False
            FM.cboInvoiceAutoApply.Text = OldAuto
        End Try
        Dim Co As XElement = ProgramStart.Company()
        Dim Inv As XElement = Rec(Co, "InvoiceRet", "E" & S)
        Assert.NotNull(Inv)
        Assert.True(Applies(Rec(Co, "ReceivePaymentRet", "Q" & S), CStr(Inv.Element("TxnID"))), CStr(Rec(Co, "ReceivePaymentRet", "Q" & S)))
        ' P is the older payment, but its 30.00 is not an exact match for the 50.00 invoice, so it
        ' must stay off the invoice.
        Assert.False(Applies(Rec(Co, "ReceivePaymentRet", "P" & S), CStr(Inv.Element("TxnID"))))
        Assert.Equal(0.0, Val(CStr(Inv.Element("BalanceRemaining"))))
    End Sub

    ''' <summary>A CREDIT MEMO whose split memo names an invoice is added and set as a credit on it.</summary>
    <Fact>
    Public Sub CreditMemoIsAppliedToItsInvoice()
        Dim S As String = Now.ToString("HHmmssfff")
        Dim FM As frmMain = ProgramStart.Started()
        ' The credit memo split's MEMO column ("J" & S) names the invoice. The 40.00 credit leaves
        ' 100 - 40 = 60 on it.
        FM.optCMApplyByTrans.Checked = True
        Try
            Import(FM, "CM" & S, Lists(S) &
                Trns("INVOICE", "01/15/2024", "Accounts Receivable", "Pay Cust " & S, "100.00", "J" & S, "") &
                Spl("INVOICE", "01/15/2024", "Pay Sales " & S, "Pay Cust " & S, "-100.00", "J" & S, "", "Pay Item " & S & vbTab & "100" & vbTab & "-1") & "ENDTRNS" & vbCrLf &
                Trns("CREDIT MEMO", "01/18/2024", "Accounts Receivable", "Pay Cust " & S, "-40.00", "M" & S, "") &
                Spl("CREDIT MEMO", "01/18/2024", "Pay Sales " & S, "Pay Cust " & S, "40.00", "M" & S, "J" & S, "Pay Item " & S & vbTab & "40" & vbTab & "1") & "ENDTRNS" & vbCrLf)
        Finally
            FM.optCMApplyDont.Checked = True
        End Try
        Dim Co As XElement = ProgramStart.Company()
        Dim Inv As XElement = Rec(Co, "InvoiceRet", "J" & S)
        Dim CM As XElement = Rec(Co, "CreditMemoRet", "M" & S)
        Assert.NotNull(Inv)
        Assert.NotNull(CM)
        Dim CMTxnID As String = CStr(CM.Element("TxnID"))
        ' Any leaf element whose name ends in TxnID and holds the credit memo's TxnID counts as
        ' the link. The test does not depend on the exact element name the invoice uses.
        Assert.True(Inv.Descendants().Any(Function(e) Not e.HasElements AndAlso e.Name.LocalName.EndsWith("TxnID") AndAlso e.Value = CMTxnID), Inv.ToString())
        Assert.Equal(60.0, Val(CStr(Inv.Element("BalanceRemaining"))))
    End Sub

    ''' <summary>The credit memo scan applies a credit memo left open to its customer's invoice, and
    ''' a second scan finds no credit left to apply again.</summary>
    <Fact>
    Public Sub CreditMemoScanAppliesAnOpenCreditOnce()
        Dim S As String = Now.ToString("HHmmssfff")
        Dim FM As frmMain = ProgramStart.Started()
        ' Credit memos are left unapplied during the import, so the scan has an open credit to
        ' find. The scan date is set a minute before now, which is earlier than the records this
        ' test creates.
        FM.optCMApplyDont.Checked = True
        FM.dtpScanCM.Value = Now.AddMinutes(-1)
        Import(FM, "Scan" & S, Lists(S) &
            Trns("INVOICE", "01/15/2024", "Accounts Receivable", "Pay Cust " & S, "100.00", "K" & S, "") &
            Spl("INVOICE", "01/15/2024", "Pay Sales " & S, "Pay Cust " & S, "-100.00", "K" & S, "", "Pay Item " & S & vbTab & "100" & vbTab & "-1") & "ENDTRNS" & vbCrLf &
            Trns("CREDIT MEMO", "01/18/2024", "Accounts Receivable", "Pay Cust " & S, "-40.00", "N" & S, "") &
            Spl("CREDIT MEMO", "01/18/2024", "Pay Sales " & S, "Pay Cust " & S, "40.00", "N" & S, "", "Pay Item " & S & vbTab & "40" & vbTab & "1") & "ENDTRNS" & vbCrLf)
        ' A balance still at 100 shows that the import itself did not apply the credit.
        Assert.Equal(100.0, Val(CStr(Rec(ProgramStart.Company(), "InvoiceRet", "K" & S).Element("BalanceRemaining"))))
        ' The scan's button and "Scan Credit Memos Not Invoices" are shown in the maker's testing mode
        ' only: the button's Click handler is run as a click would, twice.
        Dim Click = GetType(frmMain).GetMethod("cmdScanCMs_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        FM.chkCMScanCMs.Checked = True
        Try
            ' The handler is invoked twice. After the second scan the balance must still be 60,
            ' not 20, because the 40.00 credit is already used up.
            Click.Invoke(FM, {FM.cmdCMScanInvoices, EventArgs.Empty})
            Click.Invoke(FM, {FM.cmdCMScanInvoices, EventArgs.Empty})
        Finally
            FM.chkCMScanCMs.Checked = False
        End Try
        Dim Co As XElement = ProgramStart.Company()
        Assert.Equal(60.0, Val(CStr(Rec(Co, "InvoiceRet", "K" & S).Element("BalanceRemaining"))))
        ' The whole 40.00 credit has been used, so nothing is left to apply again.
        Assert.Equal(0.0, Val(CStr(Rec(Co, "CreditMemoRet", "N" & S).Element("CreditRemaining"))))
    End Sub

    ''' <summary>A BILLPMT with the bill's reference number pays that bill by check.</summary>
    <Fact>
    Public Sub BillPaymentPaysItsBill()
        Dim S As String = Now.ToString("HHmmssfff")
        Dim FM As frmMain = ProgramStart.Started()
        ' The vendor, bank account and expense account are created in the same file. The BILLPMT
        ' carries the bill's DOCNUM "B" & S and the same 75.00 amount.
        Import(FM, "BP" & S,
            "!VEND" & vbTab & "NAME" & vbCrLf & "VEND" & vbTab & "Pay Vend " & S & vbCrLf &
            "!ACCNT" & vbTab & "NAME" & vbTab & "ACCNTTYPE" & vbCrLf &
            "ACCNT" & vbTab & "Pay Bank " & S & vbTab & "BANK" & vbCrLf & "ACCNT" & vbTab & "Pay Exp " & S & vbTab & "EXP" & vbCrLf & Hdr() &
            Trns("BILL", "01/10/2024", "Accounts Payable", "Pay Vend " & S, "-75.00", "B" & S, "") &
            Spl("BILL", "01/10/2024", "Pay Exp " & S, "Pay Vend " & S, "75.00", "B" & S, "", "") & "ENDTRNS" & vbCrLf &
            Trns("BILLPMT", "01/25/2024", "Pay Bank " & S, "Pay Vend " & S, "-75.00", "B" & S, "") &
            Spl("BILLPMT", "01/25/2024", "Accounts Payable", "Pay Vend " & S, "75.00", "B" & S, "", "") & "ENDTRNS" & vbCrLf)
        Dim Co As XElement = ProgramStart.Company()
        Dim Bill As XElement = Rec(Co, "BillRet", "B" & S)
        Assert.NotNull(Bill)
        Dim BillTxnID As String = CStr(Bill.Element("TxnID"))
        ' Any bill payment check may carry the link. The assertion message names the bill that
        ' went unpaid.
        Assert.True(Co.Elements("BillPaymentCheckRet").Any(Function(p) Applies(p, BillTxnID)), "no bill payment check applied to B" & S)
        Assert.Equal("true", CStr(Bill.Element("IsPaid")))
    End Sub

    ''' <summary>
    ''' The credit memo and journal entry requests built from arguments (CreditMemoAddSub,
    ''' CreditMemoLineAddSub, JournalEntryAddSub): in QBO mode the given date is kept, the credit
    ''' line's account is the one given, and a bad date cancelled is not reported as built.
    ''' </summary>
    <Fact>
    Public Sub CreditMemoAndJournalBuiltFromArguments()
        Dim FM As frmMain = ProgramStart.Started()
        CommonHeaderM.CommonHeaderHouseKeeper()
        ' With the transaction-date option off and the picker at 3/3/2023, a request that took the
        ' form's date instead of the argument would show 2023-03-03 rather than 2024-01-05.
        FM.chkTransDate.Checked = False
        FM.dtpTrnsDate.Value = #3/3/2023#
        qbCommon.DoingQBOE = True
        Try
            Assert.True(qbCommon.CreditMemoAddSub("Arg Cust", "Accounts Receivable", "01/05/2024", "AM1"))
            Assert.True(qbCommon.JournalEntryAddSub("", "AJ1", "", "", "", "01/05/2024", "", "", False, False))
            ' The argument date in month/day/year form must come out as 2024-01-05 in
            ' RequestMsgSetI.
            Assert.Contains("<TxnDate>2024-01-05<", qbCommon.RequestMsgSetI.ToXMLString())
        Finally
            qbCommon.DoingQBOE = False
        End Try
        ' The line is added after QBO mode is switched off. It goes into the credit memo request
        ' that the AddSub call above started in RequestMsgSetCM.
        Assert.True(qbCommon.CreditMemoLineAddSub("Arg Item", "40.00", "", "", "", "Sales Returns"))
        Dim Xml As String = qbCommon.RequestMsgSetCM.ToXMLString()
        Assert.Contains("<TxnDate>2024-01-05<", Xml)
        ' \s* allows whitespace or line breaks between the OverrideItemAccountRef tag and its
        ' FullName.
        Assert.Matches("<OverrideItemAccountRef>\s*<FullName>Sales Returns<", Xml)
        ' The bad date is asked about as the start's "stop on all" does.
        Dim StopWas = {FM.optStopOnAll, FM.optStopOnInfo, FM.optStopOnWarning, FM.optStopOnError, FM.optStopOnNone}.FirstOrDefault(Function(o) o.Checked)
        ' With "stop on all", the month-13 date is put to the user as a question. The preset
        ' answer "Cancel" makes CreditMemoAddSub return False.
        FM.optStopOnAll.Checked = True
        ProgramStart.Answers("Cancel to cancel operation") = "Cancel"
        Try
            Assert.False(qbCommon.CreditMemoAddSub("Arg Cust", "Accounts Receivable", "13/45/2024", "AM2"))
        Finally
            ProgramStart.Answers.Remove("Cancel to cancel operation")
            ' The option that was checked before is restored. If none was checked, "stop on all"
            ' stays on.
            If StopWas IsNot Nothing Then StopWas.Checked = True
        End Try
    End Sub

    ''' <summary>Imports pText, with every list and transaction type switched on.</summary>
    Private Shared Sub Import(ByVal FM As frmMain, ByVal pName As String, ByVal pText As String)
        ' Turning on every list and transaction type means each record in pText is imported,
        ' whatever the form's earlier choices were.
        FM.chkDoAllLists.Checked = True
        FM.chkDoAllTrans.Checked = True
        ProgramStart.Import(pName & ".iif", pText)
    End Sub

    ''' <summary>An income account, a customer and a service item of their own for each run.</summary>
    Private Shared Function Lists(ByVal S As String) As String
        ' Each run gets its own income account, customer and service item, all tied to S. The
        ' service item posts to the income account. The result ends with the transaction headers
        ' from Hdr.
        Return "!ACCNT" & vbTab & "NAME" & vbTab & "ACCNTTYPE" & vbCrLf & "ACCNT" & vbTab & "Pay Sales " & S & vbTab & "INC" & vbCrLf &
            "!CUST" & vbTab & "NAME" & vbCrLf & "CUST" & vbTab & "Pay Cust " & S & vbCrLf &
            "!INVITEM" & vbTab & "NAME" & vbTab & "INVITEMTYPE" & vbTab & "ACCNT" & vbCrLf & "INVITEM" & vbTab & "Pay Item " & S & vbTab & "SERV" & vbTab & "Pay Sales " & S & vbCrLf & Hdr()
    End Function

    ''' <summary>
    ''' The header lines fix the column order. Every Trns and Spl call must pass its fields in this
    ''' order: TRNSTYPE, DATE, ACCNT, NAME, AMOUNT, DOCNUM, MEMO, and for splits also INVITEM, PRICE
    ''' and QNTY.
    ''' </summary>
    Private Shared Function Hdr() As String
        Return "!TRNS" & vbTab & "TRNSTYPE" & vbTab & "DATE" & vbTab & "ACCNT" & vbTab & "NAME" & vbTab & "AMOUNT" & vbTab & "DOCNUM" & vbTab & "MEMO" & vbCrLf &
            "!SPL" & vbTab & "TRNSTYPE" & vbTab & "DATE" & vbTab & "ACCNT" & vbTab & "NAME" & vbTab & "AMOUNT" & vbTab & "DOCNUM" & vbTab & "MEMO" & vbTab & "INVITEM" & vbTab & "PRICE" & vbTab & "QNTY" & vbCrLf &
            "!ENDTRNS" & vbCrLf
    End Function

    Private Shared Function Trns(ParamArray pFlds() As String) As String
        ' Fields are joined with tabs. An argument that already contains tabs, such as "item, tab,
        ' price, tab, quantity", therefore fills several columns.
        Return "TRNS" & vbTab & String.Join(vbTab, pFlds) & vbCrLf
    End Function

    Private Shared Function Spl(ParamArray pFlds() As String) As String
        Return "SPL" & vbTab & String.Join(vbTab, pFlds) & vbCrLf
    End Function

    ''' <summary>
    ''' Returns Nothing when no record of pType has that RefNumber. That is why the tests check the
    ''' result with Assert.NotNull before reading it.
    ''' </summary>
    Private Shared Function Rec(ByVal pCo As XElement, ByVal pType As String, ByVal pRefNo As String) As XElement
        Return pCo.Elements(pType).FirstOrDefault(Function(e) CStr(e.Element("RefNumber")) = pRefNo)
    End Function

    Private Shared Function Applies(ByVal pPayment As XElement, ByVal pTxnID As String) As Boolean
        ' The check is true when any AppliedToTxnRet at any depth under the payment has this
        ' TxnID.
        Return pPayment.Descendants("AppliedToTxnRet").Any(Function(a) CStr(a.Element("TxnID")) = pTxnID)
    End Function
End Class
