Imports SolveTo

''' <summary>
''' The two delegates have the same signature but are distinct types, so an instance of one cannot
''' be assigned to a variable of the other.
''' </summary>
Public Module StatDelegates

    ''' <summary>
    ''' Used to refresh the Schedule List after this calulation was carried out within an external form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub RefreshScheduleList(ByVal ID As SchedRec())
    ''' <summary>
    ''' Used to refresh the Schedule List after this calulation was carried out within an external form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Delegate Sub RefreshSSPScheduleList(ByVal ID As SchedRec())
End Module
