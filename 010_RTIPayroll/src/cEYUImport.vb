''' <summary>
''' The EYU importer as the program's documents (RefsCol) use it: the bare name cEYUImport finds this
''' class before VELROLIXGen's. The rows that failed are listed in frmExc, as the employee and payment
''' imports list theirs.
''' </summary>
Public Class cEYUImport
    Inherits VELROLIXGen.cEYUImport

    Protected Overrides Sub ShowExcs()
        Dim F As New frmExc
        F.Text = "   Import Earlier Year Update Exceptions"
        For Each E As Exceptions In Excs
            F.lvExcs.Items.Add(E.R).SubItems.Add(E.Msg)
        Next
        F.ShowDialog()
        F.Dispose()
    End Sub
End Class
