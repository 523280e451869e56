' Collects the details of one added payment in a wizard step, handing loading, validation, saving
' and the net-to-gross calculation to delegates the caller assigns before showing the form. The
' caller sets the payroll and employee numbers and builds the late-reason list. On Load the
' pay-period, DCM and late-reason combos are filled before LoadDetails runs. Edits to BasicPay,
' Overtime, Bonus and TermPayt re-total GrossPay, and the PayRegAmount dialog can write those
' boxes back through SaveGPCalc. Choosing a pay period or typing a payment date recalculates
' periods covered, and the layout methods show or hide the late-reason and director sections.
Imports TalviVio

Public Class WizPayDets1

    Private m_LeavingDate As Boolean
    ''' <summary>
    ''' Index of the last pay period accepted in cboEPP, starting at -1. The selection handler
    ''' compares against it to tell a real change from a repeat event, and it is not updated when a
    ''' selection is rejected.
    ''' </summary>
    Private _PPID As Integer = -1
    Private _PPList As New Lists.PayPerList(False)
    Private _DCMList As New Lists.NICalcMethod
    ''' <summary>
    ''' These four delegates are invoked with no Nothing check, so each must be assigned before the
    ''' form loads or its button is pressed; invoking an unassigned one raises a
    ''' NullReferenceException.
    ''' </summary>
    Public LoadDetails As Delegates.LoadWizAddPay1
    Public ValidDetails As Delegates.ValidateWizAddPay1
    Public SaveDetails As Delegates.SaveWizAddPay1
    Public CalcGrossFromNet As Delegates.dlgCalcGrossFromNet

    ''' <summary>
    ''' Built only by InitLRLIst, so that call must come before Load for LoadLists to receive a
    ''' constructed list.
    ''' </summary>
    Private _LRList As Lists.LateReason
    Private m_IsOK As Boolean = False
    Private m_IsDirector As Boolean
    Private m_NewPayMeth As String = ""    'The new pay method being added - needed if adding an additional pay run for a director.
    Private m_PerTyp As String
    Private m_PerNo As Integer
    Private m_PayrollNo As Integer
    Private m_EmployeeNo As Integer
    ''' <summary>
    ''' These public fields hold the last values entered in the PayRegAmount dialog. LoadGPCalc
    ''' copies them into the dialog and SaveGPCalc copies them back, so they persist across
    ''' openings. The OHW, OHR, AOHW and AOHR values are stored as strings.
    ''' </summary>
    Public IsRHW As Boolean
    Public IsRDW As Boolean
    Public RHW As Decimal
    Public GPH As Decimal
    Public RDW As Decimal
    Public GPD As Decimal
    Public OHW As String
    Public OHR As String
    Public AOHW As String
    Public AOHR As String
    ''' <summary>
    ''' True only while NetToGrossBtn_Click runs the validate, save and gross-from-net delegates, so
    ''' those delegates can tell that pass apart from Continue.
    ''' </summary>
    Public ISCalc As Boolean = False

    ''' <summary>
    ''' The list start date is the payroll's current tax year end when that text is non-empty;
    ''' otherwise it is the tax year end computed from today.
    ''' </summary>
    Public Sub InitLRLIst(ByVal prID As Long)
        Dim lastPayrollTaxYrend As String = My.Application.DataCon.GetPayroll(prID, Nothing).CurrTaxYrEndDate
        Dim dteLRStart As Date = GeneralCalcs.GetTaxYrEndDate(Now.Date)
        If lastPayrollTaxYrend <> "" Then
            dteLRStart = CDate(lastPayrollTaxYrend)
        End If
        _LRList = New Lists.LateReason(dteLRStart)
    End Sub

    ''' <summary>
    ''' These numbers are what CalcDays uses to fetch the employee, so set them before a pay period
    ''' or payment date can be changed.
    ''' </summary>
    Public Sub SetPRandEmp(ByVal pr As Integer, ByVal emp As Integer)
        m_PayrollNo = pr
        m_EmployeeNo = emp
    End Sub

    Public ReadOnly Property IsOk() As Boolean
        Get
            Return m_IsOK
        End Get
    End Property

    ''' <summary>
    ''' Because m_IsOK is set only after a successful Continue, closing by Cancel or the window's
    ''' close box reports cancelled.
    ''' </summary>
    Public ReadOnly Property IsCancelled() As Boolean
        Get
            Return Not m_IsOK
        End Get
    End Property

    Public Property IsDirector() As Boolean
        Get
            Return m_IsDirector
        End Get
        Set(ByVal value As Boolean)
            m_IsDirector = value
        End Set
    End Property

    Public Property NewPayMeth() As String
        Get
            Return m_NewPayMeth
        End Get
        Set(ByVal value As String)
            m_NewPayMeth = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the Ref code of the selected pay period, or an empty string when nothing is
    ''' selected.
    ''' </summary>
    Public ReadOnly Property PayPeriod() As String
        Get
            Dim PPObj As Lists.ListFld = cboEPP.SelectedItem
            If PPObj Is Nothing Then
                Return ""
            Else
                Return PPObj.Ref
            End If
        End Get
    End Property

    Public ReadOnly Property LateReason() As String
        Get
            Dim LRObj As Lists.ListFld = cboLR.SelectedItem
            If LRObj Is Nothing Then
                Return ""
            Else
                Return LRObj.Ref
            End If
        End Get
    End Property

    ''' <summary>
    ''' For a non-director this is always empty, whatever cboDCM shows.
    ''' </summary>
    Public ReadOnly Property DCM() As String
        Get
            If m_IsDirector Then
                Dim LDobj As Lists.ListFld = cboDCM.SelectedItem
                If LDobj Is Nothing Then
                    Return ""
                Else
                    Return LDobj.Ref
                End If
            Else
                Return ""
            End If
        End Get
    End Property

    Public Property PerTyp() As String
        Get
            Return m_PerTyp
        End Get
        Set(ByVal value As String)
            m_PerTyp = value
        End Set
    End Property

    Public Property HasLeavingDate() As Boolean
        Get
            Return m_LeavingDate
        End Get
        Set(ByVal value As Boolean)
            m_LeavingDate = value
        End Set
    End Property

    Public Property PerNo() As Integer
        Get
            Return m_PerNo
        End Get
        Set(ByVal value As Integer)
            m_PerNo = value
        End Set
    End Property

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Me.Close()
    End Sub

    Private Sub ContinueBtnClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContinueBtn.Click
        ' m_IsOK is set and the form closed only when validation passes and the save delegate has
        ' returned. A failed validation leaves the form open with IsOk still false.
        If Me.ValidDetails.Invoke(Me) Then
            Me.SaveDetails.Invoke(Me)
            m_IsOK = True
            Me.Close()
        End If
    End Sub

    Private Sub paymentDate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles paymentDate.KeyPress
        WizardValidation.ValidateDate(paymentDate, e)
    End Sub

    Private Sub paymentDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles paymentDate.Validating
        ' Clears text that is not a date and rewrites a valid one as dd/MM/yyyy, so later
        ' IsDate/CDate checks see one consistent format. Empty text is left alone.
        If paymentDate.Text <> "" Then
            If Not IsDate(paymentDate.Text) Then
                paymentDate.Text = ""
            Else
                paymentDate.Text = Format(CDate(paymentDate.Text), "dd/MM/yyyy")
            End If
        End If
    End Sub

    Private Sub GrossPay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles GrossPay.KeyPress
        WizardValidation.ValidateAmountTB(GrossPay, e)
    End Sub

    Private Sub GrossPay_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GrossPay.Validating
        ' Non-numeric text is cleared; numeric text is rewritten through CFSDec.
        If GrossPay.Text <> "" Then
            If Not WizardValidation.IsNumber(GrossPay.Text) Then
                GrossPay.Text = ""
            Else
                GrossPay.Text = Converters.CFSDec(GrossPay.Text)
            End If
        End If
    End Sub

    Private Sub periodsCovered_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles periodsCovered.KeyPress
        WizardValidation.ValidateNbrTB(periodsCovered, e)
    End Sub

    Private Sub periodsCovered_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles periodsCovered.Validating
        ' Unlike the amount boxes, a valid number is left as typed and only non-numeric text is
        ' cleared.
        If periodsCovered.Text <> "" Then
            If Not WizardValidation.IsNumber(periodsCovered.Text) Then
                periodsCovered.Text = ""
            End If
        End If
    End Sub

    Private Sub WizPayDets1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadData()
    End Sub

    ''' <summary>
    ''' Lists are filled before LoadDetails runs, so the load delegate finds the combos already
    ''' populated when it selects values.
    ''' </summary>
    Private Sub LoadData()
        Me.LoadLists()
        Me.LoadDetails.Invoke(Me)
    End Sub

    Private Sub LoadLists()
        'Load the the pay period list
        Lists.InitList(cboEPP, _PPList)
        Lists.InitList(cboDCM, _DCMList)
        'Load the late reporting reason list
        Lists.InitList(cboLR, _LRList)
    End Sub

    ''' <summary>
    ''' Both radio buttons route here, so any change to the last-payment answer refreshes the DCM
    ''' selection.
    ''' </summary>
    Private Sub optYN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optY.CheckedChanged, optN.CheckedChanged
        Me.SetDCM()
    End Sub

    Private Sub SetDCM()
        'Sets the dcm list from the last payment answer for a director
        If Me.m_IsDirector Then
            ' optY checked selects the "AN" entry; any other state, including both options
            ' cleared, selects "AL".
            Lists.SetLFList(Me.cboDCM, Misc.IIf(optY.Checked, "AN", "AL"))
        End If
    End Sub

    Public Sub SetYOpt(ByVal Y As Boolean, ByVal N As Boolean)
        If m_IsDirector Then
            Me.optY.Checked = Y
            Me.optN.Checked = N
        End If
    End Sub

    ''' <summary>
    ''' Passes for non-directors and for directors whose new pay method is "AN". Any other director
    ''' must have answered Y or N.
    ''' </summary>
    Public Function ValidDirLastPayt() As Boolean
        If Me.m_IsDirector Then
            If Me.m_NewPayMeth = "AN" Then
                Return True
            Else
                If Me.optY.Checked Or Me.optN.Checked Then
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Unlike SetHeight, this also resets the DCM choice. A director adding "AN" gets that entry
    ''' selected, and other directors get both Y/N options cleared so they must answer again.
    ''' Positioning then follows the same rules as SetHeight.
    ''' </summary>
    Public Sub showHideDCM()
        Dim ShowDDCM As Boolean = False
        Me.cboDCM.SelectedIndex = -1
        'The DCM section only shows for a director whose new pay method is NOT AN
        If Me.m_IsDirector Then
            If Me.m_NewPayMeth = "AN" Then
                Lists.SetLFList(Me.cboDCM, "AN")
            Else
                Me.SetYOpt(False, False)
                ShowDDCM = True
            End If
        Else
            Me.cboDCM.SelectedIndex = -1
        End If
        Dim ShowLR As Boolean = False
        ' The late-reason combo shows only when the payment date parses and falls after the fixed
        ' cutoff and strictly before today, so a payment dated today does not show it.
        If IsDate(Me.paymentDate.Text) Then
            Dim PD As Date = CDate(Me.paymentDate.Text)
            If PD > #4/5/2014# And PD < Now.Date Then
                ShowLR = True
            End If
        End If

        Me.cboLR.Visible = ShowLR
        Me.lblLR.Visible = ShowLR
        ' Panel2 sits 6 pixels below the late-reason combo when that is shown, otherwise directly
        ' under periodsCovered. When both sections show, Panel1 overlaps Panel2's bottom by 3
        ' pixels. For example, with cboLR at Top 200 and Height 21, LRtop is 227; with a Panel2
        ' height of 60, Panel1.Top becomes 284.
        Dim LRtop As Integer = Me.cboLR.Top + Me.cboLR.Height + 6
        Dim PPpt As Integer = Me.periodsCovered.Top + Me.periodsCovered.Height
        Me.Panel2.Top = Misc.IIf(ShowLR, LRtop, PPpt)
        Me.Panel2.Visible = ShowDDCM
        If ShowLR And ShowDDCM Then
            Me.Panel1.Top = Me.Panel2.Top + Me.Panel2.Height - 3
        ElseIf ShowLR Then
            Me.Panel1.Top = LRtop
        ElseIf ShowDDCM Then
            Me.Panel1.Top = LRtop + 5
        Else
            Me.Panel1.Top = PPpt
        End If


    End Sub

    ''' <summary>
    ''' Repositions the panels with the same rules as showHideDCM but leaves the DCM selection and
    ''' Y/N options untouched. This lets it run on every payment-date keystroke.
    ''' </summary>
    Public Sub SetHeight()

        Dim ShowDDCM As Boolean = False
        'The DCM section only shows if the new pay method is NOT AN
        If Me.m_IsDirector Then
            If Me.m_NewPayMeth = "AN" Then
            Else
                ShowDDCM = True
            End If
        End If
        Dim ShowLR As Boolean = False
        If IsDate(Me.paymentDate.Text) Then
            Dim PD As Date = CDate(Me.paymentDate.Text)
            If PD > #4/5/2014# And PD < Now.Date Then
                ShowLR = True
            End If
        End If

        Me.cboLR.Visible = ShowLR
        Me.lblLR.Visible = ShowLR
        Dim LRtop As Integer = Me.cboLR.Top + Me.cboLR.Height + 6
        Dim PPpt As Integer = Me.periodsCovered.Top + Me.periodsCovered.Height
        Me.Panel2.Top = Misc.IIf(ShowLR, LRtop, PPpt)
        Me.Panel2.Visible = ShowDDCM
        If ShowLR And ShowDDCM Then
            Me.Panel1.Top = Me.Panel2.Top + Me.Panel2.Height - 3
        ElseIf ShowLR Then
            Me.Panel1.Top = LRtop
        ElseIf ShowDDCM Then
            Me.Panel1.Top = LRtop + 5
        Else
            Me.Panel1.Top = PPpt
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Setting the text raises paymentDate_TextChanged, which recalculates the days and the
        ' layout.
        Me.paymentDate.Text = Format(Now, "dd/MM/yyyy")
    End Sub

    Private Sub cboEPP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEPP.SelectedIndexChanged
        'This code is to avoid the recursion problem whereby if a mesage is displayed when a pp is chosen then the
        'SelectedIndexChanged event is fired again - which causes a problem if the cyborg prompt is invoked
        'particularly if the first message is ignored.
        Dim PP As String = ""
        Dim intSel As Boolean = False
        ' A differing index means a new selection. An "IO" choice without a leaving date is
        ' rejected by clearing the combo, which raises this event again before the message shows.
        ' intSel then stops the rest of the outer call from overwriting what the nested call did.
        If Me._PPID <> Me.cboEPP.SelectedIndex Then
            Dim lstObj As Lists.ListFld = Me.cboEPP.SelectedItem
            If Not lstObj Is Nothing Then
                PP = lstObj.Ref
                If lstObj.Ref = "IO" And Not Me.HasLeavingDate Then
                    ' _PPID is not changed here. The nested event fired by this line sees either
                    ' an index change or an unchanged -1 and runs with an empty period code.
                    Me.cboEPP.SelectedIndex = -1
                    MsgBox("A one-off pay period can only be used if the leaving date has been entered for the " & Version.LEmpText, MsgBoxStyle.Information, Me.Text)
                    intSel = True
                Else
                    Me._PPID = Me.cboEPP.SelectedIndex
                End If
            End If
        Else
            ' Re-selecting the accepted index skips the leaving-date check and only reads the
            ' code.
            Dim lstObj As Lists.ListFld = Me.cboEPP.SelectedItem
            If Not lstObj Is Nothing Then
                PP = lstObj.Ref
            End If
        End If
        If Not intSel Then
            Select Case PP
                Case "IO", "IR", "MA"
                    Me.lblPC.Text = "Periods Covered"
                Case "W1"
                    Me.lblPC.Text = "Number of weekly periods covered"
                Case "W2"
                    Me.lblPC.Text = "Number of two weekly periods covered"
                Case "W4"
                    Me.lblPC.Text = "Number of four weekly periods covered"
                Case "M1"
                    Me.lblPC.Text = "Number of monthly periods covered"
            End Select
            ' "IO" and "IR" clear periodsCovered and let CalcDays fill it in. Every other code,
            ' including an empty one, resets the label and sets periodsCovered to 1. For example,
            ' picking "W1" ends with the "earnings periods" label and 1.
            If PP = "IO" OrElse PP = "IR" Then
                Me.lblPC.Text = "Number of days in pay period"
                Me.periodsCovered.Text = ""
                CalcDays()
            Else
                Me.lblPC.Text = "Number of earnings periods covered by this payment"
                Me.periodsCovered.Text = "1"
            End If
        End If
    End Sub

    Private Sub paymentDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles paymentDate.TextChanged
        CalcDays()
        Me.SetHeight()
    End Sub

    Private Sub CalcDays()
        ' If the employee is not found, an empty leaving date is passed. CalcNoDays receives the
        ' periodsCovered box itself together with the current pay period code and the raw payment
        ' date text.
        Dim emp As SolveTo.Employee = My.Application.DataCon.GetEmployee(Me.m_PayrollNo, Me.m_EmployeeNo)
        Dim LeaveDate As String = ""
        If Not emp Is Nothing Then
            LeaveDate = emp.LeavingDate
        End If
        GeneralCalcs.CalcNoDays(My.Application.DataCon, Me.periodsCovered, Me.PayPeriod, Me.paymentDate.Text, LeaveDate, Me.m_PayrollNo, Me.m_EmployeeNo, -1)
    End Sub

    Private Sub GrossPay_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrossPay.TextChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblGP.Click

    End Sub

    Private Sub GPCBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dlg1 As New PayRegAmount
        dlg1.LoadData = AddressOf LoadGPCalc
        dlg1.SaveData = AddressOf SaveGPCalc
        dlg1.ValidateData = AddressOf ValidateGPCalc
        dlg1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shared by the four amount boxes; each change re-totals GrossPay through DoCalcs.
    ''' </summary>
    Private Sub Amt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Overtime.KeyPress, TermPayt.KeyPress, Bonus.KeyPress, BasicPay.KeyPress
        WizardValidation.ValidateLDPAmountTB(sender, e)
    End Sub

    Private Sub Amt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Overtime.TextChanged, TermPayt.TextChanged, BasicPay.TextChanged, Bonus.TextChanged
        Me.DoCalcs()
    End Sub

    Private Sub Amt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TermPayt.Validating, Bonus.Validating, Overtime.Validating, BasicPay.Validating
        ' Casting sender works because only the four amount TextBoxes are wired to this handler.
        Dim txt As TextBox = sender
        If txt.Text <> "" Then
            If Not WizardValidation.IsNumber(txt.Text) Then
                txt.Text = ""
            Else
                txt.Text = Converters.CFSDec(txt.Text)
            End If
        End If
    End Sub

    Private Sub Amt2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim txt As TextBox = sender
        If txt.Text <> "" Then
            If Not WizardValidation.IsNumber(txt.Text) Then
                txt.Text = ""
            Else
                txt.Text = txt.Text
            End If
        End If
    End Sub

    Private Sub LoadGPCalc(ByVal frm As PayRegAmount)
        frm.chkRHW.Checked = Me.IsRHW
        frm.chkRDW.Checked = Me.IsRDW
        frm.RDW.Text = Converters.FormatCP(Me.RDW)
        frm.GPD.Text = Converters.FormatC(Me.GPD)
        frm.RHW.Text = Converters.FormatCP(Me.RHW)
        frm.GPH.Text = Converters.FormatC(Me.GPH)
        frm.OHW.Text = Converters.FormatCP(Me.OHW)
        frm.AOHW.Text = Converters.FormatCP(Me.AOHW)
        frm.OHR.Text = Converters.FormatC(Me.OHR)
        frm.AOHR.Text = Converters.FormatC(Me.AOHR)
        frm.DoCalcs()
    End Sub

    Private Function ValidateGPCalc(ByVal frm As PayRegAmount) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Copies the dialog values back into the public fields. When IsRHW is set, BasicPay and
    ''' GrossPay come from the HA and GP boxes; otherwise, when IsRDW is set, they come from DA and
    ''' GP. If neither is checked, neither box is touched.
    ''' </summary>
    Private Function SaveGPCalc(ByVal frm As PayRegAmount) As Boolean
        Me.IsRHW = frm.chkRHW.Checked
        Me.IsRDW = frm.chkRDW.Checked
        Me.RDW = Converters.CDecS(frm.RDW.Text)
        Me.GPD = Converters.CDecS(frm.GPD.Text)
        Me.RHW = Converters.CDecS(frm.RHW.Text)
        Me.GPH = Converters.CDecS(frm.GPH.Text)
        Me.OHW = Converters.CSDec(frm.OHW.Text)
        Me.OHR = Converters.CSDec(frm.OHR.Text)
        Me.AOHW = Converters.CSDec(frm.AOHW.Text)
        Me.AOHR = Converters.CSDec(frm.AOHR.Text)
        If Me.IsRHW Then
            BasicPay.Text = Converters.FormatC(frm.HA.Text)
            GrossPay.Text = Converters.FormatC(frm.GP.Text)
        ElseIf Me.IsRDW Then
            BasicPay.Text = Converters.FormatC(frm.DA.Text)
            GrossPay.Text = Converters.FormatC(frm.GP.Text)
        End If
        Dim tot As Decimal
        tot = 0
        Dim done As Boolean = False
        ' Overtime is replaced only when OA or AOA holds a number. For example, OA "10" and AOA ""
        ' give Overtime 10, while both empty leave Overtime unchanged.
        If IsNumeric(frm.OA.Text) Then
            tot += Converters.CDecS(frm.OA.Text)
            done = True
        End If
        If IsNumeric(frm.AOA.Text) Then
            tot += Converters.CDecS(frm.AOA.Text)
            done = True
        End If
        If done Then
            Overtime.Text = Converters.FormatC(tot)
        End If
        ' Re-totals from the component boxes, so GrossPay ends as the sum of the four amounts
        ' rather than the dialog's GP value.
        Me.DoCalcs()
        Return True
    End Function

    ''' <summary>
    ''' GrossPay is rebuilt from scratch on each call. BasicPay, Overtime and Bonus are added only
    ''' when IsNumeric accepts them, and TermPayt is converted and added directly. For example,
    ''' Basic 100, Overtime empty, Bonus 20 and TermPayt 5 give 125.
    ''' </summary>
    Private Sub DoCalcs()
        Dim Gross As Decimal = 0

        Dim Bn As Decimal
        Dim Ov As Decimal
        Dim Bo As Decimal
        Dim TP As Decimal

        If IsNumeric(Me.BasicPay.Text) Then
            Bn = Converters.CDecS(Me.BasicPay.Text)
            Gross += Bn
        End If
        If IsNumeric(Me.Overtime.Text) Then
            Ov = Converters.CDecS(Me.Overtime.Text)
            Gross += Ov
        End If
        If IsNumeric(Me.Bonus.Text) Then
            Bo = Converters.CDecS(Me.Bonus.Text)
            Gross += Bo
        End If
        TP = Converters.CDecS(Me.TermPayt.Text)
        Gross += TP
        Me.GrossPay.Text = Converters.FormatC(Gross)
    End Sub

    Private Sub CalcBnOPBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcBnOPBtn.Click
        ' The dialog calls back into LoadGPCalc, ValidateGPCalc and SaveGPCalc, so its entries
        ' land in this form's fields and amount boxes.
        Dim dlg1 As New PayRegAmount
        dlg1.LoadData = AddressOf LoadGPCalc
        dlg1.ValidateData = AddressOf ValidateGPCalc
        dlg1.SaveData = AddressOf SaveGPCalc
        dlg1.ShowDialog()
    End Sub

    Private Sub NetToGrossBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NetToGrossBtn.Click
        Me.ISCalc = True
        ' The current entries are validated and saved through the caller's delegates before
        ' CalcGrossFromNet runs. An empty result leaves BasicPay unchanged, and a non-empty one
        ' triggers DoCalcs through Amt_TextChanged.
        If Me.ValidDetails.Invoke(Me) Then
            Me.SaveDetails.Invoke(Me)
            Dim strVal As String = Me.CalcGrossFromNet.Invoke()
            If strVal <> "" Then
                Me.BasicPay.Text = strVal
            End If
        End If
        Me.ISCalc = False
    End Sub

End Class
