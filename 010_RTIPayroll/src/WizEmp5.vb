''' <summary>
''' A wizard page for an employee's NI calculation method and appointment date, whose loading,
''' validation and saving are supplied by the caller through three delegate fields. Load runs
''' LoadData, Next closes only when ValidateData returns True, and Prev runs SaveData and then
''' closes. Direction tells the caller which button closed the form.
''' </summary>
Public Class WizEmp5
    Public SaveData As Delegates.SaveWizEmp5Data
    Public ValidateData As Delegates.ValidateWizEmp5Data
    Public LoadData As Delegates.LoadWizEmp5Data

    ''' <summary>
    ''' Remains Cancel unless Next or Prev sets it, so closing through CancelBtn or the window frame
    ''' reports Cancel.
    ''' </summary>
    Private m_Direction As Enums.NextStep = Enums.NextStep.Cancel

    Public Property NICalcMeth() As String
        Get
            If optE.Checked Then
                Return "EMP"
            ElseIf optD.Checked Then
                Return "DIR"
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            ' Both options are cleared first, so an unrecognised value such as "xyz" leaves
            ' neither checked. UCase$ makes the match case-insensitive, so "dir" checks optD.
            optD.Checked = False
            optE.Checked = False
            Select Case UCase$(value)
                Case "DIR"
                    optD.Checked = True
                Case "EMP"
                    optE.Checked = True
            End Select
        End Set
    End Property

    Public ReadOnly Property Direction() As Enums.NextStep
        Get
            Return m_Direction
        End Get
    End Property

    Private Sub WizEmp5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call LoadData(Me)
    End Sub

    Private Sub NextBtn_Click(sender As Object, e As EventArgs) Handles NextBtn.Click
        ' The form stays open if ValidateData is Nothing or returns False.
        If ValidateData IsNot Nothing AndAlso ValidateData(Me) Then
            m_Direction = Enums.NextStep.Next
            Me.Close()
        End If
    End Sub

    Private Sub PrevBtn_Click(sender As Object, e As EventArgs) Handles PrevBtn.Click
        ' Unlike Next, Prev saves without validating.
        If Not SaveData Is Nothing Then Call SaveData(Me)
        m_Direction = Enums.NextStep.Prev
        Me.Close()
    End Sub

    Private Sub DateAppointed_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DateAppointed.KeyPress
        WizardValidation.ValidateDate(DateAppointed, e)
    End Sub

    Private Sub DateAppointed_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles DateAppointed.Validating
        If Not DateAppointed.Text = "" Then
            If IsDate(DateAppointed.Text) Then
                ' Rewrites any text IsDate accepts into dd/MM/yyyy. Unparseable text is cleared,
                ' and e.Cancel is never set, so focus can still leave the field.
                DateAppointed.Text = Format(CDate(DateAppointed.Text), "dd/MM/yyyy")
            Else
                DateAppointed.Text = ""
            End If
        End If
    End Sub

    Private Sub CancelBtn_Click(sender As Object, e As EventArgs) Handles CancelBtn.Click
        Me.Close()
    End Sub

End Class
