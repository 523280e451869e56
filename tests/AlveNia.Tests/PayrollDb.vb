' Windows Forms under Mono is not safe to use from several test classes at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A payroll database made as the program's start makes it: 006's Converter copies the blank
''' database into an empty data folder and upgrades it; DataConnection then opens it.
''' </summary>
Public Class PayrollDb
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "alvenia-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Data As AlveNia.DataConnection

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "Settings", "xml"))
        Directory.CreateDirectory(Path.Combine(Folder, "Settings", "Database"))
        For Each F As String In {"xml/UserSettings.xml", "xml/TaxRates.xml", "Database/Blank Payrolls.mdb"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", F), Path.Combine(Folder, "Settings", F))
        Next
        Dim Made As Boolean
        Within(Sub() Made = New IxvoBex.Converter(Folder, True, "PAYROLL_DB_PASSWORD").Begin())
        Assert.True(Made)
        Data = New AlveNia.DataConnection(Path.Combine(Folder, "Settings", "Database", "Payrolls.mdb"), "PAYROLL_DB_PASSWORD")
    End Sub

    ''' <summary>
    ''' The data layer reports a failure in a message box and waits for it to be closed. The work
    ''' runs on its own thread, so such a wait fails the test instead of holding the run.
    ''' </summary>
    Public Shared Sub Within(Work As Action)
        Dim Failure As Exception = Nothing
        Dim T As New Threading.Thread(Sub()
                                           ' The program's users enter and read dates in the UK form.
                                           Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
                                           Try
                                               Work()
                                           Catch ex As Exception
                                               Failure = ex
                                           End Try
                                       End Sub)
        T.IsBackground = True
        T.Start()
        If Not T.Join(60000) Then Throw New TimeoutException("The data layer is showing a message box.")
        If Failure IsNot Nothing Then Throw New Exception(Failure.Message, Failure)
    End Sub

    ''' <summary>Runs Work while a timer on this thread closes the message boxes it shows, as a user does.</summary>
    Public Shared Sub Answered(Work As Action)
        Using T As New Timer With {.Interval = 300}
            AddHandler T.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal).ToList.ForEach(Sub(F) F.Close())
            T.Start()
            Work()
        End Using
    End Sub

    ''' <summary>Renames Table in this database, so that a write to it fails.</summary>
    Public Sub Rename(Table As String)
        Dim Db As String = Path.Combine(Folder, "Settings", "Database", "Payrolls.mdb")
        Using P As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("sqlite3", $"""{Db}"" ""ALTER TABLE {Table} RENAME TO Gone{Table}""") With {.UseShellExecute = False})
            P.WaitForExit()
            Assert.Equal(0, P.ExitCode)
        End Using
    End Sub

    Public Function NewPayroll(Name As String) As Long
        Dim PR As New Payroll
        PR.payrollName = Name
        Within(Sub() Data.SavePayroll(PR))
        Return PR.ID
    End Function

    Public Function NewEmployee(PrID As Long, Sur As String) As Long
        Dim Emp As New Employee
        Emp.Fore1 = "Anne"
        Emp.Sur = Sur
        Emp.NINO = "AB123456C"
        Emp.TaxCode = "1257L"
        Emp.PayFreq = "M1"
        Within(Sub() Data.SaveEmployee(Emp, PrID))
        Return Emp.ID
    End Function

    ''' <summary>
    ''' A payment saved as the pay run saves it, with one NI letter line.
    ''' </summary>
    Public Function NewPayment(PrID As Long, EmpID As Long, PmtDate As String, Taxable As Decimal, Tax As Decimal,
                               Optional Loan As Decimal = 0, Optional EmeNI As Decimal = 0, Optional EmrNI As Decimal = 0) As Long
        Dim Pay As New Employment
        Pay.PmtDate = PmtDate
        Pay.PayFreq = "M1"
        Pay.GrossPay = CStr(Taxable)
        Pay.TaxablePay = CStr(Taxable)
        Pay.TaxDeductedOrRefunded = CStr(Tax)
        Pay.StudentLoanRecovered = CStr(Loan)
        Pay.PayAfterStatDedns = CStr(Taxable - Tax - Loan - EmeNI)
        Dim NI As New NILettersV
        NI.Letter = "A"
        NI.GrossForNI = Taxable
        NI.EmeConts = EmeNI
        NI.EmrConts = EmrNI
        Pay.NILV = {NI}
        Within(Sub() Data.SaveEmployment(Pay, PrID, EmpID))
        Return Pay.ID
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class
