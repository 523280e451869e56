''' <summary>
''' Holds one payment row of P11 figures entirely as strings, with no change tracking. It has no
''' constructor, so every field starts as Nothing rather than an empty string.
''' </summary>
Public Class P11Employment
    Public PmtDate As String
    Public WeekNo As String
    Public MonthNo As String
    Public GROSS As String
    Public LEL As String
    Public PT As String
    Public ST As String
    Public LELPT As String
    Public PTUAP As String
    Public UAPUEL As String
    Public TOTALCONT As String
    Public EMPEECONT As String
    Public EMPERCONT As String
    Public SSP As String
    Public SMP As String
    Public OSPP As String
    Public ASPP As String
    Public SAP As String
    Public ShPP As String
    Public SPBP As String
    Public SNCP As String
    Public SLD As String
    Public PAYINCSTAT As String
    Public PAYTD As String
    Public TAX As String

End Class
