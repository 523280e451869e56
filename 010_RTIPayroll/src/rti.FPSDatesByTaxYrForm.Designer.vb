<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFPSTaxYr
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFPSTaxYr))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.opt1819 = New System.Windows.Forms.RadioButton()
        Me.OKBtn = New System.Windows.Forms.Button()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.opt1920 = New System.Windows.Forms.RadioButton()
        Me.opt2021 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 50)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Full Payment Submissions are due for more than one tax year.  Each tax year will " &
    "need to be done separately.  Please select the tax year that you would like to p" &
    "rocess first."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.opt2021)
        Me.GroupBox1.Controls.Add(Me.opt1920)
        Me.GroupBox1.Controls.Add(Me.opt1819)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 62)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(333, 52)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Tax year to which the submission relates "
        '
        'opt1819
        '
        Me.opt1819.AutoSize = True
        Me.opt1819.Location = New System.Drawing.Point(6, 19)
        Me.opt1819.Name = "opt1819"
        Me.opt1819.Size = New System.Drawing.Size(64, 17)
        Me.opt1819.TabIndex = 0
        Me.opt1819.TabStop = True
        Me.opt1819.Text = "2018-19"
        Me.opt1819.UseVisualStyleBackColor = True
        '
        'OKBtn
        '
        Me.OKBtn.Location = New System.Drawing.Point(192, 120)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(75, 23)
        Me.OKBtn.TabIndex = 2
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = True
        '
        'CancelBtn
        '
        Me.CancelBtn.Location = New System.Drawing.Point(273, 120)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 3
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'opt1920
        '
        Me.opt1920.AutoSize = True
        Me.opt1920.Location = New System.Drawing.Point(95, 19)
        Me.opt1920.Name = "opt1920"
        Me.opt1920.Size = New System.Drawing.Size(64, 17)
        Me.opt1920.TabIndex = 1
        Me.opt1920.TabStop = True
        Me.opt1920.Text = "2019-20"
        Me.opt1920.UseVisualStyleBackColor = True
        '
        'opt2021
        '
        Me.opt2021.AutoSize = True
        Me.opt2021.Location = New System.Drawing.Point(177, 19)
        Me.opt2021.Name = "opt2021"
        Me.opt2021.Size = New System.Drawing.Size(64, 17)
        Me.opt2021.TabIndex = 2
        Me.opt2021.TabStop = True
        Me.opt2021.Text = "2020-21"
        Me.opt2021.UseVisualStyleBackColor = True
        '
        'frmFPSTaxYr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 160)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFPSTaxYr"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Full Payment Submission"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OKBtn As System.Windows.Forms.Button
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents opt1819 As System.Windows.Forms.RadioButton
    Friend WithEvents opt2021 As System.Windows.Forms.RadioButton
    Friend WithEvents opt1920 As System.Windows.Forms.RadioButton
End Class
