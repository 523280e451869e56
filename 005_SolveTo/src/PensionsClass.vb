' Defines three plain holders of per-period payroll figures: one for NI values, one for student
' loan values and one for DEA values. Each holds Decimal amounts behind get/set properties plus
' its own HasPayments flag. None of the classes computes, validates or links any value; a caller
' fills and reads them.
Imports System.Data.SqlClient

#Region " Class currPerNICalcs "

''' <summary>
''' Property bag of NI figures: a period gross, a period employee contribution, a period total, and
''' YTD amounts split into bands named by their limits.
''' </summary>
Public Class currPerNICalcs

#Region "Fields"


#End Region

    ''' <summary>
    ''' Decimal fields start at 0 and keep exact decimal fractions, so sums of pence do not drift.
    ''' No setter checks sign or ordering between bands, so negative values and bands out of order
    ''' are accepted.
    ''' </summary>
    Protected m_cpGrossEarningsForNICsInPd As Decimal
    Protected m_cpAtLELYTD As Decimal
    Protected m_cpLELtoPTYTD As Decimal
    Protected m_cpLELtoSTYTD As Decimal
    Protected m_cpSTtoPTYTD As Decimal
    Protected m_cpPTtoUAPYTD As Decimal
    Protected m_cpUAPtoUELYTD As Decimal
    Protected m_cpoverUELYTD As Decimal
    Protected m_cpPTtoFUSTYTD As Decimal
    Protected m_cpFUSTtoUELYTD As Decimal
    Protected m_cpEmpeeContribnsInPd As Decimal
    Protected m_cpTotalEmpNICInPd As Decimal
    ''' <summary>
    ''' HasPayments starts False and is independent of the amounts. Setting any cp property leaves
    ''' it False unless HasPayments is set too.
    ''' </summary>
    Protected m_HasPayments As Boolean = False
    Protected m_cpSTYTD As Decimal
    Protected m_cpSTtoLELYTD As Decimal

    ''' <summary>
    ''' A flag for callers to read; nothing in the class sets it from the amounts.
    ''' </summary>
    Public Property HasPayments As Boolean
        Get
            Return m_HasPayments
        End Get
        Set(ByVal Value As Boolean)
            m_HasPayments = Value
        End Set
    End Property
    Public Property cpGrossEarningsForNICsInPd As Decimal
        Get
            Return m_cpGrossEarningsForNICsInPd
        End Get
        Set(ByVal Value As Decimal)
            m_cpGrossEarningsForNICsInPd = Value
        End Set
    End Property
    Public Property cpAtLELYTD As Decimal
        Get
            Return m_cpAtLELYTD
        End Get
        Set(ByVal Value As Decimal)
            m_cpAtLELYTD = Value
        End Set
    End Property
    Public Property cpLELtoPTYTD As Decimal
        Get
            Return m_cpLELtoPTYTD
        End Get
        Set(ByVal Value As Decimal)
            m_cpLELtoPTYTD = Value
        End Set
    End Property
    Public Property cpLELtoSTYTD As Decimal
        Get
            Return m_cpLELtoSTYTD
        End Get
        Set(ByVal Value As Decimal)
            m_cpLELtoSTYTD = Value
        End Set
    End Property
    Public Property cpSTtoPTYTD As Decimal
        Get
            Return m_cpSTtoPTYTD
        End Get
        Set(ByVal Value As Decimal)
            m_cpSTtoPTYTD = Value
        End Set
    End Property
    Public Property cpPTtoUAPYTD As Decimal
        Get
            Return m_cpPTtoUAPYTD
        End Get
        Set(ByVal Value As Decimal)
            m_cpPTtoUAPYTD = Value
        End Set
    End Property
    Public Property cpUAPtoUELYTD As Decimal
        Get
            Return m_cpUAPtoUELYTD
        End Get
        Set(ByVal Value As Decimal)
            m_cpUAPtoUELYTD = Value
        End Set
    End Property
    Public Property cpoverUELYTD As Decimal
        Get
            Return m_cpoverUELYTD
        End Get
        Set(ByVal Value As Decimal)
            m_cpoverUELYTD = Value
        End Set
    End Property
    Public Property cpEmpeeContribnsInPd As Decimal
        Get
            Return m_cpEmpeeContribnsInPd
        End Get
        Set(ByVal Value As Decimal)
            m_cpEmpeeContribnsInPd = Value
        End Set
    End Property
    Public Property cpTotalEmpNICInPd As Decimal
        Get
            Return m_cpTotalEmpNICInPd
        End Get
        Set(ByVal Value As Decimal)
            m_cpTotalEmpNICInPd = Value
        End Set
    End Property

    ''' <summary>
    ''' cpFUSTtoUELYTD, cpPTtoFUSTYTD, cpSTYTD and cpSTtoLELYTD work like the other bands: plain
    ''' storage with no link to other properties.
    ''' </summary>
    Public Property cpFUSTtoUELYTD As Decimal
        Get
            Return m_cpFUSTtoUELYTD
        End Get
        Set(ByVal value As Decimal)
            m_cpFUSTtoUELYTD = value
        End Set
    End Property

    Public Property cpPTtoFUSTYTD As Decimal
        Get
            Return m_cpPTtoFUSTYTD
        End Get
        Set(ByVal value As Decimal)
            m_cpPTtoFUSTYTD = value
        End Set
    End Property
    Public Property cpSTYTD As Decimal
        Get
            Return m_cpSTYTD
        End Get
        Set(ByVal value As Decimal)
            m_cpSTYTD = value
        End Set
    End Property


    Public Property cpSTtoLELYTD As Decimal
        Get
            Return m_cpSTtoLELYTD
        End Get
        Set(ByVal value As Decimal)
            m_cpSTtoLELYTD = value
        End Set
    End Property
End Class

#End Region


#Region " Class currPerStudLoans "

''' <summary>
''' Holds a period's taxable pay and student loan recovered as independent Decimals, with no
''' relation enforced between them. For example, setting cptaxablePay to 2000 leaves
''' cpStudentLoanRecovered at 0.
''' </summary>
Public Class currPerStudLoans

#Region "Fields"


#End Region

    Protected m_cptaxablePay As Decimal
    Protected m_cpStudentLoanRecovered As Decimal
    ''' <summary>
    ''' Starts False; it is not derived from the two amounts.
    ''' </summary>
    Protected m_HasPayments As Boolean = False

    Public Property HasPayments As Boolean
        Get
            Return m_HasPayments
        End Get
        Set(ByVal Value As Boolean)
            m_HasPayments = Value
        End Set
    End Property
    Public Property cptaxablePay As Decimal
        Get
            Return m_cptaxablePay
        End Get
        Set(ByVal Value As Decimal)
            m_cptaxablePay = Value
        End Set
    End Property
    Public Property cpStudentLoanRecovered As Decimal
        Get
            Return m_cpStudentLoanRecovered
        End Get
        Set(ByVal Value As Decimal)
            m_cpStudentLoanRecovered = Value
        End Set
    End Property
End Class

#End Region

#Region " Class currPerDEACalcs "

''' <summary>
''' Holds the period inputs and result of a DEA figure as separate Decimals. cpDEA is stored, not
''' computed, so changing cpTax or any other input does not change it.
''' </summary>
Public Class currPerDEACalcs

#Region "Fields"


#End Region

    Protected m_cpGPTPES As Decimal
    Protected m_cpSSP As Decimal
    Protected m_cpTax As Decimal
    Protected m_cpEmployeeNICont As Decimal
    Protected m_cpPenContPaidUNP As Decimal
    Protected m_cpPenContNotPaidUNP As Decimal
    Protected m_cpDEA As Decimal
    ''' <summary>
    ''' False by default and never updated by the class itself.
    ''' </summary>
    Protected m_HasPayments As Boolean = False

    Public Property HasPayments As Boolean
        Get
            Return m_HasPayments
        End Get
        Set(ByVal Value As Boolean)
            m_HasPayments = Value
        End Set
    End Property
    Public Property cpGPTPES As Decimal
        Get
            Return m_cpGPTPES
        End Get
        Set(ByVal Value As Decimal)
            m_cpGPTPES = Value
        End Set
    End Property
    Public Property cpSSP As Decimal
        Get
            Return m_cpSSP
        End Get
        Set(ByVal Value As Decimal)
            m_cpSSP = Value
        End Set
    End Property
    Public Property cpTax As Decimal
        Get
            Return m_cpTax
        End Get
        Set(ByVal Value As Decimal)
            m_cpTax = Value
        End Set
    End Property
    Public Property cpEmployeeNICont As Decimal
        Get
            Return m_cpEmployeeNICont
        End Get
        Set(ByVal Value As Decimal)
            m_cpEmployeeNICont = Value
        End Set
    End Property
    Public Property cpPenContPaidUNP As Decimal
        Get
            Return m_cpPenContPaidUNP
        End Get
        Set(ByVal Value As Decimal)
            m_cpPenContPaidUNP = Value
        End Set
    End Property
    Public Property cpPenContNotPaidUNP As Decimal
        Get
            Return m_cpPenContNotPaidUNP
        End Get
        Set(ByVal Value As Decimal)
            m_cpPenContNotPaidUNP = Value
        End Set
    End Property
    Public Property cpDEA As Decimal
        Get
            Return m_cpDEA
        End Get
        Set(ByVal Value As Decimal)
            m_cpDEA = Value
        End Set
    End Property
End Class


#End Region
