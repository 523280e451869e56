''' <summary>
''' Delegate type for a function mapping Typ, Dt, OldAmt and IsW1To6 to a Decimal.
''' </summary>
Public Delegate Function UpdateRate(Typ As String, Dt As Date, OldAmt As Decimal, IsW1To6 As Boolean) As Decimal
