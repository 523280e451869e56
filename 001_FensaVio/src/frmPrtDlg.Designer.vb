<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrtDlg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New  _
            System.ComponentModel.ComponentResourceManager(GetType(frmPrtDlg))
        Me.optPrinter = New System.Windows.Forms.RadioButton()
        Me.optPDF = New System.Windows.Forms.RadioButton()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.OKBtn = New System.Windows.Forms.Button()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkViewPDF = New System.Windows.Forms.CheckBox()
        Me.chkSingleDoc = New System.Windows.Forms.CheckBox()
        Me.lblPrt = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'optPrinter
        '
        Me.optPrinter.AutoSize = True
        Me.optPrinter.Checked = True
        Me.optPrinter.Location = New System.Drawing.Point(12, 12)
        Me.optPrinter.Name = "optPrinter"
        Me.optPrinter.Size = New System.Drawing.Size(55, 17)
        Me.optPrinter.TabIndex = 0
        Me.optPrinter.TabStop = True
        Me.optPrinter.Text = "Printer"
        Me.optPrinter.UseVisualStyleBackColor = True
        '
        'optPDF
        '
        Me.optPDF.AutoSize = True
        Me.optPDF.Location = New System.Drawing.Point(12, 50)
        Me.optPDF.Name = "optPDF"
        Me.optPDF.Size = New System.Drawing.Size(46, 17)
        Me.optPDF.TabIndex = 2
        Me.optPDF.Text = "PDF"
        Me.optPDF.UseVisualStyleBackColor = True
        '
        'cboPrinter
        '
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.FormattingEnabled = True
        Me.cboPrinter.Location = New System.Drawing.Point(108, 12)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(540, 21)
        Me.cboPrinter.TabIndex = 1
        '
        'OKBtn
        '
        Me.OKBtn.Location = New System.Drawing.Point(492, 73)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(75, 23)
        Me.OKBtn.TabIndex = 4
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = True
        '
        'CancelBtn
        '
        Me.CancelBtn.Location = New System.Drawing.Point(573, 73)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(75, 23)
        Me.CancelBtn.TabIndex = 5
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'chkViewPDF
        '
        Me.chkViewPDF.AutoSize = True
        Me.chkViewPDF.Checked = True
        Me.chkViewPDF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkViewPDF.Location = New System.Drawing.Point(108, 51)
        Me.chkViewPDF.Name = "chkViewPDF"
        Me.chkViewPDF.Size = New System.Drawing.Size(138, 17)
        Me.chkViewPDF.TabIndex = 3
        Me.chkViewPDF.Text = "View PDF after creation"
        Me.chkViewPDF.UseVisualStyleBackColor = True
        '
        'chkSingleDoc
        '
        Me.chkSingleDoc.AutoSize = True
        Me.chkSingleDoc.Checked = True
        Me.chkSingleDoc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSingleDoc.Location = New System.Drawing.Point(108, 77)
        Me.chkSingleDoc.Name = "chkSingleDoc"
        Me.chkSingleDoc.Size = New System.Drawing.Size(159, 17)
        Me.chkSingleDoc.TabIndex = 6
        Me.chkSingleDoc.Text = "Generate a single document"
        Me.chkSingleDoc.UseVisualStyleBackColor = True
        '
        'lblPrt
        '
        Me.lblPrt.AutoSize = True
        Me.lblPrt.Location = New System.Drawing.Point(9, 15)
        Me.lblPrt.Name = "lblPrt"
        Me.lblPrt.Size = New System.Drawing.Size(37, 13)
        Me.lblPrt.TabIndex = 7
        Me.lblPrt.Text = "Printer"
        Me.lblPrt.Visible = False
        '
        'frmPrtDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(660, 111)
        Me.Controls.Add(Me.chkSingleDoc)
        Me.Controls.Add(Me.chkViewPDF)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.optPDF)
        Me.Controls.Add(Me.optPrinter)
        Me.Controls.Add(Me.lblPrt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrtDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Select Output"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents optPrinter As System.Windows.Forms.RadioButton
	Friend WithEvents optPDF As System.Windows.Forms.RadioButton
	Friend WithEvents cboPrinter As System.Windows.Forms.ComboBox
	Friend WithEvents OKBtn As System.Windows.Forms.Button
	Friend WithEvents CancelBtn As System.Windows.Forms.Button
	Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
	Friend WithEvents chkViewPDF As System.Windows.Forms.CheckBox
	Friend WithEvents chkSingleDoc As System.Windows.Forms.CheckBox
	Friend WithEvents lblPrt As System.Windows.Forms.Label
End Class
