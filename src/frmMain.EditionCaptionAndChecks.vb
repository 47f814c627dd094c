Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Parses an edition name out of the control's tooltip and returns its index in pvLevelsAR,
        ''' with the matching entry in pOutLevelString. It returns -1 with "None" when nothing
        ''' matches and -33 after a reported error. Example: the tooltip "Tool (Pro Edition) (For
        ''' Testing Only)" loses the pFor text, leaving "Pro Edition" between the brackets, which
        ''' reduces to "PRO" and then matches a pvLevelsAR entry regardless of case.
        ''' </summary>
        Function GetPVLevel(ByRef pCtl As Object, ByRef pOutLevelString As Object, Optional ByRef pFor As Object = "(For Testing Only)") As Short
            On Error GoTo ErrHandler
            Dim sTT As Object
            Dim GotDDD As Boolean
            Dim Ndx1 As Short
            Dim Ndx2 As Short

            GetPVLevel = -1
            pOutLevelString = "None"

            sTT = pCtl.ToolTipText
            GotDDD = False
            ' The pFor marker is found case-insensitively and cut out first, so its own brackets
            ' cannot be taken as the edition bracket below.
            Ndx1 = InStr(UCase(sTT), UCase(pFor))
            If Ndx1 > 0 Then
                GotDDD = True
                sTT = Strings.Left(sTT, Ndx1 - 1) & Mid(sTT, Ndx1 + Len(pFor))
            End If
            Ndx1 = InStr(UCase(sTT), "(")
            If Ndx1 = 0 Then
                Exit Function
            End If
            ' The closing bracket is searched from the opening one, so only the first bracketed
            ' group is examined.
            Ndx2 = InStr(Ndx1, sTT, ")")
            Dim sS As Object
            sS = Trim(Mid(sTT, Ndx1 + 1, Ndx2 - Ndx1 - 1))
            Ndx1 = InStr(UCase(sS), "EDITION")
            If Ndx1 = 0 Then
                Ndx1 = InStr(UCase(sS), "VERSION")
            End If
            If Ndx1 = 0 Then
                Exit Function
            End If

            ' Cuts the keyword plus the following character, using the length of "VERSION"; that
            ' also fits "EDITION", which has the same length. For "Pro Edition" this keeps "Pro "
            ' and drops the rest.
            sS = Strings.Left(sS, Ndx1 - 1) & Mid(sS, Ndx1 + Len("VERSION") + 1)
            ' The edition word is whatever precedes the first remaining space, so a keyword
            ' preceded by no word leaves nothing to match.
            Ndx1 = InStr(sS, " ")
            If Ndx1 = 0 Then
                Exit Function
            End If
            sS = UCase(Trim(Strings.Left(sS, Ndx1 - 1)))

            Dim I As Short
            ' Linear, case-insensitive scan; the first equal entry wins and its index becomes the
            ' result.
            For I = 0 To UBound(pvLevelsAR)
                If UCase(pvLevelsAR(I)) = sS Then
                    GetPVLevel = I
                    pOutLevelString = pvLevelsAR(I)
                    Exit For
                End If
            Next I
            Exit Function
' In testing the code stops and retries the failing line; otherwise the error is reported and -33
' is returned.
ErrHandler:
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Get Pv Level err=" & Ern & " " & Erd
            If MyTesting Then
                Stop
                Resume
            End If
            DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            GetPVLevel = -33
        End Function
	'*****************************************************
    Private Sub cmds_Click(ByRef index As Short)

    End Sub


    Private Sub chkOnlineEdition_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkOnlineEdition.CheckStateChanged

    End Sub
    Private Function LoadOtherForms() As Boolean
        Dim retB As Integer = 0
        Dim ProdVer As String = ""
        Dim buf As String = ""
        Dim NewVerNum As String
        Dim NewVerBLD As String
        Dim DLLDLL As String
        Dim DLLVer As String
        Dim DLLBLD As String
        DLLDLL = ""
        DLLVer = ""
        DLLBLD = ""
        NewVerNum = ""
        NewVerBLD = ""

        ' Loads the helper forms in a fixed order, gated by the edition level in thisPV. It
        ' returns True only on reaching the end; an error jumps to ERH and leaves the result
        ' False.
        On Error GoTo ERH
        Call fnDebug("Load Other forms Entered ", 5, False, True, True)
        If Not frmInternal.Logical_Form_Load() Then
            retB = retB
        End If
        ' 5/14/2015
        If FormSettings.Logical_Form_Load Then

            If Not FormSettings.chkDontCheckUpdates.Checked Then

                ' A failure while requesting the version from the update service is ignored, so an
                ' unreachable service does not stop the form loading; normal error trapping is
                ' restored right after.
                On Error Resume Next
                If FormProductUpdate.ProductUpdateRequestVer("", "") = True Then
                    On Error GoTo ERH
                    If FormProductUpdate.ProductUpdateCheckIfThereIsUpdate(NewVerNum) = True Then
                        ProdVer = FormProductUpdate.ProductUpdateGetVer("", buf, NewVerBLD, False)
                        lblCopyRight.Text = lblCopyRight.Text & " There is an update available - Bld " & NewVerBLD & " Double click here to download update "
                        lblCopyRight.ForeColor = System.Drawing.Color.Red
                    End If
                End If
            End If
            ' 5/14/2015
            On Error GoTo ERH
        End If
        ' Edition levels unlock features cumulatively: level 9 and above loads the company-files
        ' form, and level 8 and above loads the FTP and HTTP settings.
        If thisPV >= 9 Then
            FormQBFiles.Logical_load()
        End If
        If thisPV >= 5 Then
        End If
       
        frmListMappings.Logical_Form_Load()
        ' Both transfer-settings forms are hidden whether or not the edition level lets them load
        ' below.
        frmFTPSettings.Visible = False
        frmHTTPSettings.Visible = False

        If thisPV >= 8 Then
            If frmFTPSettings.Logical_Form_Load() = True Then
                L = L
            End If
            If frmHTTPSettings.Logical_Form_Load(0, "") = True Then
                L = L
            End If
        End If
        If FormImportResults.Logical_Form_Load("") Then
            retB = retB
        End If
        Call fnDebug("Load Other forms Exit ", 5, False, True, True)
        Return True
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Load Other Forms Err=" & Ern & " " & Erd & ""
        If MyTesting Then Stop : Resume
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Exit Function
    End Function

    ''' <summary>
    ''' Builds the window title from the edition, the trial state and the open company.
    ''' </summary>
    Public Sub SetUpCaption()
        If thisPV > -1 Then
            ' A valid level rebuilds the title from the stored original caption, so repeated calls
            ' do not stack edition text.
            Me.Text = aIIFImporterM.OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "
        Else
            If pvTrial Then
                If thisPV < 0 Then
                    ' A trial with no detected level is shown as level 3.
                    thisPV = 3
                End If
                Me.Text = Me.Text & " " & pvLevelsAR(thisPV)
            Else
                Me.Text = Me.Text & " *** INVALID ****"
            End If

        End If

        If pvTrial Then
            Me.Text = Me.Text & " TRIAL VERSION good for " & iTrialDaysLeft & " days"
        End If

        ' The title before the company name is captured only on the first call and kept
        ' afterwards.
        If MainCaptionB4Company$ = "" Then
            MainCaptionB4Company$ = Me.Text
        End If
        If QBCompanyName <> "" Then
            Me.Text = Me.Text & " for company=" & QBCompanyName
        End If
    End Sub

    ''' <summary>
    ''' True restores the default cursor and enables the import controls; False shows the wait
    ''' cursor and disables them during work.
    ''' </summary>
    Public Function SetCtls(ByRef pTF As Boolean)
        If pTF Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
        Else
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        End If

        cmdGO.Enabled = pTF
        filIIF.Enabled = pTF

        cmdCMScanInvoices.Enabled = pTF
    End Function

    ''' <summary>
    ''' Refills every ignore-column combo: column lists get the IIF field names and type lists get
    ''' the record-type keywords. Each list starts with a blank entry meaning no choice. It returns
    ''' True on success and False after a reported error.
    ''' </summary>
    Private Function LoadIgnoreCols() As Boolean
        Dim I As Short
        Dim sAR() As String
        On Error GoTo ERH
        If cboIgnoreColumn Is Nothing Then
            Call fnDebug("Load Ignore Cols is nothing", 5, False, True, True)
        Else
            ' WhereAT records progress so that the error message shows how far the fill got.
            WhereAT = "IGC, Entry " & cboIgnoreColumn.Count & "/" & UBound(IIFNamesAR)
            sAR = Split("ACCNT,CUST,VEND,INVITEM,TRNS,SPL", ",")
            For Each CBO In cboIgnoreColumn
                CBO.Items.Clear()
                CBO.Items.Add("") ' Blank First
                For I = 0 To UBound(IIFNamesAR)
                    If IIFNamesAR(I) <> "" Then
                        ' TRNSTYPE is never offered as a column to ignore; empty names are skipped
                        ' too.
                        If IIFNamesAR(I) <> "TRNSTYPE" Then
                            CBO.Items.Add(IIFNamesAR(I))
                        End If
                    End If
                Next I
            Next
        End If
        WhereAT = "IGC, 2222 " & cboIgnoreColumnType.Count & "/" & UBound(IIFNamesAR)
        If cboIgnoreColumnType Is Nothing Then
            Call fnDebug("Load Ignore Column types is nothing", 5, False, True, True)
        Else
            For Each CBO In cboIgnoreColumnType
                CBO.Items.Clear()
                CBO.Items.Add("") ' Blank First
                For I = 0 To UBound(sAR)
                    If sAR(I) <> "" Then
                        CBO.Items.Add(sAR(I))
                    End If
                Next I
            Next
        End If
        WhereAT = "IGC, Complete " & I
        LoadIgnoreCols = True
        Exit Function

ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Load Ignore Cols Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Stop : Resume
        End If
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function


    ''' <summary>
    ''' Validates a numeric text field and returns True only when it is present, numeric and in
    ''' range; otherwise pOutReason states why. Example with the defaults: "$1,250" becomes "1250"
    ''' in the caller's variable and passes the 0 to 99999 check.
    ''' </summary>
    Function CheckNumerics(ByRef pS As String, Optional ByRef pLow As Integer = 0, Optional ByRef pHi As Integer = 99999, Optional ByRef pBlankOK As Boolean = False, Optional ByRef pDecimalOk As Boolean = False, Optional ByRef pFixVal As Boolean = True, Optional ByRef pOutReason As String = Nothing) As Boolean
        pOutReason = ""
        '11/14/2006 strip commas
        Dim N As Double
        Dim intn As Integer

        On Error GoTo ERH
        ' A blank value returns pBlankOK directly and skips every other check.
        If pS = "" Then
            CheckNumerics = pBlankOK
            If Not pBlankOK Then
                pOutReason = "Is Blank"
            End If
            GoTo ll
        End If
        If pFixVal Then
            ' Because pS is ByRef, the cleaned text replaces the caller's value.
            pS = Trim(Replace(Replace(pS, ",", ""), "$", "")) '02/08/2011 remove $ sign
        End If
        If Not IsNumeric(pS) Then
            pOutReason = "Not numeric"
            GoTo ll
        End If
        If pDecimalOk Then
            N = Val(pS)
        Else
            ' Without pDecimalOk the value is rounded to an integer before the range test, so
            ' "2.6" is tested as 3.
            intn = CInt(Val(pS))
            N = intn
        End If
        ' A pHi of 0 turns off the upper bound; the lower bound always applies.
        If N < pLow Or (N > pHi And pHi <> 0) Then
            pOutReason = "Out of valid Range"
            GoTo ll
        End If

        CheckNumerics = True
ll:
        Exit Function

ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Numerics Err=" & Ern & " " & Erd & ""
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        ' After an error the result stays False and pOutReason holds the error text.
        Resume ll
    End Function
	'*****************************************************

    Function IsTermsDiscount(ByRef pOutNdx As Integer, ByRef pTermsDiscountAmtDbl As Double) As Boolean
        ' Scans the records of the current transaction, starting one before InCntWorkingOn, for a
        ' split line whose account is the terms-discount account.
        On Error GoTo ERH

        pTermsDiscountAmtDbl = 0 
        Dim I As Integer
        For I = InCntWorkingOn - 1 To AllRecsNdx

            sAR = Split(AllRecsAR(I), vbTab)
            sarCnt = UBound(sAR)
            ' A record too short to hold the account column ends the search with False.
            If sNdxAR(pgmFAccnt) > sarCnt Then Return False
            If sarCnt > 0 Then
                If sAR(sNdxAR(pgmFAccnt)) = TermsDiscount AndAlso TermsDiscount <> "" Then
                    ' On a match the line's amount is parsed into pTermsDiscountAmtDbl and True is
                    ' returned.
                    pTermsDiscountAmtDbl = FixVal(sAR(sNdxAR(pgmfAMOUNT)), False, True)
                    Return True
                End If
                ' The scan stops at the ENDTRNS line, so lines of the next transaction are never
                ' examined.
                If UCase(sAR(sNdxAR(0))) = "ENDTRNS" Then
                    Exit For
                End If
            End If
        Next I
        Return False
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Is Terms Discount Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Return False
    End Function
	Public Sub PopulateCBOCurrency()
        ' Leaves the currency list with only a single blank entry.
        frmSettings.cboCurrency.Items.Clear()
        frmSettings.cboCurrency.Items.Add("") ' 08/30/2011
	End Sub
	'*****************************************************

    Public Function DoMultiCompanySetup(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ERH
        retB = 0
        ' The setup work is delegated, and its result and reason are logged before returning.
        DoMultiCompanySetup = MultipleQBCompanies.DoQBDMultiCompanySetup(pOutReason)
        Call fnDebug("Do Multi Company Setup Exit " & DoMultiCompanySetup & " " & pOutReason, 5, False, True, True)
        Exit Function
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Multi Company Setup Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        DoMultiCompanySetup = False
    End Function


    ''' <summary>
    ''' Returns the row index in QBOECompRegistryAR whose first or second column equals the company
    ''' name, compared without regard to case. It returns -333 when no name or connection is given
    ''' and -222 when no row matches.
    ''' </summary>
    Public Function GetCurrentQBOECompNdx(Optional ByRef pCompanyName As Object = "", Optional ByRef pConn As Object = "") As Short
        Dim sN As String
        Dim I As Short
        Dim sQBOEE As String
        Dim sQBOED As String

        GetCurrentQBOECompNdx = -222
        sN = UCase(pCompanyName)
        ' The connection value is used only when the company name is empty.
        If sN = "" Then
            sN = UCase(pConn)
        End If
        If sN = "" Then
            GetCurrentQBOECompNdx = -333
            Exit Function
        End If

        For I = 0 To UBound(QBOECompRegistryAR)
            sQBOEE = UCase(QBOECompRegistryAR(I, 0))
            sQBOED = UCase(QBOECompRegistryAR(I, 1))
            ' Empty registry cells are skipped, and the first row that matches in either column
            ' wins.
            If sQBOEE <> "" Then
                If sN = sQBOEE Then
                    GetCurrentQBOECompNdx = I
                    Exit For
                End If
            End If
            If sQBOED <> "" Then
                If sN = sQBOED Then
                    GetCurrentQBOECompNdx = I
                    Exit For
                End If
            End If
        Next I

    End Function

End Class
