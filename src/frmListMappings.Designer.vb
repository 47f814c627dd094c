Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmListMappings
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
    Public WithEvents fraRepAccnt As System.Windows.Forms.GroupBox
    Public WithEvents chkRepActiveAccnt As System.Windows.Forms.CheckBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents _cboRepAccnt_0 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepAccnt_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepAccnt_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepAccnt_3 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepAccnt_4 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepAccnt_5 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepAccnt_6 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepAccnt_7 As System.Windows.Forms.ComboBox
    Public WithEvents fraRepVendor As System.Windows.Forms.GroupBox
    Public WithEvents chkRepActiveVendors As System.Windows.Forms.CheckBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents _cboRepVendor_0 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepVendor_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepVendor_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepVendor_3 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepVendor_4 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepVendor_5 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepVendor_6 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepVendor_7 As System.Windows.Forms.ComboBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Public WithEvents cmdReturn As System.Windows.Forms.Button
    'Control arrays, in index order: the code reads them as X(i), X.Count and X.Item(i).
    Public cboRepAccnt As List(Of System.Windows.Forms.ComboBox)
    Public cboRepVendor As List(Of System.Windows.Forms.ComboBox)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.fraRepAccnt = New System.Windows.Forms.GroupBox()
        Me.chkRepActiveAccnt = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._cboRepAccnt_0 = New System.Windows.Forms.ComboBox()
        Me._cboRepAccnt_1 = New System.Windows.Forms.ComboBox()
        Me._cboRepAccnt_2 = New System.Windows.Forms.ComboBox()
        Me._cboRepAccnt_3 = New System.Windows.Forms.ComboBox()
        Me._cboRepAccnt_4 = New System.Windows.Forms.ComboBox()
        Me._cboRepAccnt_5 = New System.Windows.Forms.ComboBox()
        Me._cboRepAccnt_6 = New System.Windows.Forms.ComboBox()
        Me._cboRepAccnt_7 = New System.Windows.Forms.ComboBox()
        Me.fraRepVendor = New System.Windows.Forms.GroupBox()
        Me.chkRepActiveVendors = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me._cboRepVendor_0 = New System.Windows.Forms.ComboBox()
        Me._cboRepVendor_1 = New System.Windows.Forms.ComboBox()
        Me._cboRepVendor_2 = New System.Windows.Forms.ComboBox()
        Me._cboRepVendor_3 = New System.Windows.Forms.ComboBox()
        Me._cboRepVendor_4 = New System.Windows.Forms.ComboBox()
        Me._cboRepVendor_5 = New System.Windows.Forms.ComboBox()
        Me._cboRepVendor_6 = New System.Windows.Forms.ComboBox()
        Me._cboRepVendor_7 = New System.Windows.Forms.ComboBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.fraRepAccnt.SuspendLayout()
        Me.fraRepVendor.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraRepAccnt
        '
        Me.fraRepAccnt.Location = New System.Drawing.Point(8, 8)
        Me.fraRepAccnt.Name = "fraRepAccnt"
        Me.fraRepAccnt.Size = New System.Drawing.Size(300, 276)
        Me.fraRepAccnt.TabIndex = 0
        Me.fraRepAccnt.Text = "Account lists"
        '
        'chkRepActiveAccnt
        '
        Me.chkRepActiveAccnt.Location = New System.Drawing.Point(10, 20)
        Me.chkRepActiveAccnt.Name = "chkRepActiveAccnt"
        Me.chkRepActiveAccnt.Size = New System.Drawing.Size(270, 21)
        Me.chkRepActiveAccnt.TabIndex = 1
        Me.chkRepActiveAccnt.Tag = "chkRepActiveAccnt"
        Me.chkRepActiveAccnt.Text = "Use these mappings"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(270, 21)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Column or value in the file=IIF name"
        '
        '_cboRepAccnt_0
        '
        Me._cboRepAccnt_0.Location = New System.Drawing.Point(10, 70)
        Me._cboRepAccnt_0.Name = "_cboRepAccnt_0"
        Me._cboRepAccnt_0.Size = New System.Drawing.Size(270, 21)
        Me._cboRepAccnt_0.TabIndex = 3
        Me._cboRepAccnt_0.Tag = "cboRepAccnt"
        '
        '_cboRepAccnt_1
        '
        Me._cboRepAccnt_1.Location = New System.Drawing.Point(10, 95)
        Me._cboRepAccnt_1.Name = "_cboRepAccnt_1"
        Me._cboRepAccnt_1.Size = New System.Drawing.Size(270, 21)
        Me._cboRepAccnt_1.TabIndex = 4
        Me._cboRepAccnt_1.Tag = "cboRepAccnt"
        '
        '_cboRepAccnt_2
        '
        Me._cboRepAccnt_2.Location = New System.Drawing.Point(10, 120)
        Me._cboRepAccnt_2.Name = "_cboRepAccnt_2"
        Me._cboRepAccnt_2.Size = New System.Drawing.Size(270, 21)
        Me._cboRepAccnt_2.TabIndex = 5
        Me._cboRepAccnt_2.Tag = "cboRepAccnt"
        '
        '_cboRepAccnt_3
        '
        Me._cboRepAccnt_3.Location = New System.Drawing.Point(10, 145)
        Me._cboRepAccnt_3.Name = "_cboRepAccnt_3"
        Me._cboRepAccnt_3.Size = New System.Drawing.Size(270, 21)
        Me._cboRepAccnt_3.TabIndex = 6
        Me._cboRepAccnt_3.Tag = "cboRepAccnt"
        '
        '_cboRepAccnt_4
        '
        Me._cboRepAccnt_4.Location = New System.Drawing.Point(10, 170)
        Me._cboRepAccnt_4.Name = "_cboRepAccnt_4"
        Me._cboRepAccnt_4.Size = New System.Drawing.Size(270, 21)
        Me._cboRepAccnt_4.TabIndex = 7
        Me._cboRepAccnt_4.Tag = "cboRepAccnt"
        '
        '_cboRepAccnt_5
        '
        Me._cboRepAccnt_5.Location = New System.Drawing.Point(10, 195)
        Me._cboRepAccnt_5.Name = "_cboRepAccnt_5"
        Me._cboRepAccnt_5.Size = New System.Drawing.Size(270, 21)
        Me._cboRepAccnt_5.TabIndex = 8
        Me._cboRepAccnt_5.Tag = "cboRepAccnt"
        '
        '_cboRepAccnt_6
        '
        Me._cboRepAccnt_6.Location = New System.Drawing.Point(10, 220)
        Me._cboRepAccnt_6.Name = "_cboRepAccnt_6"
        Me._cboRepAccnt_6.Size = New System.Drawing.Size(270, 21)
        Me._cboRepAccnt_6.TabIndex = 9
        Me._cboRepAccnt_6.Tag = "cboRepAccnt"
        '
        '_cboRepAccnt_7
        '
        Me._cboRepAccnt_7.Location = New System.Drawing.Point(10, 245)
        Me._cboRepAccnt_7.Name = "_cboRepAccnt_7"
        Me._cboRepAccnt_7.Size = New System.Drawing.Size(270, 21)
        Me._cboRepAccnt_7.TabIndex = 10
        Me._cboRepAccnt_7.Tag = "cboRepAccnt"
        '
        'fraRepVendor
        '
        Me.fraRepVendor.Location = New System.Drawing.Point(316, 8)
        Me.fraRepVendor.Name = "fraRepVendor"
        Me.fraRepVendor.Size = New System.Drawing.Size(300, 276)
        Me.fraRepVendor.TabIndex = 11
        Me.fraRepVendor.Text = "Vendor lists"
        '
        'chkRepActiveVendors
        '
        Me.chkRepActiveVendors.Location = New System.Drawing.Point(10, 20)
        Me.chkRepActiveVendors.Name = "chkRepActiveVendors"
        Me.chkRepActiveVendors.Size = New System.Drawing.Size(270, 21)
        Me.chkRepActiveVendors.TabIndex = 12
        Me.chkRepActiveVendors.Tag = "chkRepActiveVendors"
        Me.chkRepActiveVendors.Text = "Use these mappings"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(270, 21)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Column in the file=IIF name"
        '
        '_cboRepVendor_0
        '
        Me._cboRepVendor_0.Location = New System.Drawing.Point(10, 70)
        Me._cboRepVendor_0.Name = "_cboRepVendor_0"
        Me._cboRepVendor_0.Size = New System.Drawing.Size(270, 21)
        Me._cboRepVendor_0.TabIndex = 14
        Me._cboRepVendor_0.Tag = "cboRepVendor"
        '
        '_cboRepVendor_1
        '
        Me._cboRepVendor_1.Location = New System.Drawing.Point(10, 95)
        Me._cboRepVendor_1.Name = "_cboRepVendor_1"
        Me._cboRepVendor_1.Size = New System.Drawing.Size(270, 21)
        Me._cboRepVendor_1.TabIndex = 15
        Me._cboRepVendor_1.Tag = "cboRepVendor"
        '
        '_cboRepVendor_2
        '
        Me._cboRepVendor_2.Location = New System.Drawing.Point(10, 120)
        Me._cboRepVendor_2.Name = "_cboRepVendor_2"
        Me._cboRepVendor_2.Size = New System.Drawing.Size(270, 21)
        Me._cboRepVendor_2.TabIndex = 16
        Me._cboRepVendor_2.Tag = "cboRepVendor"
        '
        '_cboRepVendor_3
        '
        Me._cboRepVendor_3.Location = New System.Drawing.Point(10, 145)
        Me._cboRepVendor_3.Name = "_cboRepVendor_3"
        Me._cboRepVendor_3.Size = New System.Drawing.Size(270, 21)
        Me._cboRepVendor_3.TabIndex = 17
        Me._cboRepVendor_3.Tag = "cboRepVendor"
        '
        '_cboRepVendor_4
        '
        Me._cboRepVendor_4.Location = New System.Drawing.Point(10, 170)
        Me._cboRepVendor_4.Name = "_cboRepVendor_4"
        Me._cboRepVendor_4.Size = New System.Drawing.Size(270, 21)
        Me._cboRepVendor_4.TabIndex = 18
        Me._cboRepVendor_4.Tag = "cboRepVendor"
        '
        '_cboRepVendor_5
        '
        Me._cboRepVendor_5.Location = New System.Drawing.Point(10, 195)
        Me._cboRepVendor_5.Name = "_cboRepVendor_5"
        Me._cboRepVendor_5.Size = New System.Drawing.Size(270, 21)
        Me._cboRepVendor_5.TabIndex = 19
        Me._cboRepVendor_5.Tag = "cboRepVendor"
        '
        '_cboRepVendor_6
        '
        Me._cboRepVendor_6.Location = New System.Drawing.Point(10, 220)
        Me._cboRepVendor_6.Name = "_cboRepVendor_6"
        Me._cboRepVendor_6.Size = New System.Drawing.Size(270, 21)
        Me._cboRepVendor_6.TabIndex = 20
        Me._cboRepVendor_6.Tag = "cboRepVendor"
        '
        '_cboRepVendor_7
        '
        Me._cboRepVendor_7.Location = New System.Drawing.Point(10, 245)
        Me._cboRepVendor_7.Name = "_cboRepVendor_7"
        Me._cboRepVendor_7.Size = New System.Drawing.Size(270, 21)
        Me._cboRepVendor_7.TabIndex = 21
        Me._cboRepVendor_7.Tag = "cboRepVendor"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(8, 294)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(110, 28)
        Me.cmdClose.TabIndex = 22
        Me.cmdClose.Text = "Save and Close"
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.Location = New System.Drawing.Point(126, 294)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.Size = New System.Drawing.Size(110, 28)
        Me.cmdSaveSettings.TabIndex = 23
        Me.cmdSaveSettings.Text = "Save Settings"
        '
        'cmdReturn
        '
        Me.cmdReturn.Location = New System.Drawing.Point(244, 294)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.Size = New System.Drawing.Size(110, 28)
        Me.cmdReturn.TabIndex = 24
        Me.cmdReturn.Text = "Return"
        Me.fraRepAccnt.Controls.Add(Me.chkRepActiveAccnt)
        Me.fraRepAccnt.Controls.Add(Me.Label1)
        Me.fraRepAccnt.Controls.Add(Me._cboRepAccnt_0)
        Me.fraRepAccnt.Controls.Add(Me._cboRepAccnt_1)
        Me.fraRepAccnt.Controls.Add(Me._cboRepAccnt_2)
        Me.fraRepAccnt.Controls.Add(Me._cboRepAccnt_3)
        Me.fraRepAccnt.Controls.Add(Me._cboRepAccnt_4)
        Me.fraRepAccnt.Controls.Add(Me._cboRepAccnt_5)
        Me.fraRepAccnt.Controls.Add(Me._cboRepAccnt_6)
        Me.fraRepAccnt.Controls.Add(Me._cboRepAccnt_7)
        Me.fraRepVendor.Controls.Add(Me.chkRepActiveVendors)
        Me.fraRepVendor.Controls.Add(Me.Label2)
        Me.fraRepVendor.Controls.Add(Me._cboRepVendor_0)
        Me.fraRepVendor.Controls.Add(Me._cboRepVendor_1)
        Me.fraRepVendor.Controls.Add(Me._cboRepVendor_2)
        Me.fraRepVendor.Controls.Add(Me._cboRepVendor_3)
        Me.fraRepVendor.Controls.Add(Me._cboRepVendor_4)
        Me.fraRepVendor.Controls.Add(Me._cboRepVendor_5)
        Me.fraRepVendor.Controls.Add(Me._cboRepVendor_6)
        Me.fraRepVendor.Controls.Add(Me._cboRepVendor_7)
        '
        'frmListMappings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96!, 96!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(624, 330)
        Me.Controls.Add(Me.fraRepAccnt)
        Me.Controls.Add(Me.fraRepVendor)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdReturn)
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmListMappings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IIFImporter2 - List Mappings"
        Me.cboRepAccnt = New List(Of System.Windows.Forms.ComboBox)(New System.Windows.Forms.ComboBox() {Me._cboRepAccnt_0, Me._cboRepAccnt_1, Me._cboRepAccnt_2, Me._cboRepAccnt_3, Me._cboRepAccnt_4, Me._cboRepAccnt_5, Me._cboRepAccnt_6, Me._cboRepAccnt_7})
        Me.cboRepVendor = New List(Of System.Windows.Forms.ComboBox)(New System.Windows.Forms.ComboBox() {Me._cboRepVendor_0, Me._cboRepVendor_1, Me._cboRepVendor_2, Me._cboRepVendor_3, Me._cboRepVendor_4, Me._cboRepVendor_5, Me._cboRepVendor_6, Me._cboRepVendor_7})
        Me.fraRepAccnt.ResumeLayout(False)
        Me.fraRepVendor.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
#End Region
End Class
