' Writes and reads employee records for a payroll through OleDb connections, as part of the
' DataConnection class. SaveEmployee turns an Employee's changed fields into an insert or update
' of the Employees table and then of its PrevFigures row, building each statement with SQLBuilder.
' The other methods each run one or a few parameterised statements: filling hours worked, setting
' a leaving date, matching and updating tax codes, clearing old P45 data and deleting a row, or
' reading start dates, gender and match counts. Each method that touches the database opens its
' own connection via Connection() and closes it before returning, except SaveEmployee when the
' caller passes a ConnectionObj. Most failures are shown with MsgBox and swallowed, while
' GetEmployeeGender and EmployeeStartDate rethrow instead.
Imports System.Data.OleDb
Imports SolveTo

Partial Public Class DataConnection

    ''' <summary>
    ''' Saves Emp in two steps on one connection: first the Employees row, then the employee's
    ''' PrevFigures row. An ID of zero or less means insert. Otherwise only the fields whose
    ''' Touched_ flag is set are written, so unchanged columns keep their stored values. Emp is
    ''' ByRef and is changed here: on insert its PRID becomes payrollID and its ID is set once the
    ''' insert has run.
    ''' </summary>
    Public Sub SaveEmployee(ByRef Emp As Employee, ByVal payrollID As Long, Optional ByVal ConObj As ConnectionObj = Nothing)

        Dim MyConnection As OleDbConnection = Nothing
        ' When the caller supplies ConObj, the caller owns that connection. CloseOnReturn goes
        ' False, so neither the success path nor the catch closes it, and a caller sharing one
        ' connection across several saves relies on this.
        Dim CloseOnReturn As Boolean = True
        Try
            If ConObj Is Nothing Then
                MyConnection = Connection()
            Else
                MyConnection = ConObj.Con
                CloseOnReturn = False
            End If


            ' If Connection() gives Nothing, the whole save is skipped without a message and
            ' SetOrigs is not called.
            If Not MyConnection Is Nothing Then


                Dim SQLB As New SQLBuilder
                ' Ins is computed once and reused for the PrevFigures step below, so a new
                ' employee never looks up an existing PrevFigures row.
                Dim Ins As Boolean = Emp.ID <= 0
                With SQLB
                    .TableName = "Employees"
                    .IDName = "employeeID"
                    .IDValue = Emp.ID
                    .IsInsert = Ins
                    If Ins Then
                        ' payrollID is applied only to new employees. On update the stored PRID is
                        ' kept, and it is written only if Touched_PRID is set.
                        Emp.PRID = payrollID
                    End If
                    ' Each call takes the column name, the value and whether to include that
                    ' column; Or Ins forces every column into an insert. AddB, AddD and AddN are
                    ' the calls used for the flag, date and amount columns.
                    .Add("PayrollID", Emp.PRID, Emp.Touched_PRID Or Ins)
                    .AddB("PaymentToNonInd", Emp.PaymentToNonInd, Emp.Touched_PaymentToNonInd Or Ins)
                    .Add("Ttl", Emp.Ttl, Emp.Touched_Ttl Or Ins)
                    .Add("Fore1", Emp.Fore1, Emp.Touched_Fore1 Or Ins)
                    .Add("Fore2", Emp.Fore2, Emp.Touched_Fore2 Or Ins)
                    .Add("Initials", Emp.Initials, Emp.Touched_Initials Or Ins)
                    .Add("Sur", Emp.Sur, Emp.Touched_Sur Or Ins)
                    .Add("Gender", Emp.Gender, Emp.Touched_Gender Or Ins)
                    .AddD("BirthDate", Emp.BirthDate, Emp.Touched_BirthDate Or Ins)
                    .Add("NINO", Emp.NINO, Emp.Touched_NINO Or Ins)
                    .Add("PayId", Emp.PayId, Emp.Touched_PayId Or Ins)
                    .Add("PassportNumber", Emp.PassportNumber, Emp.Touched_PassportNumber Or Ins)
                    ' The column names do not always match the property names: Address1 to
                    ' Address4 come from Line1 to Line4. Renaming either side means keeping both
                    ' in step.
                    .Add("Address1", Emp.Line1, Emp.Touched_Line1 Or Ins)
                    .Add("Address2", Emp.Line2, Emp.Touched_Line2 Or Ins)
                    .Add("Address3", Emp.Line3, Emp.Touched_Line3 Or Ins)
                    .Add("Address4", Emp.Line4, Emp.Touched_Line4 Or Ins)
                    .Add("UKPostcode", Emp.UKPostcode, Emp.Touched_UKPostcode Or Ins)
                    .Add("ForeignCountry", Emp.ForeignCountry, Emp.Touched_ForeignCountry Or Ins)
                    .Add("PrtnrTtl", Emp.PrtnrTtl, Emp.Touched_PrtnrTtl Or Ins)
                    .Add("PrtnrFore1", Emp.PrtnrFore1, Emp.Touched_PrtnrFore1 Or Ins)
                    .Add("PrtnrFore2", Emp.PrtnrFore2, Emp.Touched_PrtnrFore2 Or Ins)
                    .Add("PrtnrInitials", Emp.PrtnrInitials, Emp.Touched_PrtnrInitials Or Ins)
                    .Add("PrtnrSur", Emp.PrtnrSur, Emp.Touched_PrtnrSur Or Ins)
                    .AddD("PrtnrBirthDate", Emp.PrtnrBirthDate, Emp.Touched_PrtnrBirthDate Or Ins)
                    .Add("PrtnrNINO", Emp.PrtnrNINO, Emp.Touched_PrtnrNINO Or Ins)
                    .Add("TaxCode", Emp.TaxCode, Emp.Touched_TaxCode Or Ins)
                    .AddB("BasisNonCumulative", Emp.BasisNonCumulative, Emp.Touched_BasisNonCumulative Or Ins)

                    .AddB("IncBHC", Emp.IncBHC, Emp.Touched_IncBHC Or Ins)
                    .Add("OrigSortCode", Emp.OrigSortCode, Emp.Touched_OrigSortCode Or Ins)
                    .Add("RecSortCode", Emp.RecSortCode, Emp.Touched_RecSortCode Or Ins)
                    .Add("NILetter", Emp.NILetter, Emp.Touched_NILetter Or Ins)
                    .AddB("StudentLoan", Emp.StudentLoan, Emp.Touched_StudentLoan Or Ins)
                    .AddB("SrtrStudentLoan", Emp.SrtrStudentLoan, Emp.Touched_SrtrStudentLoan Or Ins)
                    .Add("PayFreq", Emp.PayFreq, Emp.Touched_PayFreq Or Ins)
                    .Add("HoursWorked", Emp.HoursWorked, Emp.Touched_HoursWorked Or Ins)

                    .AddB("IsDirector", Emp.IsDirector, Emp.Touched_IsDirector Or Ins)
                    .Add("DirectorsNIC", Emp.DirectorsNIC, Emp.Touched_DirectorsNIC Or Ins)
                    .AddD("ApptOfDirector", Emp.ApptOfDirector, Emp.Touched_ApptOfDirector Or Ins)
                    ' The startDateSubmitted column is fed from NoStarter and gated by
                    ' Touched_NoStarter.
                    .AddB("startDateSubmitted", Emp.NoStarter, Emp.Touched_NoStarter Or Ins)
                    .AddD("StartDate", Emp.StartDate, Emp.Touched_StartDate Or Ins)
                    .AddB("LeaveDateSubmitted", Emp.LeavingDateSubmitted, Emp.Touched_LeavingDateSubmitted Or Ins)
                    .AddD("LeaveDate", Emp.LeavingDate, Emp.Touched_LeavingDate Or Ins)
                    .AddB("OccPensionBereaved", Emp.Bereaved, Emp.Touched_Bereaved Or Ins)
                    ' OccPensionAmount is gated by Touched_Amount rather than by a flag named
                    ' after occPenAmount.
                    .AddN("OccPensionAmount", Emp.occPenAmount, Emp.Touched_Amount Or Ins)
                    .Add("Notes", Emp.Notes, Emp.Touched_Notes Or Ins)
                    .AddB("OccPenInd", Emp.OccPenInd, Emp.Touched_OccPenInd Or Ins)
                    .Add("StartDec", Emp.StartDec, Emp.Touched_StartDec Or Ins)
                    .AddB("Stay183DaysOrMore", Emp.Stay183DaysOrMore, Emp.Touched_Stay183DaysOrMore Or Ins)
                    .AddB("StayLessThan183Days", Emp.StayLessThan183Days, Emp.Touched_StayLessThan183Days Or Ins)
                    .AddB("InOutUK", Emp.InOutUK, Emp.Touched_InOutUK Or Ins)
                    .AddB("EEACitizen", Emp.EEACitizen, Emp.Touched_EEACitizen Or Ins)
                    .AddB("EPM6", Emp.EPM6, Emp.Touched_EPM6 Or Ins)
                    .Add("P45TaxCode", Emp.P45TaxCode, Emp.Touched_P45TaxCode Or Ins)
                    .AddB("P45BasisNonCumulative", Emp.P45BasisNonCumulative, Emp.Touched_P45BasisNonCumulative Or Ins)
                    .AddN("P45TotalPay", Emp.P45TotalPay, Emp.Touched_P45TotalPay Or Ins)
                    .AddN("P45TotalTax", Emp.P45TotalTax, Emp.Touched_P45TotalTax Or Ins)
                    .AddD("P45LeavingDate", Emp.P45LeavingDate, Emp.Touched_P45LeavingDate Or Ins)


                    .Add("StartingForm", Emp.StartingForm, Emp.Touched_StartingForm Or Ins)

                    .AddN("regPayAmount", Emp.regPayAmount, Emp.Touched_regPayAmount Or Ins)
                    .AddB("IsRegHours", Emp.IsRegHours, Emp.Touched_IsRegHours Or Ins)
                    .AddN("RegNoHours", Emp.RegNoHours, Emp.Touched_RegNoHours Or Ins)
                    .AddN("RegHourRate", Emp.RegHourRate, Emp.Touched_RegHourRate Or Ins)
                    .AddB("IsRegDays", Emp.IsRegDays, Emp.Touched_IsRegDays Or Ins)
                    .AddN("RegNoDays", Emp.RegNoDays, Emp.Touched_RegNoDays Or Ins)
                    .AddN("RegDayRate", Emp.RegDayRate, Emp.Touched_RegDayRate Or Ins)
                    .Add("TaxWkOfApptOfDirector", Emp.TaxWkOfApptOfDirector, Emp.Touched_TaxWkOfApptOfDirector Or Ins)
                    .Add("SCON", Emp.SCON, Emp.Touched_SCON Or Ins)
                    .Add("AECat", Emp.AECat, Emp.Touched_AECat Or Ins)
                    .Add("AEStat", Emp.AEStat, Emp.Touched_AEStat Or Ins)
                    .AddD("AEEnrolementDate", Emp.AEEnrolementDate, Emp.Touched_AEEnrolementDate Or Ins)
                    .AddD("AEOptOutDate", Emp.AEOptOutDate, Emp.Touched_AEOptOutDate Or Ins)
                    .AddB("AEOptOutFormSub", Emp.AEOptOutFormSub, Emp.Touched_AEOptOutFormSub Or Ins)
                    .Add("AEOptOutRef", Emp.AEOptOutRef, Emp.Touched_AEOptOutRef Or Ins)
                    .Add("AECalcBasis", Emp.AECalcBasis, Emp.Touched_AECalcBasis Or Ins)
                    .AddN("AEEmployeeCont", Emp.AEEmployeeCont, Emp.Touched_AEEmployeeCont Or Ins)
                    .AddN("AEEmployeeContAmt", Emp.AEEmployeeContAmt, Emp.Touched_AEEmployeeContAmt Or Ins)
                    .Add("AETaxRelief", Emp.AETaxRelief, Emp.Touched_AETaxRelief Or Ins)
                    .Add("AECalcBasisEmp", Emp.AECalcBasisEmp, Emp.Touched_AECalcBasisEmp Or Ins)
                    .AddN("AEEmployerCont", Emp.AEEmployerCont, Emp.Touched_AEEmployerCont Or Ins)
                    .AddN("AEEmployerContAmt", Emp.AEEmployerContAmt, Emp.Touched_AEEmployerContAmt Or Ins)
                    .AddB("FlexiblyAccPensRight", Emp.FlexiblyAccPensRight, Emp.Touched_FlexiblyAccPensRight Or Ins)
                    .Add("slPlanType", Emp.slPlanType, Emp.Touched_slPlanType Or Ins)
                    .AddB("DEA", Emp.DEA, Emp.Touched_DEA Or Ins)
                    .Add("DEARate", Emp.DEARate, Emp.Touched_DEARate Or Ins)
                    .AddN("RegTxblAmt", Emp.RegTxblAmt, Emp.Touched_RegTxblAmt Or Ins)

                    .AddN("RegNonTxblAmt", Emp.RegNonTxblAmt, Emp.Touched_RegNonTxblAmt Or Ins)
                    .Add("RegPaytTyp", Emp.RegPaytTyp, Emp.Touched_RegPaytTyp Or Ins)
                    .AddB("BenTaxedViaPR", Emp.BenTaxedViaPR, Emp.Touched_BenTaxedViaPR Or Ins)
                    .AddB("PostGradLoan", Emp.PostGradLoan, Emp.Touched_PostGradLoan Or Ins)
                    .AddB("StrPostGradLoan", Emp.StrPostGradLoan, Emp.Touched_StrPostGradLoan Or Ins)
                    .Add("ExternalEmployeeRef", Emp.ExternalEmployeeRef, Emp.Touched_ExternalEmployeeRef Or Ins)
                    .AddB("OffPRWrkr", Emp.OffPRWrkr, Emp.Touched_OffPRWrkr Or Ins)
                    .Add("Email", Emp.Email, Emp.Touched_Email Or Ins)
                    .AddB("EmailPaySlip", Emp.EmailPaySlip, Emp.Touched_EmailPaySlip Or Ins)
                    .Add("EmailPassword", Emp.EmailPassword, Emp.Touched_EmailPassword Or Ins)
                    .Add("WorkPlacePC", Emp.WorkPlacePC, Emp.Touched_WorkPlacePC Or Ins)

                    ' If CanExecute is False, nothing is sent for Employees, but the PrevFigures
                    ' step and SetOrigs still run.
                    If .CanExecute Then
                        ' The SQL text and its values both come from the builder. SetParameters
                        ' must run before execution so the values line up, by position, with the
                        ' statement's placeholders.
                        Dim MyCom As New OleDbCommand(.BuildStatements, MyConnection)
                        .SetParameters(MyCom)
                        MyCom.ExecuteNonQuery()
                        If .IsInsert Then
                            ' This runs straight after the insert, on the same connection. Emp.ID
                            ' then holds the value that the PrevFigures insert below writes as
                            ' empId.
                            Emp.ID = CLongS(Me(MyConnection))
                        End If
                    End If

                End With



                ' Now do PrevFigs

                Dim PFID As Long = 0

                ' For an existing employee, the PrevFigures row is looked up by employee ID and
                ' payrollID. If the lookup returns zero or less, a new row is inserted, so an
                ' employee without one gets it on their next save.
                If Not Ins Then
                    PFID = EmployeesPFID(MyConnection, Emp.ID, payrollID)
                End If
                ' PFIns drives both the insert-or-update choice and the forcing of every PFTD
                ' column, in the same way Ins does above.
                Dim PFIns As Boolean = PFID <= 0


                Dim SQLB3 As New SQLBuilder
                With SQLB3
                    .TableName = "PrevFigures"
                    .IDName = "pfID"
                    .IDValue = PFID
                    .IsInsert = PFIns
                    If PFIns Then
                        ' The key columns are set only on insert, so an update never moves a
                        ' PrevFigures row to another employee or payroll.
                        .Add("empId", Emp.ID, True)
                        .Add("prID", Emp.PRID, True)
                    End If
                    ' The same rule applies as for Employees: on update only the touched PFTD
                    ' fields are written.
                    .AddD("PFTDTaxYearEndDate", Emp.PFTDTaxYearEndDate, Emp.Touched_PFTDTaxYearEndDate Or PFIns)
                    .AddN("PFTDGross", Emp.PFTDGross, Emp.Touched_PFTDGross Or PFIns)
                    .AddN("PFTDTax", Emp.PFTDTax, Emp.Touched_PFTDTax Or PFIns)
                    .Add("PFTDNILetter", Emp.PFTDNILetter, Emp.Touched_PFTDNILetter Or PFIns)
                    .AddN("PFTDGrossForNI", Emp.PFTDGrossForNI, Emp.Touched_PFTDGrossForNI Or PFIns)
                    .AddN("PFTDLEL", Emp.PFTDLEL, Emp.Touched_PFTDLEL Or PFIns)
                    .AddN("PFTDLELToPT", Emp.PFTDLELToPT, Emp.Touched_PFTDLELToPT Or PFIns)
                    .AddN("PFTDPTToUEL", Emp.PFTDPTToUEL, Emp.Touched_PFTDPTToUEL Or PFIns)
                    .AddN("PFTDEmployerNI", Emp.PFTDEmployerNI, Emp.Touched_PFTDEmployerNI Or PFIns)
                    .AddN("PFTDEmployeeNI", Emp.PFTDEmployeeNI, Emp.Touched_PFTDEmployeeNI Or PFIns)
                    .AddN("PFTDSMP", Emp.PFTDSMP, Emp.Touched_PFTDSMP Or PFIns)
                    .AddN("PFTDSPP", Emp.PFTDSPP, Emp.Touched_PFTDSPP Or PFIns)
                    .AddN("PFTDSAP", Emp.PFTDSAP, Emp.Touched_PFTDSAP Or PFIns)
                    .AddN("PFTDShPP", Emp.PFTDShPP, Emp.Touched_PFTDShPP Or PFIns)
                    .AddN("PFTDSL", Emp.PFTDSL, Emp.Touched_PFTDSL Or PFIns)
                    .AddN("PFTDBenTaxedViaPR", Emp.PFTDBenTaxedViaPR, Emp.Touched_PFTDBenTaxedViaPR Or PFIns)
                    .AddN("PFTDEmpeePenContsUPNA", Emp.PFTDEmpeePenContsUPNA, Emp.Touched_PFTDEmpeePenContsUPNA Or PFIns)
                    .AddN("PFTDEmpeePenContsNUPNA", Emp.PFTDEmpeePenContsNUPNA, Emp.Touched_PFTDEmpeePenContsNUPNA Or PFIns)
                    .AddN("PFTDPGLoan", Emp.PFTDPGLoan, Emp.Touched_PFTDPGLoan Or PFIns)
                    .AddN("PFTDDRIncome", Emp.PFTDDRIncome, Emp.Touched_PFTDDRIncome Or PFIns)
                    ' These three lines also test PFIns, so they are always written when the
                    ' PrevFigures row is being newly inserted.
                    .AddN("PFTDSPBP", Emp.PFTDSPBP, Emp.Touched_PFTDSPBP Or PFIns)
                    .AddN("PFTDSNCP", Emp.PFTDSNCP, Emp.Touched_PFTDSNCP Or PFIns)
                    .AddN("PNonNICTermPayt", Emp.PNonNICTermPayt, Emp.Touched_PNonNICTermPayt Or PFIns)

                    If .CanExecute Then
                        Dim MyCom3 As New OleDbCommand(.BuildStatements, MyConnection)
                        .SetParameters(MyCom3)
                        MyCom3.ExecuteNonQuery()
                        If .IsInsert Then
                            PFID = CLongS(Me(MyConnection))
                        End If
                    End If


                End With

                ' This is reached only when both writes completed without an exception; the catch
                ' path skips it.
                Emp.SetOrigs()

                ' And (not AndAlso) evaluates both sides, which does no harm here because both are
                ' plain reads.
                If CloseOnReturn And MyConnection IsNot Nothing Then
                    MyConnection.Close()
                End If
            End If

        Catch ex As Exception
            If CloseOnReturn And MyConnection IsNot Nothing Then
                MyConnection.Close()
            End If
            ' The exception is shown and not rethrown, so the caller sees a normal return. The
            ' Employees row may already be written when the PrevFigures step fails.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the Employees row whose employeeID equals Employee.ID, using the Access-style DELETE
    ''' * syntax with a single positional parameter.
    ''' </summary>
    Public Sub DeleteEmployee(ByRef Employee As Employee, ByVal payrollID As Long)
        Dim MyConnection As OleDbConnection = Nothing
        Try
            MyConnection = Connection()
            If Not MyConnection Is Nothing Then
                Dim MyCom As New OleDbCommand("DELETE * FROM employees WHERE (((employees.employeeID)=?));", MyConnection)
                ' OleDb binds ? placeholders by position, so the bracketed name is only a label.
                ' The order of the AddWithValue calls is what matters.
                MyCom.Parameters.AddWithValue("[EmployeeID]", Employee.ID)
                MyCom.ExecuteNonQuery()
                If Not MyConnection Is Nothing Then MyConnection.Close()
            End If
        Catch ex As Exception
            If Not MyConnection Is Nothing Then MyConnection.Close()
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Fills HoursWorked only for an employee whose stored value is Null or empty, so an existing
    ''' value is never overwritten. An EmpID of zero or less does nothing. Any error closes the
    ''' connection and is dropped without a message, unlike the MsgBox handling elsewhere.
    ''' </summary>
    Public Sub UpdateHoursWorked(ByVal payrollID As Long, ByVal EmpID As Long, ByVal HoursWorked As String)
        Dim MyConnection As OleDbConnection = Nothing
        Try
            If EmpID > 0 Then
                MyConnection = Connection()
                If Not MyConnection Is Nothing Then
                    Dim MyCom As New OleDbCommand("UPDATE employees SET employees.HoursWorked = ? WHERE employees.employeeID=? AND (employees.HoursWorked Is Null OR employees.HoursWorked='');", MyConnection)
                    ' Values are added in placeholder order: the new hours value first, then the
                    ' employee ID.
                    MyCom.Parameters.AddWithValue("[HrsWrkd]", HoursWorked)
                    MyCom.Parameters.AddWithValue("[eID]", EmpID)
                    MyCom.ExecuteNonQuery()
                    If Not MyConnection Is Nothing Then MyConnection.Close()
                End If
            End If
        Catch ex As Exception
            If Not MyConnection Is Nothing Then MyConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites leaveDate for employee Emp unconditionally, whatever is stored. Dt goes through
    ''' FormatXD and the resulting string is what gets bound.
    ''' </summary>
    Public Sub UpdateLeavingDate(ByVal Dt As String, ByVal Emp As Long, ByVal PR As Long)
        Dim MyConnection As OleDbConnection = Nothing
        Try
            MyConnection = Connection()
            If Not MyConnection Is Nothing Then
                Dim xDt As String = FormatXD(Dt)
                Dim MyCom As New OleDbCommand("UPDATE employees SET leaveDate=? WHERE employeeID=?;", MyConnection)
                MyCom.Parameters.AddWithValue("[LD]", xDt)
                MyCom.Parameters.AddWithValue("[eID]", Emp)
                MyCom.ExecuteNonQuery()
                If Not MyConnection Is Nothing Then MyConnection.Close()
            End If
        Catch ex As Exception
            If Not MyConnection Is Nothing Then MyConnection.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills three ByRef strings for employee emp. ESD and EED come from the employee's StartDate
    ''' and LeaveDate, and PPD comes from PrevPaymenttDate, given the tax-year start, PD and payt.
    ''' All three are cleared first, so they stay empty when emp is zero or less, the row is
    ''' missing, or an error occurs.
    ''' </summary>
    Public Sub GetTCData(ByVal pr As Long, ByVal emp As Long, ByVal payt As Long, ByVal PD As String, ByRef ESD As String, ByRef EED As String, ByRef PPD As String)
        ESD = ""
        EED = ""
        PPD = ""

        If emp > 0 Then
            Dim dt As Date
            ' An unparsable PD falls back to today only for finding the tax-year start. DtStr
            ' stays empty in that case, so PPD is not looked up. For example, PD = "abc" gives
            ' yStart for today's tax year and leaves PPD as "".
            If IsDate(PD) Then
                dt = PD
            Else
                dt = Now.Date
            End If

            Dim yStart As String = FormatXD(GetTaxYrStartDate(dt))
            Dim DtStr As String = ""
            If IsDate(PD) Then
                DtStr = FormatXD(PD)
            End If

            Dim MyConnection As OleDbConnection = Nothing
            Dim MyReader As OleDbDataReader = Nothing
            Try
                MyConnection = Connection()
                If Not MyConnection Is Nothing Then

                    MyReader = EmployeeRec(MyConnection, emp)
                    If MyReader.Read Then
                        ESD = GetDateString(MyReader, "StartDate")
                        EED = GetDateString(MyReader, "LeaveDate")
                    End If
                    ' The reader is closed before PrevPaymenttDate uses the same connection, so it
                    ' is not left open while the next query runs.
                    MyReader.Close()

                    If DtStr <> "" Then
                        PPD = PrevPaymenttDate(MyConnection, emp, yStart, DtStr, payt)
                    End If

                    If Not MyConnection Is Nothing Then MyConnection.Close()
                End If


            Catch ex As Exception
                If Not MyReader Is Nothing Then MyReader.Close()
                If Not MyConnection Is Nothing Then MyConnection.Close()
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Counts the Employees rows in payroll prID that match the given PayID and/or NINO, narrowing
    ''' or widening the search in steps, and reports the count in MatchMsg. Returns True for one or
    ''' more matches, and False for none or on error.
    ''' </summary>
    Public Function IsTaxcodeMatched(ByVal prID As Long, ByVal NINO As String, ByVal PAyID As String, ByRef MatchMsg As String) As Boolean
        Dim RtnVal As Boolean = False
        Dim MyConnection As OleDbConnection = Nothing
        Dim MyReader As OleDbDataReader = Nothing
        MatchMsg = ""
        Try
            Dim sql As String, MyCommand As OleDbCommand
            Dim Cnt As Integer = 0

            ' With both PayID and NINO blank after trimming, no query runs, Cnt stays 0 and the
            ' result is "No Match Found".
            If Trim(PAyID) <> "" Or Trim(NINO) <> "" Then
                MyConnection = Connection()
                If Not MyConnection Is Nothing Then

                    If Trim(PAyID) <> "" Then
                        sql = "SELECT Count(EmployeeID) AS NoUpds FROM Employees WHERE PayrollID=? AND PayID=?"
                        MyCommand = New OleDbCommand(sql, MyConnection)
                        MyCommand.Parameters.AddWithValue("prID", prID)
                        MyCommand.Parameters.AddWithValue("PAyID", Trim(PAyID))
                        MyReader = MyCommand.ExecuteReader()
                        If MyReader.Read Then
                            Cnt = CIntS(GetData(MyReader, "NoUpds"))
                        End If
                        MyReader.Close()
                        ' More than one row sharing the PayID is narrowed by adding NINO, and Cnt
                        ' is reset first so a failed read leaves 0. For example, two rows with the
                        ' same PayID, one of which has the NINO, give Cnt 1. If neither has it,
                        ' Cnt becomes 0 and the NINO-only count below runs.
                        If Cnt > 1 And Trim(NINO) <> "" Then ' Then Try with Ni 
                            Cnt = 0
                            sql = "SELECT Count(EmployeeID) AS NoUpds FROM Employees WHERE PayrollID=? AND PayID=? AND NINO=?"
                            MyCommand = New OleDbCommand(sql, MyConnection)
                            MyCommand.Parameters.AddWithValue("prID", prID)
                            MyCommand.Parameters.AddWithValue("PAyID", Trim(PAyID))
                            MyCommand.Parameters.AddWithValue("NINO", Trim(NINO))
                            MyReader = MyCommand.ExecuteReader()
                            If MyReader.Read Then
                                Cnt = CIntS(GetData(MyReader, "NoUpds"))
                            End If
                            MyReader.Close()
                        End If
                    End If

                    ' This is also reached when PayID was blank or matched nothing, so NINO alone
                    ' can still find the employee.
                    If NINO <> "" And Cnt = 0 Then      ' Try Again without PAYID
                        sql = "SELECT Count(EmployeeID) AS NoUpds FROM Employees WHERE PayrollID=? AND NINO=?"
                        MyCommand = New OleDbCommand(sql, MyConnection)
                        MyCommand.Parameters.AddWithValue("prID", prID)
                        MyCommand.Parameters.AddWithValue("NINO", Trim(NINO))
                        MyReader = MyCommand.ExecuteReader()
                        If MyReader.Read Then
                            Cnt = CIntS(GetData(MyReader, "NoUpds"))
                        End If
                        MyReader.Close()
                    End If

                    MyConnection.Close()

                End If
            End If

            ' Multiple matches still return True; only the message shows the count, so Cnt 3 gives
            ' "3 Matches Found".
            Select Case Cnt
                Case 0
                    MatchMsg = "No Match Found"
                    RtnVal = False
                Case 1
                    MatchMsg = "1 Match Found"
                    RtnVal = True
                Case Else
                    MatchMsg = Cnt & " Matches Found"
                    RtnVal = True
            End Select

        Catch ex As Exception
            ' RtnVal keeps its starting False value on this path, and MatchMsg carries the error
            ' text back to the caller.
            MatchMsg = "Error: " & ex.Message
            If Not MyReader Is Nothing Then MyReader.Close()
            If Not MyConnection Is Nothing Then MyConnection.Close()
            MsgBox(ex.Message)
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' Sets TaxCode and BasisNonCumulative on every employee ID that TaxcodeMatchs returns for the
    ''' payroll, NINO and PayID; Nothing means no row is updated. W1M1 True stores 1 in
    ''' BasisNonCumulative, and False stores 0.
    ''' </summary>
    Public Sub UpdateTaxCode(ByVal prID As Long, ByVal NINO As String, ByVal PayID As String, ByVal TaxCode As String, ByVal W1M1 As Boolean)
        Dim MyConnection As OleDbConnection = Nothing
        Try
            MyConnection = Connection()
            If Not MyConnection Is Nothing Then

                Dim Empes As Long() = TaxcodeMatchs(MyConnection, prID, NINO, PayID)

                If Empes IsNot Nothing Then
                    Dim MyCommand As OleDbCommand = Nothing
                    Dim cnt As Integer
                    For cnt = 0 To UBound(Empes)
                        ' Each matched ID gets its own command and statement. Parameters are added
                        ' in placeholder order: tax code, basis flag, then ID.
                        MyCommand = New OleDbCommand("UPDATE employees SET employees.TaxCode = ?, employees.BasisNonCumulative = ? WHERE employeeID=?;", MyConnection)
                        MyCommand.Parameters.AddWithValue("[TC]", TaxCode)
                        If W1M1 Then
                            MyCommand.Parameters.AddWithValue("[BNC]", 1)
                        Else
                            MyCommand.Parameters.AddWithValue("[BNC]", 0)
                        End If

                        MyCommand.Parameters.AddWithValue("[ID]", Empes(cnt))
                        MyCommand.ExecuteNonQuery()
                    Next
                End If

                MyConnection.Close()
            End If
        Catch ex As Exception
            If Not MyConnection Is Nothing Then MyConnection.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the five P45 columns for every employee of the payroll whose P45LeavingDate is before
    ''' Dt. Rows with a Null P45LeavingDate do not satisfy the comparison and are left as they are.
    ''' </summary>
    Public Function ClearP45Leaver(ByVal payrollID As Long, ByVal Dt As Date) As Boolean
        Dim RtnVal As Boolean = False
        If payrollID > 0 Then
            Dim MyConnection As OleDbConnection = Nothing
            Try
                MyConnection = Connection()
                If Not MyConnection Is Nothing Then
                    Dim MyCom As New OleDbCommand("UPDATE employees SET P45TaxCode=NULL, P45BasisNonCumulative=NULL, P45TotalPay=NULL, P45TotalTax=NULL, P45LeavingDate=NULL WHERE payrollID=? AND P45LeavingDate<?;", MyConnection)
                    MyCom.Parameters.AddWithValue("[payrollID]", payrollID)
                    ' Dt is sent as a yyyy-MM-dd string rather than as a Date value.
                    MyCom.Parameters.AddWithValue("[LD]", Format(Dt, "yyyy-MM-dd"))
                    MyCom.ExecuteNonQuery()
                    If Not MyConnection Is Nothing Then MyConnection.Close()
                End If
                ' This is set whenever no exception occurred, including when Connection() returned
                ' Nothing. A payrollID of zero or less returns False without touching the
                ' database.
                RtnVal = True
            Catch ex As Exception
                If Not MyConnection Is Nothing Then MyConnection.Close()
                MsgBox(ex.Message)
            End Try
        End If
        Return RtnVal
    End Function

    ''' <summary>
    ''' Reads Gender from the employee's row, returning an empty string when employeeID is zero or
    ''' less or no row is found. Errors close the reader and connection and then go to the caller,
    ''' unlike the MsgBox handling elsewhere.
    ''' </summary>
    Public Function GetEmployeeGender(ByVal payrollID As Integer, ByVal employeeID As Integer) As String
        Dim rtnVal As String = ""
        If employeeID > 0 Then
            Dim MyConnection As OleDbConnection = Nothing
            Dim MyReader As OleDbDataReader = Nothing
            Try
                MyConnection = Connection()
                If Not MyConnection Is Nothing Then
                    MyReader = EmployeeRec(MyConnection, employeeID)
                    If MyReader.Read Then
                        rtnVal = GetText(MyReader, "Gender")
                    End If
                    MyReader.Close()
                    If MyConnection IsNot Nothing Then MyConnection.Close()
                End If
            Catch ex As Exception
                If MyReader IsNot Nothing Then MyReader.Close()
                If MyConnection IsNot Nothing Then MyConnection.Close()
                Throw ex
            End Try
        End If
        Return rtnVal
    End Function

    ''' <summary>
    ''' True when EmployeeStartDate returns a non-empty string. Any exception from that call passes
    ''' straight through to the caller.
    ''' </summary>
    Public Function HasStartDate(ByVal payrollID As Integer, ByVal employeeID As Integer) As Boolean
        Return EmployeeStartDate(payrollID, employeeID) <> ""
    End Function

    ''' <summary>
    ''' Returns the StartDate of the employee's row as GetDateString formats it. The result is empty
    ''' when employeeID is zero or less, the row is missing, or GetDateString yields an empty
    ''' string. Errors are rethrown once the reader and connection are closed.
    ''' </summary>
    Public Function EmployeeStartDate(ByVal payrollID As Integer, ByVal employeeID As Integer) As String
        Dim rtnVal As String = ""
        If employeeID > 0 Then
            Dim MyConnection As OleDbConnection = Nothing
            Dim MyReader As OleDbDataReader = Nothing
            Try
                MyConnection = Connection()
                If Not MyConnection Is Nothing Then
                    MyReader = EmployeeRec(MyConnection, employeeID)
                    If MyReader.Read Then
                        rtnVal = GetDateString(MyReader, "StartDate")
                    End If
                    MyReader.Close()
                    If MyConnection IsNot Nothing Then MyConnection.Close()
                End If
            Catch ex As Exception
                If MyReader IsNot Nothing Then MyReader.Close()
                If MyConnection IsNot Nothing Then MyConnection.Close()
                Throw ex
            End Try
        End If
        Return rtnVal
    End Function

End Class
