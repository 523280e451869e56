' A wizard step that collects an employee's pay, tax, NI and statutory payment figures from a
' previous employment, and hands loading, validation and saving to delegates supplied by the
' caller. On load the NI letter combo is bound to the NIC list before LoadData fills the controls.
' Next closes the form only when ValidateData returns True, while Prev saves without validating.
' The caller reads Direction after the form closes to pick the next step. Year and amount
' textboxes filter keystrokes and then tidy or clear their text when focus leaves.
Imports System.ComponentModel
Imports RTIPayroll.Delegates
Imports RTIPayroll.Enums
Imports RTIPayroll.Lists

Public Class WizEmp4b

    ''' <summary>
    ''' Starts as Cancel, so closing through the Cancel button or the window's close box reports
    ''' Cancel to the caller.
    ''' </summary>
    Private m_Direction As NextStep = NextStep.Cancel
    Private _NICSList As New NICList
    Private _SLPTList As New SLPlanTypeList

#Region " Delegates "

    'delegates to be used to pass methods from the MainForm
    Public SaveData As SaveWizEmp4bData
    Public ValidateData As ValidateWizEmp4bData
    Public LoadData As LoadWizEmp4bData
    Public IsMale As IsMale

#End Region

#Region " Properties "

    Public ReadOnly Property Direction() As NextStep
        Get
            Return m_Direction
        End Get
    End Property

    Public Property PFTDNILetter() As String
        Get
            Dim nilet As String = ""

            If cboPFTDNILetter.SelectedIndex > -1 Then
                ' Gives the Ref of the selected ListFld, or an empty string when nothing is
                ' selected.
                nilet = CType(cboPFTDNILetter.SelectedItem, ListFld).Ref
            End If

            Return nilet
        End Get
        Set(Value As String)
            Dim i As Integer

            ' Clearing the selection first means a value with no matching Ref leaves the combo
            ' blank. When several items share a Ref, the first one wins.
            cboPFTDNILetter.SelectedIndex = -1

            For i = 0 To cboPFTDNILetter.Items.Count - 1
                If CType(cboPFTDNILetter.Items(i), ListFld).Ref = Value Then
                    cboPFTDNILetter.SelectedIndex = i
                    Exit Property
                End If
            Next
        End Set
    End Property

#End Region

    Private Sub WizEmp4b_Load(sender As Object, e As EventArgs) _
              Handles Me.Load

        cboPFTDNILetter.DisplayMember = "Text"
        ' Binding happens before LoadData runs, so the PFTDNILetter setter has items to search.
        ' LoadData must be assigned before the form loads.
        cboPFTDNILetter.DataSource = _NICSList

        LoadData.Invoke(Me)
    End Sub

    Private Sub NextBtn_Click(sender As Object, e As EventArgs) _
                Handles NextBtn.Click

        ' If ValidateData is unset or returns False, the form stays open and Direction keeps its
        ' old value.
        If ValidateData IsNot Nothing AndAlso ValidateData.Invoke(Me) Then
            m_Direction = NextStep.Next
            Me.Close()
        End If
    End Sub

    Private Sub PrevBtn_Click(sender As Object, e As EventArgs) _
                Handles PrevBtn.Click

        ' Going back saves whatever has been entered without validating it, so partial entries
        ' survive a trip to the previous step.
        If SaveData IsNot Nothing Then
            SaveData.Invoke(Me)
        End If

        m_Direction = NextStep.Prev
        Me.Close()
    End Sub

    Private Sub CancelBtn_Click(sender As Object, e As EventArgs) _
                Handles CancelBtn.Click
        ' Direction is left as it was, normally Cancel.
        Me.Close()
    End Sub

#Region " Validating "

#Region " Many "

#Region " Year "

    Private Sub PFTDYear_KeyPress(sender As Object, e As KeyPressEventArgs) _
                Handles PFTDYear.KeyPress

        WizardValidation.ValidateNbrTB(CType(sender, TextBox), e)
    End Sub

    Private Sub PFTDYear_Validating(sender As Object, e As CancelEventArgs) _
                Handles PFTDYear.Validating
        Dim Text As String
        Dim tb As TextBox = CType(sender, TextBox)

        If tb.Text <> "" AndAlso WizardValidation.IsNumber(tb.Text) Then

            ' This pads short years using the current century. For example, when the year begins
            ' "20", "5" becomes "2005", "17" becomes "2017" and "999" becomes "0999". Four or more
            ' digits are kept as typed.
            Select Case tb.TextLength
                Case 1 'yr the same as this year so say like "00"
                    Text = Microsoft.VisualBasic.Mid(Microsoft.VisualBasic.Format(Now.Year, "0000"), 1, 2)
                    tb.Text = Text & "0" & tb.Text
                Case 2 'yr the same as this year so say like "00"
                    Text = Microsoft.VisualBasic.Mid(Microsoft.VisualBasic.Format(Now.Year, "0000"), 1, 2)
                    tb.Text = Text & tb.Text
                Case 3
                    tb.Text = Microsoft.VisualBasic.Format(Converters.CDecS(tb.Text), "0000")
            End Select

        ElseIf tb.Text <> "" Then
            'not a valid number so clear
            tb.Text = ""
        End If
    End Sub

#End Region

    'when any number textbox is caught
    Private Sub PFTD_KeyPress(sender As Object, e As KeyPressEventArgs) _
                Handles PFTDGross.KeyPress, PFTDTax.KeyPress, _
                PFTDGrossForNI.KeyPress, PFTDLEL.KeyPress, PFTDLELToPT.KeyPress, _
                PFTDPTtoUEL.KeyPress, PFTDPTToUEL.KeyPress, PFTDEmployerNI.KeyPress, PFTDEmployeeNI.KeyPress, _
                PFTDSMP.KeyPress, PFTDSPP.KeyPress, PFTDSAP.KeyPress, PFTDShPP.KeyPress, _
                PFTDSL.KeyPress, PFTDBenTaxedViaPR.KeyPress, PFTDEmpeePenContsUPNA.KeyPress, _
                PFTDEmpeePenContsNUPNA.KeyPress, PFTDPGLoan.KeyPress, PFTDDRIncome.KeyPress, PFTDSPBP.KeyPress, _
                PNonNICTermPayt.KeyPress, PFTDSNCP.KeyPress

        ' This one handler filters keystrokes for every amount box listed above.
        WizardValidation.ValidateNAmountTB(CType(sender, TextBox), e)
    End Sub

    Private Sub PFTD_Validating(sender As Object, e As CancelEventArgs) _
                Handles PFTDGross.Validating, PFTDTax.Validating, _
                PFTDGrossForNI.Validating, PFTDLEL.Validating, PFTDLELToPT.Validating, _
                PFTDPTtoUEL.Validating, PFTDPTToUEL.Validating, PFTDEmployerNI.Validating, PFTDEmployeeNI.Validating, _
                PFTDSMP.Validating, PFTDSPP.Validating, PFTDSAP.Validating, PFTDShPP.Validating, _
                PFTDSL.Validating, PFTDBenTaxedViaPR.Validating, PFTDEmpeePenContsUPNA.Validating, _
                PFTDEmpeePenContsNUPNA.Validating, PFTDPGLoan.Validating, PFTDDRIncome.Validating, PFTDSPBP.Validating, _
                PNonNICTermPayt.Validating, PFTDSNCP.Validating

        Dim tb As TextBox = CType(sender, TextBox)

        If tb.Text <> "" AndAlso WizardValidation.IsNumber(tb.Text) Then
            ' Valid numbers are rewritten by Converters.CFSDec and anything else is cleared.
            ' e.Cancel is never set, so focus always moves on.
            tb.Text = Converters.CFSDec(tb.Text)
        ElseIf tb.Text <> "" Then
            'not a valid number so clear
            tb.Text = ""
        End If
    End Sub

#End Region


#End Region
End Class
