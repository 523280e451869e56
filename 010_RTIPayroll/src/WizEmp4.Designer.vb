<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizEmp4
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizEmp4))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.NextBtn = New System.Windows.Forms.Button()
        Me.PrevBtn = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optN = New System.Windows.Forms.RadioButton()
        Me.optY = New System.Windows.Forms.RadioButton()
        Me.TaxCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboNILetters = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboPlanTyp = New System.Windows.Forms.ComboBox()
        Me.optSLN = New System.Windows.Forms.RadioButton()
        Me.optSLY = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.optEDN = New System.Windows.Forms.RadioButton()
        Me.optEDY = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.optPGLN = New System.Windows.Forms.RadioButton()
        Me.optPGLY = New System.Windows.Forms.RadioButton()
        Me.WorkPlacePC = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(268, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "* denotes a required field"
        '
        'CancelBtn
        '
        Me.CancelBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CancelBtn.Location = New System.Drawing.Point(12, 456)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 11
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'NextBtn
        '
        Me.NextBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextBtn.Location = New System.Drawing.Point(302, 456)
        Me.NextBtn.Name = "NextBtn"
        Me.NextBtn.Size = New System.Drawing.Size(75, 23)
        Me.NextBtn.TabIndex = 13
        Me.NextBtn.Text = "Next >"
        Me.NextBtn.UseVisualStyleBackColor = True
        '
        'PrevBtn
        '
        Me.PrevBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrevBtn.Location = New System.Drawing.Point(221, 456)
        Me.PrevBtn.Name = "PrevBtn"
        Me.PrevBtn.Size = New System.Drawing.Size(75, 23)
        Me.PrevBtn.TabIndex = 12
        Me.PrevBtn.Text = "< Back"
        Me.PrevBtn.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optN)
        Me.GroupBox2.Controls.Add(Me.optY)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 53)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(365, 48)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Is this on a week 1 / month 1 basis? *"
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
        Me.TaxCode.Location = New System.Drawing.Point(213, 27)
        Me.TaxCode.Name = "TaxCode"
        Me.TaxCode.Size = New System.Drawing.Size(93, 20)
        Me.TaxCode.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Tax code *"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 113)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(148, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "National Insurance Category *"
        '
        'cboNILetters
        '
        Me.cboNILetters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNILetters.FormattingEnabled = True
        Me.cboNILetters.Location = New System.Drawing.Point(213, 110)
        Me.cboNILetters.Name = "cboNILetters"
        Me.cboNILetters.Size = New System.Drawing.Size(51, 21)
        Me.cboNILetters.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboPlanTyp)
        Me.GroupBox1.Controls.Add(Me.optSLN)
        Me.GroupBox1.Controls.Add(Me.optSLY)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 163)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(365, 48)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Student Loan Deductions Apply? *"
        '
        'cboPlanTyp
        '
        Me.cboPlanTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanTyp.FormattingEnabled = True
        Me.cboPlanTyp.Location = New System.Drawing.Point(198, 18)
        Me.cboPlanTyp.Name = "cboPlanTyp"
        Me.cboPlanTyp.Size = New System.Drawing.Size(111, 21)
        Me.cboPlanTyp.TabIndex = 2
        '
        'optSLN
        '
        Me.optSLN.AutoSize = True
        Me.optSLN.Location = New System.Drawing.Point(86, 19)
        Me.optSLN.Name = "optSLN"
        Me.optSLN.Size = New System.Drawing.Size(39, 17)
        Me.optSLN.TabIndex = 1
        Me.optSLN.TabStop = True
        Me.optSLN.Text = "No"
        Me.optSLN.UseVisualStyleBackColor = True
        '
        'optSLY
        '
        Me.optSLY.AutoSize = True
        Me.optSLY.Location = New System.Drawing.Point(23, 19)
        Me.optSLY.Name = "optSLY"
        Me.optSLY.Size = New System.Drawing.Size(43, 17)
        Me.optSLY.TabIndex = 0
        Me.optSLY.TabStop = True
        Me.optSLY.Text = "Yes"
        Me.optSLY.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optEDN)
        Me.GroupBox3.Controls.Add(Me.optEDY)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 280)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(365, 48)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Is this employee a director? *"
        '
        'optEDN
        '
        Me.optEDN.AutoSize = True
        Me.optEDN.Location = New System.Drawing.Point(86, 19)
        Me.optEDN.Name = "optEDN"
        Me.optEDN.Size = New System.Drawing.Size(39, 17)
        Me.optEDN.TabIndex = 1
        Me.optEDN.TabStop = True
        Me.optEDN.Text = "No"
        Me.optEDN.UseVisualStyleBackColor = True
        '
        'optEDY
        '
        Me.optEDY.AutoSize = True
        Me.optEDY.Location = New System.Drawing.Point(23, 19)
        Me.optEDY.Name = "optEDY"
        Me.optEDY.Size = New System.Drawing.Size(43, 17)
        Me.optEDY.TabIndex = 0
        Me.optEDY.TabStop = True
        Me.optEDY.Text = "Yes"
        Me.optEDY.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optPGLN)
        Me.GroupBox4.Controls.Add(Me.optPGLY)
        Me.GroupBox4.Location = New System.Drawing.Point(15, 217)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(365, 48)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Postgraduate Loan Deductions Apply? *"
        '
        'optPGLN
        '
        Me.optPGLN.AutoSize = True
        Me.optPGLN.Location = New System.Drawing.Point(86, 19)
        Me.optPGLN.Name = "optPGLN"
        Me.optPGLN.Size = New System.Drawing.Size(39, 17)
        Me.optPGLN.TabIndex = 1
        Me.optPGLN.TabStop = True
        Me.optPGLN.Text = "No"
        Me.optPGLN.UseVisualStyleBackColor = True
        '
        'optPGLY
        '
        Me.optPGLY.AutoSize = True
        Me.optPGLY.Location = New System.Drawing.Point(23, 19)
        Me.optPGLY.Name = "optPGLY"
        Me.optPGLY.Size = New System.Drawing.Size(43, 17)
        Me.optPGLY.TabIndex = 0
        Me.optPGLY.TabStop = True
        Me.optPGLY.Text = "Yes"
        Me.optPGLY.UseVisualStyleBackColor = True
        '
        'WorkPlacePC
        '
        Me.WorkPlacePC.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.WorkPlacePC.Location = New System.Drawing.Point(213, 137)
        Me.WorkPlacePC.MaxLength = 10
        Me.WorkPlacePC.Name = "WorkPlacePC"
        Me.WorkPlacePC.Size = New System.Drawing.Size(67, 20)
        Me.WorkPlacePC.TabIndex = 7
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(12, 140)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(107, 13)
        Me.Label35.TabIndex = 6
        Me.Label35.Text = "Workplace Postcode"
        '
        'WizEmp4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(397, 491)
        Me.Controls.Add(Me.WorkPlacePC)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboNILetters)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TaxCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PrevBtn)
        Me.Controls.Add(Me.NextBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WizEmp4"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Add New Employee"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents NextBtn As System.Windows.Forms.Button
    Friend WithEvents PrevBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optN As System.Windows.Forms.RadioButton
    Friend WithEvents optY As System.Windows.Forms.RadioButton
    Friend WithEvents TaxCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboNILetters As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optSLN As System.Windows.Forms.RadioButton
    Friend WithEvents optSLY As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents optEDN As System.Windows.Forms.RadioButton
    Friend WithEvents optEDY As System.Windows.Forms.RadioButton
    Friend WithEvents cboPlanTyp As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents optPGLN As System.Windows.Forms.RadioButton
    Friend WithEvents optPGLY As System.Windows.Forms.RadioButton
    Friend WithEvents WorkPlacePC As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
End Class
