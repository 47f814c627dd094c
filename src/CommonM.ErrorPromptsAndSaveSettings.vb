Option Explicit On


Imports System.DirectoryServices
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Partial Module CommonM
    ''' <summary>
    ''' Error helpers tag a message with the current record and pass it to DoErrorsNoReturn, which
    ''' shows it through DoErrors and repeats the prompt while the shared retB equals the
    ''' termination code, asking for confirmation before CloseEnd. InCntWorkingOn, TheName and
    ''' TheRefNo identify the record in both the prompt and the debug line. SaveSettings writes each
    ''' settings form in a fixed order through SaveSettingsDoIt, closes file 9, may rewrite the
    ''' cache, and always ends by writing the control file.
    ''' </summary>
    Private r As Boolean

  
    Function DoErrorsNoReturnStdCancel(ByRef pMsg As String, ByRef pErrCode As String,
     Optional ByRef pMsgYesNo As String = "YES to continue, NO to terminate, Cancel to cancel operation", Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNoCancel,
     Optional ByRef pTermOn As Short = MsgBoxResult.No, Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True,
     Optional ByRef pRetBDefault As Short = 1,
     Optional ByRef pSetSkip As Boolean = True) As Boolean
        ' Appends record number and name to the shared Msg buffer; the prompt itself is built from
        ' pMsg, not from Msg.
        Msg &= NL & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "
        ' Tab-separated debug line of code, record number, name, reference number and message,
        ' e.g. code E1 on record 42 starts "E1", tab, "42".
        Dim ErrMsg As String = pErrCode & t & InCntWorkingOn & t & TheName & t & TheRefNo & t & pMsg
        ' Always passes True for pDoDontAsk, whatever the caller gave; the style defaults to
        ' YesNoCancel here.
        Return DoErrorsNoReturn(pMsg, ErrMsg, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, True, pSetSkip)
    End Function
    Function DoErrorsNoReturnCancel(ByRef pMsg1 As String,
                                    ByRef pMsg2 As String, Optional ByRef pMsgYesNo As String = "YES to continue, NO to terminate, Cancel to cancel operation",
                                    Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = MsgBoxResult.No,
                                    Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False,
                                    Optional ByRef pDoDontAsk As Boolean = True,
                                    Optional ByRef pSetSkip As Boolean = True) As Boolean
        ' Forces YesNoCancel and a False pUseMyBox, so the caller's pVbYesNo and pUseMyBox have no
        ' effect.
        Return DoErrorsNoReturn(pMsg1, pMsg2, pMsgYesNo, MsgBoxStyle.YesNoCancel, pTermOn, pForce, False, True, pSetSkip)
    End Function
    Function DoErrorsNoReturnCancelStop(ByRef pMsg1 As String,
                                        ByRef pMsg2 As String, Optional ByRef pMsgYesNo As String = "YES to continue, NO to terminate, Cancel to cancel operation",
                                        Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = MsgBoxResult.No,
                                        Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False,
                                        Optional ByRef pDoDontAsk As Boolean = True,
                                        Optional ByRef pSetSkip As Boolean = True) As Boolean
        ' Same arguments as DoErrorsNoReturnCancel, so both behave identically.
        Return DoErrorsNoReturn(pMsg1, pMsg2, pMsgYesNo, MsgBoxStyle.YesNoCancel, pTermOn, pForce, False, True, pSetSkip)
    End Function
    Function DoErrorsNoReturn(ByRef pMsg1 As String, ByRef pMsg2 As String, Optional ByRef pMsgYesNo As String = "YES to continue, NO to terminate",
                              Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = MsgBoxResult.No,
                              Optional ByRef pForce As Boolean = False, Optional ByRef pUseMyBox As Boolean = False,
                              Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pSetSkip As Boolean = True) As Boolean
        fnDebug("Do Errors No Return Entered " & pMsg2, 5, False, True, True)
        Do While True
            ' The status label shows the message on one line, with line breaks turned into spaces.
            frmMain.lblMsg.Text = Replace(pMsg1, NL, " ")
            ' The debug text gets tabs in place of line breaks; the function returns the result of
            ' the last DoErrors pass.
            DoErrorsNoReturn = DoErrors(pMsg1 & NL & pMsgYesNo, pVbYesNo, Replace(pMsg2, NL, vbTab), pForce, pUseMyBox, pDoDontAsk, True, pSetSkip) 'Second Arg is the Secondary Debug
            ' With the default pTermOn, MsgBoxResult.No, a Yes or Cancel answer leaves the
            ' loop.
            If retB <> pTermOn Then Exit Do
            retB = MsgBox("Are you sure you want to terminate?", MsgBoxStyle.YesNo)
            ' Answering No to the confirmation loops back and shows the original prompt again.
            If retB = MsgBoxResult.Yes Then CloseEnd()
        Loop

    End Function

    Public Sub SaveSettings(Optional ByRef pForm As Form = Nothing, Optional ByRef pJustDump As Boolean = False, Optional ByRef pFFn As String = "", Optional ByVal pOpenHow As String = "", Optional ByVal pDOFndebug As Boolean = True, Optional ByVal pDoNormal As Boolean = True, Optional ByRef pOutReason As String = "") 'Auto Only Manually if iniChanged
        iniChanged = True
        ' Only frmMain gets True in the first flag and only frmSettings, written last, gets True
        ' in the second, so these forms keep their places in the order.
        SaveSettingsDoIt(frmMain, True, False, pJustDump, pFFn)
        SaveSettingsDoIt(frmInternal, False, False, pJustDump, pFFn)
        ' FTP and HTTP settings forms are written only when thisPV is 8 or more.
        If thisPV >= 8 Then
            SaveSettingsDoIt(frmFTPSettings, False, False, pJustDump, pFFn)
            SaveSettingsDoIt(frmHTTPSettings, False, False, pJustDump, pFFn)
        End If
        SaveSettingsDoIt(frmSettingsBase, False, False, pJustDump, pFFn)
        If thisPV >= 9 Then SaveSettingsDoIt(frmQBFiles, False, False, pJustDump, pFFn)
        SaveSettingsDoIt(frmListMappings, False, False, pJustDump, pFFn)
        SaveSettingsDoIt(frmSettings, False, True, pJustDump, pFFn)
        FileClose(9)
        ' The cache rewrite is skipped on a dump, when caching is unchecked, or when thisPV is
        ' below 7.
        If pJustDump = False AndAlso frmSettingsBase.chkCacheEnabled.Checked AndAlso thisPV >= 7 Then
            QBCache.WriteQBCacheFromAR()
        End If
        ' The control file is written on every call, dumps included; pOutReason is passed by
        ' reference.
        frmMain.WriteCTLFile(pOutReason)
    End Sub

End Module
