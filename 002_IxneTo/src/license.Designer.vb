<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class license
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ImportBtn As System.Windows.Forms.Button
    Public WithEvents ExportSerBtn As System.Windows.Forms.Button
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents lblNotCon As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents LicenceOnlineBtn As System.Windows.Forms.Button
    Public WithEvents lblCon As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents OKCanBtn As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents chkAccEULA As System.Windows.Forms.CheckBox
    Public WithEvents prodVersion As System.Windows.Forms.TextBox
    Public WithEvents machName As System.Windows.Forms.TextBox
    Public WithEvents serNo As System.Windows.Forms.TextBox
    Public WithEvents prodName As System.Windows.Forms.TextBox
    Public WithEvents txtUN As System.Windows.Forms.TextBox
    Public WithEvents txtPWD As System.Windows.Forms.TextBox
    Public WithEvents txtPIN As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(license))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.ImportBtn = New System.Windows.Forms.Button()
        Me.ExportSerBtn = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblNotCon = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.LicenceOnlineBtn = New System.Windows.Forms.Button()
        Me.lblCon = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.ProxyBtn = New System.Windows.Forms.Button()
        Me.OKCanBtn = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.chkAccEULA = New System.Windows.Forms.CheckBox()
        Me.prodVersion = New System.Windows.Forms.TextBox()
        Me.machName = New System.Windows.Forms.TextBox()
        Me.serNo = New System.Windows.Forms.TextBox()
        Me.prodName = New System.Windows.Forms.TextBox()
        Me.txtUN = New System.Windows.Forms.TextBox()
        Me.txtPWD = New System.Windows.Forms.TextBox()
        Me.txtPIN = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CommonDialog1Open = New System.Windows.Forms.OpenFileDialog()
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.ImportBtn)
        Me.Frame3.Controls.Add(Me.ExportSerBtn)
        Me.Frame3.Controls.Add(Me.Label8)
        Me.Frame3.Controls.Add(Me.lblNotCon)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(16, 433)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(513, 137)
        Me.Frame3.TabIndex = 20
        Me.Frame3.TabStop = False
        Me.Frame3.Text = " Option 2 - Email Licensing "
        Me.Frame3.Visible = False
        '
        'ImportBtn
        '
        Me.ImportBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ImportBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImportBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ImportBtn.Location = New System.Drawing.Point(312, 88)
        Me.ImportBtn.Name = "ImportBtn"
        Me.ImportBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportBtn.Size = New System.Drawing.Size(177, 25)
        Me.ImportBtn.TabIndex = 22
        Me.ImportBtn.Text = "Install License from File"
        Me.ImportBtn.UseVisualStyleBackColor = False
        '
        'ExportSerBtn
        '
        Me.ExportSerBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ExportSerBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportSerBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportSerBtn.Location = New System.Drawing.Point(312, 40)
        Me.ExportSerBtn.Name = "ExportSerBtn"
        Me.ExportSerBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportSerBtn.Size = New System.Drawing.Size(177, 25)
        Me.ExportSerBtn.TabIndex = 21
        Me.ExportSerBtn.Text = "Generate License Request File"
        Me.ExportSerBtn.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(16, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(257, 57)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Generate a license request file and email it to licensing@contososoftware.example," &
    " a license file will returned in due course. "
        '
        'lblNotCon
        '
        Me.lblNotCon.BackColor = System.Drawing.SystemColors.Control
        Me.lblNotCon.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNotCon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNotCon.Location = New System.Drawing.Point(16, 32)
        Me.lblNotCon.Name = "lblNotCon"
        Me.lblNotCon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNotCon.Size = New System.Drawing.Size(265, 41)
        Me.lblNotCon.TabIndex = 25
        Me.lblNotCon.Text = "Use this option if your PC is NOT connected to the internet or if Option 1 failed."
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.LicenceOnlineBtn)
        Me.Frame2.Controls.Add(Me.lblCon)
        Me.Frame2.Controls.Add(Me.Label12)
        Me.Frame2.Controls.Add(Me.Label9)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(16, 256)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(513, 121)
        Me.Frame2.TabIndex = 16
        Me.Frame2.TabStop = False
        Me.Frame2.Text = " Option 1 - Online Licensing "
        '
        'LicenceOnlineBtn
        '
        Me.LicenceOnlineBtn.BackColor = System.Drawing.SystemColors.Control
        Me.LicenceOnlineBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.LicenceOnlineBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LicenceOnlineBtn.Location = New System.Drawing.Point(312, 48)
        Me.LicenceOnlineBtn.Name = "LicenceOnlineBtn"
        Me.LicenceOnlineBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LicenceOnlineBtn.Size = New System.Drawing.Size(177, 25)
        Me.LicenceOnlineBtn.TabIndex = 17
        Me.LicenceOnlineBtn.Text = "Request License Online "
        Me.LicenceOnlineBtn.UseVisualStyleBackColor = False
        '
        'lblCon
        '
        Me.lblCon.BackColor = System.Drawing.SystemColors.Control
        Me.lblCon.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCon.Location = New System.Drawing.Point(16, 40)
        Me.lblCon.Name = "lblCon"
        Me.lblCon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCon.Size = New System.Drawing.Size(185, 41)
        Me.lblCon.TabIndex = 24
        Me.lblCon.Text = "Use this option if your PC is connected to the internet."
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.Color.Blue
        Me.Label12.Location = New System.Drawing.Point(64, 88)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(377, 17)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = "Process"
        Me.Label12.Visible = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(16, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(65, 17)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Progress:"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.ProxyBtn)
        Me.Frame1.Controls.Add(Me.OKCanBtn)
        Me.Frame1.Controls.Add(Me.Command1)
        Me.Frame1.Controls.Add(Me.chkAccEULA)
        Me.Frame1.Controls.Add(Me.prodVersion)
        Me.Frame1.Controls.Add(Me.machName)
        Me.Frame1.Controls.Add(Me.serNo)
        Me.Frame1.Controls.Add(Me.prodName)
        Me.Frame1.Controls.Add(Me.txtUN)
        Me.Frame1.Controls.Add(Me.txtPWD)
        Me.Frame1.Controls.Add(Me.txtPIN)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(513, 233)
        Me.Frame1.TabIndex = 23
        Me.Frame1.TabStop = False
        Me.Frame1.Text = " Information Required "
        '
        'ProxyBtn
        '
        Me.ProxyBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ProxyBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ProxyBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ProxyBtn.Location = New System.Drawing.Point(368, 24)
        Me.ProxyBtn.Name = "ProxyBtn"
        Me.ProxyBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ProxyBtn.Size = New System.Drawing.Size(121, 43)
        Me.ProxyBtn.TabIndex = 25
        Me.ProxyBtn.Text = "Proxy Settings And Testing"
        Me.ProxyBtn.UseVisualStyleBackColor = False
        '
        'OKCanBtn
        '
        Me.OKCanBtn.BackColor = System.Drawing.SystemColors.Control
        Me.OKCanBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKCanBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKCanBtn.Location = New System.Drawing.Point(368, 136)
        Me.OKCanBtn.Name = "OKCanBtn"
        Me.OKCanBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKCanBtn.Size = New System.Drawing.Size(121, 25)
        Me.OKCanBtn.TabIndex = 27
        Me.OKCanBtn.Text = "Cancel"
        Me.OKCanBtn.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(368, 192)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(121, 25)
        Me.Command1.TabIndex = 15
        Me.Command1.Text = "Terms && Conditions"
        Me.Command1.UseVisualStyleBackColor = False
        '
        'chkAccEULA
        '
        Me.chkAccEULA.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccEULA.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAccEULA.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccEULA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccEULA.Location = New System.Drawing.Point(16, 192)
        Me.chkAccEULA.Name = "chkAccEULA"
        Me.chkAccEULA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccEULA.Size = New System.Drawing.Size(329, 25)
        Me.chkAccEULA.TabIndex = 14
        Me.chkAccEULA.Text = "I agree to Contoso Software's licensing terms and conditions"
        Me.chkAccEULA.UseVisualStyleBackColor = False
        '
        'prodVersion
        '
        Me.prodVersion.AcceptsReturn = True
        Me.prodVersion.BackColor = System.Drawing.SystemColors.Control
        Me.prodVersion.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.prodVersion.ForeColor = System.Drawing.SystemColors.WindowText
        Me.prodVersion.Location = New System.Drawing.Point(120, 144)
        Me.prodVersion.MaxLength = 0
        Me.prodVersion.Name = "prodVersion"
        Me.prodVersion.ReadOnly = True
        Me.prodVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.prodVersion.Size = New System.Drawing.Size(65, 20)
        Me.prodVersion.TabIndex = 11
        Me.prodVersion.TabStop = False
        '
        'machName
        '
        Me.machName.AcceptsReturn = True
        Me.machName.BackColor = System.Drawing.SystemColors.Control
        Me.machName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.machName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.machName.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.machName.Location = New System.Drawing.Point(120, 168)
        Me.machName.MaxLength = 0
        Me.machName.Name = "machName"
        Me.machName.ReadOnly = True
        Me.machName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.machName.Size = New System.Drawing.Size(225, 20)
        Me.machName.TabIndex = 13
        Me.machName.TabStop = False
        '
        'serNo
        '
        Me.serNo.AcceptsReturn = True
        Me.serNo.BackColor = System.Drawing.SystemColors.Control
        Me.serNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.serNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.serNo.Location = New System.Drawing.Point(120, 96)
        Me.serNo.MaxLength = 0
        Me.serNo.Name = "serNo"
        Me.serNo.ReadOnly = True
        Me.serNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.serNo.Size = New System.Drawing.Size(369, 20)
        Me.serNo.TabIndex = 7
        Me.serNo.TabStop = False
        '
        'prodName
        '
        Me.prodName.AcceptsReturn = True
        Me.prodName.BackColor = System.Drawing.SystemColors.Control
        Me.prodName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.prodName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.prodName.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.prodName.Location = New System.Drawing.Point(120, 120)
        Me.prodName.MaxLength = 0
        Me.prodName.Name = "prodName"
        Me.prodName.ReadOnly = True
        Me.prodName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.prodName.Size = New System.Drawing.Size(225, 20)
        Me.prodName.TabIndex = 9
        Me.prodName.TabStop = False
        '
        'txtUN
        '
        Me.txtUN.AcceptsReturn = True
        Me.txtUN.BackColor = System.Drawing.SystemColors.Window
        Me.txtUN.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUN.Location = New System.Drawing.Point(120, 24)
        Me.txtUN.MaxLength = 0
        Me.txtUN.Name = "txtUN"
        Me.txtUN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUN.Size = New System.Drawing.Size(225, 20)
        Me.txtUN.TabIndex = 1
        '
        'txtPWD
        '
        Me.txtPWD.AcceptsReturn = True
        Me.txtPWD.BackColor = System.Drawing.SystemColors.Window
        Me.txtPWD.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPWD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPWD.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPWD.Location = New System.Drawing.Point(120, 48)
        Me.txtPWD.MaxLength = 0
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPWD.Size = New System.Drawing.Size(225, 20)
        Me.txtPWD.TabIndex = 3
        '
        'txtPIN
        '
        Me.txtPIN.AcceptsReturn = True
        Me.txtPIN.BackColor = System.Drawing.SystemColors.Window
        Me.txtPIN.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPIN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPIN.Location = New System.Drawing.Point(120, 72)
        Me.txtPIN.MaxLength = 8
        Me.txtPIN.Name = "txtPIN"
        Me.txtPIN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPIN.Size = New System.Drawing.Size(65, 20)
        Me.txtPIN.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(16, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(89, 17)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Product Version"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(16, 168)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(89, 17)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Machine Name"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(16, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(89, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Serial Number"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(16, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(89, 17)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Product Name"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(89, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Username"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(89, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Password"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(89, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "PIN No"
        '
        'license
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(553, 387)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "license"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Contoso Software Product Licensing"
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ProxyBtn As System.Windows.Forms.Button
    Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
    Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
#End Region
End Class
