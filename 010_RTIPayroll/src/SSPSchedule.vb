''' <summary>
''' Dialog for ticking this period's SSP instalments. After it closes the caller reads m_SSPS and
''' Amount, which are rebuilt from the ticked rows.
''' </summary>
Public Class SSPSchedule

    '------------------------------------------------------------------------------------------------------------------------
    Private m_PayrollID As Integer                      ' identifify the current payroll 
    Private m_EmployeeID As Integer                     ' identify the current employee 
    Private PDate As String
    Public m_SSPS() As Integer                          ' identify the previously paid SSPs
    Public Amount As Decimal = 0
    Private IsLoading As Boolean = False
    '------------------------------------------------------------------------------------------------------------------------

#Region "Public Interface"
    '------------------------------------------------------------------------------------------------------------------------
    Public Sub LoadData(ID() As Integer, ByVal prID As Long, ByVal empID As Long, ByVal fPDate As String)
        ' load some basic component into the LVs 
        IsLoading = True
        ' The caller's array is held by reference. Closing ReDims m_SSPS into a new array, so the
        ' caller's original array is left unchanged.
        m_SSPS = ID
        m_EmployeeID = empID
        m_PayrollID = prID

        lvPymtSched.DataRangeCol = 0                    ' layout 
        lvPymtSched.SortOnCol(0)                        ' Sort

        PDate = fPDate                                  ' store the without date string for the payment data

        PopLV()
        IsLoading = False
    End Sub
    '------------------------------------------------------------------------------------------------------------------------
#End Region

    Private Sub SSPSchedule_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' add any new ssp to the payback array 
        Amount = 0
        ' With nothing ticked the result is Nothing, not an empty array, so callers must test for
        ' Nothing.
        If lvPymtSched.CheckedItems.Count = 0 Then
            m_SSPS = Nothing
        Else
            ReDim m_SSPS(lvPymtSched.CheckedItems.Count - 1)
            For n As Integer = 0 To lvPymtSched.CheckedItems.Count - 1
                ' Each row's Tag must convert to Integer because it is returned as the instalment
                ' ID.
                m_SSPS(n) = CInt(lvPymtSched.CheckedItems(n).Tag)
                ' The total is taken from the amount column's displayed text, so that text must
                ' stay convertible to Decimal.
                Amount += CDecS(lvPymtSched.CheckedItems(n).SubItems(1).Text)
            Next
        End If
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub SSPSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lvPymtSched.DataRangeCol = 0                                ' layout 
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' display the start and end date input form, then sort out the selection based upon the response
        Dim GD As New GetDates
        If GD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fDate As Date = GD.StartDate.Date
            Dim tDate As Date = GD.EndDate.Date

            For Each itm As ListViewItem In lvPymtSched.Items
                ' Both ends are inclusive. Rows outside the range are unticked, so the range
                ' replaces any earlier ticks. For a range from 1 to 31 March, a row dated 31 March
                ' is ticked.
                If CDate(itm.Text) >= fDate And CDate(itm.Text) <= tDate Then
                    itm.Checked = True
                Else
                    itm.Checked = False
                End If

            Next
        End If

    End Sub

    Private Sub PopLV()

        ' load the SSP for the period into the list view control 
        My.Application.DataCon.PopulateSSPSchedule(lvPymtSched, m_PayrollID, m_EmployeeID, m_SSPS, PDate)
        Amount = 0

        ' Both buttons sit at the same position, so exactly one is shown: setup when there is no
        ' schedule, date selection otherwise.
        If lvPymtSched.Items.Count = 0 Then
            SetUpSchBtn.Visible = True
            Button1.Visible = False
        Else
            Button1.Visible = True
            SetUpSchBtn.Visible = False
        End If
    End Sub

    Private Sub SetUpSchBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetUpSchBtn.Click
        ' start a pay schedule setup 
        Dim started As Boolean = My.Application.DataCon.HasStartDate(m_PayrollID, m_EmployeeID)
        If started = False Then
            MsgBox("Please enter the employment start date before adding SSP details.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "   Add SSP")
            Exit Sub
        End If

        ' load and show the SSP calculator
        Dim SD As New SSPCalc() With {.EmployeeID = m_EmployeeID, .PayrollID = m_PayrollID}
        SD.LoadRec("")
        SD.ShowDialog()
        SD.Dispose()
        ' Reload so a schedule created in the calculator appears and the buttons switch over.
        PopLV()
    End Sub
End Class
