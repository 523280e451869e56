''' <summary>
''' Holds NextStep, whose values -1, 0 and 1 stand for previous, cancel and next.
''' </summary>
Public Module Enums
    Public Enum NextStep
        Prev = -1
        Cancel = 0
        [Next] = 1
    End Enum
End Module
