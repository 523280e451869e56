' Payment bookkeeping: an ID-matching predicate, a payment summary record, and a list of those
' records with a fixed ordering. The list's Add drops refunded payments that carry a non-zero
' sub-ID. SortList orders by payment date and then by submission state. The last-record properties
' read the final entry, so they refer to the latest payment only after SortList has run.
Imports SolveTo.convertors

Public Class Finder
    Public ID As Integer
    Public Sub New()
        ID = 0
    End Sub
    Public Sub New(fID As Integer)
        ID = fID
    End Sub
    ''' <summary>
    ''' Zero never matches, even when ID is 0, so a Finder built with no argument finds nothing.
    ''' </summary>
    Public Function Find(I As Integer) As Boolean
        Return (I <> 0 AndAlso ID = I)
    End Function
End Class


Public Class PaytSummary
    Public index As Long
    Public PDate As Date
    Public FPSSubmitted As Boolean
    Public Refunded As Boolean
    Public Amount As Decimal
    Public Sub New()
        ' Defaults: index 0, PDate Date.MinValue, not submitted, not refunded, amount zero.
        Call Me.New("0", Nothing, False, False, Decimal.Zero)
    End Sub
    Public Sub New(Id As String, Dt As Date, Sb As Boolean, Rf As Boolean, Amt As Decimal)
        index = CDecL(Id)
        PDate = Dt
        FPSSubmitted = Sb
        Refunded = Rf
        Amount = Amt
    End Sub
End Class

Public Class SummaryPaymentsCollection
    Inherits List(Of PaytSummary)
    Public Sub New()
    End Sub
    Public Overloads Sub Add(Index As String, Dt As Date, Sb As Boolean, Rf As Boolean, Amt As Decimal, subID As String)
        If Rf And CDecL(subID) <> 0 Then Exit Sub
        MyBase.Add(New PaytSummary(Index, Dt, Sb, Rf, Amt))
    End Sub

    Public Sub SortList()
        If Count > 0 Then Sort(New Comp())
    End Sub

    Protected Class Comp
        Implements IComparer(Of PaytSummary)
        ''' <summary>
        ''' Compares by day only, ignoring time. On the same day, submitted comes before
        ''' unsubmitted; two submitted compare by index, and two unsubmitted by amount ascending.
        ''' </summary>
        Public Function Compare(x As PaytSummary, y As PaytSummary) As Integer Implements IComparer(Of PaytSummary).Compare
            If x.PDate.Date < y.PDate.Date Then
                Return -1
            ElseIf x.PDate.Date = y.PDate.Date Then
                If x.FPSSubmitted And y.FPSSubmitted Then
                    Return x.index.CompareTo(y.index)
                ElseIf x.FPSSubmitted And Not y.FPSSubmitted Then
                    Return -1
                ElseIf Not x.FPSSubmitted And y.FPSSubmitted Then
                    Return 1
                Else
                    Return Decimal.Compare(x.Amount, y.Amount)
                End If
            Else
                Return 1
            End If
        End Function
    End Class

    Public ReadOnly Property LastRecord() As PaytSummary
        Get
            Dim numitems = Me.Count - 1
            If numitems >= 0 Then Return Item(numitems) Else Return Nothing
        End Get
    End Property
    Public ReadOnly Property LastPaymentID() As Long
        Get
            Dim numitems = Me.Count - 1
            ' Returns -1 when the list is empty.
            If numitems >= 0 Then Return Item(numitems).index Else Return -1
        End Get
    End Property
End Class
