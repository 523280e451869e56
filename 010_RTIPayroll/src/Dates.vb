' Reads one value from Dates.xml under xmlPath by XPath, loading the file afresh on every read.
Imports System.Xml
Module Dates
    Public ReadOnly Property DatesFile As String
        Get
            Return xmlPath & "Dates.xml"
        End Get
    End Property

    Private ReadOnly Property [Dates]([N] As String) As String
        Get
            Dates = ""
            ' Hidden lets Dir also find a hidden file. A missing file or an unmatched path leaves
            ' the empty result.
            If Dir(DatesFile, FileAttribute.Hidden) <> "" Then
                Dim Doc As New XmlDocument
                Doc.Load(DatesFile)
                Dim eN As XmlNode = Doc.SelectSingleNode([N])
                If eN IsNot Nothing Then Dates = eN.InnerText
                eN = Nothing
            End If
        End Get
    End Property

End Module
