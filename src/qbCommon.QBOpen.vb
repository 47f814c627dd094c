Option Strict Off
Option Explicit On
Imports Interop.QBFC13

Partial Module qbCommon
    ''' <summary>
    ''' The account type an account add starts from. qbBank has the value of ENAccountType.atBank,
    ''' so it stands wherever an ENAccountType is expected; qbUNDEF is negative, which the account
    ''' code tests as "no type chosen yet".
    ''' </summary>
    Public Enum TypeOfAccount
        qbUNDEF = -1
        qbBank = ENAccountType.atBank
    End Enum

    ''' <summary>
    ''' Opens the QuickBooks session that every request goes through; QBClose is its inverse. When a
    ''' session is open already it returns True at once and changes nothing, so callers call it
    ''' before each request. Otherwise it connects as cAppName with pAppID (QBUnique.cAppID when
    ''' empty) over pConnType and begins a session on pCompanyFile ("" for the company open in
    ''' QuickBooks now) in pOpenMode. The host then gives the country, the file mode and the qbXML
    ''' versions it knows: qbMaj/qbMin become the highest of them up to qbVerMyMajor.qbVerMyMinor
    ''' (that one itself when pDoVersCheck is False), and every shared RequestMsgSet is
    ''' created for that country and version. The preferences and the company record are read last
    ''' (CompanyQuerySub sets QBCompanyName), and the company name is added to the main caption. On
    ''' failure it returns False with the reason in pOutReason, Ern and Erd, and QBClose leaves the
    ''' closed state behind.
    ''' </summary>
    Public Function QBOpen(Optional ByVal pAppID As String = "", Optional ByVal pCompanyFile As String = "",
                           Optional ByVal pOpenMode As ENOpenMode = ENOpenMode.omDontCare,
                           Optional ByVal pConnType As ENConnectionType = ENConnectionType.ctLocalQBD,
                           Optional ByVal pDoVersCheck As Boolean = True,
                           Optional ByRef pOutReason As String = "") As Boolean
        Dim sCountry As String = "US"
        Dim sV() As String
        Dim i As Integer
        Dim iV As Integer
        Dim iBest As Integer = 0
        Dim tReason As String = ""
        Dim tRq As IMsgSetRequest
        Dim tRs As IResponse
        pOutReason = ""
        If QBOpened Then Return True
        Try
            CommonM.fnDebug("QBOpen Entered file=" & pCompanyFile & " mode=" & pOpenMode & " conn=" & pConnType, 5, False, True, True)
            If QBSessionManager Is Nothing Then QBSessionManager = New QBSessionManager
            If pAppID = "" Then pAppID = QBUnique.cAppID
            QBSessionManager.OpenConnection2(pAppID, cAppName, pConnType)
            ENConnection = pConnType
            QBSessionManager.BeginSession(pCompanyFile, pOpenMode)
            QBOpened = True
            QBCompanyFileNameCurr = QBSessionManager.GetCurrentCompanyFileName()

            ' The host is asked at version 3.0, which every QuickBooks the program serves accepts.
            If QBCountry <> "" Then sCountry = QBCountry
            tRq = QBSessionManager.CreateMsgSetRequest(sCountry, 3, 0)
            tRq.AppendHostQueryRq()
            tRs = QBSessionManager.DoRequests(tRq).ResponseList.GetAt(0)
            HostRet = Nothing
            If tRs.StatusCode = 0 Then HostRet = tRs.Detail
            HostResponse = HostRet
            qbMaj = qbVerMyMajor
            qbMin = qbVerMyMinor
            If HostRet IsNot Nothing Then
                ' A part the host leaves out is Nothing and changes nothing here.
                If HostRet.Country IsNot Nothing Then QBCountry = HostRet.Country.GetValue()
                If HostRet.QBFileMode IsNot Nothing Then QBFileMode = HostRet.QBFileMode.GetValue()
                ' "12.0" counts as 1200; the highest one not above 13.0 wins.
                If pDoVersCheck AndAlso HostRet.SupportedQBXMLVersionList IsNot Nothing Then
                    For i = 0 To HostRet.SupportedQBXMLVersionList.Count - 1
                        sV = Split(HostRet.SupportedQBXMLVersionList.GetAt(i) & ".0", ".")
                        iV = Val(sV(0)) * 100 + Val(sV(1))
                        If iV > iBest AndAlso iV <= qbVerMyMajor * 100 + qbVerMyMinor Then iBest = iV
                    Next
                    If iBest > 0 Then
                        qbMaj = iBest \ 100
                        qbMin = iBest Mod 100
                    End If
                End If
            End If
            If QBCountry <> "" Then sCountry = QBCountry
            CommonM.fnDebug("QBOpen session " & QBCompanyFileNameCurr & " country=" & sCountry & " qbXML=" & qbMaj & "." & qbMin & " mode=" & CStr(QBFileMode), 5, False, True, True)

            RequestMsgSet = QBNewMsgSet(sCountry) : RequestMsgSetA = QBNewMsgSet(sCountry) : RequestMsgSetB = QBNewMsgSet(sCountry)
            RequestMsgSetC = QBNewMsgSet(sCountry) : RequestMsgSetCM = QBNewMsgSet(sCountry) : RequestMsgSetD = QBNewMsgSet(sCountry)
            RequestMsgSetDE = QBNewMsgSet(sCountry) : RequestMsgSetE = QBNewMsgSet(sCountry) : RequestMsgSetI = QBNewMsgSet(sCountry)
            RequestMsgSetJE = QBNewMsgSet(sCountry) : RequestMsgSetPayments = QBNewMsgSet(sCountry) : RequestMsgSetPM = QBNewMsgSet(sCountry)
            RequestMsgSetPurchase = QBNewMsgSet(sCountry) : RequestMsgSetQ = QBNewMsgSet(sCountry) : RequestMsgSetReports = QBNewMsgSet(sCountry)
            RequestMsgSetRpt = QBNewMsgSet(sCountry) : RequestMsgSetSpecial = QBNewMsgSet(sCountry) : RequestMsgSetT = QBNewMsgSet(sCountry)
            RequestMsgSetTQ = QBNewMsgSet(sCountry) : RequestMsgSetTT = QBNewMsgSet(sCountry) : RequestMsgSetV = QBNewMsgSet(sCountry)
            RequestMsgSetX = QBNewMsgSet(sCountry)

            RequestMsgSetQ.AppendPreferencesQueryRq()
            ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
            tRs = ResponseMsgSetQ.ResponseList.GetAt(0)
            PreferencesRet = Nothing
            If tRs.StatusCode = 0 Then PreferencesRet = tRs.Detail
            CompanyQuerySub()
            RequestMsgSetQ.ClearRequests()

            If aIIFImporterM.MainCaptionB4Company <> "" Then
                aIIFImporterM.FormMain.Text = aIIFImporterM.MainCaptionB4Company & " for company=" & QBCompanyName
            End If
            CommonM.fnDebug("QBOpen Exit True company=" & QBCompanyName, 5, False, True, True)
            Return True
        Catch ex As Exception
            CommonM.Ern = Err.Number
            CommonM.Erd = ex.Message
            pOutReason = "QB Open Err=" & CommonM.Ern & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If CommonM.MyTesting Then
                Debugger.Break()
            End If
            CommonM.fnDebug(pOutReason & " file=" & pCompanyFile, 5, False, True, True)
        End Try
        ' A half-made session (connected, or begun but not read) is ended the way QBClose ends any.
        QBClose(tReason)
        Return False
    End Function

    ''' <summary>
    ''' One request set of the open session, for pCountry at the version QBOpen chose.
    ''' </summary>
    Private Function QBNewMsgSet(ByVal pCountry As String) As IMsgSetRequest
        Return QBSessionManager.CreateMsgSetRequest(pCountry, qbMaj, qbMin)
    End Function
End Module
