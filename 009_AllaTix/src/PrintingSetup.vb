''' <summary>
''' Settings form for print options that reads the P45 and P60 choices, their horizontal and
''' vertical offsets, and two payslip flags from Properties into its controls, then writes each
''' change straight back to Properties as it happens. Offset boxes are filtered on each keystroke,
''' parsed to Decimal on every text change and reformatted on Validating. Load also places the Close
''' button below whichever group box is showing and sizes the form to fit.
''' </summary>
Public Class PrintingSetup
    Private Sub PrintingSetup_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Properties.PrePrintedP45 = True Then
            optLaser.Checked = True
        Else
            optPlain.Checked = True
        End If
        If Properties.FullP60Print = True Then
            optP60Plain.Checked = True
        Else
            optP60Pre.Checked = True
        End If
        ' Setting Text raises TBTextChanged, so each stored offset is replaced by whatever the
        ' formatted text parses to.
        P45HO.Text = FormatN(CDecS(Properties.XOffSet("P45")))
        P45VO.Text = FormatN(CDecS(Properties.YOffSet("P45")))
        P60HO.Text = FormatN(CDecS(Properties.XOffSet("P60")))
        P60VO.Text = FormatN(CDecS(Properties.YOffSet("P60")))
        chkPPSASD.Checked = Properties.PRINTPAYSLIPSASSINLGEDOCUMENT
        chkFPFP.Checked = Properties.FlagPayslipsForPrinting
        ' The button sits 6 pixels below the lower box; for example, with a top of 200 and a
        ' height of 100 it lands at 306, and a 23-pixel button makes the form 371 high.
        If gbPSP.Visible = True Then
            CloseBtn.Top = (gbPSP.Top + gbPSP.Height) + 6
        Else
            CloseBtn.Top = (GroupBox1.Top + GroupBox1.Height) + 6
        End If
        Me.Height = (CloseBtn.Top + CloseBtn.Height) + 42
    End Sub
    Private Sub TBKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles P45VO.KeyPress, P45HO.KeyPress, P60VO.KeyPress, P60HO.KeyPress
        Dim TB As TextBox
        TB = sender
        ValidateAmountTB(sender, e)
    End Sub
    Private Sub TBTextChanged(sender As Object, e As EventArgs) Handles P45VO.TextChanged, P45HO.TextChanged, P60VO.TextChanged, P60HO.TextChanged
        Dim TB As TextBox = CType(sender, TextBox)
        ' Text that fails conversion, such as an empty box or a lone minus sign, stores 0.
        Dim Val As Decimal = 0 : Try : Val = CType(TB.Text, Decimal) : Catch ex As Exception : Val = 0 : End Try
        ' Matched by control name, so renaming a box stops its offset being stored.
        Select Case TB.Name
            Case "P45HO" : Properties.XOffSet("P45") = Val
            Case "P45VO" : Properties.YOffSet("P45") = Val
            Case "P60HO" : Properties.XOffSet("P60") = Val
            Case "P60VO" : Properties.YOffSet("P60") = Val
        End Select
    End Sub
    Private Sub TBValidating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles P45VO.Validating, P45HO.Validating, P60VO.Validating, P60HO.Validating
        Dim TB As TextBox = CType(sender, TextBox)
        ' Empty text is left alone, and non-numeric text is cleared, which stores 0 through
        ' TBTextChanged.
        If TB.Text <> "" Then
            If IsNumber(TB.Text) Then
                TB.Text = CFSDecN(TB.Text)
            Else
                TB.Text = ""
            End If
        End If
    End Sub
    Private Sub optLaser_CheckedChanged(sender As Object, e As EventArgs) Handles optLaser.CheckedChanged
        Properties.PrePrintedP45 = optLaser.Checked
    End Sub
    Private Sub optP60_CheckedChanged(sender As Object, e As EventArgs) Handles optP60Plain.CheckedChanged
        Properties.FullP60Print = optP60Plain.Checked
    End Sub
    Private Function IsNumber(ByVal A As String) As Boolean
        IsNumber = False
        If A <> "" Then
            ' Optional leading minus; no leading zero on whole numbers; commas are allowed after
            ' the first digit. For example, ".5" and "1,2,3" match, but "01" does not.
            Dim pattern As String = "^-?(0|[1-9][,0-9]*|0?[\.][0-9]*|[1-9][,0-9]*[\.][0-9]*)$"
            IsNumber = System.Text.RegularExpressions.Regex.IsMatch(A, pattern)
        End If
    End Function
    Private Sub ValidateAmountTB(ByVal TB As TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim iKAC As Integer = Asc(e.KeyChar)
        ' Codes up to 32, including Backspace and space, pass through unfiltered.
        If iKAC > 32 Then
            Dim sPtn As String
            ' Once a point is present a second one is blocked. A minus sign is accepted anywhere,
            ' so "1-2" can be typed and is later cleared by TBValidating.
            If System.Text.RegularExpressions.Regex.IsMatch(TB.Text, "[\.]") Then
                sPtn = "[0-9\-]"
            Else
                sPtn = "[\-0-9\.]"
            End If
            If Not System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, sPtn) Then
                iKAC = 0
            End If
            e.KeyChar = Chr(iKAC)
            If iKAC = 0 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        ' Nothing is saved here, because every setting was already written to Properties as it
        ' changed.
        Me.Close()
    End Sub

    Private Sub chkFPFP_CheckedChanged(sender As Object, e As EventArgs) Handles chkFPFP.CheckedChanged
        Properties.FlagPayslipsForPrinting = chkFPFP.Checked
    End Sub

    Private Sub chkPPSASD_CheckedChanged(sender As Object, e As EventArgs) Handles chkPPSASD.CheckedChanged
        Properties.PRINTPAYSLIPSASSINLGEDOCUMENT = chkPPSASD.Checked
    End Sub
End Class
