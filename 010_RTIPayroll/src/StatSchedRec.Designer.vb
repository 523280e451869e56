<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatSchedRec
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatSchedRec))
        Me.lblEntStart = New System.Windows.Forms.Label
        Me.EntStartDate = New System.Windows.Forms.TextBox
        Me.EntAmount = New System.Windows.Forms.TextBox
        Me.lblAmount = New System.Windows.Forms.Label
        Me.OKBtn = New System.Windows.Forms.Button
        Me.CancelBtn = New System.Windows.Forms.Button
        Me.EntEndDate = New System.Windows.Forms.TextBox
        Me.lblEntEnd = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblEntStart
        '
        Me.lblEntStart.AutoSize = True
        Me.lblEntStart.Location = New System.Drawing.Point(12, 9)
        Me.lblEntStart.Name = "lblEntStart"
        Me.lblEntStart.Size = New System.Drawing.Size(120, 13)
        Me.lblEntStart.TabIndex = 0
        Me.lblEntStart.Text = "Date of SSP entitlement"
        '
        'EntStartDate
        '
        Me.EntStartDate.Location = New System.Drawing.Point(168, 7)
        Me.EntStartDate.Name = "EntStartDate"
        Me.EntStartDate.Size = New System.Drawing.Size(100, 20)
        Me.EntStartDate.TabIndex = 1
        '
        'EntAmount
        '
        Me.EntAmount.Location = New System.Drawing.Point(168, 59)
        Me.EntAmount.Name = "EntAmount"
        Me.EntAmount.Size = New System.Drawing.Size(100, 20)
        Me.EntAmount.TabIndex = 5
        '
        'lblAmount
        '
        Me.lblAmount.AutoSize = True
        Me.lblAmount.Location = New System.Drawing.Point(12, 62)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(67, 13)
        Me.lblAmount.TabIndex = 4
        Me.lblAmount.Text = "SSP Amount"
        '
        'OKBtn
        '
        Me.OKBtn.Location = New System.Drawing.Point(112, 85)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(75, 23)
        Me.OKBtn.TabIndex = 6
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = True
        '
        'CancelBtn
        '
        Me.CancelBtn.Location = New System.Drawing.Point(193, 85)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 7
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'EntEndDate
        '
        Me.EntEndDate.Location = New System.Drawing.Point(168, 33)
        Me.EntEndDate.Name = "EntEndDate"
        Me.EntEndDate.Size = New System.Drawing.Size(100, 20)
        Me.EntEndDate.TabIndex = 3
        '
        'lblEntEnd
        '
        Me.lblEntEnd.AutoSize = True
        Me.lblEntEnd.Location = New System.Drawing.Point(12, 36)
        Me.lblEntEnd.Name = "lblEntEnd"
        Me.lblEntEnd.Size = New System.Drawing.Size(39, 13)
        Me.lblEntEnd.TabIndex = 2
        Me.lblEntEnd.Text = "Label2"
        '
        'StatSchedRec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 117)
        Me.Controls.Add(Me.EntEndDate)
        Me.Controls.Add(Me.lblEntEnd)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.EntAmount)
        Me.Controls.Add(Me.lblAmount)
        Me.Controls.Add(Me.EntStartDate)
        Me.Controls.Add(Me.lblEntStart)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StatSchedRec"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   SSP Schedule Record"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblEntStart As System.Windows.Forms.Label
    Friend WithEvents EntStartDate As System.Windows.Forms.TextBox
    Friend WithEvents EntAmount As System.Windows.Forms.TextBox
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents OKBtn As System.Windows.Forms.Button
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents EntEndDate As System.Windows.Forms.TextBox
    Friend WithEvents lblEntEnd As System.Windows.Forms.Label
End Class
