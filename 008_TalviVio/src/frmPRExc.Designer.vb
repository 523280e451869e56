<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPRExc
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
	Public WithEvents ExportToExcelBtn As System.Windows.Forms.Button
	Public WithEvents OkBtn As System.Windows.Forms.Button
	Public WithEvents colName As System.Windows.Forms.ColumnHeader
	Public WithEvents colMessage As System.Windows.Forms.ColumnHeader
	Public WithEvents lvExcs As System.Windows.Forms.ListView
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPRExc))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.ExportToExcelBtn = New System.Windows.Forms.Button()
		Me.OkBtn = New System.Windows.Forms.Button()
		Me.lvExcs = New System.Windows.Forms.ListView()
		Me.colName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.colMessage = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.colNINO = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.colWorkNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.SuspendLayout()
		ExportToExcelBtn.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
		ExportToExcelBtn.BackColor = System.Drawing.SystemColors.Control
		ExportToExcelBtn.Cursor = System.Windows.Forms.Cursors.Default
		ExportToExcelBtn.ForeColor = System.Drawing.SystemColors.ControlText
		ExportToExcelBtn.Location = New System.Drawing.Point(8, 423)
		ExportToExcelBtn.Name = "ExportToExcelBtn"
		ExportToExcelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
		ExportToExcelBtn.Size = New System.Drawing.Size(113, 25)
		ExportToExcelBtn.TabIndex = 1
		ExportToExcelBtn.Text = "Export To Excel"
		ExportToExcelBtn.UseVisualStyleBackColor = False
		OkBtn.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
		OkBtn.BackColor = System.Drawing.SystemColors.Control
		OkBtn.Cursor = System.Windows.Forms.Cursors.Default
		OkBtn.ForeColor = System.Drawing.SystemColors.ControlText
		OkBtn.Location = New System.Drawing.Point(730, 423)
		OkBtn.Name = "OkBtn"
		OkBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
		OkBtn.Size = New System.Drawing.Size(73, 25)
		OkBtn.TabIndex = 2
		OkBtn.Text = "OK"
		OkBtn.UseVisualStyleBackColor = False
		lvExcs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		lvExcs.BackColor = System.Drawing.SystemColors.Window
		lvExcs.Columns.AddRange(New System.Windows.Forms.ColumnHeader(){Me.colName, Me.colNINO, Me.colWorkNo, Me.colMessage})
		lvExcs.ForeColor = System.Drawing.SystemColors.WindowText
		lvExcs.FullRowSelect = True
		lvExcs.HideSelection = False
		lvExcs.Location = New System.Drawing.Point(8, 6)
		lvExcs.Name = "lvExcs"
		lvExcs.Size = New System.Drawing.Size(795, 411)
		lvExcs.TabIndex = 0
		lvExcs.UseCompatibleStateImageBehavior = False
		lvExcs.View = System.Windows.Forms.View.Details
		colName.Text = "Name"
		colName.Width = 184
		colMessage.Text = "Message"
		colMessage.Width = 426
		colNINO.Text = "NINO"
		colNINO.Width = 74
		colWorkNo.Text = "Work No"
		colWorkNo.Width = 86
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(813, 454)
		Me.Controls.Add(ExportToExcelBtn)
		Me.Controls.Add(OkBtn)
		Me.Controls.Add(lvExcs)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmExc"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "   Run Payroll Exceptions"
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents colNINO As System.Windows.Forms.ColumnHeader
	Friend WithEvents colWorkNo As System.Windows.Forms.ColumnHeader
#End Region 
End Class
