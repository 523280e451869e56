' Drives a Windows Forms dialog for a starter's details, where the caller supplies the load,
' validate and save logic through public delegate fields. On Load the combo boxes are filled first
' and then LoadSub pushes data into the form; on closing ValidateFunction decides whether SaveSub
' runs or the close is cancelled. A set of option buttons chooses which frames are visible and
' resizes the form, and hiding a frame clears its inputs. Text boxes are filtered keystroke by
' keystroke through WizardValidation and tidied in their Validating events, where dates are
' reformatted, numbers are normalised with CFSDec and anything that does not parse is blanked.
Option Strict On
Option Explicit On

Imports AlveNia
Imports VELROLIXGen
Imports System.ComponentModel

Public Class Starter
    ''' <summary>
    ''' LoadSub, ValidateFunction and SaveSub are invoked without a null check, so the caller must
    ''' assign LoadSub before the form loads and the other two before it closes; each is passed this
    ''' form.
    ''' </summary>
    Public SaveSub As Delegates.SaveStarterDetails
    Public LoadSub As Delegates.LoadStarterDetails
    Public ValidateFunction As Delegates.ValidateStarter
    Public IsMale As Delegates.IsMale

    ''' <summary>
    ''' Backing lists for the combo boxes, bound in LoadLists; cboSLD and cboPGLD each get their own
    ''' YesNoList instance.
    ''' </summary>
    Private _DecList As New Lists.StartDecList
    Private _SLList As New Lists.YesNoList
    Private _StateList As New Lists.SecEmpState
    Private _PGLList As New Lists.YesNoList
    Private _NICSList As New Lists.NICList

    Public Property PFTDNILetter() As String
        Get
            Dim RetVal As String = ""

            ' Returns the Ref of the selected ListFld, or an empty string when nothing is
            ' selected.
            If cboPFTDNILetter.SelectedIndex > -1 Then RetVal = CType(cboPFTDNILetter.SelectedItem, Lists.ListFld).Ref

            Return RetVal
        End Get
        Set(ByVal value As String)
            Dim intCount As Integer

            ' Clearing the selection first means a value with no matching Ref leaves the combo
            ' blank instead of keeping the previous choice.
            cboPFTDNILetter.SelectedIndex = -1

            ' Linear search on Ref where the first match wins, so duplicate Refs resolve to the
            ' earliest item; every item must be a Lists.ListFld or the cast throws.
            For intCount = 0 To cboPFTDNILetter.Items.Count - 1
                If CType(cboPFTDNILetter.Items(intCount), Lists.ListFld).Ref = value Then
                    cboPFTDNILetter.SelectedIndex = intCount
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Must run before LoadSub so that the property setters have items to match against;
    ''' Starter_Load keeps that order.
    ''' </summary>
    Public Sub LoadLists()
        Lists.InitList(cboStartDec, _DecList)
        Lists.InitList(cboSLD, _SLList)
        Lists.InitList(cboPGLD, _PGLList)
        Lists.InitList(cboSecState, _StateList)
        ' cboPFTDNILetter is bound directly through DataSource rather than Lists.InitList, and
        ' shows each item's Text.
        cboPFTDNILetter.DisplayMember = "Text"
        cboPFTDNILetter.DataSource = _NICSList
    End Sub


    ''' <summary>
    ''' Every close path, including CloseBtn, passes through here; a failed validation cancels the
    ''' close, keeps the form open and saves nothing.
    ''' </summary>
    Private Sub Starter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ValidateFunction.Invoke(Me) Then
            SaveSub.Invoke(Me)
        Else
            e.Cancel = True
        End If
    End Sub

    Public Property ReqSL() As String
        Get
            Dim RetVal As String = ""

            ' Same read pattern as PFTDNILetter, but writing is handed to Lists.SetLFList instead
            ' of a local search.
            If cboSLD.SelectedIndex > -1 Then RetVal = CType(cboSLD.SelectedItem, Lists.ListFld).Ref

            Return RetVal
        End Get
        Set(ByVal value As String)
            Lists.SetLFList(cboSLD, value)
        End Set
    End Property

    Public Property ReqPGL() As String
        Get
            Dim RetVal As String = ""

            If cboPGLD.SelectedIndex > -1 Then RetVal = CType(cboPGLD.SelectedItem, Lists.ListFld).Ref

            Return RetVal
        End Get
        Set(ByVal value As String)
            Lists.SetLFList(cboPGLD, value)
        End Set
    End Property

    Private Sub Starter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Lists first, then data, so any combo value LoadSub writes can find a matching item.
        LoadLists()
        LoadSub.Invoke(Me)
    End Sub


    Private Sub DateOfLeaving_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateOfLeaving.KeyPress
        WizardValidation.ValidateDate(DateOfLeaving, e)
    End Sub

    ''' <summary>
    ''' Never sets e.Cancel, so focus always leaves the box: text that IsDate accepts is rewritten
    ''' as dd/MM/yyyy and anything else is wiped.
    ''' </summary>
    Private Sub DateOfLeaving_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DateOfLeaving.Validating
        If DateOfLeaving.Text <> "" Then
            If IsDate(DateOfLeaving.Text) Then
                ' CDate parses with the current culture, so under a day-first culture "1/2/2024"
                ' becomes "01/02/2024".
                DateOfLeaving.Text = Format(CDate(DateOfLeaving.Text), "dd/MM/yyyy")
            Else
                DateOfLeaving.Text = ""
            End If
        End If
    End Sub

    Private Sub TaxCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TaxCode.KeyPress
        WizardValidation.ValidateUCaseTB(CType(sender, TextBox), e)
    End Sub


    Private Sub TotalPay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalPay.KeyPress
        WizardValidation.ValidateAmountTB(CType(sender, TextBox), e)
    End Sub

    ''' <summary>
    ''' Numeric text is rewritten by CFSDec, non-numeric text is blanked and empty text is left
    ''' alone; focus is never held.
    ''' </summary>
    Private Sub TotalPay_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TotalPay.Validating
        Dim aTB As TextBox = CType(sender, TextBox)

        If aTB.Text <> "" Then
            If WizardValidation.IsNumber(aTB.Text) Then
                aTB.Text = CFSDec(aTB.Text)
            Else
                aTB.Text = ""
            End If
        End If
    End Sub

    Private Sub TotalTax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TotalTax.KeyPress
        WizardValidation.ValidateNAmountTB(CType(sender, TextBox), e)
    End Sub

    ''' <summary>
    ''' Same normalisation as TotalPay_Validating; only the keystroke filter differs, using
    ''' ValidateNAmountTB instead of ValidateAmountTB.
    ''' </summary>
    Private Sub TotalTax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TotalTax.Validating
        Dim aTB As TextBox = CType(sender, TextBox)

        If aTB.Text <> "" Then
            If WizardValidation.IsNumber(aTB.Text) Then
                aTB.Text = CFSDec(aTB.Text)
            Else
                aTB.Text = ""
            End If
        End If
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        ' Goes through Starter_FormClosing, so closing by button is still subject to validation
        ' and save.
        Me.Close()
    End Sub

    Private Sub DateOfLeaving_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateOfLeaving.TextChanged

    End Sub

    Private Sub StartDate_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles StartDate.KeyPress
        WizardValidation.ValidateDate(StartDate, e)
    End Sub

    ''' <summary>
    ''' Mirrors DateOfLeaving_Validating for the start date.
    ''' </summary>
    Private Sub StartDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles StartDate.Validating
        If StartDate.Text <> "" Then
            If IsDate(StartDate.Text) Then
                StartDate.Text = Format(CDate(StartDate.Text), "dd/MM/yyyy")
            Else
                StartDate.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the button losing its check and the one gaining it, so this
    ''' can run twice per switch; each run reads only the current Checked states, so the result is
    ''' the same.
    ''' </summary>
    Private Sub opt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optP45P3.CheckedChanged, _
        optP46.CheckedChanged, optP46Expat.CheckedChanged, optEE.CheckedChanged, optNone.CheckedChanged
        ' layout depends on which one has been selected


        If optNone.Checked Then
            ' optNone is tested first and shows all four frames at the largest size.
            ShowHidePFTD(True)
            ShowHideSD(True)
            ShowHideSec(True)
            ShowHideP45(True)
            gbPTFD.Top = 468
            Me.Width = 616
            Me.Height = 823
            CloseBtn.Left = 546
            CloseBtn.Top = 438
        ElseIf optP45P3.Checked Then
            ShowHidePFTD(False)
            ShowHideSD(True)
            ShowHideSec(True)
            ShowHideP45(True)
            gbPTFD.Top = 468
            Me.Width = 589
            Me.Height = 508
            CloseBtn.Left = 490
            ' Tying CloseBtn to the new height keeps it 69 pixels above the bottom edge, e.g. 508
            ' - 69 = 439.
            CloseBtn.Top = Me.Height - 69
        ElseIf optP46.Checked Then
            ShowHidePFTD(False)
            ShowHideSD(True)
            ShowHideSec(True)
            ShowHideP45(False)
            gbPTFD.Top = 468
            Me.Width = 589
            Me.Height = 418
            CloseBtn.Left = 490
            CloseBtn.Top = Me.Height - 69
        ElseIf optP46Expat.Checked Then
            ShowHidePFTD(False)
            ShowHideSD(True)
            ShowHideSec(True)
            ShowHideP45(False)
            gbPTFD.Top = 468
            Me.Width = 589
            Me.Height = 418
            CloseBtn.Left = 490
            CloseBtn.Top = Me.Height - 69
        ElseIf optEE.Checked Then
            ShowHidePFTD(True)
            ShowHideSD(False)
            ShowHideSec(False)
            ShowHideP45(False)
            ' With the other three frames hidden, gbPTFD is moved up to Top 140.
            gbPTFD.Top = 140
            Me.Width = 616
            Me.Height = 568
            CloseBtn.Left = 516
            CloseBtn.Top = Me.Height - 69
        Else
            ' Reached only when none of the five options is checked; every frame is hidden and its
            ' inputs cleared.
            ShowHidePFTD(False)
            ShowHideSD(False)
            ShowHideSec(False)
            ShowHideP45(False)
            gbPTFD.Top = 365
            Me.Width = 589
            Me.Height = 174
            CloseBtn.Left = 490
            CloseBtn.Top = Me.Height - 69
        End If
    End Sub

    ''' <summary>
    ''' Hiding a frame also blanks its inputs, so values typed into a section that is later hidden
    ''' do not stay on the form for SaveSub to read; showing a frame leaves its values untouched.
    ''' </summary>
    Private Sub ShowHidePFTD(ByVal fg As Boolean)
        gbPTFD.Visible = fg

        If fg = False Then
            PFTDYear.Text = ""
            PFTDGross.Text = ""
            PFTDTax.Text = ""
        End If
    End Sub

    Private Sub ShowHideSD(ByVal fg As Boolean)
        gbSD.Visible = fg

        If fg = False Then
            StartDate.Text = ""
        End If
    End Sub

    Private Sub ShowHideSec(ByVal fg As Boolean)
        gbSec.Visible = fg

        ' This frame holds check boxes and a combo, so it is reset by unchecking and deselecting
        ' rather than clearing text.
        If fg = False Then
            chkIsSec.Checked = False
            chkEPM6.Checked = False
            chkEEA.Checked = False
            cboSecState.SelectedIndex = -1
        End If
    End Sub

    Private Sub ShowHideP45(ByVal fg As Boolean)
        P45Frame.Visible = fg

        If fg = False Then
            DateOfLeaving.Text = ""
            TaxCode.Text = ""
            IsW1M1.Checked = False
            TotalPay.Text = ""
            TotalTax.Text = ""
        End If
    End Sub

#Region "YTD Fields"
    Private Sub PFTDTax_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PFTDTax.KeyPress
        WizardValidation.ValidateAmountTB(CType(sender, TextBox), e, CType(9, UInt16), CType(2, UInt16))
    End Sub

    Private Sub PFTDTax_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PFTDTax.Validating
        Dim aTB As TextBox = CType(sender, TextBox)

        If aTB.Text <> "" Then
            If WizardValidation.IsNumber(aTB.Text) Then
                aTB.Text = CFSDec(aTB.Text)
            Else
                aTB.Text = ""
            End If
        End If
    End Sub

    Private Sub PFTDGross_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PFTDGross.KeyPress
        WizardValidation.ValidateNAmountTB(CType(sender, TextBox), e)
    End Sub

    ''' <summary>
    ''' Same clear-or-normalise rule as TotalPay_Validating.
    ''' </summary>
    Private Sub PFTDGross_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PFTDGross.Validating
        Dim aTB As TextBox = CType(sender, TextBox)

        If aTB.Text <> "" Then
            If WizardValidation.IsNumber(aTB.Text) Then
                aTB.Text = CFSDec(aTB.Text)
            Else
                aTB.Text = ""
            End If
        End If
    End Sub

    Private Sub PFTDYear_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PFTDYear.KeyPress
        WizardValidation.ValidateNbrTB(CType(sender, TextBox), e)
    End Sub

    Private Sub PFTDYear_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PFTDYear.Validating
        Dim aTB As TextBox = CType(sender, TextBox)

        If aTB.Text <> "" Then
            If WizardValidation.IsNumber(aTB.Text) Then
                ' Only the digit count decides the padding; the text has already passed IsNumber.
                Select Case aTB.TextLength
                    ' have to add in the century to make one of  201605 form
                    ' If you have the full year just dump it in, otherwise see if you have the 
                    ' month or a full YYMM form date
                    Case 1
                        ' One digit is zero-padded after the current century, e.g. in 2025 "5"
                        ' becomes "2005".
                        aTB.Text = Mid(Format(Now.Year, "0000"), 1, 2) & "0" & aTB.Text
                    Case 2
                        ' Two digits get the current century in front, e.g. "16" becomes "2016".
                        aTB.Text = Mid(Format(Now.Year, "0000"), 1, 2) & aTB.Text
                    Case 3
                        ' Three digits are padded to four with a leading zero, e.g. "905" becomes
                        ' "0905"; four or more digits pass through unchanged.
                        aTB.Text = Format(CDecS(aTB.Text), "0000")
                    Case Else
                        'do nothing
                End Select
            Else
                aTB.Text = ""
            End If
        End If
    End Sub

    Private Sub PFTD_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PFTDLEL.KeyPress, _
            PFTDPTToUEL.KeyPress, PFTDPTToUEL.KeyPress, PFTDEmployerNI.KeyPress, PFTDEmployeeNI.KeyPress, _
            PFTDSMP.KeyPress, PFTDSPP.KeyPress, PFTDSAP.KeyPress, PFTDShPP.KeyPress, _
            PFTDSL.KeyPress, PFTDBenTaxedViaPR.KeyPress, PFTDEmpeePenContsUPNA.KeyPress, _
            PFTDEmpeePenContsNUPNA.KeyPress, PFTDLELToPT.KeyPress, _
            PFTDGrossForNI.KeyPress, PNonNICTermPayt.KeyPress, _
            PFTDSPBP.KeyPress, PFTDPGLoan.KeyPress, PFTDDRIncome.KeyPress, PFTDSNCP.KeyPress
        ' Shared keystroke filter for the other amount boxes in this region.
        WizardValidation.ValidateNAmountTB(CType(sender, TextBox), e)
    End Sub

    Private Sub PFTD_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PFTDLEL.Validating, _
        PFTDPTToUEL.Validating, PFTDPTToUEL.Validating, PFTDEmployerNI.Validating, PFTDEmployeeNI.Validating, _
    PFTDSMP.Validating, PFTDSPP.Validating, PFTDSAP.Validating, PFTDShPP.Validating, _
    PFTDSL.Validating, PFTDBenTaxedViaPR.Validating, _
        PFTDEmpeePenContsUPNA.Validating, PFTDEmpeePenContsNUPNA.Validating, PFTDLELToPT.Validating, _
    PFTDGrossForNI.Validating, PNonNICTermPayt.Validating, _
        PFTDSPBP.Validating, PFTDPGLoan.Validating, PFTDDRIncome.Validating, PFTDSNCP.Validating
        ' Same normalisation as TotalPay_Validating, applied to every box in the Handles list.
        Dim aTB As TextBox = CType(sender, TextBox)

        If aTB.Text <> "" Then
            If WizardValidation.IsNumber(aTB.Text) Then
                aTB.Text = CFSDec(aTB.Text)
            Else
                aTB.Text = ""
            End If
        End If
    End Sub
#End Region

    Private Sub PFTDLELToPT_TextChanged(sender As Object, e As EventArgs) Handles PFTDLELToPT.TextChanged

    End Sub

    Private Sub PFTDShPP_TextChanged(sender As Object, e As EventArgs) Handles PFTDShPP.TextChanged

    End Sub
End Class
