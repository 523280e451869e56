' Reads current-period payroll totals for one employee and one payment from the database and
' copies them into result objects for the calculation code. Each public function takes the shared
' Connection, runs a query helper that returns a data reader, reads at most one row of summed
' columns and sets HasPayments to True when a row exists. GetCurrPeriodDEa runs a second, NI query
' on the same connection after the first reader is closed. The reader and connection are closed on
' both the normal and the error path, and any error is shown with MsgBox and then rethrown. Small
' nested types at the end hold connections and payment-update details.
Imports SolveTo
Imports System.Data.OleDb

Partial Public Class DataConnection

#Region "VELROLIX Calculation Queries"

    ''' <summary>
    ''' Each SumOf column maps to one property, so a column added to the query must also be copied
    ''' here. If Connection gives Nothing, the new object is returned as it was created, with
    ''' HasPayments not set here, and no error is raised.
    ''' </summary>
    Public Function GetCurrPeriodNI(ByVal EmpID As Long, ByVal PaytID As Long, ByVal Freq As String _
                              , ByVal PeriodTyp As String, ByVal PeriodNo As Integer) As currPerNICalcs
        Dim rtnVal As New currPerNICalcs
        Dim DBCon As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing
        Try
            DBCon = Connection
            If DBCon Is Nothing Then
            Else
                ' The helper takes the payment ID before the employee ID, the reverse of this
                ' method's own parameters, so keep that order when editing the call.
                dr = CurrPeriodNI(DBCon, PaytID, EmpID, PeriodNo, PeriodTyp, Freq)
                If dr.IsClosed = False Then
                    ' Only the first row is read and any further rows are ignored; with no row,
                    ' HasPayments is not set, so a caller can tell "no payments" apart from totals
                    ' that happen to be zero.
                    If dr.Read Then
                        ' Prefixing with "" turns each field value into text before CDecS receives
                        ' it.
                        rtnVal.cpGrossEarningsForNICsInPd = CDecS("" & dr("SumOfGrossForNI"))
                        rtnVal.cpAtLELYTD = CDecS("" & dr("SumOfLEL"))
                        rtnVal.cpLELtoPTYTD = CDecS("" & dr("SumOfLELtoPT"))
                        rtnVal.cpLELtoSTYTD = CDecS("" & dr("SumOfLELtoST"))
                        rtnVal.cpSTtoPTYTD = CDecS("" & dr("SumOfSTtoPT"))
                        rtnVal.cpPTtoUAPYTD = CDecS("" & dr("SumOfPTtoUAP"))
                        rtnVal.cpUAPtoUELYTD = CDecS("" & dr("SumOfUAPtoUEL"))
                        rtnVal.cpoverUELYTD = CDecS("" & dr("SumOfOverUEL"))
                        rtnVal.cpPTtoFUSTYTD = CDecS("" & dr("SumOfPTtoFUST"))
                        rtnVal.cpFUSTtoUELYTD = CDecS("" & dr("SumOfFUSTtoUEL"))
                        rtnVal.cpEmpeeContribnsInPd = CDecS("" & dr("SumOfEmeConts"))
                        rtnVal.cpTotalEmpNICInPd = CDecS("" & dr("SumOfEmrConts"))
                        rtnVal.cpSTYTD = CDecS("" & dr("SumOfST"))
                        rtnVal.cpSTtoLELYTD = CDecS("" & dr("SumOfSTtoLEL"))
                        rtnVal.HasPayments = True
                    End If
                End If
                ' Cleanup on the normal path; the Catch block repeats it, so the reader and
                ' connection are closed whichever way the method leaves.
                If dr Is Nothing Then
                Else
                    If dr.IsClosed = False Then dr.Close()
                End If
                If DBCon Is Nothing Then
                Else
                    DBCon.Close()
                End If
            End If
        Catch ex As Exception
            If dr Is Nothing Then
            Else
                If dr.IsClosed = False Then dr.Close()
            End If
            If DBCon Is Nothing Then
            Else
                DBCon.Close()
            End If
            ' The error is shown to the user and then raised again, so the caller never gets
            ' an empty or partly filled object in place of the real totals.
            MsgBox(ex.Message)
            Throw
        End Try
        Return rtnVal
    End Function

    ''' <summary>
    ''' Same pattern as GetCurrPeriodNI, but it fills only taxable pay and the recovered loan amount
    ''' from CurrPeriodSL.
    ''' </summary>
    Public Function GetCurrPeriodStudLoan(ByVal EmpID As Long, ByVal PaytID As Long, ByVal Freq As String _
                              , ByVal PeriodTyp As String, ByVal PeriodNo As Integer) As currPerStudLoans
        Dim rtnVal As New currPerStudLoans
        Dim DBCon As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing
        Try
            DBCon = Connection
            If DBCon Is Nothing Then
            Else
                dr = CurrPeriodSL(DBCon, PaytID, EmpID, PeriodNo, PeriodTyp, Freq)
                If dr.IsClosed = False Then
                    If dr.Read Then
                        rtnVal.cptaxablePay = CDecS("" & dr("SumOfTaxablePay"))
                        rtnVal.cpStudentLoanRecovered = CDecS("" & dr("SumOfStudentLoanRecovered"))
                        rtnVal.HasPayments = True
                    End If
                End If
                If dr Is Nothing Then
                Else
                    If dr.IsClosed = False Then dr.Close()
                End If
                If DBCon Is Nothing Then
                Else
                    DBCon.Close()
                End If
            End If
        Catch ex As Exception
            If dr Is Nothing Then
            Else
                If dr.IsClosed = False Then dr.Close()
            End If
            If DBCon Is Nothing Then
            Else
                DBCon.Close()
            End If
            MsgBox(ex.Message)
            Throw
        End Try
        Return rtnVal
    End Function

    ''' <summary>
    ''' Reuses the currPerStudLoans type for CurrPeriodPGL, so a caller must know which function
    ''' filled the object to read cpStudentLoanRecovered correctly.
    ''' </summary>
    Public Function GetCurrPeriodPGLoan(ByVal EmpID As Long, ByVal PaytID As Long, ByVal Freq As String _
                              , ByVal PeriodTyp As String, ByVal PeriodNo As Integer) As currPerStudLoans
        Dim rtnVal As New currPerStudLoans
        Dim DBCon As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing
        Try
            DBCon = Connection
            If DBCon Is Nothing Then
            Else
                dr = CurrPeriodPGL(DBCon, PaytID, EmpID, PeriodNo, PeriodTyp, Freq)
                If dr.IsClosed = False Then
                    If dr.Read Then
                        rtnVal.cptaxablePay = CDecS("" & dr("SumOfTaxablePay"))
                        ' The SumOfPostGradLoan column is stored in the cpStudentLoanRecovered
                        ' property.
                        rtnVal.cpStudentLoanRecovered = CDecS("" & dr("SumOfPostGradLoan"))
                        rtnVal.HasPayments = True
                    End If
                End If
                If dr Is Nothing Then
                Else
                    If dr.IsClosed = False Then dr.Close()
                End If
                If DBCon Is Nothing Then
                Else
                    DBCon.Close()
                End If
            End If
        Catch ex As Exception
            If dr Is Nothing Then
            Else
                If dr.IsClosed = False Then dr.Close()
            End If
            If DBCon Is Nothing Then
            Else
                DBCon.Close()
            End If
            MsgBox(ex.Message)
            Throw
        End Try
        Return rtnVal
    End Function

    ''' <summary>
    ''' Combines two queries on one connection: first the sums from CurrPeriodDEA, then the employee
    ''' NI contributions from CurrPeriodNI. HasPayments reflects only the first query, while
    ''' cpEmployeeNICont is filled whenever the NI query returns a row, even if the first query
    ''' returned none.
    ''' </summary>
    Public Function GetCurrPeriodDEa(ByVal EmpID As Long, ByVal PaytID As Long, ByVal Freq As String _
                              , ByVal PeriodTyp As String, ByVal PeriodNo As Integer) As currPerDEACalcs
        Dim rtnVal As New currPerDEACalcs
        Dim DBCon As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing
        Try
            DBCon = Connection
            If DBCon Is Nothing Then
            Else
                dr = CurrPeriodDEA(DBCon, PaytID, EmpID, PeriodNo, PeriodTyp, Freq)
                If dr.IsClosed = False Then
                    If dr.Read Then
                        rtnVal.cpGPTPES = CDecS("" & dr("SumOfGrossPay"))
                        rtnVal.cpSSP = CDecS("" & dr("SumOfSSPYTD"))
                        rtnVal.cpTax = CDecS("" & dr("SumOfTaxDeductedOrRefunded"))
                        rtnVal.cpPenContPaidUNP = CDecS("" & dr("SumOfEmpeeContribnsPaid"))
                        rtnVal.cpPenContNotPaidUNP = CDecS("" & dr("SumOfEmpeeContribnsNotPaid"))
                        rtnVal.cpDEA = CDecS("" & dr("SumOfDEA"))
                        rtnVal.HasPayments = True
                    End If
                End If
                If dr Is Nothing Then
                Else
                    ' Closing this reader before the next query frees the same connection for the
                    ' second reader.
                    If dr.IsClosed = False Then dr.Close()
                End If
                'Get NI Payments also, so we know when Payment is NOT taken BEFORE last pay day in FY
                dr = CurrPeriodNI(DBCon, PaytID, EmpID, PeriodNo, PeriodTyp, Freq)
                If dr.IsClosed = False Then
                    If dr.Read Then
                        ' Only the employee contributions column is taken from the NI query; the
                        ' other NI sums are left to GetCurrPeriodNI.
                        rtnVal.cpEmployeeNICont = CDecS("" & dr("SumOfEmeConts"))
                    End If
                End If
                If dr Is Nothing Then
                Else
                    If dr.IsClosed = False Then dr.Close()
                End If
                If DBCon Is Nothing Then
                Else
                    DBCon.Close()
                End If

            End If
        Catch ex As Exception
            If dr Is Nothing Then
            Else
                If dr.IsClosed = False Then dr.Close()
            End If
            If DBCon Is Nothing Then
            Else
                DBCon.Close()
            End If
            MsgBox(ex.Message)
            Throw
        End Try
        Return rtnVal
    End Function

#End Region

#Region "Internal structures"

    ''' <summary>
    ''' Wraps a single OleDbConnection. Close calls straight through to it, so Con must be set
    ''' before Close is called.
    ''' </summary>
    Public Class ConnectionObj
        Public Con As OleDbConnection
        Public Sub Close()
            Con.Close()
        End Sub
    End Class

    ''' <summary>
    ''' Groups two OleDb connections in one object; nothing in this class opens or closes them.
    ''' </summary>
    Public Class P32ConObj
        Public Con As OleDbConnection
        Public Con2 As OleDbConnection
    End Class

    ''' <summary>
    ''' Private record of one payment change, keeping the record ID, its start date, the old and new
    ''' amounts and the Is1to6 flag together.
    ''' </summary>
    Private Structure UpdStatPaytDets
        Public Is1to6 As Boolean
        Public StartDate As Date
        Public OldAmt As Decimal
        Public NewAmt As Decimal
        Public RecID As Long
    End Structure


#End Region

End Class
