Option Strict Off
Option Explicit On
''' <summary>
''' List mappings for account and vendor lists read from CSV files. Each row reads "name in the
''' file=IIF name": ReplaceListHeader renames matching header columns ("Street=ADDR1" makes the
''' column Street the vendor's ADDR1) and ReplaceListData replaces a matching value ("Expense=EXP"
''' turns the account type Expense into EXP). The rows are saved to the [frmListMappings] section
''' of the INI.
''' </summary>
Partial Friend Class frmListMappings
    ''' <summary>
    ''' Registers the form's controls for SaveSettings and fills them from the INI the first time;
    ''' then only returns True.
    ''' </summary>
    Public Function Logical_Form_Load(Optional ByRef pOutReason As String = "") As Boolean
        Return LoadSettingsForm(Me, pOutReason)
    End Function

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        DoCloseSaveSettings(Me)
    End Sub

    Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
        DoSaveSettings(Me)
    End Sub

    Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
        DoReturn(Me)
    End Sub

    Private Sub Form_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        HideOnUserClose(Me, eventArgs)
    End Sub

    ''' <summary>
    ''' Renames the header cells of an account ("A") or vendor ("V") list, Flds(0) being the
    ''' record type; a cell takes the IIF name of the first row whose file name it equals, case
    ''' ignored. Returns False for any other list type.
    ''' </summary>
    Public Function ReplaceListHeader(ByVal pType As String, ByRef pFlds() As String) As Boolean
        Dim lRows As List(Of ComboBox) = ListRows(pType)
        Dim i As Integer
        If lRows Is Nothing Then Return False
        For i = 1 To UBound(pFlds)
            ReplaceFromRows(lRows, pFlds(i))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Replaces pValue by the IIF name of the first row of the list type's mappings whose file
    ''' name it equals, case ignored. Returns True when a row matched.
    ''' </summary>
    Public Function ReplaceListData(ByVal pType As String, ByRef pValue As String) As Boolean
        Dim lRows As List(Of ComboBox) = ListRows(pType)
        If lRows Is Nothing Then Return False
        Return ReplaceFromRows(lRows, pValue)
    End Function

    Private Function ListRows(ByVal pType As String) As List(Of ComboBox)
        Select Case UCase(pType)
            Case "A" : Return cboRepAccnt
            Case "V" : Return cboRepVendor
        End Select
        Return Nothing
    End Function

    Private Function ReplaceFromRows(ByVal pRows As List(Of ComboBox), ByRef pValue As String) As Boolean
        Dim lAR() As String
        For Each lCbo As ComboBox In pRows
            lAR = Split(lCbo.Text, "=")
            If UBound(lAR) = 1 AndAlso Trim(lAR(0)) <> "" AndAlso UCase(Trim(lAR(0))) = UCase(Trim(pValue)) Then
                pValue = Trim(lAR(1))
                Return True
            End If
        Next
        Return False
    End Function
End Class
