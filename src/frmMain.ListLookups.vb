Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports IIFImporter2.CommonM
Imports IIFImporter2.CommonHeaderM
Imports IIFImporter2.modErrMain
Imports IIFImporter2.CommonForm
Imports IIFImporter2.QBCommonForm
Imports IIFImporter2.qbCommon
Imports IIFImporter2.QBGlobals
Imports IIFImporter2.aIIFImporterM

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the line needs no list change or when every needed customer or vendor add
    ''' worked; every GoTo CantAdd skips the assignment at NextThisAcct, so rtn keeps its default
    ''' False.
    ''' </summary>
    Public Function DoListLookups(ByVal pFlds() As String, ByVal pWhereFrom As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim NdxAcct As Integer
        Dim NdxCust As Integer
        Dim NdxVend As Integer
        Dim ThisAcct As String
        Dim tARorAP As String
        Dim HoldtARorAP As String
        Dim HoldAcct As String
        Dim tWhereisg As String
        Dim tWhereisu As String
        Dim tNdx() As Short

        Dim rtn As Boolean
        NdxCust = 0
        NdxVend = 0
        NdxAcct = 0
        HoldtARorAP = ""
        ThisAcct = ""
        HoldAcct = ""
        tARorAP = ""
        tWhereisg = UCase(pWhereFrom)
        tWhereisu = UCase(pWhereFrom)
        ' retB is reset on every call, so nothing from the previous record carries over.
        retB = 0
        fnDebug("Do List Lookups Extered ", 5, False, True, True)
        ' A source of "L" fails at once with reason "Is List ", before any field is read.
        If tWhereisg = "L" Then
            pOutReason = "Is List "
            GoTo CantAdd
        End If
        ' Arrays are reference types, so tNdx names the same index array as tNdxAR.
        tNdx = tNdxAR
        ' The check below compares whatever value tWhereisg holds after this read.
        GetIfThere(tWhereisg, tNdxAR, pgmFTRNSTYPE, Flds, True, 0, False, True, True, True, True)
        ' A name already held in TheName is kept; the record's name field is read only when it is
        ' empty.
        If TheName = "" Then
            GetIfThere(TheName, tNdx, pgmFName, Flds, False, 0, False, True, True, True, True)
        End If

        ' The comparison is exact, so only a transaction type of exactly "GENERAL JOURNAL" goes on
        ' to the account check.
        If tWhereisg <> "GENERAL JOURNAL" Then
            pOutReason = "Not JE"
            GoTo CantAdd
        End If

        GetIfThere(ThisAcct, tNdx, pgmFAccnt, Flds, False, 0, False, True, True, True, True)
        ' IsARorAP fills tARorAP; if it returns False, the method skips the lookup and still
        ' succeeds.
        If IsARorAP(ThisAcct, tARorAP, "") = True Then
            ' An AR or AP line with no name has nothing to look up and still succeeds.
            If TheName = "" Then
                GoTo NextThisAcct
            End If

            'Every other posting account

            If tARorAP = "AR" Then
                ' If the customer is missing and OptAddCustomersIfError is unchecked, nothing is
                ' added and the call still returns True.
                If (Not CustomerQueryFromTabOrQB(TheName, "", True, True, Nothing, pOutReason)) Then
                    If (OptAddCustomersIfError.Checked = True) Then
                        If CustomerAddSubIIFTrns(tNdx, TheName, "", pOutReason) = False Then
                            ' This replaces any reason set by the add call with the name,
                            ' reference and record number.
                            pOutReason = "Unable to add customer (" & TheName & ") for journal entry " & " Name=" & TheName & " RefNo=" & TheRefNo & " Record#=" & InCntWorkingOn
                            GoTo CantAdd
                        Else
                            WriteErr("Customer " & TheName & " added", False, False)
                            ' Element 18 counts customers added; element 15 below counts vendors
                            ' added.
                            TheCountsAR(18) = TheCountsAR(18) + 1
                        End If
                    End If
                End If

            ElseIf tARorAP = "AP" Then
                ' A negative index means the vendor is unknown.
                NdxVend = GetVendorNdx(TheName, False, True, pOutReason)
                If NdxVend < 0 Then
                    ' Vendors, unlike customers, are also added when the simulation box is
                    ' checked, even if optAddIfErrVendor is off.
                    If (optAddIfErrVendor.Checked = True) OrElse (chkQBIIFSimulation.Checked = True) Then
                        If VendorAddSubIIFTrns(tNdx, TheName, "", False, pOutReason) = False Then
                            pOutReason = "Unable to add vendor (" & TheName & ") for journal entry " & " Name=" & TheName & " RefNo=" & TheRefNo & " Record#=" & InCntWorkingOn
                            GoTo CantAdd
                        Else
                            WriteErr("Vendor " & TheName & " added", False, False)
                            TheCountsAR(15) = TheCountsAR(15) + 1
                        End If
                    End If
                Else
                    'in here you already know about the vendor.
                End If

            Else
                ' Accounts that IsARorAP accepts but that are neither "AR" nor "AP" get no lookup
                ' and still succeed.
                NdxVend = NdxVend
                'Other Accounts  QBs do not check these accounts
            End If
        End If
NextThisAcct:
        rtn = True
CantAdd:
        ' Both success and failure pass through this log, so every call records its result and
        ' reason.
        fnDebug("Do List Lookup Exit " & rtn & ", Reason=" & pOutReason, 5, False, True, True)

        DoListLookups = rtn
    End Function

End Class
