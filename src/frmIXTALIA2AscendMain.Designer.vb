Partial Class frmIXTALIA2AscendMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIXTALIA2AscendMain))
        Me.cmdRenameFile = New System.Windows.Forms.Button()
        Me.cmdGetFilesInFolderList = New System.Windows.Forms.Button()
        Me.cmdGetDirectories = New System.Windows.Forms.Button()
        Me.cmdGetDetails = New System.Windows.Forms.Button()
        Me.cmdUpload = New System.Windows.Forms.Button()
        Me.CmdDownloadTest = New System.Windows.Forms.Button()
        Me.cmdGetFiles = New System.Windows.Forms.Button()
        Me.cmdConnect = New System.Windows.Forms.Button()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdBrowseOutPath = New System.Windows.Forms.Button()
        Me.txtOutPath = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmdConvert = New System.Windows.Forms.Button()
        Me.cmdDownloadAndConvert = New System.Windows.Forms.Button()
        Me.cmdConvertDownloadedFiles = New System.Windows.Forms.Button()
        Me.cmdDeSelectAllFTPFiles = New System.Windows.Forms.Button()
        Me.cmdSelectAllFTPFiles = New System.Windows.Forms.Button()
        Me.chkGetFilesWhenFolderSelected = New System.Windows.Forms.CheckBox()
        Me.cmdDownloadFilesForCompany = New System.Windows.Forms.Button()
        Me.chkLoadFoldersAtStart = New System.Windows.Forms.CheckBox()
        Me.lstCompanyFolders = New System.Windows.Forms.ListBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdGetDirectoriesInFolder = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lstFTPFileIn = New System.Windows.Forms.CheckedListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optLocalDispNone = New System.Windows.Forms.RadioButton()
        Me.optLocalDeleteConvert = New System.Windows.Forms.RadioButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkFTPOverwrite = New System.Windows.Forms.CheckBox()
        Me.txtOutFileSuffix = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optFTPDeleteNever = New System.Windows.Forms.RadioButton()
        Me.optFTPDeleteAfterConvert = New System.Windows.Forms.RadioButton()
        Me.optFTPDeleteAfterDownload = New System.Windows.Forms.RadioButton()
        Me._Frame3_1 = New System.Windows.Forms.GroupBox()
        Me.optStopOnInfo = New System.Windows.Forms.RadioButton()
        Me.optStopOnNone = New System.Windows.Forms.RadioButton()
        Me.optStopOnAll = New System.Windows.Forms.RadioButton()
        Me.optStopOnWarning = New System.Windows.Forms.RadioButton()
        Me.optStopOnError = New System.Windows.Forms.RadioButton()
        Me.grdCompanies = New System.Windows.Forms.DataGridView()
        Me.cgrdCompaniesName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cgrdCompaniesCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtInFileExt = New System.Windows.Forms.TextBox()
        Me.lstCompanyFoldersDefault = New System.Windows.Forms.CheckedListBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lstFTPFolders = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkHeaders = New System.Windows.Forms.CheckBox()
        Me.cmdDeleteFTPFile = New System.Windows.Forms.Button()
        Me.cmdGetFilesInFolderByPattern = New System.Windows.Forms.Button()
        Me.cboStoreCurrent = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtFTPRemotePath = New System.Windows.Forms.TextBox()
        Me.cmdDownloadNew = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lstFolderToUse = New System.Windows.Forms.CheckedListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtFTPRemoteFFn = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cmdDeSelectAllLocalFiles = New System.Windows.Forms.Button()
        Me.cmdSelectAllFLocalFiles = New System.Windows.Forms.Button()
        Me.lstFilesDownloaded = New System.Windows.Forms.ListBox()
        Me.txtPattern = New System.Windows.Forms.TextBox()
        Me.lstFiles = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.chkIniInUserAppData = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFTPUser = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFTPURL = New System.Windows.Forms.TextBox()
        Me.txtFTPPw = New System.Windows.Forms.TextBox()
        Me.chkFTPWindowsNot = New System.Windows.Forms.CheckBox()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.filFind = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.lblWorkingFolder = New System.Windows.Forms.Label()
        Me.lblCopyRight = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.cmdTest2 = New System.Windows.Forms.Button()
        Me.cmdTest3 = New System.Windows.Forms.Button()
        Me.cmdTest4 = New System.Windows.Forms.Button()
        Me.cmdTest5 = New System.Windows.Forms.Button()
        Me.cmdTestDel = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CDOpen = New System.Windows.Forms.OpenFileDialog()
        Me.CDSave = New System.Windows.Forms.SaveFileDialog()
        Me.CDFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.DirectorySearcher1 = New System.DirectoryServices.DirectorySearcher()
        Me.DirectoryEntry2 = New System.DirectoryServices.DirectoryEntry()
        Me.SSTab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me._Frame3_1.SuspendLayout()
        CType(Me.grdCompanies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdRenameFile
        '
        Me.cmdRenameFile.Location = New System.Drawing.Point(721, 12)
        Me.cmdRenameFile.Name = "cmdRenameFile"
        Me.cmdRenameFile.Size = New System.Drawing.Size(74, 53)
        Me.cmdRenameFile.TabIndex = 26
        Me.cmdRenameFile.Text = "Rename File"
        Me.cmdRenameFile.UseVisualStyleBackColor = True
        '
        'cmdGetFilesInFolderList
        '
        Me.cmdGetFilesInFolderList.Enabled = False
        Me.cmdGetFilesInFolderList.Location = New System.Drawing.Point(466, 32)
        Me.cmdGetFilesInFolderList.Name = "cmdGetFilesInFolderList"
        Me.cmdGetFilesInFolderList.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetFilesInFolderList.TabIndex = 25
        Me.cmdGetFilesInFolderList.Text = "Get Files in Folder List"
        Me.cmdGetFilesInFolderList.UseVisualStyleBackColor = True
        '
        'cmdGetDirectories
        '
        Me.cmdGetDirectories.Location = New System.Drawing.Point(612, 86)
        Me.cmdGetDirectories.Name = "cmdGetDirectories"
        Me.cmdGetDirectories.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetDirectories.TabIndex = 24
        Me.cmdGetDirectories.Text = "Get Directories"
        Me.cmdGetDirectories.UseVisualStyleBackColor = True
        '
        'cmdGetDetails
        '
        Me.cmdGetDetails.Location = New System.Drawing.Point(721, 361)
        Me.cmdGetDetails.Name = "cmdGetDetails"
        Me.cmdGetDetails.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetDetails.TabIndex = 23
        Me.cmdGetDetails.Text = "Get Details no code"
        Me.cmdGetDetails.UseVisualStyleBackColor = True
        '
        'cmdUpload
        '
        Me.cmdUpload.Location = New System.Drawing.Point(721, 302)
        Me.cmdUpload.Name = "cmdUpload"
        Me.cmdUpload.Size = New System.Drawing.Size(74, 53)
        Me.cmdUpload.TabIndex = 22
        Me.cmdUpload.Text = "Upload"
        Me.cmdUpload.UseVisualStyleBackColor = True
        '
        'CmdDownloadTest
        '
        Me.CmdDownloadTest.Location = New System.Drawing.Point(612, 12)
        Me.CmdDownloadTest.Name = "CmdDownloadTest"
        Me.CmdDownloadTest.Size = New System.Drawing.Size(74, 53)
        Me.CmdDownloadTest.TabIndex = 21
        Me.CmdDownloadTest.Text = "Download Test"
        Me.CmdDownloadTest.UseVisualStyleBackColor = True
        '
        'cmdGetFiles
        '
        Me.cmdGetFiles.Location = New System.Drawing.Point(721, 243)
        Me.cmdGetFiles.Name = "cmdGetFiles"
        Me.cmdGetFiles.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetFiles.TabIndex = 20
        Me.cmdGetFiles.Text = "Get Files no code"
        Me.cmdGetFiles.UseVisualStyleBackColor = True
        '
        'cmdConnect
        '
        Me.cmdConnect.Location = New System.Drawing.Point(721, 118)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(74, 53)
        Me.cmdConnect.TabIndex = 19
        Me.cmdConnect.Text = "Connect"
        Me.cmdConnect.UseVisualStyleBackColor = True
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me.TabPage1)
        Me.SSTab1.Controls.Add(Me.TabPage2)
        Me.SSTab1.Controls.Add(Me.TabPage3)
        Me.SSTab1.Controls.Add(Me.TabPage4)
        Me.SSTab1.Controls.Add(Me.TabPage5)
        Me.SSTab1.Location = New System.Drawing.Point(12, 12)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(847, 468)
        Me.SSTab1.TabIndex = 18
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(839, 442)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdBrowseOutPath)
        Me.Panel1.Controls.Add(Me.txtOutPath)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.cmdConvert)
        Me.Panel1.Controls.Add(Me.cmdDownloadAndConvert)
        Me.Panel1.Controls.Add(Me.cmdConvertDownloadedFiles)
        Me.Panel1.Controls.Add(Me.cmdDeSelectAllFTPFiles)
        Me.Panel1.Controls.Add(Me.cmdSelectAllFTPFiles)
        Me.Panel1.Controls.Add(Me.chkGetFilesWhenFolderSelected)
        Me.Panel1.Controls.Add(Me.cmdDownloadFilesForCompany)
        Me.Panel1.Controls.Add(Me.chkLoadFoldersAtStart)
        Me.Panel1.Controls.Add(Me.lstCompanyFolders)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.cmdGetDirectoriesInFolder)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.lstFTPFileIn)
        Me.Panel1.Location = New System.Drawing.Point(15, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(807, 422)
        Me.Panel1.TabIndex = 0
        '
        'cmdBrowseOutPath
        '
        Me.cmdBrowseOutPath.CausesValidation = False
        Me.cmdBrowseOutPath.Location = New System.Drawing.Point(194, 339)
        Me.cmdBrowseOutPath.Name = "cmdBrowseOutPath"
        Me.cmdBrowseOutPath.Size = New System.Drawing.Size(129, 25)
        Me.cmdBrowseOutPath.TabIndex = 38
        Me.cmdBrowseOutPath.Text = "... Browse"
        Me.cmdBrowseOutPath.UseVisualStyleBackColor = True
        '
        'txtOutPath
        '
        Me.txtOutPath.Location = New System.Drawing.Point(24, 364)
        Me.txtOutPath.Name = "txtOutPath"
        Me.txtOutPath.Size = New System.Drawing.Size(740, 20)
        Me.txtOutPath.TabIndex = 37
        Me.txtOutPath.Tag = "txtOutPath"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(21, 348)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 13)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "Output Data Path"
        '
        'cmdConvert
        '
        Me.cmdConvert.Location = New System.Drawing.Point(585, 96)
        Me.cmdConvert.Name = "cmdConvert"
        Me.cmdConvert.Size = New System.Drawing.Size(95, 64)
        Me.cmdConvert.TabIndex = 35
        Me.cmdConvert.Tag = "\(For Testing Only)"
        Me.cmdConvert.Text = "Convert Selected Files"
        Me.ToolTip1.SetToolTip(Me.cmdConvert, "\(For Testing Only)")
        Me.cmdConvert.UseVisualStyleBackColor = True
        '
        'cmdDownloadAndConvert
        '
        Me.cmdDownloadAndConvert.Enabled = False
        Me.cmdDownloadAndConvert.Location = New System.Drawing.Point(229, 30)
        Me.cmdDownloadAndConvert.Name = "cmdDownloadAndConvert"
        Me.cmdDownloadAndConvert.Size = New System.Drawing.Size(95, 64)
        Me.cmdDownloadAndConvert.TabIndex = 34
        Me.cmdDownloadAndConvert.Text = "Download and Convert"
        Me.cmdDownloadAndConvert.UseVisualStyleBackColor = True
        '
        'cmdConvertDownloadedFiles
        '
        Me.cmdConvertDownloadedFiles.Location = New System.Drawing.Point(229, 184)
        Me.cmdConvertDownloadedFiles.Name = "cmdConvertDownloadedFiles"
        Me.cmdConvertDownloadedFiles.Size = New System.Drawing.Size(95, 64)
        Me.cmdConvertDownloadedFiles.TabIndex = 33
        Me.cmdConvertDownloadedFiles.Text = "Convert Already Downloaded Files (Does not download"
        Me.cmdConvertDownloadedFiles.UseVisualStyleBackColor = True
        '
        'cmdDeSelectAllFTPFiles
        '
        Me.cmdDeSelectAllFTPFiles.Location = New System.Drawing.Point(585, 193)
        Me.cmdDeSelectAllFTPFiles.Name = "cmdDeSelectAllFTPFiles"
        Me.cmdDeSelectAllFTPFiles.Size = New System.Drawing.Size(95, 56)
        Me.cmdDeSelectAllFTPFiles.TabIndex = 32
        Me.cmdDeSelectAllFTPFiles.Tag = ""
        Me.cmdDeSelectAllFTPFiles.Text = "De-Select All"
        Me.cmdDeSelectAllFTPFiles.UseVisualStyleBackColor = True
        '
        'cmdSelectAllFTPFiles
        '
        Me.cmdSelectAllFTPFiles.Location = New System.Drawing.Point(585, 34)
        Me.cmdSelectAllFTPFiles.Name = "cmdSelectAllFTPFiles"
        Me.cmdSelectAllFTPFiles.Size = New System.Drawing.Size(95, 56)
        Me.cmdSelectAllFTPFiles.TabIndex = 31
        Me.cmdSelectAllFTPFiles.Tag = ""
        Me.cmdSelectAllFTPFiles.Text = "Select All"
        Me.cmdSelectAllFTPFiles.UseVisualStyleBackColor = True
        '
        'chkGetFilesWhenFolderSelected
        '
        Me.chkGetFilesWhenFolderSelected.AutoSize = True
        Me.chkGetFilesWhenFolderSelected.Checked = True
        Me.chkGetFilesWhenFolderSelected.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGetFilesWhenFolderSelected.Location = New System.Drawing.Point(349, 252)
        Me.chkGetFilesWhenFolderSelected.Name = "chkGetFilesWhenFolderSelected"
        Me.chkGetFilesWhenFolderSelected.Size = New System.Drawing.Size(230, 17)
        Me.chkGetFilesWhenFolderSelected.TabIndex = 30
        Me.chkGetFilesWhenFolderSelected.Tag = "chkGetFilesWhenFolderSelected"
        Me.chkGetFilesWhenFolderSelected.Text = "Get Files when Company/Folder is selected"
        Me.chkGetFilesWhenFolderSelected.UseVisualStyleBackColor = True
        '
        'cmdDownloadFilesForCompany
        '
        Me.cmdDownloadFilesForCompany.Enabled = False
        Me.cmdDownloadFilesForCompany.Location = New System.Drawing.Point(229, 109)
        Me.cmdDownloadFilesForCompany.Name = "cmdDownloadFilesForCompany"
        Me.cmdDownloadFilesForCompany.Size = New System.Drawing.Size(95, 60)
        Me.cmdDownloadFilesForCompany.TabIndex = 29
        Me.cmdDownloadFilesForCompany.Text = "Download Files for Company (Does not convert)"
        Me.cmdDownloadFilesForCompany.UseVisualStyleBackColor = True
        '
        'chkLoadFoldersAtStart
        '
        Me.chkLoadFoldersAtStart.AutoSize = True
        Me.chkLoadFoldersAtStart.Location = New System.Drawing.Point(33, 252)
        Me.chkLoadFoldersAtStart.Name = "chkLoadFoldersAtStart"
        Me.chkLoadFoldersAtStart.Size = New System.Drawing.Size(125, 17)
        Me.chkLoadFoldersAtStart.TabIndex = 17
        Me.chkLoadFoldersAtStart.Tag = "chkLoadFoldersAtStart"
        Me.chkLoadFoldersAtStart.Text = "Load Folders At Start"
        Me.chkLoadFoldersAtStart.UseVisualStyleBackColor = True
        '
        'lstCompanyFolders
        '
        Me.lstCompanyFolders.FormattingEnabled = True
        Me.lstCompanyFolders.Location = New System.Drawing.Point(33, 34)
        Me.lstCompanyFolders.Name = "lstCompanyFolders"
        Me.lstCompanyFolders.Size = New System.Drawing.Size(190, 212)
        Me.lstCompanyFolders.TabIndex = 15
        Me.lstCompanyFolders.Tag = ""
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(30, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(144, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Tag = ""
        Me.Label9.Text = "Companies/Folders Available"
        '
        'cmdGetDirectoriesInFolder
        '
        Me.cmdGetDirectoriesInFolder.Location = New System.Drawing.Point(33, 272)
        Me.cmdGetDirectoriesInFolder.Name = "cmdGetDirectoriesInFolder"
        Me.cmdGetDirectoriesInFolder.Size = New System.Drawing.Size(95, 56)
        Me.cmdGetDirectoriesInFolder.TabIndex = 28
        Me.cmdGetDirectoriesInFolder.Text = "Get Folder / Companies"
        Me.cmdGetDirectoriesInFolder.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(346, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(327, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Files in Folder Meeting Criteria - only checked files will be converted "
        '
        'lstFTPFileIn
        '
        Me.lstFTPFileIn.FormattingEnabled = True
        Me.lstFTPFileIn.Location = New System.Drawing.Point(349, 34)
        Me.lstFTPFileIn.Name = "lstFTPFileIn"
        Me.lstFTPFileIn.Size = New System.Drawing.Size(230, 214)
        Me.lstFTPFileIn.TabIndex = 8
        Me.lstFTPFileIn.Tag = ""
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(839, 442)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.chkFTPOverwrite)
        Me.Panel2.Controls.Add(Me.txtOutFileSuffix)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me._Frame3_1)
        Me.Panel2.Controls.Add(Me.grdCompanies)
        Me.Panel2.Controls.Add(Me.txtInFileExt)
        Me.Panel2.Controls.Add(Me.lstCompanyFoldersDefault)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.lstFTPFolders)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Location = New System.Drawing.Point(12, 10)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(815, 423)
        Me.Panel2.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optLocalDispNone)
        Me.GroupBox2.Controls.Add(Me.optLocalDeleteConvert)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(16, 145)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(243, 64)
        Me.GroupBox2.TabIndex = 211
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Delete downloaded FTP File from local folder"
        '
        'optLocalDispNone
        '
        Me.optLocalDispNone.AutoSize = True
        Me.optLocalDispNone.Checked = True
        Me.optLocalDispNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLocalDispNone.Location = New System.Drawing.Point(6, 31)
        Me.optLocalDispNone.Name = "optLocalDispNone"
        Me.optLocalDispNone.Size = New System.Drawing.Size(54, 17)
        Me.optLocalDispNone.TabIndex = 2
        Me.optLocalDispNone.TabStop = True
        Me.optLocalDispNone.Tag = "optLocalDispNone"
        Me.optLocalDispNone.Text = "Never"
        Me.optLocalDispNone.UseVisualStyleBackColor = True
        '
        'optLocalDeleteConvert
        '
        Me.optLocalDeleteConvert.AutoSize = True
        Me.optLocalDeleteConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLocalDeleteConvert.Location = New System.Drawing.Point(118, 31)
        Me.optLocalDeleteConvert.Name = "optLocalDeleteConvert"
        Me.optLocalDeleteConvert.Size = New System.Drawing.Size(62, 17)
        Me.optLocalDeleteConvert.TabIndex = 1
        Me.optLocalDeleteConvert.Tag = "optLocalDeleteConvertt"
        Me.optLocalDeleteConvert.Text = "Convert"
        Me.optLocalDeleteConvert.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(19, 229)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(109, 13)
        Me.Label12.TabIndex = 210
        Me.Label12.Text = "Output file extension="
        '
        'chkFTPOverwrite
        '
        Me.chkFTPOverwrite.AutoSize = True
        Me.chkFTPOverwrite.Location = New System.Drawing.Point(22, 68)
        Me.chkFTPOverwrite.Name = "chkFTPOverwrite"
        Me.chkFTPOverwrite.Size = New System.Drawing.Size(171, 17)
        Me.chkFTPOverwrite.TabIndex = 208
        Me.chkFTPOverwrite.Tag = "chkFTPOverwrite"
        Me.chkFTPOverwrite.Text = "Overwrite files with same name"
        Me.chkFTPOverwrite.UseVisualStyleBackColor = True
        '
        'txtOutFileSuffix
        '
        Me.txtOutFileSuffix.Location = New System.Drawing.Point(134, 226)
        Me.txtOutFileSuffix.Name = "txtOutFileSuffix"
        Me.txtOutFileSuffix.Size = New System.Drawing.Size(41, 20)
        Me.txtOutFileSuffix.TabIndex = 209
        Me.txtOutFileSuffix.Tag = "txtOutFileSuffix"
        Me.txtOutFileSuffix.Text = "txt"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optFTPDeleteNever)
        Me.GroupBox1.Controls.Add(Me.optFTPDeleteAfterConvert)
        Me.GroupBox1.Controls.Add(Me.optFTPDeleteAfterDownload)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(16, 14)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(243, 48)
        Me.GroupBox1.TabIndex = 207
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Delete File from FTP AFTER"
        '
        'optFTPDeleteNever
        '
        Me.optFTPDeleteNever.AutoSize = True
        Me.optFTPDeleteNever.Checked = True
        Me.optFTPDeleteNever.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFTPDeleteNever.Location = New System.Drawing.Point(6, 19)
        Me.optFTPDeleteNever.Name = "optFTPDeleteNever"
        Me.optFTPDeleteNever.Size = New System.Drawing.Size(54, 17)
        Me.optFTPDeleteNever.TabIndex = 2
        Me.optFTPDeleteNever.TabStop = True
        Me.optFTPDeleteNever.Tag = "optFTPDeleteNever"
        Me.optFTPDeleteNever.Text = "Never"
        Me.optFTPDeleteNever.UseVisualStyleBackColor = True
        '
        'optFTPDeleteAfterConvert
        '
        Me.optFTPDeleteAfterConvert.AutoSize = True
        Me.optFTPDeleteAfterConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFTPDeleteAfterConvert.Location = New System.Drawing.Point(153, 19)
        Me.optFTPDeleteAfterConvert.Name = "optFTPDeleteAfterConvert"
        Me.optFTPDeleteAfterConvert.Size = New System.Drawing.Size(62, 17)
        Me.optFTPDeleteAfterConvert.TabIndex = 1
        Me.optFTPDeleteAfterConvert.Tag = "optFTPDeleteAfterConvert"
        Me.optFTPDeleteAfterConvert.Text = "Convert"
        Me.optFTPDeleteAfterConvert.UseVisualStyleBackColor = True
        '
        'optFTPDeleteAfterDownload
        '
        Me.optFTPDeleteAfterDownload.AutoSize = True
        Me.optFTPDeleteAfterDownload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFTPDeleteAfterDownload.Location = New System.Drawing.Point(74, 19)
        Me.optFTPDeleteAfterDownload.Name = "optFTPDeleteAfterDownload"
        Me.optFTPDeleteAfterDownload.Size = New System.Drawing.Size(73, 17)
        Me.optFTPDeleteAfterDownload.TabIndex = 0
        Me.optFTPDeleteAfterDownload.Tag = "optFTPDeleteAfterDownload"
        Me.optFTPDeleteAfterDownload.Text = "Download"
        Me.optFTPDeleteAfterDownload.UseVisualStyleBackColor = True
        '
        '_Frame3_1
        '
        Me._Frame3_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame3_1.Controls.Add(Me.optStopOnInfo)
        Me._Frame3_1.Controls.Add(Me.optStopOnNone)
        Me._Frame3_1.Controls.Add(Me.optStopOnAll)
        Me._Frame3_1.Controls.Add(Me.optStopOnWarning)
        Me._Frame3_1.Controls.Add(Me.optStopOnError)
        Me._Frame3_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame3_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame3_1.Location = New System.Drawing.Point(37, 278)
        Me._Frame3_1.Name = "_Frame3_1"
        Me._Frame3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame3_1.Size = New System.Drawing.Size(121, 113)
        Me._Frame3_1.TabIndex = 206
        Me._Frame3_1.TabStop = False
        Me._Frame3_1.Text = "Stop On Error Level"
        '
        'optStopOnInfo
        '
        Me.optStopOnInfo.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnInfo.Location = New System.Drawing.Point(8, 64)
        Me.optStopOnInfo.Name = "optStopOnInfo"
        Me.optStopOnInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnInfo.Size = New System.Drawing.Size(89, 18)
        Me.optStopOnInfo.TabIndex = 210
        Me.optStopOnInfo.TabStop = True
        Me.optStopOnInfo.Tag = "optStopOnInfo"
        Me.optStopOnInfo.Text = "Info"
        Me.optStopOnInfo.UseVisualStyleBackColor = False
        '
        'optStopOnNone
        '
        Me.optStopOnNone.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnNone.Location = New System.Drawing.Point(8, 80)
        Me.optStopOnNone.Name = "optStopOnNone"
        Me.optStopOnNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnNone.Size = New System.Drawing.Size(73, 18)
        Me.optStopOnNone.TabIndex = 209
        Me.optStopOnNone.TabStop = True
        Me.optStopOnNone.Tag = "optStopOnNone"
        Me.optStopOnNone.Text = "None"
        Me.optStopOnNone.UseVisualStyleBackColor = False
        '
        'optStopOnAll
        '
        Me.optStopOnAll.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnAll.Checked = True
        Me.optStopOnAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnAll.Location = New System.Drawing.Point(8, 16)
        Me.optStopOnAll.Name = "optStopOnAll"
        Me.optStopOnAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnAll.Size = New System.Drawing.Size(81, 18)
        Me.optStopOnAll.TabIndex = 208
        Me.optStopOnAll.TabStop = True
        Me.optStopOnAll.Tag = "optStopOnAll"
        Me.optStopOnAll.Text = "All"
        Me.optStopOnAll.UseVisualStyleBackColor = False
        '
        'optStopOnWarning
        '
        Me.optStopOnWarning.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnWarning.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnWarning.Location = New System.Drawing.Point(8, 48)
        Me.optStopOnWarning.Name = "optStopOnWarning"
        Me.optStopOnWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnWarning.Size = New System.Drawing.Size(105, 18)
        Me.optStopOnWarning.TabIndex = 207
        Me.optStopOnWarning.TabStop = True
        Me.optStopOnWarning.Tag = "optStopOnWarning"
        Me.optStopOnWarning.Text = "Warning + Higher"
        Me.optStopOnWarning.UseVisualStyleBackColor = False
        '
        'optStopOnError
        '
        Me.optStopOnError.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnError.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnError.Location = New System.Drawing.Point(8, 32)
        Me.optStopOnError.Name = "optStopOnError"
        Me.optStopOnError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnError.Size = New System.Drawing.Size(89, 18)
        Me.optStopOnError.TabIndex = 206
        Me.optStopOnError.TabStop = True
        Me.optStopOnError.Tag = "optStopOnError"
        Me.optStopOnError.Text = "Error only"
        Me.optStopOnError.UseVisualStyleBackColor = False
        '
        'grdCompanies
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdCompanies.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdCompanies.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCompanies.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cgrdCompaniesName, Me.cgrdCompaniesCode})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdCompanies.DefaultCellStyle = DataGridViewCellStyle2
        Me.grdCompanies.Location = New System.Drawing.Point(511, 38)
        Me.grdCompanies.Name = "grdCompanies"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdCompanies.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grdCompanies.Size = New System.Drawing.Size(301, 353)
        Me.grdCompanies.TabIndex = 20
        Me.grdCompanies.Tag = "\(For Testing Only)"
        Me.ToolTip1.SetToolTip(Me.grdCompanies, "\(For Testing Only)")
        Me.grdCompanies.Visible = False
        '
        'cgrdCompaniesName
        '
        Me.cgrdCompaniesName.HeaderText = "Folder/File Name"
        Me.cgrdCompaniesName.Name = "cgrdCompaniesName"
        Me.cgrdCompaniesName.Width = 150
        '
        'cgrdCompaniesCode
        '
        Me.cgrdCompaniesCode.HeaderText = "Ascend Company Code"
        Me.cgrdCompaniesCode.Name = "cgrdCompaniesCode"
        '
        'txtInFileExt
        '
        Me.txtInFileExt.Location = New System.Drawing.Point(139, 100)
        Me.txtInFileExt.Name = "txtInFileExt"
        Me.txtInFileExt.Size = New System.Drawing.Size(41, 20)
        Me.txtInFileExt.TabIndex = 31
        Me.txtInFileExt.Tag = "txtInFileExt"
        Me.txtInFileExt.Text = "*"
        Me.ToolTip1.SetToolTip(Me.txtInFileExt, "Use an asterix (*) for all")
        '
        'lstCompanyFoldersDefault
        '
        Me.lstCompanyFoldersDefault.FormattingEnabled = True
        Me.lstCompanyFoldersDefault.Location = New System.Drawing.Point(350, 232)
        Me.lstCompanyFoldersDefault.Name = "lstCompanyFoldersDefault"
        Me.lstCompanyFoldersDefault.Size = New System.Drawing.Size(146, 154)
        Me.lstCompanyFoldersDefault.TabIndex = 19
        Me.lstCompanyFoldersDefault.Tag = "lstCompanyFoldersDefault \(For Testing Only)"
        Me.ToolTip1.SetToolTip(Me.lstCompanyFoldersDefault, "\(For Testing Only)")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(347, 214)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(125, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Tag = "\(For Testing Only)"
        Me.Label10.Text = "Default Company Folders"
        Me.ToolTip1.SetToolTip(Me.Label10, "\(For Testing Only)")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(24, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(102, 13)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "IXTALIA File extension"
        '
        'lstFTPFolders
        '
        Me.lstFTPFolders.FormattingEnabled = True
        Me.lstFTPFolders.Location = New System.Drawing.Point(355, 33)
        Me.lstFTPFolders.Name = "lstFTPFolders"
        Me.lstFTPFolders.Size = New System.Drawing.Size(150, 160)
        Me.lstFTPFolders.TabIndex = 6
        Me.lstFTPFolders.Tag = "\(For Testing Only)"
        Me.ToolTip1.SetToolTip(Me.lstFTPFolders, "\(For Testing Only)")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(385, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Tag = "\(For Testing Only)"
        Me.Label4.Text = "Folders Available"
        Me.ToolTip1.SetToolTip(Me.Label4, "\(For Testing Only)")
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(839, 442)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Internal"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chkHeaders)
        Me.Panel3.Controls.Add(Me.cmdDeleteFTPFile)
        Me.Panel3.Controls.Add(Me.cmdGetFilesInFolderByPattern)
        Me.Panel3.Controls.Add(Me.cboStoreCurrent)
        Me.Panel3.Controls.Add(Me.cmdGetFiles)
        Me.Panel3.Controls.Add(Me.CmdDownloadTest)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.cmdGetDetails)
        Me.Panel3.Controls.Add(Me.txtFTPRemotePath)
        Me.Panel3.Controls.Add(Me.cmdDownloadNew)
        Me.Panel3.Controls.Add(Me.cmdRenameFile)
        Me.Panel3.Controls.Add(Me.cmdGetFilesInFolderList)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.lstFolderToUse)
        Me.Panel3.Controls.Add(Me.cmdUpload)
        Me.Panel3.Controls.Add(Me.cmdConnect)
        Me.Panel3.Controls.Add(Me.cmdGetDirectories)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.txtFTPRemoteFFn)
        Me.Panel3.Location = New System.Drawing.Point(10, 10)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(812, 423)
        Me.Panel3.TabIndex = 0
        '
        'chkHeaders
        '
        Me.chkHeaders.AutoSize = True
        Me.chkHeaders.Location = New System.Drawing.Point(244, 203)
        Me.chkHeaders.Name = "chkHeaders"
        Me.chkHeaders.Size = New System.Drawing.Size(178, 17)
        Me.chkHeaders.TabIndex = 33
        Me.chkHeaders.Tag = "chkHeaders"
        Me.chkHeaders.Text = "Put Headers as first row (testing)"
        Me.ToolTip1.SetToolTip(Me.chkHeaders, "Normally Ascend does not want the headers")
        Me.chkHeaders.UseVisualStyleBackColor = True
        '
        'cmdDeleteFTPFile
        '
        Me.cmdDeleteFTPFile.Location = New System.Drawing.Point(625, 361)
        Me.cmdDeleteFTPFile.Name = "cmdDeleteFTPFile"
        Me.cmdDeleteFTPFile.Size = New System.Drawing.Size(74, 53)
        Me.cmdDeleteFTPFile.TabIndex = 32
        Me.cmdDeleteFTPFile.Text = "Delete File"
        Me.cmdDeleteFTPFile.UseVisualStyleBackColor = True
        '
        'cmdGetFilesInFolderByPattern
        '
        Me.cmdGetFilesInFolderByPattern.Location = New System.Drawing.Point(466, 133)
        Me.cmdGetFilesInFolderByPattern.Name = "cmdGetFilesInFolderByPattern"
        Me.cmdGetFilesInFolderByPattern.Size = New System.Drawing.Size(74, 53)
        Me.cmdGetFilesInFolderByPattern.TabIndex = 29
        Me.cmdGetFilesInFolderByPattern.Text = "Get Files in Folder List by Pattern"
        Me.cmdGetFilesInFolderByPattern.UseVisualStyleBackColor = True
        '
        'cboStoreCurrent
        '
        Me.cboStoreCurrent.FormattingEnabled = True
        Me.cboStoreCurrent.Location = New System.Drawing.Point(57, 59)
        Me.cboStoreCurrent.Name = "cboStoreCurrent"
        Me.cboStoreCurrent.Size = New System.Drawing.Size(131, 21)
        Me.cboStoreCurrent.TabIndex = 27
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(239, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(116, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Module Folders Default"
        '
        'txtFTPRemotePath
        '
        Me.txtFTPRemotePath.Location = New System.Drawing.Point(229, 335)
        Me.txtFTPRemotePath.Name = "txtFTPRemotePath"
        Me.txtFTPRemotePath.Size = New System.Drawing.Size(213, 20)
        Me.txtFTPRemotePath.TabIndex = 14
        Me.txtFTPRemotePath.Tag = "txtFTPRemotePath"
        Me.txtFTPRemotePath.Text = "/AP/Antigo"
        '
        'cmdDownloadNew
        '
        Me.cmdDownloadNew.Location = New System.Drawing.Point(506, 213)
        Me.cmdDownloadNew.Name = "cmdDownloadNew"
        Me.cmdDownloadNew.Size = New System.Drawing.Size(106, 45)
        Me.cmdDownloadNew.TabIndex = 28
        Me.cmdDownloadNew.Text = "Download"
        Me.cmdDownloadNew.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(273, 311)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "File Path"
        '
        'lstFolderToUse
        '
        Me.lstFolderToUse.FormattingEnabled = True
        Me.lstFolderToUse.Items.AddRange(New Object() {"AP", "GL"})
        Me.lstFolderToUse.Location = New System.Drawing.Point(242, 32)
        Me.lstFolderToUse.Name = "lstFolderToUse"
        Me.lstFolderToUse.Size = New System.Drawing.Size(146, 154)
        Me.lstFolderToUse.TabIndex = 8
        Me.lstFolderToUse.Tag = "lstFolderToUse"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(241, 251)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Remote Full File Name"
        '
        'txtFTPRemoteFFn
        '
        Me.txtFTPRemoteFFn.Location = New System.Drawing.Point(242, 276)
        Me.txtFTPRemoteFFn.Name = "txtFTPRemoteFFn"
        Me.txtFTPRemoteFFn.Size = New System.Drawing.Size(190, 20)
        Me.txtFTPRemoteFFn.TabIndex = 11
        Me.txtFTPRemoteFFn.Tag = "txtFTPRemoteFFn"
        Me.txtFTPRemoteFFn.Text = "00 TestGoingUp.txt"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(839, 442)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Tab Compat 2 delete"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.cmdDeSelectAllLocalFiles)
        Me.Panel4.Controls.Add(Me.cmdSelectAllFLocalFiles)
        Me.Panel4.Controls.Add(Me.lstFilesDownloaded)
        Me.Panel4.Controls.Add(Me.txtPattern)
        Me.Panel4.Controls.Add(Me.lstFiles)
        Me.Panel4.Controls.Add(Me.chkIniInUserAppData)
        Me.Panel4.Location = New System.Drawing.Point(15, 11)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(773, 421)
        Me.Panel4.TabIndex = 0
        '
        'cmdDeSelectAllLocalFiles
        '
        Me.cmdDeSelectAllLocalFiles.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmdDeSelectAllLocalFiles.Location = New System.Drawing.Point(334, 254)
        Me.cmdDeSelectAllLocalFiles.Name = "cmdDeSelectAllLocalFiles"
        Me.cmdDeSelectAllLocalFiles.Size = New System.Drawing.Size(95, 56)
        Me.cmdDeSelectAllLocalFiles.TabIndex = 34
        Me.cmdDeSelectAllLocalFiles.Tag = ""
        Me.cmdDeSelectAllLocalFiles.Text = "De-Select All"
        Me.cmdDeSelectAllLocalFiles.UseVisualStyleBackColor = True
        '
        'cmdSelectAllFLocalFiles
        '
        Me.cmdSelectAllFLocalFiles.Location = New System.Drawing.Point(334, 95)
        Me.cmdSelectAllFLocalFiles.Name = "cmdSelectAllFLocalFiles"
        Me.cmdSelectAllFLocalFiles.Size = New System.Drawing.Size(95, 56)
        Me.cmdSelectAllFLocalFiles.TabIndex = 33
        Me.cmdSelectAllFLocalFiles.Tag = ""
        Me.cmdSelectAllFLocalFiles.Text = "Select All"
        Me.cmdSelectAllFLocalFiles.UseVisualStyleBackColor = True
        '
        'lstFilesDownloaded
        '
        Me.lstFilesDownloaded.FormattingEnabled = True
        Me.lstFilesDownloaded.Location = New System.Drawing.Point(478, 76)
        Me.lstFilesDownloaded.Name = "lstFilesDownloaded"
        Me.lstFilesDownloaded.Size = New System.Drawing.Size(283, 303)
        Me.lstFilesDownloaded.TabIndex = 4
        '
        'txtPattern
        '
        Me.txtPattern.Location = New System.Drawing.Point(28, 387)
        Me.txtPattern.Name = "txtPattern"
        Me.txtPattern.Size = New System.Drawing.Size(282, 20)
        Me.txtPattern.TabIndex = 3
        Me.txtPattern.Tag = "txtPattern"
        Me.txtPattern.Text = "*.txt"
        '
        'lstFiles
        '
        Me.lstFiles.BackColor = System.Drawing.SystemColors.Window
        Me.lstFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstFiles.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstFiles.FormattingEnabled = True
        Me.lstFiles.Location = New System.Drawing.Point(20, 95)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Pattern = "*.*"
        Me.lstFiles.Size = New System.Drawing.Size(291, 284)
        Me.lstFiles.TabIndex = 2
        '
        'chkIniInUserAppData
        '
        Me.chkIniInUserAppData.AutoSize = True
        Me.chkIniInUserAppData.Location = New System.Drawing.Point(65, 50)
        Me.chkIniInUserAppData.Name = "chkIniInUserAppData"
        Me.chkIniInUserAppData.Size = New System.Drawing.Size(128, 17)
        Me.chkIniInUserAppData.TabIndex = 0
        Me.chkIniInUserAppData.Text = "chkIniInUserAppData"
        Me.chkIniInUserAppData.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Panel5)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(839, 442)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "FTP Credentials"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label1)
        Me.Panel5.Controls.Add(Me.txtFTPUser)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.txtFTPURL)
        Me.Panel5.Controls.Add(Me.txtFTPPw)
        Me.Panel5.Controls.Add(Me.chkFTPWindowsNot)
        Me.Panel5.Location = New System.Drawing.Point(6, 9)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(819, 423)
        Me.Panel5.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "FTP URL"
        '
        'txtFTPUser
        '
        Me.txtFTPUser.Location = New System.Drawing.Point(21, 121)
        Me.txtFTPUser.Name = "txtFTPUser"
        Me.txtFTPUser.Size = New System.Drawing.Size(182, 20)
        Me.txtFTPUser.TabIndex = 3
        Me.txtFTPUser.Tag = "txtFTPUser"
        Me.txtFTPUser.Text = "FTP_USER_PLACEHOLDER"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "FTP User"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(217, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "FTP Password"
        '
        'txtFTPURL
        '
        Me.txtFTPURL.Location = New System.Drawing.Point(24, 48)
        Me.txtFTPURL.Name = "txtFTPURL"
        Me.txtFTPURL.Size = New System.Drawing.Size(389, 20)
        Me.txtFTPURL.TabIndex = 1
        Me.txtFTPURL.Tag = "txtFTPURL"
        Me.txtFTPURL.Text = "ftp://ftp.vendor.example"
        '
        'txtFTPPw
        '
        Me.txtFTPPw.Location = New System.Drawing.Point(218, 121)
        Me.txtFTPPw.Name = "txtFTPPw"
        Me.txtFTPPw.Size = New System.Drawing.Size(190, 20)
        Me.txtFTPPw.TabIndex = 5
        Me.txtFTPPw.Tag = "txtFTPPw"
        Me.txtFTPPw.Text = "FTP_PASSWORD_PLACEHOLDER"
        '
        'chkFTPWindowsNot
        '
        Me.chkFTPWindowsNot.AutoSize = True
        Me.chkFTPWindowsNot.Checked = True
        Me.chkFTPWindowsNot.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFTPWindowsNot.Location = New System.Drawing.Point(436, 50)
        Me.chkFTPWindowsNot.Name = "chkFTPWindowsNot"
        Me.chkFTPWindowsNot.Size = New System.Drawing.Size(136, 17)
        Me.chkFTPWindowsNot.TabIndex = 12
        Me.chkFTPWindowsNot.Tag = "chkFTPWindowsNot"
        Me.chkFTPWindowsNot.Text = "Not a Windows System"
        Me.chkFTPWindowsNot.UseVisualStyleBackColor = True
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Location = New System.Drawing.Point(12, 480)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(37, 13)
        Me.lblMsg.TabIndex = 27
        Me.lblMsg.Text = "lblMsg"
        '
        'filFind
        '
        Me.filFind.BackColor = System.Drawing.SystemColors.Window
        Me.filFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.filFind.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filFind.FormattingEnabled = True
        Me.filFind.Location = New System.Drawing.Point(849, -4)
        Me.filFind.Name = "filFind"
        Me.filFind.Pattern = "*.*"
        Me.filFind.Size = New System.Drawing.Size(25, 32)
        Me.filFind.TabIndex = 29
        Me.filFind.Visible = False
        '
        'lblWorkingFolder
        '
        Me.lblWorkingFolder.BackColor = System.Drawing.SystemColors.Control
        Me.lblWorkingFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWorkingFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkingFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWorkingFolder.Location = New System.Drawing.Point(14, 509)
        Me.lblWorkingFolder.Name = "lblWorkingFolder"
        Me.lblWorkingFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWorkingFolder.Size = New System.Drawing.Size(865, 17)
        Me.lblWorkingFolder.TabIndex = 227
        Me.lblWorkingFolder.Text = "Double Click here to explore Working Folder"
        '
        'lblCopyRight
        '
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(9, 539)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(865, 17)
        Me.lblCopyRight.TabIndex = 226
        Me.lblCopyRight.Text = "Copyright 2011 LorveTor Corp. Anytown, USA. All Rights Reserved"
        '
        'cmdTest
        '
        Me.cmdTest.Location = New System.Drawing.Point(871, 286)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(99, 43)
        Me.cmdTest.TabIndex = 231
        Me.cmdTest.Tag = "\(For Testing Only)"
        Me.cmdTest.Text = "Test Get GL Map/Companies"
        Me.ToolTip1.SetToolTip(Me.cmdTest, "(For Testing Only)")
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'cmdTest2
        '
        Me.cmdTest2.Location = New System.Drawing.Point(871, 407)
        Me.cmdTest2.Name = "cmdTest2"
        Me.cmdTest2.Size = New System.Drawing.Size(99, 29)
        Me.cmdTest2.TabIndex = 232
        Me.cmdTest2.Tag = "\(For Testing Only)"
        Me.cmdTest2.Text = "Test2 GL"
        Me.ToolTip1.SetToolTip(Me.cmdTest2, "(For Testing Only)")
        Me.cmdTest2.UseVisualStyleBackColor = True
        '
        'cmdTest3
        '
        Me.cmdTest3.Location = New System.Drawing.Point(871, 501)
        Me.cmdTest3.Name = "cmdTest3"
        Me.cmdTest3.Size = New System.Drawing.Size(99, 29)
        Me.cmdTest3.TabIndex = 233
        Me.cmdTest3.Tag = "\(For Testing Only)"
        Me.cmdTest3.Text = "Test3"
        Me.ToolTip1.SetToolTip(Me.cmdTest3, "(For Testing Only)")
        Me.cmdTest3.UseVisualStyleBackColor = True
        '
        'cmdTest4
        '
        Me.cmdTest4.Location = New System.Drawing.Point(871, 451)
        Me.cmdTest4.Name = "cmdTest4"
        Me.cmdTest4.Size = New System.Drawing.Size(99, 29)
        Me.cmdTest4.TabIndex = 234
        Me.cmdTest4.Tag = "\(For Testing Only)"
        Me.cmdTest4.Text = "Test4 AP"
        Me.ToolTip1.SetToolTip(Me.cmdTest4, "(For Testing Only)")
        Me.cmdTest4.UseVisualStyleBackColor = True
        '
        'cmdTest5
        '
        Me.cmdTest5.Location = New System.Drawing.Point(865, 347)
        Me.cmdTest5.Name = "cmdTest5"
        Me.cmdTest5.Size = New System.Drawing.Size(99, 54)
        Me.cmdTest5.TabIndex = 235
        Me.cmdTest5.Tag = "\(For Testing Only)"
        Me.cmdTest5.Text = "Test Get AP Map/Companies"
        Me.ToolTip1.SetToolTip(Me.cmdTest5, "(For Testing Only)")
        Me.cmdTest5.UseVisualStyleBackColor = True
        '
        'cmdTestDel
        '
        Me.cmdTestDel.Location = New System.Drawing.Point(872, 144)
        Me.cmdTestDel.Name = "cmdTestDel"
        Me.cmdTestDel.Size = New System.Drawing.Size(99, 29)
        Me.cmdTestDel.TabIndex = 236
        Me.cmdTestDel.Tag = "\(For Testing Only)"
        Me.cmdTestDel.Text = "Test Delete"
        Me.ToolTip1.SetToolTip(Me.cmdTestDel, "(For Testing Only)")
        Me.cmdTestDel.UseVisualStyleBackColor = True
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdSaveSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveSettings.Location = New System.Drawing.Point(872, 234)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveSettings.Size = New System.Drawing.Size(106, 37)
        Me.cmdSaveSettings.TabIndex = 230
        Me.cmdSaveSettings.Text = "Save Settings"
        Me.cmdSaveSettings.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(871, 34)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(106, 37)
        Me.cmdClose.TabIndex = 229
        Me.cmdClose.Text = "Close (Save Settings)"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdQuit
        '
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmdQuit.CausesValidation = False
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(872, 85)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(106, 37)
        Me.cmdQuit.TabIndex = 228
        Me.cmdQuit.Text = "Quit (Don't save Settings)"
        Me.cmdQuit.UseVisualStyleBackColor = False
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'DirectorySearcher1
        '
        Me.DirectorySearcher1.ClientTimeout = System.TimeSpan.Parse("-00:00:01")
        Me.DirectorySearcher1.ServerPageTimeLimit = System.TimeSpan.Parse("-00:00:01")
        Me.DirectorySearcher1.ServerTimeLimit = System.TimeSpan.Parse("-00:00:01")
        '
        'frmIXTALIA2AscendMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(990, 565)
        Me.Controls.Add(Me.cmdTestDel)
        Me.Controls.Add(Me.cmdTest5)
        Me.Controls.Add(Me.cmdTest4)
        Me.Controls.Add(Me.cmdTest3)
        Me.Controls.Add(Me.cmdTest2)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.lblWorkingFolder)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.filFind)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.SSTab1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmIXTALIA2AscendMain"
        Me.Text = "LorveTor's IXTALIA 2 Ascend"
        Me.SSTab1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me._Frame3_1.ResumeLayout(False)
        CType(Me.grdCompanies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
