' Drives a pay-run wizard that creates payments for the checked employees or pensioners of a
' payroll, in two modes. BeginWizard(prID) fills the list from stored run data, and every row is
' paid on one typed date that must fall between TYSD and TYED. BeginWizard(prID, rows, ...) fills
' the list from the supplied PayRows instead. Each row carries its own date and amounts, so the
' date box is hidden. The forms call back through the Load, Validate, Save, View and Add delegates
' wired here. Both modes share m_prID, TYSD and TYED, which BeginWizard sets before the form
' opens.
Imports System.Text
Imports SolveTo
Imports AlveNia

Public Class cRunPayroll
    Public EmergencyTaxCode As Delegates.EmergencyTaxCode
    ''' <summary>
    ''' Passed through to CreatePensionPayment and CreateEmplPayment for every payment this class
    ''' creates; defaults to True.
    ''' </summary>
    Public ShowBACSXRefBtn As Boolean = True
    ''' <summary>
    ''' The payroll the wizard was opened for; only the BeginWizard overloads set it. Under UseSSRef
    ''' a row's own PRID is used for that row instead, and this field is left unchanged.
    ''' </summary>
    Private m_prID As Int64
    ''' <summary>
    ''' TYSD and TYED bound the date window of the single-date mode. BeginWizard sets TYED first and
    ''' derives TYSD from it. Directors appointed on or after TYSD also get their appointment tax
    ''' week passed on.
    ''' </summary>
    Private TYSD As Date
    Private TYED As Date
    Private DataCon As DataConnection
    ''' <summary>
    ''' Handed unchanged to CalcAE and to both payment-creating calls.
    ''' </summary>
    Private RatesFile As String
    ''' <summary>
    ''' The word put into the "at least 1 ... selected" message and the messages about duplicate or
    ''' existing payments.
    ''' </summary>
    Private EmpText As String
    ''' <summary>
    ''' Rows for the second wizard mode. Each list item finds its row through SubItems(3).Tag, which
    ''' holds the array index, so the array must keep its order while the form is open. The save
    ''' methods write each new payment ID back into it.
    ''' </summary>
    Private m_Rows() As PayRows
    ''' <summary>
    ''' LPS opens an existing payment given payroll, employee and payment IDs. APS opens an add
    ''' screen for a payroll and employee, and its result is treated as a payment ID only when it is
    ''' greater than 0.
    ''' </summary>
    Private LPS As Delegates.LoadPaymentScreen
    Private APS As Delegates.AddPaymentScreen
    ''' <summary>
    ''' Picks the pensioner form in the first mode and switches validation and saving between
    ''' pension and employee rules. The second mode picks its form from the IsPensioner argument,
    ''' but ValidateRunPayroll2 still reads this field.
    ''' </summary>
    Private IsPension As Boolean
    ''' <summary>
    ''' Passed only to CreateEmplPayment; it is separate from TYSD, which comes from the payroll
    ''' record.
    ''' </summary>
    Private CurrentTaxYearStartDate As Date
    ''' <summary>
    ''' Invoked once for each saved row whose IncBACSHash converts to True, before that row's
    ''' payment is created. The caller must set it before such a save.
    ''' </summary>
    Public SetASIBCR As Delegates.SetASIncBACSCrossRef
    ''' <summary>
    ''' Set True only when a second-mode save gets through all its rows; nothing here resets it.
    ''' </summary>
    Public IsOK As Boolean = False
    ''' <summary>
    ''' When True, each imported row supplies its own payroll ID (PRID) and PAYE reference, and the
    ''' second BeginWizard overload runs even when prID is 0.
    ''' </summary>
    Public UseSSRef As Boolean = False

    ''' <summary>
    ''' Only stores its arguments; nothing is read from the database until a BeginWizard overload
    ''' runs.
    ''' </summary>
    Sub New(DC As DataConnection, fRatesFile As String,
            fEmpText As String, fLPS As Delegates.LoadPaymentScreen, fIsPension As Boolean, fCurrentTaxYearStartDate As Date, fAPS As Delegates.AddPaymentScreen)
        DataCon = DC
        RatesFile = fRatesFile
        EmpText = fEmpText
        LPS = fLPS
        APS = fAPS
        IsPension = fIsPension
        CurrentTaxYearStartDate = fCurrentTaxYearStartDate
    End Sub

    ''' <summary>
    ''' Returns False without showing anything when prID is 0 or negative; otherwise returns True
    ''' only when the form closes with OK.
    ''' </summary>
    Public Function BeginWizard(prID As Int64) As Boolean
        If prID > 0 Then
            m_prID = prID
            ' The local string TYED hides the field, so the field is reached through Me.TYED
            ' below. A blank stored year end falls back to the year end for today's date.
            Dim TYED As String = DataCon.GetPayroll(prID, Nothing).CurrTaxYrEndDate
            If TYED = "" Then
                Me.TYED = GetTaxYrEndDate(Today)
            Else
                Me.TYED = TYED
            End If
            ' Example: a TYED of 5 April 2025 plus one day is 6 April 2025, and one year back is 6
            ' April 2024. The window therefore runs from 6 April 2024 to 5 April 2025, and both
            ' ends are inclusive.
            TYSD = Me.TYED.AddDays(1).AddYears(-1)
            Dim RPFrm2 As RunPayroll1
            Dim RPFrm2P As PenRunPayroll1
            ' Both forms get the same five callbacks. Only the form type and the wording differ,
            ' and the form type later decides which populate routine LoadRunPayroll1 calls.
            If IsPension Then
                RPFrm2P = New PenRunPayroll1
                RPFrm2P.EmpText = "pensioner"
                RPFrm2P.CPaytBtn.Text = "Create payments for selected pensioners"
                RPFrm2P.VPPBtn.Visible = True
                RPFrm2P.SaveData = AddressOf SaveRunPayroll1
                RPFrm2P.LoadData = AddressOf LoadRunPayroll1
                RPFrm2P.ValidateData = AddressOf ValidateRunPayroll1
                RPFrm2P.ViewPayment = AddressOf LoadPayment
                RPFrm2P.AddPayment = AddressOf AddPayment
            Else
                RPFrm2 = New RunPayroll1
                RPFrm2.EmpText = "employee"
                RPFrm2.CPaytBtn.Text = "Create payments for selected employees"
                RPFrm2.VPPBtn.Visible = True
                RPFrm2.SaveData = AddressOf SaveRunPayroll1
                RPFrm2.LoadData = AddressOf LoadRunPayroll1
                RPFrm2.ValidateData = AddressOf ValidateRunPayroll1
                RPFrm2.ViewPayment = AddressOf LoadPayment
                RPFrm2.AddPayment = AddressOf AddPayment
            End If
            Dim mRes As DialogResult
            ' Exactly one of the two form variables was assigned above, and the same IsPension
            ' test picks it here.
            If IsPension Then
                mRes = RPFrm2P.ShowDialog()
            Else
                mRes = RPFrm2.ShowDialog()
            End If


            If mRes = DialogResult.OK Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Fills lvEmpA, the list the form shows for choosing, while validation and saving read the
    ''' form's lvEmp. Any other form type is ignored.
    ''' </summary>
    Public Sub LoadRunPayroll1(frm As Form)
        If TypeOf frm Is RunPayroll1 Then
            Dim PayrollFrm As RunPayroll1 = frm
            PopulatePayroll(PayrollFrm.lvEmpA, PayrollFrm.chkCbnR, False)
        ElseIf TypeOf frm Is PenRunPayroll1 Then
            Dim PayrollFrm As PenRunPayroll1 = frm
            PopulatePayrollPen(PayrollFrm.lvEmpA, PayrollFrm.chkCbnR, False)
        End If
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and only the first failure is reported. The order is: no row
    ''' selected, blank or invalid date, date before TYSD, date after TYED, then per-row payment
    ''' checks. Both date bounds are inclusive. The per-row exceptions are shown in frmPRExc.
    ''' </summary>
    Public Function ValidateRunPayroll1(frm As Form) As Boolean
        ' Stays False unless every check below passes.
        Dim ctrl As Boolean = False
        ' * Get Controls
        Dim lv As ListView
        Dim txtDate As TextBox
        Dim PayrollFrm As RunPayroll1
        Dim PayrollFrm2 As PenRunPayroll1
        If TypeOf frm Is RunPayroll1 Then
            PayrollFrm = frm
            lv = PayrollFrm.lvEmp
            txtDate = PayrollFrm.txtDate
        ElseIf TypeOf frm Is PenRunPayroll1 Then
            PayrollFrm2 = frm
            lv = PayrollFrm2.lvEmp
            txtDate = PayrollFrm2.txtDate
        Else
            Return False
        End If

        ' The date message is built once and shown for all three date failures, with TYSD and TYED
        ' written as day, full month name and year.
        Dim PayExcStrb As New StringBuilder
        ' The exceptions form is created up front so that ValidPayments can fill its list; it is
        ' shown only when at least one row fails.
        Dim mPayExcFrm As New frmPRExc
        PayExcStrb.AppendFormat("Please enter a valid [Payment Date] that is between {0} and {1}.", Format(TYSD, "d MMMM yyyy"), Format(TYED, "d MMMM yyyy"))
        If lv.CheckedItems.Count = 0 Then
            MsgBox("Please make sure that at least 1 " & EmpText & " has been selected.", vbExclamation + vbOKOnly, "   Run Payroll")
        ElseIf Not IsDate(txtDate.Text) Then
            MsgBox(PayExcStrb.ToString, vbExclamation + vbOKOnly)
            txtDate.Focus()
        ElseIf CDate(txtDate.Text) < TYSD Then
            MsgBox(PayExcStrb.ToString, vbExclamation + vbOKOnly)
            txtDate.Focus()
        ElseIf CDate(txtDate.Text) > TYED Then
            MsgBox(PayExcStrb.ToString, vbExclamation + vbOKOnly)
            txtDate.Focus()
        ElseIf ValidPayments(CDate(txtDate.Text), lv, mPayExcFrm.lvExcs) = False Then
            mPayExcFrm.ShowDialog(frm)
        Else
            ctrl = True
        End If
        Return ctrl
    End Function

    ''' <summary>
    ''' Checks every checked row rather than stopping at the first failure, and returns False if any
    ''' row fails. ValidUnder21NIL runs only for rows that passed ValidPayment, so each failing row
    ''' gets exactly one reason. lvE is cleared first, so it holds only this call's failures.
    ''' </summary>
    Public Function ValidPayments(Dt As Date, lv As ListView, lvE As ListView) As Boolean
        Dim Msg As String
        Dim ctrl As Boolean = True
        lvE.Items.Clear()
        Dim mlist As New List(Of ListViewItem)
        For Each itm As ListViewItem In lv.CheckedItems
            Msg = ""
            If ValidPayment(Dt, itm, Msg) = False Then
                Dim it As New ListViewItem
                ' Each failure entry copies the row's name, NINO and works number columns and adds
                ' the reason as a fourth column.
                it.Text = itm.SubItems(1).Text
                it.SubItems.Add(itm.SubItems(2).Text)
                it.SubItems.Add(itm.SubItems(3).Text)
                it.SubItems.Add(Msg)
                mlist.Add(it)
                ctrl = False
            ElseIf ValidUnder21NIL(Dt, itm, Msg) = False Then
                Dim it As New ListViewItem
                it.Text = itm.SubItems(1).Text
                it.SubItems.Add(itm.SubItems(2).Text)
                it.SubItems.Add(itm.SubItems(3).Text)
                it.SubItems.Add(Msg)
                mlist.Add(it)
                ctrl = False


            End If
        Next
        ' All failure entries are added to lvE in one AddRange call after the loop.
        lvE.Items.AddRange(mlist.ToArray)
        Return ctrl
    End Function

    ''' <summary>
    ''' The first matching branch wins, so Msg holds a single reason. The result is True only when
    ''' no earlier branch matched and ValidNILetter also passes. The row supplies the employee ID
    ''' (Tag), the pay-period code (SubItems(4).Tag) and a value from SubItems(2).Tag that goes
    ''' through SToB into CalcPerNo.
    ''' </summary>
    Public Function ValidPayment(Dt As Date, itm As ListViewItem, ByRef Msg As String) As Boolean

        Dim PayExcStrb As New StringBuilder
        Dim PayPeriodNo As Integer
        Dim PaytTyp As String = ""
        Dim SLPlanTyp As String = ""
        Dim PayPeriodA As String
        Dim TaxCode As String
        Dim ctrl As Boolean = False
        Msg = ""
        ' GetTaxCode also hands back the employee's regular payment type and student loan plan
        ' type through its ByRef arguments. These feed the pension payment-type check and the
        ' plan-4 check below.
        TaxCode = GetTaxCode((m_prID), CInt(itm.Tag), PaytTyp, SLPlanTyp)
        PayPeriodA = GetPerTyp(itm.SubItems(4).Tag)
        ' The period number for Dt is worked out once here and shared by the existing-period
        ' check, ValidPayPeriod and ValidNILetter.
        PayPeriodNo = CalcPerNo(DataCon, itm.SubItems(4).Tag, Dt, SToB(itm.SubItems(2).Tag), m_prID, CInt(itm.Tag), 1, -1)

        ' Employee runs reject a period that already has a pay entry. Pension runs skip this test
        ' and instead require a payment type.
        If IsPension = False And DataCon.PayPeriodExists(m_prID, itm.Tag, PayPeriodNo, PayPeriodA, itm.SubItems(4).Tag) Then
            Msg = "A pay entry for this period already exists."
        ElseIf IsPension And PaytTyp = "" Then
            Msg = "Please make sure that the payment type has been selected."
            ' * Validate EU 2016 and 2017
        ElseIf InvalidTaxCode(TaxCode, GetTaxYrEndDate(Dt)) Then
            Msg = "Tax codes with an ""S"" prefix cannot be used until the 2016-17 tax year to make payments"
        ElseIf IsPension And itm.SubItems(4).Tag = "IO" And ValidPayPeriod(itm.SubItems(4).Tag, Dt, PayPeriodA, PayPeriodNo, m_prID, CInt(itm.Tag)) = False Then
            Msg = "A One-off pay periond cannot be used if other payments have been made."
        ElseIf IsPension = False And ValidPayPeriod(itm.SubItems(4).Tag, Dt, PayPeriodA, PayPeriodNo, m_prID, CInt(itm.Tag)) = False Then
            If itm.SubItems(4).Tag = "IO" Then
                Msg = "A One-off pay periond cannot be used if other payments have been made."
            Else
                Msg = "Please enter a [Payment Date] that is not before an existing payment period."
            End If
        ElseIf Dt < #4/6/2021# And CDecL(SLPlanTyp) = 4 Then
            Msg = "Student loan plan type 4 is not allowed for payments dated before the 6th April 2021."
        ElseIf ValidNILetter(DataCon, m_prID, itm.Tag, True, PayPeriodA, PayPeriodNo, itm.SubItems(4).Tag, False, Msg, Nothing) Then
            ctrl = True
        End If
        Return ctrl
    End Function

    ''' <summary>
    ''' Only codes starting with an upper-case S are affected, because StartsWith here is
    ''' case-sensitive. Example: an end date in 2016 gives True, so the code is refused. An end date
    ''' in 2017 or later gives False.
    ''' </summary>
    Private Function InvalidTaxCode(TC As String, TYED As Date) As Boolean
        If TC.StartsWith("S") Then
            Return TYED.Year < 2017
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Pension runs always pass. Employee rules depend on the payment-date band: from 6 April 2024,
    ''' from 6 April 2016, or from 6 April 2015, and earlier dates always pass. Within a band the
    ''' stored letter is upper-cased. A restricted letter is refused once the age limit is reached,
    ''' and an employee still under 21 must hold one of the band's letters.
    ''' </summary>
    Private Function ValidUnder21NIL(PD As Date, itm As ListViewItem, ByRef Msg As String) As Boolean
        Dim ctrl As Boolean = True
        Msg = ""
        If IsPension = False Then
            ' Bands are tested from the newest down, so each payment date falls into exactly one
            ' band.
            If PD.Date >= #4/6/2024# Then
                Dim PayExcStrb As New StringBuilder
                Dim Emp As Employee
                ' The employee is read from the database, so the letter and birth date are the
                ' stored values rather than list text.
                Emp = DataCon.GetEmployee(m_prID, CDecL(itm.Tag))
                Dim tmpNIL As String = UCase(Emp.NILetter)
                Dim HFiddle As Boolean = tmpNIL = "H"
                Dim HU25 As Boolean
                If Emp.BirthDate <> "" Then
                    Dim tmpDt As Date = CDate(Emp.BirthDate)
                    tmpDt = tmpDt.AddYears(25)
                    ' True once PD is on or after the 25th birthday. Example: for someone born 10
                    ' May 2000, the date plus 25 years minus a day is 9 May 2025, so a PD of 10
                    ' May 2025 gives True and 9 May 2025 gives False. A blank birth date also
                    ' gives True, so H is refused when no birth date is stored.
                    HU25 = tmpDt.AddDays(-1) < PD
                Else
                    HU25 = True
                End If
                If HFiddle And HU25 Then
                    Msg = "The NI category letter selected for this employee can only be used if the employee is under the age of 25."
                    ctrl = False
                Else
                    Dim ZMFiddle As Boolean = tmpNIL = "M" Or tmpNIL = "Z"
                    Dim ZMU21 As Boolean
                    If Emp.BirthDate <> "" Then
                        Dim tmpDt As Date = CDate(Emp.BirthDate)
                        tmpDt = tmpDt.AddYears(21)
                        ' Same test with 21 years: True from the 21st birthday on, or when no
                        ' birth date is stored.
                        ZMU21 = tmpDt.AddDays(-1) < PD
                    Else
                        ZMU21 = True
                    End If
                    If ZMFiddle And ZMU21 Then
                        Msg = "The NI category letter selected for this employee can only be used if the employee is under the age of 21."
                        ctrl = False
                    ElseIf IsDate(Emp.BirthDate) Then
                        Dim U21Dt As Date = CDate(Emp.BirthDate)
                        U21Dt = U21Dt.AddYears(21)
                        ' True while PD is before the 21st birthday, meaning the employee is still
                        ' under 21 on the payment date. In that case the letter must be M, Z or H.
                        If U21Dt.AddDays(-1) >= PD Then
                            If tmpNIL <> "M" And tmpNIL <> "Z" And tmpNIL <> "H" Then
                                Msg = "An NI category letter of M, Z, or H should be used if the employee is under 21 when the payment is due."
                                ctrl = False
                            End If
                        End If
                    End If
                End If
            ElseIf PD.Date >= #4/6/2016# Then
                Dim PayExcStrb As New StringBuilder
                Dim Emp As Employee
                Emp = DataCon.GetEmployee(m_prID, CDecL(itm.Tag))
                Dim tmpNIL As String = UCase(Emp.NILetter)
                Dim HFiddle As Boolean = tmpNIL = "H"
                Dim HU25 As Boolean
                If Emp.BirthDate <> "" Then
                    Dim tmpDt As Date = CDate(Emp.BirthDate)
                    tmpDt = tmpDt.AddYears(25)
                    HU25 = tmpDt.AddDays(-1) < PD
                Else
                    HU25 = True
                End If
                If HFiddle And HU25 Then
                    Msg = "The NI category letter selected for this employee can only be used if the employee is under the age of 25."
                    ctrl = False
                Else
                    ' In this band the under-21 letters are I, K, M and Z.
                    Dim ZMFiddle As Boolean = tmpNIL = "I" Or tmpNIL = "K" Or tmpNIL = "M" Or tmpNIL = "Z"
                    Dim ZMU21 As Boolean
                    If Emp.BirthDate <> "" Then
                        Dim tmpDt As Date = CDate(Emp.BirthDate)
                        tmpDt = tmpDt.AddYears(21)
                        ZMU21 = tmpDt.AddDays(-1) < PD
                    Else
                        ZMU21 = True
                    End If
                    If ZMFiddle And ZMU21 Then
                        Msg = "The NI category letter selected for this employee can only be used if the employee is under the age of 21."
                        ctrl = False
                    ElseIf IsDate(Emp.BirthDate) Then
                        Dim U21Dt As Date = CDate(Emp.BirthDate)
                        U21Dt = U21Dt.AddYears(21)
                        If U21Dt.AddDays(-1) >= PD Then
                            If tmpNIL <> "I" And tmpNIL <> "K" And tmpNIL <> "M" And tmpNIL <> "Z" And tmpNIL <> "H" Then
                                Msg = "An NI category letter of M, Z, I, K, or H should be used if the employee is under 21 when the payment is due."
                                ctrl = False
                            End If
                        End If
                    End If
                End If
            ElseIf PD.Date >= #4/6/2015# Then
                Dim PayExcStrb As New StringBuilder
                Dim Emp As Employee
                Emp = DataCon.GetEmployee(m_prID, CDecL(itm.Tag))
                Dim tmpNIL As String = UCase(Emp.NILetter)
                ' In this band HFiddle tests the under-21 letters I, K, M and Z.
                Dim HFiddle As Boolean = tmpNIL = "I" Or tmpNIL = "K" Or tmpNIL = "M" Or tmpNIL = "Z"
                Dim U21 As Boolean
                If Emp.BirthDate <> "" Then
                    Dim tmpDt As Date = CDate(Emp.BirthDate)
                    tmpDt = tmpDt.AddYears(21)
                    U21 = tmpDt.AddDays(-1) < PD
                Else
                    U21 = True
                End If
                If HFiddle And U21 Then
                    Msg = "The NI category letter selected for this employee can only be used if the employee is under the age of 21."
                    ctrl = False
                ElseIf IsDate(Emp.BirthDate) Then
                    Dim U21Dt As Date = CDate(Emp.BirthDate)

                    U21Dt = U21Dt.AddYears(21)
                    If U21Dt.AddDays(-1) >= PD Then
                        If tmpNIL <> "I" And tmpNIL <> "K" And tmpNIL <> "M" And tmpNIL <> "Z" Then
                            Msg = "An NI category letter of M, Z, I, or  K should be used if the employee is under 21 when the payment is due."
                            ctrl = False
                        End If
                    End If
                End If
            End If
        End If

        Return ctrl
    End Function

    ''' <summary>
    ''' Creates one payment for each checked row of lvEmp, all dated from the form's date box, and
    ''' stores each new ID in SubItems(6).Tag. Returns True after the last row. On any exception it
    ''' closes an open connection, shows the message and returns False. Rows processed before the
    ''' failure keep their new IDs.
    ''' </summary>
    Public Function SaveRunPayroll1(frm As Form) As Boolean
        Dim cn As DataConnection.ConnectionObj = Nothing
        Try
            Dim itm As ListViewItem
            Dim PRID As Integer = m_prID
            Dim i As Integer
            Dim PayDate As Date
            Dim lv As ListView
            Dim tb As TextBox
            Dim prg As ProgressBar
            Dim PayrollFrm As RunPayroll1
            Dim PayrollFrm2 As PenRunPayroll1
            If TypeOf frm Is RunPayroll1 Then
                PayrollFrm = frm
                lv = PayrollFrm.lvEmp
                tb = PayrollFrm.txtDate
                prg = PayrollFrm.ProgressBar1
            ElseIf TypeOf frm Is PenRunPayroll1 Then
                PayrollFrm2 = frm
                lv = PayrollFrm2.lvEmp
                tb = PayrollFrm2.txtDate
                prg = PayrollFrm2.ProgressBar1
            Else
                Return False
            End If

            ' CDate relies on ValidateRunPayroll1 having refused text that is not a date.
            PayDate = CDate(tb.Text)
            ' The bar counts rows: its maximum is the number of checked rows, and each finished
            ' row adds 1.
            prg.Maximum = lv.CheckedItems.Count
            prg.Minimum = 0
            prg.Value = 0
            ' Read once; only its SmallEmpStatRecRate is passed on, the same for every employee
            ' row.
            Dim PayrollObj As Payroll = DataCon.GetPayroll(PRID, Nothing)
            Dim PayrollYearPeriod As String
            Dim PayrollYearPeriodNo As Integer
            Dim PayrollYearLeaver As Boolean
            Dim ApptOfDir As Date
            Dim ApptOfDirS As String = ""
            Dim GrossPayYTD As Decimal
            Dim GrossTD As Decimal
            Dim TaxTD As Decimal
            Dim SLTD As Decimal
            Dim BTBPRTD As Decimal
            Dim EPCPTD As Decimal
            Dim EPCNPTD As Decimal
            Dim EmpeeContYTD As Decimal
            Dim GrossEarnNICsYTD As Decimal
            Dim SSPTD As Decimal
            Dim SMPTD As Decimal
            Dim SAPTD As Decimal
            Dim OSPPTD As Decimal
            Dim ASPPTD As Decimal
            Dim ShPPTD As Decimal
            Dim SPBPTD As Decimal
            Dim SNCPTD As Decimal
            Dim DRIncomeTD As Decimal
            Dim PGLTD As Decimal
            Dim PaymentID As Int64
            Dim Emp As Employee
            Dim Prefix As String

            For Each itm In lv.CheckedItems
                i = CDecI(itm.Tag)
                Emp = DataCon.GetEmployee(PRID, i)
                Dim TaxDeducted As Decimal = 0
                Dim TEmployeeRedundancy As Decimal = 0
                Dim NetPay As Decimal = 0
                Dim PGLRecovered As Decimal = 0
                ' Reset for each row so that one director's flag does not carry over to the next
                ' employee.
                PayrollYearLeaver = False

                If SToB(Emp.IsDirector) AndAlso Emp.DirectorsNIC = "AN" Then
                    PayrollYearLeaver = True
                End If
                ' An appointment date that cannot be parsed leaves ApptOfDir as Nothing, the Date
                ' default.
                Try
                    ApptOfDir = CDate(Emp.ApptOfDirector)
                Catch ex As Exception
                    ApptOfDir = Nothing
                End Try
                ' The appointment tax week is passed only for directors whose appointment date
                ' parses and is on or after TYSD; in every other case it is an empty string.
                ApptOfDirS = ""
                Dim ApptOfDirD As Date
                If SToB(Emp.IsDirector) AndAlso Date.TryParse(Emp.ApptOfDirector, ApptOfDirD) _
                                AndAlso ApptOfDirD >= TYSD Then
                    ApptOfDirS = Emp.TaxWkOfApptOfDirector
                End If

                If IsPension Then
                    ' Each row opens its own connection for the to-date reads and closes it before
                    ' the payment is created, so cn is Nothing again during the creation call.
                    cn = DataCon.Opencon
                    Dim PayrollYearPeriodP As String
                    ' Pension rows use the PP variants of the period-type and period-number
                    ' functions.
                    PayrollYearPeriodP = GetPerTypPP(itm.SubItems(4).Tag)
                    PayrollYearPeriodNo = CalcPerNoPP(DataCon, itm.SubItems(4).Tag, PayDate, SToB(Emp.BasisNonCumulative), PRID, i, 1, -1)
                    GrossTD = GrossToDate(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalPay),
                                             Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDGross), cn)
                    TaxTD = TaxToDate(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalTax),
                                             Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDTax), cn)
                    GrossPayYTD = GrossPayTD(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalPay),
                                             Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDGross), cn)
                    ' Prefix is kept as a string and converted at each place it is used.
                    Prefix = "1"
                    cn.Close()
                    cn = Nothing
                    ' Amounts come from the employee's regular taxable and non-taxable figures.
                    ' TaxDeducted and NetPay start at 0 for every row.
                    PaymentID = CreatePensionPayment(DataCon, RatesFile, PRID, i, False, PayDate, Emp.PayId,
                                                     GrossPayYTD, GrossTD, TaxTD, SToB(Emp.IncBHC),
                                                     Emp.OrigSortCode, Emp.RecSortCode, itm.SubItems(4).Tag,
                                                     PayrollYearPeriodP, PayrollYearPeriodNo, "", CInt(Prefix), Emp.TaxCode,
                                                     Emp.BasisNonCumulative,
                                                     CDecS(Emp.RegTxblAmt), CDecS(Emp.RegNonTxblAmt),
                                                     CDecS(Emp.RegTxblAmt), TaxDeducted, "", NetPay, itm.SubItems(4).Text,
                                                     False, "", "", "", "", False, Emp.RegPaytTyp, ShowBACSXRefBtn, "", 0)

                    ' SubItems(6).Tag is where the populate routines keep the payment ID, so the
                    ' row now points at the new payment.
                    itm.SubItems(6).Tag = PaymentID
                Else
                    ' Employee rows read every year-to-date figure up to PayDate on this one
                    ' connection before CalcAE runs.
                    cn = DataCon.Opencon
                    PayrollYearPeriod = GetPerTyp(itm.SubItems(4).Tag)

                    PayrollYearPeriodNo = CalcPerNo(DataCon, itm.SubItems(4).Tag, PayDate, SToB(Emp.BasisNonCumulative), PRID, i, 1, -1)
                    GrossTD = GrossToDate(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalPay),
                                             Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDGross), cn)
                    TaxTD = TaxToDate(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalTax),
                                             Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDTax), cn)
                    SLTD = SLToDate(PayDate, PRID, i, cn)
                    BTBPRTD = BTBPRToDate(PayDate, PRID, i, cn)
                    EPCPTD = EPCPToDate(PayDate, PRID, i, cn)
                    EPCNPTD = EPCNPToDate(PayDate, PRID, i, cn)
                    GrossPayYTD = GrossPayTD(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalPay),
                                             Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDGross), cn)
                    EmpeeContYTD = EmpeeContribnsYTD(PayDate, PRID, i, cn)
                    GrossEarnNICsYTD = GrossEarningsForNICsYTD(PayDate, PRID, i, cn)
                    SSPTD = SSPToDate(PayDate, PRID, i, cn)
                    SMPTD = SMPToDate(PayDate, PRID, i, cn)
                    SAPTD = SAPToDate(PayDate, PRID, i, cn)
                    OSPPTD = OSPPToDate(PayDate, PRID, i, cn)
                    ASPPTD = ASPPToDate(PayDate, PRID, i, cn)
                    ShPPTD = ShPPToDate(PayDate, PRID, i, cn)
                    SPBPTD = SPBPToDate(PayDate, PRID, i, cn)
                    SNCPTD = SNCPToDate(PayDate, PRID, i, cn)
                    DRIncomeTD = DRIncomeToDate(PayDate, PRID, i, cn)
                    PGLTD = PGLToDate(PayDate, PRID, i, cn)
                    Dim AERes1 As String = ""
                    Dim AERes2 As String = ""
                    Dim AERes3 As String = ""
                    Dim AERes4 As String = ""
                    Dim AERes5 As String = ""
                    Dim AERes6 As String = ""
                    ' CalcAE is given the employee's regular pay and auto-enrolment settings. It
                    ' returns six strings in AERes1 to AERes6, and all six are passed on to
                    ' CreateEmplPayment.
                    CalcAE(DataCon, RatesFile, i, PRID, 0, PayDate, CDecS(Emp.regPayAmount),
                           0, itm.SubItems(4).Text, 1, Emp.AECalcBasis, Emp.AEEmployeeCont,
                        Emp.AEEmployeeContAmt, Emp.AETaxRelief, Emp.AECalcBasisEmp, Emp.AEEmployerCont,
                        Emp.AEEmployerContAmt, CStr(CDecS(Emp.regPayAmount)), CStr(CDecS(Emp.regPayAmount)),
                        AERes1, AERes2, AERes3, AERes4, AERes5, AERes6, Emp.AEStat, 0, Emp.AETaxRelief, 0)
                    Dim AEEmpC As Decimal = 0
                    Dim AERel As Decimal = 0
                    ' The third CalcAE result is used in one of two ways. With AETaxRelief "NETPAY"
                    ' it goes in as the employee contribution; otherwise it goes in as relief. The
                    ' other one is zero.
                    If UCase(Emp.AETaxRelief) = "NETPAY" Then
                        AEEmpC = CDecS(AERes3)
                    Else
                        AERel = CDecS(AERes3)
                    End If

                    Prefix = "1"
                    ' CalcNoDays runs with Prefix "1" and the form's date while the connection is
                    ' still open.
                    CalcNoDays(DataCon, Prefix, itm.SubItems(4).Tag, CDate(tb.Text), Emp.LeavingDate, PRID, i, -1)
                    Dim BtWAmt As Decimal
                    BtWAmt = 0
                    cn.Close()
                    cn = Nothing
                    ' The statutory payment amounts for this run are passed as 0; only their
                    ' to-date totals come from the database. The employee's regular pay amount
                    ' fills both gross positions.
                    PaymentID = CreateEmplPayment(DataCon, RatesFile, PRID, i, 0, 0, 0, 0, 0, 0,
                        Emp.DirectorsNIC, Emp.PayId, SToB(Emp.IsDirector),
                        GrossPayYTD, GrossTD, TaxTD, SLTD, BTBPRTD, EPCPTD, EPCNPTD, EmpeeContYTD,
                        SSPTD, SMPTD, SAPTD, OSPPTD, ASPPTD, ShPPTD,
                        SToB(Emp.IncBHC), Emp.OrigSortCode, Emp.RecSortCode, itm.SubItems(4).Tag, PayDate,
                        "", PayrollYearPeriod, PayrollYearPeriodNo, CDecI(Prefix), Emp.HoursWorked, Emp.TaxCode,
                        Emp.BasisNonCumulative, SToB(Emp.IsRegHours), CDecS(Emp.RegNoHours),
                        CDecS(Emp.RegHourRate), SToB(Emp.IsRegDays), CDecS(Emp.RegNoDays),
                        CDecS(Emp.RegDayRate), CDecS(Emp.regPayAmount), CDecS(Emp.regPayAmount),
                        0, 0, TaxDeducted, TEmployeeRedundancy, 0, AEEmpC, 0, AERel, False, False,
                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Emp.NILetter, Emp.SCON,
                        NetPay, PayrollYearLeaver, itm.SubItems(4).Text, Emp.StudentLoan, ApptOfDir, ApptOfDirS,
                        CurrentTaxYearStartDate, Emp.slPlanType, SToB(Emp.DEA), Emp.DEARate, Emp.AECat,
                        Emp.AEStat, Emp.AEEnrolementDate, Emp.AEOptOutDate, Emp.AECalcBasis,
                        Emp.AEEmployeeCont, Emp.AEEmployeeContAmt, Emp.AETaxRelief, Emp.AECalcBasisEmp,
                        Emp.AEEmployerCont, Emp.AEEmployerContAmt,
                        CStr(CDecS(Emp.regPayAmount)), "0", "0", AERes1, AERes2, AERes3, AERes4, AERes5,
                        "", "", "", "", AERes6, PayrollObj.SmallEmpStatRecRate, "", "",
                        BtWAmt, SToB(Emp.PostGradLoan), PGLRecovered, PGLTD, 0, DRIncomeTD, Emp.OffPRWrkr,
                        "", "", "", "", "", "", 0, SPBPTD, 0, SNCPTD)
                    ' The new ID replaces the payment ID tag that was set when the list was
                    ' filled.
                    itm.SubItems(6).Tag = PaymentID


                End If
                ' Advanced once per row, on both the pension and the employee path.
                prg.Value += 1
            Next
            Return True
        Catch ex As Exception
            ' Closes a connection that was still open when the failure happened, between opening
            ' and closing it within a row.
            If cn IsNot Nothing Then
                cn.Close()
                cn = Nothing
            End If
            MsgBox(ex.Message, vbExclamation + vbOKOnly, "   Run Payroll")
            Return False

        End Try
    End Function


    ''' <summary>
    ''' True only when the start date SD and the P45 date p45D are both non-blank and both fall in
    ''' the TYSD to TYED range that GetTaxYrDate gives for Dt, ends included; either one blank gives
    ''' False. Example: with a range of 6 April 2024 to 5 April 2025, a start of 1 June 2024 and a
    ''' P45 date of 31 May 2024 give True. A P45 date of 31 March 2024 gives False.
    ''' </summary>
    Private ReadOnly Property IsStartDateInTaxYear(Dt As Date, SD As String, p45D As String) As Boolean
        Get
            Dim ctrl As Boolean = False
            ' These locals hide the TYSD and TYED fields and are filled by GetTaxYrDate for Dt.
            Dim TYSD As Date
            Dim TYED As Date
            GetTaxYrDate(Dt, TYSD, TYED)
            If SD <> "" Then
                Dim tSD As Date = CDate(SD)
                If TYSD <= tSD And tSD <= TYED Then
                    ctrl = True
                End If
            End If

            If ctrl Then
                ctrl = False
                If p45D <> "" Then
                    Dim tSD As Date = CDate(p45D)
                    If TYSD <= tSD And tSD <= TYED Then
                        ctrl = True
                    End If
                End If
            End If
            Return ctrl
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored gross to Dt, plus the P45 pay when IsStartDateInTaxYear holds, plus
    ''' PFTDGross when PFTDTYED falls inside Dt's range. Example: stored 10,000.00, P45 pay 3,000.00
    ''' counted, and PFTDGross 500.00 with its date in range give 13,500.00.
    ''' </summary>
    Private ReadOnly Property GrossToDate(Dt As Date, m_pr As Int64, m_pe As Int64, SD As String, p45D As String, P45GP As Decimal, PFTDTYED As String, PFTDGross As Decimal, con As DataConnection.ConnectionObj) As Decimal
        Get
            Dim Gr As Decimal = DataCon.GrossToDate(m_pr, m_pe, Dt, con.Con)
            If IsStartDateInTaxYear(Dt, SD, p45D) Then
                Gr += P45GP
            End If
            If PFTDTYED <> "" Then
                Dim TYSD As Date
                Dim TYED As Date
                GetTaxYrDate(Dt, TYSD, TYED)
                If CDate(PFTDTYED) >= TYSD And CDate(PFTDTYED) <= TYED Then
                    Gr += PFTDGross
                End If
            End If

            Return Gr
        End Get
    End Property

    ''' <summary>
    ''' Makes the same two additions as GrossToDate, with the same P45 pay and PFTDGross, but starts
    ''' from DataCon.GrossPayTD.
    ''' </summary>
    Private ReadOnly Property GrossPayTD(Dt As Date, m_pr As Int64, m_pe As Int64, SD As String, p45D As String, P45GP As Decimal, PFTDTYED As String, PFTDGross As Decimal, con As DataConnection.ConnectionObj) As Decimal
        Get
            Dim Gr As Decimal = DataCon.GrossPayTD(m_pr, m_pe, Dt, con.Con)
            If IsStartDateInTaxYear(Dt, SD, p45D) Then
                Gr += P45GP
            End If
            If PFTDTYED <> "" Then
                Dim TYSD As Date
                Dim TYED As Date
                GetTaxYrDate(Dt, TYSD, TYED)
                If CDate(PFTDTYED) >= TYSD And CDate(PFTDTYED) <= TYED Then
                    Gr += PFTDGross
                End If
            End If

            Return Gr
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored tax to Dt, with the P45 tax and PFTDTax added under the same date tests
    ''' as GrossToDate.
    ''' </summary>
    Private ReadOnly Property TaxToDate(Dt As Date, m_pr As Int64, m_pe As Int64, SD As String, p45D As String, P45T As Decimal, PFTDTYED As String, PFTDTax As Decimal, con As DataConnection.ConnectionObj) As Decimal
        Get
            Dim Gr As Decimal = DataCon.TaxToDate(m_pr, m_pe, Dt, con.Con)
            If IsStartDateInTaxYear(Dt, SD, p45D) Then
                Gr += P45T
            End If
            If PFTDTYED <> "" Then
                Dim TYSD As Date
                Dim TYED As Date
                GetTaxYrDate(Dt, TYSD, TYED)
                If CDate(PFTDTYED) >= TYSD And CDate(PFTDTYED) <= TYED Then
                    Gr += PFTDTax
                End If
            End If
            Return Gr
        End Get
    End Property

    ''' <summary>
    ''' This property and the ones after it pass straight through to DataCon with the connection's
    ''' Con; none adds P45 or prior figures.
    ''' </summary>
    Private ReadOnly Property PGLToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.PGLToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property SLToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.SLToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property BTBPRToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.BTBPRToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property EPCPToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.EPCPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property EmpeeContribnsYTD(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.EmpeeContribnsYTD(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property GrossEarningsForNICsYTD(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.GrossEarningsForNICsYTD(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property EPCNPToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.EPCNPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property SSPToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.SSPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property SAPToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.SAPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property SMPToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.SMPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property ASPPToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.ASPPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property OSPPToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.OSPPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property ShPPToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.ShPPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property SPBPToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.SPBPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property SNCPToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.SNCPToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property
    Private ReadOnly Property DRIncomeToDate(Dt As Date, m_pr As Int64, m_pe As Int64, con As DataConnection.ConnectionObj) As Decimal
        Get
            Return DataCon.DRIncomeToDate(m_pr, m_pe, Dt, con.Con)
        End Get
    End Property

    ''' <summary>
    ''' False only when leavers are excluded and the employee has a leaving date whose
    ''' LeavingDateSubmitted converts to True through SToB. A blank leaving date keeps the employee
    ''' valid.
    ''' </summary>
    Private Function IsValidLeaver(E As Employee, IncLeaver As Boolean) As Boolean
        Dim ctrl As Boolean = True
        If IncLeaver = False AndAlso E.LeavingDate <> "" AndAlso SToB(E.LeavingDateSubmitted) Then
            ctrl = False
        End If
        Return ctrl
    End Function

    ''' <summary>
    ''' Returns "" for text that is not a date; otherwise the date as two-digit day, two-digit month
    ''' and year, so 5 April 2025 becomes "05/04/2025".
    ''' </summary>
    Private Function FormatDate(D As String) As String
        Dim ctrl As String = ""
        If IsDate(D) Then ctrl = Format(CDate(D), "dd/MM/yyyy")
        Return ctrl
    End Function

    ''' <summary>
    ''' Blank or non-numeric text gives "", and "1234.5" gives "1,234.50". As a class member, this
    ''' is the FormatCurrency that every unqualified call in this class reaches.
    ''' </summary>
    Private Function FormatCurrency(D As String) As String
        Dim ctrl As String = ""
        If IsNumeric(D) Then ctrl = Format(CDec(D), "#,##0.00")
        Return ctrl
    End Function

    ''' <summary>
    ''' Rebuilds the list from GetRunPayrollData for m_prID, one item per record; a Nothing result
    ''' leaves the list empty. The columns are PayRef, name, NINO, works number, period name, last
    ''' payment date, gross, tax, employee NI, net and leaving date. The item's Tag and Name hold
    ''' the employee ID.
    ''' </summary>
    Private Sub PopulatePayroll(lv As ListView, chk As CheckBox, Optional IncLeaver As Boolean = False) 'used for initializing listvies
        lv.Items.Clear()
        Dim PPList As New PayPerLUList2
        Dim PayRef As String = ""
        Dim PayrollObj As Payroll
        Dim itm As ListViewItem
        PayrollObj = DataCon.GetPayroll(m_prID, Nothing)
        PayRef = ""
        ' A slash goes between office number and reference only when both are set: "123" and
        ' "AB456" give "123/AB456", while "123" alone gives "123".
        If PayrollObj.HMRCOfficeNo <> "" And PayrollObj.HMRCOfficeRef <> "" Then PayRef = "/"
        PayRef = PayrollObj.HMRCOfficeNo + PayRef + PayrollObj.HMRCOfficeRef
        Dim PR() As RunPayrollData = DataCon.GetRunPayrollData(m_prID)
        Dim mVal As New List(Of ListViewItem)
        If PR IsNot Nothing Then
            For i As Integer = 0 To UBound(PR, 1)
                itm = New ListViewItem
                itm.Text = PayRef
                itm.SubItems.Add(PR(i).Name)
                ' SubItems(2).Tag holds the Created value, which ValidPayment later passes through
                ' SToB into CalcPerNo.
                itm.SubItems.Add(PR(i).NINO).Tag = PR(i).Created
                itm.SubItems.Add(PR(i).WorksNo)
                ' The period code becomes display text through PPList. The code itself goes in the
                ' tag, which validation and saving read as the period code, for example "IO" or
                ' "IR".
                PR(i).PayPeriod = PPList.Lookup(PR(i).PayPeriodRef)
                itm.SubItems.Add(PR(i).PayPeriod).Tag = PR(i).PayPeriodRef
                itm.SubItems.Add(FormatDate(PR(i).LastPaymentDate))
                itm.SubItems.Add(FormatCurrency(PR(i).GrossAmount)).Tag = PR(i).PaymentID
                itm.SubItems.Add(FormatCurrency(PR(i).TaxDeducted))
                itm.SubItems.Add(FormatCurrency(PR(i).EmployeeNI))
                itm.SubItems.Add(FormatCurrency(PR(i).NetPayment))
                itm.SubItems.Add(FormatDate(PR(i).LeavingDate))
                itm.Tag = PR(i).EmployeeID
                itm.Name = itm.Tag
                mVal.Add(itm)
            Next
        End If
        ' Items are added in one call, into a list cleared at the start, so repeated loads never
        ' duplicate rows.
        lv.Items.AddRange(mVal.ToArray)
    End Sub

    ''' <summary>
    ''' Fills the list from m_Rows, skipping rows whose MatchToID is not a number above 0. It also
    ''' completes rows in place. A blank tax code takes the employee's code and basis. A row flagged
    ''' by IncBACSHash gets a generated string and the employee's sort codes where blank, so the
    ''' save methods later see filled values.
    ''' </summary>
    Private Sub PopulatePayroll2(lv As ListView)  'used for initializing listvies
        lv.Items.Clear()
        Dim PPList As New PayPerLUList2
        Dim PayRef As String = ""
        Dim itm As ListViewItem
        Dim PayrollObj As Payroll
        PayrollObj = DataCon.GetPayroll(m_prID, Nothing)
        PayRef = ""
        If PayrollObj.HMRCOfficeNo <> "" And PayrollObj.HMRCOfficeRef <> "" Then PayRef = "/"
        PayRef = PayrollObj.HMRCOfficeNo + PayRef + PayrollObj.HMRCOfficeRef
        Dim mVal As New List(Of ListViewItem)
        If m_Rows IsNot Nothing Then
            For i As Integer = 0 To UBound(m_Rows, 1)
                Dim mRowID As Int64 = 0
                ' A non-numeric MatchToID leaves mRowID at 0, which drops the row from the list.
                If IsNumeric(m_Rows(i).MatchToID) Then mRowID = m_Rows(i).MatchToID
                If mRowID > 0 Then
                    Dim ppRefID = m_prID
                    ' Under UseSSRef, the row's PRID and PAYEREF replace m_prID and the payroll's
                    ' own reference, both for reading the employee and for the row's first column.
                    If UseSSRef Then
                        ppRefID = CDecL(m_Rows(i).PRID)
                        PayRef = m_Rows(i).PAYEREF
                    End If
                    Dim E As SolveTo.Employee = DataCon.GetEmployee(ppRefID, mRowID)
                    If m_Rows(i).TaxCode = "" Then
                        m_Rows(i).TaxCode = E.TaxCode
                        m_Rows(i).Week1Month1 = E.BasisNonCumulative
                    End If
                    If SToB(m_Rows(i).IncBACSHash) Then
                        If m_Rows(i).BACRandomString = "" Then m_Rows(i).BACRandomString = GenerateBRS()
                        If m_Rows(i).RSortCode = "" Then m_Rows(i).RSortCode = E.RecSortCode
                        If m_Rows(i).OSortCode = "" Then m_Rows(i).OSortCode = E.OrigSortCode
                    End If
                    itm = New ListViewItem
                    itm.Text = PayRef
                    itm.SubItems.Add(E.FullName)
                    ' SubItems(2).Tag starts False and becomes True once AddPayment creates a
                    ' payment for the row. SubItems(3).Tag holds the m_Rows index that
                    ' RowPayrollID, HasPayments and the save methods read.
                    itm.SubItems.Add(m_Rows(i).NINO).Tag = False
                    itm.SubItems.Add(m_Rows(i).WorksNo).Tag = i
                    itm.SubItems.Add(PPList.Lookup(m_Rows(i).Frequency)).Tag = m_Rows(i).Frequency
                    Dim lastPDt As String = DataCon.GetLastSubEmploymentDate(ppRefID, mRowID, CDecL(m_Rows(i).PaymentID))
                    itm.SubItems.Add(FormatDate(lastPDt))
                    ' The shown pay is basic plus overtime plus bonus; for example 1,500 + 200 +
                    ' 300 gives 2,000.00.
                    Dim PayT As Decimal = CDecS(m_Rows(i).BasicPay) + CDecS(m_Rows(i).OvertimePay) + CDecS(m_Rows(i).BonusPay)
                    Dim PayN As Decimal = PayT + CDecS(m_Rows(i).NontaxableAmount)

                    ' Stored payment figures are shown only when the row's PaymentID converts to a
                    ' value above 0; otherwise tax, NI and net stay blank.
                    If CDecL(m_Rows(i).PaymentID) > 0 Then
                        Dim PaySub As Employment = DataCon.GetEmployment(ppRefID, mRowID, CDecL(m_Rows(i).PaymentID))
                        Dim EmC As Decimal = 0
                        ' Employee NI is the sum of EmeConts over the payment's NILV entries.
                        For Each mNILV As NILettersV In PaySub.NILV
                            EmC += CDecS(mNILV.EmeConts)
                        Next
                        itm.SubItems.Add(FormatCurrency(CStr(PayT))).Tag = CDecL(m_Rows(i).PaymentID)
                        itm.SubItems.Add(FormatCurrency(PaySub.TaxDeductedOrRefunded))
                        itm.SubItems.Add(FormatCurrency(CStr(EmC)))
                        itm.SubItems.Add(FormatCurrency(GetPay(PaySub, True)))
                    Else
                        itm.SubItems.Add(FormatCurrency(CStr(PayT))).Tag = ""
                        itm.SubItems.Add(FormatCurrency(""))
                        itm.SubItems.Add(FormatCurrency(""))
                        itm.SubItems.Add(FormatCurrency(""))
                    End If
                    ' The row's own leaving date wins; the employee's stored one is used only when
                    ' the row has none.
                    Dim LeavingDt As String = m_Rows(i).LeavingDate
                    If LeavingDt = "" Then
                        LeavingDt = E.LeavingDate
                    End If
                    itm.SubItems.Add(FormatDate(LeavingDt))
                    itm.Tag = m_Rows(i).MatchToID
                    itm.Name = itm.Tag
                    mVal.Add(itm)
                End If
            Next
        End If
        lv.Items.AddRange(mVal.ToArray)
    End Sub

    ''' <summary>
    ''' Returns "/" followed by three characters drawn from the 39-character alphabet. Int(39 *
    ''' Rnd() + 1) gives 1 to 39, because Rnd returns at least 0 and less than 1, and that matches
    ''' Mid's 1-based index. For example, indexes 1, 27 and 39 produce "/A0/".
    ''' </summary>
    Private Function GenerateBRS() As String
        Dim a As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789-./"
        Dim n1 As Integer = CInt(Int((39 * Rnd()) + 1))
        Dim n2 As Integer = CInt(Int((39 * Rnd()) + 1))
        Dim n3 As Integer = CInt(Int((39 * Rnd()) + 1))

        Return "/" + Mid(a, n1, 1) + Mid(a, n2, 1) + Mid(a, n3, 1)
    End Function

    ''' <summary>
    ''' Same source and layout as PopulatePayroll, except that columns 6 to 8 hold taxable,
    ''' non-taxable and tax instead of gross, tax and employee NI.
    ''' </summary>
    Private Sub PopulatePayrollPen(lv As ListView, chk As CheckBox, Optional IncLeaver As Boolean = False) 'used for initializing listvies
        lv.Items.Clear()
        Dim PPList As New PayPerLUList2
        Dim PayRef As String = ""
        Dim itm As ListViewItem
        Dim PayrollObj As Payroll
        PayrollObj = DataCon.GetPayroll(m_prID, Nothing)
        PayRef = ""
        If PayrollObj.HMRCOfficeNo <> "" And PayrollObj.HMRCOfficeRef <> "" Then PayRef = "/"
        PayRef = PayrollObj.HMRCOfficeNo + PayRef + PayrollObj.HMRCOfficeRef
        Dim PR() As RunPayrollData = DataCon.GetRunPayrollData(m_prID)
        Dim mVal As New List(Of ListViewItem)
        If PR IsNot Nothing Then
            For i As Integer = 0 To UBound(PR, 1)
                itm = New ListViewItem
                itm.Text = PayRef
                itm.SubItems.Add(PR(i).Name)
                itm.SubItems.Add(PR(i).NINO).Tag = PR(i).Created
                itm.SubItems.Add(PR(i).WorksNo)
                PR(i).PayPeriod = PPList.Lookup(PR(i).PayPeriodRef)
                itm.SubItems.Add(PR(i).PayPeriod).Tag = PR(i).PayPeriodRef
                itm.SubItems.Add(FormatDate(PR(i).LastPaymentDate))
                itm.SubItems.Add(FormatCurrency(PR(i).Taxable)).Tag = PR(i).PaymentID
                itm.SubItems.Add(FormatCurrency(PR(i).NonTaxable))
                itm.SubItems.Add(FormatCurrency(PR(i).TaxDeducted))
                itm.SubItems.Add(FormatCurrency(PR(i).NetPayment))
                itm.SubItems.Add(FormatDate(PR(i).LeavingDate))
                itm.Tag = PR(i).EmployeeID
                itm.Name = itm.Tag
                mVal.Add(itm)
            Next
        End If
        lv.Items.AddRange(mVal.ToArray)
    End Sub

    ''' <summary>
    ''' Pension counterpart of PopulatePayroll2, with the same row filtering and the same in-place
    ''' completion of m_Rows. Without a saved payment it shows the row's taxable and non-taxable
    ''' amounts rather than a pay total.
    ''' </summary>
    Private Sub PopulatePayroll2Pen(lv As ListView)   'used for initializing listvies
        lv.Items.Clear()
        Dim PPList As New PayPerLUList2
        Dim PayRef As String = ""
        Dim itm As ListViewItem
        Dim PayrollObj As Payroll
        PayrollObj = DataCon.GetPayroll(m_prID, Nothing)
        PayRef = ""
        If PayrollObj.HMRCOfficeNo <> "" And PayrollObj.HMRCOfficeRef <> "" Then PayRef = "/"
        PayRef = PayrollObj.HMRCOfficeNo + PayRef + PayrollObj.HMRCOfficeRef
        Dim mVal As New List(Of ListViewItem)
        If m_Rows IsNot Nothing Then
            For i As Integer = 0 To UBound(m_Rows, 1)
                Dim mRowID As Int64 = 0
                If IsNumeric(m_Rows(i).MatchToID) Then mRowID = m_Rows(i).MatchToID
                If mRowID > 0 Then
                    Dim ppRefID = m_prID
                    If UseSSRef Then
                        ppRefID = CDecL(m_Rows(i).PRID)
                        PayRef = m_Rows(i).PAYEREF
                    End If
                    Dim E As SolveTo.Employee = DataCon.GetEmployee(ppRefID, mRowID)
                    If m_Rows(i).TaxCode = "" Then
                        m_Rows(i).TaxCode = E.TaxCode
                        m_Rows(i).Week1Month1 = E.BasisNonCumulative
                    End If
                    If SToB(m_Rows(i).IncBACSHash) Then
                        If m_Rows(i).BACRandomString = "" Then m_Rows(i).BACRandomString = GenerateBRS()
                        If m_Rows(i).RSortCode = "" Then m_Rows(i).RSortCode = E.RecSortCode
                        If m_Rows(i).OSortCode = "" Then m_Rows(i).OSortCode = E.OrigSortCode
                    End If
                    itm = New ListViewItem
                    itm.Text = PayRef
                    itm.SubItems.Add(E.FullName)
                    itm.SubItems.Add(m_Rows(i).NINO).Tag = False
                    itm.SubItems.Add(m_Rows(i).WorksNo).Tag = i
                    itm.SubItems.Add(PPList.Lookup(m_Rows(i).Frequency)).Tag = m_Rows(i).Frequency
                    Dim lastPDt As String = DataCon.GetLastSubEmploymentDate(ppRefID, mRowID, CDecL(m_Rows(i).PaymentID))
                    itm.SubItems.Add(FormatDate(lastPDt))
                    ' With a saved payment, the columns come from the stored payment, and net pay
                    ' from GetPay(..., True).
                    If CDecL(m_Rows(i).PaymentID) > 0 Then
                        Dim PaySub As Employment = DataCon.GetEmployment(ppRefID, mRowID, CDecL(m_Rows(i).PaymentID))
                        itm.SubItems.Add(FormatCurrency(PaySub.TaxablePay)).Tag = CDecL(m_Rows(i).PaymentID)
                        itm.SubItems.Add(FormatCurrency(PaySub.NonTaxOrNICPmt))
                        itm.SubItems.Add(FormatCurrency(PaySub.TaxDeductedOrRefunded))

                        itm.SubItems.Add(FormatCurrency(GetPay(PaySub, True)))
                    Else
                        itm.SubItems.Add(FormatCurrency(m_Rows(i).TxblAmt)).Tag = ""
                        itm.SubItems.Add(FormatCurrency(m_Rows(i).NonTxblAmt))

                        itm.SubItems.Add(FormatCurrency(""))
                        itm.SubItems.Add(FormatCurrency(""))
                    End If
                    Dim LeavingDt As String = m_Rows(i).LeavingDate
                    If LeavingDt = "" Then
                        LeavingDt = E.LeavingDate
                    End If
                    itm.SubItems.Add(FormatDate(LeavingDt))
                    itm.Tag = m_Rows(i).MatchToID
                    itm.Name = itm.Tag
                    mVal.Add(itm)
                End If
            Next
        End If
        lv.Items.AddRange(mVal.ToArray)
    End Sub

    ''' <summary>
    ''' Adds two amount strings and treats a blank one as absent: "10" and "2.5" give
    ''' FormatC2(12.5). With one blank, the other is formatted alone; with both blank the result is
    ''' "".
    ''' </summary>
    Private Function AddVStr(S1 As String, S2 As String) As String
        If S1 <> "" AndAlso S2 <> "" Then
            Return FormatC2(CDecS(S1) + CDecS(S2))
        ElseIf S1 <> "" Then
            Return FormatC2(S1)
        ElseIf S2 <> "" Then
            Return FormatC2(S2)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Net pay of a stored payment. Pension: PayAfterStatDedns - DednsFromNetPay + NonTaxOrNICPmt,
    ''' so 1,000 - 50 + 200 = 1,150. Employee: PayAfterStatDedns minus EmpeeContribnsPaid,
    ''' ItemsSubjectToClass1NIC, DednsFromNetPay and EmpeeContribnsNotPaid, plus NonTaxOrNICPmt, so
    ''' 2,000 - 100 - 0 - 50 - 0 + 25 = 1,875.
    ''' </summary>
    Protected Function GetPay(Payt As Employment, Pen As Boolean) As String
        If Pen Then
            Dim Pension = CDecS(Payt.NonTaxOrNICPmt)
            Dim DnsFND = CDecS(Payt.DednsFromNetPay)
            Dim SDnsFND = CDecS(Payt.PayAfterStatDedns)
            Dim UCFPLSNonTax = CDecS(Payt.UCFPLSNonTax)
            Return FormatC(SDnsFND - DnsFND + Pension)
        Else
            Dim EmpeeContributions = CDecS(Payt.EmpeeContribnsPaid)
            Dim NI = CDecS(Payt.ItemsSubjectToClass1NIC)
            Dim StudentL = CDecS(Payt.StudentLoanRecovered)
            Dim DnsFND = CDecS(Payt.DednsFromNetPay)
            Dim EmpeeContributionsNot = CDecS(Payt.EmpeeContribnsNotPaid)
            Dim SDnsFND = CDecS(Payt.PayAfterStatDedns)
            Dim NonAdjust = CDecS(Payt.NonTaxOrNICPmt)
            Return FormatC(SDnsFND - EmpeeContributions - NI - DnsFND - EmpeeContributionsNot + NonAdjust)
        End If
    End Function

    ''' <summary>
    ''' Delegate target for both forms. The cast to the concrete form type makes overload resolution
    ''' call the matching typed LoadPayment below.
    ''' </summary>
    Private Function LoadPayment(frm As Form, pe As Long, pp As Long, itm As ListViewItem) As Boolean
        If TypeOf frm Is RunPayroll1 Then
            Dim PayrollFrm As RunPayroll1 = frm
            LoadPayment(PayrollFrm, pe, pp, itm)
        ElseIf TypeOf frm Is PenRunPayroll1 Then
            Dim PayrollFrm As PenRunPayroll1 = frm
            LoadPayment(PayrollFrm, pe, pp, itm)
        End If

    End Function

    ''' <summary>
    ''' Same dispatch as LoadPayment: the typed local picks the AddPayment overload for that form.
    ''' </summary>
    Private Function AddPayment(frm As Form, pe As Long, itm As ListViewItem) As Boolean
        If TypeOf frm Is RunPayroll1 Then
            Dim PayrollFrm As RunPayroll1 = frm
            AddPayment(PayrollFrm, pe, itm)
        ElseIf TypeOf frm Is PenRunPayroll1 Then
            Dim PayrollFrm As PenRunPayroll1 = frm
            AddPayment(PayrollFrm, pe, itm)
        End If
    End Function

    ''' <summary>
    ''' The payroll of the row's employee: the row's own when each row names its payroll by PAYE
    ''' ref, else the payroll the pay run was opened for.
    ''' </summary>
    Private Function RowPayrollID(itm As ListViewItem) As Int64
        ' The index stored in SubItems(3).Tag is converted with CDecI and only means something for
        ' lists built from m_Rows.
        If UseSSRef Then Return CDecL(m_Rows(CDecI(itm.SubItems(3).Tag)).PRID)
        Return m_prID
    End Function

    ''' <summary>
    ''' Opens the payment through LPS, then rereads the employee and the payment so the row reflects
    ''' any change made there. A payment whose ID is above 0 refreshes the columns. Otherwise the
    ''' row falls back to the employee's regular frequency and pay, clears the payment tag and sets
    ''' SubItems(2).Tag back to False.
    ''' </summary>
    Private Function LoadPayment(frm As RunPayroll1, pe As Long, pp As Long, itm As ListViewItem) As Boolean
        Dim PprID As Int64 = RowPayrollID(itm)
        LPS.Invoke(PprID, pe, pp)
        Dim E As Employee = DataCon.GetEmployee(PprID, pe)
        Dim PY As Employment = DataCon.GetEmployment(PprID, pe, pp)
        Dim PPList As New PayPerLUList2
        If PY.ID > 0 Then
            itm.SubItems(4).Text = PPList.Lookup(PY.PayFreq)
            itm.SubItems(4).Tag = PY.PayFreq
            itm.SubItems(6).Text = FormatCurrency(PY.GrossPay)
            itm.SubItems(6).Tag = pp
            itm.SubItems(7).Text = FormatCurrency(PY.TaxDeductedOrRefunded)
            Dim EmC As String = ""
            ' A payment with no NILV entries shows a blank NI column.
            If PY.NILV IsNot Nothing Then
                Dim PEmC As Decimal = 0
                For i As Integer = 0 To UBound(PY.NILV)
                    PEmC += PY.NILV(i).EmeConts
                Next
                EmC = FormatC2(PEmC)
            End If
            itm.SubItems(8).Text = FormatCurrency(EmC)
            itm.SubItems(9).Text = FormatCurrency(GetPay(PY, False))
        Else
            itm.SubItems(4).Text = PPList.Lookup(E.PayFreq)
            itm.SubItems(4).Tag = E.PayFreq
            itm.SubItems(6).Text = FormatCurrency(E.regPayAmount)
            itm.SubItems(6).Tag = ""
            itm.SubItems(7).Text = ""
            itm.SubItems(8).Text = ""
            itm.SubItems(9).Text = ""
            itm.SubItems(2).Tag = False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Nothing on the row changes unless APS returns an ID above 0. A payment that loads fills the
    ''' row and sets SubItems(2).Tag to True; one that does not reverts the row as LoadPayment does.
    ''' </summary>
    Private Function AddPayment(frm As RunPayroll1, pe As Long, itm As ListViewItem) As Boolean
        Dim PprID As Int64 = RowPayrollID(itm)
        ' APS shows the add screen for the row's payroll and employee and returns the new
        ' payment's ID.
        Dim ppid As Long = APS(PprID, pe)
        If ppid > 0 Then
            Dim E As Employee = DataCon.GetEmployee(PprID, pe)
            Dim PY As Employment = DataCon.GetEmployment(PprID, pe, ppid)
            Dim PPList As New PayPerLUList2
            If PY.ID > 0 Then
                itm.SubItems(4).Text = PPList.Lookup(PY.PayFreq)
                itm.SubItems(4).Tag = PY.PayFreq

                itm.SubItems(6).Text = FormatCurrency(PY.GrossPay)
                itm.SubItems(6).Tag = ppid
                itm.SubItems(7).Text = FormatCurrency(PY.TaxDeductedOrRefunded)
                Dim EmC As String = ""
                If PY.NILV IsNot Nothing Then
                    Dim PEmC As Decimal = 0
                    For i As Integer = 0 To UBound(PY.NILV)
                        PEmC += PY.NILV(i).EmeConts
                    Next
                    EmC = FormatC2(PEmC)
                End If
                itm.SubItems(8).Text = FormatCurrency(EmC)
                itm.SubItems(9).Text = FormatCurrency(GetPay(PY, False))
                itm.SubItems(2).Tag = True
            Else
                itm.SubItems(4).Text = PPList.Lookup(E.PayFreq)
                itm.SubItems(4).Tag = E.PayFreq
                itm.SubItems(6).Text = FormatCurrency(E.regPayAmount)
                itm.SubItems(6).Tag = ""
                itm.SubItems(7).Text = ""
                itm.SubItems(8).Text = ""
                itm.SubItems(9).Text = ""
                itm.SubItems(2).Tag = False
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Pension version: columns 6 to 9 show taxable, non-taxable, tax and GetPay(..., True).
    ''' Without a stored payment it shows the employee's regular taxable and non-taxable amounts.
    ''' </summary>
    Private Function LoadPayment(frm As PenRunPayroll1, pe As Long, pp As Long, itm As ListViewItem) As Boolean
        Dim PprID As Int64 = RowPayrollID(itm)
        LPS.Invoke(PprID, pe, pp)
        Dim E As Employee = DataCon.GetEmployee(PprID, pe)
        Dim PY As Employment = DataCon.GetEmployment(PprID, pe, pp)
        Dim PPList As New PayPerLUList2
        If PY.ID > 0 Then
            itm.SubItems(4).Text = PPList.Lookup(PY.PayFreq)
            itm.SubItems(4).Tag = PY.PayFreq
            itm.SubItems(6).Text = FormatCurrency(PY.TaxablePay)
            itm.SubItems(6).Tag = pp
            itm.SubItems(7).Text = FormatCurrency(PY.NonTaxOrNICPmt)
            itm.SubItems(8).Text = FormatCurrency(PY.TaxDeductedOrRefunded)
            itm.SubItems(9).Text = FormatCurrency(GetPay(PY, True))
        Else
            itm.SubItems(4).Text = PPList.Lookup(E.PayFreq)
            itm.SubItems(4).Tag = E.PayFreq
            itm.SubItems(6).Text = FormatCurrency(E.RegTxblAmt)
            itm.SubItems(6).Tag = ""
            itm.SubItems(7).Text = FormatCurrency(E.RegNonTxblAmt)
            itm.SubItems(8).Text = ""
            itm.SubItems(9).Text = ""
            itm.SubItems(2).Tag = False
        End If
        Return False
    End Function

    ''' <summary>
    ''' Pension version of AddPayment, using the same column layout as the pension LoadPayment.
    ''' </summary>
    Private Function AddPayment(frm As PenRunPayroll1, pe As Long, itm As ListViewItem) As Boolean
        Dim PprID As Int64 = RowPayrollID(itm)
        Dim ppid As Long = APS(PprID, pe)
        If ppid > 0 Then
            Dim E As Employee = DataCon.GetEmployee(PprID, pe)
            Dim PY As Employment = DataCon.GetEmployment(PprID, pe, ppid)
            Dim PPList As New PayPerLUList2
            If PY.ID > 0 Then
                itm.SubItems(4).Text = PPList.Lookup(PY.PayFreq)
                itm.SubItems(4).Tag = PY.PayFreq
                itm.SubItems(6).Text = FormatCurrency(PY.TaxablePay)
                itm.SubItems(6).Tag = ppid
                itm.SubItems(7).Text = FormatCurrency(PY.NonTaxOrNICPmt)
                itm.SubItems(8).Text = FormatCurrency(PY.TaxDeductedOrRefunded)
                itm.SubItems(9).Text = FormatCurrency(GetPay(PY, True))
                itm.SubItems(2).Tag = True
            Else
                itm.SubItems(4).Text = PPList.Lookup(E.PayFreq)
                itm.SubItems(4).Tag = E.PayFreq
                itm.SubItems(6).Text = FormatCurrency(E.RegTxblAmt)
                itm.SubItems(6).Tag = ""
                itm.SubItems(7).Text = FormatCurrency(E.RegNonTxblAmt)
                itm.SubItems(8).Text = ""
                itm.SubItems(9).Text = ""
                itm.SubItems(2).Tag = False
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Counts the employee's payments in the tax year of PD and passes only when the count is 0.
    ''' "IO" counts the whole year. "IR" counts from the day after PD to the year end. Other codes
    ''' also pass PP, PT and PNo to the count. Example: with an "IR" code, PD of 13 May and a
    ''' payment already dated 20 May, the count is 1 and the check fails.
    ''' </summary>
    Private Function ValidPayPeriod(PP As String, PD As Date, PT As String, PNo As Integer, m_pr As Integer, m_pe As Integer) As Boolean
        Dim ctrl = False
        Dim TYSD As Date
        Dim TYED As Date
        GetTaxYrDate(PD, TYSD, TYED)
        Select Case PP
            Case "IO"
                If DataCon.GetNoPaytsBetweenDates(m_pr, m_pe, TYSD, TYED) = 0 Then
                    ctrl = True
                End If
            Case "IR"
                If DataCon.GetNoPaytsBetweenDates(m_pr, m_pe, PD.AddDays(1), TYED) = 0 Then
                    ctrl = True
                End If
            Case Else
                If DataCon.GetNoPaytsBetweenDates(m_pr, m_pe, PD.AddDays(1), TYED, PP,
                    PT, PNo) = 0 Then
                    ctrl = True
                End If
        End Select
        Return ctrl
    End Function

    ''' <summary>
    ''' Reads the employee once and returns the tax code; the regular payment type and student loan
    ''' plan type go back through the ByRef arguments.
    ''' </summary>
    Private Function GetTaxCode(m_pr As Integer, m_pe As Integer, ByRef PaytTyp As String, ByRef SLPlanTyp As String) As String
        Dim E As Employee
        E = DataCon.GetEmployee(m_pr, m_pe)
        PaytTyp = E.RegPaytTyp
        SLPlanTyp = E.slPlanType
        Return E.TaxCode
    End Function

    ''' <summary>
    ''' Second mode: rows come from mPayts and carry their own dates, so the date box, its label,
    ''' the today button and chkCbnR are hidden. Runs when prID is above 0 or UseSSRef is set, and
    ''' returns True only when the form closes with OK.
    ''' </summary>
    Public Function BeginWizard(prID As Int64, mPayts() As PayRows, IsPensioner As Boolean) As Boolean
        If UseSSRef Or prID > 0 Then
            m_prID = prID
            ' The array is stored as given, so PaymentIDs written during saving are also visible
            ' to the caller.
            m_Rows = mPayts
            If mPayts IsNot Nothing Then
                For i As Integer = 0 To UBound(mPayts, 1)
                    ' Every row starts with an empty PaymentID; the save methods fill it with the
                    ' created payment's ID.
                    mPayts(i).PaymentID = ""
                Next
            End If

            ' Same window calculation as the first overload: a blank stored year end falls back to
            ' today's year end, and TYSD follows from TYED.
            Dim TYED As String = DataCon.GetPayroll(prID, Nothing).CurrTaxYrEndDate
            If TYED = "" Then
                Me.TYED = GetTaxYrEndDate(Today)
            Else
                Me.TYED = TYED
            End If
            TYSD = Me.TYED.AddDays(1).AddYears(-1)
            If IsPensioner Then
                Dim RPFrm2P As New PenRunPayroll1
                ' Pension rows are saved through SaveRunPayroll2 and employee rows through
                ' SaveRunPayroll2Employee; both forms share LoadRunPayroll2 and
                ' ValidateRunPayroll2.
                RPFrm2P.SaveData = AddressOf SaveRunPayroll2
                RPFrm2P.LoadData = AddressOf LoadRunPayroll2
                RPFrm2P.ValidateData = AddressOf ValidateRunPayroll2
                RPFrm2P.ViewPayment = AddressOf LoadPayment
                RPFrm2P.AddPayment = AddressOf AddPayment
                RPFrm2P.txtDate.Visible = False
                RPFrm2P.chkCbnR.Visible = False
                RPFrm2P.Label2.Visible = False
                RPFrm2P.TodayBtn.Visible = False
                RPFrm2P.VPPBtn.Visible = True
                RPFrm2P.EmpText = "pensioner"
                RPFrm2P.CPaytBtn.Text = "Create payments for selected pensioners"
                If RPFrm2P.ShowDialog() = DialogResult.OK Then
                    Return True
                Else
                    Return False
                End If

            Else
                Dim RPFrm2 As New RunPayroll1

                RPFrm2.SaveData = AddressOf SaveRunPayroll2Employee
                RPFrm2.LoadData = AddressOf LoadRunPayroll2
                RPFrm2.ValidateData = AddressOf ValidateRunPayroll2
                RPFrm2.ViewPayment = AddressOf LoadPayment
                RPFrm2.AddPayment = AddressOf AddPayment
                RPFrm2.txtDate.Visible = False
                RPFrm2.chkCbnR.Visible = False
                RPFrm2.Label2.Visible = False
                RPFrm2.TodayBtn.Visible = False
                RPFrm2.VPPBtn.Visible = True
                RPFrm2.EmpText = "Employee"
                RPFrm2.CPaytBtn.Text = "Create payments for selected Employees"
                If RPFrm2.ShowDialog() = DialogResult.OK Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Picks the row-based populate routine by form type; the pension form gets the taxable and
    ''' non-taxable layout.
    ''' </summary>
    Public Sub LoadRunPayroll2(frm As Form)
        If TypeOf frm Is RunPayroll1 Then
            Dim PayrollFrm As RunPayroll1 = frm
            PopulatePayroll2(PayrollFrm.lvEmpA)
        ElseIf TypeOf frm Is PenRunPayroll1 Then
            Dim PayrollFrm As PenRunPayroll1 = frm
            PopulatePayroll2Pen(PayrollFrm.lvEmpA)
        End If
    End Sub

    ''' <summary>
    ''' Has no date checks, because each row carries its own date. The order is: nothing selected,
    ''' then (employees only) the same employee checked twice, then a selected employee that
    ''' HasNonSubmittedNonRefPayments reports for. The first failure is shown and False is returned.
    ''' </summary>
    Public Function ValidateRunPayroll2(frm As Form) As Boolean
        Dim lv As ListView
        If TypeOf frm Is RunPayroll1 Then
            lv = DirectCast(frm, RunPayroll1).lvEmp
        ElseIf TypeOf frm Is PenRunPayroll1 Then
            lv = DirectCast(frm, PenRunPayroll1).lvEmp
        Else
            Return False
        End If

        If lv.CheckedItems.Count = 0 Then
            MsgBox("Please make sure that at least 1 " & EmpText & " has been selected.", vbExclamation + vbOKOnly, "   Run Payroll")
            Return False
        ElseIf Not IsPension And HasMultiEmployee(lv) Then
            MsgBox("1 or more of the selected payments is for the same " & EmpText & ".", vbExclamation + vbOKOnly, "   Run Payroll")
            Return False
        ElseIf HasPayments(lv) Then
            MsgBox("1 or more of the selected " & EmpText & " already have a existing non submitted payment.", vbExclamation + vbOKOnly, "   Run Payroll")
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Keys a Collection by each checked item's employee tag and stops with True at the first key
    ''' already present. Example: tags 12, 15, 12 give True at the third item; tags 12, 15 give
    ''' False.
    ''' </summary>
    Public Function HasMultiEmployee(lv As ListView) As Boolean
        Dim mColl As New Collection
        Dim ctrl As Boolean = False
        For i As Integer = 0 To lv.CheckedItems.Count - 1
            Dim tg As String = lv.CheckedItems.Item(i).Tag
            ' Tags are compared as strings, so the same employee must carry the same tag text in
            ' every item.
            If mColl.Contains(tg) Then
                ctrl = True
                Exit For
            End If
            mColl.Add(tg, tg)
        Next
        Return ctrl
    End Function

    ''' <summary>
    ''' Stops with True at the first checked row whose employee has a payment that
    ''' HasNonSubmittedNonRefPayments reports, looked up in the row's payroll: the m_Rows PRID under
    ''' UseSSRef, otherwise m_prID.
    ''' </summary>
    Public Function HasPayments(lv As ListView) As Boolean
        Dim ctrl As Boolean = False
        For i As Integer = 0 To lv.CheckedItems.Count - 1
            Dim tg As String = lv.CheckedItems.Item(i).Tag
            Dim PprID As Int64 = m_prID
            If UseSSRef Then
                Dim j As Integer = CDecI(lv.CheckedItems.Item(i).SubItems(3).Tag)
                PprID = CDecL(m_Rows(j).PRID)
            End If
            If (DataCon.HasNonSubmittedNonRefPayments(PprID, CDecL(tg))) Then
                ctrl = True
                Exit For
            End If
        Next
        Return ctrl
    End Function

    ''' <summary>
    ''' Pension save for the row-based mode. One connection serves the whole loop and is closed
    ''' after the last row or in the handler. Each row's payroll, date, frequency, periods covered,
    ''' tax code and amounts come from its m_Rows entry. The new payment ID is written back to
    ''' m_Rows and to the list.
    ''' </summary>
    Public Function SaveRunPayroll2(frm As Form) As Boolean
        Dim cn As DataConnection.ConnectionObj = Nothing
        Try
            Dim itm As ListViewItem
            Dim PRID As Integer = m_prID
            Dim i As Integer
            Dim lv As ListView
            Dim tb As TextBox
            Dim prg As ProgressBar
            If TypeOf frm Is RunPayroll1 Then
                Dim PayrollFrm As RunPayroll1 = frm
                lv = PayrollFrm.lvEmp
                tb = PayrollFrm.txtDate
                prg = PayrollFrm.ProgressBar1
            ElseIf TypeOf frm Is PenRunPayroll1 Then
                Dim PayrollFrm2 As PenRunPayroll1 = frm
                lv = PayrollFrm2.lvEmp
                tb = PayrollFrm2.txtDate
                prg = PayrollFrm2.ProgressBar1
            Else
                Return False
            End If
            prg.Maximum = lv.CheckedItems.Count
            prg.Minimum = 0
            prg.Value = 0
            Dim PayrollYearPeriodNo As Integer
            Dim GrossPayYTD As Decimal
            Dim GrossTD As Decimal
            Dim TaxTD As Decimal
            Dim SLTD As Decimal
            Dim BTBPRTD As Decimal
            Dim EPCPTD As Decimal
            Dim EPCNPTD As Decimal
            Dim EmpeeContYTD As Decimal
            Dim GrossEarnNICsYTD As Decimal
            Dim SSPTD As Decimal
            Dim SMPTD As Decimal
            Dim SAPTD As Decimal
            Dim OSPPTD As Decimal
            Dim ASPPTD As Decimal
            Dim PaymentID As Int64
            Dim Emp As Employee
            Dim dsFRNTPP As Decimal
            Dim OrigSortCode As String
            Dim RecSortCode As String
            Dim IBACSHash As String
            Dim Rw As Integer
            Dim PR As PayRows
            Dim PayDate As Date
            cn = DataCon.Opencon
            For Each itm In lv.CheckedItems
                i = CDecI(itm.Tag)
                ' SubItems(3).Tag is the m_Rows index set by PopulatePayroll2Pen.
                Rw = CDecI(itm.SubItems(3).Tag)
                PR = m_Rows(Rw)
                ' PRID is replaced only under UseSSRef; otherwise every row uses m_prID.
                If UseSSRef Then PRID = CDecI(PR.PRID)
                PayDate = CDate(PR.PaymentDate)

                ' The employee is read from the row's payroll, since PRID may have changed just
                ' above.
                Emp = DataCon.GetEmployee(PRID, i)
                GrossPayYTD = 0
                GrossTD = 0
                TaxTD = 0
                Dim PayrollYearPeriodP As String
                PayrollYearPeriodP = GetPerTypPP(itm.SubItems(4).Tag)
                ' The period type and number come from the row's frequency tag, combined with the
                ' employee's stored basis.
                PayrollYearPeriodNo = CalcPerNoPP(DataCon, itm.SubItems(4).Tag, PayDate, SToB(Emp.BasisNonCumulative), PRID, i, 1, -1)
                Dim NetPay As Decimal = 0
                Dim TaxDeducted As Decimal = 0
                Dim TaxablePay As Decimal = 0
                If PR.PaymentType = "TCP" Then
                    TaxablePay = CDecS(PR.TxblAmt) + CDecS(PR.NonTxblAmt)
                End If
                If SToB(Emp.IsDirector) Then
                    If Emp.DirectorsNIC = "AN" Then
                    End If
                End If
                Try
                    Dim ApptOfDirD As Date = CDate(Emp.ApptOfDirector)
                Catch ex As Exception

                End Try

                Dim PayT = PR.PaymentType
                ' A blank row payment type falls back to the employee's regular type.
                If PayT = "" Then PayT = Emp.RegPaytTyp

                GrossTD = GrossToDate(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalPay),
                                         Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDGross), cn)
                TaxTD = TaxToDate(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalTax),
                                         Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDTax), cn)
                SLTD = SLToDate(PayDate, PRID, i, cn)
                BTBPRTD = BTBPRToDate(PayDate, PRID, i, cn)
                EPCPTD = EPCPToDate(PayDate, PRID, i, cn)
                EPCNPTD = EPCNPToDate(PayDate, PRID, i, cn)
                GrossPayYTD = GrossPayTD(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalPay),
                                         Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDGross), cn)
                EmpeeContYTD = EmpeeContribnsYTD(PayDate, PRID, i, cn)
                GrossEarnNICsYTD = GrossEarningsForNICsYTD(PayDate, PRID, i, cn)
                SSPTD = SSPToDate(PayDate, PRID, i, cn)
                SMPTD = SMPToDate(PayDate, PRID, i, cn)
                SAPTD = SAPToDate(PayDate, PRID, i, cn)
                OSPPTD = OSPPToDate(PayDate, PRID, i, cn)
                ASPPTD = ASPPToDate(PayDate, PRID, i, cn)
                dsFRNTPP = CDecS(PR.TxblAmt) + CDecS(PR.NonTxblAmt)

                RecSortCode = ""
                OrigSortCode = ""
                IBACSHash = ""

                ' Three cases, decided by the row's IncBACSHash. If it converts to True, the row's
                ' sort codes are taken (the employee's where blank), along with BACRandomString,
                ' and SetASIBCR is called. If it is non-blank but not True, the codes are cleared
                ' and IncBHCT is forced False. If it is blank, the employee's IncBHC is kept and
                ' the codes stay empty.
                Dim IsStudentLoanT As Boolean = SToB(PR.IncBACSHash)
                Dim IncBHCT = SToB(Emp.IncBHC)
                If IsStudentLoanT Then
                    SetASIBCR.Invoke()
                    OrigSortCode = PR.OSortCode
                    RecSortCode = PR.RSortCode
                    If OrigSortCode = "" Then OrigSortCode = Emp.OrigSortCode
                    If RecSortCode = "" Then RecSortCode = Emp.RecSortCode
                    IBACSHash = PR.BACRandomString
                ElseIf PR.IncBACSHash <> "" Then
                    IBACSHash = ""
                    OrigSortCode = ""
                    RecSortCode = ""
                    IncBHCT = False
                End If
                Dim dedsFromNetPay As Decimal = CDecS(PR.dedsFromNetPay)
                ' The employee's own sort codes fill one pair of positions and the codes chosen
                ' above fill another. TaxDeducted and NetPay start at 0.
                PaymentID = CreatePensionPayment(DataCon, RatesFile, PRID, i, False, PayDate, Emp.PayId,
                    GrossPayYTD, GrossTD, TaxTD, IncBHCT,
                    Emp.OrigSortCode, Emp.RecSortCode, PR.Frequency, PayrollYearPeriodP,
                    PayrollYearPeriodNo, "", CDecI(PR.PeriodsCovered), PR.TaxCode, PR.Week1Month1,
                    CDecS(PR.TxblAmt), CDecS(PR.NonTxblAmt), CDecS(PR.TxblAmt), TaxDeducted, PR.TrivialCommutationPaymentType, NetPay,
                    PR.Frequency, IsStudentLoanT, IBACSHash, OrigSortCode, RecSortCode, "", False, PayT, ShowBACSXRefBtn, PR.ExtRef, dedsFromNetPay)
                ' The employee record is updated after the payment, so the row's tax code and
                ' basis become the stored values for later runs.
                Emp.TaxCode = PR.TaxCode
                Emp.BasisNonCumulative = PR.Week1Month1
                ' A blank row leaving date keeps the employee's stored leaving date.
                If PR.LeavingDate <> "" Then
                    Emp.LeavingDate = PR.LeavingDate
                End If
                DataCon.SaveEmployee(Emp, PRID, Nothing)
                ' Writing the ID into m_Rows means a later PopulatePayroll2Pen shows the stored
                ' payment for this row.
                m_Rows(Rw).PaymentID = PaymentID
                prg.Value += 1
                itm.SubItems(6).Tag = PaymentID
            Next
            cn.Close()
            cn = Nothing
            ' Set only after every checked row has succeeded.
            IsOK = True
            Return True
        Catch ex As Exception
            If cn IsNot Nothing Then
                cn.Close()
                cn = Nothing
            End If
            MsgBox(ex.Message, vbExclamation + vbOKOnly, "   Run Payroll")
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Employee save for the row-based mode. For each row it reads the payroll (for
    ''' SmallEmpStatRecRate) and the employee, and derives the period type and number. It then reads
    ''' every year-to-date total on the shared connection and runs CalcAE on the row's pension
    ''' settings. Last it calls CreateEmplPayment with the row's statutory amounts and pay parts and
    ''' shows the results in the list row.
    ''' </summary>
    Public Function SaveRunPayroll2Employee(frm As Form) As Boolean
        Dim cn As DataConnection.ConnectionObj = Nothing
        Try
            Dim itm As ListViewItem
            Dim PRID As Integer = m_prID
            Dim i As Integer
            Dim lv As ListView
            Dim tb As TextBox
            Dim prg As ProgressBar
            If TypeOf frm Is RunPayroll1 Then
                Dim PayrollFrm As RunPayroll1 = frm
                lv = PayrollFrm.lvEmp
                tb = PayrollFrm.txtDate
                prg = PayrollFrm.ProgressBar1
            ElseIf TypeOf frm Is PenRunPayroll1 Then
                Dim PayrollFrm2 As PenRunPayroll1 = frm
                lv = PayrollFrm2.lvEmp
                tb = PayrollFrm2.txtDate
                prg = PayrollFrm2.ProgressBar1
            Else
                Return False
            End If
            prg.Maximum = lv.CheckedItems.Count
            prg.Minimum = 0
            prg.Value = 0
            Dim PayrollYearPeriod As String
            Dim PayrollYearPeriodNo As Integer
            Dim PayrollYearLeaver As Boolean
            Dim ApptOfDir As Date
            Dim GrossPayYTD As Decimal
            Dim GrossTD As Decimal
            Dim TaxTD As Decimal
            Dim SLTD As Decimal
            Dim BTBPRTD As Decimal
            Dim EPCPTD As Decimal
            Dim EPCNPTD As Decimal
            Dim EmpeeContYTD As Decimal
            Dim GrossEarnNICsYTD As Decimal
            Dim SSPTD As Decimal
            Dim SMPTD As Decimal
            Dim SAPTD As Decimal
            Dim OSPPTD As Decimal
            Dim ASPPTD As Decimal
            Dim ShPPTD As Decimal
            Dim SPBPTD As Decimal
            Dim SNCPTD As Decimal
            Dim DRIncomeTD As Decimal
            Dim PGLTD As Decimal
            Dim PaymentID As Int64
            Dim Emp As Employee
            Dim OrigSortCode As String
            Dim RecSortCode As String
            Dim IBACSHash As String
            Dim Rw As Integer
            Dim PR As PayRows
            Dim PayDate As Date
            cn = DataCon.Opencon
            For Each itm In lv.CheckedItems
                Dim NetPay As Decimal = 0
                Dim TaxDeducted As Decimal = 0
                Dim TEmployeeRedundancy As Decimal = 0
                Dim PGLRecovered As Decimal = 0

                i = CDecI(itm.Tag)
                Rw = CDecI(itm.SubItems(3).Tag)
                PR = m_Rows(Rw)
                If UseSSRef Then PRID = CDecI(PR.PRID)
                ' The payroll is reread for each row because UseSSRef can give each row a
                ' different one.
                Dim Payroll As Payroll = DataCon.GetPayroll(PRID, Nothing)
                PayDate = CDate(PR.PaymentDate)

                Emp = DataCon.GetEmployee(PRID, i)

                PayrollYearPeriod = GetPerTyp(PR.Frequency)
                ' Unlike the first mode, the row's Week1Month1 decides the basis here rather than
                ' the employee's stored basis.
                PayrollYearPeriodNo = CalcPerNo(DataCon, PR.Frequency, PayDate, SToB(PR.Week1Month1), PRID, i, 1, -1)

                GrossTD = GrossToDate(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalPay),
                                             Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDGross), cn)
                TaxTD = TaxToDate(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalTax),
                                             Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDTax), cn)
                SLTD = SLToDate(PayDate, PRID, i, cn)
                BTBPRTD = BTBPRToDate(PayDate, PRID, i, cn)
                EPCPTD = EPCPToDate(PayDate, PRID, i, cn)
                EPCNPTD = EPCNPToDate(PayDate, PRID, i, cn)
                GrossPayYTD = GrossPayTD(PayDate, PRID, i, Emp.StartDate, Emp.P45LeavingDate, CDecS(Emp.P45TotalPay),
                                             Emp.PFTDTaxYearEndDate, CDecS(Emp.PFTDGross), cn)
                EmpeeContYTD = EmpeeContribnsYTD(PayDate, PRID, i, cn)
                GrossEarnNICsYTD = GrossEarningsForNICsYTD(PayDate, PRID, i, cn)
                SSPTD = SSPToDate(PayDate, PRID, i, cn)
                SMPTD = SMPToDate(PayDate, PRID, i, cn)
                SAPTD = SAPToDate(PayDate, PRID, i, cn)
                OSPPTD = OSPPToDate(PayDate, PRID, i, cn)
                ASPPTD = ASPPToDate(PayDate, PRID, i, cn)
                ShPPTD = ShPPToDate(PayDate, PRID, i, cn)
                SPBPTD = SPBPToDate(PayDate, PRID, i, cn)
                SNCPTD = SNCPToDate(PayDate, PRID, i, cn)
                DRIncomeTD = DRIncomeToDate(PayDate, PRID, i, cn)
                PGLTD = PGLToDate(PayDate, PRID, i, cn)

                ' Pay is basic plus overtime plus bonus; for example 1,800 + 150 + 50 gives 2,000.
                ' It fills both gross positions and also goes to CalcAE.
                Dim PayAmt As Decimal = CDecS(PR.BasicPay) + CDecS(PR.OvertimePay) + CDecS(PR.BonusPay)
                Dim PayAmtBPay As Decimal = PayAmt + CDecS(PR.NontaxableAmount)
                Dim AERes1 As String = ""
                Dim AERes2 As String = ""
                Dim AERes3 As String = ""
                Dim AERes4 As String = ""
                Dim AERes5 As String = ""
                Dim AERes6 As String = ""
                CalcAE(DataCon, RatesFile, i, PRID, 0, PayDate,
                       PayAmt, 0, PR.Frequency, 1, PR.EMEPensionCalcBasis, "", PR.EMEPensionAmount,
                       PR.EMEPensionTaxReliefBasis, PR.EMRPensionCalcBasis, "", PR.EMRPensionAmount,
                       CStr(PayAmt), CStr(CDecS(PR.BasicPay)),
                       AERes1, AERes2, AERes3, AERes4, AERes5, AERes6, Emp.AEStat, 0, PR.EMEPensionTaxReliefBasis, 0)
                Dim AEEmpC As Decimal = 0
                Dim AERel As Decimal = 0
                ' Splits the third CalcAE result the same way as the first mode, but keyed on the
                ' row's tax relief basis.
                If UCase(PR.EMEPensionTaxReliefBasis) = "NETPAY" Then
                    AEEmpC = CDecS(AERes3)
                Else
                    AERel = CDecS(AERes3)
                End If
                ' The row's earnings-period count, payment date and leaving date are used here,
                ' not the employee's.
                CalcNoDays(DataCon, PR.NumberofEarningsPeriods, PR.Frequency, CDateS(PR.PaymentDate), PR.LeavingDate, PRID, i, -1)

                RecSortCode = ""
                OrigSortCode = ""
                IBACSHash = ""
                Dim IsStudentLoanT As Boolean = SToB(PR.IncBACSHash)
                Dim IncBHCT = SToB(Emp.IncBHC)
                If IsStudentLoanT Then
                    SetASIBCR.Invoke()
                    OrigSortCode = PR.OSortCode
                    RecSortCode = PR.RSortCode
                    If OrigSortCode = "" Then OrigSortCode = Emp.OrigSortCode
                    If RecSortCode = "" Then RecSortCode = Emp.RecSortCode
                    IBACSHash = PR.BACRandomString
                ElseIf PR.IncBACSHash <> "" Then
                    IBACSHash = ""
                    OrigSortCode = ""
                    RecSortCode = ""
                    IncBHCT = False
                End If

                PayrollYearLeaver = False
                Dim PenG As Decimal = 0
                ' Director handling matches SaveRunPayroll1: DirectorsNIC "AN" sets the leaver
                ' flag, and the appointment week is passed only for appointments on or after TYSD.
                If SToB(Emp.IsDirector) AndAlso Emp.DirectorsNIC = "AN" Then
                    PayrollYearLeaver = True
                End If
                Try
                    ApptOfDir = CDate(Emp.ApptOfDirector)
                Catch ex As Exception
                    ApptOfDir = Nothing
                End Try
                Dim ApptOfDirT = ""
                If SToB(Emp.IsDirector) Then
                    Dim AppD As Date
                    If Date.TryParse(Emp.ApptOfDirector, AppD) AndAlso AppD >= TYSD Then
                        ApptOfDirT = Emp.TaxWkOfApptOfDirector
                    End If
                End If
                Dim TC As String = PR.TaxCode
                ' The row's tax regime is put in front unless the code already starts with S in
                ' either case. Regime "C" with "1257L" gives "C1257L", while "S1257L" stays as it
                ' is. A blank regime leaves the code unchanged.
                If PR.TaxRegime <> "" AndAlso UCase(Left(TC, 1)) <> "S" Then TC = PR.TaxRegime & TC
                PaymentID = CreateEmplPayment(DataCon, RatesFile, PRID, i, CDecS(PR.SSP), CDecS(PR.SMP), CDecS(PR.SPP),
                        CDecS(PR.SAP), 0, CDecS(PR.ShPP), Emp.DirectorsNIC, Emp.PayId, SToB(Emp.IsDirector),
                        GrossPayYTD, GrossTD, TaxTD, SLTD, BTBPRTD, EPCPTD, EPCNPTD, EmpeeContYTD,
                        SSPTD, SMPTD, SAPTD, OSPPTD, ASPPTD, ShPPTD,
                        IncBHCT, OrigSortCode, RecSortCode,
                        PR.Frequency, PayDate, PR.LateReportingReason, PayrollYearPeriod, PayrollYearPeriodNo,
                        CDecI(PR.NumberofEarningsPeriods),
                        Emp.HoursWorked, TC, PR.Week1Month1, False, 0, 0, False, 0, 0,
                        PayAmt, PayAmt, CDecS(PR.NontaxableAmount), 0, TaxDeducted, TEmployeeRedundancy,
                        CDecS(PR.ValueofBenefitsTaxedviaPayroll), AEEmpC, 0, AERel, False, False,
                        Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Emp.NILetter, Emp.SCON,
                        NetPay, PayrollYearLeaver, PR.Frequency,
                        Emp.StudentLoan, ApptOfDir, ApptOfDirT, CurrentTaxYearStartDate,
                        Emp.slPlanType, SToB(Emp.DEA), Emp.DEARate, Emp.AECat, Emp.AEStat, Emp.AEEnrolementDate,
                        Emp.AEOptOutDate, PR.EMEPensionCalcBasis, "", PR.EMEPensionAmount,
                        PR.EMEPensionTaxReliefBasis, PR.EMRPensionCalcBasis, "", PR.EMRPensionAmount,
                        CStr(CDecS(PR.BasicPay)), CStr(CDecS(PR.OvertimePay)), CStr(CDecS(PR.BonusPay)),
                        AERes1, AERes2, AERes3, AERes4, AERes5, "", "", "", "", AERes6,
                        Payroll.SmallEmpStatRecRate, IBACSHash, PR.ExternalPaymentRef,
                        PenG, SToB(Emp.PostGradLoan), PGLRecovered, PGLTD, 0, DRIncomeTD, Emp.OffPRWrkr,
                        "", "", "", "", "", "", CDecS(PR.SPBP), SPBPTD, CDecS(PR.SNCP), SNCPTD)

                ' The row shows the pay and the values of TaxDeducted, PenG and NetPay as they
                ' stand after the call, formatted with FormatC2.
                m_Rows(Rw).PaymentID = PaymentID
                prg.Value += 1
                itm.SubItems(6).Tag = PaymentID
                itm.SubItems(6).Text = FormatC2(PayAmt)
                itm.SubItems(7).Text = FormatC2(TaxDeducted)
                itm.SubItems(8).Text = FormatC2(PenG)
                itm.SubItems(9).Text = FormatC2(NetPay)

            Next
            ' IsOK is set only after every checked row has succeeded.
            cn.Close()
            IsOK = True

            Return True
        Catch ex As Exception
            If cn IsNot Nothing Then
                cn.Close()
            End If
            MsgBox(ex.Message, vbExclamation + vbOKOnly, "   Run Payroll")
            Return False

        End Try
    End Function
End Class
