Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System
Imports Interop.QBFC13

Partial Module qbCommon

#Region "Employee"
        ''' <summary>
        ''' Copies the current import record into the late-bound employee request pObj by passing
        ''' each request field and its column index from CommonHeaderM.sNdxAR to QBSetValFlds. It
        ''' returns True only when control reaches the end of the body. On a reported error it
        ''' returns False, and pOutReason holds Msg.
        ''' </summary>
        Function EmployeeAddModCommonIIF(pObj As Object, Optional ByRef pOutReason As String = "") As Boolean
            Dim fldValue As String

            On Error GoTo ErrorHandler
            retB = 0
            pOutReason = ""
            CommonM.fnDebug("Employee Add Mod Common Entered ", , , True, True)
            Call GetFldSNdxIfThere(fldValue, CommonHeaderM.pgmFName, , , True)

            Call QBSetValFlds(pObj.FirstName, CommonHeaderM.sNdxAR(CommonHeaderM.pgmFFIRSTNAME))
            Call QBSetValFlds(pObj.MiddleName, CommonHeaderM.sNdxAR(CommonHeaderM.pgmfMIDINIT))
            Call QBSetValFlds(pObj.LastName, CommonHeaderM.sNdxAR(CommonHeaderM.pgmfLASTNAME))
            Call QBSetValFlds(pObj.Phone, CommonHeaderM.sNdxAR(CommonHeaderM.fPHONE1))
            Call QBSetValFlds(pObj.EmployeeAddress.Addr1, CommonHeaderM.sNdxAR(CommonHeaderM.pgmfADDR1))
            Call QBSetValFlds(pObj.EmployeeAddress.Addr2, CommonHeaderM.sNdxAR(CommonHeaderM.pgmfADDR2))
            Call QBSetValFlds(pObj.Email, CommonHeaderM.sNdxAR(CommonHeaderM.fEMAIL))

            ' DoingQBOE chooses between two field sets. The False branch fills the full set of
            ' address, contact and personal fields. The True branch fills only Name and Mobile.
            If DoingQBOE = False Then
                Call QBSetValFlds(pObj.AccountNumber, CommonHeaderM.sNdxAR(CommonHeaderM.fACCNUM))
                Call QBSetValFlds(pObj.Fax, CommonHeaderM.sNdxAR(CommonHeaderM.fFAXNUM))
                Call QBSetValFlds(pObj.altphone, CommonHeaderM.sNdxAR(CommonHeaderM.fPHONE2))
                Call QBSetValFlds(pObj.EmployeeAddress.Addr3, CommonHeaderM.sNdxAR(CommonHeaderM.pgmfADDR3))
                Call QBSetValFlds(pObj.EmployeeAddress.Addr4, CommonHeaderM.sNdxAR(CommonHeaderM.pgmfADDR4))
                Call QBSetValFlds(pObj.EmployeeAddress.City, CommonHeaderM.sNdxAR(CommonHeaderM.fCity))
                Call QBSetValFlds(pObj.EmployeeAddress.State, CommonHeaderM.sNdxAR(CommonHeaderM.fState))
                Call QBSetValFlds(pObj.EmployeeAddress.PostalCode, CommonHeaderM.sNdxAR(CommonHeaderM.fPostalCode))
                Call QBSetValFlds(pObj.EmployeeAddress.Country, CommonHeaderM.sNdxAR(CommonHeaderM.fCountry))
                Call QBSetValFlds(pObj.Salutation, CommonHeaderM.sNdxAR(CommonHeaderM.pgmFSALUTATION))
                Call GetFldSNdxIfThere(fldValue, CommonHeaderM.pgmfHidden, , , True)
                ' Only an exact "Y" marks the employee inactive. Any other value, including empty,
                ' leaves IsActive unset rather than setting it to True.
                If fldValue = "Y" Then
                    pObj.IsActive.SetValue(False)
                End If
                Call QBSetValFlds(pObj.Notes, CommonHeaderM.sNdxAR(CommonHeaderM.pgmFNOTES))
                ' PreferencesRet must already be loaded before this branch runs, because this line
                ' dereferences it. Personal data (SSN, dates and employee type) is written only
                ' when the company file grants personal-data access.
                If PreferencesRet.CurrentAppAccessRights.IsPersonalDataAccessAllowed.GetValue = True Then
                    Call QBSetValFlds(pObj.SSN, CommonHeaderM.sNdxAR(CommonHeaderM.FSSNo))
                    Call QBSetValFlds(pObj.HiredDate, CommonHeaderM.sNdxAR(CommonHeaderM.fHiredDate))
                    Call QBSetValFlds(pObj.ReleasedDate, CommonHeaderM.sNdxAR(CommonHeaderM.fReleasedDate))
                    Call QBSetValFlds(pObj.BirthDate, CommonHeaderM.sNdxAR(CommonHeaderM.fBirthDate))
                    Call GetFldSNdxIfThere(fldValue, CommonHeaderM.fEmployeeType, True, , True)
                    ' Matching is by case-sensitive prefix, checked in order. For example,
                    ' "OFFICER" gives etOfficer, "OWNER" gives etOwner, "REG" gives etRegular and
                    ' "STAT" gives etStatutory. A value such as "X" or "regular" matches nothing
                    ' and leaves EmployeeType unset.
                    If fldValue <> "" Then
                        If fldValue.StartsWith("OWN") Then
                            pObj.EmployeeType.SetValue(ENEmployeeType.etOwner)
                        ElseIf fldValue.StartsWith("OFF") Then
                            pObj.EmployeeType.SetValue(ENEmployeeType.etOfficer)
                        ElseIf fldValue.StartsWith("R") Then
                            pObj.EmployeeType.SetValue(ENEmployeeType.etRegular)
                        ElseIf fldValue.StartsWith("S") Then
                            pObj.EmployeeType.SetValue(ENEmployeeType.etStatutory)
                        End If
                    End If
                End If
            Else
                ' In this branch the second phone column feeds Mobile, while the other branch
                ' sends it to altphone.
                Call QBSetValFlds(pObj.Name, CommonHeaderM.sNdxAR(CommonHeaderM.pgmFName))
                Call QBSetValFlds(pObj.Mobile, CommonHeaderM.sNdxAR(CommonHeaderM.fPHONE2))
            End If

            EmployeeAddModCommonIIF = True
FuncExit:
            CommonM.fnDebug("qbFC Employee Add Mod Exit " & EmployeeAddModCommonIIF & " " & pOutReason, , , True, True)
            Exit Function

' Error 438 means the object does not support the property or method. The handler resumes at the
' next statement, so a field missing on this request type is skipped and filling continues.
ErrorHandler:
            Ern = Err.Number
            Erd = Err.Description
            If MyTesting Then
                If Ern = 438 Then
                    Resume Next
                End If
                ' In testing mode, any error other than 438 breaks into the debugger before it is
                ' reported.
                Stop
                If Ern = 438 Then
                    Resume Next
                End If
            Else
                If Ern = 438 Then
                    Resume Next
                End If
            End If
            ' The handler reaches this point only for errors other than 438. The function value is
            ' still False here, because the assignment to True was never reached. After the error
            ' is reported, Resume FuncExit logs the exit and returns that False to the caller.
            pOutReason = Msg
            CommonM.DoErrorsNoReturn("QuickBooks Fc Employee Add Mod Common", "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
            Resume FuncExit
        End Function
#End Region

End Module
