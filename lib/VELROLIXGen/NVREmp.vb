''' <summary>
''' The NINO verification request screen: the ticked employees of a payroll, sent as HMRC's
''' NINOverificationRequest.
''' </summary>
Public Class NVREmp
    Inherits SubForm

    Public ReqPwd, ReqSndrID As Boolean
    Public NVRFolder As String
    ''' <summary>
    ''' The payroll preselected on load. If no payroll in the list has this ID, PopPayrolls selects
    ''' the first one.
    ''' </summary>
    Public AutoSelPRID As Long = -1
    Public MoveNVR As MoveDelegate

    Public Sub New()
        MyBase.New("NINO Verification Request")
        ' The ticks choose which listed employees go into the request.
        lvData.CheckBoxes = True
        For Each C As String In {"Employee", "NINO", "Birth Date", "Pay ID"}
            lvData.Columns.Add(C, 150)
        Next
    End Sub

    Private Sub NVREmp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopPayrolls(AutoSelPRID)
        ListEmployees()
    End Sub

    Private Sub cbPayroll_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPayroll.SelectedIndexChanged
        If Visible Then ListEmployees()
    End Sub

    Private Sub ListEmployees()
        ' Cleared first, so a payroll with no employees shows an empty list.
        lvData.Items.Clear()
        Dim Emps() As SolveTo.Employee = DataCon.GetEmployees(SelectedPR)
        If Emps Is Nothing Then Exit Sub
        For Each Em As SolveTo.Employee In Emps
            Dim Li As ListViewItem = lvData.Items.Add(Em.Sur & ", " & Em.Fore1)
            Li.SubItems.AddRange({Em.NINO, Em.BirthDate, Em.PayId})
            ' The Tag keeps the employee record, so submit builds the request from the ticked
            ' items without another lookup.
            Li.Tag = Em
        Next
    End Sub

    Public Function BuildNVR(ByVal E As EmployerDetails, ByVal Emps As IEnumerable(Of SolveTo.Employee)) As XDocument
        ' TaxYearEnd is TaxYear when set, otherwise the year after the current tax year's start.
        ' For example, a start in 2024 gives 2025 and the namespace ".../24-25/1".
        Dim N As XNamespace = RTIDoc.NS("NINOverificationRequest", TaxYearEnd)
        Dim Body As New XElement(N + "NINOverificationRequest",
            New XElement(N + "EmpRefs", New XElement(N + "OfficeNo", E.OfficeNo), New XElement(N + "PayeRef", E.PayeRef), New XElement(N + "AORef", E.AORef)))
        For Each Em As SolveTo.Employee In Emps
            Dim Emt As New XElement(N + "Employment")
            ' An empty PayId leaves an empty Employment element.
            If Em.PayId <> "" Then Emt.Add(New XElement(N + "PayId", Em.PayId))
            Body.Add(New XElement(N + "Employee", cFPSImport.DetailsEl(N, Em), Emt))
        Next
        Return RTIDoc.Build("HMRC-PAYE-RTI-NVR", E, Test, PRODNM, PRODVER, New XElement(N + "IRenvelope", RTIDoc.IRheader(N, E, TaxYearEnd), Body))
    End Function

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        ' Employees go in the order of the ticked items.
        Dim Emps = lvData.CheckedItems.Cast(Of ListViewItem).Select(Function(L) CType(L.Tag, SolveTo.Employee)).ToList
        ' With nothing ticked or no payroll selected, the click does nothing.
        If Emps.Count = 0 OrElse SelectedPR <= 0 Then Exit Sub
        If MoveNVR IsNot Nothing Then MoveNVR()
        Dim S As New VELROLIXSubmitter.SubmitterStats With {.TON = Emps.Count, .TOR = Emps.Count, .RC = Emps.Count}
        ' The form closes only when the request is accepted.
        If SendDoc("NVR", SelectedPR, BuildNVR(EmployerDetails.Load(LoadPRData, SelectedPR), Emps), S) Then Close()
    End Sub
End Class
