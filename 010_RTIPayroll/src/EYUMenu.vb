''' <summary>
''' Form for picking a tax year and then creating, opening, validating or submitting EYU documents
''' through the shared Refs object, or viewing a receipt. The year combo holds the state: PTY reads
''' the selected item's Ref, and its setter selects the first item whose Ref or AltRef matches. The
''' new, open and validate actions and the data entry wizard copy PTY in before they run. LoadList
''' must run first so the combo is filled and a year is selected. The data entry button is enabled
''' only for years of 2015 or later.
''' </summary>
Public Class EYUMenu
    Public Refs As RefsCol
    Public PayrollID As Integer
    Private _Years As New TaxYearsList
    Public DataEntryRecPth As String

    Public ReadOnly Property TaxYr() As String
        Get
            Return PTY
        End Get
    End Property

    ''' <summary>
    ''' Fills the combo and picks a default year from 19 April of this year, falling back a year
    ''' when today is on or before it. On 10 April 2024 the default is 2023, and on 20 April 2024 it
    ''' is 2024. A Ref that matches no item falls back to that default.
    ''' </summary>
    Public Sub LoadList(Ref As String)
        Dim I As Date
        Dim J As Date

        InitList(cboTY, _Years)
        I = Now.Date
        J = New Date(I.Year, 4, 19)
        If J >= I Then
            J = J.AddYears(-1)
        End If
        If Ref = "" Then
            PTY = J.Year
            PTY = CDecI(J.Year)
        Else
            PTY = CDecI(Ref)
            ' The PTY setter leaves the index at -1 when no item matches, so this detects an
            ' unmatched Ref.
            If cboTY.SelectedIndex = -1 Then
                PTY = CDecI(J.Year)
            End If
        End If
    End Sub

    Public Property PTY() As Integer
        Get
            Dim R As ListFld
            Dim I As Integer = 0

            R = cboTY.SelectedItem
            ' With nothing selected the year reads as 0.
            If Not R Is Nothing Then
                I = R.Ref
            End If
            Return I
        End Get
        Set(ByVal val As Integer)
            Dim R As ListFld
            Dim I As Integer

            ' Clearing first means an unmatched value leaves no selection rather than the old one.
            cboTY.SelectedIndex = -1
            For I = 0 To cboTY.Items.Count - 1
                R = cboTY.Items(I)
                If R.Ref = val Or R.AltRef = val Then
                    cboTY.SelectedIndex = I
                    Exit For
                End If
            Next I
            ' This tests the requested value, whereas the selection handler below tests the
            ' selected item's AltRef.
            DataEntryBtn.Enabled = (val >= 2015)
        End Set
    End Property

    Private Sub EYUNewDocBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EYUNewDocBtn.Click
        NewEYUDoc()
    End Sub

    Private Sub EYUExsDocBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EYUExsDocBtn.Click
        ExistEYUDoc()
    End Sub

    Private Sub EYUValidateBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EYUValidateBtn.Click
        ValidEYU()
    End Sub

    Private Sub EYUSubmitBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EYUSubmitBtn.Click
        SubmitEYU()
    End Sub

    Private Sub EYUPrtReceiptBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EYUPrtReceiptBtn.Click
        ViewEYURec()
    End Sub

    Private Sub NewEYUDoc()
        Dim I As String = "EYU"

        If ValidateFolder(I, "New Document") Then
            Me.Cursor = Cursors.WaitCursor
            Refs.UseTaxYearEnd = PTY
            Refs.Typ = "EYU"
            Refs.NewDoc()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub ExistEYUDoc()
        Dim s As String

        ' Year and type are set before the dialog, so they apply to whichever file is opened.
        Refs.UseTaxYearEnd = PTY
        Refs.Typ = "EYU"
        PRMenu.CDGOpen.AddExtension = True
        PRMenu.CDGOpen.CheckFileExists = True
        PRMenu.CDGOpen.Multiselect = False
        PRMenu.CDGOpen.DefaultExt = My.Application.DefExt
        PRMenu.CDGOpen.Filter = My.Application.FilterText
        'default to showing only the doc types for which we have templates
        'so that the odds of the user copying a wrong template layout to their payroll file are reduced as much as possible
        PRMenu.CDGOpen.FilterIndex = 1
        If PRMenu.CDGOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            s = PRMenu.CDGOpen.FileName
            Me.Cursor = Cursors.WaitCursor
            ' The extension picks the loader: .xml in any letter case goes to OpenXMLDoc, and
            ' anything else goes to OpenDoc.
            If PRMenu.CDGOpen.FileName.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) Then
                Refs.OpenXMLDoc(s)
            Else
                Refs.OpenDoc(s)
            End If
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub ValidEYU()
        Refs.UseTaxYearEnd = PTY
        ' Validate reports into the bar and label, and both are reset afterwards so the next run
        ' starts blank.
        Refs.Validate(ProgressBar1, Label1)
        Label1.Text = ""
        ProgressBar1.Value = ProgressBar1.Minimum
    End Sub

    Private Sub SubmitEYU()
        If CheckTest() Then
            ' Submission runs only when CheckTest passes, and a zero or negative PayrollID is
            ' passed on as -1.
            If PayrollID > 0 Then
                Refs.AutoSelPR = PayrollID
            Else
                Refs.AutoSelPR = -1
            End If
            Refs.SubmitData(ProgressBar1)
        End If
    End Sub

    Private Sub ViewEYURec()
        ' The path is the last receipt recorded by the data entry wizard, and it stays empty until
        ' the wizard returns one.
        Refs.ViewRec(DataEntryRecPth)
    End Sub

    Private Sub EYUMenu_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub DataEntryBtn_Click(sender As System.Object, e As System.EventArgs) Handles DataEntryBtn.Click
        ' The wizard is created once and reused, but its callbacks and settings are reassigned on
        ' each click so it sees the current year and settings.
        If EYUWizard Is Nothing Then EYUWizard = New VELROLIXGen.EYUWizard(AppDataPath)
        EYUWizard.CDGOpen = PRMenu.CDGOpen
        EYUWizard.MoveEYU = AddressOf MoveXSL.MoveEYU
        EYUWizard.SubmitStatistics = AddressOf SubStats.SubmitStatistics
        EYUWizard.MoveReceipt = AddressOf MoveXSL.MoveReceipt
        EYUWizard.NextFileName = AddressOf NextFileName
        EYUWizard.LoadPRData = AddressOf PayrollsData.LoadPRData
        EYUWizard.UseTaxYearEnd = PTY
        EYUWizard.ReqPwd = My.Application.AdvSetting.ReqSenderPassword
        EYUWizard.ReqSndrID = My.Application.AdvSetting.ReqSenderID
        EYUWizard.DCon = My.Application.DataCon
        EYUWizard.ValidateFolder = AddressOf ValidateFolder
        EYUWizard.ValidSenderDetails = AddressOf ValidSenderDetails
        EYUWizard.fAppDataPath = AppDataPath
        EYUWizard.fAPP_REF = "SOFTWARE\Valvatec Software\RTIPayroll"
        EYUWizard.fIsVista = IsVista
        EYUWizard.fSubTyp = SubTyp
        EYUWizard.fEYUFolder = EYUFolder
        EYUWizard.fPRODNM = PRODNM
        EYUWizard.fPRODVER = PRODVER
        EYUWizard.fSetYearFlag = False
        EYUWizard.fCurrentTaxYearStartDate = CurrentTaxYearStartDate
        If EYUWizard.StartWizard Then
            ' A finished wizard run with no receipt file keeps the earlier receipt path.
            If EYUWizard.RecFile <> "" Then
                DataEntryRecPth = EYUWizard.RecFile
            End If
        End If
    End Sub

    Private Sub cboTY_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboTY.SelectedIndexChanged
        Dim EnableDataEntryBtn As Boolean = False

        Dim R As ListFld = cboTY.SelectedItem
        ' No selection leaves the button disabled.
        If R IsNot Nothing Then
            If R.AltRef >= 2015 Then EnableDataEntryBtn = True
        End If

        DataEntryBtn.Enabled = EnableDataEntryBtn
    End Sub
End Class
