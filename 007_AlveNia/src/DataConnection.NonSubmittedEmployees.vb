' Loads the employees that the ToBeSubmitedEmployeesList query returns for a given ID, copying
' each reader row onto a new Employee and collecting them in an array that grows one slot per row.
' It relies on the Connection property and on the unqualified GetText, GetDateString and GetTextB
' helpers to read columns. The reader and the connection are closed on both the normal path and
' the failure path. Failures are shown to the user in a message box rather than thrown. A short
' GetEmployee overload passes Nothing as the third argument of a three-argument form.
Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection

#Region "not submitted employees"

    ''' <summary>
    ''' Returns Nothing, not an empty array, when pID is zero or negative, when Connection yields
    ''' Nothing, or when the query returns no rows, so callers must test for Nothing before using
    ''' Length or For Each. If an exception occurs, the rows built so far are still returned after
    ''' the message box.
    ''' </summary>
    Public Function GetNonSubmiittedEmployees(ByVal pID As Long) As Employee()
        Dim ee() As Employee = Nothing
        ' cnt holds the index of the last filled slot, and starting at -1 makes the first row
        ' index 0. For example, after three rows cnt is 2 and ee holds three elements.
        Dim cnt As Integer = -1
        Dim conn As OleDbConnection = Nothing
        Dim reader As OleDbDataReader = Nothing
        Try
            ' Any non-positive ID skips the query entirely, so the function returns Nothing
            ' without opening a reader.
            If pID > 0 Then
                conn = Connection
                If conn IsNot Nothing Then
                    ' The reader is forward-only, so each row must be fully copied before the next
                    ' Read call moves past it.
                    reader = ToBeSubmitedEmployeesList(conn, pID)
                    While reader.Read
                        cnt += 1
                        ' ReDim Preserve allocates a new array one element longer and copies the
                        ' existing references into it, so the length always equals cnt + 1. Each
                        ' row therefore costs a copy of every earlier element.
                        ReDim Preserve ee(cnt)
                        ' The new Employee is stored before its fields are set. If a column read
                        ' throws, the last element stays in the returned array half filled and
                        ' without SetOrigs having run.
                        ee(cnt) = New Employee
                        ee(cnt).ID = CLongS(GetText(reader, "employeeID"))
                        ee(cnt).ID = CLongS(GetText(reader, "employeeID"))
                        ee(cnt).PRID = CLongS(GetText(reader, "payrollID"))
                        ee(cnt).PaymentToNonInd = GetText(reader, "PaymentToNonInd")
                        ee(cnt).Ttl = GetText(reader, "Ttl")
                        ee(cnt).Fore1 = GetText(reader, "Fore1")
                        ee(cnt).Fore2 = GetText(reader, "Fore2")
                        ee(cnt).Initials = GetText(reader, "Initials")
                        ee(cnt).Sur = GetText(reader, "Sur")
                        ee(cnt).Gender = GetText(reader, "Gender")
                        ' Date columns go through GetDateString, so these properties receive
                        ' whatever form that helper produces instead of a raw reader value.
                        ee(cnt).BirthDate = GetDateString(reader, "BirthDate")
                        ee(cnt).NINO = GetText(reader, "NINO")
                        ee(cnt).PayId = GetText(reader, "PayId")
                        ee(cnt).PassportNumber = GetText(reader, "PassportNumber")
                        ' Property and column names differ here: Line1 to Line4 come from the
                        ' Address1 to Address4 columns. Renaming a column means changing these
                        ' strings, not the properties.
                        ee(cnt).Line1 = GetText(reader, "Address1")
                        ee(cnt).Line2 = GetText(reader, "Address2")
                        ee(cnt).Line3 = GetText(reader, "Address3")
                        ee(cnt).Line4 = GetText(reader, "Address4")
                        ee(cnt).UKPostcode = GetText(reader, "UKPostcode")
                        ee(cnt).ForeignCountry = GetText(reader, "ForeignCountry")
                        ee(cnt).PrtnrTtl = GetText(reader, "PrtnrTtl")
                        ee(cnt).PrtnrFore1 = GetText(reader, "PrtnrFore1")
                        ee(cnt).PrtnrFore2 = GetText(reader, "PrtnrFore2")
                        ee(cnt).PrtnrInitials = GetText(reader, "PrtnrInitials")
                        ee(cnt).PrtnrSur = GetText(reader, "PrtnrSur")
                        ee(cnt).PrtnrBirthDate = GetDateString(reader, "PrtnrBirthDate")
                        ee(cnt).PrtnrNINO = GetText(reader, "PrtnrNINO")
                        ee(cnt).TaxCode = GetText(reader, "TaxCode")
                        ee(cnt).BasisNonCumulative = GetText(reader, "BasisNonCumulative")
                        ee(cnt).IncBHC = GetText(reader, "IncBHC")
                        ee(cnt).OrigSortCode = GetText(reader, "OrigSortCode")
                        ee(cnt).RecSortCode = GetText(reader, "RecSortCode")
                        ee(cnt).NILetter = GetText(reader, "NILetter")
                        ee(cnt).StudentLoan = GetText(reader, "StudentLoan")
                        ee(cnt).SrtrStudentLoan = GetText(reader, "SrtrStudentLoan")
                        ee(cnt).PayFreq = GetText(reader, "PayFreq")
                        ee(cnt).HoursWorked = GetText(reader, "HoursWorked")
                        ee(cnt).IsDirector = GetText(reader, "IsDirector")
                        ee(cnt).DirectorsNIC = GetText(reader, "DirectorsNIC")
                        ee(cnt).ApptOfDirector = GetDateString(reader, "ApptOfDirector")
                        ' NoStarter is filled from the startDateSubmitted column, and
                        ' LeavingDateSubmitted from LeaveDateSubmitted, so the string names must
                        ' match the query's column names exactly.
                        ee(cnt).NoStarter = GetText(reader, "startDateSubmitted")
                        ee(cnt).StartDate = GetDateString(reader, "StartDate")
                        ee(cnt).LeavingDateSubmitted = GetText(reader, "LeaveDateSubmitted")
                        ee(cnt).LeavingDate = GetDateString(reader, "LeaveDate")
                        ' Bereaved and occPenAmount read the OccPensionBereaved and
                        ' OccPensionAmount columns, another place where property and column names
                        ' do not match.
                        ee(cnt).Bereaved = GetText(reader, "OccPensionBereaved")
                        ee(cnt).occPenAmount = GetText(reader, "OccPensionAmount")
                        ee(cnt).Notes = GetText(reader, "Notes")
                        ee(cnt).OccPenInd = GetText(reader, "OccPenInd")
                        ee(cnt).StartDec = GetText(reader, "StartDec")
                        ee(cnt).Stay183DaysOrMore = GetText(reader, "Stay183DaysOrMore")
                        ee(cnt).StayLessThan183Days = GetText(reader, "StayLessThan183Days")
                        ee(cnt).InOutUK = GetText(reader, "InOutUK")
                        ee(cnt).EEACitizen = GetText(reader, "EEACitizen")
                        ee(cnt).EPM6 = GetText(reader, "EPM6")
                        ee(cnt).P45TaxCode = GetText(reader, "P45TaxCode")
                        ee(cnt).P45BasisNonCumulative = GetText(reader, "P45BasisNonCumulative")
                        ee(cnt).P45TotalPay = GetText(reader, "P45TotalPay")
                        ee(cnt).P45TotalTax = GetText(reader, "P45TotalTax")
                        ee(cnt).P45LeavingDate = GetDateString(reader, "P45LeavingDate")
                        ee(cnt).StartingForm = GetText(reader, "StartingForm")
                        ee(cnt).regPayAmount = GetText(reader, "regPayAmount")
                        ee(cnt).IsRegHours = GetText(reader, "IsRegHours")
                        ee(cnt).RegNoHours = GetText(reader, "RegNoHours")
                        ee(cnt).RegHourRate = GetText(reader, "RegHourRate")
                        ee(cnt).IsRegDays = GetText(reader, "IsRegDays")
                        ee(cnt).RegNoDays = GetText(reader, "RegNoDays")
                        ee(cnt).RegDayRate = GetText(reader, "RegDayRate")
                        ee(cnt).TaxWkOfApptOfDirector = GetText(reader, "TaxWkOfApptOfDirector")
                        ee(cnt).SCON = GetText(reader, "SCON")
                        ee(cnt).AECat = GetText(reader, "AECat")
                        ee(cnt).AEStat = GetText(reader, "AEStat")
                        ee(cnt).AEEnrolementDate = GetDateString(reader, "AEEnrolementDate")
                        ee(cnt).AEOptOutDate = GetDateString(reader, "AEOptOutDate")
                        ee(cnt).AEOptOutFormSub = GetText(reader, "AEOptOutFormSub")
                        ee(cnt).AEOptOutRef = GetText(reader, "AEOptOutRef")
                        ee(cnt).AECalcBasis = GetText(reader, "AECalcBasis")
                        ee(cnt).AEEmployeeCont = GetText(reader, "AEEmployeeCont")
                        ee(cnt).AEEmployeeContAmt = GetText(reader, "AEEmployeeContAmt")
                        ee(cnt).AETaxRelief = GetText(reader, "AETaxRelief")
                        ee(cnt).AECalcBasisEmp = GetText(reader, "AECalcBasisEmp")
                        ee(cnt).AEEmployerCont = GetText(reader, "AEEmployerCont")
                        ee(cnt).AEEmployerContAmt = GetText(reader, "AEEmployerContAmt")
                        ee(cnt).FlexiblyAccPensRight = GetText(reader, "FlexiblyAccPensRight")
                        ee(cnt).PFTDTaxYearEndDate = GetDateString(reader, "PFTDTaxYearEndDate")
                        ee(cnt).PFTDGross = GetText(reader, "PFTDGross")
                        ee(cnt).PFTDTax = GetText(reader, "PFTDTax")
                        ee(cnt).PFTDNILetter = GetText(reader, "PFTDNILetter")
                        ee(cnt).PFTDGrossForNI = GetText(reader, "PFTDGrossForNI")
                        ee(cnt).PFTDLEL = GetText(reader, "PFTDLEL")
                        ee(cnt).PFTDLELToPT = GetText(reader, "PFTDLELToPT")
                        ee(cnt).PFTDPTToUEL = GetText(reader, "PFTDPTToUEL")
                        ee(cnt).PFTDEmployerNI = GetText(reader, "PFTDEmployerNI")
                        ee(cnt).PFTDEmployeeNI = GetText(reader, "PFTDEmployeeNI")
                        ee(cnt).PFTDSMP = GetText(reader, "PFTDSMP")
                        ee(cnt).PFTDSPP = GetText(reader, "PFTDSPP")
                        ee(cnt).PFTDSAP = GetText(reader, "PFTDSAP")
                        ee(cnt).PFTDShPP = GetText(reader, "PFTDShPP")
                        ee(cnt).PFTDSL = GetText(reader, "PFTDSL")
                        ee(cnt).PFTDBenTaxedViaPR = GetText(reader, "PFTDBenTaxedViaPR")
                        ee(cnt).PFTDEmpeePenContsUPNA = GetText(reader, "PFTDEmpeePenContsUPNA")
                        ee(cnt).PFTDEmpeePenContsNUPNA = GetText(reader, "PFTDEmpeePenContsNUPNA")
                        ee(cnt).PFTDPGLoan = GetText(reader, "PFTDPGLoan")
                        ee(cnt).PFTDDRIncome = GetText(reader, "PFTDDRIncome")
                        ee(cnt).slPlanType = GetText(reader, "slPlanType")
                        ee(cnt).DEA = GetText(reader, "DEA")
                        ee(cnt).DEARate = GetText(reader, "DEARate")
                        ee(cnt).RegTxblAmt = GetText(reader, "RegTxblAmt")
                        ee(cnt).RegNonTxblAmt = GetText(reader, "RegNonTxblAmt")
                        ee(cnt).RegPaytTyp = GetText(reader, "RegPaytTyp")
                        ee(cnt).BenTaxedViaPR = GetText(reader, "BenTaxedViaPR")
                        ee(cnt).ExternalEmployeeRef = GetText(reader, "ExternalEmployeeRef")
                        ' These three columns use GetTextB instead of GetText. A column added
                        ' nearby needs the helper that suits its type.
                        ee(cnt).PostGradLoan = GetTextB(reader, "PostGradLoan")
                        ee(cnt).StrPostGradLoan = GetTextB(reader, "StrPostGradLoan")
                        ee(cnt).OffPRWrkr = GetTextB(reader, "OffPRWrkr")
                        ee(cnt).PFTDSPBP = GetText(reader, "PFTDSPBP")
                        ee(cnt).PFTDSNCP = GetText(reader, "PFTDSNCP")
                        ee(cnt).PNonNICTermPayt = GetText(reader, "PNonNICTermPayt")
                        ee(cnt).Email = GetText(reader, "Email")
                        ee(cnt).EmailPaySlip = GetText(reader, "EmailPaySlip")
                        ee(cnt).EmailPassword = GetText(reader, "EmailPassword")
                        ee(cnt).WorkPlacePC = GetText(reader, "WorkPlacePC")
                        ' SetOrigs runs last, after every property is assigned, so whatever it
                        ' captures reflects the row as loaded. An assignment moved below this call
                        ' would not be included.
                        ee(cnt).SetOrigs()
                    End While
                End If
                ' The reader is closed before its connection. The IsClosed test keeps an already
                ' closed reader from being closed again.
                If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                    reader.Close()
                End If
                ' The connection taken from Connection is closed before returning, so each call
                ' holds it only for its own duration.
                If conn IsNot Nothing Then
                    conn.Close()
                End If
            End If
        Catch ex As Exception
            ' The catch block repeats the cleanup because there is no Finally. The Nothing checks
            ' matter because the failure may come before the reader or the connection was
            ' assigned.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
            If conn IsNot Nothing Then
                conn.Close()
            End If
            ' The exception is not rethrown after its message is shown, so calling code cannot
            ' tell a failed load from a short or empty result.
            MsgBox(ex.Message)
        End Try
        ' The same variable is returned on every path: Nothing, a full array, or a partial array
        ' after an error.
        Return ee
    End Function

#End Region

#Region "Get, update employee"

    ''' <summary>
    ''' Passes Nothing as the third argument of the three-argument GetEmployee overload. Its effect
    ''' depends entirely on how that overload treats Nothing.
    ''' </summary>
    Public Function GetEmployee(ByVal pID As Long, ByVal eID As Long) As Employee
        Return GetEmployee(pID, eID, Nothing)
    End Function

#End Region

End Class
