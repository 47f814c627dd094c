' Drives product activation from a Windows Forms dialog. The online button checks the company,
' phone and postcode fields, posts them through the embedded browser control RegWB, and passes the
' returned text to DoRegistration. DoRegistration expects two lines: a pipe-separated header
' naming the fields and a data line that starts with a numeric result code. It checks status and
' end dates, then RemoveOld deletes the local key file and registry key before DoAntiPiracy
' records the new level. cmdOK_Click instead decodes a typed code by character position. The
' fields DidWebTimeOut, RegisterRegPage and RegisterHTMLPage carry results from GetWebRegistration
' into DoRegistration, so GetWebRegistration has to run first.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Text

''' <summary>
''' Form holding the activation state shared between the web request, the reply parser and the
''' key-removal helpers.
''' </summary>
Friend Class frmRegister
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set during the first Load, so the title suffix and the test-company warning are added only
    ''' once per form instance.
    ''' </summary>
    Private iniRead As Boolean

    ''' <summary>
    ''' Filled by DoRegistration from the reply's status field; any value other than "0" stops
    ''' activation.
    ''' </summary>
    Private DBStatus As String = ""
    ''' <summary>
    ''' Taken from the reply's date_end field; a date earlier than Today stops activation.
    ''' </summary>
    Private DBEndDate As Date
    ''' <summary>
    ''' Set by DoRegistration only when the PhoneEndDate field parses as a date; otherwise a note is
    ''' appended to pOutReason.
    ''' </summary>
    Private DBPhoneEndDate As Date
    ''' <summary>
    ''' Set by DoRegistration only when the UpdatesEndDate field parses as a date; otherwise a note
    ''' is appended to pOutReason.
    ''' </summary>
    Private DBUpdatesEndDate As Date

    Private TestingThrowErrSWt As Boolean
    Private Const SW_SHOWNORMAL As Short = 1
    Private lngRootKey As Integer
    Private lngKeyHandle As Integer

    ''' <summary>
    ''' Set by GetWebRegistration when its 120-second wait runs out; DoRegistration reads it to
    ''' choose the wording of its failure message.
    ''' </summary>
    Private DidWebTimeOut As Boolean
    ''' <summary>
    ''' Body text of the reply page. When it is empty, GetWebRegistration falls back to the HTML
    ''' with its br tags turned into line breaks.
    ''' </summary>
    Private RegisterRegPage As String
    Private RegisterHTMLPage As String

    Private Const VerEn As Short = 9
    Private Const cmdEn As Short = 6
    Private Const PerEn As Short = 7
    Private Const TrialEn As Short = 8
    Private Const pvEn As Short = 10
    Private Const pc1En As Short = 11
    Private Const pc2En As Short = 12
    Private Const pc3En As Short = 13
    Private Const pc4En As Short = 14
    Private Const y1En As Short = 15
    Private Const y2En As Short = 16
    Private Const j1En As Short = 3
    Private Const j2En As Short = 4
    Private Const j3En As Short = 5
    Private Const MinEn As Short = 20

    ''' <summary>
    ''' Deletes the key file under AntiPirFilePath and then the product's subkey under
    ''' HKEY_LOCAL_MACHINE. Returns True only when control reaches the end of the outer Try. Every
    ''' early exit leaves it False, with pOutReason holding the cause, or empty when the user
    ''' declines elevation.
    ''' </summary>
    Private Function RemoveOld(ByRef pProdID As String, Optional ByRef pOutReason As String = "") As Boolean
        '' Remove key info (AntiPiracy) file and the product registry key
        pOutReason = ""

        Dim FN As String = "IIFI02"
        Dim BlkFN As String
        Dim FullPath As String
        Dim retStr As String
        Dim C As Integer

        Dim NumKeys As Integer
        Dim Kee As String
        Dim sProcessTitle As String
        Try
            ' The FileSystemObject is created on first need and kept in the shared CommonM field,
            ' so later calls reuse it.
            If CommonM.SysFileObj Is Nothing Then
                CommonM.SysFileObj = CreateObject("Scripting.FileSystemObject")
            End If
            Call fnDebug("rRO Entered ")

            ' The folder is resolved once and then kept. On Vista or later it takes SafePath when
            ' that is set; otherwise it is the root of the drive holding the Windows folder. For
            ' example, a WinDir of C:\Windows gives the drive name C:, which goes through SlashAdd
            ' before being stored.
            If AntiPirFilePath = "" Then
                If OsIsVista Then
                    If SafePath <> "" Then
                        AntiPirFilePath = SafePath
                    End If
                Else    '' Windows XP
                    sProcessTitle = VB.Environ("WinDir")
                    retStr = CommonM.SysFileObj.GetDriveName(sProcessTitle)
                    retStr = SlashAdd(retStr)
                    AntiPirFilePath = retStr
                End If
            End If

            ' The name is built from fixed text plus FN, so the file targeted here matches the one
            ' DeleteFile builds.
            BlkFN = "MSqbSystek" & FN & ".sys"
            FullPath = AntiPirFilePath & BlkFN
            ' A missing file is only logged, and the method goes straight on to the registry step.
            If Not My.Computer.FileSystem.FileExists(FullPath) Then
                Call fnDebug("FFn not found (F)", , , True, True)
            Else
' Retry target used after the elevated reset script has run.
Again1:
                Try
                    Ern = 0

                    ' Clearing the attributes first stops a read-only, hidden or system flag from
                    ' blocking the delete.
                    SetAttr(FullPath, vbNormal)
                    My.Computer.FileSystem.DeleteFile(FullPath)
                Catch ex As Exception
                    Ern = Err.Number
                    Erd = ex.Message
                    If ex.InnerException IsNot Nothing Then
                        Erd = Erd & " " & ex.InnerException.Message
                    End If
                    Call fnDebug("Remove Old Failed " & Ern & " " & Erd & " " & FullPath, , , True, True)

                    ' Elevated recovery is offered only when the reset script is in the product
                    ' folder and the error text reports denied access. Any other failure is
                    ' reported as critical and the method returns False.
                    If My.Computer.FileSystem.FileExists(OSCommon.LorveTorProdExePath & "ActivateReset.cmd") Then
                        If Erd.ToLower.Contains("access to the path") Then
                            retB = MsgBox("Activation requires Windows Administrator Access (i.e password may be required) to remove old data. YES to continue", vbYesNo)
                            If retB <> vbYes Then
                                lblMsg.Text = "Activatation Cancelled"
                                Call fnDebug(lblMsg.Text)
                                Exit Function
                            End If
                            ' UseShellExecute with the runas verb asks Windows to start the script
                            ' elevated, which shows the UAC prompt.
                            Dim soApp As New System.Diagnostics.ProcessStartInfo
                            Dim soAppHnd As New System.Diagnostics.Process
                            With soApp
                                .UseShellExecute = True
                                .FileName = OSCommon.LorveTorProdExePath & "ActivateReset.cmd"
                                .WindowStyle = ProcessWindowStyle.Normal
                                .Verb = "runas"
                            End With
                            lblMsg.Text = "Wait for Activation reset  "
                            lblMsg.Refresh()
                            soAppHnd = System.Diagnostics.Process.Start(soApp)
                            ' Polls once a second for up to five seconds, pumping messages each
                            ' time. As soon as the file is gone, control jumps past the delete to
                            ' the registry step.
                            For C = 1 To 5
                                Call DoEvents()
                                Sleep(1000)
                                If Not My.Computer.FileSystem.FileExists(FullPath) Then
                                    GoTo RemOldContinue
                                End If
                                lblMsg.Text = "Wait for Activation reset Count=" & C
                                lblMsg.Refresh()
                                Call fnDebug(lblMsg.Text)
                            Next

                            ' If the file is still present after five polls, the reason is
                            ' recorded and control jumps to RemOldX, leaving the result False.
                            If My.Computer.FileSystem.FileExists(FullPath) Then
                                pOutReason = "Activation cmd Failed to remove old info "
                                lblMsg.Text = pOutReason
                                Call fnDebug(pOutReason & FullPath)
                                GoTo RemOldX
                            Else
                                lblMsg.Text = "Activation continuing "
                                lblMsg.Refresh()
                                Call fnDebug(lblMsg.Text)
                            End If
                            GoTo Again1
                        Else
                            pOutReason = "Activation - Remove Old has Err=" & Err.Number & " " & ex.Message
                            If ex.InnerException IsNot Nothing Then
                                pOutReason = pOutReason & " " & ex.InnerException.Message
                            End If
                            If CommonM.MyTesting Then
                                System.Diagnostics.Debugger.Break()
                            End If
                            ' The same reason text is used for the displayed message and for the
                            ' tab-separated log line tagged CRITICAL.
                            Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, _
                                         "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
                            Exit Function
                        End If
                    Else
                        pOutReason = "Activation - Remove Old has failed Err=" & Err.Number & " " & ex.Message
                        If ex.InnerException IsNot Nothing Then
                            pOutReason = pOutReason & " " & ex.InnerException.Message
                        End If
                        If CommonM.MyTesting Then
                            System.Diagnostics.Debugger.Break()
                        End If
                        ' Failures with no reset script available take this path, which reports
                        ' the error the same way and returns False.
                        Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, _
                                     "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
                        Exit Function
                    End If
                End Try

RemOldContinue:
                Call fnDebug("Remove Old 333 ")
            End If

            ''Now get back in the registry and delete those things
            Dim SAppPath As String

            ' Both the vendor key and the product subkey live under HKEY_LOCAL_MACHINE
            ' (&H80000002).
            SAppPath = "Software\LORVETOR\"
            Kee = "Software\LORVETOR\" & FN

            Dim ret As String = regQuery_A_Key(&H80000002, "Software\LORVETOR\IIFI02", "Control", True, Nothing)
            ' The subkey is deleted only when the vendor key exists. A nonzero RegDeleteKey result
            ' is logged, but the method still goes on to return True.
            If regDoes_Key_Exist(&H80000002, SAppPath) Then
                NumKeys = RegOpenKey(lngRootKey, SAppPath, lngKeyHandle)
                NumKeys = RegDeleteKey(&H80000002, Kee)
                If NumKeys <> 0 Then
                    Call fnDebug("frmR Remove Old failed on k " & NumKeys)
                End If
            End If

            RemoveOld = True
        Catch ex As Exception
            ' Any other exception in the file or registry steps ends up here; it is reported as
            ' critical and the method returns False.
            pOutReason = "Remove Old Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If CommonM.MyTesting Then Stop
            Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, _
                                "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
            Exit Function
        End Try
' Reached from the failed-reset branch with the result still False.
RemOldX:
        Exit Function
    End Function


    ''' <summary>
    ''' Opens the store purchase page through ShellExecute, which hands the URL to the default
    ''' browser. When thisPV is above zero it appends a level parameter from pvLevelsAR; for
    ''' example, thisPV 3 adds &amp;level= followed by pvLevelsAR(3). When DoingQBOE is set, it also
    ''' adds QBOE=T.
    ''' </summary>
    Private Sub cmdBuy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBuy.Click
        Dim BuyLocAdd As String
        Dim levelS, Locl As String
        BuyLocAdd = "https://www.LorveTor.example/zencart/BuyProduct.php?ProdID=" & "IIFI02"
        levelS = ""

        If thisPV > 0 Then
            Locl = pvLevelsAR(thisPV)
            levelS = "&level=" & Locl
        End If
        If DoingQBOE Then
            BuyLocAdd = BuyLocAdd & "&QBOE=T"
        End If
        BuyLocAdd = BuyLocAdd & levelS

        retB = ShellExecute(0, vbNullString, BuyLocAdd, vbNullString, ProdPath, 1)

    End Sub

    ''' <summary>
    ''' On Error Resume Next keeps any error raised during closing from reaching the user.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        On Error Resume Next
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks a typed code by fixed 1-based character positions. Characters 3–5 are compared with
    ''' xJJJ, 11–14 with the product id and 15–16 with xYY; character 9 must be 0 and the total
    ''' length must be 20. Character 6 picks the action, while 7, 8 and 10 supply Pcnt, Trail and
    ''' Proc.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Figures out product id and pv

        Dim FN As Compatibility.VB6.FixedLengthString
        Dim Ptt As Short
        Dim PV As Short
        Dim YY As Short
        Dim JJJ As Short
        Dim JJJl As Short
        Dim errCo As String = ""
        Dim sz As String = ""
        Dim JnkS As String = ""
        Dim OPProdID As String = ""
        Dim Ops As String
        Dim Trail, Pcnt, Errs, Proc, Foll As String
        Ops = ""
        Pcnt = "1"
        Proc = "0"
        Foll = ""    '' Follow-up

        FN = New Compatibility.VB6.FixedLengthString(4)

        sRegistrationCode = VB.Trim(txtRegistrationCode.Text)
        sz = sRegistrationCode

        ' The buffer is filled with spaces first, because Mid on a short code returns an empty
        ' string and would leave those positions unchanged.
        FN.Value = Space(Len(FN.Value))
        Mid(FN.Value, 1, 1) = Mid(sz, 11, 1)
        Mid(FN.Value, 2, 1) = Mid(sz, 12, 1)
        Mid(FN.Value, 3, 1) = Mid(sz, 13, 1)
        Mid(FN.Value, 4, 1) = Mid(sz, 14, 1)

        OPProdID = ""
        Pcnt = "1"
        Trail = "T"
        ' The defaults (Pcnt 1, Trail T, Proc 0) stand whenever the code is too short to hold
        ' those positions.
        If Len(sz) >= 7 Then
            Pcnt = Mid(sz, 7, 1)
        End If

        If Len(sz) >= 8 Then
            Trail = Mid(sz, 8, 1)
        End If

        If Len(sz) >= 10 Then
            Proc = Mid(sz, 10, 1)
        End If

        ' Val reads the joined characters as a number. For example, "0","4","2" gives 42, and
        ' "0","4","x" stops at the letter and gives 4.
        JJJ = Val(Mid(sz, 3, 1) & Mid(sz, 4, 1) & Mid(sz, 5, 1))
        YY = Val(Mid(sz, 15, 1) & Mid(sz, 16, 1))
        Foll = Mid(sz, 9, 1)
        If Val(xJJJ) <> JJJ Then
            GoTo Err_cmd2Name_ClickM1
        End If

        If Not FN.Value = "IIFI02" Then
            GoTo Err_cmd2Name_ClickM1
        End If

        If YY <> Val(xYY) Then
            GoTo Err_cmd2Name_ClickM1
        End If

        If Foll <> "0" Then
            GoTo Err_cmd2Name_ClickM1
        End If

        If Len(sz) <> 20 Then
            GoTo Err_cmd2Name_ClickM1
        End If

        OPProdID = Mid(sz, 6, 1)
        ' Codes D and R both wipe the stored registry key and key file without asking for
        ' confirmation; only R goes on to register again through DoAntiPiracy.
        If OPProdID = "D" OrElse OPProdID = "R" Then ''' Data and Reg
            Call DeleteRegistry("IIFI02", False)
            Call DeleteFile("IIFI02", False)
        End If

        If OPProdID = "R" Then
            PV = DoAntiPiracy("IIFI02", Trail, Proc, Pcnt, False, True, "", "", 0, Nothing, Nothing, False, False, False, False, "")
            ' A negative return packs trial data. For example, -10073 becomes 10073, minus 10000
            ' gives 73, so 73\10 = 7 trial days are left and thisPV is 73 - 70 = 3.
            If PV < 0 Then
                PV = System.Math.Abs(PV)
                PV = PV - 10000 '' Trial days remaining
                iTrialDaysLeft = PV \ 10
                thisPV = PV - (iTrialDaysLeft * 10)
                errCo = " Trial Ends in " & iTrialDaysLeft & " days"
            End If
        End If

        Me.Close()

        Exit Sub

' Every failed check lands here. A 62-character entry, the length of the template built in Load,
' gets its own message.
Err_cmd2Name_ClickM1:
        If Len(sz) = 62 Then
            retB = MyMsgBox("Invalid Code")
        Else
            retB = MyMsgBox("Invalid")
        End If

    End Sub

    ''' <summary>
    ''' Removes the Control value under the product key and then the product key itself beneath
    ''' Software. With pConfirm True, a No answer leaves both in place. Under Option Strict Off,
    ''' pConfirm and pProdID are converted implicitly when tested and concatenated.
    ''' </summary>
    Public Function DeleteRegistry(ByRef pProdID As Object, Optional ByRef pConfirm As Object = True) As Object
        '' Delete the product's registry keys under Software\LORVETOR

        If pConfirm Then
            retB = MyMsgBox("Confirm delete Registry Keys", MsgBoxStyle.YesNo)
            If retB = MsgBoxResult.No Then Exit Function
        End If

        '' delete the parent key
        Call regDelete_Sub_Key(&H80000002, "Software\LORVETOR\" & pProdID, "Control")
        Call regDelete_A_Key(&H80000002, "Software", "LORVETOR\" & pProdID)

    End Function

    ''' <summary>
    ''' Deletes the key file at AntiPirFilePath. Returns True when the file was absent or has been
    ''' removed, and False only when the user declines the confirmation. The path depends on
    ''' AntiPirFilePath, which RemoveOld fills in when it is empty.
    ''' </summary>
    Public Function DeleteFile(ByRef pProdID As Object, Optional ByRef pConfirm As Object = False) As Boolean
        Dim ii, Cnt As Short
        Dim C As Short
        Dim xx As Short
        Dim JJJ As Short
        Dim JnkS As String = ""
        Dim errCo As String = ""
        Dim FullPath As String = ""
        FullPath = AntiPirFilePath & "MSqbSystek" & "IIFI02" & ".sys"
        If Not My.Computer.FileSystem.FileExists(FullPath) Then
            '' Blocking file not found
            GoTo DelFileExitx
        End If
        If pConfirm Then
            retB = MyMsgBox("verify kill " & FullPath, vbYesNo)
            If retB = vbNo Then
                DeleteFile = False
                Exit Function
            End If
        End If

        ' There is no error handler here, so a failure from SetAttr or Kill propagates to the
        ' caller.
        SetAttr(FullPath, vbNormal)
        Kill(FullPath)

DelFileExitx:
        DeleteFile = True

        Exit Function

    End Function

    ''' <summary>
    ''' Full online activation: makes sure the company file is open, checks the form fields, posts
    ''' them through GetWebRegistration and passes the reply text to DoRegistration. The handler
    ''' shows whatever reason DoRegistration returns.
    ''' </summary>
    Private Sub cmdOnLineRegistration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOnLineRegistration.Click
        Dim errCntWorkingOn As Integer = 0
        Dim theURL As String
        Dim errShapeInfoName As String = ""
        Dim errres As String = ""
        Dim errResHTML As String = ""
        Dim errCo As String = ""

        RegisterRegPage = ""
        RegisterHTMLPage = ""


        Call fnDebug("cmdOnLine Activation Entered " & txtCompanyName.Text)
        theURL = ""
        theURL = dordavioUnique.DordavioTeXSSLURL & "/LorveTorRegisterNew2.php"
        '' the next line makes sure that QB is opened before the activation is done
        If Not QBOpened Then
            ' Cancel aborts, No carries on without opening, and Yes calls QBOpen with a local
            ' connection before the field checks.
            retB = MsgBox(AccntAP & " is not opened and is required. Open it now?", vbYesNoCancel)
            If retB = vbCancel Then
                Exit Sub
            End If

            If retB = vbYes Then
                Call QBOpen("", "", Interop.QBFC13.ENOpenMode.omDontCare, Interop.QBFC13.ENConnectionType.ctLocalQBD, True, "")
            End If

        End If
        If Not CheckRequirements() Then Exit Sub

        ' DoRegistration reads RegisterRegPage, which GetWebRegistration has just filled;
        ' backslashes are removed from the text before it is parsed.
        If GetWebRegistration(theURL, "", "", "", errres) Then
            If Not DoRegistration(Replace(RegisterRegPage, "\", ""), False, errCo) Then
                lblMsg.Text = errCo

                ' When the failure text mentions a 500 status, the detail is replaced by a general
                ' server-error explanation.
                If errCo.Contains("HTTP 500") OrElse errCo.Contains("HTTPS 500") Then
                    lblMsg.Text = "Failed to obtain info from server - 500 server error or possible corrupt input "
                End If
                ' Messages of up to 1000 characters with at most 20 line breaks are shown whole.
                ' Longer ones are logged in full, then cut to 1000 characters with a "...more"
                ' line added before display.
                If errCo <> "" Then
                    If Len(lblMsg.Text) <= 1000 Then
                        If HowMany(lblMsg.Text, vbCrLf, "", True) <= 20 Then
                            GoTo errDoReg5BCont
                        End If
                    End If
                    Call fnDebug(lblMsg.Text, , False, True, True)
                    lblMsg.Text = VB.Left(lblMsg.Text, 1000) & vbNewLine & "...more"
errDoReg5BCont:
                    MsgBox(lblMsg.Text)
                End If
            Else
                ' On success the reason text, if any, is appended to the label rather than shown
                ' in a box.
                If errCo <> "" Then lblMsg.Text = lblMsg.Text & errCo
            End If
        End If
        Call fnDebug("cmdOnLine Activation exit " & txtCompanyName.Text)

    End Sub

    ''' <summary>
    ''' Returns True only when a non-sample company is open and the name, phone and postcode are all
    ''' non-empty. Phone and postcode are trimmed in the text boxes themselves, so the later post
    ''' sends the trimmed values.
    ''' </summary>
    Private Function CheckRequirements() As Boolean
        CheckRequirements = False

        If IsSampleCompany Then
            MsgBox("Registration must be done while your company file is opened. (Sample company is opened)")
            Exit Function
        End If

        If txtCompanyName.Text = "" Then
            MsgBox("Company name required - this must be the same name as entered as the 'company' when your online account was created ")
            txtCompanyName.Focus()
            Exit Function
        End If

        txtCompanyPhone.Text = Trim(txtCompanyPhone.Text)
        txtCompanyPostalCode.Text = Trim(txtCompanyPostalCode.Text)

        If txtCompanyPostalCode.Text = "" OrElse txtCompanyPhone.Text = "" Then
            MsgBox("Company Phone and PostCode Required ")
            txtCompanyName.Focus()
            Exit Function
        End If

        CheckRequirements = True
    End Function

    ''' <summary>
    ''' Builds a form-encoded body from the company and contact fields, posts it through RegWB and
    ''' polls with Sleep and DoEvents until the page finishes loading. Returns True once the page
    ''' body has been read, copying the two page fields into the ByRef outputs. Returns False on a
    ''' blank company name, a timeout, a missing document or body, a browser error page, or an
    ''' exception.
    ''' </summary>
    Function GetWebRegistration(Optional ByVal pTheURL As String = "https://www.LorveTor.example/ZenCart/LorveTorRegistration.php", _
            Optional ByVal pAction As String = "", Optional ByRef pOutRegPage As String = "", _
                Optional ByRef pOutHTMLPage As String = "", Optional ByRef pOutReason As String = "") As Boolean
        '' Post the registration fields to our web site and return the page it replies with

        Dim TheCo, ShSt As String
        Dim TheBD As String
        Dim CurrTime, errTimer As Object
        Dim TimeoutDt As Object
        Dim postData As Object
        Dim ThePostData As String
        Dim idx As Integer
        Dim LoopCnt As Short
        Dim TheName As String
        Dim UserName As String
        Dim ProdID As String
        Dim myDocument2 As Object
        Dim errStack As String
        Dim ContentType As String
        Dim sOptionsChg As String
        Dim thisCust As String
        Dim FN As String
        Dim WebForm As String
        Dim theURL As String
        Dim TheLinkShowTime As Object
        Dim RegisterTime As String

        DidWebTimeOut = False
        RegWB.Visible = False

        Try
            Call fnDebug("Get Web Reg Entered " & RegWB.Name & " - " & My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName)

            GetWebRegistration = False
            ' Milliseconds slept on each polling pass.
            TheLinkShowTime = 1000
            RegisterRegPage = ""
            RegisterHTMLPage = ""
            LoopCnt = 0
            idx = 1
            lblMsg.Text = "Going to Site"
            Call fnDebug("Get Web Registration Going to site ")
            Call Me.Refresh()
            If pTheURL = "" Then
                pTheURL = "https://www.lorvetor.example/ZenCart/LorveTorRegisterNew2.php"
            End If

            sOptionsChg = ""
            sOptionsChg = sOptionsChg & "OE"

            ' This overwrites the shared QBCompanyName with RegisteredOrg, so later code that
            ' reads the company name sees the replacement too.
            If thisPV >= 9 OrElse NotUsingQB Then   '' Diamond and above is licensed for this name regardless of what it is called in QuickBooks
                If RegisteredOrg <> "" Then
                    QBCompanyName = RegisteredOrg
                End If
            End If
            ' Double hyphens are removed before the blank check, so a name made only of them
            ' counts as blank.
            TheCo = QBCompanyName.Replace("--", "")

            If TheCo = "" Then
                lblMsg.Text = "QuickBooks Company name cannot be blank "
                pOutReason = lblMsg.Text
                MsgBox(lblMsg.Text)
                Exit Try
            End If

            ShSt = ""
            TheBD = ""
            ' Separators are stripped and the result upper-cased. For example, phone "(555)
            ' 123-4567" becomes "5551234567", and postcode "ab1-2cd" becomes "AB12CD"; spaces are
            ' kept in the postcode.
            ShSt = UCase(Replace(Replace(Replace(Replace(txtCompanyPostalCode.Text, "-", ""), ".", ""), "(", ""), ")", ""))
            TheBD = UCase(Replace(Replace(Replace(Replace(Replace(txtCompanyPhone.Text, "-", ""), ".", ""), "(", ""), ")", ""), " ", ""))
            TheName = txtCompanyName.Text
            ProdID = "IIFI02"
            TheName = TheName
            FN = "IIFI02"
            UserName = RegisteredOwner
            thisCust = RegisteredOrg
            ContentType = sOptionsChg

            ' Unless the internal checkbox is ticked, each value is wrapped by makeSecurePhp
            ' before URL escaping. The other branch escapes only four values and sends FN, ShSt,
            ' TheBD and ContentType as they are.
            If Not FormInternal.chkDontDoSpecial.Checked Then
                TheCo = escapeURLFld(makeSecurePhp(TheCo))
                TheName = escapeURLFld(makeSecurePhp(TheName))
                FN = escapeURLFld(makeSecurePhp(FN))
                ShSt = escapeURLFld(makeSecurePhp(ShSt))
                UserName = escapeURLFld(makeSecurePhp(UserName))
                thisCust = escapeURLFld(makeSecurePhp(thisCust))
                TheBD = escapeURLFld(makeSecurePhp(TheBD))
                ContentType = makeSecurePhp(ContentType)
            Else
                TheCo = escapeURLFld(TheCo)
                TheName = escapeURLFld(TheName)
                UserName = escapeURLFld(RegisteredOwner)
                thisCust = escapeURLFld(RegisteredOrg)
            End If

            ' Field order in the body is BaseName, compname, prodid, RegOrg, RegOwner, key, opt,
            ' zip and phone; pAction is appended after them without escaping.
            WebForm = "BaseName=" & TheCo & "&" & _
                    "compname=" & TheName & "&" & _
                    "prodid=" & FN

            Dim sKey62Coded As String = ""
            RegisterTime = VB.Right(CStr(DateAndTime.Timer), 2)

            If VB.Right(sOptionsChg, 1) = "," Then
                sOptionsChg = VB.Left(sOptionsChg, Len(sOptionsChg) - 1) ' remove the last comma
            End If

            WebForm = WebForm & "&RegOrg=" & thisCust & "&RegOwner=" & UserName & "&key=" & sKey62Coded & "&opt=" & ContentType & "&zip=" & ShSt & "&phone=" & TheBD

            ' Sent as the extra-headers argument of Navigate so the server parses the body as form
            ' data.
            postData = "Content-Type: application/x-www-form-urlencoded " & vbCrLf
            theURL = pTheURL

            RegWB.Visible = True
            ThePostData = (WebForm & pAction)
            ' Encoding.ASCII turns any character above 127 into '?', so only ASCII text reaches
            ' the server unchanged.
            Dim postDataBytes As Byte() = Encoding.ASCII.GetBytes(ThePostData)
            RegWB.Navigate(theURL, "", postDataBytes, CStr(postData))
            ' Timer counts seconds since midnight, and elapsed time is measured as the difference
            ' from this starting value.
            TimeoutDt = DateAndTime.Timer
            ' Each pass sleeps, then calls DoEvents so the browser control can advance on this UI
            ' thread. Without the message pump, ReadyState would not reach Complete.
            Do While RegWB.ReadyState <> WebBrowserReadyState.Complete
                If RegWB.ReadyState = WebBrowserReadyState.Complete Then
                    Exit Do
                End If
                If TheLinkShowTime > 0 Then
                    Call Sleep(TheLinkShowTime)
                End If
                Call DoEvents()
                If RegWB.Document Is Nothing OrElse RegWB.Document.DomDocument Is Nothing Then
                    Call fnDebug("Get Web retry it, document is nothing, status =" & RegWB.ReadyState)
                    lblMsg.Text = "Document was nothing, Time=" & errTimer & ", status=" & RegWB.ReadyState
                    lblMsg.Refresh()
                Else
                    myDocument2 = RegWB.Document.DomDocument

                    LoopCnt = LoopCnt + 1
                    ' On every hundredth pass that has a document, the status label is refreshed
                    ' and the counter reset.
                    If LoopCnt > 100 Then
                        lblMsg.Text = "Time=" & Format(errTimer, "##0.000") & ", status=" & RegWB.ReadyState
                        lblMsg.Refresh()
                        LoopCnt = 0
                    End If
                End If

                CurrTime = DateAndTime.Timer
                errTimer = CurrTime - TimeoutDt
                lblMsg.Text = "Nav Loop - Timer=" & Format(errTimer, "#0.00 secs") & " , Status = " & RegWB.ReadyState

                ' Exit Try leaves the result False with DidWebTimeOut set, which DoRegistration
                ' later uses to word its message.
                If errTimer > 120 Then ' 2 minute time out
                    DidWebTimeOut = True
                    RegisterRegPage = ""
                    RegisterHTMLPage = ""
                    Msg = "Time out attempting to activate - possible intenet issue "
                    Call fnDebug(Msg)
                    lblMsg.Text = Replace(Msg, vbCrLf, " ")
                    RegWB.Visible = False

                    pOutReason = lblMsg.Text

                    Exit Try   '' get out of here, things appear to have hung up
                End If
            Loop

            Call Me.Refresh()
            ' A missing document or body after loading is reported as an error and returns False.
            If RegWB.Document Is Nothing OrElse RegWB.Document.DomDocument Is Nothing Then
                Msg = "Get Web Document is nothing"
                pOutReason = Msg
                Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)

                Exit Try
            End If
            If RegWB.Document.DomDocument.Body Is Nothing Then
                Msg = "Get Web Document body is nothing"
                pOutReason = Msg
                Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)

                Exit Try
            End If

            ' Both forms are kept: the plain text is what DoRegistration parses, and the HTML
            ' serves as the fallback below.
            RegisterHTMLPage = RegWB.Document.DomDocument.Body.InnerHtml
            RegisterRegPage = RegWB.Document.DomDocument.Body.innertext

            If RegisterRegPage <> "" Then
                ' These phrases come from the browser control's own error pages and are treated as
                ' a failed connection.
                If RegisterRegPage.Contains("The page can't be displayed") _
                OrElse RegisterRegPage.Contains("Navigation to the webpage was canceled") Then
                    pOutReason = "Unable to connect to host"
                    lblMsg.Text = pOutReason
                    Exit Try
                End If
            End If

            RegWB.Visible = False
            errStack = ""
            ' When the plain text is empty, the HTML is used with br variants turned into CRLF, so
            ' DoRegistration can still split the reply into lines.
            If Len(RegisterRegPage) = 0 Then
                If DidWebTimeOut Then
                    errStack = " Time out"
                Else
                    errStack = " Not a Time out"
                    If RegisterHTMLPage <> "" Then
                        Me.RegisterRegPage = RegisterHTMLPage.Replace("<br>", vbCrLf).Replace("<BR>", vbCrLf).Replace("<br/>", vbCrLf)
                        errStack = errStack & " using HTML page "
                    End If
                End If


            End If
            Call fnDebug("Get Web Reg exit " & Len(Me.RegisterRegPage) & errStack)

            pOutRegPage = RegisterRegPage
            pOutHTMLPage = RegisterHTMLPage
            GetWebRegistration = True
        Catch ex As Exception
            ' Any exception is reported as critical, and the function returns False with the
            ' message in pOutReason.
            pOutReason = "Get Web Registration Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If CommonM.MyTesting Then
                System.Diagnostics.Debugger.Break()
            End If

            Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason, _
                        "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7)
        End Try
        Call fnDebug("GWR, exit " & GetWebRegistration & " " & pOutReason)
        Exit Function


    End Function

    ''' <summary>
    ''' Asks for confirmation, then calls CloseEnd.
    ''' </summary>
    Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        retB = MsgBox("Are you sure you want to end the program", MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.No Then
            Exit Sub
        End If
        Call CloseEnd()
    End Sub

    ''' <summary>
    ''' Copies the text shown in lblKey62Coded. Error 521 gets a clipboard message and skips the
    ''' testing break.
    ''' </summary>
    Private Sub cmdCopyKeyToClipBoard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyKeyToClipBoard.Click
        On Error GoTo err_cmdCopyKey
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(lblKey62Coded.Text)
        Exit Sub
err_cmdCopyKey:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Template Query Sub Err=" & Ern & " " & Erd
        If Ern = 521 Then
            Msg = "Clipboard error " & vbNewLine & Msg
            retB = MsgBox(Msg)
            Exit Sub
        End If
        If CommonM.MyTesting Then
            Stop
        End If

        retB = MsgBox(Msg)
    End Sub

    ''' <summary>
    ''' Sets the edition labels, hides the form during setup and fills lblHelperTest with a
    ''' template. The template is 62 dots with marker characters at positions 3 to 16. The form
    ''' closes again at once when no company is connected.
    ''' </summary>
    Private Sub frmRegister_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ThereStat As Short
        Dim TM As Short
        Dim ProdYear As Short
        Dim ex As Short
        Dim JJJ As Short
        Dim FNS As String = ""
        Dim sx As String = ""
        Dim JnkS As String = ""

        lblCopyRight.Text = My.Application.Info.Copyright
        If DoingQBOE Then
            lbl4QBD.Visible = False
            lbl4QBO.Visible = True
        Else
            lbl4QBD.Visible = True
            lbl4QBO.Visible = False
        End If

        Me.Visible = False

        Me.Hide()
        RegisterRegPage = ""
        RegisterHTMLPage = ""

        lblProduct.Text = "IIFImporter2"
        lblKey62Coded.Text = sKey62Coded


        ' The marked positions match those cmdOK_Click reads: 3–5, 6, 7, 8, 9, 10, 11–14 and
        ' 15–16.
        JnkS = New String("."c, 62)
        Mid(JnkS, 9, 1) = "v" ''' need to do this first in case pv > 10 then this writes over it
        Mid(JnkS, 6, 1) = "C"
        Mid(JnkS, 7, 1) = "P"
        Mid(JnkS, 8, 1) = "T"
        Mid(JnkS, 10, 1) = "V"
        Mid(JnkS, 11, 1) = "1"
        Mid(JnkS, 12, 1) = "2"
        Mid(JnkS, 13, 1) = "3"
        Mid(JnkS, 14, 1) = "4"
        Mid(JnkS, 15, 1) = "Y"
        Mid(JnkS, 16, 1) = "y"
        Mid(JnkS, 3, 1) = "d"
        Mid(JnkS, 4, 1) = "a"
        Mid(JnkS, 5, 1) = "y"
        Call SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
        lblHelperTest.Text = JnkS

        ' pvTrial False means a licence is already recorded, so the label says so.
        If Not pvTrial Then
            lblMsg.Text = "Product is already activated"
        Else
            lblMsg.Text = ""
        End If

        lblProdID.Text = "IIFI02"

        If Not iniRead Then
            Me.Text = Me.Text & " Product=IIFImporter2 Company=" & QBCompanyName & " Bld=" & AppVer
            iniRead = True
            Call Me.Refresh()

            ' InStr returns 1 or more on a match, and upper-casing makes the test
            ' case-insensitive; the trailing space means only "TEST" followed by a space triggers
            ' the warning.
            If InStr(UCase(QBCompanyName), "TEST ") > 0 Then
                lblMsg.Text = lblMsg.Text & " The Word Test appears in the company name.  Is this the QuickBooks Company that you wish to register? Except for Diamond or Better Editions the QuickBooks CCompany is used for registration."
            End If
        End If
        ' Closing inside Load ends the dialog before the user can act on it.
        If QBCompanyName = "" Then
            lblMsg.Text = AccntAP & " company is not connected to this app - Please make sure that it is connected before activating "
            MsgBox(lblMsg.Text)
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Parses the two-line reply, maps header names to column indexes and rejects result codes
    ''' outside 0 to 4, a nonzero status or a past end date. Unless pCheckOnly is set, it then calls
    ''' RemoveOld and DoAntiPiracy. On a non-negative result it matches the company against
    ''' AntiPCustAR, saves the entered details and reports the level. Returns True only on that last
    ''' path.
    ''' </summary>
    Public Function DoRegistration(ByRef pS As String, Optional ByVal pCheckOnly As Boolean = False, _
                Optional ByRef pOutReason As String = "") As Boolean
        Dim pVal As Integer
        Dim FNS As String
        Dim Pos As Integer
        Dim RetStat As String
        Dim StatusCode1, PhoneEndDate1, UpdatesEndDate1, level1 As Short
        Dim EndDate As Short
        Dim PV As String
        Dim ProdID As Short
        Dim Pcnt As String
        Dim JZ As String
        Dim PvCode As Short
        Dim ii As Integer
        Dim level As String
        ' Runtime errors go to err_gem3, which reports them and resumes at err_DoRegistration,
        ' leaving the result False.
        On Error GoTo err_gem3

        DoRegistration = False
        Call fnDebug("DOR ENtered ")
        pOutReason = ""
        lblMsg.Text = ""

        FNS = pS

        ' An empty reply fails at once, with the wording chosen by DidWebTimeOut.
        If pS = "" Then
            If DidWebTimeOut Then
                lblMsg.Text = "Activation Failure - server error 0 - no data returned from web services - TIMED OUT something may be blocking out request"
            Else
                lblMsg.Text = "Activation Failure - server error 0 - no data returned from web services - something may be blocking the web server reply"
            End If

            pOutReason = lblMsg.Text
            Exit Function
        End If

        If DidWebTimeOut Then
            lblMsg.Text = "Registration via web Timed out "
            pOutReason = lblMsg.Text
        End If

        ' Splitting on CRLF has to give exactly two elements (UBound 1), so a trailing line break,
        ' which adds a third element, is rejected.
        sAR = Split(FNS, vbCrLf)
        pVal = UBound(sAR)

        If pVal <> 1 Then
            lblMsg.Text = "Activation Failure - server error invalid return " & pVal & " "
            pOutReason = lblMsg.Text & pS
            Call fnDebug(lblMsg.Text & pS, 5, , True, True)
            Exit Function
        End If

        FNS = sAR(0)

        If FNS <> "" Then
            If FNS.StartsWith("__") Then    '' These are secured with a Php suffix and prefix
                FNS = makeInSecurePhp(FNS)
                sAR(1) = makeInSecurePhp(sAR(1))
            End If
        End If
        '' the first line names the fields of the second line
        Flds = Split(FNS, "|")
        iFlds = UBound(Flds)
        Dim sFlds(10) As String
        Dim iFldp(10) As Short

        ' Index variables start at 0, so the > 0 tests below treat a field in column 0 the same as
        ' a missing one.
        For ii = 0 To iFlds
            If Flds(ii) = "pvlevel" Then
                PvCode = ii
            ElseIf Flds(ii) = "prodid" Then
                ProdID = ii
            ElseIf Flds(ii) = "date_start" Then
                ii = ii
            ElseIf Flds(ii) = "date_end" Then
                EndDate = ii
            ElseIf Flds(ii) = "PhoneEndDate" Then
                PhoneEndDate1 = ii
            ElseIf Flds(ii) = "UpdatesEndDate" Then
                UpdatesEndDate1 = ii
            ElseIf Flds(ii) = "status" Then
                StatusCode1 = ii
            ElseIf Flds(ii) = "options" Then
                level1 = ii
            ElseIf VB.Left(Flds(ii), 8) = "BaseName" Then
                If Len(Flds(ii)) > 8 Then
                    pVal = Val(Mid(Flds(ii), 9)) - 1
                    If pVal <= UBound(sFlds) Then
                        iFldp(pVal) = ii
                    End If
                Else
                    iFldp(0) = ii
                End If

            End If
        Next

        '' the second line starts with a result code followed by a comma
        FNS = sAR(1)
        ' The data line must contain a comma separating the result code from the values.
        Pos = InStr(FNS, ",")
        If Pos = 0 Then
            GoTo err_DoRegistration
        End If
        ' For example, "2,9|X|..." gives code 2 and leaves "9|X|..." to be split into the values.
        pVal = Val(VB.Left(FNS, Pos - 1))

        If pVal < 0 OrElse pVal > 4 Then '' code is bad.
            lblMsg.Text = "Activation Failure " & FNS
            Call fnDebug(lblMsg.Text)
            pOutReason = lblMsg.Text
            Exit Function
        End If
        FNS = Mid(FNS, Pos + 1)    '' Remove the result code
        Flds = Split(FNS, "|")
        If level1 > 0 Then
            level = Flds(level1)
        End If

        ' options is a comma list, and HRMode is set when any entry equals OE, ignoring case.
        sAR2 = Split(level, ",")
        pVal = UBound(sAR2)
        Dim HRMode As Boolean
        HRMode = False
        level = ""
        For ii = 0 To pVal
            If UCase(sAR2(ii)) = "OE" Then
                HRMode = True
                Exit For
            End If
        Next

        ' In DoingQBOE mode, a reply without OE ends here without activating, and the function
        ' returns False.
        If DoingQBOE Then
            If Not HRMode Then
                '' take no action
                Exit Function
            End If
        End If

        Pcnt = "1"

        ' A product mismatch only sets the label; processing continues.
        If "IIFI02" <> Flds(ProdID) Then
            lblMsg.Text = "Product ID MisMatch"
        End If


        thisPV = Val(Flds(PvCode))

        If StatusCode1 > 0 Then
            DBStatus = Flds(StatusCode1)
            If DBStatus <> "0" Then
                lblMsg.Text = "Registration cannot be done  - Status (" & DBStatus & ") is not current/active "
                pOutReason = pOutReason & lblMsg.Text
                GoTo err_DoRegistration
            End If
        End If

        ' IsDate and the implicit assignment both use the current locale. An unparseable end date
        ' is noted in pOutReason but does not stop activation.
        If EndDate > 0 Then
            If IsDate(Flds(EndDate)) Then
                DBEndDate = Flds(EndDate)

                If DBEndDate < Today Then
                    lblMsg.Text = "Activation cannot be done  - Past End date (" & Flds(EndDate) & ") "
                    pOutReason = pOutReason & lblMsg.Text
                    GoTo err_DoRegistration
                End If
            Else
                pOutReason = pOutReason & "End Date not a date " & Flds(EndDate)
            End If
        End If

        If PhoneEndDate1 > 0 Then
            If IsDate(Flds(PhoneEndDate1)) Then
                DBPhoneEndDate = Flds(PhoneEndDate1)
            Else
                pOutReason = pOutReason & "Phone End Date not a date " & Flds(PhoneEndDate1)
            End If
        End If


        If UpdatesEndDate1 > 0 Then
            If IsDate(Flds(UpdatesEndDate1)) Then
                DBUpdatesEndDate = Flds(UpdatesEndDate1)
            Else
                pOutReason = pOutReason & "Update End Date not a date " & Flds(UpdatesEndDate1)
            End If
        End If
        PV = CStr(thisPV)


        ' Copies each mapped BaseName value into its sFlds slot for DoAntiPiracy; slots whose
        ' index is 0 stay empty.
        For ii = 0 To UBound(iFldp)
            pVal = iFldp(ii)
            If pVal > 0 Then
                sFlds(ii) = Flds(iFldp(ii))
            End If
        Next

        ' Check-only mode stops here, after validation and before anything is deleted or written.
        If pCheckOnly Then
            pOutReason = "Check Only "
            GoTo err_DoRegistration
        End If
        ' The key file and registry key are cleared before DoAntiPiracy writes the new values.
        If Not RemoveOld("IIFI02") Then
            lblMsg.Text = "Registration failed Removing "
            pOutReason = lblMsg.Text
            GoTo err_DoRegistration
        End If
        ' For these levels, slot 0 is replaced by RegisteredOrg with a leading ~.
        If thisPV >= 9 OrElse NotUsingQB Then   ' Diamond and above is licensed for this name regardless of what it is called in QuickBooks
            sFlds(0) = "~" & RegisteredOrg
        End If


        Call fnDebug("DOR Entering DAP ")

        Dim PNew As String
        PNew = "F"
        If thisPV >= 9 Then '' Diamond has a minimum name check
            If RegisteredOrg = "" Then
                lblMsg.Text = "Diamond Edition requires licensing by the Windows Registered Organization in the Windows Registry which is blank in your case. Activation failed"
                Call DoErrorsNoReturn(lblMsg.Text, "ERROR" & vbTab & vbTab & vbTab & lblMsg.Text, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
                GoTo err_DoRegistration
            End If
            ' Both Diamond checks report the error and leave the result False.
            If Not IsWindowsRegOwnerGood(Nothing, "") Then
                lblMsg.Text = "Diamond Edition requires licensing by the Windows Registered Organization in the Windows Registry which is not unique in your case (" & RegisteredOrg & "). Activation failed"
                Call DoErrorsNoReturn(lblMsg.Text, "ERROR" & vbTab & vbTab & vbTab & lblMsg.Text, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
                GoTo err_DoRegistration
            End If
        End If

        ' A company name that starts with the trial marker switches to call type T at level 7 and
        ' runs RemoveOld a second time, showing a reset notice when it succeeds.
        If txtCompanyName.Text.ToUpper.StartsWith("LORVETOR TRIAL") Then
            Call fnDebug("LorveTor Trial, reg remove ")
            PNew = "T" ''type of call, but not for diamond

            PV = "7"   '' trial level pv. trial level has level 7 options
            If Not RemoveOld("IIFI02") Then
                lblMsg.Text = "failed "
                Call fnDebug("LorveTor Trial, reg remove " & lblMsg.Text, 5, , True, True)
            Else
                lblMsg.Text = "Trial Period Reset Done.  "
                lblMsg.Refresh()
                Call fnDebug(lblMsg.Text, 5, , True, True)
                Call Sleep(2000)

                retB = MsgBox(lblMsg.Text, MsgBoxStyle.OkCancel)
            End If


        End If

        ' Passes the call type PNew, the level PV, Pcnt and the BaseName values in sFlds.
        pVal = DoAntiPiracy("IIFI02", PNew, PV, Pcnt, False, True, "", "", 15, sFlds, Nothing, DoingQBOE, False, False, False, "")
        ' a negative return holds the trial days left and the pv
        If pVal < 0 Then
            ' Same packing as in cmdOK_Click: for example, -10142 gives 142, so 14 trial days
            ' remain and thisPV is 2.
            pVal = System.Math.Abs(pVal)
            pVal = pVal - 10000 '' Trial days remaining
            iTrialDaysLeft = pVal \ 10
            thisPV = pVal - (iTrialDaysLeft * 10)
            RetStat = " Trial Ends in " & iTrialDaysLeft & " days"
        Else
            PNew = UCase(QBCompanyName)
            PNew = Replace(PNew, "'", "")
            ' UBound raises an error when AntiPCustAR has no bounds. Resume Next captures that
            ' error so it can be reported here instead of jumping to err_gem3.
            On Error Resume Next
            pVal = UBound(AntiPCustAR)
            Ern = Err.Number
            Erd = Err.Description
            On Error GoTo err_gem3
            If Ern Then
                lblMsg.Text = "DO registration no Array " & Ern & " " & Erd
                Call fnDebug(lblMsg.Text, 5, , True, True)
                pOutReason = lblMsg.Text
                GoTo err_DoRegistration
            End If
            ' Each non-empty entry is upper-cased, stripped of quotes and #, mapped from the trial
            ' alias, and tested as a substring of the company name. On a match, thisPV becomes the
            ' array's upper bound minus 100 and both trial flags are cleared.
            For ii = 0 To UBound(AntiPCustAR)
                If AntiPCustAR(ii) <> "" Then
                    JZ = UCase(Replace(Replace(UCase(AntiPCustAR(ii)), "'", ""), "#", ""))
                    If JZ = "AAATEXTRIAL" Then
                        JZ = "LORVETOR TRIAL"
                    End If
                    If InStr(PNew, JZ) > 0 Then
                        thisPV = pVal - 100
                        pvTrial = False
                        bPVItFree = False
                    End If
                End If
            Next
            ' The result of saving the entered name, phone and postcode is ignored, and activation
            ' is still reported.
            If Not DoSaveRegistrationInfo(txtCompanyName.Text, txtCompanyPhone.Text, txtCompanyPostalCode.Text, pOutReason) Then
            End If

            ' pvLevelsAR(thisPV) supplies the level name; any earlier label text, such as a
            ' product mismatch, is appended.
            lblMsg.Text = "IIFImporter2 is activated/registered as " & pvLevelsAR(thisPV) & ", restart of this program required to take effect " & lblMsg.Text

            retB = MsgBox(lblMsg.Text)
            pvTrial = False
            DoRegistration = True
        End If
        Exit Function   '' done after successful activation

err_DoRegistration:
        Call fnDebug("DR, exit " & DoRegistration & " " & pOutReason)
        Exit Function

' Builds a support message from the error number and description, then resumes at the common exit.
err_gem3:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Registration Err=" & Ern & " " & Erd

        If CommonM.MyTesting Then
            System.Diagnostics.Debugger.Break()
        End If

        Msg = "Activation Failure due to error. Notify LorveTor Support" & vbNewLine & Msg
        ' Error 5 with an access-path description adds guidance about folder permissions.
        If Ern = 5 AndAlso Erd.Contains("Access to the path") Then
            Msg = Msg & vbNewLine & vbNewLine & "The program cannot access the path c:\ProgramData please grant full access to it "
        End If
        lblMsg.Text = Replace(Msg, vbCrLf, " ")
        ' The second assignment replaces the first, so the main form's label shows the single-line
        ' version.
        FormMain.lblMsg.Text = Msg
        FormMain.lblMsg.Text = lblMsg.Text
        pOutReason = Msg
        Call fnDebug(Msg)
        Resume err_DoRegistration

    End Function

End Class
