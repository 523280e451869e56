''' <summary>
''' Holds the program's SQL as string constants in Access SQL (DELETE *, IIF, IsNull, table!field,
''' PARAMETERS clauses), grouped by area: submission flags, payrolls, P32s, employees, payments,
''' statutory records, auto-enrolment, P60s, year end, archiving, deleted-payment copies, payrolled
''' cars, reports and exports. No code in the module runs them; callers pass each string to a
''' command and supply values in the order the ? markers appear, and bracketed names such as [prID]
''' that are not columns also act as parameters. Several constants work in sequence. The SET*SUB
''' queries stamp rows with a submission ID, and the CLEAR*SUB queries match that same ID to undo
''' them. GETIDENTITY reads the key produced by an insert on the same connection. The ARCHIVE*
''' queries all take an archive ID and then a payroll ID, and copy live rows into the Arc tables.
''' Many strings repeat long column lists, so a column change to a table must be made in every
''' string that names it.
''' </summary>
Module Queries

    ''' <summary>
    ''' Returns the autonumber value most recently generated on the same connection, so it only has
    ''' meaning when run on the connection that has just executed an insert such as INSERTSUB or
    ''' CREATEYEAREND, before any other insert happens there.
    ''' </summary>
    Public Const GETIDENTITY As String = "SELECT @@IDENTITY AS ID"

    ''' <summary>
    ''' Counts a payroll's payments whose FPSSubmitted is False. Grouping by payrollID and
    ''' FPSSubmitted means a payroll with nothing pending returns no row rather than a zero.
    ''' Payments with a null flag form their own group, which the HAVING test does not keep.
    ''' </summary>
    Public Const GETNOTOBESUB As String = "SELECT Count(payments.paymentID) AS NoRec FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID GROUP BY employees.payrollID, payments.FPSSubmitted HAVING (((employees.payrollID)=?) AND ((payments.FPSSubmitted)=False));"
    ''' <summary>
    ''' Uses the same grouping without the flag test, so one count row comes back per distinct
    ''' FPSSubmitted value. A payroll holding both submitted and unsubmitted payments returns two
    ''' rows, for example counts 5 and 2. A payroll with no payments returns none.
    ''' </summary>
    Public Const GETNOPYMTS As String = "SELECT Count(payments.paymentID) AS NoRec FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID GROUP BY employees.payrollID, payments.FPSSubmitted HAVING ((employees.payrollID)=?);"

    ''' <summary>
    ''' Marks starters as submitted under the ID in the first ?, then binds prID, lsID and psID in
    ''' that order. An employee qualifies when it is in the payroll and either its leaveDateSubID
    ''' equals lsID or any of its payments has SubID psID. The LEFT JOIN lets employees with no
    ''' payments qualify through the leave ID. Rows already flagged are skipped, so a rerun keeps
    ''' the earlier ID. SETLEAVESUB and SETSUBMITTED write the IDs this matches, so they have to run
    ''' first.
    ''' </summary>
    Public Const SETSTARTERSUB As String = "UPDATE employees SET employees.startDateSubmitted = 1, employees.startDateSubID=? WHERE  employees.employeeID IN (SELECT employees.employeeID FROM employees LEFT JOIN payments ON employees.employeeID = payments.employeeID WHERE employees.payrollID=[prID] AND (employees.leaveDateSubID=[lsID] OR payments.SubID=[psID])) AND (employees.startDateSubmitted IS NULL or employees.startDateSubmitted=0);"
    ''' <summary>
    ''' Flags every employee of the payroll who has a leave date whose submission is still null or
    ''' 0. Bind the submission ID first and the payrollID second. Employees without a leaveDate are
    ''' never touched.
    ''' </summary>
    Public Const SETLEAVESUB As String = "UPDATE employees SET employees.leaveDateSubmitted = 1, employees.leaveDateSubID=? WHERE (((employees.payrollID)=?) AND (NOT (employees.leaveDate IS NULL)) AND ((employees.leaveDateSubmitted) Is Null Or (employees.leaveDateSubmitted)=0));"
    ''' <summary>
    ''' Stamps each unsubmitted payment (flag null or 0) of the payroll's employees with the
    ''' submission ID. Bind the ID first and the payrollID second. Payments already at 1 keep their
    ''' existing SubID.
    ''' </summary>
    Public Const SETSUBMITTED As String = "UPDATE employees INNER JOIN payments ON employees.employeeID = payments.employeeID SET payments.FPSSubmitted = 1, payments.SubID=? WHERE (((payments.FPSSubmitted) Is Null Or (payments.FPSSubmitted)=0) AND ((employees.payrollID)=?));"
    ''' <summary>
    ''' Marks payrolled cars complete for employees tied to this submission through their starter,
    ''' leaver or payment submission IDs. Binds the car's FPSSubID first, then prID, ssID, lsID and
    ''' psID. Cars already complete are left alone. It reads IDs stamped by the three employee and
    ''' payment SET queries, so it belongs after them.
    ''' </summary>
    Public Const SETPRCARSSUB As String = "UPDATE PayrolledCars SET PayrolledCars.FPSComplete = 1, PayrolledCars.FPSSubID = ? WHERE empID IN (SELECT employees.employeeID FROM employees LEFT JOIN payments ON employees.employeeID = payments.employeeID WHERE employees.payrollID=[prID] AND (employees.startDateSubID=[ssID] OR employees.leaveDateSubID=[lsID] OR payments.SubID=[psID])) AND (FPSComplete IS NULL or FPScomplete=0);"
    ''' <summary>
    ''' Reverses SETSTARTERSUB for one submission. Only employees of the payroll whose
    ''' startDateSubID equals the given ID are reset, so starters submitted under other IDs stay
    ''' flagged. Bind payrollID, then the submission ID.
    ''' </summary>
    Public Const CLEARSTARTERSUB As String = "UPDATE employees SET employees.startDateSubmitted = 0, employees.startDateSubID=Null WHERE (((employees.payrollID)=?) AND ((employees.startDateSubID) = ?));"
    ''' <summary>
    ''' Reverses SETLEAVESUB for a single submission ID, with the same payrollID-then-ID parameter
    ''' order as CLEARSTARTERSUB.
    ''' </summary>
    Public Const CLEARLEAVESUB As String = "UPDATE employees SET employees.leaveDateSubmitted = 0, employees.leaveDateSubID=Null WHERE (((employees.payrollID)=?) AND ((employees.leaveDateSubID) = ?));"
    ''' <summary>
    ''' Reverses SETSUBMITTED. It resets only the payroll's payments that carry this SubID, so
    ''' payments belonging to other submissions stay flagged.
    ''' </summary>
    Public Const CLEARSUB As String = "UPDATE employees INNER JOIN payments ON employees.employeeID = payments.employeeID SET payments.FPSSubmitted = 0, payments.SubID = Null WHERE (((employees.payrollID)=?) AND ((payments.SubID)=?));"
    ''' <summary>
    ''' Reverses SETPRCARSSUB for cars of the payroll's employees whose FPSSubID matches. The join
    ''' to employees is what lets a payrollID filter a table that only holds empID.
    ''' </summary>
    Public Const CLEARPRCARSSUB As String = "UPDATE PayrolledCars INNER JOIN employees ON PayrolledCars.empID = employees.employeeID SET PayrolledCars.FPSComplete = 0, PayrolledCars.FPSSubID = Null WHERE (((employees.payrollID)=?) AND ((PayrolledCars.FPSSubID)=?));"
    ''' <summary>
    ''' Counts every payment of the payroll dated on or after the given date, whatever its
    ''' FPSSubmitted value. With no GROUP BY, an empty match still returns a single row holding 0.
    ''' </summary>
    Public Const GONOOFSUBMITTEDPAYMENTS As String = "SELECT Count(payments.paymentID) AS NoOfSub FROM payments INNER JOIN employees ON payments.employeeID = employees.employeeID WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=?));"
    ''' <summary>
    ''' Per-employee form of the same count; bind employeeID, then the earliest date.
    ''' </summary>
    Public Const GONOOFSUBMITTEDPAYMENTSFOREMP As String = "SELECT Count(payments.paymentID) AS NoOfSub FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?));"
    ''' <summary>
    ''' Returns the stored mark and its hwID for a payroll and Type pair, bound in that order. No
    ''' row means nothing is stored yet for that pair.
    ''' </summary>
    Public Const HIGHWATERMARK As String = "SELECT HighWaterMark.HighWaterMark, HighWaterMark.hwID FROM HighWaterMark WHERE (((HighWaterMark.payrollID)=?) AND ((HighWaterMark.Type)=?));"

    ''' <summary>
    ''' COUNT without GROUP BY, so a payroll with no employees gives one row of 0 rather than an
    ''' empty result.
    ''' </summary>
    Public Const NOEMPS As String = "SELECT Count(employees.employeeID) AS NoRecs FROM employees WHERE  (((employees.payrollID)=?));"
    ''' <summary>
    ''' With no WHERE, the count covers the whole payrolls table and always yields exactly one row.
    ''' </summary>
    Public Const NO_PAYROLLS As String = "SELECT COUNT(payRollID) AS NoPayrolls FROM payrolls "
    ''' <summary>
    ''' Lists each payroll that still has FPS work: an employee with a leave date not yet submitted,
    ''' or a payment whose FPSSubmitted is null or 0. DISTINCT collapses several such employees into
    ''' one payroll row.
    ''' </summary>
    Public Const FPSPAYROLLS As String = "SELECT DISTINCT payrollID FROM Employees WHERE ((Not (Employees.leaveDate) Is Null) AND ((Employees.leaveDateSubmitted) Is Null Or (Employees.leaveDateSubmitted)=0)) OR (((Employees.employeeID) In (SELECT employeeID FROM Payments WHERE payments.FPSSubmitted Is Null Or payments.FPSSubmitted=0)));"
    ''' <summary>
    ''' Applies the FPSPAYROLLS test but returns the distinct CurrTaxYrEndDate values of the
    ''' matching payrolls. More than one row means pending work spans payrolls on different tax
    ''' years.
    ''' </summary>
    Public Const FPSPAYROLLSTAXYEAR As String = "SELECT DISTINCT Payrolls.CurrTaxYrEndDate FROM Employees INNER JOIN Payrolls ON Employees.PayrollID=Payrolls.PayrollID WHERE ((Not (Employees.leaveDate) Is Null) AND ((Employees.leaveDateSubmitted) Is Null Or (Employees.leaveDateSubmitted)=0)) OR (((Employees.employeeID) In (SELECT employeeID FROM Payments WHERE payments.FPSSubmitted Is Null Or payments.FPSSubmitted=0)));"

    ''' <summary>
    ''' Lists every payroll, ordered by name and then office reference, so payrolls with equal names
    ''' still sort in a fixed order.
    ''' </summary>
    Public Const LISTPAYROLLS As String = "SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef"

    ''' <summary>
    ''' Suffix letters name the filters: N adds a name LIKE, R adds an office-reference LIKE, and NR
    ''' uses both, bound name first. LIKE treats the bound value as a pattern, so any wildcard has
    ''' to be part of the string passed in.
    ''' </summary>
    Public Const LISTPAYROLLS_NR As String = "SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE payrolls.payrollName LIKE ? AND payrolls.HMRCOfficeRef LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef"
    ''' <summary>
    ''' Name filter only; one parameter.
    ''' </summary>
    Public Const LISTPAYROLLS_N As String = "SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE payrolls.payrollName LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef"
    ''' <summary>
    ''' Office-reference filter only; one parameter.
    ''' </summary>
    Public Const LISTPAYROLLS_R As String = "SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE payrolls.HMRCOfficeRef LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef"

    ''' <summary>
    ''' The E variants keep only payrolls whose Ceased is null or 0, so a payroll with no Ceased
    ''' value counts as active.
    ''' </summary>
    Public Const LISTPAYROLLS_E As String = "SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE (payrolls.Ceased Is Null OR payrolls.Ceased=0) ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef"

    ''' <summary>
    ''' Active payrolls filtered by name and then by reference, bound in that order.
    ''' </summary>
    Public Const LISTPAYROLLS_ENR As String = "SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE (payrolls.Ceased Is Null OR payrolls.Ceased=0) AND payrolls.payrollName LIKE ? AND payrolls.HMRCOfficeRef LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef"
    ''' <summary>
    ''' Active payrolls filtered by name alone.
    ''' </summary>
    Public Const LISTPAYROLLS_EN As String = "SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE (payrolls.Ceased Is Null OR payrolls.Ceased=0) AND payrolls.payrollName LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef"
    ''' <summary>
    ''' Active payrolls filtered by office reference alone.
    ''' </summary>
    Public Const LISTPAYROLLS_ER As String = "SELECT payrolls.payrollID, payrolls.payrollName, payrolls.HMRCOfficeRef, payrolls.HMRCOfficeNo FROM payrolls WHERE (payrolls.Ceased Is Null OR payrolls.Ceased=0) AND payrolls.HMRCOfficeRef LIKE ? ORDER BY payrolls.payrollName, payrolls.HMRCOfficeRef"

    ''' <summary>
    ''' Full payroll row by its key; no row when the ID does not exist.
    ''' </summary>
    Public Const GETPAYROLL As String = "SELECT payrolls.* FROM payrolls WHERE (((payrolls.payrollID)=?));"
    ''' <summary>
    ''' Deletes from payrolls alone. Rows in other tables that refer to the payroll are not named in
    ''' this statement.
    ''' </summary>
    Public Const DELETEPAYROLL As String = "DELETE * FROM payrolls WHERE (((payrolls.payrollID)=?));"

    ''' <summary>
    ''' Clears defDate for one payroll chosen by its ID.
    ''' </summary>
    Public Const CLEARDEFDATE As String = "UPDATE payrolls SET defDate = NULL WHERE (((payrolls.payrollID)=?));"
    ''' <summary>
    ''' Clears defDate where the text HMRCOfficeNo &amp; '/' &amp; HMRCOfficeRef equals the
    ''' parameter. For example, office number 123 and reference AB456 give '123/AB456', which must
    ''' be passed exactly. Every payroll sharing that text is cleared.
    ''' </summary>
    Public Const CLEARDEFDATEPR As String = "UPDATE payrolls SET payrolls.defDate = Null WHERE [payrolls]![HMRCOfficeNo] & '/' & [payrolls]![HMRCOfficeRef]=?;"
    ''' <summary>
    ''' Bind the new date first and the payrollID second, matching the order of the ? markers.
    ''' </summary>
    Public Const UPDATEDEFDATE As String = "UPDATE payrolls SET defDate = ? WHERE (((payrolls.payrollID)=?));"

    ''' <summary>
    ''' Reads one payroll's current tax-year end date.
    ''' </summary>
    Public Const GETTAXYEAR As String = "SELECT payrolls.CurrTaxYrEndDate FROM payrolls WHERE (((payrolls.payrollID)=?));"
    ''' <summary>
    ''' Bind the new end date first, then the payrollID.
    ''' </summary>
    Public Const SETTAXYEAR As String = "UPDATE payrolls SET CurrTaxYrEndDate = ? WHERE (((payrolls.payrollID)=?));"

    ''' <summary>
    ''' Applies the FPSPAYROLLS test across all payrolls but counts employees. Each employee row is
    ''' tested once, so an employee meeting both conditions adds 1, not 2.
    ''' </summary>
    Public Const COUNTNONSUBEMPLOYEEPERTOTAL As String = "SELECT Count(*) AS NoRecs FROM Employees WHERE ((Not (Employees.leaveDate) Is Null) AND ((Employees.leaveDateSubmitted) Is Null Or (Employees.leaveDateSubmitted)=0)) OR (((Employees.employeeID) In (SELECT employeeID FROM Payments WHERE payments.FPSSubmitted Is Null Or payments.FPSSubmitted=0)));"

    ''' <summary>
    ''' Returns every P32 row of a payroll, in no fixed order.
    ''' </summary>
    Public Const LISTP32S As String = "SELECT P32s.* FROM P32s WHERE (((P32s.payrollID)=?));"
    ''' <summary>
    ''' Identifies one P32 period by payroll, tax-year start and month number, bound in that order.
    ''' </summary>
    Public Const GETP32REC As String = "SELECT P32s.* FROM P32s WHERE (((P32s.payrollID)=?) AND ((P32s.TYStartDate)=?) AND ((P32s.MonthNo)=?));"
    ''' <summary>
    ''' Removes every P32 row of the payroll. ARCHIVEP32S selects the same set with the same
    ''' payrollID test.
    ''' </summary>
    Public Const DELETEP32S As String = "DELETE * FROM P32s WHERE (((P32s.payrollID)=?));"
    ''' <summary>
    ''' Removes a single P32 row by its key.
    ''' </summary>
    Public Const DELETEP32 As String = "DELETE * FROM P32s WHERE (((P32s.P32ID)=?));"
    ''' <summary>
    ''' Sums the recovered and compensation columns across the tax year up to and including the
    ''' given month, so MonthNo 3 covers months 1 to 3 of that TYStartDate. SUM over no rows gives
    ''' null rather than 0. Bind payrollID, TYStartDate, MonthNo.
    ''' </summary>
    Public Const GETP32INFOFOREPS As String = "SELECT Sum(P32s.SSPRec) AS SumOfSSPRec, Sum(P32s.SMPRec) AS SumOfSMPRec, Sum(P32s.SMPNIComp) AS SumOfSMPNIComp, Sum(P32s.OSPPRec) AS SumOfOSPPRec, Sum(P32s.OSPPNIComp) AS SumOfOSPPNIComp, Sum(P32s.ASPPRec) AS SumOfASPPRec, Sum(P32s.ASPPNIComp) AS SumOfASPPNIComp, Sum(P32s.SAPRec) AS SumOfSAPRec, Sum(P32s.SAPNIComp) AS SumOfSAPNIComp, Sum(P32s.CISDedMade) AS SumOfCISDedMade, Sum(P32s.CISDedSuffered) AS SumOfCISDedSuffered, Sum(P32s.SPBPRec) AS SumOfSPBPRec, Sum(P32s.SPBPNIComp) AS SumOfSPBPNIComp, Sum(P32s.SNCPRec) AS SumOfSNCPRec, Sum(P32s.SNCPNIComp) AS SumOfSNCPNIComp FROM P32s WHERE P32s.payrollID=? AND P32s.TYStartDate=? AND P32s.MonthNo<=?;"
    ''' <summary>
    ''' Totals a payroll's payments dated between the two bounds, both inclusive. There is no join
    ''' to NILettersV, so each payment counts once. Bind payrollID, from date, to date.
    ''' </summary>
    Public Const P32DETAILS As String = "SELECT SUM(Payments.NonNICTermPayt) AS NonNICTP, Sum(payments.TaxDeductedOrRefunded) AS TDOR, Sum(payments!StudentLoanRecovered) AS SLR, Sum(payments!PostGradLoan) AS PGL FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?));"
    ''' <summary>
    ''' Adds employer and employee NI across every NI letter row of the payroll's payments in the
    ''' range, so a payment with two letters contributes two rows. If either column sums to null,
    ''' the + makes the whole total null.
    ''' </summary>
    Public Const P32DETAILSNI As String = "SELECT Sum(NILettersV!EmrConts)+Sum(NILettersV!EmeConts) AS TEMIP FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?));"
    ''' <summary>
    ''' Same joins and date range as P32DETAILSNI, but returns gross-for-NI and employer NI as
    ''' separate sums instead of one combined figure.
    ''' </summary>
    Public Const ALPAYBILLDETAILS As String = "SELECT Sum(NILettersV.GrossForNI) AS TGFNI, Sum(NILettersV.EmrConts) AS TEmprNIC FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?));"
    ''' <summary>
    ''' Sums ALDueThisMonth over the payroll's P32 rows for the tax year whose PymtToDt is strictly
    ''' before the given date, so only earlier periods count. The result is null when there are
    ''' none.
    ''' </summary>
    Public Const P32PREVAPPLEVYDUE As String = "SELECT Sum(P32s.ALDueThisMonth) AS SumOfALDueThisMonth FROM P32s WHERE P32s.payrollID=? AND P32s.TYStartDate=? AND PymtToDt<?"

    '               Submission Queries
    Public Const INSERTSUB As String = "INSERT INTO submissions([SenderID], [SubmissionType], [TimeStamp], [xmlFile], [RecFile], [documentRef], [status]) VALUES (?, ?, ?, ?, ?, ?, ?);"
    ''' <summary>
    ''' Finds a submission by type, sender and the whole stored XML text, bound in that order.
    ''' Identical submissions stored twice both match.
    ''' </summary>
    Public Const GETSUBID As String = "SELECT submissions.subID FROM submissions WHERE submissions.SubmissionType=? AND submissions.SenderID=? AND submissions.xmlFile=?;"
    ''' <summary>
    ''' Links one payment to a submission; bind SubID first, then paymentID. Unlike SETSUBMITTED, it
    ''' leaves FPSSubmitted unchanged.
    ''' </summary>
    Public Const SETSUB As String = "UPDATE Payments SET SubID=? WHERE paymentID=?;"
    ''' <summary>
    ''' Reads the sender stored on one submission row.
    ''' </summary>
    Public Const SENDERIDFORSUB As String = "SELECT submissions.SenderID FROM submissions WHERE submissions.subID=?;"

    '               Employee queries
    Public Const EIDFOREXTREF As String = "SELECT employees.employeeID FROM employees WHERE employees.ExternalEmployeeRef=? AND employees.payrollID=?;"
    ''' <summary>
    ''' Resolves an employee within one payroll by PayId. Bind the key value first and the payrollID
    ''' second, as in the other EIDFOR lookups, so the same PayId in two payrolls never clashes.
    ''' </summary>
    Public Const EIDFORPAYID As String = "SELECT employees.employeeID FROM employees WHERE employees.PayId=? AND employees.payrollID=?;"
    ''' <summary>
    ''' Same lookup keyed on NINO. Several rows come back if the payroll holds that NINO more than
    ''' once.
    ''' </summary>
    Public Const EIDFORNI As String = "SELECT employees.employeeID FROM employees WHERE employees.NINO=? AND employees.payrollID=?;"
    ''' <summary>
    ''' Previous-figures row for an employee within a payroll; bind empID, then prID.
    ''' </summary>
    Public Const GETPFIDFOREMPLOYEE As String = "SELECT pfID FROM PrevFigures WHERE empID=? AND prID=?;"
    ''' <summary>
    ''' Slim employee list for one payroll, sorted by surname and then both forenames. It carries
    ''' the leave date and its submitted flag next to the name fields.
    ''' </summary>
    Public Const LISTEMPLOYEES As String = "SELECT employees.employeeID, employees.PaymentToNonInd, employees.Fore1, employees.Fore2, employees.Sur, employees.Initials AS Initials, employees.leaveDate, employees.leaveDateSubmitted, employees.PayId FROM employees WHERE (((employees.payrollID)=?)) ORDER BY employees.Sur ASC, employees.Fore1 ASC, employees.Fore2 ASC;"
    ''' <summary>
    ''' Every employee of the payroll with its PrevFigures columns. The LEFT JOIN keeps employees
    ''' without a PrevFigures row, whose figures then read as null.
    ''' </summary>
    Public Const LISTFULLEMPLOYEES As String = "SELECT employees.*, PrevFigures.* FROM employees LEFT JOIN PrevFigures ON employees.employeeID = PrevFigures.empID WHERE (((employees.payrollID)=?));"

    ''' <summary>
    ''' Employees of the payroll with unsent FPS data. The first half takes unsubmitted leavers and
    ''' the second takes anyone with an unsubmitted payment. UNION, unlike UNION ALL, removes
    ''' duplicate rows, so an employee with several unsent payments, or who is also an unsent
    ''' leaver, appears once. ParamprID is named in both halves.
    ''' </summary>
    Public Const NOSUBEMPLOYEESLIST As String = "SELECT employees.*, PrevFigures.* FROM employees LEFT JOIN PrevFigures ON employees.employeeID = PrevFigures.empID WHERE (((employees.payrollID)=[ParamprID]) AND (Not (employees.leaveDate) Is Null) AND ((employees.leaveDateSubmitted) Is Null Or (employees.leaveDateSubmitted)=0)) UNION SELECT employees.*, PrevFigures.* FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) LEFT JOIN PrevFigures ON employees.employeeID = PrevFigures.empID WHERE (((payments.FPSSubmitted) Is Null Or (payments.FPSSubmitted)=0) AND ((employees.payrollID)=[ParamprID]));"

    ''' <summary>
    ''' One employee with its PrevFigures columns. The LEFT JOIN still returns the employee when no
    ''' PrevFigures row exists.
    ''' </summary>
    Public Const GETEMPLOYEE As String = "SELECT employees.*, PrevFigures.* FROM employees LEFT JOIN PrevFigures ON employees.employeeID = PrevFigures.empID WHERE (((employees.employeeID)=[?]));"

    ''' <summary>
    ''' Bind the new leave date first and the employeeID second; passing null sets the date to null.
    ''' </summary>
    Public Const UPDATELEAVINGDATE As String = "UPDATE employees SET leaveDate=? WHERE employeeID=?;"
    ''' <summary>
    ''' Sets HoursWorked only when it is null or an empty string, so a stored value is never
    ''' overwritten. Bind hours, then employeeID.
    ''' </summary>
    Public Const UPDATEHOURSWORKED As String = "UPDATE employees SET employees.HoursWorked = ? WHERE employees.employeeID=? AND (employees.HoursWorked Is Null OR employees.HoursWorked='');"
    ''' <summary>
    ''' Removes one employee row by its key.
    ''' </summary>
    Public Const DELETEEMPLOYEE As String = "DELETE * FROM employees WHERE (((employees.employeeID)=?));"

    ''' <summary>
    ''' Counts the employees an incoming tax code would update: those in payrolls whose office text
    ''' equals the first parameter, matched by NINO or PayId. For example, '123/AB456' with a NINO
    ''' and a PayId counts an employee that matches either identifier. UPDTAXCODE uses the same
    ''' WHERE, so this count predicts its row count.
    ''' </summary>
    Public Const NOUPDTAXCODE As String = "SELECT COUNT(employeeID) AS NoUpds FROM employees INNER JOIN Payrolls ON employees.payrollID = Payrolls.payrollID WHERE ((([payrolls]![HMRCOfficeNo] & '/' & [payrolls]![HMRCOfficeRef])=?) AND (((employees.NINO)=?) OR ((employees.PayId)=?)));"
    ''' <summary>
    ''' The TM form drops the office test, so it counts matches by NINO or PayId across every
    ''' payroll.
    ''' </summary>
    Public Const NOUPDTAXCODETM As String = "SELECT COUNT(employeeID) AS NoUpds FROM employees INNER JOIN Payrolls ON employees.payrollID = Payrolls.payrollID WHERE (((employees.NINO)=?) OR ((employees.PayId)=?));"
    ''' <summary>
    ''' Applies the code and basis to the same rows NOUPDTAXCODE counts. Bind TaxCode, basis, office
    ''' text, NINO, PayId.
    ''' </summary>
    Public Const UPDTAXCODE As String = "UPDATE employees INNER JOIN Payrolls ON employees.payrollID = Payrolls.payrollID SET employees.TaxCode = ?, employees.BasisNonCumulative = ? WHERE ((([payrolls]![HMRCOfficeNo] & '/' & [payrolls]![HMRCOfficeRef])=?) AND (((employees.NINO)=?) OR ((employees.PayId)=?)));"
    ''' <summary>
    ''' Payroll-independent update paired with NOUPDTAXCODETM; bind TaxCode, basis, NINO, PayId. The
    ''' inner join still limits it to employees whose payroll row exists.
    ''' </summary>
    Public Const UPDTAXCODETM As String = "UPDATE employees INNER JOIN Payrolls ON employees.payrollID = Payrolls.payrollID SET employees.TaxCode = ?, employees.BasisNonCumulative = ? WHERE (((employees.NINO)=?) OR ((employees.PayId)=?));"
    ''' <summary>
    ''' Direct update by employee key; bind TaxCode, basis, employeeID.
    ''' </summary>
    Public Const UPDTAXCODEID As String = "UPDATE employees SET employees.TaxCode = ?, employees.BasisNonCumulative = ? WHERE employeeID=?;"

    ''' <summary>
    ''' Wipes the P45 fields of a payroll's employees whose P45LeavingDate is before the cut-off.
    ''' Rows with a null leaving date fail the &lt; test and keep their values.
    ''' </summary>
    Public Const CLEARP45 As String = "UPDATE employees SET P45TaxCode=NULL, P45BasisNonCumulative=NULL, P45TotalPay=NULL, P45TotalTax=NULL, P45LeavingDate=NULL WHERE payrollID=? AND P45LeavingDate<?;"

    ''' <summary>
    ''' One employee's payments from a given date onward, oldest first; paymentID decides the order
    ''' of same-day payments.
    ''' </summary>
    Public Const PAYMTSUMM As String = "SELECT payments.PmtDate, payments.MonthNo, payments.WeekNo, payments.TaxablePay, payments.TaxDeductedOrRefunded FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?)) ORDER BY payments.PmtDate, payments.paymentID;"

    ''' <summary>
    ''' Flags one payment as printed. Its single parameter, written as prID, is compared with
    ''' paymentID.
    ''' </summary>
    Public Const SETPAYSLIPPRINTED As String = "UPDATE payments SET payments.Printed = 1 WHERE (((payments.paymentID)=[prID]));"
    ''' <summary>
    ''' Flags every unprinted payment of the payroll. Run it after PAYSLIPSDATA has read the same
    ''' unprinted set, because that query returns nothing afterwards.
    ''' </summary>
    Public Const SETPAYSLIPSPRINTED As String = "UPDATE (Payments INNER JOIN employees ON Payments.employeeID = employees.employeeID) INNER JOIN Payrolls ON employees.payrollID = Payrolls.payrollID SET Payments.Printed = 1 WHERE ((([Payrolls].[payrollID])=?) AND (((Payments.Printed) Is Null OR (Payments.Printed)=0)));"
    ''' <summary>
    ''' Returns one payslip row per payment. NILettersV rows are summed into EmeConts, EmeContsYTD
    ''' and GrossForNI, so every other selected column must also appear in the GROUP BY, and a new
    ''' column has to be added in both places. The LEFT join to NILettersV and the RIGHT join from
    ''' PrevFigures keep the payment when either has no rows, leaving those columns null.
    ''' </summary>
    Public Const PAYSLIPDATA As String = "SELECT Payments.paymentID, employees.employeeID, employees.PaymentToNonInd, employees.Ttl, employees.Fore1, employees.Fore2, employees.Initials, employees.Sur, employees.Address1, employees.Address2, employees.Address3, employees.Address4, employees.UKPostcode, employees.ForeignCountry, Payrolls.payrollName, Payments.PayFreq, Payments.GrossPay, Payments.SSPYTD, Payments.SMPYTD, Payments.OSPPYTD, Payments.SAPYTD, Payments.ASPPYTD, Payments.ShPPYTD, Payments.BenefitsTaxedViaPayroll, Payments.NonTaxOrNICPmt, Payments.TaxDeductedOrRefunded, Sum(NILettersV.EmeConts) AS SumOfEmeConts, Payments.StudentLoanRecovered, Payments.EmpeeContribnsPaid, Payments.EmpeeContribnsNotPaid, Payments.DednsFromNetPay, Payments.ItemsSubjectToClass1NIC, Payments.FTDGrossPay, Payments.FTD_SSPYTD, Payments.FTD_SMPYTD, Payments.FTD_SAPYTD, Payments.FTD_OSPPYTD, Payments.FTD_ASPPYTD, Payments.FTD_ShPPYTD, Payments.TaxablePay, Payments.FTDTaxablePay, Payments.TaxDeductedOrRefunded, Payments.FTDTotalTax, Sum(NILettersV.EmeContsYTD) AS SumOfEmeContsYTD, Payments.StudentLoanRecovered, Payments.FTD_StudentLoansTD, Payments.FTD_EmpeeContribnsPaidYTD, Payments.FTD_EmpeeContribnsNotPaidYTD, Sum(NILettersV.GrossForNI) AS SumOfGrossForNI, employees.NINO, Payments.MonthNo, Payments.WeekNo, Payments.PmtDate, Payments.TaxCode, Payments.BasisNonCumulative, Payments.PayId, Payments.BasicPay, Payments.Overtime, Payments.Bonus, PrevFigures.PFTDTaxYearEndDate, PrevFigures.PFTDEmployeeNI, PrevFigures.PFTDEmpeePenContsUPNA, PrevFigures.PFTDEmpeePenContsNUPNA, PrevFigures.PFTDSL, PrevFigures.PFTDPGLoan, PrevFigures.PFTDDRIncome, Payments.DEA, Payments.PayAfterStatDedns, Payments.FTD_EmpeeContribnsYTD, Payments.PostGradLoan, Payments.PostGradLoanYTD, Payments.IsHours, Payments.NoHours, Payments.HourRate, Payments.OHoursAlt, Payments.OHours, Payments.OGrossPH, Payments.OGrossPHAlt, Payments.DRIncome, Payments.DRIncomeYTD, Payments.NonNICTermPayt, Payments.OffPRWrkr, Payments.TermPayt, Payments.SPBPYTD, Payments.FTD_SPBPYTD, employees.Email, employees.EmailPayslip, employees.EmailPassword, Payments.SNCPYTD, Payments.FTD_SNCPYTD FROM PrevFigures RIGHT JOIN (((Payments INNER JOIN employees ON Payments.employeeID = employees.employeeID) INNER JOIN Payrolls ON employees.payrollID = Payrolls.payrollID) LEFT JOIN NILettersV ON Payments.paymentID = NILettersV.paymentID) ON PrevFigures.empID = employees.employeeID WHERE (((Payments.paymentID)=[?])) GROUP BY Payments.paymentID, employees.employeeID, employees.PaymentToNonInd, employees.Ttl, employees.Fore1, employees.Fore2, employees.Initials, employees.Sur, employees.Address1, employees.Address2, employees.Address3, employees.Address4, employees.UKPostcode, employees.ForeignCountry, Payrolls.payrollName, Payments.PayFreq, Payments.GrossPay, Payments.SSPYTD, Payments.SMPYTD, Payments.OSPPYTD, Payments.SAPYTD, Payments.ASPPYTD, Payments.ShPPYTD, Payments.BenefitsTaxedViaPayroll, Payments.NonTaxOrNICPmt, Payments.TaxDeductedOrRefunded, Payments.StudentLoanRecovered, Payments.EmpeeContribnsPaid, Payments.EmpeeContribnsNotPaid, Payments.DednsFromNetPay, Payments.ItemsSubjectToClass1NIC, Payments.FTDGrossPay, Payments.FTD_SSPYTD, Payments.FTD_SMPYTD, Payments.FTD_SAPYTD, Payments.FTD_OSPPYTD, Payments.FTD_ASPPYTD, Payments.FTD_ShPPYTD, Payments.TaxablePay, Payments.FTDTaxablePay, Payments.TaxDeductedOrRefunded, Payments.FTDTotalTax, Payments.StudentLoanRecovered, Payments.FTD_StudentLoansTD, Payments.FTD_EmpeeContribnsPaidYTD, Payments.FTD_EmpeeContribnsNotPaidYTD, employees.NINO, Payments.MonthNo, Payments.WeekNo, Payments.PmtDate, Payments.TaxCode, Payments.BasisNonCumulative, Payments.PayId, Payments.BasicPay, Payments.Overtime, Payments.Bonus, PrevFigures.PFTDTaxYearEndDate, PrevFigures.PFTDEmployeeNI, PrevFigures.PFTDEmpeePenContsUPNA, PrevFigures.PFTDEmpeePenContsNUPNA, PrevFigures.PFTDSL, PrevFigures.PFTDPGLoan, PrevFigures.PFTDDRIncome, Payments.DEA, Payments.PayAfterStatDedns, Payments.FTD_EmpeeContribnsYTD, Payments.PostGradLoan, Payments.PostGradLoanYTD, Payments.IsHours, Payments.NoHours, Payments.HourRate, Payments.OHoursAlt, Payments.OHours, Payments.OGrossPH, Payments.OGrossPHAlt, Payments.DRIncome, Payments.DRIncomeYTD, Payments.NonNICTermPayt, Payments.OffPRWrkr, Payments.TermPayt, Payments.SPBPYTD, Payments.FTD_SPBPYTD, employees.Email, employees.EmailPayslip, employees.EmailPassword, Payments.SNCPYTD, Payments.FTD_SNCPYTD;"
    ''' <summary>
    ''' Same column list and joins as PAYSLIPDATA, but selects every payment of the payroll whose
    ''' Printed flag is null or 0. The two lists must stay identical for code reading either result
    ''' the same way.
    ''' </summary>
    Public Const PAYSLIPSDATA As String = "SELECT Payments.paymentID, employees.employeeID, employees.PaymentToNonInd, employees.Ttl, employees.Fore1, employees.Fore2, employees.Initials, employees.Sur, employees.Address1, employees.Address2, employees.Address3, employees.Address4, employees.UKPostcode, employees.ForeignCountry, Payrolls.payrollName, Payments.PayFreq, Payments.GrossPay, Payments.SSPYTD, Payments.SMPYTD, Payments.OSPPYTD, Payments.SAPYTD, Payments.ASPPYTD, Payments.ShPPYTD, Payments.BenefitsTaxedViaPayroll, Payments.NonTaxOrNICPmt, Payments.TaxDeductedOrRefunded, Sum(NILettersV.EmeConts) AS SumOfEmeConts, Payments.StudentLoanRecovered, Payments.EmpeeContribnsPaid, Payments.EmpeeContribnsNotPaid, Payments.DednsFromNetPay, Payments.ItemsSubjectToClass1NIC, Payments.FTDGrossPay, Payments.FTD_SSPYTD, Payments.FTD_SMPYTD, Payments.FTD_SAPYTD, Payments.FTD_OSPPYTD, Payments.FTD_ASPPYTD, Payments.FTD_ShPPYTD, Payments.TaxablePay, Payments.FTDTaxablePay, Payments.TaxDeductedOrRefunded, Payments.FTDTotalTax, Sum(NILettersV.EmeContsYTD) AS SumOfEmeContsYTD, Payments.StudentLoanRecovered, Payments.FTD_StudentLoansTD, Payments.FTD_EmpeeContribnsPaidYTD, Payments.FTD_EmpeeContribnsNotPaidYTD, Sum(NILettersV.GrossForNI) AS SumOfGrossForNI, employees.NINO, Payments.MonthNo, Payments.WeekNo, Payments.PmtDate, Payments.TaxCode, Payments.BasisNonCumulative, Payments.PayId, Payments.BasicPay, Payments.Overtime, Payments.Bonus, PrevFigures.PFTDTaxYearEndDate, PrevFigures.PFTDEmployeeNI, PrevFigures.PFTDEmpeePenContsUPNA, PrevFigures.PFTDEmpeePenContsNUPNA, PrevFigures.PFTDSL, PrevFigures.PFTDPGLoan, PrevFigures.PFTDDRIncome, Payments.DEA, Payments.PayAfterStatDedns, Payments.FTD_EmpeeContribnsYTD, Payments.PostGradLoan, Payments.PostGradLoanYTD, Payments.IsHours, Payments.NoHours, Payments.HourRate, Payments.OHoursAlt, Payments.OHours, Payments.OGrossPH, Payments.OGrossPHAlt, Payments.DRIncome, Payments.DRIncomeYTD, Payments.NonNICTermPayt, Payments.OffPRWrkr, Payments.TermPayt, Payments.SPBPYTD, Payments.FTD_SPBPYTD, employees.Email, employees.EmailPayslip, employees.EmailPassword, Payments.SNCPYTD, Payments.FTD_SNCPYTD FROM PrevFigures RIGHT JOIN (((Payments INNER JOIN employees ON Payments.employeeID = employees.employeeID) INNER JOIN Payrolls ON employees.payrollID = Payrolls.payrollID) LEFT JOIN NILettersV ON Payments.paymentID = NILettersV.paymentID) ON PrevFigures.empID = employees.employeeID WHERE (((Payrolls.payrollID)=?) AND (((Payments.Printed) Is Null) OR ((Payments.Printed)=0))) GROUP BY Payments.paymentID, employees.employeeID, employees.PaymentToNonInd, employees.Ttl, employees.Fore1, employees.Fore2, employees.Initials, employees.Sur, employees.Address1, employees.Address2, employees.Address3, employees.Address4, employees.UKPostcode, employees.ForeignCountry, Payrolls.payrollName, Payments.PayFreq, Payments.GrossPay, Payments.SSPYTD, Payments.SMPYTD, Payments.OSPPYTD, Payments.SAPYTD, Payments.ASPPYTD, Payments.ShPPYTD, Payments.BenefitsTaxedViaPayroll, Payments.NonTaxOrNICPmt, Payments.TaxDeductedOrRefunded, Payments.StudentLoanRecovered, Payments.EmpeeContribnsPaid, Payments.EmpeeContribnsNotPaid, Payments.DednsFromNetPay, Payments.ItemsSubjectToClass1NIC, Payments.FTDGrossPay, Payments.FTD_SSPYTD, Payments.FTD_SMPYTD, Payments.FTD_SAPYTD, Payments.FTD_OSPPYTD, Payments.FTD_ASPPYTD, Payments.FTD_ShPPYTD, Payments.TaxablePay, Payments.FTDTaxablePay, Payments.TaxDeductedOrRefunded, Payments.FTDTotalTax, Payments.StudentLoanRecovered, Payments.FTD_StudentLoansTD, Payments.FTD_EmpeeContribnsPaidYTD, Payments.FTD_EmpeeContribnsNotPaidYTD, employees.NINO, Payments.MonthNo, Payments.WeekNo, Payments.PmtDate, Payments.TaxCode, Payments.BasisNonCumulative, Payments.PayId, Payments.BasicPay, Payments.Overtime, Payments.Bonus, PrevFigures.PFTDTaxYearEndDate, PrevFigures.PFTDEmployeeNI, PrevFigures.PFTDEmpeePenContsUPNA, PrevFigures.PFTDEmpeePenContsNUPNA, PrevFigures.PFTDSL, PrevFigures.PFTDPGLoan, PrevFigures.PFTDDRIncome, Payments.DEA, Payments.PayAfterStatDedns, Payments.FTD_EmpeeContribnsYTD, Payments.PostGradLoan, Payments.PostGradLoanYTD, Payments.IsHours, Payments.NoHours, Payments.HourRate, Payments.OHoursAlt, Payments.OHours, Payments.OGrossPH, Payments.OGrossPHAlt, Payments.DRIncome, Payments.DRIncomeYTD, Payments.NonNICTermPayt, Payments.OffPRWrkr, Payments.TermPayt, Payments.SPBPYTD, Payments.FTD_SPBPYTD, employees.Email, employees.EmailPayslip, employees.EmailPassword, Payments.SNCPYTD, Payments.FTD_SNCPYTD;"
    ''' <summary>
    ''' Full payment row by its key.
    ''' </summary>
    Public Const GETEMPLOYMENT As String = "SELECT payments.* FROM payments WHERE (((payments.paymentID)=?));"
    ''' <summary>
    ''' All of an employee's payments, oldest first, with paymentID deciding the order of same-day
    ''' payments.
    ''' </summary>
    Public Const GETEMPLOYMENTS As String = "SELECT payments.* FROM payments WHERE payments.employeeID=? ORDER BY payments.PmtDate, payments.paymentID;"
    ''' <summary>
    ''' Returns one row per payment. Grouping on paymentID folds its NI letter rows into the band
    ''' sums. PayTD adds FTDTaxablePay and TaxablePay, so 5000 + 1000 gives 6000, and a null in
    ''' either gives null. The LEFT JOIN keeps payments with no letters, whose NI sums are null.
    ''' </summary>
    Public Const P11EMPLOYMENTS As String = "SELECT payments.PmtDate, payments.WeekNo, payments.MonthNo, payments.GrossPay AS Gross, payments.FTDTaxablePay+payments.TaxablePay AS PayTD, payments.TaxDeductedOrRefunded, Sum(NILettersV.GrossForNI) AS NIGross, Sum(NILettersV.LEL) AS LEL, Sum(NILettersV.LELtoST) AS LELtoST, Sum(NILettersV.LELtoPT) AS LELtoPT, Sum(NILettersV.STtoPT) AS STtoPT, Sum(NILettersV.PTtoUAP) AS PTtoUAP, Sum(NILettersV.UAPtoUEL) AS UAPtoUEL, Sum(NILettersV.OverUEL) AS OverUEL, Sum(NILettersV.EmrConts) AS EmrConts, Sum(NILettersV.EmeConts) AS EmeConts, Sum(NILettersV.DefermentRefunds) AS DefermentRefunds, payments.SSPYTD, payments.SMPYTD, payments.OSPPYTD, payments.SAPYTD, payments.ASPPYTD, payments.ShPPYTD, payments.StudentLoanRecovered, payments.PostGradLoan, payments.SPBPYTD, payments.SNCPYTD FROM payments LEFT JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE payments.employeeID=? GROUP BY payments.PmtDate, payments.WeekNo, payments.MonthNo, payments.TaxDeductedOrRefunded, NILettersV.paymentID, payments.GrossPay, payments.NonTaxOrNICPmt, payments!FTDTaxablePay, payments!TaxablePay, payments.SSPYTD, payments.SMPYTD, payments.OSPPYTD, payments.SAPYTD, payments.ASPPYTD, payments.ShPPYTD, payments.StudentLoanRecovered, payments.paymentID, payments.PostGradLoan, payments.SPBPYTD, payments.SNCPYTD ORDER BY payments.PmtDate, payments.paymentID;"
    ''' <summary>
    ''' Latest payment of an employee, whose ID is bound through the name EmpID. Access's TOP
    ''' returns every row tied on the ORDER BY values, so the paymentID DESC term is what separates
    ''' same-day payments.
    ''' </summary>
    Public Const LASTTEMPLOYMENT As String = "SELECT TOP 1 payments.* FROM payments WHERE (((payments.employeeID)=[EmpID])) ORDER BY payments.PmtDate DESC , payments.paymentID DESC;"
    ''' <summary>
    ''' Latest submitted payment other than the one given. The Iif turns a null FPSSubmitted into 0,
    ''' so unflagged rows count as unsubmitted. Bind employeeID, then the paymentID to skip.
    ''' </summary>
    Public Const LASTSUBTEMPLOYMENT As String = "SELECT TOP 1 payments.* FROM payments WHERE (((payments.employeeID)=?) AND ((payments.paymentID)<>?) AND (Iif(ISNULL(payments.FPSSubmitted),0,payments.FPSSubmitted)<>0)) ORDER BY payments.PmtDate DESC, payments.paymentID DESC;"
    ''' <summary>
    ''' Same as LASTSUBTEMPLOYMENT with no payment excluded; one parameter.
    ''' </summary>
    Public Const LASTSUBTEMPLOYMENTNOID As String = "SELECT TOP 1 payments.* FROM payments WHERE (((payments.employeeID)=?) AND (Iif(ISNULL(payments.FPSSubmitted),0,payments.FPSSubmitted)<>0)) ORDER BY payments.PmtDate DESC , payments.paymentID DESC;"

    ''' <summary>
    ''' Returns only the date of that latest submitted payment, with the same exclusion and
    ''' ordering.
    ''' </summary>
    Public Const LASTSUBTEMPLOYMENTDATE As String = "SELECT TOP 1 payments.PmtDate FROM payments WHERE (((payments.employeeID)=?) AND ((payments.paymentID)<>?) AND (Iif(ISNULL(payments.FPSSubmitted),0,payments.FPSSubmitted)<>0)) ORDER BY payments.PmtDate DESC, payments.paymentID DESC;"
    ''' <summary>
    ''' Date-only form with no payment excluded.
    ''' </summary>
    Public Const LASTSUBTEMPLOYMENTDATENOID As String = "SELECT TOP 1 payments.PmtDate FROM payments WHERE (((payments.employeeID)=?) AND (Iif(ISNULL(payments.FPSSubmitted),0,payments.FPSSubmitted)<>0)) ORDER BY payments.PmtDate DESC , payments.paymentID DESC;"

    ''' <summary>
    ''' NI letter rows of one payment, in alphabetical order of Letter.
    ''' </summary>
    Public Const GETNILETTERSFORPAYMENT As String = "SELECT NILettersV.* FROM NILettersV WHERE NILettersV.paymentID=? ORDER BY Letter ASC;"

    ''' <summary>
    ''' Latest payment date in an inclusive range. Max over no rows gives a single null row, not an
    ''' empty result.
    ''' </summary>
    Public Const PREVPMTDATA As String = "SELECT Max([PmtDate]) AS MaxDate FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?) AND ((payments.PmtDate)<=?));"
    ''' <summary>
    ''' Same, leaving out the paymentID bound last. When that payment is the only one in range, the
    ''' result is null.
    ''' </summary>
    Public Const PREVPMTDATAEXP As String = "SELECT Max([PmtDate]) AS MaxDate FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?) AND ((payments.PmtDate)<=?) AND ((payments.paymentID)<>?));"

    ''' <summary>
    ''' Refunded payments are dropped first, in the WHERE. The grouping includes paymentID, so each
    ''' group is one payment and Max is just that payment's date; the query therefore returns one
    ''' row per qualifying payment, not a single maximum. Bind in HAVING order: from date,
    ''' employeeID, to date, excluded paymentID.
    ''' </summary>
    Public Const PREVPAYTDATE As String = "SELECT Max(payments.PmtDate) AS PrevPmtDate FROM payments WHERE (((payments.Refunded) Is Null Or (payments.Refunded)=0)) GROUP BY payments.employeeID, payments.PmtDate, payments.paymentID HAVING (((Max(payments.PmtDate))>=?) AND ((payments.employeeID)=?) AND ((payments.PmtDate)<=?) AND ((payments.paymentID)<>?));"

    ''' <summary>
    ''' Removes one payment by its key. ARCHIVEDELPAYMENTS and ARCHIVEDELNILETTERS read rows by the
    ''' same paymentID, so they only find them before this runs.
    ''' </summary>
    Public Const DELETEEMPLOYMENT As String = "DELETE * FROM payments WHERE (((payments.paymentID)=?));"
    ''' <summary>
    ''' Removes every payment of every employee in the payroll named by prID; the subquery supplies
    ''' the employee IDs.
    ''' </summary>
    Public Const DELETEEMPLOYMENTS As String = "DELETE payments.* FROM payments WHERE payments.employeeID IN (SELECT employeeID FROM Employees WHERE payrollID=[prID])"
    ''' <summary>
    ''' Finds any payment of the employee in an inclusive date range. With no ORDER BY, which ID
    ''' comes back is not fixed, so only whether a row exists carries meaning.
    ''' </summary>
    Public Const PAYMENTSBETEEWNDATE As String = "SELECT TOP 1 payments.paymentID FROM payments WHERE payments.employeeID=? AND payments.pmtDate>=? AND Payments.pmtDate<=?;"
    ''' <summary>
    ''' Counts non-refunded payments in an inclusive range. COUNT without GROUP BY always yields one
    ''' row, 0 when nothing matches.
    ''' </summary>
    Public Const HASPAYMENTSNR As String = "SELECT COUNT(paymentID) AS NoPayments FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?) AND ((payments.PmtDate)<=?)) AND ((payments.Refunded IS NULL) OR (payments.Refunded=0) OR (payments.Refunded=False));"
    ''' <summary>
    ''' Adds a PayFreq match and WeekNo at or above the given week; bind employeeID, from, to,
    ''' PayFreq, week. For example, week 10 counts payments of that frequency numbered 10 onward.
    ''' </summary>
    Public Const NUMPAYMENTSWNR As String = "SELECT COUNT(paymentID) AS NoPayments FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?) AND ((payments.PmtDate)<=?) AND ((payments.PayFreq)=?) AND ((payments.WeekNo)>=?)) AND ((payments.Refunded IS NULL) OR (payments.Refunded=0) OR (payments.Refunded=False));"
    ''' <summary>
    ''' Monthly counterpart of NUMPAYMENTSWNR. It tests MonthNo instead of WeekNo, with the same
    ''' five parameters in the same order.
    ''' </summary>
    Public Const NUMPAYMENTSMNR As String = "SELECT COUNT(paymentID) AS NoPayments FROM payments WHERE (((payments.employeeID)=?) AND ((payments.PmtDate)>=?) AND ((payments.PmtDate)<=?) AND ((payments.PayFreq)=?) AND ((payments.MonthNo)>=?)) AND ((payments.Refunded IS NULL) OR (payments.Refunded=0) OR (payments.Refunded=False));"

    ''' <summary>
    ''' Counts an employee's payments whose FPSSubmitted is exactly 0. A null flag does not equal 0,
    ''' so those rows are not counted.
    ''' </summary>
    Public Const GETNOOFNONSUBMITTEDPAYMENTSFOREMP As String = "SELECT Count(payments.paymentID) AS NoOfSub FROM payments WHERE (((payments.employeeID)=?) AND ((payments.FPSSubmitted)=0));"
    ''' <summary>
    ''' Adds the non-refunded test, treating a null Refunded as not refunded.
    ''' </summary>
    Public Const GETNOOFNONSUBMITTEDPAYMENTSFOREMPNR As String = "SELECT Count(payments.paymentID) AS NoOfSub FROM payments WHERE (((payments.employeeID)=?) AND ((payments.FPSSubmitted)=0) AND ((payments.REfunded Is Null) OR (payments.REfunded=0)));"
    ''' <summary>
    ''' Totals over every payment of the employee. The derived table N first sums NI letters per
    ''' payment, so a payment with several letters adds its pay only once. The INNER JOIN leaves out
    ''' payments with no NI letter rows.
    ''' </summary>
    Public Const CALCTD2 As String = "SELECT Max([PmtDate]) AS MaxDate, Sum(Payments.GrossPay) AS GrossPay, Sum(Payments.TaxablePay) AS TaxablePay, Sum(Payments.TaxDeductedOrRefunded) AS TaxDeductedOrRefunded, Sum(Payments.StudentLoanRecovered) AS StudentLoanRecovered, Sum(Payments.BenefitsTaxedViaPayroll) AS BenefitsTaxedViaPayroll, Sum(Payments.EmpeeContribnsPaid) AS EmpeeContribnsPaid, Sum(Payments.EmpeeContribnsNotPaid) AS EmpeeContribnsNotPaid, Sum(N.SumOfEmeConts) AS EmpeeContribnsInPd, Sum(N.SumOfGrossForNI) AS GrossEarningsForNICsInPd, Sum(Payments.SSPYTD) AS SSPYTD, Sum(Payments.SMPYTD) AS SMPYTD, Sum(Payments.SAPYTD) AS SAPYTD, Sum(Payments.OSPPYTD) AS OSPPYTD, Sum(Payments.ASPPYTD) AS ASPPYTD, Sum(Payments.ShPPYTD) AS ShPPYTD FROM payments INNER JOIN (SELECT paymentID, Sum(EmeConts) AS SumOfEmeConts, Sum(GrossForNI) AS SumOfGrossForNI FROM NILettersV GROUP BY paymentID) AS N ON payments.paymentID = N.paymentID WHERE (((payments.employeeID)=?));"

    ''' <summary>
    ''' NI letter rows of the employee's other payments in an inclusive range; bind employeeID,
    ''' from, to, excluded paymentID.
    ''' </summary>
    Public Const NILETTERSFOREMP As String = "SELECT NILettersV.* FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>?;"
    ''' <summary>
    ''' No upper date bound; bind employeeID, from date, excluded paymentID.
    ''' </summary>
    Public Const NILETTERSFOREMPNOPAYMENTDATE As String = "SELECT NILettersV.* FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>?;"
    ''' <summary>
    ''' Range form restricted to one NI letter, which is bound last.
    ''' </summary>
    Public Const NILETTERSFOREMP_SPECLTR As String = "SELECT NILettersV.* FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PmtDate<=? AND Payments.PaymentID<>? AND NILettersV.Letter=?;"
    ''' <summary>
    ''' Open-ended form restricted to one NI letter, which is bound last.
    ''' </summary>
    Public Const NILETTERSFOREMPNOPAYMENTDATE_SPECLTR As String = "SELECT NILettersV.* FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE payments.employeeID=? AND Payments.PmtDate>=? AND Payments.PaymentID<>? AND NILettersV.Letter=?;"

    ''' <summary>
    ''' Latest payment not yet submitted, skipping payments that are both refunded and carry a
    ''' positive SubID. Testing both 1 and YES accepts flags stored as 1, which the SET queries here
    ''' write, and as Access's True, which is -1.
    ''' </summary>
    Public Const LASTPAYMENTIDNONSUB As String = "SELECT TOP 1 PaymentID FROM payments  WHERE employeeID=? AND NOT ((Refunded = 1 OR Refunded=YES) AND (SubID>0)) AND (FPSSubmitted Is Null OR NOT (FPSSubmitted = 1 OR FPSSubmitted=YES)) ORDER BY PmtDate DESC, paymentID DESC;"
    ''' <summary>
    ''' Same ordering and refund rule, without the submitted test.
    ''' </summary>
    Public Const LASTPAYMENTID As String = "SELECT TOP 1 PaymentID FROM payments  WHERE employeeID=? AND NOT ((Refunded = 1 OR Refunded=YES) AND (SubID>0)) ORDER BY PmtDate DESC, paymentID DESC;"

    ''' <summary>
    ''' Replaces one HoursWorked value with another across the payroll; bind the new value,
    ''' payrollID, then the old value. Rows holding null are not matched by =.
    ''' </summary>
    Public Const UPDATESPECHOURSWORKED As String = "UPDATE Employees SET HoursWorked=? WHERE payrollID=? AND HoursWorked=?"

    ''' <summary>
    ''' Latest payment date up to and including the given date; null when there is none.
    ''' </summary>
    Public Const MAXPAYMENTDATE As String = "SELECT MAX(PmtDate) AS MaxPmtDate FROM Payments WHERE employeeID =? AND PmtDate<=?"
    ''' <summary>
    ''' Same lookup run against archived payments.
    ''' </summary>
    Public Const ARCMAXPAYMENTDATE As String = "SELECT MAX(PmtDate) AS MaxPmtDate FROM ArcPayments WHERE employeeID =? AND PmtDate<=?"
    ''' <summary>
    ''' Payment history, newest first, with employee NI summed per payment. The INNER JOIN leaves
    ''' out payments without NI letter rows.
    ''' </summary>
    Public Const LISTPAYMENTHIST As String = "SELECT payments.paymentID, payments.PmtDate, payments.PayFreq, payments.GrossPay, payments.TaxDeductedOrRefunded, Sum(NILettersV.EmeConts) AS SumOfEmeConts, payments.PayAfterStatDedns, payments.employeeID, Payments.TaxablePay FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE payments.employeeID=? GROUP BY payments.paymentID, payments.PmtDate, payments.PayFreq, payments.GrossPay, payments.TaxDeductedOrRefunded, payments.PayAfterStatDedns, payments.employeeID, Payments.TaxablePay ORDER BY payments.PmtDate DESC;"

#Region "Statutory Payments"

    ''' <summary>
    ''' Reads the rate stored on one payment row.
    ''' </summary>
    Public Const GETSMALLEMPSTATRECRATE As String = "SELECT payments.SmallEmpStatRecRate FROM payments WHERE payments.paymentID=?;"

    ''' <summary>
    ''' Schedule record IDs for one statutory record of a type, limited to links whose payment
    ''' belongs to the employee. Bind statID, StatType, employeeID.
    ''' </summary>
    Public Const LINKEDSTATPAYT As String = "SELECT SchedRecPayt.srID FROM ((SchedRecPayt INNER JOIN payments ON payments.paymentID = SchedRecPayt.paytID) INNER JOIN SchedRec  ON SchedRec.schRecID = SchedRecPayt.srID ) INNER JOIN Statutory ON Statutory.statID = SchedRec.statID WHERE Statutory.statID=? AND Statutory.StatType=? AND payments.employeeID=?;"
    ''' <summary>
    ''' Same join path narrowed to one schedule record; bind schRecID, StatType, employeeID.
    ''' </summary>
    Public Const LINKEDSTATPAYTSPECPAYT As String = "SELECT SchedRecPayt.srID FROM payments INNER JOIN ((Statutory INNER JOIN SchedRec ON Statutory.statID = SchedRec.statID) INNER JOIN SchedRecPayt ON SchedRec.schRecID = SchedRecPayt.srID) ON payments.paymentID = SchedRecPayt.paytID WHERE SchedRec.schRecID=? AND Statutory.StatType=? AND payments.employeeID=?;"
    ''' <summary>
    ''' Schedule records a payment is linked to, for one statutory type, in srID order. Bind paytID,
    ''' then StatType.
    ''' </summary>
    Public Const GETSCHRECIDFORPAYMENT As String = "SELECT SchedRecPayt.srID FROM (SchedRecPayt INNER JOIN SchedRec ON SchedRecPayt.srID = SchedRec.schRecID) INNER JOIN Statutory ON SchedRec.statID = Statutory.statID WHERE SchedRecPayt.paytID=? AND Statutory.StatType=? ORDER BY SchedRecPayt.srID;"
    ''' <summary>
    ''' Both statID and StatType must match, so a type mismatch returns no row.
    ''' </summary>
    Public Const STATUTORYREC As String = "SELECT Statutory.* FROM Statutory WHERE Statutory.statID=? AND Statutory.StatType=?;"
    ''' <summary>
    ''' All schedule rows of one statutory record.
    ''' </summary>
    Public Const SCHEDRECSTATUTORYREC As String = "SELECT SchedRec.* FROM SchedRec WHERE SchedRec.statID=?;"
    ''' <summary>
    ''' All working-day rows of one statutory record.
    ''' </summary>
    Public Const WORKINGDAYSFROSTAT As String = "SELECT WorkingDays.* FROM WorkingDays WHERE WorkingDays.statID=?;"
    ''' <summary>
    ''' Finds working days in an inclusive range, on any statutory record of the employee, that are
    ''' not KIT days; a null KITDay counts as not KIT. Bind employeeID, from, to.
    ''' </summary>
    Public Const HASNONKITWORKINGDAYS As String = "SELECT WorkingDays.wdID FROM Statutory INNER JOIN WorkingDays ON Statutory.statID = WorkingDays.statID WHERE Statutory.employeeID=? AND WorkingDays.DateWorked>=? And WorkingDays.DateWorked<=? AND (WorkingDays.KITDay Is Null OR WorkingDays.KITDay=0);"
    ''' <summary>
    ''' Non-KIT working days on or before a date for the statutory record behind a schedule row.
    ''' Bind schRecID, StatType, employeeID, date.
    ''' </summary>
    Public Const AFTERNONWORKINGDAYS As String = "SELECT WorkingDays.DateWorked, WorkingDays.KITDay FROM (SchedRec INNER JOIN Statutory ON SchedRec.statID = Statutory.statID) INNER JOIN WorkingDays ON Statutory.statID = WorkingDays.statID WHERE SchedRec.schRecID=? AND Statutory.StatType=? AND Statutory.employeeID=? AND WorkingDays.DateWorked<=? AND (WorkingDays.KITDay Is Null OR WorkingDays.KITDay=0);"

    ''' <summary>
    ''' The type is the literal 'SSP', so employeeID is the only parameter.
    ''' </summary>
    Public Const SSPDATES As String = "SELECT Statutory.StartDate, Statutory.SSPEndDate FROM Statutory WHERE Statutory.StatType='SSP' AND Statutory.employeeID=?;"
    ''' <summary>
    ''' Same columns as SSPDATES, SSPEndDate included, for records of type 'SMP'.
    ''' </summary>
    Public Const SMPDATES As String = "SELECT Statutory.StartDate, Statutory.SSPEndDate FROM Statutory WHERE Statutory.StatType='SMP' AND Statutory.employeeID=?;"
    ''' <summary>
    ''' Binds StatType before employeeID, the reverse of LISTSCHEDULES.
    ''' </summary>
    Public Const LISTSTATRECS As String = "SELECT Statutory.statID, Statutory.CalcForBirth, Statutory.CalcForAdpoption, Statutory.IntSMPStartDate, Statutory.SelectedPeriodStartDate, Statutory.StartDate, Statutory.PIWFrom, Statutory.ExpectedDOB, Statutory.DateMatchNotified, Statutory.BabyDueDate, Statutory.PIWTo FROM Statutory WHERE Statutory.StatType=? AND Statutory.employeeID=?;"
    ''' <summary>
    ''' Binds employeeID first, then StatType.
    ''' </summary>
    Public Const LISTSCHEDULES As String = "SELECT Statutory.StatType, SchedRec.schRecID, SchedRec.statID, SchedRec.StartDate, SchedRec.EndDate, SchedRec.Amount, SchedRec.IsPaid FROM Statutory INNER JOIN SchedRec ON Statutory.statID = SchedRec.statID WHERE Statutory.employeeID=? AND Statutory.StatType=?;"
    ''' <summary>
    ''' NI threshold totals of the statutory records a payment is linked to. There is one row per
    ''' linked schedule row, so the same values can repeat.
    ''' </summary>
    Public Const STATTHRESHHOLD As String = "SELECT Statutory.StatType, Statutory.TotalAnnC1NICLTETH, Statutory.TotalAnnC1NICGTTH FROM SchedRecPayt INNER JOIN (Statutory INNER JOIN SchedRec ON Statutory.statID = SchedRec.statID) ON SchedRecPayt.srID = SchedRec.schRecID WHERE SchedRecPayt.paytID=?;"
    ''' <summary>
    ''' Statutory YTD columns of every payment of the payroll in an inclusive range; bind payrollID,
    ''' from, to.
    ''' </summary>
    Public Const STATPAYTVALS As String = "SELECT payments.paymentID, payments.SSPYTD, payments.SMPYTD, payments.OSPPYTD, payments.SAPYTD, payments.ASPPYTD, payments.ShPPYTD, payments.SPBPYTD, payments.SNCPYTD, payments.PmtDate FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID WHERE employees.payrollID=? AND payments.PmtDate>=? And payments.PmtDate<=?;"

    ''' <summary>
    ''' Schedule rows of one statutory type across all employees of the payroll; bind payrollID,
    ''' then StatType.
    ''' </summary>
    Public Const STATRECFORPAYROLL As String = "SELECT SchedRec.schRecID, SchedRec.IsPaid, SchedRec.IsWk1to6, SchedRec.StartDate, SchedRec.Amount FROM (employees INNER JOIN Statutory ON employees.employeeID = Statutory.employeeID) INNER JOIN SchedRec ON Statutory.statID = SchedRec.statID WHERE (((employees.payrollID)=?) AND ((Statutory.StatType)=?));"
    ''' <summary>
    ''' Bind the new amount first, then the schRecID.
    ''' </summary>
    Public Const UPDATESCHRECAMT As String = "UPDATE SchedRec SET SchedRec.Amount=? WHERE SchedRec.schRecID=?;"
    ''' <summary>
    ''' SSP details for the employee, with one row per SSP statutory record.
    ''' </summary>
    Public Const PIWTODATEFIGS As String = "SELECT Statutory.statID, Statutory.PIWTo, Statutory.PIWFrom, Statutory.AWE, Statutory.CondMet, Statutory.NoQualDays, Statutory.NoWaitingDays, Statutory.NoWeeks, Statutory.OddDays, Statutory.PrevLink, Statutory.PrevNoWaitingDays, Statutory.PrevNoWeeks, Statutory.PrevOddDays FROM Statutory WHERE Statutory.employeeID=? AND Statutory.StatType='SSP';"

#End Region

#Region "NEST"

    ''' <summary>
    ''' NEST employer row by its key.
    ''' </summary>
    Public Const GETNESTEMPLOYERS As String = "SELECT NESTEmployers.* FROM NESTEmployers WHERE (((NESTEmployers.NESTEmployerID)=?));"
    ''' <summary>
    ''' Removes one NEST employer row by its key.
    ''' </summary>
    Public Const DELETENESTEMPLOYER As String = "DELETE * FROM NESTEmployers WHERE (((NESTEmployers.NESTEmployerID)=?));"
    ''' <summary>
    ''' Auto-enrolment row for a payroll.
    ''' </summary>
    Public Const GETAUTOENROLEMENT As String = "SELECT AutoEnrolment.*  FROM AutoEnrolment WHERE AutoEnrolment.PayrollID=?;"
    ''' <summary>
    ''' Auto-enrolment fields for the payroll's payments in an inclusive range. It is Private, so
    ''' only this module can refer to it.
    ''' </summary>
    Private Const ARPayts As String = "SELECT employees.employeeID, payments.PmtDate, payments.AENonPaytReason, payments.AEStat, employees.Sur, employees.NINO, employees.PayId, payments.AEPensionable, payments.AEEmployeeContDed, payments.AEEmployerContDed, payments.AEFLPenEarnEmpeeCont, employees.leaveDate, employees.AEOptOutRef, employees.AEOptOutFormSub FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?))"
    ''' <summary>
    ''' Same shape as ARPayts, read from the archive employee and payment tables.
    ''' </summary>
    Private Const ARPayts_Arc = "SELECT Arcemployees.employeeID, Arcpayments.PmtDate, Arcpayments.AENonPaytReason, Arcpayments.AEStat, Arcemployees.Sur, Arcemployees.NINO, Arcemployees.PayId, Arcpayments.AEPensionable, Arcpayments.AEEmployeeContDed, Arcpayments.AEEmployerContDed, Arcpayments.AEFLPenEarnEmpeeCont, Arcemployees.leaveDate, Arcemployees.AEOptOutRef, Arcemployees.AEOptOutFormSub FROM Arcemployees INNER JOIN Arcpayments ON Arcemployees.employeeID = Arcpayments.employeeID WHERE (((Arcemployees.payrollID)=?) AND ((Arcpayments.PmtDate)>=? And (Arcpayments.PmtDate)<=?))"
    ''' <summary>
    ''' Same columns as ARPayts, ordered by employeeID so each employee's rows come together.
    ''' </summary>
    Public Const AUTOENROLEMENTPAYMENTS As String = "SELECT employees.employeeID, payments.PmtDate, payments.AENonPaytReason, payments.AEStat, employees.Sur, employees.NINO, employees.PayId, payments.AEPensionable, payments.AEEmployeeContDed, payments.AEEmployerContDed, payments.AEFLPenEarnEmpeeCont, employees.leaveDate, employees.AEOptOutRef, employees.AEOptOutFormSub FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?)) ORDER BY employees.employeeID ASC;"
    ''' <summary>
    ''' UNION ALL keeps rows from both halves, duplicates included. It takes six parameters:
    ''' payrollID, from and to for the live half, then the same three for the archive half. The
    ''' trailing ORDER BY sorts the combined result.
    ''' </summary>
    Public Const AUTOENROLEMENTPAYMENTS_Arc As String = "SELECT employees.employeeID, payments.PmtDate, payments.AENonPaytReason, payments.AEStat, employees.Sur, employees.NINO, employees.PayId, payments.AEPensionable, payments.AEEmployeeContDed, payments.AEEmployerContDed, payments.AEFLPenEarnEmpeeCont, employees.leaveDate, employees.AEOptOutRef, employees.AEOptOutFormSub FROM employees INNER JOIN payments ON employees.employeeID = payments.employeeID WHERE (((employees.payrollID)=?) AND ((payments.PmtDate)>=? And (payments.PmtDate)<=?)) UNION ALL SELECT Arcemployees.employeeID, Arcpayments.PmtDate, Arcpayments.AENonPaytReason, Arcpayments.AEStat, Arcemployees.Sur, Arcemployees.NINO, Arcemployees.PayId, Arcpayments.AEPensionable, Arcpayments.AEEmployeeContDed, Arcpayments.AEEmployerContDed, Arcpayments.AEFLPenEarnEmpeeCont, Arcemployees.leaveDate, Arcemployees.AEOptOutRef, Arcemployees.AEOptOutFormSub FROM Arcemployees INNER JOIN Arcpayments ON Arcemployees.employeeID = Arcpayments.employeeID WHERE (((Arcemployees.payrollID)=?) AND ((Arcpayments.PmtDate)>=? And (Arcpayments.PmtDate)<=?)) ORDER BY employeeID ASC;"
#End Region

#Region "P60s"
    ''' <summary>
    ''' P60 list for a payroll and tax-year end, bound in that order. The LEFT JOIN keeps P60s whose
    ''' employee row is gone, with null email fields.
    ''' </summary>
    Public Const LISTP60S As String = "SELECT p60s.p60ID, p60s.PayID, p60s.ForenamesOrInitials, p60s.Surname, employees.Email, employees.EmailPaySlip, employees.EmailPassword FROM (p60s INNER JOIN yearEnds ON p60s.yearEndID = yearEnds.YearEndID) LEFT JOIN employees ON p60s.EmployeeID = employees.employeeID WHERE (((yearEnds.payrollID)=?) AND ((yearEnds.taxYearEndDate)=?));"
    ''' <summary>
    ''' One P60 with the employee's email fields, which are null when no employee row matches.
    ''' </summary>
    Public Const GETP60REC As String = "SELECT p60s.*, employees.Email, employees.EmailPaySlip, employees.EmailPassword FROM p60s LEFT JOIN employees ON p60s.EmployeeID = employees.employeeID WHERE p60s.p60ID=[?];"
    ''' <summary>
    ''' NI letter rows of one P60, in NILetter order.
    ''' </summary>
    Public Const GETP60NILnV As String = "SELECT P60NILandV.* FROM P60NILandV WHERE P60NILandV.p60ID=? ORDER BY NILetter ASC;"
    ''' <summary>
    ''' Employees of the payroll with PrevFigures who started by the date and had not left by it;
    ''' bind payrollID, then the same date twice. With date D, a start on D is included and a leave
    ''' on D is excluded. The INNER JOIN drops employees without a PrevFigures row.
    ''' </summary>
    Public Const P60DATAEMPS As String = "SELECT employees.employeeID, employees.NINO, employees.Ttl, employees.Fore1, employees.Fore2, employees.Initials, employees.Sur, employees.PayId, employees.Address1, employees.Address2, employees.Address3, employees.Address4, employees.UKPostcode, employees.ForeignCountry, employees.P45LeavingDate, employees.P45TotalPay, employees.P45TotalTax, employees.TaxCode, employees.BasisNonCumulative, employees.PayFreq, PrevFigures.PFTDTaxYearEndDate, PrevFigures.PFTDGross, PrevFigures.PFTDTax, PrevFigures.PFTDNILetter, PrevFigures.PFTDGrossForNI, PrevFigures.PFTDLEL, PrevFigures.PFTDLELToPT, PrevFigures.PFTDPTToUEL, PrevFigures.PFTDEmployerNI, PrevFigures.PFTDEmployeeNI, PrevFigures.PFTDSMP, PrevFigures.PFTDSPP, PrevFigures.PFTDSAP, PrevFigures.PFTDShPP, PrevFigures.PFTDSL, PrevFigures.PFTDBenTaxedViaPR, PrevFigures.PFTDEmpeePenContsUPNA, PrevFigures.PFTDEmpeePenContsNUPNA, PrevFigures.PFTDPGLoan, PrevFigures.PFTDDRIncome FROM PrevFigures INNER JOIN employees ON PrevFigures.empID = employees.employeeID WHERE (employees.payrollID=?) AND ((employees.StartDate Is Null) OR (employees.StartDate<=?)) AND ((employees.leaveDate Is Null) OR (employees.leaveDate>?));"
    ''' <summary>
    ''' Sums an employee's payment columns over an inclusive range; each sum is null when no payment
    ''' matches.
    ''' </summary>
    Public Const P60DATAPYMTS As String = "SELECT Sum(payments.TaxablePay) AS SumOfTaxablePay, Sum(payments.TaxDeductedOrRefunded) AS SumOfTaxDeductedOrRefunded, SUM(payments.SSPYTD) AS SumOfSSPYTD, SUM(payments.SMPYTD) AS SumOfSMPYTD, SUM(payments.OSPPYTD) AS SumOfOSPPYTD, SUM(payments.SAPYTD) AS SumOfSAPYTD, SUM(payments.ASPPYTD) AS SumOfASPPYTD, SUM(payments.ShPPYTD) AS SumOfShPPYTD, SUM(payments.StudentLoanRecovered) AS SumOfStudentLoanRecovered, SUM(payments.PostGradLoan) AS SumOfPostGradLoan, SUM(payments.SPBPYTD) AS SumOfSPBPYTD, SUM(payments.SNCPYTD) AS SumOfSNCPYTD FROM payments WHERE payments.employeeID=? AND payments.PmtDate>=? And payments.PmtDate<=?;"

    ''' <summary>
    ''' Returns one row per NI letter, with the bands summed over the employee's payments in the
    ''' inclusive range.
    ''' </summary>
    Public Const P60NIRECS As String = "SELECT NILettersV.Letter, Sum(NILettersV.LEL) AS SumOfLEL, Sum(NILettersV.LELtoPT) AS SumOfLELtoPT,Sum(NILettersV.LELtoST) AS SumOfLELtoST, Sum(NILettersV.STtoPT) AS SumOfSTtoPT, Sum(NILettersV.PTtoUAP) AS SumOfPTtoUAP, Sum(NILettersV.UAPtoUEL) AS SumOfUAPtoUEL, Sum(NILettersV.EmeConts) AS SumOfEmeConts FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE payments.employeeID=? AND  payments.PmtDate>=? And payments.PmtDate<=? GROUP BY NILettersV.Letter;"

#End Region

#Region "YearEnd"

    ''' <summary>
    ''' Latest date among an employee's submitted, non-refunded payments. Refunded is part of the
    ''' grouping, so null and 0 form separate groups and up to two rows can come back; none come
    ''' back when nothing matches.
    ''' </summary>
    Public Const LATPAYMENTDATE As String = "SELECT Max(payments.PmtDate) AS MaxOfPmtDate FROM payments GROUP BY payments.employeeID, payments.FPSSubmitted, Payments.Refunded HAVING (((payments.employeeID)=?) AND ((payments.FPSSubmitted)=True)) AND (Payments.Refunded IS NULL OR Payments.Refunded=0);"
    ''' <summary>
    ''' Unsubmitted payments of the employee, with NI summed per payment. The inner join drops
    ''' payments without NI letter rows.
    ''' </summary>
    Public Const PAYDETSFORPRUN As String = "SELECT Payments.EmpeeContribnsPaid, Payments.ItemsSubjectToClass1NIC, Payments.StudentLoanRecovered, Payments.DednsFromNetPay, Payments.EmpeeContribnsNotPaid, Payments.PayAfterStatDedns, Payments.NonTaxOrNICPmt, Payments.DEA, Payments.GrossPay, Payments.TaxDeductedOrRefunded, Payments.PayFreq, Payments.PaymentID, Sum(NILettersV.EmeConts) AS SumOfEmeConts FROM payments INNER JOIN NILettersV ON payments.paymentID = NILettersV.paymentID WHERE (((payments.employeeID)=?) AND ((payments.FPSSubmitted) Is Null Or (payments.FPSSubmitted)=False)) GROUP BY  Payments.EmpeeContribnsPaid, Payments.ItemsSubjectToClass1NIC, Payments.StudentLoanRecovered, Payments.DednsFromNetPay, Payments.EmpeeContribnsNotPaid, Payments.PayAfterStatDedns, Payments.NonTaxOrNICPmt, Payments.DEA, Payments.GrossPay, Payments.TaxDeductedOrRefunded, Payments.PayFreq, Payments.PaymentID;"

    ''' <summary>
    ''' Year-end ID for a payroll and tax-year end date; no row until CREATEYEAREND has stored that
    ''' pair.
    ''' </summary>
    Public Const GETYEID As String = "SELECT yearEndID FROM yearEnds WHERE payrollID=? AND taxYearEndDate=?"
    ''' <summary>
    ''' The new key can then be read with GETIDENTITY on the same connection, or with GETYEID.
    ''' </summary>
    Public Const CREATEYEAREND As String = "INSERT INTO yearEnds ( payrollID, taxYearEndDate ) VALUES(?, ?);"

#End Region

#Region "Module Archive Queries"


    ''' <summary>
    ''' Every archive insert takes the archive ID first, written into each copied row through "? AS
    ''' Expr1", and then the payrollID. The INSERT column list and the SELECT list pair by position,
    ''' so any added column must go into both at the same place.
    ''' </summary>
    Public Const ARCHIVEP32S As String = "INSERT INTO ArcP32s(ArcID, payrollID, MonthNo, TYStartDate, PymtFromDt, PymtToDt, PAYEIncTax, StudLoanDeds, GrossNICs, IncTaxSubCont, SSPRec, SMPRec, SMPNIComp, OSPPRec, OSPPNIComp, ASPPRec, ASPPNIComp, SAPRec, SAPNIComp, TotDedsFromNICs, NetNICs, AmountDue, Manual, CISDedMade, CISDedSuffered, ALRelevantPayToDate, ALAllowanceToDate, ALDueToDate, ALPreviouslyPaid, ALDueThisMonth, EmpAllow, SPBPRec, SPBPNIComp, SNCPRec, SNCPNIComp) SELECT ? AS Expr1, P32s.payrollID, P32s.MonthNo, P32s.TYStartDate, P32s.PymtFromDt, P32s.PymtToDt, P32s.PAYEIncTax, P32s.StudLoanDeds, P32s.GrossNICs, P32s.IncTaxSubCont, P32s.SSPRec, P32s.SMPRec, P32s.SMPNIComp, P32s.OSPPRec, P32s.OSPPNIComp, P32s.ASPPRec, P32s.ASPPNIComp, P32s.SAPRec, P32s.SAPNIComp, P32s.TotDedsFromNICs, P32s.NetNICs, P32s.AmountDue, P32s.Manual, P32s.CISDedMade, P32s.CISDedSuffered, P32s.ALRelevantPayToDate, P32s.ALAllowanceToDate, P32s.ALDueToDate, P32s.ALPreviouslyPaid, P32s.ALDueThisMonth, P32s.EmpAllow, P32s.SPBPRec, P32s.SPBPNIComp, P32s.SNCPRec, P32s.SNCPNIComp FROM P32s WHERE (((P32s.payrollID)=?));"

    ''' <summary>
    ''' Copies employee rows, binding the payroll through the bracketed [?] after the archive ID.
    ''' </summary>
    Public Const ARCHIVEEMPLOYEES As String = "INSERT INTO ArcEmployees ( arcID, employeeID, payrollID, Ttl, Fore1, Fore2, Initials, Sur, Gender, BirthDate, NINO, passportNumber, PaymentToNonInd, irregularEmployment, PayId, TaxCode, BasisNonCumulative, PayFreq, HoursWorked, StartDate, OccPensionBereaved, OccPensionAmount, startDateSubmitted, OccPenInd, Address1, Address2, Address3, Address4, UKPostcode, ForeignCountry, P45TaxCode, P45BasisNonCumulative, P45TotalPay, P45TotalTax, P45LeavingDate, StartingForm, regPayAmount, leaveDate, leaveDateSubmitted, Notes, IncBHC, OrigSortCode, RecSortCode, FlexiblyAccPensRight, leaveDateSubID, startDateSubID, RegTxblAmt, RegNonTxblAmt, RegPaytTyp, PrtnrTtl, PrtnrFore1, PrtnrFore2, PrtnrInitials, PrtnrSur, PrtnrBirthDate, PrtnrNINO, NILetter, StudentLoan, SrtrStudentLoan, IsDirector, DirectorsNIC, ApptOfDirector, StartDec, Stay183DaysOrMore, StayLessThan183Days, InOutUK, EEACitizen, EPM6, IsRegHours, RegNoHours, RegHourRate, IsRegDays, RegNoDays, RegDayRate, TaxWkOfApptOfDirector, SCON, AECat, AEStat, AEEnrolementDate, AEOptOutDate, AEOptOutFormSub, AEOptOutRef, AECalcBasis, AEEmployeeCont, AEEmployeeContAmt, AETaxRelief, AECalcBasisEmp, AEEmployerCont, AEEmployerContAmt, slPlanType, DEA, DEARate, BenTaxedViaPR, ExternalEmployeeRef, PostGradLoan, StrPostGradLoan, OffPRWrkr, Email, EmailPayslip, EmailPassword, WorkPlacePC) SELECT ? AS Expr1, E.employeeID, E.payrollID, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.Gender, E.BirthDate, E.NINO, E.passportNumber, E.PaymentToNonInd, E.irregularEmployment, E.PayId, E.TaxCode, E.BasisNonCumulative, E.PayFreq, E.HoursWorked, E.StartDate, E.OccPensionBereaved, E.OccPensionAmount, E.startDateSubmitted, E.OccPenInd, E.Address1, E.Address2, E.Address3, E.Address4, E.UKPostcode, E.ForeignCountry, E.P45TaxCode, E.P45BasisNonCumulative, E.P45TotalPay, E.P45TotalTax, E.P45LeavingDate, E.StartingForm, E.regPayAmount, E.leaveDate, E.leaveDateSubmitted, E.Notes, E.IncBHC, E.OrigSortCode, E.RecSortCode, E.FlexiblyAccPensRight, E.leaveDateSubID, E.startDateSubID, E.RegTxblAmt, E.RegNonTxblAmt, E.RegPaytTyp, E.PrtnrTtl, E.PrtnrFore1, E.PrtnrFore2, E.PrtnrInitials, E.PrtnrSur, E.PrtnrBirthDate, E.PrtnrNINO, E.NILetter, E.StudentLoan, E.SrtrStudentLoan, E.IsDirector, E.DirectorsNIC, E.ApptOfDirector, E.StartDec, E.Stay183DaysOrMore, E.StayLessThan183Days, E.InOutUK, E.EEACitizen, E.EPM6, E.IsRegHours, E.RegNoHours, E.RegHourRate, E.IsRegDays, E.RegNoDays, E.RegDayRate, E.TaxWkOfApptOfDirector, E.SCON, E.AECat, E.AEStat, E.AEEnrolementDate, E.AEOptOutDate, E.AEOptOutFormSub, E.AEOptOutRef, E.AECalcBasis, E.AEEmployeeCont, E.AEEmployeeContAmt, E.AETaxRelief, E.AECalcBasisEmp, E.AEEmployerCont, E.AEEmployerContAmt, E.slPlanType, E.DEA, E.DEARate, E.BenTaxedViaPR, E.ExternalEmployeeRef, E.PostGradLoan, E.StrPostGradLoan, E.OffPRWrkr, E.Email, E.EmailPaySlip, E.EmailPassword, E.WorkPlacePC FROM Employees AS E WHERE (((E.payrollID)=[?]));"

    ''' <summary>
    ''' PrevFigures carries its own prID, so no join is needed to select the payroll's rows.
    ''' </summary>
    Public Const ARCHIVEEPFTD As String = "INSERT INTO ArcPrevFigures ( arcID,pfID, empID, prID, PFTDTaxYearEndDate, PFTDGross, PFTDTax, PFTDNILetter, PFTDGrossForNI, PFTDLEL, PFTDLELToPT, PFTDPTToUEL, PFTDEmployerNI, PFTDEmployeeNI, PFTDSMP, PFTDSPP, PFTDSAP, PFTDShPP, PFTDSL, PFTDBenTaxedViaPR, PFTDEmpeePenContsUPNA, PFTDEmpeePenContsNUPNA, PFTDPGLoan, PFTDDRIncome, PFTDSPBP, PFTDSNCP, PNonNICTermPayt) SELECT ? AS Expr1,E.pfID, E.empID, E.prID, E.PFTDTaxYearEndDate, E.PFTDGross, E.PFTDTax, E.PFTDNILetter, E.PFTDGrossForNI, E.PFTDLEL, E.PFTDLELToPT, E.PFTDPTToUEL, E.PFTDEmployerNI, E.PFTDEmployeeNI, E.PFTDSMP, E.PFTDSPP, E.PFTDSAP, E.PFTDShPP, E.PFTDSL, E.PFTDBenTaxedViaPR, E.PFTDEmpeePenContsUPNA, E.PFTDEmpeePenContsNUPNA, E.PFTDPGLoan, E.PFTDDRIncome, E.PFTDSPBP, E.PFTDSNCP, E.PNonNICTermPayt FROM PrevFigures AS E WHERE (((E.prID)=[?]));"

    ''' <summary>
    ''' Statutory rows hold only employeeID, so the join to Employees is what restricts them to the
    ''' payroll.
    ''' </summary>
    Public Const ARCHIVESTATUTORY As String = "INSERT INTO ArcStatutory( ArcID, statID, StatType, employeeID, CalcForBirth, CalcForAdpoption, TotalAnnC1NICLTETH, TotalAnnC1NICGTTH, ExpectedDOB, BDW_SUN, BDW_SAT, QW_SUN, QW_SAT, PRI_START, MIN_SMP_START, AWE, CondMet, IntSMPStartDate, BabyDueDate, BabyBornDate, PregRelIllStartDate, StartDate, EarningRate, DateMatchNotified, DateChildPlaced, NumWeeks, SC7_SMPorMAPeriodFromDt, SC7_SMPorMAPeriodToDt, SC7_MotherReturnedToWorkDt, PeriodCanRunFromDt, PeriodCanRunToDt, SelectedPeriodStartDate, SelectedPeriodEndDate, IsMother, NoConsWeek, NoQualDays, NoWaitingDays, NoWeeks, OddDays, SSPDue, SSPEndDate, PIWFrom, PIWTo, QDSun, QDMon, QDTue, QDWed, QDThu, QDFri, QDSat, PrevLink, PrevMetConditions, PrevLastDay, PrevNoWaitingDays, PrevNoWeeks, PrevOddDays, PrevAWE ) SELECT ? AS Expr1, S.statID, S.StatType, S.employeeID, S.CalcForBirth, S.CalcForAdpoption, S.TotalAnnC1NICLTETH, S.TotalAnnC1NICGTTH, S.ExpectedDOB, S.BDW_SUN, S.BDW_SAT, S.QW_SUN, S.QW_SAT, S.PRI_START, S.MIN_SMP_START, S.AWE, S.CondMet, S.IntSMPStartDate, S.BabyDueDate, S.BabyBornDate, S.PregRelIllStartDate, S.StartDate, S.EarningRate, S.DateMatchNotified, S.DateChildPlaced, S.NumWeeks, S.SC7_SMPorMAPeriodFromDt, S.SC7_SMPorMAPeriodToDt, S.SC7_MotherReturnedToWorkDt, S.PeriodCanRunFromDt, S.PeriodCanRunToDt, S.SelectedPeriodStartDate, S.SelectedPeriodEndDate, S.IsMother, S.NoConsWeek, S.NoQualDays, S.NoWaitingDays, S.NoWeeks, S.OddDays, S.SSPDue, S.SSPEndDate, S.PIWFrom, S.PIWTo, S.QDSun, S.QDMon, S.QDTue, S.QDWed, S.QDThu, S.QDFri, S.QDSat, S.PrevLink, S.PrevMetConditions, S.PrevLastDay, S.PrevNoWaitingDays, S.PrevNoWeeks, S.PrevOddDays, S.PrevAWE FROM Statutory AS S INNER JOIN Employees AS E ON S.employeeID = E.employeeID WHERE (((E.payrollID)=?));"

    ''' <summary>
    ''' Working days reach the payroll through two joins: their statutory record, then its employee.
    ''' </summary>
    Public Const ARCHIVEWORKINGDAYS As String = "INSERT INTO ArcWorkingDays( ArcID, wdID, statID, DateWorked, KITDay ) SELECT ? AS Expr1, W.wdID, W.statID, W.DateWorked, W.KITDay FROM (WorkingDays AS W INNER JOIN Statutory AS S ON W.statID = S.statID) INNER JOIN employees AS E ON S.employeeID = E.employeeID WHERE (((E.payrollID)=?));"

    ''' <summary>
    ''' Schedule rows reach the payroll through their statutory record and its employee.
    ''' </summary>
    Public Const ARCHIVESCHEDULERECS As String = "INSERT INTO ArcSchedRec( ArcID, schRecID, statID, WeekNo, StartDate, EndDate, Amount, IsWk1to6, IsLinked, IsPaid ) SELECT ? AS Expr1, SR.schRecID, SR.statID, SR.WeekNo, SR.StartDate, SR.EndDate, SR.Amount, SR.IsWk1to6, SR.IsLinked, SR.IsPaid FROM (SchedRec AS SR INNER JOIN Statutory AS S ON SR.statID = S.statID) INNER JOIN employees AS E ON S.employeeID = E.employeeID WHERE (((E.payrollID)=?));"

    ''' <summary>
    ''' Copies payments of the payroll's employees. paymentID is copied too, so the same paymentID
    ''' recurs under each ArcID it is archived with.
    ''' </summary>
    Public Const ARCHIVEPAYMENTS As String = "INSERT INTO ArcPayments(ArcID, paymentID, employeeID, PayId, payIDChanged, OldPayID, FTDGrossPay, FTDTaxablePay, FTDTotalTax, TaxCode, BasisNonCumulative, IncBHC, OrigSortCode, RecSortCode, BACSRndStr, PayFreq, PmtDate, lateReportingReason, MonthNo, WeekNo, PeriodsCovered, HoursWorked, GrossPay, GrossPayExcTCP, TaxablePay, DednsFromNetPay, PayAfterStatDedns, TaxDeductedOrRefunded, TCPType, TCPAmount, paymentAfterLeaving, FPSSubmitted, Printed, SubID, Refunded, RefundID, NonTaxOrNICPmt, FlexiblyAccPensRight, UCFPLSTot, UCFPLSNonTax, UseEmeTaxCode, PaytTyp, PensionDeathBen, ExtRef, DirectorsNIC, IsDirector, FTD_StudentLoansTD, FTD_BenefitsTaxedViaPayrollYTD, FTD_EmpeeContribnsPaidYTD, FTD_EmpeeContribnsNotPaidYTD, FTD_EmpeeContribnsYTD, FTD_GrossEarningsForNICsYTD, FTD_SSPYTD, FTD_SMPYTD, FTD_SAPYTD, FTD_OSPPYTD, FTD_ASPPYTD, FTD_ShPPYTD, IsHours, NoHours, HourRate, IsDays, NoDays, DayRate, BenefitsTaxedViaPayroll, EmpeeContribnsPaid, ItemsSubjectToClass1NIC, EmpeeContribnsNotPaid, StudentLoanRecovered, OnStrike, UnpaidAbsence, SSPYTD, SMPYTD, OSPPYTD, SAPYTD, ASPPYTD, ShPPYTD, SCON, AECat, AEStat, AEEnrolementDate, AEOptOutDate, AECalcBasis, AEEmployeeCont, AEEmployeeContAmt, AETaxRelief, AECalcBasisEmp, AEEmployerCont, AEEmployerContAmt, AEGrosQualEarn, AEGrosPenEarn, AEEmployeeContDed, AEEmployerContDed, AEDatePaid, AENonPaytReason, AEPensionable, AEFLPenEarnEmpeeCont, BasicPay, Overtime, Bonus, OHours, ORate, OHoursAlt, ORateAlt, DEA, SmallEmpStatRecRate, slPlanType, ExternalPaymentRef, PostGradLoanYTD, PostGradLoan, OGrossPH, OGrossPHAlt, DRIncome, DRIncomeYTD, NonNICTermPayt, OffPRWrkr, TermPayt, FTD_SPBPYTD, SPBPYTD, Man_SSP, Man_SMP, Man_SAP, Man_SPP, Man_ShPP, SNCPYTD, FTD_SNCPYTD) SELECT ? AS Expr1, P.paymentID, P.employeeID, P.PayId, P.payIDChanged, P.OldPayID, P.FTDGrossPay, P.FTDTaxablePay, P.FTDTotalTax, P.TaxCode, P.BasisNonCumulative, P.IncBHC, P.OrigSortCode, P.RecSortCode, P.BACSRndStr, P.PayFreq, P.PmtDate, P.lateReportingReason, P.MonthNo, P.WeekNo, P.PeriodsCovered, P.HoursWorked, P.GrossPay, P.GrossPayExcTCP, P.TaxablePay, P.DednsFromNetPay, P.PayAfterStatDedns, P.TaxDeductedOrRefunded, P.TCPType, P.TCPAmount, P.paymentAfterLeaving, P.FPSSubmitted, P.Printed, P.SubID, P.Refunded, P.RefundID, P.NonTaxOrNICPmt, P.FlexiblyAccPensRight, P.UCFPLSTot, P.UCFPLSNonTax, P.UseEmeTaxCode, P.PaytTyp, P.PensionDeathBen, P.ExtRef, P.DirectorsNIC, P.IsDirector, P.FTD_StudentLoansTD, P.FTD_BenefitsTaxedViaPayrollYTD, P.FTD_EmpeeContribnsPaidYTD, P.FTD_EmpeeContribnsNotPaidYTD, P.FTD_EmpeeContribnsYTD, P.FTD_GrossEarningsForNICsYTD, P.FTD_SSPYTD, P.FTD_SMPYTD, P.FTD_SAPYTD, P.FTD_OSPPYTD, P.FTD_ASPPYTD, P.FTD_ShPPYTD, P.IsHours, P.NoHours, P.HourRate, P.IsDays, P.NoDays, P.DayRate, P.BenefitsTaxedViaPayroll, P.EmpeeContribnsPaid, P.ItemsSubjectToClass1NIC, P.EmpeeContribnsNotPaid, P.StudentLoanRecovered, P.OnStrike, P.UnpaidAbsence, P.SSPYTD, P.SMPYTD, P.OSPPYTD, P.SAPYTD, P.ASPPYTD, P.ShPPYTD, P.SCON, P.AECat, P.AEStat, P.AEEnrolementDate, P.AEOptOutDate, P.AECalcBasis, P.AEEmployeeCont, P.AEEmployeeContAmt, P.AETaxRelief, P.AECalcBasisEmp, P.AEEmployerCont, P.AEEmployerContAmt, P.AEGrosQualEarn, P.AEGrosPenEarn, P.AEEmployeeContDed, P.AEEmployerContDed, P.AEDatePaid, P.AENonPaytReason, P.AEPensionable, P.AEFLPenEarnEmpeeCont, P.BasicPay, P.Overtime, P.Bonus, P.OHours, P.ORate, P.OHoursAlt, P.ORateAlt, P.DEA, P.SmallEmpStatRecRate, P.slPlanType, P.ExternalPaymentRef, P.PostGradLoanYTD, P.PostGradLoan, P.OGrossPH, P.OGrossPHAlt, P.DRIncome, P.DRIncomeYTD, P.NonNICTermPayt, P.OffPRWrkr, P.TermPayt, P.FTD_SPBPYTD, P.SPBPYTD, P.Man_SSP, P.Man_SMP, P.Man_SAP, P.Man_SPP, P.Man_ShPP, P.SNCPYTD, P.FTD_SNCPYTD FROM Payments AS P INNER JOIN Employees AS E ON P.employeeID = E.employeeID WHERE (((E.payrollID)=?));"

    ''' <summary>
    ''' NI letter rows reach the payroll through their payment and its employee.
    ''' </summary>
    Public Const ARCHIVENILETTERS As String = "INSERT INTO ArcNILettersV(ArcID, NILnVID, paymentID, SCON, Letter, GrossForNI, GrossForNIYTD, LEL, LELtoST, LELtoPT, STtoPT, PTtoUAP, UAPtoUEL, OverUEL, EmrConts, EmrContsYTD, EmeConts, EmeContsYTD, DefermentRefunds, PTtoFUST, FUSTtoUEL, ST, STtoLEL)  SELECT ? AS Expr1, N.NILnVID, N.paymentID, N.SCON, N.Letter, N.GrossForNI, N.GrossForNIYTD, N.LEL, N.LELtoST, N.LELtoPT, N.STtoPT, N.PTtoUAP, N.UAPtoUEL, N.OverUEL, N.EmrConts, N.EmrContsYTD, N.EmeConts, N.EmeContsYTD, N.DefermentRefunds, N.PTtoFUST, N.FUSTtoUEL, N.ST, N.STtoLEL FROM (NILettersV N INNER JOIN Payments AS P ON N.paymentID=P.paymentID) INNER JOIN Employees AS E ON P.employeeID = E.employeeID WHERE (((E.payrollID)=?));"

    ''' <summary>
    ''' Links between schedule rows and payments, selected through the payment's employee.
    ''' </summary>
    Public Const ARCHIVESCHEDRECLINKS As String = "INSERT INTO ArcSchedRecPayt(ArcID, srpID, srID, paytID)  SELECT ? AS Expr1, SR.srpID, SR.srID, SR.paytID FROM (SchedRecPayt SR INNER JOIN Payments AS P ON SR.paytID=P.paymentID) INNER JOIN Employees AS E ON P.employeeID = E.employeeID WHERE (((E.payrollID)=?));"

    ''' <summary>
    ''' Payrolled cars reach the payroll through empID.
    ''' </summary>
    Public Const ARCHIVEPAYROLLEDCARS As String = "INSERT INTO ArcPayrolledCars(ArcID, prcID, empID, Make, CO2, Fuel, ID, Amendment, Price, AvailFrom, CashEquiv, AvailTo, FreeFuelProvided, FreeFuelCashEquiv, FreeFuelWithdrawn, FPSComplete, FPSSubID, Date1stReg, ZeroEmissionsMiles) SELECT ? AS Expr1, P.prcID, P.empID, P.Make, P.CO2, P.Fuel, P.ID, P.Amendment, P.Price, P.AvailFrom, P.CashEquiv, P.AvailTo, P.FreeFuelProvided, P.FreeFuelCashEquiv, P.FreeFuelWithdrawn, P.FPSComplete, P.FPSSubID, P.Date1stReg, P.ZeroEmissionsMiles FROM PayrolledCars AS P INNER JOIN Employees AS E ON P.empID = E.employeeID WHERE (((E.payrollID)=?));"

#End Region

#Region "Module Delete Deleted Payment Queries"

    ''' <summary>
    ''' Copies one payment into DeletedPayments. paymentID is not among the columns, so the copy
    ''' does not keep the source key. The single parameter is the paymentID.
    ''' </summary>
    Public Const ARCHIVEDELPAYMENTS As String = "INSERT INTO DeletedPayments(employeeID, PayId, payIDChanged, OldPayID, FTDGrossPay, FTDTaxablePay, FTDTotalTax, TaxCode, BasisNonCumulative, IncBHC, OrigSortCode, RecSortCode, BACSRndStr, PayFreq, PmtDate, lateReportingReason, MonthNo, WeekNo, PeriodsCovered, HoursWorked, GrossPay, GrossPayExcTCP, TaxablePay, DednsFromNetPay, PayAfterStatDedns, TaxDeductedOrRefunded, TCPType, TCPAmount, paymentAfterLeaving, FPSSubmitted, Printed, SubID, Refunded, RefundID, NonTaxOrNICPmt, FlexiblyAccPensRight, UCFPLSTot, UCFPLSNonTax, UseEmeTaxCode, PaytTyp, PensionDeathBen, ExtRef, DirectorsNIC, IsDirector, FTD_StudentLoansTD, FTD_BenefitsTaxedViaPayrollYTD, FTD_EmpeeContribnsPaidYTD, FTD_EmpeeContribnsNotPaidYTD, FTD_EmpeeContribnsYTD, FTD_GrossEarningsForNICsYTD, FTD_SSPYTD, FTD_SMPYTD, FTD_SAPYTD, FTD_OSPPYTD, FTD_ASPPYTD, FTD_ShPPYTD, IsHours, NoHours, HourRate, IsDays, NoDays, DayRate, BenefitsTaxedViaPayroll, EmpeeContribnsPaid, ItemsSubjectToClass1NIC, EmpeeContribnsNotPaid, StudentLoanRecovered, OnStrike, UnpaidAbsence, SSPYTD, SMPYTD, OSPPYTD, SAPYTD, ASPPYTD, ShPPYTD, SCON, AECat, AEStat, AEEnrolementDate, AEOptOutDate, AECalcBasis, AEEmployeeCont, AEEmployeeContAmt, AETaxRelief, AECalcBasisEmp, AEEmployerCont, AEEmployerContAmt, AEGrosQualEarn, AEGrosPenEarn, AEEmployeeContDed, AEEmployerContDed, AEDatePaid, AENonPaytReason, AEPensionable, AEFLPenEarnEmpeeCont, BasicPay, Overtime, Bonus, OHours, ORate, OHoursAlt, ORateAlt, DEA, SmallEmpStatRecRate, slPlanType, ExternalPaymentRef, PostGradLoanYTD, PostGradLoan, OGrossPH, OGrossPHAlt, DRIncome, DRIncomeYTD, NonNICTermPayt, OffPRWrkr, TermPayt, FTD_SPBPYTD, SPBPYTD, Man_SSP, Man_SMP, Man_SAP, Man_SPP, Man_ShPP, SNCPYTD, FTD_SNCPYTD) SELECT P.employeeID, P.PayId, P.payIDChanged, P.OldPayID, P.FTDGrossPay, P.FTDTaxablePay, P.FTDTotalTax, P.TaxCode, P.BasisNonCumulative, P.IncBHC, P.OrigSortCode, P.RecSortCode, P.BACSRndStr, P.PayFreq, P.PmtDate, P.lateReportingReason, P.MonthNo, P.WeekNo, P.PeriodsCovered, P.HoursWorked, P.GrossPay, P.GrossPayExcTCP, P.TaxablePay, P.DednsFromNetPay, P.PayAfterStatDedns, P.TaxDeductedOrRefunded, P.TCPType, P.TCPAmount, P.paymentAfterLeaving, P.FPSSubmitted, P.Printed, P.SubID, P.Refunded, P.RefundID, P.NonTaxOrNICPmt, P.FlexiblyAccPensRight, P.UCFPLSTot, P.UCFPLSNonTax, P.UseEmeTaxCode, P.PaytTyp, P.PensionDeathBen, P.ExtRef, P.DirectorsNIC, P.IsDirector, P.FTD_StudentLoansTD, P.FTD_BenefitsTaxedViaPayrollYTD, P.FTD_EmpeeContribnsPaidYTD, P.FTD_EmpeeContribnsNotPaidYTD, P.FTD_EmpeeContribnsYTD, P.FTD_GrossEarningsForNICsYTD, P.FTD_SSPYTD, P.FTD_SMPYTD, P.FTD_SAPYTD, P.FTD_OSPPYTD, P.FTD_ASPPYTD, P.FTD_ShPPYTD, P.IsHours, P.NoHours, P.HourRate, P.IsDays, P.NoDays, P.DayRate, P.BenefitsTaxedViaPayroll, P.EmpeeContribnsPaid, P.ItemsSubjectToClass1NIC, P.EmpeeContribnsNotPaid, P.StudentLoanRecovered, P.OnStrike, P.UnpaidAbsence, P.SSPYTD, P.SMPYTD, P.OSPPYTD, P.SAPYTD, P.ASPPYTD, P.ShPPYTD, P.SCON, P.AECat, P.AEStat, P.AEEnrolementDate, P.AEOptOutDate, P.AECalcBasis, P.AEEmployeeCont, P.AEEmployeeContAmt, P.AETaxRelief, P.AECalcBasisEmp, P.AEEmployerCont, P.AEEmployerContAmt, P.AEGrosQualEarn, P.AEGrosPenEarn, P.AEEmployeeContDed, P.AEEmployerContDed, P.AEDatePaid, P.AENonPaytReason, P.AEPensionable, P.AEFLPenEarnEmpeeCont, P.BasicPay, P.Overtime, P.Bonus, P.OHours, P.ORate, P.OHoursAlt, P.ORateAlt, P.DEA , P.SmallEmpStatRecRate, P.slPlanType, P.ExternalPaymentRef, P.PostGradLoanYTD, P.PostGradLoan, P.OGrossPH, P.OGrossPHAlt, P.DRIncome, P.DRIncomeYTD, P.NonNICTermPayt, P.OffPRWrkr, P.TermPayt, P.FTD_SPBPYTD, P.SPBPYTD, P.Man_SSP, P.Man_SMP, P.Man_SAP, P.Man_SPP, P.Man_ShPP, P.SNCPYTD, P.FTD_SNCPYTD FROM Payments P WHERE P.paymentID=?"

    ''' <summary>
    ''' The first ? is written as the paymentID of each copied row and the second selects the source
    ''' rows, so the copies can be filed under an ID different from the source.
    ''' </summary>
    Public Const ARCHIVEDELNILETTERS As String = "INSERT INTO DeletedNILettersV(paymentID, SCON, Letter, GrossForNI, GrossForNIYTD, LEL, LELtoST, LELtoPT, STtoPT, PTtoUAP, UAPtoUEL, OverUEL, EmrConts, EmrContsYTD, EmeConts, EmeContsYTD, DefermentRefunds,PTtoFUST, FUSTtoUEL, ST, STtoLEL)  SELECT ? AS paymentID, N.SCON, N.Letter, N.GrossForNI, N.GrossForNIYTD, N.LEL, N.LELtoST, N.LELtoPT, N.STtoPT, N.PTtoUAP, N.UAPtoUEL, N.OverUEL, N.EmrConts, N.EmrContsYTD, N.EmeConts, N.EmeContsYTD, N.DefermentRefunds, N.PTtoFUST, N.FUSTtoUEL, N.ST, N.STtoLEL FROM NILettersV N WHERE N.paymentID=?;"

#End Region


#Region "Payrolled Cars"
    ''' <summary>
    ''' Car list for one employee, ordered by Make.
    ''' </summary>
    Public Const PAYROLLEDCARSLIST As String = "SELECT prcID, Make, ID, AvailFrom FROM PayrolledCars WHERE EmpID=? ORDER BY Make ASC;"
    ''' <summary>
    ''' Full payrolled-car row by its key.
    ''' </summary>
    Public Const PAYROLLEDCARSREC As String = "SELECT * FROM PayrolledCars WHERE prcID=?;"
    ''' <summary>
    ''' Removes one payrolled car by its key.
    ''' </summary>
    Public Const DELETEPAYROLLEDCAR As String = "DELETE * FROM PayrolledCars WHERE prcID=?;"
    ''' <summary>
    ''' Cars of one employee still to submit, counting a null FPSComplete as not complete.
    ''' </summary>
    Public Const PAYROLLEDCARSTOSUBMIT As String = "SELECT PayrolledCars.* FROM PayrolledCars WHERE (((PayrolledCars.empID)=[?]) AND ((PayrolledCars.FPSComplete)=0 Or (PayrolledCars.FPSComplete) Is Null));"
#End Region

#Region "NEST Queries"

    ''' <summary>
    ''' The PARAMETERS clause declares startDate, endDate and payrollID with their types. The Name
    ''' expression turns each null part into '' before joining, because + would otherwise make the
    ''' whole name null; for example, Sur 'S', Fore1 'F1' and a null Fore2 give 'S,  F1 '. WHERE
    ''' keeps payments with either contribution above 0 before grouping. HAVING then applies the
    ''' inclusive Between range and the payroll.
    ''' </summary>
    Public Const q_NESTPaymentSummary As String = "PARAMETERS startDate DateTime, endDate DateTime, payrollID Short; SELECT IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]) AS Name, employees.NINO, employees.PayId, payments.PmtDate, Sum(payments.AEPensionable) AS PensionableEarnings, Sum(payments.AEEmployeeContDed) AS EMEContNEST, Sum(payments.AEEmployerContDed) AS EMRcontNEST, Sum([AEEmployerContDed]+[AEEmployeeContded]) AS TotalContsNEST FROM payments INNER JOIN employees ON payments.employeeID = employees.employeeID WHERE (Payments.AEEmployeeContDed>0 OR Payments.AEEmployerContDed >0) GROUP BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), employees.NINO, employees.PayId, payments.PmtDate, employees.Sur, employees.payrollID HAVING (((payments.PmtDate) Between [startDate] And [endDate]) AND ((employees.payrollID)=[payrollID])) ORDER BY payments.PmtDate, IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]);"
    ''' <summary>
    ''' Same report over archived payments.
    ''' </summary>
    Public Const q_NESTPaymentSummaryArchive As String = "PARAMETERS startDate DateTime, endDate DateTime, payrollID Short; SELECT IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]) AS Name, employees.NINO, employees.PayId, Arcpayments.PmtDate, Sum(Arcpayments.AEPensionable) AS PensionableEarnings, Sum(Arcpayments.AEEmployeeContDed) AS EMEContNEST, Sum(Arcpayments.AEEmployerContDed) AS EMRcontNEST, Sum([AEEmployerContDed]+[AEEmployeeContded]) AS TotalContsNEST FROM Arcpayments INNER JOIN employees ON Arcpayments.employeeID = employees.employeeID WHERE (Arcpayments.AEEmployeeContDed>0 OR Arcpayments.AEEmployerContDed >0) GROUP BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), employees.NINO, employees.PayId, Arcpayments.PmtDate, employees.Sur, employees.payrollID HAVING (((Arcpayments.PmtDate) Between [startDate] And [endDate]) AND ((employees.payrollID)=[payrollID])) ORDER BY Arcpayments.PmtDate, IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]);"

    ''' <summary>
    ''' GrossPay adds the six statutory YTD columns, treating nulls as 0; for example, 1000 plus SSP
    ''' 50 gives 1050. GrossPay itself is not wrapped, so a payment with null GrossPay adds nothing
    ''' to that sum. EMRNIC and TotalNIC both include NonNICTermPayt. The LEFT JOIN keeps payments
    ''' missing from q_SumNIContsForPayment.
    ''' </summary>
    Public Const q_PaymentSummary As String = "PARAMETERS startDate DateTime, endDate DateTime, payrollID Short; SELECT IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]) AS Name, employees.NINO, employees.PayId, payments.PmtDate, Sum(payments.GrossPay + IiF(ISNULL(payments.SSPYTD), 0, payments.SSPYTD) + IiF(ISNULL(payments.SMPYTD), 0, payments.SMPYTD) + IiF(ISNULL(payments.OSPPYTD), 0, payments.OSPPYTD) + IiF(ISNULL(payments.SAPYTD), 0, payments.SAPYTD) + IiF(ISNULL(payments.ASPPYTD), 0, payments.ASPPYTD) + IiF(ISNULL(payments.ShPPYTD), 0, payments.ShPPYTD)) AS GrossPay, Sum(payments.TaxDeductedOrRefunded) AS PAYETax, Sum(q_SumNIContsForPayment.SumOfEmeConts) AS EMENIC, Sum(q_SumNIContsForPayment.SumOfEmrConts+IiF(ISNULL(payments.NonNICTermPayt), 0, payments.NonNICTermPayt)) AS EMRNIC, Sum([SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(payments.NonNICTermPayt), 0, payments.NonNICTermPayt)) AS TotalNIC, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]) AS EMEPension, Sum(payments.AEEmployerContDed) AS EMRPensions, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]+[AEEmployerContDed]) AS TotalPension, IIF(ISNULL(Sum(payments.StudentLoanRecovered)),0,Sum(payments.StudentLoanRecovered)) + IIF(ISNULL(Sum(payments.PostGradLoan)),0,Sum(payments.PostGradLoan))  AS StudentLoan, Sum([TaxDeductedOrRefunded]+[SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(payments.StudentLoanRecovered), 0, payments.StudentLoanRecovered) + IiF(ISNULL(payments.PostGradLoan), 0, payments.PostGradLoan)+IiF(ISNULL(payments.NonNICTermPayt), 0, payments.NonNICTermPayt)) AS TotalTaxAndNI FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) LEFT JOIN q_SumNIContsForPayment ON payments.paymentID = q_SumNIContsForPayment.paymentID GROUP BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), employees.NINO, employees.PayId, payments.PmtDate, employees.payrollID HAVING (((payments.PmtDate) Between [startDate] And [endDate]) AND ((employees.payrollID)=[payrollID])) ORDER BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), payments.PmtDate;"
    ''' <summary>
    ''' Joins on both paymentID and arcID because ARCHIVEPAYMENTS copies paymentID with each ArcID,
    ''' so a paymentID can recur across archives.
    ''' </summary>
    Public Const q_PaymentSummaryArchive As String = "PARAMETERS startDate DateTime, endDate DateTime, payrollID Short; SELECT IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]) AS Name, employees.NINO, employees.PayId, Arcpayments.PmtDate, Sum(Arcpayments.GrossPay + IiF(ISNULL(ArcPayments.SSPYTD), 0, ArcPayments.SSPYTD) + IiF(ISNULL(ArcPayments.SMPYTD), 0, ArcPayments.SMPYTD) + IiF(ISNULL(ArcPayments.OSPPYTD), 0, ArcPayments.OSPPYTD) + IiF(ISNULL(ArcPayments.SAPYTD), 0, ArcPayments.SAPYTD) + IiF(ISNULL(ArcPayments.ASPPYTD), 0, ArcPayments.ASPPYTD) + IiF(ISNULL(ArcPayments.ShPPYTD), 0, ArcPayments.ShPPYTD)) AS GrossPay, Sum(Arcpayments.TaxDeductedOrRefunded) AS PAYETax, Sum(q_SumNIContsForPaymentArchiveNew.SumOfEmeConts) AS EMENIC, Sum(q_SumNIContsForPaymentArchiveNew.SumOfEmrConts+IiF(ISNULL(Arcpayments.NonNICTermPayt), 0, Arcpayments.NonNICTermPayt)) AS EMRNIC, Sum([SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(Arcpayments.NonNICTermPayt), 0, Arcpayments.NonNICTermPayt)) AS TotalNIC, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]) AS EMEPension, Sum(Arcpayments.AEEmployerContDed) AS EMRPensions, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]+[AEEmployerContDed]) AS TotalPension, IIF(ISNULL(Sum(Arcpayments.StudentLoanRecovered)),0,Sum(Arcpayments.StudentLoanRecovered))+IIF(ISNULL(SUM(Arcpayments.PostGradLoan)),0,SUM(Arcpayments.PostGradLoan)) AS StudentLoan, Sum([TaxDeductedOrRefunded]+[SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(Arcpayments.StudentLoanRecovered), 0, Arcpayments.StudentLoanRecovered)+IiF(ISNULL(Arcpayments.PostGradLoan), 0, Arcpayments.PostGradLoan)+IiF(ISNULL(Arcpayments.NonNICTermPayt), 0, Arcpayments.NonNICTermPayt)) AS TotalTaxAndNI FROM (employees INNER JOIN Arcpayments ON employees.employeeID = Arcpayments.employeeID) LEFT JOIN q_SumNIContsForPaymentArchiveNew ON Arcpayments.paymentID = q_SumNIContsForPaymentArchiveNew.paymentID AND Arcpayments.arcID =  q_SumNIContsForPaymentArchiveNew.arcID GROUP BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), employees.NINO, employees.PayId, Arcpayments.PmtDate, employees.payrollID HAVING (((Arcpayments.PmtDate) Between [startDate] And [endDate]) AND ((employees.payrollID)=[payrollID])) ORDER BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), Arcpayments.PmtDate;"

    ''' <summary>
    ''' Net is PayAfterStatDedns minus DednsFromNetPay, EmpeeContribnsNotPaid, DEA and
    ''' ItemsSubjectToClass1NIC, plus NonTaxOrNICPmt, with nulls as 0; for example, 800 - 50 - 0 +
    ''' 20 - 10 - 0 gives 760. Here EMRNIC excludes NonNICTermPayt, which TotalNIC includes and
    ''' TotNonNICTermPayt reports on its own.
    ''' </summary>
    Public Const q_EmpPaymentSchedSummary As String = "PARAMETERS startDate DateTime, endDate DateTime, payrollID Short; SELECT IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]) AS Name, employees.NINO, employees.PayId, payments.PmtDate, SUM(IiF(ISNULL(payments.PayAfterStatDedns), 0, payments.PayAfterStatDedns) - IiF(ISNULL(payments.DednsFromNetPay), 0, payments.DednsFromNetPay) - IiF(ISNULL(payments.EmpeeContribnsNotPaid), 0, payments.EmpeeContribnsNotPaid) + IiF(ISNULL(payments.NonTaxOrNICPmt), 0, payments.NonTaxOrNICPmt) - IiF(ISNULL(payments.DEA), 0, payments.DEA) - IiF(ISNULL(payments.ItemsSubjectToClass1NIC), 0, payments.ItemsSubjectToClass1NIC)) AS Net, Sum(payments.TaxDeductedOrRefunded) AS PAYETax, Sum(q_SumNIContsForPayment.SumOfEmeConts) AS EMENIC, Sum(q_SumNIContsForPayment.SumOfEmrConts) AS EMRNIC, Sum([SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(payments.NonNICTermPayt), 0, payments.NonNICTermPayt)) AS TotalNIC, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]) AS EMEPension, Sum(payments.AEEmployerContDed) AS EMRPensions, Sum([EmpeeContribnsPaid]+[EmpeeContribnsNotPaid]+[AEEmployerContDed]) AS TotalPension, IIF(ISNULL(Sum(payments.StudentLoanRecovered)),0,Sum(payments.StudentLoanRecovered)) + IIF(ISNULL(Sum(payments.PostGradLoan)),0,Sum(payments.PostGradLoan)) AS StudentLoan, Sum([TaxDeductedOrRefunded]+[SumOfEmrConts]+[SumOfEmeConts]+IiF(ISNULL(payments.StudentLoanRecovered), 0, payments.StudentLoanRecovered) + IiF(ISNULL(payments.PostGradLoan), 0, payments.PostGradLoan)) AS TotalTaxAndNI, Sum(IiF(ISNULL(payments.NonNICTermPayt), 0, payments.NonNICTermPayt)) AS TotNonNICTermPayt FROM (employees INNER JOIN payments ON employees.employeeID = payments.employeeID) LEFT JOIN q_SumNIContsForPayment ON payments.paymentID = q_SumNIContsForPayment.paymentID GROUP BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), employees.NINO, employees.PayId, payments.PmtDate, employees.payrollID HAVING (((payments.PmtDate) Between [startDate] And [endDate]) AND ((employees.payrollID)=[payrollID])) ORDER BY IIF(IsNull([Sur]),'',[Sur])+',  '+IIF(IsNull([Fore1]),'',[Fore1])+' '+IIF(IsNull([Fore2]),'',[Fore2]), payments.PmtDate;"
#End Region

#Region "Exports"

    ''' <summary>
    ''' Shared SELECT with no WHERE or ORDER BY; the suffix constants below complete it. NI is
    ''' summed per payment in the derived table, so each payment yields one row. The LEFT JOIN keeps
    ''' payments without letters, with null NI columns.
    ''' </summary>
    Public Const PYMTSTOEXP_SELECT As String = "SELECT E.payrollID, PR.HMRCOfficeNo, PR.HMRCOfficeRef, PT.ExternalPaymentRef, E.ExternalEmployeeRef, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.NINO, PT.PayId, PT.PmtDate, PT.BasicPay, PT.OverTime, PT.Bonus, PT.SSPYTD, PT.SMPYTD, PT.SAPYTD, PT.OSPPYTD, PT.ShPPYTD, PT.BenefitsTaxedViaPayroll, PT.NonTaxOrNICPmt, PT.TaxDeductedOrRefunded, NI.EmeConts, NI.EmrConts, PT.StudentLoanRecovered, PT.AEEmployeeContDed, PT.AEEmployerContDed, PT.DEA, PT.DednsFromNetPay, PT.TaxablePay, PT.GrossPay, NI.GrossForNI, PT.PayAfterStatDedns, PT.FTDTaxablePay, PT.FTDGrossPay, PT.FTDTotalTax, PT.FTD_EmpeeContribnsYTD, PT.FTD_StudentLoansTD, PT.FTD_EmpeeContribnsPaidYTD, PT.BACSRndStr, PT.OrigSortCode, PT.RecSortCode, PT.IncBHC FROM ((employees AS E INNER JOIN payments AS PT ON E.employeeID = PT.employeeID) INNER JOIN Payrolls AS PR ON E.payrollID = PR.payrollID) LEFT JOIN (SELECT N.paymentID, Sum(N.EmrConts) AS EmrConts, Sum(N.EmeConts) AS EmeConts, SUM(N.GrossForNI) AS GrossForNI FROM NILettersV N GROUP BY N.paymentID)  AS NI ON PT.paymentID = NI.paymentID"


    ''' <summary>
    ''' The appended text must begin with a space so it separates from the alias that ends
    ''' PYMTSTOEXP_SELECT.
    ''' </summary>
    Public Const PYMTSTOEXP As String = PYMTSTOEXP_SELECT & " WHERE PR.payrollID=? ORDER BY PmtDate DESC;"

    ''' <summary>
    ''' Export across every payroll, newest payment first.
    ''' </summary>
    Public Const ALLPYMTSTOEXP As String = PYMTSTOEXP_SELECT & " ORDER BY PT.PmtDate DESC;"

    ''' <summary>
    ''' Totals per employee. NetPay sums GrossPay minus TaxDeductedOrRefunded on each row, so 1000 -
    ''' 200 gives 800 before summing; a null in either column drops that row from NetPay.
    ''' </summary>
    Public Const YTDEXP_SELECT As String = "SELECT E.payrollID, E.employeeID, PR.HMRCOfficeNo, PR.HMRCOfficeRef, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.NINO, E.PayId, Sum(PY.GrossPay) AS SumOfGrossPay, Sum(PY.TaxablePay) AS TaxablePay, Sum(PY.NonTaxOrNICPmt) AS NonTaxOrNICPmt, Sum(PY.TaxDeductedOrRefunded) AS TaxDeductedOrRefunded, Sum(PY.GrossPay-PY.TaxDeductedOrRefunded) AS NetPay FROM (employees AS E INNER JOIN payments AS PY ON E.employeeID = PY.employeeID) INNER JOIN Payrolls AS PR ON E.payrollID = PR.payrollID GROUP BY E.payrollID, E.employeeID, PR.HMRCOfficeNo, PR.HMRCOfficeRef, E.Ttl, E.Fore1, E.Fore2, E.Initials, E.Sur, E.NINO, E.PayId"

    ''' <summary>
    ''' HAVING can filter on payrollID because it is one of the grouped columns.
    ''' </summary>
    Public Const YTDTOEXP As String = YTDEXP_SELECT & " HAVING E.payrollID=[?];"

    ''' <summary>
    ''' Totals for every payroll, with only the statement terminator appended.
    ''' </summary>
    Public Const ALLYTDTOEXP As String = YTDEXP_SELECT & ";"

#End Region

#Region "Payment Summary Selections"

    ''' <summary>
    ''' Declares prID as Long. Grouping by PmtDate returns each payment date of the payroll once,
    ''' newest first.
    ''' </summary>
    Public Const DISTINCTPERIODS As String = "PARAMETERS [prID] Long; SELECT payments.PmtDate FROM payments INNER JOIN employees ON payments.employeeID = employees.employeeID GROUP BY payments.PmtDate, employees.payrollID HAVING (((employees.payrollID)=[prID])) ORDER BY payments.PmtDate DESC;"

#End Region

End Module
