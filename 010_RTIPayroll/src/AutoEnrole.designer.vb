<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoEnrole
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AutoEnrole))
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.optWCJH = New System.Windows.Forms.RadioButton()
        Me.optWCNJH = New System.Windows.Forms.RadioButton()
        Me.optWCEW = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lblOOR = New System.Windows.Forms.Label()
        Me.lblOOD = New System.Windows.Forms.Label()
        Me.OORef = New System.Windows.Forms.TextBox()
        Me.ESOptOutDate = New System.Windows.Forms.TextBox()
        Me.chkOOFS = New System.Windows.Forms.CheckBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.ESEnroleDate = New System.Windows.Forms.TextBox()
        Me.optESNA = New System.Windows.Forms.RadioButton()
        Me.optESOut = New System.Windows.Forms.RadioButton()
        Me.optESIn = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.gbTR = New System.Windows.Forms.GroupBox()
        Me.optTR_RAS = New System.Windows.Forms.RadioButton()
        Me.optTR_NPA = New System.Windows.Forms.RadioButton()
        Me.optTR_NTR = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBEmployeeAmt = New System.Windows.Forms.TextBox()
        Me.optCBBasic = New System.Windows.Forms.RadioButton()
        Me.optCBAll = New System.Windows.Forms.RadioButton()
        Me.optCBFixed = New System.Windows.Forms.RadioButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CBEmployeePC = New System.Windows.Forms.TextBox()
        Me.optCBNA = New System.Windows.Forms.RadioButton()
        Me.optCBQual = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optCBBasicEmp = New System.Windows.Forms.RadioButton()
        Me.optCBAllEmp = New System.Windows.Forms.RadioButton()
        Me.optCBFixedEmp = New System.Windows.Forms.RadioButton()
        Me.optCBNAEmp = New System.Windows.Forms.RadioButton()
        Me.optCBQualEmp = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBEmployerAmt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBEmployerPC = New System.Windows.Forms.TextBox()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.gbTR.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseBtn
        '
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(388, 488)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(79, 25)
        Me.CloseBtn.TabIndex = 4
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optWCJH)
        Me.GroupBox4.Controls.Add(Me.optWCNJH)
        Me.GroupBox4.Controls.Add(Me.optWCEW)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(455, 43)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Worker Category"
        '
        'optWCJH
        '
        Me.optWCJH.AutoSize = True
        Me.optWCJH.Location = New System.Drawing.Point(11, 16)
        Me.optWCJH.Name = "optWCJH"
        Me.optWCJH.Size = New System.Drawing.Size(107, 17)
        Me.optWCJH.TabIndex = 0
        Me.optWCJH.TabStop = True
        Me.optWCJH.Text = "Eligible Jobholder"
        Me.optWCJH.UseVisualStyleBackColor = True
        '
        'optWCNJH
        '
        Me.optWCNJH.AutoSize = True
        Me.optWCNJH.Location = New System.Drawing.Point(146, 16)
        Me.optWCNJH.Name = "optWCNJH"
        Me.optWCNJH.Size = New System.Drawing.Size(129, 17)
        Me.optWCNJH.TabIndex = 1
        Me.optWCNJH.TabStop = True
        Me.optWCNJH.Text = "Non eligible Jobholder"
        Me.optWCNJH.UseVisualStyleBackColor = True
        '
        'optWCEW
        '
        Me.optWCEW.AutoSize = True
        Me.optWCEW.Location = New System.Drawing.Point(283, 16)
        Me.optWCEW.Name = "optWCEW"
        Me.optWCEW.Size = New System.Drawing.Size(98, 17)
        Me.optWCEW.TabIndex = 2
        Me.optWCEW.TabStop = True
        Me.optWCEW.Text = "Entitled Worker"
        Me.optWCEW.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblOOR)
        Me.GroupBox5.Controls.Add(Me.lblOOD)
        Me.GroupBox5.Controls.Add(Me.OORef)
        Me.GroupBox5.Controls.Add(Me.ESOptOutDate)
        Me.GroupBox5.Controls.Add(Me.chkOOFS)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.Controls.Add(Me.ESEnroleDate)
        Me.GroupBox5.Controls.Add(Me.optESNA)
        Me.GroupBox5.Controls.Add(Me.optESOut)
        Me.GroupBox5.Controls.Add(Me.optESIn)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 61)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(455, 163)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Enrolment Status"
        '
        'lblOOR
        '
        Me.lblOOR.AutoSize = True
        Me.lblOOR.Location = New System.Drawing.Point(8, 133)
        Me.lblOOR.Name = "lblOOR"
        Me.lblOOR.Size = New System.Drawing.Size(172, 13)
        Me.lblOOR.TabIndex = 11
        Me.lblOOR.Text = "Notice to opt out reference number"
        '
        'lblOOD
        '
        Me.lblOOD.AutoSize = True
        Me.lblOOD.Location = New System.Drawing.Point(8, 75)
        Me.lblOOD.Name = "lblOOD"
        Me.lblOOD.Size = New System.Drawing.Size(70, 13)
        Me.lblOOD.TabIndex = 5
        Me.lblOOD.Text = "Opt Out Date"
        '
        'OORef
        '
        Me.OORef.Location = New System.Drawing.Point(186, 130)
        Me.OORef.MaxLength = 20
        Me.OORef.Name = "OORef"
        Me.OORef.Size = New System.Drawing.Size(100, 20)
        Me.OORef.TabIndex = 12
        '
        'ESOptOutDate
        '
        Me.ESOptOutDate.Location = New System.Drawing.Point(139, 72)
        Me.ESOptOutDate.Name = "ESOptOutDate"
        Me.ESOptOutDate.Size = New System.Drawing.Size(100, 20)
        Me.ESOptOutDate.TabIndex = 6
        '
        'chkOOFS
        '
        Me.chkOOFS.Location = New System.Drawing.Point(11, 98)
        Me.chkOOFS.Name = "chkOOFS"
        Me.chkOOFS.Size = New System.Drawing.Size(426, 33)
        Me.chkOOFS.TabIndex = 10
        Me.chkOOFS.Text = "Notice to opt out of pension saving form submitted by member within allowed opt-ou" & _
    "t period"
        Me.chkOOFS.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(8, 46)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(80, 13)
        Me.Label41.TabIndex = 3
        Me.Label41.Text = "Enrolment Date"
        '
        'ESEnroleDate
        '
        Me.ESEnroleDate.Location = New System.Drawing.Point(139, 46)
        Me.ESEnroleDate.Name = "ESEnroleDate"
        Me.ESEnroleDate.Size = New System.Drawing.Size(100, 20)
        Me.ESEnroleDate.TabIndex = 4
        '
        'optESNA
        '
        Me.optESNA.AutoSize = True
        Me.optESNA.Location = New System.Drawing.Point(283, 16)
        Me.optESNA.Name = "optESNA"
        Me.optESNA.Size = New System.Drawing.Size(45, 17)
        Me.optESNA.TabIndex = 2
        Me.optESNA.TabStop = True
        Me.optESNA.Text = "N/A"
        Me.optESNA.UseVisualStyleBackColor = True
        '
        'optESOut
        '
        Me.optESOut.AutoSize = True
        Me.optESOut.Location = New System.Drawing.Point(146, 16)
        Me.optESOut.Name = "optESOut"
        Me.optESOut.Size = New System.Drawing.Size(74, 17)
        Me.optESOut.TabIndex = 1
        Me.optESOut.TabStop = True
        Me.optESOut.Text = "Opted Out"
        Me.optESOut.UseVisualStyleBackColor = True
        '
        'optESIn
        '
        Me.optESIn.AutoSize = True
        Me.optESIn.Location = New System.Drawing.Point(11, 16)
        Me.optESIn.Name = "optESIn"
        Me.optESIn.Size = New System.Drawing.Size(66, 17)
        Me.optESIn.TabIndex = 0
        Me.optESIn.TabStop = True
        Me.optESIn.Text = "Opted In"
        Me.optESIn.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.gbTR)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.CBEmployeeAmt)
        Me.GroupBox6.Controls.Add(Me.optCBBasic)
        Me.GroupBox6.Controls.Add(Me.optCBAll)
        Me.GroupBox6.Controls.Add(Me.optCBFixed)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.CBEmployeePC)
        Me.GroupBox6.Controls.Add(Me.optCBNA)
        Me.GroupBox6.Controls.Add(Me.optCBQual)
        Me.GroupBox6.Location = New System.Drawing.Point(12, 230)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(455, 144)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Employee Calculation Basis"
        '
        'gbTR
        '
        Me.gbTR.Controls.Add(Me.optTR_RAS)
        Me.gbTR.Controls.Add(Me.optTR_NPA)
        Me.gbTR.Controls.Add(Me.optTR_NTR)
        Me.gbTR.Location = New System.Drawing.Point(6, 95)
        Me.gbTR.Name = "gbTR"
        Me.gbTR.Size = New System.Drawing.Size(416, 43)
        Me.gbTR.TabIndex = 10
        Me.gbTR.TabStop = False
        Me.gbTR.Text = " Tax Relief "
        '
        'optTR_RAS
        '
        Me.optTR_RAS.AutoSize = True
        Me.optTR_RAS.Location = New System.Drawing.Point(10, 16)
        Me.optTR_RAS.Name = "optTR_RAS"
        Me.optTR_RAS.Size = New System.Drawing.Size(101, 17)
        Me.optTR_RAS.TabIndex = 9
        Me.optTR_RAS.TabStop = True
        Me.optTR_RAS.Text = "Relief at Source"
        Me.optTR_RAS.UseVisualStyleBackColor = True
        '
        'optTR_NPA
        '
        Me.optTR_NPA.AutoSize = True
        Me.optTR_NPA.Location = New System.Drawing.Point(133, 16)
        Me.optTR_NPA.Name = "optTR_NPA"
        Me.optTR_NPA.Size = New System.Drawing.Size(126, 17)
        Me.optTR_NPA.TabIndex = 10
        Me.optTR_NPA.TabStop = True
        Me.optTR_NPA.Text = "Net Pay Arrangement"
        Me.optTR_NPA.UseVisualStyleBackColor = True
        '
        'optTR_NTR
        '
        Me.optTR_NTR.AutoSize = True
        Me.optTR_NTR.Location = New System.Drawing.Point(277, 16)
        Me.optTR_NTR.Name = "optTR_NTR"
        Me.optTR_NTR.Size = New System.Drawing.Size(90, 17)
        Me.optTR_NTR.TabIndex = 11
        Me.optTR_NTR.TabStop = True
        Me.optTR_NTR.Text = "No Tax Relief"
        Me.optTR_NTR.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(151, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Employee Contribution Amount" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'CBEmployeeAmt
        '
        Me.CBEmployeeAmt.Location = New System.Drawing.Point(186, 69)
        Me.CBEmployeeAmt.Name = "CBEmployeeAmt"
        Me.CBEmployeeAmt.Size = New System.Drawing.Size(58, 20)
        Me.CBEmployeeAmt.TabIndex = 9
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
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(255, 45)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(15, 13)
        Me.Label18.TabIndex = 7
        Me.Label18.Text = "%"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 45)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(152, 13)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Employee Contribution Percent"
        '
        'CBEmployeePC
        '
        Me.CBEmployeePC.Location = New System.Drawing.Point(186, 42)
        Me.CBEmployeePC.Name = "CBEmployeePC"
        Me.CBEmployeePC.Size = New System.Drawing.Size(58, 20)
        Me.CBEmployeePC.TabIndex = 6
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optCBBasicEmp)
        Me.GroupBox1.Controls.Add(Me.optCBAllEmp)
        Me.GroupBox1.Controls.Add(Me.optCBFixedEmp)
        Me.GroupBox1.Controls.Add(Me.optCBNAEmp)
        Me.GroupBox1.Controls.Add(Me.optCBQualEmp)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CBEmployerAmt)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.CBEmployerPC)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 380)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(455, 102)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Employer Calculation Basis"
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
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(151, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Employee Contribution Amount" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'CBEmployerAmt
        '
        Me.CBEmployerAmt.Location = New System.Drawing.Point(186, 69)
        Me.CBEmployerAmt.Name = "CBEmployerAmt"
        Me.CBEmployerAmt.Size = New System.Drawing.Size(58, 20)
        Me.CBEmployerAmt.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(255, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "%"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(149, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Employer Contribution Percent"
        '
        'CBEmployerPC
        '
        Me.CBEmployerPC.Location = New System.Drawing.Point(186, 42)
        Me.CBEmployerPC.Name = "CBEmployerPC"
        Me.CBEmployerPC.Size = New System.Drawing.Size(58, 20)
        Me.CBEmployerPC.TabIndex = 6
        '
        'AutoEnrole
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 523)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.CloseBtn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AutoEnrole"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Auto Enrolment Details "
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.gbTR.ResumeLayout(False)
        Me.gbTR.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents optWCJH As System.Windows.Forms.RadioButton
    Friend WithEvents optWCNJH As System.Windows.Forms.RadioButton
    Friend WithEvents optWCEW As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents optESNA As System.Windows.Forms.RadioButton
    Friend WithEvents optESOut As System.Windows.Forms.RadioButton
    Friend WithEvents optESIn As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CBEmployeePC As System.Windows.Forms.TextBox
    Friend WithEvents optCBNA As System.Windows.Forms.RadioButton
    Friend WithEvents optCBQual As System.Windows.Forms.RadioButton
    Friend WithEvents optCBBasic As System.Windows.Forms.RadioButton
    Friend WithEvents optCBAll As System.Windows.Forms.RadioButton
    Friend WithEvents optCBFixed As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBEmployeeAmt As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBEmployerAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBEmployerPC As System.Windows.Forms.TextBox
    Friend WithEvents optCBBasicEmp As System.Windows.Forms.RadioButton
    Friend WithEvents optCBAllEmp As System.Windows.Forms.RadioButton
    Friend WithEvents optCBFixedEmp As System.Windows.Forms.RadioButton
    Friend WithEvents optCBNAEmp As System.Windows.Forms.RadioButton
    Friend WithEvents optCBQualEmp As System.Windows.Forms.RadioButton
    Friend WithEvents lblOOD As System.Windows.Forms.Label
    Friend WithEvents ESOptOutDate As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents ESEnroleDate As System.Windows.Forms.TextBox
    Friend WithEvents lblOOR As System.Windows.Forms.Label
    Friend WithEvents OORef As System.Windows.Forms.TextBox
    Friend WithEvents chkOOFS As System.Windows.Forms.CheckBox
    Friend WithEvents gbTR As System.Windows.Forms.GroupBox
    Friend WithEvents optTR_RAS As System.Windows.Forms.RadioButton
    Friend WithEvents optTR_NPA As System.Windows.Forms.RadioButton
    Friend WithEvents optTR_NTR As System.Windows.Forms.RadioButton
End Class
