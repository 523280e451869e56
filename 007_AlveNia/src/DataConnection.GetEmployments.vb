' Loads the payment records that EmploymentsRec returns for one eID into an array of Employment
' objects, as part of the DataConnection class. GetEmployments walks those rows on one connection
' and copies each column into a new Employment. For each row it then uses a second connection to
' read that payment's NI letter rows from NILnVForPayment and the statutory-payment ID arrays from
' GetScrRecArr. The payment ID read from the row is the key for those nested reads, so it must be
' set first. Readers and connections are closed on success and on failure, and the caller gets
' Nothing when eID is not positive, when no rows come back or when an exception occurs.
Imports System.Data.OleDb
Imports SolveTo 'value objects
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports System.Xml.Serialization

Partial Public Class DataConnection

#Region "Employment Operations"

    ''' <summary>
    ''' Get Employments record for specified payment record.
    ''' </summary>
    ''' <param name="pID">The ref.</param>
    ''' <returns>Employments object</returns>
    ''' <remarks></remarks>
    Public Function GetEmployments(ByVal pID As Long, ByVal eID As Long) As Employment()

        ' Stays Nothing until the first row is read, so a query that matches no rows returns
        ' Nothing rather than an empty array.
        Dim objReturnArray() As Employment = Nothing
        Dim cnDB As OleDbConnection = Nothing
        ' Second connection for the per-row NI letter and statutory-payment reads, which run while
        ' dtrDBData is still open on cnDB; an OleDb connection serves one open reader at a time.
        Dim cnDBNILV As OleDbConnection = Nothing
        Dim dtrDBData As OleDbDataReader = Nothing
        Dim dtrDBData1 As OleDbDataReader = Nothing

        Try
            cnDB = Me.Connection
            ' Both connections come from Me.Connection, and only cnDB is checked for Nothing
            ' before use.
            cnDBNILV = Me.Connection

            If Not cnDB Is Nothing Then

                ' A zero or negative eID skips every read, leaving objReturnArray as Nothing.
                If eID > 0 Then

                    dtrDBData = Me.EmploymentsRec(cnDB, eID)
                    ' Starts at -1 so the first increment gives index 0; with three rows the array
                    ' ends as ReDim (0 To 2), holding 3 elements, one Employment per row.
                    Dim intArrayIndex As Integer = -1
                    Do While dtrDBData.Read

                        intArrayIndex += 1
                        ReDim Preserve objReturnArray(0 To intArrayIndex)
                        objReturnArray(intArrayIndex) = New Employment
                        With objReturnArray(intArrayIndex)
                            ' ID must be set here, before the nested reads below, because
                            ' NILnVForPayment and all six GetScrRecArr calls are keyed by this
                            ' payment ID.
                            .ID = CLongS(GetText(dtrDBData, "paymentID"))
                            .EmpID = CLongS(GetText(dtrDBData, "employeeID"))
                            ' FPSSubmitted and Refunded become Booleans through SToB, while most
                            ' other fields take the text from GetText as it stands; PmtDate and
                            ' the AE dates go through GetDateString instead.
                            .FPSSubmitted = SToB(GetText(dtrDBData, "FPSSubmitted"))
                            .Refunded = SToB(GetText(dtrDBData, "Refunded"))
                            .RefundID = GetText(dtrDBData, "RefundID")
                            .DirectorsNIC = GetText(dtrDBData, "DirectorsNIC")
                            .PayId = GetText(dtrDBData, "PayId")
                            .IsDirector = GetText(dtrDBData, "IsDirector")
                            ' Column names do not always match property names (FTDGrossPay here,
                            ' and later lateReportingReason, TCPAmount, PostGradLoanYTD, PTtoUAP
                            ' and UAPtoUEL), so renaming a column means changing the quoted
                            ' string, not the property.
                            .FTD_GrossPay = GetText(dtrDBData, "FTDGrossPay")
                            .FTD_TaxablePay = GetText(dtrDBData, "FTDTaxablePay")
                            .FTD_TotalTax = GetText(dtrDBData, "FTDTotalTax")
                            .FTD_StudentLoansTD = GetText(dtrDBData, "FTD_StudentLoansTD")
                            .FTD_BenefitsTaxedViaPayrollYTD = GetText(dtrDBData, "FTD_BenefitsTaxedViaPayrollYTD")
                            .FTD_EmpeeContribnsPaidYTD = GetText(dtrDBData, "FTD_EmpeeContribnsPaidYTD")
                            .FTD_EmpeeContribnsNotPaidYTD = GetText(dtrDBData, "FTD_EmpeeContribnsNotPaidYTD")
                            .FTD_EmpeeContribnsYTD = GetText(dtrDBData, "FTD_EmpeeContribnsYTD")
                            .FTD_GrossEarningsForNICsYTD = GetText(dtrDBData, "FTD_GrossEarningsForNICsYTD")
                            .FTD_SSPYTD = GetText(dtrDBData, "FTD_SSPYTD")
                            .FTD_SMPYTD = GetText(dtrDBData, "FTD_SMPYTD")
                            .FTD_SAPYTD = GetText(dtrDBData, "FTD_SAPYTD")
                            .FTD_OSPPYTD = GetText(dtrDBData, "FTD_OSPPYTD")
                            .FTD_ASPPYTD = GetText(dtrDBData, "FTD_ASPPYTD")
                            .FTD_ShPPYTD = GetText(dtrDBData, "FTD_ShPPYTD")
                            .FTD_SPBPYTD = GetText(dtrDBData, "FTD_SPBPYTD")
                            .IncBHC = GetText(dtrDBData, "IncBHC")
                            .OrigSortCode = GetText(dtrDBData, "OrigSortCode")
                            .RecSortCode = GetText(dtrDBData, "RecSortCode")
                            .BACSRndStr = GetText(dtrDBData, "BACSRndStr")
                            .PayFreq = GetText(dtrDBData, "PayFreq")
                            .PmtDate = Me.GetDateString(dtrDBData, "PmtDate")
                            .LateReason = GetText(dtrDBData, "lateReportingReason")
                            .WeekNo = GetText(dtrDBData, "WeekNo")
                            .MonthNo = GetText(dtrDBData, "MonthNo")
                            .PeriodsCovered = GetText(dtrDBData, "PeriodsCovered")
                            .HoursWorked = GetText(dtrDBData, "HoursWorked")
                            .TaxCode = GetText(dtrDBData, "TaxCode")
                            .BasisNonCumulative = GetText(dtrDBData, "BasisNonCumulative")
                            .IsHours = GetText(dtrDBData, "IsHours")
                            .NoHours = GetText(dtrDBData, "NoHours")
                            .HourRate = GetText(dtrDBData, "HourRate")
                            .IsDays = GetText(dtrDBData, "IsDays")
                            .NoDays = GetText(dtrDBData, "NoDays")
                            .DayRate = GetText(dtrDBData, "DayRate")
                            .GrossPay = GetText(dtrDBData, "GrossPay")
                            .GrossPayExcTCP = GetText(dtrDBData, "GrossPayExcTCP")
                            .TaxablePay = GetText(dtrDBData, "TaxablePay")
                            .NonTaxOrNICPmt = GetText(dtrDBData, "NonTaxOrNICPmt")
                            .DednsFromNetPay = GetText(dtrDBData, "DednsFromNetPay")
                            .PayAfterStatDedns = GetText(dtrDBData, "PayAfterStatDedns")
                            .BenefitsTaxedViaPayroll = GetText(dtrDBData, "BenefitsTaxedViaPayroll")
                            .EmpeeContribnsPaid = GetText(dtrDBData, "EmpeeContribnsPaid")
                            .ItemsSubjectToClass1NIC = GetText(dtrDBData, "ItemsSubjectToClass1NIC")
                            .EmpeeContribnsNotPaid = GetText(dtrDBData, "EmpeeContribnsNotPaid")
                            .StudentLoanRecovered = GetText(dtrDBData, "StudentLoanRecovered")
                            .TaxDeductedOrRefunded = GetText(dtrDBData, "TaxDeductedOrRefunded")
                            .OnStrike = GetText(dtrDBData, "OnStrike")
                            .UnpaidAbsence = GetText(dtrDBData, "UnpaidAbsence")
                            .SSPYTD = GetText(dtrDBData, "SSPYTD")
                            .SMPYTD = GetText(dtrDBData, "SMPYTD")
                            .OSPPYTD = GetText(dtrDBData, "OSPPYTD")
                            .SAPYTD = GetText(dtrDBData, "SAPYTD")
                            .ASPPYTD = GetText(dtrDBData, "ASPPYTD")
                            .ShPPYTD = GetText(dtrDBData, "ShPPYTD")
                            .SPBPYTD = GetText(dtrDBData, "SPBPYTD")
                            .TrivialCommutationPayment = GetText(dtrDBData, "TCPAmount")
                            .TCPType = GetText(dtrDBData, "TCPType")
                            .SCON = GetText(dtrDBData, "SCON")
                            .FTD_PostGradLoanYTD = GetText(dtrDBData, "PostGradLoanYTD")
                            .PostGradLoan = GetText(dtrDBData, "PostGradLoan")
                            .NonNICTermPayt = GetText(dtrDBData, "NonNICTermPayt")
                            .OffPRWrkr = GetText(dtrDBData, "OffPRWrkr")
                            .TermPayt = GetText(dtrDBData, "TermPayt")
                            .Man_SSP = GetText(dtrDBData, "Man_SSP")
                            .Man_SMP = GetText(dtrDBData, "Man_SMP")
                            .Man_SAP = GetText(dtrDBData, "Man_SAP")
                            .Man_SPP = GetText(dtrDBData, "Man_SPP")
                            .Man_ShPP = GetText(dtrDBData, "Man_ShPP")
                            .SNCPYTD = GetText(dtrDBData, "SNCPYTD")
                            .FTD_SNCPYTD = GetText(dtrDBData, "FTD_SNCPYTD")

                            ' Runs once per employment row on cnDBNILV, fetching the NI letter
                            ' rows stored for this payment.
                            dtrDBData1 = Me.NILnVForPayment(cnDBNILV, objReturnArray(intArrayIndex).ID)
                            Dim nilnv As NILettersV() = Nothing
                            ' Unlike intArrayIndex, this starts at 0 and is incremented after use;
                            ' two letter rows fill indices 0 and 1. With no letter rows nilnv
                            ' stays Nothing, so NILV is Nothing rather than an empty array.
                            Dim intLetterIndex As Integer = 0
                            Do While dtrDBData1.Read
                                ReDim Preserve nilnv(0 To intLetterIndex)
                                nilnv(intLetterIndex) = New NILettersV
                                With nilnv(intLetterIndex)
                                    .SCON = GetText(dtrDBData1, "SCON")
                                    .Letter = GetText(dtrDBData1, "Letter")
                                    ' NI amounts are converted to decimals with CDecS, unlike the
                                    ' Employment fields above, which take text.
                                    .GrossForNI = CDecS(GetText(dtrDBData1, "GrossForNI"))
                                    .GrossForNIYTD = CDecS(GetText(dtrDBData1, "GrossForNIYTD"))
                                    .LEL = CDecS(GetText(dtrDBData1, "LEL"))
                                    .LELtoPT = CDecS(GetText(dtrDBData1, "LELtoPT"))
                                    .LELtoST = CDecS(GetText(dtrDBData1, "LELtoST"))
                                    .STtoPT = CDecS(GetText(dtrDBData1, "STtoPT"))
                                    ' UAP and UEL are filled from the PTtoUAP and UAPtoUEL band
                                    ' columns, not from columns named UAP or UEL.
                                    .UAP = CDecS(GetText(dtrDBData1, "PTtoUAP"))
                                    .UEL = CDecS(GetText(dtrDBData1, "UAPtoUEL"))
                                    .PTtoFUST = CDecS(GetText(dtrDBData1, "PTtoFUST"))
                                    .FUSTtoUEL = CDecS(GetText(dtrDBData1, "FUSTtoUEL"))
                                    .OverUEL = CDecS(GetText(dtrDBData1, "overUEL"))
                                    .EmeConts = CDecS(GetText(dtrDBData1, "EmeConts"))
                                    .EmrConts = CDecS(GetText(dtrDBData1, "EmrConts"))
                                    .ST = CDecS(GetText(dtrDBData1, "ST"))
                                    .STtoLEL = CDecS(GetText(dtrDBData1, "STtoLEL"))
                                    ' The only NILettersV field read as a Boolean, through SToB.
                                    .DefermentRefunds = SToB(GetText(dtrDBData1, "DefermentRefunds"))
                                End With
                                intLetterIndex += 1
                            Loop
                            ' Closing this reader before cnDBNILV is used again by GetScrRecArr
                            ' and by the next row's NILnVForPayment keeps that connection to one
                            ' open reader.
                            dtrDBData1.Close() 'required
                            dtrDBData1 = Nothing

                            objReturnArray(intArrayIndex).NILV = nilnv
                            ' Six calls, one per statutory payment label, each keyed by the same
                            ' payment ID on cnDBNILV; the label strings are passed to GetScrRecArr
                            ' as they stand.
                            objReturnArray(intArrayIndex).SSPID = Me.GetScrRecArr(cnDBNILV, "SSP", objReturnArray(intArrayIndex).ID)
                            objReturnArray(intArrayIndex).SMPID = Me.GetScrRecArr(cnDBNILV, "SMP", objReturnArray(intArrayIndex).ID)
                            objReturnArray(intArrayIndex).OSPPID = Me.GetScrRecArr(cnDBNILV, "OSPP", objReturnArray(intArrayIndex).ID)
                            objReturnArray(intArrayIndex).ASPPID = Me.GetScrRecArr(cnDBNILV, "ASPP", objReturnArray(intArrayIndex).ID)
                            objReturnArray(intArrayIndex).SAPID = Me.GetScrRecArr(cnDBNILV, "SAP", objReturnArray(intArrayIndex).ID)
                            objReturnArray(intArrayIndex).ShPPID = Me.GetScrRecArr(cnDBNILV, "ShPP", objReturnArray(intArrayIndex).ID)
                            ' dtrDBData is still on the same row because the nested reads used
                            ' only cnDBNILV, so the rest of this row's columns can be read after
                            ' them.
                            .AECat = GetText(dtrDBData, "AECat")
                            .AEStat = GetText(dtrDBData, "AEStat")
                            .AEEnrolementDate = Me.GetDateString(dtrDBData, "AEEnrolementDate")
                            .AEOptOutDate = Me.GetDateString(dtrDBData, "AEOptOutDate")
                            .AECalcBasis = GetText(dtrDBData, "AECalcBasis")
                            .AEEmployeeCont = GetText(dtrDBData, "AEEmployeeCont")
                            .AEEmployeeContAmt = GetText(dtrDBData, "AEEmployeeContAmt")
                            .AETaxRelief = GetText(dtrDBData, "AETaxRelief")
                            .AECalcBasisEmp = GetText(dtrDBData, "AECalcBasisEmp")
                            .AEEmployerCont = GetText(dtrDBData, "AEEmployerCont")
                            .AEEmployerContAmt = GetText(dtrDBData, "AEEmployerContAmt")
                            .AEGrosQualEarn = GetText(dtrDBData, "AEGrosQualEarn")
                            .AEGrosPenEarn = GetText(dtrDBData, "AEGrosPenEarn")
                            .AEEmployeeContDed = GetText(dtrDBData, "AEEmployeeContDed")
                            .AEEmployerContDed = GetText(dtrDBData, "AEEmployerContDed")
                            .AEDatePaid = Me.GetDateString(dtrDBData, "AEDatePaid")
                            .AENonPaytReason = GetText(dtrDBData, "AENonPaytReason")
                            .AEPensionable = GetText(dtrDBData, "AEPensionable")
                            .AEFLPenEarnEmpeeCont = GetText(dtrDBData, "AEFLPenEarnEmpeeCont")
                            .BasicPay = GetText(dtrDBData, "BasicPay")
                            .Overtime = GetText(dtrDBData, "Overtime")
                            .Bonus = GetText(dtrDBData, "Bonus")
                            .DEA = GetText(dtrDBData, "DEA")
                            .OHours = GetText(dtrDBData, "OHours")
                            .ORate = GetText(dtrDBData, "ORate")
                            .OHoursAlt = GetText(dtrDBData, "OHoursAlt")
                            .ORateAlt = GetText(dtrDBData, "ORateAlt")
                            .OGrossPH = GetText(dtrDBData, "OGrossPH")
                            .OGrossPHAlt = GetText(dtrDBData, "OGrossPHAlt")
                            .DRIncome = GetText(dtrDBData, "DRIncome")
                            .DRIncomeYTD = GetText(dtrDBData, "DRIncomeYTD")
                            .ExtRef = GetText(dtrDBData, "ExtRef")
                            ' These three columns are read through GetTextTest, not GetText.
                            .SmallEmpStatRecRate = GetTextTest(dtrDBData, "SmallEmpStatRecRate")
                            .slPlanType = GetTextTest(dtrDBData, "slPlanType")
                            .ExternalPaymentRef = GetTextTest(dtrDBData, "ExternalPaymentRef")
                            ' Kept as the final step for each row, after all fields, NILV and the
                            ' six ID arrays have been assigned.
                            .SetOrigs()
                        End With

                    Loop
                    ' Readers are closed here after every row has been read; the connections are
                    ' also closed after this branch, whatever eID is.
                    If Not dtrDBData Is Nothing Then
                        If Not dtrDBData.IsClosed Then dtrDBData.Close()
                    End If
                    If Not dtrDBData1 Is Nothing Then
                        If Not dtrDBData1.IsClosed Then dtrDBData1.Close()
                    End If
                    If Not cnDB Is Nothing Then cnDB.Close()
                    If Not cnDBNILV Is Nothing Then cnDBNILV.Close()
                End If
            End If
            ' These closes cover the paths where eID is not positive or cnDB is Nothing; after the
            ' eID branch they repeat closes already made, which OleDbConnection.Close tolerates on
            ' a closed connection.
            If Not cnDB Is Nothing Then cnDB.Close()
            If Not cnDBNILV Is Nothing Then cnDBNILV.Close()
            ' Nothing here means eID was not positive, cnDB was Nothing or no rows matched, and
            ' callers cannot tell these cases apart from the error path below.
            Return objReturnArray

        Catch f As Exception
            ' Any exception from the queries or reads ends up here; each reader is closed before
            ' its connection, and either may still be Nothing if the failure came early.
            If Not dtrDBData Is Nothing Then
                If Not dtrDBData.IsClosed Then dtrDBData.Close()
            End If
            If Not dtrDBData1 Is Nothing Then
                If Not dtrDBData1.IsClosed Then dtrDBData1.Close()
            End If
            If Not cnDB Is Nothing Then cnDB.Close()
            If Not cnDBNILV Is Nothing Then cnDBNILV.Close()
            ' The message is shown to the user and the exception is not rethrown, so the caller
            ' sees only a Nothing result.
            MsgBox(f.Message)
            Return Nothing
        End Try

    End Function

#End Region

End Class
