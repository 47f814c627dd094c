' Tests the IIF header reader and the import routines together. A header line is split on tabs and
' turned into the column map CommonHeaderM.sNdxAR. Each later data line, set into CommonM.Flds, is
' then read through that map. The map and the current record are shared module state, so each test
' reads a header, then sets the record, then calls the routine that uses them. The QuickBooks
' tests open a connection first and check what was added by querying it back.
Option Strict Off
Option Explicit On
Imports System.Linq
Imports Interop.QBFC13

''' <summary>
''' IIF header lines read by the program's header reader, and !INVITEM and !VEND records sent
''' through the import routines to the QuickBooks stand-in.
''' </summary>
Public Class CommonHeaderTests

    ''' <summary>
    ''' Reads a header line as ProcessIt does: split on tabs, then DoCommonDefHdr into sNdxAR.
    ''' </summary>
    Private Shared Function ReadHeader(pLine As String) As Boolean
        ' The record tag ("!SPL") takes index 0, so real columns start at 1; a ten-field line
        ' gives L = 9.
        Dim sFlds() As String = Split(pLine, vbTab)
        Dim L As Short = UBound(sFlds)
        ' Runs before every header read; the index-name test reads IIFNamesAR right after this
        ' call.
        CommonHeaderM.CommonHeaderHouseKeeper()
        ' The arrays are given 11 slots (0 to 10) only when unset, so DoCommonDefHdr always has
        ' them to fill.
        If aIIFImporterM.HdrNamesAR Is Nothing Then ReDim aIIFImporterM.HdrNamesAR(10) : ReDim aIIFImporterM.HdrsNdxAR(10)
        Return aIIFImporterM.FormMain.DoCommonDefHdr(CommonHeaderM.sNdxAR, sFlds, L, "")
    End Function

    Private Shared Sub SetRecord(pLine As String)
        ' Split the same way as the header, so index n of Flds lines up with column n of the map.
        CommonM.Flds = Split(pLine, vbTab)
        CommonM.iFlds = UBound(CommonM.Flds)
    End Sub

    <Fact>
    Public Sub HeaderLinePutsEachFieldAtItsColumn()
        ProgramStart.Started()
        Dim s As String = ""
        ' Case is ignored and "_" dropped, so "Doc_Num" is DOCNUM.
        Assert.True(ReadHeader("!SPL" & vbTab & "TRNSTYPE" & vbTab & "DATE" & vbTab & "ACCNT" & vbTab & "NAME" & vbTab &
                               "AMOUNT" & vbTab & "Doc_Num" & vbTab & "MEMO" & vbTab & "QNTY" & vbTab & "INVITEM"))
        ' Traced: TRNSTYPE is field 1 after "!SPL" at 0, and so on up to INVITEM at 9.
        Assert.Equal(1S, CommonHeaderM.sNdxAR(CommonHeaderM.pgmFTRNSTYPE))
        Assert.Equal(2S, CommonHeaderM.sNdxAR(CommonHeaderM.pgmFDate))
        Assert.Equal(3S, CommonHeaderM.sNdxAR(CommonHeaderM.pgmFAccnt))
        Assert.Equal(4S, CommonHeaderM.sNdxAR(CommonHeaderM.pgmFName))
        Assert.Equal(5S, CommonHeaderM.sNdxAR(CommonHeaderM.pgmfAMOUNT))
        Assert.Equal(6S, CommonHeaderM.sNdxAR(CommonHeaderM.pgmfDOCNUM))
        Assert.Equal(7S, CommonHeaderM.sNdxAR(CommonHeaderM.pgmFMemo))
        Assert.Equal(8S, CommonHeaderM.sNdxAR(CommonHeaderM.pgmfQNTY))
        Assert.Equal(9S, CommonHeaderM.sNdxAR(CommonHeaderM.pgmFInvItem))
        ' A field the header lacks is absent, and TRANSTYPE is not TRNSTYPE.
        Assert.True(CommonHeaderM.sNdxAR(CommonHeaderM.pgmfPRICE) < 0)
        Assert.True(CommonHeaderM.sNdxAR(CommonHeaderM.fTRANSTYPE) < 0)
        ' A data line is then read through the map.
        SetRecord("SPL" & vbTab & "INVOICE" & vbTab & "7/1/2024" & vbTab & "Sales" & vbTab & "Bob" & vbTab & "-45.00" & vbTab & "1077" & vbTab & "Repair" & vbTab & "-1" & vbTab & "Labor")
        ' DOCNUM maps to column 6, so the call returns True and fills s with "1077".
        Assert.True(CommonM.GetFldSNdxIfThere(s, CommonHeaderM.pgmfDOCNUM))
        Assert.Equal("1077", s)
        ' The return value is not checked; s is simply overwritten with column 9.
        CommonM.GetFldSNdxIfThere(s, CommonHeaderM.pgmFInvItem)
        Assert.Equal("Labor", s)
    End Sub

    <Fact>
    Public Sub EveryIndexNameHasItsOwnColumnName()
        ProgramStart.Started()
        CommonHeaderM.CommonHeaderHouseKeeper()
        Assert.Equal("NAME", CommonHeaderM.IIFNamesAR(CommonHeaderM.pgmFName))
        Assert.Equal("CUSTFLD15", CommonHeaderM.IIFNamesAR(CommonHeaderM.pgmFCustFld15))
        Assert.Equal("NEWNAME", CommonHeaderM.IIFNamesAR(CommonHeaderM.fNewName))
        ' No name stands twice, or the header reader would map only the first of them.
        Dim oNames = CommonHeaderM.IIFNamesAR.Where(Function(n) n <> "").ToList()
        Assert.Equal(oNames.Count, oNames.Distinct().Count())
        ' The number of non-empty names must equal IIFHdrColMax.
        Assert.Equal(CInt(CommonHeaderM.IIFHdrColMax), oNames.Count)
    End Sub

    <Fact>
    Public Sub InvItemRecordReachesQuickBooksWithItsFields()
        ProgramStart.Started()
        Dim f As frmMain = aIIFImporterM.FormMain
        Dim sReason As String = ""
        Dim oItem As Object = Nothing
        ' sReason is passed as the assert message, so a failed open reports its reason.
        Assert.True(qbCommon.QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, sReason), sReason)
        ' The item's income account, from an !ACCNT record before it.
        Assert.True(ReadHeader("!ACCNT" & vbTab & "NAME" & vbTab & "ACCNTTYPE"))
        SetRecord("ACCNT" & vbTab & "Sales" & vbTab & "INC")
        ' The account has to exist before the item whose ACCNT column names it.
        Assert.True(aIIFImporterM.AccountAddSubIIF(CommonHeaderM.sNdxAR, "Sales", "INC", "", sReason), sReason)
        Assert.True(ReadHeader("!INVITEM" & vbTab & "NAME" & vbTab & "INVITEMTYPE" & vbTab & "DESC" & vbTab & "ACCNT" & vbTab & "PRICE" & vbTab & "HIDDEN"))
        SetRecord("INVITEM" & vbTab & "Window Cleaning" & vbTab & "SERV" & vbTab & "Cleaning per pane" & vbTab & "Sales" & vbTab & "4.50" & vbTab & "N")
        ' DoInvItem runs on the form, so its item option is set before the call.
        f.optItemsAll.Checked = True
        Assert.True(f.DoInvItem(sReason), sReason)
        ' The item is in QuickBooks with its fields, and in the item table.
        Assert.True(qbCommon.ItemQuerySub("Window Cleaning", pRetObj:=oItem))
        Assert.Equal("Cleaning per pane", oItem.ORSalesPurchase.SalesOrPurchase.Desc.GetValue)
        ' The text "4.50" comes back as the number 4.5.
        Assert.Equal(4.5, CDbl(oItem.ORSalesPurchase.SalesOrPurchase.ORPrice.Price.GetValue))
        Assert.Equal("Sales", oItem.ORSalesPurchase.SalesOrPurchase.AccountRef.FullName.GetValue)
        ' A negative index means the item is missing from the item table.
        Dim n As Integer = qbCommon.GetThisItemNdx("Window Cleaning", False, False)
        Assert.True(n > -1)
        ' INVITEMTYPE "SERV" becomes a service item.
        Assert.Equal(ENORItemRet.orirItemServiceRet, qbCommon.ItemXTypeOrirAR(n))
        Assert.Equal("Cleaning per pane", qbCommon.ItemXDescAR(n))
    End Sub

    <Fact>
    Public Sub VendRecordReachesQuickBooksWithItsFields()
        ProgramStart.Started()
        Dim sReason As String = ""
        Assert.True(qbCommon.QBOpen("", "", ENOpenMode.omDontCare, ENConnectionType.ctLocalQBD, True, sReason), sReason)
        Assert.True(ReadHeader("!VEND" & vbTab & "NAME" & vbTab & "ADDR1" & vbTab & "ADDR2" & vbTab & "ADDR3" & vbTab & "PHONE1" & vbTab &
                               "EMAIL" & vbTab & "CONT1" & vbTab & "PRINTAS" & vbTab & "TAXID" & vbTab & "1099" & vbTab & "NOTE"))
        SetRecord("VEND" & vbTab & "Acme Supply" & vbTab & "Acme Supply Co" & vbTab & "12 Mill Rd" & vbTab & "Springfield, IL 62704" & vbTab &
                  "555-0101" & vbTab & "ap@acme.test" & vbTab & "Jo Smith" & vbTab & "Acme Supply Company" & vbTab & "12-3456789" & vbTab & "Y" & vbTab & "A-77")
        Assert.True(aIIFImporterM.VendorAddSubIIF(CommonHeaderM.sNdxAR, "", sReason), sReason)
        Assert.True(qbCommon.VendorQuerySub("Acme Supply"))
        Dim v As Object = qbCommon.VendorRet
        ' ADDR1 becomes the company name, not the first address line.
        Assert.Equal("Acme Supply Co", v.CompanyName.GetValue)
        ' ADDR2 becomes Addr2, and ADDR3 "Springfield, IL 62704" is split into city "Springfield",
        ' state "IL" and postal code "62704".
        Assert.Equal("12 Mill Rd", v.VendorAddress.Addr2.GetValue)
        Assert.Equal("Springfield", v.VendorAddress.City.GetValue)
        Assert.Equal("IL", v.VendorAddress.State.GetValue)
        Assert.Equal("62704", v.VendorAddress.PostalCode.GetValue)
        Assert.Equal("555-0101", v.Phone.GetValue)
        Assert.Equal("ap@acme.test", v.Email.GetValue)
        Assert.Equal("Jo Smith", v.Contact.GetValue)
        Assert.Equal("Acme Supply Company", v.NameOnCheck.GetValue)
        Assert.Equal("12-3456789", v.VendorTaxIdent.GetValue)
        ' The "Y" in the 1099 column becomes True.
        Assert.True(CBool(v.IsVendorEligibleFor1099.GetValue))
        ' The NOTE column becomes the vendor's account number.
        Assert.Equal("A-77", v.AccountNumber.GetValue)
        ' Made inactive as ListDelSub does for a vendor in use: the name is left as it is.
        Assert.True(qbCommon.VendorModSub(v.ListID.GetValue, v.EditSequence.GetValue, "", False))
        ' VendorRet is re-queried, because v still holds the state from before the change.
        Assert.True(qbCommon.VendorQuerySub("Acme Supply"))
        Assert.False(CBool(CObj(qbCommon.VendorRet).IsActive.GetValue))
    End Sub
End Class
