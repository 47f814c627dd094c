' Stand-in for QuickBooks and its SDK (QBFC13), which can't be had here: the session and QuickBooks
' itself, a small company kept as XML in the file given to BeginSession. "" means the company open
' now: the file named by the environment variable QBSTANDIN_COMPANY, else ~/.qbstandin/company.xml.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace Interop.QBFC13
    ''' <summary>
    ''' QBSessionManager: opens the company file, answers request sets (Add, Mod, Query, Del, Void,
    ''' data extensions; Company, Host and Preferences queries from the file's own records) and
    ''' writes the company back after every change.
    ''' </summary>
    Public Class QBSessionManager
        Private mFile As String, mRecs As List(Of QBNode), mNext As Integer
        Private ReadOnly mIters As New Dictionary(Of String, List(Of QBNode))
        Private Shared ReadOnly ListRe As New Regex("^(Account|Class|Customer(Msg|Type)?|Employee|InventorySite|Item(?!Receipt)\w+|OtherName|PaymentMethod|PriceLevel|SalesRep|SalesTaxCode|ShipMethod|\w*Terms|UnitOfMeasureSet|Vendor(Type)?|Template)$")
        ''' <summary>The list a reference names: AccountRef, ARAccountRef -> Account; PayeeEntityRef -> Entity; ItemServiceRef -> ItemService.</summary>
        Private Shared ReadOnly RefRe As New Regex("(Account|Class|Customer(Msg|Type)?|Entity|InventorySite|Item(Service|Inventory|Group|SalesTax)?|PaymentMethod|PriceLevel|SalesRep|SalesTaxCode|ShipMethod|Template|Terms|Vendor(Type)?)Ref$")

        ''' <summary>The company file used when BeginSession is given "".</summary>
        Public Shared Function DefaultCompanyFile() As String
            Dim s = Environment.GetEnvironmentVariable("QBSTANDIN_COMPANY")
            If s <> "" Then Return s
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".qbstandin", "company.xml")
        End Function

        ''' <summary>
        ''' The body is empty, so no application is registered and nothing can fail here, unlike
        ''' QBFC, where OpenConnection2 connects to QuickBooks and throws when it cannot.
        ''' </summary>
        Public Sub OpenConnection2(pAppID As String, pAppName As String, pConnType As ENConnectionType)
        End Sub

        ''' <summary>Opens the company kept in pFile ("" = the default file), making it when missing.</summary>
        Public Sub BeginSession(pFile As String, pMode As ENOpenMode)
            mFile = If(pFile = "", DefaultCompanyFile(), pFile)
            If Not File.Exists(mFile) Then
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(mFile)))
                NewCompany().Save(mFile)
            End If
            Dim root = XDocument.Load(mFile).Root
            mNext = CInt(root.@NextID)
            mRecs = root.Elements().Select(Function(e) QBNode.FromX(e, True)).ToList()
            ' Never a sample company, nor one whose name the licence code takes for its maker's.
            Dim c = mRecs.Find(Function(r) r.QName = "CompanyRet")
            c.Put("IsSampleCompany", False)
            If Regex.IsMatch(c.ValOf("CompanyName"), "ROCK CASTLE|LORVETOR|^Eltavel's Pizza", RegexOptions.IgnoreCase) Then c.Put("CompanyName", "Stand-in Company")
        End Sub

        Public Function GetCurrentCompanyFileName() As String
            ' QuickBooks names the file as Windows does, with backslashes.
            Return mFile.Replace("/", "\")
        End Function

        Public Function CreateMsgSetRequest(pCountry As String, pMajor As Short, pMinor As Short) As IMsgSetRequest
            ' pCountry, pMajor and pMinor are ignored, so every request set is written as qbXML
            ' 13.0 whatever version is asked for. QBFC builds the set for the given country and
            ' version.
            Return New QBNode("MsgSetRequest", True)
        End Function

        Public Function ToMsgSetRequest(pXML As String) As IMsgSetRequest
            Return QBNode.ParseSet(pXML)
        End Function

        Public Function DoRequests(pRequests As IMsgSetRequest) As IMsgSetResponse
            Return DoRequestsFromXMLString(pRequests.ToXMLString())
        End Function

        ''' <summary>Answers each request of the qbXML text in turn; with stopOnError the first error ends the set.</summary>
        Public Function DoRequestsFromXMLString(pXML As String) As IMsgSetResponse
            If mRecs Is Nothing Then Throw New Runtime.InteropServices.COMException("No QuickBooks session: BeginSession was not called.", &H80040408)
            Dim rq = QBNode.ParseSet(pXML), rs As New QBNode("MsgSetResponse", True), changed = False
            For Each r As QBNode In rq.QItems
                Dim a = Answer(r)
                rs.QItems.Add(a)
                changed = changed OrElse (a.QCode = 0 AndAlso Not r.QName.EndsWith("Query"))
                If a.QSev = "Error" AndAlso CInt(rq.OnError) = ENRqOnError.roeStop Then Exit For
            Next
            If changed Then Save()
            Return rs
        End Function

        Public Sub EndSession()
            mRecs = Nothing
        End Sub

        ''' <summary>
        ''' The body is empty and nothing is released, unlike QBFC, where CloseConnection ends the
        ''' connection to QuickBooks.
        ''' </summary>
        Public Sub CloseConnection()
        End Sub

        Private Sub Save()
            Dim root As New XElement("QBStandInCompany", New XAttribute("NextID", mNext))
            For Each r In mRecs : root.Add(r.ToX()) : Next
            root.Save(mFile)
        End Sub

        Private Shared Function NewCompany() As XElement
            Return <QBStandInCompany NextID="100">
                       <HostRet><ProductName>QuickBooks stand-in</ProductName><MajorVersion>13</MajorVersion><MinorVersion>0</MinorVersion>
                           <Country>US</Country><SupportedQBXMLVersionList><SupportedQBXMLVersion>13.0</SupportedQBXMLVersion></SupportedQBXMLVersionList>
                           <IsAutomaticLogin>false</IsAutomaticLogin><QBFileMode>SingleUser</QBFileMode></HostRet>
                       <CompanyRet><IsSampleCompany>false</IsSampleCompany><CompanyName>Stand-in Company</CompanyName>
                           <LegalCompanyName>Stand-in Company</LegalCompanyName><Address><Country>US</Country></Address></CompanyRet>
                       <PreferencesRet><AccountingPreferences><IsUsingAccountNumbers>false</IsUsingAccountNumbers></AccountingPreferences>
                           <CurrentAppAccessRights><IsAutomaticLoginAllowed>true</IsAutomaticLoginAllowed>
                               <IsPersonalDataAccessAllowed>true</IsPersonalDataAccessAllowed></CurrentAppAccessRights></PreferencesRet>
                       <AccountRet><ListID>80000001-1</ListID><Name>Accounts Receivable</Name><FullName>Accounts Receivable</FullName><IsActive>true</IsActive><AccountType>AccountsReceivable</AccountType><EditSequence>1</EditSequence></AccountRet>
                       <AccountRet><ListID>80000002-1</ListID><Name>Accounts Payable</Name><FullName>Accounts Payable</FullName><IsActive>true</IsActive><AccountType>AccountsPayable</AccountType><EditSequence>1</EditSequence></AccountRet>
                       <AccountRet><ListID>80000003-1</ListID><Name>Undeposited Funds</Name><FullName>Undeposited Funds</FullName><IsActive>true</IsActive><AccountType>OtherCurrentAsset</AccountType><EditSequence>1</EditSequence></AccountRet>
                       <SalesTaxCodeRet><ListID>80000004-1</ListID><Name>Tax</Name><IsActive>true</IsActive><IsTaxable>true</IsTaxable><EditSequence>1</EditSequence></SalesTaxCodeRet>
                       <SalesTaxCodeRet><ListID>80000005-1</ListID><Name>Non</Name><IsActive>true</IsActive><IsTaxable>false</IsTaxable><EditSequence>1</EditSequence></SalesTaxCodeRet>
                       <PaymentMethodRet><ListID>80000006-1</ListID><Name>Cash</Name><IsActive>true</IsActive><EditSequence>1</EditSequence></PaymentMethodRet>
                       <PaymentMethodRet><ListID>80000007-1</ListID><Name>Check</Name><IsActive>true</IsActive><EditSequence>1</EditSequence></PaymentMethodRet>
                   </QBStandInCompany>
        End Function

        Private Shared Sub Fail(a As QBNode, pCode As Integer, pMsg As String)
            a.QCode = pCode : a.QSev = If(pCode = 1, "Info", "Error") : a.QMsg = pMsg : a.QDetail = Nothing
        End Sub

        Private Shared Function Base(r As QBNode) As String
            Return Regex.Replace(r.QName, "(Ret|Add|Mod|Query|Rs)$", "")
        End Function

        ''' <summary>Names a list record shares: entities, items, terms; else its own list.</summary>
        Private Shared Function Family(pBase As String) As String
            If Regex.IsMatch(pBase, "^(Customer|Vendor|Employee|OtherName)$") Then Return "Entity"
            If pBase.StartsWith("Item") AndAlso pBase <> "ItemReceipt" Then Return "Item"
            Return If(pBase.EndsWith("Terms"), "Terms", pBase)
        End Function

        Private Shared Function FullNameOf(r As QBNode) As String
            Return If(r.ValOf("FullName") <> "", r.ValOf("FullName"), r.ValOf("Name"))
        End Function

        Private Function NewID(Optional pBase As Long = 0) As String
            mNext += 1
            Return Hex(pBase + mNext) & "-" & CLng((Date.UtcNow - New Date(1970, 1, 1)).TotalSeconds)
        End Function

        Private Function Answer(r As QBNode) As QBNode
            Dim n = r.QName, a As New QBNode(n & "Rs", True)
            a.QRsType = QBNode.EnumOf(GetType(ENResponseType), a.QName)
            Try
                Select Case True
                    Case n = "CompanyQuery", n = "HostQuery", n = "PreferencesQuery"
                        a.QDetail = mRecs.Find(Function(x) x.QName = Base(r) & "Ret").Copy()
                    Case n.StartsWith("DataExt") : DataExt(r, a)
                    Case n.EndsWith("Add") : Add(r, a)
                    Case n.EndsWith("DisplayMod") ' shows a QuickBooks window; nothing changes
                    Case n.EndsWith("Mod") : Modify(r, a)
                    Case n.EndsWith("Query") : Query(r, a)
                    Case n.EndsWith("Del"), n = "TxnVoid" : DelVoid(r, a)
                End Select
            Catch ex As Exception
                Fail(a, 3000, ex.Message)
            End Try
            Return a
        End Function

        ''' <summary>A request copied as its Ret: CustomerAdd -> CustomerRet, InvoiceLineMod -> InvoiceLineRet,
        ''' ORRatePriceLevel -> ORRate; the parts of ORApplyPayment, ORCheckPrint, ORPriceLevelPrice and
        ''' ORCustomPrice stand in the Ret without them.</summary>
        Private Shared Function Retd(n As QBNode, pName As String) As QBNode
            Dim t As New QBNode(pName, True) With {.QVal = n.QVal, .QHas = n.QHas}
            For Each k In n.QKids.Where(Function(x) Not x.IsEmpty())
                Dim c = Retd(k, RetName(k.QName))
                If Regex.IsMatch(k.QName, "^OR(ApplyPayment|CheckPrint|PriceLevelPrice|CustomPrice)$") Then t.QKids.AddRange(c.QKids) Else t.QKids.Add(c)
            Next
            For Each i In n.QItems
                t.QItems.Add(If(TypeOf i Is QBNode, Retd(i, RetName(i.QName)), i))
            Next
            Return t
        End Function

        Private Shared Function RetName(s As String) As String
            If s = "ORRatePriceLevel" Then Return "ORRate"
            If s = "ORPriceLevel" OrElse s = "PriceLevelPerItem" Then Return s & "Ret"
            If s = "PriceLevelPerItemList" Then Return "PriceLevelPerItemRetList"
            If s Like "*Line*" OrElse s Like "*Txn*" Then Return Regex.Replace(s, "(Add|Mod)(List)?$", "Ret$2")
            Return Regex.Replace(s, "Mod$", "")
        End Function

        ''' <summary>A list record's Name (employees: their names joined), FullName and Sublevel.</summary>
        Private Function Named(t As QBNode) As String
            If t.ValOf("Name") = "" Then t.Put("Name", If(t.ValOf("Initial") <> "", t.ValOf("Initial"), Trim(Replace(t.ValOf("FirstName") & " " & t.ValOf("MiddleName") & " " & t.ValOf("LastName"), "  ", " "))))
            Dim p = t.KidOf("ParentRef"), pf = ""
            If p IsNot Nothing Then pf = If(p.ValOf("FullName") <> "", p.ValOf("FullName"), mRecs.Where(Function(x) x.ValOf("ListID") = p.ValOf("ListID")).Select(Function(x) FullNameOf(x)).FirstOrDefault())
            Dim full = If(pf <> "", pf & ":", "") & t.ValOf("Name")
            t.Put("FullName", full) : t.Put("Sublevel", full.Split(":"c).Length - 1)
            Return full
        End Function

        ''' <summary>Each reference in t is made the record it names (by ListID or FullName, in that ref's list;
        ''' ParentRef in list b), with both; a reference that names none fails the request with 3140.</summary>
        Private Function Refs(t As QBNode, b As String, a As QBNode) As Boolean
            For Each k In t.Below().Where(Function(x) x.QName.EndsWith("Ref")).ToList()
                Dim l = If(k.QName = "ParentRef", b, RefRe.Match(k.QName).Groups(1).Value), id = k.ValOf("ListID"), nm = k.ValOf("FullName")
                If l = "" OrElse id & nm = "" Then Continue For
                Dim x = mRecs.Find(Function(y) (Base(y) = l OrElse Family(Base(y)) = l) AndAlso y.KidOf("ListID") IsNot Nothing AndAlso
                                       If(id <> "", y.ValOf("ListID") = id, String.Equals(FullNameOf(y), nm, StringComparison.OrdinalIgnoreCase)))
                If x Is Nothing Then
                    Dim kind = If(k.QName = "EntityRef", "Entity", Regex.Replace(Regex.Replace(k.QName, "(Entity)?Ref$", ""), "(?<=[a-z])(?=[A-Z])|(?<=[A-Z])(?=[A-Z][a-z])", " "))
                    Fail(a, 3140, "There is an invalid reference to QuickBooks " & kind & " """ & If(nm <> "", nm, id) & """ in the " & b & ". QuickBooks error message: Invalid argument.  The specified record does not exist in the list.")
                    Return False
                End If
                k.Put("ListID", x.ValOf("ListID")) : k.Put("FullName", FullNameOf(x))
            Next
            Return True
        End Function

        Private Sub Add(r As QBNode, a As QBNode)
            Dim b = Base(r), t = Retd(r, b & "Ret")
            t.Put("TimeCreated", Date.Now) : t.Put("TimeModified", Date.Now)
            If Not Refs(t, b, a) Then Return
            If ListRe.IsMatch(b) Then
                Dim full = Named(t)
                If t.ValOf("Name") = "" Then Fail(a, 3180, "There was an error when saving a " & b & " list element. QuickBooks error message: The name is missing; a name is required.") : Return
                If mRecs.Exists(Function(x) Family(Base(x)) = Family(b) AndAlso x.KidOf("ListID") IsNot Nothing AndAlso String.Equals(FullNameOf(x), full, StringComparison.OrdinalIgnoreCase)) Then
                    Fail(a, 3100, "The name """ & full & """ of the list element is already in use.") : Return
                End If
                t.Put("ListID", NewID(&H80000000L))
                If t.KidOf("IsActive") Is Nothing Then t.Put("IsActive", True)
            Else
                t.Put("TxnID", NewID()) : t.Put("TxnNumber", mNext)
                If t.KidOf("TxnDate") Is Nothing Then t.Put("TxnDate", Date.Today)
                Lines(t) : Totals(t, b) : Apply(t, 1)
            End If
            t.Put("EditSequence", CStr(mNext))
            mRecs.Add(t)
            a.QDetail = t.Copy()
        End Sub

        Private Function Find(r As QBNode, a As QBNode) As QBNode
            Dim key = If(r.KidOf("ListID") IsNot Nothing, "ListID", "TxnID"), id = r.ValOf(key)
            Dim x = mRecs.Find(Function(y) y.ValOf(key) = id)
            If x Is Nothing Then Fail(a, 3120, "Object """ & id & """ specified in the request cannot be found.")
            Return x
        End Function

        Private Sub Modify(r As QBNode, a As QBNode)
            ' EditSequence in the request is never compared with the record's, so an outdated Mod
            ' still succeeds here. QuickBooks rejects such a change with status 3200.
            Dim x = Find(r, a)
            If x Is Nothing Then Return
            Dim m = Retd(r, x.QName), c = x.KidOf("SetCreditList")
            If Not Refs(m, Base(x), a) Then Return
            ' Credits set by a change are applied besides those set before.
            If c IsNot Nothing AndAlso m.KidOf("SetCreditList") IsNot Nothing Then m.KidOf("SetCreditList").QItems.InsertRange(0, c.QItems)
            Apply(x, -1)
            Merge(x, m)
            mNext += 1 : x.Put("EditSequence", CStr(mNext)) : x.Put("TimeModified", Date.Now)
            If x.KidOf("ListID") IsNot Nothing Then Named(x) Else Lines(x) : Totals(x, Base(x)) : Apply(x, 1)
            a.QDetail = x.Copy()
        End Sub

        ''' <summary>Values, lists and changed parts of m replace those of x; other parts merge.</summary>
        Private Shared Sub Merge(x As QBNode, m As QBNode)
            For Each k In m.QKids
                Dim o = x.KidOf(k.QName)
                If o IsNot Nothing AndAlso Not k.QHas AndAlso Not k.QName.EndsWith("List") Then
                    Merge(o, k)
                Else
                    x.QKids.Remove(o) : x.QKids.Add(k)
                End If
            Next
        End Sub

        ''' <summary>ListDel, TxnDel remove the record; TxnVoid keeps it with its amounts made 0.</summary>
        Private Sub DelVoid(r As QBNode, a As QBNode)
            Dim x = Find(r, a)
            If x Is Nothing Then Return
            Dim d = Retd(r, r.QName & "Ret")
            Apply(x, -1)
            If r.QName = "TxnVoid" Then
                For Each v In x.Below().Where(Function(k) TypeOf k.QVal Is Double) : v.QVal = 0.0 : Next
                x.Put("Memo", "VOID: " & x.ValOf("Memo"))
            Else
                mRecs.Remove(x) : d.Put("TimeDeleted", Date.Now)
                If x.KidOf("ListID") IsNot Nothing Then d.Put("FullName", FullNameOf(x))
            End If
            a.QDetail = d
        End Sub

        ''' <summary>New lines get a TxnLineID; a line without Amount gets Quantity times Rate (or Cost).</summary>
        Private Sub Lines(t As QBNode)
            For Each k In t.Below().Where(Function(x) x.QName Like "*Line*Ret" AndAlso Not x.QName.StartsWith("OR"))
                If k.ValOf("TxnLineID") = "" OrElse k.ValOf("TxnLineID") = "-1" Then k.Put("TxnLineID", NewID())
                Dim p = If(k.Deep("Rate"), k.Deep("Cost"))
                If k.KidOf("Amount") Is Nothing AndAlso k.KidOf("Quantity") IsNot Nothing AndAlso p IsNot Nothing Then k.Put("Amount", Val(k.ValOf("Quantity")) * Val(QBNode.AsText(p.QVal)))
            Next
        End Sub

        ''' <summary>Totals of a transaction from its lines; what it still owes is set only once.</summary>
        Private Shared Sub Totals(t As QBNode, b As String)
            Dim s = t.Below().Where(Function(x) x.QName Like "*LineRet" AndAlso Not x.QName.StartsWith("OR")).Sum(Function(x) Val(x.ValOf("Amount")))
            Dim owed = Sub(f As String)
                           If t.KidOf(f) Is Nothing Then t.Put(f, s)
                       End Sub
            Select Case b
                Case "Invoice", "SalesReceipt", "SalesOrder", "Estimate", "CreditMemo"
                    ' Sales tax is fixed at 0, so TotalAmount always equals Subtotal. QuickBooks
                    ' computes sales tax for taxable lines and adds it to the total.
                    t.Put("Subtotal", s) : t.Put("SalesTaxTotal", 0.0) : t.Put("TotalAmount", s)
                    If b = "Invoice" Then owed("BalanceRemaining") : t.Put("IsPaid", Val(t.ValOf("BalanceRemaining")) <= 0)
                    If b = "CreditMemo" Then owed("CreditRemaining")
                Case "PurchaseOrder", "ItemReceipt" : t.Put("TotalAmount", s)
                Case "Bill" : t.Put("AmountDue", s) : owed("OpenAmount") : t.Put("IsPaid", Val(t.ValOf("OpenAmount")) <= 0)
                Case "VendorCredit" : t.Put("CreditAmount", s)
                Case "Check", "CreditCardCharge", "CreditCardCredit" : t.Put("Amount", s)
            End Select
        End Sub

        ''' <summary>A payment's applications and the credits set on an invoice (pSign 1) lower what the
        ''' invoices or bills still owe and the credit memos' CreditRemaining; pSign -1 takes them back
        ''' before a change, void or delete. A payment's UnusedPayment is what its applications leave.</summary>
        Private Sub Apply(t As QBNode, pSign As Integer)
            Dim owes = Sub(x As QBNode, v As Double)
                           If x Is Nothing Then Return
                           Dim f = If(x.KidOf("BalanceRemaining") IsNot Nothing, "BalanceRemaining", "OpenAmount"), left = Val(x.ValOf(f)) - pSign * v
                           x.Put(f, left) : x.Put("IsPaid", left <= 0)
                       End Sub
            For Each ap In t.Below().Where(Function(x) x.QName = "AppliedToTxnRet").ToList()
                If ap.KidOf("Amount") Is Nothing Then ap.Put("Amount", Val(ap.ValOf("PaymentAmount")))
                owes(mRecs.Find(Function(y) y IsNot t AndAlso y.ValOf("TxnID") = ap.ValOf("TxnID")), Val(ap.ValOf("Amount")))
            Next
            If t.QName = "ReceivePaymentRet" Then t.Put("UnusedPayment", Val(t.ValOf("TotalAmount")) - t.Below().Where(Function(x) x.QName = "AppliedToTxnRet").Sum(Function(x) Val(x.ValOf("Amount"))))
            For Each sc In t.Below().Where(Function(x) x.QName = "SetCredit").ToList()
                Dim ap = t.Below().FirstOrDefault(Function(x) x.QName = "AppliedToTxnRet" AndAlso x.Below().Contains(sc))
                owes(If(ap Is Nothing, t, mRecs.Find(Function(y) y IsNot t AndAlso y.ValOf("TxnID") = ap.ValOf("TxnID"))), Val(sc.ValOf("AppliedAmount")))
                Dim cm = mRecs.Find(Function(y) y.ValOf("TxnID") = sc.ValOf("CreditTxnID") AndAlso y.KidOf("CreditRemaining") IsNot Nothing)
                If cm IsNot Nothing Then cm.Put("CreditRemaining", Val(cm.ValOf("CreditRemaining")) - pSign * Val(sc.ValOf("AppliedAmount")))
            Next
        End Sub

        ''' <summary>The records that match the query's filters, a page at a time when it iterates; status 1 when none.</summary>
        Private Sub Query(r As QBNode, a As QBNode)
            Dim b = Base(r), it = r.ValOf("iterator"), id = r.ValOf("iteratorID"), found As List(Of QBNode) = Nothing
            If it = "Continue" Then mIters.TryGetValue(id, found)
            If found Is Nothing Then
                found = mRecs.Where(Function(x) Matches(x, r, "")).Select(Function(x) Answered(x, b)).Where(Function(x) x IsNot Nothing).ToList()
                id = Guid.NewGuid().ToString("B").ToUpper()
            End If
            Dim m = r.Deep("MaxReturned"), max = If(m Is Nothing, 0, CInt(Val(QBNode.AsText(m.QVal))))
            Dim n = If(max > 0, Math.Min(max, found.Count), found.Count)
            If it <> "" Then a.QIterID = id : a.QIterLeft = found.Count - n : mIters(id) = found.GetRange(n, found.Count - n)
            If n = 0 Then Fail(a, 1, "A query request did not find a matching object in QuickBooks") : Return
            Dim l As New QBNode(If(b = "Item" OrElse b = "Entity" OrElse b = "Terms", "OR", "") & b & "RetList", True)
            l.QItems.AddRange(found.Take(n).Select(Function(x) x.Copy()))
            a.QDetail = l
        End Sub

        ''' <summary>Record x as query b answers it: itself, in its OR wrapper (items, entities, terms),
        ''' as a TransactionRet or ReceivePaymentToDepositRet; Nothing when b doesn't ask for it.</summary>
        Private Function Answered(x As QBNode, b As String) As QBNode
            Dim xb = Base(x), w As QBNode
            If xb = b Then Return x
            If Family(xb) = b Then
                w = New QBNode("OR" & b & "Ret", True) : w.QKids.Add(x) : Return w
            End If
            If x.KidOf("TxnID") Is Nothing Then Return Nothing
            If b = "ReceivePaymentToDeposit" AndAlso (xb = "ReceivePayment" OrElse xb = "SalesReceipt") AndAlso x.KidOf("DepositToAccountRef") Is Nothing AndAlso
                Not mRecs.Exists(Function(d) d.QName = "DepositRet" AndAlso d.Below().Any(Function(p) p.QName = "PaymentTxnID" AndAlso QBNode.AsText(p.QVal) = x.ValOf("TxnID"))) Then
                w = New QBNode("ReceivePaymentToDepositRet", True)
            ElseIf b = "Transaction" Then
                w = New QBNode("TransactionRet", True)
            Else
                Return Nothing
            End If
            w.Put("TxnType", QBNode.Coerce("TxnType", xb))
            For Each f In {"TxnID", "TimeCreated", "TimeModified", "TxnDate", "RefNumber"}
                If x.ValOf(f) <> "" Then w.Put(f, x.KidOf(f).QVal)
            Next
            Dim e = x.QKids.Find(Function(k) k.QName Like "*EntityRef" OrElse k.QName = "CustomerRef" OrElse k.QName = "VendorRef")
            If e IsNot Nothing Then w.QKids.Add(Retd(e, If(w.QName = "TransactionRet", "EntityRef", "CustomerRef")))
            w.Put("Amount", Val({"TotalAmount", "Amount", "AmountDue", "CreditAmount"}.Select(Function(f) x.ValOf(f)).FirstOrDefault(Function(v) v <> "")))
            Return w
        End Function

        ''' <summary>Whether record x passes the filters below query node q (ctx: the path to q, which
        ''' tells whether names and IDs are those of x or of its entity, account or item references).</summary>
        Private Function Matches(x As QBNode, q As QBNode, ctx As String) As Boolean
            For Each k In q.QKids.Where(Function(y) Not y.IsEmpty())
                Dim v = QBNode.AsText(k.QVal), nm = FullNameOf(x), ok = True
                Select Case k.QName
                    Case "FullNameList", "ListIDList", "TxnIDList", "RefNumberList"
                        ok = k.QItems.Exists(Function(i) Has(x, ctx, k.ItemName(), QBNode.AsText(i), False))
                    Case "FullName", "ListID", "TxnID", "RefNumber" : ok = Has(x, ctx, k.QName, v, False)
                    Case "FullNameWithChildren", "ListIDWithChildren" : ok = Has(x, ctx, k.QName.Replace("WithChildren", ""), v, True)
                    Case "ActiveStatus" : ok = v = "All" OrElse (x.ValOf("IsActive") <> "false") = (v = "ActiveOnly")
                    Case "PaidStatus" : ok = v = "All" OrElse (x.ValOf("IsPaid") = "true") = (v = "PaidOnly")
                    Case "TxnTypeFilterList" : ok = k.QItems.Exists(Function(i) QBNode.AsText(i) = "All" OrElse QBNode.AsText(i) = Base(x))
                    Case "NameFilter"
                        Dim s = k.ValOf("Name"), c = k.ValOf("MatchCriterion")
                        ok = If(c = "Contains" OrElse c = "1", nm.IndexOf(s, StringComparison.OrdinalIgnoreCase) >= 0,
                             If(c = "EndsWith" OrElse c = "2", nm.EndsWith(s, StringComparison.OrdinalIgnoreCase), nm.StartsWith(s, StringComparison.OrdinalIgnoreCase)))
                    Case "FromName" : ok = String.Compare(nm, v, True) >= 0
                    Case "ToName" : ok = String.Compare(nm, v, True) <= 0
                    Case "FromRefNumber" : ok = String.Compare(x.ValOf("RefNumber"), v, True) >= 0
                    Case "ToRefNumber" : ok = String.Compare(x.ValOf("RefNumber"), v, True) <= 0
                    Case "FromModifiedDate", "ToModifiedDate", "FromTxnDate", "ToTxnDate"
                        Dim f = If(k.QName.EndsWith("TxnDate"), "TxnDate", "TimeModified"), d = CDate(k.QVal)
                        If x.KidOf(f) Is Nothing Then Return False
                        If k.QName.StartsWith("To") AndAlso d.TimeOfDay.Ticks = 0 Then d = d.AddDays(1).AddTicks(-1)
                        ok = If(k.QName.StartsWith("From"), CDate(x.KidOf(f).QVal) >= d, CDate(x.KidOf(f).QVal) <= d)
                    Case Else : If Not k.QHas Then ok = Matches(x, k, ctx & "/" & k.QName)
                End Select
                If Not ok Then Return False
            Next
            Return True
        End Function

        ''' <summary>Whether x (or its entity, account or item references, by ctx) has value v in field f.</summary>
        Private Function Has(x As QBNode, ctx As String, f As String, v As String, pChildren As Boolean) As Boolean
            Dim ts As IEnumerable(Of QBNode) = {x}
            If ctx.Contains("EntityFilter") Then ts = x.QKids.Where(Function(k) k.QName Like "*EntityRef" OrElse k.QName = "CustomerRef" OrElse k.QName = "VendorRef")
            If ctx.Contains("AccountFilter") Then ts = x.QKids.Where(Function(k) k.QName Like "*AccountRef")
            If ctx.Contains("ItemFilter") Then ts = x.Below().Where(Function(k) k.QName = "ItemRef")
            Return ts.Any(Function(t)
                              Dim s = If(f = "FullName", FullNameOf(t), t.ValOf(f))
                              Return String.Equals(s, v, StringComparison.OrdinalIgnoreCase) OrElse (pChildren AndAlso s.StartsWith(v & ":", StringComparison.OrdinalIgnoreCase))
                          End Function)
        End Function

        ''' <summary>DataExtAdd, DataExtMod and DataExtDel on the DataExtRetList of a list record, a
        ''' transaction or one of its lines.</summary>
        Private Sub DataExt(r As QBNode, a As QBNode)
            Dim tx = r.Deep("TxnID"), lr = r.Deep("ListObjRef"), ln = r.Deep("TxnLineID"), t As QBNode = Nothing
            If tx IsNot Nothing Then
                t = mRecs.Find(Function(y) y.ValOf("TxnID") = QBNode.AsText(tx.QVal))
                If t IsNot Nothing AndAlso ln IsNot Nothing AndAlso QBNode.AsText(ln.QVal) <> "" Then t = t.Below().FirstOrDefault(Function(y) y.ValOf("TxnLineID") = QBNode.AsText(ln.QVal))
            ElseIf lr IsNot Nothing Then
                t = mRecs.Find(Function(y) y.KidOf("ListID") IsNot Nothing AndAlso If(lr.ValOf("ListID") <> "", y.ValOf("ListID") = lr.ValOf("ListID"), FullNameOf(y) = lr.ValOf("FullName")))
            End If
            If t Is Nothing Then Fail(a, 3120, "Object specified in the request cannot be found.") : Return
            Dim l = t.KidOf("DataExtRetList")
            If l Is Nothing Then l = New QBNode("DataExtRetList", True) : t.QKids.Add(l)
            Dim e = l.QItems.OfType(Of QBNode).FirstOrDefault(Function(d) d.ValOf("DataExtName") = r.ValOf("DataExtName") AndAlso d.ValOf("OwnerID") = r.ValOf("OwnerID"))
            If r.QName = "DataExtDel" Then
                l.QItems.Remove(e)
                a.QDetail = Retd(r, "DataExtDelRet")
                Return
            End If
            If e Is Nothing Then
                e = New QBNode("DataExtRet", True) : l.QItems.Add(e)
                ' A new field is accepted without any DataExtDef and always gets the 255-character
                ' string type. In QuickBooks the field must be defined first, and its type comes
                ' from that definition.
                e.Put("OwnerID", r.ValOf("OwnerID")) : e.Put("DataExtName", r.ValOf("DataExtName")) : e.Put("DataExtType", ENDataExtType.detSTR255TYPE)
            End If
            e.Put("DataExtValue", r.ValOf("DataExtValue"))
            a.QDetail = e.Copy()
        End Sub
    End Class
End Namespace
