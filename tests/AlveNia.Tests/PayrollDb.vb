''' <summary>
''' A payroll database made as the program's start makes it: 006's Converter copies the blank
''' database into an empty data folder and upgrades it; DataConnection then opens it.
''' </summary>
Public Class PayrollDb
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "alvenia-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Data As AlveNia.DataConnection

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "Settings", "xml"))
        Directory.CreateDirectory(Path.Combine(Folder, "Settings", "Database"))
        ' The Converter names the settings file in lower case.
        For Each F As String In {"xml/UserSettings.xml", "xml/TaxRates.xml", "Database/Blank Payrolls.mdb"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", F), Path.Combine(Folder, "Settings", F.Replace("UserSettings", "usersettings")))
        Next
        Dim Made As Boolean
        Within(Sub() Made = New IxvoBex.Converter(Folder, True, "PAYROLL_DB_PASSWORD").Begin())
        Assert.True(Made)
        Data = New AlveNia.DataConnection(Path.Combine(Folder, "Settings", "Database", "Payrolls.mdb"), "PAYROLL_DB_PASSWORD")
    End Sub

    ''' <summary>
    ''' The data layer reports a failure in a message box and waits for it to be closed. The work
    ''' runs on its own thread, so such a wait fails the test instead of holding the run.
    ''' </summary>
    Public Shared Sub Within(Work As Action)
        Dim Failure As Exception = Nothing
        Dim T As New Threading.Thread(Sub()
                                           Try
                                               Work()
                                           Catch ex As Exception
                                               Failure = ex
                                           End Try
                                       End Sub)
        T.IsBackground = True
        T.Start()
        If Not T.Join(60000) Then Throw New TimeoutException("The data layer is showing a message box.")
        If Failure IsNot Nothing Then Throw New Exception(Failure.Message, Failure)
    End Sub

    Public Function NewPayroll(Name As String) As Long
        Dim PR As New Payroll
        PR.payrollName = Name
        Within(Sub() Data.SavePayroll(PR))
        Return PR.ID
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class
