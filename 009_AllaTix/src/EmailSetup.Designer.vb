<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailSetup))
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.sndrAddress = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Username = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Port = New System.Windows.Forms.TextBox()
        Me.Password = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Server = New System.Windows.Forms.TextBox()
        Me.optSMTP = New System.Windows.Forms.RadioButton()
        Me.optOutlook = New System.Windows.Forms.RadioButton()
        Me.optMAPI = New System.Windows.Forms.RadioButton()
        Me.TestConBtn = New System.Windows.Forms.Button()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseBtn
        '
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(363, 246)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(81, 25)
        Me.CloseBtn.TabIndex = 4
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label4)
        Me.GroupBox7.Controls.Add(Me.sndrAddress)
        Me.GroupBox7.Controls.Add(Me.Label3)
        Me.GroupBox7.Controls.Add(Me.Label1)
        Me.GroupBox7.Controls.Add(Me.Username)
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.Port)
        Me.GroupBox7.Controls.Add(Me.Password)
        Me.GroupBox7.Controls.Add(Me.Label2)
        Me.GroupBox7.Controls.Add(Me.Server)
        Me.GroupBox7.Location = New System.Drawing.Point(12, 84)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(432, 156)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "SMTP Server Settings"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Sender Email"
        '
        'sndrAddress
        '
        Me.sndrAddress.Location = New System.Drawing.Point(94, 123)
        Me.sndrAddress.Name = "sndrAddress"
        Me.sndrAddress.Size = New System.Drawing.Size(325, 20)
        Me.sndrAddress.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Username"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "SMTP Server"
        '
        'Username
        '
        Me.Username.Location = New System.Drawing.Point(94, 71)
        Me.Username.Name = "Username"
        Me.Username.Size = New System.Drawing.Size(325, 20)
        Me.Username.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Password"
        '
        'Port
        '
        Me.Port.Location = New System.Drawing.Point(94, 45)
        Me.Port.Name = "Port"
        Me.Port.Size = New System.Drawing.Size(77, 20)
        Me.Port.TabIndex = 3
        '
        'Password
        '
        Me.Password.Location = New System.Drawing.Point(94, 97)
        Me.Password.Name = "Password"
        Me.Password.Size = New System.Drawing.Size(325, 20)
        Me.Password.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Port"
        '
        'Server
        '
        Me.Server.Location = New System.Drawing.Point(94, 19)
        Me.Server.Name = "Server"
        Me.Server.Size = New System.Drawing.Size(325, 20)
        Me.Server.TabIndex = 1
        '
        'optSMTP
        '
        Me.optSMTP.AutoSize = True
        Me.optSMTP.Location = New System.Drawing.Point(12, 61)
        Me.optSMTP.Name = "optSMTP"
        Me.optSMTP.Size = New System.Drawing.Size(111, 17)
        Me.optSMTP.TabIndex = 2
        Me.optSMTP.TabStop = True
        Me.optSMTP.Text = "Use SMTP Server"
        Me.optSMTP.UseVisualStyleBackColor = True
        '
        'optOutlook
        '
        Me.optOutlook.AutoSize = True
        Me.optOutlook.Location = New System.Drawing.Point(12, 12)
        Me.optOutlook.Name = "optOutlook"
        Me.optOutlook.Size = New System.Drawing.Size(116, 17)
        Me.optOutlook.TabIndex = 0
        Me.optOutlook.TabStop = True
        Me.optOutlook.Text = "Use Outlook Profile"
        Me.optOutlook.UseVisualStyleBackColor = True
        '
        'optMAPI
        '
        Me.optMAPI.AutoSize = True
        Me.optMAPI.Location = New System.Drawing.Point(12, 38)
        Me.optMAPI.Name = "optMAPI"
        Me.optMAPI.Size = New System.Drawing.Size(141, 17)
        Me.optMAPI.TabIndex = 1
        Me.optMAPI.TabStop = True
        Me.optMAPI.Text = "Use Default Email Profile"
        Me.optMAPI.UseVisualStyleBackColor = True
        '
        'TestConBtn
        '
        Me.TestConBtn.BackColor = System.Drawing.SystemColors.Control
        Me.TestConBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.TestConBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TestConBtn.Location = New System.Drawing.Point(12, 246)
        Me.TestConBtn.Name = "TestConBtn"
        Me.TestConBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TestConBtn.Size = New System.Drawing.Size(111, 25)
        Me.TestConBtn.TabIndex = 5
        Me.TestConBtn.Text = "Test Connection"
        Me.TestConBtn.UseVisualStyleBackColor = False
        '
        'EmailSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(463, 287)
        Me.Controls.Add(Me.TestConBtn)
        Me.Controls.Add(Me.optMAPI)
        Me.Controls.Add(Me.optSMTP)
        Me.Controls.Add(Me.optOutlook)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.CloseBtn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EmailSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Email Settings"
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Server As System.Windows.Forms.TextBox
    Friend WithEvents Port As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Username As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Password As System.Windows.Forms.TextBox
    Friend WithEvents optSMTP As System.Windows.Forms.RadioButton
    Friend WithEvents optOutlook As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents sndrAddress As System.Windows.Forms.TextBox
    Friend WithEvents optMAPI As System.Windows.Forms.RadioButton
    Public WithEvents TestConBtn As System.Windows.Forms.Button
End Class
