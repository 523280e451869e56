' Lets the user choose which ASPP schedule rows to pay and returns that choice through its public
' fields. LoadData must run first, because it stores the payroll, employee, prior selection and
' pay date and then fills the list. Each newly checked row goes through two DataCon checks and is
' unchecked again if either one fails. On closing, the checked rows' Tag IDs and amounts become
' the output.
Imports VELROLIXGen.Converters
Imports SolveTo
Imports FensaVio

Public Class ASPPSchedule
    Private m_PayrollID, m_EmployeeID As Integer
    Private PDate As String
    Public m_aspps() As Integer
    ''' <summary>
    ''' Total of the checked rows' amounts, recomputed only when the form closes.
    ''' </summary>
    Public Amount As Decimal = 0.0
    Private IsLoading As Boolean = False

    ''' <summary>
    ''' Call this before ShowDialog. The Long IDs are narrowed into Integer fields, so a value
    ''' outside Integer range raises an overflow.
    ''' </summary>
    Public Sub LoadData(ByVal ID() As Integer, ByVal prID As Long, ByVal empID As Long, ByVal fPDate As String)
        'do initial load
        IsLoading = True
        m_aspps = ID
        m_EmployeeID = empID
        m_PayrollID = prID
        lvPymtSched.DataRangeCol = 0
        lvPymtSched.SortOnCol(0)
        PDate = fPDate

        'display the data
        PopLV()

        If lvPymtSched.Items.Count = 0 Then
            SetUpSchBtn.Visible = True
        Else
            SetUpSchBtn.Visible = False
        End If
        IsLoading = False
    End Sub

    Private Sub asppSchedule_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Amount = 0.0
        If lvPymtSched.CheckedItems.Count = 0 Then
            m_aspps = Nothing
        Else
            ' Rebuilt from the checked rows. For example, rows tagged 7 and 9 with amounts 50.00
            ' and 25.50 give m_aspps {7, 9} and Amount 75.50.
            ReDim m_aspps(lvPymtSched.CheckedItems.Count - 1)
            For i As Integer = 0 To lvPymtSched.CheckedItems.Count - 1
                m_aspps(i) = CDecI(lvPymtSched.CheckedItems(i).Tag)
                Amount += CDecS(lvPymtSched.CheckedItems(i).SubItems(1).Text)
            Next
        End If
    End Sub

    Private Sub lvPymtSched_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvPymtSched.ItemChecked
        If e.Item.Checked = True Then 'new item has been checked
            'must not let someone enter ASPP in a period that ends on or after the first non working day
            Dim TheID As Integer = CDecI(e.Item.Tag)
            ' Column 3 supplies the pay date tested against the first non-working day, and column
            ' 2 the current pay date for the SSP check.
            Dim PayDate As String = e.Item.SubItems(3).Text
            Dim CurPayDate As String = e.Item.SubItems(2).Text
            If My.Application.DataCon.IsAfterNonWorkingDay(m_PayrollID, m_EmployeeID, TheID, "ASPP", PayDate) = True Then
                ' Unchecking raises ItemChecked again with Checked false, which skips the checks,
                ' so the handler does not loop.
                e.Item.Checked = False
                MsgBox("ASPP cannot be paid for any period that ends on or after the first non KIT day", MsgBoxStyle.Information, Text)
                Exit Sub
            End If
            'Also need to check if there's already ssp in the same week (note: taking the date from the pay schedules
            'in case the user changes the start date of the asp after initially entering it)
            If My.Application.DataCon.DoesSSPOverlap(m_PayrollID, m_EmployeeID, CurPayDate, PayDate) = True Then

                e.Item.Checked = False
                MsgBox("ASPP cannot be paid for any week in which Statutory Sick Pay is payable.", MsgBoxStyle.Information, Text)

            End If
        End If
    End Sub

    Private Sub CloseBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub asppSchedule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lvPymtSched.DataRangeCol = 0
    End Sub

    Private Sub lvPymtSched_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvPymtSched.SelectedIndexChanged

    End Sub

    Private Sub SetUpSchBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetUpSchBtn.Click
        ' Both employee details must exist before ASPPCalc is opened.
        If My.Application.DataCon.HasPartnerDets(m_PayrollID, m_EmployeeID) = False Then
            MsgBox("The partner details need to be saved on the employee record before ASPP can be recorded", MsgBoxStyle.Information, "   Add ASPP")
            Exit Sub
        End If
        If My.Application.DataCon.HasStartDate(m_PayrollID, m_EmployeeID) = False Then
            MsgBox("Please enter the employment start date before adding ASPP details.", MsgBoxStyle.Information, "   Add ASPP")
            Exit Sub
        End If
        Dim frm As New ASPPCalc
        frm.LoadData(m_PayrollID, m_EmployeeID)
        frm.ShowDialog()
        frm.Dispose()
        ' Refills the list so that rows created in ASPPCalc appear, then hides the button once any
        ' rows exist.
        PopLV()
        SetUpSchBtn.Visible = (lvPymtSched.Items.Count = 0)

    End Sub

    Private Sub PopLV()
        My.Application.DataCon.PopulateASPPSchedule(lvPymtSched, m_PayrollID, m_EmployeeID, m_aspps, PDate)
        ' Zeroed because Amount is rebuilt from the checked rows only when the form closes.
        Amount = 0.0
    End Sub

End Class
