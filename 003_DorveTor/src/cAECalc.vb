''' <summary>
''' Auto-enrolment qualifying earnings from the rates file's levels for the pay frequency.
''' </summary>
Partial Public Class cAECalc
    Public Function InitXML(ByVal P As String) As Boolean
        Return LoadData(P)
    End Function

    ''' <summary>
    ''' Gross between the lower and upper levels for Freq (W1, W2, W4, M1, M3, M6, MA), each level
    ''' multiplied by the PC periods the payment covers.
    ''' </summary>
    Public Function CalcQualEarn(ByVal Dt As Date, ByVal Gross As Decimal, ByVal Freq As String, ByVal PC As Integer) As Decimal
        If PC < 1 Then PC = 1
        Return Math.Max(0, Math.Min(Gross, AEUpperLevel(Dt, Freq) * PC) - AELowerLevel(Dt, Freq) * PC)
    End Function
End Class
