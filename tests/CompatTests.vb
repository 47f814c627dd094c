' Tests frmAbout's file lists and button arrays, CommonM.DeleteOldFiles and
' OSCommon.OSServerChecks against files written to a fresh temporary folder. Tests that swap
' global paths or names save them first and restore them in a Finally block, so later tests see
' the old values.
Option Strict Off
Option Explicit On

''' <summary>
''' The VB6 file lists and control arrays, the Scripting runtime and the Windows API replacements,
''' as the program's own routines use them.
''' </summary>
Public Class CompatTests

    Private Shared Function NewFolder() As String
        ' A GUID in the name gives each test its own empty folder.
        Dim sFld As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "CompatTests_" & Guid.NewGuid().ToString("N"))
        System.IO.Directory.CreateDirectory(sFld)
        Return sFld
    End Function

    Private Shared Function ItemsOf(ByVal pList As System.Windows.Forms.ListBox) As String
        ' An empty list gives a zero-length array, so the result is "".
        Dim sAR(pList.Items.Count - 1) As String
        pList.Items.CopyTo(sAR, 0)
        Return String.Join(",", sAR)
    End Function

    <Fact>
    Public Sub AboutListsTheLogsOfTheWorkingFolderAndSelectAllPicksThem()
        ProgramStart.Started()
        Dim sFld As String = NewFolder()
        For Each sFn As String In {"Trans_2.log", "Err_1.log", "Debug_3.log", "notes.txt", "a.iif"}
            System.IO.File.WriteAllText(System.IO.Path.Combine(sFld, sFn), "x")
        Next
        Dim sOldProd As String = OSCommon.ProdPath
        ' The trailing "\" is there because ProdPath is used as a folder prefix.
        OSCommon.ProdPath = sFld & "\"
        Try
            Using f As New frmAbout
                ' The last tab can be asked for. Tab 1 holds the support file lists; Load points
                ' them at ProdPath.
                Assert.True(f.Logical_Form_Load(f.SSTab1.TabCount - 1))
                Assert.True(f.Logical_Form_Load(1))
                f.Show()
                System.Windows.Forms.Application.DoEvents()
                ' Traced: list 0 gets only the Debug log, list 1 the Err and Trans logs in name
                ' order, and list 6 the .iif file; notes.txt appears in none of these.
                Assert.Equal("Debug_3.log", ItemsOf(f.filErrDebug(0)))
                Assert.Equal("Err_1.log,Trans_2.log", ItemsOf(f.filErrDebug(1)))
                Assert.Equal("a.iif", ItemsOf(f.filErrDebug(6)))
                ' "Select All" of list 1 is button 2 of the array; the selection change of a list
                ' colours cmdOpen.
                f._cmdSelClear_2.PerformClick()
                Assert.Equal(2, f.filErrDebug(1).SelectedItems.Count)
                ' &HFF00 as an OLE colour (BGR order) is pure green.
                Assert.Equal(System.Drawing.ColorTranslator.FromOle(&HFF00).ToArgb(), f.cmdOpen.BackColor.ToArgb())
            End Using
        Finally
            OSCommon.ProdPath = sOldProd
        End Try
    End Sub

    <Fact>
    Public Sub DeleteOldFilesRemovesOnlyOldLogsOfThePattern()
        ProgramStart.Started()
        Dim sFld As String = NewFolder()
        Dim sOldErr As String = System.IO.Path.Combine(sFld, "Err_old.log")
        Dim sNewErr As String = System.IO.Path.Combine(sFld, "Err_new.log")
        Dim sOldTxt As String = System.IO.Path.Combine(sFld, "Other_old.txt")
        For Each sFFn As String In {sOldErr, sNewErr, sOldTxt}
            System.IO.File.WriteAllText(sFFn, "x")
        Next
        For Each sFFn As String In {sOldErr, sOldTxt}
            ' Both the creation and write times are set back 30 days, so either one is past the
            ' 7-day limit.
            System.IO.File.SetCreationTime(sFFn, Now.AddDays(-30))
            System.IO.File.SetLastWriteTime(sFFn, Now.AddDays(-30))
        Next
        CommonM.SysFileObj = CreateObject("Scripting.FileSystemObject")
        ' Only Err_old.log matches both "Err*.log" and the age limit. Err_new.log is too new, and
        ' Other_old.txt is outside the pattern.
        Assert.True(CommonM.DeleteOldFiles(sFld, "Err*.log", 7, "_", "", False))
        Assert.False(System.IO.File.Exists(sOldErr))
        Assert.True(System.IO.File.Exists(sNewErr))
        Assert.True(System.IO.File.Exists(sOldTxt))
    End Sub

    <Fact>
    Public Sub SysFileBesideTheProgramMovesTheWorkingFolder()
        ProgramStart.Started()
        Dim sFld As String = NewFolder()
        Dim sWork As String = System.IO.Path.Combine(sFld, "work")
        ' The SYS file next to the program names the working folder on its WF= line.
        System.IO.File.WriteAllText(System.IO.Path.Combine(sFld, "IIFImporter2.SYS"), "WF=" & sWork & vbCrLf & "NOSERVER" & vbCrLf)
        Dim sKeep() As String = {OSCommon.ProdPath, OSCommon.LorveTorProdExePath, OSCommon.osProductName}
        Try
            OSCommon.LorveTorProdExePath = sFld & "\"
            OSCommon.osProductName = "Linux"
            CommonM.SysFileObj = CreateObject("Scripting.FileSystemObject")
            Assert.True(OSCommon.OSServerChecks())
            ' ProdPath becomes the WF folder, with a trailing "\" added.
            Assert.Equal(sWork & "\", OSCommon.ProdPath)
        Finally
            OSCommon.ProdPath = sKeep(0) : OSCommon.LorveTorProdExePath = sKeep(1) : OSCommon.osProductName = sKeep(2)
        End Try
    End Sub

End Class
