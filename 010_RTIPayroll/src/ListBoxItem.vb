' A list-box entry that pairs display Text with a Tag and an optional AltTag. ToString returns
' Text, so a list control shows Text. CompareTo orders entries by Text, so sorting a list of them
' puts them in order of their shown text.
Imports AlveNia
Imports MailKit
Imports MimeKit
Imports VELROLIXGen
Imports VELROLIXSubmissions
Imports HSDPayrollUser
Imports HSDRTIBackUp
Imports VELROLIXXmlViewer
Imports DorveTor.clsFedExemption
Imports DorveTor.clsPayFedTaxes
Imports DorveTor.clsStateExemption
Imports Microsoft.Office.Interop
Imports AllaTix

Public Class ListBoxItem
    Implements IComparable(Of ListBoxItem)

#Region "Public Properties"
    Public Property Tag As String
    ''' <summary>
    ''' Only the three-argument constructor sets AltTag, so the others leave it empty.
    ''' </summary>
    Public Property AltTag As String = ""
    Public Property Text As String
#End Region

    Public Sub New()
        Tag = ""
        Text = ""
    End Sub

    Public Sub New(Txt As String)
        Tag = ""
        Text = Txt
    End Sub

    Public Sub New(Txt As String, Tg As String)
        Tag = Tg
        Text = Txt
    End Sub
    Public Sub New(Txt As String, Tg As String, Alt As String)
        AltTag = Alt
        Tag = Tg
        Text = Txt
    End Sub
    Public Overrides Function ToString() As String
        Return Text
    End Function

    Public Function CompareTo(other As ListBoxItem) As Integer Implements IComparable(Of ListBoxItem).CompareTo
        ' This uses culture-sensitive String.CompareTo. If other is Nothing, reading other.Text
        ' throws.
        Return Text.CompareTo(other.Text)
    End Function
End Class
