' Supplies the RTIGuide and ContactUs strings from fixed XPaths in SettingsFile. The private
' Settings property reloads the file on every read and returns an empty string when the file or
' node is missing.
Imports System.Xml
Module Links
    Public ReadOnly Property RTIGuide As String
        Get
            Return Settings("HSDRTI/Links/RTIGuide")
        End Get
    End Property

    Public ReadOnly Property ContactUs As String
        Get
            ' The node is named ContactUS, and XPath matching is case-sensitive.
            Return Settings("HSDRTI/Links/ContactUS")
        End Get
    End Property

    Private ReadOnly Property Settings([N] As String) As String
        Get
            Settings = ""
            If Dir(SettingsFile, FileAttribute.Hidden) <> "" Then
                Dim Doc As New XmlDocument
                Doc.Load(SettingsFile)
                Dim eN As XmlNode = Doc.SelectSingleNode([N])
                If eN IsNot Nothing Then Settings = eN.InnerText
                eN = Nothing
            End If
        End Get
    End Property

End Module
