''' <summary>
''' Lets the user tick entries in a payment schedule list for one payroll and employee. LoadData
''' must run before the form is shown, because it stores the IDs and date that PopLV passes to the
''' data layer to fill the list. When the list is empty, a button opens SPPCalc to build a schedule
''' and then refills the list. On closing, the ticked rows replace m_OSPPS and set Amount.
''' </summary>
Public Class OSPPSchedule

    Private m_PayrollID As Integer
    Private m_EmployeeID As Integer
    Private PDate As String
    Public m_OSPPS() As Integer
    Public Amount As Decimal = 0D
    Private IsLoading As Boolean = False

    Public Sub LoadData(ID() As Integer, prID As Long, empID As Long, fPDate As String)
        IsLoading = True
        m_OSPPS = ID
        ' CInt throws an OverflowException if either Long value is outside the Integer range.
        m_EmployeeID = CInt(empID)
        m_PayrollID = CInt(prID)
        lvPymtSched.DataRangeCol = 0
        lvPymtSched.SortOnCol(0)
        PDate = fPDate
        Call PopLV()
        If lvPymtSched.Items.Count = 0 Then
            SetUpSchBtn.Visible = True
        Else
            SetUpSchBtn.Visible = False
        End If
        IsLoading = False
    End Sub

    Private Sub OSPPSchedule_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Amount = 0D
        ' With nothing ticked, callers get Nothing rather than an empty array.
        If lvPymtSched.CheckedItems.Count = 0 Then
            m_OSPPS = Nothing
        Else
            ' ReDim without Preserve drops the IDs passed to LoadData; for example, three ticked
            ' rows give indices 0 to 2.
            ReDim m_OSPPS(lvPymtSched.CheckedItems.Count - 1)
            For i As Integer = 0 To lvPymtSched.CheckedItems.Count - 1
                m_OSPPS(i) = CDecI(CStr(lvPymtSched.CheckedItems(i).Tag))
                ' Amount is the sum of the second column of the ticked rows.
                Amount += CDecS(lvPymtSched.CheckedItems(i).SubItems(1).Text)
            Next i
        End If
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub SMPSchedule_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lvPymtSched.DataRangeCol = 0
    End Sub

    Private Sub lvPymtSched_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvPymtSched.SelectedIndexChanged

    End Sub

    Private Sub SetUpSchBtn_Click(sender As Object, e As EventArgs) Handles SetUpSchBtn.Click
        ' A schedule cannot be set up until the employment start date exists.
        If My.Application.DataCon.HasStartDate(m_PayrollID, m_EmployeeID) = False Then
            MsgBox("Please enter the employment start date before adding SPP details.", MsgBoxStyle.Information, "   Add SPP")
        Else
            Dim sppdlg As New SPPCalc
            Call sppdlg.LoadData(m_PayrollID, m_EmployeeID)
            sppdlg.ShowDialog()
            sppdlg.Dispose()
            Call PopLV()
            SetUpSchBtn.Visible = (lvPymtSched.Items.Count = 0)
        End If
    End Sub

    Private Sub PopLV()
        Call My.Application.DataCon.PopulateOSPPSchedule(lvPymtSched, m_PayrollID, m_EmployeeID, m_OSPPS, PDate)
        ' Amount stays zero until the closing handler totals the ticked rows.
        Amount = 0D
    End Sub
End Class
