<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PayRegAmount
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PayRegAmount))
        Me.chkRHW = New System.Windows.Forms.CheckBox()
        Me.chkRDW = New System.Windows.Forms.CheckBox()
        Me.lblGPH = New System.Windows.Forms.Label()
        Me.lblGPD = New System.Windows.Forms.Label()
        Me.RHW = New System.Windows.Forms.TextBox()
        Me.RDW = New System.Windows.Forms.TextBox()
        Me.GPH = New System.Windows.Forms.TextBox()
        Me.GPD = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.HA = New System.Windows.Forms.TextBox()
        Me.DA = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.AOA = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AOHR = New System.Windows.Forms.TextBox()
        Me.OHW = New System.Windows.Forms.TextBox()
        Me.AOHW = New System.Windows.Forms.TextBox()
        Me.OHR = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OA = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GP = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkRHW
        '
        Me.chkRHW.AutoSize = True
        Me.chkRHW.Location = New System.Drawing.Point(11, 33)
        Me.chkRHW.Name = "chkRHW"
        Me.chkRHW.Size = New System.Drawing.Size(135, 17)
        Me.chkRHW.TabIndex = 1
        Me.chkRHW.Text = "Regular Hours Worked"
        Me.chkRHW.UseVisualStyleBackColor = True
        '
        'chkRDW
        '
        Me.chkRDW.AutoSize = True
        Me.chkRDW.Location = New System.Drawing.Point(11, 33)
        Me.chkRDW.Name = "chkRDW"
        Me.chkRDW.Size = New System.Drawing.Size(131, 17)
        Me.chkRDW.TabIndex = 1
        Me.chkRDW.Text = "Regular Days Worked"
        Me.chkRDW.UseVisualStyleBackColor = True
        '
        'lblGPH
        '
        Me.lblGPH.AutoSize = True
        Me.lblGPH.Location = New System.Drawing.Point(258, 34)
        Me.lblGPH.Name = "lblGPH"
        Me.lblGPH.Size = New System.Drawing.Size(79, 13)
        Me.lblGPH.TabIndex = 3
        Me.lblGPH.Text = "Gross Per Hour"
        '
        'lblGPD
        '
        Me.lblGPD.AutoSize = True
        Me.lblGPD.Location = New System.Drawing.Point(258, 34)
        Me.lblGPD.Name = "lblGPD"
        Me.lblGPD.Size = New System.Drawing.Size(75, 13)
        Me.lblGPD.TabIndex = 3
        Me.lblGPD.Text = "Gross Per Day"
        '
        'RHW
        '
        Me.RHW.Location = New System.Drawing.Point(152, 31)
        Me.RHW.Name = "RHW"
        Me.RHW.Size = New System.Drawing.Size(100, 20)
        Me.RHW.TabIndex = 2
        Me.RHW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RDW
        '
        Me.RDW.Location = New System.Drawing.Point(152, 31)
        Me.RDW.Name = "RDW"
        Me.RDW.Size = New System.Drawing.Size(100, 20)
        Me.RDW.TabIndex = 2
        Me.RDW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GPH
        '
        Me.GPH.Location = New System.Drawing.Point(364, 31)
        Me.GPH.Name = "GPH"
        Me.GPH.Size = New System.Drawing.Size(100, 20)
        Me.GPH.TabIndex = 4
        Me.GPH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GPD
        '
        Me.GPD.Location = New System.Drawing.Point(364, 31)
        Me.GPD.Name = "GPD"
        Me.GPD.Size = New System.Drawing.Size(100, 20)
        Me.GPD.TabIndex = 4
        Me.GPD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(518, 248)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'HA
        '
        Me.HA.Location = New System.Drawing.Point(470, 31)
        Me.HA.Name = "HA"
        Me.HA.ReadOnly = True
        Me.HA.Size = New System.Drawing.Size(100, 20)
        Me.HA.TabIndex = 5
        Me.HA.TabStop = False
        Me.HA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DA
        '
        Me.DA.Location = New System.Drawing.Point(470, 31)
        Me.DA.Name = "DA"
        Me.DA.ReadOnly = True
        Me.DA.Size = New System.Drawing.Size(100, 20)
        Me.DA.TabIndex = 5
        Me.DA.TabStop = False
        Me.DA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(501, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "TOTAL"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.HA)
        Me.GroupBox1.Controls.Add(Me.chkRHW)
        Me.GroupBox1.Controls.Add(Me.lblGPH)
        Me.GroupBox1.Controls.Add(Me.RHW)
        Me.GroupBox1.Controls.Add(Me.GPH)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(581, 63)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Hours Worked "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(501, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "TOTAL"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkRDW)
        Me.GroupBox2.Controls.Add(Me.lblGPD)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.RDW)
        Me.GroupBox2.Controls.Add(Me.DA)
        Me.GroupBox2.Controls.Add(Me.GPD)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 81)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(581, 63)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Days Worked"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.AOA)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.AOHR)
        Me.GroupBox3.Controls.Add(Me.OHW)
        Me.GroupBox3.Controls.Add(Me.AOHW)
        Me.GroupBox3.Controls.Add(Me.OHR)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.OA)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 150)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(581, 92)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Overtime "
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(121, 26)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Overtime Hours Worked" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Alternative Rate)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Overtime Hours Worked"
        '
        'AOA
        '
        Me.AOA.Location = New System.Drawing.Point(470, 57)
        Me.AOA.Name = "AOA"
        Me.AOA.ReadOnly = True
        Me.AOA.Size = New System.Drawing.Size(100, 20)
        Me.AOA.TabIndex = 10
        Me.AOA.TabStop = False
        Me.AOA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(258, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Gross Per Hour"
        '
        'AOHR
        '
        Me.AOHR.Location = New System.Drawing.Point(364, 57)
        Me.AOHR.Name = "AOHR"
        Me.AOHR.Size = New System.Drawing.Size(100, 20)
        Me.AOHR.TabIndex = 9
        Me.AOHR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OHW
        '
        Me.OHW.Location = New System.Drawing.Point(152, 31)
        Me.OHW.Name = "OHW"
        Me.OHW.Size = New System.Drawing.Size(100, 20)
        Me.OHW.TabIndex = 2
        Me.OHW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AOHW
        '
        Me.AOHW.Location = New System.Drawing.Point(152, 57)
        Me.AOHW.Name = "AOHW"
        Me.AOHW.Size = New System.Drawing.Size(100, 20)
        Me.AOHW.TabIndex = 7
        Me.AOHW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OHR
        '
        Me.OHR.Location = New System.Drawing.Point(364, 31)
        Me.OHR.Name = "OHR"
        Me.OHR.Size = New System.Drawing.Size(100, 20)
        Me.OHR.TabIndex = 4
        Me.OHR.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(258, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Gross Per Hour"
        '
        'OA
        '
        Me.OA.Location = New System.Drawing.Point(470, 31)
        Me.OA.Name = "OA"
        Me.OA.ReadOnly = True
        Me.OA.Size = New System.Drawing.Size(100, 20)
        Me.OA.TabIndex = 5
        Me.OA.TabStop = False
        Me.OA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(501, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "TOTAL"
        '
        'GP
        '
        Me.GP.Location = New System.Drawing.Point(317, 252)
        Me.GP.Name = "GP"
        Me.GP.ReadOnly = True
        Me.GP.Size = New System.Drawing.Size(100, 20)
        Me.GP.TabIndex = 11
        Me.GP.TabStop = False
        Me.GP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GP.Visible = False
        '
        'PayRegAmount
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(613, 284)
        Me.Controls.Add(Me.GP)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PayRegAmount"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Gross Pay Calculation Basis"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents chkRHW As System.Windows.Forms.CheckBox
    Friend WithEvents chkRDW As System.Windows.Forms.CheckBox
    Friend WithEvents lblGPH As System.Windows.Forms.Label
    Friend WithEvents lblGPD As System.Windows.Forms.Label
    Friend WithEvents RHW As System.Windows.Forms.TextBox
    Friend WithEvents RDW As System.Windows.Forms.TextBox
    Friend WithEvents GPH As System.Windows.Forms.TextBox
    Friend WithEvents GPD As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents HA As System.Windows.Forms.TextBox
    Friend WithEvents DA As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents AOA As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AOHR As System.Windows.Forms.TextBox
    Friend WithEvents OHW As System.Windows.Forms.TextBox
    Friend WithEvents AOHW As System.Windows.Forms.TextBox
    Friend WithEvents OHR As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OA As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GP As System.Windows.Forms.TextBox
End Class
