' Fills a ComboBox with option strings read from an XML file in the machine-wide application data
' folder, sorted without regard to case. The folder path is built in stages, each property
' appending to the one before, ending at the dropdownopts.xml file. PopDropDown reloads that file
' on every call and picks out the opt elements under the section named by Ref.
Imports System.Xml

Module DropDownData
    Private ReadOnly Property AppDataPath() As String
        Get
            Dim S As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            ' Adds a trailing backslash only when missing, so the company name becomes its own
            ' folder level whatever the system path ends with.
            If Not S.EndsWith("\") Then S &= "\"
            S &= My.Application.Info.CompanyName
            S &= "\" & My.Application.Info.ProductName
            Return S
        End Get
    End Property
    Private ReadOnly Property AppSettingsPath() As String
        Get
            Return AppDataPath & "\Settings"
        End Get
    End Property
    Private ReadOnly Property ComputerName() As String
        Get
            Return SystemInformation.ComputerName()
        End Get
    End Property
    Private ReadOnly Property xmlPath() As String
        Get
            Dim S As String = AppSettingsPath
            If Right(S, 1) <> "\" Then S &= "\"
            S &= "xml\"
            Return S
        End Get
    End Property
    Private ReadOnly Property DataFile() As String
        Get
            Dim strFN As String = xmlPath & "dropdownopts.xml"
            Return strFN
        End Get
    End Property
    Public Sub PopDropDown(ByVal cbo As ComboBox, ByVal Ref As String)
        ' Clearing first means repeated calls replace the entries instead of appending duplicates.
        cbo.Items.Clear()
        Dim doc As New XmlDocument()
        ' With no resolver, external entities or DTDs referenced by the file are not fetched while
        ' loading.
        doc.XmlResolver = Nothing
        doc.Load(DataFile)
        ' Ref becomes part of the XPath, so Ref "Titles" selects every //DropDownData/Titles/opt
        ' element.
        Dim nodes As XmlNodeList = doc.SelectNodes("//DropDownData/" & Ref & "/opt")
        ' With no matching nodes the bounds are 0 To -1, giving an empty array and leaving the
        ' combo empty.
        Dim S(0 To nodes.Count - 1) As String
        For i As Integer = 0 To nodes.Count - 1
            S(i) = nodes(i).InnerText
        Next i
        SortArr(S)
        cbo.Items.AddRange(S)
    End Sub
    Private Sub SortArr(ByRef S() As String)
        Dim comp As New System.Collections.CaseInsensitiveComparer()
        System.Array.Sort(S, comp)
    End Sub
End Module
