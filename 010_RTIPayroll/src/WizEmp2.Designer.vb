<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizEmp2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizEmp2))
        Me.Label1 = New System.Windows.Forms.Label
        Me.CancelBtn = New System.Windows.Forms.Button
        Me.NextBtn = New System.Windows.Forms.Button
        Me.PrevBtn = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lstPayPer = New System.Windows.Forms.ListBox
        Me.StartingDate = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optEE = New System.Windows.Forms.RadioButton
        Me.optP46Expat = New System.Windows.Forms.RadioButton
        Me.optP46 = New System.Windows.Forms.RadioButton
        Me.optP45P3 = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboHoursWorked = New System.Windows.Forms.ComboBox
        Me.regPayAmount = New System.Windows.Forms.TextBox
        Me.RGA = New System.Windows.Forms.TextBox
        Me.lblGPD = New System.Windows.Forms.Label
        Me.lblGPH = New System.Windows.Forms.Label
        Me.chkRGA = New System.Windows.Forms.CheckBox
        Me.chkRDW = New System.Windows.Forms.CheckBox
        Me.chkRHW = New System.Windows.Forms.CheckBox
        Me.GPD = New System.Windows.Forms.TextBox
        Me.GPH = New System.Windows.Forms.TextBox
        Me.RDW = New System.Windows.Forms.TextBox
        Me.RHW = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(310, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "* denotes a required field"
        '
        'CancelBtn
        '
        Me.CancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CancelBtn.Location = New System.Drawing.Point(12, 446)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 19
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'NextBtn
        '
        Me.NextBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextBtn.Location = New System.Drawing.Point(359, 446)
        Me.NextBtn.Name = "NextBtn"
        Me.NextBtn.Size = New System.Drawing.Size(75, 23)
        Me.NextBtn.TabIndex = 21
        Me.NextBtn.Text = "Next >"
        Me.NextBtn.UseVisualStyleBackColor = True
        '
        'PrevBtn
        '
        Me.PrevBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrevBtn.Location = New System.Drawing.Point(278, 446)
        Me.PrevBtn.Name = "PrevBtn"
        Me.PrevBtn.Size = New System.Drawing.Size(75, 23)
        Me.PrevBtn.TabIndex = 20
        Me.PrevBtn.Text = "< Back"
        Me.PrevBtn.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(114, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Employee Pay Period *"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 291)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Starting Date"
        '
        'lstPayPer
        '
        Me.lstPayPer.FormattingEnabled = True
        Me.lstPayPer.Location = New System.Drawing.Point(179, 27)
        Me.lstPayPer.Name = "lstPayPer"
        Me.lstPayPer.Size = New System.Drawing.Size(255, 147)
        Me.lstPayPer.TabIndex = 2
        '
        'StartingDate
        '
        Me.StartingDate.Location = New System.Drawing.Point(179, 288)
        Me.StartingDate.Name = "StartingDate"
        Me.StartingDate.Size = New System.Drawing.Size(85, 20)
        Me.StartingDate.TabIndex = 17
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optEE)
        Me.GroupBox1.Controls.Add(Me.optP46Expat)
        Me.GroupBox1.Controls.Add(Me.optP46)
        Me.GroupBox1.Controls.Add(Me.optP45P3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 314)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(422, 122)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Starting Form *"
        '
        'optEE
        '
        Me.optEE.AutoSize = True
        Me.optEE.Location = New System.Drawing.Point(21, 90)
        Me.optEE.Name = "optEE"
        Me.optEE.Size = New System.Drawing.Size(110, 17)
        Me.optEE.TabIndex = 3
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
        Me.optP46Expat.TabIndex = 2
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
        Me.optP46.TabIndex = 1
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
        Me.optP45P3.TabIndex = 0
        Me.optP45P3.TabStop = True
        Me.optP45P3.Tag = "P45P3"
        Me.optP45P3.Text = "P45 Part 3 (New Employee with form P45)"
        Me.optP45P3.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 183)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(171, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Standard hours worked per week *"
        '
        'cboHoursWorked
        '
        Me.cboHoursWorked.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHoursWorked.FormattingEnabled = True
        Me.cboHoursWorked.Location = New System.Drawing.Point(179, 180)
        Me.cboHoursWorked.Name = "cboHoursWorked"
        Me.cboHoursWorked.Size = New System.Drawing.Size(255, 21)
        Me.cboHoursWorked.TabIndex = 4
        '
        'regPayAmount
        '
        Me.regPayAmount.Location = New System.Drawing.Point(351, 262)
        Me.regPayAmount.Name = "regPayAmount"
        Me.regPayAmount.ReadOnly = True
        Me.regPayAmount.Size = New System.Drawing.Size(83, 20)
        Me.regPayAmount.TabIndex = 15
        Me.regPayAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RGA
        '
        Me.RGA.Location = New System.Drawing.Point(179, 262)
        Me.RGA.Name = "RGA"
        Me.RGA.Size = New System.Drawing.Size(85, 20)
        Me.RGA.TabIndex = 14
        Me.RGA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblGPD
        '
        Me.lblGPD.AutoSize = True
        Me.lblGPD.Location = New System.Drawing.Point(270, 237)
        Me.lblGPD.Name = "lblGPD"
        Me.lblGPD.Size = New System.Drawing.Size(75, 13)
        Me.lblGPD.TabIndex = 11
        Me.lblGPD.Text = "Gross Per Day"
        '
        'lblGPH
        '
        Me.lblGPH.AutoSize = True
        Me.lblGPH.Location = New System.Drawing.Point(270, 209)
        Me.lblGPH.Name = "lblGPH"
        Me.lblGPH.Size = New System.Drawing.Size(79, 13)
        Me.lblGPH.TabIndex = 7
        Me.lblGPH.Text = "Gross Per Hour"
        '
        'chkRGA
        '
        Me.chkRGA.AutoSize = True
        Me.chkRGA.Location = New System.Drawing.Point(14, 264)
        Me.chkRGA.Name = "chkRGA"
        Me.chkRGA.Size = New System.Drawing.Size(132, 17)
        Me.chkRGA.TabIndex = 13
        Me.chkRGA.Text = "Regular Gross Amount"
        Me.chkRGA.UseVisualStyleBackColor = True
        '
        'chkRDW
        '
        Me.chkRDW.AutoSize = True
        Me.chkRDW.Location = New System.Drawing.Point(14, 236)
        Me.chkRDW.Name = "chkRDW"
        Me.chkRDW.Size = New System.Drawing.Size(131, 17)
        Me.chkRDW.TabIndex = 9
        Me.chkRDW.Text = "Regular Days Worked"
        Me.chkRDW.UseVisualStyleBackColor = True
        '
        'chkRHW
        '
        Me.chkRHW.AutoSize = True
        Me.chkRHW.Location = New System.Drawing.Point(14, 208)
        Me.chkRHW.Name = "chkRHW"
        Me.chkRHW.Size = New System.Drawing.Size(135, 17)
        Me.chkRHW.TabIndex = 5
        Me.chkRHW.Text = "Regular Hours Worked"
        Me.chkRHW.UseVisualStyleBackColor = True
        '
        'GPD
        '
        Me.GPD.Location = New System.Drawing.Point(351, 234)
        Me.GPD.Name = "GPD"
        Me.GPD.Size = New System.Drawing.Size(83, 20)
        Me.GPD.TabIndex = 12
        Me.GPD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GPH
        '
        Me.GPH.Location = New System.Drawing.Point(351, 206)
        Me.GPH.Name = "GPH"
        Me.GPH.Size = New System.Drawing.Size(83, 20)
        Me.GPH.TabIndex = 8
        Me.GPH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RDW
        '
        Me.RDW.Location = New System.Drawing.Point(179, 234)
        Me.RDW.Name = "RDW"
        Me.RDW.Size = New System.Drawing.Size(85, 20)
        Me.RDW.TabIndex = 10
        Me.RDW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RHW
        '
        Me.RHW.Location = New System.Drawing.Point(179, 206)
        Me.RHW.Name = "RHW"
        Me.RHW.Size = New System.Drawing.Size(85, 20)
        Me.RHW.TabIndex = 6
        Me.RHW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'WizEmp2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(449, 481)
        Me.Controls.Add(Me.GPD)
        Me.Controls.Add(Me.GPH)
        Me.Controls.Add(Me.RDW)
        Me.Controls.Add(Me.RHW)
        Me.Controls.Add(Me.RGA)
        Me.Controls.Add(Me.lblGPD)
        Me.Controls.Add(Me.lblGPH)
        Me.Controls.Add(Me.chkRGA)
        Me.Controls.Add(Me.chkRDW)
        Me.Controls.Add(Me.chkRHW)
        Me.Controls.Add(Me.regPayAmount)
        Me.Controls.Add(Me.cboHoursWorked)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StartingDate)
        Me.Controls.Add(Me.lstPayPer)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PrevBtn)
        Me.Controls.Add(Me.NextBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WizEmp2"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Add New Employee"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents NextBtn As System.Windows.Forms.Button
    Friend WithEvents PrevBtn As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstPayPer As System.Windows.Forms.ListBox
    Friend WithEvents StartingDate As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optEE As System.Windows.Forms.RadioButton
    Friend WithEvents optP46Expat As System.Windows.Forms.RadioButton
    Friend WithEvents optP46 As System.Windows.Forms.RadioButton
    Friend WithEvents optP45P3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboHoursWorked As System.Windows.Forms.ComboBox
    Friend WithEvents regPayAmount As System.Windows.Forms.TextBox
    Friend WithEvents RGA As System.Windows.Forms.TextBox
    Friend WithEvents lblGPD As System.Windows.Forms.Label
    Friend WithEvents lblGPH As System.Windows.Forms.Label
    Friend WithEvents chkRGA As System.Windows.Forms.CheckBox
    Friend WithEvents chkRDW As System.Windows.Forms.CheckBox
    Friend WithEvents chkRHW As System.Windows.Forms.CheckBox
    Friend WithEvents GPD As System.Windows.Forms.TextBox
    Friend WithEvents GPH As System.Windows.Forms.TextBox
    Friend WithEvents RDW As System.Windows.Forms.TextBox
    Friend WithEvents RHW As System.Windows.Forms.TextBox
End Class
