''' <summary>
''' Shared helpers for statutory pay: ordinal formatting, loading the payrolls XML file, reading
''' node text with an empty fallback, and joining two strings. PRDoc loads the file again on every
''' access, so each read gets a fresh document.
''' </summary>
Module StatFunctions
    Function formatNth(ByVal S As Integer) As String
        ' Returns the string of S adding the correct ordinal suffix.
        ' eg. formatNth(2)="2nd", formatNth(3)="3rd" 
        Dim Numb As String = S
        Dim Suffix As String = "th"
        Dim ln As Integer = Len(Numb)
        ' A tens digit of 1 always takes "th", so 12 gives "12th" and 111 gives "111th", while 21
        ' gives "21st".
        If (ln >= 2) AndAlso Mid(Numb, ln - 1, 1) = "1" Then Return S & Suffix
        Select Case Mid(Numb, ln, 1)
            Case "1" : Suffix = "st"
            Case "2" : Suffix = "nd"
            Case "3" : Suffix = "rd"
        End Select
        Return S & Suffix
    End Function
    Private ReadOnly Property PRDoc() As System.Xml.XmlDocument
        Get
            Dim X As New System.Xml.XmlDocument
            X.Load(Properties.PayrollsFile)
            Return X
        End Get
    End Property
    Private ReadOnly Property PRDoc(ByVal FS As System.IO.FileStream) As System.Xml.XmlDocument
        Get
            Dim X As New System.Xml.XmlDocument
            X.Load(FS)
            Return X
        End Get
    End Property
    Private Function GetNode(ByVal Nd As Xml.XmlNode, ByVal P As String) As String
        Dim Ret As Xml.XmlNode = Nd.SelectSingleNode(P)
        ' A missing node and an empty node both return "".
        If Ret Is Nothing Then
            Return ""
        Else
            Return Ret.InnerText
        End If
    End Function
    Private Function AddStrings(ByVal S1 As String, ByVal S2 As String, ByVal Sep As String) As String
        AddStrings = ""
        ' The separator is used only when both parts are non-empty, so ("A", "", ", ") gives "A"
        ' and ("A", "B", ", ") gives "A, B".
        If S1 = "" Or S2 = "" Then
            AddStrings = S1 & S2
        Else
            AddStrings = S1 & Sep & S2
        End If
    End Function
End Module
