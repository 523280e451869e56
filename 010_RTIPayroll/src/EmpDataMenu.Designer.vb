<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmpDataMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmpDataMenu))
        Me.EmpImportBtn = New System.Windows.Forms.Button()
        Me.EmpValidateBtn = New System.Windows.Forms.Button()
        Me.EmpExsDocBtn = New System.Windows.Forms.Button()
        Me.EmpNewDocBtn = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CDGOpen = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'EmpImportBtn
        '
        Me.EmpImportBtn.Location = New System.Drawing.Point(71, 183)
        Me.EmpImportBtn.Name = "EmpImportBtn"
        Me.EmpImportBtn.Size = New System.Drawing.Size(110, 42)
        Me.EmpImportBtn.TabIndex = 3
        Me.EmpImportBtn.Text = "Import Data"
        Me.EmpImportBtn.UseVisualStyleBackColor = True
        '
        'EmpValidateBtn
        '
        Me.EmpValidateBtn.Location = New System.Drawing.Point(71, 131)
        Me.EmpValidateBtn.Name = "EmpValidateBtn"
        Me.EmpValidateBtn.Size = New System.Drawing.Size(110, 42)
        Me.EmpValidateBtn.TabIndex = 2
        Me.EmpValidateBtn.Text = "Validate Data"
        Me.EmpValidateBtn.UseVisualStyleBackColor = True
        '
        'EmpExsDocBtn
        '
        Me.EmpExsDocBtn.Location = New System.Drawing.Point(71, 79)
        Me.EmpExsDocBtn.Name = "EmpExsDocBtn"
        Me.EmpExsDocBtn.Size = New System.Drawing.Size(110, 42)
        Me.EmpExsDocBtn.TabIndex = 1
        Me.EmpExsDocBtn.Text = "Import File"
        Me.EmpExsDocBtn.UseVisualStyleBackColor = True
        '
        'EmpNewDocBtn
        '
        Me.EmpNewDocBtn.Location = New System.Drawing.Point(71, 27)
        Me.EmpNewDocBtn.Name = "EmpNewDocBtn"
        Me.EmpNewDocBtn.Size = New System.Drawing.Size(110, 42)
        Me.EmpNewDocBtn.TabIndex = 0
        Me.EmpNewDocBtn.Text = "Open Template"
        Me.EmpNewDocBtn.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(31, 296)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(253, 15)
        Me.ProgressBar1.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.EmpNewDocBtn)
        Me.GroupBox3.Controls.Add(Me.EmpExsDocBtn)
        Me.GroupBox3.Controls.Add(Me.EmpValidateBtn)
        Me.GroupBox3.Controls.Add(Me.EmpImportBtn)
        Me.GroupBox3.Location = New System.Drawing.Point(31, 24)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(253, 252)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 279)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 2
        '
        'EmpDataMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(318, 334)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EmpDataMenu"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Import Employee Data"
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EmpImportBtn As Button
    Friend WithEvents EmpValidateBtn As Button
    Friend WithEvents EmpExsDocBtn As Button
    Friend WithEvents EmpNewDocBtn As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label1 As Label
    Public WithEvents CDGOpen As OpenFileDialog
End Class
