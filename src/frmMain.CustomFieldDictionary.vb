Option Strict Off
Option Explicit On

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads one custom-field definition row and stores its usage code, label and in-use flag in
    ''' three arrays at the row's index. A blank index skips the row, and a non-numeric index is
    ''' reported as an error with nothing stored.
    ''' </summary>
    Public Sub DoIIFxxDICTCustomFldsOther()
        Dim n As String, VendorFlg As String, EmployeeFlg As String
        Dim CFldIU As Boolean
        Dim Indx As Integer

        CFldIU = True

        GetIfThere(n, sNdxAR, fINDEX, Flds, False, 0, False, True, True, True, True)
        If Len(n) = 0 Then Exit Sub
        If Not IsNumeric(n) Then
            Msg = "Non numeric index rec=" & InCnt
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        Else
            Indx = CInt(Val(n))
            GetIfThere(n, sNdxAR, fCUSTOMER, Flds, False, 0, False, True, True, True, True)
            GetIfThere(VendorFlg, sNdxAR, fVENDOR, Flds, False, 0, False, True, True, True, True)
            GetIfThere(EmployeeFlg, sNdxAR, fEMPLOYEE, Flds, False, 0, False, True, True, True, True)
            ' Each "Y" flag becomes its letter and the letters are joined in customer, vendor,
            ' employee order; for example Y, blank, Y gives "CE". Values other than "Y" are joined
            ' unchanged.
            If n = "Y" Then n = "C"
            If VendorFlg = "Y" Then VendorFlg = "V"
            If EmployeeFlg = "Y" Then EmployeeFlg = "E"
            n = Trim(n & VendorFlg & EmployeeFlg)
            ' The field counts as unused only when all three flags come out blank.
            If Len(n) = 0 Then CFldIU = False
            IIFCustomFldUserOtherAR(Indx) = n
            ' VendorFlg is reused here to hold the label.
            GetIfThere(VendorFlg, sNdxAR, fLABEL, Flds, False, 0, False, True, True, True, True)
            IIpgmFCustFldXXNamesOtherAR(Indx) = VendorFlg
            IIpgmFCustFldXXInUseOtherAR(Indx) = CFldIU
        End If
    End Sub
End Class
