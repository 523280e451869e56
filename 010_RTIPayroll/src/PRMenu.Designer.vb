<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PRMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PRMenu))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkIncInactPR = New System.Windows.Forms.CheckBox()
        Me.findPName = New System.Windows.Forms.TextBox()
        Me.findPRef = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RunPRBtn = New System.Windows.Forms.Button()
        Me.PrintP32Btn = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstPayroll = New System.Windows.Forms.ListBox()
        Me.FPSBtn = New System.Windows.Forms.Button()
        Me.AEP32Btn = New System.Windows.Forms.Button()
        Me.AddPRBtn = New System.Windows.Forms.Button()
        Me.EPSBtn = New System.Windows.Forms.Button()
        Me.PrintPaySlipsBtn = New System.Windows.Forms.Button()
        Me.ProcCheckListBtn = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.findEmpWkNo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.findEmpNINO = New System.Windows.Forms.TextBox()
        Me.chkIncLeft = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PayHistBtn = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PrintP11Button = New System.Windows.Forms.Button()
        Me.AddEmpBtn = New System.Windows.Forms.Button()
        Me.ViewLPPBtn = New System.Windows.Forms.Button()
        Me.lstEmployees = New System.Windows.Forms.ListBox()
        Me.EnterPayDetsBtn = New System.Windows.Forms.Button()
        Me.EditEmpBtn = New System.Windows.Forms.Button()
        Me.findEmpSurn = New System.Windows.Forms.TextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImDataMnu = New System.Windows.Forms.ToolStripMenuItem()
        Me.PayrollsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpDataEmpDetsMnu = New System.Windows.Forms.ToolStripMenuItem()
        Me.PaymentDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PayslipDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmissionsMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullPaymentSubmissionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmployerPaymentSummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NINumberVerificationRequestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubmissionHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EarlierYearUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotificationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewEditEmloyerDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdvancedSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintingOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProxyServerSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunPayrollToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoEnrolementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackUpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProcessYearEndMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintP6osToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.RestoreFromBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RevokeLicenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HMRWebsiteRTIGuidanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactUsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CDGOpen = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkIncInactPR)
        Me.GroupBox1.Controls.Add(Me.findPName)
        Me.GroupBox1.Controls.Add(Me.findPRef)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Location = New System.Drawing.Point(41, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(245, 518)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Payroll Processing "
        '
        'chkIncInactPR
        '
        Me.chkIncInactPR.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncInactPR.Location = New System.Drawing.Point(12, 82)
        Me.chkIncInactPR.Name = "chkIncInactPR"
        Me.chkIncInactPR.Size = New System.Drawing.Size(212, 24)
        Me.chkIncInactPR.TabIndex = 4
        Me.chkIncInactPR.Text = "Include inactive Payrolls"
        Me.chkIncInactPR.UseVisualStyleBackColor = True
        '
        'findPName
        '
        Me.findPName.AcceptsReturn = True
        Me.findPName.BackColor = System.Drawing.SystemColors.Window
        Me.findPName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.findPName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.findPName.Location = New System.Drawing.Point(87, 28)
        Me.findPName.MaxLength = 50
        Me.findPName.Name = "findPName"
        Me.findPName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.findPName.Size = New System.Drawing.Size(140, 20)
        Me.findPName.TabIndex = 1
        '
        'findPRef
        '
        Me.findPRef.AcceptsReturn = True
        Me.findPRef.BackColor = System.Drawing.SystemColors.Window
        Me.findPRef.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.findPRef.ForeColor = System.Drawing.SystemColors.WindowText
        Me.findPRef.Location = New System.Drawing.Point(87, 56)
        Me.findPRef.MaxLength = 50
        Me.findPRef.Name = "findPRef"
        Me.findPRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.findPRef.Size = New System.Drawing.Size(79, 20)
        Me.findPRef.TabIndex = 3
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(12, 31)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(69, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Payroll Name"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(12, 56)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(55, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "PAYE Ref"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.GroupBox4.Controls.Add(Me.RunPRBtn)
        Me.GroupBox4.Controls.Add(Me.PrintP32Btn)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.lstPayroll)
        Me.GroupBox4.Controls.Add(Me.FPSBtn)
        Me.GroupBox4.Controls.Add(Me.AEP32Btn)
        Me.GroupBox4.Controls.Add(Me.AddPRBtn)
        Me.GroupBox4.Controls.Add(Me.EPSBtn)
        Me.GroupBox4.Controls.Add(Me.PrintPaySlipsBtn)
        Me.GroupBox4.Location = New System.Drawing.Point(0, 140)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(245, 378)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " Payroll List "
        '
        'RunPRBtn
        '
        Me.RunPRBtn.Location = New System.Drawing.Point(15, 144)
        Me.RunPRBtn.Name = "RunPRBtn"
        Me.RunPRBtn.Size = New System.Drawing.Size(207, 30)
        Me.RunPRBtn.TabIndex = 3
        Me.RunPRBtn.Text = "Run Payroll"
        Me.RunPRBtn.UseVisualStyleBackColor = True
        '
        'PrintP32Btn
        '
        Me.PrintP32Btn.Location = New System.Drawing.Point(129, 282)
        Me.PrintP32Btn.Name = "PrintP32Btn"
        Me.PrintP32Btn.Size = New System.Drawing.Size(93, 30)
        Me.PrintP32Btn.TabIndex = 7
        Me.PrintP32Btn.Text = "Print P32"
        Me.PrintP32Btn.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select a Payroll"
        '
        'lstPayroll
        '
        Me.lstPayroll.FormattingEnabled = True
        Me.lstPayroll.Location = New System.Drawing.Point(15, 55)
        Me.lstPayroll.Name = "lstPayroll"
        Me.lstPayroll.Size = New System.Drawing.Size(207, 69)
        Me.lstPayroll.TabIndex = 2
        '
        'FPSBtn
        '
        Me.FPSBtn.Location = New System.Drawing.Point(15, 236)
        Me.FPSBtn.Name = "FPSBtn"
        Me.FPSBtn.Size = New System.Drawing.Size(207, 30)
        Me.FPSBtn.TabIndex = 5
        Me.FPSBtn.Text = "Full Payment Submission"
        Me.FPSBtn.UseVisualStyleBackColor = True
        '
        'AEP32Btn
        '
        Me.AEP32Btn.Location = New System.Drawing.Point(15, 282)
        Me.AEP32Btn.Name = "AEP32Btn"
        Me.AEP32Btn.Size = New System.Drawing.Size(93, 30)
        Me.AEP32Btn.TabIndex = 6
        Me.AEP32Btn.Text = "P32 Entry"
        Me.AEP32Btn.UseVisualStyleBackColor = True
        '
        'AddPRBtn
        '
        Me.AddPRBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddPRBtn.Location = New System.Drawing.Point(159, 19)
        Me.AddPRBtn.Name = "AddPRBtn"
        Me.AddPRBtn.Size = New System.Drawing.Size(63, 26)
        Me.AddPRBtn.TabIndex = 1
        Me.AddPRBtn.Text = "Add New"
        Me.AddPRBtn.UseVisualStyleBackColor = True
        '
        'EPSBtn
        '
        Me.EPSBtn.Location = New System.Drawing.Point(15, 327)
        Me.EPSBtn.Name = "EPSBtn"
        Me.EPSBtn.Size = New System.Drawing.Size(207, 30)
        Me.EPSBtn.TabIndex = 8
        Me.EPSBtn.Text = "Employer Payment Summary"
        Me.EPSBtn.UseVisualStyleBackColor = True
        '
        'PrintPaySlipsBtn
        '
        Me.PrintPaySlipsBtn.Location = New System.Drawing.Point(15, 190)
        Me.PrintPaySlipsBtn.Name = "PrintPaySlipsBtn"
        Me.PrintPaySlipsBtn.Size = New System.Drawing.Size(207, 30)
        Me.PrintPaySlipsBtn.TabIndex = 4
        Me.PrintPaySlipsBtn.Text = "Payslips"
        Me.PrintPaySlipsBtn.UseVisualStyleBackColor = True
        '
        'ProcCheckListBtn
        '
        Me.ProcCheckListBtn.Location = New System.Drawing.Point(56, 623)
        Me.ProcCheckListBtn.Name = "ProcCheckListBtn"
        Me.ProcCheckListBtn.Size = New System.Drawing.Size(207, 30)
        Me.ProcCheckListBtn.TabIndex = 2
        Me.ProcCheckListBtn.Text = "Payroll Processing Checklist"
        Me.ProcCheckListBtn.UseVisualStyleBackColor = True
        Me.ProcCheckListBtn.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.findEmpWkNo)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.findEmpNINO)
        Me.GroupBox2.Controls.Add(Me.chkIncLeft)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.findEmpSurn)
        Me.GroupBox2.Location = New System.Drawing.Point(305, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(247, 518)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Employee Processing "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 89)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Works Number"
        '
        'findEmpWkNo
        '
        Me.findEmpWkNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.findEmpWkNo.Location = New System.Drawing.Point(103, 86)
        Me.findEmpWkNo.Name = "findEmpWkNo"
        Me.findEmpWkNo.Size = New System.Drawing.Size(122, 20)
        Me.findEmpWkNo.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "NI Number"
        '
        'findEmpNINO
        '
        Me.findEmpNINO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.findEmpNINO.Location = New System.Drawing.Point(103, 56)
        Me.findEmpNINO.Name = "findEmpNINO"
        Me.findEmpNINO.Size = New System.Drawing.Size(122, 20)
        Me.findEmpNINO.TabIndex = 3
        '
        'chkIncLeft
        '
        Me.chkIncLeft.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncLeft.Location = New System.Drawing.Point(15, 112)
        Me.chkIncLeft.Name = "chkIncLeft"
        Me.chkIncLeft.Size = New System.Drawing.Size(207, 24)
        Me.chkIncLeft.TabIndex = 6
        Me.chkIncLeft.Text = "Include Employees that have left"
        Me.chkIncLeft.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Surname"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.GroupBox3.Controls.Add(Me.PayHistBtn)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.PrintP11Button)
        Me.GroupBox3.Controls.Add(Me.AddEmpBtn)
        Me.GroupBox3.Controls.Add(Me.ViewLPPBtn)
        Me.GroupBox3.Controls.Add(Me.lstEmployees)
        Me.GroupBox3.Controls.Add(Me.EnterPayDetsBtn)
        Me.GroupBox3.Controls.Add(Me.EditEmpBtn)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 140)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(247, 378)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Employee List "
        '
        'PayHistBtn
        '
        Me.PayHistBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PayHistBtn.Location = New System.Drawing.Point(18, 282)
        Me.PayHistBtn.Name = "PayHistBtn"
        Me.PayHistBtn.Size = New System.Drawing.Size(207, 30)
        Me.PayHistBtn.TabIndex = 6
        Me.PayHistBtn.Text = "Pay History"
        Me.PayHistBtn.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Select an Employee"
        '
        'PrintP11Button
        '
        Me.PrintP11Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PrintP11Button.Location = New System.Drawing.Point(18, 327)
        Me.PrintP11Button.Name = "PrintP11Button"
        Me.PrintP11Button.Size = New System.Drawing.Size(207, 30)
        Me.PrintP11Button.TabIndex = 7
        Me.PrintP11Button.Text = "Print P11"
        Me.PrintP11Button.UseVisualStyleBackColor = True
        '
        'AddEmpBtn
        '
        Me.AddEmpBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddEmpBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddEmpBtn.Location = New System.Drawing.Point(162, 20)
        Me.AddEmpBtn.Name = "AddEmpBtn"
        Me.AddEmpBtn.Size = New System.Drawing.Size(63, 26)
        Me.AddEmpBtn.TabIndex = 1
        Me.AddEmpBtn.Text = "Add New"
        Me.AddEmpBtn.UseVisualStyleBackColor = True
        '
        'ViewLPPBtn
        '
        Me.ViewLPPBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ViewLPPBtn.Location = New System.Drawing.Point(18, 236)
        Me.ViewLPPBtn.Name = "ViewLPPBtn"
        Me.ViewLPPBtn.Size = New System.Drawing.Size(207, 30)
        Me.ViewLPPBtn.TabIndex = 5
        Me.ViewLPPBtn.Text = "View Last Pay Period"
        Me.ViewLPPBtn.UseVisualStyleBackColor = True
        '
        'lstEmployees
        '
        Me.lstEmployees.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstEmployees.FormattingEnabled = True
        Me.lstEmployees.Location = New System.Drawing.Point(18, 55)
        Me.lstEmployees.Name = "lstEmployees"
        Me.lstEmployees.Size = New System.Drawing.Size(207, 69)
        Me.lstEmployees.TabIndex = 2
        '
        'EnterPayDetsBtn
        '
        Me.EnterPayDetsBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EnterPayDetsBtn.Location = New System.Drawing.Point(18, 190)
        Me.EnterPayDetsBtn.Name = "EnterPayDetsBtn"
        Me.EnterPayDetsBtn.Size = New System.Drawing.Size(207, 30)
        Me.EnterPayDetsBtn.TabIndex = 4
        Me.EnterPayDetsBtn.Text = "Enter Pay Details"
        Me.EnterPayDetsBtn.UseVisualStyleBackColor = True
        '
        'EditEmpBtn
        '
        Me.EditEmpBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EditEmpBtn.Location = New System.Drawing.Point(18, 144)
        Me.EditEmpBtn.Name = "EditEmpBtn"
        Me.EditEmpBtn.Size = New System.Drawing.Size(207, 30)
        Me.EditEmpBtn.TabIndex = 3
        Me.EditEmpBtn.Text = "View / Edit Employee Details"
        Me.EditEmpBtn.UseVisualStyleBackColor = True
        '
        'findEmpSurn
        '
        Me.findEmpSurn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.findEmpSurn.Location = New System.Drawing.Point(103, 25)
        Me.findEmpSurn.Name = "findEmpSurn"
        Me.findEmpSurn.Size = New System.Drawing.Size(122, 20)
        Me.findEmpSurn.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SubmissionsMenuItem1, Me.NotificationsToolStripMenuItem, Me.ToolStripMenuItem1, Me.SetupToolStripMenuItem, Me.ToolsMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(601, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImDataMnu, Me.DataExportToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ImDataMnu
        '
        Me.ImDataMnu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PayrollsToolStripMenuItem, Me.ImpDataEmpDetsMnu, Me.PaymentDetailsToolStripMenuItem})
        Me.ImDataMnu.Name = "ImDataMnu"
        Me.ImDataMnu.Size = New System.Drawing.Size(137, 22)
        Me.ImDataMnu.Text = "Data &Import"
        '
        'PayrollsToolStripMenuItem
        '
        Me.PayrollsToolStripMenuItem.Name = "PayrollsToolStripMenuItem"
        Me.PayrollsToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.PayrollsToolStripMenuItem.Text = "Pay&rolls"
        '
        'ImpDataEmpDetsMnu
        '
        Me.ImpDataEmpDetsMnu.Name = "ImpDataEmpDetsMnu"
        Me.ImpDataEmpDetsMnu.Size = New System.Drawing.Size(164, 22)
        Me.ImpDataEmpDetsMnu.Text = "&Employee Details"
        '
        'PaymentDetailsToolStripMenuItem
        '
        Me.PaymentDetailsToolStripMenuItem.Name = "PaymentDetailsToolStripMenuItem"
        Me.PaymentDetailsToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.PaymentDetailsToolStripMenuItem.Text = "&Payment Details"
        '
        'DataExportToolStripMenuItem
        '
        Me.DataExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PayslipDataToolStripMenuItem})
        Me.DataExportToolStripMenuItem.Name = "DataExportToolStripMenuItem"
        Me.DataExportToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.DataExportToolStripMenuItem.Text = "Data &Export"
        '
        'PayslipDataToolStripMenuItem
        '
        Me.PayslipDataToolStripMenuItem.Name = "PayslipDataToolStripMenuItem"
        Me.PayslipDataToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.PayslipDataToolStripMenuItem.Text = "&Payslip Data"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'SubmissionsMenuItem1
        '
        Me.SubmissionsMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FullPaymentSubmissionToolStripMenuItem, Me.EmployerPaymentSummaryToolStripMenuItem, Me.NINumberVerificationRequestToolStripMenuItem, Me.SubmissionHistoryToolStripMenuItem, Me.EarlierYearUpdateToolStripMenuItem})
        Me.SubmissionsMenuItem1.Name = "SubmissionsMenuItem1"
        Me.SubmissionsMenuItem1.Size = New System.Drawing.Size(105, 20)
        Me.SubmissionsMenuItem1.Text = "&RTI Submissions"
        '
        'FullPaymentSubmissionToolStripMenuItem
        '
        Me.FullPaymentSubmissionToolStripMenuItem.Name = "FullPaymentSubmissionToolStripMenuItem"
        Me.FullPaymentSubmissionToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.FullPaymentSubmissionToolStripMenuItem.Text = "&Full Payment Submission"
        '
        'EmployerPaymentSummaryToolStripMenuItem
        '
        Me.EmployerPaymentSummaryToolStripMenuItem.Name = "EmployerPaymentSummaryToolStripMenuItem"
        Me.EmployerPaymentSummaryToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.EmployerPaymentSummaryToolStripMenuItem.Text = "&Employer Payment Summary"
        '
        'NINumberVerificationRequestToolStripMenuItem
        '
        Me.NINumberVerificationRequestToolStripMenuItem.Name = "NINumberVerificationRequestToolStripMenuItem"
        Me.NINumberVerificationRequestToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.NINumberVerificationRequestToolStripMenuItem.Text = "&NI Number Verification Request"
        '
        'SubmissionHistoryToolStripMenuItem
        '
        Me.SubmissionHistoryToolStripMenuItem.Name = "SubmissionHistoryToolStripMenuItem"
        Me.SubmissionHistoryToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.SubmissionHistoryToolStripMenuItem.Text = "S&ubmission History"
        '
        'EarlierYearUpdateToolStripMenuItem
        '
        Me.EarlierYearUpdateToolStripMenuItem.Name = "EarlierYearUpdateToolStripMenuItem"
        Me.EarlierYearUpdateToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.EarlierYearUpdateToolStripMenuItem.Text = "Earlier Year &Update"
        '
        'NotificationsToolStripMenuItem
        '
        Me.NotificationsToolStripMenuItem.Name = "NotificationsToolStripMenuItem"
        Me.NotificationsToolStripMenuItem.Size = New System.Drawing.Size(87, 20)
        Me.NotificationsToolStripMenuItem.Text = "&Notifications"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(59, 20)
        Me.ToolStripMenuItem1.Text = "R&eports"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewEditEmloyerDetailsToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.AdvancedSettingsToolStripMenuItem, Me.PrintingOptionsToolStripMenuItem, Me.ProxyServerSettingToolStripMenuItem, Me.EmailSettingsToolStripMenuItem})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(49, 20)
        Me.SetupToolStripMenuItem.Text = "&Setup"
        '
        'ViewEditEmloyerDetailsToolStripMenuItem
        '
        Me.ViewEditEmloyerDetailsToolStripMenuItem.Name = "ViewEditEmloyerDetailsToolStripMenuItem"
        Me.ViewEditEmloyerDetailsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ViewEditEmloyerDetailsToolStripMenuItem.Text = "&Payrolls"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SettingsToolStripMenuItem.Text = "&Settings"
        '
        'AdvancedSettingsToolStripMenuItem
        '
        Me.AdvancedSettingsToolStripMenuItem.Name = "AdvancedSettingsToolStripMenuItem"
        Me.AdvancedSettingsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.AdvancedSettingsToolStripMenuItem.Text = "&Advanced Settings"
        '
        'PrintingOptionsToolStripMenuItem
        '
        Me.PrintingOptionsToolStripMenuItem.Name = "PrintingOptionsToolStripMenuItem"
        Me.PrintingOptionsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.PrintingOptionsToolStripMenuItem.Text = "Printing &Options"
        '
        'ProxyServerSettingToolStripMenuItem
        '
        Me.ProxyServerSettingToolStripMenuItem.Name = "ProxyServerSettingToolStripMenuItem"
        Me.ProxyServerSettingToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ProxyServerSettingToolStripMenuItem.Text = "P&roxy Server Settings"
        '
        'EmailSettingsToolStripMenuItem
        '
        Me.EmailSettingsToolStripMenuItem.Name = "EmailSettingsToolStripMenuItem"
        Me.EmailSettingsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.EmailSettingsToolStripMenuItem.Text = "&Email Settings"
        '
        'ToolsMenuItem
        '
        Me.ToolsMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RunPayrollToolStripMenuItem, Me.AutoEnrolementToolStripMenuItem, Me.ToolStripSeparator2, Me.BackUpMenuItem, Me.ProcessYearEndMenuItem, Me.PrintP6osToolStripMenuItem, Me.ToolStripSeparator3, Me.RestoreFromBackupToolStripMenuItem, Me.RevokeLicenseToolStripMenuItem})
        Me.ToolsMenuItem.Name = "ToolsMenuItem"
        Me.ToolsMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsMenuItem.Text = "&Tools"
        '
        'RunPayrollToolStripMenuItem
        '
        Me.RunPayrollToolStripMenuItem.Name = "RunPayrollToolStripMenuItem"
        Me.RunPayrollToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.RunPayrollToolStripMenuItem.Text = "&Run Payroll"
        '
        'AutoEnrolementToolStripMenuItem
        '
        Me.AutoEnrolementToolStripMenuItem.Name = "AutoEnrolementToolStripMenuItem"
        Me.AutoEnrolementToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.AutoEnrolementToolStripMenuItem.Text = "Auto &Enrolment"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(181, 6)
        '
        'BackUpMenuItem
        '
        Me.BackUpMenuItem.Name = "BackUpMenuItem"
        Me.BackUpMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.BackUpMenuItem.Text = "&Backup"
        '
        'ProcessYearEndMenuItem
        '
        Me.ProcessYearEndMenuItem.Name = "ProcessYearEndMenuItem"
        Me.ProcessYearEndMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ProcessYearEndMenuItem.Text = "&Process Year End"
        '
        'PrintP6osToolStripMenuItem
        '
        Me.PrintP6osToolStripMenuItem.Name = "PrintP6osToolStripMenuItem"
        Me.PrintP6osToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.PrintP6osToolStripMenuItem.Text = "Print P&60s"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(181, 6)
        '
        'RestoreFromBackupToolStripMenuItem
        '
        Me.RestoreFromBackupToolStripMenuItem.Name = "RestoreFromBackupToolStripMenuItem"
        Me.RestoreFromBackupToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.RestoreFromBackupToolStripMenuItem.Text = "Re&store from backup"
        '
        'RevokeLicenseToolStripMenuItem
        '
        Me.RevokeLicenseToolStripMenuItem.Name = "RevokeLicenseToolStripMenuItem"
        Me.RevokeLicenseToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.RevokeLicenseToolStripMenuItem.Text = "Revoke &License"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HMRWebsiteRTIGuidanceToolStripMenuItem, Me.ContactUsToolStripMenuItem, Me.ToolStripSeparator1, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'HMRWebsiteRTIGuidanceToolStripMenuItem
        '
        Me.HMRWebsiteRTIGuidanceToolStripMenuItem.Name = "HMRWebsiteRTIGuidanceToolStripMenuItem"
        Me.HMRWebsiteRTIGuidanceToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.HMRWebsiteRTIGuidanceToolStripMenuItem.Text = "HMRC Website - RTI Guidance"
        '
        'ContactUsToolStripMenuItem
        '
        Me.ContactUsToolStripMenuItem.Name = "ContactUsToolStripMenuItem"
        Me.ContactUsToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.ContactUsToolStripMenuItem.Text = "Contact Us"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(232, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(235, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'PRMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(601, 584)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ProcCheckListBtn)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "PRMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "   RTI Payroll By Valvatec Software"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents AddPRBtn As System.Windows.Forms.Button
    Friend WithEvents ViewLPPBtn As System.Windows.Forms.Button
    Friend WithEvents EnterPayDetsBtn As System.Windows.Forms.Button
    Friend WithEvents EditEmpBtn As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintP11Button As System.Windows.Forms.Button
    Friend WithEvents ViewEditEmloyerDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProcCheckListBtn As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents findEmpSurn As TextBox
    Friend WithEvents AddEmpBtn As Button
    Friend WithEvents lstEmployees As ListBox
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HMRWebsiteRTIGuidanceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ContactUsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents NotificationsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents lstPayroll As ListBox
    Friend WithEvents FPSBtn As Button
    Friend WithEvents AEP32Btn As Button
    Friend WithEvents EPSBtn As Button
    Friend WithEvents PrintPaySlipsBtn As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents PrintP32Btn As Button
    Friend WithEvents chkIncLeft As CheckBox
    Friend WithEvents ToolsMenuItem As ToolStripMenuItem
    Friend WithEvents BackUpMenuItem As ToolStripMenuItem
    Friend WithEvents ProcessYearEndMenuItem As ToolStripMenuItem
    Friend WithEvents PrintP6osToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SubmissionsMenuItem1 As ToolStripMenuItem
    Friend WithEvents FullPaymentSubmissionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EmployerPaymentSummaryToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NINumberVerificationRequestToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SubmissionHistoryToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImDataMnu As ToolStripMenuItem
    Friend WithEvents ImpDataEmpDetsMnu As ToolStripMenuItem
    Friend WithEvents RunPayrollToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RunPRBtn As Button
    Friend WithEvents AutoEnrolementToolStripMenuItem As ToolStripMenuItem
    Public WithEvents CDGOpen As OpenFileDialog
    Friend WithEvents EarlierYearUpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents chkIncInactPR As CheckBox
    Public WithEvents findPName As TextBox
    Public WithEvents findPRef As TextBox
    Public WithEvents Label15 As Label
    Public WithEvents Label16 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents findEmpWkNo As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents findEmpNINO As TextBox
    Friend WithEvents PayHistBtn As Button
    Friend WithEvents RestoreFromBackupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents PayrollsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PaymentDetailsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DataExportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PayslipDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RevokeLicenseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SetupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProxyServerSettingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AdvancedSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PrintingOptionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents EmailSettingsToolStripMenuItem As ToolStripMenuItem
End Class
