''' <summary>
''' Lists what an import added or changed, one page per kind of record. WriteLog routes each INFO
''' line that says ADDED or CHANGED to the DoViewAdd function of its page; SSTab1's page index is
''' the Subscr WriteLog picks (0 Trans, 1 Customers, 2 Items, 3 Other, 4 Vendors, 5 Other Names,
''' 6 Employees, 7 Accounts) and its page text is passed as the category. The rows stay for the
''' whole run: closing the window only hides it, so aIIFImporterM.FormImportResults, taken once
''' at start-up, keeps pointing at the form the user sees.
''' </summary>
Friend Class frmImportResults
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing needs preparing: rows are added as the import runs. Always True.
    ''' </summary>
    Public Function Logical_Form_Load(Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Return True
    End Function

    Public Function DoViewAddTrans(ByVal pSev As String, ByVal pName As String, ByVal pRef As String, ByVal pAmt As String, ByVal pDate As String, ByVal pCategory As String, ByVal pMsg As String) As Boolean
        Return DoViewAdd(lvwTrans, pSev, pName, pRef, pAmt, pDate, pCategory, pMsg)
    End Function

    Public Function DoViewAddCustomers(ByVal pSev As String, ByVal pName As String, ByVal pRef As String, ByVal pAmt As String, ByVal pDate As String, ByVal pCategory As String, ByVal pMsg As String) As Boolean
        Return DoViewAdd(lvwCustomers, pSev, pName, pRef, pAmt, pDate, pCategory, pMsg)
    End Function

    Public Function DoViewAddItems(ByVal pSev As String, ByVal pName As String, ByVal pRef As String, ByVal pAmt As String, ByVal pDate As String, ByVal pCategory As String, ByVal pMsg As String) As Boolean
        Return DoViewAdd(lvwItems, pSev, pName, pRef, pAmt, pDate, pCategory, pMsg)
    End Function

    Public Function DoViewAddOther(ByVal pSev As String, ByVal pName As String, ByVal pRef As String, ByVal pAmt As String, ByVal pDate As String, ByVal pCategory As String, ByVal pMsg As String) As Boolean
        Return DoViewAdd(lvwOther, pSev, pName, pRef, pAmt, pDate, pCategory, pMsg)
    End Function

    Public Function DoViewAddVendors(ByVal pSev As String, ByVal pName As String, ByVal pRef As String, ByVal pAmt As String, ByVal pDate As String, ByVal pCategory As String, ByVal pMsg As String) As Boolean
        Return DoViewAdd(lvwVendors, pSev, pName, pRef, pAmt, pDate, pCategory, pMsg)
    End Function

    Public Function DoViewAddOtherNames(ByVal pSev As String, ByVal pName As String, ByVal pRef As String, ByVal pAmt As String, ByVal pDate As String, ByVal pCategory As String, ByVal pMsg As String) As Boolean
        Return DoViewAdd(lvwOtherNames, pSev, pName, pRef, pAmt, pDate, pCategory, pMsg)
    End Function

    Public Function DoViewAddEmployees(ByVal pSev As String, ByVal pName As String, ByVal pRef As String, ByVal pAmt As String, ByVal pDate As String, ByVal pCategory As String, ByVal pMsg As String) As Boolean
        Return DoViewAdd(lvwEmployees, pSev, pName, pRef, pAmt, pDate, pCategory, pMsg)
    End Function

    Public Function DoViewAddAccounts(ByVal pSev As String, ByVal pName As String, ByVal pRef As String, ByVal pAmt As String, ByVal pDate As String, ByVal pCategory As String, ByVal pMsg As String) As Boolean
        Return DoViewAdd(lvwAccounts, pSev, pName, pRef, pAmt, pDate, pCategory, pMsg)
    End Function

    ''' <summary>
    ''' Adds one row: severity, name, ref #, amount, date, category and message. A page gets its
    ''' columns with its first row. The message arrives with five leading tabs and is itself
    ''' tab-separated; the leading tabs are dropped and the others shown as spaces. A value not
    ''' set yet (Nothing) shows as blank.
    ''' </summary>
    Private Function DoViewAdd(ByVal pLvw As ListView, ByVal ParamArray pCols() As String) As Boolean
        Try
            If pLvw.Columns.Count = 0 Then
                For Each s As String In Split("Severity,Name,Ref #,Amount,Date,Type,Message", ",")
                    pLvw.Columns.Add(s, If(s = "Message", 420, If(s = "Name", 140, 80)))
                Next
            End If
            pCols(6) = Replace(pCols(6).TrimStart(CChar(vbTab)), vbTab, "  ")
            pLvw.Items.Add(New ListViewItem(pCols.Select(Function(v) If(v, "")).ToArray()))
            Return True
        Catch ex As Exception
            fnDebug("Do View Add Err=" & ex.Message & " page=" & pLvw.Name, 5, False, True, True)
            Return False
        End Try
    End Function

    Private Sub frmImportResults_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
