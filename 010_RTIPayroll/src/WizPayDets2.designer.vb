<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizPayDets2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizPayDets2))
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.EmployeeName = New System.Windows.Forms.TextBox
        Me.WorkNo = New System.Windows.Forms.TextBox
        Me.CancelBtn = New System.Windows.Forms.Button
        Me.ContinueBtn = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TotalSNCP = New System.Windows.Forms.TextBox
        Me.lblSNCP = New System.Windows.Forms.Label
        Me.TotalSPBP = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.EnterShPPBtn = New System.Windows.Forms.Button
        Me.EnterSAPBtn = New System.Windows.Forms.Button
        Me.EnterOSPPBtn = New System.Windows.Forms.Button
        Me.EnterSMPBtn = New System.Windows.Forms.Button
        Me.EnterSSPBtn = New System.Windows.Forms.Button
        Me.chkSmallEmpStatRecRate = New System.Windows.Forms.CheckBox
        Me.CalcShPPBtn = New System.Windows.Forms.Button
        Me.TotalShPP = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.CalcSAPBtn = New System.Windows.Forms.Button
        Me.CalcOSPPBtn = New System.Windows.Forms.Button
        Me.CalcSMPBtn = New System.Windows.Forms.Button
        Me.CalcSSPBtn = New System.Windows.Forms.Button
        Me.TotalOSPP = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TotalSAP = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TotalSMP = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TotalSSP = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BenTaxedViaPR = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.SubToClass1NIC = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.EmpPenConts = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.PayNotSubjectToNic = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.DRIncome = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        Me.Label10.Location = New System.Drawing.Point(12, 48)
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
        Me.EmployeeName.Size = New System.Drawing.Size(288, 20)
        Me.EmployeeName.TabIndex = 1
        '
        'WorkNo
        '
        Me.WorkNo.Location = New System.Drawing.Point(164, 45)
        Me.WorkNo.MaxLength = 38
        Me.WorkNo.Name = "WorkNo"
        Me.WorkNo.ReadOnly = True
        Me.WorkNo.Size = New System.Drawing.Size(288, 20)
        Me.WorkNo.TabIndex = 3
        '
        'CancelBtn
        '
        Me.CancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelBtn.Location = New System.Drawing.Point(296, 499)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 12
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'ContinueBtn
        '
        Me.ContinueBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContinueBtn.Location = New System.Drawing.Point(377, 499)
        Me.ContinueBtn.Name = "ContinueBtn"
        Me.ContinueBtn.Size = New System.Drawing.Size(75, 23)
        Me.ContinueBtn.TabIndex = 13
        Me.ContinueBtn.Text = "Continue"
        Me.ContinueBtn.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TotalSNCP)
        Me.GroupBox1.Controls.Add(Me.lblSNCP)
        Me.GroupBox1.Controls.Add(Me.TotalSPBP)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.EnterShPPBtn)
        Me.GroupBox1.Controls.Add(Me.EnterSAPBtn)
        Me.GroupBox1.Controls.Add(Me.EnterOSPPBtn)
        Me.GroupBox1.Controls.Add(Me.EnterSMPBtn)
        Me.GroupBox1.Controls.Add(Me.EnterSSPBtn)
        Me.GroupBox1.Controls.Add(Me.chkSmallEmpStatRecRate)
        Me.GroupBox1.Controls.Add(Me.CalcShPPBtn)
        Me.GroupBox1.Controls.Add(Me.TotalShPP)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Controls.Add(Me.CalcSAPBtn)
        Me.GroupBox1.Controls.Add(Me.CalcOSPPBtn)
        Me.GroupBox1.Controls.Add(Me.CalcSMPBtn)
        Me.GroupBox1.Controls.Add(Me.CalcSSPBtn)
        Me.GroupBox1.Controls.Add(Me.TotalOSPP)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TotalSAP)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TotalSMP)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TotalSSP)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 155)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(437, 239)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Statutory Payments "
        '
        'TotalSNCP
        '
        Me.TotalSNCP.Location = New System.Drawing.Point(235, 175)
        Me.TotalSNCP.Name = "TotalSNCP"
        Me.TotalSNCP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSNCP.TabIndex = 23
        Me.TotalSNCP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSNCP
        '
        Me.lblSNCP.AutoSize = True
        Me.lblSNCP.Location = New System.Drawing.Point(6, 178)
        Me.lblSNCP.Name = "lblSNCP"
        Me.lblSNCP.Size = New System.Drawing.Size(114, 13)
        Me.lblSNCP.TabIndex = 22
        Me.lblSNCP.Text = "Total SNCP this period"
        '
        'TotalSPBP
        '
        Me.TotalSPBP.Location = New System.Drawing.Point(235, 149)
        Me.TotalSPBP.Name = "TotalSPBP"
        Me.TotalSPBP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSPBP.TabIndex = 21
        Me.TotalSPBP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(113, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Total SPBP this period"
        '
        'EnterShPPBtn
        '
        Me.EnterShPPBtn.Location = New System.Drawing.Point(341, 122)
        Me.EnterShPPBtn.Name = "EnterShPPBtn"
        Me.EnterShPPBtn.Size = New System.Drawing.Size(79, 20)
        Me.EnterShPPBtn.TabIndex = 19
        Me.EnterShPPBtn.Text = "Enter Amount"
        Me.EnterShPPBtn.UseVisualStyleBackColor = True
        '
        'EnterSAPBtn
        '
        Me.EnterSAPBtn.Location = New System.Drawing.Point(341, 70)
        Me.EnterSAPBtn.Name = "EnterSAPBtn"
        Me.EnterSAPBtn.Size = New System.Drawing.Size(79, 20)
        Me.EnterSAPBtn.TabIndex = 11
        Me.EnterSAPBtn.Text = "Enter Amount"
        Me.EnterSAPBtn.UseVisualStyleBackColor = True
        '
        'EnterOSPPBtn
        '
        Me.EnterOSPPBtn.Location = New System.Drawing.Point(341, 96)
        Me.EnterOSPPBtn.Name = "EnterOSPPBtn"
        Me.EnterOSPPBtn.Size = New System.Drawing.Size(79, 20)
        Me.EnterOSPPBtn.TabIndex = 15
        Me.EnterOSPPBtn.Text = "Enter Amount"
        Me.EnterOSPPBtn.UseVisualStyleBackColor = True
        '
        'EnterSMPBtn
        '
        Me.EnterSMPBtn.Location = New System.Drawing.Point(341, 44)
        Me.EnterSMPBtn.Name = "EnterSMPBtn"
        Me.EnterSMPBtn.Size = New System.Drawing.Size(79, 20)
        Me.EnterSMPBtn.TabIndex = 7
        Me.EnterSMPBtn.Text = "Enter Amount"
        Me.EnterSMPBtn.UseVisualStyleBackColor = True
        '
        'EnterSSPBtn
        '
        Me.EnterSSPBtn.Location = New System.Drawing.Point(341, 18)
        Me.EnterSSPBtn.Name = "EnterSSPBtn"
        Me.EnterSSPBtn.Size = New System.Drawing.Size(79, 20)
        Me.EnterSSPBtn.TabIndex = 3
        Me.EnterSSPBtn.Text = "Enter Amount"
        Me.EnterSSPBtn.UseVisualStyleBackColor = True
        '
        'chkSmallEmpStatRecRate
        '
        Me.chkSmallEmpStatRecRate.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSmallEmpStatRecRate.Location = New System.Drawing.Point(9, 200)
        Me.chkSmallEmpStatRecRate.Name = "chkSmallEmpStatRecRate"
        Me.chkSmallEmpStatRecRate.Size = New System.Drawing.Size(329, 35)
        Me.chkSmallEmpStatRecRate.TabIndex = 24
        Me.chkSmallEmpStatRecRate.Text = "Small employer statutory payment recovery rate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(total class 1 NICs for previous tax y" & _
            "ear less than £45,000)"
        Me.chkSmallEmpStatRecRate.UseVisualStyleBackColor = True
        Me.chkSmallEmpStatRecRate.Visible = False
        '
        'CalcShPPBtn
        '
        Me.CalcShPPBtn.Location = New System.Drawing.Point(168, 123)
        Me.CalcShPPBtn.Name = "CalcShPPBtn"
        Me.CalcShPPBtn.Size = New System.Drawing.Size(61, 20)
        Me.CalcShPPBtn.TabIndex = 17
        Me.CalcShPPBtn.Text = "Calculate"
        Me.CalcShPPBtn.UseVisualStyleBackColor = True
        '
        'TotalShPP
        '
        Me.TotalShPP.Location = New System.Drawing.Point(235, 123)
        Me.TotalShPP.Name = "TotalShPP"
        Me.TotalShPP.Size = New System.Drawing.Size(100, 20)
        Me.TotalShPP.TabIndex = 18
        Me.TotalShPP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(6, 126)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(112, 13)
        Me.Label40.TabIndex = 16
        Me.Label40.Text = "Total ShPP this period"
        '
        'CalcSAPBtn
        '
        Me.CalcSAPBtn.Location = New System.Drawing.Point(168, 71)
        Me.CalcSAPBtn.Name = "CalcSAPBtn"
        Me.CalcSAPBtn.Size = New System.Drawing.Size(61, 20)
        Me.CalcSAPBtn.TabIndex = 9
        Me.CalcSAPBtn.Text = "Calculate"
        Me.CalcSAPBtn.UseVisualStyleBackColor = True
        '
        'CalcOSPPBtn
        '
        Me.CalcOSPPBtn.Location = New System.Drawing.Point(168, 97)
        Me.CalcOSPPBtn.Name = "CalcOSPPBtn"
        Me.CalcOSPPBtn.Size = New System.Drawing.Size(61, 20)
        Me.CalcOSPPBtn.TabIndex = 13
        Me.CalcOSPPBtn.Text = "Calculate"
        Me.CalcOSPPBtn.UseVisualStyleBackColor = True
        '
        'CalcSMPBtn
        '
        Me.CalcSMPBtn.Location = New System.Drawing.Point(168, 45)
        Me.CalcSMPBtn.Name = "CalcSMPBtn"
        Me.CalcSMPBtn.Size = New System.Drawing.Size(61, 20)
        Me.CalcSMPBtn.TabIndex = 5
        Me.CalcSMPBtn.Text = "Calculate"
        Me.CalcSMPBtn.UseVisualStyleBackColor = True
        '
        'CalcSSPBtn
        '
        Me.CalcSSPBtn.Location = New System.Drawing.Point(168, 19)
        Me.CalcSSPBtn.Name = "CalcSSPBtn"
        Me.CalcSSPBtn.Size = New System.Drawing.Size(61, 20)
        Me.CalcSSPBtn.TabIndex = 1
        Me.CalcSSPBtn.Text = "Calculate"
        Me.CalcSSPBtn.UseVisualStyleBackColor = True
        '
        'TotalOSPP
        '
        Me.TotalOSPP.Location = New System.Drawing.Point(235, 97)
        Me.TotalOSPP.Name = "TotalOSPP"
        Me.TotalOSPP.Size = New System.Drawing.Size(100, 20)
        Me.TotalOSPP.TabIndex = 14
        Me.TotalOSPP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Total SPP this period"
        '
        'TotalSAP
        '
        Me.TotalSAP.Location = New System.Drawing.Point(235, 71)
        Me.TotalSAP.Name = "TotalSAP"
        Me.TotalSAP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSAP.TabIndex = 10
        Me.TotalSAP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Total SAP this period"
        '
        'TotalSMP
        '
        Me.TotalSMP.Location = New System.Drawing.Point(235, 45)
        Me.TotalSMP.Name = "TotalSMP"
        Me.TotalSMP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSMP.TabIndex = 6
        Me.TotalSMP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Total SMP this period"
        '
        'TotalSSP
        '
        Me.TotalSSP.Location = New System.Drawing.Point(235, 19)
        Me.TotalSSP.Name = "TotalSSP"
        Me.TotalSSP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSSP.TabIndex = 2
        Me.TotalSSP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Total SSP this period"
        '
        'BenTaxedViaPR
        '
        Me.BenTaxedViaPR.Location = New System.Drawing.Point(335, 76)
        Me.BenTaxedViaPR.Name = "BenTaxedViaPR"
        Me.BenTaxedViaPR.Size = New System.Drawing.Size(100, 20)
        Me.BenTaxedViaPR.TabIndex = 5
        Me.BenTaxedViaPR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 79)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(228, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Value of benefits taxed via payroll in pay period"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SubToClass1NIC)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.EmpPenConts)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 400)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(437, 93)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Deductions from Gross Pay "
        '
        'SubToClass1NIC
        '
        Me.SubToClass1NIC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SubToClass1NIC.Location = New System.Drawing.Point(320, 52)
        Me.SubToClass1NIC.Name = "SubToClass1NIC"
        Me.SubToClass1NIC.Size = New System.Drawing.Size(100, 20)
        Me.SubToClass1NIC.TabIndex = 3
        Me.SubToClass1NIC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label11.Location = New System.Drawing.Point(6, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(308, 32)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Items subject to Class 1 NIC but not taxed unded PAYE regulations excluding pensio" & _
            "n contributions in pay period"
        '
        'EmpPenConts
        '
        Me.EmpPenConts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EmpPenConts.Location = New System.Drawing.Point(320, 23)
        Me.EmpPenConts.Name = "EmpPenConts"
        Me.EmpPenConts.Size = New System.Drawing.Size(100, 20)
        Me.EmpPenConts.TabIndex = 1
        Me.EmpPenConts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.Location = New System.Drawing.Point(6, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(308, 32)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Value of employee pension contributions paid under ""net pay arrangements"" in pay " & _
            "period"
        '
        'PayNotSubjectToNic
        '
        Me.PayNotSubjectToNic.Location = New System.Drawing.Point(335, 102)
        Me.PayNotSubjectToNic.Name = "PayNotSubjectToNic"
        Me.PayNotSubjectToNic.Size = New System.Drawing.Size(100, 20)
        Me.PayNotSubjectToNic.TabIndex = 7
        Me.PayNotSubjectToNic.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 105)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(274, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Value of payment not subject to tax or NICs in pay period"
        '
        'DRIncome
        '
        Me.DRIncome.Location = New System.Drawing.Point(335, 129)
        Me.DRIncome.Name = "DRIncome"
        Me.DRIncome.Size = New System.Drawing.Size(100, 20)
        Me.DRIncome.TabIndex = 9
        Me.DRIncome.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(248, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Amount of Part 7A Disguised Remuneration income"
        '
        'WizPayDets2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 534)
        Me.Controls.Add(Me.DRIncome)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BenTaxedViaPR)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PayNotSubjectToNic)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.ContinueBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.WorkNo)
        Me.Controls.Add(Me.EmployeeName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WizPayDets2"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Add Pay Details"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents EmployeeName As System.Windows.Forms.TextBox
    Friend WithEvents WorkNo As System.Windows.Forms.TextBox
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents ContinueBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TotalOSPP As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TotalSAP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TotalSMP As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TotalSSP As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BenTaxedViaPR As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SubToClass1NIC As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents EmpPenConts As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PayNotSubjectToNic As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CalcSSPBtn As System.Windows.Forms.Button
    Friend WithEvents CalcSMPBtn As System.Windows.Forms.Button
    Friend WithEvents CalcOSPPBtn As System.Windows.Forms.Button
    Friend WithEvents CalcSAPBtn As System.Windows.Forms.Button
    Friend WithEvents CalcShPPBtn As System.Windows.Forms.Button
    Friend WithEvents TotalShPP As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents chkSmallEmpStatRecRate As System.Windows.Forms.CheckBox
    Friend WithEvents DRIncome As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TotalSPBP As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents EnterShPPBtn As System.Windows.Forms.Button
    Friend WithEvents EnterSAPBtn As System.Windows.Forms.Button
    Friend WithEvents EnterOSPPBtn As System.Windows.Forms.Button
    Friend WithEvents EnterSMPBtn As System.Windows.Forms.Button
    Friend WithEvents EnterSSPBtn As System.Windows.Forms.Button
    Friend WithEvents TotalSNCP As System.Windows.Forms.TextBox
    Friend WithEvents lblSNCP As System.Windows.Forms.Label
End Class
