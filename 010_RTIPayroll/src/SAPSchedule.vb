''' <summary>
''' Shows an employee's SAP payment schedule for one payroll and lets the user tick the periods to
''' pay. LoadData stores the payroll, employee, payment date and previously paid IDs, then PopLV
''' fills the list from the data connection. Ticking a row is undone when that period holds a non
''' KIT working day. On closing, the ticked rows' Tag IDs replace m_SAPs and their amounts are
''' summed into Amount, so these public fields hold the selection once the form has closed.
''' </summary>
Public Class SAPSchedule

    '------------------------------------------------------------------------------------------------------------------------
    Private m_PayrollID As Integer                      ' identifify the current payroll 
    Private m_EmployeeID As Integer                     ' identify the current employee 
    Private PDate As String
    Public m_SAPs() As Integer                          ' identify the previously paid SAPs
    Public Amount As Decimal = 0
    Private IsLoading As Boolean = False
    '------------------------------------------------------------------------------------------------------------------------

#Region "Public Interface"
    '------------------------------------------------------------------------------------------------------------------------
    Public Sub LoadData(ID() As Integer, ByVal prID As Long, ByVal empID As Long, ByVal fPDate As String)
        ' load some basic component into the LVs
        IsLoading = True
        m_SAPs = ID
        ' The Long arguments are narrowed into Integer fields, so a value outside Integer range
        ' raises an overflow here.
        m_EmployeeID = empID
        m_PayrollID = prID

        lvPymtSched.DataRangeCol = 0                    ' layout 
        lvPymtSched.SortOnCol(0)                        ' Sort

        PDate = fPDate                                  ' store the without date string for the payment data
        PopLV()

        ' The setup button is offered only while no schedule rows exist.
        If lvPymtSched.Items.Count = 0 Then
            SetUpSchBtn.Visible = True
        Else
            SetUpSchBtn.Visible = False
        End If
        IsLoading = False
    End Sub
    '------------------------------------------------------------------------------------------------------------------------
#End Region

    Private Sub SAPSchedule_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' add any new sap to the payback array 
        Amount = 0
        ' With nothing ticked, m_SAPs becomes Nothing and Amount stays 0.
        If lvPymtSched.CheckedItems.Count = 0 Then
            m_SAPs = Nothing
        Else
            ' For example, three ticked rows give ReDim m_SAPs(2), which means indices 0 to 2.
            ReDim m_SAPs(lvPymtSched.CheckedItems.Count - 1)
            For n As Integer = 0 To lvPymtSched.CheckedItems.Count - 1
                m_SAPs(n) = CInt(lvPymtSched.CheckedItems(n).Tag)
                ' Column 1 holds the row's amount, so ticked rows of 10.50 and 20.00 give an
                ' Amount of 30.50; zeroing Amount first keeps a repeated close from adding twice.
                Amount += CDecS(lvPymtSched.CheckedItems(n).SubItems(1).Text)
            Next
        End If
    End Sub
    Private Sub lvPymtSched_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvPymtSched.ItemChecked
        ' dont allow selection of a period that contains a non KIT working day. if it does 
        ' then uncheck the item
        If e.Item.Checked Then
            Dim SDate As String = e.Item.SubItems(2).Text
            Dim EDate As String = e.Item.SubItems(3).Text
            ' Columns 2 and 3 hold the period's start and end dates as text. Unchecking below
            ' raises ItemChecked again with Checked False, which skips this test.
            If My.Application.DataCon.HasNonKitWorkingDay(m_PayrollID, m_EmployeeID, SDate, EDate, "SAP") Then
                e.Item.Checked = False
                MsgBox("This period contains a non KIT working day. SAP is not payable if the employee works unless it is classified as a KIT day.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, Me.Text)
            End If
        End If

    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub SAPSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lvPymtSched.DataRangeCol = 0                                ' layout 
    End Sub

    Private Sub lvPymtSched_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvPymtSched.SelectedIndexChanged
    End Sub


    Private Sub SetUpSchBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetUpSchBtn.Click
        ' start a pay schedule setup 
        Dim started As Boolean = My.Application.DataCon.HasStartDate(m_PayrollID, m_EmployeeID)
        ' SAPCalc is opened only once an employment start date exists.
        If started = False Then
            MsgBox("Please enter the employment start date before adding SAP details.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "   Add SAP")
            Exit Sub
        End If

        ' load and show the SAP calculator
        Using SD As New SAPCalc
            SD.LoadData(m_PayrollID, m_EmployeeID)
            SD.ShowDialog()
        End Using
        PopLV()
        ' The list is refilled after the calculator closes, and the button hides once rows appear.
        SetUpSchBtn.Visible = (lvPymtSched.Items.Count = 0)
    End Sub

    Private Sub PopLV()
        ' load the SAP for the period into the list view control 
        My.Application.DataCon.PopulateSAPSchedule(lvPymtSched, m_PayrollID, m_EmployeeID, m_SAPs, PDate)
        ' Amount is reset here and only totalled again when the form closes.
        Amount = 0
    End Sub

End Class
