<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdTaxCode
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UpdTaxCode))
        Me.lvUTaxCode = New System.Windows.Forms.ListView()
        Me.colEmpRef = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNINO = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colWrkNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colEffDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colNewTaxCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colW1M1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colMsg = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CheckAllBtn = New System.Windows.Forms.Button()
        Me.UnchkAllBtn = New System.Windows.Forms.Button()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.UpdSelTCBtn = New System.Windows.Forms.Button()
        Me.ExportToExcelBTn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvUTaxCode
        '
        Me.lvUTaxCode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvUTaxCode.CheckBoxes = True
        Me.lvUTaxCode.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colEmpRef, Me.colName, Me.colNINO, Me.colWrkNo, Me.colEffDate, Me.colNewTaxCode, Me.colW1M1, Me.colMsg})
        Me.lvUTaxCode.FullRowSelect = True
        Me.lvUTaxCode.GridLines = True
        Me.lvUTaxCode.Location = New System.Drawing.Point(5, 6)
        Me.lvUTaxCode.Name = "lvUTaxCode"
        Me.lvUTaxCode.Size = New System.Drawing.Size(744, 462)
        Me.lvUTaxCode.TabIndex = 0
        Me.lvUTaxCode.UseCompatibleStateImageBehavior = False
        Me.lvUTaxCode.View = System.Windows.Forms.View.Details
        '
        'colEmpRef
        '
        Me.colEmpRef.Text = "Employer Ref"
        Me.colEmpRef.Width = 103
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 119
        '
        'colNINO
        '
        Me.colNINO.Text = "NI Number"
        Me.colNINO.Width = 75
        '
        'colWrkNo
        '
        Me.colWrkNo.Text = "Works Number"
        Me.colWrkNo.Width = 83
        '
        'colEffDate
        '
        Me.colEffDate.Text = "Effective Date"
        Me.colEffDate.Width = 86
        '
        'colNewTaxCode
        '
        Me.colNewTaxCode.Text = "New Tax Code"
        Me.colNewTaxCode.Width = 83
        '
        'colW1M1
        '
        Me.colW1M1.Text = "W1M1"
        Me.colW1M1.Width = 45
        '
        'colMsg
        '
        Me.colMsg.Text = "Message"
        Me.colMsg.Width = 126
        '
        'CheckAllBtn
        '
        Me.CheckAllBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckAllBtn.Location = New System.Drawing.Point(755, 6)
        Me.CheckAllBtn.Name = "CheckAllBtn"
        Me.CheckAllBtn.Size = New System.Drawing.Size(97, 23)
        Me.CheckAllBtn.TabIndex = 1
        Me.CheckAllBtn.Text = "Select All"
        Me.CheckAllBtn.UseVisualStyleBackColor = True
        '
        'UnchkAllBtn
        '
        Me.UnchkAllBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UnchkAllBtn.Location = New System.Drawing.Point(755, 35)
        Me.UnchkAllBtn.Name = "UnchkAllBtn"
        Me.UnchkAllBtn.Size = New System.Drawing.Size(97, 23)
        Me.UnchkAllBtn.TabIndex = 2
        Me.UnchkAllBtn.Text = "Deselect All"
        Me.UnchkAllBtn.UseVisualStyleBackColor = True
        '
        'CloseBtn
        '
        Me.CloseBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseBtn.Location = New System.Drawing.Point(755, 445)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(97, 23)
        Me.CloseBtn.TabIndex = 5
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'UpdSelTCBtn
        '
        Me.UpdSelTCBtn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdSelTCBtn.Location = New System.Drawing.Point(755, 64)
        Me.UpdSelTCBtn.Name = "UpdSelTCBtn"
        Me.UpdSelTCBtn.Size = New System.Drawing.Size(97, 38)
        Me.UpdSelTCBtn.TabIndex = 3
        Me.UpdSelTCBtn.Text = "Update Selected Tax Codes"
        Me.UpdSelTCBtn.UseVisualStyleBackColor = True
        '
        'ExportToExcelBTn
        '
        Me.ExportToExcelBTn.Location = New System.Drawing.Point(755, 108)
        Me.ExportToExcelBTn.Name = "ExportToExcelBTn"
        Me.ExportToExcelBTn.Size = New System.Drawing.Size(97, 23)
        Me.ExportToExcelBTn.TabIndex = 4
        Me.ExportToExcelBTn.Text = "Export To Excel"
        Me.ExportToExcelBTn.UseVisualStyleBackColor = True
        '
        'UpdTaxCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(853, 471)
        Me.Controls.Add(Me.ExportToExcelBTn)
        Me.Controls.Add(Me.UpdSelTCBtn)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.UnchkAllBtn)
        Me.Controls.Add(Me.CheckAllBtn)
        Me.Controls.Add(Me.lvUTaxCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "UpdTaxCode"
        Me.ShowInTaskbar = False
        Me.Text = "   Tax Code Updates"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvUTaxCode As ListView
    Friend WithEvents colEmpRef As ColumnHeader
    Friend WithEvents colName As ColumnHeader
    Friend WithEvents colNINO As ColumnHeader
    Friend WithEvents colWrkNo As ColumnHeader
    Friend WithEvents colEffDate As ColumnHeader
    Friend WithEvents colNewTaxCode As ColumnHeader
    Friend WithEvents colMsg As ColumnHeader
    Friend WithEvents CheckAllBtn As Button
    Friend WithEvents UnchkAllBtn As Button
    Friend WithEvents CloseBtn As Button
    Friend WithEvents UpdSelTCBtn As Button
    Friend WithEvents colW1M1 As ColumnHeader
    Friend WithEvents ExportToExcelBTn As Button
End Class
