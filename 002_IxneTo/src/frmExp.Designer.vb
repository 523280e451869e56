<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmExp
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
	Public WithEvents Opt2Btn As System.Windows.Forms.Button
	Public WithEvents Opt1Btn As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExp))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Opt2Btn = New System.Windows.Forms.Button()
		Me.Opt1Btn = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'Opt2Btn
		'
		Me.Opt2Btn.BackColor = System.Drawing.SystemColors.Control
		Me.Opt2Btn.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt2Btn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt2Btn.Location = New System.Drawing.Point(8, 103)
		Me.Opt2Btn.Name = "Opt2Btn"
		Me.Opt2Btn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt2Btn.Size = New System.Drawing.Size(310, 47)
		Me.Opt2Btn.TabIndex = 2
		Me.Opt2Btn.Text = "Cancel"
		Me.Opt2Btn.UseVisualStyleBackColor = False
		'
		'Opt1Btn
		'
		Me.Opt1Btn.BackColor = System.Drawing.SystemColors.Control
		Me.Opt1Btn.Cursor = System.Windows.Forms.Cursors.Default
		Me.Opt1Btn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Opt1Btn.Location = New System.Drawing.Point(8, 50)
		Me.Opt1Btn.Name = "Opt1Btn"
		Me.Opt1Btn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Opt1Btn.Size = New System.Drawing.Size(310, 47)
		Me.Opt1Btn.TabIndex = 1
		Me.Opt1Btn.Text = "Command1"
		Me.Opt1Btn.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(310, 39)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Please be advised that this license expired on dd/MM/yyyy."
		'
		'frmExp
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(328, 159)
		Me.ControlBox = False
		Me.Controls.Add(Me.Opt2Btn)
		Me.Controls.Add(Me.Opt1Btn)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmExp"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "   License Expired"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
