<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup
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
    Public WithEvents CloseBtn As System.Windows.Forms.Button
    Public WithEvents fldrEAS As VELROLIXControls.ucFolder
    Public WithEvents fldrFPS As VELROLIXControls.ucFolder
    Public WithEvents fldrEPS As VELROLIXControls.ucFolder
    Public WithEvents fldrNVR As VELROLIXControls.ucFolder
    Public WithEvents fldrRTINOT As VELROLIXControls.ucFolder
    Public WithEvents fldrP9NOT As VELROLIXControls.ucFolder
    Public WithEvents fldrP6NOT As VELROLIXControls.ucFolder
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Public WithEvents ucBackupSettings1 As VELROLIXControls.ucFolder
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CloseBtn = New System.Windows.Forms.Button
        Me.SelectFile = New System.Windows.Forms.OpenFileDialog
        Me.AdvanceSettingBtn = New System.Windows.Forms.Button
        Me.PrtOptsBtn = New System.Windows.Forms.Button
        Me.gbPR = New System.Windows.Forms.GroupBox
        Me.OpenALocBtn = New System.Windows.Forms.Button
        Me.openDLocBtn = New System.Windows.Forms.Button
        Me.StdFlr = New System.Windows.Forms.TextBox
        Me.SelectFileBtn = New System.Windows.Forms.Button
        Me.txtAltLoc = New System.Windows.Forms.TextBox
        Me.prAlt = New System.Windows.Forms.RadioButton
        Me.prStd = New System.Windows.Forms.RadioButton
        Me.gbDSF = New System.Windows.Forms.GroupBox
        Me.UcFolder1 = New VELROLIXControls.ucFolder
        Me.gbBF = New System.Windows.Forms.GroupBox
        Me.ucBackupSettings1 = New VELROLIXControls.ucFolder
        Me.gbTY = New System.Windows.Forms.GroupBox
        Me.opt1617 = New System.Windows.Forms.RadioButton
        Me.opt1516 = New System.Windows.Forms.RadioButton
        Me.IEFOBtn = New System.Windows.Forms.Button
        Me.gbExp = New System.Windows.Forms.GroupBox
        Me.ReqLicBtn = New System.Windows.Forms.Button
        Me.tbDiff = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.fldrNOTNOT = New VELROLIXControls.ucFolder
        Me.fldrARNOT = New VELROLIXControls.ucFolder
        Me.fldrSL2NOT = New VELROLIXControls.ucFolder
        Me.fldrSL1NOT = New VELROLIXControls.ucFolder
        Me.fldrEYU = New VELROLIXControls.ucFolder
        Me.fldrEAS = New VELROLIXControls.ucFolder
        Me.fldrFPS = New VELROLIXControls.ucFolder
        Me.fldrEPS = New VELROLIXControls.ucFolder
        Me.fldrNVR = New VELROLIXControls.ucFolder
        Me.fldrRTINOT = New VELROLIXControls.ucFolder
        Me.fldrP9NOT = New VELROLIXControls.ucFolder
        Me.fldrP6NOT = New VELROLIXControls.ucFolder
        Me.ProxyBtn = New System.Windows.Forms.Button
        Me.gbCTL = New System.Windows.Forms.GroupBox
        Me.ucCrtLoc = New VELROLIXControls.ucFolder
        Me.EmailSettingsBTn = New System.Windows.Forms.Button
        Me.gbPR.SuspendLayout()
        Me.gbDSF.SuspendLayout()
        Me.gbBF.SuspendLayout()
        Me.gbTY.SuspendLayout()
        Me.gbExp.SuspendLayout()
        Me.gbCTL.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseBtn
        '
        Me.CloseBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(660, 420)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(81, 25)
        Me.CloseBtn.TabIndex = 8
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = False
        '
        'SelectFile
        '
        Me.SelectFile.CheckFileExists = False
        Me.SelectFile.DefaultExt = "mdb"
        Me.SelectFile.FileName = "SelectFile"
        Me.SelectFile.Filter = "mdb File|*.mdb"
        Me.SelectFile.Title = "Select Payroll File"
        '
        'AdvanceSettingBtn
        '
        Me.AdvanceSettingBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AdvanceSettingBtn.BackColor = System.Drawing.SystemColors.Control
        Me.AdvanceSettingBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.AdvanceSettingBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AdvanceSettingBtn.Location = New System.Drawing.Point(460, 420)
        Me.AdvanceSettingBtn.Name = "AdvanceSettingBtn"
        Me.AdvanceSettingBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AdvanceSettingBtn.Size = New System.Drawing.Size(81, 25)
        Me.AdvanceSettingBtn.TabIndex = 6
        Me.AdvanceSettingBtn.Text = "Advanced"
        Me.AdvanceSettingBtn.UseVisualStyleBackColor = False
        '
        'PrtOptsBtn
        '
        Me.PrtOptsBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrtOptsBtn.BackColor = System.Drawing.SystemColors.Control
        Me.PrtOptsBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.PrtOptsBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PrtOptsBtn.Location = New System.Drawing.Point(553, 420)
        Me.PrtOptsBtn.Name = "PrtOptsBtn"
        Me.PrtOptsBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PrtOptsBtn.Size = New System.Drawing.Size(95, 25)
        Me.PrtOptsBtn.TabIndex = 7
        Me.PrtOptsBtn.Text = "Printing Options"
        Me.PrtOptsBtn.UseVisualStyleBackColor = False
        '
        'gbPR
        '
        Me.gbPR.Controls.Add(Me.OpenALocBtn)
        Me.gbPR.Controls.Add(Me.openDLocBtn)
        Me.gbPR.Controls.Add(Me.StdFlr)
        Me.gbPR.Controls.Add(Me.SelectFileBtn)
        Me.gbPR.Controls.Add(Me.txtAltLoc)
        Me.gbPR.Controls.Add(Me.prAlt)
        Me.gbPR.Controls.Add(Me.prStd)
        Me.gbPR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbPR.Location = New System.Drawing.Point(8, 12)
        Me.gbPR.Name = "gbPR"
        Me.gbPR.Size = New System.Drawing.Size(753, 110)
        Me.gbPR.TabIndex = 0
        Me.gbPR.TabStop = False
        Me.gbPR.Text = " Payroll File Location "
        '
        'OpenALocBtn
        '
        Me.OpenALocBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenALocBtn.Location = New System.Drawing.Point(14, 66)
        Me.OpenALocBtn.Name = "OpenALocBtn"
        Me.OpenALocBtn.Size = New System.Drawing.Size(59, 25)
        Me.OpenALocBtn.TabIndex = 3
        Me.OpenALocBtn.Text = "Open"
        Me.OpenALocBtn.UseVisualStyleBackColor = False
        '
        'openDLocBtn
        '
        Me.openDLocBtn.BackColor = System.Drawing.SystemColors.Control
        Me.openDLocBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.openDLocBtn.Location = New System.Drawing.Point(14, 25)
        Me.openDLocBtn.Name = "openDLocBtn"
        Me.openDLocBtn.Size = New System.Drawing.Size(59, 25)
        Me.openDLocBtn.TabIndex = 0
        Me.openDLocBtn.Text = "Open"
        Me.openDLocBtn.UseVisualStyleBackColor = False
        '
        'StdFlr
        '
        Me.StdFlr.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.StdFlr.Location = New System.Drawing.Point(103, 28)
        Me.StdFlr.Name = "StdFlr"
        Me.StdFlr.ReadOnly = True
        Me.StdFlr.Size = New System.Drawing.Size(543, 20)
        Me.StdFlr.TabIndex = 2
        '
        'SelectFileBtn
        '
        Me.SelectFileBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectFileBtn.Location = New System.Drawing.Point(652, 66)
        Me.SelectFileBtn.Name = "SelectFileBtn"
        Me.SelectFileBtn.Size = New System.Drawing.Size(81, 25)
        Me.SelectFileBtn.TabIndex = 6
        Me.SelectFileBtn.Text = "Change"
        Me.SelectFileBtn.UseVisualStyleBackColor = False
        '
        'txtAltLoc
        '
        Me.txtAltLoc.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtAltLoc.Location = New System.Drawing.Point(103, 69)
        Me.txtAltLoc.Name = "txtAltLoc"
        Me.txtAltLoc.ReadOnly = True
        Me.txtAltLoc.Size = New System.Drawing.Size(543, 20)
        Me.txtAltLoc.TabIndex = 5
        '
        'prAlt
        '
        Me.prAlt.AutoSize = True
        Me.prAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prAlt.Location = New System.Drawing.Point(83, 72)
        Me.prAlt.Name = "prAlt"
        Me.prAlt.Size = New System.Drawing.Size(14, 13)
        Me.prAlt.TabIndex = 4
        Me.prAlt.TabStop = True
        Me.prAlt.UseVisualStyleBackColor = True
        '
        'prStd
        '
        Me.prStd.AutoSize = True
        Me.prStd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prStd.Location = New System.Drawing.Point(83, 31)
        Me.prStd.Name = "prStd"
        Me.prStd.Size = New System.Drawing.Size(14, 13)
        Me.prStd.TabIndex = 1
        Me.prStd.TabStop = True
        Me.prStd.UseVisualStyleBackColor = True
        '
        'gbDSF
        '
        Me.gbDSF.Controls.Add(Me.UcFolder1)
        Me.gbDSF.Location = New System.Drawing.Point(8, 128)
        Me.gbDSF.Name = "gbDSF"
        Me.gbDSF.Size = New System.Drawing.Size(753, 69)
        Me.gbDSF.TabIndex = 1
        Me.gbDSF.TabStop = False
        Me.gbDSF.Text = " Document Submission Folder Location "
        '
        'UcFolder1
        '
        Me.UcFolder1.Folder = ""
        Me.UcFolder1.Location = New System.Drawing.Point(14, 19)
        Me.UcFolder1.Name = "UcFolder1"
        Me.UcFolder1.Size = New System.Drawing.Size(719, 31)
        Me.UcFolder1.TabIndex = 0
        '
        'gbBF
        '
        Me.gbBF.Controls.Add(Me.ucBackupSettings1)
        Me.gbBF.Location = New System.Drawing.Point(8, 203)
        Me.gbBF.Name = "gbBF"
        Me.gbBF.Size = New System.Drawing.Size(753, 69)
        Me.gbBF.TabIndex = 2
        Me.gbBF.TabStop = False
        Me.gbBF.Text = " Backup Folder Location "
        '
        'ucBackupSettings1
        '
        Me.ucBackupSettings1.Folder = ""
        Me.ucBackupSettings1.Location = New System.Drawing.Point(14, 19)
        Me.ucBackupSettings1.Name = "ucBackupSettings1"
        Me.ucBackupSettings1.Size = New System.Drawing.Size(719, 34)
        Me.ucBackupSettings1.TabIndex = 0
        '
        'gbTY
        '
        Me.gbTY.Controls.Add(Me.opt1617)
        Me.gbTY.Controls.Add(Me.opt1516)
        Me.gbTY.Location = New System.Drawing.Point(8, 358)
        Me.gbTY.Name = "gbTY"
        Me.gbTY.Size = New System.Drawing.Size(196, 47)
        Me.gbTY.TabIndex = 3
        Me.gbTY.TabStop = False
        Me.gbTY.Text = " Tax Year for reporting purposes "
        '
        'opt1617
        '
        Me.opt1617.AutoSize = True
        Me.opt1617.Location = New System.Drawing.Point(84, 19)
        Me.opt1617.Name = "opt1617"
        Me.opt1617.Size = New System.Drawing.Size(64, 17)
        Me.opt1617.TabIndex = 2
        Me.opt1617.TabStop = True
        Me.opt1617.Text = "2016-17"
        Me.opt1617.UseVisualStyleBackColor = True
        '
        'opt1516
        '
        Me.opt1516.AutoSize = True
        Me.opt1516.Location = New System.Drawing.Point(14, 19)
        Me.opt1516.Name = "opt1516"
        Me.opt1516.Size = New System.Drawing.Size(64, 17)
        Me.opt1516.TabIndex = 1
        Me.opt1516.TabStop = True
        Me.opt1516.Text = "2015-16"
        Me.opt1516.UseVisualStyleBackColor = True
        '
        'IEFOBtn
        '
        Me.IEFOBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IEFOBtn.BackColor = System.Drawing.SystemColors.Control
        Me.IEFOBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.IEFOBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IEFOBtn.Location = New System.Drawing.Point(148, 420)
        Me.IEFOBtn.Name = "IEFOBtn"
        Me.IEFOBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IEFOBtn.Size = New System.Drawing.Size(150, 25)
        Me.IEFOBtn.TabIndex = 4
        Me.IEFOBtn.Text = "Import / Export File Options"
        Me.IEFOBtn.UseVisualStyleBackColor = False
        '
        'gbExp
        '
        Me.gbExp.Controls.Add(Me.ReqLicBtn)
        Me.gbExp.Controls.Add(Me.tbDiff)
        Me.gbExp.Controls.Add(Me.Label1)
        Me.gbExp.Location = New System.Drawing.Point(210, 358)
        Me.gbExp.Name = "gbExp"
        Me.gbExp.Size = New System.Drawing.Size(551, 47)
        Me.gbExp.TabIndex = 12
        Me.gbExp.TabStop = False
        '
        'ReqLicBtn
        '
        Me.ReqLicBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ReqLicBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ReqLicBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ReqLicBtn.Location = New System.Drawing.Point(250, 16)
        Me.ReqLicBtn.Name = "ReqLicBtn"
        Me.ReqLicBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ReqLicBtn.Size = New System.Drawing.Size(281, 23)
        Me.ReqLicBtn.TabIndex = 2
        Me.ReqLicBtn.Text = "Request license for tax year ending "
        Me.ReqLicBtn.UseVisualStyleBackColor = False
        '
        'tbDiff
        '
        Me.tbDiff.Location = New System.Drawing.Point(196, 18)
        Me.tbDiff.Name = "tbDiff"
        Me.tbDiff.ReadOnly = True
        Me.tbDiff.Size = New System.Drawing.Size(32, 20)
        Me.tbDiff.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(175, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Number of days until license expires"
        '
        'fldrNOTNOT
        '
        Me.fldrNOTNOT.Folder = ""
        Me.fldrNOTNOT.Location = New System.Drawing.Point(800, 287)
        Me.fldrNOTNOT.Name = "fldrNOTNOT"
        Me.fldrNOTNOT.Size = New System.Drawing.Size(25, 25)
        Me.fldrNOTNOT.TabIndex = 11
        Me.fldrNOTNOT.Visible = False
        '
        'fldrARNOT
        '
        Me.fldrARNOT.Folder = ""
        Me.fldrARNOT.Location = New System.Drawing.Point(800, 262)
        Me.fldrARNOT.Name = "fldrARNOT"
        Me.fldrARNOT.Size = New System.Drawing.Size(25, 25)
        Me.fldrARNOT.TabIndex = 10
        Me.fldrARNOT.Visible = False
        '
        'fldrSL2NOT
        '
        Me.fldrSL2NOT.Folder = ""
        Me.fldrSL2NOT.Location = New System.Drawing.Point(800, 237)
        Me.fldrSL2NOT.Name = "fldrSL2NOT"
        Me.fldrSL2NOT.Size = New System.Drawing.Size(25, 25)
        Me.fldrSL2NOT.TabIndex = 9
        Me.fldrSL2NOT.Visible = False
        '
        'fldrSL1NOT
        '
        Me.fldrSL1NOT.Folder = ""
        Me.fldrSL1NOT.Location = New System.Drawing.Point(800, 212)
        Me.fldrSL1NOT.Name = "fldrSL1NOT"
        Me.fldrSL1NOT.Size = New System.Drawing.Size(25, 25)
        Me.fldrSL1NOT.TabIndex = 8
        Me.fldrSL1NOT.Visible = False
        '
        'fldrEYU
        '
        Me.fldrEYU.Folder = ""
        Me.fldrEYU.Location = New System.Drawing.Point(800, 112)
        Me.fldrEYU.Name = "fldrEYU"
        Me.fldrEYU.Size = New System.Drawing.Size(25, 25)
        Me.fldrEYU.TabIndex = 7
        Me.fldrEYU.Visible = False
        '
        'fldrEAS
        '
        Me.fldrEAS.Folder = ""
        Me.fldrEAS.Location = New System.Drawing.Point(800, 12)
        Me.fldrEAS.Name = "fldrEAS"
        Me.fldrEAS.Size = New System.Drawing.Size(25, 25)
        Me.fldrEAS.TabIndex = 0
        Me.fldrEAS.Visible = False
        '
        'fldrFPS
        '
        Me.fldrFPS.Folder = ""
        Me.fldrFPS.Location = New System.Drawing.Point(800, 37)
        Me.fldrFPS.Name = "fldrFPS"
        Me.fldrFPS.Size = New System.Drawing.Size(25, 25)
        Me.fldrFPS.TabIndex = 1
        Me.fldrFPS.Visible = False
        '
        'fldrEPS
        '
        Me.fldrEPS.Folder = ""
        Me.fldrEPS.Location = New System.Drawing.Point(800, 62)
        Me.fldrEPS.Name = "fldrEPS"
        Me.fldrEPS.Size = New System.Drawing.Size(25, 25)
        Me.fldrEPS.TabIndex = 2
        Me.fldrEPS.Visible = False
        '
        'fldrNVR
        '
        Me.fldrNVR.Folder = ""
        Me.fldrNVR.Location = New System.Drawing.Point(800, 87)
        Me.fldrNVR.Name = "fldrNVR"
        Me.fldrNVR.Size = New System.Drawing.Size(25, 25)
        Me.fldrNVR.TabIndex = 3
        Me.fldrNVR.Visible = False
        '
        'fldrRTINOT
        '
        Me.fldrRTINOT.Folder = ""
        Me.fldrRTINOT.Location = New System.Drawing.Point(800, 137)
        Me.fldrRTINOT.Name = "fldrRTINOT"
        Me.fldrRTINOT.Size = New System.Drawing.Size(25, 25)
        Me.fldrRTINOT.TabIndex = 4
        Me.fldrRTINOT.Visible = False
        '
        'fldrP9NOT
        '
        Me.fldrP9NOT.Folder = ""
        Me.fldrP9NOT.Location = New System.Drawing.Point(800, 162)
        Me.fldrP9NOT.Name = "fldrP9NOT"
        Me.fldrP9NOT.Size = New System.Drawing.Size(25, 25)
        Me.fldrP9NOT.TabIndex = 5
        Me.fldrP9NOT.Visible = False
        '
        'fldrP6NOT
        '
        Me.fldrP6NOT.Folder = ""
        Me.fldrP6NOT.Location = New System.Drawing.Point(800, 187)
        Me.fldrP6NOT.Name = "fldrP6NOT"
        Me.fldrP6NOT.Size = New System.Drawing.Size(25, 25)
        Me.fldrP6NOT.TabIndex = 6
        Me.fldrP6NOT.Visible = False
        '
        'ProxyBtn
        '
        Me.ProxyBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProxyBtn.BackColor = System.Drawing.SystemColors.Control
        Me.ProxyBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.ProxyBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ProxyBtn.Location = New System.Drawing.Point(304, 420)
        Me.ProxyBtn.Name = "ProxyBtn"
        Me.ProxyBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ProxyBtn.Size = New System.Drawing.Size(150, 25)
        Me.ProxyBtn.TabIndex = 5
        Me.ProxyBtn.Text = "Proxy Settings And Testing"
        Me.ProxyBtn.UseVisualStyleBackColor = False
        '
        'gbCTL
        '
        Me.gbCTL.Controls.Add(Me.ucCrtLoc)
        Me.gbCTL.Location = New System.Drawing.Point(8, 283)
        Me.gbCTL.Name = "gbCTL"
        Me.gbCTL.Size = New System.Drawing.Size(753, 69)
        Me.gbCTL.TabIndex = 13
        Me.gbCTL.TabStop = False
        Me.gbCTL.Text = " ""Open Templates"" Location"
        '
        'ucCrtLoc
        '
        Me.ucCrtLoc.Folder = ""
        Me.ucCrtLoc.Location = New System.Drawing.Point(14, 19)
        Me.ucCrtLoc.Name = "ucCrtLoc"
        Me.ucCrtLoc.Size = New System.Drawing.Size(719, 34)
        Me.ucCrtLoc.TabIndex = 0
        '
        'EmailSettingsBTn
        '
        Me.EmailSettingsBTn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmailSettingsBTn.BackColor = System.Drawing.SystemColors.Control
        Me.EmailSettingsBTn.Cursor = System.Windows.Forms.Cursors.Default
        Me.EmailSettingsBTn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EmailSettingsBTn.Location = New System.Drawing.Point(8, 420)
        Me.EmailSettingsBTn.Name = "EmailSettingsBTn"
        Me.EmailSettingsBTn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EmailSettingsBTn.Size = New System.Drawing.Size(134, 25)
        Me.EmailSettingsBTn.TabIndex = 14
        Me.EmailSettingsBTn.Text = "Email Settings"
        Me.EmailSettingsBTn.UseVisualStyleBackColor = True
        Me.EmailSettingsBTn.Visible = False
        '
        'frmSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(769, 457)
        Me.Controls.Add(Me.EmailSettingsBTn)
        Me.Controls.Add(Me.gbCTL)
        Me.Controls.Add(Me.ProxyBtn)
        Me.Controls.Add(Me.gbExp)
        Me.Controls.Add(Me.IEFOBtn)
        Me.Controls.Add(Me.gbTY)
        Me.Controls.Add(Me.gbDSF)
        Me.Controls.Add(Me.PrtOptsBtn)
        Me.Controls.Add(Me.AdvanceSettingBtn)
        Me.Controls.Add(Me.fldrNOTNOT)
        Me.Controls.Add(Me.fldrARNOT)
        Me.Controls.Add(Me.fldrSL2NOT)
        Me.Controls.Add(Me.fldrSL1NOT)
        Me.Controls.Add(Me.fldrEYU)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.fldrEAS)
        Me.Controls.Add(Me.fldrFPS)
        Me.Controls.Add(Me.fldrEPS)
        Me.Controls.Add(Me.fldrNVR)
        Me.Controls.Add(Me.fldrRTINOT)
        Me.Controls.Add(Me.fldrP9NOT)
        Me.Controls.Add(Me.fldrP6NOT)
        Me.Controls.Add(Me.gbPR)
        Me.Controls.Add(Me.gbBF)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Settings"
        Me.gbPR.ResumeLayout(False)
        Me.gbPR.PerformLayout()
        Me.gbDSF.ResumeLayout(False)
        Me.gbBF.ResumeLayout(False)
        Me.gbTY.ResumeLayout(False)
        Me.gbTY.PerformLayout()
        Me.gbExp.ResumeLayout(False)
        Me.gbExp.PerformLayout()
        Me.gbCTL.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents UcFolder1 As VELROLIXControls.ucFolder
    Public WithEvents fldrEYU As VELROLIXControls.ucFolder
    Public WithEvents fldrSL1NOT As VELROLIXControls.ucFolder
    Public WithEvents fldrSL2NOT As VELROLIXControls.ucFolder
    Public WithEvents fldrARNOT As VELROLIXControls.ucFolder
    Public WithEvents fldrNOTNOT As VELROLIXControls.ucFolder
    Friend WithEvents SelectFile As System.Windows.Forms.OpenFileDialog
    Public WithEvents AdvanceSettingBtn As System.Windows.Forms.Button
    Public WithEvents PrtOptsBtn As System.Windows.Forms.Button
    Friend WithEvents gbPR As System.Windows.Forms.GroupBox
    Friend WithEvents OpenALocBtn As System.Windows.Forms.Button
    Friend WithEvents openDLocBtn As System.Windows.Forms.Button
    Friend WithEvents StdFlr As System.Windows.Forms.TextBox
    Friend WithEvents SelectFileBtn As System.Windows.Forms.Button
    Friend WithEvents txtAltLoc As System.Windows.Forms.TextBox
    Friend WithEvents prAlt As System.Windows.Forms.RadioButton
    Friend WithEvents prStd As System.Windows.Forms.RadioButton
    Friend WithEvents gbDSF As System.Windows.Forms.GroupBox
    Friend WithEvents gbBF As System.Windows.Forms.GroupBox
    Friend WithEvents gbTY As System.Windows.Forms.GroupBox
    Public WithEvents opt1516 As System.Windows.Forms.RadioButton
    Public WithEvents IEFOBtn As System.Windows.Forms.Button
    Public WithEvents opt1617 As System.Windows.Forms.RadioButton
    Friend WithEvents gbExp As System.Windows.Forms.GroupBox
    Friend WithEvents ReqLicBtn As System.Windows.Forms.Button
    Friend WithEvents tbDiff As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents ProxyBtn As System.Windows.Forms.Button
    Friend WithEvents gbCTL As System.Windows.Forms.GroupBox
    Public WithEvents ucCrtLoc As VELROLIXControls.ucFolder
    Public WithEvents EmailSettingsBTn As System.Windows.Forms.Button

#End Region

End Class
