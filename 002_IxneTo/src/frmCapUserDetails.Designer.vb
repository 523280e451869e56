<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCapUserDetails
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents CancelBtn As System.Windows.Forms.Button
	Public WithEvents OkBtn As System.Windows.Forms.Button
	Public WithEvents txtPIN As System.Windows.Forms.TextBox
	Public WithEvents txtPWD As System.Windows.Forms.TextBox
	Public WithEvents txtUN As System.Windows.Forms.TextBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCapUserDetails))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.CancelBtn = New System.Windows.Forms.Button()
		Me.OkBtn = New System.Windows.Forms.Button()
		Me.txtPIN = New System.Windows.Forms.TextBox()
		Me.txtPWD = New System.Windows.Forms.TextBox()
		Me.txtUN = New System.Windows.Forms.TextBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'CancelBtn
		'
		Me.CancelBtn.BackColor = System.Drawing.SystemColors.Control
		Me.CancelBtn.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelBtn.Location = New System.Drawing.Point(252, 77)
		Me.CancelBtn.Name = "CancelBtn"
		Me.CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelBtn.Size = New System.Drawing.Size(105, 25)
		Me.CancelBtn.TabIndex = 7
		Me.CancelBtn.Text = "Cancel"
		Me.CancelBtn.UseVisualStyleBackColor = False
		'
		'OkBtn
		'
		Me.OkBtn.BackColor = System.Drawing.SystemColors.Control
		Me.OkBtn.Cursor = System.Windows.Forms.Cursors.Default
		Me.OkBtn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OkBtn.Location = New System.Drawing.Point(140, 77)
		Me.OkBtn.Name = "OkBtn"
		Me.OkBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OkBtn.Size = New System.Drawing.Size(105, 25)
		Me.OkBtn.TabIndex = 6
		Me.OkBtn.Text = "OK"
		Me.OkBtn.UseVisualStyleBackColor = False
		'
		'txtPIN
		'
		Me.txtPIN.AcceptsReturn = True
		Me.txtPIN.BackColor = System.Drawing.SystemColors.Window
		Me.txtPIN.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPIN.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPIN.Location = New System.Drawing.Point(108, 54)
		Me.txtPIN.MaxLength = 5
		Me.txtPIN.Name = "txtPIN"
		Me.txtPIN.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPIN.Size = New System.Drawing.Size(65, 20)
		Me.txtPIN.TabIndex = 5
		'
		'txtPWD
		'
		Me.txtPWD.AcceptsReturn = True
		Me.txtPWD.BackColor = System.Drawing.SystemColors.Window
		Me.txtPWD.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPWD.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPWD.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPWD.Location = New System.Drawing.Point(108, 29)
		Me.txtPWD.MaxLength = 0
		Me.txtPWD.Name = "txtPWD"
		Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPWD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPWD.Size = New System.Drawing.Size(249, 20)
		Me.txtPWD.TabIndex = 4
		'
		'txtUN
		'
		Me.txtUN.AcceptsReturn = True
		Me.txtUN.BackColor = System.Drawing.SystemColors.Window
		Me.txtUN.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtUN.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtUN.Location = New System.Drawing.Point(108, 5)
		Me.txtUN.MaxLength = 0
		Me.txtUN.Name = "txtUN"
		Me.txtUN.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtUN.Size = New System.Drawing.Size(249, 20)
		Me.txtUN.TabIndex = 3
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(8, 56)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(94, 17)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "PIN No"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 32)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(94, 17)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "Password"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(94, 17)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Username"
		'
		'frmCapUserDetails
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.CancelBtn
		Me.ClientSize = New System.Drawing.Size(368, 114)
		Me.Controls.Add(Me.CancelBtn)
		Me.Controls.Add(Me.OkBtn)
		Me.Controls.Add(Me.txtPIN)
		Me.Controls.Add(Me.txtPWD)
		Me.Controls.Add(Me.txtUN)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCapUserDetails"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "   Online License Details"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
