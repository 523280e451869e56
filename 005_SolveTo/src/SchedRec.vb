' Defines two sortable record types: SchedRec, a dated amount with a start/end range and status
' flags ordered by StartDate, and WorkingDaysDets, a worked date with flags ordered by DateWorked,
' so lists of either type sort chronologically.
Option Strict On

Public Class SchedRec
	Implements IComparable(Of SchedRec)
	Public ID As Integer = 0
	Public WeekNo As Integer
	Public StartDate As Date
	Public EndDate As Date
	Public Amount As Decimal = 0D
	Public IsWk1to6 As Boolean
	Public IsPaid As Boolean = False
	Public Linked As Boolean = False

	Public Sub New()

	End Sub

	''' <summary>
	''' Going through the Date property sets both StartDate and EndDate to Dt, which gives a one-day
	''' range.
	''' </summary>
	Public Sub New(ByVal Dt As Date, ByVal Amt As Decimal)
		[Date] = Dt
		Amount = Amt
	End Sub

	Public Function CompareTo(ByVal Other As SchedRec) As Integer _
	Implements IComparable(Of SchedRec).CompareTo
		' Only StartDate is compared, so records with the same start date compare equal whatever
		' their EndDate or Amount.
		Return StartDate.CompareTo(Other.StartDate)
	End Function

	Public Property [Date]() As Date
		Get
			Return StartDate
		End Get
		Set(ByVal value As Date)
			StartDate = value
			EndDate = value
		End Set
	End Property
End Class

Public Class WorkingDaysDets
	Implements IComparable(Of WorkingDaysDets)

	Public DateWorked As Date
	Public KITDay As Boolean
	Public Key As Integer
	Public Deleted As Boolean = False

	Public Sub New()

	End Sub

	Public Function CompareTo(ByVal Other As WorkingDaysDets) As Integer _
	Implements IComparable(Of WorkingDaysDets).CompareTo
		Return DateWorked.CompareTo(Other.DateWorked)
	End Function
End Class
