' Retrieves HMRC notices for one payroll and lets the user browse a notice folder. The caller must
' set the public fields and delegates first: LoadPRDataForDPS supplies the credentials and high
' water mark, ValidateFolder vets each type's folder, and TaxCodeUpd receives saved P6 and P9
' files. Retrieve posts RetrieveRequest's XML to ServerURL and passes each reply to
' RTIPayroll.DPS.ProcessDPS, which advances the mark. It keeps the replies until the mark stops
' moving. btnGet runs Retrieve for every ticked type against AutosetPR.
Imports System.Net
Imports System.Xml

Namespace Global.HSDDPS
    ''' <summary>
    ''' HMRC notices (Notifications menu): for the chosen payroll it retrieves each kind of notice
    ''' from HMRC's notice service (Settings.xml HSDRTI/Servers/DPS) in batches from the payroll's
    ''' high water mark, merges the batches, saves them in the notice folder and, for P6 and P9
    ''' tax-code notices, hands the file to TaxCodeUpd. View lists a notice folder.
    ''' </summary>
    Public Class frmDPS
        Inherits Form

        Public Delegate Function DPSNextFileNameDelegate(ByVal Typ As String, ByVal PN As String, ByRef FN As String) As String
        Public Delegate Function ValidateFolderDelegate(ByRef FT As String, ByVal Cap As String) As Boolean
        Public Delegate Sub MoveDPSDelegate(ByVal Typ As String)
        ''' <summary>
        ''' Fills the sender ID, password, employer reference and high water mark for payroll i by
        ''' reference; Retrieve calls it without checking that it is set.
        ''' </summary>
        Public Delegate Sub LoadPRDataForDPSDelegate(ByRef i As Integer, ByRef SN As String, ByRef SP As String, ByRef tr As String, ByRef HWM As Integer, ByRef Typ As String)
        Public Delegate Sub TaxCodeUpdDelegate(ByVal Typ As String, ByVal file As String, ByVal prID As Long)

        Public AppSettingsFile, SettingsFile As String
        Public _DataCon As AlveNia.DataConnection
        Public TestMode As Boolean
        Public RTINOTFolder, P9NOTFolder, P6NOTFolder, SL1NOTFolder, SL2NOTFolder, PGL1NOTFolder, PGL2NOTFolder, ARNOTFolder, NOTNOTFolder As String
        Public SERVSTAT, VENDORID As String
        Public DPSNextFileName As DPSNextFileNameDelegate
        Public ValidateFolder As ValidateFolderDelegate
        Public MoveDPS As MoveDPSDelegate
        Public LoadPRDataForDPS As LoadPRDataForDPSDelegate
        Public TaxCodeUpd As TaxCodeUpdDelegate
        Public MenuForm As Form
        ''' <summary>
        ''' The payroll btnGet retrieves for; it is narrowed with CInt, so it must fit an Integer.
        ''' </summary>
        Public AutosetPR As Long

        ''' <summary>
        ''' The kinds of notice, as the service and the notice folders name them.
        ''' </summary>
        Private ReadOnly Types() As String = {"P6", "P9", "SL1", "SL2", "PGL1", "PGL2", "AR", "RTI", "NOT"}
        ''' <summary>
        ''' Ticked items choose what Retrieve fetches; the highlighted item chooses what View opens.
        ''' </summary>
        Friend WithEvents lstTypes As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
        Friend WithEvents btnGet As New Button With {.Text = "Retrieve", .Dock = DockStyle.Right}
        Friend WithEvents btnView As New Button With {.Text = "View", .Dock = DockStyle.Right}
        Friend WithEvents btnClose As New Button With {.Text = "Close", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

        Public Sub New()
            Text = "Notifications"
            Width = 420
            Height = 320
            lstTypes.Items.AddRange(Types)
            Dim Btns As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
            Btns.Controls.AddRange({btnGet, btnView, btnClose})
            Controls.AddRange({lstTypes, Btns})
            CancelButton = btnClose
        End Sub

        ''' <summary>
        ''' The settings file is loaded on every read, so each request in the batch loop reads it
        ''' afresh.
        ''' </summary>
        Private ReadOnly Property ServerURL As String
            Get
                Dim Doc As New XmlDocument
                Doc.Load(AppSettingsFile)
                Dim Nd As XmlNode = Doc.SelectSingleNode("HSDRTI/Servers/DPS")
                Return If(Nd Is Nothing, "", Nd.InnerText.Trim)
            End Get
        End Property

        ''' <summary>
        ''' Child elements come out in the order listed, and XmlDocument escapes characters such as
        ''' &amp; in the password; Test is 1 only when SERVSTAT is exactly "1", so "2" gives 0.
        ''' </summary>
        Private Function RetrieveRequest(ByVal SN As String, ByVal SP As String, ByVal TR As String, ByVal HWM As Integer, ByVal Typ As String) As String
            Dim Doc As New XmlDocument
            Dim R As XmlElement = Doc.CreateElement("DPSretrieveRequest")
            Doc.AppendChild(R)
            For Each N In {("SenderID", SN), ("Password", SP), ("EmployerRef", TR), ("DataType", Typ), ("HighWaterMark", CStr(HWM)),
                           ("VendorID", VENDORID), ("Test", If(SERVSTAT = "1", "1", "0"))}
                R.AppendChild(Doc.CreateElement(N.Item1)).InnerText = N.Item2
            Next
            Return Doc.OuterXml
        End Function

        ''' <summary>
        ''' Retrieves one kind of notice for payroll prID; returns the saved file, or "" when there
        ''' was nothing new.
        ''' </summary>
        Public Function Retrieve(ByVal prID As Integer, ByVal Typ As String) As String
            Dim SN As String = "", SP As String = "", TR As String = "", HWM As Integer
            LoadPRDataForDPS(prID, SN, SP, TR, HWM, Typ)
            Dim DObj As XmlDocument = Nothing
            Dim MoreData As Boolean = True
            Dim Got As Integer = 0
            Dim PN As String = CStr(prID)
            While MoreData
                Dim xml As String
                Using WC As New WebClient
                    WC.Headers(HttpRequestHeader.ContentType) = "text/xml"
                    xml = WC.UploadString(ServerURL, "POST", RetrieveRequest(SN, SP, TR, HWM, Typ))
                End Using
                ' Whether a reply is kept depends only on the mark moving. If the mark goes from
                ' 10 to 25, the reply is appended and Got grows by 15. A reply that leaves it at
                ' 25 is dropped and ends the loop even when MoreData came back True, so the loop
                ' cannot spin.
                Dim Before As Integer = HWM
                RTIPayroll.DPS.ProcessDPS(xml, MoreData, HWM, PN, Typ)
                If HWM > Before Then
                    RTIPayroll.DPS.AppendToXMLObj(DObj, xml)
                    Got += HWM - Before
                Else
                    MoreData = False
                End If
            End While
            If Got = 0 Then Return ""
            _DataCon.HighWaterMark(Typ, prID) = HWM
            Dim FN As String = RTIPayroll.DPS.SaveXMLFile(DObj, Typ, PN)
            ' Only P6 and P9 go on to TaxCodeUpd, with the path SaveXMLFile returned.
            If Typ = "P6" Or Typ = "P9" Then TaxCodeUpd(Typ, FN, prID)
            Return FN
        End Function

        Private Sub btnGet_Click(sender As Object, e As EventArgs) Handles btnGet.Click
            Dim Done As New List(Of String)
            Try
                Cursor = Cursors.WaitCursor
                For Each Typ As String In lstTypes.CheckedItems
                    ' The folder key is the type plus NOT, such as P6NOT; a type whose folder
                    ' check fails is skipped without a message.
                    If Not ValidateFolder(Typ & "NOT", Typ & " notices") Then Continue For
                    If Retrieve(CInt(AutosetPR), Typ) <> "" Then Done.Add(Typ)
                Next
                Cursor = Cursors.Default
                MsgBox(If(Done.Count = 0, "There are no new notices.", "New notices saved: " & String.Join(", ", Done)), MsgBoxStyle.Information, Text)
            Catch ex As Exception
                Cursor = Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
            End Try
        End Sub

        Private Sub btnView_Click(sender As Object, e As EventArgs) Handles btnView.Click
            ' With CheckOnClick a click both highlights and toggles an item; nothing opens until
            ' one is highlighted.
            If lstTypes.SelectedItem Is Nothing Then Exit Sub
            Dim FV As New RTIPayroll.FolderViewer
            FV.CatType = CStr(lstTypes.SelectedItem)
            FV.ShowDialog(Me)
        End Sub
    End Class
End Namespace
