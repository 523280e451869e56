''' <summary>
''' The pay frequency names by code, as FensaVio's list holds them.
''' </summary>
Public Class PayPerLUList2
    Inherits FensaVio.Lists.PayPerLUList
End Class
