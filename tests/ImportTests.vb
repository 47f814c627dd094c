' Runs IIF text through the importer from end to end and checks what lands in the company. Each
' test passes file text to ProgramStart.Import, then reads ProgramStart.Company() as XML and
' asserts on its *Ret elements. Options on frmMain and the settings form are switched before an
' import and put back in Finally blocks, because they are shared state that later tests would
' otherwise inherit. Messages the program raises build up in ProgramStart.Asked: a test notes its
' count first and checks only the entries added after that, while ProgramStart.Answers supplies
' replies keyed by a phrase. Some tests instead call helpers in CommonM, qbCommon and QBCacheTrans
' directly, or send qbXML through the session manager.
Option Strict Off
Option Explicit On
Imports System.Xml.Linq
Imports System.Linq

''' <summary>An IIF file imported from frmMain's Go button reaches QuickBooks.</summary>
Public Class ImportTests

    <Fact>
    Public Sub CustomerVendorItemAndInvoiceReachTheCompany()
        ' Asked keeps growing across imports, so its count is taken now and the final check skips
        ' that many entries, leaving only what this import produced.
        Dim Before As Integer = ProgramStart.Asked.Count
        ' Each "!" row names the columns for the rows of that type that follow it. TRNS, SPL and
        ' ENDTRNS together make one invoice. The SPL side carries the negative amount (-60.00) and
        ' the negative quantity (-3) against Cafe Sales.
        ProgramStart.Import("inv.iif",
            "!CUST|NAME|BADDR1|PHONE1" & vbCrLf & "CUST|Harbor Cafe|1 Pier St|555-0111" & vbCrLf &
            "!VEND|NAME|COMPANYNAME|PHONE1" & vbCrLf & "VEND|Bean Supplier|Bean Supplier Co|555-0122" & vbCrLf &
            "!ACCNT|NAME|ACCNTTYPE" & vbCrLf & "ACCNT|Cafe Sales|INC" & vbCrLf &
            "!INVITEM|NAME|INVITEMTYPE|DESC|ACCNT|PRICE" & vbCrLf & "INVITEM|Espresso Beans|SERV|Beans per kg|Cafe Sales|20.00" & vbCrLf &
            "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf &
            "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM|INVITEM|QNTY|PRICE" & vbCrLf & "!ENDTRNS" & vbCrLf &
            "TRNS|INVOICE|7/1/2024|Accounts Receivable|Harbor Cafe|60.00|5001" & vbCrLf &
            "SPL|INVOICE|7/1/2024|Cafe Sales||-60.00|5001|Espresso Beans|-3|20.00" & vbCrLf & "ENDTRNS" & vbCrLf)
        ' The company is read once, after the import, and all of the assertions below query that
        ' same XElement.
        Dim Co As XElement = ProgramStart.Company()
        Assert.Contains(Co.Elements("CustomerRet"), Function(c) c.Element("Name").Value = "Harbor Cafe")
        ' The phone assertion also requires the name, so the PHONE1 column has to land on the
        ' record named Harbor Cafe and not on some other customer.
        Assert.Contains(Co.Elements("CustomerRet"), Function(c) c.Element("Name").Value = "Harbor Cafe" AndAlso c.Element("Phone").Value = "555-0111")
        Assert.Contains(Co.Elements("VendorRet"), Function(c) c.Element("Name").Value = "Bean Supplier" AndAlso c.Element("CompanyName").Value = "Bean Supplier Co")
        Assert.Contains(Co.Elements("ItemServiceRet"), Function(c) c.Element("Name").Value = "Espresso Beans")
        ' Single fails if ref 5001 is missing and also if it appears twice, so this also checks
        ' that the invoice is not added more than once.
        Dim Inv As XElement = Co.Elements("InvoiceRet").Single(Function(i) i.Element("RefNumber").Value = "5001")
        Assert.Equal("Harbor Cafe", Inv.Element("CustomerRef").Element("FullName").Value)
        ' Descendants is used here because ItemRef and Quantity sit inside the invoice's line
        ' elements, not directly under InvoiceRet.
        Assert.Equal("Espresso Beans", Inv.Descendants("ItemRef").First().Element("FullName").Value)
        ' The SPL quantity of -3 lands as a positive 3 on the invoice line. Val turns the XML text
        ' into a Double so it can be compared with 3.0.
        Assert.Equal(3.0, Val(Inv.Descendants("Quantity").First().Value))
        ' The subtotal is 3 × 20.00 = 60.00, which matches the TRNS amount, so the line price and
        ' quantity agree with the header.
        Assert.Equal(60.0, Val(Inv.Element("Subtotal").Value))
        ' The "Err=" match is case-sensitive and looks only at the messages this import added.
        Assert.DoesNotContain(ProgramStart.Asked.Skip(Before), Function(q) q.Contains("Err="))
    End Sub

    ''' <summary>On a system whose short date is day-first, a day-first date lands as that day.</summary>
    <Fact>
    Public Sub DayFirstDateOnADayFirstSystemLandsAsThatDay()
        ' Started is called only for its effect of bringing the program up; its returned form
        ' isn't needed in this test.
        ProgramStart.Started()
        ' The date format is shared state. It is saved here and restored in Finally, so a failing
        ' import still leaves later tests with the format they expect.
        Dim WasFormat As String = OSCommon.RegistryDateFormat
        OSCommon.RegistryDateFormat = "dd/MM/yyyy"
        Try
            ' 20 cannot be a month, so the date 20/02/2024 can only be read correctly as
            ' day-first.
            ProgramStart.Import("dayfirst.iif", "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!ENDTRNS" & vbCrLf &
                "TRNS|INVOICE|20/02/2024|Accounts Receivable|Pier Bakery|18.00|5021" & vbCrLf & "SPL|INVOICE|20/02/2024|Sales||-18.00|5021" & vbCrLf & "ENDTRNS" & vbCrLf)
        Finally
            OSCommon.RegistryDateFormat = WasFormat
        End Try
        Dim Inv As XElement = ProgramStart.Company().Elements("InvoiceRet").Single(Function(i) i.Element("RefNumber").Value = "5021")
        ' CStr on an XElement gives its text. The expected 2024-02-20 shows the date was read as
        ' day 20 of February.
        Assert.Equal("2024-02-20", CStr(Inv.Element("TxnDate")))
    End Sub

    ''' <summary>An item that an invoice line adds, its price left blank, takes amount over quantity as its price.</summary>
    <Fact>
    Public Sub ItemAddedFromAnInvoiceLineTakesItsPriceFromAmountAndQuantity()
        Dim FM As frmMain = ProgramStart.Started()
        ' The add-item option is saved and forced on, because the item Grout Mix has no INVITEM
        ' record in this file and can only come from the invoice line.
        Dim WasAdd As Boolean = FM.chkAddItem.Checked
        FM.chkAddItem.Checked = True
        Try
            ' The PRICE column on the SPL row is left empty. The amount is -100.00 and the
            ' quantity is -4, so the price can only be derived: 100 / 4 = 25.
            ProgramStart.Import("inv4.iif", "!ACCNT|NAME|ACCNTTYPE" & vbCrLf & "ACCNT|Tile Sales|INC" & vbCrLf & "!CUST|NAME" & vbCrLf & "CUST|Tile Shop" & vbCrLf &
                "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf &
                "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM|INVITEM|QNTY|PRICE" & vbCrLf & "!ENDTRNS" & vbCrLf &
                "TRNS|INVOICE|7/6/2024|Accounts Receivable|Tile Shop|100.00|5022" & vbCrLf &
                "SPL|INVOICE|7/6/2024|Tile Sales||-100.00|5022|Grout Mix|-4|" & vbCrLf & "ENDTRNS" & vbCrLf)
        Finally
            FM.chkAddItem.Checked = WasAdd
        End Try
        ' The test does not assume which kind of item record is created, so it matches any element
        ' whose name starts with "Item" and whose Name is Grout Mix.
        Dim Item As XElement = ProgramStart.Company().Elements().Single(Function(i) i.Name.LocalName.StartsWith("Item") AndAlso CStr(i.Element("Name")) = "Grout Mix")
        ' The expected 25.0 is the derived price from the amount and quantity above. Price may be
        ' nested, so the first Price descendant is read.
        Assert.Equal(25.0, Val(Item.Descendants("Price").First().Value))
    End Sub

    ''' <summary>With "remove extra white spaces" on, an invoice's customer name loses its repeated spaces.</summary>
    <Fact>
    Public Sub InvoiceNameLosesRepeatedSpacesWhenAsked()
        Dim FM As frmMain = ProgramStart.Started()
        ' The white-space option is saved, ticked for this import only, and restored in Finally.
        Dim Was As Boolean = FM.chkRemoveExtraWhiteSpaces.Checked
        FM.chkRemoveExtraWhiteSpaces.Checked = True
        Try
            ' The TRNS name "Reef  Diner" has two spaces. The CUST record spells it with one, so
            ' the cleaned name matches an existing customer.
            ProgramStart.Import("inv5.iif", "!ACCNT|NAME|ACCNTTYPE" & vbCrLf & "ACCNT|Reef Sales|INC" & vbCrLf & "!CUST|NAME" & vbCrLf & "CUST|Reef Diner" & vbCrLf &
                "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!ENDTRNS" & vbCrLf &
                "TRNS|INVOICE|7/7/2024|Accounts Receivable|Reef  Diner|30.00|5023" & vbCrLf & "SPL|INVOICE|7/7/2024|Reef Sales||-30.00|5023" & vbCrLf & "ENDTRNS" & vbCrLf)
        Finally
            FM.chkRemoveExtraWhiteSpaces.Checked = Was
        End Try
        Dim Inv As XElement = ProgramStart.Company().Elements("InvoiceRet").Single(Function(i) CStr(i.Element("RefNumber")) = "5023")
        ' The two spaces collapse to one, so the invoice refers to Reef Diner.
        Assert.Equal("Reef Diner", CStr(Inv.Element("CustomerRef").Element("FullName")))
    End Sub

    ''' <summary>An account already in QuickBooks is changed, not refused, when a file adds it again.</summary>
    <Fact>
    Public Sub AccountImportedAgainIsChanged()
        ' Both imports share this text and differ only in the DESC value appended to it, so the
        ' second import meets an account name that already exists.
        Dim Text As String = "!ACCNT|NAME|ACCNTTYPE|DESC" & vbCrLf & "ACCNT|Pier Savings|BANK|"
        ProgramStart.Import("acct1.iif", Text & "First" & vbCrLf)
        ProgramStart.Import("acct2.iif", Text & "Second" & vbCrLf)
        ' Single also confirms that the second import did not create a duplicate Pier Savings
        ' account.
        Dim Acct As XElement = ProgramStart.Company().Elements("AccountRet").Single(Function(a) CStr(a.Element("Name")) = "Pier Savings")
        ' The description of the second import wins, showing the existing account was updated in
        ' place.
        Assert.Equal("Second", CStr(Acct.Element("Desc")))
    End Sub

    ''' <summary>A sub-account three levels deep lands under its whole parent path, the missing
    ''' parents added first.</summary>
    <Fact>
    Public Sub ThreeLevelSubAccountLandsUnderItsParentPath()
        ' A single ACCNT record names a three-level path with colons. Only the leaf carries the
        ' account number 6150.
        ProgramStart.Import("acct3.iif", "!ACCNT|NAME|ACCNTTYPE|ACCNUM" & vbCrLf & "ACCNT|Utilities:Gas:Harbor Gas Co|EXP|6150" & vbCrLf)
        Dim Acct As XElement = ProgramStart.Company().Elements("AccountRet").Single(Function(a) CStr(a.Element("Name")) = "Harbor Gas Co")
        ' The leaf's Name is just "Harbor Gas Co"; its full parent path shows up in ParentRef.
        Assert.Equal("Utilities:Gas", CStr(Acct.Element("ParentRef").Element("FullName")))
        Assert.Equal("6150", CStr(Acct.Element("AccountNumber")))
        ' The intermediate parent Utilities:Gas has no AccountNumber element at all, so the
        ' record's number goes only to the leaf and not to the parents created for it.
        Assert.Null(ProgramStart.Company().Elements("AccountRet").Single(Function(a) CStr(a.Element("FullName")) = "Utilities:Gas").Element("AccountNumber"))
    End Sub

    ''' <summary>An account gets the number of its record when it is added and when it is changed.</summary>
    <Fact>
    Public Sub AccountNumberIsSentOnAddAndChange()
        ' The text ends just before the ACCNUM value, so each import appends a different number to
        ' the same account.
        Dim Text As String = "!ACCNT|NAME|ACCNTTYPE|ACCNUM" & vbCrLf & "ACCNT|Dock Checking|BANK|"
        ' The lambda queries Company() again on every call, so each check sees the company as it
        ' stands after the latest import.
        Dim Number = Function() CStr(ProgramStart.Company().Elements("AccountRet").Single(Function(a) CStr(a.Element("Name")) = "Dock Checking").Element("AccountNumber"))
        ProgramStart.Import("accnum1.iif", Text & "1010" & vbCrLf)
        Assert.Equal("1010", Number())
        ProgramStart.Import("accnum2.iif", Text & "1020" & vbCrLf)
        ' After the second import the number is 1020, so a change sends the new number and does
        ' not keep the one set when the account was added.
        Assert.Equal("1020", Number())
    End Sub

    ''' <summary>A discount item imported with "add parents" unticked gets its rate.</summary>
    <Fact>
    Public Sub DiscountItemGetsItsRateWithoutAddingParents()
        Dim FM As frmMain = ProgramStart.Started()
        ' Add-parents is turned off for this import and set back to true in Finally.
        FM.chkAddParents.Checked = False
        Try
            ' The discount item is given a price of -5.00, with an income account defined in the
            ' same file.
            ProgramStart.Import("disc.iif", "!ACCNT|NAME|ACCNTTYPE" & vbCrLf & "ACCNT|Discounts Given|INC" & vbCrLf &
                "!INVITEM|NAME|INVITEMTYPE|DESC|ACCNT|PRICE" & vbCrLf & "INVITEM|Loyalty Off|DISC|Loyalty|Discounts Given|-5.00" & vbCrLf)
        Finally
            FM.chkAddParents.Checked = True
        End Try
        Dim Disc As XElement = ProgramStart.Company().Elements("ItemDiscountRet").Single(Function(i) CStr(i.Element("Name")) = "Loyalty Off")
        ' A price of -5.00 lands as a DiscountRate of 5. SingleOrDefault gives Nothing when no
        ' rate exists; CStr turns that into an empty string, and Val of that is 0, so a missing
        ' rate fails the check.
        Assert.Equal(5.0, Val(CStr(Disc.Descendants("DiscountRate").SingleOrDefault())))
    End Sub

    ''' <summary>A class that the program added for a transaction is changed, not added a second
    ''' time, when a file then lists it.</summary>
    <Fact>
    Public Sub ClassAddedForATransactionIsNotAddedAgainFromAClassRecord()
        Dim FM As frmMain = ProgramStart.Started()
        ' Both values are saved because ticking simulation also turns on adding accounts. Finally
        ' puts both back.
        Dim WasSim As Boolean = FM.chkQBIIFSimulation.Checked, WasAccnts As Boolean = FM.chkDynaAddAccnts.Checked
        ' These two options turn on every list type and every transaction type, so both the CLASS
        ' record and the invoice are processed.
        FM.chkDoAllLists.Checked = True
        FM.chkDoAllTrans.Checked = True
        Try
            FM.chkQBIIFSimulation.CheckState = Windows.Forms.CheckState.Checked
            FM.optAddIfErrOther.Checked = True
            ' The class Dockside first appears only in the CLASS column of the transaction. The
            ' program has to add it itself before the class record arrives in cls2.
            ProgramStart.Import("cls1.iif", "!CUST|NAME" & vbCrLf & "CUST|Wharf Grill" & vbCrLf &
                "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|CLASS|AMOUNT|DOCNUM" & vbCrLf & "!SPL|TRNSTYPE|DATE|ACCNT|NAME|CLASS|AMOUNT|DOCNUM" & vbCrLf & "!ENDTRNS" & vbCrLf &
                "TRNS|INVOICE|7/7/2024|Accounts Receivable|Wharf Grill|Dockside|10.00|5010" & vbCrLf & "SPL|INVOICE|7/7/2024|Sales||Dockside|-10.00|5010" & vbCrLf & "ENDTRNS" & vbCrLf)
        Finally
            FM.chkQBIIFSimulation.Checked = WasSim
            FM.chkDynaAddAccnts.Checked = WasAccnts
        End Try
        ' Counting starts here, after cls1, so the final check looks only at what the CLASS record
        ' import produced.
        Dim Before As Integer = ProgramStart.Asked.Count
        ProgramStart.Import("cls2.iif", "!CLASS|NAME" & vbCrLf & "CLASS|Dockside" & vbCrLf)
        ' The class names are compared in upper case, so a second copy that differs only in case
        ' still counts against the single match.
        Assert.Single(ProgramStart.Company().Elements("ClassRet"), Function(c) UCase(CStr(c.Element("Name"))) = "DOCKSIDE")
        Assert.DoesNotContain(ProgramStart.Asked.Skip(Before), Function(q) q.Contains("3100"))
    End Sub

    ''' <summary>A file that appends to a fixed-percentage price level finds it in the company: no error, no "not found".</summary>
    <Fact>
    Public Sub AppendFindsAFixedPercentagePriceLevel()
        Dim FM As frmMain = ProgramStart.Started()
        ' Before is declared here but set between the two imports, so only messages from the
        ' APPEND file are checked.
        Dim Was As Boolean = FM.chkDoPriceLevels.Checked, Before As Integer
        FM.chkDoPriceLevels.Checked = True
        Try
            ' The first file creates two price levels, with values 10 and 5.
            ProgramStart.Import("pl1.iif", "!PRICELEVEL|NAME|VALUE" & vbCrLf & "PRICELEVEL|Pier Gold|10" & vbCrLf & "PRICELEVEL|Pier Silver|5" & vbCrLf)
            Before = ProgramStart.Asked.Count
            ' The second file uses the FUNCTION column with APPEND and names the existing level
            ' Pier Silver.
            ProgramStart.Import("pl2.iif", "!PRICELEVEL|NAME|VALUE|FUNCTION" & vbCrLf & "PRICELEVEL|Pier Silver|7|APPEND" & vbCrLf)
        Finally
            FM.chkDoPriceLevels.Checked = Was
        End Try
        ' The lowercase "err=" and the phrase "not found" are looked for only among the messages
        ' raised by pl2.
        Assert.DoesNotContain(ProgramStart.Asked.Skip(Before), Function(q) q.Contains("err=") OrElse q.Contains("not found"))
    End Sub

    ''' <summary>An inventory item whose parent is missing is added under it, the parent added first.</summary>
    <Fact>
    Public Sub InventoryItemWithAMissingParentIsAddedUnderIt()
        ' The three accounts the inventory item needs (income, COGS and asset) are defined first.
        ' The item name Hardware:Hex Bolts refers to a parent, Hardware, that is never listed.
        ProgramStart.Import("invpar.iif", "!ACCNT|NAME|ACCNTTYPE" & vbCrLf & "ACCNT|Hardware Sales|INC" & vbCrLf & "ACCNT|Hardware Cost|COGS" & vbCrLf & "ACCNT|Hardware Stock|OCASSET" & vbCrLf &
            "!INVITEM|NAME|INVITEMTYPE|DESC|ACCNT|COGSACCNT|ASSETACCNT|PRICE" & vbCrLf & "INVITEM|Hardware:Hex Bolts|INVENTORY|Hex bolts|Hardware Sales|Hardware Cost|Hardware Stock|0.50" & vbCrLf)
        Dim Item As XElement = ProgramStart.Company().Elements("ItemInventoryRet").Single(Function(i) CStr(i.Element("Name")) = "Hex Bolts")
        ' The item's own Name is Hex Bolts and its parent shows up in ParentRef. That means the
        ' parent Hardware existed by the time the item was added.
        Assert.Equal("Hardware", CStr(Item.Element("ParentRef").Element("FullName")))
    End Sub

    ''' <summary>File > Delete transactions, given the file that added them, deletes them.</summary>
    <Fact>
    Public Sub TransactionsOfAnIifFileAreDeleted()
        ' The invoice text is kept in a variable so the same file name, del.iif, can be given
        ' later to the delete command.
        Dim Text As String = "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!ENDTRNS" & vbCrLf &
            "TRNS|INVOICE|7/2/2024|Accounts Receivable|Pier Bakery|15.00|5002" & vbCrLf & "SPL|INVOICE|7/2/2024|Sales||-15.00|5002" & vbCrLf & "ENDTRNS" & vbCrLf
        ProgramStart.Import("del.iif", Text)
        ' The invoice must be present first, so the later DoesNotContain proves the delete removed
        ' it.
        Assert.Contains(ProgramStart.Company().Elements("InvoiceRet"), Function(i) i.Element("RefNumber").Value = "5002")
        ' The file's full path is built from the file list control's folder, with backslashes
        ' changed to forward slashes. It is set before the menu item is clicked.
        ProgramStart.FileToOpen = Path.Combine(aIIFImporterM.FormMain.filIIF.Path.Replace("\", "/"), "del.iif")
        ' PerformClick runs the menu item's handler just as a user click would.
        aIIFImporterM.FormMain.ToolStripMenuDeleteTrns.PerformClick()
        Dim Co As XElement = ProgramStart.Company()
        Assert.DoesNotContain(Co.Elements("InvoiceRet"), Function(i) i.Element("RefNumber").Value = "5002")
    End Sub

    ''' <summary>A !TIMEACT record lands with its duration.</summary>
    <Fact>
    Public Sub TimeRecordLandsWithItsDuration()
        Dim FM As frmMain = ProgramStart.Started()
        FM.chkDoAllLists.Checked = True
        FM.chkDoAllTrans.Checked = True
        ' The TIMEACT rows refer to a vendor, a customer and a service item defined earlier in the
        ' same file. Their DURATION values are "1:30" and "-2".
        ProgramStart.Import("time.iif", "!ACCNT|NAME|ACCNTTYPE" & vbCrLf & "ACCNT|Labor Income|INC" & vbCrLf &
            "!VEND|NAME" & vbCrLf & "VEND|Dana Painter" & vbCrLf & "!CUST|NAME" & vbCrLf & "CUST|Lake House" & vbCrLf &
            "!INVITEM|NAME|INVITEMTYPE|ACCNT" & vbCrLf & "INVITEM|Painting|SERV|Labor Income" & vbCrLf &
            "!TIMEACT|DATE|JOB|EMP|ITEM|DURATION|NOTE" & vbCrLf & "TIMEACT|7/3/2024|Lake House|Dana Painter|Painting|1:30|Deck" & vbCrLf &
            "TIMEACT|7/3/2024|Lake House|Dana Painter|Painting|-2|Correction" & vbCrLf)
        Dim T As XElement = ProgramStart.Company().Elements("TimeTrackingRet").Single(Function(x) CStr(x.Element("Notes")) = "Deck")
        ' "1:30" is read as hours and minutes and lands as the ISO 8601 duration PT1H30M0S.
        Assert.Equal("PT1H30M0S", CStr(T.Element("Duration")))
        Assert.Equal("Dana Painter", CStr(T.Element("EntityRef").Element("FullName")))
        ' Minus whole hours land as a negative duration.
        Dim Neg As XElement = ProgramStart.Company().Elements("TimeTrackingRet").Single(Function(x) CStr(x.Element("Notes")) = "Correction")
        ' "-2" is read as whole hours with a leading minus: -PT2H0M0S.
        Assert.Equal("-PT2H0M0S", CStr(Neg.Element("Duration")))
    End Sub

    ''' <summary>A CHECK from an account QuickBooks doesn't have is reported; with IIF simulation and
    ''' an add-if-error choice the program adds the account and the check is stored.</summary>
    <Fact>
    Public Sub CheckFromAnUnknownAccountIsReportedOrAddedBySimulation()
        Dim FM As frmMain = ProgramStart.Started()
        ' The bank account Harbor Checking is never defined, so the first import has an unknown
        ' account on the TRNS line. The same text is imported again later with simulation on.
        Dim Check As String = "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!ENDTRNS" & vbCrLf &
            "TRNS|CHECK|7/4/2024|Harbor Checking|Fix-It Co|-25.00|301" & vbCrLf & "SPL|CHECK|7/4/2024|Repairs|Fix-It Co|25.00|301" & vbCrLf & "ENDTRNS" & vbCrLf
        Dim WasSim As Boolean = FM.chkQBIIFSimulation.Checked, WasAccnts As Boolean = FM.chkDynaAddAccnts.Checked
        FM.chkDoAllLists.Checked = True
        FM.chkDoAllTrans.Checked = True
        ' Simulation is turned off for the first import, so the unknown account is reported
        ' instead of added.
        FM.chkQBIIFSimulation.Checked = False
        ' The reply "No" is keyed by the phrase "invalid reference". It is removed in Finally so
        ' later tests get no reply from it.
        ProgramStart.Answers("invalid reference") = "No"
        Try
            ProgramStart.Import("chk1.iif", "!ACCNT|NAME|ACCNTTYPE" & vbCrLf & "ACCNT|Repairs|EXP" & vbCrLf & "!VEND|NAME" & vbCrLf & "VEND|Fix-It Co" & vbCrLf & Check)
            ' The error log is closed before its file is read below.
            CommonM.CloseErrLog()
            ' The log path is normalized to forward slashes before reading, and the log must name
            ' the missing account.
            Assert.Contains("3140 There is an invalid reference to QuickBooks Account ""Harbor Checking""", File.ReadAllText(CommonM.TheErrFFN.Replace("\", "/")))
            ' With the account missing, check 301 is not stored after the first import.
            Assert.DoesNotContain(ProgramStart.Company().Elements("CheckRet"), Function(c) CStr(c.Element("RefNumber")) = "301")
            ' Ticked as a click does it (its CheckStateChanged turns on adding accounts and the rest).
            FM.chkQBIIFSimulation.CheckState = Windows.Forms.CheckState.Checked
            ' The "other" add-if-error choice is picked, so the unknown account is added during
            ' the second import.
            FM.optAddIfErrOther.Checked = True
            ProgramStart.Import("chk2.iif", Check)
        Finally
            ProgramStart.Answers.Remove("invalid reference")
            FM.chkQBIIFSimulation.Checked = WasSim
            FM.chkDynaAddAccnts.Checked = WasAccnts
        End Try
        Dim Co As XElement = ProgramStart.Company()
        Assert.Contains(Co.Elements("AccountRet"), Function(a) CStr(a.Element("Name")) = "Harbor Checking")
        ' The stored check refers to the newly added account.
        Assert.Equal("Harbor Checking", CStr(Co.Elements("CheckRet").Single(Function(c) CStr(c.Element("RefNumber")) = "301").Element("AccountRef").Element("FullName")))
        ' The account was added quietly, so the corrected check leaves no error counted.
        Assert.Equal(0, CommonM.TheCountsAR(0))
    End Sub

    ''' <summary>With IIF simulation and "add as customer", a check's payee whose parent is a vendor is
    ''' refused, and the next check's new sub-customer payee is still added and the check stored.</summary>
    <Fact>
    Public Sub CheckPayeeAddedAsCustomerAfterAFailedOne()
        Dim FM As frmMain = ProgramStart.Started()
        ' The lambda builds one check transaction for payee n with ref r: -25.00 from Checking and
        ' +25.00 to Repairs, closed by ENDTRNS.
        Dim Chk = Function(n As String, r As String) "TRNS|CHECK|7/4/2024|Checking|" & n & "|-25.00|" & r & vbCrLf & "SPL|CHECK|7/4/2024|Repairs|" & n & "|25.00|" & r & vbCrLf & "ENDTRNS" & vbCrLf
        Dim WasSim As Boolean = FM.chkQBIIFSimulation.Checked, WasAccnts As Boolean = FM.chkDynaAddAccnts.Checked
        Dim Before As Integer = ProgramStart.Asked.Count
        FM.chkDoAllLists.Checked = True
        FM.chkDoAllTrans.Checked = True
        ' Prompts containing "fix" get the reply "No" for this import. The key is removed in
        ' Finally.
        ProgramStart.Answers("fix") = "No"
        Try
            FM.chkQBIIFSimulation.CheckState = Windows.Forms.CheckState.Checked
            ' The add-if-error choice is set to customer for this test and set back to the "other"
            ' option in Finally.
            FM.optAddIfErrCustomer.Checked = True
            ' The first payee's parent, Kelp Traders, is a vendor created in the same file, so
            ' that check is refused. The second payee, Tide Taxi:Dock 5, has no existing parent.
            ProgramStart.Import("chk3.iif", "!ACCNT|NAME|ACCNTTYPE" & vbCrLf & "ACCNT|Checking|BANK" & vbCrLf & "ACCNT|Repairs|EXP" & vbCrLf & "!VEND|NAME" & vbCrLf & "VEND|Kelp Traders" & vbCrLf &
                "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!ENDTRNS" & vbCrLf &
                Chk("Kelp Traders:Dock 4", "402") & Chk("Tide Taxi:Dock 5", "403"))
        Finally
            ProgramStart.Answers.Remove("fix")
            FM.optAddIfErrOther.Checked = True
            FM.chkQBIIFSimulation.Checked = WasSim
            FM.chkDynaAddAccnts.Checked = WasAccnts
        End Try
        ' Check 403 is stored with the full sub-customer name, so the failure on 402 did not block
        ' it.
        Assert.Equal("Tide Taxi:Dock 5", CStr(ProgramStart.Company().Elements("CheckRet").Single(Function(c) CStr(c.Element("RefNumber")) = "403").Element("PayeeEntityRef").Element("FullName")))
        ' None of the messages since the start of this test may contain "CRITICAL".
        Assert.DoesNotContain(ProgramStart.Asked.Skip(Before), Function(q) q.Contains("CRITICAL"))
    End Sub

    ''' <summary>A customer that can't be added from one invoice doesn't stop the customers of the
    ''' invoices after it from being added.</summary>
    <Fact>
    Public Sub CustomerAddedAfterAFailedOneFromAnInvoice()
        ' The lambda builds one invoice for customer n with ref r, so several invoices can be
        ' joined into one file.
        Dim Inv = Function(n As String, r As String) "TRNS|INVOICE|7/6/2024|Accounts Receivable|" & n & "|10.00|" & r & vbCrLf & "SPL|INVOICE|7/6/2024|Sales||-10.00|" & r & vbCrLf & "ENDTRNS" & vbCrLf
        ProgramStart.Answers("already in use") = "No"
        ProgramStart.Answers("did not work") = "No"
        Try
            ' Gull Supply already exists as a vendor, so the invoice 5004 cannot add it as a
            ' customer. Reef Grocer on invoice 5005 is new.
            ProgramStart.Import("inv5.iif", "!VEND|NAME" & vbCrLf & "VEND|Gull Supply" & vbCrLf &
                "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!ENDTRNS" & vbCrLf &
                Inv("Gull Supply", "5004") & Inv("Reef Grocer", "5005"))
        Finally
            ProgramStart.Answers.Remove("already in use")
            ProgramStart.Answers.Remove("did not work")
        End Try
        ' Invoice 5005 is found, so the import went on after the failed customer of 5004.
        Assert.Contains(ProgramStart.Company().Elements("InvoiceRet"), Function(i) CStr(i.Element("RefNumber")) = "5005")
    End Sub

    ''' <summary>Customers get the bill address of their own CUST record, also after a transaction,
    ''' and a customer added from a TRNS line gets that line's.</summary>
    <Fact>
    Public Sub CustomersTakeTheBillAddressOfTheirOwnRecord()
        ' The TRNS header has a BADDR1 column, so Gull Deli is created from the transaction line
        ' itself, with 3 Wharf Rd.
        ProgramStart.Import("inv3.iif", "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM|BADDR1" & vbCrLf & "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!ENDTRNS" & vbCrLf &
            "TRNS|INVOICE|7/5/2024|Accounts Receivable|Gull Deli|12.00|5003|3 Wharf Rd" & vbCrLf & "SPL|INVOICE|7/5/2024|Sales||-12.00|5003" & vbCrLf & "ENDTRNS" & vbCrLf)
        ' This second file lists customers after the transaction import. Each row leaves BADDR2
        ' empty.
        ProgramStart.Import("cust.iif", "!CUST|NAME|BADDR1|BADDR2" & vbCrLf & "CUST|Dune Books|9 Sand Rd|" & vbCrLf & "CUST|Kelp Market|4 Tide Ln|" & vbCrLf)
        ' The lambda reads Addr1 of the bill address for the named customer. Single fails if the
        ' name appears twice.
        Dim Addr1 = Function(n As String) CStr(ProgramStart.Company().Elements("CustomerRet").Single(Function(c) CStr(c.Element("Name")) = n).Element("BillAddress").Element("Addr1"))
        Assert.Equal("3 Wharf Rd", Addr1("Gull Deli"))
        Assert.Equal("9 Sand Rd", Addr1("Dune Books"))
        Assert.Equal("4 Tide Ln", Addr1("Kelp Market"))
    End Sub

    ''' <summary>A ship address with no city line keeps its street and its last two lines.</summary>
    <Fact>
    Public Sub ShipAddressWithoutACityLineKeepsAllItsLines()
        ' SADDR1 repeats the customer name. The street is in SADDR2, and SADDR4 and SADDR5 hold
        ' the town and the postcode, so none of the lines is a combined city line.
        ProgramStart.Import("ship.iif", "!CUST|NAME|SADDR1|SADDR2|SADDR3|SADDR4|SADDR5" & vbCrLf & "CUST|Dock Cafe|Dock Cafe|1 Pier St|Unit 4|London|SW1A 1AA" & vbCrLf)
        Dim Ship As XElement = ProgramStart.Company().Elements("CustomerRet").Single(Function(c) CStr(c.Element("Name")) = "Dock Cafe").Element("ShipAddress")
        ' The street 1 Pier St lands as Addr2 of the ship address.
        Assert.Equal("1 Pier St", CStr(Ship.Element("Addr2")))
        ' The town and postcode are joined with a space into one line. Which Addr element holds
        ' them is not fixed, so every child is searched.
        Assert.Contains(Ship.Elements(), Function(a) CStr(a).Contains("London SW1A 1AA"))
    End Sub

    ''' <summary>With a custom field dictionary file set, the dictionary is read before the file.</summary>
    <Fact>
    Public Sub CustomFieldDictionaryIsReadBeforeTheFile()
        Dim FM As frmMain = ProgramStart.Started()
        Dim Before As Integer = ProgramStart.Asked.Count
        ' The dictionary file is written under the test root and holds only its tab-delimited
        ' header and end marker.
        Dim Dict As String = Path.Combine(ProgramStart.Root, "dict.iif")
        File.WriteAllText(Dict, "!CUSTNAMEDICT" & vbTab & "INDEX" & vbTab & "LABEL" & vbTab & "CUSTOMER" & vbCrLf & "!ENDCUSTNAMEDICT" & vbCrLf)
        ' The path is handed to the form with backslashes.
        FM.txtCFDictFile.Text = Dict.Replace("/", "\")
        FM.chkCFUseDictionaryFile.Checked = True
        Try
            ProgramStart.Import("dict-inv.iif", "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!ENDTRNS" & vbCrLf &
                "TRNS|INVOICE|7/9/2024|Accounts Receivable|Pier Bakery|14.00|5025" & vbCrLf & "SPL|INVOICE|7/9/2024|Sales||-14.00|5025" & vbCrLf & "ENDTRNS" & vbCrLf)
        Finally
            ' Both dictionary settings are cleared in Finally, so later imports do not read the
            ' file.
            FM.chkCFUseDictionaryFile.Checked = False
            FM.txtCFDictFile.Text = ""
        End Try
        Assert.Contains(ProgramStart.Company().Elements("InvoiceRet"), Function(i) CStr(i.Element("RefNumber")) = "5025")
        ' Matching "rr=" catches both "Err=" and "err=" in messages raised since the start of this
        ' test.
        Assert.DoesNotContain(ProgramStart.Asked.Skip(Before), Function(q) q.Contains("rr="))
    End Sub

    ''' <summary>With "Mend line breaks inside fields" on, a memo broken over three lines lands whole, while
    ''' customer rows and a line that starts with a transaction type stay records of their own.</summary>
    <Fact>
    Public Sub LineBreaksInsideFieldsAreMendedWhenAsked()
        ProgramStart.Started()
        Dim Before As Integer = ProgramStart.Asked.Count
        ' Recs starts as Nothing; FixFileDLM fills it through its array argument.
        Dim Recs() As String = Nothing
        ' Mend line breaks is a setting on the settings form. It is turned off again in Finally.
        aIIFImporterM.FormSettingsBase.chkFixEmbeddedNL.Checked = True
        Try
            ' The MEMO field runs over three physical lines, "First line", "second line" and
            ' "third line", before the SPL row.
            ProgramStart.Import("nl.iif", "!TRNS|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM|MEMO" & vbCrLf & "!SPL|TRNSTYPE|DATE|ACCNT|NAME|AMOUNT|DOCNUM" & vbCrLf & "!ENDTRNS" & vbCrLf &
                "TRNS|INVOICE|7/8/2024|Accounts Receivable|Pier Bakery|12.00|5024|First line" & vbCrLf & "second line" & vbCrLf & "third line" & vbCrLf &
                "SPL|INVOICE|7/8/2024|Sales||-12.00|5024" & vbCrLf & "ENDTRNS" & vbCrLf)
            ' The two CUST rows each start a new line with a record type, so they must stay
            ' separate records.
            ProgramStart.Import("nlcust.iif", "!CUST|NAME|BADDR1" & vbCrLf & "CUST|Surf Shack|2 Beach Rd" & vbCrLf & "CUST|Sail Loft|5 Quay St" & vbCrLf)
            ' FixFileDLM is called directly, with vbCrLf as the record separator and "|" as the
            ' field separator.
            Assert.True(CommonM.FixFileDLM("TRNS|CHECK|Note" & vbCrLf & "more" & vbCrLf & "CHECK|Pier Bakery", vbCrLf, "|", Recs))
        Finally
            aIIFImporterM.FormSettingsBase.chkFixEmbeddedNL.Checked = False
        End Try
        ' "more" is joined to the line before it with a space, leaving an empty entry in its
        ' place. "CHECK|Pier Bakery" begins with a transaction type, so it stays as a record of
        ' its own.
        Assert.Equal({"TRNS|CHECK|Note more", "", "CHECK|Pier Bakery"}, Recs)
        Dim Inv As XElement = ProgramStart.Company().Elements("InvoiceRet").Single(Function(i) CStr(i.Element("RefNumber")) = "5024")
        ' The three memo pieces are joined with single spaces.
        Assert.Equal("First line second line third line", CStr(Inv.Element("Memo")))
        ' No message may contain "Unknown Type", which would mean a memo continuation line had
        ' been treated as a record.
        Assert.DoesNotContain(ProgramStart.Asked.Skip(Before), Function(q) q.Contains("Unknown Type"))
        Assert.Contains(ProgramStart.Company().Elements("CustomerRet"), Function(c) CStr(c.Element("Name")) = "Surf Shack")
    End Sub

    ''' <summary>A tab line with more fields than the field array holds comes back whole, the array grown.</summary>
    <Fact>
    Public Sub LineLongerThanTheFieldArrayComesBackWhole()
        ProgramStart.Started()
        ' F(1) has two slots, indices 0 and 1, so a third field does not fit.
        Dim F(1) As String
        ' The line has three tab-separated fields. ParseItPrev takes F by reference and must grow
        ' it so that index 2 exists.
        Assert.True(CommonM.ParseItPrev("a" & vbTab & "b" & vbTab & "c", F, vbTab))
        Assert.Equal("c", F(2))
    End Sub

    ''' <summary>A PHP serialized array gives one row per element, its key and its value side by side.</summary>
    <Fact>
    Public Sub SerializedArrayGivesOneRowPerElement()
        ' Rows and Flat are declared as Object and filled by reference. Rows is read below as a
        ' two-column array: key, then value.
        Dim Rows As Object = Nothing, Flat As Object = Nothing
        ' The string "a:4:{...}" declares four elements. Integer keys i:0 and i:1 map to strings,
        ' the string key "k" maps to the integer 7, and key 3 maps to the double 1.5.
        Assert.True(CommonM.ParsePHPArray("a:4:{i:0;s:3:""abc"";i:1;s:3:""def"";s:1:""k"";i:7;i:3;d:1.5;}", Rows, Flat))
        ' Each row holds a key and its value as text, in the order they appear: d:1.5 becomes
        ' "1.5" and i:7 becomes "7".
        Assert.Equal({"0", "abc", "1", "def", "k", "7", "3", "1.5"}, {Rows(0, 0), Rows(0, 1), Rows(1, 0), Rows(1, 1), Rows(2, 0), Rows(2, 1), Rows(3, 0), Rows(3, 1)})
    End Sub

    ''' <summary>The inventory adjustment's account lookup gives the place in the account list of an
    ''' account that QuickBooks has but the list doesn't yet, and of one that it adds.</summary>
    <Fact>
    Public Sub AccountLookupGivesTheAccountFoundOrAddedInQuickBooks()
        Dim FM As frmMain = ProgramStart.Started()
        Dim WasAccnts As Boolean = FM.chkDynaAddAccnts.Checked
        ' Shelf Stock is added straight to QuickBooks first, so the program's account list does
        ' not hold it yet.
        Assert.True(qbCommon.AccountAddSub("Shelf Stock", Interop.QBFC13.ENAccountType.atOtherCurrentAsset))
        ' Adding accounts as needed is turned on so the lookup can create Back Stock, which exists
        ' nowhere yet.
        FM.chkDynaAddAccnts.Checked = True
        Try
            For Each Name As String In {"Shelf Stock", "Back Stock"}
                ' The same call covers both names: one found in QuickBooks and one added.
                Dim I As Integer = qbCommon.GetAccntNdx(Name, True, True, -1, Interop.QBFC13.ENAccountType.atOtherCurrentAsset)
                ' The returned place is read at I + 1 in AccountCollection, and the name there
                ' must be the one looked up.
                Assert.Equal(Name, qbCommon.AccountCollection(I + 1).Name.GetValue())
            Next
        Finally
            FM.chkDynaAddAccnts.Checked = WasAccnts
        End Try
    End Sub

    ''' <summary>A unit is in its set by a related unit's name, with that unit's ratio; a unit the set
    ''' doesn't have is not.</summary>
    <Fact>
    Public Sub UnitIsInItsSetByARelatedNameAndAnUnknownOneIsNot()
        ProgramStart.Started()
        ' The dictionaries are keyed by the set name in upper case, and the conversion key joins
        ' the set and unit names in upper case with a colon.
        qbCommon.UOMNameDict("EGG BOXES") = {"Each", "Dozen"}
        qbCommon.UOMAbvDict("EGG BOXES") = {"ea", "dz"}
        ' A Dozen is stored as 12 of the set's base unit, Each.
        qbCommon.UOMConversionDict("EGG BOXES:DOZEN") = 12
        Dim Ratio As Double
        ' The test passes "Dozen" and "Egg Boxes" in mixed case, so the lookup has to match the
        ' upper-case keys. The optional arguments are skipped, and Ratio receives the conversion.
        Assert.True(qbCommon.UOMIsItInSet("Dozen", "Egg Boxes", "", , , , , , , , Ratio))
        Assert.Equal(12.0, Ratio)
        ' Gallon is not among the set's names, so the check returns False.
        Assert.False(qbCommon.UOMIsItInSet("Gallon", "Egg Boxes"))
    End Sub

    ''' <summary>With no cache file yet, the transaction cache finds the transaction it stores; once
    ''' written and loaded again, the next one it stores goes after it.</summary>
    <Fact>
    Public Sub TransactionCacheFindsWhatItStoresWithNoFileAndAfterALoad()
        ProgramStart.Started()
        Dim WasPth As String = QBCache.QBCachePth
        ' A new folder is named from the current tick count, so no cache file exists there before
        ' the first load. The path ends in "/".
        QBCache.QBCachePth = Path.Combine(ProgramStart.Root, "cache-" & Now.Ticks) & "/"
        Directory.CreateDirectory(QBCache.QBCachePth)
        ' The transaction cache option is turned on for this test only and turned off again in
        ' Finally, along with the restored path.
        IIFImporter2.My.MyProject.Forms.frmSettingsBase.chkCacheTransReportEnabled.Checked = True
        Dim Amt As Object = Nothing, Ndx As Object = Nothing
        Try
            ' This first load runs while the folder is still empty.
            QBCacheTrans.CacheTransRptFileLoad()
            Assert.True(QBCacheTrans.CacheTransAddTo("7001", "Invoice", "7/1/2024", "Gull Deli", "10.00"))
            ' The lookup finds ref 7001 of type Invoice and gives back its stored amount as text,
            ' "10.00".
            Assert.True(QBCacheTrans.CacheTransRefLookUP("7001", "Invoice", Amt, Ndx))
            Assert.Equal("10.00", Amt)
            ' With one transaction stored, the write is expected to return 2 and the load that
            ' follows to return 1.
            Assert.Equal(2, QBCacheTrans.CacheTransRptFileWrite())
            Assert.Equal(1, QBCacheTrans.CacheTransRptFileLoad())
            ' A transaction added after the reload must sit alongside the loaded one.
            Assert.True(QBCacheTrans.CacheTransAddTo("7002", "Invoice", "7/2/2024", "Dune Books", "20.00"))
            Assert.True(QBCacheTrans.CacheTransRefLookUP("7001", "Invoice", Amt, Ndx))
            ' Both the loaded ref and the new ref are found.
            Assert.True(QBCacheTrans.CacheTransRefLookUP("7002", "Invoice", Amt, Ndx))
        Finally
            IIFImporter2.My.MyProject.Forms.frmSettingsBase.chkCacheTransReportEnabled.Checked = False
            QBCache.QBCachePth = WasPth
        End Try
    End Sub

    ''' <summary>A query by customer name gives every line of the customer's two invoices of 15001 lines
    ''' each, more than 30000 in all.</summary>
    <Fact>
    Public Sub InvoiceQueryByNameGivesTheLinesOfEveryInvoice()
        ProgramStart.Started()
        ' QBOpen is called before the session manager is used directly below.
        qbCommon.QBOpen()
        ' The request set is created up front so the Finally block can fill it with the two
        ' deletes.
        Dim Rq = qbCommon.QBSessionManager.CreateMsgSetRequest("US", 13, 0), Lines As New Collection
        ' Each invoice has 15001 identical lines, all for the same customer.
        Dim Inv As String = "<InvoiceAddRq><InvoiceAdd><CustomerRef><FullName>Long Order Deli</FullName></CustomerRef><ORInvoiceLineAddList>" &
            String.Concat(Enumerable.Repeat("<ORInvoiceLineAdd><InvoiceLineAdd><Desc>Tin</Desc></InvoiceLineAdd></ORInvoiceLineAdd>", 15001)) & "</ORInvoiceLineAddList></InvoiceAdd></InvoiceAddRq>"
        ' One request adds the customer and then two copies of the invoice. The responses follow
        ' that order: index 0 is the customer and 1 and 2 are the invoices.
        Dim Rs = qbCommon.QBSessionManager.DoRequestsFromXMLString("<QBXML><QBXMLMsgsRq><CustomerAddRq><CustomerAdd><Name>Long Order Deli</Name></CustomerAdd></CustomerAddRq>" & Inv & Inv & "</QBXMLMsgsRq></QBXML>").ResponseList
        Try
            ' Every line found for the customer is collected into Lines.
            Assert.True(qbCommon.InvoiceQuerySubTI("Long Order Deli", pColLines:=Lines))
            ' 2 × 15001 = 30002, so no invoice's lines may be cut short.
            Assert.Equal(30002, Lines.Count)
        Finally
            ' Indices 1 and 2 pick the two invoice responses and skip the customer add at index 0.
            For I As Integer = 1 To 2
                Dim Del = Rq.AppendTxnDelRq()
                Del.TxnDelType.SetValue(Interop.QBFC13.ENTxnDelType.tdtInvoice) : Del.TxnID.SetValue(Rs.GetAt(I).Detail.TxnID.GetValue())
            Next
            ' Both invoice deletes are sent in one request, so later tests do not see these large
            ' invoices.
            qbCommon.QBSessionManager.DoRequests(Rq)
        End Try
    End Sub
End Class
