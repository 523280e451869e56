''' <summary>
''' Lets the user tick which statutory pay periods to pay from an employee's ShPP schedule for one
''' payroll. LoadData stores the context and pre-selected period IDs, then fills the list through
''' PopLV. Each tick is checked against non-working days and Statutory Sick Pay, and refused ticks
''' are undone. When the form closes, the checked rows are turned into public results: m_ShPPs holds
''' their IDs and Amount holds their total. If the list is empty, a button lets the user set up a
''' schedule first.
''' </summary>
Public Class ShPPSchedule

    Dim m_PayrollID As Integer
    Dim m_EmployeeID As Integer
    Dim PDate As String
    ''' <summary>
    ''' On entry this holds the IDs passed to LoadData. After closing it holds the checked rows'
    ''' IDs, or Nothing when no row is checked.
    ''' </summary>
    Public m_ShPPs() As Integer
    ''' <summary>
    ''' Stays 0 until the form closes, because PopLV resets it and only FormClosing adds up the
    ''' checked rows.
    ''' </summary>
    Public Amount As Decimal = 0@
    Dim IsLoading As Boolean = False

    Public Sub LoadData(ByVal ID() As Integer, prID As Long, empID As Long, fPDate As String)
        IsLoading = True
        m_ShPPs = ID
        m_EmployeeID = empID
        m_PayrollID = prID
        lvPymtSched.DataRangeCol = 0
        lvPymtSched.SortOnCol(0)
        PDate = fPDate
        PopLV()

        If lvPymtSched.Items.Count = 0 Then
            SetUpSchBtn.Visible = True
        Else
            SetUpSchBtn.Visible = False
        End If
        IsLoading = False
    End Sub

    Private Sub ShPPSchedule_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Amount is rebuilt from scratch here. For example, checked rows with 100.00 and 50.50 in
        ' column 1 give an Amount of 150.50 and a two-element m_ShPPs.
        Amount = 0
        If lvPymtSched.CheckedItems.Count = 0 Then
            m_ShPPs = Nothing
        Else
            ReDim m_ShPPs(lvPymtSched.CheckedItems.Count - 1)

            For i As Integer = 0 To lvPymtSched.CheckedItems.Count - 1
                m_ShPPs(i) = CDecI(lvPymtSched.CheckedItems(i).Tag)
                Amount += CDecS(lvPymtSched.CheckedItems(i).SubItems(1).Text)
            Next
        End If


    End Sub

    Private Sub lvPymtSched_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvPymtSched.ItemChecked
        ' Only a newly checked row is validated; unchecking never needs a check.
        If e.Item.Checked = False Then
            Exit Sub
        End If

        Dim LVI As Integer = CDecI(e.Item.Tag)
        ' Column 3 holds the period end date and column 2 its start date. Both go to the data
        ' layer as text.
        Dim EndDate As String = e.Item.SubItems(3).Text
        Dim sDate As String = e.Item.SubItems(2).Text

        If My.Application.DataCon.IsAfterNonWorkingDay(m_PayrollID, m_EmployeeID, LVI, "ShPP", EndDate) Then
            ' Setting Checked to False raises ItemChecked again, but that second call exits at the
            ' unchecked test above.
            e.Item.Checked = False
            MsgBox("ShPP cannot be paid for any period that ends on or after the first non KIT day", MsgBoxStyle.Information, Text)
            Exit Sub
        End If

        If My.Application.DataCon.DoesSSPOverlap(m_PayrollID, m_EmployeeID, sDate, EndDate) Then
            e.Item.Checked = False
            MsgBox("ShPP cannot be paid for any week in which Statutory Sick Pay is payable.", MsgBoxStyle.Information, Text)
        End If

    End Sub

    Private Sub CloseBtn_Click(sender As System.Object, e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub ShPPSchedule_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        lvPymtSched.DataRangeCol = 0

    End Sub

    Private Sub lvPymtSched_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvPymtSched.SelectedIndexChanged

    End Sub

    Private Sub SetUpSchBtn_Click(sender As System.Object, e As System.EventArgs) Handles SetUpSchBtn.Click
        ' Both the partner details and the employment start date must already be saved before the
        ' ShPPCalc dialog can create a schedule.
        If My.Application.DataCon.HasPartnerDets(m_PayrollID, m_EmployeeID) = False Then
            MsgBox("The partner details need to be saved on the employee record before ShPP can be recorded", MsgBoxStyle.Information, "   Add ShPP")
            Exit Sub
        End If

        If My.Application.DataCon.HasStartDate(m_PayrollID, m_EmployeeID) = False Then
            MsgBox("Please enter the employment start date before adding ShPP details.", MsgBoxStyle.Information, "   Add ShPP")
            Exit Sub
        End If

        Dim PDets As New ShPPCalc
        PDets.LoadData(m_PayrollID, m_EmployeeID)
        PDets.ShowDialog()
        PDets.Dispose()
        PopLV()
        ' The setup button stays visible only while the schedule is still empty after the dialog
        ' closes.
        SetUpSchBtn.Visible = (lvPymtSched.Items.Count = 0)

    End Sub

    Private Sub PopLV()
        ' The current m_ShPPs and PDate are passed to the data layer along with the list and the
        ' payroll and employee IDs.
        My.Application.DataCon.PopulateShPPSchedule(lvPymtSched, m_PayrollID, m_EmployeeID, m_ShPPs, PDate)
        Amount = 0

    End Sub


End Class
