<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PayDataMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PayDataMenu))
        Me.EmpImportBtn = New System.Windows.Forms.Button()
        Me.EmpExsDocBtn = New System.Windows.Forms.Button()
        Me.EmpNewDocBtn = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.EmpValidateBtn = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CDGOpen = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'EmpImportBtn
        '
        Me.EmpImportBtn.Location = New System.Drawing.Point(19, 163)
        Me.EmpImportBtn.Name = "EmpImportBtn"
        Me.EmpImportBtn.Size = New System.Drawing.Size(207, 30)
        Me.EmpImportBtn.TabIndex = 3
        Me.EmpImportBtn.Text = "Write Payment Details"
        Me.EmpImportBtn.UseVisualStyleBackColor = True
        '
        'EmpExsDocBtn
        '
        Me.EmpExsDocBtn.Location = New System.Drawing.Point(19, 67)
        Me.EmpExsDocBtn.Name = "EmpExsDocBtn"
        Me.EmpExsDocBtn.Size = New System.Drawing.Size(207, 30)
        Me.EmpExsDocBtn.TabIndex = 1
        Me.EmpExsDocBtn.Text = "Import File"
        Me.EmpExsDocBtn.UseVisualStyleBackColor = True
        '
        'EmpNewDocBtn
        '
        Me.EmpNewDocBtn.Location = New System.Drawing.Point(19, 19)
        Me.EmpNewDocBtn.Name = "EmpNewDocBtn"
        Me.EmpNewDocBtn.Size = New System.Drawing.Size(207, 30)
        Me.EmpNewDocBtn.TabIndex = 0
        Me.EmpNewDocBtn.Text = "Open Template"
        Me.EmpNewDocBtn.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 240)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(248, 15)
        Me.ProgressBar1.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.EmpNewDocBtn)
        Me.GroupBox3.Controls.Add(Me.EmpExsDocBtn)
        Me.GroupBox3.Controls.Add(Me.EmpValidateBtn)
        Me.GroupBox3.Controls.Add(Me.EmpImportBtn)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(248, 211)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'EmpValidateBtn
        '
        Me.EmpValidateBtn.Location = New System.Drawing.Point(19, 115)
        Me.EmpValidateBtn.Name = "EmpValidateBtn"
        Me.EmpValidateBtn.Size = New System.Drawing.Size(207, 30)
        Me.EmpValidateBtn.TabIndex = 2
        Me.EmpValidateBtn.Text = "Validate Data"
        Me.EmpValidateBtn.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 280)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 2
        '
        'PayDataMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(273, 345)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PayDataMenu"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "   Import Payment Data"
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EmpImportBtn As System.Windows.Forms.Button
    Friend WithEvents EmpExsDocBtn As System.Windows.Forms.Button
    Friend WithEvents EmpNewDocBtn As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents CDGOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents EmpValidateBtn As System.Windows.Forms.Button
End Class
