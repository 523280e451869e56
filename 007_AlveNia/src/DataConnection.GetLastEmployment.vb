' Loads the most recent employment (payment) record for one employee from an OLE DB database and
' returns it as an Employment object that can still be edited. The main reader supplies the flat
' columns of one row. The second connection variable is used for the child queries: the NI letter
' rows, and the ID arrays for six statutory-payment codes keyed by the payment ID. A row marked as
' FPS-submitted or refunded is treated as having no usable record, and the caller gets a freshly
' initialised Employment carrying only the employee ID. A database exception shows a message box
' and returns Nothing instead.
Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection

    ''' <summary>
    ''' Three outcomes are possible: a filled Employment, a blank InitNew Employment with EmpID set
    ''' to eID, or Nothing when an exception is caught. Callers must handle all three.
    ''' </summary>
    Public Function GetLastEmployment(pID As Long, eID As Long) As Employment

        'returns the last employment record

        Dim cEmployment As New Employment
        ' Set to True only as the last step of filling the record, so any early exit through the
        ' nested Ifs falls through to the blank-record path below.
        Dim bSuccess As Boolean = False

        ' Both variables take the Connection property. The main row is read on the first, and the
        ' child queries run on the second while that main reader is still open.
        Dim mySqlConnection As OleDbConnection = Nothing
        Dim connServer As OleDbConnection = Nothing

        ' The first reader holds the employment row for the whole method, and the second is reused
        ' for the NI letter rows. Both are tracked so the cleanup code can close whichever one is
        ' open.
        Dim myReader As OleDbDataReader = Nothing
        Dim myRead As OleDbDataReader = Nothing

        Try

            mySqlConnection = Connection
            connServer = Connection

            If Not mySqlConnection Is Nothing Then

                ' An eID of zero or less skips the query entirely, so bSuccess stays False and a
                ' blank record is returned with that eID.
                If eID > 0 Then

                    ' Which row counts as "last" is decided by LastEmploymentRec. Only the first
                    ' row it returns is ever read here.
                    myReader = LastEmploymentRec(mySqlConnection, eID)

                    ' No row means the employee has no employment yet, and the method again
                    ' returns the blank record.
                    If myReader.Read Then

                        'if the employment is not finalised and is not refunded then return the employment
                        If Not SToB(GetText(myReader, "FPSSubmitted")) Then
                            ' Both flags must be False to load the row. For example, FPSSubmitted
                            ' "True" with Refunded "False" still gives the blank record, so a
                            ' finalised or refunded period is never handed back for editing.
                            If Not SToB(GetText(myReader, "Refunded")) Then

                                With cEmployment
                                    ' The payment ID is set first because the NI letter and
                                    ' statutory-payment lookups below are keyed on .ID.
                                    .ID = CLongS(GetText(myReader, "paymentID"))
                                    .EmpID = CLongS(GetText(myReader, "employeeID"))
                                    ' Because of the checks above, FPSSubmitted and Refunded are
                                    ' always False on any record that reaches this point.
                                    .FPSSubmitted = SToB(GetText(myReader, "FPSSubmitted"))
                                    .Refunded = SToB(GetText(myReader, "Refunded"))
                                    .RefundID = GetText(myReader, "RefundID")
                                    .DirectorsNIC = GetText(myReader, "DirectorsNIC")
                                    .PayId = GetText(myReader, "PayId")
                                    .IsDirector = GetText(myReader, "IsDirector")
                                    .FTD_GrossPay = GetText(myReader, "FTDGrossPay")
                                    .FTD_TaxablePay = GetText(myReader, "FTDTaxablePay")
                                    .FTD_TotalTax = GetText(myReader, "FTDTotalTax")
                                    .FTD_StudentLoansTD = GetText(myReader, "FTD_StudentLoansTD")
                                    .FTD_BenefitsTaxedViaPayrollYTD = GetText(myReader, "FTD_BenefitsTaxedViaPayrollYTD")
                                    .FTD_EmpeeContribnsPaidYTD = GetText(myReader, "FTD_EmpeeContribnsPaidYTD")
                                    .FTD_EmpeeContribnsNotPaidYTD = GetText(myReader, "FTD_EmpeeContribnsNotPaidYTD")
                                    .FTD_EmpeeContribnsYTD = GetText(myReader, "FTD_EmpeeContribnsYTD")
                                    .FTD_GrossEarningsForNICsYTD = GetText(myReader, "FTD_GrossEarningsForNICsYTD")
                                    .FTD_SSPYTD = GetText(myReader, "FTD_SSPYTD")
                                    .FTD_SMPYTD = GetText(myReader, "FTD_SMPYTD")
                                    .FTD_SAPYTD = GetText(myReader, "FTD_SAPYTD")
                                    .FTD_OSPPYTD = GetText(myReader, "FTD_OSPPYTD")
                                    .FTD_ASPPYTD = GetText(myReader, "FTD_ASPPYTD")
                                    .FTD_ShPPYTD = GetText(myReader, "FTD_ShPPYTD")
                                    .FTD_SPBPYTD = GetText(myReader, "FTD_SPBPYTD")
                                    .IncBHC = GetText(myReader, "IncBHC")
                                    .OrigSortCode = GetText(myReader, "OrigSortCode")
                                    .RecSortCode = GetText(myReader, "RecSortCode")
                                    .BACSRndStr = GetText(myReader, "BACSRndStr")
                                    .PayFreq = GetText(myReader, "PayFreq")
                                    .PmtDate = GetDateString(myReader, "PmtDate")
                                    .LateReason = GetText(myReader, "lateReportingReason")
                                    .WeekNo = GetText(myReader, "WeekNo")
                                    .MonthNo = GetText(myReader, "MonthNo")
                                    .PeriodsCovered = GetText(myReader, "PeriodsCovered")
                                    .HoursWorked = GetText(myReader, "HoursWorked")
                                    .TaxCode = GetText(myReader, "TaxCode")
                                    .BasisNonCumulative = GetText(myReader, "BasisNonCumulative")
                                    .IsHours = GetText(myReader, "IsHours")
                                    .NoHours = GetText(myReader, "NoHours")
                                    .HourRate = GetText(myReader, "HourRate")
                                    .IsDays = GetText(myReader, "IsDays")
                                    .NoDays = GetText(myReader, "NoDays")
                                    .DayRate = GetText(myReader, "DayRate")
                                    .GrossPay = GetText(myReader, "GrossPay")
                                    .GrossPayExcTCP = GetText(myReader, "GrossPayExcTCP")
                                    .TaxablePay = GetText(myReader, "TaxablePay")
                                    .NonTaxOrNICPmt = GetText(myReader, "NonTaxOrNICPmt")
                                    .DednsFromNetPay = GetText(myReader, "DednsFromNetPay")
                                    .PayAfterStatDedns = GetText(myReader, "PayAfterStatDedns")
                                    .BenefitsTaxedViaPayroll = GetText(myReader, "BenefitsTaxedViaPayroll")
                                    .EmpeeContribnsPaid = GetText(myReader, "EmpeeContribnsPaid")
                                    .ItemsSubjectToClass1NIC = GetText(myReader, "ItemsSubjectToClass1NIC")
                                    .EmpeeContribnsNotPaid = GetText(myReader, "EmpeeContribnsNotPaid")
                                    .StudentLoanRecovered = GetText(myReader, "StudentLoanRecovered")
                                    .TaxDeductedOrRefunded = GetText(myReader, "TaxDeductedOrRefunded")
                                    .OnStrike = GetText(myReader, "OnStrike")
                                    .UnpaidAbsence = GetText(myReader, "UnpaidAbsence")

                                    .SSPYTD = GetText(myReader, "SSPYTD")
                                    .SMPYTD = GetText(myReader, "SMPYTD")
                                    .OSPPYTD = GetText(myReader, "OSPPYTD")
                                    .SAPYTD = GetText(myReader, "SAPYTD")
                                    .ASPPYTD = GetText(myReader, "ASPPYTD")
                                    .ShPPYTD = GetText(myReader, "ShPPYTD")
                                    .SPBPYTD = GetText(myReader, "SPBPYTD")

                                    ' Some properties and columns have different names. For
                                    ' example, TrivialCommutationPayment comes from TCPAmount, and
                                    ' FTD_PostGradLoanYTD comes from the column PostGradLoanYTD
                                    ' without the FTD_ prefix.
                                    .TrivialCommutationPayment = GetText(myReader, "TCPAmount")
                                    .TCPType = GetText(myReader, "TCPType")

                                    .SCON = GetText(myReader, "SCON")

                                    .FTD_PostGradLoanYTD = GetText(myReader, "PostGradLoanYTD")
                                    .PostGradLoan = GetText(myReader, "PostGradLoan")

                                    .NonNICTermPayt = GetText(myReader, "NonNICTermPayt")
                                    .OffPRWrkr = GetText(myReader, "OffPRWrkr")
                                    .TermPayt = GetText(myReader, "TermPayt")

                                    .Man_SSP = GetText(myReader, "Man_SSP")
                                    .Man_SMP = GetText(myReader, "Man_SMP")
                                    .Man_SAP = GetText(myReader, "Man_SAP")
                                    .Man_SPP = GetText(myReader, "Man_SPP")
                                    .Man_ShPP = GetText(myReader, "Man_ShPP")

                                    .SNCPYTD = GetText(myReader, "SNCPYTD")
                                    .FTD_SNCPYTD = GetText(myReader, "FTD_SNCPYTD")

                                    ' This query runs on the second connection variable while
                                    ' myReader is still open and positioned on the employment row,
                                    ' which is read again after this block.
                                    myRead = NILnVForPayment(connServer, .ID)

                                    ' The array grows by one slot for each row read. With three
                                    ' rows the indexes 0, 1 and 2 are filled and nILnVCnt ends at
                                    ' 3. With no rows the array stays Nothing.
                                    Dim nILnVCnt As Integer = 0
                                    Dim nILnV() As NILettersV = Nothing
                                    Do While myRead.Read

                                        ' ReDim Preserve keeps the earlier elements while the
                                        ' upper bound grows to nILnVCnt. Each new slot starts
                                        ' empty, so a new NILettersV is created in it before it is
                                        ' filled.
                                        ReDim Preserve nILnV(nILnVCnt)
                                        nILnV(nILnVCnt) = New NILettersV
                                        With nILnV(nILnVCnt)

                                            .SCON = GetText(myRead, "SCON")
                                            .Letter = GetText(myRead, "Letter")
                                            .GrossForNI = CDecS(GetText(myRead, "GrossForNI"))
                                            .GrossForNIYTD = CDecS(GetText(myRead, "GrossForNIYTD"))
                                            .LEL = CDecS(GetText(myRead, "LEL"))
                                            .LELtoPT = CDecS(GetText(myRead, "LELtoPT"))
                                            .LELtoST = CDecS(GetText(myRead, "LELtoST"))
                                            .STtoPT = CDecS(GetText(myRead, "STtoPT"))
                                            ' The property and column names differ here: UAP is
                                            ' read from PTtoUAP and UEL from UAPtoUEL.
                                            .UAP = CDecS(GetText(myRead, "PTtoUAP"))
                                            .UEL = CDecS(GetText(myRead, "UAPtoUEL"))
                                            .PTtoFUST = CDecS(GetText(myRead, "PTtoFUST"))
                                            .FUSTtoUEL = CDecS(GetText(myRead, "FUSTtoUEL"))
                                            .OverUEL = CDecS(GetText(myRead, "overUEL"))
                                            .EmeConts = CDecS(GetText(myRead, "EmeConts"))
                                            .EmrConts = CDecS(GetText(myRead, "EmrConts"))
                                            .ST = CDecS(GetText(myRead, "ST"))
                                            .STtoLEL = CDecS(GetText(myRead, "STtoLEL"))

                                            ' DefermentRefunds is the only Boolean in this block.
                                            ' The other band values go through CDecS.
                                            .DefermentRefunds = SToB(GetText(myRead, "DefermentRefunds"))

                                        End With

                                        nILnVCnt += 1

                                    Loop

                                    ' The letter reader is closed and cleared here, so the cleanup
                                    ' code below finds it already Nothing on the normal path.
                                    myRead.Close()
                                    myRead = Nothing

                                    ' This is Nothing when the payment has no NI letter rows, so
                                    ' consumers of NILV must handle a null array as well as a
                                    ' filled one.
                                    .NILV = nILnV

                                    ' Each call passes a statutory-payment code together with the
                                    ' payment ID. The six results fill separate ID array
                                    ' properties.
                                    .SSPID = GetScrRecArr(connServer, "SSP", .ID)
                                    .SMPID = GetScrRecArr(connServer, "SMP", .ID)
                                    .OSPPID = GetScrRecArr(connServer, "OSPP", .ID)
                                    .ASPPID = GetScrRecArr(connServer, "ASPP", .ID)
                                    .SAPID = GetScrRecArr(connServer, "SAP", .ID)
                                    .ShPPID = GetScrRecArr(connServer, "ShPP", .ID)

                                    ' These reads use the same open employment row as before. It
                                    ' stays valid because only the letter reader was closed.
                                    .AECat = GetText(myReader, "AECat")
                                    .AEStat = GetText(myReader, "AEStat")
                                    .AEEnrolementDate = GetDateString(myReader, "AEEnrolementDate")
                                    .AEOptOutDate = GetDateString(myReader, "AEOptOutDate")
                                    .AECalcBasis = GetText(myReader, "AECalcBasis")
                                    .AEEmployeeCont = GetText(myReader, "AEEmployeeCont")
                                    .AEEmployeeContAmt = GetText(myReader, "AEEmployeeContAmt")
                                    .AETaxRelief = GetText(myReader, "AETaxRelief")
                                    .AECalcBasisEmp = GetText(myReader, "AECalcBasisEmp")
                                    .AEEmployerCont = GetText(myReader, "AEEmployerCont")
                                    .AEEmployerContAmt = GetText(myReader, "AEEmployerContAmt")
                                    .AEGrosQualEarn = GetText(myReader, "AEGrosQualEarn")
                                    .AEGrosPenEarn = GetText(myReader, "AEGrosPenEarn")
                                    .AEEmployeeContDed = GetText(myReader, "AEEmployeeContDed")
                                    .AEEmployerContDed = GetText(myReader, "AEEmployerContDed")
                                    .AEDatePaid = GetDateString(myReader, "AEDatePaid")
                                    .AENonPaytReason = GetText(myReader, "AENonPaytReason")
                                    .AEPensionable = GetText(myReader, "AEPensionable")
                                    .AEFLPenEarnEmpeeCont = GetText(myReader, "AEFLPenEarnEmpeeCont")

                                    .BasicPay = GetText(myReader, "BasicPay")
                                    .Overtime = GetText(myReader, "Overtime")
                                    .Bonus = GetText(myReader, "Bonus")

                                    .DEA = GetText(myReader, "DEA")

                                    .OHours = GetText(myReader, "OHours")
                                    .ORate = GetText(myReader, "ORate")
                                    .OHoursAlt = GetText(myReader, "OHoursAlt")
                                    .ORateAlt = GetText(myReader, "ORateAlt")
                                    .OGrossPH = GetText(myReader, "OGrossPH")
                                    .OGrossPHAlt = GetText(myReader, "OGrossPHAlt")

                                    .DRIncome = GetText(myReader, "DRIncome")
                                    .DRIncomeYTD = GetText(myReader, "DRIncomeYTD")

                                    .ExtRef = GetText(myReader, "ExtRef")

                                    ' These three fields are read with GetTextTest rather than
                                    ' GetText.
                                    .SmallEmpStatRecRate = GetTextTest(myReader, "SmallEmpStatRecRate")
                                    .slPlanType = GetTextTest(myReader, "slPlanType")

                                    .ExternalPaymentRef = GetTextTest(myReader, "ExternalPaymentRef")

                                    ' SetOrigs is called only after every field, NILV and the
                                    ' statutory ID arrays have been set, so it works on the
                                    ' complete record.
                                    .SetOrigs()

                                    ' Reaching this line is the only way the filled record is
                                    ' returned. An exception anywhere above goes to the Catch
                                    ' instead.
                                    bSuccess = True

                                End With

                            End If
                        End If

                    End If

                End If

                ' Readers are closed before the connections they came from. On the normal path
                ' myRead is already Nothing, so only myReader is usually still open here.
                If Not myReader Is Nothing Then
                    If Not myReader.IsClosed Then
                        myReader.Close()
                    End If
                End If

                If Not myRead Is Nothing Then
                    If Not myRead.IsClosed Then
                        myRead.Close()
                    End If
                End If

                ' Both connection variables are closed separately. OleDbConnection.Close raises no
                ' error if the connection is already closed, so this also works if both variables
                ' refer to one object.
                If Not mySqlConnection Is Nothing Then
                    mySqlConnection.Close()
                End If

                If Not connServer Is Nothing Then
                    connServer.Close()
                End If

                ' This covers a missing eID, no row, and a submitted or refunded row. Each gives a
                ' blank record with EmpID set, so the caller can still tell which employee it
                ' belongs to.
                If Not bSuccess Then

                    cEmployment.InitNew()
                    cEmployment.EmpID = eID

                End If

                ' The return value is set only after the readers and connections are closed.
                GetLastEmployment = cEmployment

            Else

                ' When Connection gives Nothing, no database work is attempted and the same blank
                ' record is returned as in the no-row case.
                cEmployment.InitNew()
                cEmployment.EmpID = eID

                GetLastEmployment = cEmployment

            End If

        Catch ex As Exception

            ' This repeats the normal-path cleanup, because the exception may have been raised
            ' while either reader or connection was still open.
            If Not myReader Is Nothing Then
                If Not myReader.IsClosed Then
                    myReader.Close()
                End If
            End If

            If Not myRead Is Nothing Then
                If Not myRead.IsClosed Then
                    myRead.Close()
                End If
            End If

            If Not mySqlConnection Is Nothing Then
                mySqlConnection.Close()
            End If

            If Not connServer Is Nothing Then
                connServer.Close()
            End If

            ' The error is shown to the user here and not re-thrown, so the caller only sees the
            ' Nothing result.
            MsgBox(ex.Message)

            ' Unlike the no-record cases, a failure returns Nothing rather than a blank
            ' Employment.
            GetLastEmployment = Nothing

        End Try

    End Function
End Class
