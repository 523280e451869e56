<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmColHdrs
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
	Public WithEvents OkBtn As System.Windows.Forms.Button
	Public WithEvents CancelBtn As System.Windows.Forms.Button
	Public WithEvents lstH As System.Windows.Forms.ListBox
	Public WithEvents AssignBtn As System.Windows.Forms.Button
	Public WithEvents UnassignBtn As System.Windows.Forms.Button
	Public WithEvents _lvPairings_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
	Public WithEvents _lvPairings_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
	Public WithEvents lvPairings As System.Windows.Forms.ListView
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmColHdrs))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OkBtn = New System.Windows.Forms.Button()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.lstH = New System.Windows.Forms.ListBox()
        Me.AssignBtn = New System.Windows.Forms.Button()
        Me.UnassignBtn = New System.Windows.Forms.Button()
        Me.lvPairings = New System.Windows.Forms.ListView()
        Me._lvPairings_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvPairings_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'OkBtn
        '
        Me.OkBtn.BackColor = System.Drawing.SystemColors.Control
        Me.OkBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.OkBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OkBtn.Location = New System.Drawing.Point(584, 328)
        Me.OkBtn.Name = "OkBtn"
        Me.OkBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OkBtn.Size = New System.Drawing.Size(73, 25)
        Me.OkBtn.TabIndex = 4
        Me.OkBtn.Text = "OK"
        Me.OkBtn.UseVisualStyleBackColor = False
        '
        'CancelBtn
        '
        Me.CancelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CancelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelBtn.Location = New System.Drawing.Point(664, 328)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelBtn.Size = New System.Drawing.Size(65, 25)
        Me.CancelBtn.TabIndex = 5
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = False
        '
        'lstH
        '
        Me.lstH.BackColor = System.Drawing.SystemColors.Window
        Me.lstH.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstH.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstH.Location = New System.Drawing.Point(544, 8)
        Me.lstH.Name = "lstH"
        Me.lstH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstH.Size = New System.Drawing.Size(185, 316)
        Me.lstH.TabIndex = 3
        '
        'AssignBtn
        '
        Me.AssignBtn.BackColor = System.Drawing.SystemColors.Control
        Me.AssignBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.AssignBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AssignBtn.Location = New System.Drawing.Point(472, 8)
        Me.AssignBtn.Name = "AssignBtn"
        Me.AssignBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AssignBtn.Size = New System.Drawing.Size(65, 25)
        Me.AssignBtn.TabIndex = 1
        Me.AssignBtn.Text = "Assign"
        Me.AssignBtn.UseVisualStyleBackColor = False
        '
        'UnassignBtn
        '
        Me.UnassignBtn.BackColor = System.Drawing.SystemColors.Control
        Me.UnassignBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.UnassignBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UnassignBtn.Location = New System.Drawing.Point(472, 40)
        Me.UnassignBtn.Name = "UnassignBtn"
        Me.UnassignBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.UnassignBtn.Size = New System.Drawing.Size(65, 25)
        Me.UnassignBtn.TabIndex = 2
        Me.UnassignBtn.Text = "Unassign"
        Me.UnassignBtn.UseVisualStyleBackColor = False
        '
        'lvPairings
        '
        Me.lvPairings.BackColor = System.Drawing.SystemColors.Window
        Me.lvPairings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvPairings_ColumnHeader_1, Me._lvPairings_ColumnHeader_2})
        Me.lvPairings.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvPairings.FullRowSelect = True
        Me.lvPairings.HideSelection = False
        Me.lvPairings.Location = New System.Drawing.Point(8, 8)
        Me.lvPairings.Name = "lvPairings"
        Me.lvPairings.Size = New System.Drawing.Size(457, 316)
        Me.lvPairings.TabIndex = 0
        Me.lvPairings.UseCompatibleStateImageBehavior = False
        Me.lvPairings.View = System.Windows.Forms.View.Details
        '
        '_lvPairings_ColumnHeader_1
        '
        Me._lvPairings_ColumnHeader_1.Text = "System"
        Me._lvPairings_ColumnHeader_1.Width = 208
        '
        '_lvPairings_ColumnHeader_2
        '
        Me._lvPairings_ColumnHeader_2.Text = "Spreadsheet"
        Me._lvPairings_ColumnHeader_2.Width = 221
        '
        'frmColHdrs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(743, 361)
        Me.Controls.Add(Me.OkBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.lstH)
        Me.Controls.Add(Me.AssignBtn)
        Me.Controls.Add(Me.UnassignBtn)
        Me.Controls.Add(Me.lvPairings)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColHdrs"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Assign Columns"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
