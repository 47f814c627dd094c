<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportResults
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
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents lvwTrans As System.Windows.Forms.ListView
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lvwCustomers As System.Windows.Forms.ListView
    Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents lvwItems As System.Windows.Forms.ListView
    Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents lvwOther As System.Windows.Forms.ListView
    Public WithEvents _SSTab1_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents lvwVendors As System.Windows.Forms.ListView
    Public WithEvents _SSTab1_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents lvwOtherNames As System.Windows.Forms.ListView
    Public WithEvents _SSTab1_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents lvwEmployees As System.Windows.Forms.ListView
    Public WithEvents _SSTab1_TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents lvwAccounts As System.Windows.Forms.ListView
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.lvwTrans = New System.Windows.Forms.ListView()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.lvwCustomers = New System.Windows.Forms.ListView()
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.lvwItems = New System.Windows.Forms.ListView()
        Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.lvwOther = New System.Windows.Forms.ListView()
        Me._SSTab1_TabPage4 = New System.Windows.Forms.TabPage()
        Me.lvwVendors = New System.Windows.Forms.ListView()
        Me._SSTab1_TabPage5 = New System.Windows.Forms.TabPage()
        Me.lvwOtherNames = New System.Windows.Forms.ListView()
        Me._SSTab1_TabPage6 = New System.Windows.Forms.TabPage()
        Me.lvwEmployees = New System.Windows.Forms.ListView()
        Me._SSTab1_TabPage7 = New System.Windows.Forms.TabPage()
        Me.lvwAccounts = New System.Windows.Forms.ListView()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me._SSTab1_TabPage2.SuspendLayout()
        Me._SSTab1_TabPage3.SuspendLayout()
        Me._SSTab1_TabPage4.SuspendLayout()
        Me._SSTab1_TabPage5.SuspendLayout()
        Me._SSTab1_TabPage6.SuspendLayout()
        Me._SSTab1_TabPage7.SuspendLayout()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage4)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage5)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage6)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage7)
        Me.SSTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SSTab1.Location = New System.Drawing.Point(0, 0)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(792, 446)
        Me.SSTab1.TabIndex = 0
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.lvwTrans)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 23)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(784, 419)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Transactions"
        Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
        '
        'lvwTrans
        '
        Me.lvwTrans.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwTrans.FullRowSelect = True
        Me.lvwTrans.Location = New System.Drawing.Point(0, 0)
        Me.lvwTrans.Name = "lvwTrans"
        Me.lvwTrans.Size = New System.Drawing.Size(784, 419)
        Me.lvwTrans.TabIndex = 0
        Me.lvwTrans.View = System.Windows.Forms.View.Details
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.lvwCustomers)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 23)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(784, 419)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Customers"
        Me._SSTab1_TabPage1.UseVisualStyleBackColor = True
        '
        'lvwCustomers
        '
        Me.lvwCustomers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwCustomers.FullRowSelect = True
        Me.lvwCustomers.Location = New System.Drawing.Point(0, 0)
        Me.lvwCustomers.Name = "lvwCustomers"
        Me.lvwCustomers.Size = New System.Drawing.Size(784, 419)
        Me.lvwCustomers.TabIndex = 0
        Me.lvwCustomers.View = System.Windows.Forms.View.Details
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me.lvwItems)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 23)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(784, 419)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "Items"
        Me._SSTab1_TabPage2.UseVisualStyleBackColor = True
        '
        'lvwItems
        '
        Me.lvwItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwItems.FullRowSelect = True
        Me.lvwItems.Location = New System.Drawing.Point(0, 0)
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(784, 419)
        Me.lvwItems.TabIndex = 0
        Me.lvwItems.View = System.Windows.Forms.View.Details
        '
        '_SSTab1_TabPage3
        '
        Me._SSTab1_TabPage3.Controls.Add(Me.lvwOther)
        Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 23)
        Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
        Me._SSTab1_TabPage3.Size = New System.Drawing.Size(784, 419)
        Me._SSTab1_TabPage3.TabIndex = 3
        Me._SSTab1_TabPage3.Text = "Other"
        Me._SSTab1_TabPage3.UseVisualStyleBackColor = True
        '
        'lvwOther
        '
        Me.lvwOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwOther.FullRowSelect = True
        Me.lvwOther.Location = New System.Drawing.Point(0, 0)
        Me.lvwOther.Name = "lvwOther"
        Me.lvwOther.Size = New System.Drawing.Size(784, 419)
        Me.lvwOther.TabIndex = 0
        Me.lvwOther.View = System.Windows.Forms.View.Details
        '
        '_SSTab1_TabPage4
        '
        Me._SSTab1_TabPage4.Controls.Add(Me.lvwVendors)
        Me._SSTab1_TabPage4.Location = New System.Drawing.Point(4, 23)
        Me._SSTab1_TabPage4.Name = "_SSTab1_TabPage4"
        Me._SSTab1_TabPage4.Size = New System.Drawing.Size(784, 419)
        Me._SSTab1_TabPage4.TabIndex = 4
        Me._SSTab1_TabPage4.Text = "Vendors"
        Me._SSTab1_TabPage4.UseVisualStyleBackColor = True
        '
        'lvwVendors
        '
        Me.lvwVendors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwVendors.FullRowSelect = True
        Me.lvwVendors.Location = New System.Drawing.Point(0, 0)
        Me.lvwVendors.Name = "lvwVendors"
        Me.lvwVendors.Size = New System.Drawing.Size(784, 419)
        Me.lvwVendors.TabIndex = 0
        Me.lvwVendors.View = System.Windows.Forms.View.Details
        '
        '_SSTab1_TabPage5
        '
        Me._SSTab1_TabPage5.Controls.Add(Me.lvwOtherNames)
        Me._SSTab1_TabPage5.Location = New System.Drawing.Point(4, 23)
        Me._SSTab1_TabPage5.Name = "_SSTab1_TabPage5"
        Me._SSTab1_TabPage5.Size = New System.Drawing.Size(784, 419)
        Me._SSTab1_TabPage5.TabIndex = 5
        Me._SSTab1_TabPage5.Text = "Other Names"
        Me._SSTab1_TabPage5.UseVisualStyleBackColor = True
        '
        'lvwOtherNames
        '
        Me.lvwOtherNames.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwOtherNames.FullRowSelect = True
        Me.lvwOtherNames.Location = New System.Drawing.Point(0, 0)
        Me.lvwOtherNames.Name = "lvwOtherNames"
        Me.lvwOtherNames.Size = New System.Drawing.Size(784, 419)
        Me.lvwOtherNames.TabIndex = 0
        Me.lvwOtherNames.View = System.Windows.Forms.View.Details
        '
        '_SSTab1_TabPage6
        '
        Me._SSTab1_TabPage6.Controls.Add(Me.lvwEmployees)
        Me._SSTab1_TabPage6.Location = New System.Drawing.Point(4, 23)
        Me._SSTab1_TabPage6.Name = "_SSTab1_TabPage6"
        Me._SSTab1_TabPage6.Size = New System.Drawing.Size(784, 419)
        Me._SSTab1_TabPage6.TabIndex = 6
        Me._SSTab1_TabPage6.Text = "Employees"
        Me._SSTab1_TabPage6.UseVisualStyleBackColor = True
        '
        'lvwEmployees
        '
        Me.lvwEmployees.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwEmployees.FullRowSelect = True
        Me.lvwEmployees.Location = New System.Drawing.Point(0, 0)
        Me.lvwEmployees.Name = "lvwEmployees"
        Me.lvwEmployees.Size = New System.Drawing.Size(784, 419)
        Me.lvwEmployees.TabIndex = 0
        Me.lvwEmployees.View = System.Windows.Forms.View.Details
        '
        '_SSTab1_TabPage7
        '
        Me._SSTab1_TabPage7.Controls.Add(Me.lvwAccounts)
        Me._SSTab1_TabPage7.Location = New System.Drawing.Point(4, 23)
        Me._SSTab1_TabPage7.Name = "_SSTab1_TabPage7"
        Me._SSTab1_TabPage7.Size = New System.Drawing.Size(784, 419)
        Me._SSTab1_TabPage7.TabIndex = 7
        Me._SSTab1_TabPage7.Text = "Accounts"
        Me._SSTab1_TabPage7.UseVisualStyleBackColor = True
        '
        'lvwAccounts
        '
        Me.lvwAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwAccounts.FullRowSelect = True
        Me.lvwAccounts.Location = New System.Drawing.Point(0, 0)
        Me.lvwAccounts.Name = "lvwAccounts"
        Me.lvwAccounts.Size = New System.Drawing.Size(784, 419)
        Me.lvwAccounts.TabIndex = 0
        Me.lvwAccounts.View = System.Windows.Forms.View.Details
        '
        'frmImportResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(792, 446)
        Me.Controls.Add(Me.SSTab1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmImportResults"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IIF Importer 2 - Import Results"
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._SSTab1_TabPage2.ResumeLayout(False)
        Me._SSTab1_TabPage3.ResumeLayout(False)
        Me._SSTab1_TabPage4.ResumeLayout(False)
        Me._SSTab1_TabPage5.ResumeLayout(False)
        Me._SSTab1_TabPage6.ResumeLayout(False)
        Me._SSTab1_TabPage7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
