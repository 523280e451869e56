' Holds a lookup key and a replacement date so that its methods can be applied to each working-day
' record, matching records by key.
Imports SolveTo

Public Class Finder
    Public Key As String
    Public NewWDDate As Date
    Public Sub New()
        Key = ""
    End Sub
    Public Sub New(ByVal Ky As String)
        Key = Ky
    End Sub
    Public Function WrkDayOnKy(ByVal Dy As WorkingDaysDets) As Boolean
        Return Dy.Key = CDecI(Key)
    End Function
    Public Sub UpdateWorkingDay(ByVal Dy As WorkingDaysDets)
        ' Matches against "K" plus the record key, and leaves records already flagged deleted
        ' undated.
        If "K" & Dy.Key = Key And Not Dy.Deleted Then Dy.DateWorked = NewWDDate
    End Sub
    Public Sub DeleteWorkingDay(ByVal Dy As WorkingDaysDets)
        If "K" & Dy.Key = Key Then Dy.Deleted = True
    End Sub
End Class
