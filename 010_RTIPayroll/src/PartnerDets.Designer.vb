<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartnerDets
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartnerDets))
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.PDNINO = New System.Windows.Forms.TextBox()
        Me.PDDOB = New System.Windows.Forms.TextBox()
        Me.PDSur = New System.Windows.Forms.TextBox()
        Me.PDInit = New System.Windows.Forms.TextBox()
        Me.PDFore2 = New System.Windows.Forms.TextBox()
        Me.PDFore1 = New System.Windows.Forms.TextBox()
        Me.PDTtl = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CloseBtn
        '
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(287, 104)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(79, 25)
        Me.CloseBtn.TabIndex = 13
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = False
        '
        'PDNINO
        '
        Me.PDNINO.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.PDNINO.Location = New System.Drawing.Point(90, 109)
        Me.PDNINO.MaxLength = 9
        Me.PDNINO.Name = "PDNINO"
        Me.PDNINO.Size = New System.Drawing.Size(100, 20)
        Me.PDNINO.TabIndex = 12
        '
        'PDDOB
        '
        Me.PDDOB.Location = New System.Drawing.Point(90, 84)
        Me.PDDOB.Name = "PDDOB"
        Me.PDDOB.Size = New System.Drawing.Size(100, 20)
        Me.PDDOB.TabIndex = 10
        '
        'PDSur
        '
        Me.PDSur.Location = New System.Drawing.Point(90, 58)
        Me.PDSur.Name = "PDSur"
        Me.PDSur.Size = New System.Drawing.Size(276, 20)
        Me.PDSur.TabIndex = 8
        '
        'PDInit
        '
        Me.PDInit.Location = New System.Drawing.Point(231, 6)
        Me.PDInit.MaxLength = 5
        Me.PDInit.Name = "PDInit"
        Me.PDInit.Size = New System.Drawing.Size(67, 20)
        Me.PDInit.TabIndex = 3
        '
        'PDFore2
        '
        Me.PDFore2.Location = New System.Drawing.Point(231, 31)
        Me.PDFore2.MaxLength = 35
        Me.PDFore2.Name = "PDFore2"
        Me.PDFore2.Size = New System.Drawing.Size(135, 20)
        Me.PDFore2.TabIndex = 6
        '
        'PDFore1
        '
        Me.PDFore1.Location = New System.Drawing.Point(90, 31)
        Me.PDFore1.MaxLength = 35
        Me.PDFore1.Name = "PDFore1"
        Me.PDFore1.Size = New System.Drawing.Size(135, 20)
        Me.PDFore1.TabIndex = 5
        '
        'PDTtl
        '
        Me.PDTtl.Location = New System.Drawing.Point(90, 6)
        Me.PDTtl.MaxLength = 35
        Me.PDTtl.Name = "PDTtl"
        Me.PDTtl.Size = New System.Drawing.Size(67, 20)
        Me.PDTtl.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "NI Number"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Date of Birth"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 61)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 13)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Surname"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(163, 9)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(36, 13)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Initials"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 34)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(59, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Forenames"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 9)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(27, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Title"
        '
        'PartnerDets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(379, 141)
        Me.Controls.Add(Me.PDNINO)
        Me.Controls.Add(Me.PDDOB)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.PDSur)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.PDInit)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.PDFore2)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.PDFore1)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.PDTtl)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PartnerDets"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Partner Details (for shared parental pay)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents CloseBtn As Button
    Friend WithEvents PDNINO As TextBox
    Friend WithEvents PDDOB As TextBox
    Friend WithEvents PDSur As TextBox
    Friend WithEvents PDInit As TextBox
    Friend WithEvents PDFore2 As TextBox
    Friend WithEvents PDFore1 As TextBox
    Friend WithEvents PDTtl As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
End Class
