Partial Class PayDetails
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PayDetails))
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboEPP = New System.Windows.Forms.ComboBox()
        Me.EmployeeName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PerCovered = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.wmNo = New System.Windows.Forms.TextBox()
        Me.wmTyp = New System.Windows.Forms.Label()
        Me.PmtDate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboHours = New System.Windows.Forms.ComboBox()
        Me.pnlPD = New System.Windows.Forms.Panel()
        Me.TermPaytNICS = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.DRIncome = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.SubToClass1NIC = New System.Windows.Forms.TextBox()
        Me.PayNotSubjectToNic = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.EmpPenConts = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.BenTaxedViaPR = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GPay = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkW1M1 = New System.Windows.Forms.CheckBox()
        Me.lblW1M1 = New System.Windows.Forms.Label()
        Me.TaxCode = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PD_pnl2 = New System.Windows.Forms.GroupBox()
        Me.postGradLoan = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DEAAmt = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.studentLoan = New System.Windows.Forms.TextBox()
        Me.empPenContsNP = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dedsFromNetPay = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PayAfterStatDedns = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TaxablePay = New System.Windows.Forms.TextBox()
        Me.lblLR = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboLR = New System.Windows.Forms.ComboBox()
        Me.TaxRefundedOrDeducted = New System.Windows.Forms.TextBox()
        Me.EmpeeContribnsInPd2 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.PayAfterAllDedns = New System.Windows.Forms.TextBox()
        Me.chkOnStrike = New System.Windows.Forms.CheckBox()
        Me.gbAutoEnrole = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.optWCEW = New System.Windows.Forms.RadioButton()
        Me.optWCNJH = New System.Windows.Forms.RadioButton()
        Me.optWCJH = New System.Windows.Forms.RadioButton()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.AEFLPenEarnEmpeeConts = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.cboNonPayt = New System.Windows.Forms.ComboBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.lblOOD = New System.Windows.Forms.Label()
        Me.ESOptOutDate = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.ESEnroleDate = New System.Windows.Forms.TextBox()
        Me.optESNA = New System.Windows.Forms.RadioButton()
        Me.optESOut = New System.Windows.Forms.RadioButton()
        Me.optESIn = New System.Windows.Forms.RadioButton()
        Me.lblPEFEC = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.PCPensionable = New System.Windows.Forms.TextBox()
        Me.PCDatePaid = New System.Windows.Forms.TextBox()
        Me.PCEmperPenConts = New System.Windows.Forms.TextBox()
        Me.PCEmpeePenConts = New System.Windows.Forms.TextBox()
        Me.PCGrossQualEarn = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.btnPayDets = New System.Windows.Forms.Button()
        Me.btnNIDets = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlNI = New System.Windows.Forms.Panel()
        Me.cboDCM = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.NILetter = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.GrossEarningsForNICInPd = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TotalSNCP = New System.Windows.Forms.TextBox()
        Me.lblSNCP = New System.Windows.Forms.Label()
        Me.EnterShPPBtn = New System.Windows.Forms.Button()
        Me.EnterSAPBtn = New System.Windows.Forms.Button()
        Me.EnterOSPPBtn = New System.Windows.Forms.Button()
        Me.EnterSMPBtn = New System.Windows.Forms.Button()
        Me.EnterSSPBtn = New System.Windows.Forms.Button()
        Me.TotalSPBP = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.chkSmallEmpStatRecRate = New System.Windows.Forms.CheckBox()
        Me.CalcShPPBtn = New System.Windows.Forms.Button()
        Me.TotalShPP = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.CalcSAPBtn = New System.Windows.Forms.Button()
        Me.CalcOSPPBtn = New System.Windows.Forms.Button()
        Me.CalcSMPBtn = New System.Windows.Forms.Button()
        Me.CalcSSPBtn = New System.Windows.Forms.Button()
        Me.TotalOSPP = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TotalSAP = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TotalSMP = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TotalSSP = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.pnlNI2 = New System.Windows.Forms.GroupBox()
        Me.TotalCon = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TotalEmpNICInPd = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.EmpeeContribnsInPd = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.PTtoUEL = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.LELtoPT = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.AtLEL = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.DPDBtn = New System.Windows.Forms.ToolStripButton()
        Me.RPBtn = New System.Windows.Forms.ToolStripButton()
        Me.PPSBtn = New System.Windows.Forms.ToolStripButton()
        Me.IsSubmitted = New System.Windows.Forms.CheckBox()
        Me.btnBACS = New System.Windows.Forms.Button()
        Me.pnlBCR = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.BACSRndString = New System.Windows.Forms.TextBox()
        Me.RSortCode = New System.Windows.Forms.TextBox()
        Me.OSortCode = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.chkIncBHC = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.btnAutoEnrole = New System.Windows.Forms.Button()
        Me.pnlPD2 = New System.Windows.Forms.Panel()
        Me.pnlAE = New System.Windows.Forms.Panel()
        Me.Bonus = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Overtime = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.BasicPay = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.pnlAE2 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBEmployerAmt = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.CBEmployerPC = New System.Windows.Forms.TextBox()
        Me.optCBNAEmp = New System.Windows.Forms.RadioButton()
        Me.optCBQualEmp = New System.Windows.Forms.RadioButton()
        Me.optCBBasicEmp = New System.Windows.Forms.RadioButton()
        Me.optCBAllEmp = New System.Windows.Forms.RadioButton()
        Me.optCBFixedEmp = New System.Windows.Forms.RadioButton()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gbTR = New System.Windows.Forms.GroupBox()
        Me.optTR_NTR = New System.Windows.Forms.RadioButton()
        Me.optTR_NPA = New System.Windows.Forms.RadioButton()
        Me.optTR_RAS = New System.Windows.Forms.RadioButton()
        Me.CBEmployeeAmt = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.CBEmployeePC = New System.Windows.Forms.TextBox()
        Me.optCBNA = New System.Windows.Forms.RadioButton()
        Me.optCBQual = New System.Windows.Forms.RadioButton()
        Me.optCBBasic = New System.Windows.Forms.RadioButton()
        Me.optCBAll = New System.Windows.Forms.RadioButton()
        Me.optCBFixed = New System.Windows.Forms.RadioButton()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.pnlP = New System.Windows.Forms.Panel()
        Me.NetToGrossBtn = New System.Windows.Forms.Button()
        Me.TermPayt = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.CalcBnOPBtn = New System.Windows.Forms.Button()
        Me.pnlP2 = New System.Windows.Forms.Panel()
        Me.pnlP3 = New System.Windows.Forms.Panel()
        Me.pnlPD.SuspendLayout()
        Me.PD_pnl2.SuspendLayout()
        Me.gbAutoEnrole.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.pnlNI.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.pnlNI2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlBCR.SuspendLayout()
        Me.pnlPD2.SuspendLayout()
        Me.pnlAE.SuspendLayout()
        Me.pnlAE2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbTR.SuspendLayout()
        Me.pnlP.SuspendLayout()
        Me.pnlP2.SuspendLayout()
        Me.pnlP3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(9, 93)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(76, 13)
        Me.Label27.TabIndex = 6
        Me.Label27.Text = "Hours Worked"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 66)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 13)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "Pay Period"
        '
        'cboEPP
        '
        Me.cboEPP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEPP.Enabled = False
        Me.cboEPP.FormattingEnabled = True
        Me.cboEPP.Location = New System.Drawing.Point(154, 62)
        Me.cboEPP.Name = "cboEPP"
        Me.cboEPP.Size = New System.Drawing.Size(98, 21)
        Me.cboEPP.TabIndex = 4
        '
        'EmployeeName
        '
        Me.EmployeeName.Location = New System.Drawing.Point(154, 34)
        Me.EmployeeName.Name = "EmployeeName"
        Me.EmployeeName.ReadOnly = True
        Me.EmployeeName.Size = New System.Drawing.Size(269, 20)
        Me.EmployeeName.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Employee"
        '
        'PerCovered
        '
        Me.PerCovered.Location = New System.Drawing.Point(408, 89)
        Me.PerCovered.MaxLength = 0
        Me.PerCovered.Name = "PerCovered"
        Me.PerCovered.Size = New System.Drawing.Size(31, 20)
        Me.PerCovered.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(260, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Periods Covered"
        '
        'wmNo
        '
        Me.wmNo.Location = New System.Drawing.Point(385, 0)
        Me.wmNo.Name = "wmNo"
        Me.wmNo.ReadOnly = True
        Me.wmNo.Size = New System.Drawing.Size(41, 20)
        Me.wmNo.TabIndex = 3
        '
        'wmTyp
        '
        Me.wmTyp.AutoSize = True
        Me.wmTyp.Location = New System.Drawing.Point(238, 3)
        Me.wmTyp.Name = "wmTyp"
        Me.wmTyp.Size = New System.Drawing.Size(88, 13)
        Me.wmTyp.TabIndex = 2
        Me.wmTyp.Text = "Week/Month No"
        '
        'PmtDate
        '
        Me.PmtDate.Location = New System.Drawing.Point(132, 0)
        Me.PmtDate.Name = "PmtDate"
        Me.PmtDate.ReadOnly = True
        Me.PmtDate.Size = New System.Drawing.Size(100, 20)
        Me.PmtDate.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Payment Date"
        '
        'cboHours
        '
        Me.cboHours.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHours.FormattingEnabled = True
        Me.cboHours.Location = New System.Drawing.Point(154, 89)
        Me.cboHours.Name = "cboHours"
        Me.cboHours.Size = New System.Drawing.Size(100, 21)
        Me.cboHours.TabIndex = 7
        '
        'pnlPD
        '
        Me.pnlPD.Controls.Add(Me.TermPaytNICS)
        Me.pnlPD.Controls.Add(Me.Label63)
        Me.pnlPD.Controls.Add(Me.DRIncome)
        Me.pnlPD.Controls.Add(Me.Label24)
        Me.pnlPD.Controls.Add(Me.SubToClass1NIC)
        Me.pnlPD.Controls.Add(Me.PayNotSubjectToNic)
        Me.pnlPD.Controls.Add(Me.Label11)
        Me.pnlPD.Controls.Add(Me.Label13)
        Me.pnlPD.Controls.Add(Me.EmpPenConts)
        Me.pnlPD.Controls.Add(Me.Label12)
        Me.pnlPD.Controls.Add(Me.BenTaxedViaPR)
        Me.pnlPD.Controls.Add(Me.Label5)
        Me.pnlPD.Location = New System.Drawing.Point(2, 237)
        Me.pnlPD.Name = "pnlPD"
        Me.pnlPD.Size = New System.Drawing.Size(443, 200)
        Me.pnlPD.TabIndex = 12
        '
        'TermPaytNICS
        '
        Me.TermPaytNICS.Location = New System.Drawing.Point(322, 164)
        Me.TermPaytNICS.Name = "TermPaytNICS"
        Me.TermPaytNICS.Size = New System.Drawing.Size(100, 20)
        Me.TermPaytNICS.TabIndex = 11
        Me.TermPaytNICS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(6, 170)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(207, 13)
        Me.Label63.TabIndex = 10
        Me.Label63.Text = "Class 1A NICs due on termination payment"
        '
        'DRIncome
        '
        Me.DRIncome.Location = New System.Drawing.Point(322, 135)
        Me.DRIncome.Name = "DRIncome"
        Me.DRIncome.Size = New System.Drawing.Size(100, 20)
        Me.DRIncome.TabIndex = 9
        Me.DRIncome.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 141)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(248, 13)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "Amount of Part 7A Disguised Remuneration income"
        '
        'SubToClass1NIC
        '
        Me.SubToClass1NIC.Location = New System.Drawing.Point(322, 103)
        Me.SubToClass1NIC.Name = "SubToClass1NIC"
        Me.SubToClass1NIC.Size = New System.Drawing.Size(100, 20)
        Me.SubToClass1NIC.TabIndex = 7
        Me.SubToClass1NIC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PayNotSubjectToNic
        '
        Me.PayNotSubjectToNic.Location = New System.Drawing.Point(322, 41)
        Me.PayNotSubjectToNic.Name = "PayNotSubjectToNic"
        Me.PayNotSubjectToNic.Size = New System.Drawing.Size(100, 20)
        Me.PayNotSubjectToNic.TabIndex = 3
        Me.PayNotSubjectToNic.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 103)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(308, 47)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Items subject to Class 1 NIC but not taxed unded PAYE regulations excluding pensio" &
    "n contributions in pay period"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 44)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(310, 28)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Value of payment not subject to tax or NICs in pay period"
        '
        'EmpPenConts
        '
        Me.EmpPenConts.Location = New System.Drawing.Point(322, 7)
        Me.EmpPenConts.Name = "EmpPenConts"
        Me.EmpPenConts.Size = New System.Drawing.Size(100, 20)
        Me.EmpPenConts.TabIndex = 1
        Me.EmpPenConts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(308, 39)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Value of employee pension contributions paid under ""net pay arrangements"" in pay " &
    "period"
        '
        'BenTaxedViaPR
        '
        Me.BenTaxedViaPR.Location = New System.Drawing.Point(322, 74)
        Me.BenTaxedViaPR.Name = "BenTaxedViaPR"
        Me.BenTaxedViaPR.Size = New System.Drawing.Size(100, 20)
        Me.BenTaxedViaPR.TabIndex = 5
        Me.BenTaxedViaPR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 77)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(226, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Value of benefits taxed via the payroll in period"
        '
        'GPay
        '
        Me.GPay.Location = New System.Drawing.Point(320, 109)
        Me.GPay.Name = "GPay"
        Me.GPay.ReadOnly = True
        Me.GPay.Size = New System.Drawing.Size(100, 20)
        Me.GPay.TabIndex = 8
        Me.GPay.TabStop = False
        Me.GPay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(253, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Gross pay this period (excluding statutory payments) "
        '
        'chkW1M1
        '
        Me.chkW1M1.AutoSize = True
        Me.chkW1M1.Enabled = False
        Me.chkW1M1.Location = New System.Drawing.Point(385, 3)
        Me.chkW1M1.Name = "chkW1M1"
        Me.chkW1M1.Size = New System.Drawing.Size(15, 14)
        Me.chkW1M1.TabIndex = 3
        Me.chkW1M1.UseVisualStyleBackColor = True
        '
        'lblW1M1
        '
        Me.lblW1M1.AutoSize = True
        Me.lblW1M1.Location = New System.Drawing.Point(237, 3)
        Me.lblW1M1.Name = "lblW1M1"
        Me.lblW1M1.Size = New System.Drawing.Size(89, 13)
        Me.lblW1M1.TabIndex = 2
        Me.lblW1M1.Text = "Week 1/Month 1"
        '
        'TaxCode
        '
        Me.TaxCode.Location = New System.Drawing.Point(132, 1)
        Me.TaxCode.Name = "TaxCode"
        Me.TaxCode.ReadOnly = True
        Me.TaxCode.Size = New System.Drawing.Size(100, 20)
        Me.TaxCode.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Tax Code"
        '
        'PD_pnl2
        '
        Me.PD_pnl2.Controls.Add(Me.postGradLoan)
        Me.PD_pnl2.Controls.Add(Me.Label2)
        Me.PD_pnl2.Controls.Add(Me.DEAAmt)
        Me.PD_pnl2.Controls.Add(Me.Label51)
        Me.PD_pnl2.Controls.Add(Me.studentLoan)
        Me.PD_pnl2.Controls.Add(Me.empPenContsNP)
        Me.PD_pnl2.Controls.Add(Me.Label14)
        Me.PD_pnl2.Controls.Add(Me.Label9)
        Me.PD_pnl2.Controls.Add(Me.dedsFromNetPay)
        Me.PD_pnl2.Controls.Add(Me.Label10)
        Me.PD_pnl2.Location = New System.Drawing.Point(6, 80)
        Me.PD_pnl2.Name = "PD_pnl2"
        Me.PD_pnl2.Size = New System.Drawing.Size(428, 179)
        Me.PD_pnl2.TabIndex = 6
        Me.PD_pnl2.TabStop = False
        Me.PD_pnl2.Text = " Deductions from Net Pay "
        '
        'postGradLoan
        '
        Me.postGradLoan.Location = New System.Drawing.Point(320, 53)
        Me.postGradLoan.Name = "postGradLoan"
        Me.postGradLoan.Size = New System.Drawing.Size(100, 20)
        Me.postGradLoan.TabIndex = 3
        Me.postGradLoan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(251, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Value of postgraduate loan deductions in this period"
        '
        'DEAAmt
        '
        Me.DEAAmt.Location = New System.Drawing.Point(320, 119)
        Me.DEAAmt.Name = "DEAAmt"
        Me.DEAAmt.Size = New System.Drawing.Size(100, 20)
        Me.DEAAmt.TabIndex = 7
        Me.DEAAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(6, 122)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(246, 13)
        Me.Label51.TabIndex = 6
        Me.Label51.Text = "Value of Direct Earnings Attachments in pay period"
        '
        'studentLoan
        '
        Me.studentLoan.Location = New System.Drawing.Point(320, 20)
        Me.studentLoan.Name = "studentLoan"
        Me.studentLoan.Size = New System.Drawing.Size(100, 20)
        Me.studentLoan.TabIndex = 1
        Me.studentLoan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'empPenContsNP
        '
        Me.empPenContsNP.Location = New System.Drawing.Point(320, 86)
        Me.empPenContsNP.Name = "empPenContsNP"
        Me.empPenContsNP.Size = New System.Drawing.Size(100, 20)
        Me.empPenContsNP.TabIndex = 5
        Me.empPenContsNP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 24)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(224, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Value of student loan deductions in this period"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(308, 32)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Value of employee pension contributions that are not paid under ""net payment arra" &
    "ngement"" in pay period."
        '
        'dedsFromNetPay
        '
        Me.dedsFromNetPay.Location = New System.Drawing.Point(320, 152)
        Me.dedsFromNetPay.Name = "dedsFromNetPay"
        Me.dedsFromNetPay.Size = New System.Drawing.Size(100, 20)
        Me.dedsFromNetPay.TabIndex = 9
        Me.dedsFromNetPay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 155)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(232, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Value of other deductions from net pay in period"
        '
        'PayAfterStatDedns
        '
        Me.PayAfterStatDedns.Location = New System.Drawing.Point(111, 365)
        Me.PayAfterStatDedns.Name = "PayAfterStatDedns"
        Me.PayAfterStatDedns.ReadOnly = True
        Me.PayAfterStatDedns.Size = New System.Drawing.Size(100, 20)
        Me.PayAfterStatDedns.TabIndex = 13
        Me.PayAfterStatDedns.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PayAfterStatDedns.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 7)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(148, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Taxable Pay in this pay period"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(5, 368)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 10)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "Pay after statutory deductions"
        Me.Label17.Visible = False
        '
        'TaxablePay
        '
        Me.TaxablePay.Location = New System.Drawing.Point(326, 4)
        Me.TaxablePay.Name = "TaxablePay"
        Me.TaxablePay.ReadOnly = True
        Me.TaxablePay.Size = New System.Drawing.Size(100, 20)
        Me.TaxablePay.TabIndex = 1
        Me.TaxablePay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLR
        '
        Me.lblLR.AutoSize = True
        Me.lblLR.Location = New System.Drawing.Point(12, 340)
        Me.lblLR.Name = "lblLR"
        Me.lblLR.Size = New System.Drawing.Size(68, 13)
        Me.lblLR.TabIndex = 10
        Me.lblLR.Text = "Late Reason"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 33)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(253, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Value of tax deducted or refunded from this payment"
        '
        'cboLR
        '
        Me.cboLR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLR.FormattingEnabled = True
        Me.cboLR.Location = New System.Drawing.Point(86, 337)
        Me.cboLR.Name = "cboLR"
        Me.cboLR.Size = New System.Drawing.Size(340, 21)
        Me.cboLR.TabIndex = 11
        '
        'TaxRefundedOrDeducted
        '
        Me.TaxRefundedOrDeducted.Location = New System.Drawing.Point(326, 30)
        Me.TaxRefundedOrDeducted.Name = "TaxRefundedOrDeducted"
        Me.TaxRefundedOrDeducted.ReadOnly = True
        Me.TaxRefundedOrDeducted.Size = New System.Drawing.Size(100, 20)
        Me.TaxRefundedOrDeducted.TabIndex = 3
        Me.TaxRefundedOrDeducted.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'EmpeeContribnsInPd2
        '
        Me.EmpeeContribnsInPd2.Location = New System.Drawing.Point(326, 54)
        Me.EmpeeContribnsInPd2.Name = "EmpeeContribnsInPd2"
        Me.EmpeeContribnsInPd2.ReadOnly = True
        Me.EmpeeContribnsInPd2.Size = New System.Drawing.Size(100, 20)
        Me.EmpeeContribnsInPd2.TabIndex = 5
        Me.EmpeeContribnsInPd2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 268)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(117, 13)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "Pay after all deductions"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(12, 57)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(131, 13)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Employee NI Contributions"
        '
        'PayAfterAllDedns
        '
        Me.PayAfterAllDedns.Location = New System.Drawing.Point(326, 265)
        Me.PayAfterAllDedns.Name = "PayAfterAllDedns"
        Me.PayAfterAllDedns.ReadOnly = True
        Me.PayAfterAllDedns.Size = New System.Drawing.Size(100, 20)
        Me.PayAfterAllDedns.TabIndex = 8
        Me.PayAfterAllDedns.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkOnStrike
        '
        Me.chkOnStrike.AutoSize = True
        Me.chkOnStrike.Location = New System.Drawing.Point(15, 291)
        Me.chkOnStrike.Name = "chkOnStrike"
        Me.chkOnStrike.Size = New System.Drawing.Size(405, 17)
        Me.chkOnStrike.TabIndex = 9
        Me.chkOnStrike.Text = "The employee's pay in this period has been reduced due to them being on strike."
        Me.chkOnStrike.UseVisualStyleBackColor = True
        '
        'gbAutoEnrole
        '
        Me.gbAutoEnrole.Controls.Add(Me.GroupBox6)
        Me.gbAutoEnrole.Controls.Add(Me.GroupBox7)
        Me.gbAutoEnrole.Location = New System.Drawing.Point(1, 0)
        Me.gbAutoEnrole.Name = "gbAutoEnrole"
        Me.gbAutoEnrole.Size = New System.Drawing.Size(403, 214)
        Me.gbAutoEnrole.TabIndex = 0
        Me.gbAutoEnrole.TabStop = False
        Me.gbAutoEnrole.Text = "Auto Enrolment"
        Me.gbAutoEnrole.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label62)
        Me.GroupBox6.Controls.Add(Me.Label61)
        Me.GroupBox6.Controls.Add(Me.Label60)
        Me.GroupBox6.Controls.Add(Me.optWCEW)
        Me.GroupBox6.Controls.Add(Me.optWCNJH)
        Me.GroupBox6.Controls.Add(Me.optWCJH)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 16)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(391, 41)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Worker Category"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(299, 18)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(80, 13)
        Me.Label62.TabIndex = 5
        Me.Label62.Text = "Entitled Worker"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(162, 18)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(111, 13)
        Me.Label61.TabIndex = 3
        Me.Label61.Text = "Non eligible Jobholder"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(29, 18)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(89, 13)
        Me.Label60.TabIndex = 1
        Me.Label60.Text = "Eligible Jobholder"
        '
        'optWCEW
        '
        Me.optWCEW.Enabled = False
        Me.optWCEW.Location = New System.Drawing.Point(283, 16)
        Me.optWCEW.Name = "optWCEW"
        Me.optWCEW.Size = New System.Drawing.Size(13, 17)
        Me.optWCEW.TabIndex = 4
        Me.optWCEW.TabStop = True
        Me.optWCEW.Text = "Entitled Worker"
        Me.optWCEW.UseVisualStyleBackColor = True
        '
        'optWCNJH
        '
        Me.optWCNJH.Enabled = False
        Me.optWCNJH.Location = New System.Drawing.Point(146, 16)
        Me.optWCNJH.Name = "optWCNJH"
        Me.optWCNJH.Size = New System.Drawing.Size(18, 17)
        Me.optWCNJH.TabIndex = 2
        Me.optWCNJH.TabStop = True
        Me.optWCNJH.Text = "Non eligible Jobholder"
        Me.optWCNJH.UseVisualStyleBackColor = True
        '
        'optWCJH
        '
        Me.optWCJH.Enabled = False
        Me.optWCJH.Location = New System.Drawing.Point(11, 16)
        Me.optWCJH.Name = "optWCJH"
        Me.optWCJH.Size = New System.Drawing.Size(20, 17)
        Me.optWCJH.TabIndex = 0
        Me.optWCJH.TabStop = True
        Me.optWCJH.Text = "Eligible Jobholder"
        Me.optWCJH.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.AEFLPenEarnEmpeeConts)
        Me.GroupBox7.Controls.Add(Me.Label59)
        Me.GroupBox7.Controls.Add(Me.Label58)
        Me.GroupBox7.Controls.Add(Me.Label52)
        Me.GroupBox7.Controls.Add(Me.cboNonPayt)
        Me.GroupBox7.Controls.Add(Me.Label57)
        Me.GroupBox7.Controls.Add(Me.lblOOD)
        Me.GroupBox7.Controls.Add(Me.ESOptOutDate)
        Me.GroupBox7.Controls.Add(Me.Label41)
        Me.GroupBox7.Controls.Add(Me.ESEnroleDate)
        Me.GroupBox7.Controls.Add(Me.optESNA)
        Me.GroupBox7.Controls.Add(Me.optESOut)
        Me.GroupBox7.Controls.Add(Me.optESIn)
        Me.GroupBox7.Controls.Add(Me.lblPEFEC)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 60)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(391, 148)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Enrolment Status"
        '
        'AEFLPenEarnEmpeeConts
        '
        Me.AEFLPenEarnEmpeeConts.Location = New System.Drawing.Point(284, 117)
        Me.AEFLPenEarnEmpeeConts.Name = "AEFLPenEarnEmpeeConts"
        Me.AEFLPenEarnEmpeeConts.Size = New System.Drawing.Size(100, 20)
        Me.AEFLPenEarnEmpeeConts.TabIndex = 13
        Me.AEFLPenEarnEmpeeConts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(301, 18)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(27, 13)
        Me.Label59.TabIndex = 5
        Me.Label59.Text = "N/A"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(162, 18)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(56, 13)
        Me.Label58.TabIndex = 3
        Me.Label58.Text = "Opted Out"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(28, 18)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(48, 13)
        Me.Label52.TabIndex = 1
        Me.Label52.Text = "Opted In"
        '
        'cboNonPayt
        '
        Me.cboNonPayt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNonPayt.FormattingEnabled = True
        Me.cboNonPayt.Location = New System.Drawing.Point(142, 88)
        Me.cboNonPayt.Name = "cboNonPayt"
        Me.cboNonPayt.Size = New System.Drawing.Size(242, 21)
        Me.cboNonPayt.TabIndex = 11
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(8, 91)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(126, 26)
        Me.Label57.TabIndex = 10
        Me.Label57.Text = "Reason for partial or non-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "payment of contributions"
        '
        'lblOOD
        '
        Me.lblOOD.AutoSize = True
        Me.lblOOD.Location = New System.Drawing.Point(8, 64)
        Me.lblOOD.Name = "lblOOD"
        Me.lblOOD.Size = New System.Drawing.Size(70, 13)
        Me.lblOOD.TabIndex = 8
        Me.lblOOD.Text = "Opt Out Date"
        '
        'ESOptOutDate
        '
        Me.ESOptOutDate.Location = New System.Drawing.Point(142, 65)
        Me.ESOptOutDate.Name = "ESOptOutDate"
        Me.ESOptOutDate.ReadOnly = True
        Me.ESOptOutDate.Size = New System.Drawing.Size(100, 20)
        Me.ESOptOutDate.TabIndex = 9
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(8, 38)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(80, 13)
        Me.Label41.TabIndex = 6
        Me.Label41.Text = "Enrolment Date"
        '
        'ESEnroleDate
        '
        Me.ESEnroleDate.Location = New System.Drawing.Point(142, 38)
        Me.ESEnroleDate.Name = "ESEnroleDate"
        Me.ESEnroleDate.ReadOnly = True
        Me.ESEnroleDate.Size = New System.Drawing.Size(100, 20)
        Me.ESEnroleDate.TabIndex = 7
        '
        'optESNA
        '
        Me.optESNA.Enabled = False
        Me.optESNA.Location = New System.Drawing.Point(283, 16)
        Me.optESNA.Name = "optESNA"
        Me.optESNA.Size = New System.Drawing.Size(13, 17)
        Me.optESNA.TabIndex = 4
        Me.optESNA.TabStop = True
        Me.optESNA.Text = "N/A"
        Me.optESNA.UseVisualStyleBackColor = True
        '
        'optESOut
        '
        Me.optESOut.Enabled = False
        Me.optESOut.Location = New System.Drawing.Point(146, 16)
        Me.optESOut.Name = "optESOut"
        Me.optESOut.Size = New System.Drawing.Size(18, 17)
        Me.optESOut.TabIndex = 2
        Me.optESOut.TabStop = True
        Me.optESOut.Text = "Opted Out"
        Me.optESOut.UseVisualStyleBackColor = True
        '
        'optESIn
        '
        Me.optESIn.Enabled = False
        Me.optESIn.Location = New System.Drawing.Point(11, 16)
        Me.optESIn.Name = "optESIn"
        Me.optESIn.Size = New System.Drawing.Size(13, 17)
        Me.optESIn.TabIndex = 0
        Me.optESIn.TabStop = True
        Me.optESIn.Text = "Opted In"
        Me.optESIn.UseVisualStyleBackColor = True
        '
        'lblPEFEC
        '
        Me.lblPEFEC.AutoSize = True
        Me.lblPEFEC.Location = New System.Drawing.Point(8, 122)
        Me.lblPEFEC.Name = "lblPEFEC"
        Me.lblPEFEC.Size = New System.Drawing.Size(234, 13)
        Me.lblPEFEC.TabIndex = 12
        Me.lblPEFEC.Text = "Pensionable earnings for employee contributions"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.PCPensionable)
        Me.GroupBox9.Controls.Add(Me.PCDatePaid)
        Me.GroupBox9.Controls.Add(Me.PCEmperPenConts)
        Me.GroupBox9.Controls.Add(Me.PCEmpeePenConts)
        Me.GroupBox9.Controls.Add(Me.PCGrossQualEarn)
        Me.GroupBox9.Controls.Add(Me.Label50)
        Me.GroupBox9.Controls.Add(Me.Label49)
        Me.GroupBox9.Controls.Add(Me.Label48)
        Me.GroupBox9.Controls.Add(Me.Label46)
        Me.GroupBox9.Location = New System.Drawing.Point(6, 259)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(391, 122)
        Me.GroupBox9.TabIndex = 2
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Pension contribution for this earnings period"
        '
        'PCPensionable
        '
        Me.PCPensionable.Location = New System.Drawing.Point(270, 17)
        Me.PCPensionable.Name = "PCPensionable"
        Me.PCPensionable.Size = New System.Drawing.Size(100, 20)
        Me.PCPensionable.TabIndex = 1
        Me.PCPensionable.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PCDatePaid
        '
        Me.PCDatePaid.Location = New System.Drawing.Point(270, 96)
        Me.PCDatePaid.Name = "PCDatePaid"
        Me.PCDatePaid.Size = New System.Drawing.Size(100, 20)
        Me.PCDatePaid.TabIndex = 8
        '
        'PCEmperPenConts
        '
        Me.PCEmperPenConts.Location = New System.Drawing.Point(270, 70)
        Me.PCEmperPenConts.Name = "PCEmperPenConts"
        Me.PCEmperPenConts.Size = New System.Drawing.Size(100, 20)
        Me.PCEmperPenConts.TabIndex = 5
        Me.PCEmperPenConts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PCEmpeePenConts
        '
        Me.PCEmpeePenConts.Location = New System.Drawing.Point(270, 46)
        Me.PCEmpeePenConts.Name = "PCEmpeePenConts"
        Me.PCEmpeePenConts.Size = New System.Drawing.Size(100, 20)
        Me.PCEmpeePenConts.TabIndex = 3
        Me.PCEmpeePenConts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PCGrossQualEarn
        '
        Me.PCGrossQualEarn.Location = New System.Drawing.Point(229, 96)
        Me.PCGrossQualEarn.Name = "PCGrossQualEarn"
        Me.PCGrossQualEarn.Size = New System.Drawing.Size(27, 20)
        Me.PCGrossQualEarn.TabIndex = 7
        Me.PCGrossQualEarn.Visible = False
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(7, 97)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(208, 13)
        Me.Label50.TabIndex = 6
        Me.Label50.Text = "Date contributions paid to pension scheme"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(7, 72)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(153, 13)
        Me.Label49.TabIndex = 4
        Me.Label49.Text = "Employer pension contributions"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(7, 46)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(257, 13)
        Me.Label48.TabIndex = 2
        Me.Label48.Text = "Employee pension contributions deducted from salary"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(6, 20)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(109, 13)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = "Pensionable Earnings"
        '
        'btnPayDets
        '
        Me.btnPayDets.Location = New System.Drawing.Point(10, 462)
        Me.btnPayDets.Name = "btnPayDets"
        Me.btnPayDets.Size = New System.Drawing.Size(74, 42)
        Me.btnPayDets.TabIndex = 19
        Me.btnPayDets.Text = "Payment Details"
        Me.btnPayDets.UseVisualStyleBackColor = True
        '
        'btnNIDets
        '
        Me.btnNIDets.Location = New System.Drawing.Point(90, 462)
        Me.btnNIDets.Name = "btnNIDets"
        Me.btnNIDets.Size = New System.Drawing.Size(91, 42)
        Me.btnNIDets.TabIndex = 20
        Me.btnNIDets.Text = "NI && Statutory Payments"
        Me.btnNIDets.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(819, 462)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(71, 42)
        Me.btnClose.TabIndex = 23
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'pnlNI
        '
        Me.pnlNI.Controls.Add(Me.cboDCM)
        Me.pnlNI.Controls.Add(Me.Label33)
        Me.pnlNI.Controls.Add(Me.NILetter)
        Me.pnlNI.Controls.Add(Me.Label32)
        Me.pnlNI.Controls.Add(Me.GrossEarningsForNICInPd)
        Me.pnlNI.Controls.Add(Me.Label31)
        Me.pnlNI.Controls.Add(Me.GroupBox3)
        Me.pnlNI.Location = New System.Drawing.Point(780, 129)
        Me.pnlNI.Name = "pnlNI"
        Me.pnlNI.Size = New System.Drawing.Size(447, 302)
        Me.pnlNI.TabIndex = 11
        '
        'cboDCM
        '
        Me.cboDCM.Enabled = False
        Me.cboDCM.FormattingEnabled = True
        Me.cboDCM.Location = New System.Drawing.Point(151, 25)
        Me.cboDCM.Name = "cboDCM"
        Me.cboDCM.Size = New System.Drawing.Size(290, 21)
        Me.cboDCM.TabIndex = 5
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 28)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(126, 13)
        Me.Label33.TabIndex = 4
        Me.Label33.Text = "Directors NI Calc Method"
        '
        'NILetter
        '
        Me.NILetter.Location = New System.Drawing.Point(404, 0)
        Me.NILetter.Name = "NILetter"
        Me.NILetter.ReadOnly = True
        Me.NILetter.Size = New System.Drawing.Size(31, 20)
        Me.NILetter.TabIndex = 3
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(257, 4)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(93, 13)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "NI Category Letter"
        '
        'GrossEarningsForNICInPd
        '
        Me.GrossEarningsForNICInPd.Location = New System.Drawing.Point(151, 1)
        Me.GrossEarningsForNICInPd.Name = "GrossEarningsForNICInPd"
        Me.GrossEarningsForNICInPd.ReadOnly = True
        Me.GrossEarningsForNICInPd.Size = New System.Drawing.Size(100, 20)
        Me.GrossEarningsForNICInPd.TabIndex = 1
        Me.GrossEarningsForNICInPd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 4)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(93, 13)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Gross pay For NIC"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TotalSNCP)
        Me.GroupBox3.Controls.Add(Me.lblSNCP)
        Me.GroupBox3.Controls.Add(Me.EnterShPPBtn)
        Me.GroupBox3.Controls.Add(Me.EnterSAPBtn)
        Me.GroupBox3.Controls.Add(Me.EnterOSPPBtn)
        Me.GroupBox3.Controls.Add(Me.EnterSMPBtn)
        Me.GroupBox3.Controls.Add(Me.EnterSSPBtn)
        Me.GroupBox3.Controls.Add(Me.TotalSPBP)
        Me.GroupBox3.Controls.Add(Me.Label64)
        Me.GroupBox3.Controls.Add(Me.chkSmallEmpStatRecRate)
        Me.GroupBox3.Controls.Add(Me.CalcShPPBtn)
        Me.GroupBox3.Controls.Add(Me.TotalShPP)
        Me.GroupBox3.Controls.Add(Me.Label40)
        Me.GroupBox3.Controls.Add(Me.CalcSAPBtn)
        Me.GroupBox3.Controls.Add(Me.CalcOSPPBtn)
        Me.GroupBox3.Controls.Add(Me.CalcSMPBtn)
        Me.GroupBox3.Controls.Add(Me.CalcSSPBtn)
        Me.GroupBox3.Controls.Add(Me.TotalOSPP)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.TotalSAP)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.TotalSMP)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.TotalSSP)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 52)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(435, 237)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Statutory Payments "
        '
        'TotalSNCP
        '
        Me.TotalSNCP.Location = New System.Drawing.Point(213, 174)
        Me.TotalSNCP.Name = "TotalSNCP"
        Me.TotalSNCP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSNCP.TabIndex = 23
        Me.TotalSNCP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSNCP
        '
        Me.lblSNCP.AutoSize = True
        Me.lblSNCP.Location = New System.Drawing.Point(6, 177)
        Me.lblSNCP.Name = "lblSNCP"
        Me.lblSNCP.Size = New System.Drawing.Size(114, 13)
        Me.lblSNCP.TabIndex = 22
        Me.lblSNCP.Text = "Total SNCP this period"
        '
        'EnterShPPBtn
        '
        Me.EnterShPPBtn.Location = New System.Drawing.Point(319, 122)
        Me.EnterShPPBtn.Name = "EnterShPPBtn"
        Me.EnterShPPBtn.Size = New System.Drawing.Size(79, 20)
        Me.EnterShPPBtn.TabIndex = 19
        Me.EnterShPPBtn.Text = "Enter Amount"
        Me.EnterShPPBtn.UseVisualStyleBackColor = True
        '
        'EnterSAPBtn
        '
        Me.EnterSAPBtn.Location = New System.Drawing.Point(319, 70)
        Me.EnterSAPBtn.Name = "EnterSAPBtn"
        Me.EnterSAPBtn.Size = New System.Drawing.Size(79, 20)
        Me.EnterSAPBtn.TabIndex = 11
        Me.EnterSAPBtn.Text = "Enter Amount"
        Me.EnterSAPBtn.UseVisualStyleBackColor = True
        '
        'EnterOSPPBtn
        '
        Me.EnterOSPPBtn.Location = New System.Drawing.Point(319, 96)
        Me.EnterOSPPBtn.Name = "EnterOSPPBtn"
        Me.EnterOSPPBtn.Size = New System.Drawing.Size(79, 20)
        Me.EnterOSPPBtn.TabIndex = 15
        Me.EnterOSPPBtn.Text = "Enter Amount"
        Me.EnterOSPPBtn.UseVisualStyleBackColor = True
        '
        'EnterSMPBtn
        '
        Me.EnterSMPBtn.Location = New System.Drawing.Point(319, 44)
        Me.EnterSMPBtn.Name = "EnterSMPBtn"
        Me.EnterSMPBtn.Size = New System.Drawing.Size(79, 20)
        Me.EnterSMPBtn.TabIndex = 7
        Me.EnterSMPBtn.Text = "Enter Amount"
        Me.EnterSMPBtn.UseVisualStyleBackColor = True
        '
        'EnterSSPBtn
        '
        Me.EnterSSPBtn.Location = New System.Drawing.Point(319, 18)
        Me.EnterSSPBtn.Name = "EnterSSPBtn"
        Me.EnterSSPBtn.Size = New System.Drawing.Size(79, 20)
        Me.EnterSSPBtn.TabIndex = 3
        Me.EnterSSPBtn.Text = "Enter Amount"
        Me.EnterSSPBtn.UseVisualStyleBackColor = True
        '
        'TotalSPBP
        '
        Me.TotalSPBP.Location = New System.Drawing.Point(213, 148)
        Me.TotalSPBP.Name = "TotalSPBP"
        Me.TotalSPBP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSPBP.TabIndex = 21
        Me.TotalSPBP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(6, 151)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(113, 13)
        Me.Label64.TabIndex = 20
        Me.Label64.Text = "Total SPBP this period"
        '
        'chkSmallEmpStatRecRate
        '
        Me.chkSmallEmpStatRecRate.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSmallEmpStatRecRate.Location = New System.Drawing.Point(9, 196)
        Me.chkSmallEmpStatRecRate.Name = "chkSmallEmpStatRecRate"
        Me.chkSmallEmpStatRecRate.Size = New System.Drawing.Size(307, 39)
        Me.chkSmallEmpStatRecRate.TabIndex = 24
        Me.chkSmallEmpStatRecRate.Text = "Small employer statutory payment recovery rate " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(total class 1 NICs for previous tax" &
    " year less than £45,000)"
        Me.chkSmallEmpStatRecRate.UseVisualStyleBackColor = True
        Me.chkSmallEmpStatRecRate.Visible = False
        '
        'CalcShPPBtn
        '
        Me.CalcShPPBtn.Location = New System.Drawing.Point(146, 121)
        Me.CalcShPPBtn.Name = "CalcShPPBtn"
        Me.CalcShPPBtn.Size = New System.Drawing.Size(61, 20)
        Me.CalcShPPBtn.TabIndex = 17
        Me.CalcShPPBtn.Text = "Calculate"
        Me.CalcShPPBtn.UseVisualStyleBackColor = True
        '
        'TotalShPP
        '
        Me.TotalShPP.Location = New System.Drawing.Point(213, 121)
        Me.TotalShPP.Name = "TotalShPP"
        Me.TotalShPP.Size = New System.Drawing.Size(100, 20)
        Me.TotalShPP.TabIndex = 18
        Me.TotalShPP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(6, 125)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(112, 13)
        Me.Label40.TabIndex = 16
        Me.Label40.Text = "Total ShPP this period"
        '
        'CalcSAPBtn
        '
        Me.CalcSAPBtn.Location = New System.Drawing.Point(146, 69)
        Me.CalcSAPBtn.Name = "CalcSAPBtn"
        Me.CalcSAPBtn.Size = New System.Drawing.Size(61, 20)
        Me.CalcSAPBtn.TabIndex = 9
        Me.CalcSAPBtn.Text = "Calculate"
        Me.CalcSAPBtn.UseVisualStyleBackColor = True
        '
        'CalcOSPPBtn
        '
        Me.CalcOSPPBtn.Location = New System.Drawing.Point(146, 95)
        Me.CalcOSPPBtn.Name = "CalcOSPPBtn"
        Me.CalcOSPPBtn.Size = New System.Drawing.Size(61, 20)
        Me.CalcOSPPBtn.TabIndex = 13
        Me.CalcOSPPBtn.Text = "Calculate"
        Me.CalcOSPPBtn.UseVisualStyleBackColor = True
        '
        'CalcSMPBtn
        '
        Me.CalcSMPBtn.Location = New System.Drawing.Point(146, 43)
        Me.CalcSMPBtn.Name = "CalcSMPBtn"
        Me.CalcSMPBtn.Size = New System.Drawing.Size(61, 20)
        Me.CalcSMPBtn.TabIndex = 5
        Me.CalcSMPBtn.Text = "Calculate"
        Me.CalcSMPBtn.UseVisualStyleBackColor = True
        '
        'CalcSSPBtn
        '
        Me.CalcSSPBtn.Location = New System.Drawing.Point(146, 17)
        Me.CalcSSPBtn.Name = "CalcSSPBtn"
        Me.CalcSSPBtn.Size = New System.Drawing.Size(61, 20)
        Me.CalcSSPBtn.TabIndex = 1
        Me.CalcSSPBtn.Text = "Calculate"
        Me.CalcSSPBtn.UseVisualStyleBackColor = True
        '
        'TotalOSPP
        '
        Me.TotalOSPP.Location = New System.Drawing.Point(213, 95)
        Me.TotalOSPP.Name = "TotalOSPP"
        Me.TotalOSPP.Size = New System.Drawing.Size(100, 20)
        Me.TotalOSPP.TabIndex = 14
        Me.TotalOSPP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(106, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Total SPP this period"
        '
        'TotalSAP
        '
        Me.TotalSAP.Location = New System.Drawing.Point(213, 69)
        Me.TotalSAP.Name = "TotalSAP"
        Me.TotalSAP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSAP.TabIndex = 10
        Me.TotalSAP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 74)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(106, 13)
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "Total SAP this period"
        '
        'TotalSMP
        '
        Me.TotalSMP.Location = New System.Drawing.Point(213, 43)
        Me.TotalSMP.Name = "TotalSMP"
        Me.TotalSMP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSMP.TabIndex = 6
        Me.TotalSMP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 48)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(108, 13)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "Total SMP this period"
        '
        'TotalSSP
        '
        Me.TotalSSP.Location = New System.Drawing.Point(213, 17)
        Me.TotalSSP.Name = "TotalSSP"
        Me.TotalSSP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSSP.TabIndex = 2
        Me.TotalSSP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(106, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Total SSP this period"
        '
        'pnlNI2
        '
        Me.pnlNI2.Controls.Add(Me.TotalCon)
        Me.pnlNI2.Controls.Add(Me.Label29)
        Me.pnlNI2.Controls.Add(Me.TotalEmpNICInPd)
        Me.pnlNI2.Controls.Add(Me.Label30)
        Me.pnlNI2.Controls.Add(Me.EmpeeContribnsInPd)
        Me.pnlNI2.Controls.Add(Me.Label22)
        Me.pnlNI2.Controls.Add(Me.PTtoUEL)
        Me.pnlNI2.Controls.Add(Me.Label25)
        Me.pnlNI2.Controls.Add(Me.LELtoPT)
        Me.pnlNI2.Controls.Add(Me.Label26)
        Me.pnlNI2.Controls.Add(Me.AtLEL)
        Me.pnlNI2.Controls.Add(Me.Label28)
        Me.pnlNI2.Location = New System.Drawing.Point(474, 369)
        Me.pnlNI2.Name = "pnlNI2"
        Me.pnlNI2.Size = New System.Drawing.Size(438, 223)
        Me.pnlNI2.TabIndex = 16
        Me.pnlNI2.TabStop = False
        Me.pnlNI2.Text = " National Insurance "
        '
        'TotalCon
        '
        Me.TotalCon.Location = New System.Drawing.Point(320, 189)
        Me.TotalCon.Name = "TotalCon"
        Me.TotalCon.ReadOnly = True
        Me.TotalCon.Size = New System.Drawing.Size(100, 20)
        Me.TotalCon.TabIndex = 11
        Me.TotalCon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 194)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(220, 13)
        Me.Label29.TabIndex = 10
        Me.Label29.Text = "Total of employee and employer contributions"
        '
        'TotalEmpNICInPd
        '
        Me.TotalEmpNICInPd.Location = New System.Drawing.Point(320, 155)
        Me.TotalEmpNICInPd.Name = "TotalEmpNICInPd"
        Me.TotalEmpNICInPd.ReadOnly = True
        Me.TotalEmpNICInPd.Size = New System.Drawing.Size(100, 20)
        Me.TotalEmpNICInPd.TabIndex = 9
        Me.TotalEmpNICInPd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 159)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(216, 13)
        Me.Label30.TabIndex = 8
        Me.Label30.Text = "Employers NI contributions due in pay period"
        '
        'EmpeeContribnsInPd
        '
        Me.EmpeeContribnsInPd.Location = New System.Drawing.Point(320, 119)
        Me.EmpeeContribnsInPd.Name = "EmpeeContribnsInPd"
        Me.EmpeeContribnsInPd.ReadOnly = True
        Me.EmpeeContribnsInPd.Size = New System.Drawing.Size(100, 20)
        Me.EmpeeContribnsInPd.TabIndex = 7
        Me.EmpeeContribnsInPd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 123)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(219, 13)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "Employees NI contributions due in pay period"
        '
        'PTtoUEL
        '
        Me.PTtoUEL.Location = New System.Drawing.Point(320, 87)
        Me.PTtoUEL.Name = "PTtoUEL"
        Me.PTtoUEL.ReadOnly = True
        Me.PTtoUEL.Size = New System.Drawing.Size(100, 20)
        Me.PTtoUEL.TabIndex = 5
        Me.PTtoUEL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 84)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(225, 26)
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "Value of earnings above the primary threshold," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "up to and including the upper earning" &
    "s limit."
        '
        'LELtoPT
        '
        Me.LELtoPT.Location = New System.Drawing.Point(320, 53)
        Me.LELtoPT.Name = "LELtoPT"
        Me.LELtoPT.ReadOnly = True
        Me.LELtoPT.Size = New System.Drawing.Size(100, 20)
        Me.LELtoPT.TabIndex = 3
        Me.LELtoPT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 50)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(237, 26)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "Value of earnings above the lower earning limits, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "up to and including the primary thre" &
    "shold."
        '
        'AtLEL
        '
        Me.AtLEL.Location = New System.Drawing.Point(320, 19)
        Me.AtLEL.Name = "AtLEL"
        Me.AtLEL.ReadOnly = True
        Me.AtLEL.Size = New System.Drawing.Size(100, 20)
        Me.AtLEL.TabIndex = 1
        Me.AtLEL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 23)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(218, 13)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Values of earnings at the lower earnings limit."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DPDBtn, Me.RPBtn, Me.PPSBtn})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(901, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'DPDBtn
        '
        Me.DPDBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DPDBtn.Image = CType(resources.GetObject("DPDBtn.Image"), System.Drawing.Image)
        Me.DPDBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DPDBtn.Name = "DPDBtn"
        Me.DPDBtn.Size = New System.Drawing.Size(23, 22)
        Me.DPDBtn.Text = "Delete"
        '
        'RPBtn
        '
        Me.RPBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RPBtn.Image = CType(resources.GetObject("RPBtn.Image"), System.Drawing.Image)
        Me.RPBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RPBtn.Name = "RPBtn"
        Me.RPBtn.Size = New System.Drawing.Size(23, 22)
        Me.RPBtn.Text = "Refund "
        '
        'PPSBtn
        '
        Me.PPSBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PPSBtn.Image = CType(resources.GetObject("PPSBtn.Image"), System.Drawing.Image)
        Me.PPSBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PPSBtn.Name = "PPSBtn"
        Me.PPSBtn.Size = New System.Drawing.Size(23, 22)
        Me.PPSBtn.Text = "Issue Payslip"
        '
        'IsSubmitted
        '
        Me.IsSubmitted.AutoSize = True
        Me.IsSubmitted.Location = New System.Drawing.Point(256, 64)
        Me.IsSubmitted.Name = "IsSubmitted"
        Me.IsSubmitted.Size = New System.Drawing.Size(189, 17)
        Me.IsSubmitted.TabIndex = 5
        Me.IsSubmitted.Text = "Full Payment Submission Complete"
        Me.IsSubmitted.UseVisualStyleBackColor = True
        '
        'btnBACS
        '
        Me.btnBACS.Location = New System.Drawing.Point(266, 462)
        Me.btnBACS.Name = "btnBACS"
        Me.btnBACS.Size = New System.Drawing.Size(99, 42)
        Me.btnBACS.TabIndex = 22
        Me.btnBACS.Text = "BACS Cross Reference"
        Me.btnBACS.UseVisualStyleBackColor = True
        '
        'pnlBCR
        '
        Me.pnlBCR.Controls.Add(Me.Button1)
        Me.pnlBCR.Controls.Add(Me.BACSRndString)
        Me.pnlBCR.Controls.Add(Me.RSortCode)
        Me.pnlBCR.Controls.Add(Me.OSortCode)
        Me.pnlBCR.Controls.Add(Me.Label35)
        Me.pnlBCR.Controls.Add(Me.Label36)
        Me.pnlBCR.Controls.Add(Me.Label37)
        Me.pnlBCR.Controls.Add(Me.chkIncBHC)
        Me.pnlBCR.Controls.Add(Me.Label38)
        Me.pnlBCR.Location = New System.Drawing.Point(610, 227)
        Me.pnlBCR.Name = "pnlBCR"
        Me.pnlBCR.Size = New System.Drawing.Size(440, 259)
        Me.pnlBCR.TabIndex = 14
        Me.pnlBCR.TabStop = False
        Me.pnlBCR.Text = " BACS Cross Reference "
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(229, 210)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(154, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Generate Random String"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'BACSRndString
        '
        Me.BACSRndString.Location = New System.Drawing.Point(123, 211)
        Me.BACSRndString.MaxLength = 4
        Me.BACSRndString.Name = "BACSRndString"
        Me.BACSRndString.Size = New System.Drawing.Size(100, 20)
        Me.BACSRndString.TabIndex = 7
        '
        'RSortCode
        '
        Me.RSortCode.Location = New System.Drawing.Point(123, 185)
        Me.RSortCode.MaxLength = 6
        Me.RSortCode.Name = "RSortCode"
        Me.RSortCode.Size = New System.Drawing.Size(100, 20)
        Me.RSortCode.TabIndex = 5
        '
        'OSortCode
        '
        Me.OSortCode.Location = New System.Drawing.Point(123, 159)
        Me.OSortCode.MaxLength = 6
        Me.OSortCode.Name = "OSortCode"
        Me.OSortCode.Size = New System.Drawing.Size(100, 20)
        Me.OSortCode.TabIndex = 3
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 215)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(111, 13)
        Me.Label35.TabIndex = 6
        Me.Label35.Text = "BACS Random String "
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(6, 188)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(102, 13)
        Me.Label36.TabIndex = 4
        Me.Label36.Text = "Recipient Sort Code"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(6, 162)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(102, 13)
        Me.Label37.TabIndex = 2
        Me.Label37.Text = "Originator Sort Code"
        '
        'chkIncBHC
        '
        Me.chkIncBHC.AutoSize = True
        Me.chkIncBHC.Location = New System.Drawing.Point(9, 136)
        Me.chkIncBHC.Name = "chkIncBHC"
        Me.chkIncBHC.Size = New System.Drawing.Size(247, 17)
        Me.chkIncBHC.TabIndex = 1
        Me.chkIncBHC.Text = "Include BACS Cross Reference on FPS Return"
        Me.chkIncBHC.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(6, 16)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(428, 135)
        Me.Label38.TabIndex = 0
        Me.Label38.Text = resources.GetString("Label38.Text")
        '
        'btnAutoEnrole
        '
        Me.btnAutoEnrole.Location = New System.Drawing.Point(187, 462)
        Me.btnAutoEnrole.Name = "btnAutoEnrole"
        Me.btnAutoEnrole.Size = New System.Drawing.Size(74, 42)
        Me.btnAutoEnrole.TabIndex = 21
        Me.btnAutoEnrole.Text = "Auto Enrolment"
        Me.btnAutoEnrole.UseVisualStyleBackColor = True
        '
        'pnlPD2
        '
        Me.pnlPD2.Controls.Add(Me.PD_pnl2)
        Me.pnlPD2.Controls.Add(Me.PayAfterStatDedns)
        Me.pnlPD2.Controls.Add(Me.Label17)
        Me.pnlPD2.Controls.Add(Me.Label15)
        Me.pnlPD2.Controls.Add(Me.Label34)
        Me.pnlPD2.Controls.Add(Me.lblLR)
        Me.pnlPD2.Controls.Add(Me.cboLR)
        Me.pnlPD2.Controls.Add(Me.EmpeeContribnsInPd2)
        Me.pnlPD2.Controls.Add(Me.Label18)
        Me.pnlPD2.Controls.Add(Me.PayAfterAllDedns)
        Me.pnlPD2.Controls.Add(Me.TaxablePay)
        Me.pnlPD2.Controls.Add(Me.TaxRefundedOrDeducted)
        Me.pnlPD2.Controls.Add(Me.Label16)
        Me.pnlPD2.Controls.Add(Me.chkOnStrike)
        Me.pnlPD2.Location = New System.Drawing.Point(468, 97)
        Me.pnlPD2.Name = "pnlPD2"
        Me.pnlPD2.Size = New System.Drawing.Size(437, 363)
        Me.pnlPD2.TabIndex = 18
        '
        'pnlAE
        '
        Me.pnlAE.Controls.Add(Me.gbAutoEnrole)
        Me.pnlAE.Location = New System.Drawing.Point(646, 195)
        Me.pnlAE.Name = "pnlAE"
        Me.pnlAE.Size = New System.Drawing.Size(420, 228)
        Me.pnlAE.TabIndex = 12
        '
        'Bonus
        '
        Me.Bonus.Location = New System.Drawing.Point(151, 57)
        Me.Bonus.Name = "Bonus"
        Me.Bonus.Size = New System.Drawing.Size(100, 20)
        Me.Bonus.TabIndex = 5
        Me.Bonus.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(6, 60)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(58, 13)
        Me.Label56.TabIndex = 4
        Me.Label56.Text = "Bonus Pay"
        '
        'Overtime
        '
        Me.Overtime.Location = New System.Drawing.Point(151, 31)
        Me.Overtime.Name = "Overtime"
        Me.Overtime.Size = New System.Drawing.Size(100, 20)
        Me.Overtime.TabIndex = 3
        Me.Overtime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(6, 34)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(70, 13)
        Me.Label55.TabIndex = 2
        Me.Label55.Text = "Overtime Pay"
        '
        'BasicPay
        '
        Me.BasicPay.Location = New System.Drawing.Point(151, 5)
        Me.BasicPay.Name = "BasicPay"
        Me.BasicPay.Size = New System.Drawing.Size(100, 20)
        Me.BasicPay.TabIndex = 1
        Me.BasicPay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(6, 8)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(54, 13)
        Me.Label47.TabIndex = 0
        Me.Label47.Text = "Basic Pay"
        '
        'pnlAE2
        '
        Me.pnlAE2.Controls.Add(Me.GroupBox1)
        Me.pnlAE2.Controls.Add(Me.GroupBox9)
        Me.pnlAE2.Controls.Add(Me.GroupBox2)
        Me.pnlAE2.Location = New System.Drawing.Point(557, 259)
        Me.pnlAE2.Name = "pnlAE2"
        Me.pnlAE2.Size = New System.Drawing.Size(456, 395)
        Me.pnlAE2.TabIndex = 15
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBEmployerAmt)
        Me.GroupBox1.Controls.Add(Me.Label43)
        Me.GroupBox1.Controls.Add(Me.CBEmployerPC)
        Me.GroupBox1.Controls.Add(Me.optCBNAEmp)
        Me.GroupBox1.Controls.Add(Me.optCBQualEmp)
        Me.GroupBox1.Controls.Add(Me.optCBBasicEmp)
        Me.GroupBox1.Controls.Add(Me.optCBAllEmp)
        Me.GroupBox1.Controls.Add(Me.optCBFixedEmp)
        Me.GroupBox1.Controls.Add(Me.Label44)
        Me.GroupBox1.Controls.Add(Me.Label42)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 151)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(441, 102)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Employer Calculation Basis"
        '
        'CBEmployerAmt
        '
        Me.CBEmployerAmt.Location = New System.Drawing.Point(169, 69)
        Me.CBEmployerAmt.Name = "CBEmployerAmt"
        Me.CBEmployerAmt.Size = New System.Drawing.Size(58, 20)
        Me.CBEmployerAmt.TabIndex = 9
        Me.CBEmployerAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(238, 45)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(15, 13)
        Me.Label43.TabIndex = 7
        Me.Label43.Text = "%"
        '
        'CBEmployerPC
        '
        Me.CBEmployerPC.Location = New System.Drawing.Point(169, 42)
        Me.CBEmployerPC.Name = "CBEmployerPC"
        Me.CBEmployerPC.Size = New System.Drawing.Size(58, 20)
        Me.CBEmployerPC.TabIndex = 6
        Me.CBEmployerPC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'optCBNAEmp
        '
        Me.optCBNAEmp.AutoSize = True
        Me.optCBNAEmp.Location = New System.Drawing.Point(392, 19)
        Me.optCBNAEmp.Name = "optCBNAEmp"
        Me.optCBNAEmp.Size = New System.Drawing.Size(45, 17)
        Me.optCBNAEmp.TabIndex = 4
        Me.optCBNAEmp.TabStop = True
        Me.optCBNAEmp.Text = "N/A"
        Me.optCBNAEmp.UseVisualStyleBackColor = True
        '
        'optCBQualEmp
        '
        Me.optCBQualEmp.AutoSize = True
        Me.optCBQualEmp.Location = New System.Drawing.Point(271, 19)
        Me.optCBQualEmp.Name = "optCBQualEmp"
        Me.optCBQualEmp.Size = New System.Drawing.Size(115, 17)
        Me.optCBQualEmp.TabIndex = 3
        Me.optCBQualEmp.TabStop = True
        Me.optCBQualEmp.Text = "Qualifying Earnings"
        Me.optCBQualEmp.UseVisualStyleBackColor = True
        '
        'optCBBasicEmp
        '
        Me.optCBBasicEmp.AutoSize = True
        Me.optCBBasicEmp.Location = New System.Drawing.Point(169, 19)
        Me.optCBBasicEmp.Name = "optCBBasicEmp"
        Me.optCBBasicEmp.Size = New System.Drawing.Size(96, 17)
        Me.optCBBasicEmp.TabIndex = 2
        Me.optCBBasicEmp.TabStop = True
        Me.optCBBasicEmp.Text = "Basic Pay Only"
        Me.optCBBasicEmp.UseVisualStyleBackColor = True
        '
        'optCBAllEmp
        '
        Me.optCBAllEmp.AutoSize = True
        Me.optCBAllEmp.Location = New System.Drawing.Point(106, 19)
        Me.optCBAllEmp.Name = "optCBAllEmp"
        Me.optCBAllEmp.Size = New System.Drawing.Size(57, 17)
        Me.optCBAllEmp.TabIndex = 1
        Me.optCBAllEmp.TabStop = True
        Me.optCBAllEmp.Text = "All Pay"
        Me.optCBAllEmp.UseVisualStyleBackColor = True
        '
        'optCBFixedEmp
        '
        Me.optCBFixedEmp.AutoSize = True
        Me.optCBFixedEmp.Location = New System.Drawing.Point(11, 19)
        Me.optCBFixedEmp.Name = "optCBFixedEmp"
        Me.optCBFixedEmp.Size = New System.Drawing.Size(89, 17)
        Me.optCBFixedEmp.TabIndex = 0
        Me.optCBFixedEmp.TabStop = True
        Me.optCBFixedEmp.Text = "Fixed Amount"
        Me.optCBFixedEmp.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(6, 45)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(149, 13)
        Me.Label44.TabIndex = 5
        Me.Label44.Text = "Employer Contribution Percent"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(6, 69)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(148, 13)
        Me.Label42.TabIndex = 8
        Me.Label42.Text = "Employer Contribution Amount" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.gbTR)
        Me.GroupBox2.Controls.Add(Me.CBEmployeeAmt)
        Me.GroupBox2.Controls.Add(Me.Label53)
        Me.GroupBox2.Controls.Add(Me.CBEmployeePC)
        Me.GroupBox2.Controls.Add(Me.optCBNA)
        Me.GroupBox2.Controls.Add(Me.optCBQual)
        Me.GroupBox2.Controls.Add(Me.optCBBasic)
        Me.GroupBox2.Controls.Add(Me.optCBAll)
        Me.GroupBox2.Controls.Add(Me.optCBFixed)
        Me.GroupBox2.Controls.Add(Me.Label54)
        Me.GroupBox2.Controls.Add(Me.Label45)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(441, 140)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Employee Calculation Basis"
        '
        'gbTR
        '
        Me.gbTR.Controls.Add(Me.optTR_NTR)
        Me.gbTR.Controls.Add(Me.optTR_NPA)
        Me.gbTR.Controls.Add(Me.optTR_RAS)
        Me.gbTR.Location = New System.Drawing.Point(6, 89)
        Me.gbTR.Name = "gbTR"
        Me.gbTR.Size = New System.Drawing.Size(416, 43)
        Me.gbTR.TabIndex = 10
        Me.gbTR.TabStop = False
        Me.gbTR.Text = " Tax Relief "
        '
        'optTR_NTR
        '
        Me.optTR_NTR.AutoSize = True
        Me.optTR_NTR.Location = New System.Drawing.Point(277, 16)
        Me.optTR_NTR.Name = "optTR_NTR"
        Me.optTR_NTR.Size = New System.Drawing.Size(90, 17)
        Me.optTR_NTR.TabIndex = 2
        Me.optTR_NTR.TabStop = True
        Me.optTR_NTR.Text = "No Tax Relief"
        Me.optTR_NTR.UseVisualStyleBackColor = True
        '
        'optTR_NPA
        '
        Me.optTR_NPA.AutoSize = True
        Me.optTR_NPA.Location = New System.Drawing.Point(133, 16)
        Me.optTR_NPA.Name = "optTR_NPA"
        Me.optTR_NPA.Size = New System.Drawing.Size(126, 17)
        Me.optTR_NPA.TabIndex = 1
        Me.optTR_NPA.TabStop = True
        Me.optTR_NPA.Text = "Net Pay Arrangement"
        Me.optTR_NPA.UseVisualStyleBackColor = True
        '
        'optTR_RAS
        '
        Me.optTR_RAS.AutoSize = True
        Me.optTR_RAS.Location = New System.Drawing.Point(10, 16)
        Me.optTR_RAS.Name = "optTR_RAS"
        Me.optTR_RAS.Size = New System.Drawing.Size(101, 17)
        Me.optTR_RAS.TabIndex = 0
        Me.optTR_RAS.TabStop = True
        Me.optTR_RAS.Text = "Relief at Source"
        Me.optTR_RAS.UseVisualStyleBackColor = True
        '
        'CBEmployeeAmt
        '
        Me.CBEmployeeAmt.Location = New System.Drawing.Point(169, 69)
        Me.CBEmployeeAmt.Name = "CBEmployeeAmt"
        Me.CBEmployeeAmt.Size = New System.Drawing.Size(58, 20)
        Me.CBEmployeeAmt.TabIndex = 9
        Me.CBEmployeeAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(238, 45)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(15, 13)
        Me.Label53.TabIndex = 7
        Me.Label53.Text = "%"
        '
        'CBEmployeePC
        '
        Me.CBEmployeePC.Location = New System.Drawing.Point(169, 42)
        Me.CBEmployeePC.Name = "CBEmployeePC"
        Me.CBEmployeePC.Size = New System.Drawing.Size(58, 20)
        Me.CBEmployeePC.TabIndex = 6
        Me.CBEmployeePC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'optCBNA
        '
        Me.optCBNA.AutoSize = True
        Me.optCBNA.Location = New System.Drawing.Point(392, 19)
        Me.optCBNA.Name = "optCBNA"
        Me.optCBNA.Size = New System.Drawing.Size(45, 17)
        Me.optCBNA.TabIndex = 4
        Me.optCBNA.TabStop = True
        Me.optCBNA.Text = "N/A"
        Me.optCBNA.UseVisualStyleBackColor = True
        '
        'optCBQual
        '
        Me.optCBQual.AutoSize = True
        Me.optCBQual.Location = New System.Drawing.Point(271, 19)
        Me.optCBQual.Name = "optCBQual"
        Me.optCBQual.Size = New System.Drawing.Size(115, 17)
        Me.optCBQual.TabIndex = 3
        Me.optCBQual.TabStop = True
        Me.optCBQual.Text = "Qualifying Earnings"
        Me.optCBQual.UseVisualStyleBackColor = True
        '
        'optCBBasic
        '
        Me.optCBBasic.AutoSize = True
        Me.optCBBasic.Location = New System.Drawing.Point(169, 19)
        Me.optCBBasic.Name = "optCBBasic"
        Me.optCBBasic.Size = New System.Drawing.Size(96, 17)
        Me.optCBBasic.TabIndex = 2
        Me.optCBBasic.TabStop = True
        Me.optCBBasic.Text = "Basic Pay Only"
        Me.optCBBasic.UseVisualStyleBackColor = True
        '
        'optCBAll
        '
        Me.optCBAll.AutoSize = True
        Me.optCBAll.Location = New System.Drawing.Point(106, 19)
        Me.optCBAll.Name = "optCBAll"
        Me.optCBAll.Size = New System.Drawing.Size(57, 17)
        Me.optCBAll.TabIndex = 1
        Me.optCBAll.TabStop = True
        Me.optCBAll.Text = "All Pay"
        Me.optCBAll.UseVisualStyleBackColor = True
        '
        'optCBFixed
        '
        Me.optCBFixed.AutoSize = True
        Me.optCBFixed.Location = New System.Drawing.Point(11, 19)
        Me.optCBFixed.Name = "optCBFixed"
        Me.optCBFixed.Size = New System.Drawing.Size(89, 17)
        Me.optCBFixed.TabIndex = 0
        Me.optCBFixed.TabStop = True
        Me.optCBFixed.Text = "Fixed Amount"
        Me.optCBFixed.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(6, 45)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(152, 13)
        Me.Label54.TabIndex = 5
        Me.Label54.Text = "Employee Contribution Percent"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(6, 69)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(151, 13)
        Me.Label45.TabIndex = 8
        Me.Label45.Text = "Employee Contribution Amount" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'pnlP
        '
        Me.pnlP.Controls.Add(Me.NetToGrossBtn)
        Me.pnlP.Controls.Add(Me.TermPayt)
        Me.pnlP.Controls.Add(Me.Label39)
        Me.pnlP.Controls.Add(Me.CalcBnOPBtn)
        Me.pnlP.Controls.Add(Me.Bonus)
        Me.pnlP.Controls.Add(Me.Label47)
        Me.pnlP.Controls.Add(Me.Label56)
        Me.pnlP.Controls.Add(Me.GPay)
        Me.pnlP.Controls.Add(Me.Label4)
        Me.pnlP.Controls.Add(Me.Overtime)
        Me.pnlP.Controls.Add(Me.Label55)
        Me.pnlP.Controls.Add(Me.BasicPay)
        Me.pnlP.Location = New System.Drawing.Point(12, 129)
        Me.pnlP.Name = "pnlP"
        Me.pnlP.Size = New System.Drawing.Size(441, 132)
        Me.pnlP.TabIndex = 10
        '
        'NetToGrossBtn
        '
        Me.NetToGrossBtn.Location = New System.Drawing.Point(258, 57)
        Me.NetToGrossBtn.Name = "NetToGrossBtn"
        Me.NetToGrossBtn.Size = New System.Drawing.Size(95, 21)
        Me.NetToGrossBtn.TabIndex = 31
        Me.NetToGrossBtn.Text = "Net to Gross"
        Me.NetToGrossBtn.UseVisualStyleBackColor = True
        '
        'TermPayt
        '
        Me.TermPayt.Location = New System.Drawing.Point(151, 84)
        Me.TermPayt.Name = "TermPayt"
        Me.TermPayt.Size = New System.Drawing.Size(100, 20)
        Me.TermPayt.TabIndex = 30
        Me.TermPayt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(5, 87)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(106, 13)
        Me.Label39.TabIndex = 29
        Me.Label39.Text = "Termination Payment"
        '
        'CalcBnOPBtn
        '
        Me.CalcBnOPBtn.Location = New System.Drawing.Point(258, 4)
        Me.CalcBnOPBtn.Name = "CalcBnOPBtn"
        Me.CalcBnOPBtn.Size = New System.Drawing.Size(95, 46)
        Me.CalcBnOPBtn.TabIndex = 6
        Me.CalcBnOPBtn.Text = "Calc Basic && Overtime Pay"
        Me.CalcBnOPBtn.UseVisualStyleBackColor = True
        '
        'pnlP2
        '
        Me.pnlP2.Controls.Add(Me.Label3)
        Me.pnlP2.Controls.Add(Me.PmtDate)
        Me.pnlP2.Controls.Add(Me.wmTyp)
        Me.pnlP2.Controls.Add(Me.wmNo)
        Me.pnlP2.Location = New System.Drawing.Point(453, 34)
        Me.pnlP2.Name = "pnlP2"
        Me.pnlP2.Size = New System.Drawing.Size(434, 20)
        Me.pnlP2.TabIndex = 13
        '
        'pnlP3
        '
        Me.pnlP3.Controls.Add(Me.Label7)
        Me.pnlP3.Controls.Add(Me.TaxCode)
        Me.pnlP3.Controls.Add(Me.chkW1M1)
        Me.pnlP3.Controls.Add(Me.lblW1M1)
        Me.pnlP3.Location = New System.Drawing.Point(453, 62)
        Me.pnlP3.Name = "pnlP3"
        Me.pnlP3.Size = New System.Drawing.Size(437, 21)
        Me.pnlP3.TabIndex = 17
        '
        'PayDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(901, 514)
        Me.Controls.Add(Me.pnlP2)
        Me.Controls.Add(Me.btnAutoEnrole)
        Me.Controls.Add(Me.btnBACS)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnNIDets)
        Me.Controls.Add(Me.btnPayDets)
        Me.Controls.Add(Me.cboHours)
        Me.Controls.Add(Me.PerCovered)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.cboEPP)
        Me.Controls.Add(Me.pnlNI2)
        Me.Controls.Add(Me.pnlPD)
        Me.Controls.Add(Me.EmployeeName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.IsSubmitted)
        Me.Controls.Add(Me.pnlP3)
        Me.Controls.Add(Me.pnlAE)
        Me.Controls.Add(Me.pnlBCR)
        Me.Controls.Add(Me.pnlAE2)
        Me.Controls.Add(Me.pnlP)
        Me.Controls.Add(Me.pnlNI)
        Me.Controls.Add(Me.pnlPD2)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PayDetails"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Pay Details"
        Me.pnlPD.ResumeLayout(False)
        Me.pnlPD.PerformLayout()
        Me.PD_pnl2.ResumeLayout(False)
        Me.PD_pnl2.PerformLayout()
        Me.gbAutoEnrole.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.pnlNI.ResumeLayout(False)
        Me.pnlNI.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.pnlNI2.ResumeLayout(False)
        Me.pnlNI2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlBCR.ResumeLayout(False)
        Me.pnlBCR.PerformLayout()
        Me.pnlPD2.ResumeLayout(False)
        Me.pnlPD2.PerformLayout()
        Me.pnlAE.ResumeLayout(False)
        Me.pnlAE2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbTR.ResumeLayout(False)
        Me.gbTR.PerformLayout()
        Me.pnlP.ResumeLayout(False)
        Me.pnlP.PerformLayout()
        Me.pnlP2.ResumeLayout(False)
        Me.pnlP2.PerformLayout()
        Me.pnlP3.ResumeLayout(False)
        Me.pnlP3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
