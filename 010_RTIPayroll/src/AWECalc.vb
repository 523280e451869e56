' A form that works out a figure with StatCalcs.CalcAWE from a date range, a gross earnings amount
' and a selected pay period, and copies the result into the textbox the caller supplies. On load,
' the pay period list is filled and then set to the current employee's pay frequency. CalcGross
' can fill the gross amount from the data store for the same date range. PayrollID and EmployeeID
' must be set before the form loads, and CSTextBox before the calculate button is clicked.
Imports SolveTo

Public Class AWECalc
    ''' <summary>
    ''' The calculate button writes its formatted result here, so the caller must assign it first.
    ''' </summary>
    Public CSTextBox As TextBox '//Will contain callers textbox object.
    Protected m_NoDP As Integer = 4

    Public Property NoDP() As Integer
        Get
            ' Any negative stored value falls back to 4 decimal places. Zero is kept, which asks
            ' for whole numbers.
            If m_NoDP < 0 Then
                Return 4
            Else
                Return m_NoDP
            End If
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then
                m_NoDP = 4
            Else
                m_NoDP = value
            End If
        End Set
    End Property
    Private ReadOnly Property PP() As String
        Get
            ' Returns the Ref of the selected pay period entry, or an empty string when nothing is
            ' selected.
            Dim LF As Lists.ListFld = CType(cboEPP.SelectedItem, Lists.ListFld)
            If (LF Is Nothing) Then
                Return ""
            Else
                Return LF.Ref
            End If
        End Get
    End Property

    Private _PPList As New Lists.PayPerList(True)

    Private Sub LoadLists()
        Lists.InitList(cboEPP, _PPList)
    End Sub

    Protected m_PayrollID As Integer

    Public Property PayrollID() As Integer
        Get
            Return m_PayrollID
        End Get
        Set(ByVal value As Integer)
            m_PayrollID = value
        End Set
    End Property

    Protected m_EmployeeID As Integer

    Public Property EmployeeID() As Integer
        Get
            Return m_EmployeeID
        End Get
        Set(ByVal value As Integer)
            m_EmployeeID = value
        End Set
    End Property

    Protected ReadOnly Property PayFreq() As String
        Get
            ' Looks the employee up by both IDs, so PayrollID and EmployeeID must be set before
            ' Load reads this.
            Dim MyEmployee As Employee = My.Application.DataCon.GetEmployee(m_PayrollID, m_EmployeeID)
            Return MyEmployee.PayFreq
        End Get
    End Property

    Protected ReadOnly Property GrossEarnings(ByVal SD As Date, ByVal ED As Date) As Decimal
        Get
            Dim MyEmployee As Employee = My.Application.DataCon.GetEmployee(m_PayrollID, m_EmployeeID)
            Dim id As String = MyEmployee.ID
            Dim PayId As String = MyEmployee.PayId
            ' The total comes from GrossEarningsForNICsYTD over the given dates for this payroll
            ' and employee.
            Return My.Application.DataCon.GrossEarningsForNICsYTD(m_PayrollID, m_EmployeeID, SD, ED)

        End Get
    End Property
    Public Sub CalcGross()

        Dim iGross As Decimal = 0

        ' The data store is queried only when both date boxes are filled. Otherwise the box shows
        ' zero, formatted by Converters.FormatC.
        If FromDate.Text <> "" And ToDate.Text <> "" Then
            iGross = GrossEarnings(FromDate.Text, ToDate.Text)
        End If
        GrossEarningsForNI.Text = Converters.FormatC(iGross)
    End Sub


    Private Sub AWECalc_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadLists()
        ' The list must be filled before SetLFList can select the entry that matches the
        ' employee's pay frequency.
        Lists.SetLFList(cboEPP, PayFreq)
    End Sub


    Private Sub DTB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FromDate.KeyPress, ToDate.KeyPress
        WizardValidation.ValidateDate(CType(sender, TextBox), e)
    End Sub

    Private Sub DTB_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles FromDate.Validating, ToDate.Validating
        Dim TBox As TextBox = CType(sender, TextBox)
        If TBox.Text <> "" Then
            ' Good dates are rewritten as dd/MM/yyyy. Bad ones are cleared, so the IsDate checks
            ' on calculate reject them.
            If IsDate(TBox.Text) Then
                TBox.Text = Format(CDate(TBox.Text), "dd/MM/yyyy")
            Else
                TBox.Text = ""
            End If
        End If
    End Sub

    Private Sub Amt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles GrossEarningsForNI.KeyPress
        WizardValidation.ValidateAmountTB(CType(sender, TextBox), e)
    End Sub

    Private Sub Amt_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GrossEarningsForNI.Validating
        Dim TBox As TextBox = CType(sender, TextBox)
        If TBox.Text <> "" Then
            If WizardValidation.IsNumber(TBox.Text) Then
                ' Converters.CFSDec normalises numeric text. Anything that fails IsNumber is
                ' blanked, so the empty-amount check catches it.
                TBox.Text = Converters.CFSDec(TBox.Text)
            Else
                TBox.Text = ""
            End If
        End If
    End Sub

    Private Sub CalcAWEBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcAWEBtn.Click
        ' The checks run in order and stop at the first failure, focusing the bad field. The pay
        ' period check has no field to focus.
        If Not IsDate(FromDate.Text) Then
            MsgBox("Please enter a valid [Relevant Period From Date]", MsgBoxStyle.Exclamation, "   Invalid Value")
            FromDate.Focus()
            Exit Sub
        End If
        If Not IsDate(ToDate.Text) Then
            MsgBox("Please enter a valid [Relevant Period To Date]", MsgBoxStyle.Exclamation, "   Invalid Value")
            ToDate.Focus()
            Exit Sub
        End If
        If GrossEarningsForNI.Text = "" Then
            MsgBox("Please enter a [Gross Earnings for NI in relevant period]", MsgBoxStyle.Exclamation, "   Invalid Value")
            GrossEarningsForNI.Focus()
            Exit Sub
        End If
        If cboEPP.SelectedIndex = -1 Then
            MsgBox("Please select an [Employee Pay Period]", MsgBoxStyle.Exclamation, "   Invalid Value")
            Exit Sub
        End If
        Dim iAWE As Decimal = StatCalcs.CalcAWE(PP, Converters.CDecS(GrossEarningsForNI.Text), FromDate.Text, ToDate.Text, NoDP)
        ' The pattern gets NoDP zeros after the point. For example, NoDP 4 gives "#,##0.0000",
        ' which turns 1234.5 into "1,234.5000".
        AWE.Text = Format(iAWE, "#,##0." & New String("0"c, NoDP))
        CSTextBox.Text = AWE.Text
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub FromDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromDate.TextChanged

    End Sub
End Class
