''' <summary>
''' Copies an Int32 array element by element into a newly sized destination, and passes Nothing
''' through unchanged.
''' </summary>
Public Module CopyArrays
    Sub CopyIArrs(ByVal Src As Int32(), ByRef Dest As Int32())
        If Src Is Nothing Then
            Dest = Nothing
            Return
        End If
        ReDim Dest(UBound(Src))
        For n As Integer = 0 To UBound(Src)
            Dest(n) = Src(n)
        Next
    End Sub
End Module
