' Reads payroll data for printing and P11 output by loading Properties.PayrollsFile into a new
' XmlDocument on each public call and running XPath queries on it. Payroll and Employee numbers
' are used as XPath positions, so they are 1-based. The P11 functions keep only the Employments of
' an Employee that have a Payment dated within the current tax year, or the previous one when PTY
' is set.
Imports System.Text
Imports System.Xml

Public Module PrintingData
    ''' <summary>
    ''' The returned nodes belong to a private in-memory copy, so changes stay there unless the
    ''' caller saves that document.
    ''' </summary>
    Public Function GetNonPrintedPaymentNodes(pr As Int64) As XmlNodeList
        Dim Doc As New XmlDocument
        Doc.Load(Properties.PayrollsFile)
        Return GetNonPrinted(Doc, pr)
    End Function

    ''' <summary>
    ''' For example pr=2 and pe=3 selects the third Employee of the second Payroll. Returns Nothing
    ''' when no such node exists.
    ''' </summary>
    Public Function GetEmployeeNodeForP11(pr As Int64, pe As Int64) As XmlNode
        Dim Doc As New XmlDocument
        Doc.Load(Properties.PayrollsFile)
        Return GetEmployeeNode(Doc, pr, pe)
    End Function

    Public Function GetPayrollNode(pr As Int64) As XmlNode
        Dim Doc As New XmlDocument
        Doc.Load(Properties.PayrollsFile)
        Return GetPayrollNode(Doc, pr)
    End Function

    Public Function GetEmploymentsNIForP11(EN As XmlNode, Optional PTY As Boolean = False) As XmlNodeList
        Dim SD As Date = CurrentTaxYearStartDate
        If PTY Then SD = SD.AddYears(-1)
        ' ND is the day before the same date one year on, so the range covers exactly one year
        ' inclusive.
        Dim ND As Date = SD.AddYears(1).AddDays(-1)

        Dim SB As New StringBuilder
        ' translate removes the hyphens, so stored yyyy-MM-dd dates compare as numbers against
        ' yyyyMMdd. An Employment matches if any one Payment falls within both bounds. PTY moves
        ' the range back one tax year.
        SB.AppendFormat("Employment[Payment[(translate(PmtDate,'-','')>={0}) and (translate(PmtDate,'-','')<={1})]]/NILettersAndValues",
                        Format(SD, "yyyyMMdd"),
                        Format(ND, "yyyyMMdd"))
        ' The path is relative to EN, so EN must be an Employee node.
        Return EN.SelectNodes(SB.ToString)
    End Function
    ''' <summary>
    ''' Same filter as GetEmploymentsNIForP11, but returns the Employment nodes themselves.
    ''' </summary>
    Public Function GetEmploymentsForP11(EN As XmlNode, Optional PTY As Boolean = False) As XmlNodeList
        Dim SD As Date = CurrentTaxYearStartDate
        If PTY Then SD = SD.AddYears(-1)
        Dim ND As Date = SD.AddYears(1).AddDays(-1)
        Dim SB As New StringBuilder
        SB.AppendFormat("Employment[Payment[(translate(PmtDate,'-','')>={0}) and (translate(PmtDate,'-','')<={1})]]",
                        Format(SD, "yyyyMMdd"),
                        Format(ND, "yyyyMMdd"))
        Return EN.SelectNodes(SB.ToString)
    End Function

    Private Function GetNonPrinted(Doc As XmlDocument, pr As Int64) As XmlNodeList
        Dim SB As New StringBuilder
        ' An Employment with no Printed attribute, or with any value other than 'yes', counts as
        ' not printed.
        SB.AppendFormat("Payrolls/Payroll[{0}]/Employees/Employee/Employment[not(@Printed) or (@Printed!='yes')]", pr)
        Return Doc.SelectNodes(SB.ToString)
    End Function

    Private Function GetEmployeeNode(Doc As XmlDocument, pr As Int64, pe As Int64) As XmlNode
        Dim SB As New StringBuilder
        SB.AppendFormat("Payrolls/Payroll[{0}]/Employees/Employee[{1}]", pr, pe)
        Return Doc.SelectSingleNode(SB.ToString)
    End Function

    Private Function GetPayrollNode(Doc As XmlDocument, pr As Int64) As XmlNode
        Dim SB As New StringBuilder
        SB.AppendFormat("Payrolls/Payroll[{0}]", pr)
        Return Doc.SelectSingleNode(SB.ToString)
    End Function

    ''' <summary>
    ''' P is a format string whose {0} receives PR + 1, turning a 0-based index into the 1-based
    ''' XPath position, unlike the lookups above, which take pr as given. Every matched node gains
    ''' attribute AN=AV, and Append replaces an existing attribute of the same name.
    ''' </summary>
    Private Sub BulkAdd(Doc As XmlDocument, P As String, PR As Int64, AN As String, AV As String)
        Dim sb As New StringBuilder
        sb.AppendFormat(P, PR + 1)
        Dim S As XmlNodeList = Doc.SelectNodes(sb.ToString)
        For n As Integer = 0 To S.Count - 1
            Dim att As XmlAttribute = Doc.CreateAttribute(AN)
            att.Value = AV
            S(n).Attributes.Append(att)
        Next
    End Sub

End Module
