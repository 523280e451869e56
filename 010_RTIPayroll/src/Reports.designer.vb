<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Reports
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
	Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Public WithEvents FindBtn As System.Windows.Forms.Button
	Public WithEvents chkIncCeased As System.Windows.Forms.CheckBox
	Public WithEvents lstPayroll As System.Windows.Forms.ComboBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents lblTD As System.Windows.Forms.Label
	Friend WithEvents toDate As System.Windows.Forms.TextBox
	Friend WithEvents lblFD As System.Windows.Forms.Label
	Friend WithEvents fromDate As System.Windows.Forms.TextBox
	Friend WithEvents chkViewPDF As System.Windows.Forms.CheckBox
	Friend WithEvents cboPrinter As System.Windows.Forms.ComboBox
	Friend WithEvents optPDF As System.Windows.Forms.RadioButton
	Friend WithEvents optPrinter As System.Windows.Forms.RadioButton
	Friend WithEvents optExcel As System.Windows.Forms.RadioButton
	Public WithEvents GenReport As System.Windows.Forms.Button
	Friend WithEvents cboTaxMonth As System.Windows.Forms.ComboBox
	Friend WithEvents lblTM As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Reports))
		Me.ListBox1 = New System.Windows.Forms.ListBox()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.cboTaxMonth = New System.Windows.Forms.ComboBox()
		Me.lblTM = New System.Windows.Forms.Label()
		Me.lblTD = New System.Windows.Forms.Label()
		Me.toDate = New System.Windows.Forms.TextBox()
		Me.lblFD = New System.Windows.Forms.Label()
		Me.fromDate = New System.Windows.Forms.TextBox()
		Me.FindBtn = New System.Windows.Forms.Button()
		Me.chkIncCeased = New System.Windows.Forms.CheckBox()
		Me.lstPayroll = New System.Windows.Forms.ComboBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.optExcel = New System.Windows.Forms.RadioButton()
		Me.chkViewPDF = New System.Windows.Forms.CheckBox()
		Me.cboPrinter = New System.Windows.Forms.ComboBox()
		Me.optPDF = New System.Windows.Forms.RadioButton()
		Me.optPrinter = New System.Windows.Forms.RadioButton()
		Me.GenReport = New System.Windows.Forms.Button()
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.SuspendLayout()
		'
		'ListBox1
		'
		Me.ListBox1.FormattingEnabled = True
		Me.ListBox1.Location = New System.Drawing.Point(12, 12)
		Me.ListBox1.Name = "ListBox1"
		Me.ListBox1.Size = New System.Drawing.Size(280, 238)
		Me.ListBox1.TabIndex = 0
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.lblTD)
		Me.GroupBox1.Controls.Add(Me.toDate)
		Me.GroupBox1.Controls.Add(Me.lblFD)
		Me.GroupBox1.Controls.Add(Me.fromDate)
		Me.GroupBox1.Controls.Add(Me.FindBtn)
		Me.GroupBox1.Controls.Add(Me.chkIncCeased)
		Me.GroupBox1.Controls.Add(Me.lstPayroll)
		Me.GroupBox1.Controls.Add(Me.Label2)
		Me.GroupBox1.Controls.Add(Me.lblTM)
		Me.GroupBox1.Controls.Add(Me.cboTaxMonth)
		Me.GroupBox1.Location = New System.Drawing.Point(298, 12)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(491, 134)
		Me.GroupBox1.TabIndex = 1
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Parameters"
		'
		'cboTaxMonth
		'
		Me.cboTaxMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTaxMonth.FormattingEnabled = True
		Me.cboTaxMonth.Location = New System.Drawing.Point(110, 65)
		Me.cboTaxMonth.Name = "cboTaxMonth"
		Me.cboTaxMonth.Size = New System.Drawing.Size(193, 21)
		Me.cboTaxMonth.TabIndex = 7
		'
		'lblTM
		'
		Me.lblTM.AutoSize = True
		Me.lblTM.Location = New System.Drawing.Point(6, 68)
		Me.lblTM.Name = "lblTM"
		Me.lblTM.Size = New System.Drawing.Size(58, 13)
		Me.lblTM.TabIndex = 4
		Me.lblTM.Text = "Tax Month"
		'
		'lblTD
		'
		Me.lblTD.AutoSize = True
		Me.lblTD.Location = New System.Drawing.Point(6, 99)
		Me.lblTD.Name = "lblTD"
		Me.lblTD.Size = New System.Drawing.Size(46, 13)
		Me.lblTD.TabIndex = 8
		Me.lblTD.Text = "To Date"
		'
		'toDate
		'
		Me.toDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.toDate.Location = New System.Drawing.Point(110, 96)
		Me.toDate.Name = "toDate"
		Me.toDate.Size = New System.Drawing.Size(122, 20)
		Me.toDate.TabIndex = 9
		'
		'lblFD
		'
		Me.lblFD.AutoSize = True
		Me.lblFD.Location = New System.Drawing.Point(8, 68)
		Me.lblFD.Name = "lblFD"
		Me.lblFD.Size = New System.Drawing.Size(56, 13)
		Me.lblFD.TabIndex = 6
		Me.lblFD.Text = "From Date"
		'
		'fromDate
		'
		Me.fromDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fromDate.Location = New System.Drawing.Point(110, 65)
		Me.fromDate.Name = "fromDate"
		Me.fromDate.Size = New System.Drawing.Size(122, 20)
		Me.fromDate.TabIndex = 5
		'
		'FindBtn
		'
		Me.FindBtn.Location = New System.Drawing.Point(412, 42)
		Me.FindBtn.Name = "FindBtn"
		Me.FindBtn.Size = New System.Drawing.Size(73, 25)
		Me.FindBtn.TabIndex = 3
		Me.FindBtn.Text = "Find Payroll"
		Me.FindBtn.UseVisualStyleBackColor = False
		'
		'chkIncCeased
		'
		Me.chkIncCeased.AutoSize = True
		Me.chkIncCeased.Location = New System.Drawing.Point(110, 42)
		Me.chkIncCeased.Name = "chkIncCeased"
		Me.chkIncCeased.Size = New System.Drawing.Size(147, 17)
		Me.chkIncCeased.TabIndex = 2
		Me.chkIncCeased.Text = "Include Ceased Schemes"
		Me.chkIncCeased.UseVisualStyleBackColor = True
		'
		'lstPayroll
		'
		Me.lstPayroll.BackColor = System.Drawing.SystemColors.Window
		Me.lstPayroll.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstPayroll.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.lstPayroll.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstPayroll.Location = New System.Drawing.Point(110, 16)
		Me.lstPayroll.Name = "lstPayroll"
		Me.lstPayroll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstPayroll.Size = New System.Drawing.Size(375, 21)
		Me.lstPayroll.TabIndex = 1
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(6, 16)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(97, 17)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "Select a Payroll"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.optExcel)
		Me.GroupBox2.Controls.Add(Me.chkViewPDF)
		Me.GroupBox2.Controls.Add(Me.cboPrinter)
		Me.GroupBox2.Controls.Add(Me.optPDF)
		Me.GroupBox2.Controls.Add(Me.optPrinter)
		Me.GroupBox2.Location = New System.Drawing.Point(298, 152)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(491, 100)
		Me.GroupBox2.TabIndex = 0
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Output"
		'
		'optExcel
		'
		Me.optExcel.AutoSize = True
		Me.optExcel.Location = New System.Drawing.Point(9, 69)
		Me.optExcel.Name = "optExcel"
		Me.optExcel.Size = New System.Drawing.Size(51, 17)
		Me.optExcel.TabIndex = 8
		Me.optExcel.Text = "Excel"
		Me.optExcel.UseVisualStyleBackColor = True
		'
		'chkViewPDF
		'
		Me.chkViewPDF.AutoSize = True
		Me.chkViewPDF.Checked = True
		Me.chkViewPDF.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkViewPDF.Location = New System.Drawing.Point(110, 46)
		Me.chkViewPDF.Name = "chkViewPDF"
		Me.chkViewPDF.Size = New System.Drawing.Size(138, 17)
		Me.chkViewPDF.TabIndex = 7
		Me.chkViewPDF.Text = "View PDF after creation"
		Me.chkViewPDF.UseVisualStyleBackColor = True
		'
		'cboPrinter
		'
		Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPrinter.FormattingEnabled = True
		Me.cboPrinter.Location = New System.Drawing.Point(110, 19)
		Me.cboPrinter.Name = "cboPrinter"
		Me.cboPrinter.Size = New System.Drawing.Size(375, 21)
		Me.cboPrinter.TabIndex = 5
		'
		'optPDF
		'
		Me.optPDF.AutoSize = True
		Me.optPDF.Location = New System.Drawing.Point(9, 46)
		Me.optPDF.Name = "optPDF"
		Me.optPDF.Size = New System.Drawing.Size(46, 17)
		Me.optPDF.TabIndex = 6
		Me.optPDF.Text = "PDF"
		Me.optPDF.UseVisualStyleBackColor = True
		'
		'optPrinter
		'
		Me.optPrinter.AutoSize = True
		Me.optPrinter.Checked = True
		Me.optPrinter.Location = New System.Drawing.Point(9, 20)
		Me.optPrinter.Name = "optPrinter"
		Me.optPrinter.Size = New System.Drawing.Size(55, 17)
		Me.optPrinter.TabIndex = 4
		Me.optPrinter.TabStop = True
		Me.optPrinter.Text = "Printer"
		Me.optPrinter.UseVisualStyleBackColor = True
		'
		'GenReport
		'
		Me.GenReport.Location = New System.Drawing.Point(618, 258)
		Me.GenReport.Name = "GenReport"
		Me.GenReport.Size = New System.Drawing.Size(171, 25)
		Me.GenReport.TabIndex = 12
		Me.GenReport.Text = "Generate Report"
		Me.GenReport.UseVisualStyleBackColor = False
		'
		'Reports
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(801, 293)
		Me.Controls.Add(Me.GenReport)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.ListBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Reports"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Payroll Reports"
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox2.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
