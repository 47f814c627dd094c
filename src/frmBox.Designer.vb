<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBox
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
    Public WithEvents _lbl_0 As System.Windows.Forms.Label
    Public WithEvents _cmds_0 As System.Windows.Forms.Button
    Public WithEvents _cmds_1 As System.Windows.Forms.Button
    Public WithEvents lbl As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents cmds As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me._lbl_0 = New System.Windows.Forms.Label()
        Me._cmds_0 = New System.Windows.Forms.Button()
        Me._cmds_1 = New System.Windows.Forms.Button()
        Me.lbl = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.cmds = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_lbl_0
        '
        Me._lbl_0.Location = New System.Drawing.Point(12, 12)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.Size = New System.Drawing.Size(456, 120)
        Me._lbl_0.TabIndex = 2
        Me.lbl.SetIndex(Me._lbl_0, CType(0, Short))
        '
        '_cmds_0
        '
        Me._cmds_0.Location = New System.Drawing.Point(148, 144)
        Me._cmds_0.Name = "_cmds_0"
        Me._cmds_0.Size = New System.Drawing.Size(88, 28)
        Me._cmds_0.TabIndex = 0
        Me._cmds_0.UseVisualStyleBackColor = True
        Me.cmds.SetIndex(Me._cmds_0, CType(0, Short))
        '
        '_cmds_1
        '
        Me._cmds_1.Location = New System.Drawing.Point(244, 144)
        Me._cmds_1.Name = "_cmds_1"
        Me._cmds_1.Size = New System.Drawing.Size(88, 28)
        Me._cmds_1.TabIndex = 1
        Me._cmds_1.UseVisualStyleBackColor = True
        Me.cmds.SetIndex(Me._cmds_1, CType(1, Short))
        '
        'frmBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(480, 184)
        Me.ControlBox = False
        Me.Controls.Add(Me._lbl_0)
        Me.Controls.Add(Me._cmds_0)
        Me.Controls.Add(Me._cmds_1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
