Imports SolveTo

''' <summary>
''' What the payroll import works with, and the import itself. A payroll file is a CSV file whose
''' first row names the columns by SolveTo.Payroll's fields (payrollName, empName, HMRCOfficeNo,
''' HMRCOfficeRef, TaxRef, ..., in any order and case); each further row is one payroll.
''' </summary>
Public Class RefsCol
    Public AppSettingsPath, UserSettingsFile, PAYROLLFolder, xmlPath, AppRef As String
    Public AdvSetting As VELROLIXAdvancedSettings.AdvSettings
    Public DataCon As AlveNia.DataConnection

    Public Sub New(ByVal AppSettingsPath As String, ByVal UserSettingsFile As String, ByVal AdvSetting As VELROLIXAdvancedSettings.AdvSettings,
                   ByVal PAYROLLFolder As String, ByVal DataCon As AlveNia.DataConnection, ByVal xmlPath As String, ByVal AppRef As String)
        Me.AppSettingsPath = AppSettingsPath
        Me.UserSettingsFile = UserSettingsFile
        Me.AdvSetting = AdvSetting
        Me.PAYROLLFolder = PAYROLLFolder
        Me.DataCon = DataCon
        Me.xmlPath = xmlPath
        Me.AppRef = AppRef
    End Sub

    ''' <summary>
    ''' The payrolls of the file; a row without a payroll name, or a column that names no field, is
    ''' reported in Errors and left out.
    ''' </summary>
    Public Function ReadPayrollFile(ByVal FileName As String, ByVal Errors As List(Of String)) As List(Of Payroll)
        Dim PRs As New List(Of Payroll)
        Using P As New FileIO.TextFieldParser(FileName)
            P.SetDelimiters(",")
            P.HasFieldsEnclosedInQuotes = True
            If P.EndOfData Then Return PRs
            Dim Hdrs() As String = P.ReadFields()
            Dim Props = GetType(Payroll).GetProperties.Where(Function(X) X.CanWrite AndAlso X.PropertyType Is GetType(String)).ToList
            Dim Cols(Hdrs.Length - 1) As Reflection.PropertyInfo
            For C As Integer = 0 To Hdrs.Length - 1
                Dim H As String = Hdrs(C).Trim
                Cols(C) = Props.FirstOrDefault(Function(X) String.Equals(X.Name, H, StringComparison.OrdinalIgnoreCase))
                If Cols(C) Is Nothing Then Errors.Add("Column " & (C + 1) & " [" & H & "] is not a payroll field")
            Next
            While Not P.EndOfData
                Dim Ln As Long = P.LineNumber
                Dim V() As String = P.ReadFields()
                Dim PR As New Payroll
                For C As Integer = 0 To Math.Min(V.Length, Cols.Length) - 1
                    If Cols(C) IsNot Nothing Then Cols(C).SetValue(PR, V(C).Trim)
                Next
                If PR.payrollName = "" Then
                    Errors.Add("Line " & Ln & ": the payroll name is missing")
                Else
                    PRs.Add(PR)
                End If
            End While
        End Using
        Return PRs
    End Function

    ''' <summary>
    ''' Saves each payroll as a new one; returns how many were saved. Outside test mode the sender ID
    ''' and password are stored encrypted, as the payroll screen stores them and the submissions read them.
    ''' </summary>
    Public Function ImportPayrolls(ByVal PRs As List(Of Payroll)) As Integer
        For Each PR As Payroll In PRs
            If Not DataCon.TestMode Then
                PR.SenderID = AdvSetting.StringEnc(PR.SenderID)
                PR.SenderPassword = AdvSetting.StringEnc(PR.SenderPassword)
            End If
            DataCon.SavePayroll(PR)
        Next
        Return PRs.Count
    End Function
End Class
