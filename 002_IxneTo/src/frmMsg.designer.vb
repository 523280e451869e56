<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMsg
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtValCode As System.Windows.Forms.TextBox
	Public WithEvents CancelBtn As System.Windows.Forms.Button
	Public WithEvents OKBtn As System.Windows.Forms.Button
	Public WithEvents pinNo As System.Windows.Forms.TextBox
	Public WithEvents LicNo As System.Windows.Forms.TextBox
	Public WithEvents serNo As System.Windows.Forms.TextBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMsg))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtValCode = New System.Windows.Forms.TextBox()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.OKBtn = New System.Windows.Forms.Button()
        Me.pinNo = New System.Windows.Forms.TextBox()
        Me.LicNo = New System.Windows.Forms.TextBox()
        Me.serNo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtValCode
        '
        Me.txtValCode.AcceptsReturn = True
        Me.txtValCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtValCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtValCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtValCode.Location = New System.Drawing.Point(94, 173)
        Me.txtValCode.MaxLength = 8
        Me.txtValCode.Name = "txtValCode"
        Me.txtValCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtValCode.Size = New System.Drawing.Size(113, 20)
        Me.txtValCode.TabIndex = 10
        '
        'CancelBtn
        '
        Me.CancelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CancelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelBtn.Location = New System.Drawing.Point(622, 173)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelBtn.Size = New System.Drawing.Size(97, 25)
        Me.CancelBtn.TabIndex = 8
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = False
        '
        'OKBtn
        '
        Me.OKBtn.BackColor = System.Drawing.SystemColors.Control
        Me.OKBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKBtn.Location = New System.Drawing.Point(518, 173)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKBtn.Size = New System.Drawing.Size(97, 25)
        Me.OKBtn.TabIndex = 7
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = False
        '
        'pinNo
        '
        Me.pinNo.AcceptsReturn = True
        Me.pinNo.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.pinNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.pinNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pinNo.Location = New System.Drawing.Point(94, 101)
        Me.pinNo.MaxLength = 0
        Me.pinNo.Name = "pinNo"
        Me.pinNo.ReadOnly = True
        Me.pinNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pinNo.Size = New System.Drawing.Size(65, 20)
        Me.pinNo.TabIndex = 6
        Me.pinNo.TabStop = False
        '
        'LicNo
        '
        Me.LicNo.AcceptsReturn = True
        Me.LicNo.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.LicNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.LicNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LicNo.Location = New System.Drawing.Point(94, 149)
        Me.LicNo.MaxLength = 0
        Me.LicNo.Name = "LicNo"
        Me.LicNo.ReadOnly = True
        Me.LicNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LicNo.Size = New System.Drawing.Size(625, 20)
        Me.LicNo.TabIndex = 4
        Me.LicNo.TabStop = False
        '
        'serNo
        '
        Me.serNo.AcceptsReturn = True
        Me.serNo.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.serNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.serNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.serNo.Location = New System.Drawing.Point(94, 125)
        Me.serNo.MaxLength = 0
        Me.serNo.Name = "serNo"
        Me.serNo.ReadOnly = True
        Me.serNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.serNo.Size = New System.Drawing.Size(625, 20)
        Me.serNo.TabIndex = 2
        Me.serNo.TabStop = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(6, 173)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(89, 17)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Validation Code"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(6, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(49, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Pin No"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 149)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(70, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "License No"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(6, 125)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(82, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Serial No"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(713, 89)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Unable to confirm license details, please email the following license info to licensing@softwarevendor.example"
        '
        'frmMsg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CancelBtn
        Me.ClientSize = New System.Drawing.Size(726, 209)
        Me.Controls.Add(Me.txtValCode)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.pinNo)
        Me.Controls.Add(Me.LicNo)
        Me.Controls.Add(Me.serNo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMsg"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   License Confirmation "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
