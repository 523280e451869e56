<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizEmp3a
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizEmp3a))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.NextBtn = New System.Windows.Forms.Button()
        Me.PrevBtn = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optC = New System.Windows.Forms.RadioButton()
        Me.optB = New System.Windows.Forms.RadioButton()
        Me.optA = New System.Windows.Forms.RadioButton()
        Me.P45Frame = New System.Windows.Forms.GroupBox()
        Me.TotalTax = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TotalPay = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optN = New System.Windows.Forms.RadioButton()
        Me.optY = New System.Windows.Forms.RadioButton()
        Me.TaxCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DateOfLeaving = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.P45Frame.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(268, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "* denotes a required field"
        '
        'CancelBtn
        '
        Me.CancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CancelBtn.Location = New System.Drawing.Point(12, 397)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 4
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'NextBtn
        '
        Me.NextBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextBtn.Location = New System.Drawing.Point(317, 397)
        Me.NextBtn.Name = "NextBtn"
        Me.NextBtn.Size = New System.Drawing.Size(75, 23)
        Me.NextBtn.TabIndex = 6
        Me.NextBtn.Text = "Next >"
        Me.NextBtn.UseVisualStyleBackColor = True
        '
        'PrevBtn
        '
        Me.PrevBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrevBtn.Location = New System.Drawing.Point(236, 397)
        Me.PrevBtn.Name = "PrevBtn"
        Me.PrevBtn.Size = New System.Drawing.Size(75, 23)
        Me.PrevBtn.TabIndex = 5
        Me.PrevBtn.Text = "< Back"
        Me.PrevBtn.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optC)
        Me.GroupBox1.Controls.Add(Me.optB)
        Me.GroupBox1.Controls.Add(Me.optA)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(380, 100)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Start Declartion"
        '
        'optC
        '
        Me.optC.AutoSize = True
        Me.optC.Location = New System.Drawing.Point(6, 65)
        Me.optC.Name = "optC"
        Me.optC.Size = New System.Drawing.Size(200, 17)
        Me.optC.TabIndex = 2
        Me.optC.TabStop = True
        Me.optC.Text = "C. They have another job or pension."
        Me.optC.UseVisualStyleBackColor = True
        '
        'optB
        '
        Me.optB.AutoSize = True
        Me.optB.Location = New System.Drawing.Point(6, 42)
        Me.optB.Name = "optB"
        Me.optB.Size = New System.Drawing.Size(176, 17)
        Me.optB.TabIndex = 1
        Me.optB.TabStop = True
        Me.optB.Text = "B. This is currently their only job."
        Me.optB.UseVisualStyleBackColor = True
        '
        'optA
        '
        Me.optA.AutoSize = True
        Me.optA.Location = New System.Drawing.Point(6, 19)
        Me.optA.Name = "optA"
        Me.optA.Size = New System.Drawing.Size(316, 17)
        Me.optA.TabIndex = 0
        Me.optA.TabStop = True
        Me.optA.Text = "A. This is their first job since the start of the tax year (6th April)."
        Me.optA.UseVisualStyleBackColor = True
        '
        'P45Frame
        '
        Me.P45Frame.Controls.Add(Me.TotalTax)
        Me.P45Frame.Controls.Add(Me.Label4)
        Me.P45Frame.Controls.Add(Me.TotalPay)
        Me.P45Frame.Controls.Add(Me.Label5)
        Me.P45Frame.Controls.Add(Me.GroupBox2)
        Me.P45Frame.Controls.Add(Me.TaxCode)
        Me.P45Frame.Controls.Add(Me.Label2)
        Me.P45Frame.Controls.Add(Me.DateOfLeaving)
        Me.P45Frame.Controls.Add(Me.Label3)
        Me.P45Frame.Location = New System.Drawing.Point(12, 134)
        Me.P45Frame.Name = "P45Frame"
        Me.P45Frame.Size = New System.Drawing.Size(380, 196)
        Me.P45Frame.TabIndex = 3
        Me.P45Frame.TabStop = False
        Me.P45Frame.Text = "P45 Details"
        '
        'TotalTax
        '
        Me.TotalTax.Location = New System.Drawing.Point(169, 165)
        Me.TotalTax.Name = "TotalTax"
        Me.TotalTax.Size = New System.Drawing.Size(93, 20)
        Me.TotalTax.TabIndex = 8
        Me.TotalTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Total tax to date *"
        '
        'TotalPay
        '
        Me.TotalPay.Location = New System.Drawing.Point(169, 137)
        Me.TotalPay.Name = "TotalPay"
        Me.TotalPay.Size = New System.Drawing.Size(93, 20)
        Me.TotalPay.TabIndex = 6
        Me.TotalPay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 140)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(94, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Total pay to date *"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optN)
        Me.GroupBox2.Controls.Add(Me.optY)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 80)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(365, 48)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Was this on a week 1 / month 1 basis? *"
        '
        'optN
        '
        Me.optN.AutoSize = True
        Me.optN.Location = New System.Drawing.Point(86, 19)
        Me.optN.Name = "optN"
        Me.optN.Size = New System.Drawing.Size(39, 17)
        Me.optN.TabIndex = 1
        Me.optN.TabStop = True
        Me.optN.Text = "No"
        Me.optN.UseVisualStyleBackColor = True
        '
        'optY
        '
        Me.optY.AutoSize = True
        Me.optY.Location = New System.Drawing.Point(23, 19)
        Me.optY.Name = "optY"
        Me.optY.Size = New System.Drawing.Size(43, 17)
        Me.optY.TabIndex = 0
        Me.optY.TabStop = True
        Me.optY.Text = "Yes"
        Me.optY.UseVisualStyleBackColor = True
        '
        'TaxCode
        '
        Me.TaxCode.Location = New System.Drawing.Point(169, 54)
        Me.TaxCode.Name = "TaxCode"
        Me.TaxCode.Size = New System.Drawing.Size(93, 20)
        Me.TaxCode.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tax code at date of leaving *"
        '
        'DateOfLeaving
        '
        Me.DateOfLeaving.Location = New System.Drawing.Point(169, 26)
        Me.DateOfLeaving.Name = "DateOfLeaving"
        Me.DateOfLeaving.Size = New System.Drawing.Size(93, 20)
        Me.DateOfLeaving.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Date of leaving *"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(0, 20)
        Me.TextBox1.TabIndex = 0
        '
        'WizEmp3a
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(412, 432)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.P45Frame)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PrevBtn)
        Me.Controls.Add(Me.NextBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WizEmp3a"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Add New Employee"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.P45Frame.ResumeLayout(False)
        Me.P45Frame.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents NextBtn As System.Windows.Forms.Button
    Friend WithEvents PrevBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optC As System.Windows.Forms.RadioButton
    Friend WithEvents optB As System.Windows.Forms.RadioButton
    Friend WithEvents optA As System.Windows.Forms.RadioButton
    Friend WithEvents P45Frame As System.Windows.Forms.GroupBox
    Friend WithEvents TotalTax As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TotalPay As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optN As System.Windows.Forms.RadioButton
    Friend WithEvents optY As System.Windows.Forms.RadioButton
    Friend WithEvents TaxCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateOfLeaving As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
