Option Strict Off
Option Explicit On

Imports Interop.QBFC13

Partial Module QBCache

    ''' <summary>
    ''' Returns the item inside an item-return union, unwrapped by GetItemRetObjFromOrItemRet, with
    ''' its ortype in pOutOrir; -1 and Nothing when there is none. A missing item is only logged:
    ''' pReportIfNone also tells the user, and pStopIfNone breaks while testing.
    ''' </summary>
    Public Function GetItemRetFromOrType(ByVal pOrObj As IORItemRet, Optional ByVal pStopIfNone As Boolean = False,
                                         Optional ByVal pReportIfNone As Boolean = False, Optional ByRef pOutOrir As ENORItemRet = -1) As Object
        Dim RetVal As Object = Nothing

        On Error GoTo LocalErr
        pOutOrir = -1
        If pOrObj IsNot Nothing Then RetVal = GetItemRetObjFromOrItemRet(pOrObj, pOutOrir)
        If RetVal Is Nothing Then
            Msg = "Get Item Ret From Or Type - no item, ortype=" & pOutOrir
            GoTo NoItem
        End If
        Return RetVal

LocalErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Ret From Or Type Err=" & Ern & " " & Erd
        Resume NoItem
NoItem:
        fnDebug(Msg, 5, False, True, True)
        If pReportIfNone Then DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True)
        If pStopIfNone AndAlso MyTesting Then Stop
        Return Nothing
    End Function

End Module
