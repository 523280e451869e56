''' <summary>
''' Callback taking a type string, date, previous amount and flag, returning a Decimal.
''' </summary>
Public Delegate Function UpdateRate(ByVal Typ As String, ByVal Dt As Date, ByVal OldAmt As Decimal, ByVal IsW1To6 As Boolean) As Decimal
