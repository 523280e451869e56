Imports Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' What the RTI submission screens (FPS13, MPFPS13, EPS, NVREmp, EYU) share: the settings and
''' callbacks the program hands in, a payroll list, and the sending of a built document: it is
''' saved under the name NextFileName gives, posted to SubServer, its receipt kept beside it and
''' handed to MoveReceipt, and the submission recorded in the payroll file and the local records.
''' </summary>
Public Class SubForm
    Inherits Form

    Public DataCon As AlveNia.DataConnection
    Public ValidateFolder As ValidateFolderDelegate
    Public ValidSenderDetails As ValidSenderDetailsDelegate
    Public SubmitStatistics As SubmitStatisticsDelegate
    Public MoveReceipt As MoveReceiptDelegate
    Public MoveReceipt2 As MoveReceiptDelegate
    Public NextFileName As NextFileNameDelegate
    Public LoadPRData As LoadPRDataDelegate
    Public UpdStats As UpdStatsDelegate
    Public ClearSub As ClearSubDelegate
    Public ValidateIRMark, ClearSubOnError, IsVista, SetYearFlag, SetMissingLateReason As Boolean
    Public SetSub As Boolean = True
    Public SubServer, SERVSTAT, AppRef, AppDataPath, APP_REF, SubTyp, PRODNM, PRODVER As String
    Public CurrentTaxYearStartDate As Date
    Public TaxYear As Integer
    Public AutosetPR As Long = -1
    Public Submitted As Boolean
    Protected RecFiles As New List(Of String)

    Public WithEvents chkIncCeased As New CheckBox With {.Text = "Include ceased payrolls", .Dock = DockStyle.Top}
    Friend WithEvents cbPayroll As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lvData As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
    Friend WithEvents btnSubmit As New Button With {.Text = "Submit", .Dock = DockStyle.Right}
    Friend WithEvents btnClose As New Button With {.Text = "Close", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}
    Protected Btns As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}

    Protected Sub New(ByVal Title As String)
        Text = Title
        Width = 800
        Height = 500
        Btns.Controls.AddRange({btnSubmit, btnClose})
        Controls.AddRange({lvData, cbPayroll, chkIncCeased, Btns})
        CancelButton = btnClose
    End Sub

    ''' <summary>The tax year end (e.g. 2025) the submission is for: TaxYear when set, else the current tax year's.</summary>
    Protected ReadOnly Property TaxYearEnd As Integer
        Get
            If TaxYear > 0 Then Return TaxYear
            If CurrentTaxYearStartDate > Date.MinValue Then Return CurrentTaxYearStartDate.Year + 1
            Return SolveTo.GlobalProcs.GetTaxYrStartDate(Today).Year + 1
        End Get
    End Property

    Protected ReadOnly Property Test As Boolean
        Get
            Return SERVSTAT = "1"
        End Get
    End Property

    Public ReadOnly Property RecFile As String()
        Get
            Return RecFiles.ToArray
        End Get
    End Property

    Protected Sub PopPayrolls(ByVal SelID As Long)
        If DataCon Is Nothing Then Exit Sub
        DataCon.PopulatePRLst(cbPayroll, "", "", Not chkIncCeased.Checked, False)
        For I As Integer = 0 To cbPayroll.Items.Count - 1
            If Support.GetItemData(cbPayroll, I) = SelID Then cbPayroll.SelectedIndex = I
        Next
        If cbPayroll.SelectedIndex < 0 AndAlso cbPayroll.Items.Count > 0 Then cbPayroll.SelectedIndex = 0
    End Sub

    Protected ReadOnly Property SelectedPR As Integer
        Get
            If cbPayroll.SelectedIndex < 0 Then Return -1
            Return Support.GetItemData(cbPayroll, cbPayroll.SelectedIndex)
        End Get
    End Property

    Private Sub chkIncCeased_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncCeased.CheckedChanged
        If Visible Then PopPayrolls(SelectedPR)
    End Sub

    ''' <summary>
    ''' Saves Doc as the next Typ file, sends it, keeps the receipt and records the submission for
    ''' payroll prID. With SetSub, an accepted FPS stamps the payroll's payments as submitted.
    ''' </summary>
    Public Function SendDoc(ByVal Typ As String, ByVal prID As Integer, ByVal Doc As XDocument, ByVal Stats As VELROLIXSubmitter.SubmitterStats) As Boolean
        Dim FT As String = Typ
        If ValidateFolder IsNot Nothing AndAlso Not ValidateFolder(FT, Text) Then Return False
        If ValidSenderDetails IsNot Nothing AndAlso Not ValidSenderDetails(prID) Then Return False
        Dim FN As String = ""
        Dim F As String = NextFileName(Typ, CStr(prID), FN)
        Doc.Save(F)
        Dim Rec As String = "", CorrID As String = "", Msg As String = ""
        Dim OK As Boolean = RTIDoc.Send(If(SubServer <> "", SubServer, ServerFromSettings()), F, Rec, CorrID, Msg)
        Dim Status As String = If(OK, "SUCCESS", "ERROR")
        Dim Cls As String = Doc.Root.Descendants(RTIDoc.GovTalk + "Class").First.Value
        Dim SubID As Integer = DataCon.AddSubToPR(prID, Typ, F, If(OK, Rec, ""), If(OK, "", Rec), Format(Now, "yyyy-MM-dd HH:mm:ss"), Status,
                                                  RTIDoc.IRmark(Doc), Cls, "", CorrID)
        If OK Then
            If SetSub AndAlso Typ = "FPS" Then DataCon.SetEmployeeSubmitted(SubID)
            If MoveReceipt IsNot Nothing Then MoveReceipt(Typ)
            RecFiles.Add(Rec)
            Submitted = True
        Else
            If ClearSubOnError AndAlso ClearSub IsNot Nothing AndAlso SubID > 0 Then ClearSub(CStr(SubID))
            If UpdStats IsNot Nothing Then
                Try
                    UpdStats(CorrID, Status, Msg)
                Catch ex As Exception
                End Try
            End If
        End If
        Dim DA As New VELROLIXSubmissions.cDataAccess(AppDataPath)
        DA.AddSubmission(Typ, CorrID, Status, F)
        Stats.ErrMsg = If(OK, "", Msg)
        If SubmitStatistics IsNot Nothing Then
            Try
                SubmitStatistics(DA, Typ, OK, "", CorrID, Status, Stats)
            Catch ex As Exception
                ' The statistics are the vendor's; the submission stands without them.
            End Try
        End If
        Say(If(OK, "The " & Typ & " was accepted. " & Msg & vbCrLf & "Receipt: " & Rec, "The " & Typ & " was not accepted." & vbCrLf & Msg), Text)
        Return OK
    End Function

    ''' <summary>Where the caller hands in no server (the EYU screens), the one the program's settings name.</summary>
    Protected Function ServerFromSettings() As String
        Try
            Dim D As New XmlDocument
            D.Load(Path.Combine(AppDataPath, "Settings", "xml", "Settings.xml"))
            Dim U As New XmlDocument
            Dim Tst As Boolean = False
            If File.Exists(Path.Combine(AppDataPath, "Settings", "xml", "UserSettings.xml")) Then
                U.Load(Path.Combine(AppDataPath, "Settings", "xml", "UserSettings.xml"))
                Dim S As XmlNode = U.SelectSingleNode("HSDRTI/TestSettings/ServerStatus")
                Tst = S IsNot Nothing AndAlso S.InnerText <> "" AndAlso S.InnerText <> "0"
            End If
            Return D.SelectSingleNode("HSDRTI/Servers/" & If(Tst, "Test", "Main")).InnerText
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>A message in the running program.</summary>
    Friend Shared Sub Say(ByVal Msg As String, ByVal Title As String)
        MsgBox(Msg, MsgBoxStyle.Information, Title)
    End Sub
End Class
