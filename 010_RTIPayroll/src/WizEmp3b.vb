' A wizard step form that presents its option buttons as string codes and leaves loading,
' validating and saving to delegates the caller assigns. The Y/N properties return "" when neither
' button is checked. Over183, Under183 and InOut are all derived from the one Seconded group. Load
' calls LoadData. Next closes only after ValidateData approves. Prev saves without validating. The
' caller reads Direction after the form closes to choose the next step.
Option Explicit On
Option Strict On
Public Class WizEmp3b
    Public SaveData As Delegates.SaveWizEmp3bData
    Public ValidateData As Delegates.ValidateWizEmp3bData
    Public LoadData As Delegates.LoadWizEmp3bData
    ''' <summary>
    ''' Starts as Cancel, and only the Next and Prev handlers change it, so closing by any other
    ''' route reports Cancel.
    ''' </summary>
    Private m_Direction As Enums.NextStep = Enums.NextStep.Cancel

#Region "Properties"

    ReadOnly Property Direction() As Enums.NextStep
        Get
            Return m_Direction
        End Get
    End Property

    ' yes=Y, no=N, null=""
    Property EEACit() As String
        Get
            If optEEACY.Checked Then
                Return "Y"
            ElseIf optEEACN.Checked Then
                Return "N"
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            ' Both buttons are cleared first, so any value other than "Y" or "N" (after UCase, so
            ' "y" also counts) leaves neither checked and the getter then returns "".
            optEEACN.Checked = False
            optEEACY.Checked = False
            Select Case UCase(Value)
                Case "Y"
                    optEEACY.Checked = True
                Case "N"
                    optEEACN.Checked = True
            End Select
        End Set
    End Property

    ' yes=Y, no=N, null=""
    Property EPM6() As String
        Get
            If optEPM6Y.Checked Then
                Return "Y"
            ElseIf optEPM6N.Checked Then
                Return "N"
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            ' Same pattern as EEACit: an unrecognised value leaves both buttons unchecked.
            optEPM6N.Checked = False
            optEPM6Y.Checked = False
            Select Case UCase(Value)
                Case "Y"
                    optEPM6Y.Checked = True
                Case "N"
                    optEPM6N.Checked = True
            End Select
        End Set
    End Property

    ' over=OVER, under=UNDER, inside and outside=INOUT, null=""
    Property Seconded() As String
        Get
            If optOver183.Checked Then
                Return "OVER"
            ElseIf optUnder183.Checked Then
                Return "UNDER"
            ElseIf optINOut.Checked Then
                Return "INOUT"
            Else
                Return ""
            End If
        End Get
        Set(ByVal Value As String)
            ' Clearing first means a value outside OVER, UNDER and INOUT leaves the whole group
            ' empty.
            ClearSeconded()
            Select Case UCase(Value)
                Case "OVER"
                    optOver183.Checked = True
                Case "UNDER"
                    optUnder183.Checked = True
                Case "INOUT"
                    optINOut.Checked = True
            End Select
        End Set
    End Property

    ' yes=Y, no=N, null=""
    Property Over183() As String
        Get
            ' Maps the three-way Seconded choice onto Y/N. For example, with optUnder183 checked,
            ' Seconded is "UNDER", so this returns "N"; with nothing checked it returns "".
            Select Case Seconded
                Case ""
                    Return ""
                Case "OVER"
                    Return "Y"
                Case Else
                    Return "N"
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only "Y" has an effect; "N" or "" leaves the current Seconded choice untouched.
            If Value = "Y" Then Seconded = "OVER"
        End Set
    End Property

    ' yes=Y, no=N, null=""
    Property Under183() As String
        Get
            Select Case Seconded
                Case ""
                    Return ""
                Case "UNDER"
                    Return "Y"
                Case Else
                    Return "N"
            End Select
        End Get
        Set(ByVal Value As String)
            ' As with Over183, any value other than "Y" changes nothing.
            If Value = "Y" Then Seconded = "UNDER"
        End Set
    End Property

    ' yes=Y, no=N, null=""
    Property InOut() As String
        Get
            Select Case Seconded
                Case ""
                    Return ""
                Case "INOUT"
                    Return "Y"
                Case Else
                    Return "N"
            End Select
        End Get
        Set(ByVal Value As String)
            ' As with Over183, any value other than "Y" changes nothing.
            If Value = "Y" Then Seconded = "INOUT"
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Public, so a caller can reset the group; the Seconded setter relies on it before checking
    ''' one button.
    ''' </summary>
    Public Sub ClearSeconded()
        optOver183.Checked = False
        optUnder183.Checked = False
        optINOut.Checked = False
    End Sub

#End Region

#Region "Button Events"

    Private Sub WizEmp3a_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' There is no Nothing check here, so LoadData must be assigned before the form is shown.
        LoadData(Me)
    End Sub

    Private Sub NextBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextBtn.Click
        ' If ValidateData is unassigned or returns False, the form stays open and Direction keeps
        ' its value.
        If Not ValidateData Is Nothing Then
            If ValidateData(Me) Then
                m_Direction = Enums.NextStep.Next
                Close()
            End If
        End If
    End Sub

    Private Sub PrevBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevBtn.Click
        ' Going back saves without validating, so partial input survives the step change.
        If Not SaveData Is Nothing Then SaveData(Me)
        m_Direction = Enums.NextStep.Prev
        Close()
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        ' Closes without saving and without touching Direction.
        Close()
    End Sub

#End Region

End Class
