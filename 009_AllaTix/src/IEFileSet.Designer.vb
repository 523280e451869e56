<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IEFileSet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IEFileSet))
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.gbDIFT = New System.Windows.Forms.GroupBox()
        Me.optXML = New System.Windows.Forms.RadioButton()
        Me.optCSV = New System.Windows.Forms.RadioButton()
        Me.optXLS = New System.Windows.Forms.RadioButton()
        Me.gbBF = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DefNot = New VELROLIXControls.ucFolder()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DefPR = New VELROLIXControls.ucFolder()
        Me.DefNVR = New VELROLIXControls.ucFolder()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DefEPS = New VELROLIXControls.ucFolder()
        Me.DefFPS = New VELROLIXControls.ucFolder()
        Me.gbDIFT.SuspendLayout()
        Me.gbBF.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseBtn
        '
        Me.CloseBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CloseBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CloseBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CloseBtn.Location = New System.Drawing.Point(661, 315)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CloseBtn.Size = New System.Drawing.Size(81, 25)
        Me.CloseBtn.TabIndex = 2
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = False
        '
        'gbDIFT
        '
        Me.gbDIFT.Controls.Add(Me.optXML)
        Me.gbDIFT.Controls.Add(Me.optCSV)
        Me.gbDIFT.Controls.Add(Me.optXLS)
        Me.gbDIFT.Location = New System.Drawing.Point(12, 12)
        Me.gbDIFT.Name = "gbDIFT"
        Me.gbDIFT.Size = New System.Drawing.Size(232, 47)
        Me.gbDIFT.TabIndex = 0
        Me.gbDIFT.TabStop = False
        Me.gbDIFT.Text = " Default Import File Type "
        '
        'optXML
        '
        Me.optXML.AutoSize = True
        Me.optXML.Location = New System.Drawing.Point(177, 19)
        Me.optXML.Name = "optXML"
        Me.optXML.Size = New System.Drawing.Size(47, 17)
        Me.optXML.TabIndex = 2
        Me.optXML.TabStop = True
        Me.optXML.Text = "XML"
        Me.optXML.UseVisualStyleBackColor = True
        '
        'optCSV
        '
        Me.optCSV.AutoSize = True
        Me.optCSV.Location = New System.Drawing.Point(134, 19)
        Me.optCSV.Name = "optCSV"
        Me.optCSV.Size = New System.Drawing.Size(46, 17)
        Me.optCSV.TabIndex = 1
        Me.optCSV.TabStop = True
        Me.optCSV.Text = "CSV"
        Me.optCSV.UseVisualStyleBackColor = True
        '
        'optXLS
        '
        Me.optXLS.AutoSize = True
        Me.optXLS.Location = New System.Drawing.Point(14, 19)
        Me.optXLS.Name = "optXLS"
        Me.optXLS.Size = New System.Drawing.Size(114, 17)
        Me.optXLS.TabIndex = 0
        Me.optXLS.TabStop = True
        Me.optXLS.Text = "Excel Spreadsheet"
        Me.optXLS.UseVisualStyleBackColor = True
        '
        'gbBF
        '
        Me.gbBF.Controls.Add(Me.Label2)
        Me.gbBF.Controls.Add(Me.Label4)
        Me.gbBF.Controls.Add(Me.Label5)
        Me.gbBF.Controls.Add(Me.DefNot)
        Me.gbBF.Controls.Add(Me.Label3)
        Me.gbBF.Controls.Add(Me.DefPR)
        Me.gbBF.Controls.Add(Me.DefNVR)
        Me.gbBF.Controls.Add(Me.Label1)
        Me.gbBF.Controls.Add(Me.DefEPS)
        Me.gbBF.Controls.Add(Me.DefFPS)
        Me.gbBF.Location = New System.Drawing.Point(12, 65)
        Me.gbBF.Name = "gbBF"
        Me.gbBF.Size = New System.Drawing.Size(736, 244)
        Me.gbBF.TabIndex = 1
        Me.gbBF.TabStop = False
        Me.gbBF.Text = " Default File Locations "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(98, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Employer Payment Summary"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(98, 148)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Payrolls"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(98, 192)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Notifications"
        '
        'DefNot
        '
        Me.DefNot.Folder = ""
        Me.DefNot.Location = New System.Drawing.Point(11, 202)
        Me.DefNot.Name = "DefNot"
        Me.DefNot.Size = New System.Drawing.Size(719, 34)
        Me.DefNot.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(98, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(156, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "NI Number Verification Request"
        '
        'DefPR
        '
        Me.DefPR.Folder = ""
        Me.DefPR.Location = New System.Drawing.Point(11, 158)
        Me.DefPR.Name = "DefPR"
        Me.DefPR.Size = New System.Drawing.Size(719, 34)
        Me.DefPR.TabIndex = 7
        '
        'DefNVR
        '
        Me.DefNVR.Folder = ""
        Me.DefNVR.Location = New System.Drawing.Point(11, 114)
        Me.DefNVR.Name = "DefNVR"
        Me.DefNVR.Size = New System.Drawing.Size(719, 34)
        Me.DefNVR.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(98, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Full Payment Submission"
        '
        'DefEPS
        '
        Me.DefEPS.Folder = ""
        Me.DefEPS.Location = New System.Drawing.Point(11, 70)
        Me.DefEPS.Name = "DefEPS"
        Me.DefEPS.Size = New System.Drawing.Size(719, 34)
        Me.DefEPS.TabIndex = 3
        '
        'DefFPS
        '
        Me.DefFPS.Folder = ""
        Me.DefFPS.Location = New System.Drawing.Point(11, 26)
        Me.DefFPS.Name = "DefFPS"
        Me.DefFPS.Size = New System.Drawing.Size(719, 34)
        Me.DefFPS.TabIndex = 1
        '
        'IEFileSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 355)
        Me.Controls.Add(Me.gbBF)
        Me.Controls.Add(Me.gbDIFT)
        Me.Controls.Add(Me.CloseBtn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IEFileSet"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Import / Export File Options"
        Me.gbDIFT.ResumeLayout(False)
        Me.gbDIFT.PerformLayout()
        Me.gbBF.ResumeLayout(False)
        Me.gbBF.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents gbDIFT As System.Windows.Forms.GroupBox
    Public WithEvents optXML As System.Windows.Forms.RadioButton
    Public WithEvents optCSV As System.Windows.Forms.RadioButton
    Public WithEvents optXLS As System.Windows.Forms.RadioButton
    Friend WithEvents gbBF As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents DefNot As VELROLIXControls.ucFolder
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents DefPR As VELROLIXControls.ucFolder
    Public WithEvents DefNVR As VELROLIXControls.ucFolder
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents DefEPS As VELROLIXControls.ucFolder
    Public WithEvents DefFPS As VELROLIXControls.ucFolder
End Class
