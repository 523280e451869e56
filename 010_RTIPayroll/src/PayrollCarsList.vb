''' <summary>
''' Shows the car records for one employee on one payroll, with the employee's name and works number
''' in the header. LoadData must run first: it stores the payroll and employee IDs that every later
''' list refresh and editor dialog uses. Add, View and double-click each open a PayrolledCar dialog
''' modally and then reload the list.
''' </summary>
Public Class PayrollCarsList

    Protected PayrollID As Long
    Protected EmployeeID As Long
    Protected x As Integer, y As Integer

    Public Sub LoadData(prID As Long, empID As Long)
        PayrollID = prID
        EmployeeID = empID
        Dim EmpName As String = ""
        Dim WrksNo As String = ""
        My.Application.DataCon.PopulateHeader(prID, empID, EmpName, WrksNo, "")

        EmployeeName.Text = EmpName
        WorkNo.Text = WrksNo

        LoadLists()

    End Sub

    Private Sub CloseBtn_Click(sender As System.Object, e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub AddBtn_Click(sender As System.Object, e As System.EventArgs) Handles AddBtn.Click
        Dim IsDupl As Integer = 1

        Dim CarRec As New PayrolledCar
        ' A record ID of 0 opens the PayrolledCar dialog on a new record rather than an existing
        ' one.
        CarRec.LoadRec(PayrollID, EmployeeID, 0)
        CarRec.ShowDialog()
        CarRec.Dispose()

        If IsDupl <> 0 Then
            LoadLists()
        End If


    End Sub

    Private Sub LoadLists()

        My.Application.DataCon.PopulatePayrolledCarsLv(lvRecs, PayrollID, EmployeeID)
    End Sub

    Private Sub ViewBtn_Click(sender As System.Object, e As System.EventArgs) Handles ViewBtn.Click
        If lvRecs.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        ' Each list row's Tag holds the ID of its car record, which is passed to the dialog.
        Dim ID As Integer = CDecI(lvRecs.SelectedItems(0).Tag)

        Dim CarRec As New PayrolledCar
        CarRec.LoadRec(PayrollID, EmployeeID, ID)
        CarRec.ShowDialog()
        CarRec.Dispose()

        LoadLists()

    End Sub

    Private Sub lvRecs_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lvRecs.DoubleClick
        Dim LVhTis As ListViewHitTestInfo
        ' The double-click event carries no coordinates, so the hit test uses the last pointer
        ' position stored by lvRecs_MouseMove.
        LVhTis = lvRecs.HitTest(x, y)
        If Not LVhTis.Item Is Nothing Then
            LVhTis.Item.Selected = True
            ViewBtn_Click(sender, e)
        End If


    End Sub

    Private Sub lvRecs_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lvRecs.MouseMove
        x = e.X
        y = e.Y
    End Sub

End Class
