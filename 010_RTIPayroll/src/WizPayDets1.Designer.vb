<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizPayDets1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizPayDets1))
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.EmployeeName = New System.Windows.Forms.TextBox
        Me.WorkNo = New System.Windows.Forms.TextBox
        Me.CancelBtn = New System.Windows.Forms.Button
        Me.ContinueBtn = New System.Windows.Forms.Button
        Me.lblPP = New System.Windows.Forms.Label
        Me.cboEPP = New System.Windows.Forms.ComboBox
        Me.paymentDate = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.GrossPay = New System.Windows.Forms.TextBox
        Me.lblGP = New System.Windows.Forms.Label
        Me.chkIncStat = New System.Windows.Forms.CheckBox
        Me.chkIncDedNonTaxed = New System.Windows.Forms.CheckBox
        Me.chkIncTaxedBenefits = New System.Windows.Forms.CheckBox
        Me.chkOnStrike = New System.Windows.Forms.CheckBox
        Me.chkHasDRIncome = New System.Windows.Forms.CheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.optY = New System.Windows.Forms.RadioButton
        Me.optN = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboDCM = New System.Windows.Forms.ComboBox
        Me.periodsCovered = New System.Windows.Forms.TextBox
        Me.lblPC = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.lblLR = New System.Windows.Forms.Label
        Me.cboLR = New System.Windows.Forms.ComboBox
        Me.Bonus = New System.Windows.Forms.TextBox
        Me.Label56 = New System.Windows.Forms.Label
        Me.Overtime = New System.Windows.Forms.TextBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.BasicPay = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.CalcBnOPBtn = New System.Windows.Forms.Button
        Me.TermPayt = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.NetToGrossBtn = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Employee"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Works Number"
        '
        'EmployeeName
        '
        Me.EmployeeName.Location = New System.Drawing.Point(164, 12)
        Me.EmployeeName.Name = "EmployeeName"
        Me.EmployeeName.ReadOnly = True
        Me.EmployeeName.Size = New System.Drawing.Size(381, 20)
        Me.EmployeeName.TabIndex = 1
        '
        'WorkNo
        '
        Me.WorkNo.Location = New System.Drawing.Point(164, 42)
        Me.WorkNo.MaxLength = 38
        Me.WorkNo.Name = "WorkNo"
        Me.WorkNo.ReadOnly = True
        Me.WorkNo.Size = New System.Drawing.Size(381, 20)
        Me.WorkNo.TabIndex = 3
        '
        'CancelBtn
        '
        Me.CancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelBtn.Location = New System.Drawing.Point(382, 534)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 27
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'ContinueBtn
        '
        Me.ContinueBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContinueBtn.Location = New System.Drawing.Point(463, 534)
        Me.ContinueBtn.Name = "ContinueBtn"
        Me.ContinueBtn.Size = New System.Drawing.Size(75, 23)
        Me.ContinueBtn.TabIndex = 28
        Me.ContinueBtn.Text = "Continue"
        Me.ContinueBtn.UseVisualStyleBackColor = True
        '
        'lblPP
        '
        Me.lblPP.AutoSize = True
        Me.lblPP.Location = New System.Drawing.Point(12, 233)
        Me.lblPP.Name = "lblPP"
        Me.lblPP.Size = New System.Drawing.Size(58, 13)
        Me.lblPP.TabIndex = 18
        Me.lblPP.Text = "Pay Period"
        '
        'cboEPP
        '
        Me.cboEPP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEPP.FormattingEnabled = True
        Me.cboEPP.Location = New System.Drawing.Point(164, 230)
        Me.cboEPP.Name = "cboEPP"
        Me.cboEPP.Size = New System.Drawing.Size(145, 21)
        Me.cboEPP.TabIndex = 19
        '
        'paymentDate
        '
        Me.paymentDate.Location = New System.Drawing.Point(164, 68)
        Me.paymentDate.Name = "paymentDate"
        Me.paymentDate.Size = New System.Drawing.Size(85, 20)
        Me.paymentDate.TabIndex = 5
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(12, 71)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(74, 13)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "Payment Date"
        '
        'GrossPay
        '
        Me.GrossPay.Location = New System.Drawing.Point(164, 201)
        Me.GrossPay.Name = "GrossPay"
        Me.GrossPay.ReadOnly = True
        Me.GrossPay.Size = New System.Drawing.Size(85, 20)
        Me.GrossPay.TabIndex = 17
        Me.GrossPay.TabStop = False
        Me.GrossPay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGP
        '
        Me.lblGP.AutoSize = True
        Me.lblGP.Location = New System.Drawing.Point(12, 198)
        Me.lblGP.Name = "lblGP"
        Me.lblGP.Size = New System.Drawing.Size(149, 26)
        Me.lblGP.TabIndex = 16
        Me.lblGP.Text = "Gross pay this period" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(excludi" & _
            "ng statutory payments)"
        '
        'chkIncStat
        '
        Me.chkIncStat.Location = New System.Drawing.Point(15, 5)
        Me.chkIncStat.Name = "chkIncStat"
        Me.chkIncStat.Size = New System.Drawing.Size(437, 40)
        Me.chkIncStat.TabIndex = 0
        Me.chkIncStat.Text = "The employee is being paid statutory payments in this period."
        Me.chkIncStat.UseVisualStyleBackColor = True
        '
        'chkIncDedNonTaxed
        '
        Me.chkIncDedNonTaxed.Location = New System.Drawing.Point(15, 37)
        Me.chkIncDedNonTaxed.Name = "chkIncDedNonTaxed"
        Me.chkIncDedNonTaxed.Size = New System.Drawing.Size(527, 40)
        Me.chkIncDedNonTaxed.TabIndex = 1
        Me.chkIncDedNonTaxed.Text = "The employee has deductions from gross pay in this period that are not subject to" & _
            " tax and/or national insurance contributions."
        Me.chkIncDedNonTaxed.UseVisualStyleBackColor = True
        '
        'chkIncTaxedBenefits
        '
        Me.chkIncTaxedBenefits.Location = New System.Drawing.Point(15, 69)
        Me.chkIncTaxedBenefits.Name = "chkIncTaxedBenefits"
        Me.chkIncTaxedBenefits.Size = New System.Drawing.Size(437, 40)
        Me.chkIncTaxedBenefits.TabIndex = 2
        Me.chkIncTaxedBenefits.Text = "The employee has benefits taxed via payroll in this period."
        Me.chkIncTaxedBenefits.UseVisualStyleBackColor = True
        '
        'chkOnStrike
        '
        Me.chkOnStrike.Location = New System.Drawing.Point(15, 101)
        Me.chkOnStrike.Name = "chkOnStrike"
        Me.chkOnStrike.Size = New System.Drawing.Size(437, 40)
        Me.chkOnStrike.TabIndex = 3
        Me.chkOnStrike.Text = "The employee's pay in this period has been reduced due to them being on strike."
        Me.chkOnStrike.UseVisualStyleBackColor = True
        '
        'chkHasDRIncome
        '
        Me.chkHasDRIncome.Location = New System.Drawing.Point(15, 133)
        Me.chkHasDRIncome.Name = "chkHasDRIncome"
        Me.chkHasDRIncome.Size = New System.Drawing.Size(527, 40)
        Me.chkHasDRIncome.TabIndex = 4
        Me.chkHasDRIncome.Text = "The employee's pay includes Part 7A Disguised Remuneration income in this period." & _
            ""
        Me.chkHasDRIncome.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkIncStat)
        Me.Panel1.Controls.Add(Me.chkHasDRIncome)
        Me.Panel1.Controls.Add(Me.chkIncDedNonTaxed)
        Me.Panel1.Controls.Add(Me.chkOnStrike)
        Me.Panel1.Controls.Add(Me.chkIncTaxedBenefits)
        Me.Panel1.Location = New System.Drawing.Point(0, 357)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(545, 178)
        Me.Panel1.TabIndex = 26
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optY)
        Me.Panel2.Controls.Add(Me.optN)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(0, 322)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(545, 38)
        Me.Panel2.TabIndex = 25
        '
        'optY
        '
        Me.optY.AutoSize = True
        Me.optY.Location = New System.Drawing.Point(344, 7)
        Me.optY.Name = "optY"
        Me.optY.Size = New System.Drawing.Size(43, 17)
        Me.optY.TabIndex = 1
        Me.optY.TabStop = True
        Me.optY.Text = "Yes"
        Me.optY.UseVisualStyleBackColor = True
        '
        'optN
        '
        Me.optN.AutoSize = True
        Me.optN.Location = New System.Drawing.Point(413, 7)
        Me.optN.Name = "optN"
        Me.optN.Size = New System.Drawing.Size(39, 17)
        Me.optN.TabIndex = 2
        Me.optN.TabStop = True
        Me.optN.Text = "No"
        Me.optN.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(316, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Is this the last payment of earnings in the tax year (or directorship)."
        '
        'cboDCM
        '
        Me.cboDCM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDCM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDCM.FormattingEnabled = True
        Me.cboDCM.Location = New System.Drawing.Point(315, 230)
        Me.cboDCM.Name = "cboDCM"
        Me.cboDCM.Size = New System.Drawing.Size(242, 21)
        Me.cboDCM.TabIndex = 20
        Me.cboDCM.Visible = False
        '
        'periodsCovered
        '
        Me.periodsCovered.Location = New System.Drawing.Point(164, 261)
        Me.periodsCovered.MaxLength = 0
        Me.periodsCovered.Name = "periodsCovered"
        Me.periodsCovered.Size = New System.Drawing.Size(57, 20)
        Me.periodsCovered.TabIndex = 22
        '
        'lblPC
        '
        Me.lblPC.Location = New System.Drawing.Point(12, 261)
        Me.lblPC.Name = "lblPC"
        Me.lblPC.Size = New System.Drawing.Size(146, 30)
        Me.lblPC.TabIndex = 21
        Me.lblPC.Text = "Periods Covered"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(260, 67)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(101, 21)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Today"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblLR
        '
        Me.lblLR.AutoSize = True
        Me.lblLR.Location = New System.Drawing.Point(12, 298)
        Me.lblLR.Name = "lblLR"
        Me.lblLR.Size = New System.Drawing.Size(117, 13)
        Me.lblLR.TabIndex = 23
        Me.lblLR.Text = "Late Reporting Reason"
        '
        'cboLR
        '
        Me.cboLR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLR.FormattingEnabled = True
        Me.cboLR.Location = New System.Drawing.Point(164, 295)
        Me.cboLR.Name = "cboLR"
        Me.cboLR.Size = New System.Drawing.Size(381, 21)
        Me.cboLR.TabIndex = 24
        '
        'Bonus
        '
        Me.Bonus.Location = New System.Drawing.Point(164, 146)
        Me.Bonus.Name = "Bonus"
        Me.Bonus.Size = New System.Drawing.Size(85, 20)
        Me.Bonus.TabIndex = 12
        Me.Bonus.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(12, 149)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(58, 13)
        Me.Label56.TabIndex = 11
        Me.Label56.Text = "Bonus Pay"
        '
        'Overtime
        '
        Me.Overtime.Location = New System.Drawing.Point(164, 120)
        Me.Overtime.Name = "Overtime"
        Me.Overtime.Size = New System.Drawing.Size(85, 20)
        Me.Overtime.TabIndex = 10
        Me.Overtime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(12, 123)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(70, 13)
        Me.Label55.TabIndex = 9
        Me.Label55.Text = "Overtime Pay"
        '
        'BasicPay
        '
        Me.BasicPay.Location = New System.Drawing.Point(164, 94)
        Me.BasicPay.Name = "BasicPay"
        Me.BasicPay.Size = New System.Drawing.Size(85, 20)
        Me.BasicPay.TabIndex = 8
        Me.BasicPay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(12, 97)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(54, 13)
        Me.Label47.TabIndex = 7
        Me.Label47.Text = "Basic Pay"
        '
        'CalcBnOPBtn
        '
        Me.CalcBnOPBtn.Location = New System.Drawing.Point(260, 94)
        Me.CalcBnOPBtn.Name = "CalcBnOPBtn"
        Me.CalcBnOPBtn.Size = New System.Drawing.Size(101, 46)
        Me.CalcBnOPBtn.TabIndex = 13
        Me.CalcBnOPBtn.Text = "Calculate Basic && Overtime Pay"
        Me.CalcBnOPBtn.UseVisualStyleBackColor = True
        '
        'TermPayt
        '
        Me.TermPayt.Location = New System.Drawing.Point(164, 172)
        Me.TermPayt.Name = "TermPayt"
        Me.TermPayt.Size = New System.Drawing.Size(85, 20)
        Me.TermPayt.TabIndex = 15
        Me.TermPayt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 175)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Termination Payment"
        '
        'NetToGrossBtn
        '
        Me.NetToGrossBtn.Location = New System.Drawing.Point(260, 200)
        Me.NetToGrossBtn.Name = "NetToGrossBtn"
        Me.NetToGrossBtn.Size = New System.Drawing.Size(101, 21)
        Me.NetToGrossBtn.TabIndex = 29
        Me.NetToGrossBtn.Text = "Net to Gross"
        Me.NetToGrossBtn.UseVisualStyleBackColor = True
        '
        'WizPayDets1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(558, 569)
        Me.Controls.Add(Me.NetToGrossBtn)
        Me.Controls.Add(Me.TermPayt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPC)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblLR)
        Me.Controls.Add(Me.CalcBnOPBtn)
        Me.Controls.Add(Me.Bonus)
        Me.Controls.Add(Me.Label56)
        Me.Controls.Add(Me.Overtime)
        Me.Controls.Add(Me.Label55)
        Me.Controls.Add(Me.BasicPay)
        Me.Controls.Add(Me.Label47)
        Me.Controls.Add(Me.cboLR)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cboDCM)
        Me.Controls.Add(Me.periodsCovered)
        Me.Controls.Add(Me.GrossPay)
        Me.Controls.Add(Me.lblGP)
        Me.Controls.Add(Me.paymentDate)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.lblPP)
        Me.Controls.Add(Me.cboEPP)
        Me.Controls.Add(Me.ContinueBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.WorkNo)
        Me.Controls.Add(Me.EmployeeName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WizPayDets1"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Add Pay Details"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents EmployeeName As System.Windows.Forms.TextBox
    Friend WithEvents WorkNo As System.Windows.Forms.TextBox
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents ContinueBtn As System.Windows.Forms.Button
    Friend WithEvents lblPP As System.Windows.Forms.Label
    Friend WithEvents cboEPP As System.Windows.Forms.ComboBox
    Friend WithEvents paymentDate As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents GrossPay As System.Windows.Forms.TextBox
    Friend WithEvents lblGP As System.Windows.Forms.Label
    Friend WithEvents chkIncStat As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncDedNonTaxed As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncTaxedBenefits As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnStrike As System.Windows.Forms.CheckBox
    Friend WithEvents chkHasDRIncome As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cboDCM As System.Windows.Forms.ComboBox
    Friend WithEvents periodsCovered As System.Windows.Forms.TextBox
    Friend WithEvents lblPC As System.Windows.Forms.Label
    Friend WithEvents optY As System.Windows.Forms.RadioButton
    Friend WithEvents optN As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblLR As System.Windows.Forms.Label
    Friend WithEvents cboLR As System.Windows.Forms.ComboBox
    Friend WithEvents Bonus As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Overtime As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents BasicPay As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents CalcBnOPBtn As System.Windows.Forms.Button
    Friend WithEvents TermPayt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NetToGrossBtn As System.Windows.Forms.Button
End Class
