' A Windows Forms editor for one payrolled-car record belonging to an employee within a payroll.
' LoadRec must run first: it sets the tax-year window from the payroll, fetches the record into PC
' and copies its fields into the text boxes. KeyPress handlers filter characters as they are
' typed, and Validating handlers reformat or clear a whole entry when focus leaves. ValidData
' checks every field again before SaveData writes the boxes back into PC and passes it to DataCon.
' Closing the form tries to save unless the Delete/Cancel button has set Deleted, so invalid input
' keeps the form open.
Imports SolveTo.GlobalProcs


Public Class PayrolledCar

#Region "Private Member Variables"

    Private _prID As Long
    Private _empId As Long
    ''' <summary>
    ''' Set only after the user confirms Delete or Cancel. FormClosing then skips SaveData; without
    ''' it, closing would try to save, or refuse to close over, a record just deleted or abandoned.
    ''' </summary>
    Private Deleted As Boolean = False
    ''' <summary>
    ''' Filled in by LoadRec. ValidDate accepts only dates from TaxYearStartDate to TaxYearEndDate,
    ''' both ends included.
    ''' </summary>
    Private TaxYearEndDate As Date
    Private TaxYearStartDate As Date

    ''' <summary>
    ''' The record being edited. It is loaded in LoadRec and changed in place by SaveData, and
    ''' SaveData and DeleteBtn_Click both use it, so LoadRec must be called before the form can
    ''' close.
    ''' </summary>
    Private PC As SolveTo.PayrolledCar
    Private _FuelTypeList As New Lists.FuelType
#End Region
    ''' <summary>
    ''' Passes the box's Name as the type key, so the Make, ID and CO2 boxes each get their own
    ''' allowed-character pattern from CSLtrs.
    ''' </summary>
    Private Sub String_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles _
            Make.KeyPress, ID.KeyPress, CO2.KeyPress
        Dim ctl As TextBox = DirectCast(sender, TextBox)
        ValidateTB(ctl, e, ctl.Name)
    End Sub

    Private Sub ZeroEmisMile_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles _
            ZeroEmisMile.KeyPress
        WizardValidation.ValidateNbrO(DirectCast(sender, TextBox), e)
    End Sub

    Private Sub ZeroEmisMile_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
            Handles _
            ZeroEmisMile.Validating
        Dim TB As TextBox = DirectCast(sender, TextBox)
       
        If TB.Text <> "" Then
            ' Accepts a single digit, or one to four digits with no leading zero. For example "0"
            ' and "9999" stay, while "05" and "10000" are cleared rather than flagged.
            If Not System.Text.RegularExpressions.Regex.IsMatch(TB.Text, "^[0-9]$|^[1-9][0-9]{0,3}$") Then
                TB.Text = ""
            Else
                TB.Text = UCase(TB.Text)
            End If
        End If
    End Sub

    Private Sub CO2_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
    Handles _
        CO2.Validating
        Dim TB As TextBox = DirectCast(sender, TextBox)

        If TB.Text <> "" Then
            ' Accepts a single X or digit, or a one-to-three-digit number with no leading zero.
            ' For example "X", "0" and "185" pass, while "X5" and "1000" are cleared.
            If Not System.Text.RegularExpressions.Regex.IsMatch(TB.Text, "^[X0-9]$|^[1-9][0-9]{0,2}$") Then
                TB.Text = ""
            Else
                TB.Text = UCase(TB.Text)
            End If
        End If
    End Sub

#Region "Validation"

    Private Sub ValidateTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal Typ As String)
        ' Control keys below 32, such as backspace, pass through untouched. A printable key is
        ' tested against the box's character class, and a rejected key becomes Chr(0) with Handled
        ' set, so nothing is inserted.
        Dim KeyAsc As Integer = Asc(e.KeyChar)
        If KeyAsc >= 32 Then
            ' Uppercases x in the CO2 box before matching, because the class for CO2 only contains
            ' a capital X.
            If TB.Name = "CO2" AndAlso e.KeyChar = "x"c Then
                e.KeyChar = "X"c
                KeyAsc = Asc(e.KeyChar)
            End If
            If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, Me.CSLtrs(Typ)) _
                Then KeyAsc = 0
        End If
        e.KeyChar = Chr(KeyAsc)
        If KeyAsc = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Returns a one-character regex class. ValidData reuses it with quantifiers to check whole
    ''' entries. Any other name falls to ".", which allows any character.
    ''' </summary>
    Private ReadOnly Property CSLtrs(ByVal C As String) As String
        Get
            Select Case C.ToUpper
                Case "MAKE"
                    CSLtrs = "[A-Za-z0-9 \(\)\-\./]"
                Case "ID"
                    CSLtrs = "[A-Za-z0-9 ]"
                Case "CO2"
                    CSLtrs = "[X0-9]"
                Case Else
                    CSLtrs = "."
            End Select
        End Get
    End Property

    Private Sub Date_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles FreeFuelProvided.KeyPress, FreeFuelWithdrawn.KeyPress, AvailTo.KeyPress, AvailFrom.KeyPress, _
        Date1stReg.KeyPress
        WizardValidation.ValidateDate(DirectCast(sender, TextBox), e)
    End Sub


    Private Sub Date_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles _
            FreeFuelProvided.Validating, FreeFuelWithdrawn.Validating, AvailTo.Validating, _
            AvailFrom.Validating, Date1stReg.Validating
        Dim TB As TextBox = DirectCast(sender, TextBox)
        If TB.Text <> "" Then
            If IsDate(TB.Text) Then
                ' Rewrites any date IsDate can parse into dd/MM/yyyy form and clears anything it
                ' cannot parse.
                TB.Text = Format(CDate(TB.Text), "dd/MM/yyyy")
            Else
                TB.Text = ""
            End If
        End If
    End Sub

    Private Sub Amount_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles FreeFuelCashEquiv.KeyPress, Price.KeyPress, CashEquiv.KeyPress
        Dim Pre As Integer = 2
        Dim Post As Integer = 9
        Dim TB As TextBox = DirectCast(sender, TextBox)
        ' Price gets a Post limit of 7 instead of 9; the Pre value of 2 is the same for all three
        ' amount boxes.
        If TB.Name = Price.Name Then Post = 7
        WizardValidation.ValidateAmountTB(TB, e, CType(Post, UInt16), CType(Pre, UInt16))
    End Sub


    Private Sub Amount_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles _
            FreeFuelCashEquiv.Validating, Price.Validating, CashEquiv.Validating
        Dim TB As TextBox = DirectCast(sender, TextBox)
        If TB.Text <> "" Then
            If WizardValidation.IsNumber(TB.Text) Then
                TB.Text = CFSDec(TB.Text)
            Else
                TB.Text = ""
            End If
        End If
    End Sub

#End Region '---------------------------------------------------------------------------------------------------------------

#Region "Form Handling"

    Private Sub PayrolledCar_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles MyBase.FormClosing
        ' Cancels the close when validation or the DataCon write fails, so the user stays on the
        ' form to correct it.
        If (Not Deleted) AndAlso (Not SaveData()) Then e.Cancel = True
    End Sub


    Public Sub LoadRec(ByVal prID As Long, ByVal empId As Long, ByVal prcID As Long)
        Dim Emp As String = ""
        Dim Works As String = ""
        Dim s As String
        InitList(cboFuel, _FuelTypeList)
        My.Application.DataCon.PopulateHeader(prID, empId, Emp, Works, "")
        ' When the payroll has no current tax-year end, a fixed fallback date string is used so
        ' the window can still be built.
        s = My.Application.DataCon.GetPayroll(prID, Nothing).CurrTaxYrEndDate
        If s = "" Then
            s = "2014-04-05"
        End If
        TaxYearEndDate = CDate(s)
        ' The start is one year before the end plus one day. For example, an end of 5 April gives
        ' a start of 6 April in the previous year.
        TaxYearStartDate = TaxYearEndDate.AddYears(-1).AddDays(1)
        EmployeeName.Text = Emp
        WorkNo.Text = Works
        Deleted = False
        _prID = prID
        _empId = empId
        ' A prcID of zero or less is treated as a new, unsaved record; the button is then labelled
        ' Cancel instead of Delete.
        PC = My.Application.DataCon.GetPayrolledCar(prID, empId, prcID)
        Make.Text = PC.Make
        CO2.Text = PC.CO2
        ' The Fuel setter searches cboFuel.Items, so it relies on InitList having filled the list
        ' first.
        Fuel = PC.Fuel
        ID.Text = PC.ID
        Price.Text = FormatC(PC.Price)
        AvailFrom.Text = FormatD(PC.AvailFrom)
        CashEquiv.Text = FormatC(PC.CashEquiv)
        AvailTo.Text = FormatD(PC.AvailTo)
        FreeFuelProvided.Text = FormatD(PC.FreeFuelProvided)
        FreeFuelCashEquiv.Text = FormatC(PC.FreeFuelCashEquiv)
        FreeFuelWithdrawn.Text = FormatD(PC.FreeFuelWithdrawn)
        IsSubmitted.Checked = SToB(PC.FPSComplete)
        chkAmendment.Checked = SToB(PC.Amendment)
        ZeroEmisMile.Text = PC.ZeroEmissionsMiles
        Date1stReg.Text = FormatD(PC.Date1stReg)

        If prcID > 0 Then
            DeleteBtn.Text = "Delete"
        Else
            DeleteBtn.Text = "Cancel"
        End If
    End Sub
    Private Function SaveData() As Boolean
        Dim res As Boolean = False
        If ValidData() Then
            PC.Make = Make.Text
            PC.CO2 = CO2.Text
            PC.Fuel = Fuel
            PC.ID = ID.Text
            PC.Price = FormatC2(Price.Text)
            PC.AvailFrom = FormatXD(AvailFrom.Text)
            PC.CashEquiv = FormatC2(CashEquiv.Text)
            PC.AvailTo = FormatXD(AvailTo.Text)
            PC.FreeFuelProvided = FormatXD(FreeFuelProvided.Text)
            PC.FreeFuelCashEquiv = FormatC2(FreeFuelCashEquiv.Text)
            PC.FreeFuelWithdrawn = FormatXD(FreeFuelWithdrawn.Text)
            PC.ZeroEmissionsMiles = ZeroEmisMile.Text
            PC.Date1stReg = FormatXD(Date1stReg.Text)

            ' A new record left completely blank is not written. Returning True still lets the
            ' form close quietly.
            If PC.prcID <= 0 AndAlso PC.IsBlank() Then
                res = True
            Else
                ' When an existing record that was already marked submitted reports a change, it
                ' is flagged as an amendment and unmarked as submitted so it goes out again.
                If (PC.prcID > 0 AndAlso PC.Touched AndAlso SToB(PC.Old_FPSComplete)) Then
                    'Automatically Turn on Amendment for Resubmission
                    chkAmendment.Checked = True
                    PC.Amendment = "yes"
                    IsSubmitted.Checked = False
                End If
                ' Read after the block above, so any forced reset of IsSubmitted is what gets
                ' stored.
                PC.FPSComplete = IIf(IsSubmitted.Checked, "yes", "no")
                If My.Application.DataCon.SavePayrolledCar(PC) Then
                    res = True
                End If
            End If
        End If
        Return res
    End Function

    Private Function ValidData() As Boolean
        Dim res As Boolean = False
        ' Fields are checked in a fixed order, and the first failure shows a message and focuses
        ' that box. Make must hold 1 to 35 characters from its class; the ID check further down
        ' allows 0 to 10.
        If System.Text.RegularExpressions.Regex.IsMatch(Make.Text, "^" & CSLtrs("MAKE") & "{1,35}$") = False Then
            MsgBox("Please enter a valid [Make and model of car].", 48, "Invalid Value")
            Make.Focus()
        ElseIf Not System.Text.RegularExpressions.Regex.IsMatch(CO2.Text, "^[X0-9]$|^[1-9][0-9]{0,2}$") Then
            MsgBox("Please enter a valid [CO2 Emissions].", 48, "Invalid Value")
            CO2.Focus()
        ElseIf ZeroEmisMile.Text <> "" AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(ZeroEmisMile.Text, "^[0-9]$|^[1-9][0-9]{0,3}$") Then
            MsgBox("Please enter a valid [Zero Emissions Mileage].", 48, "Invalid Value")
            ZeroEmisMile.Focus()
        ElseIf cboFuel.SelectedIndex = -1 Then
            MsgBox("Please select [Fuel Type].", 48, "Invalid Value")
            cboFuel.Focus()
        ElseIf Not System.Text.RegularExpressions.Regex.IsMatch(ID.Text, "^" & CSLtrs("ID") & "{0,10}$") Then
            MsgBox("Please enter a valid [Car Identifier].", 48, "Invalid Value")
            ID.Focus()
        ElseIf Not IsNumeric(Price.Text) OrElse CDecS(Price.Text) < 1000 OrElse CDecS(Price.Text) > 9999999.99 Then
            MsgBox("Please enter a valid [Calculated Price] that is between 1000.00 and 9999999.99.", 48,
                   "Invalid Value")
            Price.Focus()
        ElseIf Not ValidDate(AvailFrom.Text, False) Then
            MsgBox("Please enter a valid [date car available from] that is within the current payroll tax year.", 48,
                   "Invalid Value")
            AvailFrom.Focus()
        ElseIf Not IsNumeric(CashEquiv.Text) OrElse CDecS(CashEquiv.Text) < -999999999.99 OrElse
               CDecS(CashEquiv.Text) > 999999999.99 Then
            MsgBox(
                "Please enter a valid [Cash equivalent of car] that is between -999999999.99 and 999999999.99.", 48,
                "Invalid Value")
            CashEquiv.Focus()
        ElseIf Not ValidDate(AvailTo.Text, True, AvailFrom.Text) Then
            MsgBox(
                "Please enter a valid [date car available to] that is with in the current payroll tax year and after the [date car available from].",
                48,
                "Invalid Value")
            AvailTo.Focus()
        ElseIf Not ValidDate(FreeFuelProvided.Text, Not FFPRequired) Then
            MsgBox("Please enter a valid [Date free fuel provided] that is with in the current payroll tax year.", 48,
                   "Invalid Value")
            FreeFuelProvided.Focus()
        ElseIf Not ValidFreeFuleCashEq Then
            MsgBox(
                "Please enter a valid [Cash equivalent of fuel] that is between -999999999.99 and 999999999.99.", 48,
                "Invalid Value")
            FreeFuelCashEquiv.Focus()
        ElseIf Not ValidDate(FreeFuelWithdrawn.Text, True, FreeFuelProvided.Text) Then
            MsgBox(
                "Please enter a valid [Date free fuel withdrawn] that is within the current payroll tax year and after the [Date free fuel provided].",
                48,
                "Invalid Value")
            FreeFuelWithdrawn.Focus()
        Else
            res = True
        End If
        Return res
    End Function

    Private ReadOnly Property FFPRequired() As Boolean
        Get
            ' True as soon as either the fuel cash equivalent or the withdrawn date holds text.
            If FreeFuelCashEquiv.Text <> "" Or FreeFuelWithdrawn.Text <> "" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' A blank fuel cash equivalent is valid only while both free-fuel dates are blank. For
    ''' example, a provided date with no cash equivalent fails. A filled value must be numeric and
    ''' within the stated bounds.
    ''' </summary>
    Private ReadOnly Property ValidFreeFuleCashEq() As Boolean
        Get
            Dim ff As Boolean
            ff = FreeFuelProvided.Text <> "" Or FreeFuelWithdrawn.Text <> ""

            If FreeFuelCashEquiv.Text = "" Then Return Not ff
            If _
                Not IsNumeric(FreeFuelCashEquiv.Text) OrElse CDecS(FreeFuelCashEquiv.Text) < -999999999.99 OrElse _
                CDecS(FreeFuelCashEquiv.Text) > 999999999.99 Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' A blank date returns AllowBlank. Otherwise the parsed date must lie inside the tax-year
    ''' window and, when MinDt parses, be on or after it, so the same day as MinDt passes. A blank
    ''' or unparsable MinDt leaves only the tax-year check.
    ''' </summary>
    Private Function ValidDate(ByVal Dt As String, ByVal AllowBlank As Boolean, Optional ByVal MinDt As String = "") _
        As _
        Object
        Dim D As Date

        If Dt = "" Then
            Return AllowBlank
        End If
        If Not IsDate(Dt) Then
            Return False
        End If
        D = CDate(Dt)
        If (D >= TaxYearStartDate) And (D <= TaxYearEndDate) Then
            If IsDate(MinDt) Then
                If D >= CDate(MinDt) Then Return True Else Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub DeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteBtn.Click
        ' For a new record the button only discards after confirmation. For an existing one the
        ' record is deleted through DataCon, and the form closes only if that succeeds. Either way
        ' Deleted is set first so FormClosing does not save.
        If PC.prcID <= 0 Then
            If MsgBox("Are you sure that you wish to close the screen without saving?", _
                      MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, _
                      "Cancel") = MsgBoxResult.Yes Then
                Deleted = True
                Me.Close()
            End If
        Else
            If MsgBox("Are you sure that you wish to delete this record?", _
                     MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, _
                     "Delete Payrolled Car") = MsgBoxResult.Yes Then
                If My.Application.DataCon.DeletePayrolledCar(PC) Then
                    Deleted = True
                    Me.Close()
                End If
            End If
        End If
    End Sub

#End Region 'Form Handling

#Region "Car Fuel"
    Private Property Fuel() As String
        Get
            ' Returns the Ref of the selected list entry, or an empty string when nothing is
            ' selected.
            Dim lf As Lists.ListFld = DirectCast(cboFuel.SelectedItem, Lists.ListFld)
            If lf Is Nothing Then
                Return ""
            Else
                Return lf.Ref
            End If
        End Get
        Set(ByVal Value As String)
            ' If no entry's Ref matches, idx stays -1, which clears the selection; ValidData then
            ' asks for a fuel type.
            Dim idx As Integer = -1
            For lp As Integer = 0 To cboFuel.Items.Count - 1
                If DirectCast(cboFuel.Items(lp), Lists.ListFld).Ref = Value Then
                    idx = lp
                    Exit For
                End If
            Next
            cboFuel.SelectedIndex = idx
        End Set
    End Property
#End Region 'Car Fuel

    Private Sub cboFuel_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles cboFuel.SelectedIndexChanged

    End Sub

    Private Sub PayrolledCar_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub AvailTo_TextChanged(sender As Object, e As EventArgs) Handles AvailTo.TextChanged

    End Sub
End Class
