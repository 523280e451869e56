''' <summary>
''' Form code that routes four buttons to actions on the shared Refs object, always working with the
''' fixed type "PAY". A new document is created only after RTI.ValidateFolder accepts that type. An
''' existing document is picked in an open dialog and sent to CSV or spreadsheet loading. Validation
''' reports into ProgressBar1 and Label1, which are cleared afterwards. Refs is used without a null
''' check, so it must be assigned before any button is clicked.
''' </summary>
Public Class PayDataMenu
    Public AutoSelectPayrollID As Long
    ''' <summary>
    ''' Cleared while validation runs, so a second validate request arriving before Validate returns
    ''' is ignored.
    ''' </summary>
    Protected AllowValid As Boolean = True
    Public Refs As RefsCol

    Private ReadOnly Property Typ As String
        Get
            Return "PAY"
        End Get
    End Property

    Private Sub EmpNewDocBtn_Click(sender As Object, e As EventArgs) Handles EmpNewDocBtn.Click
        NewEmpDoc()
    End Sub

    Private Sub EmpExsDocBtn_Click(sender As Object, e As EventArgs) Handles EmpExsDocBtn.Click
        ExistEmpDoc()
    End Sub

    Private Sub EmpValidateBtn_Click(sender As Object, e As EventArgs) Handles EmpValidateBtn.Click
        ValidEmp()
    End Sub

    Private Sub EmpImportBtn_Click(sender As Object, e As EventArgs) Handles EmpImportBtn.Click
        ImportData()
    End Sub

    Private Sub NewEmpDoc()
        Dim mTyp As String = Typ
        If RTI.ValidateFolder(mTyp, "New Document") Then
            Me.Cursor = Cursors.WaitCursor
            Refs.Typ = Typ
            Refs.NewDoc()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Open Existing Excel Based or CSV doc
    ''' </summary>
    Private Sub ExistEmpDoc()

        ' Set before the dialog opens, so Refs.Typ is "PAY" even when the user cancels.
        Refs.Typ = Typ
        CDGOpen.AddExtension = True
        CDGOpen.CheckFileExists = True
        CDGOpen.Multiselect = False
        CDGOpen.DefaultExt = ".xls"
        CDGOpen.Filter = "Spreadsheet|*.xl*;*.xls;*.xla;*.xlt;*.xlm;*.xlc;*.xlw|CSV|*.csv"
        CDGOpen.FilterIndex = 1
        If CDGOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim mFilePath As String = CDGOpen.FileName
            Me.Cursor = Cursors.WaitCursor
            ' The check ignores case, so "DATA.CSV" goes to OpenCSVDoc; every other chosen file
            ' goes to OpenDoc.
            If CDGOpen.FileName.EndsWith(".csv", StringComparison.OrdinalIgnoreCase) Then
                Refs.OpenCSVDoc(mFilePath)
            Else
                Refs.OpenDoc(mFilePath)
            End If
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Validate Existing Tables
    ''' </summary>

    Private Sub ValidEmp()
        If AllowValid Then
            AllowValid = False
            Refs.Validate(ProgressBar1, Label1)
            Label1.Text = ""
            ProgressBar1.Value = ProgressBar1.Minimum
            AllowValid = True
        End If

    End Sub

    ''' <summary>
    ''' Import Payment Data
    ''' </summary>

    Private Sub ImportData()
        Dim aCurs As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        ' If AutoSelectPayrollID was never set, the Long default of 0 is passed.
        Refs.ImportData(AutoSelectPayrollID)
        Me.Cursor = Cursors.Default
    End Sub
End Class
