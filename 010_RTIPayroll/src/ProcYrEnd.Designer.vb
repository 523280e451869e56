<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProcYrEnd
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProcYrEnd))
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.optSingle = New System.Windows.Forms.RadioButton()
        Me.cboPayrolls = New System.Windows.Forms.ComboBox()
        Me.lblTYED = New System.Windows.Forms.Label()
        Me.ProcBtn = New System.Windows.Forms.Button()
        Me.PrintP60sBtn = New System.Windows.Forms.Button()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.lblPB = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.txtDay = New System.Windows.Forms.TextBox()
        Me.txtMonth = New System.Windows.Forms.TextBox()
        Me.txtYear = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(12, 9)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(329, 118)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = resources.GetString("lblMessage.Text")
        '
        'optAll
        '
        Me.optAll.AutoSize = True
        Me.optAll.Location = New System.Drawing.Point(15, 131)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(75, 17)
        Me.optAll.TabIndex = 1
        Me.optAll.Text = "All Payrolls"
        Me.optAll.UseVisualStyleBackColor = True
        '
        'optSingle
        '
        Me.optSingle.AutoSize = True
        Me.optSingle.Checked = True
        Me.optSingle.Location = New System.Drawing.Point(15, 157)
        Me.optSingle.Name = "optSingle"
        Me.optSingle.Size = New System.Drawing.Size(56, 17)
        Me.optSingle.TabIndex = 4
        Me.optSingle.TabStop = True
        Me.optSingle.Text = "Payroll"
        Me.optSingle.UseVisualStyleBackColor = True
        '
        'cboPayrolls
        '
        Me.cboPayrolls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayrolls.FormattingEnabled = True
        Me.cboPayrolls.Location = New System.Drawing.Point(77, 156)
        Me.cboPayrolls.Name = "cboPayrolls"
        Me.cboPayrolls.Size = New System.Drawing.Size(264, 21)
        Me.cboPayrolls.TabIndex = 5
        '
        'lblTYED
        '
        Me.lblTYED.AutoSize = True
        Me.lblTYED.Location = New System.Drawing.Point(118, 133)
        Me.lblTYED.Name = "lblTYED"
        Me.lblTYED.Size = New System.Drawing.Size(93, 13)
        Me.lblTYED.TabIndex = 2
        Me.lblTYED.Text = "Tax year end date"
        '
        'ProcBtn
        '
        Me.ProcBtn.Location = New System.Drawing.Point(15, 195)
        Me.ProcBtn.Name = "ProcBtn"
        Me.ProcBtn.Size = New System.Drawing.Size(114, 23)
        Me.ProcBtn.TabIndex = 6
        Me.ProcBtn.Text = "Process Year End"
        Me.ProcBtn.UseVisualStyleBackColor = True
        '
        'PrintP60sBtn
        '
        Me.PrintP60sBtn.Enabled = False
        Me.PrintP60sBtn.Location = New System.Drawing.Point(155, 195)
        Me.PrintP60sBtn.Name = "PrintP60sBtn"
        Me.PrintP60sBtn.Size = New System.Drawing.Size(82, 23)
        Me.PrintP60sBtn.TabIndex = 7
        Me.PrintP60sBtn.Text = "Print P60s"
        Me.PrintP60sBtn.UseVisualStyleBackColor = True
        '
        'CancelBtn
        '
        Me.CancelBtn.Location = New System.Drawing.Point(266, 195)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 8
        Me.CancelBtn.Text = "Close"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'lblPB
        '
        Me.lblPB.AutoSize = True
        Me.lblPB.Location = New System.Drawing.Point(12, 237)
        Me.lblPB.Name = "lblPB"
        Me.lblPB.Size = New System.Drawing.Size(0, 13)
        Me.lblPB.TabIndex = 9
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(15, 253)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(326, 23)
        Me.ProgressBar1.TabIndex = 10
        '
        'txtDay
        '
        Me.txtDay.Location = New System.Drawing.Point(225, 130)
        Me.txtDay.MaxLength = 2
        Me.txtDay.Name = "txtDay"
        Me.txtDay.ReadOnly = True
        Me.txtDay.Size = New System.Drawing.Size(26, 20)
        Me.txtDay.TabIndex = 11
        Me.txtDay.Text = "05"
        '
        'txtMonth
        '
        Me.txtMonth.Location = New System.Drawing.Point(258, 130)
        Me.txtMonth.MaxLength = 2
        Me.txtMonth.Name = "txtMonth"
        Me.txtMonth.ReadOnly = True
        Me.txtMonth.Size = New System.Drawing.Size(26, 20)
        Me.txtMonth.TabIndex = 12
        Me.txtMonth.Text = "04"
        '
        'txtYear
        '
        Me.txtYear.Location = New System.Drawing.Point(288, 130)
        Me.txtYear.MaxLength = 4
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(53, 20)
        Me.txtYear.TabIndex = 13
        '
        'ProcYrEnd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(363, 288)
        Me.Controls.Add(Me.txtYear)
        Me.Controls.Add(Me.txtMonth)
        Me.Controls.Add(Me.txtDay)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblPB)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.PrintP60sBtn)
        Me.Controls.Add(Me.ProcBtn)
        Me.Controls.Add(Me.lblTYED)
        Me.Controls.Add(Me.cboPayrolls)
        Me.Controls.Add(Me.optSingle)
        Me.Controls.Add(Me.optAll)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProcYrEnd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Process Year End"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents optAll As System.Windows.Forms.RadioButton
    Friend WithEvents optSingle As System.Windows.Forms.RadioButton
    Friend WithEvents cboPayrolls As System.Windows.Forms.ComboBox
    Friend WithEvents lblTYED As System.Windows.Forms.Label
    Friend WithEvents ProcBtn As System.Windows.Forms.Button
    Friend WithEvents PrintP60sBtn As System.Windows.Forms.Button
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents lblPB As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents txtDay As System.Windows.Forms.TextBox
    Friend WithEvents txtMonth As System.Windows.Forms.TextBox
    Friend WithEvents txtYear As System.Windows.Forms.TextBox

End Class
