<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShPPCalc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShPPCalc))
        Me.WorkNo = New System.Windows.Forms.TextBox()
        Me.EmployeeName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optMTTH = New System.Windows.Forms.RadioButton()
        Me.optLTETH = New System.Windows.Forms.RadioButton()
        Me.BabyDueDate = New System.Windows.Forms.TextBox()
        Me.lblBDD = New System.Windows.Forms.Label()
        Me.QW_SAT = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.QW_SUN = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CalcAWEBtn = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.AWE = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.BabyBornDate = New System.Windows.Forms.TextBox()
        Me.lblBBD = New System.Windows.Forms.Label()
        Me.CalcShPPBtn = New System.Windows.Forms.Button()
        Me.ShPPDets = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.PeriodCanRunToDt = New System.Windows.Forms.TextBox()
        Me.chkIsMother = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PeriodCanRunFromDt = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optCalcShPPForAdoption = New System.Windows.Forms.RadioButton()
        Me.optCalcShPPForBirth = New System.Windows.Forms.RadioButton()
        Me.ShPPEntCondMet = New RTIPayroll.yesnoblank()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.NoConsWeek = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SelectedPeriodStartDate = New System.Windows.Forms.TextBox()
        Me.SelectedPeriodEndDate = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.DetsBtn = New System.Windows.Forms.Button()
        Me.SchBtn = New System.Windows.Forms.Button()
        Me.ShPPSched = New System.Windows.Forms.Panel()
        Me.DeleteSBtn = New System.Windows.Forms.Button()
        Me.EditSBtn = New System.Windows.Forms.Button()
        Me.AddSBtn = New System.Windows.Forms.Button()
        Me.ExportToExcelBTn = New System.Windows.Forms.Button()
        Me.lvSchedule = New VELROLIXGen.SortedLV()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPayDate = New System.Windows.Forms.ColumnHeader()
        Me.colAmt = New System.Windows.Forms.ColumnHeader()
        Me.ShPPWrkDays = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SaveWDBtn = New System.Windows.Forms.Button()
        Me.lvWorkigDays = New VELROLIXGen.SortedLV()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AddWDBTn = New System.Windows.Forms.Button()
        Me.DateWorked = New System.Windows.Forms.TextBox()
        Me.DeleteWDBtn = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.ShPPDets.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ShPPSched.SuspendLayout()
        Me.ShPPWrkDays.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        Me.EmployeeName.Size = New System.Drawing.Size(345, 20)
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
        Me.Label1.Location = New System.Drawing.Point(0, 219)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(193, 48)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Total annual Class 1 NICs from" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "your Employer Annual Return"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optMTTH)
        Me.Panel1.Controls.Add(Me.optLTETH)
        Me.Panel1.Location = New System.Drawing.Point(187, 222)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(207, 45)
        Me.Panel1.TabIndex = 20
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
        'BabyDueDate
        '
        Me.BabyDueDate.Location = New System.Drawing.Point(187, 57)
        Me.BabyDueDate.Name = "BabyDueDate"
        Me.BabyDueDate.Size = New System.Drawing.Size(95, 20)
        Me.BabyDueDate.TabIndex = 3
        '
        'lblBDD
        '
        Me.lblBDD.AutoSize = True
        Me.lblBDD.Location = New System.Drawing.Point(0, 61)
        Me.lblBDD.Name = "lblBDD"
        Me.lblBDD.Size = New System.Drawing.Size(80, 13)
        Me.lblBDD.TabIndex = 2
        Me.lblBDD.Text = "Baby Due Date"
        '
        'QW_SAT
        '
        Me.QW_SAT.Location = New System.Drawing.Point(339, 115)
        Me.QW_SAT.Name = "QW_SAT"
        Me.QW_SAT.ReadOnly = True
        Me.QW_SAT.Size = New System.Drawing.Size(95, 20)
        Me.QW_SAT.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(302, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "to"
        '
        'QW_SUN
        '
        Me.QW_SUN.Location = New System.Drawing.Point(187, 115)
        Me.QW_SUN.Name = "QW_SUN"
        Me.QW_SUN.ReadOnly = True
        Me.QW_SUN.Size = New System.Drawing.Size(95, 20)
        Me.QW_SUN.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(0, 118)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Qualifying Week"
        '
        'CalcAWEBtn
        '
        Me.CalcAWEBtn.Location = New System.Drawing.Point(339, 141)
        Me.CalcAWEBtn.Name = "CalcAWEBtn"
        Me.CalcAWEBtn.Size = New System.Drawing.Size(95, 23)
        Me.CalcAWEBtn.TabIndex = 12
        Me.CalcAWEBtn.Text = "Calculate AWE"
        Me.CalcAWEBtn.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(0, 169)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(169, 13)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "Are the ShPP conditions satisfied?"
        '
        'AWE
        '
        Me.AWE.Location = New System.Drawing.Point(187, 143)
        Me.AWE.Name = "AWE"
        Me.AWE.Size = New System.Drawing.Size(95, 20)
        Me.AWE.TabIndex = 11
        Me.AWE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(0, 146)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(130, 13)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "Average Weekly Earnings"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Red
        Me.Label21.Location = New System.Drawing.Point(0, 358)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(0, 13)
        Me.Label21.TabIndex = 22
        Me.Label21.Visible = False
        '
        'BabyBornDate
        '
        Me.BabyBornDate.Location = New System.Drawing.Point(187, 86)
        Me.BabyBornDate.Name = "BabyBornDate"
        Me.BabyBornDate.Size = New System.Drawing.Size(95, 20)
        Me.BabyBornDate.TabIndex = 5
        '
        'lblBBD
        '
        Me.lblBBD.AutoSize = True
        Me.lblBBD.Location = New System.Drawing.Point(0, 89)
        Me.lblBBD.Name = "lblBBD"
        Me.lblBBD.Size = New System.Drawing.Size(82, 13)
        Me.lblBBD.TabIndex = 4
        Me.lblBBD.Text = "Baby Born Date"
        '
        'CalcShPPBtn
        '
        Me.CalcShPPBtn.Location = New System.Drawing.Point(331, 115)
        Me.CalcShPPBtn.Name = "CalcShPPBtn"
        Me.CalcShPPBtn.Size = New System.Drawing.Size(100, 23)
        Me.CalcShPPBtn.TabIndex = 7
        Me.CalcShPPBtn.Text = "Calculate"
        Me.CalcShPPBtn.UseVisualStyleBackColor = True
        '
        'ShPPDets
        '
        Me.ShPPDets.Controls.Add(Me.Label11)
        Me.ShPPDets.Controls.Add(Me.PeriodCanRunToDt)
        Me.ShPPDets.Controls.Add(Me.chkIsMother)
        Me.ShPPDets.Controls.Add(Me.Panel1)
        Me.ShPPDets.Controls.Add(Me.Label8)
        Me.ShPPDets.Controls.Add(Me.PeriodCanRunFromDt)
        Me.ShPPDets.Controls.Add(Me.Panel2)
        Me.ShPPDets.Controls.Add(Me.Label1)
        Me.ShPPDets.Controls.Add(Me.lblBDD)
        Me.ShPPDets.Controls.Add(Me.BabyDueDate)
        Me.ShPPDets.Controls.Add(Me.BabyBornDate)
        Me.ShPPDets.Controls.Add(Me.Label21)
        Me.ShPPDets.Controls.Add(Me.lblBBD)
        Me.ShPPDets.Controls.Add(Me.Label7)
        Me.ShPPDets.Controls.Add(Me.CalcAWEBtn)
        Me.ShPPDets.Controls.Add(Me.QW_SUN)
        Me.ShPPDets.Controls.Add(Me.Label15)
        Me.ShPPDets.Controls.Add(Me.Label5)
        Me.ShPPDets.Controls.Add(Me.QW_SAT)
        Me.ShPPDets.Controls.Add(Me.AWE)
        Me.ShPPDets.Controls.Add(Me.Label14)
        Me.ShPPDets.Controls.Add(Me.ShPPEntCondMet)
        Me.ShPPDets.Controls.Add(Me.GroupBox3)
        Me.ShPPDets.Location = New System.Drawing.Point(8, 52)
        Me.ShPPDets.Name = "ShPPDets"
        Me.ShPPDets.Size = New System.Drawing.Size(449, 434)
        Me.ShPPDets.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(302, 197)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "to"
        Me.Label11.Visible = False
        '
        'PeriodCanRunToDt
        '
        Me.PeriodCanRunToDt.Location = New System.Drawing.Point(338, 194)
        Me.PeriodCanRunToDt.Name = "PeriodCanRunToDt"
        Me.PeriodCanRunToDt.ReadOnly = True
        Me.PeriodCanRunToDt.Size = New System.Drawing.Size(95, 20)
        Me.PeriodCanRunToDt.TabIndex = 18
        Me.PeriodCanRunToDt.Visible = False
        '
        'chkIsMother
        '
        Me.chkIsMother.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIsMother.Location = New System.Drawing.Point(-1, 29)
        Me.chkIsMother.Name = "chkIsMother"
        Me.chkIsMother.Size = New System.Drawing.Size(201, 22)
        Me.chkIsMother.TabIndex = 1
        Me.chkIsMother.Text = "Employee is mother of child"
        Me.chkIsMother.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(0, 197)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(133, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "ShPP period can start from"
        '
        'PeriodCanRunFromDt
        '
        Me.PeriodCanRunFromDt.Location = New System.Drawing.Point(187, 194)
        Me.PeriodCanRunFromDt.Name = "PeriodCanRunFromDt"
        Me.PeriodCanRunFromDt.ReadOnly = True
        Me.PeriodCanRunFromDt.Size = New System.Drawing.Size(95, 20)
        Me.PeriodCanRunFromDt.TabIndex = 16
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optCalcShPPForAdoption)
        Me.Panel2.Controls.Add(Me.optCalcShPPForBirth)
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(366, 22)
        Me.Panel2.TabIndex = 0
        '
        'optCalcShPPForAdoption
        '
        Me.optCalcShPPForAdoption.AutoSize = True
        Me.optCalcShPPForAdoption.Location = New System.Drawing.Point(167, 2)
        Me.optCalcShPPForAdoption.Name = "optCalcShPPForAdoption"
        Me.optCalcShPPForAdoption.Size = New System.Drawing.Size(158, 17)
        Me.optCalcShPPForAdoption.TabIndex = 1
        Me.optCalcShPPForAdoption.Text = "Calculate ShPP for adoption"
        Me.optCalcShPPForAdoption.UseVisualStyleBackColor = True
        '
        'optCalcShPPForBirth
        '
        Me.optCalcShPPForBirth.AutoSize = True
        Me.optCalcShPPForBirth.Checked = True
        Me.optCalcShPPForBirth.Location = New System.Drawing.Point(0, 2)
        Me.optCalcShPPForBirth.Name = "optCalcShPPForBirth"
        Me.optCalcShPPForBirth.Size = New System.Drawing.Size(137, 17)
        Me.optCalcShPPForBirth.TabIndex = 0
        Me.optCalcShPPForBirth.TabStop = True
        Me.optCalcShPPForBirth.Text = "Calculate ShPP for birth"
        Me.optCalcShPPForBirth.UseVisualStyleBackColor = True
        '
        'ShPPEntCondMet
        '
        Me.ShPPEntCondMet.blank = False
        Me.ShPPEntCondMet.Location = New System.Drawing.Point(198, 169)
        Me.ShPPEntCondMet.Name = "ShPPEntCondMet"
        Me.ShPPEntCondMet.No = True
        Me.ShPPEntCondMet.Size = New System.Drawing.Size(97, 19)
        Me.ShPPEntCondMet.TabIndex = 14
        Me.ShPPEntCondMet.Yes = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.NoConsWeek)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.CalcShPPBtn)
        Me.GroupBox3.Controls.Add(Me.SelectedPeriodStartDate)
        Me.GroupBox3.Controls.Add(Me.SelectedPeriodEndDate)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 273)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(442, 155)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Shared Parental Pay Period"
        '
        'NoConsWeek
        '
        Me.NoConsWeek.Location = New System.Drawing.Point(168, 105)
        Me.NoConsWeek.Name = "NoConsWeek"
        Me.NoConsWeek.Size = New System.Drawing.Size(45, 20)
        Me.NoConsWeek.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(154, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Number of consecutive weeks "
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(5, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(425, 40)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'SelectedPeriodStartDate
        '
        Me.SelectedPeriodStartDate.Location = New System.Drawing.Point(115, 78)
        Me.SelectedPeriodStartDate.Name = "SelectedPeriodStartDate"
        Me.SelectedPeriodStartDate.Size = New System.Drawing.Size(95, 20)
        Me.SelectedPeriodStartDate.TabIndex = 2
        '
        'SelectedPeriodEndDate
        '
        Me.SelectedPeriodEndDate.Location = New System.Drawing.Point(270, 78)
        Me.SelectedPeriodEndDate.Name = "SelectedPeriodEndDate"
        Me.SelectedPeriodEndDate.ReadOnly = True
        Me.SelectedPeriodEndDate.Size = New System.Drawing.Size(95, 20)
        Me.SelectedPeriodEndDate.TabIndex = 4
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(216, 78)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(16, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "to"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(5, 81)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "ShPP Period"
        '
        'DetsBtn
        '
        Me.DetsBtn.Location = New System.Drawing.Point(7, 495)
        Me.DetsBtn.Name = "DetsBtn"
        Me.DetsBtn.Size = New System.Drawing.Size(78, 23)
        Me.DetsBtn.TabIndex = 7
        Me.DetsBtn.Text = "ShPP Details"
        Me.DetsBtn.UseVisualStyleBackColor = True
        '
        'SchBtn
        '
        Me.SchBtn.Location = New System.Drawing.Point(91, 495)
        Me.SchBtn.Name = "SchBtn"
        Me.SchBtn.Size = New System.Drawing.Size(100, 23)
        Me.SchBtn.TabIndex = 8
        Me.SchBtn.Text = "ShPP Schedule"
        Me.SchBtn.UseVisualStyleBackColor = True
        '
        'ShPPSched
        '
        Me.ShPPSched.Controls.Add(Me.DeleteSBtn)
        Me.ShPPSched.Controls.Add(Me.EditSBtn)
        Me.ShPPSched.Controls.Add(Me.AddSBtn)
        Me.ShPPSched.Controls.Add(Me.ExportToExcelBTn)
        Me.ShPPSched.Controls.Add(Me.lvSchedule)
        Me.ShPPSched.Location = New System.Drawing.Point(8, 52)
        Me.ShPPSched.Name = "ShPPSched"
        Me.ShPPSched.Size = New System.Drawing.Size(461, 437)
        Me.ShPPSched.TabIndex = 5
        '
        'DeleteSBtn
        '
        Me.DeleteSBtn.Location = New System.Drawing.Point(361, 89)
        Me.DeleteSBtn.Name = "DeleteSBtn"
        Me.DeleteSBtn.Size = New System.Drawing.Size(97, 23)
        Me.DeleteSBtn.TabIndex = 4
        Me.DeleteSBtn.Text = "Delete"
        Me.DeleteSBtn.UseVisualStyleBackColor = True
        '
        'EditSBtn
        '
        Me.EditSBtn.Location = New System.Drawing.Point(361, 62)
        Me.EditSBtn.Name = "EditSBtn"
        Me.EditSBtn.Size = New System.Drawing.Size(97, 23)
        Me.EditSBtn.TabIndex = 3
        Me.EditSBtn.Text = "Edit"
        Me.EditSBtn.UseVisualStyleBackColor = True
        '
        'AddSBtn
        '
        Me.AddSBtn.Location = New System.Drawing.Point(361, 35)
        Me.AddSBtn.Name = "AddSBtn"
        Me.AddSBtn.Size = New System.Drawing.Size(97, 23)
        Me.AddSBtn.TabIndex = 2
        Me.AddSBtn.Text = "Add"
        Me.AddSBtn.UseVisualStyleBackColor = True
        '
        'ExportToExcelBTn
        '
        Me.ExportToExcelBTn.Location = New System.Drawing.Point(361, 8)
        Me.ExportToExcelBTn.Name = "ExportToExcelBTn"
        Me.ExportToExcelBTn.Size = New System.Drawing.Size(97, 23)
        Me.ExportToExcelBTn.TabIndex = 1
        Me.ExportToExcelBTn.Text = "Export To Excel"
        Me.ExportToExcelBTn.UseVisualStyleBackColor = True
        '
        'lvSchedule
        '
        Me.lvSchedule.CheckBoxes = True
        Me.lvSchedule.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.colPayDate, Me.colAmt})
        Me.lvSchedule.DataRangeCol = -1
        Me.lvSchedule.FullRowSelect = True
        Me.lvSchedule.GridLines = True
        Me.lvSchedule.HideSelection = False
        Me.lvSchedule.Location = New System.Drawing.Point(3, 6)
        Me.lvSchedule.MultiSelect = False
        Me.lvSchedule.Name = "lvSchedule"
        Me.lvSchedule.Size = New System.Drawing.Size(352, 428)
        Me.lvSchedule.TabIndex = 0
        Me.lvSchedule.UseCompatibleStateImageBehavior = False
        Me.lvSchedule.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Paid"
        Me.ColumnHeader3.Width = 38
        '
        'colPayDate
        '
        Me.colPayDate.Text = "Pay date of ShPP entitlement"
        Me.colPayDate.Width = 157
        '
        'colAmt
        '
        Me.colAmt.Text = "ShPP due to employee"
        Me.colAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colAmt.Width = 123
        '
        'ShPPWrkDays
        '
        Me.ShPPWrkDays.Controls.Add(Me.GroupBox2)
        Me.ShPPWrkDays.Location = New System.Drawing.Point(8, 52)
        Me.ShPPWrkDays.Name = "ShPPWrkDays"
        Me.ShPPWrkDays.Size = New System.Drawing.Size(319, 256)
        Me.ShPPWrkDays.TabIndex = 6
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SaveWDBtn)
        Me.GroupBox2.Controls.Add(Me.lvWorkigDays)
        Me.GroupBox2.Controls.Add(Me.AddWDBTn)
        Me.GroupBox2.Controls.Add(Me.DateWorked)
        Me.GroupBox2.Controls.Add(Me.DeleteWDBtn)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(301, 244)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Working Days"
        '
        'SaveWDBtn
        '
        Me.SaveWDBtn.Location = New System.Drawing.Point(211, 210)
        Me.SaveWDBtn.Name = "SaveWDBtn"
        Me.SaveWDBtn.Size = New System.Drawing.Size(75, 23)
        Me.SaveWDBtn.TabIndex = 5
        Me.SaveWDBtn.Text = "Save"
        Me.SaveWDBtn.UseVisualStyleBackColor = True
        '
        'lvWorkigDays
        '
        Me.lvWorkigDays.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvWorkigDays.DataRangeCol = -1
        Me.lvWorkigDays.FullRowSelect = True
        Me.lvWorkigDays.GridLines = True
        Me.lvWorkigDays.HideSelection = False
        Me.lvWorkigDays.Location = New System.Drawing.Point(6, 14)
        Me.lvWorkigDays.MultiSelect = False
        Me.lvWorkigDays.Name = "lvWorkigDays"
        Me.lvWorkigDays.Size = New System.Drawing.Size(199, 196)
        Me.lvWorkigDays.TabIndex = 0
        Me.lvWorkigDays.UseCompatibleStateImageBehavior = False
        Me.lvWorkigDays.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Date Worked"
        Me.ColumnHeader1.Width = 100
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "KIT Day"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AddWDBTn
        '
        Me.AddWDBTn.Location = New System.Drawing.Point(211, 14)
        Me.AddWDBTn.Name = "AddWDBTn"
        Me.AddWDBTn.Size = New System.Drawing.Size(75, 23)
        Me.AddWDBTn.TabIndex = 1
        Me.AddWDBTn.Text = "Add New"
        Me.AddWDBTn.UseVisualStyleBackColor = True
        '
        'DateWorked
        '
        Me.DateWorked.Location = New System.Drawing.Point(128, 213)
        Me.DateWorked.Name = "DateWorked"
        Me.DateWorked.Size = New System.Drawing.Size(77, 20)
        Me.DateWorked.TabIndex = 4
        '
        'DeleteWDBtn
        '
        Me.DeleteWDBtn.Location = New System.Drawing.Point(211, 43)
        Me.DeleteWDBtn.Name = "DeleteWDBtn"
        Me.DeleteWDBtn.Size = New System.Drawing.Size(75, 23)
        Me.DeleteWDBtn.TabIndex = 2
        Me.DeleteWDBtn.Text = "Delete"
        Me.DeleteWDBtn.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 216)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(71, 13)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "Date Worked"
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(364, 495)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(82, 23)
        Me.CloseBtn.TabIndex = 10
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'ShPPCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(481, 523)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.SchBtn)
        Me.Controls.Add(Me.DetsBtn)
        Me.Controls.Add(Me.WorkNo)
        Me.Controls.Add(Me.EmployeeName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ShPPDets)
        Me.Controls.Add(Me.ShPPSched)
        Me.Controls.Add(Me.ShPPWrkDays)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ShPPCalc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Calculate Shared Parental Pay"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ShPPDets.ResumeLayout(False)
        Me.ShPPDets.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ShPPSched.ResumeLayout(False)
        Me.ShPPWrkDays.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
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
    Friend WithEvents BabyDueDate As System.Windows.Forms.TextBox
    Friend WithEvents lblBDD As System.Windows.Forms.Label
    Friend WithEvents QW_SAT As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents QW_SUN As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CalcAWEBtn As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ShPPEntCondMet As RTIPayroll.yesnoblank
    Friend WithEvents AWE As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents BabyBornDate As System.Windows.Forms.TextBox
    Friend WithEvents lblBBD As System.Windows.Forms.Label
    Friend WithEvents CalcShPPBtn As System.Windows.Forms.Button
    Friend WithEvents ShPPDets As System.Windows.Forms.Panel
    Friend WithEvents DetsBtn As System.Windows.Forms.Button
    Friend WithEvents SchBtn As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optCalcShPPForAdoption As System.Windows.Forms.RadioButton
    Friend WithEvents optCalcShPPForBirth As System.Windows.Forms.RadioButton
    Friend WithEvents ShPPSched As System.Windows.Forms.Panel
    Friend WithEvents ExportToExcelBTn As System.Windows.Forms.Button
    Friend WithEvents lvSchedule As VELROLIXGen.SortedLV
    Friend WithEvents colPayDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAmt As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PeriodCanRunFromDt As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents SelectedPeriodStartDate As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents SelectedPeriodEndDate As System.Windows.Forms.TextBox
    Friend WithEvents ShPPWrkDays As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SaveWDBtn As System.Windows.Forms.Button
    Friend WithEvents lvWorkigDays As VELROLIXGen.SortedLV
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents AddWDBTn As System.Windows.Forms.Button
    Friend WithEvents DateWorked As System.Windows.Forms.TextBox
    Friend WithEvents DeleteWDBtn As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents DeleteSBtn As Button
    Friend WithEvents EditSBtn As Button
    Friend WithEvents AddSBtn As Button
    Friend WithEvents CloseBtn As Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents NoConsWeek As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents chkIsMother As CheckBox
    Friend WithEvents Label11 As Label
    Friend WithEvents PeriodCanRunToDt As TextBox
End Class
