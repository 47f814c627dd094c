<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReadMe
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
    Public WithEvents lstReadMe As System.Windows.Forms.ListBox
    Public WithEvents cmdAccept As System.Windows.Forms.Button
    Public WithEvents cmdDecline As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstReadMe = New System.Windows.Forms.ListBox()
        Me.cmdAccept = New System.Windows.Forms.Button()
        Me.cmdDecline = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstReadMe
        '
        Me.lstReadMe.HorizontalScrollbar = True
        Me.lstReadMe.Location = New System.Drawing.Point(12, 12)
        Me.lstReadMe.Name = "lstReadMe"
        Me.lstReadMe.Size = New System.Drawing.Size(600, 368)
        Me.lstReadMe.TabIndex = 2
        '
        'cmdAccept
        '
        Me.cmdAccept.Location = New System.Drawing.Point(412, 392)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.Size = New System.Drawing.Size(97, 30)
        Me.cmdAccept.TabIndex = 0
        Me.cmdAccept.Text = "I &Accept"
        Me.cmdAccept.UseVisualStyleBackColor = True
        '
        'cmdDecline
        '
        Me.cmdDecline.Location = New System.Drawing.Point(515, 392)
        Me.cmdDecline.Name = "cmdDecline"
        Me.cmdDecline.Size = New System.Drawing.Size(97, 30)
        Me.cmdDecline.TabIndex = 1
        Me.cmdDecline.Text = "I &Decline"
        Me.cmdDecline.UseVisualStyleBackColor = True
        '
        'frmReadMe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(624, 434)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstReadMe)
        Me.Controls.Add(Me.cmdAccept)
        Me.Controls.Add(Me.cmdDecline)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmReadMe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IIF Importer 2 - License Agreement"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
