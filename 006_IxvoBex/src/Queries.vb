''' <summary>
''' Holds SQL text in the Access (Jet) dialect: a read and a write of the stored schema version, an
''' update of scheduled amounts, and upgrade statements grouped as VersNtoM. Each VersNtoM group
''' carries a database from schema version N to M, numbered S1, S2 and so on within the group. The
''' constants only hold text. Whatever executes them decides the order and binds the "?" parameters
''' by position. MaxVersion marks the highest version these groups reach.
''' </summary>
Module Queries
    ''' <summary>
    ''' MAX without GROUP BY always returns exactly one row, aliased Vers, even if Version holds
    ''' several rows. On an empty table that value is NULL.
    ''' </summary>
    Public Const getVersion = "SELECT MAX(Number) AS Vers FROM Version;"
    ''' <summary>
    ''' There is no WHERE clause, so every row of Version receives the number bound to the single
    ''' "?" parameter.
    ''' </summary>
    Public Const setVersion = "UPDATE Version SET [Number]=?;"

    ''' <summary>
    ''' ADD COLUMN fails if the column already exists, so a step can succeed only once against a
    ''' given database. Recording the version keeps it from being repeated.
    ''' </summary>
    Public Const Vers0to1S1 = "ALTER TABLE Submissions ADD COLUMN doNotRequestResp BIT"

    ''' <summary>
    ''' CREATE PROCEDURE saves a stored query that totals EmrConts and EmeConts per paymentID. For
    ''' example, two NILettersV rows for paymentID 7 with EmrConts 10 and 5 give SumOfEmrConts 15.
    ''' Callers read the results by the aliases SumOfEmrConts and SumOfEmeConts.
    ''' </summary>
    Public Const Vers1to2S1 = "CREATE PROCEDURE q_SumNIContsForPayment AS SELECT NILettersV.paymentID, Sum(NILettersV.EmrConts) AS " +
    "SumOfEmrConts, Sum(NILettersV.EmeConts) AS SumOfEmeConts FROM NILettersV GROUP BY NILettersV.paymentID;"
    ''' <summary>
    ''' Groups archived rows by paymentID alone, so rows sharing a paymentID under different arcID
    ''' values merge into one total.
    ''' </summary>
    Public Const Vers1to2S2 = "CREATE PROCEDURE q_SumNIContsForPaymentArchive AS SELECT ArcNILettersV.paymentID, Sum(ArcNILettersV.EmrConts) AS " +
    "SumOfEmrConts, Sum(ArcNILettersV.EmeConts) AS SumOfEmeConts FROM ArcNILettersV GROUP BY ArcNILettersV.paymentID;"

    ''' <summary>
    ''' Adds a column to the same Version table that getVersion reads. setVersion assigns only
    ''' Number, so it leaves this column untouched.
    ''' </summary>
    Public Const Vers2To3S1 = "ALTER TABLE Version ADD COLUMN SubmissionArchiveDate DATETIME;"
    ''' <summary>
    ''' ArcSubmissions is created with doNotRequestResp already included, the same column step 0 to
    ''' 1 added to Submissions. Because subID is the primary key, a duplicate subID is rejected.
    ''' </summary>
    Public Const Vers2to3S2 = "CREATE TABLE ArcSubmissions(" +
            "[subID] LONG PRIMARY KEY, [SubmissionType] TEXT(50), [SenderID] TEXT(50), [TimeStamp] DATETIME," +
            " [xmlFile] MEMO, [IRmark] TEXT(255), [Status] TEXT(50), [ClassString] TEXT(50), [documentRef] TEXT(50)," +
            " [CorrelationID] TEXT(255), [RecFile] MEMO, [ErrorFile] MEMO, [MinDate] DATETIME, [MaxDate] DATETIME," +
            " [SubToServer] BIT, [TestServer] BIT, [TestInLive] BIT, [doNotRequestResp] BIT)"

    ''' <summary>
    ''' S1 to S3 give the live, archived and deleted payment tables the same slPlanType column.
    ''' </summary>
    Public Const Vers3To4S1 = "ALTER TABLE Payments ADD COLUMN slPlanType TEXT(50);"
    Public Const Vers3To4S2 = "ALTER TABLE Arcpayments ADD COLUMN slPlanType TEXT(50);"
    Public Const Vers3To4S3 = "ALTER TABLE DeletedPayments ADD COLUMN slPlanType TEXT(50);"
    ''' <summary>
    ''' Must run after S1, because it writes payments.slPlanType. The inner join copies each
    ''' employee's slPlanType onto that employee's payments. Payments with no matching employeeID
    ''' keep NULL, and the archived and deleted tables are not back-filled.
    ''' </summary>
    Public Const Vers3To4S4 = "UPDATE payments INNER JOIN employees ON payments.employeeID = employees.employeeID SET payments.slPlanType = [employees].[slPlanType];"

    ''' <summary>
    ''' Employee tables get ExternalEmployeeRef and the three payment tables get ExternalPaymentRef,
    ''' each as TEXT(50).
    ''' </summary>
    Public Const Vers4To5S1 = "ALTER TABLE Employees ADD COLUMN ExternalEmployeeRef TEXT(50);"
    Public Const Vers4To5S2 = "ALTER TABLE ArcEmployees ADD COLUMN ExternalEmployeeRef TEXT(50);"
    Public Const Vers4To5S3 = "ALTER TABLE Payments ADD COLUMN ExternalPaymentRef TEXT(50);"
    Public Const Vers4To5S4 = "ALTER TABLE Arcpayments ADD COLUMN ExternalPaymentRef TEXT(50);"
    Public Const Vers4To5S5 = "ALTER TABLE DeletedPayments ADD COLUMN ExternalPaymentRef TEXT(50);"

    ''' <summary>
    ''' Adds EmpAllow as CURRENCY to both the archived and live P32s tables.
    ''' </summary>
    Public Const Vers5To6S1 = "ALTER TABLE ArcP32s ADD COLUMN EmpAllow CURRENCY;"
    Public Const Vers5To6S2 = "ALTER TABLE P32s ADD COLUMN EmpAllow CURRENCY;"

    ''' <summary>
    ''' Uses a different name from the 1 to 2 procedure, since reusing an existing name would make
    ''' CREATE PROCEDURE fail. Grouping by arcID as well keeps archive batches apart: paymentID 7
    ''' under arcID 1 and 2 yields two rows here but one row in the older query.
    ''' </summary>
    Public Const Vers6To7S1 = "CREATE PROCEDURE q_SumNIContsForPaymentArchiveNew AS SELECT ArcNILettersV.arcID, ArcNILettersV.paymentID," +
            " Sum(ArcNILettersV.EmrConts) AS SumOfEmrConts, Sum(ArcNILettersV.EmeConts) AS SumOfEmeConts" +
            " FROM ArcNILettersV GROUP BY ArcNILettersV.arcID, ArcNILettersV.paymentID;"

    ''' <summary>
    ''' PostGradLoan is a BIT on the employee tables but CURRENCY on the payment tables. Code
    ''' reading it must expect the type of the table it queries.
    ''' </summary>
    Public Const Vers7to8S1 = "ALTER TABLE Employees ADD COLUMN PostGradLoan BIT;"
    Public Const Vers7to8S2 = "ALTER TABLE Employees ADD COLUMN StrPostGradLoan BIT;"
    Public Const Vers7to8S3 = "ALTER TABLE Payments ADD COLUMN PostGradLoan CURRENCY;"
    Public Const Vers7to8S4 = "ALTER TABLE Payments ADD COLUMN PostGradLoanYTD CURRENCY;"
    Public Const Vers7to8S5 = "ALTER TABLE ArcEmployees ADD COLUMN PostGradLoan BIT;"
    Public Const Vers7to8S6 = "ALTER TABLE ArcEmployees ADD COLUMN StrPostGradLoan BIT;"
    Public Const Vers7to8S7 = "ALTER TABLE ArcPayments ADD COLUMN PostGradLoan CURRENCY;"
    Public Const Vers7to8S8 = "ALTER TABLE ArcPayments ADD COLUMN PostGradLoanYTD CURRENCY;"
    Public Const Vers7to8S9 = "ALTER TABLE DeletedPayments ADD COLUMN PostGradLoan CURRENCY;"
    Public Const Vers7to8S10 = "ALTER TABLE DeletedPayments ADD COLUMN PostGradLoanYTD CURRENCY;"

    ''' <summary>
    ''' Adds PGLoan to P60s only. There is no archived P60s counterpart in these steps.
    ''' </summary>
    Public Const Vers8to9S1 = "ALTER TABLE P60s ADD COLUMN PGLoan CURRENCY;"

    ''' <summary>
    ''' OGrossPH and OGrossPHAlt are added in pairs to each of the three payment tables.
    ''' </summary>
    Public Const Vers9to10S1 = "ALTER TABLE Payments ADD COLUMN OGrossPH CURRENCY;"
    Public Const Vers9to10S2 = "ALTER TABLE Payments ADD COLUMN OGrossPHAlt CURRENCY;"
    Public Const Vers9to10S3 = "ALTER TABLE ArcPayments ADD COLUMN OGrossPH CURRENCY;"
    Public Const Vers9to10S4 = "ALTER TABLE ArcPayments ADD COLUMN OGrossPHAlt CURRENCY;"
    Public Const Vers9to10S5 = "ALTER TABLE DeletedPayments ADD COLUMN OGrossPH CURRENCY;"
    Public Const Vers9to10S6 = "ALTER TABLE DeletedPayments ADD COLUMN OGrossPHAlt CURRENCY;"

    ''' <summary>
    ''' DRIncome and its DRIncomeYTD running total go onto each of the three payment tables.
    ''' </summary>
    Public Const Vers10to11S1 = "ALTER TABLE Payments ADD COLUMN DRIncome CURRENCY;"
    Public Const Vers10to11S2 = "ALTER TABLE ArcPayments ADD COLUMN DRIncome CURRENCY;"
    Public Const Vers10to11S3 = "ALTER TABLE DeletedPayments ADD COLUMN DRIncome CURRENCY;"
    Public Const Vers10to11S4 = "ALTER TABLE Payments ADD COLUMN DRIncomeYTD CURRENCY;"
    Public Const Vers10to11S5 = "ALTER TABLE ArcPayments ADD COLUMN DRIncomeYTD CURRENCY;"
    Public Const Vers10to11S6 = "ALTER TABLE DeletedPayments ADD COLUMN DRIncomeYTD CURRENCY;"

    ''' <summary>
    ''' PrevFigures and ArcPrevFigures get matching PFTDPGLoan and PFTDDRIncome columns.
    ''' </summary>
    Public Const Vers11to12S1 = "ALTER TABLE PrevFigures ADD COLUMN PFTDPGLoan CURRENCY;"
    Public Const Vers11to12S2 = "ALTER TABLE PrevFigures ADD COLUMN PFTDDRIncome CURRENCY;"
    Public Const Vers11to12S3 = "ALTER TABLE ArcPrevFigures ADD COLUMN PFTDPGLoan CURRENCY;"
    Public Const Vers11to12S4 = "ALTER TABLE ArcPrevFigures ADD COLUMN PFTDDRIncome CURRENCY;"

    ''' <summary>
    ''' The largest group, with forty statements. Most payment-level columns are added to Payments,
    ''' ArcPayments and DeletedPayments in turn, so the three tables keep the same shape.
    ''' </summary>
    Public Const Vers12to13S1 = "ALTER TABLE Employees ADD COLUMN OffPRWrkr BIT;"
    Public Const Vers12to13S2 = "ALTER TABLE Payments ADD COLUMN OffPRWrkr BIT;"
    Public Const Vers12to13S3 = "ALTER TABLE ArcEmployees ADD COLUMN OffPRWrkr BIT;"
    Public Const Vers12to13S4 = "ALTER TABLE ArcPayments ADD COLUMN OffPRWrkr BIT;"
    Public Const Vers12to13S5 = "ALTER TABLE DeletedPayments ADD COLUMN OffPRWrkr BIT;"
    Public Const Vers12to13S6 = "ALTER TABLE Payments ADD COLUMN TermPayt CURRENCY;"
    Public Const Vers12to13S7 = "ALTER TABLE ArcPayments ADD COLUMN TermPayt CURRENCY;"
    Public Const Vers12to13S8 = "ALTER TABLE DeletedPayments ADD COLUMN TermPayt CURRENCY;"
    Public Const Vers12to13S9 = "ALTER TABLE Payments ADD COLUMN NonNICTermPayt CURRENCY;"
    Public Const Vers12to13S10 = "ALTER TABLE ArcPayments ADD COLUMN NonNICTermPayt CURRENCY;"
    Public Const Vers12to13S11 = "ALTER TABLE DeletedPayments ADD COLUMN NonNICTermPayt CURRENCY;"
    ''' <summary>
    ''' PayrolledCars and ArcPayrolledCars get Date1stReg as DATETIME and ZeroEmissionsMiles as
    ''' TEXT(50), not as a number.
    ''' </summary>
    Public Const Vers12to13S12 = "ALTER TABLE PayrolledCars ADD COLUMN Date1stReg DATETIME;"
    Public Const Vers12to13S13 = "ALTER TABLE PayrolledCars ADD COLUMN ZeroEmissionsMiles TEXT(50);"
    Public Const Vers12to13S14 = "ALTER TABLE ArcPayrolledCars ADD COLUMN Date1stReg DATETIME;"
    Public Const Vers12to13S15 = "ALTER TABLE ArcPayrolledCars ADD COLUMN ZeroEmissionsMiles TEXT(50);"
    Public Const Vers12to13S16 = "ALTER TABLE Payments ADD COLUMN SPBPYTD CURRENCY;"
    Public Const Vers12to13S17 = "ALTER TABLE ArcPayments ADD COLUMN SPBPYTD CURRENCY;"
    Public Const Vers12to13S18 = "ALTER TABLE DeletedPayments ADD COLUMN SPBPYTD CURRENCY;"
    Public Const Vers12to13S19 = "ALTER TABLE Payments ADD COLUMN FTD_SPBPYTD CURRENCY;"
    Public Const Vers12to13S20 = "ALTER TABLE ArcPayments ADD COLUMN FTD_SPBPYTD CURRENCY;"
    Public Const Vers12to13S21 = "ALTER TABLE DeletedPayments ADD COLUMN FTD_SPBPYTD CURRENCY;"
    ''' <summary>
    ''' Adds five BIT flags, Man_SSP through Man_ShPP, each to all three payment tables.
    ''' </summary>
    Public Const Vers12to13S22 = "ALTER TABLE Payments ADD COLUMN Man_SSP BIT;"
    Public Const Vers12to13S23 = "ALTER TABLE ArcPayments ADD COLUMN Man_SSP BIT;"
    Public Const Vers12to13S24 = "ALTER TABLE DeletedPayments ADD COLUMN Man_SSP BIT;"
    Public Const Vers12to13S25 = "ALTER TABLE Payments ADD COLUMN Man_SMP BIT;"
    Public Const Vers12to13S26 = "ALTER TABLE ArcPayments ADD COLUMN Man_SMP BIT;"
    Public Const Vers12to13S27 = "ALTER TABLE DeletedPayments ADD COLUMN Man_SMP BIT;"
    Public Const Vers12to13S28 = "ALTER TABLE Payments ADD COLUMN Man_SAP BIT;"
    Public Const Vers12to13S29 = "ALTER TABLE ArcPayments ADD COLUMN Man_SAP BIT;"
    Public Const Vers12to13S30 = "ALTER TABLE DeletedPayments ADD COLUMN Man_SAP BIT;"
    Public Const Vers12to13S31 = "ALTER TABLE Payments ADD COLUMN Man_SPP BIT;"
    Public Const Vers12to13S32 = "ALTER TABLE ArcPayments ADD COLUMN Man_SPP BIT;"
    Public Const Vers12to13S33 = "ALTER TABLE DeletedPayments ADD COLUMN Man_SPP BIT;"
    Public Const Vers12to13S34 = "ALTER TABLE Payments ADD COLUMN Man_ShPP BIT;"
    Public Const Vers12to13S35 = "ALTER TABLE ArcPayments ADD COLUMN Man_ShPP BIT;"
    Public Const Vers12to13S36 = "ALTER TABLE DeletedPayments ADD COLUMN Man_ShPP BIT;"
    ''' <summary>
    ''' SPBPRec and SPBPNIComp are added to both P32s tables, with the archived table first each
    ''' time.
    ''' </summary>
    Public Const Vers12to13S37 = "ALTER TABLE ArcP32s ADD COLUMN SPBPRec CURRENCY;"
    Public Const Vers12to13S38 = "ALTER TABLE P32s ADD COLUMN SPBPRec CURRENCY;"
    Public Const Vers12to13S39 = "ALTER TABLE ArcP32s ADD COLUMN SPBPNIComp CURRENCY;"
    Public Const Vers12to13S40 = "ALTER TABLE P32s ADD COLUMN SPBPNIComp CURRENCY;"
    ''' <summary>
    ''' The only ALTER COLUMN here. It changes the type of an existing column instead of adding one,
    ''' and moving from TEXT to MEMO removes the 255-character limit of TEXT.
    ''' </summary>
    Public Const Vers13to14S1 = "ALTER TABLE Payrolls ALTER COLUMN EncSenderPassword MEMO;"

    ''' <summary>
    ''' Brings both PrevFigures tables up to date with PFTDSPBP and PNonNICTermPayt.
    ''' </summary>
    Public Const Vers14to15S1 = "ALTER TABLE ArcPrevFigures ADD COLUMN PFTDSPBP CURRENCY;"
    Public Const Vers14to15S2 = "ALTER TABLE ArcPrevFigures ADD COLUMN PNonNICTermPayt CURRENCY;"
    Public Const Vers14to15S3 = "ALTER TABLE PrevFigures ADD COLUMN PFTDSPBP CURRENCY;"
    Public Const Vers14to15S4 = "ALTER TABLE PrevFigures ADD COLUMN PNonNICTermPayt CURRENCY;"

    ''' <summary>
    ''' EmailPaySlip is added as BIT, while Email and EmailPassword are added as TEXT(255), on both
    ''' employee tables.
    ''' </summary>
    Public Const Vers15to16S1 = "ALTER TABLE Employees ADD COLUMN EmailPaySlip BIT;"
    Public Const Vers15to16S2 = "ALTER TABLE ArcEmployees ADD COLUMN EmailPaySlip BIT;"
    Public Const Vers15to16S3 = "ALTER TABLE Employees ADD COLUMN Email TEXT(255);"
    Public Const Vers15to16S4 = "ALTER TABLE ArcEmployees ADD COLUMN Email TEXT(255);"
    Public Const Vers15to16S5 = "ALTER TABLE Employees ADD COLUMN EmailPassword TEXT(255);"
    Public Const Vers15to16S6 = "ALTER TABLE ArcEmployees ADD COLUMN EmailPassword TEXT(255);"

    ''' <summary>
    ''' PTtoFUST and FUSTtoUEL are added to the live, archived and deleted NI letter tables.
    ''' </summary>
    Public Const Vers16to17S1 = "ALTER TABLE NILettersV ADD COLUMN PTtoFUST CURRENCY;"
    Public Const Vers16to17S2 = "ALTER TABLE ArcNILettersV ADD COLUMN PTtoFUST CURRENCY;"
    Public Const Vers16to17S3 = "ALTER TABLE DeletedNILettersV ADD COLUMN PTtoFUST CURRENCY;"
    Public Const Vers16to17S4 = "ALTER TABLE NILettersV ADD COLUMN FUSTtoUEL CURRENCY;"
    Public Const Vers16to17S5 = "ALTER TABLE ArcNILettersV ADD COLUMN FUSTtoUEL CURRENCY;"
    Public Const Vers16to17S6 = "ALTER TABLE DeletedNILettersV ADD COLUMN FUSTtoUEL CURRENCY;"

    ''' <summary>
    ''' This is not an upgrade step. It binds four positional parameters: the new Amount, a
    ''' StatType, a start date, and the old Amount. Only rows that are unpaid and unlinked (False or
    ''' NULL both count) and that belong to that StatType, start on or after the date, and currently
    ''' hold the old amount are changed. For example, with parameters 120, type, date and 110, rows
    ''' holding 110 become 120 and rows holding 115 stay as they are.
    ''' </summary>
    Public Const UpdateStats = "UPDATE SchedRec SET  Amount=? WHERE (SchedRec.IsPaid=False OR SchedRec.IsPaid IS NULL) AND (SchedRec.IsLinked=False OR SchedRec.IsLinked Is Null) AND StatID IN (SELECT StatID FROM Statutory WHERE StatType=?)  AND SchedRec.StartDate>=?  AND SchedRec.Amount=?;"

    ''' <summary>
    ''' Adds SNCPYTD and FTD_SNCPYTD to the three payment tables, following the same pattern as the
    ''' SPBP columns in step 12 to 13.
    ''' </summary>
    Public Const Vers18to19S1 = "ALTER TABLE Payments ADD COLUMN SNCPYTD CURRENCY;"
    Public Const Vers18to19S2 = "ALTER TABLE ArcPayments ADD COLUMN SNCPYTD CURRENCY;"
    Public Const Vers18to19S3 = "ALTER TABLE DeletedPayments ADD COLUMN SNCPYTD CURRENCY;"
    Public Const Vers18to19S4 = "ALTER TABLE Payments ADD COLUMN FTD_SNCPYTD CURRENCY;"
    Public Const Vers18to19S5 = "ALTER TABLE ArcPayments ADD COLUMN FTD_SNCPYTD CURRENCY;"
    Public Const Vers18to19S6 = "ALTER TABLE DeletedPayments ADD COLUMN FTD_SNCPYTD CURRENCY;"
    Public Const Vers18to19S7 = "ALTER TABLE ArcP32s ADD COLUMN SNCPRec CURRENCY;"
    Public Const Vers18to19S8 = "ALTER TABLE P32s ADD COLUMN SNCPRec CURRENCY;"
    Public Const Vers18to19S9 = "ALTER TABLE ArcP32s ADD COLUMN SNCPNIComp CURRENCY;"
    Public Const Vers18to19S10 = "ALTER TABLE P32s ADD COLUMN SNCPNIComp CURRENCY;"
    ''' <summary>
    ''' P60s receives both SPBPYTD and SNCPYTD in this group.
    ''' </summary>
    Public Const Vers18to19S11 = "ALTER TABLE P60s ADD COLUMN SPBPYTD CURRENCY;"
    Public Const Vers18to19S12 = "ALTER TABLE P60s ADD COLUMN SNCPYTD CURRENCY;"
    Public Const Vers18to19S13 = "ALTER TABLE ArcPrevFigures ADD COLUMN PFTDSNCP CURRENCY;"
    Public Const Vers18to19S14 = "ALTER TABLE PrevFigures ADD COLUMN PFTDSNCP CURRENCY;"

    ''' <summary>
    ''' ST and STtoLEL, as CURRENCY, go onto all three NI letter tables.
    ''' </summary>
    Public Const Vers19to20S1 = "ALTER TABLE NILettersV ADD COLUMN ST CURRENCY;"
    Public Const Vers19to20S2 = "ALTER TABLE ArcNILettersV ADD COLUMN ST CURRENCY;"
    Public Const Vers19to20S3 = "ALTER TABLE DeletedNILettersV ADD COLUMN ST CURRENCY;"
    Public Const Vers19to20S4 = "ALTER TABLE NILettersV ADD COLUMN STtoLEL CURRENCY;"
    Public Const Vers19to20S5 = "ALTER TABLE ArcNILettersV ADD COLUMN STtoLEL CURRENCY;"
    Public Const Vers19to20S6 = "ALTER TABLE DeletedNILettersV ADD COLUMN STtoLEL CURRENCY;"

    ''' <summary>
    ''' WorkPlacePC is limited to ten characters on both employee tables.
    ''' </summary>
    Public Const Vers20to21S1 = "ALTER TABLE Employees ADD COLUMN WorkPlacePC TEXT(10);"
    Public Const Vers20to21S2 = "ALTER TABLE ArcEmployees ADD COLUMN WorkPlacePC TEXT(10);"


    ''' <summary>
    ''' Equals the target of the last group here, Vers20to21.
    ''' </summary>
    Public Const MaxVersion As Integer = 21
End Module
