''' <summary>
''' Lists one employee's statutory payment records of a single type at a time and opens the matching
''' calculation dialog to add, view or delete a record. LoadData must run before the form is used,
''' because it stores the payroll and employee ids that every handler reads, fills the header labels
''' and selects "SMP". The option handlers call ShowData, which sets SelectedTyp and rebuilds the
''' list through LoadLists. SelectedTyp then decides which dialog, delete call, columns and data
''' source apply. Once a dialog closes or a delete is confirmed, the list is reloaded so the change
''' shows.
''' </summary>
Public Class StatPayt

  Protected PayrollID As Integer
  Protected EmployeeID As Integer
  ''' <summary>
  ''' Holds one of "SMP", "OSPP", "ASPP", "ShPP", "SAP" or "SSP"; for any other value, add and view
  ''' open nothing and LoadLists adds no columns or rows.
  ''' </summary>
  Protected SelectedTyp As String = "SMP"

  Public Sub LoadData(ByVal prID As Integer, ByVal empID As Integer)
    PayrollID = prID
    EmployeeID = empID

    Dim empName As String = ""
    Dim wrkNo As String = ""

    ' empName and wrkNo start empty and are read back after this call to fill the header labels.
    My.Application.DataCon.PopulateHeader(prID, empID, empName, wrkNo, "")
    EmployeeName.Text = empName
    WorkNo.Text = wrkNo

    ' Starts on "SMP", matching the field's default, so the list and columns agree with
    ' SelectedTyp from the start.
    ShowData("SMP")
  End Sub


  Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles CloseBtn.Click
    Close()
  End Sub


  Private Sub AddBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddBtn.Click
    ' OK stays True for every known type, even when a check below stops the dialog, so the list is
    ' still reloaded; only an unknown type skips the reload.
    Dim OK As Boolean = True

    Select Case SelectedTyp
      Case "SMP"
        ' Only SMP has a gender check, and it runs before the start-date check, so for "M" only
        ' the gender message appears.
        If My.Application.DataCon.GetEmployeeGender(PayrollID, EmployeeID) = "M" Then
          MsgBox("SMP cannot be added for a male.", MsgBoxStyle.Information, "   Add SMP")
          Exit Select
        End If

        If Not My.Application.DataCon.HasStartDate(PayrollID, EmployeeID) Then
          MsgBox("Please enter the employment start date before adding SMP details.", MsgBoxStyle.Information, "   Add SMP")
          Exit Select
        End If

        ' Two-argument LoadData is the add path; the view path passes a record id as a third
        ' argument.
        Dim prw As New SMPCalc
        prw.LoadData(PayrollID, EmployeeID)
        prw.ShowDialog()

      Case "OSPP"
        If Not My.Application.DataCon.HasStartDate(PayrollID, EmployeeID) Then
          MsgBox("Please enter the employment start date before adding SPP details.", MsgBoxStyle.Information, "   Add SPP")
          Exit Select
        End If
        Dim prw As New SPPCalc
        prw.LoadData(PayrollID, EmployeeID)
        prw.ShowDialog()

      Case "ASPP"

        ' Partner details are checked before the start date, so an employee missing both sees only
        ' the partner message.
        If Not My.Application.DataCon.HasPartnerDets(PayrollID, EmployeeID) Then
          MsgBox("The partner details need to be saved on the employee record before ASPP can be recorded", MsgBoxStyle.Information, "   Add ASPP")
          Exit Select
        End If
        If Not My.Application.DataCon.HasStartDate(PayrollID, EmployeeID) Then
          MsgBox("Please enter the employment start date before adding ASPP details.", MsgBoxStyle.Information, "   Add ASPP")
          Exit Select
        End If
        Dim prw2 As New ASPPCalc
        prw2.LoadData(PayrollID, EmployeeID)
        prw2.ShowDialog()

      Case "ShPP"

        If Not My.Application.DataCon.HasPartnerDets(PayrollID, EmployeeID) Then
          MsgBox("The partner details need to be saved on the employee record before ShPP can be recorded", MsgBoxStyle.Information, "   Add ShPP")
          Exit Select
        End If
        If Not My.Application.DataCon.HasStartDate(PayrollID, EmployeeID) Then
          MsgBox("Please enter the employment start date before adding ShPP details.", MsgBoxStyle.Information, "   Add ShPP")
          Exit Select
        End If
        Dim prw As New ShPPCalc
        prw.LoadData(PayrollID, EmployeeID)
        prw.ShowDialog()

      Case "SAP"
        If Not My.Application.DataCon.HasStartDate(PayrollID, EmployeeID) Then
          MsgBox("Please enter the employment start date before adding SAP details.", MsgBoxStyle.Information, "   Add SAP")
          Exit Select
        End If
        Dim prw As New SAPCalc
        prw.LoadData(PayrollID, EmployeeID)
        prw.ShowDialog()

      Case "SSP"
        If Not My.Application.DataCon.HasStartDate(PayrollID, EmployeeID) Then
          MsgBox("Please enter the employment start date before adding SSP details.", MsgBoxStyle.Information, "   Add SSP")
          Exit Select
        End If
        ' SSPCalc takes its ids through properties, and LoadRec("") starts a new record, whereas
        ' view passes the record id as text.
        Dim prw2 As New SSPCalc
        prw2.EmployeeID = EmployeeID
        prw2.PayrollID = PayrollID
        prw2.LoadRec("")
        prw2.ShowDialog()

      Case Else
        OK = False
    End Select

    If OK Then LoadLists()


  End Sub

  Private Sub ShowData(ByVal opt As String)

    SelectedTyp = opt
    LoadLists()
    
  End Sub

  ''' <summary>
  ''' Headers are rebuilt first so the columns match the type before DataCon fills lvRecs with that
  ''' type's records.
  ''' </summary>
  Private Sub LoadLists()
    SetColumnsHeaders()

    Select Case SelectedTyp
      Case "SMP"
        My.Application.DataCon.ListSMPRecForEmployee(lvRecs, PayrollID, EmployeeID)
      Case "OSPP"
        My.Application.DataCon.ListOSPPRecForEmployee(lvRecs, PayrollID, EmployeeID)
      Case "ASPP"
        My.Application.DataCon.ListASPPRecForEmployee(lvRecs, PayrollID, EmployeeID)
      Case "SAP"
        My.Application.DataCon.ListSAPRecForEmployee(lvRecs, PayrollID, EmployeeID)
      Case "SSP"
        My.Application.DataCon.ListSSPRecForEmployee(lvRecs, PayrollID, EmployeeID)
      Case "ShPP"
        My.Application.DataCon.ListShPPRecForEmployee(lvRecs, PayrollID, EmployeeID)
    End Select

  End Sub

  Private Sub DeleteBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteBtn.Click
    Dim Selected As Integer

    ' Needs exactly one selected row, so neither zero rows nor a multi-selection deletes anything.
    If lvRecs.SelectedItems.Count <> 1 Then Exit Sub
    ' The selected item's Tag carries the record id, which is converted to an Integer through
    ' Converters.CDecI.
    Selected = Converters.CDecI(CStr(lvRecs.SelectedItems(0).Tag))
    ' DefaultButton2 makes No the default answer, so pressing Enter does not delete.
    If MsgBox("Are you sure that you wish to delete?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "   Delete") = MsgBoxResult.Yes Then
      ' SSP records have their own delete call, while the other five types share DeleteStatRec,
      ' which takes the type code.
      If SelectedTyp = "SSP" Then
        My.Application.DataCon.DeleteSSPRec(PayrollID, EmployeeID, Selected)
        LoadLists()
      Else
        My.Application.DataCon.DeleteStatRec(SelectedTyp, PayrollID, EmployeeID, Selected)
        LoadLists()
      End If
      LoadLists()
    End If
  End Sub

  Private Sub SetColumnsHeaders()
    ' Clearing first stops a type switch from appending new columns after the old ones.
    lvRecs.Columns.Clear()

    Select Case SelectedTyp
      Case "SMP"
        lvRecs.Columns.Add("Start Date", 100, HorizontalAlignment.Left)
        lvRecs.Columns.Add("Expected Date of Birth ", 145, HorizontalAlignment.Left)

      Case "OSPP"
        ' OSPP, ASPP and ShPP use the same three columns and widths.
        lvRecs.Columns.Add("For Birth/Adoption", 100, HorizontalAlignment.Left)
        lvRecs.Columns.Add("Start Date", 92, HorizontalAlignment.Left)
        lvRecs.Columns.Add("Expected DOB/Match Notified Date", 186, HorizontalAlignment.Left)
      Case "ASPP"
        lvRecs.Columns.Add("For Birth/Adoption", 100, HorizontalAlignment.Left)
        lvRecs.Columns.Add("Start Date", 92, HorizontalAlignment.Left)
        lvRecs.Columns.Add("Expected DOB/Match Notified Date", 186, HorizontalAlignment.Left)
      Case "SAP"
        lvRecs.Columns.Add("Start Date", 100, HorizontalAlignment.Left)
        lvRecs.Columns.Add("Match Notified Date", 145, HorizontalAlignment.Left)
      Case "SSP"
        lvRecs.Columns.Add("PIW Start Date", 125, HorizontalAlignment.Left)
        lvRecs.Columns.Add("PIW End Date", 125, HorizontalAlignment.Left)
        lvRecs.SortOnCol(1)
      Case "ShPP"
        lvRecs.Columns.Add("For Birth/Adoption", 100, HorizontalAlignment.Left)
        lvRecs.Columns.Add("Start Date", 92, HorizontalAlignment.Left)
        lvRecs.Columns.Add("Expected DOB/Match Notified Date", 186, HorizontalAlignment.Left)

    End Select

  End Sub


  Private Sub ViewBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewBtn.Click
    Dim Selected As Integer
    Dim OK As Boolean = True

    ' As with delete, only a single selected row opens a record.
    If lvRecs.SelectedItems.Count <> 1 Then Exit Sub
    Selected = Converters.CDecI(CStr(lvRecs.SelectedItems(0).Tag))

    Select Case SelectedTyp
      Case "SMP"
        Dim prw As New SMPCalc
        prw.LoadData(PayrollID, EmployeeID, Selected)
        prw.ShowDialog()

      Case "OSPP"
        Dim prw As New SPPCalc
        prw.LoadData(PayrollID, EmployeeID, Selected)
        prw.ShowDialog()

      Case "ASPP"
        Dim prw As New ASPPCalc
        prw.LoadData(PayrollID, EmployeeID, Selected)
        prw.ShowDialog()

      Case "SAP"
        Dim prw As New SAPCalc
        prw.LoadData(PayrollID, EmployeeID, Selected)
        prw.ShowDialog()

      ' SSP gets its ids the same way as on add, but LoadRec now receives the selected id as a
      ' string, for example 42 becomes "42".
      Case "SSP"
        Dim prw As New SSPCalc
        prw.EmployeeID = EmployeeID
        prw.PayrollID = PayrollID
        prw.LoadRec(CStr(Selected))
        prw.ShowDialog()

      Case "ShPP"
        Dim prw As New ShPPCalc
        prw.LoadData(PayrollID, EmployeeID, Selected)
        prw.ShowDialog()

      Case Else
        OK = False
    End Select

    ' Reloads after the dialog closes so any edit made there shows in the list.
    If OK Then LoadLists()
  End Sub

  Private Sub StatPayt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub

  Private Sub optSMP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSMP.CheckedChanged
    ShowData("SMP")
  End Sub

  Private Sub optSAP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSAP.CheckedChanged
    ShowData("SAP")
  End Sub

  Private Sub optSPP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSPP.CheckedChanged
    ' The SPP option maps to the code "OSPP", which is the code LoadLists, AddBtn and ViewBtn test
    ' for.
    ShowData("OSPP")
  End Sub

  Private Sub optShPP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optShPP.CheckedChanged
    ShowData("ShPP")
  End Sub

  Private Sub optSSP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSSP.CheckedChanged
    ShowData("SSP")
  End Sub
End Class
