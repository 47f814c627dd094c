Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports EDI.Constants
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the column headings of an import header row onto field positions, collects custom-field
    ''' columns, and reports any heading it could not place. FillNameFromHdrs walks each heading in
    ''' turn. It first tries the known-name table, then treats a bracketed heading as a custom field
    ''' for the transaction or split row type. Warnings are gathered into Msg so that one prompt
    ''' covers the whole row. The row type in pFlds(0) picks which clearing routine runs and which
    ''' custom-field arrays are filled. doInvItemHdr separately renames the second QNTY heading,
    ''' counting through the form field QntyHdrCnt.
    ''' </summary>
    Private QntyHdrCnt As Object

#Region "Name Functions"

    ' routines to handle IIF header forms
    Public Function FillNameFromHdrs(ByRef pNdxAR() As Short, ByRef pFlds() As String, ByRef pIFlds As Short) As Boolean
        Dim i, j, m As Short

        On Error GoTo ERROR_HANDLER
        If pFlds(0) = "!TRNS" Then ' clear arrays for trans
            ClearAllCFiifArrays()
        ElseIf pFlds(0) = "!SPL" Then
            ClearSPLCFiifArrays()
        End If ' for split trans
        Msg = ""
        For i = 1 To pIFlds ' number of flds
            For j = 0 To NameNdx
                ' An empty heading jumps straight to the next column, so blank columns are never
                ' matched or reported.
                If pFlds(i) = "" Then GoTo T99
                ' Underscores are dropped and case is ignored, so a heading "DOC_NUM" matches a
                ' table name "DocNum".
                If UCase(Replace(pFlds(i), "_", "")) = UCase(IIFNamesAR(j)) Then
                    If pNdxAR(j) <> -3319 Then
                        '  one of ours so set the pointer
                        If pNdxAR(j) < 0 Then ' use first found 20090406
                            pNdxAR(j) = i ' set pointer to column # found in export
                        End If
                    End If
                    GoTo T99
                End If
            Next j
            ' check to see if its a cust name fld
            ' get just the cust fld name
            ' check to see if cf in use for NAME
            If Strings.Left(pFlds(i), 1) = "[" AndAlso thisPV >= 7 Then ' if its a cf col hdr then get for cf flds
                ' Drops the first and last characters, so "[Color]" gives "Color".
                Dim cfFieldName As String = Trim(Mid(pFlds(i), 2, Len(pFlds(i)) - 2))
                Dim tcfn As String = UCase(cfFieldName)
                If pFlds(0) = "!TRNS" Then ' need both cust & vend cfs?
                    ' find fld name to get index
                    For m = 0 To CShort(cfCVndx - 1)
                        If tcfn = UCase(CustFldNamesCVAR(m)) Then
                            ' An empty name, as from "[]", is never recorded.
                            If tcfn <> "" Then ' if a valid cf fld then test
                                If CustFldsInUseCVAR(m) Then
                                    IIFCfTrnsExpDefNamesAR(IIFcfTrnsExpDefNdx) = CustFldNamesCVAR(m)
                                    IIFCfTrnsExpDefHdrPtrAR(IIFcfTrnsExpDefNdx) = i
                                    IIFcfTrnsExpDefNdx = IIFcfTrnsExpDefNdx + 1
                                    Exit For
                                End If
                            End If
                        End If
                    Next m ' check names for cust and vend
                    ' The loop leaves m below cfCVndx only through Exit For, so a name that
                    ' matches but is not in use still reaches this message, as does every name
                    ' when cfCVndx is 0.
                    If m >= cfCVndx Then  ' then didnt find a name match
                        Msg = Msg & "Custom flds not found or not in use for Customer, Vendor, Employee lists " & cfFieldName & " " & pFlds(0) & vbCrLf
                    End If
                ElseIf pFlds(0) = "!SPL" Then
                    ' find fld name to get index
                    For m = 0 To CShort(cfIndx - 1)
                        If tcfn = UCase(CustFldNamesIAR(m)) Then
                            If tcfn <> "" Then ' if a valid cf fld then test
                                If CustFldsInUseIAR(m) Then
                                    IIFcfSPLExpDefNamesAR(IIFcfSPLExpDefNdx) = CustFldNamesIAR(m)
                                    IIFcfSPLExpDefHdrPtrAR(IIFcfSPLExpDefNdx) = i
                                    IIFcfSPLExpDefNdx = IIFcfSPLExpDefNdx + 1
                                    Exit For
                                End If
                            End If
                        End If
                    Next m ' check names for inv
                    If m >= cfIndx Then  ' then didnt find a name match
                        Msg = Msg & "Custom flds not found or not in use for Customer, Vendor, Employee lists " & cfFieldName & " " & pFlds(0) & vbCrLf
                    End If
                End If
            ElseIf Len(pFlds(i)) > 0 Then
                Msg = Msg & "Unknown column heading (format 2), rec #=" & InCnt & vbCrLf & pFlds(i) & " " & pFlds(0) & " ifs=" & i & vbCrLf
            End If
T99:    Next i
        ' All warnings for the row are shown together here rather than one per column.
        If Msg <> "" Then
            ' With the box checked, the warnings go to fnDebug and no prompt is shown.
            If chkIgnoreUnknownHeadingsMsg.Checked = False Then
                DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    ' Exit Function leaves the Boolean result at its default of False, so the
                    ' caller sees the import stop.
                    lblMsg.Text = "Import Terminated (FNNA4968)" : Exit Function
                End If
            Else
                fnDebug(Msg, 5, False, True, True)
            End If
        End If

        ' Returning here keeps the normal path from running into the error handler below.
        Return True
ERROR_HANDLER:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Fill Name Ndx Ar Err=" & Ern & " " & Erd
        If MyTesting Then
            ' Under MyTesting, Resume retries the failing statement after the break.
            Stop : Resume
        End If
        ' The function then ends without setting a value, so it returns False.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
    End Function
#End Region

    Sub doInvItemHdr()
        Dim i As Integer
        For i = 0 To CommonM.iFlds
            ' QntyHdrCnt is not reset here, so the count carries across calls, and only the second QNTY
            ' heading seen is renamed, not a third.
            If UCase(CommonM.Flds(i)) = "QNTY" Then
                QntyHdrCnt = QntyHdrCnt + 1
                If QntyHdrCnt = 2 Then
                    CommonM.Flds(i) = "QNTYVAL"
                End If
            End If
        Next
    End Sub

    Sub doPriceLevelHdr()
    End Sub
End Class
