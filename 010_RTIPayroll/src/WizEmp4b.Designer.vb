<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizEmp4b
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizEmp4b))
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.NextBtn = New System.Windows.Forms.Button()
        Me.PrevBtn = New System.Windows.Forms.Button()
        Me.gbPTFD = New System.Windows.Forms.GroupBox()
        Me.PFTDSNCP = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PFTDSPBP = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.PNonNICTermPayt = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.PFTDDRIncome = New System.Windows.Forms.TextBox()
        Me.PFTDPGLoan = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PFTDEmpeePenContsNUPNA = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.PFTDEmpeePenContsUPNA = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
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
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PFTDGrossForNI = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboPFTDNILetter = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PFTDMonth = New System.Windows.Forms.TextBox()
        Me.PFTDDay = New System.Windows.Forms.TextBox()
        Me.PFTDTax = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PFTDGross = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PFTDYear = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.gbPTFD.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelBtn
        '
        Me.CancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CancelBtn.Location = New System.Drawing.Point(12, 368)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 1
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'NextBtn
        '
        Me.NextBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextBtn.Location = New System.Drawing.Point(524, 368)
        Me.NextBtn.Name = "NextBtn"
        Me.NextBtn.Size = New System.Drawing.Size(75, 23)
        Me.NextBtn.TabIndex = 3
        Me.NextBtn.Text = "Next >"
        Me.NextBtn.UseVisualStyleBackColor = True
        '
        'PrevBtn
        '
        Me.PrevBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrevBtn.Location = New System.Drawing.Point(443, 368)
        Me.PrevBtn.Name = "PrevBtn"
        Me.PrevBtn.Size = New System.Drawing.Size(75, 23)
        Me.PrevBtn.TabIndex = 2
        Me.PrevBtn.Text = "< Back"
        Me.PrevBtn.UseVisualStyleBackColor = True
        '
        'gbPTFD
        '
        Me.gbPTFD.Controls.Add(Me.PFTDSNCP)
        Me.gbPTFD.Controls.Add(Me.Label3)
        Me.gbPTFD.Controls.Add(Me.PFTDSPBP)
        Me.gbPTFD.Controls.Add(Me.Label31)
        Me.gbPTFD.Controls.Add(Me.PNonNICTermPayt)
        Me.gbPTFD.Controls.Add(Me.Label30)
        Me.gbPTFD.Controls.Add(Me.PFTDDRIncome)
        Me.gbPTFD.Controls.Add(Me.PFTDPGLoan)
        Me.gbPTFD.Controls.Add(Me.Label1)
        Me.gbPTFD.Controls.Add(Me.Label2)
        Me.gbPTFD.Controls.Add(Me.PFTDEmpeePenContsNUPNA)
        Me.gbPTFD.Controls.Add(Me.Label21)
        Me.gbPTFD.Controls.Add(Me.PFTDEmpeePenContsUPNA)
        Me.gbPTFD.Controls.Add(Me.Label22)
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
        Me.gbPTFD.Controls.Add(Me.Label9)
        Me.gbPTFD.Controls.Add(Me.PFTDGrossForNI)
        Me.gbPTFD.Controls.Add(Me.Label10)
        Me.gbPTFD.Controls.Add(Me.cboPFTDNILetter)
        Me.gbPTFD.Controls.Add(Me.Label7)
        Me.gbPTFD.Controls.Add(Me.PFTDMonth)
        Me.gbPTFD.Controls.Add(Me.PFTDDay)
        Me.gbPTFD.Controls.Add(Me.PFTDTax)
        Me.gbPTFD.Controls.Add(Me.Label5)
        Me.gbPTFD.Controls.Add(Me.PFTDGross)
        Me.gbPTFD.Controls.Add(Me.Label6)
        Me.gbPTFD.Controls.Add(Me.PFTDYear)
        Me.gbPTFD.Controls.Add(Me.Label8)
        Me.gbPTFD.Location = New System.Drawing.Point(12, 12)
        Me.gbPTFD.Name = "gbPTFD"
        Me.gbPTFD.Size = New System.Drawing.Size(584, 348)
        Me.gbPTFD.TabIndex = 0
        Me.gbPTFD.TabStop = False
        Me.gbPTFD.Text = " Year To Date figures carried forward from previous software "
        '
        'PFTDSNCP
        '
        Me.PFTDSNCP.Location = New System.Drawing.Point(484, 150)
        Me.PFTDSNCP.Name = "PFTDSNCP"
        Me.PFTDSNCP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSNCP.TabIndex = 35
        Me.PFTDSNCP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(301, 153)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(141, 13)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Statutory Neonatal Care Pay"
        '
        'PFTDSPBP
        '
        Me.PFTDSPBP.Location = New System.Drawing.Point(484, 124)
        Me.PFTDSPBP.Name = "PFTDSPBP"
        Me.PFTDSPBP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSPBP.TabIndex = 33
        Me.PFTDSPBP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(301, 127)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(178, 13)
        Me.Label31.TabIndex = 32
        Me.Label31.Text = "Statutory Parental Bereavement Pay"
        '
        'PNonNICTermPayt
        '
        Me.PNonNICTermPayt.Location = New System.Drawing.Point(189, 280)
        Me.PNonNICTermPayt.Name = "PNonNICTermPayt"
        Me.PNonNICTermPayt.Size = New System.Drawing.Size(90, 20)
        Me.PNonNICTermPayt.TabIndex = 23
        Me.PNonNICTermPayt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 277)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(164, 26)
        Me.Label30.TabIndex = 22
        Me.Label30.Text = "Class 1A NICs due on termination" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "payment"
        '
        'PFTDDRIncome
        '
        Me.PFTDDRIncome.Location = New System.Drawing.Point(484, 228)
        Me.PFTDDRIncome.Name = "PFTDDRIncome"
        Me.PFTDDRIncome.Size = New System.Drawing.Size(90, 20)
        Me.PFTDDRIncome.TabIndex = 41
        Me.PFTDDRIncome.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PFTDPGLoan
        '
        Me.PFTDPGLoan.Location = New System.Drawing.Point(484, 202)
        Me.PFTDPGLoan.Name = "PFTDPGLoan"
        Me.PFTDPGLoan.Size = New System.Drawing.Size(90, 20)
        Me.PFTDPGLoan.TabIndex = 39
        Me.PFTDPGLoan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(301, 231)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(159, 13)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Disguised Remuneration income"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(301, 205)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(159, 13)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "Postgraduate Loan Repayments"
        '
        'PFTDEmpeePenContsNUPNA
        '
        Me.PFTDEmpeePenContsNUPNA.Location = New System.Drawing.Point(484, 309)
        Me.PFTDEmpeePenContsNUPNA.Name = "PFTDEmpeePenContsNUPNA"
        Me.PFTDEmpeePenContsNUPNA.Size = New System.Drawing.Size(90, 20)
        Me.PFTDEmpeePenContsNUPNA.TabIndex = 47
        Me.PFTDEmpeePenContsNUPNA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(301, 306)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(177, 26)
        Me.Label21.TabIndex = 46
        Me.Label21.Text = "Employee pension contributions not " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "paid under net pay arrange" & _
    "ments"
        '
        'PFTDEmpeePenContsUPNA
        '
        Me.PFTDEmpeePenContsUPNA.Location = New System.Drawing.Point(484, 280)
        Me.PFTDEmpeePenContsUPNA.Name = "PFTDEmpeePenContsUPNA"
        Me.PFTDEmpeePenContsUPNA.Size = New System.Drawing.Size(90, 20)
        Me.PFTDEmpeePenContsUPNA.TabIndex = 45
        Me.PFTDEmpeePenContsUPNA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(301, 277)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(162, 26)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "Employee pension contributions " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "paid under net pay arrangements"
        '
        'PFTDBenTaxedViaPR
        '
        Me.PFTDBenTaxedViaPR.Location = New System.Drawing.Point(484, 254)
        Me.PFTDBenTaxedViaPR.Name = "PFTDBenTaxedViaPR"
        Me.PFTDBenTaxedViaPR.Size = New System.Drawing.Size(90, 20)
        Me.PFTDBenTaxedViaPR.TabIndex = 43
        Me.PFTDBenTaxedViaPR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(301, 257)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(124, 13)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "Benefits taxed via payroll"
        '
        'PFTDSL
        '
        Me.PFTDSL.Location = New System.Drawing.Point(484, 176)
        Me.PFTDSL.Name = "PFTDSL"
        Me.PFTDSL.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSL.TabIndex = 37
        Me.PFTDSL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(301, 179)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(133, 13)
        Me.Label18.TabIndex = 36
        Me.Label18.Text = "Student Loan Repayments"
        '
        'PFTDShPP
        '
        Me.PFTDShPP.Location = New System.Drawing.Point(484, 97)
        Me.PFTDShPP.Name = "PFTDShPP"
        Me.PFTDShPP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDShPP.TabIndex = 31
        Me.PFTDShPP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(301, 100)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(149, 13)
        Me.Label19.TabIndex = 30
        Me.Label19.Text = "Statutory Shared Parental Pay"
        '
        'PFTDSAP
        '
        Me.PFTDSAP.Location = New System.Drawing.Point(484, 71)
        Me.PFTDSAP.Name = "PFTDSAP"
        Me.PFTDSAP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSAP.TabIndex = 29
        Me.PFTDSAP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(301, 74)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(115, 13)
        Me.Label20.TabIndex = 28
        Me.Label20.Text = "Statutory Adoption Pay"
        '
        'PFTDSPP
        '
        Me.PFTDSPP.Location = New System.Drawing.Point(484, 45)
        Me.PFTDSPP.Name = "PFTDSPP"
        Me.PFTDSPP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSPP.TabIndex = 27
        Me.PFTDSPP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(301, 48)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(114, 13)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Statutory Paternity Pay"
        '
        'PFTDSMP
        '
        Me.PFTDSMP.Location = New System.Drawing.Point(484, 19)
        Me.PFTDSMP.Name = "PFTDSMP"
        Me.PFTDSMP.Size = New System.Drawing.Size(90, 20)
        Me.PFTDSMP.TabIndex = 25
        Me.PFTDSMP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(301, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(116, 13)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "Statutory Maternity Pay"
        '
        'PFTDEmployeeNI
        '
        Me.PFTDEmployeeNI.Location = New System.Drawing.Point(189, 254)
        Me.PFTDEmployeeNI.Name = "PFTDEmployeeNI"
        Me.PFTDEmployeeNI.Size = New System.Drawing.Size(90, 20)
        Me.PFTDEmployeeNI.TabIndex = 21
        Me.PFTDEmployeeNI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 257)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(130, 13)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Employee NI contributions"
        '
        'PFTDEmployerNI
        '
        Me.PFTDEmployerNI.Location = New System.Drawing.Point(189, 228)
        Me.PFTDEmployerNI.Name = "PFTDEmployerNI"
        Me.PFTDEmployerNI.Size = New System.Drawing.Size(90, 20)
        Me.PFTDEmployerNI.TabIndex = 19
        Me.PFTDEmployerNI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 231)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(127, 13)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Employer NI contributions"
        '
        'PFTDPTToUEL
        '
        Me.PFTDPTToUEL.Location = New System.Drawing.Point(189, 202)
        Me.PFTDPTToUEL.Name = "PFTDPTToUEL"
        Me.PFTDPTToUEL.Size = New System.Drawing.Size(90, 20)
        Me.PFTDPTToUEL.TabIndex = 17
        Me.PFTDPTToUEL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 205)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 13)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "PT to UEL"
        '
        'PFTDLELToPT
        '
        Me.PFTDLELToPT.Location = New System.Drawing.Point(189, 176)
        Me.PFTDLELToPT.Name = "PFTDLELToPT"
        Me.PFTDLELToPT.Size = New System.Drawing.Size(90, 20)
        Me.PFTDLELToPT.TabIndex = 15
        Me.PFTDLELToPT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 179)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(55, 13)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "LEL to PT"
        '
        'PFTDLEL
        '
        Me.PFTDLEL.Location = New System.Drawing.Point(189, 150)
        Me.PFTDLEL.Name = "PFTDLEL"
        Me.PFTDLEL.Size = New System.Drawing.Size(90, 20)
        Me.PFTDLEL.TabIndex = 13
        Me.PFTDLEL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 153)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(26, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "LEL"
        '
        'PFTDGrossForNI
        '
        Me.PFTDGrossForNI.Location = New System.Drawing.Point(189, 124)
        Me.PFTDGrossForNI.Name = "PFTDGrossForNI"
        Me.PFTDGrossForNI.Size = New System.Drawing.Size(90, 20)
        Me.PFTDGrossForNI.TabIndex = 11
        Me.PFTDGrossForNI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 127)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(169, 13)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Gross earnings for NI contributions"
        '
        'cboPFTDNILetter
        '
        Me.cboPFTDNILetter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPFTDNILetter.FormattingEnabled = True
        Me.cboPFTDNILetter.Location = New System.Drawing.Point(189, 97)
        Me.cboPFTDNILetter.Name = "cboPFTDNILetter"
        Me.cboPFTDNILetter.Size = New System.Drawing.Size(51, 21)
        Me.cboPFTDNILetter.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 100)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "NI letter"
        '
        'PFTDMonth
        '
        Me.PFTDMonth.Location = New System.Drawing.Point(216, 19)
        Me.PFTDMonth.Name = "PFTDMonth"
        Me.PFTDMonth.ReadOnly = True
        Me.PFTDMonth.Size = New System.Drawing.Size(21, 20)
        Me.PFTDMonth.TabIndex = 2
        '
        'PFTDDay
        '
        Me.PFTDDay.Location = New System.Drawing.Point(189, 19)
        Me.PFTDDay.Name = "PFTDDay"
        Me.PFTDDay.ReadOnly = True
        Me.PFTDDay.Size = New System.Drawing.Size(21, 20)
        Me.PFTDDay.TabIndex = 1
        '
        'PFTDTax
        '
        Me.PFTDTax.Location = New System.Drawing.Point(189, 71)
        Me.PFTDTax.Name = "PFTDTax"
        Me.PFTDTax.Size = New System.Drawing.Size(90, 20)
        Me.PFTDTax.TabIndex = 7
        Me.PFTDTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Tax deducted to date"
        '
        'PFTDGross
        '
        Me.PFTDGross.Location = New System.Drawing.Point(189, 45)
        Me.PFTDGross.Name = "PFTDGross"
        Me.PFTDGross.Size = New System.Drawing.Size(90, 20)
        Me.PFTDGross.TabIndex = 5
        Me.PFTDGross.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Gross pay to date"
        '
        'PFTDYear
        '
        Me.PFTDYear.Location = New System.Drawing.Point(243, 19)
        Me.PFTDYear.Name = "PFTDYear"
        Me.PFTDYear.Size = New System.Drawing.Size(36, 20)
        Me.PFTDYear.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(93, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Tax year end date"
        '
        'WizEmp4b
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 403)
        Me.Controls.Add(Me.gbPTFD)
        Me.Controls.Add(Me.PrevBtn)
        Me.Controls.Add(Me.NextBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WizEmp4b"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Add New Employee"
        Me.gbPTFD.ResumeLayout(False)
        Me.gbPTFD.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents NextBtn As System.Windows.Forms.Button
    Friend WithEvents PrevBtn As System.Windows.Forms.Button
    Friend WithEvents gbPTFD As System.Windows.Forms.GroupBox
    Friend WithEvents PFTDDay As System.Windows.Forms.TextBox
    Friend WithEvents PFTDTax As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PFTDGross As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PFTDYear As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PFTDMonth As System.Windows.Forms.TextBox
    Friend WithEvents PFTDEmployerNI As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PFTDPTToUEL As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PFTDLELToPT As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PFTDLEL As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PFTDGrossForNI As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboPFTDNILetter As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PFTDEmpeePenContsNUPNA As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents PFTDEmpeePenContsUPNA As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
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
    Friend WithEvents PFTDDRIncome As System.Windows.Forms.TextBox
    Friend WithEvents PFTDPGLoan As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PFTDSPBP As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents PNonNICTermPayt As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents PFTDSNCP As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
