<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunPayroll1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RunPayroll1))
        Me.UnchkAllBtn = New System.Windows.Forms.Button()
        Me.CheckAllBtn = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.CPaytBtn = New System.Windows.Forms.Button()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.chkCbnR = New System.Windows.Forms.CheckBox()
        Me.ShowBtn = New System.Windows.Forms.Button()
        Me.ExportToExcelBtn = New System.Windows.Forms.Button()
        Me.TodayBtn = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboEPP = New System.Windows.Forms.ComboBox()
        Me.VPPBtn = New System.Windows.Forms.Button()
        Me.lvEmpA = New VELROLIXGen.SortedLV()
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvEmp = New VELROLIXGen.SortedLV()
        Me.colPAYERef = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNINO = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPayId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPayFreq = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colLPDt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colRegAmt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colTax = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colEmpeeNI = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNet = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colEnd = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.EPPBtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'UnchkAllBtn
        '
        Me.UnchkAllBtn.Location = New System.Drawing.Point(895, 59)
        Me.UnchkAllBtn.Name = "UnchkAllBtn"
        Me.UnchkAllBtn.Size = New System.Drawing.Size(97, 23)
        Me.UnchkAllBtn.TabIndex = 8
        Me.UnchkAllBtn.Text = "Clear Selection"
        Me.UnchkAllBtn.UseVisualStyleBackColor = True
        '
        'CheckAllBtn
        '
        Me.CheckAllBtn.Location = New System.Drawing.Point(895, 28)
        Me.CheckAllBtn.Name = "CheckAllBtn"
        Me.CheckAllBtn.Size = New System.Drawing.Size(97, 23)
        Me.CheckAllBtn.TabIndex = 7
        Me.CheckAllBtn.Text = "Select All"
        Me.CheckAllBtn.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Payment Date"
        '
        'txtDate
        '
        Me.txtDate.Location = New System.Drawing.Point(109, 4)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(100, 20)
        Me.txtDate.TabIndex = 1
        '
        'CPaytBtn
        '
        Me.CPaytBtn.Location = New System.Drawing.Point(7, 470)
        Me.CPaytBtn.Name = "CPaytBtn"
        Me.CPaytBtn.Size = New System.Drawing.Size(235, 23)
        Me.CPaytBtn.TabIndex = 12
        Me.CPaytBtn.Text = "Create payments for selected employees"
        Me.CPaytBtn.UseVisualStyleBackColor = True
        '
        'CancelBtn
        '
        Me.CancelBtn.Location = New System.Drawing.Point(895, 468)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(97, 23)
        Me.CancelBtn.TabIndex = 14
        Me.CancelBtn.Text = "Close"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'chkCbnR
        '
        Me.chkCbnR.AutoSize = True
        Me.chkCbnR.Location = New System.Drawing.Point(307, 6)
        Me.chkCbnR.Name = "chkCbnR"
        Me.chkCbnR.Size = New System.Drawing.Size(158, 17)
        Me.chkCbnR.TabIndex = 3
        Me.chkCbnR.Text = "Created but not yet reported"
        Me.chkCbnR.UseVisualStyleBackColor = True
        '
        'ShowBtn
        '
        Me.ShowBtn.Location = New System.Drawing.Point(895, 88)
        Me.ShowBtn.Name = "ShowBtn"
        Me.ShowBtn.Size = New System.Drawing.Size(97, 23)
        Me.ShowBtn.TabIndex = 9
        Me.ShowBtn.Text = "Show Selected"
        Me.ShowBtn.UseVisualStyleBackColor = True
        '
        'ExportToExcelBtn
        '
        Me.ExportToExcelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ExportToExcelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportToExcelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportToExcelBtn.Location = New System.Drawing.Point(776, 468)
        Me.ExportToExcelBtn.Name = "ExportToExcelBtn"
        Me.ExportToExcelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportToExcelBtn.Size = New System.Drawing.Size(113, 25)
        Me.ExportToExcelBtn.TabIndex = 13
        Me.ExportToExcelBtn.Text = "Export To Excel"
        Me.ExportToExcelBtn.UseVisualStyleBackColor = False
        '
        'TodayBtn
        '
        Me.TodayBtn.Location = New System.Drawing.Point(215, 2)
        Me.TodayBtn.Name = "TodayBtn"
        Me.TodayBtn.Size = New System.Drawing.Size(75, 23)
        Me.TodayBtn.TabIndex = 2
        Me.TodayBtn.Text = "Today"
        Me.TodayBtn.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(484, 7)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 13)
        Me.Label23.TabIndex = 4
        Me.Label23.Text = "Pay Period"
        '
        'cboEPP
        '
        Me.cboEPP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEPP.FormattingEnabled = True
        Me.cboEPP.Location = New System.Drawing.Point(560, 4)
        Me.cboEPP.Name = "cboEPP"
        Me.cboEPP.Size = New System.Drawing.Size(154, 21)
        Me.cboEPP.TabIndex = 5
        '
        'VPPBtn
        '
        Me.VPPBtn.Location = New System.Drawing.Point(895, 117)
        Me.VPPBtn.Name = "VPPBtn"
        Me.VPPBtn.Size = New System.Drawing.Size(97, 23)
        Me.VPPBtn.TabIndex = 10
        Me.VPPBtn.Text = "View Pay Details"
        Me.VPPBtn.UseVisualStyleBackColor = True
        '
        'lvEmpA
        '
        Me.lvEmpA.CheckBoxes = True
        Me.lvEmpA.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.lvEmpA.DataRangeCol = -1
        Me.lvEmpA.FullRowSelect = True
        Me.lvEmpA.GridLines = True
        Me.lvEmpA.HideSelection = False
        Me.lvEmpA.Location = New System.Drawing.Point(920, 354)
        Me.lvEmpA.MultiSelect = False
        Me.lvEmpA.Name = "lvEmpA"
        Me.lvEmpA.Size = New System.Drawing.Size(49, 54)
        Me.lvEmpA.TabIndex = 16
        Me.lvEmpA.UseCompatibleStateImageBehavior = False
        Me.lvEmpA.View = System.Windows.Forms.View.Details
        Me.lvEmpA.Visible = False
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "PAYE Ref"
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 134
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "NINO"
        Me.ColumnHeader2.Width = 73
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Work No"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Pay Period"
        Me.ColumnHeader4.Width = 75
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Last Payment"
        Me.ColumnHeader5.Width = 89
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Gross Amount"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 85
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Tax Deducted"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader7.Width = 90
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Employee NI"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader8.Width = 79
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Net Pay"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.Width = 67
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Leaving Date"
        Me.ColumnHeader10.Width = 90
        '
        'lvEmp
        '
        Me.lvEmp.CheckBoxes = True
        Me.lvEmp.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPAYERef, Me.colName, Me.colNINO, Me.colPayId, Me.colPayFreq, Me.colLPDt, Me.colRegAmt, Me.colTax, Me.colEmpeeNI, Me.colNet, Me.colEnd})
        Me.lvEmp.DataRangeCol = -1
        Me.lvEmp.FullRowSelect = True
        Me.lvEmp.GridLines = True
        Me.lvEmp.HideSelection = False
        Me.lvEmp.Location = New System.Drawing.Point(3, 28)
        Me.lvEmp.MultiSelect = False
        Me.lvEmp.Name = "lvEmp"
        Me.lvEmp.Size = New System.Drawing.Size(886, 434)
        Me.lvEmp.TabIndex = 6
        Me.lvEmp.UseCompatibleStateImageBehavior = False
        Me.lvEmp.View = System.Windows.Forms.View.Details
        '
        'colPAYERef
        '
        Me.colPAYERef.Text = "PAYE Ref"
        Me.colPAYERef.Width = 92
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 99
        '
        'colNINO
        '
        Me.colNINO.Text = "NINO"
        Me.colNINO.Width = 73
        '
        'colPayId
        '
        Me.colPayId.Text = "Work No"
        '
        'colPayFreq
        '
        Me.colPayFreq.Text = "Pay Period"
        Me.colPayFreq.Width = 70
        '
        'colLPDt
        '
        Me.colLPDt.Text = "Last Payment"
        Me.colLPDt.Width = 85
        '
        'colRegAmt
        '
        Me.colRegAmt.Text = "Gross Amount"
        Me.colRegAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colRegAmt.Width = 83
        '
        'colTax
        '
        Me.colTax.Text = "Tax Deducted"
        Me.colTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colTax.Width = 83
        '
        'colEmpeeNI
        '
        Me.colEmpeeNI.Text = "Employee NI"
        Me.colEmpeeNI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colEmpeeNI.Width = 77
        '
        'colNet
        '
        Me.colNet.Text = "Net Pay"
        Me.colNet.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'colEnd
        '
        Me.colEnd.Text = "Leaving Date"
        Me.colEnd.Width = 81
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(7, 499)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(882, 10)
        Me.ProgressBar1.TabIndex = 15
        '
        'EPPBtn
        '
        Me.EPPBtn.Location = New System.Drawing.Point(895, 146)
        Me.EPPBtn.Name = "EPPBtn"
        Me.EPPBtn.Size = New System.Drawing.Size(97, 23)
        Me.EPPBtn.TabIndex = 11
        Me.EPPBtn.Text = "Enter Pay Details"
        Me.EPPBtn.UseVisualStyleBackColor = True
        '
        'RunPayroll1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 516)
        Me.Controls.Add(Me.EPPBtn)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.VPPBtn)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.cboEPP)
        Me.Controls.Add(Me.TodayBtn)
        Me.Controls.Add(Me.ExportToExcelBtn)
        Me.Controls.Add(Me.ShowBtn)
        Me.Controls.Add(Me.lvEmpA)
        Me.Controls.Add(Me.chkCbnR)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.CPaytBtn)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.UnchkAllBtn)
        Me.Controls.Add(Me.CheckAllBtn)
        Me.Controls.Add(Me.lvEmp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RunPayroll1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Run Payroll"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvEmp As SortedLV
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNINO As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPayId As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPayFreq As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRegAmt As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLPDt As System.Windows.Forms.ColumnHeader
    Friend WithEvents UnchkAllBtn As System.Windows.Forms.Button
    Friend WithEvents CheckAllBtn As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents CPaytBtn As System.Windows.Forms.Button
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents colEnd As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTax As System.Windows.Forms.ColumnHeader
    Friend WithEvents colEmpeeNI As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNet As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkCbnR As System.Windows.Forms.CheckBox
    Friend WithEvents lvEmpA As SortedLV
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ShowBtn As System.Windows.Forms.Button
    Public WithEvents ExportToExcelBtn As System.Windows.Forms.Button
    Friend WithEvents TodayBtn As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cboEPP As System.Windows.Forms.ComboBox
    Friend WithEvents VPPBtn As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents EPPBtn As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPAYERef As System.Windows.Forms.ColumnHeader
End Class
