' Holds fifteen Decimal running totals, each paired with a snapshot so callers can tell which
' totals have moved since the last baseline. Each total has a read/write property over its m_
' field, an Old_ property that returns its o_ snapshot, and a Touched_ property that is True while
' the two differ. Clear sets every current value to zero and then calls SetOrigs, so a freshly
' cleared object reports nothing as touched. AddValues and AddP45Vals add parsed string amounts on
' top of the current values and leave the snapshots alone. To measure later changes from a loaded
' state, call SetOrigs once loading is finished.
Option Strict On

Public Class FiguresTodDate

#Region " Constructor "
#End Region

#Region " Properties "

#Region " FTD_GrossPay "
	''' <summary>
	''' m_ holds the live value and o_ holds the value captured at the last SetOrigs; every total
	''' below follows the same pairing.
	''' </summary>
	Protected m_FTD_GrossPay As Decimal
	Protected o_FTD_GrossPay As Decimal

	''' <summary>
	''' The setter never updates the o_ snapshot. With a snapshot of 0, assigning 1200.50 makes
	''' Touched_FTD_GrossPay True, and assigning 0 again makes it False.
	''' </summary>
	Public Property FTD_GrossPay() As Decimal
		Get
			Return m_FTD_GrossPay
		End Get
		Set(ByVal value As Decimal)
			m_FTD_GrossPay = value
		End Set
	End Property
	''' <summary>
	''' Within this class only SetOrigs, called directly or through Clear, changes this value,
	''' although subclasses can reach the Protected field.
	''' </summary>
	Public ReadOnly Property Old_FTD_GrossPay() As Decimal
		Get
			Return o_FTD_GrossPay
		End Get
	End Property
	''' <summary>
	''' Compares values rather than recording assignments, so assigning the same value the snapshot
	''' already holds still reports False.
	''' </summary>
	Public ReadOnly Property Touched_FTD_GrossPay() As Boolean
		Get
			Return (o_FTD_GrossPay <> m_FTD_GrossPay)
		End Get
	End Property
#End Region

#Region " FTD_TaxablePay "
	Protected m_FTD_TaxablePay As Decimal
	Protected o_FTD_TaxablePay As Decimal

	Public Property FTD_TaxablePay() As Decimal
		Get
			Return m_FTD_TaxablePay
		End Get
		Set(ByVal value As Decimal)
			m_FTD_TaxablePay = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_TaxablePay() As Decimal
		Get
			Return o_FTD_TaxablePay
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_TaxablePay() As Boolean
		Get
			Return (o_FTD_TaxablePay <> m_FTD_TaxablePay)
		End Get
	End Property
#End Region

#Region " FTD_TotalTax "
	Protected m_FTD_TotalTax As Decimal
	Protected o_FTD_TotalTax As Decimal

	Public Property FTD_TotalTax() As Decimal
		Get
			Return m_FTD_TotalTax
		End Get
		Set(ByVal value As Decimal)
			m_FTD_TotalTax = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_TotalTax() As Decimal
		Get
			Return o_FTD_TotalTax
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_TotalTax() As Boolean
		Get
			Return (o_FTD_TotalTax <> m_FTD_TotalTax)
		End Get
	End Property
#End Region

#Region " FTD_StudentLoansTD "
	Protected m_FTD_StudentLoansTD As Decimal
	Protected o_FTD_StudentLoansTD As Decimal

	Public Property FTD_StudentLoansTD() As Decimal
		Get
			Return m_FTD_StudentLoansTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_StudentLoansTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_StudentLoansTD() As Decimal
		Get
			Return o_FTD_StudentLoansTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_StudentLoansTD() As Boolean
		Get
			Return (o_FTD_StudentLoansTD <> m_FTD_StudentLoansTD)
		End Get
	End Property
#End Region

#Region " FTD_BenefitsTaxedViaPayrollYTD "
	Protected m_FTD_BenefitsTaxedViaPayrollYTD As Decimal
	Protected o_FTD_BenefitsTaxedViaPayrollYTD As Decimal

	Public Property FTD_BenefitsTaxedViaPayrollYTD() As Decimal
		Get
			Return m_FTD_BenefitsTaxedViaPayrollYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_BenefitsTaxedViaPayrollYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_BenefitsTaxedViaPayrollYTD() As Decimal
		Get
			Return o_FTD_BenefitsTaxedViaPayrollYTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_BenefitsTaxedViaPayrollYTD() As Boolean
		Get
			Return (o_FTD_BenefitsTaxedViaPayrollYTD <> m_FTD_BenefitsTaxedViaPayrollYTD)
		End Get
	End Property
#End Region

#Region " FTD_EmpeeContribnsPaidYTD "
	Protected m_FTD_EmpeeContribnsPaidYTD As Decimal
	Protected o_FTD_EmpeeContribnsPaidYTD As Decimal

	Public Property FTD_EmpeeContribnsPaidYTD() As Decimal
		Get
			Return m_FTD_EmpeeContribnsPaidYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_EmpeeContribnsPaidYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_EmpeeContribnsPaidYTD() As Decimal
		Get
			Return o_FTD_EmpeeContribnsPaidYTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_EmpeeContribnsPaidYTD() As Boolean
		Get
			Return (o_FTD_EmpeeContribnsPaidYTD <> m_FTD_EmpeeContribnsPaidYTD)
		End Get
	End Property
#End Region

#Region " FTD_EmpeeContribnsNotPaidYTD "
	Protected m_FTD_EmpeeContribnsNotPaidYTD As Decimal
	Protected o_FTD_EmpeeContribnsNotPaidYTD As Decimal

	Public Property FTD_EmpeeContribnsNotPaidYTD() As Decimal
		Get
			Return m_FTD_EmpeeContribnsNotPaidYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_EmpeeContribnsNotPaidYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_EmpeeContribnsNotPaidYTD() As Decimal
		Get
			Return o_FTD_EmpeeContribnsNotPaidYTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_EmpeeContribnsNotPaidYTD() As Boolean
		Get
			Return (o_FTD_EmpeeContribnsNotPaidYTD <> m_FTD_EmpeeContribnsNotPaidYTD)
		End Get
	End Property
#End Region

#Region " FTD_EmpeeContribnsYTD "
	Protected m_FTD_EmpeeContribnsYTD As Decimal
	Protected o_FTD_EmpeeContribnsYTD As Decimal

	Public Property FTD_EmpeeContribnsYTD() As Decimal
		Get
			Return m_FTD_EmpeeContribnsYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_EmpeeContribnsYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_EmpeeContribnsYTD() As Decimal
		Get
			Return o_FTD_EmpeeContribnsYTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_EmpeeContribnsYTD() As Boolean
		Get
			Return (o_FTD_EmpeeContribnsYTD <> m_FTD_EmpeeContribnsYTD)
		End Get
	End Property
#End Region

#Region " FTD_GrossEarningsForNICsYTD "
	Protected m_FTD_GrossEarningsForNICsYTD As Decimal
	Protected o_FTD_GrossEarningsForNICsYTD As Decimal

	Public Property FTD_GrossEarningsForNICsYTD() As Decimal
		Get
			Return m_FTD_GrossEarningsForNICsYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_GrossEarningsForNICsYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_GrossEarningsForNICsYTD() As Decimal
		Get
			Return o_FTD_GrossEarningsForNICsYTD
		End Get
	End Property
	''' <summary>
	''' The operands are in the reverse order from the other Touched_ properties, which gives the
	''' same inequality result.
	''' </summary>
	Public ReadOnly Property Touched_FTD_GrossEarningsForNICsYTD() As Boolean
		Get
			Return (m_FTD_GrossEarningsForNICsYTD <> o_FTD_GrossEarningsForNICsYTD)
		End Get
	End Property
#End Region

#Region " FTD_SSPYTD "
	Protected m_FTD_SSPYTD As Decimal
	Protected o_FTD_SSPYTD As Decimal

	Public Property FTD_SSPYTD() As Decimal
		Get
			Return m_FTD_SSPYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_SSPYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_SSPYTD() As Decimal
		Get
			Return o_FTD_SSPYTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_SSPYTD() As Boolean
		Get
			Return (o_FTD_SSPYTD <> m_FTD_SSPYTD)
		End Get
	End Property
#End Region

#Region " FTD_SMPYTD "
	Protected m_FTD_SMPYTD As Decimal
	Protected o_FTD_SMPYTD As Decimal

	Public Property FTD_SMPYTD() As Decimal
		Get
			Return m_FTD_SMPYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_SMPYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_SMPYTD() As Decimal
		Get
			Return o_FTD_SMPYTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_SMPYTD() As Boolean
		Get
			Return (o_FTD_SMPYTD <> m_FTD_SMPYTD)
		End Get
	End Property
#End Region

#Region " FTD_SAPYTD "
	Protected m_FTD_SAPYTD As Decimal
	Protected o_FTD_SAPYTD As Decimal

	Public Property FTD_SAPYTD() As Decimal
		Get
			Return m_FTD_SAPYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_SAPYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_SAPYTD() As Decimal
		Get
			Return o_FTD_SAPYTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_SAPYTD() As Boolean
		Get
			Return (o_FTD_SAPYTD <> m_FTD_SAPYTD)
		End Get
	End Property
#End Region

#Region " FTD_OSPPYTD "
	Protected m_FTD_OSPPYTD As Decimal
	Protected o_FTD_OSPPYTD As Decimal

	Public Property FTD_OSPPYTD() As Decimal
		Get
			Return m_FTD_OSPPYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_OSPPYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_OSPPYTD() As Decimal
		Get
			Return o_FTD_OSPPYTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_OSPPYTD() As Boolean
		Get
			Return (o_FTD_OSPPYTD <> m_FTD_OSPPYTD)
		End Get
	End Property
#End Region

#Region " FTD_ASPPYTD "
	Protected m_FTD_ASPPYTD As Decimal
	Protected o_FTD_ASPPYTD As Decimal

	Public Property FTD_ASPPYTD() As Decimal
		Get
			Return m_FTD_ASPPYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_ASPPYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_ASPPYTD() As Decimal
		Get
			Return o_FTD_ASPPYTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_ASPPYTD() As Boolean
		Get
			Return (o_FTD_ASPPYTD <> m_FTD_ASPPYTD)
		End Get
	End Property
#End Region

#Region " FTD_ShPPYTD "
	Protected m_FTD_ShPPYTD As Decimal
	Protected o_FTD_ShPPYTD As Decimal

	Public Property FTD_ShPPYTD() As Decimal
		Get
			Return m_FTD_ShPPYTD
		End Get
		Set(ByVal value As Decimal)
			m_FTD_ShPPYTD = value
		End Set
	End Property
	Public ReadOnly Property Old_FTD_ShPPYTD() As Decimal
		Get
			Return o_FTD_ShPPYTD
		End Get
	End Property
	Public ReadOnly Property Touched_FTD_ShPPYTD() As Boolean
		Get
			Return (o_FTD_ShPPYTD <> m_FTD_ShPPYTD)
		End Get
	End Property
#End Region

#End Region

#Region " Public Methods "

	''' <summary>
	''' Has the same effect as Clear, because it only delegates to it.
	''' </summary>
	Public Sub InitNew()
		Clear()
	End Sub

	''' <summary>
	''' Assigning Nothing to a Decimal stores 0, so every one of the fifteen totals becomes 0D
	''' before the snapshots are rebased.
	''' </summary>
	Public Sub Clear()
		m_FTD_GrossPay = Nothing
		m_FTD_TaxablePay = Nothing
		m_FTD_TotalTax = Nothing
		m_FTD_StudentLoansTD = Nothing
		m_FTD_BenefitsTaxedViaPayrollYTD = Nothing
		m_FTD_EmpeeContribnsPaidYTD = Nothing
		m_FTD_EmpeeContribnsNotPaidYTD = Nothing
		m_FTD_EmpeeContribnsYTD = Nothing
		m_FTD_GrossEarningsForNICsYTD = Nothing
		m_FTD_SSPYTD = Nothing
		m_FTD_SMPYTD = Nothing
		m_FTD_SAPYTD = Nothing
		m_FTD_OSPPYTD = Nothing
		m_FTD_ASPPYTD = Nothing
		m_FTD_ShPPYTD = Nothing

		' Rebasing after zeroing makes every Touched_ property False. Without this call the old
		' snapshots would remain, and any total that was nonzero before Clear would show as
		' touched.
		SetOrigs()
	End Sub

	''' <summary>
	''' Copies each live value into its snapshot, making the current state the baseline for the Old_
	''' and Touched_ properties. A new total must be added here, in Clear and in AddValues together,
	''' or it will be missed by that step.
	''' </summary>
	Public Sub SetOrigs()
		o_FTD_GrossPay = m_FTD_GrossPay
		o_FTD_TaxablePay = m_FTD_TaxablePay
		o_FTD_TotalTax = m_FTD_TotalTax
		o_FTD_StudentLoansTD = m_FTD_StudentLoansTD
		o_FTD_BenefitsTaxedViaPayrollYTD = m_FTD_BenefitsTaxedViaPayrollYTD
		o_FTD_EmpeeContribnsPaidYTD = m_FTD_EmpeeContribnsPaidYTD
		o_FTD_EmpeeContribnsNotPaidYTD = m_FTD_EmpeeContribnsNotPaidYTD
		o_FTD_EmpeeContribnsYTD = m_FTD_EmpeeContribnsYTD
		o_FTD_GrossEarningsForNICsYTD = m_FTD_GrossEarningsForNICsYTD
		o_FTD_SSPYTD = m_FTD_SSPYTD
		o_FTD_SMPYTD = m_FTD_SMPYTD
		o_FTD_SAPYTD = m_FTD_SAPYTD
		o_FTD_OSPPYTD = m_FTD_OSPPYTD
		o_FTD_ASPPYTD = m_FTD_ASPPYTD
		o_FTD_ShPPYTD = m_FTD_ShPPYTD
	End Sub

	''' <summary>
	''' Takes positional string arguments in the same order as the properties. Each argument is
	''' converted by CDecS and added to its running total, so repeated calls accumulate. For
	''' example, two calls with gross pay "100" and then "250.75" on a cleared object leave
	''' FTD_GrossPay at 350.75 and Touched_FTD_GrossPay True. All parameters are String, so swapping
	''' two arguments still compiles but sends the amounts to the wrong totals.
	''' </summary>
	Public Sub AddValues(ByVal f_FTD_GrossPay As String, ByVal f_FTD_TaxablePay As String, ByVal f_FTD_TotalTax As String,
		ByVal f_FTD_StudentLoansTD As String, ByVal f_FTD_BenefitsTaxedViaPayrollYTD As String, ByVal f_FTD_EmpeeContribnsPaidYTD As String,
		ByVal f_FTD_EmpeeContribnsNotPaidYTD As String, ByVal f_FTD_EmpeeContribnsYTD As String, ByVal f_FTD_GrossEarningsForNICsYTD As String,
		ByVal f_FTD_SSPYTD As String, ByVal f_FTD_SMPYTD As String, ByVal f_FTD_SAPYTD As String, ByVal f_FTD_OSPPYTD As String,
		ByVal f_FTD_ASPPYTD As String, ByVal f_FTD_ShPPYTD As String)

		m_FTD_GrossPay += CDecS(f_FTD_GrossPay)
		m_FTD_TaxablePay += CDecS(f_FTD_TaxablePay)
		m_FTD_TotalTax += CDecS(f_FTD_TotalTax)
		m_FTD_StudentLoansTD += CDecS(f_FTD_StudentLoansTD)
		m_FTD_BenefitsTaxedViaPayrollYTD += CDecS(f_FTD_BenefitsTaxedViaPayrollYTD)
		m_FTD_EmpeeContribnsPaidYTD += CDecS(f_FTD_EmpeeContribnsPaidYTD)
		m_FTD_EmpeeContribnsNotPaidYTD += CDecS(f_FTD_EmpeeContribnsNotPaidYTD)
		m_FTD_EmpeeContribnsYTD += CDecS(f_FTD_EmpeeContribnsYTD)
		m_FTD_GrossEarningsForNICsYTD += CDecS(f_FTD_GrossEarningsForNICsYTD)
		m_FTD_SSPYTD += CDecS(f_FTD_SSPYTD)
		m_FTD_SMPYTD += CDecS(f_FTD_SMPYTD)
		m_FTD_SAPYTD += CDecS(f_FTD_SAPYTD)
		m_FTD_OSPPYTD += CDecS(f_FTD_OSPPYTD)
		m_FTD_ASPPYTD += CDecS(f_FTD_ASPPYTD)
		m_FTD_ShPPYTD += CDecS(f_FTD_ShPPYTD)
	End Sub

	''' <summary>
	''' Adds only to the gross pay, taxable pay and total tax totals and leaves the other twelve
	''' unchanged. The parsed GP goes into both pay totals and TP into total tax, so GP "5000" and
	''' TP "800" on a cleared object give 5000, 5000 and 800.
	''' </summary>
	Public Sub AddP45Vals(ByVal GP As String, ByVal TP As String)
		m_FTD_GrossPay += CDecS(GP)
		m_FTD_TaxablePay += CDecS(GP)
		m_FTD_TotalTax += CDecS(TP)
	End Sub
#End Region

End Class
