''' <summary>
''' The first page of the new employee wizard: name, gender, date of birth, NI number, works and
''' passport numbers, and address. cNewEmp loads, saves and validates it through the delegates.
''' </summary>
Public Class WizEmp1
    Inherits Form

#Region "Delegates "

    ''' <summary>
    ''' Each delegate receives this form, so the handler reads and writes the Friend controls
    ''' directly.
    ''' </summary>
    Public SaveData As Delegates.SaveWizEmp1Data
    Public ValidateData As Delegates.ValidateWizEmp1Data
    Public LoadData As Delegates.LoadWizEmp1Data

#End Region 'Delegates 

    ''' <summary>
    ''' Stays Cancel unless Next sets it, so closing by Cancel or the title bar reads as a cancel.
    ''' </summary>
    Private m_Direction As Enums.NextStep = Enums.NextStep.Cancel

    Friend Ttl As New TextBox With {.Width = 60}
    Friend Fore1 As New TextBox With {.Width = 200}
    Friend Fore2 As New TextBox With {.Width = 200}
    Friend Init As New TextBox With {.Width = 60}
    Friend Surname As New TextBox With {.Width = 200}
    Friend optM As New RadioButton With {.Text = "Male", .AutoSize = True}
    Friend optF As New RadioButton With {.Text = "Female", .AutoSize = True}
    Friend WithEvents DOB As New TextBox With {.Width = 100}
    ''' <summary>
    ''' Input is forced to upper case and limited to nine characters.
    ''' </summary>
    Friend NINO As New TextBox With {.Width = 100, .CharacterCasing = CharacterCasing.Upper, .MaxLength = 9}
    Friend WorkNo As New TextBox With {.Width = 200}
    Friend PassportNo As New TextBox With {.Width = 200}
    Friend Add1 As New TextBox With {.Width = 250}
    Friend Add2 As New TextBox With {.Width = 250}
    Friend Add3 As New TextBox With {.Width = 250}
    Friend Add4 As New TextBox With {.Width = 250}
    ''' <summary>
    ''' Forced to upper case as it is typed.
    ''' </summary>
    Friend PostCode As New TextBox With {.Width = 100, .CharacterCasing = CharacterCasing.Upper}
    Friend Country As New TextBox With {.Width = 200}
    Friend WithEvents CancelBtn As New Button With {.Text = "Cancel"}
    Friend WithEvents NextBtn As New Button With {.Text = "Next >"}

    ''' <summary>
    ''' The two gender options share panel G, which makes them mutually exclusive, so Gender can
    ''' only be "M", "F" or none. Each pair in LabelledRows is a caption and its control.
    ''' </summary>
    Public Sub New()
        AsDialog(Me, "   Add New Employee")
        StartPosition = FormStartPosition.CenterScreen
        Dim G As New FlowLayoutPanel With {.AutoSize = True}
        G.Controls.AddRange(New Control() {optM, optF})
        Dim B As New FlowLayoutPanel With {.AutoSize = True}
        B.Controls.AddRange(New Control() {NextBtn, CancelBtn})
        Dim T As TableLayoutPanel = LabelledRows({{"Title", Ttl}, {"Forename 1", Fore1}, {"Forename 2", Fore2}, {"Initials", Init}, {"Surname", Surname},
                                 {"Gender", G}, {"Date of Birth", DOB}, {"NI Number", NINO}, {"Works Number", WorkNo}, {"Passport Number", PassportNo},
                                 {"Address Line 1", Add1}, {"Address Line 2", Add2}, {"Address Line 3", Add3}, {"Address Line 4", Add4},
                                 {"UK Post code", PostCode}, {"Non UK Country", Country}, {"", B}})
        Controls.Add(T)
        ' Enter acts as Next and Escape as Cancel.
        AcceptButton = NextBtn
        CancelButton = CancelBtn
    End Sub

    ''' <summary>
    ''' The caller reads this after the dialog closes. It is Next only after validation passed.
    ''' </summary>
    Public ReadOnly Property Direction() As Enums.NextStep
        Get
            Return m_Direction
        End Get
    End Property

    ''' <summary>"M", "F" or "" when neither is ticked.</summary>
    Public Property Gender() As String
        Get
            If optM.Checked Then Return "M"
            If optF.Checked Then Return "F"
            Return ""
        End Get
        Set(ByVal Value As String)
            ' Setting is case-insensitive. Any value other than M or F unticks both options.
            optM.Checked = UCase(Value) = "M"
            optF.Checked = UCase(Value) = "F"
        End Set
    End Property

    Private Sub WizEmp1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The controls are filled before the form is shown. With no delegate, the page starts
        ' blank.
        If LoadData IsNot Nothing Then LoadData(Me)
    End Sub

    Private Sub NextBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextBtn.Click
        ' AndAlso skips the call when no validator is set, and then Next does nothing. Both a
        ' validator and a True result are needed to move on.
        If ValidateData IsNot Nothing AndAlso ValidateData(Me) Then
            m_Direction = Enums.NextStep.Next
            Close()
        End If
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        ' Closing leaves m_Direction at Cancel.
        Close()
    End Sub

    Private Sub DOB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DOB.KeyPress
        ' Key filtering is left to WizardValidation.ValidateDate.
        WizardValidation.ValidateDate(DOB, e)
    End Sub

    Private Sub DOB_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DOB.Validating
        ' A valid date is reformatted as dd/MM/yyyy and anything else is blanked, so the validator
        ' sees only "" or a date.
        If DOB.Text <> "" Then DOB.Text = If(IsDate(DOB.Text), Format(CDate(DOB.Text), "dd/MM/yyyy"), "")
    End Sub
End Class
