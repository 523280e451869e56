<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BACSCR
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BACSCR))
        Me.RSortCode = New System.Windows.Forms.TextBox()
        Me.OSortCode = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkIncBHC = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'RSortCode
        '
        Me.RSortCode.Location = New System.Drawing.Point(129, 178)
        Me.RSortCode.MaxLength = 6
        Me.RSortCode.Name = "RSortCode"
        Me.RSortCode.Size = New System.Drawing.Size(100, 20)
        Me.RSortCode.TabIndex = 5
        '
        'OSortCode
        '
        Me.OSortCode.Location = New System.Drawing.Point(129, 152)
        Me.OSortCode.MaxLength = 6
        Me.OSortCode.Name = "OSortCode"
        Me.OSortCode.Size = New System.Drawing.Size(100, 20)
        Me.OSortCode.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 181)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(102, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Recipient Sort Code"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 155)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(102, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Originator Sort Code"
        '
        'chkIncBHC
        '
        Me.chkIncBHC.AutoSize = True
        Me.chkIncBHC.Location = New System.Drawing.Point(15, 129)
        Me.chkIncBHC.Name = "chkIncBHC"
        Me.chkIncBHC.Size = New System.Drawing.Size(247, 17)
        Me.chkIncBHC.TabIndex = 1
        Me.chkIncBHC.Text = "Include BACS Cross Reference on FPS Return"
        Me.chkIncBHC.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(439, 135)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = resources.GetString("Label9.Text")
        '
        'CloseBtn
        '
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(372, 173)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(79, 25)
        Me.CloseBtn.TabIndex = 6
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = False
        '
        'BACSCR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(466, 212)
        Me.Controls.Add(Me.RSortCode)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.OSortCode)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.chkIncBHC)
        Me.Controls.Add(Me.Label9)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BACSCR"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   BACS Cross Reference"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RSortCode As TextBox
    Friend WithEvents OSortCode As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents chkIncBHC As CheckBox
    Friend WithEvents Label9 As Label
    Public WithEvents CloseBtn As Button
End Class
