<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SAPCalc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SAPCalc))
        Me.WorkNo = New System.Windows.Forms.TextBox()
        Me.EmployeeName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optMTTH = New System.Windows.Forms.RadioButton()
        Me.optLTETH = New System.Windows.Forms.RadioButton()
        Me.DateMatchNotified = New System.Windows.Forms.TextBox()
        Me.lblDMNBE = New System.Windows.Forms.Label()
        Me.QW_SAT = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.QW_SUN = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CalcAWEBtn = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.AWE = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.DateChildPlaced = New System.Windows.Forms.TextBox()
        Me.lblDCP = New System.Windows.Forms.Label()
        Me.CalcSAPBtn = New System.Windows.Forms.Button()
        Me.SAPDets = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SelectedPeriodStartDate = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PeriodCanRunFromDt = New System.Windows.Forms.TextBox()
        Me.SAPEntCondMet = New RTIPayroll.yesnoblank()
        Me.DetsBtn = New System.Windows.Forms.Button()
        Me.SchBtn = New System.Windows.Forms.Button()
        Me.SAPSched = New System.Windows.Forms.Panel()
        Me.DeleteSBtn = New System.Windows.Forms.Button()
        Me.EditSBtn = New System.Windows.Forms.Button()
        Me.AddSBtn = New System.Windows.Forms.Button()
        Me.ExportToExcelBTn = New System.Windows.Forms.Button()
        Me.lvSchedule = New VELROLIXGen.SortedLV()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPayDate = New System.Windows.Forms.ColumnHeader()
        Me.colAmt = New System.Windows.Forms.ColumnHeader()
        Me.SAPWrkDays = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SaveWDBtn = New System.Windows.Forms.Button()
        Me.lvWorkigDays = New VELROLIXGen.SortedLV()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AddWDBTn = New System.Windows.Forms.Button()
        Me.DateWorked = New System.Windows.Forms.TextBox()
        Me.DeleteWDBtn = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.WorkingDayBtn = New System.Windows.Forms.Button()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SAPDets.SuspendLayout()
        Me.SAPSched.SuspendLayout()
        Me.SAPWrkDays.SuspendLayout()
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
        Me.Label1.Location = New System.Drawing.Point(0, 204)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(193, 45)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Total annual Class 1 NICs from" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "your Employ" & _
    "er Annual Return"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optMTTH)
        Me.Panel1.Controls.Add(Me.optLTETH)
        Me.Panel1.Location = New System.Drawing.Point(196, 204)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(207, 45)
        Me.Panel1.TabIndex = 18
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
        'DateMatchNotified
        '
        Me.DateMatchNotified.Location = New System.Drawing.Point(202, 9)
        Me.DateMatchNotified.Name = "DateMatchNotified"
        Me.DateMatchNotified.Size = New System.Drawing.Size(95, 20)
        Me.DateMatchNotified.TabIndex = 1
        '
        'lblDMNBE
        '
        Me.lblDMNBE.AutoSize = True
        Me.lblDMNBE.Location = New System.Drawing.Point(0, 13)
        Me.lblDMNBE.Name = "lblDMNBE"
        Me.lblDMNBE.Size = New System.Drawing.Size(161, 13)
        Me.lblDMNBE.TabIndex = 0
        Me.lblDMNBE.Text = "Date match notified by employee"
        '
        'QW_SAT
        '
        Me.QW_SAT.Location = New System.Drawing.Point(344, 67)
        Me.QW_SAT.Name = "QW_SAT"
        Me.QW_SAT.ReadOnly = True
        Me.QW_SAT.Size = New System.Drawing.Size(95, 20)
        Me.QW_SAT.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(311, 70)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "to"
        '
        'QW_SUN
        '
        Me.QW_SUN.Location = New System.Drawing.Point(202, 67)
        Me.QW_SUN.Name = "QW_SUN"
        Me.QW_SUN.ReadOnly = True
        Me.QW_SUN.Size = New System.Drawing.Size(95, 20)
        Me.QW_SUN.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(0, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Qualifying Week"
        '
        'CalcAWEBtn
        '
        Me.CalcAWEBtn.Location = New System.Drawing.Point(344, 93)
        Me.CalcAWEBtn.Name = "CalcAWEBtn"
        Me.CalcAWEBtn.Size = New System.Drawing.Size(95, 23)
        Me.CalcAWEBtn.TabIndex = 10
        Me.CalcAWEBtn.Text = "Calculate AWE"
        Me.CalcAWEBtn.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(0, 121)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(163, 13)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "Are the SAP conditions satisfied?"
        '
        'AWE
        '
        Me.AWE.Location = New System.Drawing.Point(202, 95)
        Me.AWE.Name = "AWE"
        Me.AWE.Size = New System.Drawing.Size(95, 20)
        Me.AWE.TabIndex = 9
        Me.AWE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(0, 98)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(130, 13)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Average Weekly Earnings"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Red
        Me.Label21.Location = New System.Drawing.Point(0, 263)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(0, 13)
        Me.Label21.TabIndex = 19
        Me.Label21.Visible = False
        '
        'DateChildPlaced
        '
        Me.DateChildPlaced.Location = New System.Drawing.Point(202, 38)
        Me.DateChildPlaced.Name = "DateChildPlaced"
        Me.DateChildPlaced.Size = New System.Drawing.Size(95, 20)
        Me.DateChildPlaced.TabIndex = 3
        '
        'lblDCP
        '
        Me.lblDCP.AutoSize = True
        Me.lblDCP.Location = New System.Drawing.Point(0, 41)
        Me.lblDCP.Name = "lblDCP"
        Me.lblDCP.Size = New System.Drawing.Size(92, 13)
        Me.lblDCP.TabIndex = 2
        Me.lblDCP.Text = "Date Child Placed"
        '
        'CalcSAPBtn
        '
        Me.CalcSAPBtn.Location = New System.Drawing.Point(346, 323)
        Me.CalcSAPBtn.Name = "CalcSAPBtn"
        Me.CalcSAPBtn.Size = New System.Drawing.Size(95, 23)
        Me.CalcSAPBtn.TabIndex = 20
        Me.CalcSAPBtn.Text = "Calculate SAP"
        Me.CalcSAPBtn.UseVisualStyleBackColor = True
        '
        'SAPDets
        '
        Me.SAPDets.Controls.Add(Me.Label9)
        Me.SAPDets.Controls.Add(Me.SelectedPeriodStartDate)
        Me.SAPDets.Controls.Add(Me.Label8)
        Me.SAPDets.Controls.Add(Me.PeriodCanRunFromDt)
        Me.SAPDets.Controls.Add(Me.Label1)
        Me.SAPDets.Controls.Add(Me.CalcSAPBtn)
        Me.SAPDets.Controls.Add(Me.Panel1)
        Me.SAPDets.Controls.Add(Me.lblDMNBE)
        Me.SAPDets.Controls.Add(Me.DateMatchNotified)
        Me.SAPDets.Controls.Add(Me.DateChildPlaced)
        Me.SAPDets.Controls.Add(Me.Label21)
        Me.SAPDets.Controls.Add(Me.lblDCP)
        Me.SAPDets.Controls.Add(Me.Label7)
        Me.SAPDets.Controls.Add(Me.CalcAWEBtn)
        Me.SAPDets.Controls.Add(Me.QW_SUN)
        Me.SAPDets.Controls.Add(Me.Label15)
        Me.SAPDets.Controls.Add(Me.Label5)
        Me.SAPDets.Controls.Add(Me.SAPEntCondMet)
        Me.SAPDets.Controls.Add(Me.QW_SAT)
        Me.SAPDets.Controls.Add(Me.AWE)
        Me.SAPDets.Controls.Add(Me.Label14)
        Me.SAPDets.Location = New System.Drawing.Point(8, 52)
        Me.SAPDets.Name = "SAPDets"
        Me.SAPDets.Size = New System.Drawing.Size(448, 437)
        Me.SAPDets.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(0, 175)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(75, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "SAP start date"
        '
        'SelectedPeriodStartDate
        '
        Me.SelectedPeriodStartDate.Location = New System.Drawing.Point(202, 172)
        Me.SelectedPeriodStartDate.Name = "SelectedPeriodStartDate"
        Me.SelectedPeriodStartDate.Size = New System.Drawing.Size(95, 20)
        Me.SelectedPeriodStartDate.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(0, 149)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(121, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Date SAP can start from"
        '
        'PeriodCanRunFromDt
        '
        Me.PeriodCanRunFromDt.Location = New System.Drawing.Point(202, 146)
        Me.PeriodCanRunFromDt.Name = "PeriodCanRunFromDt"
        Me.PeriodCanRunFromDt.ReadOnly = True
        Me.PeriodCanRunFromDt.Size = New System.Drawing.Size(95, 20)
        Me.PeriodCanRunFromDt.TabIndex = 14
        '
        'SAPEntCondMet
        '
        Me.SAPEntCondMet.blank = False
        Me.SAPEntCondMet.Location = New System.Drawing.Point(200, 121)
        Me.SAPEntCondMet.Name = "SAPEntCondMet"
        Me.SAPEntCondMet.No = True
        Me.SAPEntCondMet.Size = New System.Drawing.Size(97, 19)
        Me.SAPEntCondMet.TabIndex = 12
        Me.SAPEntCondMet.Yes = False
        '
        'DetsBtn
        '
        Me.DetsBtn.Location = New System.Drawing.Point(8, 501)
        Me.DetsBtn.Name = "DetsBtn"
        Me.DetsBtn.Size = New System.Drawing.Size(78, 23)
        Me.DetsBtn.TabIndex = 7
        Me.DetsBtn.Text = "SAP Details"
        Me.DetsBtn.UseVisualStyleBackColor = True
        '
        'SchBtn
        '
        Me.SchBtn.Location = New System.Drawing.Point(92, 501)
        Me.SchBtn.Name = "SchBtn"
        Me.SchBtn.Size = New System.Drawing.Size(91, 23)
        Me.SchBtn.TabIndex = 8
        Me.SchBtn.Text = "SAP Schedule"
        Me.SchBtn.UseVisualStyleBackColor = True
        '
        'SAPSched
        '
        Me.SAPSched.Controls.Add(Me.DeleteSBtn)
        Me.SAPSched.Controls.Add(Me.EditSBtn)
        Me.SAPSched.Controls.Add(Me.AddSBtn)
        Me.SAPSched.Controls.Add(Me.ExportToExcelBTn)
        Me.SAPSched.Controls.Add(Me.lvSchedule)
        Me.SAPSched.Location = New System.Drawing.Point(8, 52)
        Me.SAPSched.Name = "SAPSched"
        Me.SAPSched.Size = New System.Drawing.Size(459, 437)
        Me.SAPSched.TabIndex = 5
        '
        'DeleteSBtn
        '
        Me.DeleteSBtn.Location = New System.Drawing.Point(352, 88)
        Me.DeleteSBtn.Name = "DeleteSBtn"
        Me.DeleteSBtn.Size = New System.Drawing.Size(97, 23)
        Me.DeleteSBtn.TabIndex = 4
        Me.DeleteSBtn.Text = "Delete"
        Me.DeleteSBtn.UseVisualStyleBackColor = True
        '
        'EditSBtn
        '
        Me.EditSBtn.Location = New System.Drawing.Point(352, 61)
        Me.EditSBtn.Name = "EditSBtn"
        Me.EditSBtn.Size = New System.Drawing.Size(97, 23)
        Me.EditSBtn.TabIndex = 3
        Me.EditSBtn.Text = "Edit"
        Me.EditSBtn.UseVisualStyleBackColor = True
        '
        'AddSBtn
        '
        Me.AddSBtn.Location = New System.Drawing.Point(352, 34)
        Me.AddSBtn.Name = "AddSBtn"
        Me.AddSBtn.Size = New System.Drawing.Size(97, 23)
        Me.AddSBtn.TabIndex = 2
        Me.AddSBtn.Text = "Add"
        Me.AddSBtn.UseVisualStyleBackColor = True
        '
        'ExportToExcelBTn
        '
        Me.ExportToExcelBTn.Location = New System.Drawing.Point(352, 6)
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
        Me.lvSchedule.Size = New System.Drawing.Size(343, 428)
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
        Me.colPayDate.Text = "Pay date of SAP entitlement"
        Me.colPayDate.Width = 157
        '
        'colAmt
        '
        Me.colAmt.Text = "SAP due to employee"
        Me.colAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colAmt.Width = 123
        '
        'SAPWrkDays
        '
        Me.SAPWrkDays.Controls.Add(Me.GroupBox2)
        Me.SAPWrkDays.Location = New System.Drawing.Point(8, 52)
        Me.SAPWrkDays.Name = "SAPWrkDays"
        Me.SAPWrkDays.Size = New System.Drawing.Size(400, 437)
        Me.SAPWrkDays.TabIndex = 6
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
        'WorkingDayBtn
        '
        Me.WorkingDayBtn.Location = New System.Drawing.Point(189, 501)
        Me.WorkingDayBtn.Name = "WorkingDayBtn"
        Me.WorkingDayBtn.Size = New System.Drawing.Size(160, 23)
        Me.WorkingDayBtn.TabIndex = 9
        Me.WorkingDayBtn.Text = "Working Days in SAP Period"
        Me.WorkingDayBtn.UseVisualStyleBackColor = True
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(355, 501)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(95, 23)
        Me.CloseBtn.TabIndex = 10
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'SAPCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(469, 534)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.WorkingDayBtn)
        Me.Controls.Add(Me.SchBtn)
        Me.Controls.Add(Me.DetsBtn)
        Me.Controls.Add(Me.WorkNo)
        Me.Controls.Add(Me.EmployeeName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.SAPDets)
        Me.Controls.Add(Me.SAPSched)
        Me.Controls.Add(Me.SAPWrkDays)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SAPCalc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Statutory Adoption Pay Calculation"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.SAPDets.ResumeLayout(False)
        Me.SAPDets.PerformLayout()
        Me.SAPSched.ResumeLayout(False)
        Me.SAPWrkDays.ResumeLayout(False)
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
    Friend WithEvents DateMatchNotified As System.Windows.Forms.TextBox
    Friend WithEvents lblDMNBE As System.Windows.Forms.Label
    Friend WithEvents QW_SAT As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents QW_SUN As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CalcAWEBtn As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents SAPEntCondMet As RTIPayroll.yesnoblank
    Friend WithEvents AWE As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents DateChildPlaced As System.Windows.Forms.TextBox
    Friend WithEvents lblDCP As System.Windows.Forms.Label
    Friend WithEvents CalcSAPBtn As System.Windows.Forms.Button
    Friend WithEvents SAPDets As System.Windows.Forms.Panel
    Friend WithEvents DetsBtn As System.Windows.Forms.Button
    Friend WithEvents SchBtn As System.Windows.Forms.Button
    Friend WithEvents SAPSched As System.Windows.Forms.Panel
    Friend WithEvents ExportToExcelBTn As System.Windows.Forms.Button
    Friend WithEvents lvSchedule As VELROLIXGen.SortedLV
    Friend WithEvents colPayDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAmt As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PeriodCanRunFromDt As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents SelectedPeriodStartDate As System.Windows.Forms.TextBox
    Friend WithEvents SAPWrkDays As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SaveWDBtn As System.Windows.Forms.Button
    Friend WithEvents lvWorkigDays As VELROLIXGen.SortedLV
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents AddWDBTn As System.Windows.Forms.Button
    Friend WithEvents DateWorked As System.Windows.Forms.TextBox
    Friend WithEvents DeleteWDBtn As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents WorkingDayBtn As System.Windows.Forms.Button
    Friend WithEvents DeleteSBtn As System.Windows.Forms.Button
    Friend WithEvents EditSBtn As System.Windows.Forms.Button
    Friend WithEvents AddSBtn As System.Windows.Forms.Button
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
End Class
