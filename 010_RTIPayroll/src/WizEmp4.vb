''' <summary>
''' A wizard step form that exposes its Y/N radio-button pairs and two combo boxes as string
''' properties, so outside code passed in through the LoadData, ValidateData and SaveData delegates
''' can fill and read the form. On load the combos are bound to their lists before LoadData runs,
''' which lets the NIC and SLPT setters find matching items. Next closes the form only when
''' ValidateData is set and returns True, while Prev calls SaveData without validating. The caller
''' reads Direction after the form closes to choose the following step.
''' </summary>
Public Class WizEmp4

    Private _NICSList As New Lists.NICList
    Private _SLPTList As New Lists.SLPlanTypeList

    Public SaveData As Delegates.SaveWizEmp4Data
    Public ValidateData As Delegates.ValidateWizEmp4Data
    Public LoadData As Delegates.LoadWizEmp4Data
    Public IsMale As Delegates.IsMale

    ''' <summary>
    ''' Starts as Cancel, so closing through CancelBtn or the window's close box reports Cancel to
    ''' the caller.
    ''' </summary>
    Private m_Direction As Enums.NextStep = Enums.NextStep.Cancel
    Public ReadOnly Property Direction() As Enums.NextStep
        Get
            Return m_Direction
        End Get
    End Property

    ''' <summary>
    ''' The getter gives "Y" or "N" from the checked button, or "" when neither is checked. The
    ''' setter clears both, then matches case-insensitively, so "y" checks optY and any other value,
    ''' such as "" or "X", leaves both unchecked.
    ''' </summary>
    Public Property IsW1M1() As String
        Get
            Dim res As String = ""

            If optY.Checked Then
                res = "Y"
            End If

            If optN.Checked Then
                res = "N"
            End If

            Return res
        End Get
        Set(ByVal Value As String)
            optY.Checked = False
            optN.Checked = False

            Select Case UCase(Value)
                Case "Y"
                    optY.Checked = True
                Case "N"
                    optN.Checked = True
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Unchecking or checking optSLN raises its handler, which clears the cboPlanTyp selection.
    ''' When loading, assign IsSLDA before SLPT, or a previous "N" state wipes the plan type just
    ''' set.
    ''' </summary>
    Public Property IsSLDA() As String
        Get
            Dim res As String = ""

            If optSLY.Checked Then
                res = "Y"
            End If

            If optSLN.Checked Then
                res = "N"
            End If

            Return res
        End Get
        Set(ByVal Value As String)
            optSLY.Checked = False
            optSLN.Checked = False

            Select Case UCase(Value)
                Case "Y"
                    optSLY.Checked = True
                Case "N"
                    optSLN.Checked = True
            End Select

        End Set
    End Property

    Public Property IsPGLDA() As String
        Get
            Dim res As String = ""

            If optPGLY.Checked Then
                res = "Y"
            End If

            If optPGLN.Checked Then
                res = "N"
            End If

            Return res
        End Get
        Set(ByVal Value As String)
            optPGLY.Checked = False
            optPGLN.Checked = False

            Select Case UCase(Value)
                Case "Y"
                    optPGLY.Checked = True
                Case "N"
                    optPGLN.Checked = True
            End Select

        End Set
    End Property

    Public Property IsED() As String
        Get
            Dim res As String = ""

            If optEDY.Checked Then
                res = "Y"
            End If

            If optEDN.Checked Then
                res = "N"
            End If

            Return res
        End Get
        Set(ByVal Value As String)
            optEDY.Checked = False
            optEDN.Checked = False

            Select Case UCase(Value)
                Case "Y"
                    optEDY.Checked = True
                Case "N"
                    optEDN.Checked = True
            End Select

        End Set
    End Property

    ''' <summary>
    ''' The getter returns the Ref of the selected ListFld, or "" with no selection. The setter
    ''' resets to -1 first, so an unmatched or case-differing value leaves nothing selected. Each
    ''' index change also runs cboNIC_SelectedIndexChanged, updating WorkPlacePC.
    ''' </summary>
    Public Property NIC() As String
        Get
            Dim res As String = ""
            If cboNILetters.SelectedIndex > -1 Then res = (CType(cboNILetters.SelectedItem, Lists.ListFld)).Ref
            Return res
        End Get
        Set(ByVal Value As String)
            cboNILetters.SelectedIndex = -1
            For indx As Integer = 0 To cboNILetters.Items.Count - 1
                If (CType(cboNILetters.Items(indx), Lists.ListFld)).Ref = Value Then
                    cboNILetters.SelectedIndex = indx
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Returns "" unless optSLY is checked, even if a plan type is still selected in the combo.
    ''' </summary>
    Public Property SLPT() As String
        Get
            Dim res As String = ""
            If optSLY.Checked = True Then
                If cboPlanTyp.SelectedIndex > -1 Then res = (CType(cboPlanTyp.SelectedItem, Lists.ListFld)).Ref
            End If
            Return res
        End Get
        Set(ByVal Value As String)
            cboPlanTyp.SelectedIndex = -1
            For indx As Integer = 0 To cboPlanTyp.Items.Count - 1
                If (CType(cboPlanTyp.Items(indx), Lists.ListFld)).Ref = Value Then
                    cboPlanTyp.SelectedIndex = indx
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' The data sources must be bound before LoadData runs; otherwise Items is empty and the NIC
    ''' and SLPT setters match nothing.
    ''' </summary>
    Private Sub WizEmp4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cboNILetters.DisplayMember = "Text"
        cboNILetters.DataSource = _NICSList

        cboPlanTyp.DisplayMember = "Text"
        cboPlanTyp.DataSource = _SLPTList

        LoadData(Me)

    End Sub

    ''' <summary>
    ''' If ValidateData is Nothing or returns False, the form stays open and Direction keeps its
    ''' value.
    ''' </summary>
    Private Sub NextBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NextBtn.Click

        If ValidateData IsNot Nothing Then
            If ValidateData(Me) Then
                m_Direction = Enums.NextStep.Next
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves without validating, so partly entered values survive a step back.
    ''' </summary>
    Private Sub PrevBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrevBtn.Click

        If SaveData IsNot Nothing Then SaveData(Me)
        m_Direction = Enums.NextStep.Prev
        Me.Close()

    End Sub
    Private Sub TaxCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TaxCode.KeyPress

        WizardValidation.ValidateUCaseTB(TaxCode, e)

    End Sub

    Private Sub WorkPlacePC_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles WorkPlacePC.KeyPress

        WizardValidation.ValidateTB(WorkPlacePC, e, "PC")

    End Sub

    ''' <summary>
    ''' Direction is left at Cancel.
    ''' </summary>
    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click

        Close()

    End Sub

    Private Sub TaxCode_TextChanged(sender As Object, e As EventArgs) Handles TaxCode.TextChanged

    End Sub

    ''' <summary>
    ''' Tests the display Text of the selected item, not its Ref, upper-cased against eight letters.
    ''' For example, an item whose Text is "f" gives True, and no selection gives "" and so False.
    ''' </summary>
    Private Function RequWPPostCode() As Boolean

        Dim res As Boolean
        Dim NI As String = ""

        Dim li As Lists.ListFld = CType(cboNILetters.SelectedItem, Lists.ListFld)

        If li IsNot Nothing Then NI = li.Text

        Select Case UCase(NI)
            Case "F", "I", "L", "S", "N", "E", "D", "K"
                res = True
            Case Else
                res = False
        End Select

        Return res

    End Function

    ''' <summary>
    ''' When no postcode is required, the box is disabled and emptied so a stale value is not kept.
    ''' This also runs when the NIC setter resets the index to -1.
    ''' </summary>
    Private Sub cboNIC_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNILetters.SelectedIndexChanged

        Dim reqWPPostCode As Boolean = RequWPPostCode()

        RTI.EnabTB(WorkPlacePC, reqWPPostCode)

        If Not reqWPPostCode Then WorkPlacePC.Text = ""

    End Sub

    Private Sub optSLY_CheckedChanged(sender As Object, e As EventArgs) Handles optSLY.CheckedChanged

        cboPlanTyp.Enabled = True

    End Sub

    ''' <summary>
    ''' With the selection cleared, SLPT returns "" whatever the plan type was.
    ''' </summary>
    Private Sub optSLN_CheckedChanged(sender As Object, e As EventArgs) Handles optSLN.CheckedChanged

        cboPlanTyp.Enabled = False
        cboPlanTyp.SelectedIndex = -1

    End Sub

End Class
