Imports VB = Microsoft.VisualBasic
Imports DialogResult = System.Windows.Forms.DialogResult
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System
Imports System.Reflection
Imports Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' Each button handler stores a code in retB and then closes the form: 0 after picking a listed
''' name, 2 for Cancel, 3 for a different company and 6 for reuse previous.
''' </summary>
Friend Class frmQBCompanyWhich
    Inherits System.Windows.Forms.Form
    ' Made with red/lime backgrounds, separate directions

    ' THIS IS A CODEBANK ROUTINE
    'THIS IS A QuickBooks RELATED TransFer TIF ROUTINE
    'THIS is a routine based on an Intuit TYPE 2 module
    'See the type-2 folder for notes
    ' Ver 1.00 - used previous opened company again
    ' Ver 1.10 - change Previous to Open a different Company AND added close and use THIS ONE
    '         also Delete KEY For REGISTRY If Opening different company
    '
    '
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Clearing the selected name makes Cancel distinguishable from a pick even if an earlier
        ' choice was stored.
        retB = 2
        '
        QBCompanySelectedFromForm = "" ' DID NOT PICK ANYTHING AT ALL...
        '
        Close()
    End Sub
    '
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' Double-clicking a name goes through the same path, so both ways of choosing behave
        ' identically.
        DoSelectCompanyAndExit()
    End Sub
    Private Sub DoSelectCompanyAndExit()
        Dim I As Integer
        '
        QBCompanySelectedFromForm = "" ' default to none selected...
        '
        If lstQBCompanies.SelectedItems.Count = 0 Then
            ' Returns without closing, so the form stays open with the selected name left empty
            ' and retB unchanged.
            MsgBox("Nothing selected ")
            Exit Sub
        End If
        '
        'FIND WHICH ONE WAS SELECTED, AND USE IT:
        For I = 0 To lstQBCompanies.Items.Count - 1
            ' Only the first selected index is used; later selections are ignored.
            If lstQBCompanies.GetSelected(I) = True Then
                QBCompanySelectedFromForm = GetItemString((lstQBCompanies), I)
                Exit For
            End If
        Next I
        ' Set only after a name was found, so a close with retB 0 always carries a non-empty list
        ' entry.
        retB = 0
        '
        Me.Close()
    End Sub
    '
    Private Sub cmdCloseUsePrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCloseUsePrev.Click
        retB = 6 ' we will mean CLOSE AND USE PREVIOUS
        Me.Close()
    End Sub
    '
    Private Sub cmdDifferent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDifferent.Click
        Dim retB2 As Boolean
        retB = 0
        ' Both removal results are ignored, so the form closes with retB 3 whether or not the
        ' ConnTkt and InstallationID entries existed or were deleted.
        If Not regDelete_Sub_Key(HKEY_CURRENT_USER, "Software\Intuit\QBOEQBXMLRP\" & cAppName, "ConnTkt") Then
        End If
        If Not regDelete_Sub_Key(HKEY_CURRENT_USER, "Software\Intuit\QBOEQBXMLRP\" & cAppName, "InstallationID") Then
        End If

        '
        retB = 3
        Me.Close()
    End Sub
    '
    Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        Const conMthdNm As String = "QBWHICH.cmdQuit.Click"
        ' retB is reused for the answer, so after No it holds MsgBoxResult.No (7) rather than a
        ' button code, and the form stays open.
        retB = MsgBox("Are your sure you want to Terminate the program?", MsgBoxStyle.YesNo)
        If retB <> MsgBoxResult.Yes Then Exit Sub

        CloseEnd()

    End Sub

    '
    Private Sub frmQBCompanyWhich_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '
        Const conMthdNm As String = "QBWHICH.Form_Load"
        ' Any error in this event jumps to ErrorHandler below instead of propagating out of the
        ' Load event.
        On Error GoTo ErrorHandler 'Occurred in qbwhich
        '
        retB = 0
        '
        '
        lblCurrentCompany.Text = "" ' default to no name yet..
        'CHG TO AUTOMATIC VERSION BELOW:
        lblCopyRight.Text = My.Application.Info.Copyright
        If DoingQBOE Then
        End If
        Exit Sub
        '
ErrorHandler:
        '
        Ern = Err.Number
        Erd = Err.Description
        Msg = "frm QuickBooks Which Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            ' Under MyTesting the debugger halts and Resume reruns the failing line; otherwise the
            ' error is reported.
            Resume
        End If
        DoErrorsNoReturn(Msg & vbCr & vbLf & " in " & conMthdNm, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, pTermOn:=MsgBoxResult.No)
        Exit Sub
    End Sub
    '								
    Public Function Logical_Form_Load(Optional ByRef pOutReason As String = "") As Boolean 'frmQBWhich
        '
        Const conMthdNm As String = "QBWHICH.Form_Load"
        Dim I As Integer
        '
        retB = 0
        ' Always returned empty, and the function always returns True, so callers cannot see a
        ' failure here.
        pOutReason = ""
        '
        '
        lstQBCompanies.Items.Clear()
        '
        QBCompanySelectedFromForm = ""
        'BUT, WAIT FOR USER TO SELECT ONE AND exit...
        'FILL LIST, NOW:
        If QBCompanySelectedFromFormAR IsNot Nothing Then
            ' Empty entries are skipped, so with an array of "A", "", "B" the list holds two
            ' items, and list index 1 maps to array index 2. The list index therefore cannot be
            ' used to look up the array.
            For I = 0 To UBound(QBCompanySelectedFromFormAR)
                If QBCompanySelectedFromFormAR(I) <> "" Then
                    lstQBCompanies.Items.Add(QBCompanySelectedFromFormAR(I))
                End If
            Next I

        End If
        '
        Logical_Form_Load = True
        Exit Function
        '
    End Function
    'This is NOT a Dialog...(WAS a modal dialog - OLD) 'frmQBWhich
    Private Sub lstQBCompanies_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstQBCompanies.SelectedIndexChanged
        '
        cmdClose.BackColor = System.Drawing.Color.Lime
        ' The designer starts this button disabled. The first selection enables it, and nothing
        ' here disables it again.
        cmdClose.Enabled = True
    End Sub
    '
    Private Sub lstQBCompanies_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstQBCompanies.DoubleClick
        '
        DoSelectCompanyAndExit()
        '
    End Sub
End Class
