Imports System.Xml
''' <summary>
''' One tax band of the rates file: Rate is a percentage, ThreshHold the annual taxable pay at which
''' the band ends, and UpperThreshHold marks the top band, which has no end.
''' </summary>
Friend Class cBand
    Public Code As String = ""
    Public Rate As Decimal
    Public ThreshHold As Decimal
    Public UpperThreshHold As Boolean
End Class
''' <summary>
''' The bands of the rate sets in force on a date, lowest first and the top band last.
''' </summary>
Friend Class cBands
    Inherits List(Of cBand)
    Public Sub AddBands(ByVal nd As XmlNodeList, ByVal nms As XmlNamespaceManager)
        For Each N As XmlElement In nd
            Dim B As New cBand
            CreateBand(B, N, nms)
            Add(B)
        Next
        Sort(Function(x, y) If(x.UpperThreshHold <> y.UpperThreshHold, x.UpperThreshHold.CompareTo(y.UpperThreshHold), x.ThreshHold.CompareTo(y.ThreshHold)))
    End Sub
End Class
