' Reads year-end pay records for one or more payrolls from an OLE DB database and turns them into
' ListView rows or P60Rec objects. PopulateP60Lv lists stored records for a set of payroll IDs,
' and GetP60Rec loads one stored record with its NI letter rows. PrepareP60Recs builds fresh
' records for every employee returned for a payroll and tax year by combining an employee row,
' summed payment rows and NI rows. It also adds the employee row's PFTD figures when
' PFTDTaxYearEndDate falls inside that year. Each method takes its connections from Connection and
' closes its readers and connections on both the normal and the error path.
Imports System.Data.OleDb
Imports SolveTo
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Windows.Forms

Partial Public Class DataConnection
    ''' <summary>
    ''' Fills lv from P60List, running one query per payroll ID with the date passed as text in
    ''' yyyy-MM-dd form. Errors are shown in a message box, not thrown.
    ''' </summary>
    Public Sub PopulateP60Lv(ByRef lv As ListView, ByVal prIDS() As Long, ByVal TYED As Date)
        Dim CN As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing
        Try
            CN = Connection
            ' The list is cleared before the null checks, so a null prIDS or a missing connection
            ' leaves lv empty.
            lv.Items.Clear()
            If prIDS IsNot Nothing AndAlso CN IsNot Nothing Then
                ' UBound covers every element; an empty array has UBound -1, so the loop does not
                ' run.
                For n As Integer = 0 To UBound(prIDS)
                    dr = P60List(CN, prIDS(n), Format$(TYED, "yyyy-MM-dd"))
                    If Not dr.IsClosed Then
                        ' index is reset for each reader and never incremented, so every row goes
                        ' in at the top. Rows appear in reverse reader order, and later payroll
                        ' IDs end up above earlier ones.
                        Dim index As Integer = 0
                        Do While dr.Read()
                            With lv.Items.Insert(index, "")
                                Dim p60ID As Integer = CDecI(GetText(dr, "p60ID"))
                                ' Name holds the record ID as text. Tag joins payroll and record
                                ' IDs, so payroll 12 with record 305 gives "12,305".
                                .Name = p60ID
                                .Tag = prIDS(n) & "," & p60ID
                                .Text = GetTextTest(dr, "PayID")
                                Dim FirstNames As Object
                                Dim sur As String
                                FirstNames = GetTextTest(dr, "ForenamesOrInitials")
                                sur = GetTextTest(dr, "Surname")
                                ' sNm starts as a copy of the forenames and is passed to AddString
                                ' with the surname and a space. FirstNames keeps only the
                                ' forenames for its own column.
                                Dim sNm As String = FirstNames
                                AddString(sNm, sur, " ")
                                ' The subitem order sets the column order: full name, surname,
                                ' forenames, then the payslip e-mail flag, after the PayID text.
                                .SubItems.Add(sNm)
                                .SubItems.Add(sur)
                                .SubItems.Add(FirstNames)
                                .SubItems.Add(GetTextTest(dr, "EmailPayslip"))
                            End With
                        Loop
                    End If
                    ' The reader is closed before the next loop pass runs another P60List query on
                    ' the same CN.
                    If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
                Next
            End If
            If CN IsNot Nothing Then CN.Close()

        Catch ex As Exception
            ' On failure the rows already inserted stay in lv, and the message is shown after
            ' cleanup.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If CN IsNot Nothing Then CN.Close()
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Returns Nothing when P60Rec finds no row for p60ID; only the first row is read.
    ''' </summary>
    Public Function GetP60Rec(ByVal prID As Long, ByVal TYED As Date, ByVal p60ID As Long) As P60Rec
        GetP60Rec = Nothing
        Dim CN As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing
        Try
            CN = Connection
            If CN IsNot Nothing Then
                dr = P60Rec(CN, p60ID)
                If dr.Read() Then
                    GetP60Rec = New P60Rec
                    With GetP60Rec
                        .EmployeeID = GetTextTest(dr, "EmployeeID")
                        .NINO = GetTextTest(dr, "NINO")
                        .ForenamesOrInitials = GetTextTest(dr, "ForenamesOrInitials")
                        .Surname = GetTextTest(dr, "Surname")
                        .PayID = GetTextTest(dr, "PayID")
                        .Line1 = GetTextTest(dr, "AddressLine1")
                        .Line2 = GetTextTest(dr, "AddressLine2")
                        .Line3 = GetTextTest(dr, "AddressLine3")
                        .Line4 = GetTextTest(dr, "AddressLine4")
                        .UKPostcode = GetTextTest(dr, "UKPostcode")
                        .ForeignCountry = GetTextTest(dr, "ForeignCountry")
                        .PayinPrevEmployment = GetTextTest(dr, "PayinPrevEmployment")
                        .TaxInPrevEmployment = GetTextTest(dr, "TaxInPrevEmployment")
                        .PayInThisEmployment = GetTextTest(dr, "PayInThisEmployment")
                        .TaxinThisEmployment = GetTextTest(dr, "TaxinThisEmployment")
                        .TotalPayForYear = GetTextTest(dr, "TotalPayForYear")
                        .TotalTaxForYear = GetTextTest(dr, "TotalTaxForYear")
                        .FinalTaxCode = GetTextTest(dr, "FinalTaxCode")
                        .Week1 = GetTextTest(dr, "Week1")
                        .Month1 = GetTextTest(dr, "Month1")
                        .StudentLoanDeductions = GetTextTest(dr, "StudentLoanDeductions")
                        ' The property name differs from its source column, PGLoan.
                        .PGLoanDeductions = GetTextTest(dr, "PGLoan")
                        .SSPYTD = GetTextTest(dr, "SSPYTD")
                        .SMPYTD = GetTextTest(dr, "SMPYTD")
                        .OSPPYTD = GetTextTest(dr, "OSPPYTD")
                        .SAPYTD = GetTextTest(dr, "SAPYTD")
                        .ASPPYTD = GetTextTest(dr, "ASPPYTD")
                        .ShPPYTD = GetTextTest(dr, "ShPPYTD")
                        .SPBPYTD = GetTextTest(dr, "SPBPYTD")
                        .SNCPYTD = GetTextTest(dr, "SNCPYTD")
                        .Email = GetTextTest(dr, "Email")
                        .EmailPassword = GetTextTest(dr, "EmailPassword")
                        .EmailPaySlip = GetTextTest(dr, "EmailPaySlip")
                    End With
                End If
                ' The first reader must be closed before P60NILnV runs on the same CN.
                dr.Close()
                ' NI letter rows are loaded only when a main record was found; AddNILL is called
                ' once per row, in reader order.
                If GetP60Rec IsNot Nothing Then
                    dr = P60NILnV(CN, p60ID)
                    Do While dr.Read
                        GetP60Rec.AddNILL(GetTextTest(dr, "NILetter"), GetTextTest(dr, "LEL"), GetTextTest(dr, "LELtoPT"),
                                          GetTextTest(dr, "PTtoUAP"), GetTextTest(dr, "UAPtoUEL"), GetTextTest(dr, "EmployeeNIC"))
                    Loop
                    dr.Close()
                End If
                If CN IsNot Nothing Then CN.Close()
            End If
        Catch ex As Exception
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
            If CN IsNot Nothing Then CN.Close()
            ' Unlike the other two methods, the error is rethrown after cleanup, so callers must
            ' handle it.
            Throw ex
        End Try
        Return GetP60Rec
    End Function
    ''' <summary>
    ''' Builds one P60Rec per employee in the tax year that contains Dt. The result is Nothing when
    ''' no employees are found or a connection is missing.
    ''' </summary>
    Public Function PrepareP60Recs(ByVal prID As Long, ByVal Dt As Date, Optional ByVal PB As ProgressBar = Nothing) As P60Rec()
        Dim Recs() As P60Rec = Nothing
        Dim n As Integer = 0
        Dim CN As OleDbConnection = Nothing
        Dim CN2 As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing
        Dim dr2 As OleDbDataReader = Nothing
        Dim dr3 As OleDbDataReader = Nothing
        Try
            CN = Connection
            ' A second connection is needed because dr stays open on CN while the payment and NI
            ' queries for each employee run on CN2.
            CN2 = Connection
            If CN IsNot Nothing And CN2 IsNot Nothing Then
                ' The tax-year bounds from Dt drive the employee query, the P45 and PFTD date
                ' checks, and both summary queries.
                Dim TYSt As Date = GetTaxYrStartDate(Dt)
                Dim TYEn As Date = GetTaxYrEndDate(Dt)
                dr = EmpsForP60(CN, prID, TYSt, TYEn)
                Do While dr.Read()
                    Dim emID As Long = CDecL(GetText(dr, "employeeID"))
                    ' The array grows by one slot per employee row, and n is the slot being
                    ' filled.
                    ReDim Preserve Recs(0 To n)
                    Recs(n) = New P60Rec
                    Recs(n).EmployeeID = emID
                    Recs(n).NINO = GetText(dr, "NINO")
                    Dim f As String = AddStrings(GetText(dr, "Fore1"), GetText(dr, "Fore2"), " ")
                    ' When both forename columns are empty, Initials is used instead.
                    If f = "" Then f = GetText(dr, "Initials")
                    Recs(n).ForenamesOrInitials = f
                    Recs(n).Surname = GetText(dr, "Sur")
                    Recs(n).PayID = GetText(dr, "PayId")
                    Recs(n).Line1 = GetText(dr, "Address1")
                    Recs(n).Line2 = GetText(dr, "Address2")
                    Recs(n).Line3 = GetText(dr, "Address3")
                    Recs(n).Line4 = GetText(dr, "Address4")
                    Recs(n).UKPostcode = GetText(dr, "UKPostcode")
                    Recs(n).ForeignCountry = GetText(dr, "ForeignCountry")
                    Dim ds As String = GetText(dr, "P45LeavingDate")
                    ' Previous-employment pay and tax are used only when the P45 leaving date lies
                    ' within TYSt..TYEn inclusive. A blank date or a date from another year leaves
                    ' both blank.
                    If ds <> "" AndAlso CDate(ds) >= TYSt AndAlso CDate(ds) <= TYEn Then
                        Recs(n).PayinPrevEmployment = GetText(dr, "P45TotalPay")
                        Recs(n).TaxInPrevEmployment = GetText(dr, "P45TotalTax")
                    Else
                        Recs(n).PayinPrevEmployment = ""
                        Recs(n).TaxInPrevEmployment = ""
                    End If
                    Recs(n).FinalTaxCode = GetText(dr, "TaxCode")
                    ' With a non-cumulative basis, pay frequencies W1, W2 and W4 set Week1; any
                    ' other frequency sets Month1, and the other flag is blanked. With a
                    ' cumulative basis, neither is assigned.
                    If SToB(GetText(dr, "BasisNonCumulative")) Then
                        Select Case UCase$(GetText(dr, "PayFreq"))
                            Case "W1", "W2", "W4"
                                Recs(n).Week1 = True
                                Recs(n).Month1 = ""
                            Case Else
                                Recs(n).Week1 = ""
                                Recs(n).Month1 = True
                        End Select
                    End If
                    'Tax Date End of YrDet
                    Dim TYED As String = GetText(dr, "PFTDTaxYearEndDate")
                    ' These default to empty, so the later combining steps add blanks when the
                    ' PFTD date check fails.
                    Dim TotalGross As String = ""
                    Dim TotalTax As String = ""
                    Dim NILetter As String = ""
                    Dim GrossForNI As String = ""
                    Dim LEL As String = ""
                    Dim LELtoPT As String = ""
                    Dim PTtoUAP As String = ""
                    Dim UAPtoUEL As String = ""
                    Dim EmployerNI As String = ""
                    Dim EmployeeNI As String = ""
                    Dim SMP As String = ""
                    Dim SPP As String = ""
                    Dim SAP As String = ""
                    Dim ShPP As String = ""
                    Dim SNCP As String = ""
                    Dim SPBP As String = ""
                    Dim SL As String = ""
                    Dim PGL As String = ""
                    Dim BenTaxPaidViaPR As String = ""
                    Dim EPCUPNA As String = ""
                    Dim EPCNUPNA As String = ""
                    Dim WasDate As Boolean = False
                    ' PFTD figures count only when PFTDTaxYearEndDate parses as a date within
                    ' TYSt..TYEn, and WasDate carries that result to the merge step further down.
                    If IsDate(TYED) AndAlso (CDate(TYED) >= TYSt And CDate(TYED) <= TYEn) Then
                        TotalGross = FormatC2(GetText(dr, "PFTDGross"))
                        TotalTax = FormatC2(GetText(dr, "PFTDTax"))
                        NILetter = GetText(dr, "PFTDNILetter")
                        GrossForNI = FormatC2(GetText(dr, "PFTDGrossForNI"))
                        LEL = FormatC2(GetText(dr, "PFTDLEL"))
                        LELtoPT = FormatC2(GetText(dr, "PFTDLELToPT"))
                        ' PTtoUAP is taken from the PFTDPTToUEL column, and UAPtoUEL stays blank
                        ' for this line.
                        PTtoUAP = FormatC2(GetText(dr, "PFTDPTToUEL"))
                        UAPtoUEL = ""
                        EmployerNI = FormatC2(GetText(dr, "PFTDEmployerNI"))
                        EmployeeNI = FormatC2(GetText(dr, "PFTDEmployeeNI"))
                        SMP = FormatC2(GetText(dr, "PFTDSMP"))
                        SPP = FormatC2(GetText(dr, "PFTDSPP"))
                        SAP = FormatC2(GetText(dr, "PFTDSAP"))
                        ShPP = FormatC2(GetText(dr, "PFTDShPP"))
                        SL = FormatC2(GetText(dr, "PFTDSL"))
                        SAP = FormatC2(GetText(dr, "PFTDSAP"))
                        SPBP = FormatC2(GetText(dr, "PFTDSPBP"))
                        SNCP = FormatC2(GetText(dr, "PFTDSNCP"))
                        BenTaxPaidViaPR = FormatC2(GetText(dr, "PFTDBenTaxedViaPR"))
                        EPCUPNA = FormatC2(GetText(dr, "PFTDEmpeePenContsUPNA"))
                        EPCNUPNA = FormatC2(GetText(dr, "PFTDEmpeePenContsNUPNA"))
                        PGL = FormatC2(GetText(dr, "PFTDPGLoan"))
                        WasDate = True
                    End If
                    ' Only the first row of the summed payments is read. When no row comes back,
                    ' the pay, tax and statutory fields keep their defaults.
                    dr2 = PaymentsForP60(CN2, emID, TYSt, TYEn)
                    If dr2.Read() Then
                        Recs(n).PayInThisEmployment = FormatC2(GetText(dr2, "SumOfTaxablePay"))
                        Recs(n).TaxinThisEmployment = FormatC2(GetText(dr2, "SumOfTaxDeductedOrRefunded"))
                        ' The PFTD gross and tax are folded into this employment's summed pay and
                        ' tax before the yearly totals are formed.
                        Recs(n).PayInThisEmployment = FormatC2(AddVString(TotalGross, Recs(n).PayInThisEmployment))
                        Recs(n).TaxinThisEmployment = FormatC2(AddVString(TotalTax, Recs(n).TaxinThisEmployment))
                        ' Year totals combine previous and this employment, so they depend on the
                        ' two lines above having run first.
                        Recs(n).TotalPayForYear = FormatC2(AddVString(Recs(n).PayinPrevEmployment, Recs(n).PayInThisEmployment))
                        Recs(n).TotalTaxForYear = FormatC2(AddVString(Recs(n).TaxInPrevEmployment, Recs(n).TaxinThisEmployment))
                        Recs(n).StudentLoanDeductions = FormatC2(GetTextTest(dr2, "SumOfStudentLoanRecovered"))
                        Recs(n).PGLoanDeductions = FormatC2(GetTextTest(dr2, "SumOfPostGradLoan"))
                        Recs(n).SSPYTD = FormatC2(GetTextTest(dr2, "SumOfSSPYTD"))
                        Recs(n).SMPYTD = FormatC2(GetTextTest(dr2, "SumOfSMPYTD"))
                        Recs(n).OSPPYTD = FormatC2(GetTextTest(dr2, "SumOfOSPPYTD"))
                        Recs(n).SAPYTD = FormatC2(GetTextTest(dr2, "SumOfSAPYTD"))
                        Recs(n).ASPPYTD = FormatC2(GetTextTest(dr2, "SumOfASPPYTD"))
                        Recs(n).ShPPYTD = FormatC2(GetTextTest(dr2, "SumOfShPPYTD"))
                        Recs(n).SPBPYTD = FormatC2(GetTextTest(dr2, "SumOfSPBPYTD"))
                        Recs(n).SNCPYTD = FormatC2(GetTextTest(dr2, "SumOfSNCPYTD"))
                    End If
                    ' dr2 is closed before NILForForP60 opens dr3 on the same CN2.
                    dr2.Close()
                    dr3 = NILForForP60(CN2, emID, TYSt, TYEn)
                    Do While dr3.Read
                        Dim src As String = ""
                        Dim srcTo As String = ""
                        ' Column choice depends on the year of TYEn. For a year end of 2021 or
                        ' later, LELtoPT and PTtoUAP map directly. For earlier years, SumOfSTtoPT
                        ' fills the second band and SumOfLELtoST is folded into the third.
                        If TYEn.Year >= 2021 Then
                            srcTo = GetText(dr3, "SumOfLELtoPT")
                            src = GetText(dr3, "SumOfPTtoUAP")
                        Else
                            srcTo = GetText(dr3, "SumOfSTtoPT")
                            src = GetText(dr3, "SumOfPTtoUAP")
                            src = AddVString(src, GetText(dr3, "SumOfLELtoST"))
                        End If
                        ' Each NI row becomes one NI line on the record, in reader order.
                        Recs(n).AddNILL(GetText(dr3, "Letter"), GetText(dr3, "SumOfLEL"), srcTo, src, GetText(dr3, "SumOfUAPtoUEL"), GetText(dr3, "SumOfEmeConts"))
                    Loop
                    If dr3 IsNot Nothing Then dr3.Close()
                    ' PFTD statutory payments and loan totals are merged only when the PFTD date
                    ' check passed. The PFTD NI line is added after the summed lines, and only
                    ' when it has a letter.
                    If WasDate Then
                        Recs(n).SMPYTD = FormatC2(AddVString(SMP, Recs(n).SMPYTD))
                        Recs(n).OSPPYTD = FormatC2(AddVString(SPP, Recs(n).OSPPYTD))
                        Recs(n).SAPYTD = FormatC2(AddVString(SAP, Recs(n).SAPYTD))
                        Recs(n).ShPPYTD = FormatC2(AddVString(ShPP, Recs(n).ShPPYTD))
                        Recs(n).SNCPYTD = FormatC2(AddVString(SNCP, Recs(n).SNCPYTD))
                        Recs(n).SPBPYTD = FormatC2(AddVString(SPBP, Recs(n).SPBPYTD))
                        Recs(n).StudentLoanDeductions = FormatC2(AddVString(SL, Recs(n).StudentLoanDeductions))
                        Recs(n).PGLoanDeductions = FormatC2(AddVString(PGL, Recs(n).PGLoanDeductions))
                        If NILetter <> "" Then
                            Recs(n).AddNILL(NILetter, LEL, LELtoPT, PTtoUAP, UAPtoUEL, EmployeeNI)
                        End If
                    End If
                    ' n advances only after the record is complete, so an exception leaves the
                    ' current slot partly filled.
                    n += 1
                Loop
                ' The progress bar advances by one per call, after all employees, not per
                ' employee.
                If PB IsNot Nothing Then PB.Value += 1
            End If
            If dr IsNot Nothing Then dr.Close()
            If dr2 IsNot Nothing Then dr2.Close()
            If dr3 IsNot Nothing Then dr3.Close()
            If CN2 IsNot Nothing Then CN2.Close()
            If CN IsNot Nothing Then CN.Close()

        Catch ex As Exception
            ' On failure the message is shown and Recs is still returned, holding the records
            ' built so far.
            If dr IsNot Nothing Then dr.Close()
            If dr2 IsNot Nothing Then dr2.Close()
            If dr3 IsNot Nothing Then dr3.Close()
            If CN2 IsNot Nothing Then CN2.Close()
            If CN IsNot Nothing Then CN.Close()
            MsgBox(ex.Message)
        End Try
        Return Recs
    End Function

End Class
