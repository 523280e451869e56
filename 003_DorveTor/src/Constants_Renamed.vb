' Turns a calculation kind into a source label and raises a Visual Basic Err with the module's
' fixed error number, that label and the missing-rates message, so every calculator reports a
' missing rates file with the same error shape.
Option Explicit On

Module Constants_Renamed

    Public Enum CalcSource
        NationalInsurance
        Tax
        StudentLoan
    End Enum

    Const Err_NoXML As String = "No Rates File Found"
    Const Err_NoXML_Number As Integer = -2147221503

    Const Src_Unknown As String = "VELROLIXTaxCalc"
    Const Src_NICalc As String = "NI Calc"
    Const Src_TaxCalc As String = "Tax Calc"
    Const Src_SLCalc As String = "Student Loan Calc"

    Public Sub NoXMLErr(ByRef Src As Constants_Renamed.CalcSource)
        Dim SrcString As String
        Select Case Src
            Case CalcSource.NationalInsurance
                SrcString = Src_NICalc
            Case CalcSource.Tax
                SrcString = Src_TaxCalc
            Case CalcSource.StudentLoan
                SrcString = Src_SLCalc
            ' Any value outside the three enum members falls back to the generic source label.
            Case Else
                SrcString = Src_Unknown
        End Select
        Err.Raise(Err_NoXML_Number, SrcString, Err_NoXML)
    End Sub

End Module
