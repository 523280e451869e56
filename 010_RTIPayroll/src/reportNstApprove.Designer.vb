<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class reportNstApprove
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(reportNstApprove))
        Me.listBtn = New System.Windows.Forms.Button()
        Me.expBtn = New System.Windows.Forms.Button()
        Me.genBtn = New System.Windows.Forms.Button()
        Me.ShowBtn = New System.Windows.Forms.Button()
        Me.UnchkAllBtn = New System.Windows.Forms.Button()
        Me.CheckAllBtn = New System.Windows.Forms.Button()
        Me.optAA = New System.Windows.Forms.RadioButton()
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.fromDt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.toDt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.findEmpName = New System.Windows.Forms.TextBox()
        Me.lstEmps = New System.Windows.Forms.ListBox()
        Me.findEmpref = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ClrSelCritBtn = New System.Windows.Forms.Button()
        Me.closeBtn = New System.Windows.Forms.Button()
        Me.UpdStatusBtn = New System.Windows.Forms.Button()
        Me.lvRptF = New VELROLIXGen.SortedLV()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvRpt = New VELROLIXGen.SortedLV()
        Me.colPR = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colN = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'listBtn
        '
        Me.listBtn.Location = New System.Drawing.Point(750, 12)
        Me.listBtn.Name = "listBtn"
        Me.listBtn.Size = New System.Drawing.Size(97, 47)
        Me.listBtn.TabIndex = 1
        Me.listBtn.Text = "List contribution Schedules"
        Me.listBtn.UseVisualStyleBackColor = True
        '
        'expBtn
        '
        Me.expBtn.Location = New System.Drawing.Point(15, 461)
        Me.expBtn.Name = "expBtn"
        Me.expBtn.Size = New System.Drawing.Size(75, 23)
        Me.expBtn.TabIndex = 7
        Me.expBtn.Text = "Export list"
        Me.expBtn.UseVisualStyleBackColor = True
        '
        'genBtn
        '
        Me.genBtn.Location = New System.Drawing.Point(96, 461)
        Me.genBtn.Name = "genBtn"
        Me.genBtn.Size = New System.Drawing.Size(177, 23)
        Me.genBtn.TabIndex = 8
        Me.genBtn.Text = "Approve Selected Schedules"
        Me.genBtn.UseVisualStyleBackColor = True
        '
        'ShowBtn
        '
        Me.ShowBtn.Location = New System.Drawing.Point(750, 188)
        Me.ShowBtn.Name = "ShowBtn"
        Me.ShowBtn.Size = New System.Drawing.Size(97, 23)
        Me.ShowBtn.TabIndex = 5
        Me.ShowBtn.Text = "Show selected"
        Me.ShowBtn.UseVisualStyleBackColor = True
        '
        'UnchkAllBtn
        '
        Me.UnchkAllBtn.Location = New System.Drawing.Point(750, 159)
        Me.UnchkAllBtn.Name = "UnchkAllBtn"
        Me.UnchkAllBtn.Size = New System.Drawing.Size(97, 23)
        Me.UnchkAllBtn.TabIndex = 4
        Me.UnchkAllBtn.Text = "Clear selection"
        Me.UnchkAllBtn.UseVisualStyleBackColor = True
        '
        'CheckAllBtn
        '
        Me.CheckAllBtn.Location = New System.Drawing.Point(750, 128)
        Me.CheckAllBtn.Name = "CheckAllBtn"
        Me.CheckAllBtn.Size = New System.Drawing.Size(97, 23)
        Me.CheckAllBtn.TabIndex = 3
        Me.CheckAllBtn.Text = "Select all"
        Me.CheckAllBtn.UseVisualStyleBackColor = True
        '
        'optAA
        '
        Me.optAA.AutoSize = True
        Me.optAA.Checked = True
        Me.optAA.Location = New System.Drawing.Point(6, 19)
        Me.optAA.Name = "optAA"
        Me.optAA.Size = New System.Drawing.Size(110, 17)
        Me.optAA.TabIndex = 9
        Me.optAA.TabStop = True
        Me.optAA.Text = "Awaiting Approval"
        Me.optAA.UseVisualStyleBackColor = True
        '
        'optAll
        '
        Me.optAll.AutoSize = True
        Me.optAll.Location = New System.Drawing.Point(6, 42)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(36, 17)
        Me.optAll.TabIndex = 8
        Me.optAll.Text = "All"
        Me.optAll.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(732, 117)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Selection Criteria "
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optAA)
        Me.GroupBox3.Controls.Add(Me.optAll)
        Me.GroupBox3.Location = New System.Drawing.Point(155, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(125, 74)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Status "
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.fromDt)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.toDt)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(143, 74)
        Me.GroupBox4.TabIndex = 10
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " Earnings period end date "
        '
        'fromDt
        '
        Me.fromDt.AcceptsReturn = True
        Me.fromDt.BackColor = System.Drawing.SystemColors.Window
        Me.fromDt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.fromDt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.fromDt.Location = New System.Drawing.Point(49, 19)
        Me.fromDt.MaxLength = 50
        Me.fromDt.Name = "fromDt"
        Me.fromDt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fromDt.Size = New System.Drawing.Size(78, 20)
        Me.fromDt.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "From"
        '
        'toDt
        '
        Me.toDt.AcceptsReturn = True
        Me.toDt.BackColor = System.Drawing.SystemColors.Window
        Me.toDt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.toDt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.toDt.Location = New System.Drawing.Point(48, 45)
        Me.toDt.MaxLength = 50
        Me.toDt.Name = "toDt"
        Me.toDt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.toDt.Size = New System.Drawing.Size(79, 20)
        Me.toDt.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "To"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.findEmpName)
        Me.GroupBox2.Controls.Add(Me.lstEmps)
        Me.GroupBox2.Controls.Add(Me.findEmpref)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Location = New System.Drawing.Point(286, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(440, 90)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Select an employer "
        '
        'findEmpName
        '
        Me.findEmpName.AcceptsReturn = True
        Me.findEmpName.BackColor = System.Drawing.SystemColors.Window
        Me.findEmpName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.findEmpName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.findEmpName.Location = New System.Drawing.Point(80, 19)
        Me.findEmpName.MaxLength = 50
        Me.findEmpName.Name = "findEmpName"
        Me.findEmpName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.findEmpName.Size = New System.Drawing.Size(158, 20)
        Me.findEmpName.TabIndex = 1
        '
        'lstEmps
        '
        Me.lstEmps.BackColor = System.Drawing.SystemColors.Window
        Me.lstEmps.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstEmps.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstEmps.Location = New System.Drawing.Point(244, 18)
        Me.lstEmps.Name = "lstEmps"
        Me.lstEmps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstEmps.Size = New System.Drawing.Size(190, 56)
        Me.lstEmps.TabIndex = 1
        '
        'findEmpref
        '
        Me.findEmpref.AcceptsReturn = True
        Me.findEmpref.BackColor = System.Drawing.SystemColors.Window
        Me.findEmpref.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.findEmpref.ForeColor = System.Drawing.SystemColors.WindowText
        Me.findEmpref.Location = New System.Drawing.Point(80, 45)
        Me.findEmpref.MaxLength = 50
        Me.findEmpref.Name = "findEmpref"
        Me.findEmpref.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.findEmpref.Size = New System.Drawing.Size(158, 20)
        Me.findEmpref.TabIndex = 3
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(9, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(35, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Name"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(9, 48)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(65, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Employer ref"
        '
        'ClrSelCritBtn
        '
        Me.ClrSelCritBtn.Location = New System.Drawing.Point(750, 65)
        Me.ClrSelCritBtn.Name = "ClrSelCritBtn"
        Me.ClrSelCritBtn.Size = New System.Drawing.Size(97, 47)
        Me.ClrSelCritBtn.TabIndex = 9
        Me.ClrSelCritBtn.Text = "Clear Selection Criteria"
        Me.ClrSelCritBtn.UseVisualStyleBackColor = True
        '
        'closeBtn
        '
        Me.closeBtn.Location = New System.Drawing.Point(750, 461)
        Me.closeBtn.Name = "closeBtn"
        Me.closeBtn.Size = New System.Drawing.Size(97, 23)
        Me.closeBtn.TabIndex = 10
        Me.closeBtn.Text = "Close"
        Me.closeBtn.UseVisualStyleBackColor = True
        '
        'UpdStatusBtn
        '
        Me.UpdStatusBtn.Location = New System.Drawing.Point(750, 217)
        Me.UpdStatusBtn.Name = "UpdStatusBtn"
        Me.UpdStatusBtn.Size = New System.Drawing.Size(97, 23)
        Me.UpdStatusBtn.TabIndex = 11
        Me.UpdStatusBtn.Text = "Update Status"
        Me.UpdStatusBtn.UseVisualStyleBackColor = True
        '
        'lvRptF
        '
        Me.lvRptF.CheckBoxes = True
        Me.lvRptF.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvRptF.DataRangeCol = -1
        Me.lvRptF.FullRowSelect = True
        Me.lvRptF.GridLines = True
        Me.lvRptF.Location = New System.Drawing.Point(12, 128)
        Me.lvRptF.MultiSelect = False
        Me.lvRptF.Name = "lvRptF"
        Me.lvRptF.Size = New System.Drawing.Size(732, 327)
        Me.lvRptF.TabIndex = 2
        Me.lvRptF.UseCompatibleStateImageBehavior = False
        Me.lvRptF.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Employer Ref"
        Me.ColumnHeader1.Width = 110
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Employer Name"
        Me.ColumnHeader2.Width = 172
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Schedule Ref"
        Me.ColumnHeader3.Width = 114
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Amount"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 72
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Earning Period End Date"
        Me.ColumnHeader5.Width = 134
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Status"
        Me.ColumnHeader6.Width = 104
        '
        'lvRpt
        '
        Me.lvRpt.CheckBoxes = True
        Me.lvRpt.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPR, Me.colN})
        Me.lvRpt.DataRangeCol = -1
        Me.lvRpt.FullRowSelect = True
        Me.lvRpt.GridLines = True
        Me.lvRpt.Location = New System.Drawing.Point(750, 411)
        Me.lvRpt.Name = "lvRpt"
        Me.lvRpt.Size = New System.Drawing.Size(95, 44)
        Me.lvRpt.TabIndex = 6
        Me.lvRpt.UseCompatibleStateImageBehavior = False
        Me.lvRpt.View = System.Windows.Forms.View.Details
        Me.lvRpt.Visible = False
        '
        'colPR
        '
        Me.colPR.Text = "PAYE Ref"
        Me.colPR.Width = 127
        '
        'colN
        '
        Me.colN.Text = "Name"
        Me.colN.Width = 258
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 486)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 13)
        Me.Label2.TabIndex = 12
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(15, 503)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(830, 10)
        Me.ProgressBar1.TabIndex = 13
        '
        'reportNstApprove
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(859, 519)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.UpdStatusBtn)
        Me.Controls.Add(Me.closeBtn)
        Me.Controls.Add(Me.ClrSelCritBtn)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lvRptF)
        Me.Controls.Add(Me.ShowBtn)
        Me.Controls.Add(Me.UnchkAllBtn)
        Me.Controls.Add(Me.CheckAllBtn)
        Me.Controls.Add(Me.genBtn)
        Me.Controls.Add(Me.expBtn)
        Me.Controls.Add(Me.lvRpt)
        Me.Controls.Add(Me.listBtn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "reportNstApprove"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "NEST Contribution Schedules"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents listBtn As System.Windows.Forms.Button
    Friend WithEvents lvRpt As VELROLIXGen.SortedLV
    Friend WithEvents colPR As System.Windows.Forms.ColumnHeader
    Friend WithEvents colN As System.Windows.Forms.ColumnHeader
    Friend WithEvents expBtn As System.Windows.Forms.Button
    Friend WithEvents genBtn As System.Windows.Forms.Button
    Friend WithEvents ShowBtn As System.Windows.Forms.Button
    Friend WithEvents UnchkAllBtn As System.Windows.Forms.Button
    Friend WithEvents CheckAllBtn As System.Windows.Forms.Button
    Friend WithEvents lvRptF As VELROLIXGen.SortedLV
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents optAA As System.Windows.Forms.RadioButton
    Friend WithEvents optAll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents findEmpName As System.Windows.Forms.TextBox
    Public WithEvents findEmpref As System.Windows.Forms.TextBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents lstEmps As System.Windows.Forms.ListBox
    Public WithEvents fromDt As System.Windows.Forms.TextBox
    Public WithEvents toDt As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ClrSelCritBtn As System.Windows.Forms.Button
    Friend WithEvents closeBtn As System.Windows.Forms.Button
    Friend WithEvents UpdStatusBtn As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
