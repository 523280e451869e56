<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EYUCtrl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EYUCtrl))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.chkIncLeft = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboPayroll = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.ContinueBtn = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboTY = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstEmployees = New VELROLIXGen.SortedLV()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.colWorkNo = New System.Windows.Forms.ColumnHeader()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Find Work No"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(106, 48)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(109, 20)
        Me.TextBox2.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Find Employee"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(106, 22)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(165, 20)
        Me.TextBox1.TabIndex = 1
        '
        'chkIncLeft
        '
        Me.chkIncLeft.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncLeft.Location = New System.Drawing.Point(18, 67)
        Me.chkIncLeft.Name = "chkIncLeft"
        Me.chkIncLeft.Size = New System.Drawing.Size(207, 24)
        Me.chkIncLeft.TabIndex = 4
        Me.chkIncLeft.Text = "Include Employees that have left"
        Me.chkIncLeft.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(18, 97)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Select a Employee"
        '
        'cboPayroll
        '
        Me.cboPayroll.BackColor = System.Drawing.SystemColors.Window
        Me.cboPayroll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPayroll.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPayroll.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPayroll.Location = New System.Drawing.Point(74, 78)
        Me.cboPayroll.Name = "cboPayroll"
        Me.cboPayroll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPayroll.Size = New System.Drawing.Size(230, 21)
        Me.cboPayroll.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(9, 81)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Payroll"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.lstEmployees)
        Me.GroupBox2.Controls.Add(Me.TextBox2)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.chkIncLeft)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 115)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(292, 301)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        '
        'CancelBtn
        '
        Me.CancelBtn.Location = New System.Drawing.Point(148, 426)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 5
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'ContinueBtn
        '
        Me.ContinueBtn.Location = New System.Drawing.Point(229, 426)
        Me.ContinueBtn.Name = "ContinueBtn"
        Me.ContinueBtn.Size = New System.Drawing.Size(75, 23)
        Me.ContinueBtn.TabIndex = 6
        Me.ContinueBtn.Text = "Continue"
        Me.ContinueBtn.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboTY)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(294, 49)
        Me.GroupBox1.TabIndex = 0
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
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select the tax year that the EYU is in respect of"
        '
        'lstEmployees
        '
        Me.lstEmployees.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colWorkNo})
        Me.lstEmployees.DataRangeCol = -1
        Me.lstEmployees.FullRowSelect = True
        Me.lstEmployees.HideSelection = False
        Me.lstEmployees.Location = New System.Drawing.Point(21, 116)
        Me.lstEmployees.Name = "lstEmployees"
        Me.lstEmployees.Size = New System.Drawing.Size(250, 165)
        Me.lstEmployees.TabIndex = 8
        Me.lstEmployees.UseCompatibleStateImageBehavior = False
        Me.lstEmployees.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 122
        '
        'colWorkNo
        '
        Me.colWorkNo.Text = "Work No"
        Me.colWorkNo.Width = 64
        '
        'EYUCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(322, 461)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.ContinueBtn)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cboPayroll)
        Me.Controls.Add(Me.Label5)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EYUCtrl"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Earlier Year Update"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents chkIncLeft As System.Windows.Forms.CheckBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstEmployees As VELROLIXGen.SortedLV
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colWorkNo As System.Windows.Forms.ColumnHeader
    Public WithEvents cboPayroll As System.Windows.Forms.ComboBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents ContinueBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboTY As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
