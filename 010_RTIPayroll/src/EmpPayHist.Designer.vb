<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EmpPayHist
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmpPayHist))
        Me.lstEmployees = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.findEmpWkNo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.findEmpNINO = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkIncLeft = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.findEmpSurn = New System.Windows.Forms.TextBox()
        Me.ViewPayDetailsBtn = New System.Windows.Forms.Button()
        Me.EnterPayDetailsBtn = New System.Windows.Forms.Button()
        Me.SelectAllBtn = New System.Windows.Forms.Button()
        Me.ClearSelection = New System.Windows.Forms.Button()
        Me.FilterListBtn = New System.Windows.Forms.Button()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.PrtSelPSBtn = New System.Windows.Forms.Button()
        Me.ExportBtn = New System.Windows.Forms.Button()
        Me.lvAll = New VELROLIXGen.SortedLV()
        Me.ColumnHeader7 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.lvFilter = New VELROLIXGen.SortedLV()
        Me.ColumnHeader1 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = DirectCast(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout
        '
        'lstEmployees
        '
        Me.lstEmployees.FormattingEnabled = true
        Me.lstEmployees.Location = New System.Drawing.Point(293, 33)
        Me.lstEmployees.Name = "lstEmployees"
        Me.lstEmployees.Size = New System.Drawing.Size(330, 95)
        Me.lstEmployees.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(9, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Works Number"
        '
        'findEmpWkNo
        '
        Me.findEmpWkNo.Location = New System.Drawing.Point(99, 77)
        Me.findEmpWkNo.Name = "findEmpWkNo"
        Me.findEmpWkNo.Size = New System.Drawing.Size(179, 20)
        Me.findEmpWkNo.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(9, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "NI Number"
        '
        'findEmpNINO
        '
        Me.findEmpNINO.Location = New System.Drawing.Point(99, 47)
        Me.findEmpNINO.Name = "findEmpNINO"
        Me.findEmpNINO.Size = New System.Drawing.Size(179, 20)
        Me.findEmpNINO.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(290, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Select an Employee"
        '
        'chkIncLeft
        '
        Me.chkIncLeft.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncLeft.Location = New System.Drawing.Point(12, 103)
        Me.chkIncLeft.Name = "chkIncLeft"
        Me.chkIncLeft.Size = New System.Drawing.Size(264, 24)
        Me.chkIncLeft.TabIndex = 11
        Me.chkIncLeft.Text = "Include Employees that have left"
        Me.chkIncLeft.UseVisualStyleBackColor = true
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(9, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Surname"
        '
        'findEmpSurn
        '
        Me.findEmpSurn.Location = New System.Drawing.Point(99, 16)
        Me.findEmpSurn.Name = "findEmpSurn"
        Me.findEmpSurn.Size = New System.Drawing.Size(179, 20)
        Me.findEmpSurn.TabIndex = 10
        '
        'ViewPayDetailsBtn
        '
        Me.ViewPayDetailsBtn.Location = New System.Drawing.Point(629, 148)
        Me.ViewPayDetailsBtn.Name = "ViewPayDetailsBtn"
        Me.ViewPayDetailsBtn.Size = New System.Drawing.Size(151, 28)
        Me.ViewPayDetailsBtn.TabIndex = 18
        Me.ViewPayDetailsBtn.Text = "View Pay Details"
        Me.ViewPayDetailsBtn.UseVisualStyleBackColor = true
        '
        'EnterPayDetailsBtn
        '
        Me.EnterPayDetailsBtn.Location = New System.Drawing.Point(629, 182)
        Me.EnterPayDetailsBtn.Name = "EnterPayDetailsBtn"
        Me.EnterPayDetailsBtn.Size = New System.Drawing.Size(151, 28)
        Me.EnterPayDetailsBtn.TabIndex = 19
        Me.EnterPayDetailsBtn.Text = "Enter Pay Details"
        Me.EnterPayDetailsBtn.UseVisualStyleBackColor = true
        '
        'SelectAllBtn
        '
        Me.SelectAllBtn.Location = New System.Drawing.Point(629, 216)
        Me.SelectAllBtn.Name = "SelectAllBtn"
        Me.SelectAllBtn.Size = New System.Drawing.Size(151, 28)
        Me.SelectAllBtn.TabIndex = 20
        Me.SelectAllBtn.Text = "Select All"
        Me.SelectAllBtn.UseVisualStyleBackColor = true
        '
        'ClearSelection
        '
        Me.ClearSelection.Location = New System.Drawing.Point(629, 250)
        Me.ClearSelection.Name = "ClearSelection"
        Me.ClearSelection.Size = New System.Drawing.Size(151, 28)
        Me.ClearSelection.TabIndex = 21
        Me.ClearSelection.Text = "Clear Selection"
        Me.ClearSelection.UseVisualStyleBackColor = true
        '
        'FilterListBtn
        '
        Me.FilterListBtn.Location = New System.Drawing.Point(629, 284)
        Me.FilterListBtn.Name = "FilterListBtn"
        Me.FilterListBtn.Size = New System.Drawing.Size(151, 28)
        Me.FilterListBtn.TabIndex = 22
        Me.FilterListBtn.Text = "Show Selected"
        Me.FilterListBtn.UseVisualStyleBackColor = true
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(629, 610)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(151, 28)
        Me.CloseBtn.TabIndex = 24
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = true
        '
        'PrtSelPSBtn
        '
        Me.PrtSelPSBtn.Location = New System.Drawing.Point(12, 610)
        Me.PrtSelPSBtn.Name = "PrtSelPSBtn"
        Me.PrtSelPSBtn.Size = New System.Drawing.Size(151, 28)
        Me.PrtSelPSBtn.TabIndex = 25
        Me.PrtSelPSBtn.Text = "Issue Selected Payslips"
        Me.PrtSelPSBtn.UseVisualStyleBackColor = true
        '
        'ExportBtn
        '
        Me.ExportBtn.Location = New System.Drawing.Point(169, 610)
        Me.ExportBtn.Name = "ExportBtn"
        Me.ExportBtn.Size = New System.Drawing.Size(151, 28)
        Me.ExportBtn.TabIndex = 26
        Me.ExportBtn.Text = "Export to Excel"
        Me.ExportBtn.UseVisualStyleBackColor = true
        '
        'lvAll
        '
        Me.lvAll.CheckBoxes = true
        Me.lvAll.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12})
        Me.lvAll.DataRangeCol = -1
        Me.lvAll.GridLines = true
        Me.lvAll.HideSelection = false
        Me.lvAll.Location = New System.Drawing.Point(629, 318)
        Me.lvAll.Name = "lvAll"
        Me.lvAll.Size = New System.Drawing.Size(151, 286)
        Me.lvAll.TabIndex = 23
        Me.lvAll.UseCompatibleStateImageBehavior = false
        Me.lvAll.View = System.Windows.Forms.View.Details
        Me.lvAll.Visible = false
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Payment Date"
        Me.ColumnHeader7.Width = 87
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Pay Period"
        Me.ColumnHeader8.Width = 109
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Gross Amount"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.Width = 93
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Tax Deducted"
        Me.ColumnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader10.Width = 95
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Employee NI"
        Me.ColumnHeader11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader11.Width = 103
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Net Pay"
        Me.ColumnHeader12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader12.Width = 94
        '
        'lvFilter
        '
        Me.lvFilter.CheckBoxes = true
        Me.lvFilter.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvFilter.DataRangeCol = -1
        Me.lvFilter.FullRowSelect = true
        Me.lvFilter.GridLines = true
        Me.lvFilter.HideSelection = false
        Me.lvFilter.Location = New System.Drawing.Point(12, 148)
        Me.lvFilter.Name = "lvFilter"
        Me.lvFilter.Size = New System.Drawing.Size(611, 456)
        Me.lvFilter.TabIndex = 17
        Me.lvFilter.UseCompatibleStateImageBehavior = false
        Me.lvFilter.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Payment Date"
        Me.ColumnHeader1.Width = 87
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Pay Period"
        Me.ColumnHeader2.Width = 109
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Taxable Pay"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 93
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Tax Deducted"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 95
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Employee NI"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader5.Width = 103
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Net Pay"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 94
        '
        'EmpPayHist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!,13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(796, 646)
        Me.Controls.Add(Me.ExportBtn)
        Me.Controls.Add(Me.PrtSelPSBtn)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.lvAll)
        Me.Controls.Add(Me.FilterListBtn)
        Me.Controls.Add(Me.ClearSelection)
        Me.Controls.Add(Me.SelectAllBtn)
        Me.Controls.Add(Me.EnterPayDetailsBtn)
        Me.Controls.Add(Me.ViewPayDetailsBtn)
        Me.Controls.Add(Me.lvFilter)
        Me.Controls.Add(Me.lstEmployees)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.findEmpWkNo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.findEmpNINO)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkIncLeft)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.findEmpSurn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "EmpPayHist"
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Employee Pay History"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents lstEmployees As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents findEmpWkNo As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents findEmpNINO As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkIncLeft As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents findEmpSurn As System.Windows.Forms.TextBox
    Friend WithEvents lvFilter As VELROLIXGen.SortedLV
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ViewPayDetailsBtn As System.Windows.Forms.Button
    Friend WithEvents EnterPayDetailsBtn As System.Windows.Forms.Button
    Friend WithEvents SelectAllBtn As System.Windows.Forms.Button
    Friend WithEvents ClearSelection As System.Windows.Forms.Button
    Friend WithEvents FilterListBtn As System.Windows.Forms.Button
    Friend WithEvents lvAll As VELROLIXGen.SortedLV
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents PrtSelPSBtn As System.Windows.Forms.Button
    Friend WithEvents ExportBtn As System.Windows.Forms.Button
End Class
