Option Explicit On
Option Strict On

Public Class WizEmp2

#Region "Delegates "

    ''' <summary>
    ''' Hooks supplied by the caller: SaveData runs when going back, ValidateData decides whether
    ''' Next may close the form, and LoadData fills the controls during Load.
    ''' </summary>
    Public SaveData As Delegates.SaveWizEmp2Data
    Public ValidateData As Delegates.ValidateWizEmp2Data
    Public LoadData As Delegates.LoadWizEmp2Data

#End Region 'Delegates 

    ''' <summary>
    ''' Backing list for lstPayPer; LoadPayPers refills it each time the form loads.
    ''' </summary>
    Private _PayPers As New WizardLists.PayPeriodList
    ''' <summary>
    ''' Chosen in WizEmp2_Load from Payroll_currentTaxYearEndDate, so it stays Nothing until the
    ''' form has loaded.
    ''' </summary>
    Private _HoursWorked As Lists.HourWorkedList
    ''' <summary>
    ''' Starts as Cancel, so closing with the Cancel button or the window's close box reports Cancel
    ''' to the caller.
    ''' </summary>
    Private m_Direction As Enums.NextStep = Enums.NextStep.Cancel
    ''' <summary>
    ''' Must be set before the form is shown, because Load reads it to pick the hours-worked list.
    ''' </summary>
    Public Payroll_currentTaxYearEndDate As Date

    Public ReadOnly Property Direction() As Enums.NextStep
        Get
            Return m_Direction
        End Get
    End Property

    ''' <summary>
    ''' Maps the four option buttons to a code; the getter returns an empty string when none is
    ''' checked.
    ''' </summary>
    Public Property StartForm() As String
        Get
            If optP45P3.Checked Then
                Return "P45P3"
            ElseIf optP46.Checked Then
                Return "P46"
            ElseIf optP46Expat.Checked Then
                Return "P46EXPAT"
            ElseIf optEE.Checked Then
                Return "EE"
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            ' All four options are cleared first, so an unknown code, matched case-insensitively
            ' through UCase, leaves nothing selected.
            optP45P3.Checked = False
            optP46.Checked = False
            optP46Expat.Checked = False
            optEE.Checked = False
            Select Case UCase(Value)
                Case "P45P3" : optP45P3.Checked = True
                Case "P46" : optP46.Checked = True
                Case "P46EXPAT" : optP46Expat.Checked = True
                Case "EE" : optEE.Checked = True
            End Select
        End Set

    End Property

    ''' <summary>
    ''' Exposes the selected period's Ref code, for example "M1" for Monthly, or an empty string
    ''' when nothing is selected.
    ''' </summary>
    Public Property PayPeriod() As String
        Get
            Dim s As String = ""
            If lstPayPer.SelectedIndex > -1 Then
                s = CType(lstPayPer.SelectedItem, WizardLists.PayPeriod).Ref
            End If
            Return s

        End Get
        Set(ByVal Value As String)
            ' The selection is reset before searching. The match on Ref is exact and
            ' case-sensitive, so an unknown code leaves the list unselected.
            lstPayPer.SelectedIndex = -1
            Dim iCnt As Integer
            For iCnt = 0 To lstPayPer.Items.Count - 1
                If CType(lstPayPer.Items(iCnt), WizardLists.PayPeriod).Ref = Value Then
                    lstPayPer.SelectedIndex = iCnt
                    Exit For
                End If
            Next

        End Set

    End Property

    ''' <summary>
    ''' Works like PayPeriod, but reads and writes the Ref of the ListFld items in cboHoursWorked.
    ''' </summary>
    Public Property HoursWorked() As String
        Get
            Dim s As String = ""
            If cboHoursWorked.SelectedIndex > -1 Then
                s = CType(cboHoursWorked.SelectedItem, Lists.ListFld).Ref
            End If
            Return s

        End Get
        Set(ByVal Value As String)
            cboHoursWorked.SelectedIndex = -1
            Dim iCnt As Integer
            For iCnt = 0 To cboHoursWorked.Items.Count - 1
                If CType(cboHoursWorked.Items(iCnt), Lists.ListFld).Ref = Value Then
                    cboHoursWorked.SelectedIndex = iCnt
                    Exit For
                End If
            Next

        End Set

    End Property

    Private Sub WizEmp2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Forms whose tax year ends on or after the date literal get HourWorkedList2014; earlier
        ' years get HourWorkedList.
        If Me.Payroll_currentTaxYearEndDate >= #4/5/2015# Then
            _HoursWorked = New Lists.HourWorkedList2014
        Else
            _HoursWorked = New Lists.HourWorkedList
        End If

        ' The lists are bound and filled before LoadData runs, so the PayPeriod and HoursWorked
        ' setters can find their items. ClearAmts and EnabControls then tidy up whatever LoadData
        ' set.
        Me.lstPayPer.DisplayMember = "Text"
        Me.lstPayPer.DataSource = Me._PayPers
        Me.cboHoursWorked.DisplayMember = "Text"
        Me.cboHoursWorked.DataSource = Me._HoursWorked
        Me.cboHoursWorked.SelectedIndex = -1
        Me.LoadPayPers()
        Me.LoadData(Me)
        Me.ClearAmts()
        Me.EnabControls()

    End Sub

    Private Sub NextBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextBtn.Click
        ' Next only closes the form when a validator is attached and it returns True; otherwise
        ' the form stays open.
        If Me.ValidateData IsNot Nothing AndAlso Me.ValidateData(Me) Then
            m_Direction = Enums.NextStep.Next
            Me.Close()
        End If

    End Sub

    Private Sub PrevBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevBtn.Click
        ' Going back saves the entries without validating them, so partly filled pages are kept.
        If Me.SaveData IsNot Nothing Then
            Me.SaveData(Me)
        End If
        m_Direction = Enums.NextStep.Prev
        Me.Close()

    End Sub

    Private Sub LoadPayPers()

        Me._PayPers.Clear()
        ' The four basic periods are always offered.
        Me._PayPers.AddPayPeriod("Weekly", "W1")
        Me._PayPers.AddPayPeriod("Two Weekly", "W2")
        Me._PayPers.AddPayPeriod("Four Weekly", "W4")
        Me._PayPers.AddPayPeriod("Monthly", "M1")
        ' When Version.IsLite is False, five more periods are added, nine in all.
        If Not Version.IsLite Then
            Me._PayPers.AddPayPeriod("Quarterly", "M3")
            Me._PayPers.AddPayPeriod("Six Monthly", "M6")
            Me._PayPers.AddPayPeriod("Annually", "MA")
            Me._PayPers.AddPayPeriod("One-off", "IO")
            Me._PayPers.AddPayPeriod("Irregular", "IR")
        End If
        ' Clears any item that binding may have selected, so no period appears chosen until
        ' LoadData or the user picks one.
        Me.lstPayPer.SelectedIndex = -1

    End Sub

    Private Sub StartingDate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles StartingDate.KeyPress

        WizardValidation.ValidateDate(Me.StartingDate, e)

    End Sub

    Private Sub StartingDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles StartingDate.Validating

        ' Neither handler sets e.Cancel, so focus can always leave. A text that parses as a date
        ' is rewritten as dd/MM/yyyy, and anything else is blanked.
        If StartingDate.Text <> "" Then
            If IsDate(StartingDate.Text) Then
                StartingDate.Text = Format(CDate(StartingDate.Text), "dd/MM/yyyy")
            Else
                StartingDate.Text = ""
            End If
        End If

    End Sub

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Me.Close()

    End Sub

    Private Sub regPayAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles regPayAmount.KeyPress
        WizardValidation.ValidateAmountTB(Me.regPayAmount, e)

    End Sub

    Private Sub regPayAmount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles regPayAmount.Validating
        If regPayAmount.Text <> "" Then
            If WizardValidation.IsNumber(regPayAmount.Text) Then
                ' A numeric entry is normalised through Converters.CFSDec, and a non-numeric one
                ' is blanked.
                regPayAmount.Text = Converters.CFSDec(regPayAmount.Text)
            Else
                regPayAmount.Text = ""
            End If
        End If

    End Sub

    Private Sub Amt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles GPH.KeyPress, GPD.KeyPress, RDW.KeyPress, RHW.KeyPress, RGA.KeyPress
        WizardValidation.ValidateLDPAmountTB(CType(sender, TextBox), e)

    End Sub

    ''' <summary>
    ''' Every change to an input field, including the blanking done by ClearAmts, recomputes
    ''' regPayAmount.
    ''' </summary>
    Private Sub Amt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles GPH.TextChanged, GPD.TextChanged, RDW.TextChanged, RHW.TextChanged, RGA.TextChanged
        Me.DoCalcs()
    End Sub

    Private Sub Amt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GPH.Validating, GPD.Validating
        Dim tb As TextBox = CType(sender, TextBox)
        If tb.Text <> "" Then
            If WizardValidation.IsNumber(tb.Text) Then
                tb.Text = Converters.CFSDec(tb.Text)
            Else
                tb.Text = ""
            End If
        End If
    End Sub

    Private Sub Amt2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles RGA.Validating, RDW.Validating, RHW.Validating
        Dim tb As TextBox = CType(sender, TextBox)
        If tb.Text <> "" Then
            If WizardValidation.IsNumber(tb.Text) Then
                tb.Text = tb.Text
            Else
                tb.Text = ""
            End If
        End If
    End Sub

    Private Sub chkRHW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkRHW.CheckedChanged
        ' The boxes act as a one-of-three choice. Unchecking the other two fires their own
        ' handlers, which clear the fields belonging to those modes.
        Me.EnabControls()
        Me.ClearAmts()
        If chkRHW.Checked Then
            chkRDW.Checked = False
            chkRGA.Checked = False
        End If

    End Sub

    Private Sub chkRDW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkRDW.CheckedChanged
        Me.EnabControls()
        Me.ClearAmts()
        If chkRDW.Checked Then
            chkRHW.Checked = False
            chkRGA.Checked = False
        End If

    End Sub

    Private Sub chkRGA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles chkRGA.CheckedChanged
        Me.EnabControls()
        Me.ClearAmts()
        If chkRGA.Checked Then
            chkRDW.Checked = False
            chkRHW.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Derives regular pay from whichever mode is checked. For example, with chkRHW checked, RHW
    ''' 37.5 and GPH 10 give 375, formatted by Converters.FormatC.
    ''' </summary>
    Public Sub DoCalcs()

        Dim cResult As Decimal = 0D
        Dim bIncomplete As Boolean = False

        If Me.chkRHW.Checked Then
            ' If a required field is empty, the product is still computed but discarded, and
            ' regPayAmount is blanked.
            If Me.RHW.Text = "" Or Me.GPH.Text = "" Then
                bIncomplete = True
            End If
            cResult = Converters.CDecS(Me.RHW.Text) * Converters.CDecS(Me.GPH.Text)
        ElseIf Me.chkRDW.Checked Then
            If Me.RDW.Text = "" Or Me.GPD.Text = "" Then
                bIncomplete = True
            End If
            cResult = Converters.CDecS(Me.RDW.Text) * Converters.CDecS(Me.GPD.Text)
        Else
            If Me.RGA.Text = "" Then
                bIncomplete = True
            End If
            cResult = Converters.CDecS(Me.RGA.Text)
        End If

        Me.regPayAmount.Text = If(bIncomplete, "", Converters.FormatC(cResult))

    End Sub

    ''' <summary>
    ''' Only fields of unchecked modes are wiped, so values typed for the active mode survive.
    ''' </summary>
    Public Sub ClearAmts()
        If Not Me.chkRHW.Checked Then
            Me.RHW.Text = ""
            Me.GPH.Text = ""
        End If
        If Not Me.chkRDW.Checked Then
            Me.RDW.Text = ""
            Me.GPD.Text = ""
        End If
        If Not Me.chkRGA.Checked Then
            Me.RGA.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Fields of unchecked modes become read-only rather than disabled. The pay is then
    ''' recalculated so it matches the current mode.
    ''' </summary>
    Private Sub EnabControls()
        Me.RHW.ReadOnly = Not Me.chkRHW.Checked
        Me.GPH.ReadOnly = Not Me.chkRHW.Checked
        Me.RDW.ReadOnly = Not Me.chkRDW.Checked
        Me.GPD.ReadOnly = Not Me.chkRDW.Checked
        Me.RGA.ReadOnly = Not Me.chkRGA.Checked

        Me.DoCalcs()

    End Sub

End Class
