' Lets the user review rows from a cEmpImport against payrolls and then write them to the database
' as new or updated employees. Two modes follow Properties.UsePAYERefFromSS. When it is set, each
' row carries its own payroll ID, and lvPayrolls groups rows by payroll. Otherwise one payroll is
' picked in cboPayrolls, and PopulateListView looks up a matching employee for every row. LoadData
' must run first because it supplies Importer. PopulateListView stores each row's MatchToID, and
' ProcBtn_Click reads it to choose between loading an existing employee and creating a new one.
Imports Microsoft.Office.Interop
Imports SolveTo

Public Class ImportEmpData
    Private Class Finder
        Public WN As String
        Public OWN As String
        Public C As Boolean
        Public NI As String
        Public PTNI As Boolean
        Public Sub New(ByVal fWN As String, ByVal fOWN As String, ByVal fC As Boolean, ByVal fNI As String, ByVal fPTNI As Boolean)
            WN = fWN : OWN = fOWN : C = fC : NI = fNI : PTNI = fPTNI
        End Sub
        ''' <summary>
        ''' Returns True when R.PayId equals WN. With PTNI set, any other employee matches only if C
        ''' is True and PayId equals OWN. Without PTNI, an equal NINO also matches. For example,
        ''' with PayId "X9", WN "A1", NI equal to R.NINO and PTNI False, the result is True.
        ''' </summary>
        Public Function Find(ByVal R As Employee) As Boolean
            Find = True
            If R.PayId = WN Then Exit Function
            If PTNI Then
                If C = False OrElse R.PayId <> OWN Then Find = False : Exit Function
            Else
                If R.NINO <> NI Then
                    If C = False OrElse R.PayId <> OWN Then Find = False
                End If
            End If
        End Function
    End Class

    ''' <summary>
    ''' Per-payroll totals that populatePayrollList builds, one entry per distinct PRID found in the
    ''' import.
    ''' </summary>
    Private Structure PayrollDetails
        Public prID As Long
        Public payeRef As String
        Public payrollName As String
        Public NoRecs As Long
        Public NoRecsToBeUpdated As Long
        Public NoRecsToBeInserted As Long
    End Structure

    Public AutoSelectPayrollID As Long

    ''' <summary>
    ''' Gives 0 when nothing is chosen. In spreadsheet mode exactly one lvPayrolls item must be
    ''' selected, and its Tag holds the payroll ID. Otherwise the value comes from the ItemData of
    ''' the combo's selected entry.
    ''' </summary>
    Private ReadOnly Property SelectedPayrollID() As Long
        Get
            Dim RVal As Long = 0
            If Properties.UsePAYERefFromSS Then
                If lvPayrolls.SelectedItems.Count = 1 Then
                    RVal = CDecL(lvPayrolls.SelectedItems(0).Tag)
                End If
            Else
                If cboPayrolls.SelectedIndex >= 0 Then
                    RVal = Microsoft.VisualBasic.Compatibility.VB6.Support.GetItemData(cboPayrolls, cboPayrolls.SelectedIndex)
                End If
            End If
            SelectedPayrollID = RVal
        End Get
    End Property

    Public Importer As cEmpImport
    Public CloseScreen As Boolean = False
    Public ResetStatus As Boolean = False

    Private Sub ImportEmpData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "   Import Employee Data"
    End Sub

    ''' <summary>
    ''' Switches the layout between modes. In spreadsheet mode SortedLV1 moves down below
    ''' lvPayrolls, and rows are only listed once a payroll in that list is selected.
    ''' </summary>
    Public Sub LoadData(ByVal ASP As Long, ByVal Imp As cEmpImport)
        AutoSelectPayrollID = ASP
        Importer = Imp
        If Properties.UsePAYERefFromSS Then
            lvPayrolls.Visible = True
            cboPayrolls.Visible = False
            Label1.Visible = False
            SortedLV1.Top = 129
            SortedLV1.Height = 316
            populatePayrollList()
            Exit Sub
        End If
        lvPayrolls.Visible = False
        cboPayrolls.Visible = True
        Label1.Visible = True
        SortedLV1.Top = 33
        SortedLV1.Height = 412
        My.Application.DataCon.PopulatePRCB(cboPayrolls, True)
        ' ASP below zero means no payroll is chosen in advance.
        If ASP >= 0 Then SetComboOnID(cboPayrolls, ASP)
        ' With no payroll selected the list is still filled, and every row gets a blank match
        ' column.
        If SelectedPayrollID <= 0 Then PopulateListView() : Exit Sub
    End Sub

    Private Sub cboPayrolls_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPayrolls.SelectedIndexChanged
        PopulateListView()
    End Sub
    ''' <summary>
    ''' Groups rows by PRID. keyToIndex maps "K" plus the ID to a slot in pDetails, which grows by
    ''' one each time a new ID appears, so every payroll's details are fetched only once.
    ''' </summary>
    Private Sub populatePayrollList()
        lvPayrolls.Items.Clear()
        Dim pDetails() As PayrollDetails = Nothing
        Dim indexOn As Integer = 0
        Dim keyToIndex As New Dictionary(Of String, Integer)
        If Properties.UsePAYERefFromSS Then
            For fLineNo As Integer = 0 To Importer.RC - 1
                Dim IMP As cEmpImport.EmpRows = Importer.Rows(fLineNo)
                Dim indexInUse As Integer = indexOn
                Dim keyValue As Long = CDecL(IMP.PRID)
                Dim keyString As String = "K" & keyValue
                If keyToIndex.ContainsKey(keyString) Then
                    indexInUse = keyToIndex(keyString)
                Else
                    ReDim Preserve pDetails(indexOn)
                    indexInUse = indexOn
                    keyToIndex.Add(keyString, indexInUse)
                    Dim fPayroll As Payroll = My.Application.DataCon.GetPayroll(keyValue, Nothing)
                    Dim payeRef As String = fPayroll.HMRCOfficeNo
                    Dim OfficeRef As String = fPayroll.HMRCOfficeRef
                    ' The slash goes in only when both parts exist. Office number "123" with
                    ' reference "AB456" gives "123/AB456", and a blank number with "AB456" gives
                    ' just "AB456".
                    If payeRef <> "" And OfficeRef <> "" Then payeRef = payeRef & "/"
                    payeRef = payeRef & OfficeRef
                    pDetails(indexInUse).prID = keyValue
                    pDetails(indexInUse).payeRef = payeRef
                    pDetails(indexInUse).payrollName = fPayroll.payrollName
                    indexOn += 1
                End If
                pDetails(indexInUse).NoRecs += 1
                ' Rows already linked to an employee are counted as updates, and all other rows as
                ' inserts.
                If CDecL(Importer.Rows(fLineNo).MatchToID) > 0 Then
                    pDetails(indexInUse).NoRecsToBeUpdated += 1
                Else
                    pDetails(indexInUse).NoRecsToBeInserted += 1
                End If
            Next
            For point1 As Integer = 0 To indexOn - 1
                Dim lvi As ListViewItem = New ListViewItem
                ' Name and Tag both hold the payroll ID, and SelectedPayrollID reads it back from
                ' Tag.
                lvi.Name = pDetails(point1).prID
                lvi.Tag = pDetails(point1).prID
                lvi.Text = pDetails(point1).payeRef
                lvi.SubItems.Add(pDetails(point1).payrollName)
                lvi.SubItems.Add(pDetails(point1).NoRecs)
                lvi.SubItems.Add(pDetails(point1).NoRecsToBeInserted)
                lvi.SubItems.Add(pDetails(point1).NoRecsToBeUpdated)
                lvPayrolls.Items.Add(lvi)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each row's Tag keeps its index in Importer.Rows, so the display order can differ from the
    ''' import order.
    ''' </summary>
    Private Sub PopulateListView()
        Dim fprID As Long
        SortedLV1.Items.Clear()
        fprID = SelectedPayrollID
        Dim nin As String = "New employee to be inserted"
        ' In spreadsheet mode the match status comes from the MatchToID already stored on the row,
        ' and no database lookup takes place.
        If Properties.UsePAYERefFromSS Then
            If fprID > 0 Then
                Dim lvis As List(Of ListViewItem) = New List(Of ListViewItem)
                For fLineNo As Integer = 0 To Importer.RC - 1
                    Dim IMP As cEmpImport.EmpRows = Importer.Rows(fLineNo)
                    If CDecL(IMP.PRID) = fprID Then
                        Dim lvi As ListViewItem = New ListViewItem
                        lvi.Tag = fLineNo
                        lvi.Text = IMP.Name
                        lvi.SubItems.Add(IMP.NINO)
                        lvi.SubItems.Add(IMP.WorksNo)
                        ' The status subitem's Tag is set to an empty string in every branch.
                        If CDecL(IMP.MatchToID) > 0 Then lvi.SubItems.Add("Match was found").Tag = "" Else lvi.SubItems.Add(nin).Tag = ""
                        lvis.Add(lvi)
                    End If
                Next
                SortedLV1.Items.AddRange(lvis.ToArray)
            End If
        Else
            ' Every row's MatchToID is cleared and recomputed against the selected payroll, so
            ' changing the payroll changes which employees ProcBtn_Click will update. One
            ' connection is shared across all the lookups.
            Dim lvis As List(Of ListViewItem) = New List(Of ListViewItem)
            Dim DBConn As AlveNia.DataConnection.ConnectionObj = My.Application.DataCon.Opencon
            For fLineNo As Integer = 0 To Importer.RC - 1
                Importer.Rows(fLineNo).MatchToID = ""
                Dim lvi As ListViewItem = New ListViewItem
                Dim IMP As cEmpImport.EmpRows = Importer.Rows(fLineNo)
                lvi.Tag = fLineNo
                lvi.Text = IMP.Name
                lvi.SubItems.Add(IMP.NINO)
                lvi.SubItems.Add(IMP.WorksNo)
                ' With no payroll selected, MatchToID stays empty and the status column is left
                ' blank.
                If fprID <= 0 Then
                    lvi.SubItems.Add("").Tag = ""
                Else
                    Dim eID As Long = My.Application.DataCon.GetEmployeeID(fprID, IMP.ExternalEmployeeRef, IMP.WorksNo, SToB(IMP.WorksNoChanged), IMP.OldWorksNo, False, IMP.NINO, DBConn)
                    If eID > 0 Then
                        lvi.SubItems.Add("Match was found").Tag = ""
                        Importer.Rows(fLineNo).MatchToID = eID
                    Else
                        lvi.SubItems.Add(nin).Tag = ""
                    End If
                End If
                lvis.Add(lvi)
            Next
            SortedLV1.Items.AddRange(lvis.ToArray)
            DBConn.Close()
        End If
    End Sub

    Private Sub CancelBTn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelBTn.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the list view into a new one-sheet Excel workbook: headers in row 1 and items from
    ''' row 2. The Excel window is then left open for the user. Line breaks in the list view's own
    ''' texts are changed to CR before copying.
    ''' </summary>
    Public Sub exportToExcel(ByVal lstvw As ListView)
        Dim OBook As Excel.Workbook
        Dim OSheet As Excel.Worksheet
        Dim Xcel As Excel.Application
        Dim i As Integer
        Dim ln As Integer
        Dim iv As String = ""

        Xcel = New Excel.Application
        Xcel.SheetsInNewWorkbook = 1
        OBook = Xcel.Workbooks.Add
        OSheet = OBook.Worksheets(1)
        OSheet.Activate()

        For i = 0 To lstvw.Columns.Count - 1
            lstvw.Columns(i).Text = lstvw.Columns(i).Text.Replace(vbCrLf, vbCr)
            OSheet.Cells(1, i + 1) = lstvw.Columns(i).Text
            ' Keeps the column letter of the latest header cell. Address "$D$1" splits on "$" into
            ' "", "D", "1", so with four columns iv ends as "D" and columns A:D are autofitted.
            iv = Split(OSheet.Cells(1, i + 1).Address, "$")(1)
        Next

        For ln = 0 To lstvw.Items.Count - 1
            lstvw.Items(ln).Text = lstvw.Items(ln).Text.Replace(vbCrLf, vbCr)
            ' The leading apostrophe makes Excel store the first column as text.
            OSheet.Cells(ln + 2, 1) = "'" & lstvw.Items(ln).Text
            For i = 1 To lstvw.Items(ln).SubItems.Count - 1
                lstvw.Items(ln).SubItems(i).Text = lstvw.Items(ln).SubItems(i).Text.Replace(vbCrLf, vbCr)
                OSheet.Cells(ln + 2, i + 1) = lstvw.Items(ln).SubItems(i).Text
            Next
        Next

        OSheet.Rows(1).Font.Bold = True
        OSheet.Columns("A:" & iv).entirecolumn.autofit()
        OBook.Activate()
        Xcel.Visible = True
    End Sub

    Private Sub ExportToExcelBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelBtn.Click
        exportToExcel(SortedLV1)
    End Sub

    ''' <summary>
    ''' In spreadsheet mode, any payroll group with an empty PAYE reference fails the check and sets
    ''' ResetStatus. In combo mode the result is always True.
    ''' </summary>
    Private Function ValidateHasPR() As Boolean
        ValidateHasPR = True
        If Properties.UsePAYERefFromSS Then
            For Each _lvi As ListViewItem In lvPayrolls.Items
                If _lvi.Text = "" Then ValidateHasPR = False : Exit For
            Next
            If ValidateHasPR = False Then ResetStatus = True
        End If
    End Function

    Private Sub ProcBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcBtn.Click
        Dim fC As Windows.Forms.Cursor
        fC = Me.Cursor
        ' A combo selection is required only in combo mode, since spreadsheet mode takes the
        ' payroll from each row.
        If Properties.UsePAYERefFromSS = False And cboPayrolls.SelectedIndex < 0 Then MsgBox("Please select a payroll", MsgBoxStyle.Exclamation, "   Missing Value") : cboPayrolls.Focus() : Exit Sub
        If ValidateHasPR() = False Then MsgBox("No records have been imported.", MsgBoxStyle.Exclamation, "   Missing Value") : ResetStatus = True : Me.Close() : Exit Sub
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        ProcBtn.Enabled = False : CancelBTn.Enabled = False
        PB.Minimum = 0
        ' The bar runs one step past the row count, and the last step is filled only after the
        ' loop completes.
        PB.Maximum = Importer.RC + 1
        PB.Value = 0
        Dim ProcPRID As Long = 0
        Dim DBConn As AlveNia.DataConnection.ConnectionObj = My.Application.DataCon.Opencon
        ' The Finally block closes the connection and re-enables the buttons even when a save
        ' throws. In that case the completion message and CloseScreen are skipped.
        Try
        If Properties.UsePAYERefFromSS = False Then ProcPRID = SelectedPayrollID
        For i As Integer = 0 To Importer.RC - 1
            PB.Value = i + 1
            If Properties.UsePAYERefFromSS = True Then ProcPRID = CDecL(Importer.Rows(i).PRID)
            ' Every 50 rows the UI gets a chance to repaint while the import runs.
            If i > 0 AndAlso i Mod 50 = 0 Then My.Application.DoEvents()
            ' Rows whose payroll ID is zero or less are skipped without being saved.
            If ProcPRID > 0 Then
                Dim IMP As cEmpImport.EmpRows = Importer.Rows(i)
                ' MatchToID chooses the employee, and an empty value converts to 0.
                Dim EMP As Employee = My.Application.DataCon.GetEmployee(ProcPRID, CDecL(IMP.MatchToID), DBConn)
                ' update the field with the values from the import that need updating.
                EMP.NINO = IMP.NINO
                EMP.Ttl = IMP.Title
                EMP.Fore1 = IMP.Forename1
                EMP.Fore2 = IMP.Forename2
                EMP.Initials = IMP.Initials
                EMP.Sur = IMP.Surname
                EMP.Line1 = IMP.Address1
                EMP.Line2 = IMP.Address2
                EMP.Line3 = IMP.Address3
                EMP.Line4 = IMP.Address4
                EMP.UKPostcode = IMP.Postcode
                EMP.ForeignCountry = IMP.Country
                EMP.BirthDate = IMP.Birthdate
                EMP.Gender = IMP.Gender
                EMP.PayId = IMP.WorksNo
                EMP.TaxCode = IMP.TaxCode
                ' The regime is prefixed only when the code does not already start with "S".
                ' Regime "S" and code "1257L" give "S1257L", while a code of "S1257L" is left as
                ' it is.
                If IMP.TaxRegime <> "" Then
                    Dim _tc As String = EMP.TaxCode
                    If Mid(EMP.TaxCode, 1, 1) <> "S" Then EMP.TaxCode = IMP.TaxRegime & EMP.TaxCode
                End If

                EMP.BasisNonCumulative = IMP.Week1Month1
                EMP.PayFreq = IMP.Frequency
                EMP.HoursWorked = IMP.HoursWorked
                EMP.StudentLoan = IMP.StudentLoan
                ' A matched employee keeps its existing NI letter when the import leaves it blank.
                ' A new employee takes the imported value even if it is blank.
                If CDecL(IMP.MatchToID) > 0 Then
                    If IMP.NILetter <> "" Then EMP.NILetter = IMP.NILetter
                Else
                    EMP.NILetter = IMP.NILetter
                End If

                EMP.IsDirector = IMP.ISDirector
                EMP.ApptOfDirector = IMP.ApptDate
                EMP.DirectorsNIC = IMP.DirectorsNIC
                EMP.TaxWkOfApptOfDirector = IMP.TaxWeekOfApptOfDirector
                EMP.StartDate = IMP.StartDate
                EMP.StartDec = IMP.StartDec
                EMP.SrtrStudentLoan = IMP.HasStudentLoan
                EMP.Stay183DaysOrMore = IMP.Seconded183daysormore
                EMP.StayLessThan183Days = IMP.Secondedlessthan183days
                EMP.InOutUK = IMP.SecondedInOut
                EMP.EEACitizen = IMP.EEACitizen
                EMP.EPM6 = IMP.EPM6
                EMP.PassportNumber = IMP.PassportNumber
                EMP.LeavingDate = IMP.LeavingDate
                EMP.PrtnrNINO = IMP.PartnersNINO
                EMP.PrtnrFore1 = IMP.PartnersForename1
                EMP.PrtnrFore2 = IMP.PartnersForename2
                EMP.PrtnrInitials = IMP.PartnersInitials
                EMP.PrtnrSur = IMP.PartnersSurname
                EMP.OrigSortCode = IMP.OriginatorSortCode
                EMP.RecSortCode = IMP.RecipientSortCode
                ' The flag is set only when both sort codes are present.
                EMP.IncBHC = BToS(EMP.OrigSortCode <> "" And EMP.RecSortCode <> "")

                ' A blank director flag becomes "Yes" when any director detail is supplied.
                If IMP.ISDirector = "" And (IMP.TaxWeekOfApptOfDirector <> "" Or IMP.ApptDate <> "" Or IMP.DirectorsNIC <> "") Then EMP.IsDirector = "Yes"

                ' Going through CDecI normalises the text, so "02" is stored as "2".
                If IMP.StudentLoanPlanType <> "" Then EMP.slPlanType = CStr(CDecI(IMP.StudentLoanPlanType))
                ' These values, and ExternalEmployeeRef below, overwrite the employee's data only
                ' when the import supplies them.
                If IMP.DirectEarningsAttachment <> "" Then
                    EMP.DEA = IMP.DirectEarningsAttachment
                End If
                If IMP.DEARate <> "" Then
                    EMP.DEARate = IMP.DEARate
                End If
                If IMP.ExternalEmployeeRef <> "" Then EMP.ExternalEmployeeRef = IMP.ExternalEmployeeRef
                My.Application.DataCon.SaveEmployee(EMP, ProcPRID, DBConn)
            End If
        Next
        Finally
            DBConn.Close()
            Me.Cursor = fC
            ProcBtn.Enabled = True : CancelBTn.Enabled = True
        End Try
        PB.Value = Importer.RC + 1
        ' close employee Import form
        Me.Cursor = fC
        ' CloseScreen is set True only after every row has been processed.
        CloseScreen = True
        MsgBox("Import Complete", MsgBoxStyle.Information, Me.Text)
        Me.Close()

    End Sub

    Private Sub lvPayrolls_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvPayrolls.SelectedIndexChanged
        PopulateListView()
    End Sub
End Class
