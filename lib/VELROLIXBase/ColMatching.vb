''' <summary>
''' Matches a spreadsheet's headings to the importer's fields. Each field has a key, its captions
''' (the headings that name it) and, once matched, the heading's index in SCols (SrcCol) and text.
''' </summary>
Public Module ColMatching
    Public Class Frmts
        Public Nm As String = ""
        Public Key As String = ""
        Public Caps() As String = {}
        Public IsDate As Boolean
        Public SrcCol As Integer = -1
        Public SrcName As String = ""
    End Class

    ''' <summary>Appends a field at index DC and registers its upper-cased key in Keys with that index.</summary>
    Public Sub AddFrmt(ByRef DCols() As Frmts, ByRef DC As Integer, ByVal Keys As Collection, ByVal Key As String, ByVal Caps() As String)
        AddField(DCols, DC, Keys, Key, Caps, False)
    End Sub

    ''' <summary>As AddFrmt, for a date field: its column is given a date format before the sheet is read.</summary>
    Public Sub AddDFrmt(ByRef DCols() As Frmts, ByRef DC As Integer, ByVal Keys As Collection, ByVal Key As String, ByVal Caps() As String)
        AddField(DCols, DC, Keys, Key, Caps, True)
    End Sub

    Private Sub AddField(ByRef DCols() As Frmts, ByRef DC As Integer, ByVal Keys As Collection, ByVal Key As String, ByVal Caps() As String, ByVal IsDate As Boolean)
        ReDim Preserve DCols(DC)
        DCols(DC) = New Frmts With {.Nm = Caps(0), .Key = Key, .Caps = Caps, .IsDate = IsDate}
        Keys.Add(DC, UCase(Key))
        DC += 1
    End Sub

    ''' <summary>
    ''' The index of the field one of whose captions is the heading Nm, compared without case and
    ''' spaces; -1 when none is.
    ''' </summary>
    Public Function GetColID(ByVal DCols() As Frmts, ByVal Nm As String) As Integer
        If DCols Is Nothing Then Return -1
        Dim H As String = Norm(Nm)
        For I As Integer = 0 To UBound(DCols)
            For Each C As String In DCols(I).Caps
                If Norm(C) = H Then Return I
            Next
        Next
        Return -1
    End Function

    Private Function Norm(ByVal S As String) As String
        Return Replace(UCase(Trim(S)), " ", "")
    End Function

    ''' <summary>The 1-based spreadsheet columns that hold a date field.</summary>
    Public Function GetDateCols(ByVal DCols() As Frmts, ByVal SCols() As SpreadsheetCols) As Integer()
        Dim L As New List(Of Integer)
        If DCols IsNot Nothing AndAlso SCols IsNot Nothing Then
            For Each F As Frmts In DCols
                If F.IsDate AndAlso F.SrcCol >= 0 AndAlso F.SrcCol <= UBound(SCols) Then L.Add(SCols(F.SrcCol).ColId)
            Next
        End If
        Return L.ToArray
    End Function

    ''' <summary>Gives the date columns the yyyy-mm-dd format, so their text is the date form the importers validate.</summary>
    Public Sub FormatDateSSCol(ByVal Ws As Microsoft.Office.Interop.Excel.Worksheet, ByVal Cols() As Integer)
        For Each C As Integer In Cols
            Ws.Columns(C).NumberFormat = "yyyy-mm-dd"
        Next
    End Sub
End Module
