' A Windows Forms dialog that runs the payroll year-end process for one chosen payroll or for
' every payroll in the list. The end date is held in three text boxes and read through the
' EndDateString and EndDate properties, and every step of the run reads it. ProcBtn_Click
' validates the input, asks for confirmation, then calls ProcessEndOfYear once per payroll.
' ProcessEndOfYear runs a fixed chain of steps: due check, submission check, recalculation, P60
' creation, archiving, deletion and updates. Each step shows any exception in a message box and
' returns False, which halts the rest of the chain for that payroll. The P60 print button is
' enabled only when every payroll succeeds.
Imports AlveNia
Imports SolveTo
Imports VELROLIXGen
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class ProcYrEnd
    Inherits System.Windows.Forms.Form

    Protected Property EndDateString() As String
        Get
            ' Returns "" unless all three boxes are filled and the joined year-month-day text
            ' parses as a date. For example, 2024, 04, 31 joins to "2024-04-31", which fails
            ' IsDate and yields "".
            Dim xE As String = ""
            If txtDay.Text <> "" And txtMonth.Text <> "" And txtYear.Text <> "" Then
                xE = txtYear.Text & "-" & txtMonth.Text & "-" & txtDay.Text
                If Not IsDate(xE) Then xE = ""
            End If
            Return xE
        End Get
        Set(ByVal value As String)
            ' The day is set to "05" first, and EndDate then overwrites all three boxes when the
            ' value parses. A value that does not parse leaves month and year blank, so the getter
            ' returns "".
            txtDay.Text = "05"
            txtMonth.Text = ""
            txtYear.Text = ""
            If IsDate(value) Then EndDate = CDate(value)
        End Set
    End Property
    Protected Property EndDate() As Date
        Get
            ' Val of an empty box gives 0, and New Date then throws. ProcBtn_Click checks
            ' EndDateString before any step reads this property.
            Return New Date(Val(txtYear.Text), Val(txtMonth.Text), Val(txtDay.Text))
        End Get
        Set(ByVal value As Date)
            txtDay.Text = Format(value.Day, "00")
            txtMonth.Text = Format(value.Month, "00")
            txtYear.Text = Format(value.Year, "0000")
        End Set
    End Property

    Private ReadOnly Property SelectedPayrollID() As Long
        Get
            ' Gives 0 in all-payrolls mode or when nothing is selected. It is passed as-is to the
            ' P60 print dialog.
            Dim xPrID As Long
            xPrID = 0
            If optSingle.Checked Then
                If cboPayrolls.SelectedIndex >= 0 Then
                    xPrID = GetItemData(cboPayrolls, cboPayrolls.SelectedIndex)
                End If
            End If
            Return xPrID
        End Get

    End Property
    Private ReadOnly Property SelectedPayrollIDs() As Long()
        Get
            Dim j As Long
            Dim res() As Long
            ' In single mode with no selection the array is never dimensioned and stays Nothing.
            ' ProcBtn_Click tests for that.
            j = -1

            If optSingle.Checked Then
                If cboPayrolls.SelectedIndex >= 0 Then
                    j = j + 1
                    ReDim Preserve res(j)
                    res(j) = GetItemData(cboPayrolls, cboPayrolls.SelectedIndex)
                End If
            Else
                j = cboPayrolls.Items.Count - 1
                ReDim Preserve res(j)
                For i As Integer = 0 To cboPayrolls.Items.Count - 1
                    res(i) = GetItemData(cboPayrolls, i)
                Next i
            End If

            Return res
        End Get
    End Property
    Private ReadOnly Property SelectedPayrollName() As String()
        Get
            Dim j As Long
            Dim res() As String
            j = -1

            If optSingle.Checked Then
                If cboPayrolls.SelectedIndex >= 0 Then
                    j = j + 1
                    ReDim Preserve res(j)
                    res(j) = cboPayrolls.Items(cboPayrolls.SelectedIndex).ToString
                End If
            Else
                ' Fills the same positions as SelectedPayrollIDs, so each name lines up with its
                ' ID by index.
                j = cboPayrolls.Items.Count - 1
                ReDim Preserve res(j)
                For i As Integer = 0 To cboPayrolls.Items.Count - 1
                    res(i) = cboPayrolls.Items(i).ToString
                Next i
            End If

            Return res
        End Get
    End Property
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Private Sub ProcYrEnd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        My.Application.DataCon.PopulatePRCB(cboPayrolls, True)
        SetOpts()
        ' Defaults the end date to 5 April of the current year.
        EndDate = CDate(New Date(Now.Year, 4, 5))
    End Sub

    Private Sub SetOpts()
        cboPayrolls.Enabled = optSingle.Checked
    End Sub

    Private Sub ProcBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcBtn.Click
        Dim PRIDs() As Long
        Dim PRNames() As String

        ' The button stays disabled for the whole run because DoEvents calls during processing let
        ' further clicks through.
        ProcBtn.Enabled = False
        If optSingle.Checked And cboPayrolls.SelectedIndex < 0 Then
            MsgBox("Please select the payroll to perform the year end process on.", MsgBoxStyle.Exclamation, "   Process Year End")
        ElseIf EndDateString = "" Then
            MsgBox("Please enter a tax year end date", MsgBoxStyle.Exclamation, "   Process Year End")
        ElseIf MsgBox("We recommend taking a back up of the data before proceeding.  Are you sure that you want to perform the year end process?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "   Process Year End") = MsgBoxResult.Yes Then

            PRIDs = SelectedPayrollIDs
            PRNames = SelectedPayrollName
            If PRIDs IsNot Nothing Then
                Dim Success As Boolean = True
                ' A failed payroll does not stop the loop, so the remaining payrolls are still
                ' processed.
                For i As Long = 0 To UBound(PRIDs)
                    If Not ProcessEndOfYear(PRIDs(i), PRNames(i)) Then Success = False
                Next i
                If Success Then
                    PrintP60sBtn.Enabled = True
                End If
            End If

        End If

        ProcBtn.Enabled = True
    End Sub

    Private Sub CancelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Close()
    End Sub

    Private Function IsProcessDue(ByVal prID As Integer) As Boolean
        Dim xRes As Boolean
        Dim xD As String
        xRes = False
        Try
            ' Any exception, such as an unparseable stored date, is shown and counts as not due.
            xD = My.Application.DataCon.GetPayroll(prID, Nothing).CurrTaxYrEndDate
            ' A payroll with no stored end date is treated as ending on 5 April 2014.
            If xD = "" Then xD = "2014-04-05"
            ' The process is due only when the stored end date equals the date entered on the
            ' form.
            If CDate(xD) = EndDate Then xRes = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Process Year End")
        End Try


        Return xRes

    End Function
    Private Function ProcessEndOfYear(ByVal id As Long, ByVal Ref As String) As Boolean
        Dim xRes As Boolean
        Dim xYeId As String = ""
        If Not IsProcessDue(id) Then
            MsgBox("The Year End Process is not due!", MsgBoxStyle.Exclamation, "   Process Year End")
            Return False
        End If

        Dim xPS As String
        Dim xPFS As Date
        Dim Ok As Boolean

        Ok = True

        ' Start of the tax year: the day after the end date, one year earlier. For example, an end
        ' date of 2024-04-05 gives "2023-04-06". DateSerial rolls an overflowing day into the next
        ' month.
        xPS = Format(DateSerial(EndDate.Year - 1, EndDate.Month, EndDate.Day + 1), "yyyy-MM-dd")
        ' 19 April of the end year. The unsubmitted-payments check runs only up to and including
        ' this date.
        xPFS = CDate(DateSerial(EndDate.Year, 4, 19))
        ' When HasSubmitted returns True, the payroll is reported and every later step is skipped.
        If Now.Date <= xPFS Then If HasSubmitted(id) Then MsgBox("Payroll " & Ref & " has payments that have not been submitted as part of an FPS.", MsgBoxStyle.Exclamation, "   Process Year End") : Ok = False

        If Ok Then P32Calc.Recalc(id, xPS)

        If Ok Then

            ProgressBar1.Minimum = 0
            ' The bar's range is EndOfYrCounter's count plus 18. The archive, delete and update
            ' steps add 17 between them on success, and completion sets the bar to its maximum.
            ProgressBar1.Maximum = My.Application.DataCon.EndOfYrCounter(id, EndDate) + 18
            ProgressBar1.Value = 0
            lblPB.Text = Ref & ": Generating P60s"
            Application.DoEvents()
            ' xYeId receives the ID from P60 creation and is passed on so the archive reuses it.
            If Not CreateP60Records(id, xYeId) Then Ok = False

        End If
        If Ok Then
            lblPB.Text = Ref & ": Archiving old payroll data"
            Application.DoEvents()
            ' Archiving runs before DeleteOldData, so P32s, employees and payments are copied
            ' under the archive record before they are removed.
            If Not ArchivePayroll(id, Ref, xYeId) Then Ok = False
        End If

        If Ok Then
            Application.DoEvents()
            If Not DeleteOldData(id) Then Ok = False
        End If
        If Ok Then
            Application.DoEvents()
            If Not UpdateStatPayts(id) Then Ok = False
        End If
        If Ok Then
            Application.DoEvents()
            ' This must run before UpdateHoursWorked, which reads the stored end date after this
            ' update.
            If Not UpdateCurrentTaxDate(id) Then Ok = False
        End If
        If Ok Then
            Application.DoEvents()
            If Not UpdateHoursWorked(id) Then Ok = False
        End If

        If Ok Then
            lblPB.Text = Ref & ": Process Complete"
            ProgressBar1.Value = ProgressBar1.Maximum
        End If
        Return Ok
    End Function

    Private Function CreateP60Records(ByVal prID As Long, ByRef ID As String) As Boolean
        Dim xRes As Boolean = False
        ID = ""
        Try
            Dim e() As P60Rec
            ' The progress bar is passed in as an argument. A Nothing result counts as success,
            ' and ID is left as "".
            e = My.Application.DataCon.PrepareP60Recs(prID, EndDate, ProgressBar1)
            If e IsNot Nothing Then
                If My.Application.DataCon.CreateP60Recs(prID, EndDate, e, ID) Then xRes = True
            Else
                xRes = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Process Year End")
            xRes = False
        End Try
        Return xRes
    End Function
    Private Function ArchivePayroll(ByVal prID As Long, ByVal prName As String, ByVal yeid As String) As Boolean
        Dim xRes As Boolean = False
        Try
            Dim yrID As Long = Converters.CDecL(yeid)
            ' When the ID from P60 creation converts to zero or less, a new archive record is
            ' created from the form's end date. If that also gives no positive ID, the method
            ' returns False.
            If yrID <= 0 Then yrID = My.Application.DataCon.CreateArchiveRec(prID, EndDateString)
            ProgressBar1.Value += 1  ' 1 record
            If yrID > 0 Then
                My.Application.DataCon.ArchiveP32s(prID, yrID)
                ProgressBar1.Value += 1
                My.Application.DataCon.ArchiveEmployees(prID, yrID)
                ProgressBar1.Value += 1
                My.Application.DataCon.ArchivePayments(prID, yrID)
                ProgressBar1.Value += 1
                xRes = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Process Year End")
            xRes = False
        End Try
        Return xRes
    End Function
    Private Function DeleteOldData(ByVal prID As Long) As Boolean
        Dim xRes As Boolean = False
        Try
            ProgressBar1.Value += 1  ' 1 record
            ' Each deletion runs only if the previous one returned True, and the first False stops
            ' the method with False.
            If My.Application.DataCon.DeleteP32s(prID) Then
                ProgressBar1.Value += 1
                If My.Application.DataCon.DeleteEmployments(prID) Then
                    ProgressBar1.Value += 1
                    If My.Application.DataCon.ClearP45Leaver(prID, EndDate) Then
                        ProgressBar1.Value += 1
                        xRes = True
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Process Year End")
            xRes = False
        End Try
        Return xRes
    End Function

    Private Function UpdateStatPayts(ByVal prID As Long) As Boolean
        Dim xRes As Boolean = False
        Try
            ProgressBar1.Value += 1
            ' Each statutory payment type is passed with UpdateRate as its callback.
            My.Application.DataCon.UpdateStatPayts(prID, "SMP", AddressOf UpdateRate)
            ProgressBar1.Value += 1
            My.Application.DataCon.UpdateStatPayts(prID, "SAP", AddressOf UpdateRate)
            ProgressBar1.Value += 1
            My.Application.DataCon.UpdateStatPayts(prID, "OSPP", AddressOf UpdateRate)
            ProgressBar1.Value += 1
            My.Application.DataCon.UpdateStatPayts(prID, "ASPP", AddressOf UpdateRate)
            ProgressBar1.Value += 1
            xRes = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Process Year End")
            xRes = False
        End Try
        Return xRes
    End Function
    Private Function UpdateCurrentTaxDate(ByVal prID As Long) As Boolean
        Dim xRes As Boolean = False
        Try
            ProgressBar1.Value += 1
            ' Passes the fixed arguments 1 and 5 April 2014.
            My.Application.DataCon.UpdateCurrentTaxDate(prID, 1, #4/5/2014#)
            ProgressBar1.Value += 1
            xRes = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Process Year End")
            xRes = False
        End Try
        Return xRes
    End Function

    Private Function UpdateHoursWorked(ByVal prID As Long) As Boolean
        Dim xRes As Boolean = False
        Try
            Dim xsDate As String
            ProgressBar1.Value += 1
            xsDate = My.Application.DataCon.GetPayroll(prID, Nothing).CurrTaxYrEndDate
            If xsDate <> "" Then
                ' Hours are updated only when the payroll's stored end date, as read after
                ' UpdateCurrentTaxDate, is 5 April 2015.
                If CDate(xsDate) = #4/5/2015# Then
                    My.Application.DataCon.UpdateHoursWorked(prID)
                End If
            End If

            ProgressBar1.Value += 1
            xRes = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "   Process Year End")
            xRes = False
        End Try
        Return xRes
    End Function
    ''' <summary>
    ''' Returns -1 to mean no change. Otherwise it returns the current standard rate for the type.
    ''' </summary>
    Private Function UpdateRate(ByVal Typ As String, ByVal Dt As Date, ByVal OldAmt As Decimal, ByVal IsW1To6 As Boolean) As Decimal
        Dim res As Decimal = -1
        Dim OSR As Decimal = 0
        Dim NSR As Decimal = 0

        Dim QS As New StatRates

        Select Case Typ
            Case "SMP"
                OSR = QS.PrevSMPStandardRate(Dt) : NSR = QS.SMPStandardRate(Dt)
            Case "ASPP"
                OSR = QS.PrevASPPStandardRate(Dt) : NSR = QS.ASPPStandardRate(Dt)
            Case "OSPP"
                OSR = QS.PrevOSPPStandardRate(Dt) : NSR = QS.OSPPStandardRate(Dt)
            Case "SAP"
                OSR = QS.PrevSAPStandardRate(Dt) : NSR = QS.SAPStandardRate(Dt)

        End Select
        ' An amount is moved to the new rate only when it still equals the previous rate and
        ' differs from the new one. For example, an amount equal to PrevSMPStandardRate(Dt)
        ' becomes SMPStandardRate(Dt). For an unknown type both rates stay 0, so the result is
        ' always -1.
        If OldAmt <> NSR And OldAmt = OSR Then res = NSR

        Return res
    End Function

    ''' <summary>
    ''' Builds an unused archive file path in the folder of Properties.PayrollsFile. The name is
    ''' "PayrollArchive &lt;Ref&gt; &lt;yyyyMMdd&gt;.xml", with a counter suffix when that name is
    ''' taken.
    ''' </summary>
    Private Function GetNewPath(ByVal Ref As String)
        Dim pPath,
        pDirPath,
        pNewPath,
        pNewName As String

        Dim i As Integer, x As Integer
        Dim n As Integer

        pPath = Properties.PayrollsFile
        n = InStrRev(pPath, "\")
        ' Keeps everything up to and including the last backslash. With no backslash this is "",
        ' and the next step makes it "\".
        pDirPath = Mid(pPath, 1, n)

        If Strings.Right(pDirPath, 1) <> "\" Then
            pDirPath = pDirPath & "\"
        End If

        pNewName = "PayrollArchive " & Ref & " " & Format(EndDate, "yyyyMMdd")
        pNewPath = pDirPath & pNewName & ".xml"

        If Dir$(pNewPath) = "" Then
            GetNewPath = pNewPath
            Exit Function
        End If

        i = 0
        Dim xS As String
        ' Scans files named "<name> <n>.xml" and keeps the highest n. For example, existing files
        ' numbered 1 and 2 give " 3.xml". A suffix that is not a number counts as 0.
        xS = Dir$(pDirPath & pNewName & " *.xml")
        Do While xS <> ""
            x = InStrRev(xS, "\")
            If x > 0 Then xS = Mid(xS, x + 1)
            ' Drops the ".xml" extension, then removes the base name to leave only the counter
            ' text.
            xS = Mid(xS, 1, Len(xS) - 4)
            xS = Trim(Mid(xS, Len(pNewName) + 1))
            x = Val(xS)
            If x > i Then i = x
            xS = Dir()
        Loop
        i = i + 1
        GetNewPath = pDirPath & pNewName & " " & i & ".xml"
    End Function
    Private Sub PrintP60sBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintP60sBtn.Click

        Dim xP As New PrintP60s
        ' Hands the dialog the current mode and payroll. In all-payrolls mode PayrollID is 0.
        xP.SelAll = optAll.Checked
        xP.SelSingle = optSingle.Checked
        xP.PayrollID = SelectedPayrollID

        xP.AutoList = True
        xP.ShowDialog()
    End Sub

    Private Function HasSubmitted(ByVal prID As Long) As Boolean
        ' Returns whatever NeedsSubmission reports for the payroll.
        Return My.Application.DataCon.NeedsSubmission(prID)
    End Function


End Class
