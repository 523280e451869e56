' Lets the user pick a payroll CSV file, shows the payrolls and row errors that
' Refs.ReadPayrollFile gives, and imports them. Refs must be set before a file is opened. LoadFile
' keeps the parsed payrolls in PRs, which ImportBtn hands to Refs.ImportPayrolls and then clears.
' RefreshList becomes True once an import saves a payroll.
Imports SolveTo

''' <summary>
''' Payroll import: choose a payroll file, see its payrolls and any errors, and import them.
''' RefreshList comes back True when payrolls were added.
''' </summary>
Public Class PRDataMenu
    Inherits Form

    Public Refs As RefsCol
    Public RefreshList As Boolean
    Private PRs As New List(Of Payroll)

    Friend WithEvents lvPayrolls As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
    Friend WithEvents lstErrors As New ListBox With {.Dock = DockStyle.Bottom, .Height = 80}
    Friend WithEvents OpenBtn As New Button With {.Text = "Open File", .Dock = DockStyle.Left, .Width = 90}
    Friend WithEvents ImportBtn As New Button With {.Text = "Import", .Dock = DockStyle.Left, .Enabled = False}
    Friend WithEvents CloseBtn As New Button With {.Text = "Close", .Dock = DockStyle.Right, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Import Payrolls"
        Width = 700
        Height = 450
        Dim Btns As New Panel With {.Dock = DockStyle.Bottom, .Height = 30}
        ' Docked controls added last are laid out first, so Open sits leftmost, Import beside it
        ' and Close on the right.
        Btns.Controls.AddRange({CloseBtn, ImportBtn, OpenBtn})
        For Each C As String In {"Payroll", "Employer", "PAYE reference", "Accounts office reference"}
            lvPayrolls.Columns.Add(C, 160)
        Next
        ' The list view is added first, so it is docked last and fills what the bottom panel and
        ' the error list leave.
        Controls.AddRange({lvPayrolls, lstErrors, Btns})
        CancelButton = CloseBtn
    End Sub

    Public Sub LoadFile(ByVal FileName As String)
        Dim Errs As New List(Of String)
        PRs = Refs.ReadPayrollFile(FileName, Errs)
        lvPayrolls.Items.Clear()
        For Each PR As Payroll In PRs
            lvPayrolls.Items.Add(New ListViewItem({PR.payrollName, PR.empName, PR.HMRCPAYERef, PR.TaxRef}))
        Next
        lstErrors.Items.Clear()
        lstErrors.Items.AddRange(Errs.ToArray)
        ' Import is offered only when at least one row had a payroll name.
        ImportBtn.Enabled = PRs.Count > 0
    End Sub

    Private Sub OpenBtn_Click(sender As Object, e As EventArgs) Handles OpenBtn.Click
        Using D As New OpenFileDialog With {.Filter = "Payroll files (*.csv)|*.csv|All files|*.*"}
            If Directory.Exists(Refs.PAYROLLFolder) Then D.InitialDirectory = Refs.PAYROLLFolder
            If D.ShowDialog(Me) = DialogResult.OK Then LoadFile(D.FileName)
        End Using
    End Sub

    Private Sub ImportBtn_Click(sender As Object, e As EventArgs) Handles ImportBtn.Click
        Dim N As Integer = Refs.ImportPayrolls(PRs)
        If N > 0 Then RefreshList = True
        MsgBox(N & " payroll(s) imported.", MsgBoxStyle.Information, Text)
        ' Outside test mode, ImportPayrolls encrypts the sender IDs and passwords inside these
        ' objects, so clearing them keeps a second click from saving them again.
        PRs.Clear()
        lvPayrolls.Items.Clear()
        ImportBtn.Enabled = False
    End Sub
End Class
