Imports SolveTo

''' <summary>
''' Gathers a Full Payment Submission from the payroll file: each employee with a payment not yet
''' submitted, with that payment, its figures to date and its NI letter values, and builds the
''' FPS document (HMRC's FullPaymentSubmission schema) from them.
''' </summary>
Public Class cFPSImport
    Public CDGOpen As OpenFileDialog
    Public IsPensions, PRFileGenBACSHash, MultiFPS, IsVista, SetYearFlag As Boolean
    Public AppDataPath, APP_REF, SubTyp, FPSFolder, PRODNM, PRODVER As String
    Public UseTaxYearEnd As Integer
    Public CurrentTaxYearStartDate As Date
    Public MoveFPS As MoveDelegate
    Public SubmitStatistics As SubmitStatisticsDelegate
    Public MoveReceipt As MoveReceiptDelegate
    Public NextFileName As NextFileNameDelegate
    Public LoadPRData As LoadPRDataDelegate

    ''' <summary>
    ''' One payment to submit, with its employee and the payments that its year-to-date figures are
    ''' summed over; YTD and NIYTD work only on PaytsToDate, so a row's "to date" totals include the
    ''' payment itself.
    ''' </summary>
    Public Class FPSRow
        Public prID As Long
        Public Emp As Employee
        Public Payt As Employment
        ''' <summary>The employee's payments in Payt's tax year up to and including Payt.</summary>
        Public PaytsToDate As Employment()

        ''' <summary>A payment figure added up over PaytsToDate.</summary>
        Public Function YTD(ByVal Fig As Func(Of Employment, String)) As Decimal
            ' Each payment's text figure goes through GlobalProcs.CDecS before summing; an empty
            ' PaytsToDate gives 0.
            Return PaytsToDate.Sum(Function(P) GlobalProcs.CDecS(Fig(P)))
        End Function

        ''' <summary>An NI figure of letter L added up over PaytsToDate.</summary>
        Public Function NIYTD(ByVal L As String, ByVal Fig As Func(Of NILettersV, Decimal)) As Decimal
            ' Payments without NILV and null entries are skipped, and only entries of letter L
            ' count. Example: payments holding A 100, A 150 and M 50 give NIYTD("A", GrossForNI) =
            ' 250 and NIYTD("M", ...) = 50.
            Return PaytsToDate.Where(Function(P) P.NILV IsNot Nothing).SelectMany(Function(P) P.NILV).Where(Function(V) V IsNot Nothing AndAlso V.Letter = L).Sum(Fig)
        End Function
    End Class

    ''' <summary>
    ''' Every payment LoadPayrollFile found, across several payrolls when MultiFPS is set; Stats and
    ''' BuildFPS filter it by prID.
    ''' </summary>
    Public Rows As New List(Of FPSRow)

    ''' <summary>The payrolls that have rows, in order.</summary>
    Public ReadOnly Property Payrolls As Long()
        Get
            ' Distinct keeps first-seen order, which is the order the payrolls were loaded in.
            Return Rows.Select(Function(R) R.prID).Distinct.ToArray
        End Get
    End Property

    ''' <summary>
    ''' Loads the unsubmitted payments of payroll prID (with MultiFPS, of every payroll that has
    ''' some) dated in the tax year ending 5 April UseTaxYearEnd. False when there are none.
    ''' </summary>
    Public Function LoadPayrollFile(ByVal DataCon As AlveNia.DataConnection, ByVal prID As Long) As Boolean
        ' Cleared first so a reload never mixes in rows from an earlier call.
        Rows.Clear()
        Dim IDs() As Long = {prID}
        If MultiFPS Then
            Dim RC As Long
            ' With MultiFPS the prID argument is not used; the payroll list comes from the data
            ' connection instead.
            IDs = DataCon.GetPayrollsThatReqSubs(RC)
            ' A null list becomes empty, so no rows load and the method returns False.
            If IDs Is Nothing Then IDs = {}
        End If
        For Each ID As Long In IDs
            Dim Emps() As Employee = DataCon.GetNonSubmiittedEmployees(ID)
            If Emps Is Nothing Then Continue For
            For Each E As Employee In Emps
                Dim Pays() As Employment = DataCon.GetEmployments(ID, E.ID)
                If Pays Is Nothing Then Continue For
                ' An index loop, because PaytsToDate is taken as the prefix of Pays up to and
                ' including I.
                For I As Integer = 0 To Pays.Length - 1
                    Dim P As Employment = Pays(I)
                    ' A skipped payment still counts in later rows' year-to-date figures, since
                    ' PaytsToDate is cut from the whole Pays array and not from the kept rows.
                    If P.FPSSubmitted OrElse P.Refunded OrElse Not InYear(P.PmtDate) Then Continue For
                    ' The prefix is narrowed to payments whose TaxYr matches P's; a date that
                    ' won't parse gives 0, so it matches only other unreadable dates.
                    Rows.Add(New FPSRow With {.prID = ID, .Emp = E, .Payt = P,
                        .PaytsToDate = Pays.Take(I + 1).Where(Function(Q) TaxYr(Q.PmtDate) = TaxYr(P.PmtDate)).ToArray})
                Next
            Next
        Next
        ' The user is told here; callers only see the False result.
        If Rows.Count = 0 Then SubForm.Say("There are no payments to submit.", "Full Payment Submission")
        Return Rows.Count > 0
    End Function

    Private Function InYear(ByVal PmtDate As String) As Boolean
        ' Zero or less turns the date filter off, so every payment passes, even one whose date
        ' won't parse.
        If UseTaxYearEnd <= 0 Then Return True
        Dim D As Date
        If Not ToDate(PmtDate, D) Then Return False
        ' Example: UseTaxYearEnd 2024 keeps payments dated 6 April 2023 to 5 April 2024, both ends
        ' included.
        Return D >= New Date(UseTaxYearEnd - 1, 4, 6) AndAlso D <= New Date(UseTaxYearEnd, 4, 5)
    End Function

    ''' <summary>The year in which the tax year of a payment date starts.</summary>
    Private Shared Function TaxYr(ByVal PmtDate As String) As Integer
        Dim D As Date
        ' 0 for an unreadable date, which keeps such payments apart from dated ones in
        ' PaytsToDate.
        Return If(ToDate(PmtDate, D), GlobalProcs.GetTaxYrStartDate(D).Year, 0)
    End Function

    ''' <summary>
    ''' Drives the FPS namespace, RelatedTaxYear and header; without UseTaxYearEnd it is the current
    ''' tax year's start year plus one, so a year starting in 2023 gives 2024.
    ''' </summary>
    Private ReadOnly Property TaxYearEnd As Integer
        Get
            If UseTaxYearEnd > 0 Then Return UseTaxYearEnd
            Return GlobalProcs.GetTaxYrStartDate(Today).Year + 1
        End Get
    End Property

    ''' <summary>A date as the payroll file holds it: yyyy-MM-dd, the UK dd/MM/yyyy, or as the culture reads it.</summary>
    Friend Shared Function ToDate(ByVal S As String, ByRef D As Date) As Boolean
        ' The exact formats are tried with the invariant culture first, so "03/04/2024" reads as 3
        ' April on any machine; only when none match does IsDate/CDate fall back to the current
        ' culture.
        If Date.TryParseExact(Trim(S & ""), {"yyyy-MM-dd", "dd/MM/yyyy", "yyyy-MM-dd HH:mm:ss", "dd/MM/yyyy HH:mm:ss"},
                              Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, D) Then Return True
        If IsDate(S) Then D = CDate(S) : Return True
        Return False
    End Function

    ''' <summary>
    ''' Normalises a date to yyyy-MM-dd for the document; text that won't parse is returned
    ''' unchanged and written as given.
    ''' </summary>
    Friend Shared Function XDate(ByVal S As String) As String
        Dim D As Date
        If ToDate(S, D) Then Return Format(D, "yyyy-MM-dd")
        Return S
    End Function

    ''' <summary>
    ''' Accepts Nothing; after trimming and upper-casing, "1", "-1", "TRUE", "YES" and "Y" are true
    ''' and anything else, including "", "0" and "N", is false.
    ''' </summary>
    Private Shared Function YesNo(ByVal S As Object) As Boolean
        Dim T As String = UCase(Trim(CStr(If(S, ""))))
        Return T = "1" OrElse T = "TRUE" OrElse T = "YES" OrElse T = "-1" OrElse T = "Y"
    End Function

    ''' <summary>Counts by pay frequency, for the submission statistics.</summary>
    Public Function Stats(ByVal prID As Long) As VELROLIXSubmitter.SubmitterStats
        ' TOR counts each row of the payroll; a frequency outside the listed codes counts only in
        ' TOR. Example: one employee with two W1 payments and one M1 payment gives TOR 3, W1C 2,
        ' M1C 1, TON 1 and RC 3.
        Dim S As New VELROLIXSubmitter.SubmitterStats
        For Each R As FPSRow In Rows.Where(Function(X) X.prID = prID)
            S.TOR += 1
            Select Case UCase(R.Payt.PayFreq)
                Case "W1" : S.W1C += 1
                Case "W2" : S.W2C += 1
                Case "W4" : S.W4C += 1
                Case "M1" : S.M1C += 1
                Case "M3" : S.M3C += 1
                Case "M6" : S.M6C += 1
                Case "MA" : S.MAC += 1
                Case "IO" : S.IOC += 1
                Case "IR" : S.IRC += 1
            End Select
        Next
        S.TON = Rows.Where(Function(X) X.prID = prID).Select(Function(X) X.Emp.ID).Distinct.Count
        S.RC = S.TOR
        Return S
    End Function

    ''' <summary>The FPS of payroll prID's rows for employer E.</summary>
    Public Function BuildFPS(ByVal prID As Long, ByVal E As EmployerDetails, ByVal Test As Boolean) As XDocument
        ' The namespace, RelatedTaxYear and header all follow TaxYearEnd, so they change together
        ' with UseTaxYearEnd or the current date.
        Dim N As XNamespace = RTIDoc.NS("FullPaymentSubmission", TaxYearEnd)
        Dim FPS As New XElement(N + "FullPaymentSubmission",
            New XElement(N + "EmpRefs",
                New XElement(N + "OfficeNo", E.OfficeNo),
                New XElement(N + "PayeRef", E.PayeRef),
                New XElement(N + "AORef", E.AORef)),
            New XElement(N + "RelatedTaxYear", RTIDoc.YearSpan(TaxYearEnd)))
        ' One Employee element a row, so an employee with two unsubmitted payments appears twice,
        ' each with its own figures to date.
        For Each R As FPSRow In Rows.Where(Function(X) X.prID = prID)
            FPS.Add(EmployeeEl(N, R))
        Next
        ' The header goes before the FPS body inside IRenvelope; Test is passed through to
        ' RTIDoc.Build.
        Return RTIDoc.Build("HMRC-PAYE-RTI-FPS", E, Test, PRODNM, PRODVER,
                            New XElement(N + "IRenvelope", RTIDoc.IRheader(N, E, TaxYearEnd), FPS))
    End Function

    ''' <summary>
    ''' Children are added in a fixed order: optional NINO, Name, Address, BirthDate, Gender; keep
    ''' that order when adding fields.
    ''' </summary>
    Friend Shared Function DetailsEl(ByVal N As XNamespace, ByVal Em As Employee) As XElement
        Dim Name As New XElement(N + "Name")
        If Em.Ttl <> "" Then Name.Add(New XElement(N + "Ttl", Em.Ttl))
        For Each F As String In {Em.Fore1, Em.Fore2}
            If F <> "" Then Name.Add(New XElement(N + "Fore", F))
        Next
        ' Initials are written only when there is no first forename.
        If Em.Fore1 = "" AndAlso Em.Initials <> "" Then Name.Add(New XElement(N + "Initials", Em.Initials))
        Name.Add(New XElement(N + "Sur", Em.Sur))
        Dim Adr As New XElement(N + "Address")
        For Each L As String In {Em.Line1, Em.Line2, Em.Line3, Em.Line4}
            If L <> "" Then Adr.Add(New XElement(N + "Line", L))
        Next
        If Em.UKPostcode <> "" Then Adr.Add(New XElement(N + "UKPostcode", Em.UKPostcode))
        If Em.ForeignCountry <> "" Then Adr.Add(New XElement(N + "ForeignCountry", Em.ForeignCountry))
        Dim D As New XElement(N + "EmployeeDetails")
        If Trim(Em.NINO) <> "" Then D.Add(New XElement(N + "NINO", Trim(Em.NINO)))
        ' The & "" lets a Nothing gender give an empty Gender element instead of failing in Left.
        D.Add(Name, Adr, New XElement(N + "BirthDate", XDate(Em.BirthDate)), New XElement(N + "Gender", UCase(Left(Em.Gender & "", 1))))
        Return D
    End Function

    Private Shared Function EmployeeEl(ByVal N As XNamespace, ByVal R As FPSRow) As XElement
        Dim Em As Employee = R.Emp, P As Employment = R.Payt
        Dim Emt As New XElement(N + "Employment")
        ' DirectorsNIC is written only for a director who has a value.
        If YesNo(Em.IsDirector) AndAlso Em.DirectorsNIC <> "" Then Emt.Add(New XElement(N + "DirectorsNIC", Em.DirectorsNIC))
        ' The Starter block goes out on every payment while StartDate is set and NoStarter is not
        ' yes.
        If Not YesNo(Em.NoStarter) AndAlso Em.StartDate <> "" Then
            Dim St As New XElement(N + "Starter", New XElement(N + "StartDate", XDate(Em.StartDate)))
            If Em.StartDec <> "" Then St.Add(New XElement(N + "StartDec", Em.StartDec))
            Emt.Add(St)
        End If
        If P.PayId <> "" Then Emt.Add(New XElement(N + "PayId", P.PayId))
        If Em.LeavingDate <> "" Then Emt.Add(New XElement(N + "LeavingDate", XDate(Em.LeavingDate)))
        Dim FTD As New XElement(N + "FiguresToDate",
            New XElement(N + "TaxablePay", RTIDoc.Amt(R.YTD(Function(X) X.TaxablePay))),
            New XElement(N + "TotalTax", RTIDoc.Amt(R.YTD(Function(X) X.TaxDeductedOrRefunded))))
        ' Year-to-date totals over PaytsToDate; StudentLoansTD is rounded by CInt, which rounds
        ' halves to even, so 12.5 becomes 12 and 13.5 becomes 14.
        Dim SL As Decimal = R.YTD(Function(X) X.StudentLoanRecovered), BIK As Decimal = R.YTD(Function(X) X.BenefitsTaxedViaPayroll), Pen As Decimal = R.YTD(Function(X) X.EmpeeContribnsPaid)
        ' Zero totals leave their optional elements out.
        If SL <> 0 Then FTD.Add(New XElement(N + "StudentLoansTD", CInt(SL)))
        If BIK <> 0 Then FTD.Add(New XElement(N + "BenefitsTaxedViaPayrollYTD", RTIDoc.Amt(BIK)))
        If Pen <> 0 Then FTD.Add(New XElement(N + "EmpeePenContribnsPaidYTD", RTIDoc.Amt(Pen)))
        Emt.Add(FTD)
        Dim Code As String = UCase(Trim(P.TaxCode))
        Dim TC As New XElement(N + "TaxCode")
        If YesNo(P.BasisNonCumulative) Then TC.Add(New XAttribute("BasisNonCumulative", "yes"))
        ' An S prefix always becomes the TaxRegime attribute; C only when more code follows.
        ' Example: "S1257L" gives TaxRegime S and value "1257L", while a bare "C" stays as the
        ' value "C".
        If Code.StartsWith("S") OrElse (Code.StartsWith("C") AndAlso Code.Length > 1) Then TC.Add(New XAttribute("TaxRegime", Left(Code, 1))) : Code = Mid(Code, 2)
        TC.Value = Code
        Dim Pay As New XElement(N + "Payment", New XElement(N + "PayFreq", UCase(P.PayFreq)), New XElement(N + "PmtDate", XDate(P.PmtDate)))
        If P.LateReason <> "" Then Pay.Add(New XElement(N + "LateReason", P.LateReason))
        ' MonthNo wins; WeekNo is written only without a month number, and text Val reads as 0
        ' writes neither.
        If Val(P.MonthNo) > 0 Then Pay.Add(New XElement(N + "MonthNo", CInt(Val(P.MonthNo)))) Else If Val(P.WeekNo) > 0 Then Pay.Add(New XElement(N + "WeekNo", CInt(Val(P.WeekNo))))
        ' A blank or zero PeriodsCovered becomes 1; blank HoursWorked is sent as "E".
        Pay.Add(New XElement(N + "PeriodsCovered", Math.Max(1, CInt(Val(P.PeriodsCovered)))),
                New XElement(N + "HoursWorked", If(P.HoursWorked <> "", P.HoursWorked, "E")),
                TC,
                New XElement(N + "TaxablePay", RTIDoc.Amt(P.TaxablePay)))
        ' Optional pay amounts are written only when Val reads them as nonzero, so blanks are
        ' omitted.
        If Val(P.NonTaxOrNICPmt) <> 0 Then Pay.Add(New XElement(N + "NonTaxOrNICPmt", RTIDoc.Amt(P.NonTaxOrNICPmt)))
        If Val(P.DednsFromNetPay) <> 0 Then Pay.Add(New XElement(N + "DednsFromNetPay", RTIDoc.Amt(P.DednsFromNetPay)))
        ' PayAfterStatDedns and TaxDeductedOrRefunded are always written, even when zero.
        Pay.Add(New XElement(N + "PayAfterStatDedns", RTIDoc.Amt(P.PayAfterStatDedns)))
        If Val(P.EmpeeContribnsPaid) <> 0 Then Pay.Add(New XElement(N + "EmpeePenContribnsPaid", RTIDoc.Amt(P.EmpeeContribnsPaid)))
        If Val(P.StudentLoanRecovered) <> 0 Then Pay.Add(New XElement(N + "StudentLoanRecovered", CInt(Val(P.StudentLoanRecovered))))
        Pay.Add(New XElement(N + "TaxDeductedOrRefunded", RTIDoc.Amt(P.TaxDeductedOrRefunded)))
        Emt.Add(Pay)
        Dim El As New XElement(N + "Employee", DetailsEl(N, Em), Emt)
        ' One NIlettersAndValues block per non-empty letter of this payment: in-period values come
        ' from V and year-to-date ones from NIYTD for the same letter; PTtoUELYTD adds the UAP and
        ' UEL bands. Example: employer 50 and employee 40 now, after 45 and 35 earlier, give
        ' TotalEmpNICInPd 90 and TotalEmpNICYTD 170.
        If P.NILV IsNot Nothing Then
            For Each V As NILettersV In P.NILV
                If V Is Nothing OrElse V.Letter = "" Then Continue For
                El.Add(New XElement(N + "NIlettersAndValues",
                    New XElement(N + "NIletter", V.Letter),
                    New XElement(N + "GrossEarningsForNICsInPd", RTIDoc.Amt(V.GrossForNI)),
                    New XElement(N + "GrossEarningsForNICsYTD", RTIDoc.Amt(R.NIYTD(V.Letter, Function(X) X.GrossForNI))),
                    New XElement(N + "AtLELYTD", RTIDoc.Amt(R.NIYTD(V.Letter, Function(X) X.LEL))),
                    New XElement(N + "LELtoPTYTD", RTIDoc.Amt(R.NIYTD(V.Letter, Function(X) X.LELtoPT))),
                    New XElement(N + "PTtoUELYTD", RTIDoc.Amt(R.NIYTD(V.Letter, Function(X) X.UAP + X.UEL))),
                    New XElement(N + "TotalEmpNICInPd", RTIDoc.Amt(V.EmrConts + V.EmeConts)),
                    New XElement(N + "TotalEmpNICYTD", RTIDoc.Amt(R.NIYTD(V.Letter, Function(X) X.EmrConts + X.EmeConts))),
                    New XElement(N + "EmpeeContribnsInPd", RTIDoc.Amt(V.EmeConts)),
                    New XElement(N + "EmpeeContribnsYTD", RTIDoc.Amt(R.NIYTD(V.Letter, Function(X) X.EmeConts)))))
            Next
        End If
        ' The element holds EmployeeDetails, then Employment, then any NI letter blocks.
        Return El
    End Function
End Class
