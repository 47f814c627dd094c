Option Strict Off
Option Explicit On
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports IIFImporter2.My

''' <summary>
''' IXTALIA2Ascend's conversion of downloaded files and its Save Settings,
''' through frmIXTALIA2AscendMain's own routines. The map files and Companies.txt are test data.
''' </summary>
Public Class IxtaliaTests
    Private Const Co As String = "IxTestCo"
    Private Shared ReadOnly T As String = vbTab

    ''' <summary>
    ''' AP: rows sharing fields 0 and 1 become one voucher. The header file gets one row
    ''' per voucher (number, vendor, company ID from Companies.txt, group total), the line file one
    ''' row per input row, each under the map's headings. The same rows with blank and
    ''' all-delimiter rows before and between the vouchers give the same two files.
    ''' </summary>
    <Fact>
    Public Sub ConvertDownloadedAPFile_WritesAVoucherHeaderFileAndALineFile()
        ProgramStart.Started()
        Dim Dir As String = NewDir("ap")
        Dim V100 As String = "V100,INV1,6100,a,b,c,d,e,f,g,10.00" & vbCrLf & "V100,INV1,6200,a,b,c,d,e,f,g,5.25" & vbCrLf
        Dim V200 As String = "V200,INV9,6300,a,b,c,d,e,f,g,7" & vbCrLf
        File.WriteAllText(Dir & "IxCoAP1.csv", V100 & V200)
        File.WriteAllText(Dir & "IxCoAP2.csv", vbCrLf & V100 & vbCrLf & ",,,,,,,,,," & vbCrLf & V200)

        Assert.Equal("", Convert(Dir, "AP", "IxCoAP1.csv", "AP", "IxCoAP2.csv"))

        Dim Hdr() As String = File.ReadAllLines(Directory.GetFiles(Dir, "IxCoAP1HDR_*.txt").Single())
        Assert.Equal(3, Hdr.Length)
        Assert.Equal("Voucher" & T & "Vendor" & T & "Company" & T & "Total" & T, Hdr(0))
        Dim V1 As String = Hdr(1).Split(CChar(vbTab))(0)
        Assert.StartsWith(Today.ToString("yyMMdd"), V1)
        Assert.Equal(V1 & T & "V100" & T & "IX01" & T & "15.25", Hdr(1))
        Assert.Equal((CLng(V1) + 1).ToString() & T & "V200" & T & "IX01" & T & "7.00", Hdr(2))
        Assert.Equal({"Account" & T & "Amount" & T & T, "6100" & T & "10.00", "6200" & T & "5.25", "6300" & T & "7.00"},
                     File.ReadAllLines(Directory.GetFiles(Dir, "IxCoAP1Line_*.txt").Single()))
        Assert.Equal(Hdr, File.ReadAllLines(Directory.GetFiles(Dir, "IxCoAP2HDR_*.txt").Single()))
        Assert.Equal(File.ReadAllLines(Directory.GetFiles(Dir, "IxCoAP1Line_*.txt").Single()),
                     File.ReadAllLines(Directory.GetFiles(Dir, "IxCoAP2Line_*.txt").Single()))
    End Sub

    ''' <summary>
    ''' A Companies.txt line with key, ID and name but no fiscal month end is loaded with
    ''' the lines after it.
    ''' </summary>
    <Fact>
    Public Sub CompanyLoadFile_LoadsALineWithoutAMonthEnd()
        ProgramStart.Started()
        Dim Companies As String = (OSCommon.ProdPath & "Companies.txt").Replace("\", "/")
        Dim OldCompanies As String = If(File.Exists(Companies), File.ReadAllText(Companies), Nothing)
        File.WriteAllText(Companies, "IxCoA,IXA1,Ix Company A" & vbCrLf & Co & ",IX01,Ix Test Company,6" & vbCrLf)
        Try
            Dim Reason As String = ""
            Assert.True(aIXTALIA2Ascend.CompanyLoadFile(Reason), Reason)
            Assert.Equal(2, aIXTALIA2Ascend.CompanyNdx)
            Assert.Equal({"IxCoA", Co}, aIXTALIA2Ascend.CompanyFndAR.Take(2))
            Assert.Equal({"IXA1", "IX01"}, aIXTALIA2Ascend.CompanyIDAR.Take(2))
        Finally
            If OldCompanies Is Nothing Then File.Delete(Companies) Else File.WriteAllText(Companies, OldCompanies)
        End Try
    End Sub

    ''' <summary>
    ''' AP: a one-row file converted first after start-up, when no row has been split yet,
    ''' writes its voucher's header and line.
    ''' </summary>
    <Fact>
    Public Sub ConvertOneRowAPFileFirstAfterStart_WritesItsVoucher()
        ProgramStart.Started()
        Dim Dir As String = NewDir("ap1")
        File.WriteAllText(Dir & "IxCoAP1.csv", "V500,INV5,6600,a,b,c,d,e,f,g,4.50" & vbCrLf)
        CommonM.Flds = Nothing

        Assert.Equal("", Convert(Dir, "AP", "IxCoAP1.csv"))

        Dim Hdr() As String = File.ReadAllLines(Directory.GetFiles(Dir, "IxCoAP1HDR_*.txt").Single())
        Assert.Equal(Hdr(1).Split(CChar(vbTab))(0) & T & "V500" & T & "IX01" & T & "4.50", Hdr(1))
        Assert.Equal({"Account" & T & "Amount" & T & T, "6600" & T & "4.50"},
                     File.ReadAllLines(Directory.GetFiles(Dir, "IxCoAP1Line_*.txt").Single()))
    End Sub

    ''' <summary>
    ''' One run of an AP file whose last row has no line break and two GL files: the AP
    ''' file's last voucher is written too. Each GL file takes one voucher number from the month
    ''' counter in CTL\&lt;Co&gt;GLCtl.csv and writes the counter back, so the next one continues
    ''' it; the period columns use the company's fiscal month end from Companies.txt. The run
    ''' loads the GL map once, and the second GL file gets all its headings as the first.
    ''' </summary>
    <Fact>
    Public Sub ConvertARunOfAnAPFileAndTwoGLFiles_WritesEveryVoucherAndHeadingInPlace()
        ProgramStart.Started()
        Dim Dir As String = NewDir("gl")
        File.WriteAllText(Dir & "IxCoAP1.csv", "V300,INV3,6400,a,b,c,d,e,f,g,20.00" & vbCrLf & "V400,INV4,6500,a,b,c,d,e,f,g,30.5")
        Dim Rows As String = "Date,Account,Amount,Desc,Ref,Job" & vbCrLf & "2026-03-15,4000,12.5,Sales,R1,J1" & vbCrLf &
                             "2026-03-20,1200,-12.5,Sales,R1,J1" & vbCrLf
        File.WriteAllText(Dir & "IxCoGL1.csv", Rows)
        File.WriteAllText(Dir & "IxCoGL2.csv", Rows)
        Dim Ctl As String = (OSCommon.CTLPath & Co & "GLCtl.csv").Replace("\", "/")
        File.Delete(Ctl)
        Try
            Assert.Equal("", Convert(Dir, "AP", "IxCoAP1.csv", "GL", "IxCoGL1.csv", "GL", "IxCoGL2.csv"))
            Assert.Equal(",,2,,,,,,,,,,2026", File.ReadAllText(Ctl))
        Finally
            File.Delete(Ctl)
        End Try

        Dim Hdr() As String = File.ReadAllLines(Directory.GetFiles(Dir, "IxCoAP1HDR_*.txt").Single())
        Dim V1 As String = Hdr(1).Split(CChar(vbTab))(0)
        Assert.Equal({"Voucher" & T & "Vendor" & T & "Company" & T & "Total" & T, V1 & T & "V300" & T & "IX01" & T & "20.00",
                      (CLng(V1) + 1).ToString() & T & "V400" & T & "IX01" & T & "30.50"}, Hdr)
        Assert.Equal({"Account" & T & "Amount" & T & T, "6400" & T & "20.00", "6500" & T & "30.50"},
                     File.ReadAllLines(Directory.GetFiles(Dir, "IxCoAP1Line_*.txt").Single()))

        For Each Run As String In {"1", "2"}
            Dim Vchr As String = Today.ToString("yyMMdd-") & "00" & Run
            Assert.Equal({"Date" & T & "Account" & T & "Amount" & T & "Voucher" & T & "Period" & T & "Year" & T & T & T,
                          "20260315" & T & "4000" & T & "12.50" & T & Vchr & T & "9" & T & "2026",
                          "20260320" & T & "1200" & T & "-12.50" & T & Vchr & T & "9" & T & "2026"},
                         File.ReadAllLines(Directory.GetFiles(Dir, "IxCoGL" & Run & "_*.txt").Single()))
        Next
    End Sub

    ''' <summary>
    ''' Save Settings writes the form's tagged controls to its own section of the INI, and
    ''' the form's ReadIni (as its Load runs it) reads them back.
    ''' </summary>
    <Fact>
    Public Sub SaveSettings_WritesTheFormsControlsToTheIniAndLoadReadsThemBack()
        ProgramStart.Started()
        Dim F As frmIXTALIA2AscendMain = MyProject.Forms.frmIXTALIA2AscendMain
        Dim Ini As String = CommonM.iniFFn.Replace("\", "/")
        Dim GL As Integer = F.lstFolderToUse.Items.IndexOf("GL")
        Dim OldSuffix As String = F.txtOutFileSuffix.Text
        Dim OldHeaders As Boolean = F.chkHeaders.Checked
        Dim OldGL As Boolean = F.lstFolderToUse.GetItemChecked(GL)
        Dim OldIni As String = File.ReadAllText(Ini)
        Dim OldBak As String = If(File.Exists(Ini & ".bak"), File.ReadAllText(Ini & ".bak"), Nothing)
        Dim OldForms() As Form = CType(CommonM.FormsAR.Clone(), Form())
        Dim OldColls() As Collection = CType(CommonM.CtlCollectionAR.Clone(), Collection())
        Dim OldNdx() As Short = CType(CommonM.FormsNdxAR.Clone(), Short())
        Dim OldIniAR() As String = CType(CommonM.IniAR.Clone(), String())
        Dim OldIniNdx As Short = CommonM.iniNdx
        Try
            ' The form's Load registers its controls, as every settings form does.
            CommonM.CreateCtlCollection(F, -3)
            F.txtOutFileSuffix.Text = "tdx"
            F.chkHeaders.Checked = True
            F.lstFolderToUse.SetItemChecked(GL, False)
            CallFormRoutine(F, "cmdSaveSettings_Click", {F.cmdSaveSettings, EventArgs.Empty})

            Dim Saved As String = File.ReadAllText(Ini)
            Assert.Contains("[frmIXTALIA2AscendMain]", Saved)
            Assert.Contains("txtOutFileSuffix=tdx", Saved)
            Assert.Contains("chkHeaders=True", Saved)
            Assert.Contains("lstFolderToUse[GL]=False", Saved)

            F.txtOutFileSuffix.Text = "txt"
            F.chkHeaders.Checked = False
            F.lstFolderToUse.SetItemChecked(GL, True)
            ' The next start reads the file anew (pNew) into the form, as its Load does.
            Assert.True(CommonM.ReadIni(F, True, True, Nothing, True, ""))
            Assert.Equal("tdx", F.txtOutFileSuffix.Text)
            Assert.True(F.chkHeaders.Checked)
            Assert.False(F.lstFolderToUse.GetItemChecked(GL))
        Finally
            F.txtOutFileSuffix.Text = OldSuffix
            F.chkHeaders.Checked = OldHeaders
            F.lstFolderToUse.SetItemChecked(GL, OldGL)
            CommonM.FormsAR = OldForms
            CommonM.CtlCollectionAR = OldColls
            CommonM.FormsNdxAR = OldNdx
            CommonM.IniAR = OldIniAR
            CommonM.iniNdx = OldIniNdx
            File.WriteAllText(Ini, OldIni)
            If OldBak IsNot Nothing Then File.WriteAllText(Ini & ".bak", OldBak)
        End Try
    End Sub

    ''' <summary>The form's Load removes every testing tab, however they follow each other.</summary>
    <Fact>
    Public Sub Load_RemovesEveryTestingTab()
        ProgramStart.Started()
        Using F As New frmIXTALIA2AscendMain
            F.Show()
            ' Its Load registered it in FormsAR; the slot is freed for the form the other tests use.
            CommonM.FormsAR(Array.IndexOf(CommonM.FormsAR, F)) = Nothing
            Assert.Equal({"General", "Settings", "FTP Credentials"}, F.SSTab1.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
        End Using
    End Sub

    ''' <summary>
    ''' Converts the files in pDir as one run of the user's "Convert downloaded files" does for
    ''' the listed files of company Co, given as type and name pairs, with the maps and
    ''' Companies.txt the job needs, and returns the reason (empty when the routine succeeded).
    ''' Everything shared is put back afterwards.
    ''' </summary>
    Private Shared Function Convert(ByVal pDir As String, ByVal ParamArray pTypeFns() As String) As String
        Dim F As frmIXTALIA2AscendMain = MyProject.Forms.frmIXTALIA2AscendMain
        Dim MapDir As String = NewDir("maps")
        Dim Companies As String = (OSCommon.ProdPath & "Companies.txt").Replace("\", "/")
        Dim OldCompanies As String = If(File.Exists(Companies), File.ReadAllText(Companies), Nothing)
        Dim OldMapPath As String = OSCommon.MapPath
        Dim OldType As String = aIXTALIA2Ascend.TheType
        Dim OldCompany As String = aIXTALIA2Ascend.TheCompany
        Dim OldOutPath As String = F.txtOutPath.Text
        Dim OldHeaders As Boolean = F.chkHeaders.Checked
        ' The AP map has no title line; the GL map has one, a comment line.
        File.WriteAllText(MapDir & "IIFImporter2AP.map", Join({"HEADER=AP", "Voucher" & T & "*v", "Vendor" & T & "1",
            "Company" & T & "*L,0,company", "Total" & T & "*S", "LINE=AP", "Account" & T & "3", "Amount" & T & "*f,11,0.00"}, vbCrLf) & vbCrLf)
        File.WriteAllText(MapDir & "IIFImporter2GL.map", Join({";GL map", "Date" & T & "*f,1,yyyyMMdd", "Account" & T & "2",
            "Amount" & T & "*f,3,0.00", "Voucher" & T & "*v", "Period" & T & "*P,1", "Year" & T & "*P,1,Y"}, vbCrLf) & vbCrLf)
        File.WriteAllText(Companies, "; key, ID, name, fiscal month end" & vbCrLf & Co & ",IX01,Ix Test Company,6" & vbCrLf)
        Try
            OSCommon.MapPath = MapDir
            Dim Reason As String = ""
            Assert.True(aIXTALIA2Ascend.CompanyLoadFile(Reason), Reason)
            aIXTALIA2Ascend.TheCompany = Co
            F.txtOutPath.Text = pDir
            F.chkHeaders.Checked = True
            F.lstFTPFileIn.Items.Clear()
            For i As Integer = 0 To UBound(pTypeFns) Step 2
                F.lstFTPFileIn.Items.Add(pTypeFns(i + 1) & aIXTALIA2Ascend.sepCommon & pTypeFns(i) & ")", True)
            Next
            Dim Args() As Object = {""}
            Dim Ok As Boolean = CallFormRoutine(F, "DocmdConvertDownloadedFiles", Args)
            Return If(Ok, "", "failed: " & CStr(Args(0)))
        Finally
            OSCommon.MapPath = OldMapPath
            aIXTALIA2Ascend.TheType = OldType
            aIXTALIA2Ascend.TheCompany = OldCompany
            F.txtOutPath.Text = OldOutPath
            F.chkHeaders.Checked = OldHeaders
            F.lstFTPFileIn.Items.Clear()
            If OldCompanies Is Nothing Then File.Delete(Companies) Else File.WriteAllText(Companies, OldCompanies)
        End Try
    End Function

    ''' <summary>A fresh folder under ProgramStart.Root, ending with a separator.</summary>
    Private Shared Function NewDir(ByVal pName As String) As String
        NewDir = Path.Combine(ProgramStart.Root, "ixtalia_" & pName & "_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(NewDir)
    End Function

    ''' <summary>Runs one of the form's private routines with its ByRef arguments.</summary>
    Private Shared Function CallFormRoutine(ByVal pForm As Object, ByVal pName As String, ByVal pArgs() As Object) As Object
        Return pForm.GetType().GetMethod(pName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(pForm, pArgs)
    End Function

End Class
