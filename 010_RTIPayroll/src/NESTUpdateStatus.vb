' Shows one record's details, passed in through Loaddata, and lets the user pick one of three
' fixed status values. OK with a selection stores it in Status and closes with DialogResult.OK.
' Cancel closes with DialogResult.Cancel without setting Status, so callers should read Status
' only after OK.
Imports System.Windows.Forms

Public Class NESTUpdateStatus

    Protected _Status As String

    Public ReadOnly Property Status() As String
        Get
            Return _Status
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' SelectedIndex is -1 when nothing is chosen, so the dialog stays open with focus back on
        ' the list.
        If ComboBox1.SelectedIndex < 0 Then
            MsgBox("Please select the a status.", MsgBoxStyle.Exclamation, "Invalid Value")
            ComboBox1.Focus()
            Exit Sub
        Else

            Dim vStatus As String = CStr(ComboBox1.SelectedItem)
            ' The listed items are already upper case, so ToUpper only changes items added
            ' elsewhere.
            _Status = vStatus.ToUpper
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub UpdateStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Clearing first stops the three items from being added twice if the form loads again.
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add("APPROVED")
        ComboBox1.Items.Add("AWAITING_APPROVAL")
        ComboBox1.Items.Add("ERROR")
    End Sub

    ''' <summary>
    ''' Copies the four values into text boxes as given; nothing here is checked or affects Status.
    ''' </summary>
    Public Sub Loaddata(ByVal fEmpRef As String, ByVal fEmpname As String, ByVal fSchRef As String, ByVal fEPED As String)
        txtEmpref.Text = fEmpRef
        txtEmpName.Text = fEmpname
        txtSchRef.Text = fSchRef
        txtEPED.Text = fEPED

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
