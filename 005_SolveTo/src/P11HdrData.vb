''' <summary>
''' One period row of a P11 (deductions working sheet).
''' </summary>
Public Class P11Rec
    Public PmtDate As String = ""
    Public WeekNo As String = ""
    Public MonthNo As String = ""
    Public GROSS As Decimal
    Public LEL As Decimal
    Public LELPT As Decimal
    Public PTUAP As Decimal
    Public UAPUEL As Decimal
    Public TOTALCONT As Decimal
    Public EMPEECONT As Decimal
    Public EMPERCONT As Decimal
    Public SSP As Decimal
    Public SMP As Decimal
    Public OSPP As Decimal
    Public ASPP As Decimal
    Public SAP As Decimal
    Public SPBP As Decimal
    Public SLD As Decimal
    Public PAYINCSTAT As Decimal
    Public PAYTD As Decimal
    Public TAX As Decimal
End Class

''' <summary>
''' The header of one employee's P11 for a tax year and its period rows, in the order SortData
''' leaves them (by payment date).
''' </summary>
Public Class P11HdrData
    Public TAXYR As String = ""
    Public EMPNAME As String = ""
    Public SUR As String = ""
    Public FORES As String = ""
    Public NINO As String = ""
    Public DOB As String = ""
    Public STARTDATE As String = ""
    Public LEAVEDATE As String = ""
    Public TAXCD As String = ""
    Private m_W1M1 As String = ""
    ''' <summary>
    ''' The week 1 / month 1 mark beside the tax code: set from the employee's non-cumulative flag
    ''' ("True", "1", "X" ...), it reads "X" for such a code and "" otherwise.
    ''' </summary>
    Public Property W1M1 As String
        Get
            Return m_W1M1
        End Get
        Set(value As String)
            m_W1M1 = IIf(SToB(value), "X", "")
        End Set
    End Property
    Public AOREF As String = ""
    Public OFFNO As String = ""
    Public OFFREF As String = ""
    Public PAYID As String = ""
    Public P45GrossPay As String = ""
    Public P45Tax As String = ""
    Public StartDateInTaxYear As Boolean
    Public HasStudentLoans As Boolean

    Protected m_Recs As New List(Of P11Rec)

    Default Public ReadOnly Property Item(ByVal Index As Integer) As P11Rec
        Get
            Return m_Recs(Index)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_Recs.Count
        End Get
    End Property

    ''' <summary>
    ''' Adds one period row. PT and ST are taken for the caller's layout but the form has no
    ''' column of its own for them.
    ''' </summary>
    Public Sub SetData(ByVal PmtDate As String, ByVal WeekNo As String, ByVal MonthNo As String, ByVal GROSS As Decimal, ByVal LEL As Decimal, ByVal PT As Decimal, ByVal ST As Decimal, ByVal LELPT As Decimal, ByVal PTUAP As Decimal, ByVal UAPUEL As Decimal, ByVal TOTALCONT As Decimal,
                       ByVal EMPEECONT As Decimal, ByVal EMPERCONT As Decimal, ByVal SSP As Decimal, ByVal SMP As Decimal, ByVal OSPP As Decimal, ByVal ASPP As Decimal, ByVal SAP As Decimal, ByVal SLD As Decimal, ByVal PAYINCSTAT As Decimal, ByVal PAYTD As Decimal, ByVal TAX As Decimal, ByVal SPBP As Decimal)
        Dim R As New P11Rec
        R.PmtDate = PmtDate
        R.WeekNo = WeekNo
        R.MonthNo = MonthNo
        R.GROSS = GROSS
        R.LEL = LEL
        R.LELPT = LELPT
        R.PTUAP = PTUAP
        R.UAPUEL = UAPUEL
        R.TOTALCONT = TOTALCONT
        R.EMPEECONT = EMPEECONT
        R.EMPERCONT = EMPERCONT
        R.SSP = SSP
        R.SMP = SMP
        R.OSPP = OSPP
        R.ASPP = ASPP
        R.SAP = SAP
        R.SLD = SLD
        R.PAYINCSTAT = PAYINCSTAT
        R.PAYTD = PAYTD
        R.TAX = TAX
        R.SPBP = SPBP
        m_Recs.Add(R)
    End Sub

    ''' <summary>
    ''' Puts the rows in payment-date order; rows of the same date keep the order they were added.
    ''' </summary>
    Public Sub SortData()
        m_Recs = m_Recs.OrderBy(Function(R) CDate(R.PmtDate)).ToList()
    End Sub
End Class
