' Checks a web server for a newer release of the program, tells the user the result and can launch
' the update download. The check runs in steps that must come in order. ProductUpdateRequestVer
' builds a request URL, which can carry decrypted registration details, and passes it to
' WB.Navigate. ProductUpdateGetVer waits for that page to load and reads its text, and
' DoProductVerParsing splits the pipe-separated reply into a zero-padded version, an account
' status and end dates. ProductUpdateCheckIfThereIsUpdate compares that version with
' AppVerFormat4, and the two check-for-update routines wrap this in message boxes before
' ProductUpdateGetUpdate starts the download; parsing also sets shared state such as
' ProductStatus, ProductEndDate and pvTrial, and may disable the main form's tabs or delete the
' registration file.
Option Strict Off
Option Explicit On
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility

	
Friend Class frmProductUpdate
    Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Menu-driven update check: it requests and reads the version page, and if a newer version is
	''' reported it asks whether to download it and whether to close the program first. Here the
	''' version shown in the no-update message has any trailing Beta part removed, unlike
	''' DoCheckForUpdate.
	''' </summary>
	Public Sub mnuCheckForUpdate_Click()
		' This is a form only program.
		' CheckForupdate process

        Const PgmSig As String = "IIFImporter2"
        Static FirstTime As Boolean
		Dim UpdateVer As String
		Dim UpdateVerRaw As String
		Dim UpdateVerLoc As String
		Dim WorkStr As String
		Dim rc As Boolean
        Dim WorkInt As Short
        Dim B As Boolean

        WorkStr = ""
        UpdateVer = ""
        UpdateVerRaw = ""
        UpdateVerLoc = ""

        If Not FirstTime Then
            FirstTime = True
        End If
        rc = True

		' get ready for the next request

        rc = ProductUpdateRequestVer(PgmSig)
        If Not rc Then
            rc = False
        End If
        ' The version is read only when the request was issued; an empty result means the reply
        ' could not be read or parsed, which leads to the not-available message.
        If rc Then
            ' Msg is passed as pOutReason, so it receives the reason when no version could be
            ' read.
            UpdateVer = ProductUpdateGetVer(, Msg)
            If UpdateVer <> "" Then
                ' ProductUpdateCheckIfThereIsUpdate reads the loaded page again and returns True
                ' only when the server version sorts above AppVerFormat4; UpdateVerLoc receives
                ' the raw server version, such as 2.1.15, for the prompt.
                rc = ProductUpdateCheckIfThereIsUpdate(UpdateVerLoc)
                    If Not rc Then
                        WorkStr = AppVer
                        ' Shows only the part of AppVer before any "Beta", matched without regard
                        ' to case: for "2.1.5 Beta 3" InStr gives 7, and Left(AppVer, 6) trimmed
                        ' leaves "2.1.5".
                        WorkInt = InStr(WorkStr.ToUpper(), "BETA")
                        If WorkInt > 0 Then
                            WorkStr = Trim(Strings.Left(AppVer, WorkInt - 1))
                        End If
                        retB = CommonM.MyMsgBox("There is no update available - this is the latest version " & WorkStr, MsgBoxStyle.OkOnly, "", Nothing, Nothing)

                    Else
                        ' Is there an update available?
                    retB = CommonM.MyMsgBox("There is an update availble (" & UpdateVerLoc & "). Do you want to download it?", MsgBoxStyle.YesNo, "", Nothing, Nothing)
                    ' Only a Yes answer goes on; No ends the check without downloading.
                    If retB = vbYes Then
                        ' Yes user wants to do the update
                        ' In the event the update automatically puts in the same place as our directory we need to  close this app down
                        retB = CommonM.MyMsgBox("You must close down this program before running the update. Close now?" & vbCrLf & vbCrLf & "Restart program after update is completely installed", MsgBoxStyle.YesNoCancel, "", Nothing, Nothing)
                        ' B remembers a Yes so that the program is closed only after the download
                        ' was launched successfully; a No to this prompt still launches the
                        ' download but leaves the program open.
                        B = (retB = MsgBoxResult.Yes)
                        If retB = MsgBoxResult.Cancel Then
                            ' Cancel skips both the download and the close.
                            GoTo ExitSubdoCheckForUpdate
                    Else
                        ' Go get the update
                            If Not ProductUpdateGetUpdate() Then
                                WorkInt = WorkInt
                            Else
                                ' CloseEnd runs only when the launch succeeded and the user agreed
                                ' to close.
                                If B Then
                                    CloseEnd()
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' Reached when ProductUpdateGetVer returned an empty string, so no version could
                ' be read from the reply.
                retB = CommonM.MyMsgBox("Update information is not available at this time", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            End If
        End If
ExitSubdoCheckForUpdate:
    End Sub
    ''' <summary>
    ''' Same flow as the menu handler, but it returns True once the check has run to its end
    ''' whatever the user chose. It returns False only when the close prompt is cancelled, because
    ''' that GoTo jumps past the final assignment. The no-update message shows AppVer as it is,
    ''' including any Beta part.
    ''' </summary>
    Public Function DoCheckForUpdate(Optional ByRef pOutReason As String = "") As Boolean

        Const PgmSig As String = "IIFImporter2"
        Static FirstTime As Boolean
        Dim UpdateVer As String
        Dim UpdateVerRaw As String
        Dim UpdateVerLoc As String
        Dim WorkStr As String
        Dim rc As Boolean
        Dim WorkInt As Short
        Dim B As Boolean
        Dim SR As Integer = 0
        Dim ER As Integer = 0
        Dim RetryCnt As Integer = 0
        Dim RetryCntLimit As Integer = 0
        Dim TimerLast As Integer = 0

        UpdateVer = ""
        UpdateVerRaw = ""
        UpdateVerLoc = ""
        WorkStr = ""

        ' Starts as False so that the Cancel path, which jumps straight to the label, returns
        ' False.
        DoCheckForUpdate = False

        If Not FirstTime Then
            FirstTime = True
        End If
        rc = True

        rc = ProductUpdateRequestVer(PgmSig)
        If Not rc Then
            rc = False
        End If
        If rc Then
            ' Msg receives the reason when the reply could not be read.
            UpdateVer = ProductUpdateGetVer(, Msg)
            If UpdateVer <> "" Then
                ' Reads the page again and compares the padded server version with AppVerFormat4;
                ' UpdateVerLoc gets the raw version text for the prompt.
                rc = ProductUpdateCheckIfThereIsUpdate(UpdateVerLoc)
                If Not rc Then
                    retB = CommonM.MyMsgBox("There is no update available - this is the latest version " & AppVer, MsgBoxStyle.OkOnly, "", Nothing, Nothing)

                Else
                    ' Is there an update available?
                    retB = CommonM.MyMsgBox("There is an update available (" & UpdateVerLoc & "). Do you want to download it?", MsgBoxStyle.YesNo, "", Nothing, Nothing)
                    If retB = vbYes Then
                        ' Yes user wants to do the update
                        ' In the event the update automatically puts in the same place as our directory we need to  close this app down
                        retB = CommonM.MyMsgBox("You must close down this program before running the update. Close now?" & vbCrLf & vbCrLf & "Restart program after update is completely installed", MsgBoxStyle.YesNoCancel, "", Nothing, Nothing)
                        B = (retB = MsgBoxResult.Yes)
                        If retB = MsgBoxResult.Cancel Then
                            GoTo ExitSubDoCheckForUpdate
                        Else
                            ' Go get the update
                            If Not ProductUpdateGetUpdate() Then
                                WorkInt = WorkInt
                            Else
                                ' The program is closed only when the launch succeeded and the
                                ' user chose Yes at the close prompt.
                                If B Then
                                    CloseEnd()
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                retB = CommonM.MyMsgBox("Update information is not available at this time", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            End If
        End If
        ' Every path except Cancel reaches this line, including the not-available and no-update
        ' cases.
        DoCheckForUpdate = True
ExitSubDoCheckForUpdate:
    End Function

    ''' <summary>
    ''' Returns True without doing any loading work.
    ''' </summary>
    Public Function Logical_Form_Load() As Boolean

        Logical_Form_Load = True
    End Function

    Private Sub frmProductUpdate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Static FormLoadFirstTime As Boolean
        Dim S As String

        If FormLoadFirstTime Then
            S = "frmUp Form_Load Entered Been Here Before"

            fnDebug(S, 5, False, True, True)
            Exit Sub
        Else
            FormLoadFirstTime = True
        End If


        CommonM.CreateCtlCollection(Me, -3)
		lblCopyRight.Text = My.Application.Info.Copyright

        S = "IIFImporter2"
        ' The result is ignored; a failure is already reported inside ProductUpdateRequestVer
        ' through DoErrorsNoReturn.
        ProductUpdateRequestVer(S)
    End Sub
    ''' <summary>
    ''' Starts loading the version page for a program signature, using the default signature when
    ''' pPgm is empty. It returns True once Navigate has been called, and False if building the URL
    ''' or reading the registration file threw. For a non-trial copy whose registration file exists,
    ''' the decrypted record is checked and, when QBCompanyName is set, registration values are
    ''' appended as escaped query parameters. A record that fails to decrypt is deleted unless the
    ''' company name starts with one particular prefix.
    ''' </summary>
    Public Function ProductUpdateRequestVer(Optional ByRef pPgm As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' GO to the URL so it will get a new file from the server
        ' This should be called before productUpdateGetVer is called
        pOutReason = ""
        Dim TheDataLen As Short
        Dim TheTextLen As Short
        Dim TheAvLen As Short

        Const DefaultPgm As String = "IIFImporter2"
        Dim PgmSig As String

        PgmSig = DefaultPgm
        If pPgm <> "" Then PgmSig = pPgm

        Dim R As String
        R = ""


        Try
            fnDebug("Product Update Request Ver Entered " & PgmSig, 5, False, True, True)
            ' The base request carries only the signature; registration details are appended below
            ' only when they are available.
            R = DordavioTeXSSLURL & "LorveTorGetVerCtlNew3.php?fn=" & PgmSig
            TheFFN = CTLPath & ActRegFn
            ' Trial copies send only the signature.
            If Not pvTrial Then
                If My.Computer.FileSystem.FileExists(TheFFN) Then
                    ' read the file
                    Dim ActReg As String
                    Dim TheRegText As String
                    Dim Ard As String
                    Dim TheAv As String
                    Dim DArd As String

                    ActReg = My.Computer.FileSystem.ReadAllText(TheFFN)
                    DArd = ActReg
                    fnDebug("PURV ActReg=" & ActReg, 5, False, True, True)
                    ' pOutReason receives any decrypt error text, which the Else branch checks to
                    ' decide whether to delete the file.
                    DArd = StringCipher.Decrypt(ActReg, TheCyberKey, False, pOutReason)
                    ' The decrypted record starts with a header: character 6 must be "2",
                    ' characters 4-5 give the data length, 7-9 the text length and 10-11 the
                    ' length of TheAv, and the text starts at character 12. For lengths 10, 005
                    ' and 03, TheRegText is characters 12-16, Ard is 17-26 and TheAv is 27-29.
                    If Mid(DArd, 6, 1) = "2" AndAlso IsNumeric(Mid(DArd, 4, 2)) AndAlso IsNumeric(Mid(DArd, 7, 5)) AndAlso IsNumeric(Mid(DArd, 10, 2)) Then
                        TheDataLen = Val(Mid(DArd, 4, 2))
                        TheTextLen = Val(Mid(DArd, 7, 3))
                        TheAvLen = Val(Mid(DArd, 10, 2))
                        TheRegText = Mid(DArd, 12, TheTextLen)
                        Ard = Mid(DArd, 12 + TheTextLen, TheDataLen)
                        TheAv = Mid(DArd, 12 + TheDataLen + TheTextLen, TheAvLen)
                        ' Without a company name no details are sent, and the request keeps only
                        ' the signature.
                        If QBCompanyName <> "" Then
                            R = R & "&basename=" & Uri.EscapeDataString(QBCompanyName) & "&org=" & Uri.EscapeDataString(RegisteredOrg) & "&tr=" & pvTrial & "&prodid=IIFI02&pv=" & thisPV & "&issamp=" & IsSampleCompany & "&ard=" & Uri.EscapeDataString(DArd)
                        End If
                    Else
                        ' Only a decrypt failure leads to deletion; a record that decrypts but has
                        ' a bad header is just logged.
                        If pOutReason.Contains("Decrypt Err=") Then
                            B = True
                            ' Deletion is skipped when the company name starts with this one
                            ' prefix.
                            B = Not QBCompanyName.StartsWith("Eltavel's Pizza")
                            fnDebug("Product Update Request Ver - killing actreg", 5, False, True, True)
                            If B Then
                                Kill(TheFFN)
                            End If
                        Else
                            fnDebug("PURV no ActReg", 5, False, True, True)
                        End If

                    End If
                Else
                    ' No AcrReg file exists, don't report on name, use of user in the request to the web, this is a pre-registration event
                End If
            End If

            ' Building the Uri checks that the escaped URL is well formed; an invalid one throws
            ' into the Catch, so Navigate is not called and the function returns False. Navigate
            ' itself is given the unescaped R.
            Dim Url As Uri = New Uri(Uri.EscapeUriString(R))
            WB.Navigate(R)
            ProductUpdateRequestVer = True


        Catch ex As Exception
            ' The reason collects the error number, the message, any inner message and the stack
            ' trace for the error report.
            pOutReason = "Product Update request Ver Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If ex.StackTrace IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace
            End If
            ' Stop breaks into the debugger only while testing.
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

ExitSub:
        ' The success path and the Catch path both fall through to this line, so every call logs
        ' its result, reason and URL.
        fnDebug("Product Update Request Ver Exit " & ProductUpdateRequestVer & ", Reason=" & pOutReason & " u=" & R, 5, False, True, True)
    End Function
    ''' <summary>
    ''' Waits up to 120 seconds for the page requested by ProductUpdateRequestVer, reads its body
    ''' text and returns the zero-padded version parsed from it. It returns an empty string, with
    ''' pOutReason saying why, on timeout, a missing document, a connection error page or an
    ''' exception. Passing pDoRequestVer as True issues the request first. pOutVerRaw receives the
    ''' version as the server sent it, and ProductMsgDate receives any expiry or status message set
    ''' during parsing.
    ''' </summary>
    Public Function ProductUpdateGetVer(Optional ByRef pPgm As String = "", Optional ByRef pOutReason As String = "", Optional ByRef pOutVerRaw As String = "", Optional ByRef pDoRequestVer As Boolean = False) As String
        ' Go get the LAtest Version of the system available on the website
        ' Parse the version info returned from the Webpage
        ' Return "" if an error occurs
        ' This is a hidden browser called frmProduUpdate

        Const DefaultPgm As String = "IIFImporter2"
        Dim PgmSig As String = ""
        Dim StartTime As Integer
        Dim EndTime As Integer
        Dim WorkI As Integer
        Dim HostNameFailed As Boolean

        Dim S As String

        Dim RetVal As String = ""
        Dim RetDocDomDocument As Object
        Dim ts, iNOP As Short

        ' Cleared so that a message from an earlier check does not carry over.
        ProductMsgDate = ""
        pOutReason = ""

        ' sets up the web browser to get the version info
        PgmSig = DefaultPgm
        If pPgm <> "" Then PgmSig = pPgm
        If pDoRequestVer Then
            ' On failure nothing is waited for, and the empty result is returned.
            If Not ProductUpdateRequestVer(PgmSig) Then
                pOutReason = "Product Update Request Ver failed " & pOutReason
                GoTo ExitSub
            End If
        End If

        Try

            ' DateAndTime.Timer counts seconds since midnight and is used below for the timeout.
            StartTime = DateAndTime.Timer
            ' Polls every half second until ReadyState is Interactive or Complete.
            Do While ((WB.ReadyState <> WebBrowserReadyState.Complete) And (WB.ReadyState <> WebBrowserReadyState.Interactive))
                'Wait for browser.ReadyState = READYSTATE_COMPLETE Or 4

                If WB.ReadyState = WebBrowserReadyState.Complete OrElse WB.ReadyState = WebBrowserReadyState.Interactive Then
                    Exit Do
                Else


                    Sleep(500)
                    ' DoEvents lets the page keep loading and the label repaint while this method
                    ' blocks.
                    DoEvents()
                    If WB.Document Is Nothing OrElse WB.Document.DomDocument Is Nothing Then
                        fnDebug("Get Web retry it, document is nothing, status =" & WB.ReadyState, 5, False, True, True)
                        ' Retry it
                    Else
                        ' Document object exists then we must check every so often
                        RetDocDomDocument = WB.Document.DomDocument
                        ' ts counts the polls where a document is present; every 101st one
                        ' refreshes lblMsg with the elapsed time.
                        ts = ts + 1
                        If ts > 100 Then
                            lblMsg.Text = "Time=" & WorkI & ", status=" & WB.ReadyState
                            lblMsg.Refresh()
                            ts = 0
                        End If
                    End If

                End If
                EndTime = DateAndTime.Timer
                WorkI = EndTime - StartTime
                ' Handles the wrap at midnight: a start of 86390 and a reading of 10 give -86380,
                ' and adding 86400 gives 20 seconds.
                If WorkI < 0 Then WorkI = WorkI + 86400
                lblMsg.Text = "Nav Loop - Timer=" & WorkI & " " & EndTime & ", Status = " & WB.ReadyState
                ' After more than 120 seconds the method gives up and returns an empty result.
                If WorkI > 120 Then
                    Msg = "Time out attempting to get version info "
                    pOutReason = Msg
                    fnDebug(Msg, 5, False, True, True)
                    lblMsg.Text = Replace(Msg, vbCrLf, " ")
                    WB.Visible = False
                    GoTo ExitSub
                End If
            Loop 'Loop until DocumentComplete is fired

            Me.Refresh()
            ' The page can reach Interactive without a DOM or a body, so both are checked before
            ' any text is read.
            If WB.Document.DomDocument Is Nothing Then
                Msg = "Get Web Document is nothing trying to get Product info from LorveTor's server"
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                GoTo ExitSub
            End If
            If WB.Document.DomDocument.Body Is Nothing Then
                Msg = "Get Web Document body is nothing trying to get Product info from LorveTor's server"
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                GoTo ExitSub
            End If


            ' The body text is the whole server reply; an empty body returns an empty version with
            ' no reason set.
            S = WB.Document.DomDocument.Body.innertext
            If S <> "" Then
                ' These are the browser's own error page texts, which means the server was not
                ' reached.
                If S.Contains("Navigation to the webpage was canceled") OrElse S.Contains("The page can't be displayed") Then
                    If Not HostNameFailed Then
                        ' Any old HostName.txt is deleted first so that a failed download does not
                        ' leave a stale copy.
                        If My.Computer.FileSystem.FileExists(ProdPath & "HostName.txt") Then
                            Kill(ProdPath & "HostName.txt")
                        End If
                        Try
                            ' Fetches a fresh HostName.txt into ProdPath; whatever the outcome,
                            ' this call still returns an empty version.
                            My.Computer.Network.DownloadFile("https://www.updates.example/HostName.txt", ProdPath & "HostName.txt")
                        Catch ex As Exception
                            iNOP = iNOP
                            HostNameFailed = True
                            Ern = Err.Number
                            Erd = ex.Message
                        End Try

                        ' On a failed download any partial file is removed, and the reason reports
                        ' the error number and message.
                        If HostNameFailed Then
                            pOutReason = "Error downloading HostName.text " & Ern & " " & Erd
                            If My.Computer.FileSystem.FileExists(ProdPath & "HostName.txt") Then
                                Kill(ProdPath & "HostName.txt")
                            End If
                            GoTo ExitSub
                        End If
                    End If
                    ' A successful download also ends this attempt with an empty version.
                    pOutReason = "Unable to connect to host"
                    lblMsg.Text = pOutReason
                    GoTo ExitSub
                End If

                fnDebug("Product Update Get Ver data=" & S, 5, False, True, True)
                ' Replies that start with two underscores go through phpSecure.makeInSecurePhp
                ' before parsing; all others are parsed as received.
                If S.StartsWith("__") Then
                    S = phpSecure.makeInSecurePhp(S)
                End If
                ' DoProductVerParsing also sets ProductMsgDate and pOutVerRaw by reference, and
                ' pOutReason receives the reply's second field when it has one.
                RetVal = DoProductVerParsing(S, ProductMsgDate, pOutVerRaw, pOutReason)
            End If
        Catch ex As Exception
            pOutReason = "Product Update Get Ver Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

ExitSub:
        fnDebug("Product Update Get Ver Exit " & RetVal & " " & pOutReason, 5, False, True, True)
        ' Every path through ExitSub, including timeout, error pages and exceptions, sets
        ' WB.Visible to False.
        WB.Visible = False

ExitSubNoClose:
        ProductUpdateGetVer = RetVal

    End Function
    ''' <summary>
    ''' Parses a pipe-separated reply. Field 0 is the dotted version, field 1 a message, field 3 a
    ''' numeric status, field 4 the product end date, field 5 the update end date and field 6 a PV;
    ''' field 2 is not read. It returns the version with each part padded to four digits and applies
    ''' the dates and status to shared state, which can switch to trial mode, disable the main tabs
    ''' and delete the registration file. On error it logs and returns the version built so far.
    ''' </summary>
    Private Function DoProductVerParsing(ByVal pS As String, ByRef pProductMsgDate As String, ByRef pOutVerRaw As String, Optional ByRef pOutReason As String = "") As String
        Const MAXPRODVER As Integer = 3

        Dim TempStrAry() As String = Nothing
        Dim TempStrAryR() As String = Nothing
        Dim ProdVer As String = ""
        Dim J As Integer
        Dim CntI As Integer
        Dim MyMaxVer As Integer = 0

        Dim Tstr As String
        Dim T As String
        Dim ThisName As String
        Dim TodayD As Date
        Dim B As Boolean
        Dim KillReg As Boolean

        ' Outside testing, any error resumes at the exit label, so the panel sync and the log
        ' still run.
        On Error GoTo ErrorHandler
        retB = False
        pOutReason = ""
        Tstr = pS
        pProductMsgDate = ""

        TempStrAryR = Split(pS, "|")

        ' MyMaxVer is the highest index, which is 0 when the reply contains no pipe.
        MyMaxVer = UBound(TempStrAryR)
        If MyMaxVer > -1 Then
            T = (TempStrAryR(0))
            pOutVerRaw = T
            TempStrAry = Split(T, ".")

            J = UBound(TempStrAry)

            Tstr = ""

            ' Pads each part to four digits so that versions compare correctly as strings:
            ' "2.1.15" becomes "0002.0001.0015", which sorts above "0002.0001.0009". Val turns a
            ' non-numeric part into 0000.
            For CntI = 0 To J
                Tstr = Tstr & Format(Val(TempStrAry(CntI)), "0000") & "."
            Next CntI
            ' Drops the trailing dot left by the loop.
            If Strings.Right(Tstr, 1) = "." Then
                Tstr = Strings.Left(Tstr, Len(Tstr) - 1)
            End If
            ProdVer = Tstr

            ' TempStrAryR(0) = Product version
            ProductEndDate = Nothing
            ' Together with ProductEndDate above, this is cleared so that dates from an earlier
            ' reply are not kept when this one leaves them out.
            ProductUpdateEndDate = Nothing
            ' Each optional field is used only when present and well formed; a malformed status is
            ' logged and the earlier ProductStatus stays.
            If TempStrAryR.Length > 3 Then
                If IsNumeric(TempStrAryR(3)) Then
                    ProductStatus = TempStrAryR(3)
                Else
                    fnDebug("DPVP, Product status invalid=" & TempStrAryR(3), 5, False, True, True)
                End If
            End If
            If TempStrAryR.Length > 4 Then
                If IsDate(TempStrAryR(4)) Then
                    ProductEndDate = TempStrAryR(4)
                Else
                    fnDebug("DPVP, Product End date is not a date=" & TempStrAryR(4), 5, False, True, True)
                End If
            End If
            If TempStrAryR.Length > 5 Then
                ' Is UpdateEndDate
                If IsDate(TempStrAryR(5)) Then
                    ProductUpdateEndDate = TempStrAryR(5)
                End If
            End If
            If TempStrAryR.Length > 6 Then
                ' Server PV, this is for information only, for ActPro Only since it should be in the ActPlus Reg file
                If IsNumeric(TempStrAryR(6)) Then
                    ProductDBPV = TempStrAryR(6)
                Else
                    fnDebug("DPVP, PV is not valid=" & TempStrAryR(6), 5, False, True, True)
                End If

            End If
            ' TodayD is five days ahead of today, which sets the early-warning window below.
            TodayD = DateAdd(DateInterval.Day, 5, Today)
            ' The expiry, status and deregistration checks are skipped while testing or for the
            ' sample company.
            If Not MyTesting AndAlso Not IsSampleCompany Then
                ' B marks a non-trial copy whose reply has at least four fields but no valid end
                ' date; such a copy has its registration file deleted further down.
                If pvTrial OrElse pS = "" OrElse TempStrAryR.Length <= 3 OrElse ProductEndDate <> Nothing Then
                    B = False
                Else
                    B = True
                End If
                ' Three tiers by end date. Past the end date plus ProductEndGraceDays, the copy
                ' becomes trial and the main tabs are disabled; past the end date alone, only a
                ' grace message is shown; within five days, a renewal warning is shown. With the
                ' end date three days away, TodayD is two days past it, so the warning fires.
                If ProductEndDate > Nothing Then
                    ProductEndGraceDateEnd = DateAdd(DateInterval.Day, ProductEndGraceDays, ProductEndDate)

                    If Today > ProductEndGraceDateEnd Then
                        pProductMsgDate = "Product has not been renewed and grace period exceeded and now has expired. Should have been renewed on " & ProductEndDate.ToString(RegistryDateFormat)
                        FormMain.Text = FormMain.Text & " " & pProductMsgDate
                        FormMain.lblMsg.Text = pProductMsgDate & " " & FormMain.lblMsg.Text
                        MsgBox(pProductMsgDate & " You can pay from our web site.  Use our Help, Pay for Renewal menu")
                        pvTrial = True
                        FormMain.SSTab1.Enabled = False
                    ElseIf Today > ProductEndDate Then
                        pProductMsgDate = "Product has not been renewed and has expired. Should have been renewed on " & ProductEndDate.ToString(RegistryDateFormat) & " now in grace period "
                        FormMain.Text = FormMain.Text & " " & pProductMsgDate
                        FormMain.lblMsg.Text = pProductMsgDate & " " & FormMain.lblMsg.Text
                    Else
                        If TodayD > ProductEndDate Then
                            pProductMsgDate = "Expiring in a few days " & ProductEndDate & " Please renew from our Help, Pay for Renewal menu "
                            FormMain.Text = FormMain.Text & " " & pProductMsgDate
                            FormMain.lblMsg.Text = pProductMsgDate & FormMain.lblMsg.Text
                            FormMain.Refresh()
                        End If
                    End If
                    ' Set even when no tier applied, in which case it stays empty.
                    pOutReason = pProductMsgDate
                End If


                ' The status must be 0 to 9; any other value blocks the program the same way an
                ' expired grace period does.
                If ProductStatus < 0 OrElse ProductStatus >= 10 Then
                    pProductMsgDate = "Your Account Status with us is not active - code(" & ProductStatus & ") this must be corrected before this program will function.  Contact LorveTor Support"
                    FormMain.Text = FormMain.Text & " " & pProductMsgDate
                    FormMain.lblMsg.Text = pProductMsgDate & FormMain.lblMsg.Text
                    FormMain.Refresh()
                    pOutReason = pProductMsgDate
                    pvTrial = True
                    FormMain.SSTab1.Enabled = False
                End If
                ' Any expiry or status message is also written to the log.
                If pProductMsgDate <> "" Then WriteLog(pProductMsgDate, False, False, "", "", "", "", "", "")

                ' Deletion is skipped once trial mode was set above.
                If Not MyTesting AndAlso Not pvTrial Then
                    ' After all this processing, after the dates are set
                    If B Then
                        ' If in above what was done was not successful then we kill the registration record and set to trial
                        ' This could happen if they were never previously registered and not registered now.
                        TheFFN = CTLPath & ActRegFn
                        If My.Computer.FileSystem.FileExists(TheFFN) Then
                            KillReg = True
                            KillReg = Not QBCompanyName.StartsWith("Eltavel's Pizza")
                            fnDebug("Do Product Update - killing actreg", 5, False, True, True)
                            If KillReg Then
                                Kill(TheFFN)
                            End If
                        End If


                    End If
                End If
            End If
            ' The second field, when present, replaces any expiry or status message in pOutReason.
            If MyMaxVer > 0 Then
                pOutReason = TempStrAryR(1)
            End If
        End If

ExitSubDoProductVerParsing:
        ' Navigation stays enabled only while the tabs are, so disabling the tabs also locks
        ' navigation, even after an error.
        FormMain.pnlNavigate.Enabled = FormMain.SSTab1.Enabled

        ThisName = "nothing"
        ' For the log: the field count, plus the raw reply when it is short or carried no end
        ' date.
        If Not TempStrAryR Is Nothing Then ThisName = TempStrAryR.Length
        If TempStrAryR Is Nothing OrElse TempStrAryR.Length <= 4 OrElse ProductEndDate = Nothing Then
            ThisName = ThisName & " " & pS
        End If

        fnDebug("Do Product Ver Parsing Exit " & ProdVer & " " & pOutReason & " Kill=" & B & " EndDate=" & ProductEndDate & " MySarLen=" & ThisName, 5, False, True, True)
        WB.Visible = False

ExitSubDoProductVerParsingNoClose:
        DoProductVerParsing = ProdVer
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Product Update Get Ver exit=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            ' In testing, Resume retries the failing line after the breakpoint.
            Resume
        End If
        fnDebug(Msg, 5, False, True, True)
        ' Outside testing, the method continues at the exit label and returns ProdVer as it
        ' stands.
        Resume ExitSubDoProductVerParsing
    End Function
    ''' <summary>
    ''' Reads the version page and returns True only when the padded server version is greater than
    ''' AppVerFormat4; in that case AppVerNewAvail holds the raw server version. It returns False
    ''' without reading anything when AppVerFormat4 is empty, and False when no version could be
    ''' read or an error occurred. pOutUpdateVer receives the raw version whenever parsing got that
    ''' far.
    ''' </summary>
    Public Function ProductUpdateCheckIfThereIsUpdate(Optional ByRef pOutUpdateVer As String = "") As Boolean
        ' This is a digest of the productUpdateGetVer
        'This routine should always follow the productUpdateRequestVer routine
        'We will check for a new update no install only do info

        On Error GoTo ErrorHandler

        If AppVerFormat4 = "" Then
            Exit Function
        End If
        Dim LWorkStr As String
        Dim LocalUpdateVer As String
        Dim T As String

        ' Both branches make the same call with an empty signature and an empty reason, so no new
        ' request is issued and the page already loaded is read.
        If WB.ReadyState <> WebBrowserReadyState.Interactive AndAlso WB.ReadyState <> WebBrowserReadyState.Complete Then
            LWorkStr = "":  T = ""
            LocalUpdateVer = ProductUpdateGetVer(LWorkStr, T, pOutUpdateVer)
        Else
            T = "":  LWorkStr = ""

            LocalUpdateVer = ProductUpdateGetVer(T, LWorkStr, pOutUpdateVer)

        End If
        If LocalUpdateVer <> "" Then
            ' Compared as strings, so the result depends on the padded form built by
            ' DoProductVerParsing.
            If LocalUpdateVer > AppVerFormat4 Then
                ProductUpdateCheckIfThereIsUpdate = True
                AppVerNewAvail = pOutUpdateVer
                pOutUpdateVer = pOutUpdateVer
            End If
        End If

ExitSubProductUpdateCheckIfThereIsUpdate:
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Product Update Check If THere Is Update Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True)
        Resume ExitSubProductUpdateCheckIfThereIsUpdate

    End Function
    ''' <summary>
    ''' Opens a fixed update URL with ShellExecute, using the default verb, DordavioTeXEXEPath as
    ''' the working directory and a normal window. It returns True when the result is greater than
    ''' 32, the usual Win32 success threshold; the shell decides which program handles the URL.
    ''' </summary>
    Public Function ProductUpdateGetUpdate(Optional ByRef pPgm As String = "") As Boolean
        ' Get the files that matter

        Const DefaultPgm As String = "IIFImporter2"
        Dim PgmSig As String

        PgmSig = DefaultPgm
        If pPgm <> "" Then PgmSig = pPgm

        Dim UpdateUrl As String
        Dim IntOne As Integer
        Dim VerbOpt1 As String
        Dim VerbOpt2 As String
        Dim IntTwo As Integer

        UpdateUrl = "https://www.updates.example/downloads/IIFImporter2Update.exe"

        IntOne = 0
        VerbOpt1 = vbNullString
        VerbOpt2 = vbNullString
        IntTwo = 1
        Dim ShellRc As Long
        ShellRc = ShellExecute(IntOne, VerbOpt1, UpdateUrl, VerbOpt2, DordavioTeXEXEPath, IntTwo)
        retB = ShellRc
        ProductUpdateGetUpdate = (ShellRc > 32)
    End Function

End Class
