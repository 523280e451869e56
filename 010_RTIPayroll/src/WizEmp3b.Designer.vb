<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizEmp3b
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizEmp3b))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.NextBtn = New System.Windows.Forms.Button()
        Me.PrevBtn = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optEEACN = New System.Windows.Forms.RadioButton()
        Me.optEEACY = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optEPM6N = New System.Windows.Forms.RadioButton()
        Me.optEPM6Y = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.optINOut = New System.Windows.Forms.RadioButton()
        Me.optUnder183 = New System.Windows.Forms.RadioButton()
        Me.optOver183 = New System.Windows.Forms.RadioButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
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
        Me.CancelBtn.TabIndex = 5
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'NextBtn
        '
        Me.NextBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextBtn.Location = New System.Drawing.Point(317, 397)
        Me.NextBtn.Name = "NextBtn"
        Me.NextBtn.Size = New System.Drawing.Size(75, 23)
        Me.NextBtn.TabIndex = 7
        Me.NextBtn.Text = "Next >"
        Me.NextBtn.UseVisualStyleBackColor = True
        '
        'PrevBtn
        '
        Me.PrevBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrevBtn.Location = New System.Drawing.Point(236, 397)
        Me.PrevBtn.Name = "PrevBtn"
        Me.PrevBtn.Size = New System.Drawing.Size(75, 23)
        Me.PrevBtn.TabIndex = 6
        Me.PrevBtn.Text = "< Back"
        Me.PrevBtn.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optEEACN)
        Me.GroupBox1.Controls.Add(Me.optEEACY)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(380, 52)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Is the employee a European Economic Area citizen? *"
        '
        'optEEACN
        '
        Me.optEEACN.AutoSize = True
        Me.optEEACN.Location = New System.Drawing.Point(81, 19)
        Me.optEEACN.Name = "optEEACN"
        Me.optEEACN.Size = New System.Drawing.Size(39, 17)
        Me.optEEACN.TabIndex = 1
        Me.optEEACN.TabStop = True
        Me.optEEACN.Text = "No"
        Me.optEEACN.UseVisualStyleBackColor = True
        '
        'optEEACY
        '
        Me.optEEACY.AutoSize = True
        Me.optEEACY.Location = New System.Drawing.Point(18, 19)
        Me.optEEACY.Name = "optEEACY"
        Me.optEEACY.Size = New System.Drawing.Size(43, 17)
        Me.optEEACY.TabIndex = 0
        Me.optEEACY.TabStop = True
        Me.optEEACY.Text = "Yes"
        Me.optEEACY.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optEPM6N)
        Me.GroupBox2.Controls.Add(Me.optEPM6Y)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 86)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(380, 55)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Is this an EPM6 (Modified) scheme? *"
        '
        'optEPM6N
        '
        Me.optEPM6N.AutoSize = True
        Me.optEPM6N.Location = New System.Drawing.Point(81, 19)
        Me.optEPM6N.Name = "optEPM6N"
        Me.optEPM6N.Size = New System.Drawing.Size(39, 17)
        Me.optEPM6N.TabIndex = 1
        Me.optEPM6N.TabStop = True
        Me.optEPM6N.Text = "No"
        Me.optEPM6N.UseVisualStyleBackColor = True
        '
        'optEPM6Y
        '
        Me.optEPM6Y.AutoSize = True
        Me.optEPM6Y.Location = New System.Drawing.Point(18, 19)
        Me.optEPM6Y.Name = "optEPM6Y"
        Me.optEPM6Y.Size = New System.Drawing.Size(43, 17)
        Me.optEPM6Y.TabIndex = 0
        Me.optEPM6Y.TabStop = True
        Me.optEPM6Y.Text = "Yes"
        Me.optEPM6Y.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optINOut)
        Me.GroupBox3.Controls.Add(Me.optUnder183)
        Me.GroupBox3.Controls.Add(Me.optOver183)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 147)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(380, 100)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Seconded Employee Statement *"
        '
        'optINOut
        '
        Me.optINOut.AutoSize = True
        Me.optINOut.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optINOut.Location = New System.Drawing.Point(18, 65)
        Me.optINOut.Name = "optINOut"
        Me.optINOut.Size = New System.Drawing.Size(342, 30)
        Me.optINOut.TabIndex = 2
        Me.optINOut.TabStop = True
        Me.optINOut.Text = "C. Will be working for the employer both inside and outside the UK, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "but will be living abroad."
        Me.optINOut.UseVisualStyleBackColor = True
        '
        'optUnder183
        '
        Me.optUnder183.AutoSize = True
        Me.optUnder183.Location = New System.Drawing.Point(18, 42)
        Me.optUnder183.Name = "optUnder183"
        Me.optUnder183.Size = New System.Drawing.Size(260, 17)
        Me.optUnder183.TabIndex = 1
        Me.optUnder183.TabStop = True
        Me.optUnder183.Text = "B. Intends to live in the UK for less than 183 days."
        Me.optUnder183.UseVisualStyleBackColor = True
        '
        'optOver183
        '
        Me.optOver183.AutoSize = True
        Me.optOver183.Location = New System.Drawing.Point(18, 19)
        Me.optOver183.Name = "optOver183"
        Me.optOver183.Size = New System.Drawing.Size(253, 17)
        Me.optOver183.TabIndex = 0
        Me.optOver183.TabStop = True
        Me.optOver183.Text = "A. Intends to live in the UK for 183 days or more."
        Me.optOver183.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(0, 20)
        Me.TextBox1.TabIndex = 0
        '
        'WizEmp3b
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(412, 432)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PrevBtn)
        Me.Controls.Add(Me.NextBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WizEmp3b"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Add New Employee"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents NextBtn As System.Windows.Forms.Button
    Friend WithEvents PrevBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents optEEACN As System.Windows.Forms.RadioButton
    Friend WithEvents optEEACY As System.Windows.Forms.RadioButton
    Friend WithEvents optEPM6N As System.Windows.Forms.RadioButton
    Friend WithEvents optEPM6Y As System.Windows.Forms.RadioButton
    Friend WithEvents optINOut As System.Windows.Forms.RadioButton
    Friend WithEvents optUnder183 As System.Windows.Forms.RadioButton
    Friend WithEvents optOver183 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

End Class
