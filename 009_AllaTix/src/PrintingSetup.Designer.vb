<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintingSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintingSetup))
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.P45VO = New System.Windows.Forms.TextBox()
        Me.P45HO = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.P60VO = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.P60HO = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optLaser = New System.Windows.Forms.RadioButton()
        Me.optPlain = New System.Windows.Forms.RadioButton()
        Me.gbPSP = New System.Windows.Forms.GroupBox()
        Me.chkFPFP = New System.Windows.Forms.CheckBox()
        Me.chkPPSASD = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optP60Pre = New System.Windows.Forms.RadioButton()
        Me.optP60Plain = New System.Windows.Forms.RadioButton()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbPSP.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseBtn
        '
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(355, 277)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(81, 25)
        Me.CloseBtn.TabIndex = 5
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label1)
        Me.GroupBox7.Controls.Add(Me.P45VO)
        Me.GroupBox7.Controls.Add(Me.P45HO)
        Me.GroupBox7.Controls.Add(Me.Label2)
        Me.GroupBox7.Location = New System.Drawing.Point(9, 12)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(170, 82)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = " P45 Print Offset "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Vertical"
        '
        'P45VO
        '
        Me.P45VO.Location = New System.Drawing.Point(76, 19)
        Me.P45VO.Name = "P45VO"
        Me.P45VO.Size = New System.Drawing.Size(77, 20)
        Me.P45VO.TabIndex = 1
        Me.P45VO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P45HO
        '
        Me.P45HO.Location = New System.Drawing.Point(76, 45)
        Me.P45HO.Name = "P45HO"
        Me.P45HO.Size = New System.Drawing.Size(77, 20)
        Me.P45HO.TabIndex = 3
        Me.P45HO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Horizontal"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.P60VO)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.P60HO)
        Me.GroupBox6.Location = New System.Drawing.Point(9, 101)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(170, 82)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = " P60 Print Offset "
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Vertical"
        '
        'P60VO
        '
        Me.P60VO.Location = New System.Drawing.Point(76, 19)
        Me.P60VO.Name = "P60VO"
        Me.P60VO.Size = New System.Drawing.Size(77, 20)
        Me.P60VO.TabIndex = 1
        Me.P60VO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Horizontal"
        '
        'P60HO
        '
        Me.P60HO.Location = New System.Drawing.Point(76, 45)
        Me.P60HO.Name = "P60HO"
        Me.P60HO.Size = New System.Drawing.Size(77, 20)
        Me.P60HO.TabIndex = 3
        Me.P60HO.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optLaser)
        Me.GroupBox2.Controls.Add(Me.optPlain)
        Me.GroupBox2.Location = New System.Drawing.Point(184, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(253, 82)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "P45 Paper Print Options "
        '
        'optLaser
        '
        Me.optLaser.AutoSize = True
        Me.optLaser.Location = New System.Drawing.Point(16, 45)
        Me.optLaser.Name = "optLaser"
        Me.optLaser.Size = New System.Drawing.Size(215, 17)
        Me.optLaser.TabIndex = 1
        Me.optLaser.TabStop = True
        Me.optLaser.Text = "Use pre-printed P45 (Laser-Sheet) paper"
        Me.optLaser.UseVisualStyleBackColor = True
        '
        'optPlain
        '
        Me.optPlain.AutoSize = True
        Me.optPlain.Location = New System.Drawing.Point(16, 22)
        Me.optPlain.Name = "optPlain"
        Me.optPlain.Size = New System.Drawing.Size(99, 17)
        Me.optPlain.TabIndex = 0
        Me.optPlain.TabStop = True
        Me.optPlain.Text = "Use plain paper"
        Me.optPlain.UseVisualStyleBackColor = True
        '
        'gbPSP
        '
        Me.gbPSP.Controls.Add(Me.chkFPFP)
        Me.gbPSP.Controls.Add(Me.chkPPSASD)
        Me.gbPSP.Location = New System.Drawing.Point(184, 189)
        Me.gbPSP.Name = "gbPSP"
        Me.gbPSP.Size = New System.Drawing.Size(252, 82)
        Me.gbPSP.TabIndex = 4
        Me.gbPSP.TabStop = False
        Me.gbPSP.Text = " Payslip Print Options "
        '
        'chkFPFP
        '
        Me.chkFPFP.Location = New System.Drawing.Point(15, 17)
        Me.chkFPFP.Name = "chkFPFP"
        Me.chkFPFP.Size = New System.Drawing.Size(200, 24)
        Me.chkFPFP.TabIndex = 0
        Me.chkFPFP.Text = "Flag Payslips for printing"
        Me.chkFPFP.UseVisualStyleBackColor = True
        '
        'chkPPSASD
        '
        Me.chkPPSASD.Location = New System.Drawing.Point(15, 43)
        Me.chkPPSASD.Name = "chkPPSASD"
        Me.chkPPSASD.Size = New System.Drawing.Size(200, 24)
        Me.chkPPSASD.TabIndex = 1
        Me.chkPPSASD.Text = "Print Payslips as a Single Document"
        Me.chkPPSASD.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optP60Pre)
        Me.GroupBox1.Controls.Add(Me.optP60Plain)
        Me.GroupBox1.Location = New System.Drawing.Point(184, 101)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(253, 82)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "P60 Paper Print Options "
        '
        'optP60Pre
        '
        Me.optP60Pre.AutoSize = True
        Me.optP60Pre.Location = New System.Drawing.Point(16, 45)
        Me.optP60Pre.Name = "optP60Pre"
        Me.optP60Pre.Size = New System.Drawing.Size(218, 17)
        Me.optP60Pre.TabIndex = 1
        Me.optP60Pre.TabStop = True
        Me.optP60Pre.Text = "Use pre-printed P60 (Single-Sheet) paper"
        Me.optP60Pre.UseVisualStyleBackColor = True
        '
        'optP60Plain
        '
        Me.optP60Plain.AutoSize = True
        Me.optP60Plain.Location = New System.Drawing.Point(16, 22)
        Me.optP60Plain.Name = "optP60Plain"
        Me.optP60Plain.Size = New System.Drawing.Size(99, 17)
        Me.optP60Plain.TabIndex = 0
        Me.optP60Plain.TabStop = True
        Me.optP60Plain.Text = "Use plain paper"
        Me.optP60Plain.UseVisualStyleBackColor = True
        '
        'PrintingSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(451, 312)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbPSP)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CloseBtn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintingSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Printing Options"
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbPSP.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents CloseBtn As Button
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents P45VO As TextBox
    Friend WithEvents P45HO As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents P60VO As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents P60HO As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents optLaser As RadioButton
    Friend WithEvents optPlain As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents optP60Pre As RadioButton
    Friend WithEvents optP60Plain As RadioButton
    Public WithEvents gbPSP As GroupBox
    Public WithEvents chkFPFP As CheckBox
    Public WithEvents chkPPSASD As CheckBox
End Class
