Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Finds a payroll by name or reference (Reports' Find): the list narrows as either is typed;
''' OK with a payroll selected sets IsOK and prID.
''' </summary>
Public Class SelectPayroll
    Inherits Form

    Public IsOK As Boolean = False
    Public prID As Long = 0
    Private DC As AlveNia.DataConnection

    Friend WithEvents PName As New TextBox With {.Width = 200}
    Friend WithEvents PRef As New TextBox With {.Width = 200}
    Friend WithEvents chkIncCeased As New CheckBox With {.Text = "Include ceased payrolls", .AutoSize = True}
    Friend WithEvents lstPayroll As New ListBox With {.Width = 300, .Height = 200}
    Friend WithEvents OKBtn As New Button With {.Text = "OK"}
    Friend WithEvents CancelBtn As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "   Select Payroll"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim T As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Padding = New Padding(8)}
        Dim B As New FlowLayoutPanel With {.AutoSize = True}
        B.Controls.AddRange(New Control() {OKBtn, CancelBtn})
        T.Controls.AddRange(New Control() {New Label With {.Text = "Payroll name", .AutoSize = True}, PName,
                                           New Label With {.Text = "Payroll reference", .AutoSize = True}, PRef,
                                           New Label, chkIncCeased, New Label, lstPayroll, New Label, B})
        Controls.Add(T)
        AcceptButton = OKBtn
        CancelButton = CancelBtn
    End Sub

    Public Sub InitForm(ByVal IncCeased As Boolean, ByVal DataCon As AlveNia.DataConnection)
        DC = DataCon
        chkIncCeased.Checked = IncCeased
        PopList()
    End Sub

    Public ReadOnly Property IncCeased As Boolean
        Get
            Return chkIncCeased.Checked
        End Get
    End Property

    Private Sub PopList() Handles PName.TextChanged, PRef.TextChanged, chkIncCeased.CheckedChanged
        If DC IsNot Nothing Then DC.PopulatePRLst(lstPayroll, PName.Text, PRef.Text, Not chkIncCeased.Checked, False)
    End Sub

    Private Sub OKBtn_Click(sender As Object, e As EventArgs) Handles OKBtn.Click, lstPayroll.DoubleClick
        If lstPayroll.SelectedIndex < 0 Then
            MsgBox("Please select a payroll.", MsgBoxStyle.Exclamation, Text)
            Exit Sub
        End If
        prID = VB6.GetItemData(lstPayroll, lstPayroll.SelectedIndex)
        IsOK = True
        Close()
    End Sub
End Class
