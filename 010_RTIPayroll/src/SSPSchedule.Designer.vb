<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SSPSchedule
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SSPSchedule))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.lvPymtSched = New VELROLIXGen.SortedLV()
        Me.colPayDate = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colAmt = DirectCast(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SetUpSchBtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(340, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select the SSP payments that are to be made in this pay period."
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(279, 368)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(75, 23)
        Me.CloseBtn.TabIndex = 2
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'lvPymtSched
        '
        Me.lvPymtSched.CheckBoxes = True
        Me.lvPymtSched.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colPayDate, Me.colAmt})
        Me.lvPymtSched.DataRangeCol = -1
        Me.lvPymtSched.FullRowSelect = True
        Me.lvPymtSched.GridLines = True
        Me.lvPymtSched.HideSelection = False
        Me.lvPymtSched.Location = New System.Drawing.Point(15, 35)
        Me.lvPymtSched.MultiSelect = False
        Me.lvPymtSched.Name = "lvPymtSched"
        Me.lvPymtSched.Size = New System.Drawing.Size(339, 324)
        Me.lvPymtSched.TabIndex = 1
        Me.lvPymtSched.UseCompatibleStateImageBehavior = False
        Me.lvPymtSched.View = System.Windows.Forms.View.Details
        '
        'colPayDate
        '
        Me.colPayDate.Text = "Pay date of SSP entitlement"
        Me.colPayDate.Width = 185
        '
        'colAmt
        '
        Me.colAmt.Text = "SSP due to employee"
        Me.colAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colAmt.Width = 126
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(15, 368)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(195, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Select Payments Based Upon Dates"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SetUpSchBtn
        '
        Me.SetUpSchBtn.Location = New System.Drawing.Point(15, 368)
        Me.SetUpSchBtn.Name = "SetUpSchBtn"
        Me.SetUpSchBtn.Size = New System.Drawing.Size(182, 23)
        Me.SetUpSchBtn.TabIndex = 4
        Me.SetUpSchBtn.Text = "Setup Payment Schedule"
        Me.SetUpSchBtn.UseVisualStyleBackColor = True
        '
        'SSPSchedule
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(369, 403)
        Me.Controls.Add(Me.SetUpSchBtn)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lvPymtSched)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SSPSchedule"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   SSP payments"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lvPymtSched As VELROLIXGen.SortedLV
    Friend WithEvents colPayDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colAmt As System.Windows.Forms.ColumnHeader
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SetUpSchBtn As System.Windows.Forms.Button
End Class
