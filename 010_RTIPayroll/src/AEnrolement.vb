Imports SolveTo
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' The payroll's auto-enrolment settings (pension provider, NEST details, and the default
''' contribution basis and tax relief that new employees take). Each payroll's settings are saved
''' when another payroll is chosen and when the form closes.
''' </summary>
Public Class AEnrolement
    Inherits Form

    ''' <summary>
    ''' Set this before showing the form to open it on one payroll. A value of 0 leaves the choice
    ''' to PopulatePRCB.
    ''' </summary>
    Public AutoSelectPRID As Long
    ''' <summary>
    ''' AE is the record for the payroll now shown. It is Nothing until a payroll is chosen, so
    ''' SaveData writes nothing before then.
    ''' </summary>
    Private AE As AutoEnrolement
    ''' <summary>
    ''' While the fields are being filled from a record, SaveData does nothing, so a half-filled
    ''' form is never written back.
    ''' </summary>
    Private Loading As Boolean = False

    Friend WithEvents cboPayroll As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 250}
    Friend cboProviderType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 250}
    Friend ProviderName As New TextBox With {.Width = 250}
    Friend NestEmpref As New TextBox With {.Width = 250}
    Friend NESTUserID As New TextBox With {.Width = 250}
    Friend NESTPassword As New TextBox With {.Width = 250, .UseSystemPasswordChar = True}
    Friend PaytSrc As New TextBox With {.Width = 250}
    Friend ContSchedule As New TextBox With {.Width = 250}
    Friend cboCalcBasis As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 250}
    Friend cboTaxRelief As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 250}
    Friend WithEvents CloseBtn As New Button With {.Text = "Close", .Anchor = AnchorStyles.Right}
    Friend WithEvents NESTDetailsBtn As New Button With {.Text = "Get NEST Details", .AutoSize = True}
    Friend WithEvents ApproveBtn As New Button With {.Text = "NEST Schedules", .AutoSize = True}

    ' Each list pairs the text shown with the code the payroll record keeps.
    Private ReadOnly ProviderTypes(,) As String = {{"", "None"}, {"NEST", "NEST"}, {"OTHER", "Other provider"}}
    ''' <summary>
    ''' Column 0 holds the stored code and column 1 the shown text. Row 0 is the entry that SetCode
    ''' falls back to.
    ''' </summary>
    Private ReadOnly CalcBases(,) As String = {{"", ""}, {"QE", "Qualifying earnings"}, {"AL", "All earnings"}, {"BA", "Basic pay"}, {"FI", "Fixed amount"}, {"NA", "Not applicable"}}
    Private ReadOnly TaxReliefs(,) As String = {{"", ""}, {"SOURCE", "Relief at source"}, {"NETPAY", "Net pay arrangement"}, {"NO", "No tax relief"}}

    Public Sub New()
        AsDialog(Me, "   Auto Enrolment")
        Dim N As New FlowLayoutPanel With {.AutoSize = True}
        N.Controls.AddRange(New Control() {ApproveBtn, NESTDetailsBtn})
        Dim T As TableLayoutPanel = LabelledRows({{"Payroll", cboPayroll}, {"Pension provider", cboProviderType}, {"Provider name", ProviderName},
                                 {"NEST employer reference", NestEmpref}, {"NEST user ID", NESTUserID}, {"NEST password", NESTPassword}, {"", N},
                                 {"Payment source", PaytSrc}, {"Contribution schedule", ContSchedule},
                                 {"Default contribution basis", cboCalcBasis}, {"Default tax relief", cboTaxRelief}})
        T.Controls.Add(New Label)
        T.Controls.Add(CloseBtn)
        Controls.Add(T)
        FillList(cboProviderType, ProviderTypes)
        FillList(cboCalcBasis, CalcBases)
        FillList(cboTaxRelief, TaxReliefs)
    End Sub

    Private Sub FillList(cbo As ComboBox, L(,) As String)
        ' Items are added in row order, so a combo's SelectedIndex equals the row index that
        ' GetCode and SetCode use.
        For i As Integer = 0 To L.GetUpperBound(0)
            cbo.Items.Add(L(i, 1))
        Next
    End Sub

    Private Function GetCode(cbo As ComboBox, L(,) As String) As String
        ' With nothing selected the code is "", the same as choosing row 0.
        If cbo.SelectedIndex < 0 Then Return ""
        Return L(cbo.SelectedIndex, 0)
    End Function

    Private Sub SetCode(cbo As ComboBox, L(,) As String, Code As String)
        ' Matching ignores case and surrounding spaces, so " nest " selects NEST. An unknown code
        ' selects row 0 and is saved back as "".
        cbo.SelectedIndex = 0
        For i As Integer = 0 To L.GetUpperBound(0)
            If L(i, 0) = UCase(Trim(Code)) Then cbo.SelectedIndex = i
        Next
    End Sub

    Private Sub AEnrolement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        My.Application.DataCon.PopulatePRCB(cboPayroll)
        ' Selecting the payroll here raises SelectedIndexChanged, which loads its settings.
        If AutoSelectPRID > 0 Then LiteFunctions.SetComboOnID(cboPayroll, AutoSelectPRID)
    End Sub

    Private Sub cboPayroll_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPayroll.SelectedIndexChanged
        ' The previous payroll is saved before AE is replaced. Reversing the order would write the
        ' old field values into the new payroll's record.
        SaveData()
        Loading = True
        ' The selected entry's item data is passed as the payroll's ID.
        AE = My.Application.DataCon.GetAutoEnrolement(VB6.GetItemData(cboPayroll, cboPayroll.SelectedIndex))
        SetCode(cboProviderType, ProviderTypes, AE.ProviderType)
        ProviderName.Text = AE.ProviderName
        NestEmpref.Text = AE.NestEmpref
        NESTUserID.Text = AE.NESTUserID
        NESTPassword.Text = AE.NESTPassword
        PaytSrc.Text = AE.PaytSrc
        ContSchedule.Text = AE.ContSchedule
        SetCode(cboCalcBasis, CalcBases, AE.CalcBasis)
        SetCode(cboTaxRelief, TaxReliefs, AE.TaxRelief)
        Loading = False
    End Sub

    Private Sub SaveData()
        ' This is also reached from FormClosing and the NEST button, so the guard covers every
        ' caller.
        If AE Is Nothing Or Loading Then Exit Sub
        AE.ProviderType = GetCode(cboProviderType, ProviderTypes)
        AE.ProviderName = ProviderName.Text
        AE.NestEmpref = NestEmpref.Text
        AE.NESTUserID = NESTUserID.Text
        AE.NESTPassword = NESTPassword.Text
        AE.PaytSrc = PaytSrc.Text
        AE.ContSchedule = ContSchedule.Text
        AE.CalcBasis = GetCode(cboCalcBasis, CalcBases)
        AE.TaxRelief = GetCode(cboTaxRelief, TaxReliefs)
        My.Application.DataCon.SaveAutoEnrolement(AE)
    End Sub

    Private Sub AEnrolement_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveData()
    End Sub

    Private Sub NESTDetailsBtn_Click(sender As Object, e As EventArgs) Handles NESTDetailsBtn.Click
        If cboPayroll.SelectedIndex < 0 Then Exit Sub
        ' The record is saved first, so the stored NEST details match the boxes whose text is
        ' passed on next.
        SaveData()
        ' The current box texts are passed, along with the payroll's ID and its shown name.
        NESTMods.GetSubmitDetails(Me, NestEmpref.Text, NESTUserID.Text, NESTPassword.Text, VB6.GetItemData(cboPayroll, cboPayroll.SelectedIndex), cboPayroll.Text)
    End Sub

    Private Sub ApproveBtn_Click(sender As Object, e As EventArgs) Handles ApproveBtn.Click
        Dim Rpt As New reportNstApprove
        Rpt.ShowDialog(Me)
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Close()
    End Sub
End Class
