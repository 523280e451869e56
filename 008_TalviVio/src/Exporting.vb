Imports System.Globalization
Public Module Exporting
    ''' <summary>
    ''' Sends a list's columns and rows to a new Excel workbook, as the pay run exceptions form does.
    ''' </summary>
    Public Sub exportToExcel(ByVal lstvw As ListView)
        Using F As New frmPRExc
            F.exportToExcel(lstvw)
        End Using
    End Sub

    ''' <summary>
    ''' A date read from a text file in format Fmt (e.g. dd/MM/yyyy), given back as yyyy-MM-dd.
    ''' Text that does not fit the format is returned as it is, for validation to report.
    ''' </summary>
    Public Function GenDateString(ByVal S As String, ByVal Fmt As String) As String
        Dim D As Date
        If Date.TryParseExact(Trim(S), Fmt, CultureInfo.InvariantCulture, DateTimeStyles.None, D) Then Return Format(D, "yyyy-MM-dd")
        Return S
    End Function
End Module
