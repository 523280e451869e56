<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportEmpData
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportEmpData))
        Me.cboPayrolls = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ExportToExcelBtn = New System.Windows.Forms.Button()
        Me.CancelBTn = New System.Windows.Forms.Button()
        Me.ProcBtn = New System.Windows.Forms.Button()
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.SortedLV1 = New VELROLIXGen.SortedLV()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.lvPayrolls = New VELROLIXGen.SortedLV()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'cboPayrolls
        '
        Me.cboPayrolls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayrolls.FormattingEnabled = true
        Me.cboPayrolls.Location = New System.Drawing.Point(67, 6)
        Me.cboPayrolls.Name = "cboPayrolls"
        Me.cboPayrolls.Size = New System.Drawing.Size(264, 21)
        Me.cboPayrolls.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Payroll"
        '
        'ExportToExcelBtn
        '
        Me.ExportToExcelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.ExportToExcelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ExportToExcelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportToExcelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportToExcelBtn.Location = New System.Drawing.Point(366, 452)
        Me.ExportToExcelBtn.Name = "ExportToExcelBtn"
        Me.ExportToExcelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportToExcelBtn.Size = New System.Drawing.Size(113, 25)
        Me.ExportToExcelBtn.TabIndex = 5
        Me.ExportToExcelBtn.Text = "Export To Excel"
        Me.ExportToExcelBtn.UseVisualStyleBackColor = false
        '
        'CancelBTn
        '
        Me.CancelBTn.Location = New System.Drawing.Point(12, 452)
        Me.CancelBTn.Name = "CancelBTn"
        Me.CancelBTn.Size = New System.Drawing.Size(75, 25)
        Me.CancelBTn.TabIndex = 4
        Me.CancelBTn.Text = "Cancel"
        Me.CancelBTn.UseVisualStyleBackColor = true
        '
        'ProcBtn
        '
        Me.ProcBtn.Location = New System.Drawing.Point(496, 452)
        Me.ProcBtn.Name = "ProcBtn"
        Me.ProcBtn.Size = New System.Drawing.Size(139, 25)
        Me.ProcBtn.TabIndex = 6
        Me.ProcBtn.Text = "Proceed with data import"
        Me.ProcBtn.UseVisualStyleBackColor = true
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(12, 481)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(623, 16)
        Me.PB.TabIndex = 7
        '
        'SortedLV1
        '
        Me.SortedLV1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.SortedLV1.DataRangeCol = -1
        Me.SortedLV1.GridLines = true
        Me.SortedLV1.Location = New System.Drawing.Point(12, 33)
        Me.SortedLV1.Name = "SortedLV1"
        Me.SortedLV1.Size = New System.Drawing.Size(623, 412)
        Me.SortedLV1.TabIndex = 3
        Me.SortedLV1.UseCompatibleStateImageBehavior = false
        Me.SortedLV1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 139
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "NI Number"
        Me.ColumnHeader2.Width = 81
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Works Number"
        Me.ColumnHeader3.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Message"
        Me.ColumnHeader4.Width = 272
        '
        'lvPayrolls
        '
        Me.lvPayrolls.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9})
        Me.lvPayrolls.DataRangeCol = -1
        Me.lvPayrolls.FullRowSelect = true
        Me.lvPayrolls.GridLines = true
        Me.lvPayrolls.Location = New System.Drawing.Point(12, 6)
        Me.lvPayrolls.Name = "lvPayrolls"
        Me.lvPayrolls.Size = New System.Drawing.Size(623, 117)
        Me.lvPayrolls.TabIndex = 13
        Me.lvPayrolls.UseCompatibleStateImageBehavior = false
        Me.lvPayrolls.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "PAYE Ref"
        Me.ColumnHeader5.Width = 93
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Payroll Name"
        Me.ColumnHeader6.Width = 156
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Number of records"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader7.Width = 102
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Records to be inserted"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader8.Width = 125
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Records to be updated"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.Width = 125
        '
        'ImportEmpData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(653, 509)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.ProcBtn)
        Me.Controls.Add(Me.CancelBTn)
        Me.Controls.Add(Me.ExportToExcelBtn)
        Me.Controls.Add(Me.SortedLV1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboPayrolls)
        Me.Controls.Add(Me.lvPayrolls)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "ImportEmpData"
        Me.ShowInTaskbar = false
        Me.Text = "ImportEmpData"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents cboPayrolls As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SortedLV1 As VELROLIXGen.SortedLV
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Public WithEvents ExportToExcelBtn As Button
    Friend WithEvents CancelBTn As System.Windows.Forms.Button
    Friend WithEvents ProcBtn As System.Windows.Forms.Button
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents lvPayrolls As VELROLIXGen.SortedLV
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
End Class
