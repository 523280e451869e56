<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNetToGross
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNetToGross))
        Me.lblGPH = New System.Windows.Forms.Label()
        Me.netAmt = New System.Windows.Forms.TextBox()
        Me.GrossAmt = New System.Windows.Forms.TextBox()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.lblGPD = New System.Windows.Forms.Label()
        Me.CalcBtn = New System.Windows.Forms.Button()
        Me.OKBtn = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TaxAmt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtEmeConts = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.StudLoan = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPGLoan = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.EPC = New System.Windows.Forms.TextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.NonNIC = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblGPH
        '
        Me.lblGPH.AutoSize = True
        Me.lblGPH.Location = New System.Drawing.Point(7, 15)
        Me.lblGPH.Name = "lblGPH"
        Me.lblGPH.Size = New System.Drawing.Size(97, 13)
        Me.lblGPH.TabIndex = 0
        Me.lblGPH.Text = "Target Net Amount"
        '
        'netAmt
        '
        Me.netAmt.Location = New System.Drawing.Point(175, 12)
        Me.netAmt.Name = "netAmt"
        Me.netAmt.Size = New System.Drawing.Size(100, 20)
        Me.netAmt.TabIndex = 1
        Me.netAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GrossAmt
        '
        Me.GrossAmt.Location = New System.Drawing.Point(175, 83)
        Me.GrossAmt.Name = "GrossAmt"
        Me.GrossAmt.ReadOnly = True
        Me.GrossAmt.Size = New System.Drawing.Size(100, 20)
        Me.GrossAmt.TabIndex = 5
        Me.GrossAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CancelBtn
        '
        Me.CancelBtn.Location = New System.Drawing.Point(200, 265)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 19
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'lblGPD
        '
        Me.lblGPD.AutoSize = True
        Me.lblGPD.Location = New System.Drawing.Point(7, 86)
        Me.lblGPD.Name = "lblGPD"
        Me.lblGPD.Size = New System.Drawing.Size(73, 13)
        Me.lblGPD.TabIndex = 4
        Me.lblGPD.Text = "Gross Amount"
        '
        'CalcBtn
        '
        Me.CalcBtn.Location = New System.Drawing.Point(175, 38)
        Me.CalcBtn.Name = "CalcBtn"
        Me.CalcBtn.Size = New System.Drawing.Size(100, 23)
        Me.CalcBtn.TabIndex = 2
        Me.CalcBtn.Text = "Calculate"
        Me.CalcBtn.UseVisualStyleBackColor = True
        '
        'OKBtn
        '
        Me.OKBtn.Location = New System.Drawing.Point(119, 265)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(75, 23)
        Me.OKBtn.TabIndex = 18
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "PAYE Tax"
        '
        'TaxAmt
        '
        Me.TaxAmt.Location = New System.Drawing.Point(175, 109)
        Me.TaxAmt.Name = "TaxAmt"
        Me.TaxAmt.ReadOnly = True
        Me.TaxAmt.Size = New System.Drawing.Size(100, 20)
        Me.TaxAmt.TabIndex = 7
        Me.TaxAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 138)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Employee NI Contributions"
        '
        'txtEmeConts
        '
        Me.txtEmeConts.Location = New System.Drawing.Point(175, 135)
        Me.txtEmeConts.Name = "txtEmeConts"
        Me.txtEmeConts.ReadOnly = True
        Me.txtEmeConts.Size = New System.Drawing.Size(100, 20)
        Me.txtEmeConts.TabIndex = 9
        Me.txtEmeConts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 164)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Student Loan"
        '
        'StudLoan
        '
        Me.StudLoan.Location = New System.Drawing.Point(175, 161)
        Me.StudLoan.Name = "StudLoan"
        Me.StudLoan.ReadOnly = True
        Me.StudLoan.Size = New System.Drawing.Size(100, 20)
        Me.StudLoan.TabIndex = 11
        Me.StudLoan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 190)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Postgraduate Loan"
        '
        'txtPGLoan
        '
        Me.txtPGLoan.Location = New System.Drawing.Point(175, 187)
        Me.txtPGLoan.Name = "txtPGLoan"
        Me.txtPGLoan.ReadOnly = True
        Me.txtPGLoan.Size = New System.Drawing.Size(100, 20)
        Me.txtPGLoan.TabIndex = 13
        Me.txtPGLoan.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 216)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(158, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Employee Pension Contributions"
        '
        'EPC
        '
        Me.EPC.Location = New System.Drawing.Point(175, 213)
        Me.EPC.Name = "EPC"
        Me.EPC.ReadOnly = True
        Me.EPC.Size = New System.Drawing.Size(100, 20)
        Me.EPC.TabIndex = 15
        Me.EPC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(10, 64)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(265, 13)
        Me.ProgressBar1.TabIndex = 3
        '
        'NonNIC
        '
        Me.NonNIC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NonNIC.Location = New System.Drawing.Point(175, 239)
        Me.NonNIC.Name = "NonNIC"
        Me.NonNIC.ReadOnly = True
        Me.NonNIC.Size = New System.Drawing.Size(100, 20)
        Me.NonNIC.TabIndex = 17
        Me.NonNIC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(7, 242)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(137, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Calculated Net Amount"
        '
        'frmNetToGross
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(289, 296)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.NonNIC)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.EPC)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtPGLoan)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.StudLoan)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtEmeConts)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TaxAmt)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.CalcBtn)
        Me.Controls.Add(Me.lblGPD)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.GrossAmt)
        Me.Controls.Add(Me.netAmt)
        Me.Controls.Add(Me.lblGPH)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNetToGross"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Net to Gross"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblGPH As System.Windows.Forms.Label
    Friend WithEvents netAmt As System.Windows.Forms.TextBox
    Friend WithEvents GrossAmt As System.Windows.Forms.TextBox
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents lblGPD As System.Windows.Forms.Label
    Friend WithEvents CalcBtn As System.Windows.Forms.Button
    Friend WithEvents OKBtn As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TaxAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtEmeConts As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents StudLoan As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPGLoan As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents EPC As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents NonNIC As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
