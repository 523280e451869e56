<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AWECalc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AWECalc))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboEPP = New System.Windows.Forms.ComboBox()
        Me.FromDate = New System.Windows.Forms.TextBox()
        Me.ToDate = New System.Windows.Forms.TextBox()
        Me.GrossEarningsForNI = New System.Windows.Forms.TextBox()
        Me.AWE = New System.Windows.Forms.TextBox()
        Me.CalcAWEBtn = New System.Windows.Forms.Button()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Relevant Period"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(171, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "from"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(322, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "to"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(186, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Gross Earning for NI in relevant period"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Employee Pay Period"
        '
        'cboEPP
        '
        Me.cboEPP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEPP.FormattingEnabled = True
        Me.cboEPP.Location = New System.Drawing.Point(204, 63)
        Me.cboEPP.Name = "cboEPP"
        Me.cboEPP.Size = New System.Drawing.Size(240, 21)
        Me.cboEPP.TabIndex = 8
        '
        'FromDate
        '
        Me.FromDate.Location = New System.Drawing.Point(204, 10)
        Me.FromDate.Name = "FromDate"
        Me.FromDate.Size = New System.Drawing.Size(100, 20)
        Me.FromDate.TabIndex = 2
        '
        'ToDate
        '
        Me.ToDate.Location = New System.Drawing.Point(344, 10)
        Me.ToDate.Name = "ToDate"
        Me.ToDate.Size = New System.Drawing.Size(100, 20)
        Me.ToDate.TabIndex = 4
        '
        'GrossEarningsForNI
        '
        Me.GrossEarningsForNI.Location = New System.Drawing.Point(204, 36)
        Me.GrossEarningsForNI.Name = "GrossEarningsForNI"
        Me.GrossEarningsForNI.Size = New System.Drawing.Size(100, 20)
        Me.GrossEarningsForNI.TabIndex = 6
        '
        'AWE
        '
        Me.AWE.Location = New System.Drawing.Point(344, 90)
        Me.AWE.Name = "AWE"
        Me.AWE.ReadOnly = True
        Me.AWE.Size = New System.Drawing.Size(100, 20)
        Me.AWE.TabIndex = 10
        '
        'CalcAWEBtn
        '
        Me.CalcAWEBtn.Location = New System.Drawing.Point(136, 90)
        Me.CalcAWEBtn.Name = "CalcAWEBtn"
        Me.CalcAWEBtn.Size = New System.Drawing.Size(202, 23)
        Me.CalcAWEBtn.TabIndex = 9
        Me.CalcAWEBtn.Text = "Calculate Average Weekly Earnings"
        Me.CalcAWEBtn.UseVisualStyleBackColor = True
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(369, 116)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(75, 23)
        Me.CloseBtn.TabIndex = 11
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'AWECalc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 157)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.CalcAWEBtn)
        Me.Controls.Add(Me.AWE)
        Me.Controls.Add(Me.GrossEarningsForNI)
        Me.Controls.Add(Me.ToDate)
        Me.Controls.Add(Me.FromDate)
        Me.Controls.Add(Me.cboEPP)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AWECalc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Average Weekly Earnings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents cboEPP As ComboBox
    Friend WithEvents FromDate As TextBox
    Friend WithEvents ToDate As TextBox
    Friend WithEvents GrossEarningsForNI As TextBox
    Friend WithEvents AWE As TextBox
    Friend WithEvents CalcAWEBtn As Button
    Friend WithEvents CloseBtn As Button
End Class
