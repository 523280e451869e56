Namespace Global.VELROLIXAdvancedSettings

    ''' <summary>
    ''' The advanced settings: element text under HSDRTI/AdvancedSettings in the user settings file.
    ''' Sender details that are requested at submission are asked for by PromptForDetails and
    ''' PromptForNESTDetails and held for the session only. Stored credentials go through the
    ''' part's SettingEnc (StringEnc, StringDec).
    ''' </summary>
    Public Class AdvSettings
        ''' <summary>
        ''' UserSettingsFile is the XML file that every Setting read and write goes to. PayrollsFile
        ''' is only checked for existence, by EncrpytPayrollsFile.
        ''' </summary>
        Private AppRef, UserSettingsFile, PayrollsFile As String
        Private TestMode As Boolean
        ''' <summary>
        ''' StringEnc and StringDec pass their text straight to this one instance.
        ''' </summary>
        Private Enc As New AllaTix.SettingEnc
        ''' <summary>
        ''' These are held in memory for this object only and are filled through Prompt's ByRef
        ''' arguments. They stay Nothing until a prompt is confirmed.
        ''' </summary>
        Private _SenderID, _SenderPassword, _NESTSenderID, _NESTSenderPassword As String

        Public Sub New(ByVal AppRef As String, ByVal UserSettingsFile As String, ByVal PayrollsFile As String, ByVal TestMode As Boolean)
            Me.AppRef = AppRef
            Me.UserSettingsFile = UserSettingsFile
            Me.PayrollsFile = PayrollsFile
            Me.TestMode = TestMode
            ' Enc is initialised here, before any StringEnc or StringDec call on this instance can
            ' reach it.
            Enc.Init()
        End Sub

        ''' <summary>
        ''' N is a single element name under AdvancedSettings. For example, "DateFormat" reads and
        ''' writes HSDRTI/AdvancedSettings/DateFormat.
        ''' </summary>
        Private Property Setting(ByVal N As String) As String
            Get
                ' A missing file, a missing node and an empty element all read as "". Flag and
                ' DateFormat treat that as unset and use their defaults.
                Setting = ""
                If System.IO.File.Exists(UserSettingsFile) Then
                    Dim Doc As New System.Xml.XmlDocument
                    ' The file is loaded again on every read, so a value just saved by the setter
                    ' is seen at once.
                    Doc.Load(UserSettingsFile)
                    Dim X As System.Xml.XmlNode = Doc.SelectSingleNode("HSDRTI/AdvancedSettings/" & N)
                    If X IsNot Nothing Then Setting = X.InnerText
                End If
            End Get
            Set(ByVal Value As String)
                Dim Doc As New System.Xml.XmlDocument
                ' There is no existence check here, so the settings file must already exist before
                ' any setting is written. XmlDocument.Load raises an exception otherwise.
                Doc.Load(UserSettingsFile)
                Dim P As System.Xml.XmlNode = Doc.DocumentElement
                ' AdvancedSettings and then N are created when missing, so the first write of a
                ' setting builds its path. The walk starts at the document element whatever its
                ' name, but the getter finds the value only when that root is HSDRTI.
                For Each E As String In {"AdvancedSettings", N}
                    Dim C As System.Xml.XmlNode = P.SelectSingleNode(E)
                    If C Is Nothing Then C = P.AppendChild(Doc.CreateElement(E))
                    P = C
                Next
                P.InnerText = Value
                ' Each assignment is its own load and save of the whole file, so
                ' DisplaySettingsScreen saves once per value it writes.
                Doc.Save(UserSettingsFile)
            End Set
        End Property

        ''' <summary>
        ''' An unset flag reads as On, so a new settings file allows submissions and admin access.
        ''' </summary>
        Private Property Flag(ByVal N As String, Optional ByVal Def As Boolean = False) As Boolean
            Get
                Dim X As String = Setting(N)
                ' Def is used only when the stored text is empty. Any non-empty text, including
                ' unexpected text, goes to AllaTix.SToB.
                If X = "" Then Return Def
                Return AllaTix.SToB(X)
            End Get
            Set(ByVal Value As Boolean)
                ' Flags are stored as "1" or "0".
                Setting(N) = IIf(Value, "1", "0")
            End Set
        End Property

        Public Function StringEnc(ByVal S As String) As String
            Return Enc.Encrypt(S)
        End Function

        Public Function StringDec(ByVal S As String) As String
            Return Enc.Decrypt(S)
        End Function

        Public ReadOnly Property AllowSubmission() As Boolean
            Get
                ' This passes True as Def, so an unset value counts as On. ReqSenderID and
                ' ReqSenderPassword pass nothing, so theirs count as Off.
                Return Flag("AllowSubmission", True)
            End Get
        End Property

        Public Function AllowSubmissionWithOutSenderDetails() As Boolean
            ' Only AllowSubmission is returned, whatever the sender detail settings are.
            Return AllowSubmission
        End Function

        Public ReadOnly Property AllowAdminAccess() As Boolean
            Get
                Return Flag("AllowAdminAccess", True)
            End Get
        End Property

        ''' <summary>
        ''' On, the sender ID is asked for at each submission rather than taken from the payroll.
        ''' </summary>
        Public ReadOnly Property ReqSenderID() As Boolean
            Get
                Return Flag("ReqSenderID")
            End Get
        End Property

        Public ReadOnly Property ReqSenderPassword() As Boolean
            Get
                Return Flag("ReqSenderPassword")
            End Get
        End Property

        Public Property ShowBACSXRefBtn() As Boolean
            Get
                Return Flag("ShowBACSXRefBtn")
            End Get
            Set(ByVal Value As Boolean)
                Flag("ShowBACSXRefBtn") = Value
            End Set
        End Property

        ''' <summary>
        ''' The date format of imported CSV files, dd/MM/yyyy when unset.
        ''' </summary>
        Public ReadOnly Property DateFormat() As String
            Get
                ' A blank value saved from the settings screen also falls back to dd/MM/yyyy here.
                DateFormat = Setting("DateFormat")
                If DateFormat = "" Then DateFormat = "dd/MM/yyyy"
            End Get
        End Property

        Public Property BSSubType() As String
            Get
                Return Setting("BSSubType")
            End Get
            Set(ByVal Value As String)
                ' DisplaySettingsScreen upper-cases the value before storing it. A direct
                ' assignment stores the text as given.
                Setting("BSSubType") = Value
            End Set
        End Property

        Public ReadOnly Property SenderID() As String
            Get
                ' Appending "" turns a never-prompted Nothing into an empty string. The three
                ' properties below do the same.
                Return _SenderID & ""
            End Get
        End Property

        Public ReadOnly Property SenderPassword() As String
            Get
                Return _SenderPassword & ""
            End Get
        End Property

        Public ReadOnly Property NESTSenderID() As String
            Get
                Return _NESTSenderID & ""
            End Get
        End Property

        Public ReadOnly Property NESTSenderPassword() As String
            Get
                Return _NESTSenderPassword & ""
            End Get
        End Property

        ''' <summary>
        ''' Asks for the HMRC sender details that are requested at submission. True when none is
        ''' requested or the user gives them; False when the user cancels.
        ''' </summary>
        Public Function PromptForDetails() As Boolean
            Return Prompt("HMRC Sender Details", ReqSenderID, ReqSenderPassword, _SenderID, _SenderPassword)
        End Function

        Public Function PromptForNESTDetails() As Boolean
            ' The NEST prompt uses the same ReqSenderID and ReqSenderPassword flags as the HMRC
            ' prompt, but fills the NEST fields.
            Return Prompt("NEST Sender Details", ReqSenderID, ReqSenderPassword, _NESTSenderID, _NESTSenderPassword)
        End Function

        Private Function Prompt(ByVal Title As String, ByVal AskID As Boolean, ByVal AskPwd As Boolean, ByRef ID As String, ByRef Pwd As String) As Boolean
            ' When neither detail is requested, the held values are left as they are.
            If Not (AskID Or AskPwd) Then Return True
            Using F As New SettingsForm(Title)
                ' Both boxes are always shown and start empty. A detail that is not requested gets
                ' a disabled box.
                Dim IDTB As TextBox = F.AddText("Sender ID", "", AskID)
                Dim PwdTB As TextBox = F.AddText("Sender password", "", AskPwd)
                PwdTB.UseSystemPasswordChar = True
                ' On Cancel, the held ID and password keep their earlier values.
                If F.ShowDialog() <> DialogResult.OK Then Return False
                ' On OK, both values are overwritten. A detail that was not requested becomes ""
                ' because its disabled box stays empty.
                ID = IDTB.Text
                Pwd = PwdTB.Text
            End Using
            Return True
        End Function

        ''' <summary>
        ''' The payrolls file is opened under its database password by the data connection, so
        ''' this only checks that the created or upgraded file is there.
        ''' </summary>
        Public Function EncrpytPayrollsFile() As Boolean
            If System.IO.File.Exists(PayrollsFile) Then Return True
            MsgBox("The payrolls file " & PayrollsFile & " could not be found.", MsgBoxStyle.Exclamation, "   Payrolls File")
            Return False
        End Function

        ''' <summary>
        ''' Shows the advanced settings and saves them on OK.
        ''' </summary>
        Public Sub DisplaySettingsScreen()
            Using F As New SettingsForm("Advanced Settings")
                ' Flags and Texts are parallel arrays, matched by index. The index also chooses
                ' each flag's default below.
                Dim Flags() As String = {"AllowSubmission", "AllowAdminAccess", "ReqSenderID", "ReqSenderPassword", "ShowBACSXRefBtn"}
                Dim Texts() As String = {"Allow submissions", "Allow access to the settings", "Ask for the sender ID at submission", "Ask for the sender password at submission", "Show the BACS cross reference button"}
                Dim CBs As New List(Of CheckBox)
                For I As Integer = 0 To UBound(Flags)
                    ' I < 2 gives a default of True to the first two entries only. This matches
                    ' the AllowSubmission and AllowAdminAccess getters.
                    CBs.Add(F.AddCheck(Texts(I), Flag(Flags(I), I < 2)))
                Next
                Dim DF As TextBox = F.AddText("CSV date format", DateFormat, True)
                Dim ST As TextBox = F.AddText("Submission type (I or C)", BSSubType, True)
                If F.ShowDialog() = DialogResult.OK Then
                    For I As Integer = 0 To UBound(Flags)
                        ' All five flags are written on OK, even unchanged ones, so after the
                        ' first save no flag falls back to its default.
                        Flag(Flags(I)) = CBs(I).Checked
                    Next
                    Setting("DateFormat") = DF.Text
                    BSSubType = UCase(ST.Text)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' A plain dialog of labelled rows with OK and Cancel.
        ''' </summary>
        Private Class SettingsForm
            Inherits Form
            ''' <summary>
            ''' NextTop is the y position for the next row. It grows by 26 for each check row and by
            ''' 28 for each text row.
            ''' </summary>
            Private NextTop As Integer = 12
            Private OKBtn As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Private CancelBtn As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

            Public Sub New(ByVal Title As String)
                Text = Title
                FormBorderStyle = FormBorderStyle.FixedDialog
                MaximizeBox = False : MinimizeBox = False
                StartPosition = FormStartPosition.CenterParent
                ' Enter confirms the dialog and Escape cancels it.
                AcceptButton = OKBtn : CancelButton = CancelBtn
                Controls.Add(OKBtn) : Controls.Add(CancelBtn)
            End Sub

            Public Function AddCheck(ByVal Caption As String, ByVal Value As Boolean) As CheckBox
                Dim CB As New CheckBox With {.Text = Caption, .Checked = Value, .AutoSize = True, .Location = New Point(12, NextTop)}
                Controls.Add(CB)
                NextTop += 26
                Return CB
            End Function

            Public Function AddText(ByVal Caption As String, ByVal Value As String, ByVal Enabled As Boolean) As TextBox
                ' The label sits 3 pixels lower than its box so the two texts line up.
                Controls.Add(New Label With {.Text = Caption, .AutoSize = True, .Location = New Point(12, NextTop + 3)})
                ' A disabled box still shows its value but cannot be edited.
                Dim TB As New TextBox With {.Text = Value, .Enabled = Enabled, .Location = New Point(180, NextTop), .Width = 200}
                Controls.Add(TB)
                NextTop += 28
                Return TB
            End Function

            Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
                ' OnLoad runs after all rows are added, so the buttons go below the last row. For
                ' example, the settings screen has 5 check rows and 2 text rows: NextTop is 12 +
                ' 130 + 56 = 198, so the buttons sit at y 206 and the client height is 241.
                OKBtn.Location = New Point(224, NextTop + 8)
                CancelBtn.Location = New Point(305, NextTop + 8)
                ClientSize = New Size(400, NextTop + 43)
                MyBase.OnLoad(e)
            End Sub
        End Class

    End Class

End Namespace
