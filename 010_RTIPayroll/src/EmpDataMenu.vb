' A Windows Forms menu for employee or pension spreadsheet documents, where each of its four
' buttons calls one private method that hands the work to the shared Refs object. Typ picks "PEN"
' when Version.IsPension is set and "EMP" otherwise. Refs.Typ is set from Typ before a new or
' existing document is handled. Refs and AutoSelectPayrollID are public fields, and Refs must be
' assigned before any button is clicked.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports FensaVio
Imports VELROLIXGen

Public Class EmpDataMenu
    Public AutoSelectPayrollID As Long
    Public Refs As RefsCol
    Private ReadOnly Property Typ As String
        Get
            If Version.IsPension Then Return "PEN" Else Return "EMP"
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
        ' A document is created only when RTI.ValidateFolder returns True for the current type;
        ' otherwise the click does nothing.
        If RTI.ValidateFolder(Typ, "New Document") Then
            Cursor = Cursors.WaitCursor
            Refs.Typ = Typ
            Refs.NewDoc()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub ExistEmpDoc()
        ' The type is assigned before the dialog opens, so it changes even if the user cancels.
        Refs.Typ = Typ
        CDGOpen.AddExtension = True
        CDGOpen.CheckFileExists = True
        CDGOpen.Multiselect = False
        CDGOpen.DefaultExt = ".xls"
        CDGOpen.Filter = "Spreadsheet|*.xl*;*.xls;*.xla;*.xlt;*.xlm;*.xlc;*.xlw"
        CDGOpen.FilterIndex = 1
        If CDGOpen.ShowDialog() = DialogResult.OK Then
            Dim FileName As String = CDGOpen.FileName
            Cursor = Cursors.WaitCursor
            Refs.OpenDoc(FileName)
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub ValidEmp()
        ' Refs.Validate reports progress through the bar and label. Both are reset afterwards so
        ' the next run starts blank.
        Refs.Validate(ProgressBar1, Label1)
        Label1.Text = ""
        ProgressBar1.Value = ProgressBar1.Minimum
    End Sub

    Private Sub ImportData()
        ' Unlike the document actions, this does not set Refs.Typ, so Refs keeps whatever type was
        ' last assigned.
        Refs.ImportData(AutoSelectPayrollID)
    End Sub

End Class
