Option Strict Off
Option Explicit On

''' <summary>
''' The settings forms: what is set on them survives a restart through the INI, and an
''' option of frmSettings changes what an import sends to QuickBooks.
''' </summary>
Public Class SettingsFormsTests

    ''' <summary>
    ''' A text box, a check box, an option of a control array and a checked list item, set on
    ''' frmSettings and frmSettingsBase, go to the INI through SaveSettings; at the next start the
    ''' forms' Logical_Form_Load reads them back into new forms. frmMain's scan date (a date at
    ''' midnight) and the controls saved after it come back through frmMain's own ReadIni.
    ''' </summary>
    <Fact>
    Public Sub SettingsSavedToTheIniAreReadBackAtTheNextStart()
        Dim FM As frmMain = ProgramStart.Started()
        Try
            SetForced("Forced Customer", True, 1, True)
            SetMain(New Date(2012, 3, 15), True, "300")
            CommonM.SaveSettings()
            Dim Ini As String = File.ReadAllText(CommonM.iniFFn)
            Assert.Contains("txtCustomerIfNeeded=Forced Customer", Ini)
            Assert.Contains("optOverrideHidden(1)=True", Ini)

            SetMain(New Date(2011, 1, 1), False, "600")
            NextStart()
            Assert.Equal(New Date(2012, 3, 15), FM.dtpScanCM.Value)
            Assert.True(FM.optDispDeleteFile.Checked)
            Assert.Equal("300", FM.txtFolderMonitoringSecs.Text)
            With aIIFImporterM.FormSettings
                Assert.Equal("Forced Customer", .txtCustomerIfNeeded.Text)
                Assert.True(.chkForceCustomer.Checked)
                Assert.True(.optOverrideHidden(1).Checked)
                Assert.False(.optOverrideHidden(0).Checked)
            End With
            Assert.True(aIIFImporterM.FormSettingsBase.lstOptMisc.GetItemChecked(1))
        Finally
            SetForced("", False, 0, False)
            SetMain(New Date(2011, 1, 1), False, "600")
            CommonM.SaveSettings()
        End Try
    End Sub

    ''' <summary>
    ''' The same customer record (HIDDEN N) imported with frmMain's Go button makes an active customer with
    ''' frmSettings' "as the HIDDEN field says" and an inactive one with "All inactive".
    ''' </summary>
    <Fact>
    Public Sub CustomerStatusOptionOfFrmSettingsDecidesWhatTheImportSends()
        Dim Stamp As String = Now.ToString("HHmmssfff")
        Try
            ImportCustomer("Status File " & Stamp, 0)
            ImportCustomer("Status Inactive " & Stamp, 1)
            Assert.True(IsActive("Status File " & Stamp))
            Assert.False(IsActive("Status Inactive " & Stamp))
        Finally
            aIIFImporterM.FormSettings.optOverrideHidden(0).Checked = True
        End Try
    End Sub

    Private Shared Sub SetForced(ByVal pCust As String, ByVal pForce As Boolean, ByVal pHidden As Integer, ByVal pMisc As Boolean)
        With aIIFImporterM.FormSettings
            .txtCustomerIfNeeded.Text = pCust
            .chkForceCustomer.Checked = pForce
            .optOverrideHidden(pHidden).Checked = True
        End With
        aIIFImporterM.FormSettingsBase.lstOptMisc.SetItemChecked(1, pMisc)
    End Sub

    Private Shared Sub SetMain(ByVal pScan As Date, ByVal pDelete As Boolean, ByVal pSecs As String)
        With aIIFImporterM.FormMain
            .dtpScanCM.Value = pScan
            .optDispDeleteFile.Checked = pDelete
            .optDispRenameFileDont.Checked = Not pDelete
            .txtFolderMonitoringSecs.Text = pSecs
        End With
    End Sub

    ''' <summary>
    ''' What a new run has: new settings forms, the INI not yet read, and the other forms registered
    ''' again as the start registers them.
    ''' </summary>
    Private Shared Sub NextStart()
        Dim Old() As System.Windows.Forms.Form = CommonM.FormsAR
        IIFImporter2.My.MyProject.Forms.frmSettingsBase = Nothing
        IIFImporter2.My.MyProject.Forms.frmInternal = Nothing
        IIFImporter2.My.MyProject.Forms.frmSettings = Nothing
        aIIFImporterM.FormSettingsBase = IIFImporter2.My.MyProject.Forms.frmSettingsBase
        aIIFImporterM.FormInternal = IIFImporter2.My.MyProject.Forms.frmInternal
        aIIFImporterM.FormSettings = IIFImporter2.My.MyProject.Forms.frmSettings
        ReDim CommonM.FormsAR(UBound(Old))
        ReDim CommonM.CtlCollectionAR(UBound(Old))
        CommonM.iniNdx = 0
        For Each F As System.Windows.Forms.Form In Old
            If F IsNot Nothing AndAlso Not F.IsDisposed Then CommonM.CreateCtlCollection(F, -3)
        Next
        Assert.True(aIIFImporterM.FormSettingsBase.Logical_Form_Load())
        Assert.True(aIIFImporterM.FormInternal.Logical_Form_Load())
        Assert.True(aIIFImporterM.FormSettings.Logical_Form_Load())
        ' frmMain's own section, read as its Load reads it.
        Assert.True(CommonM.ReadIni(aIIFImporterM.FormMain, False, True, Nothing, False, ""))
    End Sub

    Private Shared Sub ImportCustomer(ByVal pName As String, ByVal pHidden As Integer)
        aIIFImporterM.FormSettings.optOverrideHidden(pHidden).Checked = True
        ProgramStart.Import(pName.Replace(" ", "") & ".iif", "!CUST|NAME|HIDDEN" & vbCrLf & "CUST|" & pName & "|N" & vbCrLf)
    End Sub

    Private Shared Function IsActive(ByVal pName As String) As Boolean
        Dim Ret As Object = Nothing
        Assert.True(qbCommon.CustomerQuerySub(Ret, pName, "ALL"), pName & " not in QuickBooks: " & aIIFImporterM.FormMain.lblMsg.Text)
        Return Ret.IsActive.GetValue
    End Function
End Class
