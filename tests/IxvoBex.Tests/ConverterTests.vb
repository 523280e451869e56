Public Class ConverterTests
    ''' <summary>
    ''' The Converter with its own data access opened to the test, as its upgrade steps use it: the
    ''' values of a statement come as name/value pairs.
    ''' </summary>
    Private Class TestConverter
        Inherits IxvoBex.Converter
        Public Sub New(DataFiles As String)
            MyBase.New(DataFiles, False, "PAYROLL_DB_PASSWORD")
        End Sub
        Public Function Open() As OleDbConnection
            Dim Con As New OleDbConnection(BuildConStr(DefaultDB, False))
            Con.Open()
            Return Con
        End Function
        Public Function Version(Con As OleDbConnection) As Long
            Return GetVersion(Con)
        End Function
        Public Sub SetVers(Con As OleDbConnection, V As Long)
            SetVersion(Con, V)
        End Sub
        Public Sub Exec(Con As OleDbConnection, Q As String, ParamArray P() As Object)
            Execute(Con, Q, P)
        End Sub
        Public Function Read(Con As OleDbConnection, Q As String, ParamArray P() As Object) As OleDbDataReader
            Return GetRecordset(Con, Q, P)
        End Function
    End Class

    ''' <summary>
    ''' A data folder as the program lays it out before its first run: the user settings, the rates
    ''' file and the blank database, and no payroll file.
    ''' </summary>
    Private Shared Function NewDataFolder(StatPeriods As String) As String
        Dim D As String = Path.Combine(Path.GetTempPath(), "IxvoBex" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(D, "Settings", "xml"))
        Directory.CreateDirectory(Path.Combine(D, "Settings", "Database"))
        File.WriteAllText(Path.Combine(D, "Settings", "xml", "UserSettings.xml"), "<HSDRTI/>")
        File.WriteAllText(Path.Combine(D, "Settings", "xml", "TaxRates.xml"),
                          "<VELROLIXTaxRates xmlns=""TaxRates.xsd""><StatPaytData>" & StatPeriods & "</StatPaytData></VELROLIXTaxRates>")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", "Database", "Blank Payrolls.mdb"),
                  Path.Combine(D, "Settings", "Database", "Blank Payrolls.mdb"))
        Return D
    End Function

    <Fact>
    Public Sub BeginMakesTheDatabaseFromTheBlankOneAtTheLastVersion()
        Dim Conv As New TestConverter(NewDataFolder(""))
        Assert.True(Conv.Begin())
        Dim Con As OleDbConnection = Conv.Open()
        Assert.Equal(21L, Conv.Version(Con))
        ' The saved query of step 2 totals the NI rows of each payment; the column of step 21 is there.
        Conv.Exec(Con, "INSERT INTO Employees (Sur, WorkPlacePC) VALUES (?, ?)", "Sur", "Sur", "PC", "AB1 2CD")
        Conv.Exec(Con, "INSERT INTO NILettersV (paymentID, EmrConts, EmeConts) VALUES (?, ?, ?)", "ID", 7, "Emr", 10.5D, "Eme", 4D)
        Conv.Exec(Con, "INSERT INTO NILettersV (paymentID, EmrConts, EmeConts) VALUES (?, ?, ?)", "ID", 7, "Emr", 1.25D, "Eme", 1D)
        Dim R As OleDbDataReader = Conv.Read(Con, "SELECT SumOfEmrConts, SumOfEmeConts FROM q_SumNIContsForPayment WHERE paymentID=?", "ID", 7)
        Assert.True(R.Read())
        Assert.Equal(11.75D, CDec(R("SumOfEmrConts")))
        Assert.Equal(5D, CDec(R("SumOfEmeConts")))
        R.Close()
        Con.Close()
    End Sub

    <Fact>
    Public Sub BeginUpgradesAFileFromItsVersionAndMovesUnpaidStatutoryPayToTheNewRate()
        Dim NewStart As Date = Now.Date.AddDays(-30)
        Dim Periods As String = "<Period><StartDate>2000-04-06</StartDate><EndDate>" & Format(NewStart.AddDays(-1), "yyyy-MM-dd") &
            "</EndDate><SMP><SMPStandardRate>184.03</SMPStandardRate></SMP></Period>" &
            "<Period><StartDate>" & Format(NewStart, "yyyy-MM-dd") & "</StartDate><SMP><SMPStandardRate>187.18</SMPStandardRate></SMP></Period>"
        Dim Conv As New TestConverter(NewDataFolder(Periods))
        Assert.True(Conv.Begin())
        Dim Con As OleDbConnection = Conv.Open()
        Conv.SetVers(Con, 17)
        Conv.Exec(Con, "INSERT INTO Statutory (StatType) VALUES (?)", "Typ", "SMP")
        ' Unpaid at the old rate from the new rate's start; paid; before the start; not at the old rate.
        For Each Row As Object() In {New Object() {NewStart, False, 184.03D}, New Object() {NewStart.AddDays(7), True, 184.03D},
                                    New Object() {NewStart.AddDays(-7), False, 184.03D}, New Object() {NewStart.AddDays(14), False, 90D}}
            Conv.Exec(Con, "INSERT INTO SchedRec (StatID, StartDate, IsPaid, Amount) VALUES (1, ?, ?, ?)", "SD", Row(0), "Paid", Row(1), "Amt", Row(2))
        Next
        Con.Close()
        Assert.True(Conv.Begin())
        Con = Conv.Open()
        Assert.Equal(21L, Conv.Version(Con))
        Dim Amounts As New List(Of Decimal)
        Dim R As OleDbDataReader = Conv.Read(Con, "SELECT Amount FROM SchedRec ORDER BY schRecID")
        While R.Read()
            Amounts.Add(CDec(R(0)))
        End While
        R.Close()
        Assert.Equal({187.18D, 184.03D, 184.03D, 90D}, Amounts.ToArray())
        Con.Close()
    End Sub

    <Fact>
    Public Sub TheDataLayersJetSqlRunsOnTheDatabaseBeginMakes()
        Dim Data As String = NewDataFolder("")
        Dim Conv As New TestConverter(Data)
        Assert.True(Conv.Begin())
        Dim DC As New AlveNia.DataConnection(Path.Combine(Data, "Settings", "Database", "Payrolls.mdb"), "PAYROLL_DB_PASSWORD")
        ' A parameterized INSERT, then @@IDENTITY on the same connection.
        Dim PR As New SolveTo.Payroll With {.payrollName = "Acme", .HMRCOfficeNo = "123", .HMRCOfficeRef = "AB456"}
        DC.SavePayroll(PR)
        Assert.Equal(1L, DC.GetNumberOfPayrolls())
        Assert.Equal("Acme", DC.GetPayroll(PR.ID).payrollName)
        ' [table]![column], & and SET table.column clear the deferral date by office reference.
        DC.SavePRDefDate(CStr(PR.ID), "2026-05-01")
        Assert.Equal("2026-05-01", DC.GetPRDefDate(PR.ID))
        Assert.True(DC.ClearDefDatePR("123/AB456"))
        Assert.Equal("", DC.GetPRDefDate(PR.ID))
        Dim Con As OleDbConnection = Conv.Open()
        Conv.Exec(Con, "INSERT INTO Employees (payrollID, Sur, Fore1) VALUES (?, ?, ?)", "PR", PR.ID, "Sur", "Smith", "Fore", "Jo")
        Conv.Exec(Con, "INSERT INTO Payments (employeeID, PmtDate, GrossPay, TaxDeductedOrRefunded, SMPYTD) VALUES (1, ?, ?, ?, ?)",
                  "Dt", #5/29/2026#, "Gross", 1000D, "Tax", 150.4D, "SMP", 20D)
        Conv.Exec(Con, "INSERT INTO NILettersV (paymentID, EmrConts, EmeConts) VALUES (1, ?, ?)", "Emr", 60D, "Eme", 40D)
        Con.Close()
        ' PARAMETERS with its DateTime values given as text, IIf and IsNull, + joining text, and the
        ' saved query of the upgrade.
        Dim Rpt As SolveTo.PaytSumRpt = DC.PaymentSummaryReport(PR.ID, "2026-04-06", "2027-04-05")
        Dim Row As SolveTo.PaytSumRpt.Row = Rpt.Sects("2026-05-29").Rows(0)
        Assert.Equal("Smith,  Jo ", Row.DataRow(0))
        Assert.Equal({1020D, 150.4D, 40D, 60D, 100D}, {Rpt.Gross, Rpt.Tax, Rpt.NI, Rpt.EmpNI, Rpt.TotalNI})
        Assert.Equal(0, DC.PaymentSummaryReport(PR.ID, "2026-06-01", "2027-04-05").Sects.Count)
    End Sub
End Class
