' A Windows Forms dialog collects regular pay on either an hourly or a daily basis, plus overtime
' and additional overtime hours and rates, and recomputes each amount and the gross total whenever
' a field changes. Loading, validating and saving are handed to three delegates that the caller
' assigns, and each receives this form. On load, data is loaded first, then the fields for the
' unticked basis are cleared and locked. The hourly and daily checkboxes exclude each other.
Option Explicit On
Option Strict On

Imports AlveNia
Imports VELROLIXSubmissions
Imports System.Windows.Forms
Imports VELROLIXGen.SharedUtilities
Imports RTIPayroll.Globals
Public Class PayRegAmount
    ''' <summary>
    ''' All three delegates must be assigned before the form loads or closes, because Load and
    ''' FormClosing invoke them without a null check.
    ''' </summary>
    Public SaveData As Delegates.SavePayCalc
    Public LoadData As Delegates.LoadPayCalc
    Public ValidateData As Delegates.ValidatePayCalc

    Private Sub Amt_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles RHW.KeyPress, RDW.KeyPress, AOHR.KeyPress, OHW.KeyPress, AOHW.KeyPress, OHR.KeyPress, GPH.KeyPress, GPD.KeyPress
        WizardValidation.ValidateLDPAmountTB(CType(sender, TextBox), e)
    End Sub

    Private Sub Amt_TextChanged(sender As Object, e As System.EventArgs) Handles RHW.TextChanged, RDW.TextChanged, AOHR.TextChanged, OHW.TextChanged, OHR.TextChanged, AOHW.TextChanged, GPH.TextChanged, GPD.TextChanged
        DoCalcs()
    End Sub

    ''' <summary>
    ''' Rate fields are rewritten through Converters.CFSDec when numeric. Any other non-empty text
    ''' is blanked.
    ''' </summary>
    Private Sub Amt_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles AOHR.Validating, OHR.Validating, GPH.Validating, GPD.Validating
        Dim tb As TextBox = CType(sender, TextBox)
        If tb.Text <> "" Then
            If WizardValidation.IsNumber(tb.Text) Then
                tb.Text = Converters.CFSDec(tb.Text)
            Else
                tb.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hours fields keep numeric text as typed, unlike the rate fields above. Non-numeric text is
    ''' blanked.
    ''' </summary>
    Private Sub Amt2_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles RHW.Validating, RDW.Validating, OHW.Validating, AOHW.Validating
        Dim tb As TextBox = CType(sender, TextBox)
        If tb.Text <> "" Then
            If WizardValidation.IsNumber(tb.Text) Then
                tb.Text = tb.Text
            Else
                tb.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' A field is editable only while its basis checkbox is ticked. DoCalcs then refreshes the
    ''' totals for the new state.
    ''' </summary>
    Private Sub EnabControls()
        RHW.ReadOnly = Not chkRHW.Checked
        GPH.ReadOnly = Not chkRHW.Checked

        RDW.ReadOnly = Not chkRDW.Checked
        GPD.ReadOnly = Not chkRDW.Checked
        DoCalcs()
    End Sub


    Private Sub RegAmount_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' OrElse means SaveData runs only after ValidateData succeeds. A False from either keeps
        ' the form open.
        If Not ValidateData(Me) OrElse Not SaveData(Me) Then
            e.Cancel = True
        End If
    End Sub

    Private Sub RegAmount_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        LoadData(Me)
        ' This runs after LoadData so that the loaded checkbox states decide which fields survive.
        ClearAmts()
        EnabControls()
    End Sub

    Private Sub chkRHW_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkRHW.CheckedChanged
        EnabControls()
        ClearAmts()
        If chkRHW.Checked Then
            ' Unticking chkRDW raises its CheckedChanged, which clears and locks the daily fields.
            chkRDW.Checked = False
        End If
    End Sub

    Private Sub chkRDW_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkRDW.CheckedChanged
        EnabControls()
        ClearAmts()
        If chkRDW.Checked Then
            chkRHW.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Hourly pay takes precedence over daily. Example: 37.5 hours at 12.00 gives HA 450.00, and 5
    ''' overtime hours at 18.00 adds 90.00, so GP shows 540.00.
    ''' </summary>
    Public Sub DoCalcs()
        Dim DA As Decimal = 0
        Dim OA As Decimal = 0
        Dim AOA As Decimal = 0
        Dim HAgp As Decimal = 0
        Dim total As Decimal = 0
        Dim anyFilled As Boolean = False

        If chkRHW.Checked Then
            HAgp = Decimal.Multiply(Converters.CDecS(RHW.Text), Converters.CDecS(GPH.Text))
            total = Decimal.Add(total, HAgp)
            HA.Text = Converters.FormatC(HAgp)
            anyFilled = True
        Else
            If chkRDW.Checked Then
                ' The local DA shadows the DA textbox, so the control is reached through Me.DA.
                DA = Decimal.Multiply(Converters.CDecS(RDW.Text), Converters.CDecS(GPD.Text))
                total = Decimal.Add(total, DA)
                Me.DA.Text = Converters.FormatC(DA)
                anyFilled = True
            End If
        End If

        ' An overtime amount counts only when both its hours and its rate pass IsNumeric.
        ' Otherwise its amount box is blanked.
        If IsNumeric(OHW.Text) AndAlso IsNumeric(OHR.Text) Then
            OA = Decimal.Multiply(Converters.CDecS(OHW.Text), Converters.CDecS(OHR.Text))
            total = Decimal.Add(total, OA)
            Me.OA.Text = Converters.FormatC(OA)
            anyFilled = True
        Else
            Me.OA.Text = ""
        End If

        If IsNumeric(AOHW.Text) AndAlso IsNumeric(AOHR.Text) Then
            AOA = Decimal.Multiply(Converters.CDecS(AOHW.Text), Converters.CDecS(AOHR.Text))
            total = Decimal.Add(total, AOA)
            Me.AOA.Text = Converters.FormatC(AOA)
            anyFilled = True
        Else
            Me.AOA.Text = ""
        End If

        ' GP is left blank when no basis is ticked and neither overtime pair is numeric.
        If anyFilled Then
            GP.Text = Converters.FormatC(total)
        Else
            GP.Text = ""
        End If


    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the unticked basis is cleared, so switching basis discards the amounts entered for the
    ''' basis being turned off.
    ''' </summary>
    Public Sub ClearAmts()
        If Not chkRHW.Checked Then
            RHW.Text = ""
            GPH.Text = ""
            HA.Text = ""
        End If
        If Not chkRDW.Checked Then
            RDW.Text = ""
            GPD.Text = ""
            DA.Text = ""
        End If
    End Sub

End Class
