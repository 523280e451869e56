<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PayrolledCar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PayrolledCar))
        Me.WorkNo = New System.Windows.Forms.TextBox()
        Me.EmployeeName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.IsSubmitted = New System.Windows.Forms.CheckBox()
        Me.FreeFuelProvided = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboFuel = New System.Windows.Forms.ComboBox()
        Me.FreeFuelWithdrawn = New System.Windows.Forms.TextBox()
        Me.FreeFuelCashEquiv = New System.Windows.Forms.TextBox()
        Me.AvailTo = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CashEquiv = New System.Windows.Forms.TextBox()
        Me.AvailFrom = New System.Windows.Forms.TextBox()
        Me.Price = New System.Windows.Forms.TextBox()
        Me.ID = New System.Windows.Forms.TextBox()
        Me.Make = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CO2 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkAmendment = New System.Windows.Forms.CheckBox()
        Me.DeleteBtn = New System.Windows.Forms.Button()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.Date1stReg = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ZeroEmisMile = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'WorkNo
        '
        Me.WorkNo.Location = New System.Drawing.Point(180, 34)
        Me.WorkNo.MaxLength = 38
        Me.WorkNo.Name = "WorkNo"
        Me.WorkNo.ReadOnly = True
        Me.WorkNo.Size = New System.Drawing.Size(162, 20)
        Me.WorkNo.TabIndex = 3
        Me.WorkNo.TabStop = False
        '
        'EmployeeName
        '
        Me.EmployeeName.Location = New System.Drawing.Point(180, 6)
        Me.EmployeeName.Name = "EmployeeName"
        Me.EmployeeName.ReadOnly = True
        Me.EmployeeName.Size = New System.Drawing.Size(309, 20)
        Me.EmployeeName.TabIndex = 1
        Me.EmployeeName.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 38)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Works Number"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Employee"
        '
        'IsSubmitted
        '
        Me.IsSubmitted.AutoSize = True
        Me.IsSubmitted.Location = New System.Drawing.Point(348, 37)
        Me.IsSubmitted.Name = "IsSubmitted"
        Me.IsSubmitted.Size = New System.Drawing.Size(189, 17)
        Me.IsSubmitted.TabIndex = 4
        Me.IsSubmitted.TabStop = False
        Me.IsSubmitted.Text = "Full Payment Submission Complete"
        Me.IsSubmitted.UseVisualStyleBackColor = True
        '
        'FreeFuelProvided
        '
        Me.FreeFuelProvided.Location = New System.Drawing.Point(180, 344)
        Me.FreeFuelProvided.MaxLength = 35
        Me.FreeFuelProvided.Name = "FreeFuelProvided"
        Me.FreeFuelProvided.Size = New System.Drawing.Size(100, 20)
        Me.FreeFuelProvided.TabIndex = 26
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(12, 347)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(115, 13)
        Me.Label33.TabIndex = 25
        Me.Label33.Text = "Date free fuel provided"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(12, 178)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(54, 13)
        Me.Label21.TabIndex = 13
        Me.Label21.Text = "Fuel Type"
        '
        'cboFuel
        '
        Me.cboFuel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFuel.FormattingEnabled = True
        Me.cboFuel.Items.AddRange(New Object() {"Diesel cars meeting Euro standard 6d"})
        Me.cboFuel.Location = New System.Drawing.Point(180, 175)
        Me.cboFuel.Name = "cboFuel"
        Me.cboFuel.Size = New System.Drawing.Size(211, 21)
        Me.cboFuel.TabIndex = 14
        '
        'FreeFuelWithdrawn
        '
        Me.FreeFuelWithdrawn.Location = New System.Drawing.Point(180, 400)
        Me.FreeFuelWithdrawn.MaxLength = 35
        Me.FreeFuelWithdrawn.Name = "FreeFuelWithdrawn"
        Me.FreeFuelWithdrawn.Size = New System.Drawing.Size(100, 20)
        Me.FreeFuelWithdrawn.TabIndex = 30
        '
        'FreeFuelCashEquiv
        '
        Me.FreeFuelCashEquiv.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.FreeFuelCashEquiv.Location = New System.Drawing.Point(180, 372)
        Me.FreeFuelCashEquiv.MaxLength = 35
        Me.FreeFuelCashEquiv.Name = "FreeFuelCashEquiv"
        Me.FreeFuelCashEquiv.Size = New System.Drawing.Size(100, 20)
        Me.FreeFuelCashEquiv.TabIndex = 28
        Me.FreeFuelCashEquiv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AvailTo
        '
        Me.AvailTo.Location = New System.Drawing.Point(180, 316)
        Me.AvailTo.MaxLength = 35
        Me.AvailTo.Name = "AvailTo"
        Me.AvailTo.Size = New System.Drawing.Size(100, 20)
        Me.AvailTo.TabIndex = 24
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(12, 121)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(72, 13)
        Me.Label27.TabIndex = 9
        Me.Label27.Text = "CO2 Emission"
        '
        'CashEquiv
        '
        Me.CashEquiv.Location = New System.Drawing.Point(180, 288)
        Me.CashEquiv.MaxLength = 35
        Me.CashEquiv.Name = "CashEquiv"
        Me.CashEquiv.Size = New System.Drawing.Size(100, 20)
        Me.CashEquiv.TabIndex = 22
        Me.CashEquiv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AvailFrom
        '
        Me.AvailFrom.Location = New System.Drawing.Point(180, 260)
        Me.AvailFrom.MaxLength = 35
        Me.AvailFrom.Name = "AvailFrom"
        Me.AvailFrom.Size = New System.Drawing.Size(100, 20)
        Me.AvailFrom.TabIndex = 20
        '
        'Price
        '
        Me.Price.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Price.Location = New System.Drawing.Point(180, 232)
        Me.Price.MaxLength = 35
        Me.Price.Name = "Price"
        Me.Price.Size = New System.Drawing.Size(100, 20)
        Me.Price.TabIndex = 18
        Me.Price.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ID
        '
        Me.ID.Location = New System.Drawing.Point(180, 204)
        Me.ID.MaxLength = 10
        Me.ID.Name = "ID"
        Me.ID.Size = New System.Drawing.Size(145, 20)
        Me.ID.TabIndex = 16
        '
        'Make
        '
        Me.Make.Location = New System.Drawing.Point(180, 62)
        Me.Make.MaxLength = 35
        Me.Make.Name = "Make"
        Me.Make.Size = New System.Drawing.Size(309, 20)
        Me.Make.TabIndex = 6
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 403)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(122, 13)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "Date free fuel withdrawn"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 375)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(115, 13)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Cash equivalent of fuel"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 319)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(105, 13)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "Date car available to"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 291)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(113, 13)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Cash equivalent of car"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 263)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Date car available from"
        '
        'CO2
        '
        Me.CO2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CO2.Location = New System.Drawing.Point(180, 118)
        Me.CO2.MaxLength = 3
        Me.CO2.Name = "CO2"
        Me.CO2.Size = New System.Drawing.Size(67, 20)
        Me.CO2.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 235)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(84, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Calculated Price"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 207)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Car Identifier"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(116, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Make and model of car"
        '
        'chkAmendment
        '
        Me.chkAmendment.AutoSize = True
        Me.chkAmendment.Location = New System.Drawing.Point(407, 88)
        Me.chkAmendment.Name = "chkAmendment"
        Me.chkAmendment.Size = New System.Drawing.Size(82, 17)
        Me.chkAmendment.TabIndex = 31
        Me.chkAmendment.Text = "Amendment"
        Me.chkAmendment.UseVisualStyleBackColor = True
        Me.chkAmendment.Visible = False
        '
        'DeleteBtn
        '
        Me.DeleteBtn.Location = New System.Drawing.Point(379, 423)
        Me.DeleteBtn.Name = "DeleteBtn"
        Me.DeleteBtn.Size = New System.Drawing.Size(75, 23)
        Me.DeleteBtn.TabIndex = 32
        Me.DeleteBtn.Text = "Delete"
        Me.DeleteBtn.UseVisualStyleBackColor = True
        '
        'CloseBtn
        '
        Me.CloseBtn.Location = New System.Drawing.Point(460, 423)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(75, 23)
        Me.CloseBtn.TabIndex = 33
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'Date1stReg
        '
        Me.Date1stReg.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Date1stReg.Location = New System.Drawing.Point(180, 88)
        Me.Date1stReg.MaxLength = 35
        Me.Date1stReg.Name = "Date1stReg"
        Me.Date1stReg.Size = New System.Drawing.Size(67, 20)
        Me.Date1stReg.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Date first registered"
        '
        'ZeroEmisMile
        '
        Me.ZeroEmisMile.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ZeroEmisMile.Location = New System.Drawing.Point(180, 146)
        Me.ZeroEmisMile.MaxLength = 4
        Me.ZeroEmisMile.Name = "ZeroEmisMile"
        Me.ZeroEmisMile.Size = New System.Drawing.Size(67, 20)
        Me.ZeroEmisMile.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 149)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(118, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Zero Emissions Mileage"
        '
        'PayrolledCar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(547, 458)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ZeroEmisMile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Date1stReg)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.DeleteBtn)
        Me.Controls.Add(Me.chkAmendment)
        Me.Controls.Add(Me.FreeFuelProvided)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.cboFuel)
        Me.Controls.Add(Me.FreeFuelWithdrawn)
        Me.Controls.Add(Me.FreeFuelCashEquiv)
        Me.Controls.Add(Me.AvailTo)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.CashEquiv)
        Me.Controls.Add(Me.AvailFrom)
        Me.Controls.Add(Me.Price)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.Make)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CO2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.IsSubmitted)
        Me.Controls.Add(Me.WorkNo)
        Me.Controls.Add(Me.EmployeeName)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PayrolledCar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "   Payrolled car details"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WorkNo As System.Windows.Forms.TextBox
    Friend WithEvents EmployeeName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents IsSubmitted As System.Windows.Forms.CheckBox
    Friend WithEvents FreeFuelProvided As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboFuel As System.Windows.Forms.ComboBox
    Friend WithEvents FreeFuelWithdrawn As System.Windows.Forms.TextBox
    Friend WithEvents FreeFuelCashEquiv As System.Windows.Forms.TextBox
    Friend WithEvents AvailTo As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents CashEquiv As System.Windows.Forms.TextBox
    Friend WithEvents AvailFrom As System.Windows.Forms.TextBox
    Friend WithEvents Price As System.Windows.Forms.TextBox
    Friend WithEvents ID As System.Windows.Forms.TextBox
    Friend WithEvents Make As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CO2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkAmendment As System.Windows.Forms.CheckBox
    Friend WithEvents DeleteBtn As System.Windows.Forms.Button
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents Date1stReg As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ZeroEmisMile As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As Label
End Class
