<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportPayData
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportPayData))
        Me.cboPayrolls = New System.Windows.Forms.ComboBox()
        Me.ExportToExcelBtn = New System.Windows.Forms.Button()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkYTD = New System.Windows.Forms.CheckBox()
        Me.chkAll = New System.Windows.Forms.CheckBox()
        Me.ToDate = New System.Windows.Forms.TextBox()
        Me.FromDate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListPaymentsBtn = New System.Windows.Forms.Button()
        Me.SortedLV1 = New VELROLIXGen.SortedLV()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.optSingle = New System.Windows.Forms.RadioButton()
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.expCSVdlg = New System.Windows.Forms.SaveFileDialog()
        Me.csvBtn = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboPayrolls
        '
        Me.cboPayrolls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayrolls.FormattingEnabled = True
        Me.cboPayrolls.Location = New System.Drawing.Point(96, 97)
        Me.cboPayrolls.Name = "cboPayrolls"
        Me.cboPayrolls.Size = New System.Drawing.Size(264, 21)
        Me.cboPayrolls.TabIndex = 2
        '
        'ExportToExcelBtn
        '
        Me.ExportToExcelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ExportToExcelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportToExcelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportToExcelBtn.Location = New System.Drawing.Point(660, 528)
        Me.ExportToExcelBtn.Name = "ExportToExcelBtn"
        Me.ExportToExcelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportToExcelBtn.Size = New System.Drawing.Size(113, 25)
        Me.ExportToExcelBtn.TabIndex = 5
        Me.ExportToExcelBtn.Text = "Export To Excel"
        Me.ExportToExcelBtn.UseVisualStyleBackColor = False
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(779, 528)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(75, 25)
        Me.CloseBtn.TabIndex = 6
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkYTD)
        Me.GroupBox1.Controls.Add(Me.chkAll)
        Me.GroupBox1.Controls.Add(Me.ToDate)
        Me.GroupBox1.Controls.Add(Me.FromDate)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(842, 54)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Payment Dates"
        '
        'chkYTD
        '
        Me.chkYTD.AutoSize = True
        Me.chkYTD.Location = New System.Drawing.Point(524, 22)
        Me.chkYTD.Name = "chkYTD"
        Me.chkYTD.Size = New System.Drawing.Size(118, 17)
        Me.chkYTD.TabIndex = 5
        Me.chkYTD.Text = "Year to Date Totals"
        Me.chkYTD.UseVisualStyleBackColor = True
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Location = New System.Drawing.Point(421, 22)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(37, 17)
        Me.chkAll.TabIndex = 4
        Me.chkAll.Text = "All"
        Me.chkAll.UseVisualStyleBackColor = True
        '
        'ToDate
        '
        Me.ToDate.Location = New System.Drawing.Point(276, 19)
        Me.ToDate.Name = "ToDate"
        Me.ToDate.Size = New System.Drawing.Size(100, 20)
        Me.ToDate.TabIndex = 3
        '
        'FromDate
        '
        Me.FromDate.Location = New System.Drawing.Point(84, 20)
        Me.FromDate.Name = "FromDate"
        Me.FromDate.Size = New System.Drawing.Size(100, 20)
        Me.FromDate.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(215, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To Date"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "From Date"
        '
        'ListPaymentsBtn
        '
        Me.ListPaymentsBtn.Location = New System.Drawing.Point(740, 95)
        Me.ListPaymentsBtn.Name = "ListPaymentsBtn"
        Me.ListPaymentsBtn.Size = New System.Drawing.Size(113, 23)
        Me.ListPaymentsBtn.TabIndex = 3
        Me.ListPaymentsBtn.Text = "List Payments"
        Me.ListPaymentsBtn.UseVisualStyleBackColor = True
        '
        'SortedLV1
        '
        Me.SortedLV1.DataRangeCol = -1
        Me.SortedLV1.GridLines = True
        Me.SortedLV1.Location = New System.Drawing.Point(12, 134)
        Me.SortedLV1.Name = "SortedLV1"
        Me.SortedLV1.Size = New System.Drawing.Size(842, 388)
        Me.SortedLV1.TabIndex = 4
        Me.SortedLV1.UseCompatibleStateImageBehavior = False
        Me.SortedLV1.View = System.Windows.Forms.View.Details
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 536)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(531, 13)
        Me.ProgressBar1.TabIndex = 7
        Me.ProgressBar1.Visible = False
        '
        'optSingle
        '
        Me.optSingle.AutoSize = True
        Me.optSingle.Checked = True
        Me.optSingle.Location = New System.Drawing.Point(12, 98)
        Me.optSingle.Name = "optSingle"
        Me.optSingle.Size = New System.Drawing.Size(56, 17)
        Me.optSingle.TabIndex = 9
        Me.optSingle.TabStop = True
        Me.optSingle.Text = "Payroll"
        Me.optSingle.UseVisualStyleBackColor = True
        '
        'optAll
        '
        Me.optAll.AutoSize = True
        Me.optAll.Location = New System.Drawing.Point(12, 72)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(75, 17)
        Me.optAll.TabIndex = 8
        Me.optAll.Text = "All Payrolls"
        Me.optAll.UseVisualStyleBackColor = True
        '
        'expCSVdlg
        '
        Me.expCSVdlg.DefaultExt = "csv"
        Me.expCSVdlg.Filter = "csv Files|*.csv"
        '
        'csvBtn
        '
        Me.csvBtn.BackColor = System.Drawing.SystemColors.Control
        Me.csvBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.csvBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.csvBtn.Location = New System.Drawing.Point(549, 528)
        Me.csvBtn.Name = "csvBtn"
        Me.csvBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.csvBtn.Size = New System.Drawing.Size(105, 25)
        Me.csvBtn.TabIndex = 10
        Me.csvBtn.Text = "Export To CSV"
        Me.csvBtn.UseVisualStyleBackColor = False
        '
        'ExportPayData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(865, 561)
        Me.Controls.Add(Me.csvBtn)
        Me.Controls.Add(Me.optSingle)
        Me.Controls.Add(Me.optAll)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ListPaymentsBtn)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.ExportToExcelBtn)
        Me.Controls.Add(Me.SortedLV1)
        Me.Controls.Add(Me.cboPayrolls)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportPayData"
        Me.ShowInTaskbar = False
        Me.Text = "Export Payments"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboPayrolls As System.Windows.Forms.ComboBox
    Friend WithEvents SortedLV1 As VELROLIXGen.SortedLV
    Public WithEvents ExportToExcelBtn As System.Windows.Forms.Button
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents ToDate As System.Windows.Forms.TextBox
    Friend WithEvents FromDate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListPaymentsBtn As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents optSingle As System.Windows.Forms.RadioButton
    Friend WithEvents optAll As System.Windows.Forms.RadioButton
    Friend WithEvents chkYTD As System.Windows.Forms.CheckBox
    Friend WithEvents expCSVdlg As System.Windows.Forms.SaveFileDialog
    Public WithEvents csvBtn As System.Windows.Forms.Button

End Class
