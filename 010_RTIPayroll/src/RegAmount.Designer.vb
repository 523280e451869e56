<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RegAmount
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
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
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegAmount))
		Me.chkRHW = New System.Windows.Forms.CheckBox()
		Me.chkRDW = New System.Windows.Forms.CheckBox()
		Me.chkRGA = New System.Windows.Forms.CheckBox()
		Me.lblGPH = New System.Windows.Forms.Label()
		Me.lblGPD = New System.Windows.Forms.Label()
		Me.RHW = New System.Windows.Forms.TextBox()
		Me.RDW = New System.Windows.Forms.TextBox()
		Me.RGA = New System.Windows.Forms.TextBox()
		Me.GPH = New System.Windows.Forms.TextBox()
		Me.GPD = New System.Windows.Forms.TextBox()
		Me.GP = New System.Windows.Forms.TextBox()
		Me.Button1 = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'chkRHW
		'
		Me.chkRHW.AutoSize = True
		Me.chkRHW.Location = New System.Drawing.Point(12, 12)
		Me.chkRHW.Name = "chkRHW"
		Me.chkRHW.Size = New System.Drawing.Size(135, 17)
		Me.chkRHW.TabIndex = 0
		Me.chkRHW.Text = "Regular Hours Worked"
		Me.chkRHW.UseVisualStyleBackColor = True
		'
		'chkRDW
		'
		Me.chkRDW.AutoSize = True
		Me.chkRDW.Location = New System.Drawing.Point(12, 40)
		Me.chkRDW.Name = "chkRDW"
		Me.chkRDW.Size = New System.Drawing.Size(131, 17)
		Me.chkRDW.TabIndex = 4
		Me.chkRDW.Text = "Regular Days Worked"
		Me.chkRDW.UseVisualStyleBackColor = True
		'
		'chkRGA
		'
		Me.chkRGA.AutoSize = True
		Me.chkRGA.Location = New System.Drawing.Point(12, 68)
		Me.chkRGA.Name = "chkRGA"
		Me.chkRGA.Size = New System.Drawing.Size(132, 17)
		Me.chkRGA.TabIndex = 8
		Me.chkRGA.Text = "Regular Gross Amount"
		Me.chkRGA.UseVisualStyleBackColor = True
		'
		'lblGPH
		'
		Me.lblGPH.AutoSize = True
		Me.lblGPH.Location = New System.Drawing.Point(259, 13)
		Me.lblGPH.Name = "lblGPH"
		Me.lblGPH.Size = New System.Drawing.Size(79, 13)
		Me.lblGPH.TabIndex = 2
		Me.lblGPH.Text = "Gross Per Hour"
		'
		'lblGPD
		'
		Me.lblGPD.AutoSize = True
		Me.lblGPD.Location = New System.Drawing.Point(259, 41)
		Me.lblGPD.Name = "lblGPD"
		Me.lblGPD.Size = New System.Drawing.Size(75, 13)
		Me.lblGPD.TabIndex = 6
		Me.lblGPD.Text = "Gross Per Day"
		'
		'RHW
		'
		Me.RHW.Location = New System.Drawing.Point(153, 10)
		Me.RHW.Name = "RHW"
		Me.RHW.Size = New System.Drawing.Size(100, 20)
		Me.RHW.TabIndex = 1
		Me.RHW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'RDW
		'
		Me.RDW.Location = New System.Drawing.Point(153, 38)
		Me.RDW.Name = "RDW"
		Me.RDW.Size = New System.Drawing.Size(100, 20)
		Me.RDW.TabIndex = 5
		Me.RDW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'RGA
		'
		Me.RGA.Location = New System.Drawing.Point(153, 66)
		Me.RGA.Name = "RGA"
		Me.RGA.Size = New System.Drawing.Size(100, 20)
		Me.RGA.TabIndex = 9
		Me.RGA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'GPH
		'
		Me.GPH.Location = New System.Drawing.Point(365, 10)
		Me.GPH.Name = "GPH"
		Me.GPH.Size = New System.Drawing.Size(100, 20)
		Me.GPH.TabIndex = 3
		Me.GPH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'GPD
		'
		Me.GPD.Location = New System.Drawing.Point(365, 38)
		Me.GPD.Name = "GPD"
		Me.GPD.Size = New System.Drawing.Size(100, 20)
		Me.GPD.TabIndex = 7
		Me.GPD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'GP
		'
		Me.GP.Location = New System.Drawing.Point(365, 66)
		Me.GP.Name = "GP"
		Me.GP.ReadOnly = True
		Me.GP.Size = New System.Drawing.Size(100, 20)
		Me.GP.TabIndex = 10
		Me.GP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(390, 93)
		Me.Button1.Name = "Button1"
		Me.Button1.Size = New System.Drawing.Size(75, 23)
		Me.Button1.TabIndex = 11
		Me.Button1.Text = "Close"
		Me.Button1.UseVisualStyleBackColor = True
		'
		'RegAmount
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(483, 128)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.GP)
		Me.Controls.Add(Me.GPD)
		Me.Controls.Add(Me.GPH)
		Me.Controls.Add(Me.RGA)
		Me.Controls.Add(Me.RDW)
		Me.Controls.Add(Me.RHW)
		Me.Controls.Add(Me.lblGPD)
		Me.Controls.Add(Me.lblGPH)
		Me.Controls.Add(Me.chkRGA)
		Me.Controls.Add(Me.chkRDW)
		Me.Controls.Add(Me.chkRHW)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "RegAmount"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "   Gross Pay Calculation Basis"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Friend WithEvents chkRHW As CheckBox
	Friend WithEvents chkRDW As CheckBox
	Friend WithEvents chkRGA As CheckBox
	Friend WithEvents lblGPH As Label
	Friend WithEvents lblGPD As Label
	Friend WithEvents RHW As TextBox
	Friend WithEvents RDW As TextBox
	Friend WithEvents RGA As TextBox
	Friend WithEvents GPH As TextBox
	Friend WithEvents GPD As TextBox
	Friend WithEvents GP As TextBox
	Friend WithEvents Button1 As Button
End Class
