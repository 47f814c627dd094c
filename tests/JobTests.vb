Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports System.Linq

''' <summary>Jobs 3, 4 and 16: drag and drop, folder monitoring and the command line.</summary>
Public Class JobTests

    Private Shared Function NewFile(ByVal pCustomer As String) As String
        Dim Dir As String = Path.Combine(ProgramStart.Root, "job-" & Now.Ticks)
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

    ''' <summary>Job 15: with no answer from the maker's server, activation refuses and the trial stays.</summary>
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
