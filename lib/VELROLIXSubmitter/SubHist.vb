Imports System.Net

''' <summary>
''' Submission history: the submissions recorded on this machine (VELROLIXSubmissions), newest
''' first. A submission can be viewed with its receipt, or sent again to the submission server; an
''' accepted reply is kept beside it as name_receipt.xml and filed through MoveReceipt, a refusal is
''' shown and the earlier receipt kept.
''' </summary>
Public Class SubHist
    Inherits Form

    Public Delegate Sub PopulatePRCBDelegate(ByRef cb As ComboBox, ByRef AutoSel As Boolean)
    Public Delegate Sub LoadPRDataForDPSDelegate(ByRef i As Integer, ByRef SN As String, ByRef SP As String, ByRef tr As String, ByRef HWM As Integer, ByRef Typ As String)
    Public Delegate Sub MoveReceiptDelegate(ByVal Typ As String)
    Public Delegate Function NextFileNameDelegate(ByVal Typ As String, ByVal PN As String, ByRef FN As String) As String
    Public Delegate Sub ClearSubDelegate(ByVal RecID As String)
    Public Delegate Function UpdStatsDelegate(ByVal CorrID As String, ByVal Status As String, ByVal ErrMsg As String) As Boolean

    ''' <summary>
    ''' AppDataPath locates the records file that RefreshList reads, and SubServer is the address
    ''' Resend posts to; both must be set before the form loads.
    ''' </summary>
    Public APP_REF, AppRef, AppDataPath, SubServer, SERVSTAT As String
    Public ClearSubOnError As Boolean
    Public PopulatePRCB As PopulatePRCBDelegate
    Public LoadPRDataForDPS As LoadPRDataForDPSDelegate
    ''' <summary>
    ''' MoveReceipt and UpdStats may be left unset, because each call below checks for Nothing
    ''' first.
    ''' </summary>
    Public MoveReceipt As MoveReceiptDelegate
    Public NextFileName As NextFileNameDelegate
    Public ClearSub As ClearSubDelegate
    Public UpdStats As UpdStatsDelegate

    ''' <summary>
    ''' MultiSelect is off, so View and Resend act on SelectedItems(0) alone.
    ''' </summary>
    Friend WithEvents lvSubs As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False}
    Friend WithEvents btnView As New Button With {.Text = "View", .Dock = DockStyle.Right}
    Friend WithEvents btnResend As New Button With {.Text = "Resend", .Dock = DockStyle.Right}
    Friend WithEvents btnClose As New Button With {.Text = "Close", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Submission History"
        Width = 800
        Height = 500
        Dim Btns As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        Btns.Controls.AddRange({btnView, btnResend, btnClose})
        ' Column order must match the sub-items RefreshList adds; Resend reads the type back from
        ' sub-item 1.
        For Each C In {("File", 260), ("Type", 60), ("Date", 140), ("Status", 80), ("Correlation ID", 220)}
            lvSubs.Columns.Add(C.Item1, C.Item2)
        Next
        Controls.AddRange({lvSubs, Btns})
        CancelButton = btnClose
    End Sub

    Private Sub SubHist_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshList()
    End Sub

    Public Sub RefreshList()
        lvSubs.Items.Clear()
        ' Records come from the file oldest first, so reversing them puts the newest submission at
        ' the top.
        Dim Recs As List(Of String()) = New VELROLIXSubmissions.cDataAccess(AppDataPath).Records()
        Recs.Reverse()
        For Each R As String() In Recs
            ' Only the file name is shown; the Tag keeps the full path for View and Resend.
            Dim Li As ListViewItem = lvSubs.Items.Add(Path.GetFileName(R(5)))
            ' Record fields are Date, Type, CorrID, Status, Sent, File; here they are laid out as
            ' Type, Date, Status, CorrID, and Sent is not shown.
            Li.SubItems.AddRange({R(1), R(0), R(3), R(2)})
            Li.Tag = R(5)
        Next
    End Sub

    Private Shared Function ReceiptOf(ByVal F As String) As String
        ' Gives the receipt path beside the submission; for example, C:\Subs\EPS_01.xml gives
        ' C:\Subs\EPS_01_receipt.xml.
        Return Path.Combine(Path.GetDirectoryName(F), Path.GetFileNameWithoutExtension(F) & "_receipt.xml")
    End Function

    Private Sub btnView_Click(sender As Object, e As EventArgs) Handles btnView.Click, lvSubs.DoubleClick
        If lvSubs.SelectedItems.Count = 0 Then Exit Sub
        Dim F As String = CStr(lvSubs.SelectedItems(0).Tag)
        ' Only files that exist are passed, so a submission without a receipt opens alone; the
        ' viewer window is modal.
        VELROLIXXmlViewer.HSDXMLViewer.ShowXML({F, ReceiptOf(F)}.Where(Function(X) File.Exists(X)).ToArray, True)
    End Sub

    Private Sub btnResend_Click(sender As Object, e As EventArgs) Handles btnResend.Click
        If lvSubs.SelectedItems.Count = 0 Then Exit Sub
        Dim F As String = CStr(lvSubs.SelectedItems(0).Tag)
        Dim Typ As String = lvSubs.SelectedItems(0).SubItems(1).Text
        Try
            Dim Reply As String, CorrID As String = "", Msg As String = ""
            Using WC As New WebClient
                WC.Headers(HttpRequestHeader.ContentType) = "text/xml"
                ' The saved file is posted unchanged as text/xml; an HTTP error status throws and
                ' ends in the Catch.
                Reply = WC.UploadString(SubServer, "POST", File.ReadAllText(F))
            End Using
            If GatewayReply.Read(Reply, CorrID, Msg) Then
                ' The earlier receipt is overwritten only when the gateway accepts the submission.
                File.WriteAllText(ReceiptOf(F), Reply)
                If MoveReceipt IsNot Nothing Then MoveReceipt(Typ)
                MsgBox("The submission was sent again and its receipt filed.", MsgBoxStyle.Information, Text)
            Else
                ' A refusal is reported with the gateway's correlation ID and its error texts,
                ' joined by line breaks.
                If UpdStats IsNot Nothing Then UpdStats(CorrID, "ERROR", Msg)
                MsgBox("The submission was not accepted; its earlier receipt is kept." & vbCrLf & Msg, MsgBoxStyle.Exclamation, Text)
            End If
        Catch ex As Exception
            ' No correlation ID is known here, because either the post failed or the reply could
            ' not be read as GovTalk.
            If UpdStats IsNot Nothing Then UpdStats("", "ERROR", ex.Message)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
        End Try
        ' The list is reloaded from the records file after every resend, whether it was accepted
        ' or not.
        RefreshList()
    End Sub
End Class
