Imports System.Net
Imports VELROLIXGen

''' <summary>
''' A payroll with two paid employees, the employer details the program's LoadPRData gives, and the
''' HMRC gateway stand-in listening on this machine.
''' </summary>
Public Class RTIPayroll
    Implements IDisposable

    ''' <summary>
    ''' The payroll database this fixture owns; Dispose disposes it, and its Folder is where
    ''' NextFileName puts submission files and where the FPS and the submission history keep their
    ''' data.
    ''' </summary>
    Public ReadOnly Db As New PayrollDb
    Public ReadOnly PrID As Long
    Public ReadOnly EmpIDs As New List(Of Long)
    ''' <summary>
    ''' The port is drawn from 18000 to 18999, because Random.Next excludes its upper bound, and the
    ''' address must end in "/" to be accepted as an HttpListener prefix.
    ''' </summary>
    Public ReadOnly Gateway As String = "http://localhost:" & New Random().Next(18000, 19000) & "/submission/"
    Private ReadOnly Listener As New HttpListener

    ''' <summary>
    ''' Passing "" as SenderID gives a payroll with no sender, which the refused-FPS test relies on;
    ''' every other setting is the same either way.
    ''' </summary>
    Public Sub New(Optional SenderID As String = "SENDER1")
        Dim PR As New Payroll With {.payrollName = "Main", .HMRCOfficeNo = "123", .HMRCOfficeRef = "AB456", .TaxRef = "123PA00045678",
                                    .SenderID = SenderID, .SenderPassword = "pw"}
        PayrollDb.Within(Sub() Db.Data.SavePayroll(PR))
        ' PrID is read from PR only after the save, and every later save and load is keyed on it.
        PrID = PR.ID
        ' Each tuple holds the surname, the NINO, this month's pay and tax, then the pay and tax
        ' to date; for Smith that gives PayAfterStatDedns 2000 - 300 = 1700.
        For Each E In {("Smith", "AB123456C", 2000D, 300D, 4000D, 600D), ("Jones", "CD654321A", 1500D, 100D, 3000D, 200D)}
            Dim Emp As New Employee With {.Fore1 = "Anne", .Sur = E.Item1, .NINO = E.Item2, .TaxCode = "1257L", .PayFreq = "M1",
                                          .BirthDate = "1980-01-02", .Gender = "F", .Line1 = "1 High St", .UKPostcode = "AB1 2CD"}
            PayrollDb.Within(Sub() Db.Data.SaveEmployee(Emp, PrID))
            EmpIDs.Add(Emp.ID)
            ' The second month of the tax year, its figures to date as the pay run keeps them.
            Dim Pay As New Employment With {.PmtDate = "31/05/2024", .PayFreq = "M1", .MonthNo = "2", .TaxCode = "1257L",
                .GrossPay = CStr(E.Item3), .TaxablePay = CStr(E.Item3), .TaxDeductedOrRefunded = CStr(E.Item4),
                .PayAfterStatDedns = CStr(E.Item3 - E.Item4), .FTD_TaxablePay = CStr(E.Item5), .FTD_TotalTax = CStr(E.Item6)}
            ' One letter-A NI record per payment: GrossForNI is this month's pay, GrossForNIYTD is
            ' the to-date figure, and employer contributions are 80 for the month and 160 to date.
            Pay.NILV = {New NILettersV With {.Letter = "A", .GrossForNI = E.Item3, .GrossForNIYTD = E.Item5, .EmeConts = 80D, .EmeContsYTD = 160D}}
            PayrollDb.Within(Sub() Db.Data.SaveEmployment(Pay, PrID, Emp.ID))
        Next
        ' The prefix is registered and the listener started before the thread begins, so
        ' GetContext has something to wait on.
        Listener.Prefixes.Add(Gateway)
        Listener.Start()
        ' A background thread does not keep the test process alive once the tests end.
        Dim T As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        T.Start()
    End Sub

    ''' <summary>
    ''' Serve handles one request at a time: it reads the whole body, passes it to
    ''' HMRCGateway.Gateway.Answer and writes the reply as UTF-8. Closing the listener in Dispose
    ''' makes the blocked GetContext throw, and the empty Catch ends the thread quietly.
    ''' </summary>
    Private Sub Serve()
        Try
            Do
                Dim Ctx As HttpListenerContext = Listener.GetContext()
                Dim Req As String
                Using R As New StreamReader(Ctx.Request.InputStream)
                    Req = R.ReadToEnd
                End Using
                ' No status or content type is set, so each reply goes out with the listener's
                ' defaults.
                Dim B As Byte() = Text.Encoding.UTF8.GetBytes(HMRCGateway.Gateway.Answer(Req))
                Ctx.Response.OutputStream.Write(B, 0, B.Length)
                Ctx.Response.Close()
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>As the program's PayrollsData.LoadPRData: the payroll's sender, references and address.</summary>
    Public Sub LoadPRData(ByRef i As Integer, ByRef SN As String, ByRef SP As String, ByRef HOR As String, ByRef HON As String, ByRef PN As String,
                ByRef tr As String, ByRef A1 As String, ByRef A2 As String, ByRef A3 As String, ByRef A4 As String, ByRef PC As String, ByRef CT As String,
                ByRef CF1 As String, ByRef CF2 As String, ByRef CS As String, ByRef CTN As String, ByRef ST As String, ByRef ECON As String,
                ByRef SAUTR As String, ByRef COTAXRef As String)
        ' Only the payroll's sender, password, office reference and number, name and tax reference
        ' come from the database.
        Dim X As Payroll = Db.Data.GetPayroll(i, Nothing)
        SN = X.SenderID : SP = X.SenderPassword : HOR = X.HMRCOfficeRef : HON = X.HMRCOfficeNo : PN = X.payrollName : tr = X.TaxRef
        ' The address and contact fields are all returned empty.
        A1 = "" : A2 = "" : A3 = "" : A4 = "" : PC = "" : CT = "" : CF1 = "" : CF2 = "" : CS = "" : CTN = "" : ST = "" : ECON = "" : SAUTR = "" : COTAXRef = ""
    End Sub

    ''' <summary>
    ''' The bare file name, shaped as type-payroll-ticks.xml, goes back through FN, and the full
    ''' path inside Db.Folder is returned.
    ''' </summary>
    Public Function NextFileName(ByVal Typ As String, ByVal PN As String, ByRef FN As String) As String
        FN = Typ & "-" & PN & "-" & Now.Ticks & ".xml"
        Return Path.Combine(Db.Folder, FN)
    End Function

    Public Function Importer() As cFPSImport
        ' A tax year end of 2025 means 2024-25, the year of the payments dated 31/05/2024.
        Dim Imp As New cFPSImport With {.UseTaxYearEnd = 2025, .PRODNM = "RTI Payroll", .PRODVER = "11.0"}
        Dim Found As Boolean
        PayrollDb.Within(Sub() Found = Imp.LoadPayrollFile(Db.Data, PrID))
        ' Callers always get an importer that has already loaded this payroll; the test fails here
        ' otherwise.
        Assert.True(Found)
        Return Imp
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Close()
        Db.Dispose()
    End Sub
End Class

Public Class RTITests
    ''' <summary>
    ''' Finds the single Employee element that has a Sur equal to Sur, then walks Path one step at a
    ''' time, taking the first child with each local name. It matches on local names, so namespaces
    ''' don't matter, and it throws if any step is missing.
    ''' </summary>
    Private Shared Function Pick(ByVal Doc As XDocument, ByVal Sur As String, ByVal Path As String) As String
        Dim Emp As XElement = Doc.Descendants.Where(Function(X) X.Name.LocalName = "Employee").
            Single(Function(E) E.Descendants.Any(Function(X) X.Name.LocalName = "Sur" AndAlso X.Value = Sur))
        Dim Cur As XElement = Emp
        For Each Part As String In Path.Split("/"c)
            Cur = Cur.Elements.First(Function(X) X.Name.LocalName = Part)
        Next
        Return Cur.Value
    End Function

    <Fact>
    Public Sub FPSHoldsEachEmployeesPayAndTaxToDate()
        Using P As New RTIPayroll
            Dim Imp As cFPSImport = P.Importer()
            Dim E As EmployerDetails = EmployerDetails.Load(AddressOf P.LoadPRData, CInt(P.PrID))
            Dim Doc As XDocument = Imp.BuildFPS(P.PrID, E, False)
            Assert.Equal("HMRC-PAYE-RTI-FPS", Doc.Descendants(RTIDoc.GovTalk + "Class").Single.Value)
            Assert.Equal("24-25", Doc.Descendants.Single(Function(X) X.Name.LocalName = "RelatedTaxYear").Value)
            ' PayeRef carries the payroll's HMRCOfficeRef, "AB456".
            Assert.Equal("AB456", Doc.Descendants.Single(Function(X) X.Name.LocalName = "PayeRef").Value)
            ' The figures to date are what the payments on record add up to, this one included.
            Assert.Equal("2000.00", Pick(Doc, "Smith", "Employment/FiguresToDate/TaxablePay"))
            Assert.Equal("300.00", Pick(Doc, "Smith", "Employment/FiguresToDate/TotalTax"))
            Assert.Equal("2000.00", Pick(Doc, "Smith", "Employment/Payment/TaxablePay"))
            Assert.Equal("300.00", Pick(Doc, "Smith", "Employment/Payment/TaxDeductedOrRefunded"))
            ' The payment date is stored as day/month/year and comes out in ISO form.
            Assert.Equal("2024-05-31", Pick(Doc, "Smith", "Employment/Payment/PmtDate"))
            Assert.Equal("1500.00", Pick(Doc, "Jones", "Employment/FiguresToDate/TaxablePay"))
            Assert.Equal("100.00", Pick(Doc, "Jones", "Employment/FiguresToDate/TotalTax"))
            Assert.Equal("CD654321A", Pick(Doc, "Jones", "EmployeeDetails/NINO"))
            ' Likewise, Jones's NI gross to date is 1500.00, the payment itself, not the 3000
            ' stored in GrossForNIYTD.
            Assert.Equal("1500.00", Pick(Doc, "Jones", "NIlettersAndValues/GrossEarningsForNICsYTD"))
            ' The IRmark computed again over the finished document must equal the one embedded in
            ' it.
            Assert.Equal(RTIDoc.IRmark(Doc), Doc.Descendants.Single(Function(X) X.Name.LocalName = "IRmark").Value)
        End Using
    End Sub

    ''' <summary>
    ''' The callbacks only record into the given lists, so a test can see whether the receipt was
    ''' moved or the submission cleared; SubServer points the FPS at this fixture's listener.
    ''' </summary>
    Private Shared Function NewFPS(ByVal P As RTIPayroll, ByVal Moved As List(Of String), ByVal Cleared As List(Of String)) As FPS13
        Return New FPS13 With {.ExtImporter = P.Importer(), .DataCon = P.Db.Data, .LoadPRData = AddressOf P.LoadPRData,
            .NextFileName = AddressOf P.NextFileName, .MoveReceipt = Sub(T) Moved.Add(T), .SubServer = P.Gateway, .AppDataPath = P.Db.Folder,
            .ClearSubOnError = True, .ClearSub = Sub(ID) Cleared.Add(ID), .PRODNM = "RTI Payroll", .PRODVER = "11.0"}
    End Function

    ''' <summary>An FPS sent to the gateway comes back accepted: its receipt is kept and filed, and the payments are marked submitted.</summary>
    <Fact>
    Public Sub AcceptedFPSIsFiledAndItsPaymentsMarkedSubmitted()
        Using P As New RTIPayroll
            Dim Moved As New List(Of String), Cleared As New List(Of String)
            Using F As FPS13 = NewFPS(P, Moved, Cleared)
                Dim OK As Boolean
                PayrollDb.Within(Sub() PayrollDb.Answered(Sub() OK = F.SubmitAll()))
                Assert.True(OK)
                Assert.True(F.Submitted)
                ' Exactly one receipt move, with type FPS.
                Assert.Equal({"FPS"}, Moved.ToArray)
                Assert.Empty(Cleared)
                Dim Receipt As String = File.ReadAllText(F.RecFile.Single)
                Assert.Contains("IRmarkReceipt", Receipt)
                Assert.Contains("AB456", Receipt)
                ' The submission history lists what was sent.
                Using H As New VELROLIXSubmitter.SubHist With {.AppDataPath = P.Db.Folder}
                    H.RefreshList()
                    Dim Row As ListViewItem = H.Controls.OfType(Of ListView).Single.Items.Cast(Of ListViewItem).Single
                    Assert.Equal({"FPS", "SUCCESS"}, {Row.SubItems(1).Text, Row.SubItems(3).Text})
                End Using
            End Using
            ' Every stored payment of both employees must now be flagged as submitted.
            For Each ID As Long In P.EmpIDs
                Dim Pays() As Employment = Nothing
                PayrollDb.Within(Sub() Pays = P.Db.Data.GetEmployments(P.PrID, ID))
                Assert.True(Pays.All(Function(X) X.FPSSubmitted))
            Next
            ' A fresh importer finds nothing left to load once all payments are submitted.
            Dim Again As New cFPSImport With {.UseTaxYearEnd = 2025}
            Dim Found As Boolean = True
            PayrollDb.Within(Sub() PayrollDb.Answered(Sub() Found = Again.LoadPayrollFile(P.Db.Data, P.PrID)))
            Assert.False(Found)
        End Using
    End Sub

    ''' <summary>A refused FPS (no sender) files no receipt and leaves the payments to be sent again.</summary>
    <Fact>
    Public Sub RefusedFPSLeavesItsPaymentsUnsubmitted()
        ' With an empty sender the gateway refuses the FPS: no receipt is moved, and the
        ' clear-on-error callback runs once.
        Using P As New RTIPayroll("")
            Dim Moved As New List(Of String), Cleared As New List(Of String)
            Using F As FPS13 = NewFPS(P, Moved, Cleared)
                Dim OK As Boolean = True
                PayrollDb.Within(Sub() PayrollDb.Answered(Sub() OK = F.SubmitAll()))
                Assert.False(OK)
                Assert.False(F.Submitted)
                Assert.Empty(Moved)
                Assert.Single(Cleared)
            End Using
            Dim Again As New cFPSImport With {.UseTaxYearEnd = 2025}
            Dim Found As Boolean
            PayrollDb.Within(Sub() Found = Again.LoadPayrollFile(P.Db.Data, P.PrID))
            Assert.True(Found)
            ' Both employees' payments are still waiting to be sent.
            Assert.Equal(2, Again.Rows.Count)
        End Using
    End Sub

    ''' <summary>The EPS reports the statutory pay recovered and its NIC compensation to date from the P32 months.</summary>
    <Fact>
    Public Sub EPSReportsRecoverableStatutoryPayToDate()
        Using P As New RTIPayroll
            ' Month 1 recovers 100 SMP with 3 of compensation, and month 2 recovers 500 with 15,
            ' so month 2's totals to date are 600 and 18.
            For Each M In {(1, "100", "3"), (2, "500", "15")}
                Dim R As New P32Rec With {.PayrollID = CStr(P.PrID), .TYStartDate = "2024-04-06", .MonthNo = CStr(M.Item1), .SMPRec = M.Item2, .SMPNIComp = M.Item3}
                PayrollDb.Within(Sub() P.Db.Data.SaveP32(R, P.PrID))
            Next
            Using F As New EPS With {.DataCon = P.Db.Data, .TaxYear = 2025, .PRODNM = "RTI Payroll", .PRODVER = "11.0"}
                ' LoadData must run for month 2 before BuildEPS for that month.
                PayrollDb.Within(Sub() F.LoadData(CInt(P.PrID), 2))
                Dim Doc As XDocument = F.BuildEPS(CInt(P.PrID), 2, EmployerDetails.Load(AddressOf P.LoadPRData, CInt(P.PrID)))
                Dim Rec As XElement = Doc.Descendants.Single(Function(X) X.Name.LocalName = "RecoverableAmountsYTD")
                Assert.Equal("2", Rec.Elements.First(Function(X) X.Name.LocalName = "TaxMonth").Value)
                Assert.Equal("600.00", Rec.Elements.First(Function(X) X.Name.LocalName = "SMPRecovered").Value)
                Assert.Equal("18.00", Rec.Elements.First(Function(X) X.Name.LocalName = "NICCompensationOnSMP").Value)
                ' No SAP was entered, so its element is left out rather than written as zero.
                Assert.False(Rec.Elements.Any(Function(X) X.Name.LocalName = "SAPRecovered"))
            End Using
        End Using
    End Sub
End Class
