''' <summary>
''' The base of the spreadsheet importers: the fields they match (DCols), the progress bar and label
''' the caller hands in, and the pairing dialog's way back (GetResData).
''' </summary>
Public MustInherit Class _IImport
    Public PB As ProgressBar
    Public Lbl As Label
    Public DCols() As ColMatching.Frmts

    ''' <summary>Reads the field/heading pairings the user made in the dialog's list back into DCols.</summary>
    Public MustOverride Sub GetResData(ByRef lv As ListView)

    Protected Sub InitPB(ByVal Show As Boolean)
        PB.Minimum = 0
        PB.Value = 0
        PB.Maximum = 1
        PB.Visible = Show
    End Sub

    Protected Sub IncPBMax(ByVal N As Integer)
        PB.Maximum = PB.Maximum + Math.Abs(N)
    End Sub

    Protected Sub IncPB(Optional ByVal N As Integer = 1)
        PB.Value = Math.Min(PB.Maximum, PB.Value + N)
        If (PB.Value Mod 200) = 0 Then Application.DoEvents()
    End Sub
End Class

''' <summary>One heading of the spreadsheet: its text, its 1-based column and the field it matched (-1 none).</summary>
Public Class SpreadsheetCols
    Public Nm As String = ""
    Public ColId As Integer
    Public FID As Integer = -1
End Class

''' <summary>One validation message: the row (or record) it is about and the message.</summary>
Public Class Exceptions
    Public R As String = ""
    Public Msg As String = ""
End Class
