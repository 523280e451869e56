<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EYUMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EYUMenu))
        Me.EYUPrtReceiptBtn = New System.Windows.Forms.Button()
        Me.EYUSubmitBtn = New System.Windows.Forms.Button()
        Me.EYUValidateBtn = New System.Windows.Forms.Button()
        Me.EYUExsDocBtn = New System.Windows.Forms.Button()
        Me.EYUNewDocBtn = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DataEntryBtn = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboTY = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'EYUPrtReceiptBtn
        '
        Me.EYUPrtReceiptBtn.Location = New System.Drawing.Point(92, 287)
        Me.EYUPrtReceiptBtn.Name = "EYUPrtReceiptBtn"
        Me.EYUPrtReceiptBtn.Size = New System.Drawing.Size(110, 42)
        Me.EYUPrtReceiptBtn.TabIndex = 4
        Me.EYUPrtReceiptBtn.Text = "View Receipt"
        Me.EYUPrtReceiptBtn.UseVisualStyleBackColor = True
        '
        'EYUSubmitBtn
        '
        Me.EYUSubmitBtn.Location = New System.Drawing.Point(92, 235)
        Me.EYUSubmitBtn.Name = "EYUSubmitBtn"
        Me.EYUSubmitBtn.Size = New System.Drawing.Size(110, 42)
        Me.EYUSubmitBtn.TabIndex = 3
        Me.EYUSubmitBtn.Text = "Submit Data"
        Me.EYUSubmitBtn.UseVisualStyleBackColor = True
        '
        'EYUValidateBtn
        '
        Me.EYUValidateBtn.Location = New System.Drawing.Point(92, 183)
        Me.EYUValidateBtn.Name = "EYUValidateBtn"
        Me.EYUValidateBtn.Size = New System.Drawing.Size(110, 42)
        Me.EYUValidateBtn.TabIndex = 2
        Me.EYUValidateBtn.Text = "Validate Data"
        Me.EYUValidateBtn.UseVisualStyleBackColor = True
        '
        'EYUExsDocBtn
        '
        Me.EYUExsDocBtn.Location = New System.Drawing.Point(92, 131)
        Me.EYUExsDocBtn.Name = "EYUExsDocBtn"
        Me.EYUExsDocBtn.Size = New System.Drawing.Size(110, 42)
        Me.EYUExsDocBtn.TabIndex = 1
        Me.EYUExsDocBtn.Text = "Import File"
        Me.EYUExsDocBtn.UseVisualStyleBackColor = True
        '
        'EYUNewDocBtn
        '
        Me.EYUNewDocBtn.Location = New System.Drawing.Point(92, 79)
        Me.EYUNewDocBtn.Name = "EYUNewDocBtn"
        Me.EYUNewDocBtn.Size = New System.Drawing.Size(110, 42)
        Me.EYUNewDocBtn.TabIndex = 0
        Me.EYUNewDocBtn.Text = "Open Template"
        Me.EYUNewDocBtn.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(34, 447)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(294, 15)
        Me.ProgressBar1.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DataEntryBtn)
        Me.GroupBox3.Controls.Add(Me.EYUNewDocBtn)
        Me.GroupBox3.Controls.Add(Me.EYUExsDocBtn)
        Me.GroupBox3.Controls.Add(Me.EYUPrtReceiptBtn)
        Me.GroupBox3.Controls.Add(Me.EYUValidateBtn)
        Me.GroupBox3.Controls.Add(Me.EYUSubmitBtn)
        Me.GroupBox3.Location = New System.Drawing.Point(34, 67)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(294, 356)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'DataEntryBtn
        '
        Me.DataEntryBtn.Location = New System.Drawing.Point(92, 27)
        Me.DataEntryBtn.Name = "DataEntryBtn"
        Me.DataEntryBtn.Size = New System.Drawing.Size(110, 42)
        Me.DataEntryBtn.TabIndex = 5
        Me.DataEntryBtn.Text = "Data Entry"
        Me.DataEntryBtn.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 431)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboTY)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(34, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(294, 49)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Related Tax Year "
        '
        'cboTY
        '
        Me.cboTY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTY.FormattingEnabled = True
        Me.cboTY.Location = New System.Drawing.Point(194, 16)
        Me.cboTY.Name = "cboTY"
        Me.cboTY.Size = New System.Drawing.Size(94, 21)
        Me.cboTY.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(185, 30)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Please select the tax year that the EYU is in respect of"
        '
        'EYUMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(359, 482)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EYUMenu"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Earlier Year Update"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EYUPrtReceiptBtn As System.Windows.Forms.Button
    Friend WithEvents EYUSubmitBtn As System.Windows.Forms.Button
    Friend WithEvents EYUValidateBtn As System.Windows.Forms.Button
    Friend WithEvents EYUExsDocBtn As System.Windows.Forms.Button
    Friend WithEvents EYUNewDocBtn As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DataEntryBtn As System.Windows.Forms.Button
    Friend WithEvents cboTY As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
