<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StatPayt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatPayt))
        Me.WorkNo = New System.Windows.Forms.TextBox()
        Me.EmployeeName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.AddBtn = New System.Windows.Forms.Button()
        Me.DeleteBtn = New System.Windows.Forms.Button()
        Me.ViewBtn = New System.Windows.Forms.Button()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optSSP = New System.Windows.Forms.RadioButton()
        Me.optShPP = New System.Windows.Forms.RadioButton()
        Me.optSPP = New System.Windows.Forms.RadioButton()
        Me.optSAP = New System.Windows.Forms.RadioButton()
        Me.optSMP = New System.Windows.Forms.RadioButton()
        Me.lvRecs = New VELROLIXGen.SortedLV()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'WorkNo
        '
        Me.WorkNo.Location = New System.Drawing.Point(109, 32)
        Me.WorkNo.MaxLength = 38
        Me.WorkNo.Name = "WorkNo"
        Me.WorkNo.ReadOnly = True
        Me.WorkNo.Size = New System.Drawing.Size(162, 20)
        Me.WorkNo.TabIndex = 3
        '
        'EmployeeName
        '
        Me.EmployeeName.Location = New System.Drawing.Point(109, 6)
        Me.EmployeeName.Name = "EmployeeName"
        Me.EmployeeName.ReadOnly = True
        Me.EmployeeName.Size = New System.Drawing.Size(309, 20)
        Me.EmployeeName.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Works Number"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Employee"
        '
        'AddBtn
        '
        Me.AddBtn.Location = New System.Drawing.Point(421, 165)
        Me.AddBtn.Name = "AddBtn"
        Me.AddBtn.Size = New System.Drawing.Size(75, 23)
        Me.AddBtn.TabIndex = 7
        Me.AddBtn.Text = "Add"
        Me.AddBtn.UseVisualStyleBackColor = True
        '
        'DeleteBtn
        '
        Me.DeleteBtn.Location = New System.Drawing.Point(421, 194)
        Me.DeleteBtn.Name = "DeleteBtn"
        Me.DeleteBtn.Size = New System.Drawing.Size(75, 23)
        Me.DeleteBtn.TabIndex = 8
        Me.DeleteBtn.Text = "Delete"
        Me.DeleteBtn.UseVisualStyleBackColor = True
        '
        'ViewBtn
        '
        Me.ViewBtn.Location = New System.Drawing.Point(421, 136)
        Me.ViewBtn.Name = "ViewBtn"
        Me.ViewBtn.Size = New System.Drawing.Size(75, 23)
        Me.ViewBtn.TabIndex = 6
        Me.ViewBtn.Text = "View"
        Me.ViewBtn.UseVisualStyleBackColor = True
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(421, 279)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(75, 23)
        Me.CloseBtn.TabIndex = 9
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optSSP)
        Me.Panel1.Controls.Add(Me.optShPP)
        Me.Panel1.Controls.Add(Me.optSPP)
        Me.Panel1.Controls.Add(Me.optSAP)
        Me.Panel1.Controls.Add(Me.optSMP)
        Me.Panel1.Location = New System.Drawing.Point(12, 58)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(406, 72)
        Me.Panel1.TabIndex = 4
        '
        'optSSP
        '
        Me.optSSP.AutoSize = True
        Me.optSSP.Location = New System.Drawing.Point(3, 49)
        Me.optSSP.Name = "optSSP"
        Me.optSSP.Size = New System.Drawing.Size(142, 17)
        Me.optSSP.TabIndex = 4
        Me.optSSP.Text = "Statutory Sick Pay (SSP)"
        Me.optSSP.UseVisualStyleBackColor = True
        '
        'optShPP
        '
        Me.optShPP.AutoSize = True
        Me.optShPP.Location = New System.Drawing.Point(188, 26)
        Me.optShPP.Name = "optShPP"
        Me.optShPP.Size = New System.Drawing.Size(158, 17)
        Me.optShPP.TabIndex = 3
        Me.optShPP.Text = "Shared Parental Pay (ShPP)"
        Me.optShPP.UseVisualStyleBackColor = True
        '
        'optSPP
        '
        Me.optSPP.AutoSize = True
        Me.optSPP.Location = New System.Drawing.Point(3, 26)
        Me.optSPP.Name = "optSPP"
        Me.optSPP.Size = New System.Drawing.Size(162, 17)
        Me.optSPP.TabIndex = 2
        Me.optSPP.Text = "Statutory Paternity Pay (SPP)"
        Me.optSPP.UseVisualStyleBackColor = True
        '
        'optSAP
        '
        Me.optSAP.AutoSize = True
        Me.optSAP.Location = New System.Drawing.Point(188, 3)
        Me.optSAP.Name = "optSAP"
        Me.optSAP.Size = New System.Drawing.Size(163, 17)
        Me.optSAP.TabIndex = 1
        Me.optSAP.Text = "Statutory Adoption Pay (SAP)"
        Me.optSAP.UseVisualStyleBackColor = True
        '
        'optSMP
        '
        Me.optSMP.AutoSize = True
        Me.optSMP.Checked = True
        Me.optSMP.Location = New System.Drawing.Point(3, 3)
        Me.optSMP.Name = "optSMP"
        Me.optSMP.Size = New System.Drawing.Size(166, 17)
        Me.optSMP.TabIndex = 0
        Me.optSMP.TabStop = True
        Me.optSMP.Text = "Statutory Maternity Pay (SMP)"
        Me.optSMP.UseVisualStyleBackColor = True
        '
        'lvRecs
        '
        Me.lvRecs.DataRangeCol = -1
        Me.lvRecs.FullRowSelect = True
        Me.lvRecs.GridLines = True
        Me.lvRecs.Location = New System.Drawing.Point(12, 136)
        Me.lvRecs.MultiSelect = False
        Me.lvRecs.Name = "lvRecs"
        Me.lvRecs.Size = New System.Drawing.Size(403, 166)
        Me.lvRecs.TabIndex = 5
        Me.lvRecs.UseCompatibleStateImageBehavior = False
        Me.lvRecs.View = System.Windows.Forms.View.Details
        '
        'StatPayt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(508, 313)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.AddBtn)
        Me.Controls.Add(Me.DeleteBtn)
        Me.Controls.Add(Me.ViewBtn)
        Me.Controls.Add(Me.lvRecs)
        Me.Controls.Add(Me.WorkNo)
        Me.Controls.Add(Me.EmployeeName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StatPayt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Statutory Payments"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WorkNo As System.Windows.Forms.TextBox
    Friend WithEvents EmployeeName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lvRecs As VELROLIXGen.SortedLV
    Friend WithEvents AddBtn As System.Windows.Forms.Button
    Friend WithEvents DeleteBtn As System.Windows.Forms.Button
    Friend WithEvents ViewBtn As System.Windows.Forms.Button
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optSSP As System.Windows.Forms.RadioButton
    Friend WithEvents optShPP As System.Windows.Forms.RadioButton
    Friend WithEvents optSPP As System.Windows.Forms.RadioButton
    Friend WithEvents optSAP As System.Windows.Forms.RadioButton
    Friend WithEvents optSMP As System.Windows.Forms.RadioButton
End Class
