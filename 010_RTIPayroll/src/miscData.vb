' Shared helpers for WinForms controls and XML settings data. The clear routines reset text boxes
' and combo boxes, recursing into group boxes. The node-setting routines upsert a child element
' named after a control or string and copy text into it. The get routines read element text or
' attributes with empty or padded fallbacks. Four constants exist only when HSDRestore is not
' defined, and TaxYearsList supplies the selectable tax years.
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths

Imports System.Xml

Module miscData
#If Not HSDRestore Then
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' These four constants are compiled only when the HSDRestore symbol is not defined, so code
    ''' that uses them builds only in that configuration.
    ''' </summary>
    Public Const OffRef As String = "A564"
    Public Const OffNo As String = "564"

    Public Const sID As String = "YOUR_SENDER_ID"
    Public Const SPWD As String = "YOUR_SENDER_PASSWORD"

#End If

    ''' <summary>
    ''' Only direct children and group box contents are cleared; controls inside other containers,
    ''' such as panels, are left as they are.
    ''' </summary>
    Public Sub ClearForm(ByRef frm As Form)
        For Each c As Control In frm.Controls
            If TypeOf c Is GroupBox Then
                ClearFormGB(c)
            ElseIf TypeOf c Is TextBox Then
                c.Text = ""
            ElseIf TypeOf c Is ComboBox Then
                ' SelectedIndex −1 leaves no item selected.
                CType(c, ComboBox).SelectedIndex = -1
            End If
        Next
    End Sub
    Public Sub ClearFormGB(ByRef frm As GroupBox)
        For Each c As Control In frm.Controls
            If TypeOf c Is GroupBox Then
                ClearFormGB(c)
            ElseIf TypeOf c Is TextBox Then
                c.Text = ""
            ElseIf TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = -1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Upserts the child element named after the text box and stores the box's text in it. In test
    ''' mode the four named fields are not written, so their stored values stay; names are compared
    ''' without regard to case.
    ''' </summary>
    Public Sub SetNodeTest(ByRef Doc As Xml.XmlDocument, ByRef Node As Xml.XmlNode, ByRef TB As TextBox)
        ' Any error is skipped silently, and execution moves on to the next statement.
        On Error Resume Next
        If StrComp(TB.Name, "HMRCOfficeNo", CompareMethod.Text) = 0 And (RTI.TestMode) Then Exit Sub
        If StrComp(TB.Name, "HMRCOfficeRef", CompareMethod.Text) = 0 And (RTI.TestMode) Then Exit Sub
        If StrComp(TB.Name, "SenderPassword", CompareMethod.Text) = 0 And (RTI.TestMode) Then Exit Sub
        If StrComp(TB.Name, "SenderID", CompareMethod.Text) = 0 And (RTI.TestMode) Then Exit Sub

        ' The control name is used as an XPath, so only the first matching child is updated.
        Dim Ele As XmlElement = Node.SelectSingleNode(TB.Name)
        If Ele Is Nothing Then
            Ele = Doc.CreateElement(TB.Name)
            Node.AppendChild(Ele)
        End If
        Ele.InnerText = TB.Text
    End Sub

    ''' <summary>
    ''' Stores the combo box's displayed Text, not its selected index.
    ''' </summary>
    Public Sub SetNodeCB(ByRef Doc As Xml.XmlDocument, ByRef Node As Xml.XmlNode, ByRef TB As ComboBox)
        On Error Resume Next


        Dim Ele As XmlElement = Node.SelectSingleNode(TB.Name)
        If Ele Is Nothing Then
            Ele = Doc.CreateElement(TB.Name)
            Node.AppendChild(Ele)
        End If
        Ele.InnerText = TB.Text
    End Sub

    Public Sub SetNodeText(ByRef Doc As Xml.XmlDocument, ByRef Node As Xml.XmlNode, ByRef Nm As String, ByRef V As String)
        On Error Resume Next


        Dim Ele As XmlElement = Node.SelectSingleNode(Nm)
        If Ele Is Nothing Then
            Ele = Doc.CreateElement(Nm)
            Node.AppendChild(Ele)
        End If
        Ele.InnerText = V
    End Sub



    Public Function GetAttrib(ByRef Node As Xml.XmlNode, ByRef N As String) As String
        Dim Attrib As XmlAttribute = Node.SelectSingleNode(N)
        Dim Val As String = ""
        If Not Attrib Is Nothing Then
            Val = Attrib.Value
        End If
        Return Val
    End Function

    Public Function GetText(ByRef Node As Xml.XmlNode, ByRef N As String) As String
        Dim Ele As XmlElement = Node.SelectSingleNode(N)
        Dim Val As String = ""
        If Not Ele Is Nothing Then
            Val = Ele.InnerText
        End If
        Return Val
    End Function

    ''' <summary>
    ''' Pads non-empty values shorter than nine characters with trailing spaces, e.g. "AB12" gains
    ''' five spaces; longer values pass unchanged. If no node matches, the error is skipped and
    ''' Nothing is returned instead of an empty string.
    ''' </summary>
    Public Function GetNIText(ByRef Node As Xml.XmlNode, ByRef N As String) As String
        On Error Resume Next
        Dim Val As String = Node.SelectSingleNode(N).InnerText
        Dim l As Integer = Len(Val)
        If l > 0 And l < 9 Then Val &= New String(" "c, 9 - l)
        Return Val
    End Function


    ''' <summary>
    ''' Returns exactly M strings: matches beyond M are dropped and missing ones become empty
    ''' strings; e.g. three matches with M = 5 give three texts and two empty strings.
    ''' </summary>
    Public Function GetTextArr(ByRef Node As Xml.XmlNode, ByRef N As String, ByVal M As Long) As String()
        Dim NodeList As XmlNodeList = Node.SelectNodes(N)
        Dim Arr(M - 1) As String

        For i As Integer = 0 To M - 1
            If (i < NodeList.Count) Then
                Arr(i) = NodeList.Item(i).InnerText
            Else
                Arr(i) = ""
            End If

        Next

        Return Arr
    End Function


    ''' <summary>
    ''' If no node matches, the error is skipped and the text box keeps its current text.
    ''' </summary>
    Public Sub SetTextbox(ByRef Node As Xml.XmlNode, ByRef TB As TextBox)
        On Error Resume Next

        TB.Text = Node.SelectSingleNode(TB.Name).InnerText
    End Sub

    ''' <summary>
    ''' Same upsert as SetNodeTest, without the test-mode exclusions.
    ''' </summary>
    Public Sub SetNode(ByRef Doc As Xml.XmlDocument, ByRef Node As Xml.XmlNode, ByRef TB As TextBox)
        On Error Resume Next


        Dim Ele As XmlElement = Node.SelectSingleNode(TB.Name)
        If Ele Is Nothing Then
            Ele = Doc.CreateElement(TB.Name)
            Node.AppendChild(Ele)
        End If
        Ele.InnerText = TB.Text

    End Sub
End Module

''' <summary>
''' Each row pairs a tax-year label with the calendar year that tax year ends in, given twice.
''' </summary>
Public Class TaxYearsList
    Inherits Lists.ListFlds

    Public Sub New()
        AddRow("2013-14", 2014, 2014)
        AddRow("2014-15", 2015, 2015)
        AddRow("2015-16", 2016, 2016)
        AddRow("2016-17", 2017, 2017)
        AddRow("2017-18", 2018, 2018)
        AddRow("2018-19", 2019, 2019)
        AddRow("2019-20", 2020, 2020)
    End Sub

End Class
