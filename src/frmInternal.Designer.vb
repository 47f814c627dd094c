Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmInternal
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
    Public WithEvents fraInternal As System.Windows.Forms.GroupBox
    Public WithEvents chkRPAAifErr As System.Windows.Forms.CheckBox
    Public WithEvents chkDontUseParseCSV As System.Windows.Forms.CheckBox
    Public WithEvents chkDynamicDLM As System.Windows.Forms.CheckBox
    Public WithEvents chkSysFileObjDontNew As System.Windows.Forms.CheckBox
    Public WithEvents chkDynamicNdxARs As System.Windows.Forms.CheckBox
    Public WithEvents chkTaxesUseOldLine As System.Windows.Forms.CheckBox
    Public WithEvents chkDontUseQBEnglishMsg As System.Windows.Forms.CheckBox
    Public WithEvents chkClearFlagIgnore As System.Windows.Forms.CheckBox
    Public WithEvents chkDontUseIncludedElements As System.Windows.Forms.CheckBox
    Public WithEvents chkDontDoSpecial As System.Windows.Forms.CheckBox
    Public WithEvents chkDontAskAgainAccountQueryWarning As System.Windows.Forms.CheckBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Public WithEvents cmdReturn As System.Windows.Forms.Button
    Public WithEvents cboSort As System.Windows.Forms.ComboBox
    Public WithEvents filFind As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.fraInternal = New System.Windows.Forms.GroupBox()
        Me.chkRPAAifErr = New System.Windows.Forms.CheckBox()
        Me.chkDontUseParseCSV = New System.Windows.Forms.CheckBox()
        Me.chkDynamicDLM = New System.Windows.Forms.CheckBox()
        Me.chkSysFileObjDontNew = New System.Windows.Forms.CheckBox()
        Me.chkDynamicNdxARs = New System.Windows.Forms.CheckBox()
        Me.chkTaxesUseOldLine = New System.Windows.Forms.CheckBox()
        Me.chkDontUseQBEnglishMsg = New System.Windows.Forms.CheckBox()
        Me.chkClearFlagIgnore = New System.Windows.Forms.CheckBox()
        Me.chkDontUseIncludedElements = New System.Windows.Forms.CheckBox()
        Me.chkDontDoSpecial = New System.Windows.Forms.CheckBox()
        Me.chkDontAskAgainAccountQueryWarning = New System.Windows.Forms.CheckBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.filFind = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.fraInternal.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraInternal
        '
        Me.fraInternal.Location = New System.Drawing.Point(8, 8)
        Me.fraInternal.Name = "fraInternal"
        Me.fraInternal.Size = New System.Drawing.Size(420, 301)
        Me.fraInternal.TabIndex = 0
        Me.fraInternal.Text = "Internal"
        '
        'chkRPAAifErr
        '
        Me.chkRPAAifErr.Location = New System.Drawing.Point(10, 20)
        Me.chkRPAAifErr.Name = "chkRPAAifErr"
        Me.chkRPAAifErr.Size = New System.Drawing.Size(390, 21)
        Me.chkRPAAifErr.TabIndex = 1
        Me.chkRPAAifErr.Tag = "chkRPAAifErr"
        Me.chkRPAAifErr.Text = "Receive payments: apply the whole amount when no invoice matches"
        '
        'chkDontUseParseCSV
        '
        Me.chkDontUseParseCSV.Location = New System.Drawing.Point(10, 45)
        Me.chkDontUseParseCSV.Name = "chkDontUseParseCSV"
        Me.chkDontUseParseCSV.Size = New System.Drawing.Size(390, 21)
        Me.chkDontUseParseCSV.TabIndex = 2
        Me.chkDontUseParseCSV.Tag = "chkDontUseParseCSV"
        Me.chkDontUseParseCSV.Text = "Split delimited lines simply, without the CSV parser"
        '
        'chkDynamicDLM
        '
        Me.chkDynamicDLM.Location = New System.Drawing.Point(10, 70)
        Me.chkDynamicDLM.Name = "chkDynamicDLM"
        Me.chkDynamicDLM.Size = New System.Drawing.Size(390, 21)
        Me.chkDynamicDLM.TabIndex = 3
        Me.chkDynamicDLM.Tag = "chkDynamicDLM"
        Me.chkDynamicDLM.Text = "Find the delimiter of each file"
        '
        'chkSysFileObjDontNew
        '
        Me.chkSysFileObjDontNew.Location = New System.Drawing.Point(10, 95)
        Me.chkSysFileObjDontNew.Name = "chkSysFileObjDontNew"
        Me.chkSysFileObjDontNew.Size = New System.Drawing.Size(390, 21)
        Me.chkSysFileObjDontNew.TabIndex = 4
        Me.chkSysFileObjDontNew.Tag = "chkSysFileObjDontNew"
        Me.chkSysFileObjDontNew.Text = "Read import files line by line"
        '
        'chkDynamicNdxARs
        '
        Me.chkDynamicNdxARs.Location = New System.Drawing.Point(10, 120)
        Me.chkDynamicNdxARs.Name = "chkDynamicNdxARs"
        Me.chkDynamicNdxARs.Size = New System.Drawing.Size(390, 21)
        Me.chkDynamicNdxARs.TabIndex = 5
        Me.chkDynamicNdxARs.Tag = "chkDynamicNdxARs"
        Me.chkDynamicNdxARs.Text = "Keep a field index per record type"
        '
        'chkTaxesUseOldLine
        '
        Me.chkTaxesUseOldLine.Location = New System.Drawing.Point(10, 145)
        Me.chkTaxesUseOldLine.Name = "chkTaxesUseOldLine"
        Me.chkTaxesUseOldLine.Size = New System.Drawing.Size(390, 21)
        Me.chkTaxesUseOldLine.TabIndex = 6
        Me.chkTaxesUseOldLine.Tag = "chkTaxesUseOldLine"
        Me.chkTaxesUseOldLine.Text = "Sales tax lines the old way"
        '
        'chkDontUseQBEnglishMsg
        '
        Me.chkDontUseQBEnglishMsg.Location = New System.Drawing.Point(10, 170)
        Me.chkDontUseQBEnglishMsg.Name = "chkDontUseQBEnglishMsg"
        Me.chkDontUseQBEnglishMsg.Size = New System.Drawing.Size(390, 21)
        Me.chkDontUseQBEnglishMsg.TabIndex = 7
        Me.chkDontUseQBEnglishMsg.Tag = "chkDontUseQBEnglishMsg"
        Me.chkDontUseQBEnglishMsg.Text = "Show QuickBooks' own error messages"
        '
        'chkClearFlagIgnore
        '
        Me.chkClearFlagIgnore.Location = New System.Drawing.Point(10, 195)
        Me.chkClearFlagIgnore.Name = "chkClearFlagIgnore"
        Me.chkClearFlagIgnore.Size = New System.Drawing.Size(390, 21)
        Me.chkClearFlagIgnore.TabIndex = 8
        Me.chkClearFlagIgnore.Tag = "chkClearFlagIgnore"
        Me.chkClearFlagIgnore.Text = "Ignore the CLEAR field of transactions"
        '
        'chkDontUseIncludedElements
        '
        Me.chkDontUseIncludedElements.Location = New System.Drawing.Point(10, 220)
        Me.chkDontUseIncludedElements.Name = "chkDontUseIncludedElements"
        Me.chkDontUseIncludedElements.Size = New System.Drawing.Size(390, 21)
        Me.chkDontUseIncludedElements.TabIndex = 9
        Me.chkDontUseIncludedElements.Tag = "chkDontUseIncludedElements"
        Me.chkDontUseIncludedElements.Text = "Do not limit queries to the elements used"
        '
        'chkDontDoSpecial
        '
        Me.chkDontDoSpecial.Location = New System.Drawing.Point(10, 245)
        Me.chkDontDoSpecial.Name = "chkDontDoSpecial"
        Me.chkDontDoSpecial.Size = New System.Drawing.Size(390, 21)
        Me.chkDontDoSpecial.TabIndex = 10
        Me.chkDontDoSpecial.Tag = "chkDontDoSpecial"
        Me.chkDontDoSpecial.Text = "Send registration fields as they are"
        '
        'chkDontAskAgainAccountQueryWarning
        '
        Me.chkDontAskAgainAccountQueryWarning.Location = New System.Drawing.Point(10, 270)
        Me.chkDontAskAgainAccountQueryWarning.Name = "chkDontAskAgainAccountQueryWarning"
        Me.chkDontAskAgainAccountQueryWarning.Size = New System.Drawing.Size(390, 21)
        Me.chkDontAskAgainAccountQueryWarning.TabIndex = 11
        Me.chkDontAskAgainAccountQueryWarning.Tag = "chkDontAskAgainAccountQueryWarning"
        Me.chkDontAskAgainAccountQueryWarning.Text = "Do not warn again when accounts cannot be read"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(8, 319)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(110, 28)
        Me.cmdClose.TabIndex = 12
        Me.cmdClose.Text = "Save and Close"
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.Location = New System.Drawing.Point(126, 319)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.Size = New System.Drawing.Size(110, 28)
        Me.cmdSaveSettings.TabIndex = 13
        Me.cmdSaveSettings.Text = "Save Settings"
        '
        'cmdReturn
        '
        Me.cmdReturn.Location = New System.Drawing.Point(244, 319)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.Size = New System.Drawing.Size(110, 28)
        Me.cmdReturn.TabIndex = 14
        Me.cmdReturn.Text = "Return"
        '
        'cboSort
        '
        Me.cboSort.Location = New System.Drawing.Point(362, 319)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Size = New System.Drawing.Size(40, 21)
        Me.cboSort.TabIndex = 15
        Me.cboSort.Sorted = True
        Me.cboSort.Visible = False
        '
        'filFind
        '
        Me.filFind.Location = New System.Drawing.Point(410, 319)
        Me.filFind.Name = "filFind"
        Me.filFind.Size = New System.Drawing.Size(40, 21)
        Me.filFind.TabIndex = 16
        Me.filFind.Pattern = "*.*"
        Me.filFind.Visible = False
        Me.fraInternal.Controls.Add(Me.chkRPAAifErr)
        Me.fraInternal.Controls.Add(Me.chkDontUseParseCSV)
        Me.fraInternal.Controls.Add(Me.chkDynamicDLM)
        Me.fraInternal.Controls.Add(Me.chkSysFileObjDontNew)
        Me.fraInternal.Controls.Add(Me.chkDynamicNdxARs)
        Me.fraInternal.Controls.Add(Me.chkTaxesUseOldLine)
        Me.fraInternal.Controls.Add(Me.chkDontUseQBEnglishMsg)
        Me.fraInternal.Controls.Add(Me.chkClearFlagIgnore)
        Me.fraInternal.Controls.Add(Me.chkDontUseIncludedElements)
        Me.fraInternal.Controls.Add(Me.chkDontDoSpecial)
        Me.fraInternal.Controls.Add(Me.chkDontAskAgainAccountQueryWarning)
        '
        'frmInternal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96!, 96!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(436, 355)
        Me.Controls.Add(Me.fraInternal)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdReturn)
        Me.Controls.Add(Me.cboSort)
        Me.Controls.Add(Me.filFind)
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInternal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IIFImporter2 - Internal Settings"
        Me.fraInternal.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
#End Region
End Class
