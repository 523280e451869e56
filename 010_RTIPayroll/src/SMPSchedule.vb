''' <summary>
''' Shows the SMP payment periods for one employee on one payroll and lets the user tick which of
''' them to pay. LoadData must be called first: it stores the payroll and employee IDs, fills the
''' list through the data connection, and shows the setup button only when no periods exist. Ticking
''' a period is undone if that period holds a non-KIT working day. On closing, the ticked rows' tags
''' and amounts are written back to m_smps and Amount, where the caller reads them.
''' </summary>
Public Class SMPSchedule
    Private m_PayrollID As Integer
    Private m_EmployeeID As Integer
    Public m_smps() As Integer
    Public Amount As Decimal = 0
    Private IsLoading As Boolean = False
    Public Sub LoadData(ByVal ID() As Integer, ByVal prID As Long, ByVal empID As Long)
        IsLoading = True
        m_smps = ID
        m_EmployeeID = CInt(empID)
        m_PayrollID = CInt(prID)
        ' Sorts the list on the first column before it is filled.
        lvPymtSched.DataRangeCol = 0
        lvPymtSched.SortOnCol(0)
        Me.PopLV()
        If lvPymtSched.Items.Count = 0 Then
            SetUpSchBtn.Visible = True
        Else
            SetUpSchBtn.Visible = False
        End If
        IsLoading = False
    End Sub
    Private Sub SMPSchedule_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Record the @ of SMPs in the schedule list view.
        Amount = 0
        Dim I As Integer
        ' With nothing ticked m_smps becomes Nothing rather than an empty array, so callers must
        ' test for Nothing.
        If lvPymtSched.CheckedItems.Count = 0 Then
            m_smps = Nothing
        Else
            ReDim m_smps(lvPymtSched.CheckedItems.Count - 1)
            For I = 0 To lvPymtSched.CheckedItems.Count - 1
                m_smps(I) = CInt(lvPymtSched.CheckedItems(I).Tag)
                ' Column 1 holds the period amount, so two ticked rows of 150.00 each give an
                ' Amount of 300.00.
                Amount += CDecS(lvPymtSched.CheckedItems(I).SubItems(1).Text)
            Next
        End If

    End Sub

    Private Sub lvPymtSched_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvPymtSched.ItemChecked
        If e.Item.Checked Then
            ' Columns 2 and 3 hold the period start and end dates, which are passed on as text.
            Dim SD As String = e.Item.SubItems(2).Text
            Dim ED As String = e.Item.SubItems(3).Text
            If My.Application.DataCon.HasNonKitWorkingDay(m_PayrollID, m_EmployeeID, SD, ED, "SMP") Then
                ' Unticking raises ItemChecked again, but Checked is then False, so the check does
                ' not repeat.
                e.Item.Checked=False
                MsgBox("This period contains a non KIT working day. SMP is not payable if the employee works unless it is classified as a KIT day.", MsgBoxStyle.Information, Text)
            End If
        End If
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub SMPSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lvPymtSched.DataRangeCol = 0
    End Sub
    Private Sub PopLV()
        My.Application.DataCon.PopulateSMPSchedule(lvPymtSched, m_PayrollID, m_EmployeeID, m_smps)
        ' Amount is only totalled again when the form closes.
        Amount = 0
    End Sub

    Private Sub SetUpSchBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetUpSchBtn.Click
        ' Gender and start date are both checked before the calculator is opened, and either
        ' failure stops with a message.
        If My.Application.DataCon.GetEmployeeGender(m_PayrollID, m_EmployeeID)="M" then
            MsgBox ("SMP cannot be added for a male.",MsgBoxStyle.Information, "   Add SMP")
            Exit Sub
        End If 
        if not My.Application.DataCon.HasStartDate(m_PayrollID, m_EmployeeID) Then
            MsgBox ("Please enter the employment start date before adding SMP details.",MsgBoxStyle.Information, "   Add SMP")
            Exit Sub
        End If 
        Dim SMC As New SMPCalc
        SMC.LoadData(m_PayrollID, m_EmployeeID)
        SMC.ShowDialog
        SMC.Dispose()
        PopLV()
        ' Hides the button once the calculator has produced schedule rows.
        SetUpSchBtn.Visible = (lvPymtSched.Items.Count = 0)
    End Sub
End Class
