<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PStarter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PStarter))
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.StartDate = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboSLD = New System.Windows.Forms.ComboBox()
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
        Me.gbAnn = New System.Windows.Forms.GroupBox()
        Me.OccAnnPenAmt = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.IsOccBereaved = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.pnlSD = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optEE = New System.Windows.Forms.RadioButton()
        Me.optP46Expat = New System.Windows.Forms.RadioButton()
        Me.optP46 = New System.Windows.Forms.RadioButton()
        Me.optP45P3 = New System.Windows.Forms.RadioButton()
        Me.gbPTFD = New System.Windows.Forms.GroupBox()
        Me.PFTDMonth = New System.Windows.Forms.TextBox()
        Me.PFTDDay = New System.Windows.Forms.TextBox()
        Me.PFTDTax = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PFTDGross = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PFTDYear = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.P45Frame.SuspendLayout()
        Me.gbAnn.SuspendLayout()
        Me.pnlSD.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbPTFD.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseBtn
        '
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(481, 374)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(79, 25)
        Me.CloseBtn.TabIndex = 8
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = False
        '
        'StartDate
        '
        Me.StartDate.Location = New System.Drawing.Point(89, 12)
        Me.StartDate.Name = "StartDate"
        Me.StartDate.Size = New System.Drawing.Size(100, 20)
        Me.StartDate.TabIndex = 1
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(3, 15)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(55, 13)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Start Date"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(3, 42)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(71, 13)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "Student Loan"
        '
        'cboSLD
        '
        Me.cboSLD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSLD.FormattingEnabled = True
        Me.cboSLD.Location = New System.Drawing.Point(89, 39)
        Me.cboSLD.Name = "cboSLD"
        Me.cboSLD.Size = New System.Drawing.Size(67, 21)
        Me.cboSLD.TabIndex = 5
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
        Me.P45Frame.Location = New System.Drawing.Point(12, 283)
        Me.P45Frame.Name = "P45Frame"
        Me.P45Frame.Size = New System.Drawing.Size(371, 116)
        Me.P45Frame.TabIndex = 7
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
        'gbAnn
        '
        Me.gbAnn.Controls.Add(Me.OccAnnPenAmt)
        Me.gbAnn.Controls.Add(Me.Label29)
        Me.gbAnn.Controls.Add(Me.IsOccBereaved)
        Me.gbAnn.Controls.Add(Me.Label30)
        Me.gbAnn.Location = New System.Drawing.Point(12, 207)
        Me.gbAnn.Name = "gbAnn"
        Me.gbAnn.Size = New System.Drawing.Size(548, 70)
        Me.gbAnn.TabIndex = 6
        Me.gbAnn.TabStop = False
        '
        'OccAnnPenAmt
        '
        Me.OccAnnPenAmt.Location = New System.Drawing.Point(442, 16)
        Me.OccAnnPenAmt.Name = "OccAnnPenAmt"
        Me.OccAnnPenAmt.Size = New System.Drawing.Size(100, 20)
        Me.OccAnnPenAmt.TabIndex = 1
        Me.OccAnnPenAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 45)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(419, 13)
        Me.Label29.TabIndex = 2
        Me.Label29.Text = "The pension is being paid becuase they are a recently bereaved spouse or civil pa" & _
    "rtner."
        '
        'IsOccBereaved
        '
        Me.IsOccBereaved.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.IsOccBereaved.FormattingEnabled = True
        Me.IsOccBereaved.Location = New System.Drawing.Point(475, 42)
        Me.IsOccBereaved.Name = "IsOccBereaved"
        Me.IsOccBereaved.Size = New System.Drawing.Size(67, 21)
        Me.IsOccBereaved.TabIndex = 3
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(8, 19)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(182, 13)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Annual Amount of Pension or Annuity"
        '
        'pnlSD
        '
        Me.pnlSD.Controls.Add(Me.Label27)
        Me.pnlSD.Controls.Add(Me.StartDate)
        Me.pnlSD.Controls.Add(Me.cboSLD)
        Me.pnlSD.Controls.Add(Me.Label22)
        Me.pnlSD.Location = New System.Drawing.Point(12, 138)
        Me.pnlSD.Name = "pnlSD"
        Me.pnlSD.Size = New System.Drawing.Size(319, 73)
        Me.pnlSD.TabIndex = 9
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optEE)
        Me.GroupBox1.Controls.Add(Me.optP46Expat)
        Me.GroupBox1.Controls.Add(Me.optP46)
        Me.GroupBox1.Controls.Add(Me.optP45P3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(422, 122)
        Me.GroupBox1.TabIndex = 19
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
        'gbPTFD
        '
        Me.gbPTFD.Controls.Add(Me.PFTDMonth)
        Me.gbPTFD.Controls.Add(Me.PFTDDay)
        Me.gbPTFD.Controls.Add(Me.PFTDTax)
        Me.gbPTFD.Controls.Add(Me.Label1)
        Me.gbPTFD.Controls.Add(Me.PFTDGross)
        Me.gbPTFD.Controls.Add(Me.Label2)
        Me.gbPTFD.Controls.Add(Me.PFTDYear)
        Me.gbPTFD.Controls.Add(Me.Label8)
        Me.gbPTFD.Location = New System.Drawing.Point(12, 405)
        Me.gbPTFD.Name = "gbPTFD"
        Me.gbPTFD.Size = New System.Drawing.Size(306, 106)
        Me.gbPTFD.TabIndex = 20
        Me.gbPTFD.TabStop = False
        Me.gbPTFD.Text = " Year To Date figures carried forward from previous software "
        '
        'PFTDMonth
        '
        Me.PFTDMonth.Location = New System.Drawing.Point(191, 19)
        Me.PFTDMonth.Name = "PFTDMonth"
        Me.PFTDMonth.ReadOnly = True
        Me.PFTDMonth.Size = New System.Drawing.Size(36, 20)
        Me.PFTDMonth.TabIndex = 2
        '
        'PFTDDay
        '
        Me.PFTDDay.Location = New System.Drawing.Point(149, 19)
        Me.PFTDDay.Name = "PFTDDay"
        Me.PFTDDay.ReadOnly = True
        Me.PFTDDay.Size = New System.Drawing.Size(36, 20)
        Me.PFTDDay.TabIndex = 1
        '
        'PFTDTax
        '
        Me.PFTDTax.Location = New System.Drawing.Point(149, 71)
        Me.PFTDTax.Name = "PFTDTax"
        Me.PFTDTax.Size = New System.Drawing.Size(142, 20)
        Me.PFTDTax.TabIndex = 7
        Me.PFTDTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Tax deducted to date"
        '
        'PFTDGross
        '
        Me.PFTDGross.Location = New System.Drawing.Point(149, 45)
        Me.PFTDGross.Name = "PFTDGross"
        Me.PFTDGross.Size = New System.Drawing.Size(142, 20)
        Me.PFTDGross.TabIndex = 5
        Me.PFTDGross.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Gross pay to date"
        '
        'PFTDYear
        '
        Me.PFTDYear.Location = New System.Drawing.Point(233, 19)
        Me.PFTDYear.Name = "PFTDYear"
        Me.PFTDYear.Size = New System.Drawing.Size(58, 20)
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
        'PStarter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 517)
        Me.Controls.Add(Me.gbPTFD)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnlSD)
        Me.Controls.Add(Me.gbAnn)
        Me.Controls.Add(Me.P45Frame)
        Me.Controls.Add(Me.CloseBtn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PStarter"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Starter Details"
        Me.P45Frame.ResumeLayout(False)
        Me.P45Frame.PerformLayout()
        Me.gbAnn.ResumeLayout(False)
        Me.gbAnn.PerformLayout()
        Me.pnlSD.ResumeLayout(False)
        Me.pnlSD.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbPTFD.ResumeLayout(False)
        Me.gbPTFD.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents StartDate As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboSLD As System.Windows.Forms.ComboBox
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
    Friend WithEvents gbAnn As System.Windows.Forms.GroupBox
    Friend WithEvents OccAnnPenAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents IsOccBereaved As System.Windows.Forms.ComboBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents pnlSD As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optEE As System.Windows.Forms.RadioButton
    Friend WithEvents optP46Expat As System.Windows.Forms.RadioButton
    Friend WithEvents optP46 As System.Windows.Forms.RadioButton
    Friend WithEvents optP45P3 As System.Windows.Forms.RadioButton
    Friend WithEvents gbPTFD As System.Windows.Forms.GroupBox
    Friend WithEvents PFTDMonth As System.Windows.Forms.TextBox
    Friend WithEvents PFTDDay As System.Windows.Forms.TextBox
    Friend WithEvents PFTDTax As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PFTDGross As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PFTDYear As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
