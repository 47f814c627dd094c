Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Menu Events"

    ''' <summary>
    ''' Returns True after the matching company's settings are applied, or when no company matches;
    ''' most errors jump to DoError, which ends in CloseEnd instead of returning.
    ''' </summary>
    Public Function SetQBFiles() As Boolean
        'Set QuickBooks Files
        On Error GoTo DoError

        Dim Pth As String
        Dim iiffile, AllPattern As String
        Dim index As Short

        ' Companies are looked up only when thisPV is at least 9; otherwise only the data path
        ' below is normalised and copied.
        If thisPV >= 9 Then
            With frmQBFiles
                ' GetIndex gives the label's row, which indexes the parallel frmQBFiles control
                ' arrays (folder, file, active box, pattern, code).
                For Each lblCtl In .lblQBCompanyName
                    index = GetIndex(lblCtl)
                    ' The first row whose name equals the open company and whose active box is
                    ' checked is used; the Exit For below stops the search even when that row's
                    ' values are not applied.
                    If qbCommon.QBCompanyName = lblCtl.Text AndAlso .chkfilQBNameAct(index).Checked Then

                        Pth = .lblQBIIFDir(index).Text
                        iiffile = .lblQBFile(index).Text

                        ' CheckState 1 is Checked, so this repeats the active-box test as a
                        ' number.
                        retB = .chkfilQBNameAct(index).CheckState

                        .lblQBCompanyName(index).Text = qbCommon.QBCompanyName
                        If Pth <> "" AndAlso iiffile <> "" AndAlso .chkfilQBNameAct(index).Checked = True Then
                            ' A folder or file value beginning with "-" leaves every setting
                            ' unchanged.
                            If Microsoft.VisualBasic.Left(Pth, 1) <> "-" AndAlso retB = 1 AndAlso Microsoft.VisualBasic.Left(iiffile, 1) <> "-" Then
                                labIIFFolder.Text = Pth
                                ' The watcher is re-aimed only if it is already running; a stopped
                                ' watcher stays stopped while the file list still moves.
                                If FSW.EnableRaisingEvents Then
                                    FSW.EnableRaisingEvents = False
                                    FSW.Path = labIIFFolder.Text
                                    ' The filter here is the pattern from before the substitution
                                    ' below; the second block re-applies it afterwards.
                                    FSW.Filter = txtPattern.Text
                                    lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                                    fnDebug(lblMsg.Text, 5, False, True, True)
                                    FSW.NotifyFilter = (System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.DirectoryName) Or System.IO.NotifyFilters.LastAccess
                                    FSW.EnableRaisingEvents = True
                                End If

                                filIIF.Path = labIIFFolder.Text
                                txtQBPth.Text = .lblQBFile(index).Text

                                ' Example: row pattern "%ccode%*.iif" with code "AB" gives
                                ' "AB*.iif", which is used; an empty row pattern falls back to the
                                ' current pattern with the same substitution.
                                AllPattern = Replace(.txtQBPatternCode(index).Text, "%ccode%", .txtQBCode(index).Text)
                                Dim newPattern As String
                                newPattern = Replace(txtPattern.Text, "%ccode%", .txtQBCode(index).Text)
                                If AllPattern <> "" Then
                                    txtPattern.Text = AllPattern
                                Else
                                    txtPattern.Text = newPattern
                                End If
                                filIIF.Refresh()
                                ' A backslash is added once, so "C:\IIF" becomes "C:\IIF\".
                                Dim Rchar As String = Microsoft.VisualBasic.Right(Pth, 1)
                                If Rchar <> "\" Then
                                    Pth = Pth & "\"
                                End If
                                labIIFFolder.Text = Pth
                                ' Restarting here gives the watcher both the final pattern and the
                                ' slash-ended folder.
                                If FSW.EnableRaisingEvents Then
                                    FSW.EnableRaisingEvents = False
                                    FSW.Path = labIIFFolder.Text
                                    FSW.Filter = txtPattern.Text

                                    lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                                    FSW.NotifyFilter = (System.IO.NotifyFilters.FileName Or System.IO.NotifyFilters.DirectoryName) Or System.IO.NotifyFilters.LastAccess
                                    FSW.EnableRaisingEvents = True
                                    fnDebug(lblMsg.Text, 5, False, True, True)
                                End If
                                Exit For
                            End If
                        End If
                        Exit For
                    End If
                Next


            End With
        End If

        txtQBPth.Text = SlashAdd(txtQBPth.Text)

        ' qbPth keeps the data-file path for code outside this method.
        qbPth = txtQBPth.Text

        SetQBFiles = True
        Exit Function


DoError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Set QuickBooks Files Err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True)
        ' These two error numbers are logged and skipped; execution continues at the statement
        ' after the failing one.
        If Ern = -2147220725 Or Ern = 1030 Then
            Resume Next
        End If
        On Error GoTo 0
        MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter2")
        ' In testing mode the debugger breaks, then Resume retries the failing statement.
        If MyTesting Then Stop : Resume
        CloseEnd()

    End Function

#End Region

End Class
