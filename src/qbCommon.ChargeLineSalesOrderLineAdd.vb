Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC13



Partial Module qbCommon
    ''' <summary>
    ''' Error number that both error handlers treat as non-fatal: they resume at the next statement,
    ''' so only the failing field is left unset.
    ''' </summary>
    'Always list the order end up with, EXCEPT for the XML ERR'S FIRST !!!

    ''' <summary>
    ''' Builds a charge in two stages: a header through ChargeAddSub, then line fields on the shared
    ''' ChargeAdd. It returns True when the request is left unsent, otherwise the result of
    ''' qbDoRequest, and False if the header step fails or bUseQBFC is False.
    ''' </summary>
    Public Function ChargeLineAddSub(ByVal pName As String, ByRef pItem As String, ByRef pQty As String, Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pDate As Object = "", Optional ByRef pBilledDate As String = "", Optional ByRef pMemo As Object = "", Optional ByRef pPending As Object = "", Optional ByRef pListID As Object = "", Optional ByRef pTemplate As Object = "", Optional ByRef pTemplateListid As Object = "", Optional ByRef pClass As Object = "", Optional ByRef pToPrint As Object = "", Optional ByRef pToEmail As Object = "", Optional ByRef _
    pMsg As Object = "", Optional ByRef pBAddrAR As Object = Nothing, Optional ByRef pSAddrAR As Object = Nothing, Optional ByRef pPO As Object = "", Optional ByRef pRefNo As Object = "", Optional ByRef pShipMethod As Object = "", Optional ByRef pFOB As Object = "", Optional ByRef pTerms As Object = "", Optional ByRef pDueDate As Object = "", Optional ByRef pAccntAR As Object = "", Optional ByRef pAccnt As String = "", Optional ByRef pClear As Boolean = True, Optional ByRef _
            pDoNow As Boolean = True, Optional ByRef pUOM As String = "", Optional ByRef pUOMListID As String = "") As Boolean
        Dim i As Object
        Dim pBillDate As String
        On Error GoTo EH
        fnDebug("Charge Add Sub Entered ", 5, False, True, True)

        WhereAT = "IAS, 111"
        ' With bUseQBFC False, nothing is built: the call is only logged and the function returns
        ' its default False.
        If Not bUseQBFC Then
            fnDebug("FINDME FINDME - DOING XML", 5, False, True, True) : Exit Function
        Else
            i = pPending


            WhereAT = "IAS, 1222"

            ' The first call, with Doing empty, always builds a header; a later call with pClear
            ' False while Doing is "L" reuses the existing ChargeAdd.
            If pClear Or Doing <> "L" Then
                ' The header is built with pClear True and pDoNow False, so it is not sent on its
                ' own and waits for the line fields below.
                If Not ChargeAddSub(pName, Item, QtyStr, PriceStr, LineAmtStr, "", pDate, pBilledDate, pMemo, pPending, pListID, "", "", pClass, "", "", pMsg, Nothing, Nothing, "", pRefNo, "", "", "", pDueDate, pAccntAR, "", True, False, "", "") Then Exit Function
            End If

            Doing = "L"

            '[22.0]
            'For Intuit Bug 5233
            QBSetVal(ChargeAdd.DueDate, pDueDate, False, False, False, "", False, False, "")
            QBSetVal(ChargeAdd.Quantity, pQty, False, False, False, "", False, False, "")
            QBSetVal(ChargeAdd.Amount, pAmt, True, False, False, "", False, False, "")

            QBSetVal(ChargeAdd.Rate, pPrice, False, False, False, "", True, False, "")

            QBSetVal(ChargeAdd.UnitOfMeasure, pUOM, False, False, False, "", False, False, "") ' [26.15]

            QBSetValFN(ChargeAdd.ItemRef, pItem) 'Item Ref Full Name
            QBSetValFN(ChargeAdd.OverrideItemAccountRef, pAccnt)

            pBillDate = ""
            ' Only a non-empty billed date is normalized through QBFixDate and set; otherwise
            ' BilledDate is left untouched.
            If pBilledDate <> "" Then
                pBillDate = QBFixDate(pBilledDate)

                QBSetVal(ChargeAdd.BilledDate, pBillDate, False, False, False, "", False, False, "") '[17.0]
            End If

            ' With pDoNow False the request stays pending and success is reported, so the caller
            ' can add to it or submit it later.
            If Not pDoNow Then
                ChargeLineAddSub = True
            Else
                ChargeLineAddSub = qbDoRequest("Charge Add", False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", True, "", "")
            End If
        End If
        Exit Function

EH:
        ' The error is copied into the shared Ern and Erd before any other call can reset Err.
        Ern = Err.Number : Erd = Err.Description
        Msg = "Charge Add Sub Err=" & Ern & " " & Erd

        ' Error 438 (the object does not support the property or method) and the version error are
        ' logged and skipped, so one unsupported field does not abort the charge.
        If Ern = 438 Or Ern = qbErrNotInVer Then
            fnDebug(Msg, 5, False, True, True) : Resume Next
        End If

        ' In test mode, execution breaks into the debugger and then retries the failing statement.
        If MyTesting Then Stop : Resume

        ' The user chooses to continue or terminate; if control comes back, the function ends with
        ' whatever value it holds, False unless already assigned.
        DoErrorsNoReturn(Msg, ErrorToString(), "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True) '[19.0]
    End Function

    ''' <summary>
    ''' Copies address arrays into BillAddress and ShipAddress on any request object, late-bound
    ''' through pObj. Indexes 0 to 3 are the address lines, 10 is the city, 11 the state, 12 the
    ''' postal code and 13 the country, so each array needs at least 14 elements. Passing Nothing for an
    ''' array skips that address.
    ''' </summary>
    Public Function DoSalesAddr(ByVal pObj As Object, Optional ByRef pBAddrAR() As String = Nothing, Optional ByRef pSAddrAR() As String = Nothing) As Object
        With pObj
            On Error GoTo EH
            'RadioButtioned Addresses, 4 QB adds but we will have just the 
            '   same 4 lines selected in either one or two  adds, as they're selected.

            '[20.0]
            'First 4 Lines Are the same for Both
            If Not IsNothing(pBAddrAR) Then
                QBSetVal(.BillAddress.Addr1, pBAddrAR(0), False, False, False, "", False, False, "")
                QBSetVal(.BillAddress.Addr2, pBAddrAR(1), False, False, False, "", False, False, "")
                QBSetVal(.BillAddress.Addr3, pBAddrAR(2), False, False, False, "", False, False, "")
                QBSetVal(.BillAddress.Addr4, pBAddrAR(3), False, False, False, "", False, False, "")
                QBSetVal(.BillAddress.City, pBAddrAR(10), False, False, False, "", False, False, "") '[20.0]
                QBSetVal(.BillAddress.State, pBAddrAR(11), False, False, False, "", False, False, "") '[20.0]
                QBSetVal(.BillAddress.PostalCode, pBAddrAR(12), False, False, False, "", False, False, "") '[20.0]
                QBSetVal(.BillAddress.Country, pBAddrAR(13), False, False, False, "", False, False, "")
            End If

            If Not IsNothing(pSAddrAR) Then
                QBSetVal(.ShipAddress.Addr1, pSAddrAR(0), False, False, False, "", False, False, "")
                QBSetVal(.ShipAddress.Addr2, pSAddrAR(1), False, False, False, "", False, False, "")
                QBSetVal(.ShipAddress.Addr3, pSAddrAR(2), False, False, False, "", False, False, "")
                QBSetVal(.ShipAddress.Addr4, pSAddrAR(3), False, False, False, "", False, False, "")
                QBSetVal(.ShipAddress.City, pSAddrAR(10), False, False, False, "", False, False, "") '[20.0]
                QBSetVal(.ShipAddress.State, pSAddrAR(11), False, False, False, "", False, False, "") '[20.0]
                QBSetVal(.ShipAddress.PostalCode, pSAddrAR(12), False, False, False, "", False, False, "") '[20.0]
                QBSetVal(.ShipAddress.Country, pSAddrAR(13), False, False, False, "", False, False, "")
            End If

            ' Returns before the EH label, so the handler runs only after an error.
            Return True


EH:
            Ern = Err.Number : Erd = Err.Description
            Msg = "Sales Order Add sub Err=" & Ern & " " & Erd


            ' Unlike ChargeLineAddSub, the test-mode stop is checked before the version-error
            ' skip.
            If MyTesting Then Stop : Resume

            If Err.Number = qbErrNotInVer Then Resume Next

            ' If the user continues, the function returns Nothing rather than True.
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, True) '[19.0]

        End With
    End Function

    ''' <summary>
    ''' Appends one line to the shared SalesOrderAdd, first starting an order for pCust when no line
    ''' is in progress. It sends no request, does not set Doing and has no error handler, so errors
    ''' go to the caller.
    ''' </summary>
    Public Sub SalesOrderLineAddSub(ByVal pCust As Object, Optional ByVal pDate As Object = "", Optional ByVal pItem As Object = "", Optional ByVal pQty As Object = "", Optional ByVal pPrice As Object = "", Optional ByVal pAmt As Object = "", Optional ByVal pDesc As Object = "")
        'http://www.qbxml.com/help/index.jsp?topic=/com.ms.help.qbxml/c_outline_0fot.htm
        'RE: Quanity or Amount, but not both (impacts Rate)
        'Neither/Either
        '------------------------------------
        'Code
        'searched 'Quantity, Amount or Rate' 
        'Header is Sales Order Line Rule Violation #8
        'Some things written from the Ref. #
        '------------------------------------
        If Doing <> "L" Then SalesOrderAddSub(CStr(pCust), "", "", "", "", "", "", "")
        ' Each call appends another line, so repeated calls build up several lines on the same
        ' order.
        orSalesOrderLineAdd = SalesOrderAdd.ORSalesOrderLineAddList.Append()
        SalesOrderLineAdd = orSalesOrderLineAdd.SalesOrderLineAdd
        QBSetVal(SalesOrderLineAdd.ItemRef.FullName, pItem, False, False, False, "", False, False, "")
        QBSetVal(SalesOrderLineAdd.Quantity, pQty, False, False, False, "", False, False, "")

        'Quantity, Amount or Rate
        'fyi - SalesItemLineAdd applies to Sales Orders, Invoices, and AR Refund Credit Memos.
        QBSetVal(SalesOrderLineAdd.ORRatePriceLevel.Rate, pPrice, False, False, False, "", True, False, "")
        QBSetVal(SalesOrderLineAdd.Amount, pAmt, False, False, False, "", False, False, "")

        QBSetVal(SalesOrderLineAdd.Desc, pDesc, False, False, False, "", False, False, "")
    End Sub

End Module
