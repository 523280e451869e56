<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Starter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Starter))
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.StartDate = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboStartDec = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboSLD = New System.Windows.Forms.ComboBox()
        Me.gbSec = New System.Windows.Forms.GroupBox()
        Me.chkEPM6 = New System.Windows.Forms.CheckBox()
        Me.chkEEA = New System.Windows.Forms.CheckBox()
        Me.chkIsSec = New System.Windows.Forms.CheckBox()
        Me.cboSecState = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.P45Frame = New System.Windows.Forms.GroupBox()
        Me.IsW1M1 = New System.Windows.Forms.CheckBox()
        Me.TotalTax = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TotalPay = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TaxCode = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DateOfLeaving = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optNone = New System.Windows.Forms.RadioButton()
        Me.optEE = New System.Windows.Forms.RadioButton()
        Me.optP46Expat = New System.Windows.Forms.RadioButton()
        Me.optP46 = New System.Windows.Forms.RadioButton()
        Me.optP45P3 = New System.Windows.Forms.RadioButton()
        Me.gbPTFD = New System.Windows.Forms.GroupBox()
        Me.PFTDSNCP = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.PFTDSPBP = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.PNonNICTermPayt = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.PFTDDRIncome = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.PFTDPGLoan = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.PFTDEmpeePenContsNUPNA = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.PFTDEmpeePenContsUPNA = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PFTDBenTaxedViaPR = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.PFTDSL = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.PFTDShPP = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PFTDSAP = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.PFTDSPP = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PFTDSMP = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PFTDEmployeeNI = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PFTDEmployerNI = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PFTDPTToUEL = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.PFTDLELToPT = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PFTDLEL = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.PFTDGrossForNI = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cboPFTDNILetter = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.PFTDMonth = New System.Windows.Forms.TextBox()
        Me.PFTDDay = New System.Windows.Forms.TextBox()
        Me.PFTDTax = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PFTDGross = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PFTDYear = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.gbSD = New System.Windows.Forms.Panel()
        Me.cboPGLD = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.gbSec.SuspendLayout()
        Me.P45Frame.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbPTFD.SuspendLayout()
        Me.gbSD.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseBtn
        '
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(513, 492)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(79, 25)
        Me.CloseBtn.TabIndex = 6
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = False
        '
        'StartDate
        '
        Me.StartDate.Location = New System.Drawing.Point(104, 7)
        Me.StartDate.Name = "StartDate"
        Me.StartDate.Size = New System.Drawing.Size(100, 20)
        Me.StartDate.TabIndex = 1
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(3, 10)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(55, 13)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Start Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Start Declartion"
        '
        'cboStartDec
        '
        Me.cboStartDec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartDec.FormattingEnabled = True
        Me.cboStartDec.Location = New System.Drawing.Point(104, 33)
        Me.cboStartDec.Name = "cboStartDec"
        Me.cboStartDec.Size = New System.Drawing.Size(441, 21)
        Me.cboStartDec.TabIndex = 3
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(3, 63)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(71, 13)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "Student Loan"
        '
        'cboSLD
        '
        Me.cboSLD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSLD.FormattingEnabled = True
        Me.cboSLD.Location = New System.Drawing.Point(104, 60)
        Me.cboSLD.Name = "cboSLD"
        Me.cboSLD.Size = New System.Drawing.Size(67, 21)
        Me.cboSLD.TabIndex = 5
        '
        'gbSec
        '
        Me.gbSec.Controls.Add(Me.chkEPM6)
        Me.gbSec.Controls.Add(Me.chkEEA)
        Me.gbSec.Controls.Add(Me.chkIsSec)
        Me.gbSec.Controls.Add(Me.cboSecState)
        Me.gbSec.Controls.Add(Me.Label2)
        Me.gbSec.Location = New System.Drawing.Point(12, 258)
        Me.gbSec.Name = "gbSec"
        Me.gbSec.Size = New System.Drawing.Size(545, 85)
        Me.gbSec.TabIndex = 3
        Me.gbSec.TabStop = False
        '
        'chkEPM6
        '
        Me.chkEPM6.AutoSize = True
        Me.chkEPM6.Location = New System.Drawing.Point(146, 60)
        Me.chkEPM6.Name = "chkEPM6"
        Me.chkEPM6.Size = New System.Drawing.Size(100, 17)
        Me.chkEPM6.TabIndex = 4
        Me.chkEPM6.Text = "EPM 6 Scheme"
        Me.chkEPM6.UseVisualStyleBackColor = True
        '
        'chkEEA
        '
        Me.chkEEA.AutoSize = True
        Me.chkEEA.Location = New System.Drawing.Point(9, 60)
        Me.chkEEA.Name = "chkEEA"
        Me.chkEEA.Size = New System.Drawing.Size(81, 17)
        Me.chkEEA.TabIndex = 3
        Me.chkEEA.Text = "EEA Citizen"
        Me.chkEEA.UseVisualStyleBackColor = True
        '
        'chkIsSec
        '
        Me.chkIsSec.AutoSize = True
        Me.chkIsSec.Location = New System.Drawing.Point(9, 10)
        Me.chkIsSec.Name = "chkIsSec"
        Me.chkIsSec.Size = New System.Drawing.Size(254, 17)
        Me.chkIsSec.TabIndex = 0
        Me.chkIsSec.Text = "Employee has been seconded to work in the UK"
        Me.chkIsSec.UseVisualStyleBackColor = True
        '
        'cboSecState
        '
        Me.cboSecState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSecState.FormattingEnabled = True
        Me.cboSecState.Location = New System.Drawing.Point(83, 33)
        Me.cboSecState.Name = "cboSecState"
        Me.cboSecState.Size = New System.Drawing.Size(456, 21)
        Me.cboSecState.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Statement"
        '
        'P45Frame
        '
        Me.P45Frame.Controls.Add(Me.IsW1M1)
        Me.P45Frame.Controls.Add(Me.TotalTax)
        Me.P45Frame.Controls.Add(Me.Label4)
        Me.P45Frame.Controls.Add(Me.TotalPay)
        Me.P45Frame.Controls.Add(Me.Label5)
        Me.P45Frame.Controls.Add(Me.TaxCode)
        Me.P45Frame.Controls.Add(Me.Label3)
        Me.P45Frame.Controls.Add(Me.DateOfLeaving)
        Me.P45Frame.Controls.Add(Me.Label6)
        Me.P45Frame.Location = New System.Drawing.Point(9, 349)
        Me.P45Frame.Name = "P45Frame"
        Me.P45Frame.Size = New System.Drawing.Size(371, 116)
        Me.P45Frame.TabIndex = 4
        Me.P45Frame.TabStop = False
        Me.P45Frame.Text = "P45 Details"
        '
        'IsW1M1
        '
        Me.IsW1M1.AutoSize = True
        Me.IsW1M1.Location = New System.Drawing.Point(248, 39)
        Me.IsW1M1.Name = "IsW1M1"
        Me.IsW1M1.Size = New System.Drawing.Size(114, 17)
        Me.IsW1M1.TabIndex = 4
        Me.IsW1M1.Text = "Week 1 / Month 1"
        Me.IsW1M1.UseVisualStyleBackColor = True
        '
        'TotalTax
        '
        Me.TotalTax.Location = New System.Drawing.Point(149, 89)
        Me.TotalTax.Name = "TotalTax"
        Me.TotalTax.Size = New System.Drawing.Size(93, 20)
        Me.TotalTax.TabIndex = 8
        Me.TotalTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Total tax to date"
        '
        'TotalPay
        '
        Me.TotalPay.Location = New System.Drawing.Point(149, 63)
        Me.TotalPay.Name = "TotalPay"
        Me.TotalPay.Size = New System.Drawing.Size(93, 20)
        Me.TotalPay.TabIndex = 6
        Me.TotalPay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Total pay to date"
        '
        'TaxCode
        '
        Me.TaxCode.Location = New System.Drawing.Point(149, 37)
        Me.TaxCode.Name = "TaxCode"
        Me.TaxCode.Size = New System.Drawing.Size(93, 20)
        Me.TaxCode.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(137, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Tax code at date of leaving"
        '
        'DateOfLeaving
        '
        Me.DateOfLeaving.Location = New System.Drawing.Point(149, 13)
        Me.DateOfLeaving.Name = "DateOfLeaving"
        Me.DateOfLeaving.Size = New System.Drawing.Size(93, 20)
        Me.DateOfLeaving.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Date of leaving"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optNone)
        Me.GroupBox2.Controls.Add(Me.optEE)
        Me.GroupBox2.Controls.Add(Me.optP46Expat)
        Me.GroupBox2.Controls.Add(Me.optP46)
        Me.GroupBox2.Controls.Add(Me.optP45P3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(422, 122)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Starting Form *"
        '
        'optNone
        '
        Me.optNone.AutoSize = True
        Me.optNone.Location = New System.Drawing.Point(314, 39)
        Me.optNone.Name = "optNone"
        Me.optNone.Size = New System.Drawing.Size(14, 13)
        Me.optNone.TabIndex = 0
        Me.optNone.TabStop = True
        Me.optNone.UseVisualStyleBackColor = True
        Me.optNone.Visible = False
        '
        'optEE
        '
        Me.optEE.AutoSize = True
        Me.optEE.Location = New System.Drawing.Point(21, 90)
        Me.optEE.Name = "optEE"
        Me.optEE.Size = New System.Drawing.Size(110, 17)
        Me.optEE.TabIndex = 4
        Me.optEE.TabStop = True
        Me.optEE.Tag = "EE"
        Me.optEE.Text = "Existing Employee"
        Me.optEE.UseVisualStyleBackColor = True
        '
        'optP46Expat
        '
        Me.optP46Expat.AutoSize = True
        Me.optP46Expat.Location = New System.Drawing.Point(21, 67)
        Me.optP46Expat.Name = "optP46Expat"
        Me.optP46Expat.Size = New System.Drawing.Size(270, 17)
        Me.optP46Expat.TabIndex = 3
        Me.optP46Expat.TabStop = True
        Me.optP46Expat.Tag = "P46E"
        Me.optP46Expat.Text = "P46 (Expat) (Employee seconded to work in the UK)"
        Me.optP46Expat.UseVisualStyleBackColor = True
        '
        'optP46
        '
        Me.optP46.AutoSize = True
        Me.optP46.Location = New System.Drawing.Point(21, 43)
        Me.optP46.Name = "optP46"
        Me.optP46.Size = New System.Drawing.Size(206, 17)
        Me.optP46.TabIndex = 2
        Me.optP46.TabStop = True
        Me.optP46.Tag = "P46"
        Me.optP46.Text = "P46 (New Employee without form P45)"
        Me.optP46.UseVisualStyleBackColor = True
        '
        'optP45P3
        '
        Me.optP45P3.AutoSize = True
        Me.optP45P3.Location = New System.Drawing.Point(21, 19)
        Me.optP45P3.Name = "optP45P3"
        Me.optP45P3.Size = New System.Drawing.Size(222, 17)
        Me.optP45P3.TabIndex = 1
        Me.optP45P3.TabStop = True
        Me.optP45P3.Tag = "P45P3"
        Me.optP45P3.Text = "P45 Part 3 (New Employee with form P45)"
        Me.optP45P3.UseVisualStyleBackColor = True
        '
        'gbPTFD
        '
        Me.gbPTFD.Controls.Add(Me.PFTDSNCP)
        Me.gbPTFD.Controls.Add(Me.Label32)
        Me.gbPTFD.Controls.Add(Me.PFTDSPBP)
        Me.gbPTFD.Controls.Add(Me.Label31)
        Me.gbPTFD.Controls.Add(Me.PNonNICTermPayt)
        Me.gbPTFD.Controls.Add(Me.Label30)
        Me.gbPTFD.Controls.Add(Me.PFTDDRIncome)
        Me.gbPTFD.Controls.Add(Me.Label29)
        Me.gbPTFD.Controls.Add(Me.PFTDPGLoan)
        Me.gbPTFD.Controls.Add(Me.Label28)
        Me.gbPTFD.Controls.Add(Me.PFTDEmpeePenContsNUPNA)
        Me.gbPTFD.Controls.Add(Me.Label21)
        Me.gbPTFD.Controls.Add(Me.PFTDEmpeePenContsUPNA)
        Me.gbPTFD.Controls.Add(Me.Label10)
        Me.gbPTFD.Controls.Add(Me.PFTDBenTaxedViaPR)
        Me.gbPTFD.Controls.Add(Me.Label23)
        Me.gbPTFD.Controls.Add(Me.PFTDSL)
        Me.gbPTFD.Controls.Add(Me.Label18)
        Me.gbPTFD.Controls.Add(Me.PFTDShPP)
        Me.gbPTFD.Controls.Add(Me.Label19)
        Me.gbPTFD.Controls.Add(Me.PFTDSAP)
        Me.gbPTFD.Controls.Add(Me.Label20)
        Me.gbPTFD.Controls.Add(Me.PFTDSPP)
        Me.gbPTFD.Controls.Add(Me.Label15)
        Me.gbPTFD.Controls.Add(Me.PFTDSMP)
        Me.gbPTFD.Controls.Add(Me.Label16)
        Me.gbPTFD.Controls.Add(Me.PFTDEmployeeNI)
        Me.gbPTFD.Controls.Add(Me.Label17)
        Me.gbPTFD.Controls.Add(Me.PFTDEmployerNI)
        Me.gbPTFD.Controls.Add(Me.Label13)
        Me.gbPTFD.Controls.Add(Me.PFTDPTToUEL)
        Me.gbPTFD.Controls.Add(Me.Label11)
        Me.gbPTFD.Controls.Add(Me.PFTDLELToPT)
        Me.gbPTFD.Controls.Add(Me.Label12)
        Me.gbPTFD.Controls.Add(Me.PFTDLEL)
        Me.gbPTFD.Controls.Add(Me.Label24)
        Me.gbPTFD.Controls.Add(Me.PFTDGrossForNI)
        Me.gbPTFD.Controls.Add(Me.Label25)
        Me.gbPTFD.Controls.Add(Me.cboPFTDNILetter)
        Me.gbPTFD.Controls.Add(Me.Label26)
        Me.gbPTFD.Controls.Add(Me.PFTDMonth)
        Me.gbPTFD.Controls.Add(Me.PFTDDay)
        Me.gbPTFD.Controls.Add(Me.PFTDTax)
        Me.gbPTFD.Controls.Add(Me.Label7)
        Me.gbPTFD.Controls.Add(Me.PFTDGross)
        Me.gbPTFD.Controls.Add(Me.Label8)
        Me.gbPTFD.Controls.Add(Me.PFTDYear)
        Me.gbPTFD.Controls.Add(Me.Label9)
        Me.gbPTFD.Location = New System.Drawing.Point(9, 140)
        Me.gbPTFD.Name = "gbPTFD"
        Me.gbPTFD.Size = New System.Drawing.Size(583, 345)
        Me.gbPTFD.TabIndex = 5
        Me.gbPTFD.TabStop = False
        Me.gbPTFD.Text = " Year To Date figures carried forward from previous software "
        '
        'PFTDSNCP
        '
        Me.PFTDSNCP.Location = New System.Drawing.Point(478, 150)
        Me.PFTDSNCP.Name = "PFTDSNCP"
        Me.PFTDSNCP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSNCP.TabIndex = 35
        Me.PFTDSNCP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(295, 153)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(141, 13)
        Me.Label32.TabIndex = 34
        Me.Label32.Text = "Statutory Neonatal Care Pay"
        '
        'PFTDSPBP
        '
        Me.PFTDSPBP.Location = New System.Drawing.Point(478, 124)
        Me.PFTDSPBP.Name = "PFTDSPBP"
        Me.PFTDSPBP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSPBP.TabIndex = 33
        Me.PFTDSPBP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(295, 127)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(178, 13)
        Me.Label31.TabIndex = 32
        Me.Label31.Text = "Statutory Parental Bereavement Pay"
        '
        'PNonNICTermPayt
        '
        Me.PNonNICTermPayt.Location = New System.Drawing.Point(188, 279)
        Me.PNonNICTermPayt.Name = "PNonNICTermPayt"
        Me.PNonNICTermPayt.Size = New System.Drawing.Size(90, 20)
        Me.PNonNICTermPayt.TabIndex = 23
        Me.PNonNICTermPayt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(5, 276)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(164, 26)
        Me.Label30.TabIndex = 22
        Me.Label30.Text = "Class 1A NICs due on termination" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "payment"
        '
        'PFTDDRIncome
        '
        Me.PFTDDRIncome.Location = New System.Drawing.Point(478, 229)
        Me.PFTDDRIncome.Name = "PFTDDRIncome"
        Me.PFTDDRIncome.Size = New System.Drawing.Size(90, 20)
        Me.PFTDDRIncome.TabIndex = 41
        Me.PFTDDRIncome.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(295, 232)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(159, 13)
        Me.Label29.TabIndex = 40
        Me.Label29.Text = "Disguised Remuneration income"
        '
        'PFTDPGLoan
        '
        Me.PFTDPGLoan.Location = New System.Drawing.Point(478, 203)
        Me.PFTDPGLoan.Name = "PFTDPGLoan"
        Me.PFTDPGLoan.Size = New System.Drawing.Size(90, 20)
        Me.PFTDPGLoan.TabIndex = 39
        Me.PFTDPGLoan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(295, 206)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(159, 13)
        Me.Label28.TabIndex = 38
        Me.Label28.Text = "Postgraduate Loan Repayments"
        '
        'PFTDEmpeePenContsNUPNA
        '
        Me.PFTDEmpeePenContsNUPNA.Location = New System.Drawing.Point(478, 309)
        Me.PFTDEmpeePenContsNUPNA.Name = "PFTDEmpeePenContsNUPNA"
        Me.PFTDEmpeePenContsNUPNA.Size = New System.Drawing.Size(90, 20)
        Me.PFTDEmpeePenContsNUPNA.TabIndex = 47
        Me.PFTDEmpeePenContsNUPNA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(295, 306)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(177, 26)
        Me.Label21.TabIndex = 46
        Me.Label21.Text = "Employee pension contributions not " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "paid under net pay arrangements"
        '
        'PFTDEmpeePenContsUPNA
        '
        Me.PFTDEmpeePenContsUPNA.Location = New System.Drawing.Point(478, 280)
        Me.PFTDEmpeePenContsUPNA.Name = "PFTDEmpeePenContsUPNA"
        Me.PFTDEmpeePenContsUPNA.Size = New System.Drawing.Size(90, 20)
        Me.PFTDEmpeePenContsUPNA.TabIndex = 45
        Me.PFTDEmpeePenContsUPNA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(295, 277)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(162, 26)
        Me.Label10.TabIndex = 44
        Me.Label10.Text = "Employee pension contributions " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "paid under net pay arrangements"
        '
        'PFTDBenTaxedViaPR
        '
        Me.PFTDBenTaxedViaPR.Location = New System.Drawing.Point(478, 254)
        Me.PFTDBenTaxedViaPR.Name = "PFTDBenTaxedViaPR"
        Me.PFTDBenTaxedViaPR.Size = New System.Drawing.Size(90, 20)
        Me.PFTDBenTaxedViaPR.TabIndex = 43
        Me.PFTDBenTaxedViaPR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(295, 257)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(124, 13)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "Benefits taxed via payroll"
        '
        'PFTDSL
        '
        Me.PFTDSL.Location = New System.Drawing.Point(478, 176)
        Me.PFTDSL.Name = "PFTDSL"
        Me.PFTDSL.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSL.TabIndex = 37
        Me.PFTDSL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(295, 179)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(133, 13)
        Me.Label18.TabIndex = 36
        Me.Label18.Text = "Student Loan Repayments"
        '
        'PFTDShPP
        '
        Me.PFTDShPP.Location = New System.Drawing.Point(478, 97)
        Me.PFTDShPP.Name = "PFTDShPP"
        Me.PFTDShPP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDShPP.TabIndex = 31
        Me.PFTDShPP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(295, 100)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(149, 13)
        Me.Label19.TabIndex = 30
        Me.Label19.Text = "Statutory Shared Parental Pay"
        '
        'PFTDSAP
        '
        Me.PFTDSAP.Location = New System.Drawing.Point(478, 71)
        Me.PFTDSAP.Name = "PFTDSAP"
        Me.PFTDSAP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSAP.TabIndex = 29
        Me.PFTDSAP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(295, 74)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(115, 13)
        Me.Label20.TabIndex = 28
        Me.Label20.Text = "Statutory Adoption Pay"
        '
        'PFTDSPP
        '
        Me.PFTDSPP.Location = New System.Drawing.Point(478, 45)
        Me.PFTDSPP.Name = "PFTDSPP"
        Me.PFTDSPP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSPP.TabIndex = 27
        Me.PFTDSPP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(295, 48)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(114, 13)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Statutory Paternity Pay"
        '
        'PFTDSMP
        '
        Me.PFTDSMP.Location = New System.Drawing.Point(478, 19)
        Me.PFTDSMP.Name = "PFTDSMP"
        Me.PFTDSMP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSMP.TabIndex = 25
        Me.PFTDSMP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(295, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(116, 13)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "Statutory Maternity Pay"
        '
        'PFTDEmployeeNI
        '
        Me.PFTDEmployeeNI.Location = New System.Drawing.Point(188, 253)
        Me.PFTDEmployeeNI.Name = "PFTDEmployeeNI"
        Me.PFTDEmployeeNI.Size = New System.Drawing.Size(90, 20)
        Me.PFTDEmployeeNI.TabIndex = 21
        Me.PFTDEmployeeNI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(5, 256)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(130, 13)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Employee NI contributions"
        '
        'PFTDEmployerNI
        '
        Me.PFTDEmployerNI.Location = New System.Drawing.Point(188, 227)
        Me.PFTDEmployerNI.Name = "PFTDEmployerNI"
        Me.PFTDEmployerNI.Size = New System.Drawing.Size(90, 20)
        Me.PFTDEmployerNI.TabIndex = 19
        Me.PFTDEmployerNI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(5, 230)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(127, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Employer NI contributions"
        '
        'PFTDPTToUEL
        '
        Me.PFTDPTToUEL.Location = New System.Drawing.Point(188, 202)
        Me.PFTDPTToUEL.Name = "PFTDPTToUEL"
        Me.PFTDPTToUEL.Size = New System.Drawing.Size(90, 20)
        Me.PFTDPTToUEL.TabIndex = 17
        Me.PFTDPTToUEL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(5, 205)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 13)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "PT to UEL"
        '
        'PFTDLELToPT
        '
        Me.PFTDLELToPT.Location = New System.Drawing.Point(188, 176)
        Me.PFTDLELToPT.Name = "PFTDLELToPT"
        Me.PFTDLELToPT.Size = New System.Drawing.Size(90, 20)
        Me.PFTDLELToPT.TabIndex = 15
        Me.PFTDLELToPT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(5, 179)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(55, 13)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "LEL to PT"
        '
        'PFTDLEL
        '
        Me.PFTDLEL.Location = New System.Drawing.Point(188, 150)
        Me.PFTDLEL.Name = "PFTDLEL"
        Me.PFTDLEL.Size = New System.Drawing.Size(90, 20)
        Me.PFTDLEL.TabIndex = 13
        Me.PFTDLEL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(5, 153)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(26, 13)
        Me.Label24.TabIndex = 12
        Me.Label24.Text = "LEL"
        '
        'PFTDGrossForNI
        '
        Me.PFTDGrossForNI.Location = New System.Drawing.Point(188, 124)
        Me.PFTDGrossForNI.Name = "PFTDGrossForNI"
        Me.PFTDGrossForNI.Size = New System.Drawing.Size(90, 20)
        Me.PFTDGrossForNI.TabIndex = 11
        Me.PFTDGrossForNI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(5, 127)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(169, 13)
        Me.Label25.TabIndex = 10
        Me.Label25.Text = "Gross earnings for NI contributions"
        '
        'cboPFTDNILetter
        '
        Me.cboPFTDNILetter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPFTDNILetter.FormattingEnabled = True
        Me.cboPFTDNILetter.Location = New System.Drawing.Point(188, 97)
        Me.cboPFTDNILetter.Name = "cboPFTDNILetter"
        Me.cboPFTDNILetter.Size = New System.Drawing.Size(51, 21)
        Me.cboPFTDNILetter.TabIndex = 9
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(5, 100)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(44, 13)
        Me.Label26.TabIndex = 8
        Me.Label26.Text = "NI letter"
        '
        'PFTDMonth
        '
        Me.PFTDMonth.Location = New System.Drawing.Point(215, 19)
        Me.PFTDMonth.Name = "PFTDMonth"
        Me.PFTDMonth.ReadOnly = True
        Me.PFTDMonth.Size = New System.Drawing.Size(21, 20)
        Me.PFTDMonth.TabIndex = 2
        '
        'PFTDDay
        '
        Me.PFTDDay.Location = New System.Drawing.Point(188, 19)
        Me.PFTDDay.Name = "PFTDDay"
        Me.PFTDDay.ReadOnly = True
        Me.PFTDDay.Size = New System.Drawing.Size(21, 20)
        Me.PFTDDay.TabIndex = 1
        '
        'PFTDTax
        '
        Me.PFTDTax.Location = New System.Drawing.Point(188, 71)
        Me.PFTDTax.Name = "PFTDTax"
        Me.PFTDTax.Size = New System.Drawing.Size(90, 20)
        Me.PFTDTax.TabIndex = 7
        Me.PFTDTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Tax deducted to date"
        '
        'PFTDGross
        '
        Me.PFTDGross.Location = New System.Drawing.Point(188, 45)
        Me.PFTDGross.Name = "PFTDGross"
        Me.PFTDGross.Size = New System.Drawing.Size(90, 20)
        Me.PFTDGross.TabIndex = 5
        Me.PFTDGross.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Gross pay to date"
        '
        'PFTDYear
        '
        Me.PFTDYear.Location = New System.Drawing.Point(242, 19)
        Me.PFTDYear.Name = "PFTDYear"
        Me.PFTDYear.Size = New System.Drawing.Size(36, 20)
        Me.PFTDYear.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(93, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Tax year end date"
        '
        'gbSD
        '
        Me.gbSD.Controls.Add(Me.cboPGLD)
        Me.gbSD.Controls.Add(Me.Label14)
        Me.gbSD.Controls.Add(Me.Label27)
        Me.gbSD.Controls.Add(Me.StartDate)
        Me.gbSD.Controls.Add(Me.Label1)
        Me.gbSD.Controls.Add(Me.cboStartDec)
        Me.gbSD.Controls.Add(Me.cboSLD)
        Me.gbSD.Controls.Add(Me.Label22)
        Me.gbSD.Location = New System.Drawing.Point(12, 140)
        Me.gbSD.Name = "gbSD"
        Me.gbSD.Size = New System.Drawing.Size(557, 112)
        Me.gbSD.TabIndex = 2
        '
        'cboPGLD
        '
        Me.cboPGLD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPGLD.FormattingEnabled = True
        Me.cboPGLD.Location = New System.Drawing.Point(104, 88)
        Me.cboPGLD.Name = "cboPGLD"
        Me.cboPGLD.Size = New System.Drawing.Size(67, 21)
        Me.cboPGLD.TabIndex = 7
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 91)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(97, 13)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "Postgraduate Loan"
        '
        'Starter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(603, 529)
        Me.Controls.Add(Me.gbPTFD)
        Me.Controls.Add(Me.gbSD)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gbSec)
        Me.Controls.Add(Me.P45Frame)
        Me.Controls.Add(Me.CloseBtn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Starter"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Starter Details"
        Me.gbSec.ResumeLayout(False)
        Me.gbSec.PerformLayout()
        Me.P45Frame.ResumeLayout(False)
        Me.P45Frame.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbPTFD.ResumeLayout(False)
        Me.gbPTFD.PerformLayout()
        Me.gbSD.ResumeLayout(False)
        Me.gbSD.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents StartDate As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboStartDec As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboSLD As System.Windows.Forms.ComboBox
    Friend WithEvents gbSec As System.Windows.Forms.GroupBox
    Friend WithEvents chkEPM6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkEEA As System.Windows.Forms.CheckBox
    Friend WithEvents chkIsSec As System.Windows.Forms.CheckBox
    Friend WithEvents cboSecState As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents P45Frame As System.Windows.Forms.GroupBox
    Friend WithEvents TotalTax As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TotalPay As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TaxCode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DateOfLeaving As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents IsW1M1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optEE As System.Windows.Forms.RadioButton
    Friend WithEvents optP46Expat As System.Windows.Forms.RadioButton
    Friend WithEvents optP46 As System.Windows.Forms.RadioButton
    Friend WithEvents optP45P3 As System.Windows.Forms.RadioButton
    Friend WithEvents gbPTFD As System.Windows.Forms.GroupBox
    Friend WithEvents PFTDMonth As System.Windows.Forms.TextBox
    Friend WithEvents PFTDDay As System.Windows.Forms.TextBox
    Friend WithEvents PFTDTax As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PFTDGross As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PFTDYear As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents gbSD As System.Windows.Forms.Panel
    Friend WithEvents optNone As System.Windows.Forms.RadioButton
    Friend WithEvents PFTDEmpeePenContsNUPNA As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents PFTDEmpeePenContsUPNA As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PFTDBenTaxedViaPR As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents PFTDSL As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PFTDShPP As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents PFTDSAP As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents PFTDSPP As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PFTDSMP As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents PFTDEmployeeNI As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents PFTDEmployerNI As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PFTDPTToUEL As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PFTDLELToPT As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PFTDLEL As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents PFTDGrossForNI As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cboPFTDNILetter As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cboPGLD As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PFTDDRIncome As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents PFTDPGLoan As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents PFTDSPBP As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents PNonNICTermPayt As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents PFTDSNCP As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
End Class
