' Loads the employee rows that FullEmployeesList returns for one positive ID into an Employee
' array, copying each mapped column into its property through the GetText, GetTextB, GetDateString
' and CLongS helpers. The connection comes from the shared Connection property. The reader and
' connection are closed on both the normal path and the Catch path. SetOrigs is called on each
' Employee once all of its fields are set. Errors are not passed to the caller: they are shown in
' a message box, and whatever array was built so far is returned.
Imports SolveTo.GlobalProcs
Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection

	''' <summary>
	''' Returns Nothing, not an empty array, when pID is zero or negative, when Connection yields
	''' Nothing, or when the reader has no rows, so callers must test for Nothing before using
	''' Length or For Each.
	''' </summary>
	Public Function GetEmployees(pID As Long) As Employee()
		Dim retEmployees As Employee()
		' Starts at -1 so the first successful Read moves it to 0, the first array index. After
		' three rows it is 2 and the array holds indices 0 to 2, so it always equals the last
		' filled index.
		Dim cCount As Integer = -1
		' Both start as Nothing so the Catch block can tell which of them had been obtained before
		' the failure.
		Dim cConn As OleDbConnection = Nothing
		Dim cReader As OleDbDataReader = Nothing

		retEmployees = Nothing
		Try
			' A non-positive ID skips all database work and leaves the result Nothing.
			If pID > 0 Then
				cConn = Connection
				If cConn IsNot Nothing Then
					' Each row this reader yields becomes one Employee, kept in the order the
					' reader returns the rows.
					cReader = FullEmployeesList(cConn, pID)
					Do While cReader.Read
						cCount += 1
						' Grows the array by exactly one slot per row. Preserve keeps the earlier
						' elements, at the cost of copying the whole array on every row.
						ReDim Preserve retEmployees(cCount)
						retEmployees(cCount) = New Employee
						' Columns are read by name, so a column renamed in the query or table must
						' be renamed here too. Some properties take a column with a different
						' name, for example Line1 from Address1, NoStarter from
						' startDateSubmitted, LeavingDateSubmitted from LeaveDateSubmitted and
						' Bereaved from OccPensionBereaved.
						retEmployees(cCount).ID = CLongS(GetText(cReader, "employeeID"))
						retEmployees(cCount).ID = CLongS(GetText(cReader, "employeeID"))
						retEmployees(cCount).PRID = CLongS(GetText(cReader, "payrollID"))
						retEmployees(cCount).PaymentToNonInd = GetText(cReader, "PaymentToNonInd")
						retEmployees(cCount).Ttl = GetText(cReader, "Ttl")
						retEmployees(cCount).Fore1 = GetText(cReader, "Fore1")
						retEmployees(cCount).Fore2 = GetText(cReader, "Fore2")
						retEmployees(cCount).Initials = GetText(cReader, "Initials")
						retEmployees(cCount).Sur = GetText(cReader, "Sur")
						retEmployees(cCount).Gender = GetText(cReader, "Gender")
						retEmployees(cCount).BirthDate = GetDateString(cReader, "BirthDate")
						retEmployees(cCount).NINO = GetText(cReader, "NINO")
						retEmployees(cCount).PayId = GetText(cReader, "PayId")
						retEmployees(cCount).PassportNumber = GetText(cReader, "PassportNumber")
						retEmployees(cCount).Line1 = GetText(cReader, "Address1")
						retEmployees(cCount).Line2 = GetText(cReader, "Address2")
						retEmployees(cCount).Line3 = GetText(cReader, "Address3")
						retEmployees(cCount).Line4 = GetText(cReader, "Address4")
						retEmployees(cCount).UKPostcode = GetText(cReader, "UKPostcode")
						retEmployees(cCount).ForeignCountry = GetText(cReader, "ForeignCountry")
						retEmployees(cCount).PrtnrTtl = GetText(cReader, "PrtnrTtl")
						retEmployees(cCount).PrtnrFore1 = GetText(cReader, "PrtnrFore1")
						retEmployees(cCount).PrtnrFore2 = GetText(cReader, "PrtnrFore2")
						retEmployees(cCount).PrtnrInitials = GetText(cReader, "PrtnrInitials")
						retEmployees(cCount).PrtnrSur = GetText(cReader, "PrtnrSur")
						retEmployees(cCount).PrtnrBirthDate = GetText(cReader, "PrtnrBirthDate")
						retEmployees(cCount).PrtnrNINO = GetText(cReader, "PrtnrNINO")
						retEmployees(cCount).TaxCode = GetText(cReader, "TaxCode")
						retEmployees(cCount).BasisNonCumulative = GetText(cReader, "BasisNonCumulative")
						retEmployees(cCount).IncBHC = GetText(cReader, "IncBHC")
						retEmployees(cCount).OrigSortCode = GetText(cReader, "OrigSortCode")
						retEmployees(cCount).RecSortCode = GetText(cReader, "RecSortCode")
						retEmployees(cCount).NILetter = GetText(cReader, "NILetter")
						retEmployees(cCount).StudentLoan = GetText(cReader, "StudentLoan")
						' This column is read through GetTextB rather than GetText, as are
						' PostGradLoan, StrPostGradLoan and OffPRWrkr further down. A new field of
						' the same kind needs the matching helper chosen deliberately.
						retEmployees(cCount).SrtrStudentLoan = GetTextB(cReader, "SrtrStudentLoan")
						retEmployees(cCount).PayFreq = GetText(cReader, "PayFreq")
						retEmployees(cCount).HoursWorked = GetText(cReader, "HoursWorked")
						retEmployees(cCount).IsDirector = GetText(cReader, "IsDirector")
						retEmployees(cCount).DirectorsNIC = GetText(cReader, "DirectorsNIC")
						retEmployees(cCount).ApptOfDirector = GetDateString(cReader, "ApptOfDirector")
						retEmployees(cCount).NoStarter = GetText(cReader, "startDateSubmitted")
						retEmployees(cCount).StartDate = GetDateString(cReader, "StartDate")
						retEmployees(cCount).LeavingDateSubmitted = GetText(cReader, "LeaveDateSubmitted")
						retEmployees(cCount).LeavingDate = GetDateString(cReader, "LeaveDate")
						retEmployees(cCount).Bereaved = GetText(cReader, "OccPensionBereaved")
						retEmployees(cCount).occPenAmount = GetText(cReader, "OccPensionAmount")
						retEmployees(cCount).Notes = GetText(cReader, "Notes")
						retEmployees(cCount).OccPenInd = GetText(cReader, "OccPenInd")
						retEmployees(cCount).StartDec = GetText(cReader, "StartDec")
						retEmployees(cCount).Stay183DaysOrMore = GetText(cReader, "Stay183DaysOrMore")
						retEmployees(cCount).StayLessThan183Days = GetText(cReader, "StayLessThan183Days")
						retEmployees(cCount).InOutUK = GetText(cReader, "InOutUK")
						retEmployees(cCount).EEACitizen = GetText(cReader, "EEACitizen")
						retEmployees(cCount).EPM6 = GetText(cReader, "EPM6")
						retEmployees(cCount).P45TaxCode = GetText(cReader, "P45TaxCode")
						retEmployees(cCount).P45BasisNonCumulative = GetText(cReader, "P45BasisNonCumulative")
						retEmployees(cCount).P45TotalPay = GetText(cReader, "P45TotalPay")
						retEmployees(cCount).P45TotalTax = GetText(cReader, "P45TotalTax")
						retEmployees(cCount).P45LeavingDate = GetDateString(cReader, "P45LeavingDate")
						retEmployees(cCount).StartingForm = GetText(cReader, "StartingForm")
						retEmployees(cCount).regPayAmount = GetText(cReader, "regPayAmount")
						retEmployees(cCount).IsRegHours = GetText(cReader, "IsRegHours")
						retEmployees(cCount).RegNoHours = GetText(cReader, "RegNoHours")
						retEmployees(cCount).RegHourRate = GetText(cReader, "RegHourRate")
						retEmployees(cCount).IsRegDays = GetText(cReader, "IsRegDays")
						retEmployees(cCount).RegNoDays = GetText(cReader, "RegNoDays")
						retEmployees(cCount).RegDayRate = GetText(cReader, "RegDayRate")
						retEmployees(cCount).TaxWkOfApptOfDirector = GetText(cReader, "TaxWkOfApptOfDirector")
						retEmployees(cCount).SCON = GetText(cReader, "SCON")
						retEmployees(cCount).AECat = GetText(cReader, "AECat")
						retEmployees(cCount).AEStat = GetText(cReader, "AEStat")
						retEmployees(cCount).AEEnrolementDate = GetDateString(cReader, "AEEnrolementDate")
						retEmployees(cCount).AEOptOutDate = GetDateString(cReader, "AEOptOutDate")
						retEmployees(cCount).AEOptOutFormSub = GetText(cReader, "AEOptOutFormSub")
						retEmployees(cCount).AEOptOutRef = GetText(cReader, "AEOptOutRef")
						retEmployees(cCount).AECalcBasis = GetText(cReader, "AECalcBasis")
						retEmployees(cCount).AEEmployeeCont = GetText(cReader, "AEEmployeeCont")
						retEmployees(cCount).AEEmployeeContAmt = GetText(cReader, "AEEmployeeContAmt")
						retEmployees(cCount).AETaxRelief = GetText(cReader, "AETaxRelief")
						retEmployees(cCount).AECalcBasisEmp = GetText(cReader, "AECalcBasisEmp")
						retEmployees(cCount).AEEmployerCont = GetText(cReader, "AEEmployerCont")
						retEmployees(cCount).AEEmployerContAmt = GetText(cReader, "AEEmployerContAmt")
						retEmployees(cCount).FlexiblyAccPensRight = GetText(cReader, "FlexiblyAccPensRight")
						retEmployees(cCount).PFTDTaxYearEndDate = GetDateString(cReader, "PFTDTaxYearEndDate")
						retEmployees(cCount).PFTDGross = GetText(cReader, "PFTDGross")
						retEmployees(cCount).PFTDTax = GetText(cReader, "PFTDTax")
						retEmployees(cCount).PFTDNILetter = GetText(cReader, "PFTDNILetter")
						retEmployees(cCount).PFTDGrossForNI = GetText(cReader, "PFTDGrossForNI")
						retEmployees(cCount).PFTDLEL = GetText(cReader, "PFTDLEL")
						retEmployees(cCount).PFTDLELToPT = GetText(cReader, "PFTDLELToPT")
						retEmployees(cCount).PFTDPTToUEL = GetText(cReader, "PFTDPTToUEL")
						retEmployees(cCount).PFTDEmployerNI = GetText(cReader, "PFTDEmployerNI")
						retEmployees(cCount).PFTDEmployeeNI = GetText(cReader, "PFTDEmployeeNI")
						retEmployees(cCount).PFTDSMP = GetText(cReader, "PFTDSMP")
						retEmployees(cCount).PFTDSPP = GetText(cReader, "PFTDSPP")
						retEmployees(cCount).PFTDSAP = GetText(cReader, "PFTDSAP")
						retEmployees(cCount).PFTDShPP = GetText(cReader, "PFTDShPP")
						retEmployees(cCount).PFTDSL = GetText(cReader, "PFTDSL")
						retEmployees(cCount).PFTDBenTaxedViaPR = GetText(cReader, "PFTDBenTaxedViaPR")
						retEmployees(cCount).PFTDEmpeePenContsUPNA = GetText(cReader, "PFTDEmpeePenContsUPNA")
						retEmployees(cCount).PFTDEmpeePenContsNUPNA = GetText(cReader, "PFTDEmpeePenContsNUPNA")
						retEmployees(cCount).PFTDPGLoan = GetText(cReader, "PFTDPGLoan")
						retEmployees(cCount).PFTDDRIncome = GetText(cReader, "PFTDDRIncome")
						retEmployees(cCount).slPlanType = GetText(cReader, "slPlanType")
						retEmployees(cCount).DEA = GetText(cReader, "DEA")
						retEmployees(cCount).DEARate = GetText(cReader, "DEARate")
						retEmployees(cCount).RegTxblAmt = GetText(cReader, "RegTxblAmt")
						retEmployees(cCount).RegNonTxblAmt = GetText(cReader, "RegNonTxblAmt")
						retEmployees(cCount).RegPaytTyp = GetText(cReader, "RegPaytTyp")
						retEmployees(cCount).BenTaxedViaPR = GetText(cReader, "BenTaxedViaPR")
						retEmployees(cCount).ExternalEmployeeRef = GetText(cReader, "ExternalEmployeeRef")
						retEmployees(cCount).PostGradLoan = GetTextB(cReader, "PostGradLoan")
						retEmployees(cCount).StrPostGradLoan = GetTextB(cReader, "StrPostGradLoan")
						retEmployees(cCount).OffPRWrkr = GetTextB(cReader, "OffPRWrkr")
						retEmployees(cCount).PFTDSPBP = GetText(cReader, "PFTDSPBP")
						retEmployees(cCount).PFTDSNCP = GetText(cReader, "PFTDSNCP")
						retEmployees(cCount).PNonNICTermPayt = GetText(cReader, "PNonNICTermPayt")
						retEmployees(cCount).Email = GetText(cReader, "Email")
						retEmployees(cCount).EmailPaySlip = GetText(cReader, "EmailPaySlip")
						retEmployees(cCount).EmailPassword = GetText(cReader, "EmailPassword")
						retEmployees(cCount).WorkPlacePC = GetText(cReader, "WorkPlacePC")

						' Runs once per row, after every property has been assigned, so it sees
						' the fully loaded values. Any new field assigned below this call would
						' not be reflected in what it works from.
						retEmployees(cCount).SetOrigs()
					Loop
				End If

				' The reader is closed before its connection. The IsClosed test keeps an already
				' closed reader from being closed again.
				If cReader IsNot Nothing AndAlso cReader.IsClosed = False Then
					cReader.Close()
				End If
				' The connection is closed at the end of every call, so the caller never receives
				' it open.
				If cConn IsNot Nothing Then
					cConn.Close()
				End If
			End If
		Catch ex As Exception
			' Same cleanup as the normal path. It is needed here because the exception may be
			' raised before those closes ran, leaving the reader and connection open.
			If cReader IsNot Nothing AndAlso cReader.IsClosed = False Then
				cReader.Close()
			End If
			If cConn IsNot Nothing Then
				cConn.Close()
			End If
			' The error is shown to the user instead of being rethrown. Because retEmployees is
			' not reset, the caller receives the rows completed before the failure, and the last
			' element may be only partly filled, without SetOrigs having run on it.
			MsgBox(ex.Message)
		End Try
		' Single exit for every path, returning Nothing, a full array, or a partial array after an
		' error.
		Return retEmployees
	End Function

End Class
