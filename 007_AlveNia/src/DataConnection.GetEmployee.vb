' Loads one employee record from an OLE DB source into an Employee object, or hands back a blank
' one for a new employee. GetEmployee picks a connection and asks EmployeeRec for a reader over
' the matching row. It copies the columns into the object through the GetText, GetDateString and
' GetTextB helpers, then calls SetOrigs once the object is complete. A connection passed in
' through ConObj belongs to the caller and stays open, while one taken from Connection is closed
' here, on success and on error alike.
Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection

    ' ========================================================================================================================
#Region "Employee"

    ''' <summary>
    ''' Returns a filled Employee when eID matches a row. Returns a new one from InitNew when eID is
    ''' zero or negative. Returns Nothing when there is no connection or no row. On an error the
    ''' message is shown and Nothing is returned.
    ''' </summary>
    Public Function GetEmployee(ByVal pID As Long, ByVal eID As Long, ByVal ConObj As DataConnection.ConnectionObj) As Employee

        ' Starts as Nothing so that every path that finds no row, or hits an error, returns
        ' Nothing without any further assignment.
        Dim lcEmployee As Employee = Nothing
        Dim lcCon As OleDb.OleDbConnection = Nothing
        ' Records whether this method is responsible for closing lcCon. It defaults to True and is
        ' cleared only when the caller supplies its own connection, so the cleanup code in both
        ' the normal path and the Catch block reads this flag rather than testing ConObj again.
        Dim lcOwnCon As Boolean = True
        Dim dr As OleDb.OleDbDataReader = Nothing

        Try
            ' Only a positive ID touches the database. For example, eID = 0 skips straight to the
            ' Else branch, so neither ConObj nor Connection is used at all.
            If eID > 0 Then
                If ConObj Is Nothing Then
                    lcCon = Connection
                Else
                    ' The caller's connection is borrowed rather than owned. Clearing lcOwnCon
                    ' keeps it open after this call, so the caller can go on using it for further
                    ' reads.
                    lcCon = ConObj.Con
                    lcOwnCon = False
                End If

                ' If Connection yields Nothing, the reader is never created and lcEmployee stays
                ' Nothing. The cleanup below therefore has to tolerate a Nothing reader.
                If lcCon IsNot Nothing Then
                    ' EmployeeRec builds the reader for the given eID on lcCon. Read is called
                    ' only once, so if more than one row came back, only the first would be
                    ' loaded.
                    dr = EmployeeRec(lcCon, eID)
                    If dr.Read Then
                        lcEmployee = New Employee
                        ' Columns are looked up by name string, so renaming a column in the table
                        ' means changing the matching literal here. The ID values are passed
                        ' through CLongS rather than kept as text like most of the other fields.
                        lcEmployee.ID = CLongS(GetText(dr, "employeeID"))
                        lcEmployee.ID = CLongS(GetText(dr, "employeeID"))
                        lcEmployee.PRID = CLongS(GetText(dr, "payrollID"))
                        lcEmployee.PaymentToNonInd = GetText(dr, "PaymentToNonInd")
                        lcEmployee.Ttl = GetText(dr, "Ttl")
                        lcEmployee.Fore1 = GetText(dr, "Fore1")
                        lcEmployee.Fore2 = GetText(dr, "Fore2")
                        lcEmployee.Initials = GetText(dr, "Initials")
                        lcEmployee.Sur = GetText(dr, "Sur")
                        lcEmployee.Gender = GetText(dr, "Gender")
                        ' Date columns go through GetDateString rather than GetText, so the
                        ' property receives whatever string form that helper produces for the
                        ' stored date.
                        lcEmployee.BirthDate = GetDateString(dr, "BirthDate")
                        lcEmployee.NINO = GetText(dr, "NINO")
                        lcEmployee.PayId = GetText(dr, "PayId")
                        lcEmployee.PassportNumber = GetText(dr, "PassportNumber")
                        ' Several column names differ from the property they fill; here Address1
                        ' to Address4 feed Line1 to Line4. Further down, startDateSubmitted feeds
                        ' NoStarter, LeaveDateSubmitted feeds LeavingDateSubmitted, and
                        ' OccPensionBereaved feeds Bereaved, so search by column name when tracing
                        ' a value.
                        lcEmployee.Line1 = GetText(dr, "Address1")
                        lcEmployee.Line2 = GetText(dr, "Address2")
                        lcEmployee.Line3 = GetText(dr, "Address3")
                        lcEmployee.Line4 = GetText(dr, "Address4")
                        lcEmployee.UKPostcode = GetText(dr, "UKPostcode")
                        lcEmployee.ForeignCountry = GetText(dr, "ForeignCountry")
                        lcEmployee.PrtnrTtl = GetText(dr, "PrtnrTtl")
                        lcEmployee.PrtnrFore1 = GetText(dr, "PrtnrFore1")
                        lcEmployee.PrtnrFore2 = GetText(dr, "PrtnrFore2")
                        lcEmployee.PrtnrInitials = GetText(dr, "PrtnrInitials")
                        lcEmployee.PrtnrSur = GetText(dr, "PrtnrSur")
                        lcEmployee.PrtnrBirthDate = GetDateString(dr, "PrtnrBirthDate")
                        lcEmployee.PrtnrNINO = GetText(dr, "PrtnrNINO")
                        lcEmployee.TaxCode = GetText(dr, "TaxCode")
                        lcEmployee.BasisNonCumulative = GetText(dr, "BasisNonCumulative")
                        lcEmployee.IncBHC = GetText(dr, "IncBHC")
                        lcEmployee.OrigSortCode = GetText(dr, "OrigSortCode")
                        lcEmployee.RecSortCode = GetText(dr, "RecSortCode")
                        lcEmployee.NILetter = GetText(dr, "NILetter")
                        lcEmployee.StudentLoan = GetText(dr, "StudentLoan")
                        ' A few columns, such as this one and PostGradLoan, StrPostGradLoan and
                        ' OffPRWrkr, are read with GetTextB instead of GetText. Keep the same
                        ' helper if these columns are moved or renamed.
                        lcEmployee.SrtrStudentLoan = GetTextB(dr, "SrtrStudentLoan")
                        lcEmployee.PayFreq = GetText(dr, "PayFreq")
                        lcEmployee.HoursWorked = GetText(dr, "HoursWorked")
                        lcEmployee.IsDirector = GetText(dr, "IsDirector")
                        lcEmployee.DirectorsNIC = GetText(dr, "DirectorsNIC")
                        lcEmployee.ApptOfDirector = GetText(dr, "ApptOfDirector")
                        lcEmployee.NoStarter = GetText(dr, "startDateSubmitted")
                        lcEmployee.StartDate = GetDateString(dr, "StartDate")
                        lcEmployee.LeavingDateSubmitted = GetText(dr, "LeaveDateSubmitted")
                        lcEmployee.LeavingDate = GetDateString(dr, "LeaveDate")
                        lcEmployee.Bereaved = GetText(dr, "OccPensionBereaved")
                        lcEmployee.occPenAmount = GetText(dr, "OccPensionAmount")
                        lcEmployee.Notes = GetText(dr, "Notes")
                        lcEmployee.OccPenInd = GetText(dr, "OccPenInd")
                        lcEmployee.StartDec = GetText(dr, "StartDec")
                        lcEmployee.Stay183DaysOrMore = GetText(dr, "Stay183DaysOrMore")
                        lcEmployee.StayLessThan183Days = GetText(dr, "StayLessThan183Days")
                        lcEmployee.InOutUK = GetText(dr, "InOutUK")
                        lcEmployee.EEACitizen = GetText(dr, "EEACitizen")
                        lcEmployee.EPM6 = GetText(dr, "EPM6")
                        lcEmployee.P45TaxCode = GetText(dr, "P45TaxCode")
                        lcEmployee.P45BasisNonCumulative = GetText(dr, "P45BasisNonCumulative")
                        lcEmployee.P45TotalPay = GetText(dr, "P45TotalPay")
                        lcEmployee.P45TotalTax = GetText(dr, "P45TotalTax")
                        lcEmployee.P45LeavingDate = GetText(dr, "P45LeavingDate")
                        lcEmployee.StartingForm = GetText(dr, "StartingForm")
                        lcEmployee.regPayAmount = GetText(dr, "regPayAmount")
                        lcEmployee.IsRegHours = GetText(dr, "IsRegHours")
                        lcEmployee.RegNoHours = GetText(dr, "RegNoHours")
                        lcEmployee.RegHourRate = GetText(dr, "RegHourRate")
                        lcEmployee.IsRegDays = GetText(dr, "IsRegDays")
                        lcEmployee.RegNoDays = GetText(dr, "RegNoDays")
                        lcEmployee.RegDayRate = GetText(dr, "RegDayRate")
                        lcEmployee.TaxWkOfApptOfDirector = GetText(dr, "TaxWkOfApptOfDirector")
                        lcEmployee.SCON = GetText(dr, "SCON")
                        lcEmployee.AECat = GetText(dr, "AECat")
                        lcEmployee.AEStat = GetText(dr, "AEStat")
                        lcEmployee.AEEnrolementDate = GetDateString(dr, "AEEnrolementDate")
                        lcEmployee.AEOptOutDate = GetDateString(dr, "AEOptOutDate")
                        lcEmployee.AEOptOutFormSub = GetText(dr, "AEOptOutFormSub")
                        lcEmployee.AEOptOutRef = GetText(dr, "AEOptOutRef")
                        lcEmployee.AECalcBasis = GetText(dr, "AECalcBasis")
                        lcEmployee.AEEmployeeCont = GetText(dr, "AEEmployeeCont")
                        lcEmployee.AEEmployeeContAmt = GetText(dr, "AEEmployeeContAmt")
                        lcEmployee.AETaxRelief = GetText(dr, "AETaxRelief")
                        lcEmployee.AECalcBasisEmp = GetText(dr, "AECalcBasisEmp")
                        lcEmployee.AEEmployerCont = GetText(dr, "AEEmployerCont")
                        lcEmployee.AEEmployerContAmt = GetText(dr, "AEEmployerContAmt")
                        lcEmployee.FlexiblyAccPensRight = GetText(dr, "FlexiblyAccPensRight")
                        lcEmployee.PFTDTaxYearEndDate = GetDateString(dr, "PFTDTaxYearEndDate")
                        lcEmployee.PFTDGross = GetText(dr, "PFTDGross")
                        lcEmployee.PFTDTax = GetText(dr, "PFTDTax")
                        lcEmployee.PFTDNILetter = GetText(dr, "PFTDNILetter")
                        lcEmployee.PFTDGrossForNI = GetText(dr, "PFTDGrossForNI")
                        lcEmployee.PFTDLEL = GetText(dr, "PFTDLEL")
                        lcEmployee.PFTDLELToPT = GetText(dr, "PFTDLELToPT")
                        lcEmployee.PFTDPTToUEL = GetText(dr, "PFTDPTToUEL")
                        lcEmployee.PFTDEmployerNI = GetText(dr, "PFTDEmployerNI")
                        lcEmployee.PFTDEmployeeNI = GetText(dr, "PFTDEmployeeNI")
                        lcEmployee.PFTDSMP = GetText(dr, "PFTDSMP")
                        lcEmployee.PFTDSPP = GetText(dr, "PFTDSPP")
                        lcEmployee.PFTDSAP = GetText(dr, "PFTDSAP")
                        lcEmployee.PFTDShPP = GetText(dr, "PFTDShPP")
                        lcEmployee.PFTDSL = GetText(dr, "PFTDSL")
                        lcEmployee.PFTDBenTaxedViaPR = GetText(dr, "PFTDBenTaxedViaPR")
                        lcEmployee.PFTDEmpeePenContsUPNA = GetText(dr, "PFTDEmpeePenContsUPNA")
                        lcEmployee.PFTDEmpeePenContsNUPNA = GetText(dr, "PFTDEmpeePenContsNUPNA")
                        lcEmployee.PFTDPGLoan = GetText(dr, "PFTDPGLoan")
                        lcEmployee.PFTDDRIncome = GetText(dr, "PFTDDRIncome")
                        lcEmployee.slPlanType = GetText(dr, "slPlanType")
                        lcEmployee.DEA = GetText(dr, "DEA")
                        lcEmployee.DEARate = GetText(dr, "DEARate")
                        lcEmployee.RegTxblAmt = GetText(dr, "RegTxblAmt")
                        lcEmployee.RegNonTxblAmt = GetText(dr, "RegNonTxblAmt")
                        lcEmployee.RegPaytTyp = GetText(dr, "RegPaytTyp")
                        lcEmployee.BenTaxedViaPR = GetText(dr, "BenTaxedViaPR")
                        lcEmployee.ExternalEmployeeRef = GetText(dr, "ExternalEmployeeRef")
                        lcEmployee.PostGradLoan = GetTextB(dr, "PostGradLoan")
                        lcEmployee.StrPostGradLoan = GetTextB(dr, "StrPostGradLoan")
                        lcEmployee.OffPRWrkr = GetTextB(dr, "OffPRWrkr")
                        lcEmployee.PFTDSPBP = GetText(dr, "PFTDSPBP")
                        lcEmployee.PFTDSNCP = GetText(dr, "PFTDSNCP")
                        lcEmployee.PNonNICTermPayt = GetText(dr, "PNonNICTermPayt")
                        lcEmployee.Email = GetText(dr, "Email")
                        lcEmployee.EmailPaySlip = GetText(dr, "EmailPaySlip")
                        lcEmployee.EmailPassword = GetText(dr, "EmailPassword")
                        lcEmployee.WorkPlacePC = GetText(dr, "WorkPlacePC")
                        ' This is called only after every property has been assigned, so whatever
                        ' SetOrigs records reflects the fully loaded row. Moving it above any
                        ' assignment would leave that field out of the recorded state.
                        lcEmployee.SetOrigs()
                    End If
                End If
                ' The reader is closed before its connection, and only if it exists and is still
                ' open. This covers both the case where no connection was available and the case
                ' where Read found no row.
                If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
                ' A borrowed connection is left open for the caller, while one obtained from
                ' Connection is closed here.
                If lcOwnCon Then
                    If lcCon IsNot Nothing Then lcCon.Close()
                End If
            Else
                lcEmployee = New Employee
                lcEmployee.InitNew()
            End If
        Catch ex As Exception
            ' The Catch block repeats the same cleanup, because there is no Finally. An exception
            ' thrown inside EmployeeRec leaves dr as Nothing, which the guard allows for.
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If lcOwnCon Then
                If lcCon IsNot Nothing Then lcCon.Close()
            End If
            ' The error is reported to the user through a message box rather than rethrown. A
            ' caller therefore receives Nothing both when no row matched and when an error
            ' occurred, and cannot tell the two apart from the return value.
            MsgBox(ex.Message)
            lcEmployee = Nothing
        End Try

        ' The single exit point returns a loaded Employee, a blank one from InitNew, or Nothing.
        Return lcEmployee

    End Function

#End Region
    ' ========================================================================================================================

End Class
