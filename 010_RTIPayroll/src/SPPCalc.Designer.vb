<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SPPCalc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SPPCalc))
        Me.WorkNo = New System.Windows.Forms.TextBox()
        Me.EmployeeName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optMTTH = New System.Windows.Forms.RadioButton()
        Me.optLTETH = New System.Windows.Forms.RadioButton()
        Me.ExpDOB = New System.Windows.Forms.TextBox()
        Me.lblEDOB = New System.Windows.Forms.Label()
        Me.BDW_SUN = New System.Windows.Forms.TextBox()
        Me.lblBDW = New System.Windows.Forms.Label()
        Me.BDW_SAT = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.QW_SAT = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.QW_SUN = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CalcAWEBtn = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.AWE = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.OSPP_StartDate = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BabyBornDate = New System.Windows.Forms.TextBox()
        Me.lblBBD = New System.Windows.Forms.Label()
        Me.CalcOSPPBtn = New System.Windows.Forms.Button()
        Me.OSPPDets = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.opt2Wk = New System.Windows.Forms.RadioButton()
        Me.opt1Wk = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optCalcOSPPForAdoption = New System.Windows.Forms.RadioButton()
        Me.optCalcOSPPForBirth = New System.Windows.Forms.RadioButton()
        Me.OSPPEntCondMet = New RTIPayroll.yesnoblank()
        Me.DetsBtn = New System.Windows.Forms.Button()
        Me.SchBtn = New System.Windows.Forms.Button()
        Me.OSPPSched = New System.Windows.Forms.Panel()
        Me.DeleteSBtn = New System.Windows.Forms.Button()
        Me.EditSBtn = New System.Windows.Forms.Button()
        Me.AddSBtn = New System.Windows.Forms.Button()
        Me.ExportToExcelBTn = New System.Windows.Forms.Button()
        Me.lvSchedule = New VELROLIXGen.SortedLV()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPayDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colAmt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.OSPPDets.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.OSPPSched.SuspendLayout()
        Me.SuspendLayout()
        '
        'WorkNo
        '
        Me.WorkNo.Location = New System.Drawing.Point(109, 32)
        Me.WorkNo.MaxLength = 38
        Me.WorkNo.Name = "WorkNo"
        Me.WorkNo.ReadOnly = True
        Me.WorkNo.Size = New System.Drawing.Size(162, 20)
        Me.WorkNo.TabIndex = 3
        '
        'EmployeeName
        '
        Me.EmployeeName.Location = New System.Drawing.Point(109, 6)
        Me.EmployeeName.Name = "EmployeeName"
        Me.EmployeeName.ReadOnly = True
        Me.EmployeeName.Size = New System.Drawing.Size(309, 20)
        Me.EmployeeName.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Works Number"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Employee"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(-3, 270)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(193, 45)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Total annual Class 1 NICs from" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "your Employer Annual Return"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optMTTH)
        Me.Panel1.Controls.Add(Me.optLTETH)
        Me.Panel1.Location = New System.Drawing.Point(196, 270)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(207, 45)
        Me.Panel1.TabIndex = 23
        '
        'optMTTH
        '
        Me.optMTTH.AutoSize = True
        Me.optMTTH.Location = New System.Drawing.Point(0, 25)
        Me.optMTTH.Name = "optMTTH"
        Me.optMTTH.Size = New System.Drawing.Size(125, 17)
        Me.optMTTH.TabIndex = 1
        Me.optMTTH.TabStop = True
        Me.optMTTH.Text = "Is more than £45,000"
        Me.optMTTH.UseVisualStyleBackColor = True
        '
        'optLTETH
        '
        Me.optLTETH.AutoSize = True
        Me.optLTETH.Location = New System.Drawing.Point(0, 2)
        Me.optLTETH.Name = "optLTETH"
        Me.optLTETH.Size = New System.Drawing.Size(173, 17)
        Me.optLTETH.TabIndex = 0
        Me.optLTETH.TabStop = True
        Me.optLTETH.Text = "Is equal to or less than £45,000"
        Me.optLTETH.UseVisualStyleBackColor = True
        '
        'ExpDOB
        '
        Me.ExpDOB.Location = New System.Drawing.Point(182, 35)
        Me.ExpDOB.Name = "ExpDOB"
        Me.ExpDOB.Size = New System.Drawing.Size(100, 20)
        Me.ExpDOB.TabIndex = 2
        '
        'lblEDOB
        '
        Me.lblEDOB.AutoSize = True
        Me.lblEDOB.Location = New System.Drawing.Point(-3, 38)
        Me.lblEDOB.Name = "lblEDOB"
        Me.lblEDOB.Size = New System.Drawing.Size(114, 13)
        Me.lblEDOB.TabIndex = 1
        Me.lblEDOB.Text = "Expected Date of Birth"
        '
        'BDW_SUN
        '
        Me.BDW_SUN.Location = New System.Drawing.Point(182, 93)
        Me.BDW_SUN.Name = "BDW_SUN"
        Me.BDW_SUN.ReadOnly = True
        Me.BDW_SUN.Size = New System.Drawing.Size(100, 20)
        Me.BDW_SUN.TabIndex = 6
        '
        'lblBDW
        '
        Me.lblBDW.AutoSize = True
        Me.lblBDW.Location = New System.Drawing.Point(-3, 95)
        Me.lblBDW.Name = "lblBDW"
        Me.lblBDW.Size = New System.Drawing.Size(86, 13)
        Me.lblBDW.TabIndex = 5
        Me.lblBDW.Text = "Week Baby Due"
        '
        'BDW_SAT
        '
        Me.BDW_SAT.Location = New System.Drawing.Point(334, 93)
        Me.BDW_SAT.Name = "BDW_SAT"
        Me.BDW_SAT.ReadOnly = True
        Me.BDW_SAT.Size = New System.Drawing.Size(100, 20)
        Me.BDW_SAT.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(306, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "to"
        '
        'QW_SAT
        '
        Me.QW_SAT.Location = New System.Drawing.Point(334, 122)
        Me.QW_SAT.Name = "QW_SAT"
        Me.QW_SAT.ReadOnly = True
        Me.QW_SAT.Size = New System.Drawing.Size(100, 20)
        Me.QW_SAT.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(306, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "to"
        '
        'QW_SUN
        '
        Me.QW_SUN.Location = New System.Drawing.Point(182, 122)
        Me.QW_SUN.Name = "QW_SUN"
        Me.QW_SUN.ReadOnly = True
        Me.QW_SUN.Size = New System.Drawing.Size(100, 20)
        Me.QW_SUN.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(0, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Qualifying Week"
        '
        'CalcAWEBtn
        '
        Me.CalcAWEBtn.Location = New System.Drawing.Point(334, 148)
        Me.CalcAWEBtn.Name = "CalcAWEBtn"
        Me.CalcAWEBtn.Size = New System.Drawing.Size(100, 23)
        Me.CalcAWEBtn.TabIndex = 15
        Me.CalcAWEBtn.Text = "Calculate AWE"
        Me.CalcAWEBtn.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(-3, 179)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(142, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Are the SPP conditions met?"
        '
        'AWE
        '
        Me.AWE.Location = New System.Drawing.Point(182, 151)
        Me.AWE.Name = "AWE"
        Me.AWE.Size = New System.Drawing.Size(100, 20)
        Me.AWE.TabIndex = 14
        Me.AWE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(-3, 153)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(130, 13)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "Average Weekly Earnings"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Red
        Me.Label21.Location = New System.Drawing.Point(-1, 318)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(0, 13)
        Me.Label21.TabIndex = 24
        Me.Label21.Visible = False
        '
        'OSPP_StartDate
        '
        Me.OSPP_StartDate.Location = New System.Drawing.Point(183, 208)
        Me.OSPP_StartDate.Name = "OSPP_StartDate"
        Me.OSPP_StartDate.Size = New System.Drawing.Size(100, 20)
        Me.OSPP_StartDate.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(0, 210)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "SPP start date"
        '
        'BabyBornDate
        '
        Me.BabyBornDate.Location = New System.Drawing.Point(182, 64)
        Me.BabyBornDate.Name = "BabyBornDate"
        Me.BabyBornDate.Size = New System.Drawing.Size(100, 20)
        Me.BabyBornDate.TabIndex = 4
        '
        'lblBBD
        '
        Me.lblBBD.AutoSize = True
        Me.lblBBD.Location = New System.Drawing.Point(-1, 66)
        Me.lblBBD.Name = "lblBBD"
        Me.lblBBD.Size = New System.Drawing.Size(82, 13)
        Me.lblBBD.TabIndex = 3
        Me.lblBBD.Text = "Baby Born Date"
        '
        'CalcOSPPBtn
        '
        Me.CalcOSPPBtn.Location = New System.Drawing.Point(342, 393)
        Me.CalcOSPPBtn.Name = "CalcOSPPBtn"
        Me.CalcOSPPBtn.Size = New System.Drawing.Size(100, 23)
        Me.CalcOSPPBtn.TabIndex = 25
        Me.CalcOSPPBtn.Text = "Calculate SPP"
        Me.CalcOSPPBtn.UseVisualStyleBackColor = True
        '
        'OSPPDets
        '
        Me.OSPPDets.Controls.Add(Me.Panel3)
        Me.OSPPDets.Controls.Add(Me.Label9)
        Me.OSPPDets.Controls.Add(Me.Panel2)
        Me.OSPPDets.Controls.Add(Me.Label1)
        Me.OSPPDets.Controls.Add(Me.CalcOSPPBtn)
        Me.OSPPDets.Controls.Add(Me.Panel1)
        Me.OSPPDets.Controls.Add(Me.lblEDOB)
        Me.OSPPDets.Controls.Add(Me.ExpDOB)
        Me.OSPPDets.Controls.Add(Me.BabyBornDate)
        Me.OSPPDets.Controls.Add(Me.lblBDW)
        Me.OSPPDets.Controls.Add(Me.Label21)
        Me.OSPPDets.Controls.Add(Me.lblBBD)
        Me.OSPPDets.Controls.Add(Me.BDW_SUN)
        Me.OSPPDets.Controls.Add(Me.OSPP_StartDate)
        Me.OSPPDets.Controls.Add(Me.Label4)
        Me.OSPPDets.Controls.Add(Me.Label8)
        Me.OSPPDets.Controls.Add(Me.BDW_SAT)
        Me.OSPPDets.Controls.Add(Me.Label7)
        Me.OSPPDets.Controls.Add(Me.CalcAWEBtn)
        Me.OSPPDets.Controls.Add(Me.QW_SUN)
        Me.OSPPDets.Controls.Add(Me.Label15)
        Me.OSPPDets.Controls.Add(Me.Label5)
        Me.OSPPDets.Controls.Add(Me.OSPPEntCondMet)
        Me.OSPPDets.Controls.Add(Me.QW_SAT)
        Me.OSPPDets.Controls.Add(Me.AWE)
        Me.OSPPDets.Controls.Add(Me.Label14)
        Me.OSPPDets.Location = New System.Drawing.Point(15, 58)
        Me.OSPPDets.Name = "OSPPDets"
        Me.OSPPDets.Size = New System.Drawing.Size(455, 437)
        Me.OSPPDets.TabIndex = 4
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.opt2Wk)
        Me.Panel3.Controls.Add(Me.opt1Wk)
        Me.Panel3.Location = New System.Drawing.Point(184, 239)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(143, 22)
        Me.Panel3.TabIndex = 21
        '
        'opt2Wk
        '
        Me.opt2Wk.AutoSize = True
        Me.opt2Wk.Location = New System.Drawing.Point(69, 3)
        Me.opt2Wk.Name = "opt2Wk"
        Me.opt2Wk.Size = New System.Drawing.Size(68, 17)
        Me.opt2Wk.TabIndex = 1
        Me.opt2Wk.TabStop = True
        Me.opt2Wk.Text = "2 Weeks"
        Me.opt2Wk.UseVisualStyleBackColor = True
        '
        'opt1Wk
        '
        Me.opt1Wk.AutoSize = True
        Me.opt1Wk.Location = New System.Drawing.Point(0, 2)
        Me.opt1Wk.Name = "opt1Wk"
        Me.opt1Wk.Size = New System.Drawing.Size(63, 17)
        Me.opt1Wk.TabIndex = 0
        Me.opt1Wk.TabStop = True
        Me.opt1Wk.Text = "1 Week"
        Me.opt1Wk.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(-1, 234)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(152, 26)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "How many Weeks leave does " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the employee intend to take?" &
    ""
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optCalcOSPPForAdoption)
        Me.Panel2.Controls.Add(Me.optCalcOSPPForBirth)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(366, 22)
        Me.Panel2.TabIndex = 0
        '
        'optCalcOSPPForAdoption
        '
        Me.optCalcOSPPForAdoption.AutoSize = True
        Me.optCalcOSPPForAdoption.Location = New System.Drawing.Point(167, 2)
        Me.optCalcOSPPForAdoption.Name = "optCalcOSPPForAdoption"
        Me.optCalcOSPPForAdoption.Size = New System.Drawing.Size(152, 17)
        Me.optCalcOSPPForAdoption.TabIndex = 1
        Me.optCalcOSPPForAdoption.Text = "Calculate SPP for adoption"
        Me.optCalcOSPPForAdoption.UseVisualStyleBackColor = True
        '
        'optCalcOSPPForBirth
        '
        Me.optCalcOSPPForBirth.AutoSize = True
        Me.optCalcOSPPForBirth.Checked = True
        Me.optCalcOSPPForBirth.Location = New System.Drawing.Point(0, 2)
        Me.optCalcOSPPForBirth.Name = "optCalcOSPPForBirth"
        Me.optCalcOSPPForBirth.Size = New System.Drawing.Size(131, 17)
        Me.optCalcOSPPForBirth.TabIndex = 0
        Me.optCalcOSPPForBirth.TabStop = True
        Me.optCalcOSPPForBirth.Text = "Calculate SPP for birth"
        Me.optCalcOSPPForBirth.UseVisualStyleBackColor = True
        '
        'OSPPEntCondMet
        '
        Me.OSPPEntCondMet.blank = False
        Me.OSPPEntCondMet.Location = New System.Drawing.Point(182, 180)
        Me.OSPPEntCondMet.Name = "OSPPEntCondMet"
        Me.OSPPEntCondMet.No = True
        Me.OSPPEntCondMet.Size = New System.Drawing.Size(97, 19)
        Me.OSPPEntCondMet.TabIndex = 17
        Me.OSPPEntCondMet.Yes = False
        '
        'DetsBtn
        '
        Me.DetsBtn.Location = New System.Drawing.Point(15, 501)
        Me.DetsBtn.Name = "DetsBtn"
        Me.DetsBtn.Size = New System.Drawing.Size(100, 23)
        Me.DetsBtn.TabIndex = 6
        Me.DetsBtn.Text = "SPP Details"
        Me.DetsBtn.UseVisualStyleBackColor = True
        '
        'SchBtn
        '
        Me.SchBtn.Location = New System.Drawing.Point(121, 501)
        Me.SchBtn.Name = "SchBtn"
        Me.SchBtn.Size = New System.Drawing.Size(100, 23)
        Me.SchBtn.TabIndex = 7
        Me.SchBtn.Text = "SPP Schedule"
        Me.SchBtn.UseVisualStyleBackColor = True
        '
        'OSPPSched
        '
        Me.OSPPSched.Controls.Add(Me.DeleteSBtn)
        Me.OSPPSched.Controls.Add(Me.EditSBtn)
        Me.OSPPSched.Controls.Add(Me.AddSBtn)
        Me.OSPPSched.Controls.Add(Me.ExportToExcelBTn)
        Me.OSPPSched.Controls.Add(Me.lvSchedule)
        Me.OSPPSched.Location = New System.Drawing.Point(15, 58)
        Me.OSPPSched.Name = "OSPPSched"
        Me.OSPPSched.Size = New System.Drawing.Size(455, 437)
        Me.OSPPSched.TabIndex = 5
        '
        'DeleteSBtn
        '
        Me.DeleteSBtn.Location = New System.Drawing.Point(355, 89)
        Me.DeleteSBtn.Name = "DeleteSBtn"
        Me.DeleteSBtn.Size = New System.Drawing.Size(97, 23)
        Me.DeleteSBtn.TabIndex = 4
        Me.DeleteSBtn.Text = "Delete"
        Me.DeleteSBtn.UseVisualStyleBackColor = True
        '
        'EditSBtn
        '
        Me.EditSBtn.Location = New System.Drawing.Point(355, 62)
        Me.EditSBtn.Name = "EditSBtn"
        Me.EditSBtn.Size = New System.Drawing.Size(97, 23)
        Me.EditSBtn.TabIndex = 3
        Me.EditSBtn.Text = "Edit"
        Me.EditSBtn.UseVisualStyleBackColor = True
        '
        'AddSBtn
        '
        Me.AddSBtn.Location = New System.Drawing.Point(355, 35)
        Me.AddSBtn.Name = "AddSBtn"
        Me.AddSBtn.Size = New System.Drawing.Size(97, 23)
        Me.AddSBtn.TabIndex = 2
        Me.AddSBtn.Text = "Add"
        Me.AddSBtn.UseVisualStyleBackColor = True
        '
        'ExportToExcelBTn
        '
        Me.ExportToExcelBTn.Location = New System.Drawing.Point(356, 6)
        Me.ExportToExcelBTn.Name = "ExportToExcelBTn"
        Me.ExportToExcelBTn.Size = New System.Drawing.Size(97, 23)
        Me.ExportToExcelBTn.TabIndex = 1
        Me.ExportToExcelBTn.Text = "Export To Excel"
        Me.ExportToExcelBTn.UseVisualStyleBackColor = True
        '
        'lvSchedule
        '
        Me.lvSchedule.CheckBoxes = True
        Me.lvSchedule.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.colPayDate, Me.colAmt})
        Me.lvSchedule.DataRangeCol = -1
        Me.lvSchedule.FullRowSelect = True
        Me.lvSchedule.GridLines = True
        Me.lvSchedule.HideSelection = False
        Me.lvSchedule.Location = New System.Drawing.Point(3, 6)
        Me.lvSchedule.MultiSelect = False
        Me.lvSchedule.Name = "lvSchedule"
        Me.lvSchedule.Size = New System.Drawing.Size(346, 428)
        Me.lvSchedule.TabIndex = 0
        Me.lvSchedule.UseCompatibleStateImageBehavior = False
        Me.lvSchedule.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Paid"
        Me.ColumnHeader1.Width = 38
        '
        'colPayDate
        '
        Me.colPayDate.Text = "Pay date of SPP entitlement"
        Me.colPayDate.Width = 157
        '
        'colAmt
        '
        Me.colAmt.Text = "SPP due to employee"
        Me.colAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colAmt.Width = 123
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(389, 499)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(68, 23)
        Me.CloseBtn.TabIndex = 8
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'SPPCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 534)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.SchBtn)
        Me.Controls.Add(Me.DetsBtn)
        Me.Controls.Add(Me.WorkNo)
        Me.Controls.Add(Me.EmployeeName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.OSPPDets)
        Me.Controls.Add(Me.OSPPSched)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SPPCalc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Statutory Paternity Pay Calculation"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.OSPPDets.ResumeLayout(False)
        Me.OSPPDets.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.OSPPSched.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WorkNo As System.Windows.Forms.TextBox
    Friend WithEvents EmployeeName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optMTTH As System.Windows.Forms.RadioButton
    Friend WithEvents optLTETH As System.Windows.Forms.RadioButton
    Friend WithEvents ExpDOB As System.Windows.Forms.TextBox
    Friend WithEvents lblEDOB As System.Windows.Forms.Label
    Friend WithEvents BDW_SUN As System.Windows.Forms.TextBox
    Friend WithEvents lblBDW As System.Windows.Forms.Label
    Friend WithEvents BDW_SAT As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents QW_SAT As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents QW_SUN As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CalcAWEBtn As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents OSPPEntCondMet As RTIPayroll.yesnoblank
    Friend WithEvents AWE As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents OSPP_StartDate As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents BabyBornDate As System.Windows.Forms.TextBox
    Friend WithEvents lblBBD As System.Windows.Forms.Label
    Friend WithEvents CalcOSPPBtn As System.Windows.Forms.Button
    Friend WithEvents OSPPDets As System.Windows.Forms.Panel
    Friend WithEvents DetsBtn As System.Windows.Forms.Button
    Friend WithEvents SchBtn As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optCalcOSPPForAdoption As System.Windows.Forms.RadioButton
    Friend WithEvents optCalcOSPPForBirth As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents opt2Wk As System.Windows.Forms.RadioButton
    Friend WithEvents opt1Wk As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents OSPPSched As System.Windows.Forms.Panel
    Friend WithEvents ExportToExcelBTn As System.Windows.Forms.Button
    Friend WithEvents lvSchedule As VELROLIXGen.SortedLV
    Friend WithEvents colPayDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAmt As System.Windows.Forms.ColumnHeader
    Friend WithEvents DeleteSBtn As System.Windows.Forms.Button
    Friend WithEvents EditSBtn As System.Windows.Forms.Button
    Friend WithEvents AddSBtn As System.Windows.Forms.Button
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
End Class
