Imports System.Reflection

' The program keeps one data folder, one database and one set of default forms a thread, so the
' tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program as its start leaves it behind the licence check: the data folder made anew with the
''' files that ship with the program (as the build installs them), then the start's own steps.
''' </summary>
Friend Module Program
    Private Started As Boolean = False

    ''' <summary>Empties the data folder and puts back the shipped files, as the build installs them.</summary>
    Public Sub NewDataFolder()
        ' The program reads and writes dates and amounts as a UK computer shows them.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("en-GB")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        Dim Data As String = RTIPayroll.Properties.AppDataPath.Replace("\", "/")
        If Directory.Exists(Data) Then Directory.Delete(Data, True)
        For Each Shipped As String In {"Settings", "templates"}
            Dim From As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Shipped)
            For Each F As String In Directory.GetFiles(From, "*", SearchOption.AllDirectories)
                Dim Dest As String = Path.Combine(Data, "Settings", If(Shipped = "templates", Shipped, ""), F.Substring(From.Length + 1))
                Directory.CreateDirectory(Path.GetDirectoryName(Dest))
                File.Copy(F, Dest)
            Next
        Next
        Started = False
    End Sub

    ''' <summary>Runs the start behind the licence check once on a new data folder.</summary>
    Public Function Start() As Boolean
        If Not Started Then
            NewDataFolder()
            ' The licence check runs and refuses as at every start; the steps behind it follow.
            Using T As Timer = CloseDialogs()
                RTIPayroll.Licensing.IsLicensed()
            End Using
            Started = RTIPayroll.My.MyProject.Application.StartBehindLicence()
        End If
        Return Started
    End Function

    ''' <summary>Closes, after a moment, every form that a modal call leaves open.</summary>
    Public Function CloseDialogs() As Timer
        Dim T As New Timer With {.Interval = 300}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If F.Modal Then F.Close()
                               Next
                           End Sub
        T.Start()
        Return T
    End Function

    ''' <summary>
    ''' Runs Action while a timer answers the modal forms it opens. A timer does not tick again while
    ''' its handler runs, so OnForm posts a click that opens another dialog rather than making it.
    ''' </summary>
    Public Sub Driving(Action As Action, OnForm As Action(Of Form))
        Dim T As New Timer With {.Interval = 300}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If F.Modal Then OnForm(F)
                               Next
                           End Sub
        T.Start()
        Try
            Action()
        Finally
            T.Stop()
        End Try
    End Sub

    ''' <summary>Writes a spreadsheet with a header row and the given rows, as a user fills the template.</summary>
    Public Function Sheet(F As String, ParamArray Rows()() As Object) As String
        Dim EA As New Microsoft.Office.Interop.Excel.Application
        Dim WB As Microsoft.Office.Interop.Excel.Workbook = EA.Workbooks.Add()
        Dim WS As Microsoft.Office.Interop.Excel.Worksheet = WB.Worksheets(1)
        For R As Integer = 0 To Rows.Length - 1
            For C As Integer = 0 To Rows(R).Length - 1
                WS.Cells(R + 1, C + 1).Value = Rows(R)(C)
            Next
        Next
        WB.SaveAs(F)
        WB.Close(False)
        Return F
    End Function

    ''' <summary>Answers the print dialog: to PDF, into Folder, not opened for viewing.</summary>
    Public Sub PrintToPDF(Dlg As FensaVio.frmPrtDlg, Folder As String)
        DirectCast(Dlg.Controls.Find("optPDF", True)(0), RadioButton).Checked = True
        DirectCast(Dlg.Controls.Find("chkViewPDF", True)(0), CheckBox).Checked = False
        DirectCast(Dlg.Controls.Find("OKBtn", True)(0), Button).PerformClick()
        Dlg.PrintersSettings.PDFFolder = Folder
    End Sub

    ''' <summary>Posts a click on the button captioned Caption in F's button panel, so the click's dialogs don't hold up the caller.</summary>
    Public Sub PostClick(F As Form, Caption As String)
        Dim Btn As Button = F.Controls.OfType(Of Panel).SelectMany(Function(P) P.Controls.OfType(Of Button)).First(Function(B) B.Text = Caption)
        F.BeginInvoke(New Action(AddressOf Btn.PerformClick))
    End Sub

    ''' <summary>The text of the one PDF in Folder, which is then removed.</summary>
    Public Function PDFText(Folder As String) As String
        Using Doc = UglyToad.PdfPig.PdfDocument.Open(Directory.GetFiles(Folder, "*.pdf").Single)
            PDFText = String.Join(" ", Doc.GetPages().Select(Function(Pg) Pg.Text))
        End Using
        Directory.Delete(Folder, True)
    End Function

    ''' <summary>
    ''' Starts the stand-in stubs/Name on a free port of this machine at the address Prefix gives
    ''' ({0} is the port), with Args after it, and points the settings file's servers at it: each
    ''' "Entry=path" of Servers is set to the address followed by its path. The test ends the process.
    ''' </summary>
    Public Function StandIn(Name As String, Prefix As String, Args As String, ByRef URL As String, ParamArray Servers() As String) As Process
        Dim L As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        L.Start()
        URL = String.Format(Prefix, CType(L.LocalEndpoint, Net.IPEndPoint).Port)
        L.Stop()
        Dim Server As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
            "../../../../stubs/" & Name & "/bin/Debug/" & Name & ".exe")) & """ " & URL & " " & Args) With {.UseShellExecute = False})
        Try
            Threading.Thread.Sleep(1500)
            Dim Settings As String = RTIPayroll.Properties.SettingsFile.Replace("\", "/")
            Dim Doc As New Xml.XmlDocument
            Doc.Load(Settings)
            For Each S As String In Servers
                Dim P() As String = S.Split("="c)
                Doc.SelectSingleNode("HSDRTI/Servers/" & P(0)).InnerText = URL & P(1)
            Next
            Doc.Save(Settings)
        Catch
            Server.Kill()
            Throw
        End Try
        Return Server
    End Function
End Module
