''' <summary>
''' One employee's Earlier Year Update: who, and the adjustments to the year's figures
''' (taxable pay, tax, student loan, and NI under one letter).
''' </summary>
Public Class EYURow
    ''' <summary>
    ''' The identity fields feed the Employee details element that BuildEYU builds. PayId and
    ''' NILetter are optional there: when either is empty or Nothing, its element is left out.
    ''' </summary>
    Public PAYERef, NINO, Ttl, Fore, Sur, BirthDate, Gender, PayId, NILetter As String
    ''' <summary>
    ''' BuildEYU writes these amounts with two decimals through RTIDoc.Amt, except StudentLoan.
    ''' StudentLoan is sent as a whole number through CInt (12.5 gives 12, 13.5 gives 14) and is
    ''' left out when it is zero. The three NIC figures are sent only with a non-empty NILetter.
    ''' </summary>
    Public TaxablePay, TotalTax, StudentLoan, GrossForNIC, TotalEmpNIC, EmpeeNIC As Decimal
End Class

''' <summary>
''' The Earlier Year Update screen: the rows of a validated EYU spreadsheet (ExtImporter), or in
''' the wizard one employee's adjustments typed in, sent as HMRC's EarlierYearUpdate for the tax
''' year ending UseTaxYearEnd.
''' </summary>
Public Class EYU
    Inherits SubForm

    ''' <summary>
    ''' When this is set, EYU_Load replaces Rows with its Rows. The wizard leaves it Nothing.
    ''' </summary>
    Public ExtImporter As cEYUImport
    ''' <summary>
    ''' A value above zero sets the tax year of the whole submission. Zero or less falls back to the
    ''' base class's TaxYearEnd.
    ''' </summary>
    Public UseTaxYearEnd As Integer
    Public EYUFolder As String
    ''' <summary>
    ''' The payroll ID to preselect on load. Any value not above zero falls back to AutosetPR.
    ''' </summary>
    Public AutoSelPR As Long = -1
    Public ReqPwd, ReqSndrID As Boolean
    ''' <summary>
    ''' Called once, only when set, after the submit checks pass and before the document is built
    ''' and sent.
    ''' </summary>
    Public MoveEYU As MoveDelegate
    ''' <summary>
    ''' The rows sent on submit. In wizard mode the click handler replaces them with the single
    ''' EntryRow.
    ''' </summary>
    Public Rows As New List(Of EYURow)
    ''' <summary>
    ''' ListEmployees selects this employee in cbEmp if it is listed for the chosen payroll.
    ''' </summary>
    Friend AutoEmp As Long = -1
    ''' <summary>
    ''' Stays Nothing in list mode. UseEntry creates it, and from then on its presence switches
    ''' load, payroll change and submit to the single-employee path.
    ''' </summary>
    Friend WithEvents cbEmp As ComboBox
    Private Entry As TableLayoutPanel
    ''' <summary>
    ''' Keyed by the EntryFields names, which EntryRow reads back, so a renamed field must change in
    ''' both places.
    ''' </summary>
    Private ReadOnly Boxes As New Dictionary(Of String, TextBox)
    ''' <summary>
    ''' Each name is both the label text and the Boxes key, and their order is the order of the
    ''' entry grid.
    ''' </summary>
    Private Shared ReadOnly EntryFields() As String = {"TaxablePay", "TotalTax", "StudentLoan", "NILetter", "GrossForNIC", "TotalEmpNIC", "EmpeeNIC"}

    Public Sub New()
        MyBase.New("Earlier Year Update")
        For Each C As String In {"NINO", "Employee", "Taxable Pay", "Tax", "NI Letter", "Gross for NIC", "Employee NIC"}
            lvData.Columns.Add(C, 105)
        Next
    End Sub

    ''' <summary>The wizard's entry of one employee's adjustments, in place of the imported rows.</summary>
    Friend Sub UseEntry()
        ' UseEntry must run before the form loads, as StartWizard does before ShowDialog, so that
        ' EYU_Load finds cbEmp set.
        cbEmp = New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
        Entry = New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2}
        For Each F As String In EntryFields
            Entry.Controls.Add(New Label With {.Text = F, .AutoSize = True})
            Boxes(F) = New TextBox With {.Width = 150}
            Entry.Controls.Add(Boxes(F))
        Next
        ' The list view leaves the form, but EYU_Load still fills its items; they are just not
        ' shown.
        Controls.Remove(lvData)
        Controls.Add(Entry)
        Controls.Add(cbEmp)
        ' Docking is laid out in reverse z-order, so the Fill panel brought to the front takes
        ' only the space the top and bottom docked controls leave.
        Entry.BringToFront()
    End Sub

    Private ReadOnly Property TYE As Integer
        Get
            ' For example, UseTaxYearEnd 2024 gives 2024, and 0 gives the base class's year.
            Return If(UseTaxYearEnd > 0, UseTaxYearEnd, TaxYearEnd)
        End Get
    End Property

    Private Sub EYU_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Setting TaxYear fixes the base class's TaxYearEnd to the same year for anything that
        ' reads it.
        TaxYear = TYE
        PopPayrolls(If(AutoSelPR > 0, AutoSelPR, AutosetPR))
        If ExtImporter IsNot Nothing Then Rows = ExtImporter.Rows
        ' This runs after PopPayrolls because ListEmployees reads SelectedPR.
        If cbEmp IsNot Nothing Then ListEmployees()
        For Each R As EYURow In Rows
            lvData.Items.Add(R.NINO).SubItems.AddRange({R.Sur & ", " & R.Fore, R.TaxablePay, R.TotalTax, R.NILetter, R.GrossForNIC, R.EmpeeNIC})
        Next
    End Sub

    Private Sub cbPayroll_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPayroll.SelectedIndexChanged
        ' Refreshes the employee choice for the newly picked payroll, in wizard mode only.
        If Visible AndAlso cbEmp IsNot Nothing Then ListEmployees()
    End Sub

    Private Sub ListEmployees()
        ' Cleared first, so a payroll with no employees leaves an empty list with nothing
        ' selected, and submit then does nothing.
        cbEmp.Items.Clear()
        Dim Emps() As SolveTo.Employee = DataCon.GetEmployees(SelectedPR)
        If Emps Is Nothing Then Exit Sub
        For Each Em As SolveTo.Employee In Emps
            cbEmp.Items.Add(New SolveTo.LstItem(Em.Sur & ", " & Em.Fore1, CLng(Em.ID)))
            ' If more than one item matched, the last match would stay selected.
            If Em.ID = AutoEmp Then cbEmp.SelectedIndex = cbEmp.Items.Count - 1
        Next
    End Sub

    ''' <summary>The row typed in the wizard for the chosen employee.</summary>
    Private Function EntryRow() As EYURow
        ' Identity comes from the stored employee record of the selected payroll; only the figures
        ' and the NI letter are typed in.
        Dim Em As SolveTo.Employee = DataCon.GetEmployee(SelectedPR, CType(cbEmp.SelectedItem, SolveTo.LstItem).ID)
        Dim R As New EYURow With {.NINO = Em.NINO, .Ttl = Em.Ttl, .Fore = Em.Fore1, .Sur = Em.Sur, .BirthDate = Em.BirthDate, .Gender = Em.Gender,
                                  .PayId = Em.PayId, .NILetter = Boxes("NILetter").Text}
        ' Val reads leading numeric text and gives 0 when there is none. For example, "1234.56"
        ' gives 1234.56, "" gives 0, and "1,234" gives 1 because the comma stops it.
        R.TaxablePay = Val(Boxes("TaxablePay").Text) : R.TotalTax = Val(Boxes("TotalTax").Text) : R.StudentLoan = Val(Boxes("StudentLoan").Text)
        R.GrossForNIC = Val(Boxes("GrossForNIC").Text) : R.TotalEmpNIC = Val(Boxes("TotalEmpNIC").Text) : R.EmpeeNIC = Val(Boxes("EmpeeNIC").Text)
        Return R
    End Function

    Public Function BuildEYU(ByVal E As EmployerDetails, ByVal Rws As IEnumerable(Of EYURow)) As XDocument
        ' The namespace and RelatedTaxYear both come from TYE. For example, 2025 gives
        ' ".../EarlierYearUpdate/24-25/1" and "24-25".
        Dim N As XNamespace = RTIDoc.NS("EarlierYearUpdate", TYE)
        Dim Body As New XElement(N + "EarlierYearUpdate",
            New XElement(N + "EmpRefs", New XElement(N + "OfficeNo", E.OfficeNo), New XElement(N + "PayeRef", E.PayeRef), New XElement(N + "AORef", E.AORef)),
            New XElement(N + "RelatedTaxYear", RTIDoc.YearSpan(TYE)))
        For Each R As EYURow In Rws
            ' A temporary Employee built only so cFPSImport.DetailsEl can produce the name, birth
            ' and gender block from the row.
            Dim Em As New SolveTo.Employee With {.NINO = R.NINO, .Ttl = R.Ttl, .Fore1 = R.Fore, .Sur = R.Sur, .BirthDate = R.BirthDate, .Gender = R.Gender}
            Dim Emt As New XElement(N + "Employment")
            If R.PayId <> "" Then Emt.Add(New XElement(N + "PayId", R.PayId))
            Emt.Add(New XElement(N + "TaxablePay", RTIDoc.Amt(R.TaxablePay)), New XElement(N + "TotalTax", RTIDoc.Amt(R.TotalTax)))
            If R.StudentLoan <> 0 Then Emt.Add(New XElement(N + "StudentLoanRecovered", CInt(R.StudentLoan)))
            Dim El As New XElement(N + "Employee", cFPSImport.DetailsEl(N, Em), Emt)
            ' With no NI letter, the NIC figures are dropped even if they are non-zero.
            If R.NILetter <> "" Then
                El.Add(New XElement(N + "NIlettersAndValues", New XElement(N + "NIletter", R.NILetter),
                    New XElement(N + "GrossEarningsForNICsYTD", RTIDoc.Amt(R.GrossForNIC)),
                    New XElement(N + "TotalEmpNICYTD", RTIDoc.Amt(R.TotalEmpNIC)),
                    New XElement(N + "EmpeeContribnsYTD", RTIDoc.Amt(R.EmpeeNIC))))
            End If
            Body.Add(El)
        Next
        ' Build adds the GovTalk envelope and sets the IRmark over the Body, so every Employee
        ' must be added before this call.
        Return RTIDoc.Build("HMRC-PAYE-RTI-EYU", E, Test, PRODNM, PRODVER, New XElement(N + "IRenvelope", RTIDoc.IRheader(N, E, TYE), Body))
    End Function

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        If SelectedPR <= 0 Then Exit Sub
        If cbEmp IsNot Nothing Then
            If cbEmp.SelectedItem Is Nothing Then Exit Sub
            ' In wizard mode the typed row is the whole submission.
            Rows = New List(Of EYURow) From {EntryRow()}
        End If
        If Rows.Count = 0 Then Exit Sub
        If MoveEYU IsNot Nothing Then MoveEYU()
        ' The three counts all equal the number of rows sent.
        Dim S As New VELROLIXSubmitter.SubmitterStats With {.TON = Rows.Count, .TOR = Rows.Count, .RC = Rows.Count}
        ' Employer details come from the selected payroll. The form closes only when the document
        ' is accepted; otherwise it stays open for another try.
        If SendDoc("EYU", SelectedPR, BuildEYU(EmployerDetails.Load(LoadPRData, SelectedPR), Rows), S) Then Close()
    End Sub
End Class

''' <summary>
''' The Earlier Year Update wizard: one employee's adjustments typed in and submitted. Its settings
''' carry an f prefix; RecFile is the receipt of the last submission made.
''' </summary>
Public Class EYUWizard
    Public CDGOpen As OpenFileDialog
    Public DCon As AlveNia.DataConnection
    Public fAPP_REF, fAppDataPath, fEYUFolder, fPRODNM, fPRODVER, fSubTyp As String
    Public fCurrentTaxYearStartDate As Date
    Public fIsVista, fSetYearFlag, IsPensionData, IsPforP, ReqPwd, ReqSndrID As Boolean
    Public UseTaxYearEnd As Integer
    Public LoadPRData As LoadPRDataDelegate
    Public MoveEYU As MoveDelegate
    Public MoveReceipt As MoveReceiptDelegate
    Public NextFileName As NextFileNameDelegate
    Public SubmitStatistics As SubmitStatisticsDelegate
    Public ValidateFolder As ValidateFolderDelegate
    Public ValidSenderDetails As ValidSenderDetailsDelegate
    ''' <summary>
    ''' After an accepted submission, this holds the receipt path of the first document sent;
    ''' otherwise it keeps its earlier value.
    ''' </summary>
    Public RecFile As String = ""
    Public SubServer As String = ""

    Public Sub New(ByVal AppDataPath As String)
        fAppDataPath = AppDataPath
    End Sub

    Public Function StartWizard() As Boolean
        ' Both -1s mean no preselection, so the payroll falls back to AutosetPR and no employee is
        ' chosen.
        Return StartWizard(DCon, -1, -1)
    End Function

    Public Function StartWizard(ByVal DataCon As AlveNia.DataConnection, ByVal prID As Long, ByVal empID As Long) As Boolean
        ' The Using block disposes the form once the dialog closes.
        Using F As New EYU
            F.DataCon = DataCon : F.AutoSelPR = prID : F.AutoEmp = empID : F.UseTaxYearEnd = UseTaxYearEnd
            F.LoadPRData = LoadPRData : F.MoveEYU = MoveEYU : F.MoveReceipt = MoveReceipt : F.NextFileName = NextFileName
            F.SubmitStatistics = SubmitStatistics : F.ValidateFolder = ValidateFolder : F.ValidSenderDetails = ValidSenderDetails
            F.AppDataPath = fAppDataPath : F.APP_REF = fAPP_REF : F.EYUFolder = fEYUFolder : F.PRODNM = fPRODNM : F.PRODVER = fPRODVER
            F.SubTyp = fSubTyp : F.IsVista = fIsVista : F.SetYearFlag = fSetYearFlag : F.CurrentTaxYearStartDate = fCurrentTaxYearStartDate
            F.ReqPwd = ReqPwd : F.ReqSndrID = ReqSndrID
            F.SubServer = SubServer
            ' This must come after the settings are copied and before ShowDialog, so that load
            ' runs in wizard mode.
            F.UseEntry()
            F.ShowDialog()
            ' RecFile(0) is read only after an accepted send, which adds one receipt.
            If F.Submitted Then RecFile = F.RecFile(0)
            Return F.Submitted
        End Using
    End Function

End Class
