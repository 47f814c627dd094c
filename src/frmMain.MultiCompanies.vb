Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports Scripting
Imports System.Threading

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Private Function DoMontiorMultiCompanies(ByRef pFn As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim p As Short
        Dim y As Integer
        On Error GoTo TryErr
        'Have File Name
        'Company,20130707,ACCNT.....
        Dim newcomp As String = ""
        Dim newcompfn As String
        Dim newcompU As String = ""
        fnDebug("Do Monitor Multi Companies enter " & qbCommon.QBCompanyName & " Fn=" & pFn, 5, False, True, True) '5-30-2024
        ' The company list is loaded only once; a Nothing array means CompaniesFileLoad has not
        ' run yet.
        If CompaniesQBFFNAR Is Nothing Then
            If CompaniesFileLoad(True, pOutReason) Then
            Else
                pOutReason = "Monitor Multie Companies - Could not Load companies file " & pOutReason
                lblMsg.Text = pOutReason
                lblMsg.Refresh()
                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, False, False, True, True)
                GoTo TryExit
            End If
        End If
        lblMsg.Text = "Changing company to " & pFn
        lblMsg.Refresh()
        ' retB is cleared so the dialog below can set it; 2 makes the function stop here.
        retB = 0
        ' InStr gives the 1-based position of the delimiter, ignoring case. For
        ' "ACME,20130707,ACCNT" with delimiter "," p is 5, so newcomp becomes "ACME".
        p = InStr(UCase(pFn), UCase(FormQBFiles.txtQBNameFromFileB4.Text))
        If p = 0 Then
            Msg = "File Name to Company delimiter not found " & pFn
            DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, True, False, True, True)
            If retB = MsgBoxResult.Cancel Then GoTo TryExit
        End If
        ' An empty delimiter makes InStr return 1, so it is handled here, and the whole file name
        ' is then used as the company.
        If p = 0 OrElse FormQBFiles.txtQBNameFromFileB4.Text = "" Then
            newcomp = pFn
        Else
            newcomp = Trim(VB.Left(pFn, p - 1))
        End If
        If newcomp = "" Then
            Msg = "File Name has no company before delimiter " & pFn
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, MsgBoxResult.No, True, False, True, True)
            GoTo TryExit
        End If
        newcompU = UCase(newcomp)
        newcompfn = newcomp
        ' -99 marks that no company has matched yet; any negative y counts as not found.
        y = -99
        ' First a case-insensitive match on company code, then on the company file name. newcomp
        ' becomes the file name at that index.
        If CompaniesNdx > 0 AndAlso DoingCompanies Then
            For p = 0 To CompaniesNdx - 1
                If newcompU = UCase(CompaniesQBCodeAR(p)) Then
                    newcomp = CompaniesQBFFNAR(p)
                    y = p
                    Exit For
                End If
            Next p
            fnDebug("Do Monitor Multi Companies by Code Comp=" & newcomp & " my fmndx" & y, 5, False, True, True) '5-30-2024
            If y < 0 Then
                For p = 0 To CompaniesNdx - 1
                    If newcompU = UCase(CompaniesQBFFNAR(p)) Then
                        newcomp = CompaniesQBFFNAR(p)
                        y = p
                        Exit For
                    End If
                Next p
            End If
        Else
            ' The exact-case and upper-case IndexOf only choose where the scan starts. If neither
            ' finds the code, the scan starts at 0 and the loop compares ignoring case.
            p = Array.IndexOf(CompaniesQBCodeAR, newcomp)
            If p < 0 Then p = Array.IndexOf(CompaniesQBCodeAR, newcompU)
            If p < 0 Then p = 0
            For p = p To CompaniesQBCodeAR.Length - 1
                If newcompU = UCase(CompaniesQBCodeAR(p)) Then
                    newcomp = CompaniesQBCodeAR(p)
                    y = p
                    Exit For
                End If
            Next p
            If y >= 0 Then
                ' Any open connection is closed before opening the matched file locally, and
                ' QBInit must succeed before the new company counts as in use.
                If qbCommon.QBOpened Then qbCommon.QBClose("")
                qbCommon.QBCompFile = CompaniesQBFFNAR(y)
                If qbCommon.QBOpen("", qbCommon.QBCompFile, Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, pOutReason) _
                    Then
                    If FormMain.QBInit(pOutReason) Then
                    Else
                        lblMsg.Text = pOutReason
                        GoTo TryExit
                    End If
                    If MainCaptionB4Company <> "" Then Me.Text = MainCaptionB4Company & " for company=" & qbCommon.QBCompanyName
                    lblMsg.Text = "Now using " & qbCommon.QBCompanyName
                    Me.Refresh()
                Else
                    lblMsg.Text = "Could not open " & AccntAP & " " & qbCommon.QBCompFile & " " & pOutReason
                    GoTo TryExit
                End If
            End If
        End If
        fnDebug("Do Monitor Multi Companies by ByFFN Comp=" & newcomp & " my fmndx" & y, 5, False, True, True) '5-30-2024
        ' An unmatched code only reports an error, so the function still returns False.
        If y < 0 Then
            pOutReason = "Company not found " & newcompfn
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Else
            ' The swap runs only for QBOE and only when the matched name differs from the open
            ' company, ignoring case.
            If UCase(newcomp) <> UCase(qbCommon.QBCompanyName) AndAlso qbCommon.DoingQBOE Then
                If Not DoMultiCompaniesSwap(newcomp, pOutReason) Then
                    GoTo TryExit
                End If
            End If
            DoMontiorMultiCompanies = True
        End If
TryExit:
        fnDebug("Do Monitor Multi Companies exit " & DoMontiorMultiCompanies & " " & pOutReason & " Comp=" & qbCommon.QBCompanyName & " count=" & y, 5, False, True, True) '5-30-2024
        Exit Function
' Errors are logged and shown as CRITICAL, and the code then resumes at TryExit, so the function
' returns False.
TryErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Monitor Multi Companies Err=" & Ern & " " & Erd
        If MyTesting Then Stop
        pOutReason = Msg
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Resume TryExit
    End Function
    ''' <summary>
    ''' If the name is blank, it sets pOutReason to "Blank". Otherwise it closes the current
    ''' QuickBooks connection and opens the named company, and returns True when it is open and
    ''' QBInit succeeds.
    ''' </summary>
    Private Function DoMultiCompaniesSwap(ByRef pNewCompanyFn As String, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo TryErr
        fnDebug("Do Multi Companies Swap Entry " & pNewCompanyFn, 5, False, True, True) '5-30-2024
        If pNewCompanyFn = "" Then
            pOutReason = "Blank"
        Else
            qbCommon.QBClose("")
            qbCommon.QBCompFile = pNewCompanyFn
            DoMultiCompaniesSwap = qbCommon.QBOpen("", qbCommon.QBCompFile, Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, pOutReason) _
                AndAlso FormMain.QBInit(pOutReason)
        End If
TryExit:
        Me.Refresh()
        fnDebug("Do Multi Companies Swap exit " & DoMultiCompaniesSwap & " " & pOutReason, 5, False, True, True) '5-30-2024
        Exit Function
TryErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Multi Companies Swap Err=" & Ern & " " & Erd
        ' In testing mode it halts, and Resume then retries the failing line.
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, MsgBoxResult.No, False, False, True, True)
        Resume TryExit
    End Function
End Class
