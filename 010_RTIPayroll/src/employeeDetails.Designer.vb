Partial Class employeeDetails
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(employeeDetails))
        Me.Country = New System.Windows.Forms.TextBox()
        Me.optF = New System.Windows.Forms.RadioButton()
        Me.optM = New System.Windows.Forms.RadioButton()
        Me.PostCode = New System.Windows.Forms.TextBox()
        Me.Add4 = New System.Windows.Forms.TextBox()
        Me.Add3 = New System.Windows.Forms.TextBox()
        Me.Add2 = New System.Windows.Forms.TextBox()
        Me.Add1 = New System.Windows.Forms.TextBox()
        Me.PassportNo = New System.Windows.Forms.TextBox()
        Me.WorkNo = New System.Windows.Forms.TextBox()
        Me.NINO = New System.Windows.Forms.TextBox()
        Me.DOB = New System.Windows.Forms.TextBox()
        Me.Surname = New System.Windows.Forms.TextBox()
        Me.Init = New System.Windows.Forms.TextBox()
        Me.Fore2 = New System.Windows.Forms.TextBox()
        Me.Fore1 = New System.Windows.Forms.TextBox()
        Me.Ttl = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TaxCode = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.IsW1M1 = New System.Windows.Forms.CheckBox()
        Me.cboNIC = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboSLD = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboEPP = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboIsDirecotr = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cboNICalcMeth = New System.Windows.Forms.ComboBox()
        Me.DirAppDate = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PrintP45Btn = New System.Windows.Forms.Button()
        Me.VSDetBtn = New System.Windows.Forms.Button()
        Me.LeavingDate = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.StartDate = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.OccAnnPenAmt = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.IsOccBereaved = New System.Windows.Forms.ComboBox()
        Me.chkIsOcc = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Notes = New System.Windows.Forms.TextBox()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.SaveBtn = New System.Windows.Forms.Button()
        Me.cboHoursWorked = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.DeleteBtn = New System.Windows.Forms.Button()
        Me.regPayAmount = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.GPCBtn = New System.Windows.Forms.Button()
        Me.BCRBtn = New System.Windows.Forms.Button()
        Me.StatBtn = New System.Windows.Forms.Button()
        Me.PDetsBtn = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cboPlanTyp = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboDEARate = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboDEA = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cbBensTaxedVPR = New System.Windows.Forms.ComboBox()
        Me.CarDetsBtn = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboPGLD = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboOffPRWrkr = New System.Windows.Forms.ComboBox()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkEmail = New System.Windows.Forms.CheckBox()
        Me.EmailPassword = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.WorkPlacePC = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout
        Me.GroupBox3.SuspendLayout
        Me.SuspendLayout
        '
        'Country
        '
        Me.Country.Location = New System.Drawing.Point(285, 309)
        Me.Country.MaxLength = 35
        Me.Country.Name = "Country"
        Me.Country.Size = New System.Drawing.Size(107, 20)
        Me.Country.TabIndex = 29
        '
        'optF
        '
        Me.optF.AutoSize = true
        Me.optF.Location = New System.Drawing.Point(177, 84)
        Me.optF.Name = "optF"
        Me.optF.Size = New System.Drawing.Size(59, 17)
        Me.optF.TabIndex = 11
        Me.optF.TabStop = true
        Me.optF.Text = "Female"
        Me.optF.UseVisualStyleBackColor = true
        '
        'optM
        '
        Me.optM.AutoSize = true
        Me.optM.Location = New System.Drawing.Point(101, 84)
        Me.optM.Name = "optM"
        Me.optM.Size = New System.Drawing.Size(48, 17)
        Me.optM.TabIndex = 10
        Me.optM.TabStop = true
        Me.optM.Text = "Male"
        Me.optM.UseVisualStyleBackColor = true
        '
        'PostCode
        '
        Me.PostCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.PostCode.Location = New System.Drawing.Point(101, 308)
        Me.PostCode.MaxLength = 10
        Me.PostCode.Name = "PostCode"
        Me.PostCode.Size = New System.Drawing.Size(67, 20)
        Me.PostCode.TabIndex = 26
        '
        'Add4
        '
        Me.Add4.Location = New System.Drawing.Point(101, 283)
        Me.Add4.MaxLength = 35
        Me.Add4.Name = "Add4"
        Me.Add4.Size = New System.Drawing.Size(291, 20)
        Me.Add4.TabIndex = 24
        '
        'Add3
        '
        Me.Add3.Location = New System.Drawing.Point(101, 258)
        Me.Add3.MaxLength = 35
        Me.Add3.Name = "Add3"
        Me.Add3.Size = New System.Drawing.Size(291, 20)
        Me.Add3.TabIndex = 23
        '
        'Add2
        '
        Me.Add2.Location = New System.Drawing.Point(101, 233)
        Me.Add2.MaxLength = 35
        Me.Add2.Name = "Add2"
        Me.Add2.Size = New System.Drawing.Size(291, 20)
        Me.Add2.TabIndex = 22
        '
        'Add1
        '
        Me.Add1.Location = New System.Drawing.Point(101, 208)
        Me.Add1.MaxLength = 35
        Me.Add1.Name = "Add1"
        Me.Add1.Size = New System.Drawing.Size(291, 20)
        Me.Add1.TabIndex = 21
        '
        'PassportNo
        '
        Me.PassportNo.Location = New System.Drawing.Point(101, 183)
        Me.PassportNo.MaxLength = 35
        Me.PassportNo.Name = "PassportNo"
        Me.PassportNo.Size = New System.Drawing.Size(291, 20)
        Me.PassportNo.TabIndex = 19
        '
        'WorkNo
        '
        Me.WorkNo.Location = New System.Drawing.Point(101, 158)
        Me.WorkNo.MaxLength = 35
        Me.WorkNo.Name = "WorkNo"
        Me.WorkNo.Size = New System.Drawing.Size(291, 20)
        Me.WorkNo.TabIndex = 17
        '
        'NINO
        '
        Me.NINO.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.NINO.Location = New System.Drawing.Point(101, 133)
        Me.NINO.MaxLength = 9
        Me.NINO.Name = "NINO"
        Me.NINO.Size = New System.Drawing.Size(142, 20)
        Me.NINO.TabIndex = 15
        '
        'DOB
        '
        Me.DOB.Location = New System.Drawing.Point(101, 108)
        Me.DOB.Name = "DOB"
        Me.DOB.Size = New System.Drawing.Size(100, 20)
        Me.DOB.TabIndex = 13
        '
        'Surname
        '
        Me.Surname.Location = New System.Drawing.Point(101, 58)
        Me.Surname.MaxLength = 35
        Me.Surname.Name = "Surname"
        Me.Surname.Size = New System.Drawing.Size(291, 20)
        Me.Surname.TabIndex = 8
        '
        'Init
        '
        Me.Init.Location = New System.Drawing.Point(250, 6)
        Me.Init.MaxLength = 5
        Me.Init.Name = "Init"
        Me.Init.Size = New System.Drawing.Size(67, 20)
        Me.Init.TabIndex = 3
        '
        'Fore2
        '
        Me.Fore2.Location = New System.Drawing.Point(250, 31)
        Me.Fore2.MaxLength = 35
        Me.Fore2.Name = "Fore2"
        Me.Fore2.Size = New System.Drawing.Size(142, 20)
        Me.Fore2.TabIndex = 6
        '
        'Fore1
        '
        Me.Fore1.Location = New System.Drawing.Point(101, 31)
        Me.Fore1.MaxLength = 35
        Me.Fore1.Name = "Fore1"
        Me.Fore1.Size = New System.Drawing.Size(142, 20)
        Me.Fore1.TabIndex = 5
        '
        'Ttl
        '
        Me.Ttl.Location = New System.Drawing.Point(101, 6)
        Me.Ttl.MaxLength = 35
        Me.Ttl.Name = "Ttl"
        Me.Ttl.Size = New System.Drawing.Size(67, 20)
        Me.Ttl.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = true
        Me.Label15.Location = New System.Drawing.Point(196, 311)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(84, 13)
        Me.Label15.TabIndex = 28
        Me.Label15.Text = "Non UK Country"
        '
        'Label14
        '
        Me.Label14.AutoSize = true
        Me.Label14.Location = New System.Drawing.Point(174, 311)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(16, 13)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "or"
        '
        'Label13
        '
        Me.Label13.AutoSize = true
        Me.Label13.Location = New System.Drawing.Point(12, 308)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(73, 13)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "UK Post code"
        '
        'Label12
        '
        Me.Label12.AutoSize = true
        Me.Label12.Location = New System.Drawing.Point(12, 211)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(45, 13)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Address"
        '
        'Label11
        '
        Me.Label11.AutoSize = true
        Me.Label11.Location = New System.Drawing.Point(12, 186)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 13)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "Passport Number"
        '
        'Label10
        '
        Me.Label10.AutoSize = true
        Me.Label10.Location = New System.Drawing.Point(12, 161)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Works Number"
        '
        'Label9
        '
        Me.Label9.AutoSize = true
        Me.Label9.Location = New System.Drawing.Point(12, 136)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "NI Number"
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Location = New System.Drawing.Point(12, 112)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Date Of Birth"
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(12, 86)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Gender"
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Location = New System.Drawing.Point(12, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Surname"
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(174, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Initials"
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(12, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Forenames"
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Title"
        '
        'TaxCode
        '
        Me.TaxCode.Location = New System.Drawing.Point(547, 6)
        Me.TaxCode.MaxLength = 35
        Me.TaxCode.Name = "TaxCode"
        Me.TaxCode.Size = New System.Drawing.Size(67, 20)
        Me.TaxCode.TabIndex = 38
        '
        'Label20
        '
        Me.Label20.AutoSize = true
        Me.Label20.Location = New System.Drawing.Point(411, 9)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(53, 13)
        Me.Label20.TabIndex = 37
        Me.Label20.Text = "Tax Code"
        '
        'IsW1M1
        '
        Me.IsW1M1.AutoSize = true
        Me.IsW1M1.Location = New System.Drawing.Point(620, 8)
        Me.IsW1M1.Name = "IsW1M1"
        Me.IsW1M1.Size = New System.Drawing.Size(114, 17)
        Me.IsW1M1.TabIndex = 39
        Me.IsW1M1.Text = "Week 1 / Month 1"
        Me.IsW1M1.UseVisualStyleBackColor = true
        '
        'cboNIC
        '
        Me.cboNIC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNIC.FormattingEnabled = true
        Me.cboNIC.Location = New System.Drawing.Point(547, 31)
        Me.cboNIC.Name = "cboNIC"
        Me.cboNIC.Size = New System.Drawing.Size(67, 21)
        Me.cboNIC.TabIndex = 41
        '
        'Label21
        '
        Me.Label21.AutoSize = true
        Me.Label21.Location = New System.Drawing.Point(411, 34)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(63, 13)
        Me.Label21.TabIndex = 40
        Me.Label21.Text = "NI Category"
        '
        'Label22
        '
        Me.Label22.AutoSize = true
        Me.Label22.Location = New System.Drawing.Point(411, 89)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(128, 13)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "Student Loan Deductions"
        '
        'cboSLD
        '
        Me.cboSLD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSLD.FormattingEnabled = true
        Me.cboSLD.Location = New System.Drawing.Point(547, 84)
        Me.cboSLD.Name = "cboSLD"
        Me.cboSLD.Size = New System.Drawing.Size(52, 21)
        Me.cboSLD.TabIndex = 45
        '
        'Label23
        '
        Me.Label23.AutoSize = true
        Me.Label23.Location = New System.Drawing.Point(411, 139)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(107, 13)
        Me.Label23.TabIndex = 49
        Me.Label23.Text = "Employee Pay Period"
        '
        'cboEPP
        '
        Me.cboEPP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEPP.FormattingEnabled = true
        Me.cboEPP.Location = New System.Drawing.Point(547, 136)
        Me.cboEPP.Name = "cboEPP"
        Me.cboEPP.Size = New System.Drawing.Size(173, 21)
        Me.cboEPP.TabIndex = 50
        '
        'Label24
        '
        Me.Label24.AutoSize = true
        Me.Label24.Location = New System.Drawing.Point(411, 344)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(114, 13)
        Me.Label24.TabIndex = 61
        Me.Label24.Text = "Employed as a director"
        '
        'cboIsDirecotr
        '
        Me.cboIsDirecotr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIsDirecotr.FormattingEnabled = true
        Me.cboIsDirecotr.Location = New System.Drawing.Point(547, 341)
        Me.cboIsDirecotr.Name = "cboIsDirecotr"
        Me.cboIsDirecotr.Size = New System.Drawing.Size(67, 21)
        Me.cboIsDirecotr.TabIndex = 62
        '
        'Label25
        '
        Me.Label25.AutoSize = true
        Me.Label25.Location = New System.Drawing.Point(411, 369)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(128, 13)
        Me.Label25.TabIndex = 63
        Me.Label25.Text = "Director's NI Calc Method"
        '
        'cboNICalcMeth
        '
        Me.cboNICalcMeth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNICalcMeth.FormattingEnabled = true
        Me.cboNICalcMeth.Location = New System.Drawing.Point(547, 365)
        Me.cboNICalcMeth.Name = "cboNICalcMeth"
        Me.cboNICalcMeth.Size = New System.Drawing.Size(173, 21)
        Me.cboNICalcMeth.TabIndex = 64
        '
        'DirAppDate
        '
        Me.DirAppDate.Location = New System.Drawing.Point(547, 391)
        Me.DirAppDate.Name = "DirAppDate"
        Me.DirAppDate.Size = New System.Drawing.Size(100, 20)
        Me.DirAppDate.TabIndex = 66
        '
        'Label26
        '
        Me.Label26.AutoSize = true
        Me.Label26.Location = New System.Drawing.Point(411, 394)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(132, 13)
        Me.Label26.TabIndex = 65
        Me.Label26.Text = "Director Appointment Date"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PrintP45Btn)
        Me.GroupBox2.Controls.Add(Me.VSDetBtn)
        Me.GroupBox2.Controls.Add(Me.LeavingDate)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.StartDate)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Location = New System.Drawing.Point(412, 263)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(306, 74)
        Me.GroupBox2.TabIndex = 60
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Period of Employment"
        '
        'PrintP45Btn
        '
        Me.PrintP45Btn.Location = New System.Drawing.Point(182, 45)
        Me.PrintP45Btn.Name = "PrintP45Btn"
        Me.PrintP45Btn.Size = New System.Drawing.Size(118, 23)
        Me.PrintP45Btn.TabIndex = 5
        Me.PrintP45Btn.Text = "Print P45"
        Me.PrintP45Btn.UseVisualStyleBackColor = true
        '
        'VSDetBtn
        '
        Me.VSDetBtn.Location = New System.Drawing.Point(182, 16)
        Me.VSDetBtn.Name = "VSDetBtn"
        Me.VSDetBtn.Size = New System.Drawing.Size(118, 23)
        Me.VSDetBtn.TabIndex = 4
        Me.VSDetBtn.Text = "View Start Details"
        Me.VSDetBtn.UseVisualStyleBackColor = true
        '
        'LeavingDate
        '
        Me.LeavingDate.Location = New System.Drawing.Point(76, 46)
        Me.LeavingDate.Name = "LeavingDate"
        Me.LeavingDate.Size = New System.Drawing.Size(100, 20)
        Me.LeavingDate.TabIndex = 3
        '
        'Label28
        '
        Me.Label28.AutoSize = true
        Me.Label28.Location = New System.Drawing.Point(6, 49)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(71, 13)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Leaving Date"
        '
        'StartDate
        '
        Me.StartDate.Location = New System.Drawing.Point(76, 19)
        Me.StartDate.Name = "StartDate"
        Me.StartDate.Size = New System.Drawing.Size(100, 20)
        Me.StartDate.TabIndex = 1
        '
        'Label27
        '
        Me.Label27.AutoSize = true
        Me.Label27.Location = New System.Drawing.Point(6, 22)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(55, 13)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Start Date"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.OccAnnPenAmt)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.IsOccBereaved)
        Me.GroupBox3.Controls.Add(Me.chkIsOcc)
        Me.GroupBox3.Location = New System.Drawing.Point(407, 714)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(306, 113)
        Me.GroupBox3.TabIndex = 49
        Me.GroupBox3.TabStop = false
        Me.GroupBox3.Visible = false
        '
        'OccAnnPenAmt
        '
        Me.OccAnnPenAmt.Location = New System.Drawing.Point(198, 85)
        Me.OccAnnPenAmt.Name = "OccAnnPenAmt"
        Me.OccAnnPenAmt.Size = New System.Drawing.Size(100, 20)
        Me.OccAnnPenAmt.TabIndex = 4
        Me.OccAnnPenAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label30
        '
        Me.Label30.AutoSize = true
        Me.Label30.Location = New System.Drawing.Point(6, 88)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(120, 13)
        Me.Label30.TabIndex = 3
        Me.Label30.Text = "Annual Pension Amount"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(6, 39)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(219, 43)
        Me.Label29.TabIndex = 1
        Me.Label29.Text = "Is the Occupational pension being paid because the employee is a recently bereave"& _ 
    "d Spouse/civil partner?"
        '
        'IsOccBereaved
        '
        Me.IsOccBereaved.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.IsOccBereaved.FormattingEnabled = true
        Me.IsOccBereaved.Location = New System.Drawing.Point(231, 49)
        Me.IsOccBereaved.Name = "IsOccBereaved"
        Me.IsOccBereaved.Size = New System.Drawing.Size(67, 21)
        Me.IsOccBereaved.TabIndex = 2
        '
        'chkIsOcc
        '
        Me.chkIsOcc.AutoSize = true
        Me.chkIsOcc.Location = New System.Drawing.Point(7, 13)
        Me.chkIsOcc.Name = "chkIsOcc"
        Me.chkIsOcc.Size = New System.Drawing.Size(242, 17)
        Me.chkIsOcc.TabIndex = 0
        Me.chkIsOcc.Text = "Occupation Pension or Annuity Payment case"
        Me.chkIsOcc.UseVisualStyleBackColor = true
        '
        'Label31
        '
        Me.Label31.AutoSize = true
        Me.Label31.Location = New System.Drawing.Point(12, 388)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(35, 13)
        Me.Label31.TabIndex = 35
        Me.Label31.Text = "Notes"
        '
        'Notes
        '
        Me.Notes.Location = New System.Drawing.Point(15, 404)
        Me.Notes.Multiline = true
        Me.Notes.Name = "Notes"
        Me.Notes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Notes.Size = New System.Drawing.Size(376, 61)
        Me.Notes.TabIndex = 36
        '
        'CloseBtn
        '
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(641, 472)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(79, 25)
        Me.CloseBtn.TabIndex = 78
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = false
        '
        'SaveBtn
        '
        Me.SaveBtn.BackColor = System.Drawing.SystemColors.Control
        Me.SaveBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.SaveBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SaveBtn.Location = New System.Drawing.Point(456, 472)
        Me.SaveBtn.Name = "SaveBtn"
        Me.SaveBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SaveBtn.Size = New System.Drawing.Size(93, 25)
        Me.SaveBtn.TabIndex = 76
        Me.SaveBtn.Text = "Undo Changes"
        Me.SaveBtn.UseVisualStyleBackColor = false
        '
        'cboHoursWorked
        '
        Me.cboHoursWorked.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHoursWorked.FormattingEnabled = true
        Me.cboHoursWorked.Location = New System.Drawing.Point(547, 161)
        Me.cboHoursWorked.Name = "cboHoursWorked"
        Me.cboHoursWorked.Size = New System.Drawing.Size(173, 21)
        Me.cboHoursWorked.TabIndex = 52
        '
        'Label32
        '
        Me.Label32.AutoSize = true
        Me.Label32.Location = New System.Drawing.Point(411, 156)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(117, 26)
        Me.Label32.TabIndex = 51
        Me.Label32.Text = "Standard hours worked"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"per week"
        '
        'DeleteBtn
        '
        Me.DeleteBtn.BackColor = System.Drawing.SystemColors.Control
        Me.DeleteBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.DeleteBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeleteBtn.Location = New System.Drawing.Point(556, 472)
        Me.DeleteBtn.Name = "DeleteBtn"
        Me.DeleteBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeleteBtn.Size = New System.Drawing.Size(79, 25)
        Me.DeleteBtn.TabIndex = 77
        Me.DeleteBtn.Text = "Delete"
        Me.DeleteBtn.UseVisualStyleBackColor = false
        '
        'regPayAmount
        '
        Me.regPayAmount.Location = New System.Drawing.Point(547, 188)
        Me.regPayAmount.Name = "regPayAmount"
        Me.regPayAmount.Size = New System.Drawing.Size(100, 20)
        Me.regPayAmount.TabIndex = 54
        Me.regPayAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label33
        '
        Me.Label33.AutoSize = true
        Me.Label33.Location = New System.Drawing.Point(411, 189)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(104, 13)
        Me.Label33.TabIndex = 53
        Me.Label33.Text = "Regular Pay Amount"
        '
        'GPCBtn
        '
        Me.GPCBtn.Location = New System.Drawing.Point(652, 186)
        Me.GPCBtn.Name = "GPCBtn"
        Me.GPCBtn.Size = New System.Drawing.Size(66, 43)
        Me.GPCBtn.TabIndex = 55
        Me.GPCBtn.Text = "Calculate Gross"
        Me.GPCBtn.UseVisualStyleBackColor = true
        '
        'BCRBtn
        '
        Me.BCRBtn.BackColor = System.Drawing.SystemColors.Control
        Me.BCRBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.BCRBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BCRBtn.Location = New System.Drawing.Point(15, 472)
        Me.BCRBtn.Name = "BCRBtn"
        Me.BCRBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BCRBtn.Size = New System.Drawing.Size(93, 25)
        Me.BCRBtn.TabIndex = 72
        Me.BCRBtn.Text = "BACS Cross Ref"
        Me.BCRBtn.UseVisualStyleBackColor = false
        '
        'StatBtn
        '
        Me.StatBtn.BackColor = System.Drawing.SystemColors.Control
        Me.StatBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.StatBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StatBtn.Location = New System.Drawing.Point(215, 472)
        Me.StatBtn.Name = "StatBtn"
        Me.StatBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StatBtn.Size = New System.Drawing.Size(112, 25)
        Me.StatBtn.TabIndex = 74
        Me.StatBtn.Text = "Statutory Payments"
        Me.StatBtn.UseVisualStyleBackColor = false
        '
        'PDetsBtn
        '
        Me.PDetsBtn.BackColor = System.Drawing.SystemColors.Control
        Me.PDetsBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.PDetsBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PDetsBtn.Location = New System.Drawing.Point(114, 472)
        Me.PDetsBtn.Name = "PDetsBtn"
        Me.PDetsBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PDetsBtn.Size = New System.Drawing.Size(95, 25)
        Me.PDetsBtn.TabIndex = 73
        Me.PDetsBtn.Text = "Partner Details"
        Me.PDetsBtn.UseVisualStyleBackColor = false
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(333, 472)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(97, 25)
        Me.Button1.TabIndex = 75
        Me.Button1.Text = "Auto Enrolment"
        Me.Button1.UseVisualStyleBackColor = false
        '
        'cboPlanTyp
        '
        Me.cboPlanTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanTyp.FormattingEnabled = true
        Me.cboPlanTyp.Location = New System.Drawing.Point(605, 84)
        Me.cboPlanTyp.Name = "cboPlanTyp"
        Me.cboPlanTyp.Size = New System.Drawing.Size(113, 21)
        Me.cboPlanTyp.TabIndex = 46
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(411, 239)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 58
        Me.Label1.Text = "DEA Rate"
        '
        'cboDEARate
        '
        Me.cboDEARate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDEARate.FormattingEnabled = true
        Me.cboDEARate.Location = New System.Drawing.Point(547, 236)
        Me.cboDEARate.Name = "cboDEARate"
        Me.cboDEARate.Size = New System.Drawing.Size(173, 21)
        Me.cboDEARate.TabIndex = 59
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(411, 214)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 13)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "Direct Earnings Attachment"
        '
        'cboDEA
        '
        Me.cboDEA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDEA.FormattingEnabled = true
        Me.cboDEA.Location = New System.Drawing.Point(547, 211)
        Me.cboDEA.Name = "cboDEA"
        Me.cboDEA.Size = New System.Drawing.Size(52, 21)
        Me.cboDEA.TabIndex = 57
        '
        'Label16
        '
        Me.Label16.AutoSize = true
        Me.Label16.Location = New System.Drawing.Point(411, 420)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(124, 13)
        Me.Label16.TabIndex = 67
        Me.Label16.Text = "Benefits taxed via payroll"
        '
        'cbBensTaxedVPR
        '
        Me.cbBensTaxedVPR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBensTaxedVPR.FormattingEnabled = true
        Me.cbBensTaxedVPR.Location = New System.Drawing.Point(547, 417)
        Me.cbBensTaxedVPR.Name = "cbBensTaxedVPR"
        Me.cbBensTaxedVPR.Size = New System.Drawing.Size(52, 21)
        Me.cbBensTaxedVPR.TabIndex = 68
        '
        'CarDetsBtn
        '
        Me.CarDetsBtn.Location = New System.Drawing.Point(602, 415)
        Me.CarDetsBtn.Name = "CarDetsBtn"
        Me.CarDetsBtn.Size = New System.Drawing.Size(118, 23)
        Me.CarDetsBtn.TabIndex = 69
        Me.CarDetsBtn.Text = "Car Details"
        Me.CarDetsBtn.UseVisualStyleBackColor = true
        '
        'Label17
        '
        Me.Label17.AutoSize = true
        Me.Label17.Location = New System.Drawing.Point(411, 112)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(125, 13)
        Me.Label17.TabIndex = 47
        Me.Label17.Text = "Postgraduate Loan Deds"
        '
        'cboPGLD
        '
        Me.cboPGLD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPGLD.FormattingEnabled = true
        Me.cboPGLD.Location = New System.Drawing.Point(547, 109)
        Me.cboPGLD.Name = "cboPGLD"
        Me.cboPGLD.Size = New System.Drawing.Size(52, 21)
        Me.cboPGLD.TabIndex = 48
        '
        'Label18
        '
        Me.Label18.AutoSize = true
        Me.Label18.Location = New System.Drawing.Point(411, 447)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(89, 13)
        Me.Label18.TabIndex = 70
        Me.Label18.Text = "Off payroll worker"
        '
        'cboOffPRWrkr
        '
        Me.cboOffPRWrkr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOffPRWrkr.FormattingEnabled = true
        Me.cboOffPRWrkr.Location = New System.Drawing.Point(547, 444)
        Me.cboOffPRWrkr.Name = "cboOffPRWrkr"
        Me.cboOffPRWrkr.Size = New System.Drawing.Size(52, 21)
        Me.cboOffPRWrkr.TabIndex = 71
        '
        'Email
        '
        Me.Email.Location = New System.Drawing.Point(101, 334)
        Me.Email.MaxLength = 255
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(291, 20)
        Me.Email.TabIndex = 31
        '
        'Label19
        '
        Me.Label19.AutoSize = true
        Me.Label19.Location = New System.Drawing.Point(12, 337)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 13)
        Me.Label19.TabIndex = 30
        Me.Label19.Text = "Email"
        '
        'chkEmail
        '
        Me.chkEmail.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmail.Location = New System.Drawing.Point(10, 362)
        Me.chkEmail.Name = "chkEmail"
        Me.chkEmail.Size = New System.Drawing.Size(105, 17)
        Me.chkEmail.TabIndex = 32
        Me.chkEmail.Text = "Email Payslip"
        Me.chkEmail.UseVisualStyleBackColor = true
        '
        'EmailPassword
        '
        Me.EmailPassword.Location = New System.Drawing.Point(192, 360)
        Me.EmailPassword.MaxLength = 10
        Me.EmailPassword.Name = "EmailPassword"
        Me.EmailPassword.Size = New System.Drawing.Size(200, 20)
        Me.EmailPassword.TabIndex = 34
        '
        'Label34
        '
        Me.Label34.AutoSize = true
        Me.Label34.Location = New System.Drawing.Point(133, 363)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(53, 13)
        Me.Label34.TabIndex = 33
        Me.Label34.Text = "Password"
        '
        'WorkPlacePC
        '
        Me.WorkPlacePC.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.WorkPlacePC.Location = New System.Drawing.Point(547, 58)
        Me.WorkPlacePC.MaxLength = 10
        Me.WorkPlacePC.Name = "WorkPlacePC"
        Me.WorkPlacePC.Size = New System.Drawing.Size(67, 20)
        Me.WorkPlacePC.TabIndex = 43
        '
        'Label35
        '
        Me.Label35.AutoSize = true
        Me.Label35.Location = New System.Drawing.Point(409, 61)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(107, 13)
        Me.Label35.TabIndex = 42
        Me.Label35.Text = "Workplace Postcode"
        '
        'employeeDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 511)
        Me.Controls.Add(Me.WorkPlacePC)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.EmailPassword)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.chkEmail)
        Me.Controls.Add(Me.Email)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.cboOffPRWrkr)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.cboPGLD)
        Me.Controls.Add(Me.CarDetsBtn)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.cbBensTaxedVPR)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboDEARate)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboDEA)
        Me.Controls.Add(Me.cboPlanTyp)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PDetsBtn)
        Me.Controls.Add(Me.StatBtn)
        Me.Controls.Add(Me.BCRBtn)
        Me.Controls.Add(Me.GPCBtn)
        Me.Controls.Add(Me.regPayAmount)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.DeleteBtn)
        Me.Controls.Add(Me.cboHoursWorked)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.SaveBtn)
        Me.Controls.Add(Me.Notes)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.DirAppDate)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.cboNICalcMeth)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.cboIsDirecotr)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.cboEPP)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.cboSLD)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.cboNIC)
        Me.Controls.Add(Me.IsW1M1)
        Me.Controls.Add(Me.TaxCode)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Country)
        Me.Controls.Add(Me.optF)
        Me.Controls.Add(Me.optM)
        Me.Controls.Add(Me.PostCode)
        Me.Controls.Add(Me.Add4)
        Me.Controls.Add(Me.Add3)
        Me.Controls.Add(Me.Add2)
        Me.Controls.Add(Me.Add1)
        Me.Controls.Add(Me.PassportNo)
        Me.Controls.Add(Me.WorkNo)
        Me.Controls.Add(Me.NINO)
        Me.Controls.Add(Me.DOB)
        Me.Controls.Add(Me.Surname)
        Me.Controls.Add(Me.Init)
        Me.Controls.Add(Me.Fore2)
        Me.Controls.Add(Me.Fore1)
        Me.Controls.Add(Me.Ttl)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "employeeDetails"
        Me.ShowInTaskbar = false
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Employee Details"
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

End Class
