<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class viewEULA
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
	Public WithEvents CloseBtn As System.Windows.Forms.Button
	Public WithEvents EULA As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(viewEULA))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CloseBtn = New System.Windows.Forms.Button
        Me.EULA = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'CloseBtn
        '
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(173, 472)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(129, 25)
        Me.CloseBtn.TabIndex = 1
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = False
        '
        'EULA
        '
        Me.EULA.AcceptsReturn = True
        Me.EULA.BackColor = System.Drawing.SystemColors.Window
        Me.EULA.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.EULA.ForeColor = System.Drawing.SystemColors.WindowText
        Me.EULA.Location = New System.Drawing.Point(9, 8)
        Me.EULA.MaxLength = 0
        Me.EULA.Multiline = True
        Me.EULA.Name = "EULA"
        Me.EULA.ReadOnly = True
        Me.EULA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EULA.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.EULA.Size = New System.Drawing.Size(457, 457)
        Me.EULA.TabIndex = 0
        Me.EULA.TabStop = False
        Me.EULA.Text = "Text1"
        '
        'viewEULA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(475, 503)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.EULA)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(544, 28)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "viewEULA"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "   View EULA"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
