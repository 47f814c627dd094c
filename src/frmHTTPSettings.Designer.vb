Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmHTTPSettings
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
    Public WithEvents txtHTTPURL As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtHTTPUser As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtHTTPPw As System.Windows.Forms.TextBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtHTTPURL = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHTTPUser = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtHTTPPw = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 17)
        Me.Label1.Text = "Address (URL)"
        '
        'txtHTTPURL
        '
        Me.txtHTTPURL.Location = New System.Drawing.Point(128, 12)
        Me.txtHTTPURL.Name = "txtHTTPURL"
        Me.txtHTTPURL.Size = New System.Drawing.Size(340, 20)
        Me.txtHTTPURL.TabIndex = 0
        Me.txtHTTPURL.Tag = "txtHTTPURL"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 17)
        Me.Label2.Text = "User"
        '
        'txtHTTPUser
        '
        Me.txtHTTPUser.Location = New System.Drawing.Point(128, 38)
        Me.txtHTTPUser.Name = "txtHTTPUser"
        Me.txtHTTPUser.Size = New System.Drawing.Size(160, 20)
        Me.txtHTTPUser.TabIndex = 1
        Me.txtHTTPUser.Tag = "txtHTTPUser"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 17)
        Me.Label3.Text = "Password"
        '
        'txtHTTPPw
        '
        Me.txtHTTPPw.Location = New System.Drawing.Point(128, 64)
        Me.txtHTTPPw.Name = "txtHTTPPw"
        Me.txtHTTPPw.PasswordChar = ChrW(42)
        Me.txtHTTPPw.Size = New System.Drawing.Size(160, 20)
        Me.txtHTTPPw.TabIndex = 2
        Me.txtHTTPPw.Tag = "txtHTTPPw"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(364, 96)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(104, 40)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close"
        '
        'frmHTTPSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 148)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtHTTPURL)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtHTTPUser)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtHTTPPw)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHTTPSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "HTTP Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
