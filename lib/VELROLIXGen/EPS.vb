''' <summary>
''' The Employer Payment Summary screen: for a payroll and tax month, the year-to-date statutory
''' pay recovered and NIC compensation, CIS deductions suffered and apprenticeship levy that the
''' P32 records hold, sent as HMRC's EmployerPaymentSummary.
''' </summary>
Public Class EPS
    Inherits SubForm

    ''' <summary>
    ''' When set, its result replaces the levy allowance that LoadEPS returns.
    ''' </summary>
    Public GetALDetails As GetALDetailsDelegate
    ''' <summary>
    ''' When this returns True for the payroll, BuildEPS leaves out the ApprenticeshipLevy block.
    ''' </summary>
    Public IsALNotRequired As IsALNotRequiredDelegate
    Public MoveEPS As MoveDelegate
    Public AutoLoadData As Boolean
    Public EPSFolder As String
    ''' <summary>
    ''' Index 0 to 11 stands for tax months 1 to 12. Callers add 1 to the index to get the month.
    ''' </summary>
    Friend WithEvents cbMonth As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}

    ''' <summary>The EPS fields in schema order, with the figures LoadEPS gives.</summary>
    Public Figures As New List(Of KeyValuePair(Of String, String))
    ''' <summary>
    ''' LoadData sets these and BuildEPS reads them, so they belong to the last payroll and month
    ''' loaded.
    ''' </summary>
    Public LevyDue, LevyAllowance As String

    Public Sub New()
        MyBase.New("Employer Payment Summary")
        For M As Integer = 1 To 12
            cbMonth.Items.Add("Tax month " & M)
        Next
        Controls.Add(cbMonth)
        cbMonth.BringToFront()
        ' lvData is brought to the front last, so it is laid out after cbMonth and the other
        ' docked controls.
        lvData.BringToFront()
        lvData.Columns.Add("Figure", 300)
        lvData.Columns.Add("Year to date", 150)
    End Sub

    Private Sub EPS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' DateDiff counts calendar-month changes from the tax year's starting April to five days
        ' ago, clamped to 0–11. If five days ago falls in August, that is 4, so tax month 5 is
        ' chosen.
        cbMonth.SelectedIndex = Math.Max(0, Math.Min(11, CInt(DateDiff(DateInterval.Month, New Date(TaxYearEnd - 1, 4, 6), Today.AddDays(-5)))))
        PopPayrolls(AutosetPR)
        If AutoLoadData Then LoadData(SelectedPR, cbMonth.SelectedIndex + 1)
    End Sub

    Private Sub Sel_Changed(sender As Object, e As EventArgs) Handles cbPayroll.SelectedIndexChanged, cbMonth.SelectedIndexChanged
        ' Changes made while the form is still hidden, as during load, do not load data; EPS_Load
        ' does that itself when AutoLoadData is set.
        If Visible Then LoadData(SelectedPR, cbMonth.SelectedIndex + 1)
    End Sub

    ''' <summary>The return date of tax month M (the 5th of the month after).</summary>
    Public Function RetDate(ByVal M As Integer) As Date
        ' M = 1 gives the 5th of May of the year before TaxYearEnd, and M = 12 the 5th of April of
        ' TaxYearEnd.
        Return New Date(TaxYearEnd - 1, 5, 5).AddMonths(M - 1)
    End Function

    Public Sub LoadData(ByVal prID As Integer, ByVal M As Integer)
        Dim SSP, SMP, NSMP, OSPP, NOSPP, ASPP, NASPP, SAP, NSAP, CIS, AL, ALA, SPBP, NSPBP, SNCP, NSNCP As String
        SSP = "" : CIS = ""
        ' The return date goes in as yyyy-MM-dd, and every figure comes back through its ByRef
        ' argument.
        DataCon.LoadEPS(prID, Format(RetDate(M), "yyyy-MM-dd"), SSP, SMP, NSMP, OSPP, NOSPP, ASPP, NASPP, SAP, NSAP, CIS, AL, ALA, SPBP, NSPBP, SNCP, NSNCP)
        Figures.Clear()
        ' The order here is the order BuildEPS writes the elements. Each pair maps a schema name
        ' to its loaded figure, e.g. SPPRecovered from OSPP and ShPPRecovered from ASPP.
        For Each F In {("SMPRecovered", SMP), ("SPPRecovered", OSPP), ("SAPRecovered", SAP), ("ShPPRecovered", ASPP), ("SPBPRecovered", SPBP),
                       ("NICCompensationOnSMP", NSMP), ("NICCompensationOnSPP", NOSPP), ("NICCompensationOnSAP", NSAP), ("NICCompensationOnShPP", NASPP),
                       ("NICCompensationOnSPBP", NSPBP), ("CISDeductionsSuffered", CIS)}
            Figures.Add(New KeyValuePair(Of String, String)(F.Item1, RTIDoc.Amt(F.Item2)))
        Next
        LevyDue = RTIDoc.Amt(AL)
        ' The delegate's allowance is preferred; the loaded ALA is used only when no delegate is
        ' set.
        LevyAllowance = If(GetALDetails IsNot Nothing, RTIDoc.Amt(GetALDetails(prID)), RTIDoc.Amt(ALA))
        lvData.Items.Clear()
        For Each F In Figures
            lvData.Items.Add(F.Key).SubItems.Add(F.Value)
        Next
    End Sub

    ''' <summary>The EPS for tax month M of payroll prID, from the figures loaded.</summary>
    Public Function BuildEPS(ByVal prID As Integer, ByVal M As Integer, ByVal E As EmployerDetails) As XDocument
        ' This uses Figures, LevyDue and LevyAllowance from the last LoadData, so LoadData must
        ' have run for the same payroll and month. prID itself is only passed to IsALNotRequired.
        Dim N As XNamespace = RTIDoc.NS("EmployerPaymentSummary", TaxYearEnd)
        Dim Refs As New XElement(N + "EmpRefs", New XElement(N + "OfficeNo", E.OfficeNo), New XElement(N + "PayeRef", E.PayeRef), New XElement(N + "AORef", E.AORef))
        ' COTAXRef is written only when the employer has one.
        If E.COTAXRef <> "" Then Refs.Add(New XElement(N + "COTAXRef", E.COTAXRef))
        Dim Body As New XElement(N + "EmployerPaymentSummary", Refs, New XElement(N + "RelatedTaxYear", RTIDoc.YearSpan(TaxYearEnd)))
        Dim Rec As New XElement(N + "RecoverableAmountsYTD", New XElement(N + "TaxMonth", M))
        For Each F In Figures
            ' Figures that Val reads as zero are left out: "0.00" is omitted and "12.50" is
            ' written.
            If Val(F.Value) <> 0 Then Rec.Add(New XElement(N + F.Key, F.Value))
        Next
        Body.Add(Rec)
        Dim NotReq As Boolean = IsALNotRequired IsNot Nothing AndAlso IsALNotRequired(prID)
        ' The levy block is sent only when it is required and the year-to-date levy is not zero.
        If Not NotReq AndAlso Val(LevyDue) <> 0 Then
            Body.Add(New XElement(N + "ApprenticeshipLevy", New XElement(N + "LevyDueYTD", LevyDue), New XElement(N + "TaxMonth", M),
                                  New XElement(N + "AnnualAllce", LevyAllowance)))
        End If
        Return RTIDoc.Build("HMRC-PAYE-RTI-EPS", E, Test, PRODNM, PRODVER, New XElement(N + "IRenvelope", RTIDoc.IRheader(N, E, TaxYearEnd), Body))
    End Function

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        Dim prID As Integer = SelectedPR
        ' Without a selected payroll nothing is sent.
        If prID <= 0 Then Exit Sub
        If MoveEPS IsNot Nothing Then MoveEPS()
        Dim S As New VELROLIXSubmitter.SubmitterStats With {.TOR = 1, .RC = 1}
        ' The document uses the month shown and the figures loaded for it. The screen closes only
        ' when sending succeeds.
        If SendDoc("EPS", prID, BuildEPS(prID, cbMonth.SelectedIndex + 1, EmployerDetails.Load(LoadPRData, prID)), S) Then Close()
    End Sub
End Class
