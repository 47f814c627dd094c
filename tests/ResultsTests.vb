Option Strict Off
Option Explicit On
Imports System.Linq
Imports System.Windows.Forms

''' <summary>
''' What an import adds reaches the Results window (frmImportResults) through the program's own
''' routing: the import calls DoWriteLog for each record QuickBooks accepts, DoWriteLog writes an
''' INFO line through WriteNew2Log and WriteLog, and WriteLog (CommonM) puts it on the page its
''' kind picks.
''' </summary>
Public Class ResultsTests

    ''' <summary>Runs pDo with the logs written to a fresh folder, as ProdPath.</summary>
    Private Shared Sub WithLogFolder(ByVal pDo As Action)
        Dim sFld As String = Path.Combine(Path.GetTempPath(), "ResultsTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFld)
        Dim sOldProd As String = OSCommon.ProdPath
        OSCommon.ProdPath = sFld & "\"
        Try
            pDo()
        Finally
            OSCommon.ProdPath = sOldProd
        End Try
    End Sub

    ''' <summary>The last row of a page: severity, name, ref, amount, date, type, message.</summary>
    Private Shared Function LastRow(ByVal pLvw As ListView) As String()
        Dim Itm As ListViewItem = pLvw.Items(pLvw.Items.Count - 1)
        Return Itm.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
    End Function

    ''' <summary>Help > See Log with a log the file search does not find (a ";" in its name splits the search pattern) keeps the log open.</summary>
    <Fact>
    Public Sub SeeLogThatFindsNoFileKeepsTheLogOpen()
        Dim FM As frmMain = ProgramStart.Started()
        Dim WasFFN As String = CommonM.TheErrFFN, WasFn As String = CommonM.TheErrFn
        CommonM.CloseErrLog()
        CommonM.TheErrFn = "Err;" & Now.Ticks & ".Log"
        CommonM.TheErrFFN = OSCommon.ProdPath & CommonM.TheErrFn
        CommonM.OpenErrLog("APPEND", True, True, "")
        Try
            Assert.True(CommonM.ErrLogOpened)
            FM.mnuHelpSeeLog.PerformClick()
            Assert.Contains(ProgramStart.Asked, Function(q) q.Contains("No Error log files found"))
            Assert.True(CommonM.ErrLogOpened)
        Finally
            CommonM.CloseErrLog()
            CommonM.TheErrFn = WasFn
            CommonM.TheErrFFN = WasFFN
            CommonM.OpenErrLog("APPEND", True, True, "")
        End Try
    End Sub

    <Fact>
    Public Sub AddedListRecordsReachTheirPages()
        ProgramStart.Started()
        WithLogFolder(
            Sub()
                Dim f As frmImportResults = aIIFImporterM.FormImportResults
                Dim nTrans As Integer = f.lvwTrans.Items.Count
                Dim nCust As Integer = f.lvwCustomers.Items.Count
                Dim nVend As Integer = f.lvwVendors.Items.Count
                Dim nAccnt As Integer = f.lvwAccounts.Items.Count
                ' As CustomerAddSubIIFTrns and AddListsFunctions log a customer, a vendor and an account they added.
                CommonM.DoWriteLog("Smith Hardware", "", "", "", "Customer", "80000001-1", Nothing, "Added")
                CommonM.DoWriteLog("Acme Supply", "", "", "", "VENDOR", "80000002-1", Nothing, "Added")
                CommonM.DoWriteLog("Petty Cash", "", "", "", "ACCOUNT", "80000003-1", Nothing, "Added")
                Assert.Equal(nCust + 1, f.lvwCustomers.Items.Count)
                Assert.Equal(nVend + 1, f.lvwVendors.Items.Count)
                Assert.Equal(nAccnt + 1, f.lvwAccounts.Items.Count)
                Assert.Equal(nTrans, f.lvwTrans.Items.Count)
                Dim Row() As String = LastRow(f.lvwCustomers)
                Assert.Equal("INFO", Row(0))
                Assert.Equal("Smith Hardware", Row(1))
                Assert.Equal("Customers", Row(5))
                Assert.Contains("Customer Added", Row(6))
                Assert.Contains("ListID=  80000001-1", Row(6))
                Assert.Equal("Acme Supply", LastRow(f.lvwVendors)(1))
                Assert.Equal("Petty Cash", LastRow(f.lvwAccounts)(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub AddedTransactionsReachTheTransactionsPageAndErrorsDoNot()
        ProgramStart.Started()
        WithLogFolder(
            Sub()
                Dim f As frmImportResults = aIIFImporterM.FormImportResults
                Dim nTrans As Integer = f.lvwTrans.Items.Count
                Dim nVend As Integer = f.lvwVendors.Items.Count
                ' The line DoWriteLog builds for an invoice QuickBooks accepted, and one for a
                ' vendor credit, which is a transaction and not a vendor.
                CommonM.WriteLog("INFO" & vbTab & "7" & vbTab & "1001" & vbTab & "TRNS (Invoice)  Added  RefNo=1001, Name=Smith Hardware Amt=10.00" & CommonM.TS5 & "TxnID=" & vbTab & "12-34",
                                 False, False, "Smith Hardware", "10.00", "1001", "(Invoice) ")
                CommonM.WriteLog("INFO" & vbTab & "8" & vbTab & "C7" & vbTab & "TRNS (VendorCredit)  Added  RefNo=C7, Name=Acme Supply Amt=5.00", False, False, "Acme Supply", "5.00", "C7", "(VendorCredit) ")
                CommonM.WriteLog("ERROR" & vbTab & "9" & vbTab & "1002" & vbTab & "TRNS (Invoice)  Added", False, False, "Smith Hardware")
                Assert.Equal(nTrans + 2, f.lvwTrans.Items.Count)
                Assert.Equal(nVend, f.lvwVendors.Items.Count)
                Dim Row() As String = f.lvwTrans.Items(nTrans).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
                Assert.Equal({"INFO", "Smith Hardware", "1001", "10.00"}, Row.Take(4).ToArray())
                Assert.Equal("(Invoice) ", Row(5))
                Assert.Equal("Acme Supply", LastRow(f.lvwTrans)(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheResultsWindowKeepsItsRowsAndLaterOnes()
        ProgramStart.Started()
        WithLogFolder(
            Sub()
                Dim f As frmImportResults = aIIFImporterM.FormImportResults
                Assert.True(f.Logical_Form_Load(""))
                f.Show()
                f.Close()
                Assert.False(f.IsDisposed)
                Dim n As Integer = f.lvwCustomers.Items.Count
                CommonM.DoWriteLog("Jones Bakery", "", "", "", "Customer", "80000004-1", Nothing, "Added")
                Assert.Equal(n + 1, f.lvwCustomers.Items.Count)
                Assert.Same(f, IIFImporter2.My.MyProject.Forms.frmImportResults)
            End Sub)
    End Sub
End Class
