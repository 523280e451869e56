''' <summary>
''' Counts of one submission, reported to the statistics server: employees (TON), records (TOR),
''' the records by pay frequency (W1, W2, W4, M1, M3, M6, annual) and irregular (IOC, IRC).
''' </summary>
Public Class SubmitterStats
    Public TON, TOR, RC, W1C, W2C, W4C, M1C, M3C, M6C, MAC, IOC, IRC As Integer
    Public ErrMsg As String = ""
End Class
