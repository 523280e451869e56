''' <summary>
''' Lets the user choose one of three tax years and returns that year's 5 April end date. A caller
''' may set TaxYearEndDate before showing the form to preselect an option, then reads IsOK and
''' TaxYearEndDate after it closes; IsOK becomes True only through OK.
''' </summary>
Public Class frmFPSTaxYr

    Public IsOK As Boolean = False
    ''' <summary>
    ''' One year after the returned start date, less a day: a start of 6/4/2020 gives 5/4/2021.
    ''' </summary>
    Public TaxYearEndDate As Date = RTI.GetCurrentTaxYearStartDate.AddYears(1).AddDays(-1)

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Me.Close()
    End Sub

    Private Sub OKBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBtn.Click

        If opt1819.Checked = False And opt1920.Checked = False And opt2021.Checked = False Then
            MsgBox("Please select a tax year", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If

        If opt1819.Checked = True Then
            TaxYearEndDate = #4/5/2019#
        End If

        If opt1920.Checked = True Then
            TaxYearEndDate = #4/5/2020#
        End If

        If opt2021.Checked = True Then
            TaxYearEndDate = #4/5/2021#
        End If

        IsOK = True
        Me.Close()
    End Sub

    Private Sub frmFPSTaxYr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any date after 5/4/2020, including later years, falls through to the 2020-21 option.
        If TaxYearEndDate <= #4/5/2019# Then
            opt1819.Checked = True
        ElseIf TaxYearEndDate <= #4/5/2020# Then
            opt1920.Checked = True
        Else
            opt2021.Checked = True
        End If
    End Sub
End Class
