Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmQBFiles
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
    Public WithEvents fraQBFiles As System.Windows.Forms.GroupBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents _lblQBCompanyName_0 As System.Windows.Forms.Label
    Public WithEvents _chkfilQBNameAct_0 As System.Windows.Forms.CheckBox
    Public WithEvents _lblQBIIFDir_0 As System.Windows.Forms.Label
    Public WithEvents _lblQBFile_0 As System.Windows.Forms.Label
    Public WithEvents _txtQBPatternCode_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtQBCode_0 As System.Windows.Forms.TextBox
    Public WithEvents _lblQBCompanyName_1 As System.Windows.Forms.Label
    Public WithEvents _chkfilQBNameAct_1 As System.Windows.Forms.CheckBox
    Public WithEvents _lblQBIIFDir_1 As System.Windows.Forms.Label
    Public WithEvents _lblQBFile_1 As System.Windows.Forms.Label
    Public WithEvents _txtQBPatternCode_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtQBCode_1 As System.Windows.Forms.TextBox
    Public WithEvents _lblQBCompanyName_2 As System.Windows.Forms.Label
    Public WithEvents _chkfilQBNameAct_2 As System.Windows.Forms.CheckBox
    Public WithEvents _lblQBIIFDir_2 As System.Windows.Forms.Label
    Public WithEvents _lblQBFile_2 As System.Windows.Forms.Label
    Public WithEvents _txtQBPatternCode_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtQBCode_2 As System.Windows.Forms.TextBox
    Public WithEvents _lblQBCompanyName_3 As System.Windows.Forms.Label
    Public WithEvents _chkfilQBNameAct_3 As System.Windows.Forms.CheckBox
    Public WithEvents _lblQBIIFDir_3 As System.Windows.Forms.Label
    Public WithEvents _lblQBFile_3 As System.Windows.Forms.Label
    Public WithEvents _txtQBPatternCode_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtQBCode_3 As System.Windows.Forms.TextBox
    Public WithEvents _lblQBCompanyName_4 As System.Windows.Forms.Label
    Public WithEvents _chkfilQBNameAct_4 As System.Windows.Forms.CheckBox
    Public WithEvents _lblQBIIFDir_4 As System.Windows.Forms.Label
    Public WithEvents _lblQBFile_4 As System.Windows.Forms.Label
    Public WithEvents _txtQBPatternCode_4 As System.Windows.Forms.TextBox
    Public WithEvents _txtQBCode_4 As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtQBNameFromFileB4 As System.Windows.Forms.TextBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Public WithEvents cmdReturn As System.Windows.Forms.Button
    'Control arrays, in index order: the code reads them as X(i), X.Count and X.Item(i).
    Public lblQBCompanyName As List(Of System.Windows.Forms.Label)
    Public chkfilQBNameAct As List(Of System.Windows.Forms.CheckBox)
    Public lblQBIIFDir As List(Of System.Windows.Forms.Label)
    Public lblQBFile As List(Of System.Windows.Forms.Label)
    Public txtQBPatternCode As List(Of System.Windows.Forms.TextBox)
    Public txtQBCode As List(Of System.Windows.Forms.TextBox)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.fraQBFiles = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me._lblQBCompanyName_0 = New System.Windows.Forms.Label()
        Me._chkfilQBNameAct_0 = New System.Windows.Forms.CheckBox()
        Me._lblQBIIFDir_0 = New System.Windows.Forms.Label()
        Me._lblQBFile_0 = New System.Windows.Forms.Label()
        Me._txtQBPatternCode_0 = New System.Windows.Forms.TextBox()
        Me._txtQBCode_0 = New System.Windows.Forms.TextBox()
        Me._lblQBCompanyName_1 = New System.Windows.Forms.Label()
        Me._chkfilQBNameAct_1 = New System.Windows.Forms.CheckBox()
        Me._lblQBIIFDir_1 = New System.Windows.Forms.Label()
        Me._lblQBFile_1 = New System.Windows.Forms.Label()
        Me._txtQBPatternCode_1 = New System.Windows.Forms.TextBox()
        Me._txtQBCode_1 = New System.Windows.Forms.TextBox()
        Me._lblQBCompanyName_2 = New System.Windows.Forms.Label()
        Me._chkfilQBNameAct_2 = New System.Windows.Forms.CheckBox()
        Me._lblQBIIFDir_2 = New System.Windows.Forms.Label()
        Me._lblQBFile_2 = New System.Windows.Forms.Label()
        Me._txtQBPatternCode_2 = New System.Windows.Forms.TextBox()
        Me._txtQBCode_2 = New System.Windows.Forms.TextBox()
        Me._lblQBCompanyName_3 = New System.Windows.Forms.Label()
        Me._chkfilQBNameAct_3 = New System.Windows.Forms.CheckBox()
        Me._lblQBIIFDir_3 = New System.Windows.Forms.Label()
        Me._lblQBFile_3 = New System.Windows.Forms.Label()
        Me._txtQBPatternCode_3 = New System.Windows.Forms.TextBox()
        Me._txtQBCode_3 = New System.Windows.Forms.TextBox()
        Me._lblQBCompanyName_4 = New System.Windows.Forms.Label()
        Me._chkfilQBNameAct_4 = New System.Windows.Forms.CheckBox()
        Me._lblQBIIFDir_4 = New System.Windows.Forms.Label()
        Me._lblQBFile_4 = New System.Windows.Forms.Label()
        Me._txtQBPatternCode_4 = New System.Windows.Forms.TextBox()
        Me._txtQBCode_4 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtQBNameFromFileB4 = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.fraQBFiles.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraQBFiles
        '
        Me.fraQBFiles.Location = New System.Drawing.Point(8, 8)
        Me.fraQBFiles.Name = "fraQBFiles"
        Me.fraQBFiles.Size = New System.Drawing.Size(900, 201)
        Me.fraQBFiles.TabIndex = 0
        Me.fraQBFiles.Text = "Folders and patterns per company (double-click a name, folder or company folder to set it)"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Company"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(216, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Active"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(267, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(230, 21)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Import folder"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(503, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(230, 21)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Company file folder"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(739, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 21)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Pattern"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(825, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 21)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Code"
        '
        '_lblQBCompanyName_0
        '
        Me._lblQBCompanyName_0.Location = New System.Drawing.Point(10, 45)
        Me._lblQBCompanyName_0.Name = "_lblQBCompanyName_0"
        Me._lblQBCompanyName_0.Size = New System.Drawing.Size(200, 21)
        Me._lblQBCompanyName_0.TabIndex = 7
        Me._lblQBCompanyName_0.Tag = "lblQBCompanyName"
        Me._lblQBCompanyName_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_chkfilQBNameAct_0
        '
        Me._chkfilQBNameAct_0.Location = New System.Drawing.Point(216, 45)
        Me._chkfilQBNameAct_0.Name = "_chkfilQBNameAct_0"
        Me._chkfilQBNameAct_0.Size = New System.Drawing.Size(45, 21)
        Me._chkfilQBNameAct_0.TabIndex = 8
        Me._chkfilQBNameAct_0.Tag = "chkfilQBNameAct"
        '
        '_lblQBIIFDir_0
        '
        Me._lblQBIIFDir_0.Location = New System.Drawing.Point(267, 45)
        Me._lblQBIIFDir_0.Name = "_lblQBIIFDir_0"
        Me._lblQBIIFDir_0.Size = New System.Drawing.Size(230, 21)
        Me._lblQBIIFDir_0.TabIndex = 9
        Me._lblQBIIFDir_0.Tag = "lblQBIIFDir"
        Me._lblQBIIFDir_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_lblQBFile_0
        '
        Me._lblQBFile_0.Location = New System.Drawing.Point(503, 45)
        Me._lblQBFile_0.Name = "_lblQBFile_0"
        Me._lblQBFile_0.Size = New System.Drawing.Size(230, 21)
        Me._lblQBFile_0.TabIndex = 10
        Me._lblQBFile_0.Tag = "lblQBFile"
        Me._lblQBFile_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_txtQBPatternCode_0
        '
        Me._txtQBPatternCode_0.Location = New System.Drawing.Point(739, 45)
        Me._txtQBPatternCode_0.Name = "_txtQBPatternCode_0"
        Me._txtQBPatternCode_0.Size = New System.Drawing.Size(80, 21)
        Me._txtQBPatternCode_0.TabIndex = 11
        Me._txtQBPatternCode_0.Tag = "txtQBPatternCode"
        '
        '_txtQBCode_0
        '
        Me._txtQBCode_0.Location = New System.Drawing.Point(825, 45)
        Me._txtQBCode_0.Name = "_txtQBCode_0"
        Me._txtQBCode_0.Size = New System.Drawing.Size(50, 21)
        Me._txtQBCode_0.TabIndex = 12
        Me._txtQBCode_0.Tag = "txtQBCode"
        '
        '_lblQBCompanyName_1
        '
        Me._lblQBCompanyName_1.Location = New System.Drawing.Point(10, 70)
        Me._lblQBCompanyName_1.Name = "_lblQBCompanyName_1"
        Me._lblQBCompanyName_1.Size = New System.Drawing.Size(200, 21)
        Me._lblQBCompanyName_1.TabIndex = 13
        Me._lblQBCompanyName_1.Tag = "lblQBCompanyName"
        Me._lblQBCompanyName_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_chkfilQBNameAct_1
        '
        Me._chkfilQBNameAct_1.Location = New System.Drawing.Point(216, 70)
        Me._chkfilQBNameAct_1.Name = "_chkfilQBNameAct_1"
        Me._chkfilQBNameAct_1.Size = New System.Drawing.Size(45, 21)
        Me._chkfilQBNameAct_1.TabIndex = 14
        Me._chkfilQBNameAct_1.Tag = "chkfilQBNameAct"
        '
        '_lblQBIIFDir_1
        '
        Me._lblQBIIFDir_1.Location = New System.Drawing.Point(267, 70)
        Me._lblQBIIFDir_1.Name = "_lblQBIIFDir_1"
        Me._lblQBIIFDir_1.Size = New System.Drawing.Size(230, 21)
        Me._lblQBIIFDir_1.TabIndex = 15
        Me._lblQBIIFDir_1.Tag = "lblQBIIFDir"
        Me._lblQBIIFDir_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_lblQBFile_1
        '
        Me._lblQBFile_1.Location = New System.Drawing.Point(503, 70)
        Me._lblQBFile_1.Name = "_lblQBFile_1"
        Me._lblQBFile_1.Size = New System.Drawing.Size(230, 21)
        Me._lblQBFile_1.TabIndex = 16
        Me._lblQBFile_1.Tag = "lblQBFile"
        Me._lblQBFile_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_txtQBPatternCode_1
        '
        Me._txtQBPatternCode_1.Location = New System.Drawing.Point(739, 70)
        Me._txtQBPatternCode_1.Name = "_txtQBPatternCode_1"
        Me._txtQBPatternCode_1.Size = New System.Drawing.Size(80, 21)
        Me._txtQBPatternCode_1.TabIndex = 17
        Me._txtQBPatternCode_1.Tag = "txtQBPatternCode"
        '
        '_txtQBCode_1
        '
        Me._txtQBCode_1.Location = New System.Drawing.Point(825, 70)
        Me._txtQBCode_1.Name = "_txtQBCode_1"
        Me._txtQBCode_1.Size = New System.Drawing.Size(50, 21)
        Me._txtQBCode_1.TabIndex = 18
        Me._txtQBCode_1.Tag = "txtQBCode"
        '
        '_lblQBCompanyName_2
        '
        Me._lblQBCompanyName_2.Location = New System.Drawing.Point(10, 95)
        Me._lblQBCompanyName_2.Name = "_lblQBCompanyName_2"
        Me._lblQBCompanyName_2.Size = New System.Drawing.Size(200, 21)
        Me._lblQBCompanyName_2.TabIndex = 19
        Me._lblQBCompanyName_2.Tag = "lblQBCompanyName"
        Me._lblQBCompanyName_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_chkfilQBNameAct_2
        '
        Me._chkfilQBNameAct_2.Location = New System.Drawing.Point(216, 95)
        Me._chkfilQBNameAct_2.Name = "_chkfilQBNameAct_2"
        Me._chkfilQBNameAct_2.Size = New System.Drawing.Size(45, 21)
        Me._chkfilQBNameAct_2.TabIndex = 20
        Me._chkfilQBNameAct_2.Tag = "chkfilQBNameAct"
        '
        '_lblQBIIFDir_2
        '
        Me._lblQBIIFDir_2.Location = New System.Drawing.Point(267, 95)
        Me._lblQBIIFDir_2.Name = "_lblQBIIFDir_2"
        Me._lblQBIIFDir_2.Size = New System.Drawing.Size(230, 21)
        Me._lblQBIIFDir_2.TabIndex = 21
        Me._lblQBIIFDir_2.Tag = "lblQBIIFDir"
        Me._lblQBIIFDir_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_lblQBFile_2
        '
        Me._lblQBFile_2.Location = New System.Drawing.Point(503, 95)
        Me._lblQBFile_2.Name = "_lblQBFile_2"
        Me._lblQBFile_2.Size = New System.Drawing.Size(230, 21)
        Me._lblQBFile_2.TabIndex = 22
        Me._lblQBFile_2.Tag = "lblQBFile"
        Me._lblQBFile_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_txtQBPatternCode_2
        '
        Me._txtQBPatternCode_2.Location = New System.Drawing.Point(739, 95)
        Me._txtQBPatternCode_2.Name = "_txtQBPatternCode_2"
        Me._txtQBPatternCode_2.Size = New System.Drawing.Size(80, 21)
        Me._txtQBPatternCode_2.TabIndex = 23
        Me._txtQBPatternCode_2.Tag = "txtQBPatternCode"
        '
        '_txtQBCode_2
        '
        Me._txtQBCode_2.Location = New System.Drawing.Point(825, 95)
        Me._txtQBCode_2.Name = "_txtQBCode_2"
        Me._txtQBCode_2.Size = New System.Drawing.Size(50, 21)
        Me._txtQBCode_2.TabIndex = 24
        Me._txtQBCode_2.Tag = "txtQBCode"
        '
        '_lblQBCompanyName_3
        '
        Me._lblQBCompanyName_3.Location = New System.Drawing.Point(10, 120)
        Me._lblQBCompanyName_3.Name = "_lblQBCompanyName_3"
        Me._lblQBCompanyName_3.Size = New System.Drawing.Size(200, 21)
        Me._lblQBCompanyName_3.TabIndex = 25
        Me._lblQBCompanyName_3.Tag = "lblQBCompanyName"
        Me._lblQBCompanyName_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_chkfilQBNameAct_3
        '
        Me._chkfilQBNameAct_3.Location = New System.Drawing.Point(216, 120)
        Me._chkfilQBNameAct_3.Name = "_chkfilQBNameAct_3"
        Me._chkfilQBNameAct_3.Size = New System.Drawing.Size(45, 21)
        Me._chkfilQBNameAct_3.TabIndex = 26
        Me._chkfilQBNameAct_3.Tag = "chkfilQBNameAct"
        '
        '_lblQBIIFDir_3
        '
        Me._lblQBIIFDir_3.Location = New System.Drawing.Point(267, 120)
        Me._lblQBIIFDir_3.Name = "_lblQBIIFDir_3"
        Me._lblQBIIFDir_3.Size = New System.Drawing.Size(230, 21)
        Me._lblQBIIFDir_3.TabIndex = 27
        Me._lblQBIIFDir_3.Tag = "lblQBIIFDir"
        Me._lblQBIIFDir_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_lblQBFile_3
        '
        Me._lblQBFile_3.Location = New System.Drawing.Point(503, 120)
        Me._lblQBFile_3.Name = "_lblQBFile_3"
        Me._lblQBFile_3.Size = New System.Drawing.Size(230, 21)
        Me._lblQBFile_3.TabIndex = 28
        Me._lblQBFile_3.Tag = "lblQBFile"
        Me._lblQBFile_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_txtQBPatternCode_3
        '
        Me._txtQBPatternCode_3.Location = New System.Drawing.Point(739, 120)
        Me._txtQBPatternCode_3.Name = "_txtQBPatternCode_3"
        Me._txtQBPatternCode_3.Size = New System.Drawing.Size(80, 21)
        Me._txtQBPatternCode_3.TabIndex = 29
        Me._txtQBPatternCode_3.Tag = "txtQBPatternCode"
        '
        '_txtQBCode_3
        '
        Me._txtQBCode_3.Location = New System.Drawing.Point(825, 120)
        Me._txtQBCode_3.Name = "_txtQBCode_3"
        Me._txtQBCode_3.Size = New System.Drawing.Size(50, 21)
        Me._txtQBCode_3.TabIndex = 30
        Me._txtQBCode_3.Tag = "txtQBCode"
        '
        '_lblQBCompanyName_4
        '
        Me._lblQBCompanyName_4.Location = New System.Drawing.Point(10, 145)
        Me._lblQBCompanyName_4.Name = "_lblQBCompanyName_4"
        Me._lblQBCompanyName_4.Size = New System.Drawing.Size(200, 21)
        Me._lblQBCompanyName_4.TabIndex = 31
        Me._lblQBCompanyName_4.Tag = "lblQBCompanyName"
        Me._lblQBCompanyName_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_chkfilQBNameAct_4
        '
        Me._chkfilQBNameAct_4.Location = New System.Drawing.Point(216, 145)
        Me._chkfilQBNameAct_4.Name = "_chkfilQBNameAct_4"
        Me._chkfilQBNameAct_4.Size = New System.Drawing.Size(45, 21)
        Me._chkfilQBNameAct_4.TabIndex = 32
        Me._chkfilQBNameAct_4.Tag = "chkfilQBNameAct"
        '
        '_lblQBIIFDir_4
        '
        Me._lblQBIIFDir_4.Location = New System.Drawing.Point(267, 145)
        Me._lblQBIIFDir_4.Name = "_lblQBIIFDir_4"
        Me._lblQBIIFDir_4.Size = New System.Drawing.Size(230, 21)
        Me._lblQBIIFDir_4.TabIndex = 33
        Me._lblQBIIFDir_4.Tag = "lblQBIIFDir"
        Me._lblQBIIFDir_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_lblQBFile_4
        '
        Me._lblQBFile_4.Location = New System.Drawing.Point(503, 145)
        Me._lblQBFile_4.Name = "_lblQBFile_4"
        Me._lblQBFile_4.Size = New System.Drawing.Size(230, 21)
        Me._lblQBFile_4.TabIndex = 34
        Me._lblQBFile_4.Tag = "lblQBFile"
        Me._lblQBFile_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        '
        '_txtQBPatternCode_4
        '
        Me._txtQBPatternCode_4.Location = New System.Drawing.Point(739, 145)
        Me._txtQBPatternCode_4.Name = "_txtQBPatternCode_4"
        Me._txtQBPatternCode_4.Size = New System.Drawing.Size(80, 21)
        Me._txtQBPatternCode_4.TabIndex = 35
        Me._txtQBPatternCode_4.Tag = "txtQBPatternCode"
        '
        '_txtQBCode_4
        '
        Me._txtQBCode_4.Location = New System.Drawing.Point(825, 145)
        Me._txtQBCode_4.Name = "_txtQBCode_4"
        Me._txtQBCode_4.Size = New System.Drawing.Size(50, 21)
        Me._txtQBCode_4.TabIndex = 36
        Me._txtQBCode_4.Tag = "txtQBCode"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(250, 21)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "Company name in the file name ends before:"
        '
        'txtQBNameFromFileB4
        '
        Me.txtQBNameFromFileB4.Location = New System.Drawing.Point(266, 170)
        Me.txtQBNameFromFileB4.Name = "txtQBNameFromFileB4"
        Me.txtQBNameFromFileB4.Size = New System.Drawing.Size(80, 21)
        Me.txtQBNameFromFileB4.TabIndex = 38
        Me.txtQBNameFromFileB4.Tag = "txtQBNameFromFileB4"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(8, 219)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(110, 28)
        Me.cmdClose.TabIndex = 39
        Me.cmdClose.Text = "Save and Close"
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.Location = New System.Drawing.Point(126, 219)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.Size = New System.Drawing.Size(110, 28)
        Me.cmdSaveSettings.TabIndex = 40
        Me.cmdSaveSettings.Text = "Save Settings"
        '
        'cmdReturn
        '
        Me.cmdReturn.Location = New System.Drawing.Point(244, 219)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.Size = New System.Drawing.Size(110, 28)
        Me.cmdReturn.TabIndex = 41
        Me.cmdReturn.Text = "Return"
        Me.fraQBFiles.Controls.Add(Me.Label1)
        Me.fraQBFiles.Controls.Add(Me.Label2)
        Me.fraQBFiles.Controls.Add(Me.Label3)
        Me.fraQBFiles.Controls.Add(Me.Label4)
        Me.fraQBFiles.Controls.Add(Me.Label5)
        Me.fraQBFiles.Controls.Add(Me.Label6)
        Me.fraQBFiles.Controls.Add(Me._lblQBCompanyName_0)
        Me.fraQBFiles.Controls.Add(Me._chkfilQBNameAct_0)
        Me.fraQBFiles.Controls.Add(Me._lblQBIIFDir_0)
        Me.fraQBFiles.Controls.Add(Me._lblQBFile_0)
        Me.fraQBFiles.Controls.Add(Me._txtQBPatternCode_0)
        Me.fraQBFiles.Controls.Add(Me._txtQBCode_0)
        Me.fraQBFiles.Controls.Add(Me._lblQBCompanyName_1)
        Me.fraQBFiles.Controls.Add(Me._chkfilQBNameAct_1)
        Me.fraQBFiles.Controls.Add(Me._lblQBIIFDir_1)
        Me.fraQBFiles.Controls.Add(Me._lblQBFile_1)
        Me.fraQBFiles.Controls.Add(Me._txtQBPatternCode_1)
        Me.fraQBFiles.Controls.Add(Me._txtQBCode_1)
        Me.fraQBFiles.Controls.Add(Me._lblQBCompanyName_2)
        Me.fraQBFiles.Controls.Add(Me._chkfilQBNameAct_2)
        Me.fraQBFiles.Controls.Add(Me._lblQBIIFDir_2)
        Me.fraQBFiles.Controls.Add(Me._lblQBFile_2)
        Me.fraQBFiles.Controls.Add(Me._txtQBPatternCode_2)
        Me.fraQBFiles.Controls.Add(Me._txtQBCode_2)
        Me.fraQBFiles.Controls.Add(Me._lblQBCompanyName_3)
        Me.fraQBFiles.Controls.Add(Me._chkfilQBNameAct_3)
        Me.fraQBFiles.Controls.Add(Me._lblQBIIFDir_3)
        Me.fraQBFiles.Controls.Add(Me._lblQBFile_3)
        Me.fraQBFiles.Controls.Add(Me._txtQBPatternCode_3)
        Me.fraQBFiles.Controls.Add(Me._txtQBCode_3)
        Me.fraQBFiles.Controls.Add(Me._lblQBCompanyName_4)
        Me.fraQBFiles.Controls.Add(Me._chkfilQBNameAct_4)
        Me.fraQBFiles.Controls.Add(Me._lblQBIIFDir_4)
        Me.fraQBFiles.Controls.Add(Me._lblQBFile_4)
        Me.fraQBFiles.Controls.Add(Me._txtQBPatternCode_4)
        Me.fraQBFiles.Controls.Add(Me._txtQBCode_4)
        Me.fraQBFiles.Controls.Add(Me.Label7)
        Me.fraQBFiles.Controls.Add(Me.txtQBNameFromFileB4)
        '
        'frmQBFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96!, 96!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(916, 255)
        Me.Controls.Add(Me.fraQBFiles)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdReturn)
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQBFiles"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IIFImporter2 - Company Files"
        Me.lblQBCompanyName = New List(Of System.Windows.Forms.Label)(New System.Windows.Forms.Label() {Me._lblQBCompanyName_0, Me._lblQBCompanyName_1, Me._lblQBCompanyName_2, Me._lblQBCompanyName_3, Me._lblQBCompanyName_4})
        Me.chkfilQBNameAct = New List(Of System.Windows.Forms.CheckBox)(New System.Windows.Forms.CheckBox() {Me._chkfilQBNameAct_0, Me._chkfilQBNameAct_1, Me._chkfilQBNameAct_2, Me._chkfilQBNameAct_3, Me._chkfilQBNameAct_4})
        Me.lblQBIIFDir = New List(Of System.Windows.Forms.Label)(New System.Windows.Forms.Label() {Me._lblQBIIFDir_0, Me._lblQBIIFDir_1, Me._lblQBIIFDir_2, Me._lblQBIIFDir_3, Me._lblQBIIFDir_4})
        Me.lblQBFile = New List(Of System.Windows.Forms.Label)(New System.Windows.Forms.Label() {Me._lblQBFile_0, Me._lblQBFile_1, Me._lblQBFile_2, Me._lblQBFile_3, Me._lblQBFile_4})
        Me.txtQBPatternCode = New List(Of System.Windows.Forms.TextBox)(New System.Windows.Forms.TextBox() {Me._txtQBPatternCode_0, Me._txtQBPatternCode_1, Me._txtQBPatternCode_2, Me._txtQBPatternCode_3, Me._txtQBPatternCode_4})
        Me.txtQBCode = New List(Of System.Windows.Forms.TextBox)(New System.Windows.Forms.TextBox() {Me._txtQBCode_0, Me._txtQBCode_1, Me._txtQBCode_2, Me._txtQBCode_3, Me._txtQBCode_4})
        Me.fraQBFiles.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
#End Region
End Class
