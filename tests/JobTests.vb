Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports System.Linq

''' <summary>Drag and drop, a click in the list, folder monitoring and the command line.</summary>
Public Class JobTests

    Private Shared Function NewFile(ByVal pCustomer As String, Optional ByVal pDir As String = "") As String
        Dim Dir As String = If(pDir <> "", pDir, Path.Combine(ProgramStart.Root, "job-" & Now.Ticks))
        Directory.CreateDirectory(Dir)
        Dim Fn As String = Path.Combine(Dir, pCustomer.Replace(" ", "") & ".iif")
        File.WriteAllText(Fn, "!CUST" & vbTab & "NAME" & vbCrLf & "CUST" & vbTab & pCustomer & vbCrLf)
        Return Fn
    End Function

    Private Shared Function InCompany(ByVal pCustomer As String) As Boolean
        Return ProgramStart.Company().Elements("CustomerRet").Any(Function(c) c.Element("Name").Value = pCustomer)
    End Function

    <Fact>
    Public Sub FileDroppedOnTheFormIsImported()
        Dim FM As frmMain = ProgramStart.Started()
        Dim Fn As String = NewFile("Dropped Deli")
        ' A Linux file manager hands the form the file's path with "/".
        Dim Data As New DataObject(DataFormats.FileDrop, New String() {Fn})
        Dim e As New DragEventArgs(Data, 0, 10, 10, DragDropEffects.Copy, DragDropEffects.Copy)
        ' The form raises DragDrop as Windows does when a file is let go over it.
        GetType(Form).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(FM, {e})
        Assert.True(InCompany("Dropped Deli"))
    End Sub

    <Fact>
    Public Sub FileClickedInTheListIsImported()
        Dim FM As frmMain = ProgramStart.Started()
        Dim Fn As String = NewFile("Clicked Corner")
        FM.filIIF.Path = Path.GetDirectoryName(Fn)
        FM.filIIF.ClearSelected()
        FM.filIIF.SetSelected(FM.filIIF.Items.IndexOf(Path.GetFileName(Fn)), True)
        ' The list raises Click as Windows does when a name in it is clicked.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(FM.filIIF, {EventArgs.Empty})
        FM.cmdGO.PerformClick()
        Assert.True(InCompany("Clicked Corner"))
    End Sub

    <Fact>
    Public Sub MonitoredFolderIsImported()
        Dim FM As frmMain = ProgramStart.Started()
        Dim Fn As String = NewFile("Monitored Market")
        FM.filIIF.Path = Path.GetDirectoryName(Fn)
        Assert.True(FM.DoFolderMonitor())
        Assert.True(InCompany("Monitored Market"))
    End Sub

    <Fact>
    Public Sub CommandLineSwitchesAreTaken()
        ProgramStart.Started()
        Dim Was As String = CommonM.MyCommand
        Try
            CommonM.MyCommand = "/SILENT/IMPORT_ALL"
            CommonM.ArgAR = Split(CommonM.MyCommand, "/")
            CommonM.ArgCnt = UBound(CommonM.ArgAR)
            Assert.True(CommonM.DoCommandArgs())
            Assert.True(CommonM.RunSilent)
            Assert.True(aIIFImporterM.ImportAllBol)
            Assert.True(aIIFImporterM.FormMain.optStopOnNone.Checked)
        Finally
            CommonM.MyCommand = Was : CommonM.RunSilent = False : aIIFImporterM.ImportAllBol = False
            CommonM.ArgAR = Split("", "/") : CommonM.ArgCnt = 0
        End Try
    End Sub

    ''' <summary>
    ''' At the next start, switches written apart import the folder saved before, and
    ''' Import=folder\pattern imports the files of its folder that fit.
    ''' </summary>
    <Fact>
    Public Sub CommandLineAtTheNextStartImportsTheSavedFolderAndAnImportPattern()
        Dim FM As frmMain = ProgramStart.Started()
        Dim Saved As String = Path.GetDirectoryName(NewFile("Saved Folder Shop"))
        Dim Pattern As String = Path.GetDirectoryName(NewFile("Pattern Pub"))
        NewFile("Pattern Pantry", Pattern)
        Try
            ' Batch importing wants the files moved or renamed once done.
            FM.optDispRenameFileDone.Checked = True
            FM.filIIF.Path = Saved
            CommonM.SaveSettings()
            ' Until it reads the INI, a new start's list is elsewhere.
            FM.filIIF.Path = ProgramStart.Root
            StartWith("/IMPORT_ALL /SILENT")
            Assert.True(InCompany("Saved Folder Shop"))
            StartWith("Import=" & Pattern.Replace("/", "\") & "\*.iif")
            Assert.True(InCompany("Pattern Pub"))
            Assert.True(InCompany("Pattern Pantry"))
            Assert.DoesNotContain(ProgramStart.Asked, Function(q) q.Contains("line command") OrElse q.Contains("Not Found"))
        Finally
            FM.optDispRenameFileDont.Checked = True
            CommonM.RunSilent = False
            CommonM.SaveSettings()
        End Try
    End Sub

    ''' <summary>
    ''' The program's next start with pCommand on its command line: frmMain's Load runs again and,
    ''' the data folder not yet known, calls Main, which reads the command. CloseEnd would end the
    ''' test run (End), so it finds its own "closing already" flag set and returns.
    ''' </summary>
    Private Shared Sub StartWith(ByVal pCommand As String)
        Dim Closing = GetType(CommonM).GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).First(Function(f) f.Name.EndsWith("InCloseEnd"))
        Dim Was As String = CommonM.MyCommand
        CommonM.MyCommand = pCommand
        OSCommon.ProdPath = ""
        ' What a new process has: the INI not yet read, no trial end date, and nothing in the
        ' arrays that Main sizes.
        CommonM.iniNdx = 0 : CommonM.MyDate = ""
        aIIFImporterM.AccntOverridesTrnsTypeAR = Nothing : aIIFImporterM.AccntOverridesAccntIfItsAR = Nothing
        Closing.SetValue(Nothing, True)
        Try
            GetType(Form).GetMethod("OnLoad", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(aIIFImporterM.FormMain, {EventArgs.Empty})
        Finally
            Closing.SetValue(Nothing, False)
            CommonM.MyCommand = Was
        End Try
    End Sub

    ''' <summary>With no answer from the maker's server, activation refuses and the trial stays.</summary>
    <Fact>
    Public Sub ActivationWithNoServerReplyRefusesAndTheTrialStays()
        ProgramStart.Started()
        Dim Reason As String = ""
        Assert.False(IIFImporter2.My.MyProject.Forms.frmRegister.DoRegistration("", False, Reason))
        Assert.Contains("Activation Failure", Reason)
        Assert.True(CommonM.pvTrial)
        Assert.Contains("TRIAL", aIIFImporterM.FormMain.Text)
    End Sub
End Class
