<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class P32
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(P32))
        Me.payrollName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TYStartDate = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PymtFromDt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PymtToDt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PAYEIncTax = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.StudLoanDeds = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GrossNICs = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.IncTaxSubCont = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SNCPNIComp = New System.Windows.Forms.TextBox()
        Me.SNCPRec = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.SPBPNIComp = New System.Windows.Forms.TextBox()
        Me.SPBPRec = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.SAPNIComp = New System.Windows.Forms.TextBox()
        Me.ASPPNIComp = New System.Windows.Forms.TextBox()
        Me.OSPPNIComp = New System.Windows.Forms.TextBox()
        Me.SMPNIComp = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.SAPRec = New System.Windows.Forms.TextBox()
        Me.lblSAP = New System.Windows.Forms.Label()
        Me.ASPPRec = New System.Windows.Forms.TextBox()
        Me.lblASPP = New System.Windows.Forms.Label()
        Me.OSPPRec = New System.Windows.Forms.TextBox()
        Me.lblOSPP = New System.Windows.Forms.Label()
        Me.SMPRec = New System.Windows.Forms.TextBox()
        Me.lblSMP = New System.Windows.Forms.Label()
        Me.AmountDue = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.NetNICs = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TotDedsFromNICs = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.SaveBtn = New System.Windows.Forms.Button()
        Me.RecalcBtn = New System.Windows.Forms.Button()
        Me.MonthNo = New System.Windows.Forms.TextBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TYEndDate = New System.Windows.Forms.TextBox()
        Me.CISDedMade = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CISDedSuffered = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ManualEntBtn = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ALDueThisMonth = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ALPreviouslyPaid = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ALDueToDate = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ALAllowanceToDate = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ALRelevantPayToDate = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ExportBtn = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'payrollName
        '
        Me.payrollName.AcceptsReturn = True
        Me.payrollName.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.payrollName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.payrollName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.payrollName.Location = New System.Drawing.Point(190, 15)
        Me.payrollName.MaxLength = 50
        Me.payrollName.Name = "payrollName"
        Me.payrollName.ReadOnly = True
        Me.payrollName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.payrollName.Size = New System.Drawing.Size(268, 20)
        Me.payrollName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Employer"
        '
        'TYStartDate
        '
        Me.TYStartDate.AcceptsReturn = True
        Me.TYStartDate.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.TYStartDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TYStartDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TYStartDate.Location = New System.Drawing.Point(695, 15)
        Me.TYStartDate.MaxLength = 50
        Me.TYStartDate.Name = "TYStartDate"
        Me.TYStartDate.ReadOnly = True
        Me.TYStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TYStartDate.Size = New System.Drawing.Size(106, 20)
        Me.TYStartDate.TabIndex = 4
        Me.TYStartDate.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(464, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tax Year End Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(504, 235)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Month Number"
        '
        'PymtFromDt
        '
        Me.PymtFromDt.AcceptsReturn = True
        Me.PymtFromDt.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.PymtFromDt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PymtFromDt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PymtFromDt.Location = New System.Drawing.Point(714, 260)
        Me.PymtFromDt.MaxLength = 50
        Me.PymtFromDt.Name = "PymtFromDt"
        Me.PymtFromDt.ReadOnly = True
        Me.PymtFromDt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PymtFromDt.Size = New System.Drawing.Size(106, 20)
        Me.PymtFromDt.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(504, 263)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(79, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Payments From"
        '
        'PymtToDt
        '
        Me.PymtToDt.AcceptsReturn = True
        Me.PymtToDt.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.PymtToDt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PymtToDt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PymtToDt.Location = New System.Drawing.Point(714, 288)
        Me.PymtToDt.MaxLength = 50
        Me.PymtToDt.Name = "PymtToDt"
        Me.PymtToDt.ReadOnly = True
        Me.PymtToDt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PymtToDt.Size = New System.Drawing.Size(106, 20)
        Me.PymtToDt.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(561, 291)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(20, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "To"
        '
        'PAYEIncTax
        '
        Me.PAYEIncTax.AcceptsReturn = True
        Me.PAYEIncTax.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.PAYEIncTax.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PAYEIncTax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PAYEIncTax.Location = New System.Drawing.Point(714, 316)
        Me.PAYEIncTax.MaxLength = 50
        Me.PAYEIncTax.Name = "PAYEIncTax"
        Me.PAYEIncTax.ReadOnly = True
        Me.PAYEIncTax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PAYEIncTax.Size = New System.Drawing.Size(106, 20)
        Me.PAYEIncTax.TabIndex = 15
        Me.PAYEIncTax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(504, 319)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(94, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "PAYE Income Tax"
        '
        'StudLoanDeds
        '
        Me.StudLoanDeds.AcceptsReturn = True
        Me.StudLoanDeds.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.StudLoanDeds.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.StudLoanDeds.ForeColor = System.Drawing.SystemColors.WindowText
        Me.StudLoanDeds.Location = New System.Drawing.Point(714, 344)
        Me.StudLoanDeds.MaxLength = 50
        Me.StudLoanDeds.Name = "StudLoanDeds"
        Me.StudLoanDeds.ReadOnly = True
        Me.StudLoanDeds.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StudLoanDeds.Size = New System.Drawing.Size(106, 20)
        Me.StudLoanDeds.TabIndex = 17
        Me.StudLoanDeds.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(504, 347)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(128, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Student Loan Deductions"
        '
        'GrossNICs
        '
        Me.GrossNICs.AcceptsReturn = True
        Me.GrossNICs.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.GrossNICs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GrossNICs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GrossNICs.Location = New System.Drawing.Point(714, 372)
        Me.GrossNICs.MaxLength = 50
        Me.GrossNICs.Name = "GrossNICs"
        Me.GrossNICs.ReadOnly = True
        Me.GrossNICs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GrossNICs.Size = New System.Drawing.Size(106, 20)
        Me.GrossNICs.TabIndex = 19
        Me.GrossNICs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(504, 375)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(60, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Gross NICs"
        '
        'IncTaxSubCont
        '
        Me.IncTaxSubCont.AcceptsReturn = True
        Me.IncTaxSubCont.BackColor = System.Drawing.SystemColors.Window
        Me.IncTaxSubCont.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.IncTaxSubCont.ForeColor = System.Drawing.SystemColors.WindowText
        Me.IncTaxSubCont.Location = New System.Drawing.Point(714, 508)
        Me.IncTaxSubCont.MaxLength = 50
        Me.IncTaxSubCont.Name = "IncTaxSubCont"
        Me.IncTaxSubCont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IncTaxSubCont.Size = New System.Drawing.Size(106, 20)
        Me.IncTaxSubCont.TabIndex = 29
        Me.IncTaxSubCont.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(504, 511)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(101, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Net CIS Deductions"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SNCPNIComp)
        Me.GroupBox1.Controls.Add(Me.SNCPRec)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.SPBPNIComp)
        Me.GroupBox1.Controls.Add(Me.SPBPRec)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.SAPNIComp)
        Me.GroupBox1.Controls.Add(Me.ASPPNIComp)
        Me.GroupBox1.Controls.Add(Me.OSPPNIComp)
        Me.GroupBox1.Controls.Add(Me.SMPNIComp)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.SAPRec)
        Me.GroupBox1.Controls.Add(Me.lblSAP)
        Me.GroupBox1.Controls.Add(Me.ASPPRec)
        Me.GroupBox1.Controls.Add(Me.lblASPP)
        Me.GroupBox1.Controls.Add(Me.OSPPRec)
        Me.GroupBox1.Controls.Add(Me.lblOSPP)
        Me.GroupBox1.Controls.Add(Me.SMPRec)
        Me.GroupBox1.Controls.Add(Me.lblSMP)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 225)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(461, 198)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Recovered Amounts of Statutory Payments "
        '
        'SNCPNIComp
        '
        Me.SNCPNIComp.AcceptsReturn = True
        Me.SNCPNIComp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNCPNIComp.BackColor = System.Drawing.SystemColors.Window
        Me.SNCPNIComp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SNCPNIComp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SNCPNIComp.Location = New System.Drawing.Point(347, 168)
        Me.SNCPNIComp.MaxLength = 50
        Me.SNCPNIComp.Name = "SNCPNIComp"
        Me.SNCPNIComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SNCPNIComp.Size = New System.Drawing.Size(106, 20)
        Me.SNCPNIComp.TabIndex = 19
        Me.SNCPNIComp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SNCPRec
        '
        Me.SNCPRec.AcceptsReturn = True
        Me.SNCPRec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNCPRec.BackColor = System.Drawing.SystemColors.Window
        Me.SNCPRec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SNCPRec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SNCPRec.Location = New System.Drawing.Point(229, 168)
        Me.SNCPRec.MaxLength = 50
        Me.SNCPRec.Name = "SNCPRec"
        Me.SNCPRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SNCPRec.Size = New System.Drawing.Size(106, 20)
        Me.SNCPRec.TabIndex = 18
        Me.SNCPRec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(6, 171)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(179, 13)
        Me.Label23.TabIndex = 17
        Me.Label23.Text = "Statutory Neonatal Care Pay (SNCP)"
        '
        'SPBPNIComp
        '
        Me.SPBPNIComp.AcceptsReturn = True
        Me.SPBPNIComp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SPBPNIComp.BackColor = System.Drawing.SystemColors.Window
        Me.SPBPNIComp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SPBPNIComp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SPBPNIComp.Location = New System.Drawing.Point(347, 142)
        Me.SPBPNIComp.MaxLength = 50
        Me.SPBPNIComp.Name = "SPBPNIComp"
        Me.SPBPNIComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SPBPNIComp.Size = New System.Drawing.Size(106, 20)
        Me.SPBPNIComp.TabIndex = 16
        Me.SPBPNIComp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SPBPRec
        '
        Me.SPBPRec.AcceptsReturn = True
        Me.SPBPRec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SPBPRec.BackColor = System.Drawing.SystemColors.Window
        Me.SPBPRec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SPBPRec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SPBPRec.Location = New System.Drawing.Point(229, 142)
        Me.SPBPRec.MaxLength = 50
        Me.SPBPRec.Name = "SPBPRec"
        Me.SPBPRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SPBPRec.Size = New System.Drawing.Size(106, 20)
        Me.SPBPRec.TabIndex = 15
        Me.SPBPRec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(6, 145)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(215, 13)
        Me.Label22.TabIndex = 14
        Me.Label22.Text = "Statutory Parental Bereavement Pay (SPBP)"
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(373, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(48, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "NI Comp"
        '
        'SAPNIComp
        '
        Me.SAPNIComp.AcceptsReturn = True
        Me.SAPNIComp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SAPNIComp.BackColor = System.Drawing.SystemColors.Window
        Me.SAPNIComp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SAPNIComp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SAPNIComp.Location = New System.Drawing.Point(347, 115)
        Me.SAPNIComp.MaxLength = 50
        Me.SAPNIComp.Name = "SAPNIComp"
        Me.SAPNIComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SAPNIComp.Size = New System.Drawing.Size(106, 20)
        Me.SAPNIComp.TabIndex = 13
        Me.SAPNIComp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ASPPNIComp
        '
        Me.ASPPNIComp.AcceptsReturn = True
        Me.ASPPNIComp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ASPPNIComp.BackColor = System.Drawing.SystemColors.Window
        Me.ASPPNIComp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ASPPNIComp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ASPPNIComp.Location = New System.Drawing.Point(347, 88)
        Me.ASPPNIComp.MaxLength = 50
        Me.ASPPNIComp.Name = "ASPPNIComp"
        Me.ASPPNIComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ASPPNIComp.Size = New System.Drawing.Size(106, 20)
        Me.ASPPNIComp.TabIndex = 10
        Me.ASPPNIComp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OSPPNIComp
        '
        Me.OSPPNIComp.AcceptsReturn = True
        Me.OSPPNIComp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OSPPNIComp.BackColor = System.Drawing.SystemColors.Window
        Me.OSPPNIComp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.OSPPNIComp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.OSPPNIComp.Location = New System.Drawing.Point(347, 60)
        Me.OSPPNIComp.MaxLength = 50
        Me.OSPPNIComp.Name = "OSPPNIComp"
        Me.OSPPNIComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OSPPNIComp.Size = New System.Drawing.Size(106, 20)
        Me.OSPPNIComp.TabIndex = 7
        Me.OSPPNIComp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SMPNIComp
        '
        Me.SMPNIComp.AcceptsReturn = True
        Me.SMPNIComp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMPNIComp.BackColor = System.Drawing.SystemColors.Window
        Me.SMPNIComp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SMPNIComp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SMPNIComp.Location = New System.Drawing.Point(347, 32)
        Me.SMPNIComp.MaxLength = 50
        Me.SMPNIComp.Name = "SMPNIComp"
        Me.SMPNIComp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SMPNIComp.Size = New System.Drawing.Size(106, 20)
        Me.SMPNIComp.TabIndex = 4
        Me.SMPNIComp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(249, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(60, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Recovered"
        '
        'SAPRec
        '
        Me.SAPRec.AcceptsReturn = True
        Me.SAPRec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SAPRec.BackColor = System.Drawing.SystemColors.Window
        Me.SAPRec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SAPRec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SAPRec.Location = New System.Drawing.Point(229, 115)
        Me.SAPRec.MaxLength = 50
        Me.SAPRec.Name = "SAPRec"
        Me.SAPRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SAPRec.Size = New System.Drawing.Size(106, 20)
        Me.SAPRec.TabIndex = 12
        Me.SAPRec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSAP
        '
        Me.lblSAP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSAP.AutoSize = True
        Me.lblSAP.BackColor = System.Drawing.SystemColors.Control
        Me.lblSAP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSAP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSAP.Location = New System.Drawing.Point(6, 118)
        Me.lblSAP.Name = "lblSAP"
        Me.lblSAP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSAP.Size = New System.Drawing.Size(145, 13)
        Me.lblSAP.TabIndex = 11
        Me.lblSAP.Text = "Statutory Adoption Pay (SAP)"
        '
        'ASPPRec
        '
        Me.ASPPRec.AcceptsReturn = True
        Me.ASPPRec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ASPPRec.BackColor = System.Drawing.SystemColors.Window
        Me.ASPPRec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ASPPRec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ASPPRec.Location = New System.Drawing.Point(229, 88)
        Me.ASPPRec.MaxLength = 50
        Me.ASPPRec.Name = "ASPPRec"
        Me.ASPPRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ASPPRec.Size = New System.Drawing.Size(106, 20)
        Me.ASPPRec.TabIndex = 9
        Me.ASPPRec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblASPP
        '
        Me.lblASPP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblASPP.AutoSize = True
        Me.lblASPP.BackColor = System.Drawing.SystemColors.Control
        Me.lblASPP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblASPP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblASPP.Location = New System.Drawing.Point(6, 85)
        Me.lblASPP.Name = "lblASPP"
        Me.lblASPP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblASPP.Size = New System.Drawing.Size(200, 26)
        Me.lblASPP.TabIndex = 8
        Me.lblASPP.Text = "Shared Parental Pay (ShPP) / " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Additional Statutory Paternity" & _
    " Pay (ASPP)"
        '
        'OSPPRec
        '
        Me.OSPPRec.AcceptsReturn = True
        Me.OSPPRec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OSPPRec.BackColor = System.Drawing.SystemColors.Window
        Me.OSPPRec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.OSPPRec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.OSPPRec.Location = New System.Drawing.Point(229, 60)
        Me.OSPPRec.MaxLength = 50
        Me.OSPPRec.Name = "OSPPRec"
        Me.OSPPRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OSPPRec.Size = New System.Drawing.Size(106, 20)
        Me.OSPPRec.TabIndex = 6
        Me.OSPPRec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOSPP
        '
        Me.lblOSPP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOSPP.AutoSize = True
        Me.lblOSPP.BackColor = System.Drawing.SystemColors.Control
        Me.lblOSPP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOSPP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOSPP.Location = New System.Drawing.Point(6, 63)
        Me.lblOSPP.Name = "lblOSPP"
        Me.lblOSPP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOSPP.Size = New System.Drawing.Size(144, 13)
        Me.lblOSPP.TabIndex = 5
        Me.lblOSPP.Text = "Statutory Paternity Pay (SPP)"
        '
        'SMPRec
        '
        Me.SMPRec.AcceptsReturn = True
        Me.SMPRec.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMPRec.BackColor = System.Drawing.SystemColors.Window
        Me.SMPRec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SMPRec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SMPRec.Location = New System.Drawing.Point(229, 32)
        Me.SMPRec.MaxLength = 50
        Me.SMPRec.Name = "SMPRec"
        Me.SMPRec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SMPRec.Size = New System.Drawing.Size(106, 20)
        Me.SMPRec.TabIndex = 3
        Me.SMPRec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSMP
        '
        Me.lblSMP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSMP.AutoSize = True
        Me.lblSMP.BackColor = System.Drawing.SystemColors.Control
        Me.lblSMP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSMP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSMP.Location = New System.Drawing.Point(6, 35)
        Me.lblSMP.Name = "lblSMP"
        Me.lblSMP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSMP.Size = New System.Drawing.Size(148, 13)
        Me.lblSMP.TabIndex = 2
        Me.lblSMP.Text = "Statutory Maternity Pay (SMP)"
        '
        'AmountDue
        '
        Me.AmountDue.AcceptsReturn = True
        Me.AmountDue.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.AmountDue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AmountDue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AmountDue.Location = New System.Drawing.Point(714, 534)
        Me.AmountDue.MaxLength = 50
        Me.AmountDue.Name = "AmountDue"
        Me.AmountDue.ReadOnly = True
        Me.AmountDue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AmountDue.Size = New System.Drawing.Size(106, 20)
        Me.AmountDue.TabIndex = 31
        Me.AmountDue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(504, 537)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(66, 13)
        Me.Label17.TabIndex = 30
        Me.Label17.Text = "Amount Due"
        '
        'NetNICs
        '
        Me.NetNICs.AcceptsReturn = True
        Me.NetNICs.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.NetNICs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.NetNICs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.NetNICs.Location = New System.Drawing.Point(714, 426)
        Me.NetNICs.MaxLength = 50
        Me.NetNICs.Name = "NetNICs"
        Me.NetNICs.ReadOnly = True
        Me.NetNICs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NetNICs.Size = New System.Drawing.Size(106, 20)
        Me.NetNICs.TabIndex = 23
        Me.NetNICs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(504, 429)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(50, 13)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "Net NICs"
        '
        'TotDedsFromNICs
        '
        Me.TotDedsFromNICs.AcceptsReturn = True
        Me.TotDedsFromNICs.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.TotDedsFromNICs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TotDedsFromNICs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TotDedsFromNICs.Location = New System.Drawing.Point(714, 398)
        Me.TotDedsFromNICs.MaxLength = 50
        Me.TotDedsFromNICs.Name = "TotDedsFromNICs"
        Me.TotDedsFromNICs.ReadOnly = True
        Me.TotDedsFromNICs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TotDedsFromNICs.Size = New System.Drawing.Size(106, 20)
        Me.TotDedsFromNICs.TabIndex = 21
        Me.TotDedsFromNICs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(504, 401)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(137, 13)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "Total Deductions from NICs"
        '
        'CancelBtn
        '
        Me.CancelBtn.Location = New System.Drawing.Point(643, 591)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(96, 23)
        Me.CancelBtn.TabIndex = 35
        Me.CancelBtn.Text = "Undo Changes"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'SaveBtn
        '
        Me.SaveBtn.Location = New System.Drawing.Point(745, 591)
        Me.SaveBtn.Name = "SaveBtn"
        Me.SaveBtn.Size = New System.Drawing.Size(75, 23)
        Me.SaveBtn.TabIndex = 36
        Me.SaveBtn.Text = "Close"
        Me.SaveBtn.UseVisualStyleBackColor = True
        '
        'RecalcBtn
        '
        Me.RecalcBtn.Location = New System.Drawing.Point(24, 591)
        Me.RecalcBtn.Name = "RecalcBtn"
        Me.RecalcBtn.Size = New System.Drawing.Size(131, 23)
        Me.RecalcBtn.TabIndex = 32
        Me.RecalcBtn.Text = "Recalculate Totals"
        Me.RecalcBtn.UseVisualStyleBackColor = True
        '
        'MonthNo
        '
        Me.MonthNo.AcceptsReturn = True
        Me.MonthNo.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.MonthNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.MonthNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MonthNo.Location = New System.Drawing.Point(714, 232)
        Me.MonthNo.MaxLength = 50
        Me.MonthNo.Name = "MonthNo"
        Me.MonthNo.ReadOnly = True
        Me.MonthNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MonthNo.Size = New System.Drawing.Size(37, 20)
        Me.MonthNo.TabIndex = 9
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(24, 41)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(796, 178)
        Me.ListView1.TabIndex = 5
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Month"
        Me.ColumnHeader1.Width = 48
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Period"
        Me.ColumnHeader2.Width = 86
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "PAYE Tax"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 80
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Student Loan Deds"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 107
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Gross NICs"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader5.Width = 83
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Deds from NICs"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 91
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Amount Due"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader7.Width = 82
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Net CIS Deds"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader8.Width = 81
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Apprenticeship Levy"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.Width = 112
        '
        'TYEndDate
        '
        Me.TYEndDate.AcceptsReturn = True
        Me.TYEndDate.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.TYEndDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TYEndDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TYEndDate.Location = New System.Drawing.Point(570, 15)
        Me.TYEndDate.MaxLength = 50
        Me.TYEndDate.Name = "TYEndDate"
        Me.TYEndDate.ReadOnly = True
        Me.TYEndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TYEndDate.Size = New System.Drawing.Size(106, 20)
        Me.TYEndDate.TabIndex = 3
        '
        'CISDedMade
        '
        Me.CISDedMade.AcceptsReturn = True
        Me.CISDedMade.BackColor = System.Drawing.SystemColors.Window
        Me.CISDedMade.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CISDedMade.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CISDedMade.Location = New System.Drawing.Point(714, 452)
        Me.CISDedMade.MaxLength = 50
        Me.CISDedMade.Name = "CISDedMade"
        Me.CISDedMade.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CISDedMade.Size = New System.Drawing.Size(106, 20)
        Me.CISDedMade.TabIndex = 25
        Me.CISDedMade.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(504, 455)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(111, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "CIS Deductions Made"
        '
        'CISDedSuffered
        '
        Me.CISDedSuffered.AcceptsReturn = True
        Me.CISDedSuffered.BackColor = System.Drawing.SystemColors.Window
        Me.CISDedSuffered.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CISDedSuffered.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CISDedSuffered.Location = New System.Drawing.Point(714, 480)
        Me.CISDedSuffered.MaxLength = 50
        Me.CISDedSuffered.Name = "CISDedSuffered"
        Me.CISDedSuffered.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CISDedSuffered.Size = New System.Drawing.Size(106, 20)
        Me.CISDedSuffered.TabIndex = 27
        Me.CISDedSuffered.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(504, 483)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(124, 13)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "CIS Deductions Suffered"
        '
        'ManualEntBtn
        '
        Me.ManualEntBtn.Location = New System.Drawing.Point(24, 591)
        Me.ManualEntBtn.Name = "ManualEntBtn"
        Me.ManualEntBtn.Size = New System.Drawing.Size(131, 23)
        Me.ManualEntBtn.TabIndex = 33
        Me.ManualEntBtn.Text = "Enter Details Manually"
        Me.ManualEntBtn.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ALDueThisMonth)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.ALPreviouslyPaid)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.ALDueToDate)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.ALAllowanceToDate)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.ALRelevantPayToDate)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 428)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(461, 153)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Apprenticeship Levy "
        '
        'ALDueThisMonth
        '
        Me.ALDueThisMonth.AcceptsReturn = True
        Me.ALDueThisMonth.BackColor = System.Drawing.SystemColors.Window
        Me.ALDueThisMonth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ALDueThisMonth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ALDueThisMonth.Location = New System.Drawing.Point(229, 127)
        Me.ALDueThisMonth.MaxLength = 50
        Me.ALDueThisMonth.Name = "ALDueThisMonth"
        Me.ALDueThisMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ALDueThisMonth.Size = New System.Drawing.Size(106, 20)
        Me.ALDueThisMonth.TabIndex = 9
        Me.ALDueThisMonth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(6, 134)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(175, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Apprenticeship Levy due this month"
        '
        'ALPreviouslyPaid
        '
        Me.ALPreviouslyPaid.AcceptsReturn = True
        Me.ALPreviouslyPaid.BackColor = System.Drawing.SystemColors.Window
        Me.ALPreviouslyPaid.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ALPreviouslyPaid.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ALPreviouslyPaid.Location = New System.Drawing.Point(229, 99)
        Me.ALPreviouslyPaid.MaxLength = 50
        Me.ALPreviouslyPaid.Name = "ALPreviouslyPaid"
        Me.ALPreviouslyPaid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ALPreviouslyPaid.Size = New System.Drawing.Size(106, 20)
        Me.ALPreviouslyPaid.TabIndex = 7
        Me.ALPreviouslyPaid.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(6, 106)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(176, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Apprenticeship Levy previously paid"
        '
        'ALDueToDate
        '
        Me.ALDueToDate.AcceptsReturn = True
        Me.ALDueToDate.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ALDueToDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ALDueToDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ALDueToDate.Location = New System.Drawing.Point(229, 73)
        Me.ALDueToDate.MaxLength = 50
        Me.ALDueToDate.Name = "ALDueToDate"
        Me.ALDueToDate.ReadOnly = True
        Me.ALDueToDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ALDueToDate.Size = New System.Drawing.Size(106, 20)
        Me.ALDueToDate.TabIndex = 5
        Me.ALDueToDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(6, 80)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(160, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Apprenticeship Levy due to date"
        '
        'ALAllowanceToDate
        '
        Me.ALAllowanceToDate.AcceptsReturn = True
        Me.ALAllowanceToDate.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ALAllowanceToDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ALAllowanceToDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ALAllowanceToDate.Location = New System.Drawing.Point(229, 45)
        Me.ALAllowanceToDate.MaxLength = 50
        Me.ALAllowanceToDate.Name = "ALAllowanceToDate"
        Me.ALAllowanceToDate.ReadOnly = True
        Me.ALAllowanceToDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ALAllowanceToDate.Size = New System.Drawing.Size(106, 20)
        Me.ALAllowanceToDate.TabIndex = 3
        Me.ALAllowanceToDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(6, 52)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(187, 13)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Annual levy allowance amount to date"
        '
        'ALRelevantPayToDate
        '
        Me.ALRelevantPayToDate.AcceptsReturn = True
        Me.ALRelevantPayToDate.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ALRelevantPayToDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ALRelevantPayToDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ALRelevantPayToDate.Location = New System.Drawing.Point(229, 19)
        Me.ALRelevantPayToDate.MaxLength = 50
        Me.ALRelevantPayToDate.Name = "ALRelevantPayToDate"
        Me.ALRelevantPayToDate.ReadOnly = True
        Me.ALRelevantPayToDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ALRelevantPayToDate.Size = New System.Drawing.Size(106, 20)
        Me.ALRelevantPayToDate.TabIndex = 1
        Me.ALRelevantPayToDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(6, 26)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(144, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Relevant total pay bill to date"
        '
        'ExportBtn
        '
        Me.ExportBtn.Location = New System.Drawing.Point(161, 591)
        Me.ExportBtn.Name = "ExportBtn"
        Me.ExportBtn.Size = New System.Drawing.Size(131, 23)
        Me.ExportBtn.TabIndex = 34
        Me.ExportBtn.Text = "Export to Excel"
        Me.ExportBtn.UseVisualStyleBackColor = True
        '
        'P32
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(842, 626)
        Me.Controls.Add(Me.ExportBtn)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CISDedSuffered)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CISDedMade)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TYEndDate)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.MonthNo)
        Me.Controls.Add(Me.RecalcBtn)
        Me.Controls.Add(Me.SaveBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.AmountDue)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.NetNICs)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TotDedsFromNICs)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.IncTaxSubCont)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.GrossNICs)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.StudLoanDeds)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.PAYEIncTax)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.PymtToDt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PymtFromDt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TYStartDate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.payrollName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ManualEntBtn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "P32"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   P32 Employer Payment Record"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents payrollName As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents TYStartDate As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents PymtFromDt As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents PymtToDt As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents PAYEIncTax As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents StudLoanDeds As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents GrossNICs As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents IncTaxSubCont As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents SAPNIComp As System.Windows.Forms.TextBox
    Public WithEvents ASPPNIComp As System.Windows.Forms.TextBox
    Public WithEvents OSPPNIComp As System.Windows.Forms.TextBox
    Public WithEvents SMPNIComp As System.Windows.Forms.TextBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents SAPRec As System.Windows.Forms.TextBox
    Public WithEvents lblSAP As System.Windows.Forms.Label
    Public WithEvents ASPPRec As System.Windows.Forms.TextBox
    Public WithEvents lblASPP As System.Windows.Forms.Label
    Public WithEvents OSPPRec As System.Windows.Forms.TextBox
    Public WithEvents lblOSPP As System.Windows.Forms.Label
    Public WithEvents SMPRec As System.Windows.Forms.TextBox
    Public WithEvents lblSMP As System.Windows.Forms.Label
    Public WithEvents AmountDue As System.Windows.Forms.TextBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents NetNICs As System.Windows.Forms.TextBox
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents TotDedsFromNICs As System.Windows.Forms.TextBox
    Public WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents SaveBtn As System.Windows.Forms.Button
    Friend WithEvents RecalcBtn As System.Windows.Forms.Button
    Public WithEvents MonthNo As System.Windows.Forms.TextBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Public WithEvents TYEndDate As System.Windows.Forms.TextBox
    Public WithEvents CISDedMade As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents CISDedSuffered As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ManualEntBtn As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents ALDueThisMonth As System.Windows.Forms.TextBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents ALPreviouslyPaid As System.Windows.Forms.TextBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents ALDueToDate As System.Windows.Forms.TextBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents ALAllowanceToDate As System.Windows.Forms.TextBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents ALRelevantPayToDate As System.Windows.Forms.TextBox
    Public WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ExportBtn As System.Windows.Forms.Button
    Public WithEvents SPBPNIComp As System.Windows.Forms.TextBox
    Public WithEvents SPBPRec As System.Windows.Forms.TextBox
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents SNCPNIComp As System.Windows.Forms.TextBox
    Public WithEvents SNCPRec As System.Windows.Forms.TextBox
    Public WithEvents Label23 As System.Windows.Forms.Label
End Class
