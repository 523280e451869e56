<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintP60s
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintP60s))
        Me.cboPayrolls = New System.Windows.Forms.ComboBox()
        Me.optSinglePR = New System.Windows.Forms.RadioButton()
        Me.optAllPR = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtYear = New System.Windows.Forms.TextBox()
        Me.txtMonth = New System.Windows.Forms.TextBox()
        Me.txtDay = New System.Windows.Forms.TextBox()
        Me.lblTYED = New System.Windows.Forms.Label()
        Me.ListP60sBtn = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lvFiltered = New VELROLIXGen.SortedLV()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvAll = New VELROLIXGen.SortedLV()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.SwitchViewBtn = New System.Windows.Forms.Button()
        Me.SelectNoneBtn = New System.Windows.Forms.Button()
        Me.SelectAllBtn = New System.Windows.Forms.Button()
        Me.EmpName = New System.Windows.Forms.TextBox()
        Me.WorkNo = New System.Windows.Forms.TextBox()
        Me.optName = New System.Windows.Forms.RadioButton()
        Me.optWrkNo = New System.Windows.Forms.RadioButton()
        Me.optAllEmp = New System.Windows.Forms.RadioButton()
        Me.PrintSelP60sBtn = New System.Windows.Forms.Button()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboPayrolls
        '
        Me.cboPayrolls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayrolls.FormattingEnabled = True
        Me.cboPayrolls.Location = New System.Drawing.Point(68, 44)
        Me.cboPayrolls.Name = "cboPayrolls"
        Me.cboPayrolls.Size = New System.Drawing.Size(344, 21)
        Me.cboPayrolls.TabIndex = 4
        '
        'optSinglePR
        '
        Me.optSinglePR.AutoSize = True
        Me.optSinglePR.Checked = True
        Me.optSinglePR.Location = New System.Drawing.Point(6, 45)
        Me.optSinglePR.Name = "optSinglePR"
        Me.optSinglePR.Size = New System.Drawing.Size(56, 17)
        Me.optSinglePR.TabIndex = 3
        Me.optSinglePR.TabStop = True
        Me.optSinglePR.Text = "Payroll"
        Me.optSinglePR.UseVisualStyleBackColor = True
        '
        'optAllPR
        '
        Me.optAllPR.AutoSize = True
        Me.optAllPR.Location = New System.Drawing.Point(6, 19)
        Me.optAllPR.Name = "optAllPR"
        Me.optAllPR.Size = New System.Drawing.Size(75, 17)
        Me.optAllPR.TabIndex = 0
        Me.optAllPR.Text = "All Payrolls"
        Me.optAllPR.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtYear)
        Me.GroupBox1.Controls.Add(Me.txtMonth)
        Me.GroupBox1.Controls.Add(Me.txtDay)
        Me.GroupBox1.Controls.Add(Me.lblTYED)
        Me.GroupBox1.Controls.Add(Me.ListP60sBtn)
        Me.GroupBox1.Controls.Add(Me.optAllPR)
        Me.GroupBox1.Controls.Add(Me.optSinglePR)
        Me.GroupBox1.Controls.Add(Me.cboPayrolls)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(535, 78)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Enter Text "
        '
        'txtYear
        '
        Me.txtYear.Location = New System.Drawing.Point(359, 19)
        Me.txtYear.MaxLength = 4
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(53, 20)
        Me.txtYear.TabIndex = 17
        '
        'txtMonth
        '
        Me.txtMonth.Location = New System.Drawing.Point(329, 19)
        Me.txtMonth.MaxLength = 2
        Me.txtMonth.Name = "txtMonth"
        Me.txtMonth.ReadOnly = True
        Me.txtMonth.Size = New System.Drawing.Size(26, 20)
        Me.txtMonth.TabIndex = 16
        Me.txtMonth.Text = "04"
        '
        'txtDay
        '
        Me.txtDay.Location = New System.Drawing.Point(296, 19)
        Me.txtDay.MaxLength = 2
        Me.txtDay.Name = "txtDay"
        Me.txtDay.ReadOnly = True
        Me.txtDay.Size = New System.Drawing.Size(26, 20)
        Me.txtDay.TabIndex = 15
        Me.txtDay.Text = "05"
        '
        'lblTYED
        '
        Me.lblTYED.AutoSize = True
        Me.lblTYED.Location = New System.Drawing.Point(189, 22)
        Me.lblTYED.Name = "lblTYED"
        Me.lblTYED.Size = New System.Drawing.Size(93, 13)
        Me.lblTYED.TabIndex = 14
        Me.lblTYED.Text = "Tax year end date"
        '
        'ListP60sBtn
        '
        Me.ListP60sBtn.Location = New System.Drawing.Point(439, 19)
        Me.ListP60sBtn.Name = "ListP60sBtn"
        Me.ListP60sBtn.Size = New System.Drawing.Size(75, 47)
        Me.ListP60sBtn.TabIndex = 5
        Me.ListP60sBtn.Text = "List P60s"
        Me.ListP60sBtn.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lvFiltered)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(412, 310)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " P60s "
        '
        'lvFiltered
        '
        Me.lvFiltered.CheckBoxes = True
        Me.lvFiltered.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvFiltered.DataRangeCol = -1
        Me.lvFiltered.FullRowSelect = True
        Me.lvFiltered.GridLines = True
        Me.lvFiltered.Location = New System.Drawing.Point(6, 19)
        Me.lvFiltered.Name = "lvFiltered"
        Me.lvFiltered.Size = New System.Drawing.Size(400, 285)
        Me.lvFiltered.TabIndex = 0
        Me.lvFiltered.UseCompatibleStateImageBehavior = False
        Me.lvFiltered.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Works No"
        Me.ColumnHeader3.Width = 110
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Name"
        Me.ColumnHeader4.Width = 269
        '
        'lvAll
        '
        Me.lvAll.CheckBoxes = True
        Me.lvAll.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvAll.DataRangeCol = -1
        Me.lvAll.FullRowSelect = True
        Me.lvAll.GridLines = True
        Me.lvAll.Location = New System.Drawing.Point(6, 137)
        Me.lvAll.Name = "lvAll"
        Me.lvAll.Size = New System.Drawing.Size(65, 24)
        Me.lvAll.TabIndex = 5
        Me.lvAll.UseCompatibleStateImageBehavior = False
        Me.lvAll.View = System.Windows.Forms.View.Details
        Me.lvAll.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Works No"
        Me.ColumnHeader1.Width = 110
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Name"
        Me.ColumnHeader2.Width = 269
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.SwitchViewBtn)
        Me.GroupBox3.Controls.Add(Me.lvAll)
        Me.GroupBox3.Controls.Add(Me.SelectNoneBtn)
        Me.GroupBox3.Controls.Add(Me.SelectAllBtn)
        Me.GroupBox3.Controls.Add(Me.EmpName)
        Me.GroupBox3.Controls.Add(Me.WorkNo)
        Me.GroupBox3.Controls.Add(Me.optName)
        Me.GroupBox3.Controls.Add(Me.optWrkNo)
        Me.GroupBox3.Controls.Add(Me.optAllEmp)
        Me.GroupBox3.Location = New System.Drawing.Point(430, 96)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(117, 310)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Filter "
        '
        'SwitchViewBtn
        '
        Me.SwitchViewBtn.Location = New System.Drawing.Point(21, 255)
        Me.SwitchViewBtn.Name = "SwitchViewBtn"
        Me.SwitchViewBtn.Size = New System.Drawing.Size(75, 47)
        Me.SwitchViewBtn.TabIndex = 8
        Me.SwitchViewBtn.Text = "Show Selected "
        Me.SwitchViewBtn.UseVisualStyleBackColor = True
        '
        'SelectNoneBtn
        '
        Me.SelectNoneBtn.Location = New System.Drawing.Point(21, 202)
        Me.SelectNoneBtn.Name = "SelectNoneBtn"
        Me.SelectNoneBtn.Size = New System.Drawing.Size(75, 47)
        Me.SelectNoneBtn.TabIndex = 7
        Me.SelectNoneBtn.Text = "Clear Selection"
        Me.SelectNoneBtn.UseVisualStyleBackColor = True
        '
        'SelectAllBtn
        '
        Me.SelectAllBtn.Location = New System.Drawing.Point(21, 149)
        Me.SelectAllBtn.Name = "SelectAllBtn"
        Me.SelectAllBtn.Size = New System.Drawing.Size(75, 47)
        Me.SelectAllBtn.TabIndex = 6
        Me.SelectAllBtn.Text = "Select All"
        Me.SelectAllBtn.UseVisualStyleBackColor = True
        '
        'EmpName
        '
        Me.EmpName.Location = New System.Drawing.Point(9, 111)
        Me.EmpName.Name = "EmpName"
        Me.EmpName.Size = New System.Drawing.Size(100, 20)
        Me.EmpName.TabIndex = 4
        '
        'WorkNo
        '
        Me.WorkNo.Location = New System.Drawing.Point(9, 62)
        Me.WorkNo.Name = "WorkNo"
        Me.WorkNo.Size = New System.Drawing.Size(100, 20)
        Me.WorkNo.TabIndex = 2
        '
        'optName
        '
        Me.optName.AutoSize = True
        Me.optName.Location = New System.Drawing.Point(9, 88)
        Me.optName.Name = "optName"
        Me.optName.Size = New System.Drawing.Size(53, 17)
        Me.optName.TabIndex = 3
        Me.optName.Text = "Name"
        Me.optName.UseVisualStyleBackColor = True
        '
        'optWrkNo
        '
        Me.optWrkNo.AutoSize = True
        Me.optWrkNo.Location = New System.Drawing.Point(9, 39)
        Me.optWrkNo.Name = "optWrkNo"
        Me.optWrkNo.Size = New System.Drawing.Size(96, 17)
        Me.optWrkNo.TabIndex = 1
        Me.optWrkNo.Text = "Works Number"
        Me.optWrkNo.UseVisualStyleBackColor = True
        '
        'optAllEmp
        '
        Me.optAllEmp.AutoSize = True
        Me.optAllEmp.Checked = True
        Me.optAllEmp.Location = New System.Drawing.Point(9, 16)
        Me.optAllEmp.Name = "optAllEmp"
        Me.optAllEmp.Size = New System.Drawing.Size(90, 17)
        Me.optAllEmp.TabIndex = 0
        Me.optAllEmp.TabStop = True
        Me.optAllEmp.Text = "All Employees"
        Me.optAllEmp.UseVisualStyleBackColor = True
        '
        'PrintSelP60sBtn
        '
        Me.PrintSelP60sBtn.Location = New System.Drawing.Point(12, 412)
        Me.PrintSelP60sBtn.Name = "PrintSelP60sBtn"
        Me.PrintSelP60sBtn.Size = New System.Drawing.Size(147, 23)
        Me.PrintSelP60sBtn.TabIndex = 3
        Me.PrintSelP60sBtn.Text = "Print Selected P60s"
        Me.PrintSelP60sBtn.UseVisualStyleBackColor = True
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(451, 412)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(75, 23)
        Me.CloseBtn.TabIndex = 5
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'PrintP60s
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(561, 449)
        Me.Controls.Add(Me.PrintSelP60sBtn)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintP60s"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Print P60s"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cboPayrolls As System.Windows.Forms.ComboBox
    Friend WithEvents optSinglePR As System.Windows.Forms.RadioButton
    Friend WithEvents optAllPR As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ListP60sBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents EmpName As System.Windows.Forms.TextBox
    Friend WithEvents WorkNo As System.Windows.Forms.TextBox
    Friend WithEvents optName As System.Windows.Forms.RadioButton
    Friend WithEvents optWrkNo As System.Windows.Forms.RadioButton
    Friend WithEvents optAllEmp As System.Windows.Forms.RadioButton
    Friend WithEvents lvAll As VELROLIXGen.SortedLV
    Friend WithEvents SwitchViewBtn As System.Windows.Forms.Button
    Friend WithEvents SelectNoneBtn As System.Windows.Forms.Button
    Friend WithEvents SelectAllBtn As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvFiltered As VELROLIXGen.SortedLV
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents PrintSelP60sBtn As System.Windows.Forms.Button
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents txtYear As System.Windows.Forms.TextBox
    Friend WithEvents txtMonth As System.Windows.Forms.TextBox
    Friend WithEvents txtDay As System.Windows.Forms.TextBox
    Friend WithEvents lblTYED As System.Windows.Forms.Label
End Class
