' Shared payroll helpers: typed conditional choices, tolerant date and money conversion and
' formatting, opening the payment dialogs and finding the tax year end.
Imports AllaTix
Imports SolveTo
Module Misc

    Public Function BToS(v As Boolean) As String
        Return IIf(v, "yes", "no")
    End Function

    ''' <summary>
    ''' These typed overloads return a value without the Object cast the built-in IIf needs, though
    ''' both arguments are still evaluated before the call.
    ''' </summary>
    Public Function IIf(B As Boolean, T As Date, F As Date) As Date
        If B Then
            Return T
        Else
            Return F
        End If
    End Function

    Public Function IIf(B As Boolean, T As String, F As String) As String
        If B Then
            Return T
        Else
            Return F
        End If
    End Function
    Public Function IIf(B As Boolean, T As Decimal, F As Decimal) As Decimal
        If B Then
            Return T
        Else
            Return F
        End If
    End Function
    Public Function IIf(B As Boolean, T As Integer, F As Integer) As Integer
        If B Then
            Return T
        Else
            Return F
        End If
    End Function
    'Only use in payroll, for dates which cannot get into inaapropriate ranges
    Public Function CDateS(S As String) As Date
        ' Text that is not a date gives the default Date value instead of an error.
        If IsDate(S) Then
            Return CDate(S)
        Else
            Return #12:00:00 AM#
        End If
    End Function

    Public Function FormatCS(D As Decimal) As String
        Return Format(D, "0.00")
    End Function

    Public Function FormatCS(D As String) As String
        Return Format(CDecS(D), "0.00")
    End Function

    ''' <summary>
    ''' Non-numeric text returns an empty string before it reaches CDecS.
    ''' </summary>
    Public Function FormatCSA(D As String) As String
        If IsNumeric(D) Then
            Return Format(CDecS(D), "0.00")
        Else
            Return ""
        End If
    End Function


    Public Sub LoadPaymentScreen(pr As Long, pe As Long, pp As Long)
        Dim Dlg As New PayDetails
        Dlg.LoadRec(pr, pe, pp, True)
        Dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' The wizard gets both IDs reduced by one, and a result above zero is loaded into the details
    ''' screen.
    ''' </summary>
    Public Function AddPaymentScreen(pr As Long, pe As Long) As Long
        Dim Dlg As New cNewPay
        Dim R = Dlg.BeginWizard(pr - 1, pe - 1)
        If R > 0 Then
            LoadPaymentScreen(pr, pe, R)
        End If
        Return R
    End Function

    ''' <summary>
    ''' Takes the year of the stored end date; if that fails to parse, it uses the year after the
    ''' current tax year start, so a 2024 start gives 2025.
    ''' </summary>
    Public Function GetYearEnd(PRD As Payroll) As Long
        Dim YE As Date
        If Date.TryParse(PRD.CurrTaxYrEndDate, YE) Then
            Return YE.Year
        Else
            Return RTI.GetCurrentTaxYearStartDate.Year + 1
        End If
    End Function


End Module
