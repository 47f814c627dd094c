Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmFTPSettings
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtFTPURL As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtFTPUser As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtFTPPw As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents txtFTPFolder As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents txtFTPPattern As System.Windows.Forms.TextBox
    Public WithEvents grpFTPRemoteFile As System.Windows.Forms.GroupBox
    Public WithEvents optFTPRemoteLeave As System.Windows.Forms.RadioButton
    Public WithEvents optFTPRemoteRename As System.Windows.Forms.RadioButton
    Public WithEvents optFTPRemoteDelete As System.Windows.Forms.RadioButton
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents lstFTPFileIn As System.Windows.Forms.ListBox
    Public WithEvents cmdDownloadAll As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents lblMsg As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFTPURL = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFTPUser = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFTPPw = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtFTPFolder = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtFTPPattern = New System.Windows.Forms.TextBox()
        Me.grpFTPRemoteFile = New System.Windows.Forms.GroupBox()
        Me.optFTPRemoteLeave = New System.Windows.Forms.RadioButton()
        Me.optFTPRemoteRename = New System.Windows.Forms.RadioButton()
        Me.optFTPRemoteDelete = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lstFTPFileIn = New System.Windows.Forms.ListBox()
        Me.cmdDownloadAll = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.grpFTPRemoteFile.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 17)
        Me.Label1.Text = "FTP server (URL)"
        '
        'txtFTPURL
        '
        Me.txtFTPURL.Location = New System.Drawing.Point(128, 12)
        Me.txtFTPURL.Name = "txtFTPURL"
        Me.txtFTPURL.Size = New System.Drawing.Size(340, 20)
        Me.txtFTPURL.TabIndex = 0
        Me.txtFTPURL.Tag = "txtFTPURL"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 17)
        Me.Label2.Text = "User"
        '
        'txtFTPUser
        '
        Me.txtFTPUser.Location = New System.Drawing.Point(128, 38)
        Me.txtFTPUser.Name = "txtFTPUser"
        Me.txtFTPUser.Size = New System.Drawing.Size(160, 20)
        Me.txtFTPUser.TabIndex = 1
        Me.txtFTPUser.Tag = "txtFTPUser"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 17)
        Me.Label3.Text = "Password"
        '
        'txtFTPPw
        '
        Me.txtFTPPw.Location = New System.Drawing.Point(128, 64)
        Me.txtFTPPw.Name = "txtFTPPw"
        Me.txtFTPPw.PasswordChar = ChrW(42)
        Me.txtFTPPw.Size = New System.Drawing.Size(160, 20)
        Me.txtFTPPw.TabIndex = 2
        Me.txtFTPPw.Tag = "txtFTPPw"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 17)
        Me.Label4.Text = "Remote folder"
        '
        'txtFTPFolder
        '
        Me.txtFTPFolder.Location = New System.Drawing.Point(128, 90)
        Me.txtFTPFolder.Name = "txtFTPFolder"
        Me.txtFTPFolder.Size = New System.Drawing.Size(340, 20)
        Me.txtFTPFolder.TabIndex = 3
        Me.txtFTPFolder.Tag = "txtFTPFolder"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 17)
        Me.Label5.Text = "File pattern"
        '
        'txtFTPPattern
        '
        Me.txtFTPPattern.Location = New System.Drawing.Point(128, 116)
        Me.txtFTPPattern.Name = "txtFTPPattern"
        Me.txtFTPPattern.Size = New System.Drawing.Size(160, 20)
        Me.txtFTPPattern.TabIndex = 4
        Me.txtFTPPattern.Tag = "txtFTPPattern"
        Me.txtFTPPattern.Text = "*.iif"
        '
        'grpFTPRemoteFile
        '
        Me.grpFTPRemoteFile.Controls.Add(Me.optFTPRemoteLeave)
        Me.grpFTPRemoteFile.Controls.Add(Me.optFTPRemoteRename)
        Me.grpFTPRemoteFile.Controls.Add(Me.optFTPRemoteDelete)
        Me.grpFTPRemoteFile.Location = New System.Drawing.Point(12, 144)
        Me.grpFTPRemoteFile.Name = "grpFTPRemoteFile"
        Me.grpFTPRemoteFile.Size = New System.Drawing.Size(456, 48)
        Me.grpFTPRemoteFile.TabIndex = 5
        Me.grpFTPRemoteFile.TabStop = False
        Me.grpFTPRemoteFile.Text = "Remote file after download"
        '
        'optFTPRemoteLeave
        '
        Me.optFTPRemoteLeave.Checked = True
        Me.optFTPRemoteLeave.Location = New System.Drawing.Point(10, 19)
        Me.optFTPRemoteLeave.Name = "optFTPRemoteLeave"
        Me.optFTPRemoteLeave.Size = New System.Drawing.Size(120, 20)
        Me.optFTPRemoteLeave.TabIndex = 0
        Me.optFTPRemoteLeave.TabStop = True
        Me.optFTPRemoteLeave.Tag = "optFTPRemoteLeave"
        Me.optFTPRemoteLeave.Text = "Leave it"
        '
        'optFTPRemoteRename
        '
        Me.optFTPRemoteRename.Location = New System.Drawing.Point(140, 19)
        Me.optFTPRemoteRename.Name = "optFTPRemoteRename"
        Me.optFTPRemoteRename.Size = New System.Drawing.Size(170, 20)
        Me.optFTPRemoteRename.TabIndex = 1
        Me.optFTPRemoteRename.Tag = "optFTPRemoteRename"
        Me.optFTPRemoteRename.Text = "Rename it to name.done"
        '
        'optFTPRemoteDelete
        '
        Me.optFTPRemoteDelete.Location = New System.Drawing.Point(320, 19)
        Me.optFTPRemoteDelete.Name = "optFTPRemoteDelete"
        Me.optFTPRemoteDelete.Size = New System.Drawing.Size(120, 20)
        Me.optFTPRemoteDelete.TabIndex = 2
        Me.optFTPRemoteDelete.Tag = "optFTPRemoteDelete"
        Me.optFTPRemoteDelete.Text = "Delete it"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 200)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 17)
        Me.Label6.Text = "Files downloaded"
        '
        'lstFTPFileIn
        '
        Me.lstFTPFileIn.Location = New System.Drawing.Point(12, 220)
        Me.lstFTPFileIn.Name = "lstFTPFileIn"
        Me.lstFTPFileIn.Size = New System.Drawing.Size(340, 121)
        Me.lstFTPFileIn.TabIndex = 6
        '
        'cmdDownloadAll
        '
        Me.cmdDownloadAll.Location = New System.Drawing.Point(364, 220)
        Me.cmdDownloadAll.Name = "cmdDownloadAll"
        Me.cmdDownloadAll.Size = New System.Drawing.Size(104, 40)
        Me.cmdDownloadAll.TabIndex = 7
        Me.cmdDownloadAll.Text = "Download now"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(364, 301)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(104, 40)
        Me.cmdClose.TabIndex = 8
        Me.cmdClose.Text = "Close"
        '
        'lblMsg
        '
        Me.lblMsg.Location = New System.Drawing.Point(12, 350)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(456, 34)
        '
        'frmFTPSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 392)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFTPURL)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFTPUser)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFTPPw)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtFTPFolder)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtFTPPattern)
        Me.Controls.Add(Me.grpFTPRemoteFile)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lstFTPFileIn)
        Me.Controls.Add(Me.cmdDownloadAll)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFTPSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FTP Settings"
        Me.grpFTPRemoteFile.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
