<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SSPCalc
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SSPCalc))
        Me.WorkNo = New System.Windows.Forms.TextBox()
        Me.EmployeeName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PIWFrom = New System.Windows.Forms.DateTimePicker()
        Me.PIWTo = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.QDSun = New System.Windows.Forms.CheckBox()
        Me.QDMon = New System.Windows.Forms.CheckBox()
        Me.QDTue = New System.Windows.Forms.CheckBox()
        Me.QDFri = New System.Windows.Forms.CheckBox()
        Me.QDThu = New System.Windows.Forms.CheckBox()
        Me.QDWed = New System.Windows.Forms.CheckBox()
        Me.QDSat = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.prevNoOddDays = New System.Windows.Forms.TextBox()
        Me.prevNoWeeks = New System.Windows.Forms.TextBox()
        Me.prevWaiting = New System.Windows.Forms.TextBox()
        Me.prevAWE = New System.Windows.Forms.TextBox()
        Me.prevPIWLastDay = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.prevSSPCondMet = New RTIPayroll.yesnoblank()
        Me.linkToPrevPIW = New RTIPayroll.yesnoblank()
        Me.NoQualDays = New System.Windows.Forms.TextBox()
        Me.NoWaitingDays = New System.Windows.Forms.TextBox()
        Me.NoWeeks = New System.Windows.Forms.TextBox()
        Me.AWE = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.NoOddDays = New System.Windows.Forms.TextBox()
        Me.TotalSSP = New System.Windows.Forms.TextBox()
        Me.CalcSSPBtn = New System.Windows.Forms.Button()
        Me.CalcAWEBtn = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.DelBtn = New System.Windows.Forms.Button()
        Me.UndoBtn = New System.Windows.Forms.Button()
        Me.SSPFrom = New System.Windows.Forms.TextBox()
        Me.SSPTo = New System.Windows.Forms.TextBox()
        Me.SSPDets = New System.Windows.Forms.Panel()
        Me.SSPEntCondMet = New RTIPayroll.yesnoblank()
        Me.SSPSched = New System.Windows.Forms.Panel()
        Me.DeleteSBtn = New System.Windows.Forms.Button()
        Me.EditSBtn = New System.Windows.Forms.Button()
        Me.AddSBtn = New System.Windows.Forms.Button()
        Me.ExportToExcelBTn = New System.Windows.Forms.Button()
        Me.lvSchedule = New VELROLIXGen.SortedLV()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPayDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colAmt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SchBtn = New System.Windows.Forms.Button()
        Me.DetsBtn = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SSPDets.SuspendLayout()
        Me.SSPSched.SuspendLayout()
        Me.SuspendLayout()
        '
        'WorkNo
        '
        Me.WorkNo.Location = New System.Drawing.Point(164, 36)
        Me.WorkNo.MaxLength = 38
        Me.WorkNo.Name = "WorkNo"
        Me.WorkNo.ReadOnly = True
        Me.WorkNo.Size = New System.Drawing.Size(159, 20)
        Me.WorkNo.TabIndex = 3
        '
        'EmployeeName
        '
        Me.EmployeeName.Location = New System.Drawing.Point(164, 6)
        Me.EmployeeName.Name = "EmployeeName"
        Me.EmployeeName.ReadOnly = True
        Me.EmployeeName.Size = New System.Drawing.Size(356, 20)
        Me.EmployeeName.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 39)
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
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-3, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(162, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Period of incapicty to work (PIW)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(181, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "from"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(314, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "to"
        '
        'PIWFrom
        '
        Me.PIWFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PIWFrom.Location = New System.Drawing.Point(214, 7)
        Me.PIWFrom.Name = "PIWFrom"
        Me.PIWFrom.Size = New System.Drawing.Size(94, 20)
        Me.PIWFrom.TabIndex = 2
        '
        'PIWTo
        '
        Me.PIWTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PIWTo.Location = New System.Drawing.Point(343, 7)
        Me.PIWTo.Name = "PIWTo"
        Me.PIWTo.Size = New System.Drawing.Size(94, 20)
        Me.PIWTo.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(-3, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 26)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Qualifying Days" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(working Patern)"
        '
        'QDSun
        '
        Me.QDSun.AutoSize = True
        Me.QDSun.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.QDSun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QDSun.Location = New System.Drawing.Point(149, 34)
        Me.QDSun.Name = "QDSun"
        Me.QDSun.Size = New System.Drawing.Size(30, 31)
        Me.QDSun.TabIndex = 6
        Me.QDSun.Text = "Sun"
        Me.QDSun.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.QDSun.UseVisualStyleBackColor = True
        '
        'QDMon
        '
        Me.QDMon.AutoSize = True
        Me.QDMon.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.QDMon.Checked = True
        Me.QDMon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.QDMon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QDMon.Location = New System.Drawing.Point(179, 34)
        Me.QDMon.Name = "QDMon"
        Me.QDMon.Size = New System.Drawing.Size(32, 31)
        Me.QDMon.TabIndex = 7
        Me.QDMon.Text = "Mon"
        Me.QDMon.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.QDMon.UseVisualStyleBackColor = True
        '
        'QDTue
        '
        Me.QDTue.AutoSize = True
        Me.QDTue.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.QDTue.Checked = True
        Me.QDTue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.QDTue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QDTue.Location = New System.Drawing.Point(211, 34)
        Me.QDTue.Name = "QDTue"
        Me.QDTue.Size = New System.Drawing.Size(30, 31)
        Me.QDTue.TabIndex = 8
        Me.QDTue.Text = "Tue"
        Me.QDTue.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.QDTue.UseVisualStyleBackColor = True
        '
        'QDFri
        '
        Me.QDFri.AutoSize = True
        Me.QDFri.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.QDFri.Checked = True
        Me.QDFri.CheckState = System.Windows.Forms.CheckState.Checked
        Me.QDFri.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QDFri.Location = New System.Drawing.Point(305, 34)
        Me.QDFri.Name = "QDFri"
        Me.QDFri.Size = New System.Drawing.Size(22, 31)
        Me.QDFri.TabIndex = 11
        Me.QDFri.Text = "Fri"
        Me.QDFri.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.QDFri.UseVisualStyleBackColor = True
        '
        'QDThu
        '
        Me.QDThu.AutoSize = True
        Me.QDThu.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.QDThu.Checked = True
        Me.QDThu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.QDThu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QDThu.Location = New System.Drawing.Point(275, 34)
        Me.QDThu.Name = "QDThu"
        Me.QDThu.Size = New System.Drawing.Size(30, 31)
        Me.QDThu.TabIndex = 10
        Me.QDThu.Text = "Thu"
        Me.QDThu.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.QDThu.UseVisualStyleBackColor = True
        '
        'QDWed
        '
        Me.QDWed.AutoSize = True
        Me.QDWed.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.QDWed.Checked = True
        Me.QDWed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.QDWed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QDWed.Location = New System.Drawing.Point(241, 34)
        Me.QDWed.Name = "QDWed"
        Me.QDWed.Size = New System.Drawing.Size(34, 31)
        Me.QDWed.TabIndex = 9
        Me.QDWed.Text = "Wed"
        Me.QDWed.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.QDWed.UseVisualStyleBackColor = True
        '
        'QDSat
        '
        Me.QDSat.AutoSize = True
        Me.QDSat.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.QDSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QDSat.Location = New System.Drawing.Point(327, 34)
        Me.QDSat.Name = "QDSat"
        Me.QDSat.Size = New System.Drawing.Size(27, 31)
        Me.QDSat.TabIndex = 12
        Me.QDSat.Text = "Sat"
        Me.QDSat.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.QDSat.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.prevNoOddDays)
        Me.GroupBox1.Controls.Add(Me.prevNoWeeks)
        Me.GroupBox1.Controls.Add(Me.prevWaiting)
        Me.GroupBox1.Controls.Add(Me.prevAWE)
        Me.GroupBox1.Controls.Add(Me.prevPIWLastDay)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.prevSSPCondMet)
        Me.GroupBox1.Controls.Add(Me.linkToPrevPIW)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 71)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(505, 200)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Previously Linked PIW"
        '
        'prevNoOddDays
        '
        Me.prevNoOddDays.Location = New System.Drawing.Point(392, 141)
        Me.prevNoOddDays.Name = "prevNoOddDays"
        Me.prevNoOddDays.Size = New System.Drawing.Size(45, 20)
        Me.prevNoOddDays.TabIndex = 11
        Me.prevNoOddDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'prevNoWeeks
        '
        Me.prevNoWeeks.Location = New System.Drawing.Point(392, 115)
        Me.prevNoWeeks.Name = "prevNoWeeks"
        Me.prevNoWeeks.Size = New System.Drawing.Size(45, 20)
        Me.prevNoWeeks.TabIndex = 9
        Me.prevNoWeeks.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'prevWaiting
        '
        Me.prevWaiting.Location = New System.Drawing.Point(392, 90)
        Me.prevWaiting.Name = "prevWaiting"
        Me.prevWaiting.Size = New System.Drawing.Size(45, 20)
        Me.prevWaiting.TabIndex = 7
        Me.prevWaiting.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'prevAWE
        '
        Me.prevAWE.Location = New System.Drawing.Point(392, 167)
        Me.prevAWE.Name = "prevAWE"
        Me.prevAWE.Size = New System.Drawing.Size(100, 20)
        Me.prevAWE.TabIndex = 13
        Me.prevAWE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'prevPIWLastDay
        '
        Me.prevPIWLastDay.Location = New System.Drawing.Point(392, 64)
        Me.prevPIWLastDay.Name = "prevPIWLastDay"
        Me.prevPIWLastDay.Size = New System.Drawing.Size(100, 20)
        Me.prevPIWLastDay.TabIndex = 5
        Me.prevPIWLastDay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(11, 170)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(219, 13)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "Average Weekly Earnings for first linked PIW"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(11, 144)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(275, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Number of remaining odd days SSP paid in previous PIW"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(11, 118)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(253, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Total number of weeks SSP paid in all previous PIW"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 93)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(244, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Number of waiting days in all previous linked PIWs"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 67)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(282, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Last day of previous incapicty to work period (if applicable)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(341, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Were the SSP entitlement conditions satisfied on previous PIW period?"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(220, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Does this PIW link to a previous PIW period?"
        '
        'prevSSPCondMet
        '
        Me.prevSSPCondMet.blank = False
        Me.prevSSPCondMet.Location = New System.Drawing.Point(392, 39)
        Me.prevSSPCondMet.Name = "prevSSPCondMet"
        Me.prevSSPCondMet.No = True
        Me.prevSSPCondMet.Size = New System.Drawing.Size(97, 19)
        Me.prevSSPCondMet.TabIndex = 3
        Me.prevSSPCondMet.Yes = False
        '
        'linkToPrevPIW
        '
        Me.linkToPrevPIW.blank = False
        Me.linkToPrevPIW.Location = New System.Drawing.Point(392, 15)
        Me.linkToPrevPIW.Name = "linkToPrevPIW"
        Me.linkToPrevPIW.No = True
        Me.linkToPrevPIW.Size = New System.Drawing.Size(97, 19)
        Me.linkToPrevPIW.TabIndex = 1
        Me.linkToPrevPIW.Yes = False
        '
        'NoQualDays
        '
        Me.NoQualDays.Location = New System.Drawing.Point(214, 334)
        Me.NoQualDays.Name = "NoQualDays"
        Me.NoQualDays.Size = New System.Drawing.Size(45, 20)
        Me.NoQualDays.TabIndex = 20
        Me.NoQualDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NoWaitingDays
        '
        Me.NoWaitingDays.Location = New System.Drawing.Point(214, 359)
        Me.NoWaitingDays.Name = "NoWaitingDays"
        Me.NoWaitingDays.Size = New System.Drawing.Size(45, 20)
        Me.NoWaitingDays.TabIndex = 22
        Me.NoWaitingDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NoWeeks
        '
        Me.NoWeeks.Location = New System.Drawing.Point(214, 385)
        Me.NoWeeks.Name = "NoWeeks"
        Me.NoWeeks.Size = New System.Drawing.Size(45, 20)
        Me.NoWeeks.TabIndex = 25
        Me.NoWeeks.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AWE
        '
        Me.AWE.Location = New System.Drawing.Point(214, 280)
        Me.AWE.Name = "AWE"
        Me.AWE.Size = New System.Drawing.Size(100, 20)
        Me.AWE.TabIndex = 15
        Me.AWE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(-3, 283)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(130, 13)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "Average Weekly Earnings"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(-3, 310)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(196, 13)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Are the SSP entitlement conditions met?"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(276, 359)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(126, 13)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "Total amount of SSP due"
        Me.Label16.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(-3, 414)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(137, 13)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "Number of odd days in PIW"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(-3, 388)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(125, 13)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "Number of weeks in PIW"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(-3, 363)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(152, 13)
        Me.Label19.TabIndex = 21
        Me.Label19.Text = "Number of waiting days in PIW"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(-3, 337)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(158, 13)
        Me.Label20.TabIndex = 19
        Me.Label20.Text = "Number of qualifying day in PIW"
        '
        'NoOddDays
        '
        Me.NoOddDays.Location = New System.Drawing.Point(214, 411)
        Me.NoOddDays.Name = "NoOddDays"
        Me.NoOddDays.Size = New System.Drawing.Size(45, 20)
        Me.NoOddDays.TabIndex = 27
        Me.NoOddDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TotalSSP
        '
        Me.TotalSSP.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.TotalSSP.Location = New System.Drawing.Point(408, 354)
        Me.TotalSSP.Name = "TotalSSP"
        Me.TotalSSP.ReadOnly = True
        Me.TotalSSP.Size = New System.Drawing.Size(100, 20)
        Me.TotalSSP.TabIndex = 32
        Me.TotalSSP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TotalSSP.Visible = False
        '
        'CalcSSPBtn
        '
        Me.CalcSSPBtn.Location = New System.Drawing.Point(392, 409)
        Me.CalcSSPBtn.Name = "CalcSSPBtn"
        Me.CalcSSPBtn.Size = New System.Drawing.Size(113, 23)
        Me.CalcSSPBtn.TabIndex = 29
        Me.CalcSSPBtn.Text = "Calculate SSP"
        Me.CalcSSPBtn.UseVisualStyleBackColor = True
        '
        'CalcAWEBtn
        '
        Me.CalcAWEBtn.Location = New System.Drawing.Point(392, 278)
        Me.CalcAWEBtn.Name = "CalcAWEBtn"
        Me.CalcAWEBtn.Size = New System.Drawing.Size(113, 23)
        Me.CalcAWEBtn.TabIndex = 16
        Me.CalcAWEBtn.Text = "Calculate AWE"
        Me.CalcAWEBtn.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Red
        Me.Label21.Location = New System.Drawing.Point(-3, 435)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(429, 13)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "Form SSP1 should be completed if the SSP entitlement conditions have not been sat" &
    "isfied"
        Me.Label21.Visible = False
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(432, 523)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(88, 23)
        Me.CloseBtn.TabIndex = 10
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'DelBtn
        '
        Me.DelBtn.Location = New System.Drawing.Point(338, 523)
        Me.DelBtn.Name = "DelBtn"
        Me.DelBtn.Size = New System.Drawing.Size(88, 23)
        Me.DelBtn.TabIndex = 9
        Me.DelBtn.Text = "Delete"
        Me.DelBtn.UseVisualStyleBackColor = True
        '
        'UndoBtn
        '
        Me.UndoBtn.Location = New System.Drawing.Point(244, 523)
        Me.UndoBtn.Name = "UndoBtn"
        Me.UndoBtn.Size = New System.Drawing.Size(88, 23)
        Me.UndoBtn.TabIndex = 8
        Me.UndoBtn.Text = "Undo Changes"
        Me.UndoBtn.UseVisualStyleBackColor = True
        '
        'SSPFrom
        '
        Me.SSPFrom.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.SSPFrom.Location = New System.Drawing.Point(405, 307)
        Me.SSPFrom.Name = "SSPFrom"
        Me.SSPFrom.ReadOnly = True
        Me.SSPFrom.Size = New System.Drawing.Size(100, 20)
        Me.SSPFrom.TabIndex = 30
        Me.SSPFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SSPFrom.Visible = False
        '
        'SSPTo
        '
        Me.SSPTo.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.SSPTo.Location = New System.Drawing.Point(405, 330)
        Me.SSPTo.Name = "SSPTo"
        Me.SSPTo.ReadOnly = True
        Me.SSPTo.Size = New System.Drawing.Size(100, 20)
        Me.SSPTo.TabIndex = 31
        Me.SSPTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SSPTo.Visible = False
        '
        'SSPDets
        '
        Me.SSPDets.Controls.Add(Me.Label1)
        Me.SSPDets.Controls.Add(Me.SSPTo)
        Me.SSPDets.Controls.Add(Me.Label2)
        Me.SSPDets.Controls.Add(Me.SSPFrom)
        Me.SSPDets.Controls.Add(Me.Label3)
        Me.SSPDets.Controls.Add(Me.PIWFrom)
        Me.SSPDets.Controls.Add(Me.PIWTo)
        Me.SSPDets.Controls.Add(Me.Label4)
        Me.SSPDets.Controls.Add(Me.Label21)
        Me.SSPDets.Controls.Add(Me.QDSun)
        Me.SSPDets.Controls.Add(Me.CalcAWEBtn)
        Me.SSPDets.Controls.Add(Me.QDMon)
        Me.SSPDets.Controls.Add(Me.CalcSSPBtn)
        Me.SSPDets.Controls.Add(Me.QDTue)
        Me.SSPDets.Controls.Add(Me.NoOddDays)
        Me.SSPDets.Controls.Add(Me.QDWed)
        Me.SSPDets.Controls.Add(Me.TotalSSP)
        Me.SSPDets.Controls.Add(Me.QDThu)
        Me.SSPDets.Controls.Add(Me.NoWeeks)
        Me.SSPDets.Controls.Add(Me.QDFri)
        Me.SSPDets.Controls.Add(Me.Label16)
        Me.SSPDets.Controls.Add(Me.QDSat)
        Me.SSPDets.Controls.Add(Me.Label17)
        Me.SSPDets.Controls.Add(Me.GroupBox1)
        Me.SSPDets.Controls.Add(Me.NoWaitingDays)
        Me.SSPDets.Controls.Add(Me.Label14)
        Me.SSPDets.Controls.Add(Me.Label18)
        Me.SSPDets.Controls.Add(Me.AWE)
        Me.SSPDets.Controls.Add(Me.NoQualDays)
        Me.SSPDets.Controls.Add(Me.SSPEntCondMet)
        Me.SSPDets.Controls.Add(Me.Label19)
        Me.SSPDets.Controls.Add(Me.Label15)
        Me.SSPDets.Controls.Add(Me.Label20)
        Me.SSPDets.Location = New System.Drawing.Point(15, 55)
        Me.SSPDets.Name = "SSPDets"
        Me.SSPDets.Size = New System.Drawing.Size(505, 462)
        Me.SSPDets.TabIndex = 4
        '
        'SSPEntCondMet
        '
        Me.SSPEntCondMet.blank = False
        Me.SSPEntCondMet.Location = New System.Drawing.Point(214, 307)
        Me.SSPEntCondMet.Name = "SSPEntCondMet"
        Me.SSPEntCondMet.No = True
        Me.SSPEntCondMet.Size = New System.Drawing.Size(97, 19)
        Me.SSPEntCondMet.TabIndex = 18
        Me.SSPEntCondMet.Yes = False
        '
        'SSPSched
        '
        Me.SSPSched.Controls.Add(Me.DeleteSBtn)
        Me.SSPSched.Controls.Add(Me.EditSBtn)
        Me.SSPSched.Controls.Add(Me.AddSBtn)
        Me.SSPSched.Controls.Add(Me.ExportToExcelBTn)
        Me.SSPSched.Controls.Add(Me.lvSchedule)
        Me.SSPSched.Location = New System.Drawing.Point(15, 55)
        Me.SSPSched.Name = "SSPSched"
        Me.SSPSched.Size = New System.Drawing.Size(465, 437)
        Me.SSPSched.TabIndex = 5
        '
        'DeleteSBtn
        '
        Me.DeleteSBtn.Location = New System.Drawing.Point(365, 88)
        Me.DeleteSBtn.Name = "DeleteSBtn"
        Me.DeleteSBtn.Size = New System.Drawing.Size(97, 23)
        Me.DeleteSBtn.TabIndex = 4
        Me.DeleteSBtn.Text = "Delete"
        Me.DeleteSBtn.UseVisualStyleBackColor = True
        '
        'EditSBtn
        '
        Me.EditSBtn.Location = New System.Drawing.Point(365, 61)
        Me.EditSBtn.Name = "EditSBtn"
        Me.EditSBtn.Size = New System.Drawing.Size(97, 23)
        Me.EditSBtn.TabIndex = 3
        Me.EditSBtn.Text = "Edit"
        Me.EditSBtn.UseVisualStyleBackColor = True
        '
        'AddSBtn
        '
        Me.AddSBtn.Location = New System.Drawing.Point(365, 34)
        Me.AddSBtn.Name = "AddSBtn"
        Me.AddSBtn.Size = New System.Drawing.Size(97, 23)
        Me.AddSBtn.TabIndex = 2
        Me.AddSBtn.Text = "Add"
        Me.AddSBtn.UseVisualStyleBackColor = True
        '
        'ExportToExcelBTn
        '
        Me.ExportToExcelBTn.Location = New System.Drawing.Point(365, 7)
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
        Me.lvSchedule.Size = New System.Drawing.Size(351, 428)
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
        Me.colPayDate.Text = "Pay date of SSP entitlement"
        Me.colPayDate.Width = 157
        '
        'colAmt
        '
        Me.colAmt.Text = "SSP due to employee"
        Me.colAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colAmt.Width = 123
        '
        'SchBtn
        '
        Me.SchBtn.Location = New System.Drawing.Point(97, 523)
        Me.SchBtn.Name = "SchBtn"
        Me.SchBtn.Size = New System.Drawing.Size(86, 23)
        Me.SchBtn.TabIndex = 7
        Me.SchBtn.Text = "SSP Schedule"
        Me.SchBtn.UseVisualStyleBackColor = True
        '
        'DetsBtn
        '
        Me.DetsBtn.Location = New System.Drawing.Point(15, 523)
        Me.DetsBtn.Name = "DetsBtn"
        Me.DetsBtn.Size = New System.Drawing.Size(76, 23)
        Me.DetsBtn.TabIndex = 6
        Me.DetsBtn.Text = "SSP Details"
        Me.DetsBtn.UseVisualStyleBackColor = True
        '
        'SSPCalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(531, 567)
        Me.Controls.Add(Me.SchBtn)
        Me.Controls.Add(Me.DetsBtn)
        Me.Controls.Add(Me.UndoBtn)
        Me.Controls.Add(Me.DelBtn)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.WorkNo)
        Me.Controls.Add(Me.EmployeeName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.SSPDets)
        Me.Controls.Add(Me.SSPSched)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SSPCalc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Statutory Sick Pay"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.SSPDets.ResumeLayout(False)
        Me.SSPDets.PerformLayout()
        Me.SSPSched.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents WorkNo As System.Windows.Forms.TextBox
    Friend WithEvents EmployeeName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PIWFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents PIWTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents QDSun As System.Windows.Forms.CheckBox
    Friend WithEvents QDMon As System.Windows.Forms.CheckBox
    Friend WithEvents QDTue As System.Windows.Forms.CheckBox
    Friend WithEvents QDFri As System.Windows.Forms.CheckBox
    Friend WithEvents QDThu As System.Windows.Forms.CheckBox
    Friend WithEvents QDWed As System.Windows.Forms.CheckBox
    Friend WithEvents QDSat As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents prevSSPCondMet As RTIPayroll.yesnoblank
    Friend WithEvents linkToPrevPIW As RTIPayroll.yesnoblank
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents NoWeeks As System.Windows.Forms.TextBox
    Friend WithEvents prevAWE As System.Windows.Forms.TextBox
    Friend WithEvents NoWaitingDays As System.Windows.Forms.TextBox
    Friend WithEvents NoQualDays As System.Windows.Forms.TextBox
    Friend WithEvents prevPIWLastDay As System.Windows.Forms.TextBox
    Friend WithEvents prevNoOddDays As System.Windows.Forms.TextBox
    Friend WithEvents prevNoWeeks As System.Windows.Forms.TextBox
    Friend WithEvents prevWaiting As System.Windows.Forms.TextBox
    Friend WithEvents AWE As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents SSPEntCondMet As RTIPayroll.yesnoblank
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents NoOddDays As System.Windows.Forms.TextBox
    Friend WithEvents TotalSSP As System.Windows.Forms.TextBox
    Friend WithEvents CalcSSPBtn As System.Windows.Forms.Button
    Friend WithEvents CalcAWEBtn As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents DelBtn As System.Windows.Forms.Button
    Friend WithEvents UndoBtn As System.Windows.Forms.Button
    Friend WithEvents SSPFrom As System.Windows.Forms.TextBox
    Friend WithEvents SSPTo As System.Windows.Forms.TextBox
    Friend WithEvents SSPDets As System.Windows.Forms.Panel
    Friend WithEvents SSPSched As System.Windows.Forms.Panel
    Friend WithEvents DeleteSBtn As System.Windows.Forms.Button
    Friend WithEvents EditSBtn As System.Windows.Forms.Button
    Friend WithEvents AddSBtn As System.Windows.Forms.Button
    Friend WithEvents ExportToExcelBTn As System.Windows.Forms.Button
    Friend WithEvents lvSchedule As VELROLIXGen.SortedLV
    Friend WithEvents colPayDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAmt As System.Windows.Forms.ColumnHeader
    Friend WithEvents SchBtn As System.Windows.Forms.Button
    Friend WithEvents DetsBtn As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As ColumnHeader
End Class
