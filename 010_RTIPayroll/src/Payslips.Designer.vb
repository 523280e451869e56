<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Payslips
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Payslips))
        Me.optAllPers = New System.Windows.Forms.RadioButton()
        Me.optSelPer = New System.Windows.Forms.RadioButton()
        Me.lstPayPeriods = New System.Windows.Forms.ListBox()
        Me.chkNonIssued = New System.Windows.Forms.CheckBox()
        Me.viewPSBtn = New System.Windows.Forms.Button()
        Me.SelectAllBtn = New System.Windows.Forms.Button()
        Me.ClearSelectionBtn = New System.Windows.Forms.Button()
        Me.ShowSelectedBtn = New System.Windows.Forms.Button()
        Me.ExportBtn = New System.Windows.Forms.Button()
        Me.PrintIntBtn = New System.Windows.Forms.Button()
        Me.IssueBtn = New System.Windows.Forms.Button()
        Me.lvFiltered = New VELROLIXGen.SortedLV()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvPayslips = New VELROLIXGen.SortedLV()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'optAllPers
        '
        Me.optAllPers.AutoSize = True
        Me.optAllPers.Location = New System.Drawing.Point(12, 33)
        Me.optAllPers.Name = "optAllPers"
        Me.optAllPers.Size = New System.Drawing.Size(122, 17)
        Me.optAllPers.TabIndex = 0
        Me.optAllPers.TabStop = True
        Me.optAllPers.Text = "Show all pay periods"
        Me.optAllPers.UseVisualStyleBackColor = True
        '
        'optSelPer
        '
        Me.optSelPer.AutoSize = True
        Me.optSelPer.Location = New System.Drawing.Point(12, 56)
        Me.optSelPer.Name = "optSelPer"
        Me.optSelPer.Size = New System.Drawing.Size(116, 17)
        Me.optSelPer.TabIndex = 1
        Me.optSelPer.TabStop = True
        Me.optSelPer.Text = "Select a pay period"
        Me.optSelPer.UseVisualStyleBackColor = True
        '
        'lstPayPeriods
        '
        Me.lstPayPeriods.FormattingEnabled = True
        Me.lstPayPeriods.Location = New System.Drawing.Point(12, 79)
        Me.lstPayPeriods.Name = "lstPayPeriods"
        Me.lstPayPeriods.Size = New System.Drawing.Size(120, 394)
        Me.lstPayPeriods.TabIndex = 2
        '
        'chkNonIssued
        '
        Me.chkNonIssued.AutoSize = True
        Me.chkNonIssued.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNonIssued.Location = New System.Drawing.Point(141, 10)
        Me.chkNonIssued.Name = "chkNonIssued"
        Me.chkNonIssued.Size = New System.Drawing.Size(234, 17)
        Me.chkNonIssued.TabIndex = 3
        Me.chkNonIssued.Text = "Only show payslips that haven't been issued"
        Me.chkNonIssued.UseVisualStyleBackColor = True
        '
        'viewPSBtn
        '
        Me.viewPSBtn.Location = New System.Drawing.Point(783, 33)
        Me.viewPSBtn.Name = "viewPSBtn"
        Me.viewPSBtn.Size = New System.Drawing.Size(96, 23)
        Me.viewPSBtn.TabIndex = 6
        Me.viewPSBtn.Text = "View Payslip"
        Me.viewPSBtn.UseVisualStyleBackColor = True
        '
        'SelectAllBtn
        '
        Me.SelectAllBtn.Location = New System.Drawing.Point(783, 62)
        Me.SelectAllBtn.Name = "SelectAllBtn"
        Me.SelectAllBtn.Size = New System.Drawing.Size(96, 23)
        Me.SelectAllBtn.TabIndex = 7
        Me.SelectAllBtn.Text = "Select All"
        Me.SelectAllBtn.UseVisualStyleBackColor = True
        '
        'ClearSelectionBtn
        '
        Me.ClearSelectionBtn.Location = New System.Drawing.Point(783, 91)
        Me.ClearSelectionBtn.Name = "ClearSelectionBtn"
        Me.ClearSelectionBtn.Size = New System.Drawing.Size(96, 23)
        Me.ClearSelectionBtn.TabIndex = 8
        Me.ClearSelectionBtn.Text = "Clear Selection"
        Me.ClearSelectionBtn.UseVisualStyleBackColor = True
        '
        'ShowSelectedBtn
        '
        Me.ShowSelectedBtn.Location = New System.Drawing.Point(783, 120)
        Me.ShowSelectedBtn.Name = "ShowSelectedBtn"
        Me.ShowSelectedBtn.Size = New System.Drawing.Size(96, 23)
        Me.ShowSelectedBtn.TabIndex = 9
        Me.ShowSelectedBtn.Text = "Show Selected"
        Me.ShowSelectedBtn.UseVisualStyleBackColor = True
        '
        'ExportBtn
        '
        Me.ExportBtn.Location = New System.Drawing.Point(783, 149)
        Me.ExportBtn.Name = "ExportBtn"
        Me.ExportBtn.Size = New System.Drawing.Size(96, 23)
        Me.ExportBtn.TabIndex = 10
        Me.ExportBtn.Text = "Export To Excel"
        Me.ExportBtn.UseVisualStyleBackColor = True
        '
        'PrintIntBtn
        '
        Me.PrintIntBtn.Location = New System.Drawing.Point(141, 450)
        Me.PrintIntBtn.Name = "PrintIntBtn"
        Me.PrintIntBtn.Size = New System.Drawing.Size(201, 23)
        Me.PrintIntBtn.TabIndex = 11
        Me.PrintIntBtn.Text = "Print selected payslips for internal use"
        Me.PrintIntBtn.UseVisualStyleBackColor = True
        '
        'IssueBtn
        '
        Me.IssueBtn.Location = New System.Drawing.Point(623, 450)
        Me.IssueBtn.Name = "IssueBtn"
        Me.IssueBtn.Size = New System.Drawing.Size(154, 23)
        Me.IssueBtn.TabIndex = 12
        Me.IssueBtn.Text = "Issue selected payslips"
        Me.IssueBtn.UseVisualStyleBackColor = True
        '
        'lvFiltered
        '
        Me.lvFiltered.CheckBoxes = True
        Me.lvFiltered.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.lvFiltered.DataRangeCol = -1
        Me.lvFiltered.FullRowSelect = True
        Me.lvFiltered.GridLines = True
        Me.lvFiltered.HideSelection = False
        Me.lvFiltered.Location = New System.Drawing.Point(141, 33)
        Me.lvFiltered.MultiSelect = False
        Me.lvFiltered.Name = "lvFiltered"
        Me.lvFiltered.Size = New System.Drawing.Size(636, 404)
        Me.lvFiltered.TabIndex = 5
        Me.lvFiltered.UseCompatibleStateImageBehavior = False
        Me.lvFiltered.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Payment Date"
        Me.ColumnHeader6.Width = 91
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Employee Name"
        Me.ColumnHeader7.Width = 258
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Pay Period"
        Me.ColumnHeader8.Width = 102
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Taxable Pay"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.Width = 82
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Email Payslip"
        Me.ColumnHeader10.Width = 78
        '
        'lvPayslips
        '
        Me.lvPayslips.CheckBoxes = True
        Me.lvPayslips.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvPayslips.DataRangeCol = -1
        Me.lvPayslips.FullRowSelect = True
        Me.lvPayslips.GridLines = True
        Me.lvPayslips.HideSelection = False
        Me.lvPayslips.Location = New System.Drawing.Point(783, 178)
        Me.lvPayslips.MultiSelect = False
        Me.lvPayslips.Name = "lvPayslips"
        Me.lvPayslips.Size = New System.Drawing.Size(96, 52)
        Me.lvPayslips.TabIndex = 4
        Me.lvPayslips.UseCompatibleStateImageBehavior = False
        Me.lvPayslips.View = System.Windows.Forms.View.Details
        Me.lvPayslips.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Payment Date"
        Me.ColumnHeader1.Width = 91
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Employee Name"
        Me.ColumnHeader2.Width = 258
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Pay Period"
        Me.ColumnHeader3.Width = 102
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Taxable Pay"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 82
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Email Payslip"
        Me.ColumnHeader5.Width = 78
        '
        'Payslips
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(887, 484)
        Me.Controls.Add(Me.lvFiltered)
        Me.Controls.Add(Me.IssueBtn)
        Me.Controls.Add(Me.PrintIntBtn)
        Me.Controls.Add(Me.ExportBtn)
        Me.Controls.Add(Me.ShowSelectedBtn)
        Me.Controls.Add(Me.ClearSelectionBtn)
        Me.Controls.Add(Me.SelectAllBtn)
        Me.Controls.Add(Me.viewPSBtn)
        Me.Controls.Add(Me.chkNonIssued)
        Me.Controls.Add(Me.lvPayslips)
        Me.Controls.Add(Me.lstPayPeriods)
        Me.Controls.Add(Me.optSelPer)
        Me.Controls.Add(Me.optAllPers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Payslips"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Payslips"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optAllPers As System.Windows.Forms.RadioButton
    Friend WithEvents optSelPer As System.Windows.Forms.RadioButton
    Friend WithEvents lstPayPeriods As System.Windows.Forms.ListBox
    Friend WithEvents lvPayslips As VELROLIXGen.SortedLV
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkNonIssued As System.Windows.Forms.CheckBox
    Friend WithEvents viewPSBtn As System.Windows.Forms.Button
    Friend WithEvents SelectAllBtn As System.Windows.Forms.Button
    Friend WithEvents ClearSelectionBtn As System.Windows.Forms.Button
    Friend WithEvents ShowSelectedBtn As System.Windows.Forms.Button
    Friend WithEvents ExportBtn As System.Windows.Forms.Button
    Friend WithEvents PrintIntBtn As System.Windows.Forms.Button
    Friend WithEvents IssueBtn As System.Windows.Forms.Button
    Friend WithEvents lvFiltered As VELROLIXGen.SortedLV
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
End Class
